Imports System.Web
Imports System.Web.SessionState

Namespace CustomPaging
''' <summary>
''' Global Application class.
''' </summary>
Public Class [Global]
	Inherits System.Web.HttpApplication

#Region " Web Form Designer Generated Code "

	Public Sub New()
		MyBase.New()

		'This call is required by the Web Form Designer.
		InitializeComponent()
	End Sub

	'Required by the Web Form Designer
	Private components As System.ComponentModel.IContainer

	'NOTE: The following procedure is required by the Web Form Designer
	'Do not modify it using the code editor.
	<System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
		components = New System.ComponentModel.Container
	End Sub

#End Region

	''' <summary>
	''' Every application, session, request and error handler in this class is empty, so those
	''' events get no custom handling; code added to one runs each time its event fires.
	''' </summary>
	Sub Application_Start(ByVal sender As Object, ByVal e As EventArgs)

	End Sub

	Sub Session_Start(ByVal sender As Object, ByVal e As EventArgs)

	End Sub

	Sub Application_BeginRequest(ByVal sender As Object, ByVal e As EventArgs)

	End Sub

	Sub Application_AuthenticateRequest(ByVal sender As Object, ByVal e As EventArgs)

	End Sub

	Sub Application_Error(ByVal sender As Object, ByVal e As EventArgs)

	End Sub

	Sub Session_End(ByVal sender As Object, ByVal e As EventArgs)

	End Sub

	Sub Application_End(ByVal sender As Object, ByVal e As EventArgs)

	End Sub

End Class
End Namespace
