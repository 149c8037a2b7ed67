' Shows and adds notes for a line item named by the "Id" query value. On first load it copies the
' "Q2C" query value into txtQ2C and lists the notes for that Id. The Load button lists notes by
' the Q2C text instead. Save stores the typed note under the Id with the caller's Windows name,
' then lists the notes by Id again. Each call creates its own FAB_Schedule to reach the data.
Imports T2_FDL
Imports T2_FDL.FAB_Schedule
Imports System.Text
Imports System.Security.Principal
Imports System.Data.SqlClient
Imports System.Web.UI
Public Class LineItemNote
    Inherits System.Web.UI.Page

    Protected Sub Page_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        If Not Page.IsPostBack Then
            ' A missing Q2C key makes Item return Nothing, and ToString then throws, so the page
            ' requires that key.
            txtQ2C.Text = Request.QueryString.Item("Q2C").ToString
            DisplayLineItemNoteByFbrId()
        End If
    End Sub

    Protected Sub btnLoad_Click(ByVal sender As Object, ByVal e As System.EventArgs)
        DisplayLineItemNoteByQ2C()
    End Sub

    Protected Sub btnSave_Click(ByVal sender As Object, ByVal e As System.EventArgs)

        Dim objFABScheduleUpdate As New FAB_Schedule
        Dim result As New FAB_Schedule.LineItemInsertResultRecord
        Dim line_Id As Integer
        Dim note As String
        Dim userId As String

        ' Integer.Parse throws if Id is missing or not numeric, so Save needs a valid Id in the
        ' URL.
        line_Id = Integer.Parse(Request.QueryString.Item("Id").ToString)
        note = txtNewNotes.Text.ToString.Trim
        ' WindowsIdentity.GetCurrent gives the identity the request thread runs under, so the
        ' stored user depends on impersonation settings.
        userId = New WindowsPrincipal(WindowsIdentity.GetCurrent).Identity.Name
        result = objFABScheduleUpdate.InsertLineItemNote(line_Id, note, userId)

        ' When ROW_COUNT is zero or less, no alert appears and the typed note stays in the box for
        ' another try.
        If result.ROW_COUNT > 0 Then
            ScriptManager.RegisterStartupScript(Me, Me.GetType(), "alertMessage", "alert('Line Item Notes Saved Successfully.');", True)
            txtNewNotes.Text = ""
            DisplayLineItemNoteByFbrId()
        End If
    End Sub

    Private Sub DisplayLineItemNoteByFbrId()
        Dim fbrId As Integer
        Dim objFAB_Schedule As New FAB_Schedule
        Dim LineItemNoteList As New List(Of FAB_Schedule.LineItemNoteRecord)
        Dim note As FAB_Schedule.LineItemNoteRecord
        Dim sbHdrCmtHistory As New StringBuilder

        fbrId = Integer.Parse(Request.QueryString.Item("Id").ToString)
        LineItemNoteList = objFAB_Schedule.SelectLineItemNotes(fbrId)

        ' An empty or Nothing list leaves txtPreviousNotes untouched, unlike the Q2C path, which
        ' blanks it first. Two notes give "date CRLF text CRLF date CRLF text CRLF".
        If LineItemNoteList IsNot Nothing AndAlso LineItemNoteList.Count > 0 Then
            For Each note In LineItemNoteList
                sbHdrCmtHistory.Append(note.FABHdrCmtUpdDt)
                sbHdrCmtHistory.Append(vbCrLf)
                sbHdrCmtHistory.Append(note.FABHdrCmt)
                sbHdrCmtHistory.Append(vbCrLf)
            Next
            txtPreviousNotes.Text = ""
            txtPreviousNotes.Text = sbHdrCmtHistory.ToString
        End If
    End Sub

    Private Sub DisplayLineItemNoteByQ2C()
        Dim Q2C As String
        Dim objFAB_Schedule As FAB_Schedule
        Dim LineItemNoteList As List(Of FAB_Schedule.LineItemNoteRecord)
        Dim note As FAB_Schedule.LineItemNoteRecord
        Dim sbHdrCmtHistory As StringBuilder

        Q2C = txtQ2C.Text.ToString.Trim
        objFAB_Schedule = New FAB_Schedule
        LineItemNoteList = New List(Of FAB_Schedule.LineItemNoteRecord)
        LineItemNoteList = objFAB_Schedule.SelectLineItemNotesByQ2C(Q2C)
        sbHdrCmtHistory = New StringBuilder
        ' Cleared before the check, so a Q2C with no notes shows an empty history instead of the
        ' previous one.
        txtPreviousNotes.Text = ""

        If LineItemNoteList IsNot Nothing AndAlso LineItemNoteList.Count > 0 Then
            For Each note In LineItemNoteList
                sbHdrCmtHistory.Append(note.FABHdrCmtUpdDt)
                sbHdrCmtHistory.Append(vbCrLf)
                sbHdrCmtHistory.Append(note.FABHdrCmt)
                sbHdrCmtHistory.Append(vbCrLf)
            Next
            txtPreviousNotes.Text = ""
            txtPreviousNotes.Text = sbHdrCmtHistory.ToString
        End If
    End Sub
End Class
