Option Strict On
Option Explicit On


Partial Public Class CradleBuildRequestPage

    '''<summary>
    '''uXckShowComplete control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents uXckShowComplete As Global.System.Web.UI.WebControls.CheckBox

    '''<summary>
    '''uXtblODVGrid control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents uXtblODVGrid As Global.System.Web.UI.WebControls.Table

    '''<summary>
    '''OrdersGrid control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents OrdersGrid As Global.System.Web.UI.WebControls.GridView
End Class
