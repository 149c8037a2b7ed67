Option Strict On
Option Explicit On

Imports TELNOVIO.StCl
Imports SE0085.dBc

''' <summary>
''' Saves and reads daily production counts (completions, backlog, WIP) per assembly line, date and
''' work center. Each method opens its own context and disposes it before returning.
''' </summary>
Public Class clsDashBoard
    Private _CTConnection As String

    Sub New()
        ' The connection string is looked up once per instance and reused by every method.
        GetdBConnString()
    End Sub

    ''' <summary>
    ''' Returns the Current Revision of the Component
    ''' </summary>
    Public ReadOnly Property Revision() As String
        Get
            Return "Version; " & _
                    My.Application.Info.Version.Major & "." & _
                    My.Application.Info.Version.Minor & "." & _
                    CStr(My.Application.Info.Version.Build) & "." & _
                    CStr(My.Application.Info.Version.Revision)
        End Get
    End Property

    ''' <summary>
    ''' Gets the connection string used for all database access in this component
    ''' </summary>
    ''' <remarks>
    ''' Calls the DBC to get the appropriate connection string
    ''' </remarks>
    Private Sub GetdBConnString()
        Dim Conn As New dBc.clsDBC
        Conn.GetServer("SE0085CTEntities1")
        _CTConnection = CStr(Conn.ConnectionString)
        Conn = Nothing
    End Sub


    ''' <summary>
    ''' Add or Update the Production Dashboard Values
    ''' </summary>
    ''' <param name="Plant">scLevels object that represents the Plant in which
    ''' the routing ocurred in</param>
    ''' <param name="AssemblyLine">scLevels object that represents the Assembly Line in which the
    ''' Routing ocurred in</param>
    ''' <param name="RoutingList">List(Of scRoutingCounts) object that represents the
    ''' List of Routing Counts that are to be stored in the AlsaRex.</param>
    Public Sub UpdateProdDash(ByVal Plant As scLevels, _
                              ByVal AssemblyLine As scLevels, _
                              ByVal RoutingList As List(Of scRoutingCounts))

        Dim AssemLn As AssemblyLine
        Dim ProdCnt As ProductionCount = Nothing
        Dim xProdCount As Integer
        Dim xItem As scRoutingCounts
        Dim xCntRec As ProductionCount
        Dim Ctx As New SE0085CTEntities

        'Try to Update or create a record for each routing date
        '-----------------------------------------------------------
        Try
            ' The connection string must be set before the first query opens the connection.
            Ctx.Database.Connection.ConnectionString = _CTConnection

            'Go through each routing record and attempt to update or create a 
            'ProductionCount record
            '--------------------------------------------------------------------
            For Each xItem In RoutingList
                'Get the productiond date and workcneter
                '-------------------------------------
                Dim dt As Date = xItem.RoutingStartDt
                Dim WC As String = xItem.RoutingWorkCenter

                ' Items with zero or negative completions are skipped entirely: no row is created
                ' and an existing row keeps its old values.
                AssemLn = New AssemblyLine
                'If the completions > 0 because we dont really want to create
                'a blank production count record
                '-----------------------------------------------------
                If xItem.RoutingCompletions > 0 Then

                    'Try to Get/Define the Assembly Line from the Record
                    Dim Q As IQueryable(Of AssemblyLine) = _
                             From al In Ctx.AssemblyLines _
                                      Where al.AssemLineId = AssemblyLine.LevelId _
                             Select al

                    'Checking if the query returned anything.
                    '-----------------------------------------------
                    If Q.Any Then
                        'Set the Object to that found using this query
                        '-----------------------------------------------------
                        AssemLn = Q.First
                    Else
                        'Stop processing if the Assembly Line could not be determined
                        '-------------------------------------------------------
                        Exit For
                    End If

                    'Do the Inital Query to grab just those records that match the Assembly Line,
                    'Day and WorkCenter
                    '----------------------------------------------------------------------------
                    Dim Q2 As IQueryable(Of ProductionCount) = _
                            From pd In Ctx.ProductionCounts _
                            Where pd.AssemblyLine.AssemLineId = AssemblyLine.LevelId _
                                  And pd.ProdCntDate = dt _
                                  And pd.ProdCntWorkCenter = WC _
                            Select pd

                    'Check to see how to update / or not update the record.
                    '-------------------------------------------------------
                    If Q2.Count = 0 Then
                        'There is no record for this data yet .. so create it.
                        '-------------------------------------------------------
                        ProdCnt = New ProductionCount
                        ' AssemLn was read through this same context, so the new count links to
                        ' the existing line instead of adding another AssemblyLine row.
                        ProdCnt.AssemblyLine = AssemLn
                        ProdCnt.ProdCntDate = xItem.RoutingStartDt
                        ProdCnt.ProdCntWorkCenter = xItem.RoutingWorkCenter
                        ProdCnt.ProdCntQty = xItem.RoutingCompletions
                        ProdCnt.ProdBklQty = xItem.RoutingBacklog
                        ProdCnt.ProdWIPQty = xItem.RoutingWIP
                        Ctx.ProductionCounts.Add(ProdCnt)
                        ' Saving after each item means a later item with the same date and work
                        ' center finds this row and updates it rather than inserting a second one.
                        xProdCount = Ctx.SaveChanges
                    ElseIf Q2.Count = 1 Then
                        'Count is 1 so update the record if it changed!
                        '---------------------------------------
                        For Each xCntRec In Q2
                            ' Only line, date, work center and completions are compared, so a
                            ' change in backlog or WIP alone is not written; when any of the four
                            ' differs, all five values are rewritten.
                            If Not (xCntRec.AssemblyLine.AssemLineId = AssemblyLine.LevelId And
                               xCntRec.ProdCntDate = xItem.RoutingStartDt And
                               xCntRec.ProdCntWorkCenter = xItem.RoutingWorkCenter And
                               xCntRec.ProdCntQty = xItem.RoutingCompletions) Then
                                With xCntRec
                                    .ProdCntDate = xItem.RoutingStartDt
                                    .ProdCntWorkCenter = xItem.RoutingWorkCenter
                                    .ProdCntQty = xItem.RoutingCompletions
                                    .ProdBklQty = xItem.RoutingBacklog
                                    .ProdWIPQty = xItem.RoutingWIP
                                End With
                            End If
                        Next
                        ' When two or more rows match, neither branch runs and the item is dropped
                        ' without a save.
                        xProdCount = Ctx.SaveChanges
                    Else
                        'Count was more than 1 ... not sure how to handle update
                        'in this case so just ignore for now.
                        '--------------------------------------------------------
                    End If
                End If 'If Completions > 0
            Next

            ' The Finally block disposes the context even when a query or save throws; rows saved
            ' before the failure stay saved.
            Ctx.Database.Connection.Close()
        Finally
            If Not Ctx Is Nothing Then
                Ctx.Dispose()
            End If
        End Try

        'Cleanup
        '--------------
        ProdCnt = Nothing
    End Sub


    ''' <summary>
    ''' Return a list of scRoutingCounts object
    ''' </summary>
    ''' <param name="Plant">scLevels object that represents the Plant in which
    ''' the routing ocurred in</param>
    ''' <param name="AssemblyLine">scLevels object that represents the Assembly Line in which the
    ''' Routing ocurred in</param>
    '''  <param name="WorkCenter">String object that represents the Routing WorkCenter
    ''' </param>
    ''' <param name="StartDate">Date Object representing the timespan start of
    ''' this query</param>
    ''' <param name="EndDate">Date Object representing the timespan end of the query</param>
    Public Function rtnProdDashBoard(ByVal Plant As scLevels, _
                                   ByVal AssemblyLine As scLevels, _
                                   ByVal WorkCenter As String, _
                                   ByVal StartDate As Date, _
                                   ByVal EndDate As Date) As List(Of scRoutingCounts)

        Dim RoutingCntList As List(Of scRoutingCounts)
        Dim Ctx As New SE0085CTEntities
        Dim dbScRoutingCounts As IQueryable(Of scRoutingCounts)

        Try
            Ctx.Database.Connection.ConnectionString = _CTConnection

            ' Both date bounds are inclusive, so StartDate equal to EndDate returns that one day.
            ' Rows with zero completions are never returned, matching the update, which never
            ' stores them.
            dbScRoutingCounts = From pd In Ctx.ProductionCounts _
                                    Where pd.AssemblyLine.AssemLineId = AssemblyLine.LevelId _
                                    And pd.ProdCntDate >= StartDate _
                                    And pd.ProdCntDate <= EndDate _
                                    And pd.ProdCntWorkCenter = WorkCenter _
                                    And pd.ProdCntQty > 0 _
                                            Order By pd.ProdCntDate Ascending _
                                            Select New scRoutingCounts With {.RoutingWorkCenter = pd.ProdCntWorkCenter, _
                                                                             .RoutingStartDt = pd.ProdCntDate, _
                                                                             .RoutingCompletions = CShort(pd.ProdCntQty), _
                                                                             .RoutingBacklog = CShort(pd.ProdBklQty), _
                                                                             .RoutingWIP = CShort(pd.ProdWIPQty)}

            ' An empty result returns Nothing rather than an empty list, so callers must check for
            ' Nothing; Count and ToList each run the query.
            If dbScRoutingCounts.Count >= 1 Then
                RoutingCntList = dbScRoutingCounts.ToList
            Else
                RoutingCntList = Nothing
            End If
        Finally
            If Not Ctx Is Nothing Then
                Ctx.Dispose()
            End If
        End Try
        Return RoutingCntList
    End Function

    ''' <summary>
    ''' Return a list of scRoutingCounts object for each workcenter within the Assembly Line timespan
    ''' </summary>
    ''' <param name="Plant">scLevels object that represents the Plant in which
    ''' the routing ocurred in</param>
    ''' <param name="AssemblyLine">scLevels object that represents the Assembly Line in which the
    ''' Routing ocurred in</param>
    ''' <param name="StartDate">Date Object representing the timespan start of
    ''' this query</param>
    ''' <param name="EndDate">Date Object representing the timespan end of the query</param>
    Public Function rtnProdDashBoardAllWC(ByVal Plant As scLevels, _
                                   ByVal AssemblyLine As scLevels, _
                                   ByVal StartDate As Date, _
                                   ByVal EndDate As Date) As List(Of scRoutingCounts)

        Dim RoutingCntList As List(Of scRoutingCounts)
        Dim Ctx As New SE0085CTEntities
        Dim dbScRoutingCounts As IQueryable(Of scRoutingCounts)

        Try
            Ctx.Database.Connection.ConnectionString = _CTConnection

            ' Same as rtnProdDashBoard without the work center filter, so rows from every work
            ' center on the line come back mixed, ordered by date only.
            dbScRoutingCounts = From pd In Ctx.ProductionCounts _
                                    Where pd.AssemblyLine.AssemLineId = AssemblyLine.LevelId _
                                    And pd.ProdCntDate >= StartDate _
                                    And pd.ProdCntDate <= EndDate _
                                    And pd.ProdCntQty > 0 _
                                            Order By pd.ProdCntDate Ascending _
                                            Select New scRoutingCounts With {.RoutingWorkCenter = pd.ProdCntWorkCenter, _
                                                                             .RoutingStartDt = pd.ProdCntDate, _
                                                                             .RoutingCompletions = CShort(pd.ProdCntQty), _
                                                                             .RoutingBacklog = CShort(pd.ProdBklQty), _
                                                                             .RoutingWIP = CShort(pd.ProdWIPQty)}

            If dbScRoutingCounts.Count >= 1 Then
                RoutingCntList = dbScRoutingCounts.ToList
            Else
                RoutingCntList = Nothing
            End If
        Finally
            If Not Ctx Is Nothing Then
                Ctx.Dispose()
            End If
        End Try
        Return RoutingCntList
    End Function

End Class
