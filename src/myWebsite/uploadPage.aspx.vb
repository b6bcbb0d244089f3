Imports System
Imports System.Web
Imports System.Web.UI
Imports System.Web.UI.WebControls
Imports System.Data
Imports System.Data.OleDb



Namespace myWebsite
Public Class uploadPage
    Inherits System.Web.UI.Page

    Protected Sub Page_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load

    End Sub

    Protected Sub btn_Submit_Click(sender As Object, e As EventArgs) Handles btn_Submit.Click
        Dim fileName As String = f_Picture.FileName
        'check if a file is posted
        If (f_Picture.HasFile) Then
            'only a picture is kept, under a new name so that it replaces no other file
            If Not {".jpg", ".jpeg", ".png", ".gif", ".bmp", ".webp"}.Contains(IO.Path.GetExtension(fileName).ToLower()) Then Return
            fileName = Guid.NewGuid().ToString("N") & IO.Path.GetExtension(fileName)
            'path to the pitcures folder within the application
            Dim path As String = Request.MapPath("pictures") & "/" & fileName
            'save the file
            f_Picture.SaveAs(path)
        End If
        'create a connection
        Using connection As New OleDbConnection(System.Configuration.ConfigurationManager.ConnectionStrings("MotorcyclesConn").ConnectionString)
            Dim query As String = "Insert into MyTable(Make,Model,Category,Description,DetailedDescription,Difficulty,Picture) Values (@f1,@f2,@f3,@f4,@f5,@f6,@f7)"
            Dim command As New OleDbCommand(query, connection)
            command.CommandType = CommandType.Text
            'bind values to the parameters
            command.Parameters.AddWithValue("@f1", tb_Make.Text)
            command.Parameters.AddWithValue("@f2", tb_Model.Text)
            command.Parameters.AddWithValue("@f3", tb_Category.Text)
            command.Parameters.AddWithValue("@f4", tb_BriefDescrip.Text)
            command.Parameters.AddWithValue("@f5", tb_Description.Text)
            command.Parameters.AddWithValue("@f6", rbl_Difficulty.SelectedValue)
            command.Parameters.AddWithValue("@f7", "pictures/" & fileName)
            'open the connetion
            connection.Open()
            'execute 
            command.ExecuteNonQuery()
        End Using
        'redirect 
        Response.Redirect("confirmation.aspx")
    End Sub
End Class
End Namespace
