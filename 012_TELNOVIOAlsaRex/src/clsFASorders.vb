' Imports a tab-separated FAS export file and reconciles it with the order database. ImportFAS
' reads the file line by line and parses each row into an scOrderFas. For qualifying rows it
' creates back-order lines on a matched assembly line. It then pushes due dates for each parsed
' order with positive quantity and closes database orders that are missing from the file. Finally
' it attaches or updates sections for the MO numbers it queued. All outcomes are reported through
' the ueUpdateProgress event, and the constructor must run first so the entity connection string
' is ready.
Imports TELNOVIO.StCl
Imports System.IO
Imports TELNOVIO.dBc
Imports TELNOVIO.Q2CdB
Imports System.ComponentModel
Imports System.Data.Odbc

Partial Public Class clsFASorders

    ''' <summary>
    ''' Entity connection string filled by GetdBConnString in the constructor and assigned to the
    ''' context in ImportFAS.
    ''' </summary>
    Private _CTConnection As String
    Private lcLogWriter As clsLogWriter
    Private lcLogWriter2 As clsLogWriter
    Private ldBkrConn As OdbcConnection
    Private ldCrdConn As OdbcConnection
    ''' <summary>
    ''' Every status line from ImportFAS is raised here as the UserState of a
    ''' ProgressChangedEventArgs, with the percentage fixed at 10.
    ''' </summary>
    Public Event ueUpdateProgress As ueUpdateProgressEventHandler
    ''' <summary>
    ''' Replaced in ImportFAS by the plant lookup, then passed to clsAssemblyLine and copied into
    ''' each scOrderImportInfo.
    ''' </summary>
    Private lmPlants As New scPlants
    ''' <summary>
    ''' Taken from the plant in ImportFAS and handed to every clsBackorders created for a new back
    ''' order.
    ''' </summary>
    Private lmPlantLevel As New scLevels
    Private lmAssemLineLevel As New scLevels

    Public Sub New()
        ' Runs first so _CTConnection is set before any import builds its entity context.
        GetdBConnString()
        ldBkrConn = New OdbcConnection
        ldBkrConn.ConnectionString = "Driver={Sybase ASE ODBC Driver};NA=dbserver01.example,5000;Database=dbb2a;Uid=dbuser;Pwd=YOUR_PASSWORD;"
        ldCrdConn = New OdbcConnection
        ldCrdConn.ConnectionString = "Driver={Sybase ASE ODBC Driver};NA=dbserver01.example,5000;Database=dbb2c;Uid=dbuser;Pwd=YOUR_PASSWORD;"
        lcLogWriter = New clsLogWriter("C:\LogFiles\FASFABDemands.log")
        lcLogWriter2 = New clsLogWriter("C:\LogFiles\FASFABComp.log")
    End Sub

    ''' <summary>
    ''' Resolves the named server entry through clsDBC and keeps its connection string for the
    ''' entity context.
    ''' </summary>
    Private Sub GetdBConnString()
        Dim lcDBC As New clsDBC
        lcDBC.GetServer("SE0085CTEntities1")
        _CTConnection = CStr(lcDBC.ConnectionString)
        lcDBC = Nothing
    End Sub

    ''' <summary>
    ''' Returns False only when the file cannot be opened, after raising an error message. Parse or
    ''' database exceptions propagate to the caller, and the outer Finally still closes the reader.
    ''' </summary>
    Public Function ImportFAS(ByVal ImportFile As String) As Boolean
        Dim lcFASfileSR As StreamReader
        Try
            lcFASfileSR = File.OpenText(ImportFile)
        Catch ex As Exception
            Dim lcProgress As New scUpdProgress(emUpdateProgType.ResultStatus, "Error opening FAS Export file: " & ImportFile & Chr(13) & Chr(10))
            RaiseEvent ueUpdateProgress(Me, New ProgressChangedEventArgs(10, lcProgress))
            Return False
        End Try

        Try
        ' The engine serves three roles: part lookup by assembly number, order-line lookup, and
        ' the final section updates for queued MO numbers.
        Dim lcEngineT1Q2 As New clsEngineAlsaRex
        Dim lcQ2CdB As New clsT2Q2CdB
        ' Maps progress-point codes to description text. Each row's column 7 value is looked up
        ' here, so the code relies on every code in the file being a key.
        Dim lmHmQ2CCD As Hashtable = lcQ2CdB.getHashmdsq2ccd

        Dim llResults As Integer
        Dim lcPlant As New clsPlant
        lmPlants = lcPlant.rtnPlantByDesin("0085")
        lmPlants = lcPlant.rtnPlantById(1)
        ' This plant level and the plant itself feed every back order created in the loop.
        lmPlantLevel = lmPlants.PlantLevel

        Dim lcAsmyLine As New clsAssemblyLine(lmPlants)
        Dim lmAsmyLine As New List(Of scAssemblyLine)
        lmAsmyLine = lcAsmyLine.rtnAssemblyLines(True)

        Dim lmFASorderLines As List(Of scOrderFas)
        Dim lcImportFASline As String
        ' Consumes the header row so the loop sees only data rows, which means the file needs at
        ' least that one line.
        Dim lsFASline() As String = lcFASfileSR.ReadLine.Split(CChar(Chr(9)))  'read header line


        Dim lcFASdata As scOrderFas
        Dim llValuefield As Integer
        lmFASorderLines = New List(Of scOrderFas)

        Dim lmMOsToAddtoBO As New List(Of String)
        Dim lmMOsToUpdLetter As New List(Of String) ' not able to distinguish between B and C lines 

        Dim llShortCode As Int16

        Dim lmFASil As scItemMaster
        Dim lcAsmBKOs As clsBackorders
        Dim lmOIScr As scOrderImportInfo


        While Not lcFASfileSR.EndOfStream

            lcImportFASline = lcFASfileSR.ReadLine
            ' Columns are fixed by position, so each data row must have at least 20 tab-separated
            ' fields or the indexing below throws.
            Dim lsValuefield() As String = lcImportFASline.Split(CChar(Chr(9)))
            llValuefield = 0

            lcFASdata = New scOrderFas

            ' Column 14 holds either an MO number or a factory order. For MO rows, the order line
            ' comes from column 15 after stripping "Parent: ", so "Parent: X" becomes "X".
            If lsValuefield(14).Contains("MO") Then
                If lsValuefield(15).Contains("Parent:") Then
                    lcFASdata.OrderData.FOLineSLSS = lsValuefield(15).Replace("Parent: ", "").Trim
                End If
            Else
                lcFASdata.OrderData.FactoryOrderOE = lsValuefield(14).Trim 'FO 
            End If

            lcFASdata.OrderData.OrderJobName = lsValuefield(11).Trim 'ship to location  or Destination_job

            ' Rows whose parsed order data fails FOFormatValid are dropped entirely, with no
            ' message raised.
            If lcFASdata.OrderData.FOFormatValid Then

                ' For these part-number prefixes the catalog number comes from the item master's
                ' Description1 when a match exists. Otherwise, as for all other rows, columns 0
                ' and 1 are used directly.
                If lsValuefield(0).Trim.StartsWith("NW") Or lsValuefield(0).Trim.StartsWith("GM") Or lsValuefield(0).Trim.StartsWith("394") Or lsValuefield(0).Trim.StartsWith("244") Or lsValuefield(0).Trim.StartsWith("252") Or lsValuefield(0).Trim.StartsWith("311") Then

                    lmFASil = New scItemMaster
                    lmFASil = lcEngineT1Q2.rtnByAssyPartNum(lsValuefield(0).Trim)

                    If Not lmFASil Is Nothing Then
                        lcFASdata.OrdFASExt.OrdCatlgNbr = lmFASil.Description1
                        lcFASdata.OrdFASExt.OrdMfgPartNbr = lsValuefield(0).Trim
                    Else
                        lcFASdata.OrdFASExt.OrdCatlgNbr = lsValuefield(0).Trim ' Catalog number 
                        lcFASdata.OrdFASExt.OrdMfgPartNbr = lsValuefield(1).Trim ' Catalog number 
                    End If
                Else
                    lcFASdata.OrdFASExt.OrdCatlgNbr = lsValuefield(0).Trim ' Catalog number 
                    lcFASdata.OrdFASExt.OrdMfgPartNbr = lsValuefield(1).Trim ' Catalog number 
                End If

                ' The column map is 2 ordered, 3 unfilled, 7 progress point, 12 due date, 14 order
                ' number, 16 product line, 17 completed, 18 section and 19 work center. CInt and
                ' CDate throw on malformed text.
                lcFASdata.OrdFASExt.FASOrdQty = CInt(lsValuefield(2).Trim) 'Ordered Qty
                lcFASdata.OrdFASExt.FASUnfilledQty = CInt(lsValuefield(3).Trim) 'Un fulfilled qty
                lcFASdata.OrdFASExt.FASPrgrsPnt = CInt(lsValuefield(7).Trim) 'Progress Point
                llShortCode = CInt(lsValuefield(7).Trim)
                lcFASdata.OrdFASExt.OrdCdDesc = lmHmQ2CCD.Item(llShortCode).ToString.Trim 'SDQ2CCD - Desc
                lcFASdata.OrdFASExt.FASDueDt = CDate(lsValuefield(12).Trim) 'Due Date
                lcFASdata.OrdFASExt.FASOrdNbr = lsValuefield(14).Trim 'FAS  or MO - Factory order number 
                lcFASdata.OrdFASExt.OrdProdLn = lsValuefield(16).Trim 'PRODLINE
                lcFASdata.OrdFASExt.FASCmplQty = CInt(lsValuefield(17).Trim) 'CompleteQty
                lcFASdata.OrdFASExt.FASAsmblLn = lsValuefield(18).Trim ' SECTION
                lcFASdata.OrdFASExt.FASWorkCtr = lsValuefield(19).Trim ' Work CTR Group

                'skip orders that will have auto orders for backlog in Phase1
                lmFASorderLines.Add(lcFASdata)

                ' A back order is attempted only when the progress point is at least 240, the
                ' column 4 date is before the fixed cutoff, and the FAS number does not start with
                ' "MO". The same cutoff is used again below.
                If CInt(lsValuefield(7).Trim) >= 240 And CDate(lsValuefield(4).Trim) < CDate("12/31/2039") And Not lcFASdata.OrdFASExt.FASOrdNbr.StartsWith("MO") Then

                    llResults = lcEngineT1Q2.rtnOrderLineId(lcFASdata.OrderData.FOLineSLSS)
                    ' A result of zero from rtnOrderLineId means the order line is not yet known,
                    ' so it is created from this row.
                    If llResults = 0 Then

                        lmOIScr = New scOrderImportInfo
                        lmOIScr.SEPlant = lmPlants

                        Dim lcALabbr As String = ""
                        ' The section and work center choose the assembly-line abbreviation. For
                        ' "FAB", a work center containing both 221PKKIT and 221ASSEM ends as
                        ' "221CT" because the later check overwrites the earlier one. An unmatched
                        ' section leaves the abbreviation empty and no back order is made.
                        Select Case lcFASdata.OrdFASExt.FASAsmblLn
                            Case "221"
                                lcALabbr = "NW221C"
                            Case "221B"
                                lcALabbr = "NW221B"
                            Case "CUKIT"
                                lcALabbr = "221KITS"
                            Case "FAB"
                                If lcFASdata.OrdFASExt.FASWorkCtr.Contains("221PKKIT") Then
                                    lcALabbr = "221KITS"
                                End If
                                If lcFASdata.OrdFASExt.FASWorkCtr.Contains("221ASSEM") Or lcFASdata.OrdFASExt.FASWorkCtr.Contains("221PACK") Then
                                    lcALabbr = "221CT"
                                End If
                        End Select

                        Dim found As Boolean = False
                        If lcALabbr.Length > 0 Then
                            ' The match is a substring test that takes the first assembly line in
                            ' list order whose abbreviation contains the chosen text.
                            For Each alitem As scLevels In lmAsmyLine
                                If alitem.LevelAbbrv.Contains(lcALabbr) Then
                                    lmOIScr.AssemblyLine = alitem
                                    found = True
                                    Exit For
                                End If
                            Next
                        End If

                        If found Then
                            lmOIScr.OrderFO = lcFASdata.OrderData.OrderFO
                            lmOIScr.OrderLineNum = lcFASdata.OrderData.OrderLineNum
                            lmOIScr.OrderLineSL = lcFASdata.OrderData.OrderLineSL
                            lmOIScr.OrderLineSS = lcFASdata.OrderData.OrderLineSS
                            ' Column 4 supplies both the ship date and the target date, column 5
                            ' the original ship date, and column 6 the NB4 date.
                            lmOIScr.OrderLineShipDt = CDate(lsValuefield(4).Trim)
                            lmOIScr.OrderLineTargetDt = CDate(lsValuefield(4).Trim)
                            lmOIScr.OrderPurchaser = lcFASdata.OrderData.OrderJobName
                            lmOIScr.OrderLineNB4Dt = CDate(lsValuefield(6).Trim)
                            lmOIScr.OrderLineOrgShipDt = CDate(lsValuefield(5).Trim)
                            lmOIScr.OrderLineQty = CInt(lsValuefield(2).Trim)

                            lcAsmBKOs = New clsBackorders(lmPlantLevel, lmOIScr.AssemblyLine)
                            ' The back-order writer is built per row from the plant level and the
                            ' matched assembly line before inserting.
                            lcAsmBKOs.InsertBackOrderLines(lmOIScr)

                            Dim lcPwNw As New scUpdProgress(emUpdateProgType.ResultStatus, lcFASdata.OrderData.FactoryOrderOE & " was created in VMS" & Chr(13) & Chr(10))
                            RaiseEvent ueUpdateProgress(Me, New ProgressChangedEventArgs(10, lcPwNw))
                        End If

                    End If
                End If
            End If
        End While

        ' A deferred query that keeps parsed rows with positive line quantity, ordered by factory
        ' order. It is evaluated at the ToList below.
        Dim lmNewList = (From f As scOrderFas In lmFASorderLines
                Where f.OrderData.OrderLineQty > 0
                Order By f.OrderData.FactoryOrderOE
                Select f)

        ' Keyed by FAS order number and keeping only the first row seen for each. It marks which
        ' orders are still present in the file for the closing pass.
        Dim lmOrderFAS As New Dictionary(Of String, scOrderFas)

        Dim lcFASfile2dB As New SE0085CTEntities
        Try
            lcFASfile2dB.Database.Connection.ConnectionString = _CTConnection

            For Each lmOFASE In lmNewList.ToList
                If Not lmOrderFAS.ContainsKey(lmOFASE.OrdFASExt.FASOrdNbr) Then
                    lmOrderFAS.Add(lmOFASE.OrdFASExt.FASOrdNbr, lmOFASE)
                End If
                ' Only rows due before the cutoff get a due-date update, but every row reaching
                ' this loop is already recorded in the dictionary above.
                If lmOFASE.OrdFASExt.FASDueDt < CDate("12/31/2039") Then
                    llResults = UpdateFASLinesDueDate(lmOFASE.OrderData, lmOFASE.OrdFASExt)
                    ' Result codes from UpdateFASLinesDueDate decide the message. The codes that
                    ' add or update queue MO numbers for sections 221 or 221B, and unlisted codes
                    ' just report the factory order.
                    Select Case llResults
                        Case 0
                            Dim lcPwNw As New scUpdProgress(emUpdateProgType.ResultStatus, lmOFASE.OrderData.FactoryOrder & " was not updated in VMS, reference FAS order " & lmOFASE.OrdFASExt.FASOrdNbr & Chr(13) & Chr(10))
                            RaiseEvent ueUpdateProgress(Me, New ProgressChangedEventArgs(10, lcPwNw))
                        Case &H7FFB
                            If lmOFASE.OrdFASExt.FASOrdNbr.StartsWith("MO") And (lmOFASE.OrdFASExt.FASAsmblLn = "221" Or lmOFASE.OrdFASExt.FASAsmblLn = "221B") Then
                                lmMOsToAddtoBO.Add(lmOFASE.OrdFASExt.FASOrdNbr)
                            End If
                            Dim lcPwNw As New scUpdProgress(emUpdateProgType.OrderInfo, " Add:" & lmOFASE.OrderData.FactoryOrderOE & Chr(13) & Chr(10))
                            RaiseEvent ueUpdateProgress(Me, New ProgressChangedEventArgs(10, lcPwNw))
                            'add letter to the section for 221 MO added
                        Case &H7FFC
                            If lmOFASE.OrdFASExt.FASOrdNbr.StartsWith("MO") And (lmOFASE.OrdFASExt.FASAsmblLn = "221" Or lmOFASE.OrdFASExt.FASAsmblLn = "221B") Then
                                lmMOsToUpdLetter.Add(lmOFASE.OrdFASExt.FASOrdNbr)
                            End If
                            Dim lcPwNw As New scUpdProgress(emUpdateProgType.OrderInfo, " Upd:" & lmOFASE.OrderData.FactoryOrderOE & Chr(13) & Chr(10))
                            RaiseEvent ueUpdateProgress(Me, New ProgressChangedEventArgs(10, lcPwNw))
                            'add letter to the section for 221 MO updated
                        Case &H7FFD
                            If lmOFASE.OrdFASExt.FASOrdNbr.StartsWith("MO") And (lmOFASE.OrdFASExt.FASAsmblLn = "221" Or lmOFASE.OrdFASExt.FASAsmblLn = "221B") Then
                                lmMOsToUpdLetter.Add(lmOFASE.OrdFASExt.FASOrdNbr)
                            End If
                        Case &H7FFE
                            ' The not-found message is suppressed when the order's ship date
                            ' equals the cutoff date.
                            If lmOFASE.OrderData.OrderLineShipDt <> CDate("12/31/2039") Then
                                Dim lcPwNw As New scUpdProgress(emUpdateProgType.ResultStatus, lmOFASE.OrderData.FactoryOrder & " was not found in VMS" & Chr(13) & Chr(10))
                                RaiseEvent ueUpdateProgress(Me, New ProgressChangedEventArgs(10, lcPwNw))
                            End If
                        Case &H7FFF
                            Dim lcPwNw As New scUpdProgress(emUpdateProgType.ResultStatus, lmOFASE.OrderData.FactoryOrder & " has duplicate FAS orders attached in VMS, reference FAS order " & lmOFASE.OrdFASExt.FASOrdNbr & Chr(13) & Chr(10))
                            RaiseEvent ueUpdateProgress(Me, New ProgressChangedEventArgs(10, lcPwNw))
                        Case Else
                            Dim lcPwNw As New scUpdProgress(emUpdateProgType.OrderInfo, lmOFASE.OrderData.FactoryOrderOE & Chr(13) & Chr(10))
                            RaiseEvent ueUpdateProgress(Me, New ProgressChangedEventArgs(10, lcPwNw))
                    End Select
                End If
            Next

            ' Open orders are those with ordered quantity above completed quantity. Any open order
            ' absent from the file is closed by setting completed equal to ordered.
            Dim lcFASorders = From f In lcFASfile2dB.OrdFASExts
                              Where f.FASOrdQty > f.FASCmplQty
                              Select f

            If Not lcFASorders Is Nothing Then
                If lcFASorders.Count > 0 Then

                    For Each lcFASeOrder In lcFASorders
                        Dim lmOIS = lcFASeOrder.FASOrdNbr
                        If Not lmOrderFAS.ContainsKey(lmOIS) Then
                            lcFASeOrder.FASCmplQty = lcFASeOrder.FASOrdQty
                        End If
                    Next
                    Dim lcPwNw As New scUpdProgress(emUpdateProgType.ResultStatus, "FAS Orders Closed: Update CompQty")
                    ' Success is judged only by SaveChanges returning a positive count. When no
                    ' open order needed closing, the count is zero and the message reads FAILED.
                    If lcFASfile2dB.SaveChanges > 0 Then
                        lcPwNw.UpdateStatus = lcPwNw.UpdateStatus & " was successful " & Chr(13) & Chr(10)
                        RaiseEvent ueUpdateProgress(Me, New ProgressChangedEventArgs(10, lcPwNw))
                    Else
                        lcPwNw.UpdateStatus = lcPwNw.UpdateStatus & " FAILED! " & Chr(13) & Chr(10)
                        RaiseEvent ueUpdateProgress(Me, New ProgressChangedEventArgs(10, lcPwNw))
                    End If
                End If
            End If
            Dim lcFin As New scUpdProgress(emUpdateProgType.ResultStatus, "FAS data import complete:" & Now & Chr(13) & Chr(10))
            RaiseEvent ueUpdateProgress(Me, New ProgressChangedEventArgs(10, lcFin))

            ' Runs after the completion message. Both queues call AddUpdFASDtlByMO and differ only
            ' in wording, and an MO appearing on several rows is processed once per occurrence.
            For Each lc221MO In lmMOsToAddtoBO
                If lcEngineT1Q2.AddUpdFASDtlByMO(lc221MO) Then
                    Dim lcStatus As New scUpdProgress(emUpdateProgType.ResultStatus, "FAS Order: " & lc221MO & " attached to a section(s)" & Chr(13) & Chr(10))
                    RaiseEvent ueUpdateProgress(Me, New ProgressChangedEventArgs(10, lcStatus))
                Else
                    Dim lcStatus As New scUpdProgress(emUpdateProgType.ResultStatus, "FAS Order: " & lc221MO & " failed to attach to a section(s)" & Chr(13) & Chr(10))
                    RaiseEvent ueUpdateProgress(Me, New ProgressChangedEventArgs(10, lcStatus))
                End If
            Next
            For Each lc221MO In lmMOsToUpdLetter
                If lcEngineT1Q2.AddUpdFASDtlByMO(lc221MO) Then
                    Dim lcStatus As New scUpdProgress(emUpdateProgType.ResultStatus, "FAS Order: " & lc221MO & " updated section(s)" & Chr(13) & Chr(10))
                    RaiseEvent ueUpdateProgress(Me, New ProgressChangedEventArgs(10, lcStatus))
                Else
                    Dim lcStatus As New scUpdProgress(emUpdateProgType.ResultStatus, "FAS Order: " & lc221MO & " failed to update section(s)" & Chr(13) & Chr(10))
                    RaiseEvent ueUpdateProgress(Me, New ProgressChangedEventArgs(10, lcStatus))
                End If
            Next
            ' Closes the context's connection before the Finally disposes the context.
            lcFASfile2dB.Database.Connection.Close()

        Finally
            ' Disposes the entity context even when a database or parse step throws.
            If Not lcFASfile2dB Is Nothing Then
                DirectCast(lcFASfile2dB, IDisposable).Dispose()
            End If
        End Try

        Return True
        Finally
            ' Closes the export file whether the import returns normally or throws.
            lcFASfileSR.Close()
        End Try

    End Function

End Class
