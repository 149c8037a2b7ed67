Imports System.Collections.Generic
Imports System.IO
Imports System.Threading
Imports TELNOVIO.StCl
Imports LORLALIN


Partial Public Class clsBackorders

#Region "DAT-2009-025 - 0085 Scheduler Circuit Breakers"
    'Vers 2.00

#End Region

#Region "BAKLOG_mod.VB"

    ''' <summary>
    ''' Reads a fixed-width backlog text file one line at a time and turns each line whose division
    ''' code belongs to SEPlants into an scOrderImportInfo. Each kept line is given the matching
    ''' assembly line from AssemblyLines. The method returns the kept lines as an ArrayList. It
    ''' returns Nothing, not an empty list, when the file cannot be opened, so callers must handle
    ''' both results.
    ''' </summary>
    Public Function ImportBacklog085All(ByVal ImportFile As String, _
    ByVal SEPlants As scPlants, ByVal AssemblyLines As List(Of scAssemblyLine)) As ArrayList

        Dim lcOrderImport As StreamReader
        Try
            ' File.OpenText throws on a missing, locked or unreadable path. The user sees the
            ' message box and the method ends before any parsing state is set up.
            lcOrderImport = File.OpenText(ImportFile)
        Catch ex As Exception
            MsgBox("Error Opening Backlog file..." & vbNewLine & ex.Message, MsgBoxStyle.Exclamation, "File Open Error")
            Return Nothing
        End Try

        ' lcWorkString holds the item text (field 7) and lcWorkString1 holds the product code
        ' (field 14). Both are read before field 93, which needs them to choose the assembly line
        ' abbreviation held in lcWorkString2.
        Dim lcWorkString As String = " "
        Dim lcWorkString1 As String = " "
        Dim lcWorkString2 As String = " "
        Dim lcValue As Decimal

        ' Created only when a line's division is accepted at field 0. The same reference is then
        ' filled in by every later field of that line and added to the result at the end.
        Dim lcOrderLineImport As scOrderImportInfo = Nothing

        Dim newScheduleImports As New ArrayList



        'Data location of each element for each field
        'Default values for excluding fields
        Dim ColumnStart(125) As Short
        Dim ColumnLength(125) As Short
        ' Each field has a 1-based start column and a width. Most fields leave one separator
        ' column before the next one. For example, field 0 takes columns 1–3 and field 1 starts at
        ' 5, taking columns 5–12. Change a start and its length together, or every later
        ' extraction shifts.
        ColumnStart(0) = 1
        ColumnLength(0) = 3
        ColumnStart(1) = 5
        ColumnLength(1) = 8
        ColumnStart(2) = 14
        ColumnLength(2) = 3
        ColumnStart(3) = 18
        ColumnLength(3) = 2
        ColumnStart(4) = 21
        ColumnLength(4) = 2
        ColumnStart(5) = 24
        ColumnLength(5) = 35
        ColumnStart(6) = 60
        ColumnLength(6) = 7
        ColumnStart(7) = 68
        ColumnLength(7) = 46
        ColumnStart(8) = 115
        ColumnLength(8) = 10
        ColumnStart(9) = 126
        ColumnLength(9) = 10
        ColumnStart(10) = 137
        ColumnLength(10) = 10
        ColumnStart(11) = 148
        ColumnLength(11) = 11
        ColumnStart(12) = 160
        ColumnLength(12) = 11
        ColumnStart(13) = 172
        ColumnLength(13) = 1
        ColumnStart(14) = 174
        ColumnLength(14) = 4
        ColumnStart(15) = 179
        ColumnLength(15) = 1
        ColumnStart(16) = 181
        ColumnLength(16) = 2
        ColumnStart(17) = 184
        ColumnLength(17) = 2
        ColumnStart(18) = 187
        ColumnLength(18) = 2
        ColumnStart(19) = 190
        ColumnLength(19) = 10
        ColumnStart(20) = 201
        ColumnLength(20) = 10
        ColumnStart(21) = 212
        ColumnLength(21) = 10
        ColumnStart(22) = 223
        ColumnLength(22) = 10
        ColumnStart(23) = 234
        ColumnLength(23) = 8
        ColumnStart(24) = 243
        ColumnLength(24) = 3
        ColumnStart(25) = 247
        ColumnLength(25) = 4
        ColumnStart(26) = 252
        ColumnLength(26) = 4
        ColumnStart(27) = 257
        ColumnLength(27) = 5
        ColumnStart(28) = 263
        ColumnLength(28) = 30
        ColumnStart(29) = 294
        ColumnLength(29) = 20
        ColumnStart(30) = 315
        ColumnLength(30) = 10
        ColumnStart(31) = 326
        ColumnLength(31) = 10
        ColumnStart(32) = 337
        ColumnLength(32) = 10
        ColumnStart(33) = 348
        ColumnLength(33) = 10
        ColumnStart(34) = 359
        ColumnLength(34) = 10
        ColumnStart(35) = 370
        ColumnLength(35) = 10
        ColumnStart(36) = 381
        ColumnLength(36) = 10
        ColumnStart(37) = 392
        ColumnLength(37) = 10
        ColumnStart(38) = 403
        ColumnLength(38) = 10
        ColumnStart(39) = 414
        ColumnLength(39) = 10
        ColumnStart(40) = 425
        ColumnLength(40) = 10
        ColumnStart(41) = 436
        ColumnLength(41) = 10
        ColumnStart(42) = 447
        ColumnLength(42) = 10
        ColumnStart(43) = 458
        ColumnLength(43) = 10
        ColumnStart(44) = 469
        ColumnLength(44) = 10
        ColumnStart(45) = 480
        ColumnLength(45) = 10
        ColumnStart(46) = 491
        ColumnLength(46) = 10
        ColumnStart(47) = 502
        ColumnLength(47) = 10
        ColumnStart(48) = 513
        ColumnLength(48) = 10
        ColumnStart(49) = 524
        ColumnLength(49) = 10
        ColumnStart(50) = 535
        ColumnLength(50) = 10
        ColumnStart(51) = 546
        ColumnLength(51) = 10
        ColumnStart(52) = 557
        ColumnLength(52) = 10
        ColumnStart(53) = 568
        ColumnLength(53) = 10
        ColumnStart(54) = 579
        ColumnLength(54) = 10
        ColumnStart(55) = 590
        ColumnLength(55) = 10
        ColumnStart(56) = 601
        ColumnLength(56) = 10
        ColumnStart(57) = 612
        ColumnLength(57) = 10
        ColumnStart(58) = 623
        ColumnLength(58) = 10
        ColumnStart(59) = 634
        ColumnLength(59) = 10
        ColumnStart(60) = 645
        ColumnLength(60) = 10
        ColumnStart(61) = 656
        ColumnLength(61) = 10
        ColumnStart(62) = 667
        ColumnLength(62) = 10
        ColumnStart(63) = 678
        ColumnLength(63) = 10
        ColumnStart(64) = 689
        ColumnLength(64) = 10
        ColumnStart(65) = 700
        ColumnLength(65) = 10
        ColumnStart(66) = 711
        ColumnLength(66) = 10
        ColumnStart(67) = 722
        ColumnLength(67) = 10
        ColumnStart(68) = 733
        ColumnLength(68) = 10
        ColumnStart(69) = 744
        ColumnLength(69) = 10
        ColumnStart(70) = 755
        ColumnLength(70) = 1
        ColumnStart(71) = 757
        ColumnLength(71) = 3
        ColumnStart(72) = 761
        ColumnLength(72) = 3
        ColumnStart(73) = 765
        ColumnLength(73) = 3
        ColumnStart(74) = 769
        ColumnLength(74) = 3
        ColumnStart(75) = 773
        ColumnLength(75) = 15
        ColumnStart(76) = 789
        ColumnLength(76) = 2
        ColumnStart(77) = 792
        ColumnLength(77) = 1
        ColumnStart(78) = 794
        ColumnLength(78) = 18
        ColumnStart(79) = 813
        ColumnLength(79) = 1
        ColumnStart(80) = 815
        ColumnLength(80) = 1
        ColumnStart(81) = 817
        ColumnLength(81) = 3
        ColumnStart(82) = 821
        ColumnLength(82) = 15
        ColumnStart(83) = 837
        ColumnLength(83) = 35
        ColumnStart(84) = 873
        ColumnLength(84) = 5
        ColumnStart(85) = 879
        ColumnLength(85) = 1
        ColumnStart(86) = 890
        ColumnLength(86) = 1
        ColumnStart(87) = 892
        ColumnLength(87) = 1
        ColumnStart(88) = 894
        ColumnLength(88) = 1
        ColumnStart(89) = 896
        ColumnLength(89) = 10
        ColumnStart(90) = 907
        ColumnLength(90) = 10
        ColumnStart(91) = 918
        ColumnLength(91) = 1
        ColumnStart(92) = 920
        ColumnLength(92) = 2
        ColumnStart(93) = 923
        ColumnLength(93) = 4
        ColumnStart(94) = 928
        ColumnLength(94) = 2
        ColumnStart(95) = 931
        ColumnLength(95) = 10
        ColumnStart(96) = 942
        ColumnLength(96) = 10
        ColumnStart(97) = 953
        ColumnLength(97) = 10
        ColumnStart(98) = 964
        ColumnLength(98) = 3
        ColumnStart(99) = 968
        ColumnLength(99) = 8
        ColumnStart(100) = 977
        ColumnLength(100) = 5
        ColumnStart(101) = 983
        ColumnLength(101) = 10
        ColumnStart(102) = 994
        ColumnLength(102) = 10
        ColumnStart(103) = 1005
        ColumnLength(103) = 10
        ColumnStart(104) = 1016
        ColumnLength(104) = 10
        ColumnStart(105) = 1027
        ColumnLength(105) = 10
        ColumnStart(106) = 1051
        ColumnLength(106) = 3
        ColumnStart(107) = 1055
        ColumnLength(107) = 3
        ColumnStart(108) = 1059
        ColumnLength(108) = 3
        ColumnStart(109) = 1063
        ColumnLength(109) = 3
        ColumnStart(110) = 1067
        ColumnLength(110) = 11
        ColumnStart(111) = 1079
        ColumnLength(111) = 20
        ColumnStart(112) = 1100
        ColumnLength(112) = 12
        ColumnStart(113) = 1113
        ColumnLength(113) = 10
        ColumnStart(114) = 1124
        ColumnLength(114) = 10
        ColumnStart(115) = 1135
        ColumnLength(115) = 10
        ColumnStart(116) = 1146
        ColumnLength(116) = 10
        ColumnStart(117) = 1157
        ColumnLength(117) = 10
        ColumnStart(118) = 1168
        ColumnLength(118) = 10
        ColumnStart(119) = 1179
        ColumnLength(119) = 10
        ColumnStart(120) = 1190
        ColumnLength(120) = 2
        ColumnStart(121) = 1193
        ColumnLength(121) = 10

        ' Only a Finally is attached here. An exception thrown while parsing, such as CDec on
        ' non-numeric price text, leaves the method, but the reader is still closed.
        Try
        ' Peek returns -1 at end of stream, so the loop runs once per remaining line. ReadLine
        ' therefore always has a line to return.
        While lcOrderImport.Peek() >= 0

            ' Joining the current thread with a zero timeout returns at once. It is called once
            ' per line, so the runtime can process pending work between lines of a large file.
            Thread.CurrentThread.Join(0)

            'clear temp data
            lcWorkString = ""
            ' Cleared per line so the item and product-code text from one line cannot leak into
            ' the assembly-line choice for the next.
            lcWorkString1 = ""

            Dim lcOrderLine As String = lcOrderImport.ReadLine()

            Dim PullPrimeField As Boolean
            Dim lcImportedFOLineSLSS As String

            Dim ID As Short
            Dim ColumnValue As Integer
            Dim ColumnValueStart As Integer
            Dim ColumnValueEnd As Integer
            Dim InString As String

            ' Fields are visited in ascending order, and several cases depend on that. Field 16
            ' and field 28 must be set before field 93 reads them, field 93 must run before 99 and
            ' 105 use AssemblyLine, and field 9 must run before 105 copies the ship date.
            For ID = 0 To 120

                ColumnValueStart = ColumnStart(ID)
                ColumnValue = ColumnLength(ID)
                ColumnValueEnd = ColumnStart(ID) + ColumnLength(ID) - 1

                ' Mid is 1-based and clips at the end of the line. A line shorter than a field's
                ' start gives an empty string rather than an error, so a short record leaves later
                ' fields blank.
                InString = Mid(lcOrderLine, ColumnValueStart, ColumnValue)
                Select Case ID

                    Case 0  'Division
                        'Update the order import information
                        lcImportedFOLineSLSS = InString

                        'Exclude all orders that are not Circuit Breakers or SouthEast Brand
                        PullPrimeField = False

                        ' Only a division code found in SEPlants.PlantDesin starts a new record. A
                        ' fresh object per accepted line keeps lines from sharing state.
                        If SEPlants.PlantDesin.Contains(lcImportedFOLineSLSS) Then
                            'Create a new order
                            lcOrderLineImport = New scOrderImportInfo
                            PullPrimeField = True
                            'If record is not for a circuit-breaker or SouthEast - do not input into ArrayList
                            lcOrderLineImport.SEPlant = SEPlants
                        End If

                        'Exclude all no PRIME fields bypass the other updates
                        'ALL records from 085 Backlog are CRITICAL
                        If Not PullPrimeField Then
                            'exclude Non-prime orders
                            Exit For
                        End If

                    Case 1  'OrderNum
                        ' The order number, line sequence and two sub-item codes are stored as the
                        ' raw fixed-width text, padding included.
                        lcOrderLineImport.OrderFO = InString

                    Case 2  'LineSeq
                        lcOrderLineImport.OrderLineNum = InString

                    Case 3  'Scritem
                        lcOrderLineImport.OrderLineSL = InString

                    Case 4  'Subitem
                        lcOrderLineImport.OrderLineSS = InString

                    Case 5  'Item Name
                        ' This job name can be replaced later at field 93 by the purchaser text
                        ' for breaker and parts lines.
                        lcOrderLineImport.OrderJobName = InString


                    Case 6  'Ord QTy
                        lcOrderLineImport.OrderLineQty = InString

                    Case 7  'Item
                        ' Item text is kept only for the assembly decision at field 93, where its
                        ' tenth character and a breaker phrase are tested.
                        lcWorkString = InString

                    Case 8  'OriShpDt
                        Try
                            ' The cast exposes the extended date fields. If storing the raw text
                            ' throws, the fallback date string is stored, so one bad date never
                            ' drops the line.
                            CType(lcOrderLineImport, scOrderLinesExt).OrderLineOrgShipDt = InString
                        Catch ex As Exception
                            CType(lcOrderLineImport, scOrderLinesExt).OrderLineOrgShipDt = "01/01/1901"
                        End Try

                    Case 9  'RevShpDt

                        Try
                            ' This revised ship date is the value that field 105 copies into the
                            ' target date for breaker assembly lines.
                            lcOrderLineImport.OrderLineShipDt = InString
                        Catch ex As Exception
                            lcOrderLineImport.OrderLineShipDt = "01/01/1901"
                        End Try

                    Case 11 'OriPrice1
                        ' Prices are scaled by 10000. For example, "0001234500" gives 1234500 /
                        ' 10000 = 123.45. Blank, zero or negative text becomes 0, and text that
                        ' CDec cannot parse throws out of the method.
                        If InString.Trim <> "" AndAlso CDec(InString) > 0 Then
                            lcValue = CDec(InString) / 10000
                        Else
                            lcValue = 0
                        End If
                        CType(lcOrderLineImport, scOrderLinesExt).OrderLineBook = lcValue

                    Case 12 'OriPrice2

                        If InString.Trim <> "" AndAlso CDec(InString) > 0 Then
                            lcValue = CDec(InString) / 10000
                        Else
                            lcValue = 0
                        End If
                        CType(lcOrderLineImport, scOrderLinesExt).OrderLineNet = lcValue


                    Case 14 'ProdCd

                        ' The product code is compared against fixed code lists at field 93 to
                        ' pick the assembly line abbreviation.
                        lcWorkString1 = InString

                    Case 16
                        ' The section count is compared with 0 at field 93. A positive count
                        ' routes some product codes to a switchboard or distribution line, and a
                        ' zero count routes them to PARTS.
                        lcOrderLineImport.OrdSectsCnt = InString


                    Case 28 'Buyer Text 28
                        'This information is now comming from Team Center changed March 5, 2013
                        lcOrderLineImport.OrderPurchaser = InString


                    Case 55 'OriDrwRelTime
                        Try
                            ' Only a trimmed value of exactly 10 characters is stored. Anything
                            ' shorter or longer, or an assignment that throws, stores the fallback
                            ' date string instead. The same rule is used for the other dated
                            ' fields below.
                            If InString.Trim.Length = 10 Then
                                CType(lcOrderLineImport, scOrderLinesExt).OrderLineOrgEngrRelDt = InString
                            Else
                                CType(lcOrderLineImport, scOrderLinesExt).OrderLineOrgEngrRelDt = "01/01/1901"
                            End If
                        Catch ex As Exception
                            CType(lcOrderLineImport, scOrderLinesExt).OrderLineOrgEngrRelDt = "01/01/1901"
                        End Try


                    Case 56 'RevDrwRelTime
                        Try
                            If InString.Trim.Length = 10 Then
                                CType(lcOrderLineImport, scOrderLinesExt).OrderLineCurEngrRelDt = InString
                            Else
                                CType(lcOrderLineImport, scOrderLinesExt).OrderLineCurEngrRelDt = "01/01/1901"
                            End If
                        Catch ex As Exception
                            CType(lcOrderLineImport, scOrderLinesExt).OrderLineCurEngrRelDt = "01/01/1901"
                        End Try


                    Case 57 'ProRelDrwTime
                        Try
                            If InString.Trim.Length = 10 Then
                                CType(lcOrderLineImport, scOrderLinesExt).OrderLineActEngrRelDt = InString
                            Else
                                CType(lcOrderLineImport, scOrderLinesExt).OrderLineActEngrRelDt = "01/01/1901"
                            End If
                        Catch ex As Exception
                            CType(lcOrderLineImport, scOrderLinesExt).OrderLineActEngrRelDt = "01/01/1901"
                        End Try


                    Case 61 'OriAsmStdt

                        Try
                            If InString.Trim.Length = 10 Then
                                CType(lcOrderLineImport, scOrderLinesExt).OrderLineOrgAssyStDt = InString
                            Else
                                CType(lcOrderLineImport, scOrderLinesExt).OrderLineOrgAssyStDt = "01/01/1901"
                            End If
                        Catch ex As Exception
                            CType(lcOrderLineImport, scOrderLinesExt).OrderLineOrgAssyStDt = "01/01/1901"
                        End Try


                    Case 62 'RevAsmStdt

                        Try
                            If InString.Trim.Length = 10 Then
                                CType(lcOrderLineImport, scOrderLinesExt).OrderLineCurAssyStDt = InString
                            Else
                                CType(lcOrderLineImport, scOrderLinesExt).OrderLineCurAssyStDt = "01/01/1901"
                            End If
                        Catch ex As Exception
                            CType(lcOrderLineImport, scOrderLinesExt).OrderLineCurAssyStDt = "01/01/1901"
                        End Try


                    Case 63 'PloAsmStdt
                        Try
                            If InString.Trim.Length = 10 Then
                                CType(lcOrderLineImport, scOrderLinesExt).OrderLineActAssyStDt = InString
                            Else
                                CType(lcOrderLineImport, scOrderLinesExt).OrderLineActAssyStDt = "01/01/1901"
                            End If
                        Catch ex As Exception
                            CType(lcOrderLineImport, scOrderLinesExt).OrderLineActAssyStDt = "01/01/1901"
                        End Try


                    Case 71 'Localized fields are not populated any longer

                    Case 72 'AssoLabAsm Name
                        ' The cast exposes the labor-association objects. Field 72 names the OE
                        ' association and field 74 the ME association.
                        CType(lcOrderLineImport, scOrderLinesExt).OrderLineOE.AssocLaborName = InString

                        'Provide for MAY USE ALC's in Electrical

                    Case 74 'AssoLabEtr Name
                        CType(lcOrderLineImport, scOrderLinesExt).OrderLineME.AssocLaborName = InString

                    Case 85  'runProdWIP
                        If InString = "Y" Then
                        Else
                        End If


                    Case 86 'runPickListWIP
                        If InString = "Y" Then
                        Else
                        End If

                    Case 87 'runPickList
                        If InString = "Y" Then
                        Else
                        End If

                    Case 89 'ProToNB4Date
                        'NB4 date implied to be Electrical?????
                        Try
                            If InString.Trim.Length = 10 Then
                                ' Unlike the other date fields, this one is converted with CDate
                                ' first. A 10-character value that is not a valid date throws and
                                ' is caught, giving the fallback string.
                                CType(lcOrderLineImport, scOrderLinesExt).OrderLineNB4Dt = CDate(InString)
                            Else
                                CType(lcOrderLineImport, scOrderLinesExt).OrderLineNB4Dt = "01/01/1901"
                            End If
                        Catch ex As Exception
                            CType(lcOrderLineImport, scOrderLinesExt).OrderLineNB4Dt = "01/01/1901"
                        End Try


                    Case 92 'ManfFam
                        ' The first character becomes the pelt code. A blank field stores a single
                        ' space, so the code is never empty.
                        If InString.Trim.Length >= 1 Then
                            CType(lcOrderLineImport, scOrderLinesExt).OrderLinePeltCode = InString.Substring(0, 1)
                        Else
                            CType(lcOrderLineImport, scOrderLinesExt).OrderLinePeltCode = " "
                        End If


                        ' The second character picks the engineering group and a fixed composite
                        ' value paired with it. For example, "13" gives ICS, "33" gives DCS and
                        ' "53" gives WWT. Any other second character, or a field shorter than two
                        ' characters, falls back to ENG with its own composite value.
                        If InString.Trim.Length >= 2 Then
                            If InString.Substring(1, 1) = "1" Then
                                CType(lcOrderLineImport, scOrderLinesExt).OrderLineEngrGrp = "ICS"
                                CType(lcOrderLineImport, scOrderLinesExt).OrderLineEngComposite = 72341268037894144
                            ElseIf InString.Substring(1, 1) = "3" Then
                                CType(lcOrderLineImport, scOrderLinesExt).OrderLineEngrGrp = "DCS"
                                CType(lcOrderLineImport, scOrderLinesExt).OrderLineEngComposite = 72340168526266368
                            ElseIf InString.Substring(1, 1) = "5" Then
                                CType(lcOrderLineImport, scOrderLinesExt).OrderLineEngrGrp = "WWT"
                                CType(lcOrderLineImport, scOrderLinesExt).OrderLineEngComposite = 72342367549521920
                            Else '"4" under traking
                                CType(lcOrderLineImport, scOrderLinesExt).OrderLineEngrGrp = "ENG"
                                CType(lcOrderLineImport, scOrderLinesExt).OrderLineEngComposite = 72339069014638592
                            End If
                        Else
                            CType(lcOrderLineImport, scOrderLinesExt).OrderLineEngrGrp = "ENG"
                            CType(lcOrderLineImport, scOrderLinesExt).OrderLineEngComposite = 72339069014638592

                        End If


                    Case 93 'AssembTypeCd

                        ' These product codes are split by the tenth character of the item text. A
                        ' letter gives NW221C. A digit, or an item containing the breaker phrase,
                        ' gives NW221B. Anything else keeps the field's own assembly type code.
                        ' The item text must be at least ten characters long for lcArray(9) to
                        ' exist.
                        If lcWorkString1 = "1988" Or lcWorkString1 = "1989" _
                            Or lcWorkString1 = "1990" Or lcWorkString1 = "1991" _
                                Or lcWorkString1 = "6494" Or lcWorkString1 = "6495" Then

                            Dim lcArray() As Char
                            lcArray = lcWorkString.ToCharArray
                            If lcArray(9) >= "A" And lcArray(9) <= "Z" Then
                                lcWorkString2 = "NW221C"
                                lcOrderLineImport.OrderJobName = lcOrderLineImport.OrderPurchaser

                            ElseIf lcArray(9) >= "0" And lcArray(9) <= "9" Or _
                                lcWorkString.Contains("CIRCUIT BREA") Then 'Breaker item may start with numerical and $ and &
                                lcWorkString2 = "NW221B"
                                lcOrderLineImport.OrderJobName = lcOrderLineImport.OrderPurchaser
                            Else
                                lcWorkString2 = InString
                            End If

                        ElseIf lcWorkString1 = "2121" Or lcWorkString1 = "9688" Or lcWorkString1 = "9007" Then
                            lcWorkString2 = "PARTS"
                            lcOrderLineImport.OrderJobName = lcOrderLineImport.OrderPurchaser

                        ElseIf lcWorkString1 = "9466" Or lcWorkString1 = "9467" Or _
                            lcWorkString1 = "9468" Or lcWorkString1 = "9472" Or _
                            lcWorkString1 = "9534" Or lcWorkString1 = "9535" Or _
                            lcWorkString1 = "9536" Or lcWorkString1 = "9538" Or _
                                  lcWorkString1 = "2ZUH" Or lcWorkString1 = "0ELW" Or lcWorkString1 = "0ELY" Or lcWorkString1 = "0WKF" Or lcWorkString1 = "0ZUH" Or lcWorkString1 = "1GC8" Or _
                                  lcWorkString1 = "0ZUJ" Or lcWorkString1 = "0Z6W" Or lcWorkString1 = "0Z6Z" Or lcWorkString1 = "0ZUK" Then

                            ' OrdSectsCnt was filled from field 16 text. A positive count makes
                            ' the line a switchboard (SWBD). A zero count makes it a parts line
                            ' and swaps in the purchaser as job name.
                            If lcOrderLineImport.OrdSectsCnt > 0 Then
                                lcWorkString2 = "SWBD"
                            Else
                                lcWorkString2 = "PARTS"
                                lcOrderLineImport.OrderJobName = lcOrderLineImport.OrderPurchaser
                            End If


                        ElseIf lcWorkString1 = "9009" Or lcWorkString1 = "9010" Or _
                            lcWorkString1 = "9011" Or lcWorkString1 = "9012" Or _
                            lcWorkString1 = "9016" Or lcWorkString1 = "9017" Or _
                            lcWorkString1 = "9018" Or lcWorkString1 = "9019" Or _
                            lcWorkString1 = "9022" Or lcWorkString1 = "9026" Or _
                            lcWorkString1 = "9405" Or lcWorkString1 = "9408" Or _
                            lcWorkString1 = "9409" Or lcWorkString1 = "9491" Or _
                            lcWorkString1 = "9495" Or lcWorkString1 = "9496" Then

                            ' Same rule as the code group above, but a positive section count
                            ' selects LVDO.
                            If lcOrderLineImport.OrdSectsCnt > 0 Then
                                lcWorkString2 = "LVDO"
                            Else
                                lcWorkString2 = "PARTS"
                                lcOrderLineImport.OrderJobName = lcOrderLineImport.OrderPurchaser
                            End If
                        Else
                            ' For any other product code, the raw assembly type code from the file
                            ' is used directly as the abbreviation to look up.
                            lcWorkString2 = InString

                        End If

                        ' The first assembly line whose abbreviation contains the chosen text
                        ' wins, so list order matters when abbreviations overlap. If none matches,
                        ' AssemblyLine keeps its value from object creation, and later fields 99
                        ' and 105 read that value.
                        For Each lcLevel As scLevels In AssemblyLines
                            If lcLevel.LevelAbbrv.Contains(lcWorkString2) Then
                                lcOrderLineImport.AssemblyLine = lcLevel
                                Exit For
                            End If
                        Next

                    Case 94  'ExpWeek
                        If InString = "01" Then
                        Else
                        End If

                    Case 99  'ProdGrp

                        ' Characters 7 and 8 of the product group give the mechanical and
                        ' electrical complexity codes. They are set only when the trimmed value
                        ' has at least eight characters.
                        If InString.Trim.Length >= 8 Then
                            CType(lcOrderLineImport, scOrderLinesExt).OrderLineMechClpx = InString.Substring(6, 1)
                            CType(lcOrderLineImport, scOrderLinesExt).OrderLineElecClpx = InString.Substring(7, 1)
                        End If

                        If InString.Trim.Length >= 6 Then

                            ' Characters 4–5 of the product group decide routing. For example,
                            ' "ABC44..." logs the transfer, updates the assembly line to 9 through
                            ' lcBWT2 and drops the line from the result. "88" does the same with
                            ' 10.
                            If InString.Substring(3, 2) = "44" Then
                                lcLogWriter.logData("Order " & lcOrderLineImport.FOLineSLSS & " is transferred to Rojo, Ship date;" & lcOrderLineImport.OrderLineShipDt)
                                lcBWT2.UpdateAssemLine(lcOrderLineImport.FOLineSLSS, 9)
                                PullPrimeField = False
                                ' Exit For skips the remaining fields. Because PullPrimeField is
                                ' now False, the partly filled line is not added to the result.
                                Exit For
                            ElseIf InString.Substring(3, 2) = "88" Then
                                lcLogWriter.logData("Order " & lcOrderLineImport.FOLineSLSS & " is transferred to Oxford, Ship date;" & lcOrderLineImport.OrderLineShipDt)
                                lcBWT2.UpdateAssemLine(lcOrderLineImport.FOLineSLSS, 10)
                                PullPrimeField = False
                                Exit For
                            ElseIf InString.Substring(3, 2) = "00" Then
                                'Columbia Orders
                                lcLogWriter.logData("Order " & lcOrderLineImport.FOLineSLSS & " is Columbia Order, Ship date;" & lcOrderLineImport.OrderLineShipDt)
                                ' For "00" and "99" the line stays in the import, and its assembly
                                ' line update uses the LevelId chosen at field 93.
                                lcBWT2.UpdateAssemLine(lcOrderLineImport.FOLineSLSS, lcOrderLineImport.AssemblyLine.LevelId)
                            ElseIf InString.Substring(3, 2) = "99" Then
                                'Columbia/El-Paso Orders
                                lcLogWriter.logData("Order " & lcOrderLineImport.FOLineSLSS & " is Columbia/El-Paso Order, Ship date;" & lcOrderLineImport.OrderLineShipDt)
                                lcBWT2.UpdateAssemLine(lcOrderLineImport.FOLineSLSS, lcOrderLineImport.AssemblyLine.LevelId)
                            End If


                        End If

                    Case 104 'LatItmFinDt
                        'pay attention to this field
                        Try
                            ' The same 10-character value feeds both the original target date and
                            ' the working target date. Field 105 may then override the working
                            ' target date.
                            If InString.Trim.Length = 10 Then
                                CType(lcOrderLineImport, scOrderLinesExt).OrderLineOrgTargetDt = InString
                            Else
                                CType(lcOrderLineImport, scOrderLinesExt).OrderLineOrgTargetDt = "01/01/1901"
                            End If
                            If InString.Trim.Length = 10 Then
                                lcOrderLineImport.OrderLineTargetDt = InString
                            Else
                                lcOrderLineImport.OrderLineTargetDt = "01/01/1901"
                            End If
                        Catch ex As Exception
                            CType(lcOrderLineImport, scOrderLinesExt).OrderLineOrgTargetDt = "01/01/1901"
                            lcOrderLineImport.OrderLineTargetDt = "01/01/1901"
                        End Try

                    Case 105 'revLatItmFinDt

                        Try
                            'Circuix Breakers use the SHIP Date as the TARGET date - override the latest finish date been provided to us
                            'CB's will always ship from stock
                            If (lcOrderLineImport.AssemblyLine.LevelAbbrv.Contains("NW221B")) Or _
                                (lcOrderLineImport.AssemblyLine.LevelAbbrv.Contains("NW221C")) Then
                                lcOrderLineImport.OrderLineTargetDt = lcOrderLineImport.OrderLineShipDt
                            Else
                                If InString.Trim.Length = 10 Then
                                    CType(lcOrderLineImport, scOrderLinesExt).OrderLineCurTargetDt = InString
                                Else
                                    CType(lcOrderLineImport, scOrderLinesExt).OrderLineCurTargetDt = "01/01/1901"
                                End If
                            End If

                        Catch ex As Exception
                            ' This catch also covers an AssemblyLine reference that fails in the
                            ' test above; in that case only the current target date is reset.
                            CType(lcOrderLineImport, scOrderLinesExt).OrderLineCurTargetDt = "01/01/1901"
                        End Try


                    Case 110 'Serial Tracking number
                        ' The serial tracking number is stored as raw padded text.
                        CType(lcOrderLineImport, scOrderLinesExt).OrderLineSER = InString

                    Case Else
                        'Other fields
                End Select

            Next ID


            ' A line is kept only if its division was accepted and no routing rule at field 99
            ' cleared the flag, and only if its plant id is positive.
            If (PullPrimeField = True) AndAlso (lcOrderLineImport.SEPlant.PlantId > 0) Then
                newScheduleImports.Add(lcOrderLineImport)
            End If

        End While

        Finally
            ' Closing in Finally releases the file handle whether parsing finishes or throws.
            lcOrderImport.Close()
        End Try
        ' The result can be an empty list when no line passed the division and routing checks.
        ' This is distinct from the Nothing returned on an open failure.
        Return newScheduleImports

    End Function

#End Region

End Class
