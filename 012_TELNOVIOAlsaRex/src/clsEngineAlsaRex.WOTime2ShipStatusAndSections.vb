' Two lookups against the CT entity context, each opening a fresh context with the shared
' _CTConnection string, taking the first row a LINQ query returns and closing the connection
' before disposal. One turns a production order number into time left until its order line's ship
' date; the other fetches a section's id and number.
Imports SE0085.dBc
Imports TELNOVIO.StCl
Imports System.Data.Entity
Imports System.Linq.Queryable

Partial Public Class clsEngineAlsaRex            ' Partial Class - 8

#Region "Main-Retrieval"

    ''' <summary>
    ''' Yields a zero TimeSpan when nothing matches or CompareTimeNow is False; otherwise ship date
    ''' minus now, negative once passed, e.g. a date two days ahead gives about two days.
    ''' </summary>
    Public Function rtnOrdWOTime2ShipStatusByPO(ProdOrderNum As String, Optional CompareTimeNow As Boolean = True) As TimeSpan

        Dim PromisedShipTimeSpan As TimeSpan
        Dim scOrdSections As New scOrdSectionsInfo With {.OrdSectsProdNum = ProdOrderNum}

        Using CTdBc As New SE0085CTEntities
            With CTdBc
                CTdBc.Database.Connection.ConnectionString = _CTConnection
                Dim qOrdShipDate =
                        From ol In .OrderLines
                        Join sc In .OrdSections On ol.OrderLineId Equals sc.OrderLine.OrderLineId
                        Where sc.OrdSectsProdNum = scOrdSections.OrdSectsProdNum
                        Select ol.OrderLineShipDt
                If qOrdShipDate IsNot Nothing Then
                    ' Count and First each query the database, and with no ordering First takes an
                    ' unspecified row when several sections match.
                    If qOrdShipDate.Count > 0 Then
                        If CompareTimeNow = True Then
                            PromisedShipTimeSpan = qOrdShipDate.First - DateTime.Now
                        End If
                    End If
                End If
                .Database.Connection.Close()
            End With
        End Using

        Return PromisedShipTimeSpan

    End Function

    Public Function rtnOrderSectsDataById(OrdSectsId As Integer) As scOrdSectionsInfo

        ' Returned as-is when the id is missing, so callers get a non-null object with default
        ' fields.
        Dim orderSectionsInfo = New scOrdSectionsInfo()

        Using CTdBc As New SE0085CTEntities
            With CTdBc
                CTdBc.Database.Connection.ConnectionString = _CTConnection

                Dim qOrdSectionsInfo =
                        From os In .OrdSections
                        Where os.OrdSectsId = OrdSectsId
                        Select New scOrdSectionsInfo With {.OrdSectsId = os.OrdSectsId, .OrdSectsNum = os.OrdSectsNum}

                If qOrdSectionsInfo IsNot Nothing Then
                    If qOrdSectionsInfo.Count > 0 Then orderSectionsInfo = qOrdSectionsInfo.First
                End If

                .Database.Connection.Close()
            End With
        End Using

        Return orderSectionsInfo
    End Function

#End Region

End Class    ' Partial Class - 8
