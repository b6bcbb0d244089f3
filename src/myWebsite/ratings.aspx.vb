Imports System
Imports System.Web
Imports System.Web.UI
Imports System.Web.UI.WebControls
Imports System.Data.OleDb

Namespace myWebsite
Public Class ratings
    Inherits System.Web.UI.Page

    Protected Sub Page_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load

    End Sub

    ''' <summary>
    ''' Each click inserts one ModificationRatings row holding three values: the control's current
    ''' rating, the ID taken from Request.Params (which looks in the query string, form, cookies and
    ''' server variables), and the signed-in user's name as Rater.
    ''' </summary>
    Protected Sub btn_ChooseRating_Click(sender As Object, e As EventArgs) Handles btn_ChooseRating.Click
        Using connection As New OleDbConnection(System.Configuration.ConfigurationManager.ConnectionStrings("MotorcyclesConn").ConnectionString)
            ' OLE DB matches parameters by position rather than by name, so the AddWithValue calls
            ' below must stay in the @f1, @f2, @f3 order.
            Dim query As String = "INSERT INTO ModificationRatings (Rating,MotorcycleFKID,Rater) VALUES (@f1,@f2,@f3)"
            Dim command As New OleDbCommand(query, connection)
            connection.Open()
            command.Parameters.AddWithValue("@f1", Rating1.CurrentRating)
            command.Parameters.AddWithValue("@f2", Request.Params("ID"))
            command.Parameters.AddWithValue("@f3", User.Identity.Name)
            command.ExecuteNonQuery()
            connection.Close()
        End Using
    End Sub
End Class
End Namespace
