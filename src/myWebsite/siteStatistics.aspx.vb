Imports System
Imports System.Web
Imports System.Web.UI
Imports System.Web.UI.WebControls

Namespace myWebsite
Public Class siteStatistics
    Inherits System.Web.UI.Page

    ''' <summary>
    ''' Empty load handler: the statistics page runs no code of its own when it loads.
    ''' </summary>
    Protected Sub Page_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load

    End Sub

End Class
End Namespace
