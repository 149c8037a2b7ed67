' Reads production-order routing detail over ODBC, grouped per order, series, work centre pair and
' status, and turns each row into an scMESUpdateQH record. It then copies actual start and finish
' dates and status from those records onto the matching SectionsRoutings in an entity context.
' LoadMESQH returns rows ordered by order number, then actual finish. UpdateProdQH finds each
' record's OrdSection by product number and its routing by section id and work centre, and saves
' after each matched routing.
Imports System.Data.Odbc

Imports TELNOVIO.dBc
Imports TELNOVIO.StCl

Partial Public Class clsEngineMES

    Public Function LoadMESQH(ByVal UpdateTm As DateTime) As List(Of scMESUpdateQH)

        ' An UpdateTm more than 49 hours old makes the method return Nothing instead of an empty
        ' list, so callers must check for Nothing; 50 hours back returns Nothing, 48 hours back
        ' runs the query.
        If (DateTime.Now - UpdateTm).TotalHours > 49 Then
            Return Nothing
        End If

        Dim result As New List(Of scMESUpdateQH)


        Dim DsODBL As New DataSet
        Dim CTS As New OdbcConnection
        Dim CS2 As New OdbcCommand

        CTS.ConnectionString = "Driver={Sybase ASE ODBC Driver};NA=mesdb01.example,5000;Database=dbmes;Uid=<user>;Pwd=<password>;"

        CS2.Connection = CTS

        ' The connection is opened before the Try, so the Finally that disposes it covers only the
        ' query and the mapping.
        CTS.Open()

        Try

        Dim DADAC As New OdbcDataAdapter(CS2)
        DADAC.SelectCommand.CommandTimeout = 2000

        ' ODBC binds the ? placeholder by position, so the name given to the parameter below plays
        ' no part in binding; only one parameter may be added.
        Dim Cmd2 As String = _
                    "select distinct " & _
                    " prdn_ord_nbr " & _
                    " ,series " & _
                    " ,eto_workctr " & _
                    " ,next_series " & _
                    " ,next_eto_workctr " & _
                    " ,SUM(run_tm_mins) as run_tm_tot " & _
                    " ,MIN(due_to_strt_dt) as due_st " & _
                    " ,MAX(due_to_fnsh_dt) as due_fn " & _
                    " ,MIN(act_strt_dt) as act_st " & _
                    " ,MAX(act_fnsh_dt) as act_fn " & _
                    " ,prdn_dtl_status_cd " & _
                    " from dbmes.dbo.mespodtl " & _
                    " group by " & _
                    " prdn_ord_nbr " & _
                    " ,series " & _
                    " ,eto_workctr " & _
                    " ,next_series " & _
                    " ,next_eto_workctr " & _
                    " ,prdn_dtl_status_cd " & _
                    " having update_dt > ? and not(prdn_dtl_status_cd = 'I')  order by prdn_ord_nbr, act_fn "


        CS2.CommandText = Cmd2
        CS2.Parameters.Clear()
        ' The date is sent as a typed date parameter, so its format does not depend on the
        ' current culture.
        Dim Param_update_dt As DateTime = UpdateTm
        CS2.Parameters.AddWithValue("update_dt", Param_update_dt)
        DADAC.SelectCommand = CS2
        DsODBL.Tables.Clear()

        DADAC.Fill(DsODBL)

        Dim FieldNames As New List(Of String)

        ' f_Col is the ordinal that pairs each FieldNames entry with r(f_Col); the count from the
        ' column loop is discarded, because it is reset to 0 for every row.
        Dim f_Col As Int16

        For Each c As DataColumn In DsODBL.Tables(0).Columns
            FieldNames.Add(c.ColumnName)
            f_Col += 1
        Next

        For Each r As DataRow In DsODBL.Tables(0).Rows

            f_Col = 0

            Dim ce As New scMESUpdateQH

            For Each fn As String In FieldNames

                Console.WriteLine( _
                    CStr(f_Col) & " - " & _
                    fn & vbTab & vbTab & " " & _
                    r(f_Col) & vbTab & vbTab & r(f_Col).GetType().FullName)

                ' Field names are compared with the SELECT aliases, so renaming an alias in the
                ' query silently leaves that property unset; names that match no branch are
                ' ignored.
                If IsDBNull(r(f_Col)) Then
                    ' A null column leaves the property at its default.
                ElseIf fn = "prdn_ord_nbr" Then
                    ce.OrdSectsProdNum = Trim(r(f_Col))
                ElseIf fn = "series" Then
                    ce.series = Trim(r(f_Col))
                ElseIf fn = "eto_workctr" Then
                    ce.RoutingWorkCenter = Trim(r(f_Col))
                ElseIf fn = "next_series" Then
                    ce.next_series = Trim(r(f_Col))
                ElseIf fn = "next_eto_workctr" Then
                    ce.RoutingNextWorkCtr = Trim(r(f_Col))
                ElseIf fn = "run_tm_tot" Then
                    ce.RoutingRunTimeMin = r(f_Col)
                ElseIf fn = "due_st" Then
                    ce.RoutingSchStartDt = r(f_Col)
                ElseIf fn = "due_fn" Then
                    ce.RoutingSchFinishDt = r(f_Col)

                ElseIf fn = "act_st" Then
                    ce.RoutingActStartDt = r(f_Col)
                ElseIf fn = "act_fn" Then
                    ce.RoutingActFinishDt = r(f_Col)
                ElseIf fn = "prdn_dtl_status_cd" Then
                    ce.prdn_dtl_status_cd = Trim(r(f_Col))
                End If
                f_Col += 1
            Next

            ' Only a row with status "C" whose series equals next_series sets OrdSectsCurrWorkCtr,
            ' to its own work centre; all other rows leave it at its default.
            If ce.prdn_dtl_status_cd = "C" And ce.series = ce.next_series Then
                ce.OrdSectsCurrWorkCtr = ce.RoutingWorkCenter
            End If

            result.Add(ce)

        Next

        Return result

        Finally
            CTS.Dispose()
        End Try

    End Function

    Public Function UpdateProdQH(ByVal MESQHList As List(Of scMESUpdateQH)) As Integer

        Dim result As Integer

        Dim LastOrdSectProdNbr As String
        Dim LastRoutingWorkCtr As String
        Dim LastOrdSection As OrdSection = Nothing

        Dim SE0085CTEntities1 As New SE0085CTEntities()

        Try

            ' The connection string must be set before the first query runs, because the context
            ' is created with its default settings.
            SE0085CTEntities1.Database.Connection.ConnectionString = _CTConnection

            For Each oHdr As scMESUpdateQH In MESQHList

                LastOrdSectProdNbr = oHdr.OrdSectsProdNum

                LastOrdSection = New OrdSection

                Dim qr100 = From os In SE0085CTEntities1.OrdSections Where os.OrdSectsProdNum = LastOrdSectProdNbr Select os

                ' The query object is never Nothing in practice; Count executes it. If zero or
                ' several sections share the product number, Exit For ends the whole run, so later
                ' records are skipped while routings already saved stay saved.
                If Not qr100 Is Nothing Then
                    If qr100.Count = 1 Then
                        LastOrdSection = qr100.First
                    Else
                        Exit For
                    End If
                Else
                    Exit For
                End If

                LastRoutingWorkCtr = oHdr.RoutingWorkCenter

                Dim qr = _
                    From rt In SE0085CTEntities1.SectionsRoutings _
                        Where rt.OrdSection.OrdSectsId = LastOrdSection.OrdSectsId And rt.RoutingWorkCenter = LastRoutingWorkCtr _
                    Select rt

                If Not qr Is Nothing Then
                    ' Unlike a missing section, a routing count other than 1 only skips this
                    ' record, and the loop moves on to the next one.
                    If qr.Count = 1 Then

                        For Each r As SectionsRouting In qr
                            'Change only if an update is needed
                            If Not (r.RoutingActStartDt = oHdr.RoutingActStartDt _
                                And r.RoutingActFinishDt = oHdr.RoutingActFinishDt _
                                And r.RoutingStatusCD = oHdr.prdn_dtl_status_cd) Then

                                r.RoutingActStartDt = oHdr.RoutingActStartDt
                                r.RoutingActFinishDt = oHdr.RoutingActFinishDt
                                r.RoutingStatusCD = oHdr.prdn_dtl_status_cd

                            End If

                        Next

                        ' SaveChanges runs once per matched record and returns the number of
                        ' entities written; the running sum is the result, so three matched
                        ' records of which two changed return 2.
                        result += SE0085CTEntities1.SaveChanges()

                    End If
                Else
                    Exit For
                End If

            Next

            SE0085CTEntities1.Database.Connection.Close()

        Finally
            If Not SE0085CTEntities1 Is Nothing Then
                SE0085CTEntities1.Dispose()
            End If

        End Try

        LastOrdSection = Nothing

        Return result

    End Function

End Class
