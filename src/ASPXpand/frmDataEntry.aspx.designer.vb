Option Strict On
Option Explicit On

Partial Public Class frmDataEntry

    '''<summary>
    '''txtDE4 control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents txtDE4 As System.Web.UI.WebControls.TextBox

    '''<summary>
    '''txtDE3 control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents txtDE3 As System.Web.UI.WebControls.TextBox

    '''<summary>
    '''txtDE8 control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents txtDE8 As System.Web.UI.WebControls.TextBox

    '''<summary>
    '''txtDE7 control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents txtDE7 As System.Web.UI.WebControls.TextBox

    '''<summary>
    '''txtDE6 control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents txtDE6 As System.Web.UI.WebControls.TextBox

    '''<summary>
    '''txtDE5 control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents txtDE5 As System.Web.UI.WebControls.TextBox

    '''<summary>
    '''cmbDE1 control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents cmbDE1 As System.Web.UI.WebControls.DropDownList

    '''<summary>
    '''txtDE2 control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents txtDE2 As System.Web.UI.WebControls.TextBox

    '''<summary>
    '''txtDE1 control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents txtDE1 As System.Web.UI.WebControls.TextBox

    '''<summary>
    '''cmdDE2 control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents cmdDE2 As System.Web.UI.WebControls.Button

    '''<summary>
    '''lblMsg control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents lblMsg As System.Web.UI.WebControls.Label

    '''<summary>
    '''cmdDemo control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents cmdDemo As System.Web.UI.WebControls.Button

    '''<summary>
    '''lstDemo control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents lstDemo As System.Web.UI.WebControls.ListBox

    '''<summary>
    '''lblDemo control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents lblDemo As System.Web.UI.WebControls.Label

    '''<summary>
    '''cmdDE1 control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents cmdDE1 As System.Web.UI.WebControls.Button

    '''<summary>
    '''lblDE9 control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents lblDE9 As System.Web.UI.WebControls.Label

    '''<summary>
    '''lblDE8 control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents lblDE8 As System.Web.UI.WebControls.Label

    '''<summary>
    '''lblDE7 control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents lblDE7 As System.Web.UI.WebControls.Label

    '''<summary>
    '''lblDE6 control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents lblDE6 As System.Web.UI.WebControls.Label

    '''<summary>
    '''lblDE5 control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents lblDE5 As System.Web.UI.WebControls.Label

    '''<summary>
    '''lblDE4 control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents lblDE4 As System.Web.UI.WebControls.Label

    '''<summary>
    '''cmbDE2 control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents cmbDE2 As System.Web.UI.WebControls.DropDownList

    '''<summary>
    '''lblDE3 control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents lblDE3 As System.Web.UI.WebControls.Label

    '''<summary>
    '''lblDE2 control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents lblDE2 As System.Web.UI.WebControls.Label

    '''<summary>
    '''lblDE1 control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents lblDE1 As System.Web.UI.WebControls.Label
End Class
