' Builds an in-memory product table on the first request and binds it to a DataList. On postbacks
' the list is not rebuilt or rebound. The PayPal cart and purchase controls are declared as page
' fields, but no code here handles their events.
Imports System.Data

Public Class WebForm1
	Inherits System.Web.UI.Page

#Region " Web Form Designer Generated Code "

	'This call is required by the Web Form Designer.
	<System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()

	End Sub
	''' <summary>
	''' These WithEvents fields are matched by name to controls declared in the page markup.
	''' </summary>
	Protected WithEvents C1AddToCart2 As C1.Web.C1PayPal.C1AddToCart
	Protected WithEvents C1AddToCart3 As C1.Web.C1PayPal.C1AddToCart
	Protected WithEvents C1CartCheckout3 As C1.Web.C1PayPal.C1CartCheckout
	Protected WithEvents C1PurchaseItem3 As C1.Web.C1PayPal.C1PurchaseItem
	Protected WithEvents C1PurchaseItem2 As C1.Web.C1PayPal.C1PurchaseItem
	Protected WithEvents C1AddToCart1 As C1.Web.C1PayPal.C1AddToCart
	Protected WithEvents DataList1 As System.Web.UI.WebControls.DataList
	Protected WithEvents C1PurchaseItem1 As C1.Web.C1PayPal.C1PurchaseItem

	Private Sub Page_Init(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Init
		'CODEGEN: This method call is required by the Web Form Designer
		'Do not modify it using the code editor.
		InitializeComponent()
	End Sub

#End Region

	Private Sub Page_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
		' The table is built and bound only on the first request, so a postback does not rebind
		' the list and reset its state.
		If Not IsPostBack Then
			' create a datatable, add column, add rows of data
			Dim dt As New DataTable("SouthWind Products")
			' Columns are added without a type, so each defaults to String. A price such as 123 is
			' therefore stored as the text "123".
			dt.Columns.Add("ItemName")
			dt.Columns.Add("ItemNumber")
			dt.Columns.Add("ItemPrice")
			dt.Columns.Add("ItemNotes")

			dt.Rows.Add(New Object() {"Open Water Diving Course", "C-BASIC", 123, _
			 "includes 16 hours of classes plus two dives"})

			dt.Rows.Add(New Object() {"Advanced Scuba Diving Course", "C-ADVANCED", 213, _
			 "includes 24 hours of classes plus four dives"})

			dt.Rows.Add(New Object() {"Dive Master Course", "C-MASTER", 632, _
			 "includes 60 hours of classes plus 12 dives"})

			dt.Rows.Add(New Object() {"Scubapro ProFins 200", "F-SP200", 212, _
			 "high performance split-turbo fins"})

			dt.Rows.Add(New Object() {"Scubapro ProView Mask", "M-SPPV", 87, _
			 "wide-angle no-fog filtered mask"})

			dt.Rows.Add(New Object() {"Mares integrated BCD", "B-MSP", 354, _
			 "all-in-one BCD - padded shoulders, extra light"})

			dt.Rows.Add(New Object() {"Mares Vision400 computer", "P-MV400", 832, _
			 "dive computer - air, nitrox, trimix"})

			dt.Rows.Add(New Object() {"Mares Professional Compass", "S-MPC", 68, _
			 "heavy-duty fluorescent compass"})

			' bind datatable as data source to datalist control
			DataList1.DataSource = dt
			' The page's own DataBind binds every child control, including DataList1 and any
			' binding expressions in the markup, not just the list.
			DataBind()

		End If
	End Sub

End Class
