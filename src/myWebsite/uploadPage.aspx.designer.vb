Namespace myWebsite
Partial Public Class uploadPage

    '''<summary>
    '''tb_Make control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents tb_Make As Global.System.Web.UI.WebControls.TextBox

    '''<summary>
    '''tb_Model control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents tb_Model As Global.System.Web.UI.WebControls.TextBox

    '''<summary>
    '''tb_Category control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents tb_Category As Global.System.Web.UI.WebControls.TextBox

    '''<summary>
    '''tb_BriefDescrip control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents tb_BriefDescrip As Global.System.Web.UI.WebControls.TextBox

    '''<summary>
    '''tb_Description control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents tb_Description As Global.System.Web.UI.WebControls.TextBox

    '''<summary>
    '''rbl_Difficulty control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents rbl_Difficulty As Global.System.Web.UI.WebControls.RadioButtonList

    '''<summary>
    '''f_Picture control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents f_Picture As Global.System.Web.UI.WebControls.FileUpload

    '''<summary>
    '''btn_Submit control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents btn_Submit As Global.System.Web.UI.WebControls.Button
End Class
End Namespace
