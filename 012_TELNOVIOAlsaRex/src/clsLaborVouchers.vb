' Reads labor records from a spreadsheet or from an ODBC labor-detail table, then writes them as
' labor vouchers through an entity context. ImportLaborData and LoadQuickLabor each return a list
' of scLaborData, which is the type UpdatedBLabor takes. UpdatedBLabor resolves each record's
' operator to an employee id before inserting or updating a voucher under the matching order
' section and work-center routing. The constructor must run first: it fetches the entity
' connection string used by UpdatedBLabor and keeps the plant and assembly line that
' LoadQuickLabor passes to clsRoutings. Operators that cannot be matched are written to the log
' writer held in a field.
Imports TELNOVIO.dBc
Imports TELNOVIO.StCl
Imports Microsoft.Office.Interop.Excel
Imports System.Data.Odbc

Public Class clsLaborVouchers
    Private _CTConnection As String
    Private _Plant As scLevels
    Private _AssemblyLine As scLevels
    ''' <summary>
    ''' Shared by every call on the instance; UpdatedBLabor writes one line to it for each record
    ''' whose operator cannot be matched to exactly one associate.
    ''' </summary>
    Private lcLogWriter As New clsLogWriter("C:\MESdata\LaborImport.log")

    Public Sub New(ByVal Plant As scLevels, ByVal AssemblyLine As scLevels)
        ' Runs before the plant and line are stored, and UpdatedBLabor later assigns the string it
        ' sets to the entity context's connection.
        GetdBConnString()

        _Plant = Plant
        _AssemblyLine = AssemblyLine
    End Sub

    Private Sub GetdBConnString()
        Dim dBCon = New dBc.clsDBC

        dBCon.GetServer("SE0085CTEntities1")
        _CTConnection = dBCon.ConnectionString

        dBCon = Nothing
    End Sub

    ''' <summary>
    ''' Reads the first worksheet row by row from row 2, so row 1 is treated as a header, and takes
    ''' columns 1 to 8 of each row as one record. Reading stops at the first row whose column 1 is
    ''' empty, so a blank row in the middle hides every row after it.
    ''' </summary>
    Public Function ImportLaborData(ByVal ImportFilename As String) As List(Of scLaborData)
        Dim ImportedLaborData As List(Of scLaborData)
        Dim objExcel As Microsoft.Office.Interop.Excel.Application = New Microsoft.Office.Interop.Excel.Application
        Dim objWB As Workbook = Nothing
        Dim objSheet As Worksheet
        Dim lcRange As Range

        Try
        objWB = objExcel.Workbooks.Open(ImportFilename)
        objSheet = objWB.Worksheets(1)
        lcRange = objSheet.Cells(1, 8)

        Dim i As Integer = 1
        Dim CurrentRecord As Integer = 1
        Dim LaborData As scLaborData

        ImportedLaborData = New List(Of scLaborData)
        Dim LaborDataCount As Integer = 0

        ' The upper bound is the sheet's full row count, not its used range; the GoTo on an empty
        ' first cell is what actually ends the loop.
        For i = 2 To objSheet.Rows.Count
            Threading.Thread.CurrentThread.Join(0)

            LaborData = New scLaborData
            'Get the record...
            For CurrentRecord = 1 To 8
                lcRange = objSheet.Cells(i, CurrentRecord)
                ' Only column 1 decides the end of data; empty cells in the other columns are
                ' still read into the record.
                If CurrentRecord = 1 And Len(lcRange.Value) = 0 Then
                    GoTo Cleanup 'get out since we do not have any more data
                Else
                    Select Case CurrentRecord
                        Case 1
                            Dim tmpStr As String = lcRange.Value
                            LaborData.ProductionOrder = tmpStr.Trim
                            ' Left-pads the order number with zeros to 12 characters. For example,
                            ' "4711" has length 4, gets eight zeros and becomes "000000004711".
                            ' Lengths of 12 or more, and a value that is blank after trimming,
                            ' fall through unchanged.
                            Select Case Len(LaborData.ProductionOrder)
                                Case 1
                                    LaborData.ProductionOrder = "00000000000" & LaborData.ProductionOrder
                                Case 2
                                    LaborData.ProductionOrder = "0000000000" & LaborData.ProductionOrder
                                Case 3
                                    LaborData.ProductionOrder = "000000000" & LaborData.ProductionOrder
                                Case 4
                                    LaborData.ProductionOrder = "00000000" & LaborData.ProductionOrder
                                Case 5
                                    LaborData.ProductionOrder = "0000000" & LaborData.ProductionOrder
                                Case 6
                                    LaborData.ProductionOrder = "000000" & LaborData.ProductionOrder
                                Case 7
                                    LaborData.ProductionOrder = "00000" & LaborData.ProductionOrder
                                Case 8
                                    LaborData.ProductionOrder = "0000" & LaborData.ProductionOrder
                                Case 9
                                    LaborData.ProductionOrder = "000" & LaborData.ProductionOrder
                                Case 10
                                    LaborData.ProductionOrder = "00" & LaborData.ProductionOrder
                                Case 11
                                    LaborData.ProductionOrder = "0" & LaborData.ProductionOrder
                                Case 12
                                    LaborData.ProductionOrder = LaborData.ProductionOrder
                            End Select

                        Case 2
                            ' Column 2 is a fixed-position composite read from characters 1-8,
                            ' 10-12, 14-15, 17-18 and 20-21, skipping positions 9, 13, 16 and 19.
                            ' For "12345678-001-02-03-04" this gives 12345678, 001, 02, 03 and 04.
                            LaborData.FactoryOrder = Left(lcRange.Value, 8)
                            LaborData.LineItem = Mid(lcRange.Value, 10, 3)
                            LaborData.SLNumber = Mid(lcRange.Value, 14, 2)
                            LaborData.SSNumber = Mid(lcRange.Value, 17, 2)
                            LaborData.Section = Mid(lcRange.Value, 20, 2)
                        Case 3
                            Dim tmpStr As String = lcRange.Value
                            LaborData.WorkCenter = Trim(tmpStr)
                        Case 4
                            Dim tmpStr As String = lcRange.Value
                            LaborData.OperatorName = Trim(tmpStr)
                        Case 5
                            Dim tmpStr As String = lcRange.Value
                            ' Dates and times are taken as the trimmed cell text with no format
                            ' check.
                            LaborData.StartDate = Trim(tmpStr)
                        Case 6
                            Dim tmpStr As String = lcRange.Value
                            LaborData.EndDate = Trim(tmpStr)
                        Case 7
                            Dim tmpStr As String = lcRange.Value
                            LaborData.ActualTime = Trim(tmpStr)
                        Case 8
                            Dim tmpStr As String = lcRange.Value
                            LaborData.StandardTime = Trim(tmpStr)
                    End Select
                End If
            Next
            'Demo to console
            Console.WriteLine()
            ' Echoes the record using the same separator layout that column 2 was parsed from.
            Console.Write(LaborData.ProductionOrder & " ")
            Console.Write(LaborData.FactoryOrder & "-")
            Console.Write(LaborData.LineItem & "-")
            Console.Write(LaborData.SLNumber & "-")
            Console.Write(LaborData.SSNumber & ":")
            Console.Write(LaborData.Section & " ")
            Console.Write(LaborData.WorkCenter & " ")
            Console.Write(LaborData.OperatorName & " ")
            Console.Write(LaborData.StartDate & " ")
            Console.Write(LaborData.EndDate & " ")
            Console.Write(LaborData.ActualTime & " ")
            Console.Write(LaborData.StandardTime & " ")
            Console.WriteLine()

            'Place the record into the object
            ImportedLaborData.Add(LaborData)
            LaborDataCount += 1
        Next

' Reached both from the blank-row GoTo and after the last row; the workbook is closed and Excel
' is quit in the Finally block on every path.
Cleanup:
        ImportLaborData = ImportedLaborData
        Finally
        objSheet = Nothing
        ' objWB stays Nothing when Open throws, so only an opened workbook is closed, while Excel
        ' itself is quit in either case.
        If objWB IsNot Nothing Then
            objWB.Close()
        End If
        objWB = Nothing
        objExcel.Quit()
        objExcel = Nothing
        End Try
    End Function

    ''' <summary>
    ''' Returns Nothing, not an empty list, when clsRoutings yields no WIP records. Otherwise each
    ''' WIP record is filled with operator and start date from up to 50 labor-detail rows, newest
    ''' first, for its production order and work center. It is added once per row found, so a WIP
    ''' record with no rows adds nothing.
    ''' </summary>
    Public Function LoadQuickLabor() As List(Of scLaborData)
        Dim WIPData As New List(Of scLaborData)
        Dim QuickLaborData As List(Of scLaborData)
        Dim lcRouting As New clsRoutings(_Plant, _AssemblyLine)

        QuickLaborData = New List(Of scLaborData)
        WIPData = lcRouting.rtnWIP4QuickLabor(_Plant, _AssemblyLine, "x")
        If WIPData Is Nothing Then
            Return Nothing
        Else
            If WIPData.Count = 0 Then
                Return Nothing
            End If
        End If

        Dim WIPDataset As New DataSet
        Dim ORcon As New OdbcConnection
        Dim ORComm As New OdbcCommand
        Dim OrDapt As OdbcDataAdapter
        Dim ProductionOrder As String
        Dim WorkCenter As String
        ORcon.ConnectionString = "Driver={Sybase ASE ODBC Driver};NA=mesdb.example,5000;Database=dbmes;Uid=<user>;Pwd=<password>;" 'test
        ORComm.Connection = ORcon
        ORcon.Open()
        Try
        OrDapt = New OdbcDataAdapter(ORComm)
        ' The timeout is in seconds and applies to every Fill below, because the same command
        ' object is reused.
        OrDapt.SelectCommand.CommandTimeout = 2000

        Dim SqlString As String = ""
        ' The ? markers are positional under ODBC, so the parameters must be added in this order:
        ' production order first, work center second. The names passed to AddWithValue are not
        ' used for matching.
        SqlString = "SELECT TOP 50 meslabordtl.operator, meslabordtl.strt_dt FROM meslabordtl " +
                    "WHERE meslabordtl.plnt='0085' AND meslabordtl.prdn_ord_nbr=? " +
                    "AND meslabordtl.eto_workctr=? " +
                    "ORDER BY meslabordtl.strt_dt DESC"

        ORComm.CommandText = SqlString
        For Each LaborData As scLaborData In WIPData
            Dim line As Short
            ProductionOrder = LaborData.ProductionOrder
            WorkCenter = LaborData.WorkCenter

            ' Cleared on each pass so the command carries exactly the two parameters of the
            ' current WIP record.
            ORComm.Parameters.Clear()
            Dim parmProductionOrder As String = ProductionOrder
            ORComm.Parameters.AddWithValue("prdn_ord_nbr", parmProductionOrder)
            Dim parmWorkCenter As String = WorkCenter
            ORComm.Parameters.AddWithValue("eto_workctr", parmWorkCenter)
            OrDapt.SelectCommand = ORComm
            ' Dropping the previous result keeps Tables(0) holding only this query's rows; without
            ' it Fill would append into the existing table.
            WIPDataset.Tables.Clear()
            OrDapt.Fill(WIPDataset)

            Dim columncollection As New List(Of String)
            ' Column names are collected once per query so each row's values can be paired with
            ' their name by position.
            For Each column As DataColumn In WIPDataset.Tables(0).Columns
                columncollection.Add(column.ColumnName)
                line += 1
            Next
            For Each r As DataRow In WIPDataset.Tables(0).Rows
                ' line is reset here to serve as the column index into r for this row.
                line = 0
                For Each colval In columncollection
                    Console.WriteLine(line & " - " & colval & vbTab & vbTab & " " & r(line) & vbTab & vbTab & r(line).GetType().FullName)
                    ' Mapping is by column name, so the column order in the SELECT does not
                    ' matter.
                    If colval = "strt_dt" Then
                        LaborData.StartDate = r(line)
                    ElseIf colval = "operator" Then
                        LaborData.OperatorName = Trim(r(line))
                    ElseIf colval = "total_tm" Then
                        LaborData.ActualTime = r(line)
                    End If
                    line += 1
                Next
                ' Added after this row's fields are copied in, so the result gets one entry per
                ' labor-detail row.
                QuickLaborData.Add(LaborData)
            Next
        Next
        Finally
            ' Disposing closes the connection even when a Fill throws.
            ORcon.Dispose()
        End Try
        Return QuickLaborData
    End Function

    ''' <summary>
    ''' For each record, resolves the operator to an employee id, then looks for an existing voucher
    ''' with the same production order, work center, operator id and start date. If none is found, a
    ''' new voucher is added only when exactly one routing matches. If one is found, its end date
    ''' and minutes are overwritten when any of them differs, unless QuickUpdate is set. If more
    ''' than one is found, a message box is shown and nothing is written.
    ''' </summary>
    Public Sub UpdatedBLabor(ByVal LaborData As List(Of scLaborData), Optional ByVal QuickUpdate As Boolean = False)
        Dim FoundRec As Boolean
        Dim EmpId As Integer
        Dim tmpLaborData As New scLaborData
        Dim UpdateCount As Boolean = False
        Using dBLabor As New SE0085CTEntities
            dBLabor.Database.Connection.ConnectionString = _CTConnection
            For Each LaborRecord As scLaborData In LaborData
                Threading.Thread.CurrentThread.Join(0)

                ' An 8-character name that converts to an integer strictly between 10000000 and
                ' 99999999 is taken as an employee id, e.g. "12345678". Anything else, including a
                ' conversion failure caught below, falls back to matching by name.
                If LaborRecord.OperatorName.Length = 8 Then
                    Try
                        EmpId = LaborRecord.OperatorName
                        If EmpId > 10000000 And EmpId < 99999999 Then
                            FoundRec = True
                        Else
                            FoundRec = False
                        End If
                    Catch ex As Exception
                        FoundRec = False
                    End Try
                Else
                    FoundRec = False
                End If

                If FoundRec = False Then 'try to match by name
                    Dim OperatorName As String = Trim(LaborRecord.OperatorName)

                    ' Trims the names on both sides and accepts only a single hit. The record's
                    ' OperatorName is then replaced by that employee id, so the later steps see an
                    ' id rather than a name.
                    Dim Empl = (From ac In dBLabor.Associates
                                Where Trim(ac.AssocLaborName) = OperatorName
                                Select ac.AssocEmpId)
                    ' Zero matches and several associates sharing the name are both treated as not
                    ' found, and the record is skipped after logging.
                    If (Empl.Count = 1) Then
                        LaborRecord.OperatorName = Empl.First
                        FoundRec = True
                    Else
                        lcLogWriter.logData("Operator Id not found; " & OperatorName & " for workcenter " & LaborRecord.WorkCenter)
                    End If
                End If

                If FoundRec Then
                    tmpLaborData = LaborRecord

                    ' Production order, work center, operator id and start date identify an
                    ' existing voucher; end date and minutes are not part of this key, so they can
                    ' be updated in place. Each Count runs the query against the database.
                    Dim fsr = From s In dBLabor.OrdSections
                              Join r In dBLabor.SectionsRoutings On s.OrdSectsId Equals r.OrdSection.OrdSectsId
                              Join l In dBLabor.LaborVouchers On r.RoutingId Equals l.SectionsRouting.RoutingId
                              Where s.OrdSectsProdNum = tmpLaborData.ProductionOrder And
                                    r.RoutingWorkCenter = tmpLaborData.WorkCenter And
                                    l.LaborVohOperId = CDbl(tmpLaborData.OperatorName) And
                                    l.LaborVohStartDt = tmpLaborData.StartDate
                              Select l

                    If fsr.Count = 0 Then
                        Dim fs = From s In dBLabor.OrdSections
                                 Join r In dBLabor.SectionsRoutings On s.OrdSectsId Equals r.OrdSection.OrdSectsId
                                 Where s.OrdSectsProdNum = tmpLaborData.ProductionOrder And
                                       r.RoutingWorkCenter = tmpLaborData.WorkCenter
                                 Select r

                        ' With no routing for the order and work center the record is dropped
                        ' without a message, and more than one routing also falls through without
                        ' inserting.
                        If fs.Count = 0 Then
                        ElseIf fs.Count = 1 Then
                            Dim rsr As SectionsRouting = Nothing
                            Try
                                rsr = fs.First
                            Catch ex As Exception
                                MsgBox("Error importing data, aborting MES import for production order; " & tmpLaborData.ProductionOrder & " and Workcenter; " & tmpLaborData.WorkCenter, vbInformation, "ONE QMS MES Import Error - E0001")
                            End Try

                            Dim lab = New LaborVoucher

                            lab.LaborVohOperId = LaborRecord.OperatorName
                            lab.LaborVohStartDt = LaborRecord.StartDate
                            lab.LaborVohEndDt = LaborRecord.EndDate
                            lab.LaborVohActualMin = LaborRecord.ActualTime
                            lab.LaborVohStandardMin = LaborRecord.StandardTime

                            ' Adding to the routing's collection links the voucher to that
                            ' routing, and SaveChanges runs once per inserted record.
                            rsr.LaborVouchers.Add(lab)

                            dBLabor.SaveChanges()
                        End If
                    ElseIf fsr.Count = 1 Then
                        ' With QuickUpdate set, only new vouchers are inserted and existing ones
                        ' are left untouched.
                        If Not QuickUpdate Then
                            For Each lab In fsr
                                If Not (lab.LaborVohEndDt = LaborRecord.EndDate And
                                    lab.LaborVohStandardMin = LaborRecord.StandardTime And
                                    lab.LaborVohActualMin = LaborRecord.ActualTime) Then
                                    lab.LaborVohEndDt = LaborRecord.EndDate
                                    lab.LaborVohStandardMin = LaborRecord.StandardTime
                                    lab.LaborVohActualMin = LaborRecord.ActualTime
                                    UpdateCount = True
                                End If
                            Next

                            ' UpdateCount is a flag that is reset after each save so the next
                            ' record starts clear; SaveChanges runs only when a field actually
                            ' changed.
                            If UpdateCount Then
                                dBLabor.SaveChanges()
                                UpdateCount = False
                            End If
                        End If
                    Else
                        MsgBox("Error importing data, aborting MES import for production order; " & LaborRecord.ProductionOrder & " and Workcenter; " & LaborRecord.WorkCenter, vbInformation, "ONE QMS MES Import Error - E0001")
                    End If
                End If
            Next
            ' Closes the connection explicitly before the Using block disposes the context.
            dBLabor.Database.Connection.Close()
        End Using
    End Sub


End Class
