Imports System.Web
Imports System.Web.SessionState

''' <summary>
''' Application class for this site. Of its handlers, only Application_End does any work.
''' </summary>
Public Class [Global]
    Inherits System.Web.HttpApplication

#Region " Component Designer Generated Code "

    ''' <summary>
    ''' InitializeComponent must run here so the components container exists before any application
    ''' event fires.
    ''' </summary>
    Public Sub New()
        MyBase.New()

        'This call is required by the Component Designer.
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

    Sub Application_Start(ByVal sender As Object, ByVal e As EventArgs)
        ' Fires when the application is started
    End Sub

    Sub Session_Start(ByVal sender As Object, ByVal e As EventArgs)
        ' Fires when the session is started
    End Sub

    Sub Application_BeginRequest(ByVal sender As Object, ByVal e As EventArgs)
        ' Fires at the beginning of each request
    End Sub

    Sub Application_AuthenticateRequest(ByVal sender As Object, ByVal e As EventArgs)
        ' Fires upon attempting to authenticate the use
    End Sub

    Sub Application_Error(ByVal sender As Object, ByVal e As EventArgs)
        ' Fires when an error occurs
    End Sub

    Sub Session_End(ByVal sender As Object, ByVal e As EventArgs)
        ' Fires when the session ends
    End Sub

    ''' <summary>
    ''' The GlobalCache files for this application are removed only when this event runs, so they
    ''' stay on disk until the application actually ends.
    ''' </summary>
    Sub Application_End(ByVal sender As Object, ByVal e As EventArgs)
        ' Fires when the application ends.  
        ' Note that this isn't guaranteed to happen, promptly, when web applications are shut down,
        ' due to the way ASP.NET works.
        ' The alternative is to save changes as part of the Page_Unload event, but that requires a little bit
        ' more code since it has to happen on each page, but is guaranteed to happen.

        ' delete files from the file and communication cache (see web.config)
        C1.Web.Data.GlobalCache.DeleteFiles(Me)
    End Sub

End Class
