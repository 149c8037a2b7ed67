' Stamps the build-complete date on one FAS order detail and returns an integer result. It looks
' for details of the given extension id and section number whose date is still 01/01/1901. It
' saves only when exactly one such detail matches.
Imports SE0085.dBc
Imports TELNOVIO.StCl

Partial Public Class clsFASorders

    Public Function UpdateFASIntCmp(FASOrders As scOrdFASExtGrid01) As Integer
        Dim ctr As Integer = 0
        Dim rtn As Integer

        Using dbCTx As New SE0085CTEntities()
            dbCTx.Database.Connection.ConnectionString = _CTConnection
            ' The query is deferred, so each Count call below runs it again against the database.
            Dim finalQa = (From f In dbCTx.OrdFASExts
                          Join
                         d In dbCTx.OrdFASExtDtls _
                       On f.OrdFASExtId _
                       Equals d.OrdFASExt.OrdFASExtId _
                           Join s In dbCTx.OrdSections _
                       On d.OrdSection.OrdSectsId _
                       Equals s.OrdSectsId _
Where f.OrdFASExtId = FASOrders.OrdFASExtId _
And s.OrdSectsNum = FASOrders.OrdSectsNum _
And d.OrdBldCompleteDt = "01/01/1901" _
Select d)

            If finalQa IsNot Nothing Then
                If finalQa.Count = 0 Then
                    ' No match gives 32766 and nothing is saved.
                    ctr = 32766
                ElseIf finalQa.Count = 1 Then
                    For Each findtl In finalQa
                        findtl.OrdBldCompleteDt = Date.Now


                    Next
                    ' SaveChanges returns the number of entries written.
                    ctr = dbCTx.SaveChanges()
                Else
                    ' Two or more matches give 32767 and none are updated.
                    ctr = 32767
                End If
            Else
                ctr = 32767
            End If

            dbCTx.Database.Connection.Close()
        End Using

        ' The caller gets either the saved-entry count or one of the codes above.
        rtn = ctr
        Return rtn
        
    End Function
End Class
