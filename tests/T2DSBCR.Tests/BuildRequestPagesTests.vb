Imports System.Text.RegularExpressions

''' <summary>
''' The breaker/cradle build-request app's jobs, through HTTP against the running app on rows the tests load.
''' </summary>
<Collection("CT")>
Public Class BuildRequestPagesTests
    ''' <summary>
    ''' Shared by the fixture row, the due-date box posted with every request and the loading-grid
    ''' row the tests look up, so all three carry the same date.
    ''' </summary>
    Private ReadOnly Due As Date = Weekday(Date.Today.AddDays(3))

    ''' <summary>
    ''' xUnit builds a new instance for each test, so this reset and reload runs before every test.
    ''' Web.Root has to be set before the first New Web(), because each Web takes its base address
    ''' from Root when it is constructed.
    ''' </summary>
    Public Sub New()
        Web.Root = "http://127.0.0.1:8003/"
        Db.Base()
        Db.Line(1, "12345678", 1, "001", 3, 2)
        ' The 221B row for order MO0001 that the requests look up. Its values line up one to one
        ' with the column list.
        Ins("OrdFASExt", "OrdFASExtId,OrderLineId,FASOrdNbr,FASAsmblLn,FASOrdQty,FASCmplQty,FASUnfilledQty,FASDueDt,OrdProdLn,OrdCatlgNbr,OrdCdDesc,FASPrgrsPnt,FASWorkCtr,OrdMfgPartNbr",
            1, 1, "MO0001", "221B", 2, 0, 2, Due, "258", "C1", "Picked", 250, "221BAS", "M1")
    End Sub

    ''' <summary>
    ''' Returns the value attribute of the field whose name ends in uXtbReqResult. The pattern needs
    ''' value to come before name in the tag. When nothing matches, the result is "".
    ''' </summary>
    Private Function Request(q2c As String, section As String, button As String) As String
        Return Regex.Match(Send(q2c, section, button).Html, "value=""([^""]*)"" name=""[^""]*uXtbReqResult""").Groups(1).Value
    End Function

    ''' <summary>
    ''' Loads the 221B request page and posts it back with the number, section, due date and area.
    ''' The named button is sent with the value "x", which makes the page handle that button's
    ''' click.
    ''' </summary>
    Private Function Send(q2c As String, section As String, button As String) As Web
        Return New Web().Get("ReqCrdBkr.aspx?AssemblyLine=221B").Post("uXtbQ2CNumber", q2c, "uXtbReqSection", section,
            "FasDueDateBox", Due.ToString("MM/dd/yyyy"), "uXrblReqArea", "Mechanical Line", button, "x")
    End Function

    <Fact>
    Public Sub Menu_ButtonsReachThePagesForTheirLine()
        ' Each click starts from a fresh GET of the menu. Post always sends back the last page it
        ' received, and after a click that page is the target page, not the menu.
        Dim web = New Web().Get("Default.aspx")
        web.Post("uXbt221CLoad", "x")
        Assert.Contains("MasterPact Cradles Loading Management", web.Html)
        web.Get("Default.aspx").Post("uX221BReqStatus", "x")
        Assert.Contains("MasterPact Breaker Build Request Status", web.Html)
        web.Get("Default.aspx").Post("uXbt221BSchedule", "x")
        Assert.Contains("MasterPact Breaker Orders Build Management", web.Html)
        web.Get("Default.aspx").Post("uX221CBuildReq", "x")
        Assert.Contains("MasterPact Cradle Orders Build Request", web.Html)
        ' With no line in the query or the session, a page goes back to the menu.
        Assert.Contains("uXbt221BLoad", New Web().Get("221Load.aspx").Html)
    End Sub

    <Fact>
    Public Sub BuildRequest_RequestsThenSaysAlreadyScheduledAndRefusesBadNumbers()
        ' The dashed and undashed forms name the same order, so the second request finds it
        ' already scheduled.
        Assert.Equal("2 Orders were updated", Request("12345678-001-00-01", "*", "uXbtReqBreaker").Trim())
        Assert.Contains("Orders were already scheduled", Request("123456780010001", "*", "uXbtReqBreaker"))
        Assert.Contains("Order was not found", Request("999999990010001", "1", "uXbtReqBreaker"))
        ' A malformed number is refused before anything is asked, and nothing changes.
        Assert.Equal("Order number is not valid", Request("1234X678001000", "1", "uXbtCancelBkrReq").Trim())
        ' A section that is not a number is refused with a prompt.
        Assert.Contains("Enter a Section #", Request("123456780010001", "A", "uXbtCancelBkrReq"))
        ' Cancelling one section of the two updates one order.
        Assert.Contains("1 Orders were updated", Request("123456780010001", "2", "uXbtCancelBkrReq"))
    End Sub

    <Fact>
    Public Sub LoadingGrids_CountTheRequestedSectionsOnTheirDueDate()
        ' Requesting every section gives the loading grid counts on the due date.
        Request("123456780010001", "*", "uXbtReqBreaker")
        Dim web = New Web().Get("221Load.aspx?AssemblyLine=221B")
        ' Grid text is flat and space-separated. The row runs from the due date up to the next
        ' "/", which is where the following date starts.
        Dim row = Regex.Match(web.Grid("uXdgv221LoadReq"), Regex.Escape(Due.ToString("MM/dd/yyyy")) & "[^/]*").Value
        ' Skip(1) drops the date token itself, and the next four numbers are compared.
        Assert.Equal({"0", "2", "0", "2"}, row.Split({" "c}, StringSplitOptions.RemoveEmptyEntries).Skip(1).Take(4).ToArray())
    End Sub

    <Fact>
    Public Sub StatusAndSchedule_ListOpenRequestsAndClearOrderClosesSections()
        Request("123456780010001", "*", "uXbtReqBreaker")
        Dim status = New Web().Get("221Req.aspx?AssemblyLine=221B")
        Assert.Contains("MO0001", status.Grid("OrdersGrid"))
        ' The checkbox is posted as the event target so that its auto-postback runs.
        Assert.DoesNotContain("MO0001", status.Post("uXckShowComplete", "on", "__EVENTTARGET", "uXckShowComplete").Grid("OrdersGrid"))

        Dim sched = New Web().Get("221Sched.aspx?AssemblyLine=221B")
        ' The two requested sections show as "1,2".
        Assert.Contains("1,2", sched.Grid("OrdersGrid"))
        ' A grid command postback: the argument "ClearOrder$0" is the command name and row index
        ' 0.
        sched.Post("__EVENTTARGET", "ctl00$MainContent$OrdersGrid", "__EVENTARGUMENT", "ClearOrder$0")
        ' Both requested sections are stamped built complete.
        Assert.Equal(2, CInt(Scalar("SE0085CT", "SELECT COUNT(*) FROM OrdFASExtDtl WHERE OrdBldCompleteDt >= @p0", Date.Today)))
        Assert.Contains("Cradle Build Request Status", New Web().Get("CradleBuildRequestPage.aspx").Html)
    End Sub

    <Fact>
    Public Sub Schedule_ClearOrderWithNoRequestClosesAllItsSections()
        ' Requesting and then cancelling leaves the order with no section requested.
        Request("123456780010001", "*", "uXbtReqBreaker")
        Request("123456780010001", "*", "uXbtCancelBkrReq")
        Dim sched = New Web().Get("221Sched.aspx?AssemblyLine=221B")
        ' No section is requested: the row names section 0, all sections.
        Assert.Contains("MO0001 0 C1", sched.Grid("OrdersGrid"))
        sched.Post("__EVENTTARGET", "ctl00$MainContent$OrdersGrid", "__EVENTARGUMENT", "ClearOrder$0")
        Assert.Equal(2, CInt(Scalar("SE0085CT", "SELECT COUNT(*) FROM OrdFASExtDtl WHERE OrdBldCompleteDt >= @p0", Date.Today)))
    End Sub

    <Fact>
    Public Sub Account_RegisterLogInAndChangePassword()
        ' A random eight-character name, so reruns never meet an account left by an earlier run.
        Dim user = "u" & Guid.NewGuid().ToString("N").Substring(0, 8)
        Dim web = New Web().Get("Register.aspx")
        web.Post("UserName", user, "Password", "secret1", "ConfirmPassword", "secret1", "StepNextButtonButton", "Create User")
        ' A fresh Web has its own cookie container, so each login starts without a session.
        Assert.Contains("Welcome", New Web().Get("Login.aspx").Post("UserName", user, "Password", "secret1", "LoginButton", "Log In").Html)
        ' The password change needs the logged-in session, so it reuses this Web's cookies.
        Dim change = New Web().Get("Login.aspx").Post("UserName", user, "Password", "secret1", "LoginButton", "Log In")
        change.Get("ChangePassword.aspx").Post("CurrentPassword", "secret1", "NewPassword", "secret2", "ConfirmNewPassword", "secret2", "ChangePasswordPushButton", "Change Password")
        Assert.Contains("Welcome", New Web().Get("Login.aspx").Post("UserName", user, "Password", "secret2", "LoginButton", "Log In").Html)
        ' Once changed, the old password no longer logs in.
        Assert.DoesNotContain("Welcome", New Web().Get("Login.aspx").Post("UserName", user, "Password", "secret1", "LoginButton", "Log In").Html)
    End Sub
End Class
