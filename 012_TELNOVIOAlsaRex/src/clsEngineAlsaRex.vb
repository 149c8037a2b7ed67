' Adds a comment to an order line and reads order progress for the dashboard, using Entity
' Framework. Each method creates its own SE0085CTEntities context and points it at _CTConnection
' before any query. It closes the connection explicitly before the Using block disposes the
' context. AddOrderLineComment copies the incoming comment onto a new entity linked to an existing
' order line. The two dashboard methods aggregate assembly quantities or measure the time until
' the assembly start.
Option Explicit On
Option Strict On

Imports TELNOVIO.StCl
Imports SE0085.dBc

Partial Public Class clsEngineAlsaRex

    ''' <summary>
    ''' Connection string applied to every new context in this class, so it must hold a usable value
    ''' before any method here runs.
    ''' </summary>
    Private _CTConnection As String


#Region "Add - Delete - Update"
    ''
    ''
    Public Function AddOrderLineComment(ByVal OrderLineComment As scOrderLineComment) As Integer
        ' Stays 0 when the id is not positive or the order line is not found exactly once;
        ' otherwise it holds the count returned by SaveChanges.
        Dim Items As Integer = 0
        If OrderLineComment.OrderLineId > 0 Then
            ''Get the Order Line
            Using ordProd As New SE0085CTEntities
                ordProd.Database.Connection.ConnectionString = _CTConnection
                Dim OrdLines = (From ol In ordProd.OrderLines
                               Where ol.OrderLineId = OrderLineComment.OrderLineId
                               Select ol)
                If OrdLines IsNot Nothing Then
                    ' Count runs its own query; zero or duplicate matches skip the insert without
                    ' any error.
                    If OrdLines.Count = 1 Then
                        ''Load the Comments
                        Dim ordLn As New OrderLine
                        ordLn = OrdLines.First
                        Dim sOrdLnC As New OrderLineComment
                        sOrdLnC.OrderLineCmt = OrderLineComment.OrderLineComment
                        sOrdLnC.OrderLineCmtUpdDt = OrderLineComment.OrderLineCmtUpdDt
                        sOrdLnC.OrderLineCmtFwUpFlag = OrderLineComment.OrderLineCmtFwUpFlag
                        sOrdLnC.OrderLineCmtFwUpDt = OrderLineComment.OrderLineCmtFwUpDt

                        Dim updAssoc As New Associate
                        updAssoc = rtoAssociateById(ordProd, OrderLineComment.OrderLineCmtFwUpAssocId)
                        ' The AssocId stored comes from the associate returned by the lookup, not
                        ' directly from the incoming id.
                        sOrdLnC.OrderLineCmtFwUpAssocId = updAssoc.AssocId

                        ''The Assoc
                        Dim ordAssoc As New Associate
                        ordAssoc = rtoAssociateById(ordProd, OrderLineComment.OrderLineUpdAssocId)
                        sOrdLnC.OrderLineUpdAssocId = ordAssoc.AssocId

                        ''Get the Type
                        Dim ordFTyp As New OrderFollowUpType
                        ordFTyp = rtoFollowUpTypeById(ordProd, OrderLineComment.OrderLineCmtFwUpTypeId)
                        ' The follow-up type is attached as a related entity rather than set by
                        ' id.
                        sOrdLnC.OrderFollowUpType = ordFTyp

                        ''Load the Comment
                        ordLn.OrderLineComments.Add(sOrdLnC)

                        ''Save Changes
                        Items = ordProd.SaveChanges
                    End If
                End If
                ordProd.Database.Connection.Close()
            End Using
        End If


        Return Items

    End Function
#End Region

#Region "Dashboard"
    Public Function rtnFASOrdStatus(ByVal OrderLineId As Integer, ByVal FASAssemLn As String) As String
        ' Returned unchanged when either sum comes back Nothing.
        Dim ordStatus As String = "0/0"
        Using ordProd As New SE0085CTEntities
            ordProd.Database.Connection.ConnectionString = _CTConnection

            Dim UnfilledQty = (From bk In ordProd.OrdFASExts
                               Where bk.OrderLine.OrderLineId = OrderLineId And _
                                   bk.FASAsmblLn = FASAssemLn
                               Select bk.FASUnfilledQty).Sum(Function(UnFilQty) UnFilQty)

            Dim OrderQty = (From bk In ordProd.OrdFASExts
                            Where bk.OrderLine.OrderLineId = OrderLineId And _
                                bk.FASAsmblLn = FASAssemLn
                            Select bk.FASOrdQty).Sum(Function(OrdQty) OrdQty)

            If OrderQty IsNot Nothing And UnfilledQty IsNot Nothing Then
                ' Filled equals ordered minus unfilled; ordered 10 with 4 unfilled gives "6/10".
                ordStatus = (OrderQty - UnfilledQty) & "/" & OrderQty
            End If

            ordProd.Database.Connection.Close()
        End Using


        Return ordStatus

    End Function
    Public Function rtnOrderStatusByPO(ByVal ProdOrderNum As String) As TimeSpan
        ' Stays zero when no section matches the production number or the start date is null.
        Dim ordTimeSpan As New TimeSpan

        'Load the class
        Dim ordSectInfo As New scOrdSectionsInfo
        ordSectInfo.OrdSectsProdNum = ProdOrderNum

        Using ordProd As New SE0085CTEntities
            ordProd.Database.Connection.ConnectionString = _CTConnection

            ''Joing the Section and Order by the OrderLineId
            Dim srtOrderLine = (From ol In ordProd.OrderLines
                         Join sc In ordProd.OrdSections _
                         On ol.OrderLineId Equals sc.OrderLine.OrderLineId _
                         Where sc.OrdSectsProdNum = ordSectInfo.OrdSectsProdNum _
                         Select ol.OrderLineAssyStartDt)


            If srtOrderLine IsNot Nothing Then
                If srtOrderLine.Count > 0 Then
                    ''Get the first reocrd
                    Dim vStartDt As Date? = srtOrderLine.First()
                    If vStartDt.HasValue Then
                        ' Start minus now: a start one day ahead gives +1 day, and a start already
                        ' past gives a negative span.
                        ordTimeSpan = CType(vStartDt - Date.Now, TimeSpan)
                    End If
                End If
            End If


            ordProd.Database.Connection.Close()
        End Using

        Return ordTimeSpan

    End Function
#End Region

End Class
