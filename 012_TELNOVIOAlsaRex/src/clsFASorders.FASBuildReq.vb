' Fetches the FAS build-request order lines for one assembly line, earliest request first. The
' enum argument picks the line code used in the query filter. The query joins orders, order lines
' and FAS extension rows, then copies each matching extension row into an scOrdFASExt.
Imports TELNOVIO.dBc
Imports TELNOVIO.StCl

Partial Public Class clsFASorders
#Region "FAS Dept Requests"

    ''' <summary>
    ''' Get default no of orders in fas dept
    ''' </summary>
    ''' <returns>List of orders in FAS Dept</returns>
    Public Function rtnFASBuildReq(ByVal FasAssemblyLine As emFASAsmblyLn) As List(Of scOrdFASExt)
        'Get list of fas components required
        'get FAS dept Assy line
        Dim asmblLn As String
        Dim rlst As New List(Of scOrdFASExt)
        asmblLn = " "
        Select Case FasAssemblyLine
            Case emFASAsmblyLn.Plant221 : asmblLn = "221"
            Case emFASAsmblyLn.Plant221B : asmblLn = "221B"
            ' Any other enum value returns the empty list before the database is touched.
            Case Else : Return rlst
        End Select

        Using sectxt As New SE0085CTEntities
            sectxt.Database.Connection.ConnectionString = _CTConnection
            ' Keeps only rows flagged for build, with unfilled quantity above zero, on the chosen
            ' line.
            Dim q = From o In sectxt.SEOrders
                    Join l In sectxt.OrderLines On o.OrderId Equals l.SEOrder.OrderId
                    Join f In sectxt.OrdFASExts On l.OrderLineId Equals f.OrderLine.OrderLineId
                    Where f.OrdBuildReq = True And
                    f.FASUnfilledQty > 0 And
                    f.FASAsmblLn = asmblLn
                    Order By f.OrdBldReqDt
                    Select New scOrdFASExt With {
 .OrdFASExtId = f.OrdFASExtId,
   .OrderLineId = f.OrderLine.OrderLineId,
   .FASAsmblLn = f.FASAsmblLn,
   .FASOrdNbr = f.FASOrdNbr,
   .FASOrdQty = f.FASOrdQty,
   .FASUnfilledQty = f.FASUnfilledQty,
   .FASCmplQty = f.FASCmplQty,
   .FASDueDt = f.FASDueDt,
   .FASWorkCtr = f.FASWorkCtr,
   .OrdCatlgNbr = f.OrdCatlgNbr,
   .OrdMfgPartNbr = f.OrdMfgPartNbr,
   .FASPrgrsPnt = f.FASPrgrsPnt,
   .OrdCdDesc = f.OrdCdDesc,
   .OrdProdLn = f.OrdProdLn
  }

            If q IsNot Nothing Then
                ' Count runs its own query before ToList fetches the rows; with no match rlst
                ' stays empty.
                If q.Count > 0 Then
                    rlst = q.ToList
                End If
            End If

            sectxt.Database.Connection.Close()
        End Using
        ' Callers get an empty list, not Nothing, when nothing matches.
        Return rlst
    End Function
#End Region

End Class
