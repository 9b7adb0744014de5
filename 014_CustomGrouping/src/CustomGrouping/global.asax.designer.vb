Option Strict On
Option Explicit On 

Namespace CustomGrouping
Partial Public Class [Global]
    Inherits System.Web.HttpApplication
End Class
End Namespace
