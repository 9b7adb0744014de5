Imports System.Web
Imports System.Web.SessionState

Namespace Editing
''' <summary>
''' All application and session handlers are empty, so this class adds nothing beyond the
''' HttpApplication defaults; InitializeComponent only creates the components container.
''' </summary>
Public Class [Global]
	Inherits System.Web.HttpApplication

#Region " Component Designer Generated Code "

	Public Sub New()
		MyBase.New()

		'This call is required by the Component Designer.
		InitializeComponent()

	End Sub

	'Required by the Component Designer
	Private components As System.ComponentModel.IContainer

	'NOTE: The following procedure is required by the Component Designer
	'It can be modified using the Component Designer.
	'Do not modify it using the code editor.
	<System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
		components = New System.ComponentModel.Container

	End Sub

#End Region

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
