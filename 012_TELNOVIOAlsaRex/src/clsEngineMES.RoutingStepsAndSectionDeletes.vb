' Imports one routing step under an existing order section and deletes a section's labor vouchers,
' routings or the section itself. Each method opens its own entity context, points it at
' _CTConnection before any query, stages its changes and saves them in one SaveChanges call.
' Delete requests widen downward: deleting a section also deletes its routings and vouchers, and
' deleting routings also deletes their vouchers.
Imports SE0085.BWT2_LCL
Imports SE0085.dBc
Imports System.Data.Entity.Validation
Imports System.Text.RegularExpressions


Partial Public Class clsEngineMES


    ''' <summary>
    ''' Looks up the order section by RoutingStep.OrdSectsId. With no match it exits without
    ''' logging; with several matches it logs and exits. With exactly one match it copies the step's
    ''' fields into a new SectionsRouting and attaches it to that section.
    ''' </summary>
    Public Sub InsertMESRoutingStep(ByVal RoutingStep As scSectionsInfoProcess)
        'This sub will take a populated scSectionsInfoProcess of a new sub operation found in MES and import it to the CutterTraxEFQ2
        'the entry should from the Routing 14 or any other routing step other than 10, for Routing 10, use the "clsEngineMES_Passive" subroutine and trigger
        'based on the completion signal in CutterTrax only


        Using db As New SE0085CTEntities
            ' The connection string is replaced before the first query runs, so every read and
            ' write goes to _CTConnection.
            db.Database.Connection.ConnectionString = _CTConnection
            Dim tSect As OrdSection = Nothing


            'Lookup the ordsection prior to the add
            Dim tOrdSection = (From s In db.OrdSections
                               Where s.OrdSectsId = RoutingStep.OrdSectsId
                               Select s)

            ' Each Count and the later First run as separate queries against the database, because
            ' tOrdSection is a query and not a loaded list.
            If tOrdSection.Count = 0 Then
                Exit Sub
            ElseIf tOrdSection.Count = 1 Then
                Try
                    tSect = tOrdSection.First
                Catch ex As Exception
                    lcLogWriter.logData("Error importing data, aborting MES import for SectionID; " & RoutingStep.OrdSectsId)
                End Try

            Else
                lcLogWriter.logData("Multiple Order numbers found, aborting MES import for SectionID; " & RoutingStep.OrdSectsId)

            End If

            ' tSect is still Nothing when there was no match, several matches, or First threw, so
            ' no routing is added in those cases.
            If tSect Is Nothing Then Exit Sub

            'Add the new sub operation
            Dim tRouting As New SectionsRouting
            tRouting.RoutingActFinishDt = RoutingStep.RoutingActFinishDt
            tRouting.RoutingActStartDt = RoutingStep.RoutingActStartDt
            tRouting.RoutingNextWorkCtr = RoutingStep.RoutingNextWorkCtr
            tRouting.RoutingRunTimeMin = RoutingStep.RoutingRunTimeMin
            tRouting.RoutingSchFinishDt = RoutingStep.RoutingSchFinishDt
            tRouting.RoutingSchStartDt = RoutingStep.RoutingSchStartDt
            tRouting.RoutingWorkCenter = RoutingStep.RoutingWorkCenter
            tRouting.RoutingStatusCD = RoutingStep.RoutingStatusCD
            ' The queued date is set to a fixed date and is not taken from RoutingStep.
            tRouting.RoutingQueuedDt = CDate("01/01/1901")

            ' Adding through the section's navigation collection links the routing to tSect, so
            ' the link is written on save without setting a key by hand.
            tSect.SectionsRoutings.Add(tRouting)

            ' Exceptions from SaveChanges are not caught here and pass to the caller.
            db.SaveChanges()
            db.Database.Connection.Close()
        End Using

    End Sub

    ''' <summary>
    ''' Returns True only when SaveChanges reports at least one affected row. It returns False when
    ''' no flag is set, when a Remove throws, when the save fails, or when nothing matched.
    ''' </summary>
    Public Function dBDeleteDataBySectionId(ByVal SectionId As Integer, _
                                            Optional ByVal delSection As Boolean = False, _
                                            Optional ByVal delRouting As Boolean = False, _
                                            Optional ByVal delVouchers As Boolean = False) As Boolean
        'This function will delete the items that match the criteria  
        Dim retCount As Integer = 0

        ' Example: delRouting=True with the other flags False ends with delRouting and delVouchers
        ' True and delSection False.
        If delSection Then
            delRouting = True
            delVouchers = True
        ElseIf delRouting Then
            delVouchers = True
        ElseIf delVouchers Then
        Else
            ' With no flag set it returns at once, without logging or opening the database.
            dBDeleteDataBySectionId = False
            Exit Function
        End If
        If delSection And delRouting = False And delVouchers = False Then
            lcLogWriter.logData("Requested Delete SectionId " & SectionId)

        ElseIf delSection And delRouting And delVouchers = False Then
            lcLogWriter.logData("Requested Delete SectionId plus routing " & SectionId)

        ElseIf delSection And delRouting And delVouchers Then
            lcLogWriter.logData("Requested Delete SectionId plus routing and labor " & SectionId)

        ElseIf Not delSection And Not delRouting And Not delVouchers Then
            lcLogWriter.logData("Requested Delete SectionId " & SectionId & " but type was not specified")
        End If

        Dim updateDB As Boolean = False


        Using db As New SE0085CTEntities()
            db.Database.Connection.ConnectionString = _CTConnection
            ' An inner join to routings plus a group join to vouchers gives one row per routing of
            ' the section, each row carrying that routing's vouchers, which may be an empty group.
            ' A section with no routings gives no rows.
            Dim tSectionsToDelete = (From s In db.OrdSections
                                     Join r In db.SectionsRoutings On s.OrdSectsId Equals r.OrdSection.OrdSectsId
                                     Group Join v In db.LaborVouchers On r.RoutingId Equals v.SectionsRouting.RoutingId
                            Into vt = Group
                                     Where s.OrdSectsId = SectionId
                                     Select New With {.s = s, .r = r, .vt = vt})

            updateDB = False

            ' No rows means the section has no routings. Only the section itself can be removed on
            ' this path, and only when delSection is set.
            If tSectionsToDelete.Count = 0 Then
                'No existing section found, check for orphaned order section 
                Dim tExistSection = (From s In db.OrdSections
                                     Where s.OrdSectsId = SectionId
                                     Select s)
                'Exit if None
                If delSection Then
                    If Not tExistSection.Count = 0 Then
                        For Each tOrdSection In tExistSection
                            Try
                                db.OrdSections.Remove(tOrdSection)
                                updateDB = True
                            Catch ex As Exception
                                dBDeleteDataBySectionId = False
                                Exit Function
                            End Try
                        Next
                    End If
                End If
            Else
                ' Vouchers are removed first, then the routing, then the section, so children are
                ' staged before their parents. The same section entity appears in every row.
                For Each tSection In tSectionsToDelete
                    If delVouchers Then
                        If Not tSection.vt.Count = 0 Then
                            Try
                                For Each tVoucher In tSection.vt
                                    db.LaborVouchers.Remove(tVoucher)
                                    updateDB = True
                                Next
                            Catch ex As Exception
                                dBDeleteDataBySectionId = False
                                Exit Function
                            End Try
                        End If
                    End If
                    If delRouting Then
                        If Not tSection.r Is Nothing Then
                            Try
                                db.SectionsRoutings.Remove(tSection.r)
                                updateDB = True
                            Catch ex As Exception
                                dBDeleteDataBySectionId = False
                                Exit Function
                            End Try
                        End If
                    End If
                    If delSection Then
                        If Not tSection.s Is Nothing Then
                            Try
                                db.OrdSections.Remove(tSection.s)
                                updateDB = True
                            Catch ex As Exception
                                dBDeleteDataBySectionId = False
                                Exit Function
                            End Try
                        End If
                    End If
                Next

            End If

            ' SaveChanges runs only if something was staged. A save failure is logged and leaves
            ' retCount at 0, so the function returns False.
            If updateDB Then
                Try
                    retCount = db.SaveChanges()
                Catch ex As Exception
                    lcLogWriter.logData("Section Delete Failed! " & (SectionId) & " Error; " & ex.Message)
                End Try

            End If

            db.Database.Connection.Close()

        End Using

        ' retCount is the total of affected rows. For example, 2 vouchers, 1 routing and 1 section
        ' give 4, and the function returns True.
        If retCount > 0 Then
            dBDeleteDataBySectionId = True
        Else
            dBDeleteDataBySectionId = False
        End If

    End Function


End Class
