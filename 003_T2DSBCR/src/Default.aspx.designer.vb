Partial Public Class _Default

    '''<summary>
    '''uXbt221BLoad control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents uXbt221BLoad As Global.System.Web.UI.WebControls.Button

    '''<summary>
    '''uXbt221CLoad control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents uXbt221CLoad As Global.System.Web.UI.WebControls.Button

    '''<summary>
    '''uXbt221BSchedule control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents uXbt221BSchedule As Global.System.Web.UI.WebControls.Button

    '''<summary>
    '''uXbt221CSchedule control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents uXbt221CSchedule As Global.System.Web.UI.WebControls.Button

    '''<summary>
    '''uX221BReqStatus control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents uX221BReqStatus As Global.System.Web.UI.WebControls.Button

    '''<summary>
    '''uX221CReqStatus control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents uX221CReqStatus As Global.System.Web.UI.WebControls.Button

    '''<summary>
    '''uX221BBuildReq control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents uX221BBuildReq As Global.System.Web.UI.WebControls.Button

    '''<summary>
    '''uX221CBuildReq control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents uX221CBuildReq As Global.System.Web.UI.WebControls.Button
End Class
