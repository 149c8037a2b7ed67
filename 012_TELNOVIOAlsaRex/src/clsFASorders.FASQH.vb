' Reads completed order history for the breaker or cradle assembly line over ODBC and turns it
' into scOrdFASExt objects or build-number lists, then writes completion quantities and progress
' into OrdFASExt records through an entity context. The three loaders share one pattern: pick the
' connection and the order_history database from the assembly line, open the connection if closed,
' run a grouped query with one positional parameter, and map each row by column name. UpdateFASQH
' takes one loaded object and raises the stored progress of the matching record.
' UpdateFASInternalComplete passes fully completed internal build orders for both lines to
' UpdateFASIntCmp. The ODBC connections ldBkrConn and ldCrdConn are shared class state, and the
' loaders here never close them.
Imports System.Data.SqlClient
Imports System.Data.Odbc
Imports TELNOVIO.dBc
Imports TELNOVIO.StCl

Partial Public Class clsFASorders
#Region "Constructors and Destructors"
#End Region

#Region "FAS Routines"
    ''' <summary>
    ''' Returns one scOrdFASExt per grouped history row that ended after UpdateTm with status
    ''' complete, in catalog-number order. It returns Nothing when AssemblyLine is neither Breakers
    ''' nor Cradles. Each result carries the row's quantities and text, a FASOrdNbr and progress
    ''' point 440.
    ''' </summary>
    Public Function LoadFASQH(UpdateTm As DateTime, AssemblyLine As emFASAsmblyLn) As List(Of scOrdFASExt)
        Dim clsTmpOdbc As OdbcDataAdapter
        Dim cmdTmpOdbc As OdbcCommand
        Dim FromWhere As String
        Dim iCnt As Int16
        Dim clsScFASext As scOrdFASExt
        Dim lsFASExt As List(Of scOrdFASExt)
        Dim TimeSpn As TimeSpan
        Dim CmdTimeString As String
        Dim dsBkrOrdBDC As DataSet
        Dim TmpDate As DateTime
        Dim ColNames As List(Of String)
        Dim dcBkr As DataColumn
        Dim rwOrders As DataRow
        Dim sCol As String
        Dim clsODD As scOrderData

        TimeSpn = (DateTime.Now() - UpdateTm)
        If TimeSpn.TotalHours > 72 Then
        End If
        'Initialize variables
        lsFASExt = New List(Of scOrdFASExt)
        dsBkrOrdBDC = New DataSet

        cmdTmpOdbc = New OdbcCommand()
        ' The assembly line picks both the connection and the database that holds order_history.
        ' The connection is opened only when it is closed, and this method does not close it.
        Select Case AssemblyLine
            Case emFASAsmblyLn.Breakers
                cmdTmpOdbc.Connection = ldBkrConn
                If ldBkrConn.State = ConnectionState.Closed Then
                    ldBkrConn.Open()
                End If
                FromWhere = "from dbb2a.dbo.order_history"

            Case emFASAsmblyLn.Cradles
                cmdTmpOdbc.Connection = ldCrdConn
                If ldCrdConn.State = ConnectionState.Closed Then
                    ldCrdConn.Open()
                End If
                FromWhere = "from dbb2c.dbo.order_history"
            Case Else
                Return Nothing
        End Select
        clsTmpOdbc = New OdbcDataAdapter(cmdTmpOdbc)
        ' CommandTimeout is in seconds, so a slow history scan may run for almost three hours
        ' before the driver gives up.
        clsTmpOdbc.SelectCommand.CommandTimeout = 10000
        'Build the command string and load the OdbcCommand
        CmdTimeString = _
        "select distinct " _
         & " catlg_nbr " _
         & " ,bld_qty " _
         & " ,asmbly_ln " _
         & " ,q2c_nbr " _
         & " ,ln_nbr " _
         & " ,sub_ln_itm_id " _
         & " ,orig_shpschd_id " _
         & " ,status " _
         & " ,COUNT(order_cnt) as tot_order_cnt " _
         & FromWhere & " " _
         & " group by " _
         & " catlg_nbr " _
         & " ,bld_qty " _
         & " ,asmbly_ln " _
         & " ,q2c_nbr " _
         & " ,ln_nbr " _
         & " ,sub_ln_itm_id " _
         & " ,orig_shpschd_id " _
         & " ,status " _
         & " having end_dt > ? and mfg_loc = '085' and status = 'complete' " _
         & " order by catlg_nbr "

        ' ODBC binds parameters by position, not by name, so the single ? in the HAVING clause
        ' receives the one parameter added below. Clear keeps a stale parameter from taking that
        ' position.
        cmdTmpOdbc.CommandText = CmdTimeString
        cmdTmpOdbc.Parameters.Clear()

        TmpDate = UpdateTm
        ' The date is sent as a typed date parameter, so its format does not depend on the
        ' current culture.
        cmdTmpOdbc.Parameters.AddWithValue("update_dt", TmpDate)

        clsTmpOdbc.SelectCommand = cmdTmpOdbc
        dsBkrOrdBDC.Tables.Clear()
        ' Fill creates the result table as Tables(0). A query with no rows still gives a table
        ' with its columns, so the loops below simply produce an empty list.
        clsTmpOdbc.Fill(dsBkrOrdBDC)
        ColNames = New List(Of String)

        'For each column in the BDC datatable add the column name to the list of columns, ColNames
        For Each dcBkr In dsBkrOrdBDC.Tables(0).Columns
            ' ColNames keeps the table's column order, which lets the row loop match each value by
            ' name while reading it by its index iCnt.
            ColNames.Add(dcBkr.ColumnName)

            iCnt = iCnt + 1
        Next

        'Create FASExt class data
        For Each rwOrders In dsBkrOrdBDC.Tables(0).Rows

            ' iCnt restarts for each row so that it tracks the position of sCol in ColNames. For
            ' example, tot_order_cnt, the ninth selected column, is read from Item(8).
            iCnt = 0
            clsScFASext = New scOrdFASExt
            clsODD = New scOrderData
            For Each sCol In ColNames
                If sCol = "catlg_nbr" Then
                    clsScFASext.OrdCatlgNbr = Trim(CStr(rwOrders.Item(iCnt)))
                ElseIf sCol = "bld_qty" Then
                    ' CStr throws on a DBNull value and CInt throws on an empty or non-numeric
                    ' quantity, so one bad value in a read column aborts the whole load.
                    clsScFASext.FASOrdQty = CInt(Trim(CStr(rwOrders.Item(iCnt))))
                ElseIf sCol = "asmbly_ln" Then
                    clsScFASext.FASAsmblLn = Trim(CStr(rwOrders.Item(iCnt)))
                ElseIf sCol = "q2c_nbr" Then
                    clsODD.OrderFO = Trim(CStr(rwOrders.Item(iCnt)))
                ElseIf sCol = "ln_nbr" Then
                    ' The line number is left-padded to three characters without trimming: "7"
                    ' becomes "007", "12" becomes "012", and a three-character value passes
                    ' unchanged. Any other length leaves OrderLineNum as the new scOrderData had
                    ' it.
                    If CStr(rwOrders.Item(iCnt)).Length = 1 Then
                        clsODD.OrderLineNum = "00" & CStr(rwOrders.Item(iCnt))
                    ElseIf CStr(rwOrders.Item(iCnt)).Length = 2 Then
                        clsODD.OrderLineNum = "0" & CStr(rwOrders.Item(iCnt))
                    ElseIf CStr(rwOrders.Item(iCnt)).Length = 3 Then
                        clsODD.OrderLineNum = CStr(rwOrders.Item(iCnt))
                    End If
                ElseIf sCol = "sub_ln_itm_id" Then
                    clsODD.OrderLineSL = Trim(CStr(rwOrders.Item(iCnt)))
                ElseIf sCol = "orig_shpschd_id" Then
                    clsODD.OrderLineSS = Trim(CStr(rwOrders.Item(iCnt)))
                ElseIf sCol = "status" Then
                    clsScFASext.OrdCdDesc = Trim(CStr(rwOrders.Item(iCnt)))
                ElseIf sCol = "tot_order_cnt" Then
                    clsScFASext.FASCmplQty = CInt(Trim(CStr(rwOrders.Item(iCnt))))
                End If

                iCnt = iCnt + 1
            Next
            ' Order numbers that begin with "MO" are used as read from q2c_nbr. Any other number
            ' uses clsODD's FactoryOrderOE, which is read only after all of the row's columns have
            ' been set.
            If clsODD.OrderFO.StartsWith("MO") Then
                clsScFASext.FASOrdNbr = clsODD.OrderFO
            Else
                clsScFASext.FASOrdNbr = clsODD.FactoryOrderOE
            End If

            ' Contains is case-sensitive, so only a lower-case "complete" sets the progress point;
            ' the query already keeps only that status.
            If clsScFASext.OrdCdDesc.Contains("complete") Then
                clsScFASext.FASPrgrsPnt = 440
            End If
            lsFASExt.Add(clsScFASext)
        Next
        Return lsFASExt
    End Function
    ''' <summary>
    ''' Returns the distinct trimmed bld_nbr values whose end_dt is after UpdateTm and whose status
    ''' is complete, ordered by bld_nbr. It returns Nothing for an unknown assembly line and an
    ''' empty list when nothing matches.
    ''' </summary>
    Public Function LoadFASQHBldNbr(UpdateTm As DateTime, AssemblyLine As emFASAsmblyLn) As List(Of String)
        Dim clsTmpOdbc As OdbcDataAdapter
        Dim cmdTmpOdbc As OdbcCommand
        Dim FromWhere As String
        Dim iCnt As Int16
        Dim lsFASExt As List(Of String)
        Dim TimeSpn As TimeSpan
        Dim CmdTimeString As String
        Dim dsBkrOrdBDC As DataSet
        Dim TmpDate As DateTime
        Dim ColNames As List(Of String)
        Dim dcBkr As DataColumn
        Dim rwOrders As DataRow
        Dim sCol As String

        TimeSpn = (DateTime.Now() - UpdateTm)
        If TimeSpn.TotalHours > 72 Then
        End If
        'Initialize variables
        lsFASExt = New List(Of String)
        dsBkrOrdBDC = New DataSet

        cmdTmpOdbc = New OdbcCommand()
        Select Case AssemblyLine
            Case emFASAsmblyLn.Breakers
                cmdTmpOdbc.Connection = ldBkrConn
                If ldBkrConn.State = ConnectionState.Closed Then
                    ldBkrConn.Open()
                End If
                FromWhere = "from dbb2a.dbo.order_history"

            Case emFASAsmblyLn.Cradles
                cmdTmpOdbc.Connection = ldCrdConn
                If ldCrdConn.State = ConnectionState.Closed Then
                    ldCrdConn.Open()
                End If
                FromWhere = "from dbb2c.dbo.order_history"
            Case Else
                Return Nothing
        End Select
        clsTmpOdbc = New OdbcDataAdapter(cmdTmpOdbc)
        clsTmpOdbc.SelectCommand.CommandTimeout = 10000
        'Build the command string and load the OdbcCommand
        CmdTimeString = _
        "select distinct " _
        & " bld_nbr  " _
        & FromWhere & "  group by " _
        & " bld_nbr " _
        & " having end_dt > ? and mfg_loc = '085' and status = 'complete' " _
        & " order by bld_nbr "
        cmdTmpOdbc.CommandText = CmdTimeString
        cmdTmpOdbc.Parameters.Clear()

        TmpDate = UpdateTm
        ' As in LoadFASQH, ODBC ignores the parameter name; only its position against the ?
        ' counts.
        cmdTmpOdbc.Parameters.AddWithValue("update_dt", TmpDate)

        clsTmpOdbc.SelectCommand = cmdTmpOdbc
        dsBkrOrdBDC.Tables.Clear()
        clsTmpOdbc.Fill(dsBkrOrdBDC)
        ColNames = New List(Of String)

        'For each column in the BDC datatable add the column name to the list of columns, ColNames
        For Each dcBkr In dsBkrOrdBDC.Tables(0).Columns
            ColNames.Add(dcBkr.ColumnName)

            iCnt = iCnt + 1
        Next

        'Create FASExt class data
        For Each rwOrders In dsBkrOrdBDC.Tables(0).Rows

            iCnt = 0
            ' Only the bld_nbr column is collected, so each row adds at most one string to the
            ' list.
            For Each sCol In ColNames
                If sCol = "bld_nbr" Then
                    lsFASExt.Add(Trim(CStr(rwOrders.Item(iCnt))))
                End If

                iCnt = iCnt + 1
            Next
        Next
        Return lsFASExt
    End Function
    ''' <summary>
    ''' Looks up the grouped complete history rows of one build number and returns a single
    ''' scOrdFASExt. Each row replaces clsScFASext, so with several rows only the last in
    ''' catalog-number order is returned. With no rows, the empty object created at the start comes
    ''' back, and an unknown assembly line gives Nothing.
    ''' </summary>
    Public Function LoadFASByBldNbr(FASBldNbr As String, AssemblyLine As emFASAsmblyLn) As scOrdFASExt
        Dim clsTmpOdbc As OdbcDataAdapter
        Dim cmdTmpOdbc As OdbcCommand
        Dim FromWhere As String
        Dim iCnt As Int16
        Dim clsScFASext As scOrdFASExt
        Dim CmdTimeString As String
        Dim param As String
        Dim dsBkrOrdBDC As DataSet
        Dim ColNames As List(Of String)
        Dim dcBkr As DataColumn
        Dim rwOrders As DataRow
        Dim sCol As String
        Dim clsODD As scOrderData

        'Initialize variables
        clsScFASext = New scOrdFASExt
        dsBkrOrdBDC = New DataSet

        cmdTmpOdbc = New OdbcCommand()
        Select Case AssemblyLine
            Case emFASAsmblyLn.Breakers
                cmdTmpOdbc.Connection = ldBkrConn
                If ldBkrConn.State = ConnectionState.Closed Then
                    ldBkrConn.Open()
                End If
                FromWhere = "from dbb2a.dbo.order_history"

            Case emFASAsmblyLn.Cradles
                cmdTmpOdbc.Connection = ldCrdConn
                If ldCrdConn.State = ConnectionState.Closed Then
                    ldCrdConn.Open()
                End If
                FromWhere = "from dbb2c.dbo.order_history"
            Case Else
                Return Nothing
        End Select
        clsTmpOdbc = New OdbcDataAdapter(cmdTmpOdbc)
        clsTmpOdbc.SelectCommand.CommandTimeout = 10000
        'Build the command string and load the OdbcCommand
        CmdTimeString = _
        "select distinct " _
         & " catlg_nbr " _
         & " ,bld_qty " _
         & " ,asmbly_ln " _
         & " ,q2c_nbr " _
         & " ,ln_nbr " _
         & " ,sub_ln_itm_id " _
         & " ,orig_shpschd_id " _
         & " ,status " _
         & " ,COUNT(order_cnt) as tot_order_cnt " _
         & FromWhere & " " _
         & " group by " _
         & " catlg_nbr " _
         & " ,bld_qty " _
         & " ,asmbly_ln " _
         & " ,q2c_nbr " _
         & " ,ln_nbr " _
         & " ,sub_ln_itm_id " _
         & " ,orig_shpschd_id " _
         & " ,status " _
         & " having bld_nbr = ? and mfg_loc = '085' and status = 'complete' " _
         & " order by catlg_nbr "
        cmdTmpOdbc.CommandText = CmdTimeString
        cmdTmpOdbc.Parameters.Clear()
        param = FASBldNbr
        ' FASBldNbr is sent as a string parameter bound to the ? in the HAVING clause, so its text
        ' never becomes part of the SQL.
        cmdTmpOdbc.Parameters.AddWithValue("bld_nbr", param)

        clsTmpOdbc.SelectCommand = cmdTmpOdbc
        dsBkrOrdBDC.Tables.Clear()
        clsTmpOdbc.Fill(dsBkrOrdBDC)
        ColNames = New List(Of String)

        'For each column in the BDC datatable add the column name to the list of columns, ColNames
        For Each dcBkr In dsBkrOrdBDC.Tables(0).Columns
            ColNames.Add(dcBkr.ColumnName)

            iCnt = iCnt + 1
        Next

        'Create FASExt class data
        For Each rwOrders In dsBkrOrdBDC.Tables(0).Rows

            iCnt = 0
            clsScFASext = New scOrdFASExt
            clsODD = New scOrderData
            For Each sCol In ColNames
                If sCol = "catlg_nbr" Then
                    clsScFASext.OrdCatlgNbr = Trim(CStr(rwOrders.Item(iCnt)))
                ElseIf sCol = "bld_qty" Then
                    clsScFASext.FASOrdQty = CInt(Trim(CStr(rwOrders.Item(iCnt))))
                ElseIf sCol = "asmbly_ln" Then
                    clsScFASext.FASAsmblLn = Trim(CStr(rwOrders.Item(iCnt)))
                ElseIf sCol = "q2c_nbr" Then
                    clsODD.OrderFO = Trim(CStr(rwOrders.Item(iCnt)))
                ElseIf sCol = "ln_nbr" Then
                    If CStr(rwOrders.Item(iCnt)).Length = 1 Then
                        clsODD.OrderLineNum = "00" & CStr(rwOrders.Item(iCnt))
                    ElseIf CStr(rwOrders.Item(iCnt)).Length = 2 Then
                        clsODD.OrderLineNum = "0" & CStr(rwOrders.Item(iCnt))
                    ElseIf CStr(rwOrders.Item(iCnt)).Length = 3 Then
                        clsODD.OrderLineNum = CStr(rwOrders.Item(iCnt))
                    End If
                ElseIf sCol = "sub_ln_itm_id" Then
                    clsODD.OrderLineSL = Trim(CStr(rwOrders.Item(iCnt)))
                ElseIf sCol = "orig_shpschd_id" Then
                    clsODD.OrderLineSS = Trim(CStr(rwOrders.Item(iCnt)))
                ElseIf sCol = "status" Then
                    clsScFASext.OrdCdDesc = Trim(CStr(rwOrders.Item(iCnt)))
                ElseIf sCol = "tot_order_cnt" Then
                    clsScFASext.FASCmplQty = CInt(Trim(CStr(rwOrders.Item(iCnt))))
                End If

                iCnt = iCnt + 1
            Next
            If clsODD.OrderFO.StartsWith("MO") Then
                clsScFASext.FASOrdNbr = clsODD.OrderFO
            Else
                clsScFASext.FASOrdNbr = clsODD.FactoryOrderOE
            End If

            If clsScFASext.OrdCdDesc.Contains("complete") Then
                ' LoadFASQH sets 440 here, but a complete row found by build number gets progress
                ' point 380.
                clsScFASext.FASPrgrsPnt = 380
            End If
        Next
        Return clsScFASext
    End Function
    ''' <summary>
    ''' Copies the completion quantity and catalog number of FASOrders onto the one OrdFASExt record
    ''' with the same FASOrdNbr, and may raise that record's progress. It returns the SaveChanges
    ''' count, 32766 when no record matches, or 32767 when several match.
    ''' </summary>
    Public Function UpdateFASQH(FASOrders As scOrdFASExt) As Integer
        Dim lclClsFASOrders As scOrdFASExt = FASOrders
        Dim iStatus As Integer = 0
        Dim clsFASOrd As OrdFASExt = Nothing

        Using FASExtData As New SE0085CTEntities
            ' The connection string is replaced before the query first runs, so the context
            ' reaches the database named by _CTConnection.
            FASExtData.Database.Connection.ConnectionString = _CTConnection

            Dim OrdFasXtd = From f In FASExtData.OrdFASExts
                            Where f.FASOrdNbr = lclClsFASOrders.FASOrdNbr
                            Select f

            ' The query is deferred, so each Count sends its own count query. First then loads the
            ' single record so it can be tracked and changed.
            If OrdFasXtd.Count = 0 Then
                iStatus = 32766
            ElseIf OrdFasXtd.Count = 1 Then
                clsFASOrd = OrdFasXtd.First
                clsFASOrd.FASCmplQty = lclClsFASOrders.FASCmplQty
                If lclClsFASOrders.OrdCdDesc.Contains("complete") Then
                    ' The test uses FASCmplQty as just assigned, so the order of these lines
                    ' matters. Progress only moves up. With FASOrdQty 10, a new FASCmplQty of 10
                    ' and progress 300, the record becomes 440 with "Packed Order". With
                    ' FASCmplQty 6 instead, it becomes 380 with "Printed Document". With progress
                    ' already at 400 and FASCmplQty 6, nothing changes.
                    If clsFASOrd.FASOrdQty = clsFASOrd.FASCmplQty And 440 > clsFASOrd.FASPrgrsPnt Then
                        clsFASOrd.FASPrgrsPnt = 440
                        clsFASOrd.OrdCdDesc = "Packed Order"
                    ElseIf 380 > clsFASOrd.FASPrgrsPnt Then
                        clsFASOrd.FASPrgrsPnt = 380
                        clsFASOrd.OrdCdDesc = "Printed Document"
                    End If
                End If
                clsFASOrd.OrdCatlgNbr = lclClsFASOrders.OrdCatlgNbr
                ' SaveChanges writes the tracked changes and returns the number of entries
                ' written, which becomes the result.
                iStatus = FASExtData.SaveChanges()
            Else
                iStatus = 32767
            End If
            ' The explicit Close runs before End Using disposes the context.
            FASExtData.Database.Connection.Close()
        End Using
        Return iStatus
    End Function
    ''' <summary>
    ''' Handles the breaker line first, then the cradle line. Each order from
    ''' rtnFASBuildCompleteInternal whose TotReqQty equals its FASCmplQty is passed to
    ''' UpdateFASIntCmp, and orders with any other count are skipped.
    ''' </summary>
    Public Sub UpdateFASInternalComplete()
        Dim FASBuildOrders As New List(Of scOrdFASExtGrid01)

        FASBuildOrders = rtnFASBuildCompleteInternal(emFASAsmblyLn.Breakers)

        For Each BrkrOrder As scOrdFASExtGrid01 In FASBuildOrders
            If BrkrOrder.TotReqQty = BrkrOrder.FASCmplQty Then
                UpdateFASIntCmp(BrkrOrder)
            End If
        Next
        FASBuildOrders = Nothing

        Dim RackOrders As New List(Of scOrdFASExtGrid01)
        RackOrders = rtnFASBuildCompleteInternal(emFASAsmblyLn.Cradles)

        For Each CrdlOrder As scOrdFASExtGrid01 In RackOrders
            If CrdlOrder.TotReqQty = CrdlOrder.FASCmplQty Then
                UpdateFASIntCmp(CrdlOrder)
            End If
        Next
    End Sub
#End Region

End Class
