' Web page where a user asks for internal build or cancel requests on an assembly line's orders.
' Page_Load picks the line from the query string or session, then shows or hides the breaker or
' cradle controls and fills in a default due date. Each button handler works out a request type
' and passes it to RequestMasterPact. RequestMasterPact checks the due date, section and order
' number, then calls _fasOrders.Set221InternalBuildReq and shows the returned rows in the grid.
' uXtmrUpdate then clears the result message one second later.
Imports SE0085
Imports TELNOVIO.StCl
Imports TELNOVIO.AlsaRex

Partial Public Class RequestCradleBreakerPage
    Inherits System.Web.UI.Page
    ''' <summary>
    ''' A page instance is built for each request, so this object is new on every postback and holds
    ''' no state between clicks.
    ''' </summary>
    Protected _fasOrders As New clsFASorders

    ''' <summary>
    ''' Never started; only its Interval is read, and RequestMasterPact copies it into uXtmrUpdate.
    ''' </summary>
    Private WithEvents lcTimer As New Timers.Timer()
    Private lmAssemblyLine As String


    Protected Sub Page_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        If Not IsPostBack Then
            'Any code that you only wish to run an load (not pbk).
        End If

        'Use the query string to determine which assembly line is being used
        Dim pmAssemblyLine As String = Request.QueryString("AssemblyLine")

        ' With no query string value the session keeps the line chosen on an earlier request. With
        ' neither, Response.Redirect(url) ends the response, so the code below does not run.
        If pmAssemblyLine Is Nothing Then
            If Not Session("svAssemblyLine") Is Nothing Then
                lmAssemblyLine = Session("svAssemblyLine")
            Else
                Response.Redirect("~/Default.aspx")
            End If
        Else
            Session("svAssemblyLine") = pmAssemblyLine
        End If

        Dim lcAssemblyLine As clsFASorders.emFASAsmblyLn

        ' The Select uses the session value, which the query string has just overwritten when
        ' present. "FAB" sets only the title and leaves the buttons as the markup has them. Any
        ' other value leaves the title and buttons unchanged.
        Select Case Session("svAssemblyLine")

            Case "221B"
                uXlaTitle.Text = "MasterPact Breaker Orders Build Request"
                lcAssemblyLine = clsFASorders.emFASAsmblyLn.e221B
                uXbtReqBreaker.Visible = True
                uXbtCancelBkrReq.Visible = True
                uXbtReqCradle.Visible = False
                uXbtCancelCrdReq.Visible = False
                uXlaReqArea.Visible = True
                uXrblReqArea.Visible = True

            Case "221C"

                uXlaTitle.Text = "MasterPact Cradle Orders Build Request"
                lcAssemblyLine = clsFASorders.emFASAsmblyLn.e221C
                uXbtReqBreaker.Visible = False
                uXbtCancelBkrReq.Visible = False
                uXbtReqCradle.Visible = True
                uXbtCancelCrdReq.Visible = True
                uXlaReqArea.Visible = False
                uXrblReqArea.Visible = False


            Case "FAB"
                uXlaTitle.Text = "Fabrication Orders Build Request"
                lcAssemblyLine = clsFASorders.emFASAsmblyLn.eFAB

        End Select

        ' Only an empty box is filled, so a date that was typed or picked survives postbacks. The
        ' default is tomorrow, moved past the weekend: on a Friday, tomorrow is Saturday, and
        ' adding 2 gives Monday. On a Saturday, tomorrow is Sunday, and adding 1 gives Monday.
        If FasDueDateBox.Text.Length = 0 Then
            Dim wkDt As DateTime
            wkDt = DateTime.Today.AddDays(1)
            If wkDt.DayOfWeek = DayOfWeek.Saturday Then
                FasDueDateBox.Text = wkDt.AddDays(2)
            ElseIf wkDt.DayOfWeek = DayOfWeek.Sunday Then
                FasDueDateBox.Text = wkDt.AddDays(1)
            Else
                FasDueDateBox.Text = wkDt
            End If
        End If
        ' Interval is in milliseconds, so the result text is cleared one second after a request.
        lcTimer.Interval = 1000

    End Sub

    Protected Sub uXbtReqCradle_Click(ByVal sender As Object, ByVal e As EventArgs) Handles uXbtReqCradle.Click
        RequestMasterPact(em221BldReqtype.eCradleBuild)

    End Sub

    Protected Sub uXbtCancelCrdReq_Click(ByVal sender As Object, ByVal e As EventArgs) Handles uXbtCancelCrdReq.Click
        RequestMasterPact(em221BldReqtype.eCradleCancel)

    End Sub

    Protected Sub uXbtReqBreaker_Click(ByVal sender As Object, ByVal e As EventArgs) Handles uXbtReqBreaker.Click
        '221B build requires an indication of the selected  area as estimated build time varies by area.  Get the selected option from the radio button lst
        If uXrblReqArea.SelectedIndex = -1 Then
            ' Without this check, SelectedItem below would be Nothing and its Text access would
            ' throw.
            uXtbReqResult.Text = "Enter the area the request is being made to allow fixed or drawout breakers to be selected"
            Exit Sub
        End If
        Dim lcBuildType As em221BldReqtype
        ' The tests run in order, so an item whose text contains both phrases maps to the
        ' Mechanical Line type.
        If uXrblReqArea.SelectedItem.Text.Contains("Mechanical Line") Then
            lcBuildType = em221BldReqtype.e221BldML
        ElseIf uXrblReqArea.SelectedItem.Text.Contains("Quality Control (Test)") Then
            lcBuildType = em221BldReqtype.e221BldQCtest
        Else
            uXtbReqResult.Text = "Enter the area the request is being made to allow fixed or drawout breakers to be selected"
            Exit Sub
        End If

        RequestMasterPact(lcBuildType)
    End Sub

    Protected Sub uXbtCancelBkrReq_Click(ByVal sender As Object, ByVal e As EventArgs) Handles uXbtCancelBkrReq.Click
        '221B build requires an indication of the selected  area as estimated build time varies by area.  Get the selected option from the radio button lst
        If uXrblReqArea.SelectedIndex = -1 Then
            uXtbReqResult.Text = "Enter the area the request is being made to allow fixed or drawout breakers to be selected"
            Exit Sub
        End If
        Dim lcBuildType As em221BldReqtype
        ' Same area mapping as the build handler, but to the cancel request types.
        If uXrblReqArea.SelectedItem.Text.Contains("Mechanical Line") Then
            lcBuildType = em221BldReqtype.e221CnclML
        ElseIf uXrblReqArea.SelectedItem.Text.Contains("Quality Control (Test)") Then
            lcBuildType = em221BldReqtype.e221CnclQCtest
        Else
            uXtbReqResult.Text = "Enter the area the request is being made to allow fixed or drawout breakers to be selected"
            Exit Sub
        End If
        RequestMasterPact(lcBuildType)
    End Sub

    Protected Sub RequestMasterPact(ByVal requestType As em221BldReqtype)

        Dim wkDueDt As Date
        ' Trimmed once here, so the length and dash checks below see no padding.
        Dim Q2CNumber As String = uXtbQ2CNumber.Text.Trim()

        ' Date.TryParse parses with the current culture, the same culture that wrote the default or
        ' calendar date into the box.
        If Not Date.TryParse(FasDueDateBox.Text, wkDueDt) Then
            uXtbReqResult.Text = "Enter a valid due date"
            Exit Sub
        End If
        ' Checks run in order (date, section, order number), and the first failure sets the
        ' message and stops. The clear timer is not enabled on these paths, so validation messages
        ' stay on screen.
        If uXtbReqSection.Text.Length = 0 Then
            uXtbReqResult.Text = "Enter a Section #, use * to request breakers for all sections"
            Exit Sub
        Else
            Dim wkSectionNbr As Integer = -1
            If uXtbReqSection.Text.Trim = "*" Then
                ' "*" becomes section 0, which is the value passed to Set221InternalBuildReq for
                ' all sections.
                wkSectionNbr = 0
            Else
                ' The text is parsed as an Integer, and a non-numeric section is reported to the user.
                If Not Integer.TryParse(uXtbReqSection.Text, wkSectionNbr) Then
                    uXtbReqResult.Text = "Enter a Section #, use * to request breakers for all sections"
                    Exit Sub
                End If
            End If
            'Validate the line item allowing for Durlon Q2C numbers or CB materialnumbers

            Dim wkQ2CNumber As String = Q2CNumber
            'Check for durlon number by seeing if it is 18 characters long with embedded dashes
            If Q2CNumber.Length = 18 And Q2CNumber.IndexOf("-") = 8 Then
                'Drop the dashes and convert to the internal  format
                wkQ2CNumber = Q2CNumber.Replace("-", "")
            End If

            If ValidateOrder(wkQ2CNumber) Then
                Dim lcBuildInfo As New List(Of scFASBldReqInfo)
                Dim lcOrderInfo As New scOrderData

                lcOrderInfo.FOLineSLSS = wkQ2CNumber
                ' The result has three outcomes: Nothing means the order was not found, an empty
                ' list means nothing changed, and otherwise each row is an updated order.
                lcBuildInfo = _fasOrders.Set221InternalBuildReq(lcOrderInfo, wkSectionNbr, wkDueDt, requestType)

                If Not lcBuildInfo Is Nothing Then
                    uXdgvOrder.DataSource = lcBuildInfo
                    uXdgvOrder.DataBind()
                    If lcBuildInfo.Count = 0 Then
                        uXtbReqResult.Text = " Orders were already scheduled"
                    Else
                        uXtbReqResult.Text = lcBuildInfo.Count & " Orders were updated"
                    End If

                Else
                    ' Rebinding with Nothing clears rows left from an earlier request.
                    uXdgvOrder.DataSource = Nothing
                    uXdgvOrder.DataBind()
                    uXtbReqResult.Text = " Order was not found"
                End If
                ' Both found and not-found results start the one-shot clear in uXtmrUpdate_Tick.
                uXtmrUpdate.Interval = CInt(lcTimer.Interval)
                uXtmrUpdate.Enabled = True
            Else
                uXtbReqResult.Text = "Order number is not valid"
            End If
        End If

    End Sub

    Protected Sub uXclReqDate_SelectionChanged(ByVal sender As Object, ByVal e As EventArgs) Handles uXclReqDate.SelectionChanged
        Dim wkDate As Date = uXclReqDate.SelectedDate
        ' The Date is turned into text with the current culture, the same culture that
        ' Date.TryParse reads it back with.
        FasDueDateBox.Text = wkDate

    End Sub

    ''' <summary>
    ''' Accepts only 15 characters after trimming. Positions 1 to 8 and 12 to 15 must be ASCII
    ''' digits, and positions 9 to 11 may be ASCII letters or digits. For example, "12345678AB12345"
    ''' passes, and "1234567X..." fails at position 8. In VB, And binds tighter than Or, so each
    ''' range test pairs correctly.
    ''' </summary>
    Private Function ValidateOrder(ByVal Q2CNumber As String) As Boolean
        Dim wkQ2CNumber = Q2CNumber
        Dim lcIsValid As Boolean = True

        Dim chrPos As Integer = 0
        If wkQ2CNumber.Trim.Length = 15 Then
            Dim wkChars As Char() = wkQ2CNumber.Trim.ToCharArray()
            For Each chr As Char In wkChars
                ' chrPos is 1-based, counting the character just read.
                chrPos = chrPos + 1
                If chrPos >= 9 And chrPos <= 11 Then
                    'Allow alpha numeric for position 9 through 11
                    If 48 <= Asc(chr) And Asc(chr) <= 57 _
                                Or 65 <= Asc(chr) And Asc(chr) <= 90 _
                                Or 97 <= Asc(chr) And Asc(chr) <= 122 Then

                    Else
                        lcIsValid = False
                        Exit For
                    End If
                Else
                    If 48 <= Asc(chr) And Asc(chr) <= 57 Then
                    Else
                        lcIsValid = False
                        Exit For

                    End If
                End If
            Next
        Else
            lcIsValid = False
        End If
        Return lcIsValid
    End Function

    ''' <summary>
    ''' Turning itself off makes the timer fire once, clearing the message a single time after each
    ''' request.
    ''' </summary>
    Private Sub uXtmrUpdate_Tick(sender As Object, e As EventArgs) Handles uXtmrUpdate.Tick
        uXtbReqResult.Text = ""
        uXtmrUpdate.Enabled = False
    End Sub

End Class
