Option Strict On
Option Explicit On


Partial Public Class OrdersSchedulePage

    '''<summary>
    '''uXlaTitle control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents uXlaTitle As Global.System.Web.UI.WebControls.Label

    '''<summary>
    '''uXtblHeader control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents uXtblHeader As Global.System.Web.UI.WebControls.Table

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
