' Stand-in for the AjaxControlToolkit package, which is not served here: only the members that
' ratings.aspx uses. Rating renders a choice of five stars as radio buttons and takes the chosen one back on postback.
Imports System.Collections.Specialized
Imports System.Web.UI
Imports System.Web.UI.WebControls

Public Class ToolkitScriptManager
    Inherits ScriptManager
End Class

Public Class Rating
    Inherits WebControl
    Implements IPostBackDataHandler

    Public Property CurrentRating As Integer
        Get
            Return If(ViewState("CurrentRating"), 0)
        End Get
        Set(value As Integer)
            ViewState("CurrentRating") = value
        End Set
    End Property

    Protected Overrides Sub RenderContents(writer As HtmlTextWriter)
        For i As Integer = 1 To 5
            writer.Write("<label><input type=""radio"" name=""{0}"" value=""{1}""{2} />&#9733;{1}</label>",
                         UniqueID, i, If(i = CurrentRating, " checked=""checked""", ""))
        Next
    End Sub

    Public Function LoadPostData(postDataKey As String, postCollection As NameValueCollection) As Boolean Implements IPostBackDataHandler.LoadPostData
        Dim chosen As Integer
        If Not Integer.TryParse(postCollection(postDataKey), chosen) OrElse chosen = CurrentRating Then Return False
        CurrentRating = chosen
        Return True
    End Function

    Public Sub RaisePostDataChangedEvent() Implements IPostBackDataHandler.RaisePostDataChangedEvent
    End Sub
End Class
