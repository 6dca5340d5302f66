Option Strict On
Option Explicit On


Partial Public Class DrpdwnProvider1

    '''<summary>
    '''ScriptManager control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected ScriptManager As Global.System.Web.UI.ScriptManager

    '''<summary>
    '''uwgInput1 control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents uwgInput1 As Global.Infragistics.Web.UI.GridControls.WebDataGrid

    '''<summary>
    '''txtSQL1 control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents txtSQL1 As Global.System.Web.UI.WebControls.TextBox
End Class
