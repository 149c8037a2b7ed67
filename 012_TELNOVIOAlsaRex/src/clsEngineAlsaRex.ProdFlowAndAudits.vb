' Records a production order's entry into a flow lane and tallies product-verification audit
' results, using two separate entity models that are each opened per call with the class's stored
' connection string. UpdateProdFlow finds an order section, an assembly part and a flow-lane type
' by their business values and links one new time-stamped lane record to all three.
' updAuditStatsData walks the verifications of one order section at one verification point. For
' each one with non-conformances it calls rtnAuditDefectCnt and adds the results into a stats
' object the caller supplies.
Imports SE0085.dBc
Imports TELNOVIO.StCl

Partial Public Class clsEngineAlsaRex

    ''' <summary>
    ''' Returns the count that SaveChanges reports. It returns 0 when any of the three lookups does
    ''' not find exactly one row, and then nothing is saved.
    ''' </summary>
    Public Function UpdateProdFlow(ProductionOrder As String, PartNumber As String, FlowLaneValue As Integer) As Integer

        Dim rtnval As Integer

        Using CTModel As New SE0085CTEntities

            Dim myOSect As New OrdSection
            Dim myAssyPart As New AssyPart
            Dim myFLType As New FlowLaneType
            Dim myProdFL As ProdFlowLane

            Dim iquOrdSection As IQueryable(Of OrdSection)
            Dim iquAssyPart As IQueryable(Of AssyPart)
            Dim iquFLType As IQueryable(Of FlowLaneType)

            Try

                ' The connection string is replaced before any query runs, so the context uses the
                ' class's configured database and not its default one.
                CTModel.Database.Connection.ConnectionString = _CTConnection

                'Get the OrdSectsId
                myOSect = New OrdSection
                iquOrdSection = From s In CTModel.OrdSections Where s.OrdSectsProdNum = ProductionOrder
                If iquOrdSection IsNot Nothing Then
                    ' Only a single match is used. With no match or several, nothing is written
                    ' (see the check before the Add calls).
                    If iquOrdSection.Count = 1 Then
                        myOSect = iquOrdSection.First
                    End If
                End If

                'Get the AssyPartId
                myAssyPart = New AssyPart
                iquAssyPart = From a In CTModel.AssyParts Where a.AssyPartNum = PartNumber
                If iquAssyPart IsNot Nothing Then
                    If iquAssyPart.Count = 1 Then
                        myAssyPart = iquAssyPart.First
                    End If
                End If

                'Get the FLTypeId
                myFLType = New FlowLaneType
                iquFLType = From f In CTModel.FlowLaneTypes Where f.FLTypeValue = FlowLaneValue
                If iquFLType IsNot Nothing Then
                    If iquFLType.Count = 1 Then
                        myFLType = iquFLType.First
                    End If
                End If

                'Add the record to the ProdFlowLane Table.
                myProdFL = New ProdFlowLane
                ' The entry time comes from the local clock of this process, not from the
                ' database.
                myProdFL.FlowLaneEnterDt = Date.Now

                If iquOrdSection.Count <> 1 OrElse iquAssyPart.Count <> 1 OrElse iquFLType.Count <> 1 Then
                    Return rtnval
                End If
                ' Adding the same new row to all three navigation collections sets its three
                ' foreign keys, and SaveChanges then inserts it once.
                myOSect.ProdFlowLanes.Add(myProdFL)
                myAssyPart.ProdFlowLanes.Add(myProdFL)
                myFLType.ProdFlowLanes.Add(myProdFL)
                rtnval = CTModel.SaveChanges

                CTModel.Database.Connection.Close()


            Finally
                If CTModel IsNot Nothing Then CTModel.Dispose()
            End Try

        End Using

        Return rtnval

    End Function

    ''' <summary>
    ''' The stats object is changed in place through ByRef and is also returned, so the counts build
    ''' up across calls for different sections or points.
    ''' </summary>
    Public Function updAuditStatsData(ByRef AuditStats As scOrderAuditStats, _
                                      OrdSectsId As Integer, _
                                      VPointId As Integer, _
                                      ActualEngrRelDt As Date) _
                                      As scOrderAuditStats

        Dim iquProdVer As IQueryable(Of scPVRecordHeader)
        Dim myProdVer As scPVRecordHeader
        ' Marks the end of the release day. A release at 10:30 on some day becomes 23:59:59 of
        ' that same day, so a verification updated at any time on the release day still counts as
        ' pre-release.
        Dim myEngrRelDtDTE As Date = ActualEngrRelDt.Date.AddDays(1).AddSeconds(-1)

        Using VMSModel As New SE0085VMSEntities1

            Try

                VMSModel.Database.Connection.ConnectionString = _VMSConnection

                iquProdVer = From pv In VMSModel.ProductVerifications _
                            Where pv.OrdSectsId = OrdSectsId _
                            And pv.QCVerificationPoint.VPointId = VPointId _
                            Select New scPVRecordHeader With {.OrdSectsId = pv.OrdSectsId, _
                                                              .ProdVerificationId = pv.ProdVerId, _
                                                              .ProdVerificationNonConfExist = pv.ProdVerNonConfExist, _
                                                              .ProdVerificationComments = pv.ProdVerComments, _
                                                              .VPointId = pv.QCVerificationPoint.VPointId, _
                                                              .UpdatedDate = pv.ProdVerUpdatedDt}

                If iquProdVer IsNot Nothing Then
                    If iquProdVer.Count > 0 Then
                        ' For example, three verifications arrive, one clean and two with
                        ' non-conformances of quantities 2 and 1, and only the first flawed one
                        ' was updated by the release day. They add 3 to Audited, 1 to AuditNPF, 3
                        ' to AuditDefects and 1 to AuditPreRM.
                        For Each myProdVer In iquProdVer
                            With AuditStats
                                .Audited += 1
                                If myProdVer.ProdVerificationNonConfExist = False Then
                                    .AuditNPF += 1
                                Else
                                    ' Each call opens its own context on the same database while
                                    ' this loop is still reading results.
                                    .AuditDefects += rtnAuditDefectCnt(myProdVer.ProdVerificationId)
                                    If myProdVer.UpdatedDate <= myEngrRelDtDTE Then
                                        .AuditPreRM += 1
                                    End If
                                End If
                            End With
                        Next
                    End If
                End If

                VMSModel.Database.Connection.Close()

            Finally
                If VMSModel IsNot Nothing Then VMSModel.Dispose()
            End Try

        End Using


        Return AuditStats

    End Function

    ''' <summary>
    ''' Sums NonConfQty over every non-conformance that belongs to one verification and returns 0
    ''' when there are none.
    ''' </summary>
    Public Function rtnAuditDefectCnt(ProdVerId As Integer) As Short

        Dim iquProdNC As IQueryable(Of Short?)
        Dim myNonConfQty As Short?
        Dim rtnNonCnfQty As Short = 0

        Dim RunningDefectCnt As Short = 0

        Using VMSModel As New SE0085VMSEntities1

            Try

                VMSModel.Database.Connection.ConnectionString = _VMSConnection

                iquProdNC = From pv In VMSModel.ProductNonConformances _
                            Where pv.ProductVerification.ProdVerId = ProdVerId _
                            Select pv.NonConfQty

                If iquProdNC IsNot Nothing Then
                    If iquProdNC.Count > 0 Then
                        For Each myNonConfQty In iquProdNC
                            ' The running total is a Short, so a sum above 32767 raises an
                            ' overflow error under Visual Basic's default checked arithmetic.
                            RunningDefectCnt += CShort(myNonConfQty)
                        Next
                        rtnNonCnfQty = RunningDefectCnt
                    End If
                End If

                VMSModel.Database.Connection.Close()


            Finally
                If VMSModel IsNot Nothing Then VMSModel.Dispose()
            End Try

        End Using

        Return rtnNonCnfQty

    End Function

End Class
