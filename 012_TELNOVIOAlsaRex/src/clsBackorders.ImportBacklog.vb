' Reads a fixed-width backlog text file line by line and turns each line whose leading
' three-character code is in the plant designation list into an scOrderImportInfo. A table of
' 1-based start columns and lengths cuts each line into numbered fields, and a Select Case on the
' field number copies, converts or defaults each wanted field into the order. Fields are handled
' in ascending order, and later steps rely on earlier ones: the level decision at field 93 uses
' the item name (7), the sales-org code (14), the section count (16) and the purchaser (28), and
' field 105 uses the assembly line chosen at 93. An order is kept only when its plant id and
' assembly line level id are both positive, and the reader is closed in a Finally block.
Imports TELNOVIO.DmC
Imports TELNOVIO.Q2.DmC
Imports TELNOVIO.QLbr
Imports TELNOVIO.StCl

Partial Public Class clsBackorders
    ''' <summary>
    ''' Returns an ArrayList of scOrderImportInfo, or Nothing when the file cannot be opened. An
    ''' empty list means the file opened but no line qualified, so callers must tell Nothing apart
    ''' from an empty list. Every accepted order refers to the same SEPlants object, and
    ''' AssemblyLines is searched once for each accepted line.
    ''' </summary>
    Public Function ImportBacklog(ByVal ImportFile As String, SEPlants As scPlants, AssemblyLines As List(Of scAssemblyLine)) As ArrayList
        Dim backlogfile As IO.StreamReader
        Try
            backlogfile = IO.File.OpenText(ImportFile)
        Catch ex As Exception
            ' The user sees the open error as a message box, and the function ends before the
            ' column table is built or anything is read.
            MsgBox("Error Opening Backlog file..." & vbCrLf & ex.Message, MsgBoxStyle.Exclamation, "File Open Error")
            ImportBacklog = Nothing
            Exit Function
        End Try

        ' Each start is a 1-based column for Mid, and each length is the field width. For example,
        ' field 1 starts at column 5 with length 8 and covers columns 5 to 12, and field 2 starts
        ' at 14, so column 13 is a gap. Most fields are separated by one column this way. The Case
        ' numbers below are indexes into this table, so moving a field means changing its start
        ' and length together and keeping the index the same.
        Dim arrStart(125), arrLen(125) As Int16
        arrStart(0) = 1 : arrLen(0) = 3
        arrStart(1) = 5 : arrLen(1) = 8
        arrStart(2) = 14 : arrLen(2) = 3
        arrStart(3) = 18 : arrLen(3) = 2
        arrStart(4) = 21 : arrLen(4) = 2
        arrStart(5) = 24 : arrLen(5) = 35
        arrStart(6) = 60 : arrLen(6) = 7
        arrStart(7) = 68 : arrLen(7) = 46
        arrStart(8) = 115 : arrLen(8) = 10
        arrStart(9) = 126 : arrLen(9) = 10
        arrStart(10) = 137 : arrLen(10) = 10
        arrStart(11) = 148 : arrLen(11) = 11
        arrStart(12) = 160 : arrLen(12) = 11
        arrStart(13) = 172 : arrLen(13) = 1
        arrStart(14) = 174 : arrLen(14) = 4
        arrStart(15) = 179 : arrLen(15) = 1
        arrStart(16) = 181 : arrLen(16) = 2
        arrStart(17) = 184 : arrLen(17) = 2
        arrStart(18) = 187 : arrLen(18) = 2
        arrStart(19) = 190 : arrLen(19) = 10
        arrStart(20) = 201 : arrLen(20) = 10
        arrStart(21) = 212 : arrLen(21) = 10
        arrStart(22) = 223 : arrLen(22) = 10
        arrStart(23) = 234 : arrLen(23) = 8
        arrStart(24) = 243 : arrLen(24) = 3
        arrStart(25) = 247 : arrLen(25) = 4
        arrStart(26) = 252 : arrLen(26) = 4
        arrStart(27) = 257 : arrLen(27) = 5
        arrStart(28) = 263 : arrLen(28) = 30
        arrStart(29) = 294 : arrLen(29) = 20
        arrStart(30) = 315 : arrLen(30) = 10
        arrStart(31) = 326 : arrLen(31) = 10
        arrStart(32) = 337 : arrLen(32) = 10
        arrStart(33) = 348 : arrLen(33) = 10
        arrStart(34) = 359 : arrLen(34) = 10
        arrStart(35) = 370 : arrLen(35) = 10
        arrStart(36) = 381 : arrLen(36) = 10
        arrStart(37) = 392 : arrLen(37) = 10
        arrStart(38) = 403 : arrLen(38) = 10
        arrStart(39) = 414 : arrLen(39) = 10
        arrStart(40) = 425 : arrLen(40) = 10
        arrStart(41) = 436 : arrLen(41) = 10
        arrStart(42) = 447 : arrLen(42) = 10
        arrStart(43) = 458 : arrLen(43) = 10
        arrStart(44) = 469 : arrLen(44) = 10
        arrStart(45) = 480 : arrLen(45) = 10
        arrStart(46) = 491 : arrLen(46) = 10
        arrStart(47) = 502 : arrLen(47) = 10
        arrStart(48) = 513 : arrLen(48) = 10
        arrStart(49) = 524 : arrLen(49) = 10
        arrStart(50) = 535 : arrLen(50) = 10
        arrStart(51) = 546 : arrLen(51) = 10
        arrStart(52) = 557 : arrLen(52) = 10
        arrStart(53) = 568 : arrLen(53) = 10
        arrStart(54) = 579 : arrLen(54) = 10
        arrStart(55) = 590 : arrLen(55) = 10
        arrStart(56) = 601 : arrLen(56) = 10
        arrStart(57) = 612 : arrLen(57) = 10
        arrStart(58) = 623 : arrLen(58) = 10
        arrStart(59) = 634 : arrLen(59) = 10
        arrStart(60) = 645 : arrLen(60) = 10
        arrStart(61) = 656 : arrLen(61) = 10
        arrStart(62) = 667 : arrLen(62) = 10
        arrStart(63) = 678 : arrLen(63) = 10
        arrStart(64) = 689 : arrLen(64) = 10
        arrStart(65) = 700 : arrLen(65) = 10
        arrStart(66) = 711 : arrLen(66) = 10
        arrStart(67) = 722 : arrLen(67) = 10
        arrStart(68) = 733 : arrLen(68) = 10
        arrStart(69) = 744 : arrLen(69) = 10
        arrStart(70) = 755 : arrLen(70) = 1
        arrStart(71) = 757 : arrLen(71) = 3
        arrStart(72) = 761 : arrLen(72) = 3
        arrStart(73) = 765 : arrLen(73) = 3
        arrStart(74) = 769 : arrLen(74) = 3
        arrStart(75) = 773 : arrLen(75) = 15
        arrStart(76) = 789 : arrLen(76) = 2
        arrStart(77) = 792 : arrLen(77) = 1
        arrStart(78) = 794 : arrLen(78) = 18
        arrStart(79) = 813 : arrLen(79) = 1
        arrStart(80) = 815 : arrLen(80) = 1
        arrStart(81) = 817 : arrLen(81) = 3
        arrStart(82) = 821 : arrLen(82) = 15
        arrStart(83) = 837 : arrLen(83) = 35
        arrStart(84) = 873 : arrLen(84) = 5
        arrStart(85) = 879 : arrLen(85) = 1
        arrStart(86) = 890 : arrLen(86) = 1
        arrStart(87) = 892 : arrLen(87) = 1
        arrStart(88) = 894 : arrLen(88) = 1
        arrStart(89) = 896 : arrLen(89) = 10
        arrStart(90) = 907 : arrLen(90) = 10
        arrStart(91) = 918 : arrLen(91) = 1
        arrStart(92) = 920 : arrLen(92) = 2
        arrStart(93) = 923 : arrLen(93) = 4
        arrStart(94) = 928 : arrLen(94) = 2
        arrStart(95) = 931 : arrLen(95) = 10
        arrStart(96) = 942 : arrLen(96) = 10
        arrStart(97) = 953 : arrLen(97) = 10
        arrStart(98) = 964 : arrLen(98) = 3
        arrStart(99) = 968 : arrLen(99) = 8
        arrStart(100) = 977 : arrLen(100) = 5
        arrStart(101) = 983 : arrLen(101) = 10
        arrStart(102) = 994 : arrLen(102) = 10
        arrStart(103) = 1005 : arrLen(103) = 10
        arrStart(104) = 1016 : arrLen(104) = 10
        arrStart(105) = 1027 : arrLen(105) = 10
        arrStart(106) = 1051 : arrLen(106) = 3
        arrStart(107) = 1055 : arrLen(107) = 3
        arrStart(108) = 1059 : arrLen(108) = 3
        arrStart(109) = 1063 : arrLen(109) = 3
        arrStart(110) = 1067 : arrLen(110) = 11
        arrStart(111) = 1079 : arrLen(111) = 20
        arrStart(112) = 1100 : arrLen(112) = 12
        arrStart(113) = 1113 : arrLen(113) = 10
        arrStart(114) = 1124 : arrLen(114) = 10
        arrStart(115) = 1135 : arrLen(115) = 10
        arrStart(116) = 1146 : arrLen(116) = 10
        arrStart(117) = 1157 : arrLen(117) = 10
        arrStart(118) = 1168 : arrLen(118) = 10
        arrStart(119) = 1179 : arrLen(119) = 10
        arrStart(120) = 1190 : arrLen(120) = 2
        arrStart(121) = 1193 : arrLen(121) = 10

        Dim strLine As String
        ' This is not reset for each line, but every branch of case 93 assigns it before the
        ' assembly-line search, so no value carries over between lines.
        Dim strLevAbbrv As String = " "
        Dim strJobDesc As String = " "
        Dim strOPDesc As String = " "
        ' This stays Nothing until the first recognized line. After that it is replaced at field 0
        ' of each recognized line.
        Dim newOrder As scOrderImportInfo = Nothing

        Dim ImportResults As ArrayList = New ArrayList
        ' This is set again at field 0 of every line, and EndofLine reads it to decide whether the
        ' current newOrder belongs to this line.
        Dim boolRecogHdr As Boolean
        ' This Try has a Finally but no Catch. An exception from a conversion below therefore
        ' leaves the method, and partly built results are lost, but the reader is still closed.
        Try

        Do Until backlogfile.Peek < 0
            Threading.Thread.CurrentThread.Join(0)
            ' The item name and sales-org code are cleared for each line so that case 93 never
            ' sees values from the previous line.
            strJobDesc = ""
            strOPDesc = ""
            strLine = backlogfile.ReadLine()
            ' Fields are visited in ascending index order, and that order is what lets later cases
            ' read values stored by earlier ones.
            For i As Int16 = 0 To 120
                Dim intEnd As Integer = arrStart(i)
                Dim intLen As Integer = arrLen(i)
                Dim intStop As Integer = arrStart(i) + arrLen(i) - 1
                Dim strStr As String
                ' Mid returns an empty string when the start is past the end of the line, and
                ' returns only the characters present when the line ends inside a field. A short
                ' line therefore yields blank fields: the guarded dates become "01/01/1901", the
                ' hours fields become 0 and the amounts become 0.
                strStr = Mid(strLine, intEnd, intLen)

                Select Case i

                    Case 0 ' COrd (New Order) field
                        Dim COrd As String = strStr
                        Dim tmpRES As Boolean
                        boolRecogHdr = False
                        'do we recognize it?
                        tmpRES = SEPlants.PlantDesin.Contains(COrd)
                        ' A recognized code gets a fresh order object, so values from the previous
                        ' line are never reused. The shared SEPlants object is attached to it, and
                        ' its PlantId is checked at EndofLine.
                        If tmpRES Then
                            newOrder = New scOrderImportInfo
                            boolRecogHdr = True
                            newOrder.SEPlant = SEPlants
                        End If
                        ' Jumping straight to EndofLine skips fields 1 to 120 for an unrecognized
                        ' line. Without this jump, those cases would write into the previous
                        ' line's order.
                        If Not boolRecogHdr Then GoTo EndofLine

                    Case 1 'FO Field
                        newOrder.OrderFO = strStr

                    Case 2 'Line Number Field
                        newOrder.OrderLineNum = strStr

                    Case 3 'Subline Field (Level)
                        newOrder.OrderLineSL = strStr

                    Case 4 'Product Sales Xref No. (Symbol)
                        newOrder.OrderLineSS = strStr

                    Case 5 'Job Name
                        newOrder.OrderJobName = strStr

                    Case 6 'Item Qty.
                        newOrder.OrderLineQty = strStr

                    Case 7 'Item Name
                        strJobDesc = strStr 'job description
                        ' The full 46-character name is kept in strJobDesc for the level test in
                        ' case 93. Only the first 30 characters go into OrderLineDesc1.
                        newOrder.OrderLineDesc1 = Left(strStr, 30)

                    Case 8  'Item Must Ship Date
                        Try
                            ' Unlike most date fields below, this one has no length check. The raw
                            ' text, blanks included, is assigned, and "01/01/1901" is stored only
                            ' if the assignment itself throws.
                            newOrder.OrderLineOrgShipDt = strStr
                        Catch ex As Exception
                            newOrder.OrderLineOrgShipDt = "01/01/1901"
                        End Try


                    Case 9  'Delivery Note Lead Time
                        Try
                            newOrder.OrderLineShipDt = strStr
                        Catch ex As Exception
                            newOrder.OrderLineShipDt = "01/01/1901"
                        End Try

                    ' The amount carries four implied decimals: "00000125000" becomes 125000 /
                    ' 10000 = 12.5. Zero, negative and blank values are stored as 0. CDec parses
                    ' with the current culture.
                    Case 11  'Item Net (Booking Amt)
                        Dim tmpDec As Decimal

                        ' Non-blank text that CDec cannot parse throws here. Because there is no
                        ' Catch in this method, the whole import stops and the exception reaches
                        ' the caller.
                        If strStr.Trim <> "" AndAlso CDec(strStr) > 0 Then
                            tmpDec = CDec(strStr) / 10000
                        Else
                            tmpDec = 0
                        End If
                        newOrder.OrderLineBook = tmpDec

                    Case 12  'Item Spare Amount 1 (Net Sales)
                        Dim tmpDec As Decimal

                        ' The net sales amount follows the same four-implied-decimal rule as field
                        ' 11, and it fails the same way on text that cannot be parsed.
                        If strStr.Trim <> "" AndAlso CDec(strStr) > 0 Then
                            tmpDec = CDec(strStr) / 10000
                        Else
                            tmpDec = 0
                        End If
                        newOrder.OrderLineNet = tmpDec

                    Case 14  'Engrg Part No. (Sales Org.)
                        ' This four-character code is kept only for the level decision in case 93.
                        ' It is compared untrimmed, so the codes listed there must fill all four
                        ' columns.
                        strOPDesc = strStr

                    Case 16  'Sect Quantity (# of Sects)
                        ' Case 93 compares this count with 0 to choose between a switchboard-type
                        ' level and PARTS.
                        newOrder.OrdSectsCnt = strStr

                    Case 18  'Price Category (Cost Object)
                        newOrder.OrderLineCOTPP = strStr

                    Case 24  'Person Responsible 1 (CSR/Dev Eng)
                        ' Only the labor name is written, onto the CSR object held by the order.
                        newOrder.OrderLineCSR.AssocLaborName = strStr

                    Case 28  'OCS0044/1 Purchaser (Project #)
                        ' Case 93 copies this value into OrderJobName for the PARTS and NW221
                        ' levels, replacing the job name read at field 5.
                        newOrder.OrderPurchaser = strStr

                    Case 31  'NB Date (OR3 Date)
                        Try
                            ' This is the shared date rule: the field is accepted only when its
                            ' trimmed text is exactly ten characters long. The untrimmed text is
                            ' stored as read. Anything else becomes "01/01/1901", so a blank field
                            ' (trimmed length 0) or an eight-character value gets that date, and
                            ' so does a setter that throws.
                            If strStr.Trim.Length = 10 Then
                                newOrder.OrderLineOrgAppElecDt = strStr
                            Else
                                newOrder.OrderLineOrgAppElecDt = "01/01/1901"
                            End If
                        Catch ex As Exception
                            newOrder.OrderLineOrgAppElecDt = "01/01/1901"
                        End Try

                    Case 32  'NB Date 1 (OS6 Date)
                        Try
                            ' Fields 31 to 33 fill the Org, Cur and Act versions of the same date.
                            ' The same triple pattern repeats for 40–42, 46–48, 52–54, 55–57,
                            ' 61–63, 67–69 and 117–119.
                            If strStr.Trim.Length = 10 Then
                                newOrder.OrderLineCurAppElecDt = strStr
                            Else
                                newOrder.OrderLineCurAppElecDt = "01/01/1901"
                            End If
                        Catch ex As Exception
                            newOrder.OrderLineCurAppElecDt = "01/01/1901"
                        End Try

                    Case 33  'NB Date 2 (NB Action Date)
                        Try
                            If strStr.Trim.Length = 10 Then
                                newOrder.OrderLineActAppElecDt = strStr
                            Else
                                newOrder.OrderLineActAppElecDt = "01/01/1901"
                            End If
                        Catch ex As Exception
                            newOrder.OrderLineActAppElecDt = "01/01/1901"
                        End Try

                    Case 40  'Released To Cust Date (OR9 Date)
                        Try
                            ' The customer release dates start at column 425, ten columns wide,
                            ' under the same ten-character rule.
                            If strStr.Trim.Length = 10 Then
                                newOrder.OrderLineOrgCustRelDt = strStr
                            Else
                                newOrder.OrderLineOrgCustRelDt = "01/01/1901"
                            End If
                        Catch ex As Exception
                            newOrder.OrderLineOrgCustRelDt = "01/01/1901"
                        End Try

                    Case 41  'Customer Approved Drwgs (OT0 Date)
                        Try
                            If strStr.Trim.Length = 10 Then
                                newOrder.OrderLineCurCustRelDt = strStr
                            Else
                                newOrder.OrderLineCurCustRelDt = "01/01/1901"
                            End If
                        Catch ex As Exception
                            newOrder.OrderLineCurCustRelDt = "01/01/1901"
                        End Try

                    Case 42  'Released To Floor Date 1 (Tag Date)
                        Try
                            If strStr.Trim.Length = 10 Then
                                newOrder.OrderLineActCustRelDt = strStr
                            Else
                                newOrder.OrderLineActCustRelDt = "01/01/1901"
                            End If
                        Catch ex As Exception
                            newOrder.OrderLineActCustRelDt = "01/01/1901"
                        End Try

                    Case 46  'Revised Scheduled Date #2 (MS0 Date)
                        Try
                            ' The mechanical dates come from fields 46 to 48, which start at
                            ' columns 513, 524 and 535.
                            If strStr.Trim.Length = 10 Then
                                newOrder.OrderLineOrgMechDDDt = strStr
                            Else
                                newOrder.OrderLineOrgMechDDDt = "01/01/1901"
                            End If
                        Catch ex As Exception
                            newOrder.OrderLineOrgMechDDDt = "01/01/1901"
                        End Try

                    Case 47  'Revised Scheduled Date #4 (MS1 Date)
                        Try
                            If strStr.Trim.Length = 10 Then
                                newOrder.OrderLineCurMechDDDt = strStr
                            Else
                                newOrder.OrderLineCurMechDDDt = "01/01/1901"
                            End If
                        Catch ex As Exception
                            newOrder.OrderLineCurMechDDDt = "01/01/1901"
                        End Try

                    Case 48  'Service Date (MS2 Date)
                        Try
                            If strStr.Trim.Length = 10 Then
                                newOrder.OrderLineActMechDDDt = strStr
                            Else
                                newOrder.OrderLineActMechDDDt = "01/01/1901"
                            End If
                        Catch ex As Exception
                            newOrder.OrderLineActMechDDDt = "01/01/1901"
                        End Try

                    Case 52  'Electrical Design Completion Date (EB0 Date)
                        Try
                            If strStr.Trim.Length = 10 Then
                                ' The electrical completion dates come from fields 52 to 54, which
                                ' start at columns 579, 590 and 601.
                                newOrder.OrderLineOrgEECompDt = strStr
                            Else
                                newOrder.OrderLineOrgEECompDt = "01/01/1901"
                            End If
                        Catch ex As Exception
                            newOrder.OrderLineOrgEECompDt = "01/01/1901"
                        End Try

                    Case 53  'Elec Dsgn Comp 1 (EB5 Date)
                        Try
                            If strStr.Trim.Length = 10 Then
                                newOrder.OrderLineCurEECompDt = strStr
                            Else
                                newOrder.OrderLineCurEECompDt = "01/01/1901"
                            End If
                        Catch ex As Exception
                            newOrder.OrderLineCurEECompDt = "01/01/1901"
                        End Try

                    Case 54  'Elec Dsgn Comp 2 (EB6 Date)
                        Try
                            If strStr.Trim.Length = 10 Then
                                newOrder.OrderLineActEECompDt = strStr
                            Else
                                newOrder.OrderLineActEECompDt = "01/01/1901"
                            End If
                        Catch ex As Exception
                            newOrder.OrderLineActEECompDt = "01/01/1901"
                        End Try

                    Case 55  'Release To Engrg Wks Due (RE0 Date)
                        Try
                            If strStr.Trim.Length = 10 Then
                                ' The engineering release dates come from fields 55 to 57, which
                                ' start at columns 612, 623 and 634.
                                newOrder.OrderLineOrgEngrRelDt = strStr
                            Else
                                newOrder.OrderLineOrgEngrRelDt = "01/01/1901"
                            End If
                        Catch ex As Exception
                            newOrder.OrderLineOrgEngrRelDt = "01/01/1901"
                        End Try

                    Case 56  'Release To Engrg Wks Demand (RE5 Date)
                        Try
                            If strStr.Trim.Length = 10 Then
                                newOrder.OrderLineCurEngrRelDt = strStr
                            Else
                                newOrder.OrderLineCurEngrRelDt = "01/01/1901"
                            End If
                        Catch ex As Exception
                            newOrder.OrderLineCurEngrRelDt = "01/01/1901"
                        End Try

                    Case 57  'Release To Engrg Wks Need (RE6 Date)
                        Try
                            If strStr.Trim.Length = 10 Then
                                newOrder.OrderLineActEngrRelDt = strStr
                            Else
                                newOrder.OrderLineActEngrRelDt = "01/01/1901"
                            End If
                        Catch ex As Exception
                            newOrder.OrderLineActEngrRelDt = "01/01/1901"
                        End Try

                    Case 61  'Prime Assembly Start Date (SM0 Date)
                        Try
                            If strStr.Trim.Length = 10 Then
                                ' The assembly start dates come from fields 61 to 63, which start
                                ' at columns 667, 678 and 689.
                                newOrder.OrderLineOrgAssyStDt = strStr
                            Else
                                newOrder.OrderLineOrgAssyStDt = "01/01/1901"
                            End If
                        Catch ex As Exception
                            newOrder.OrderLineOrgAssyStDt = "01/01/1901"
                        End Try

                    Case 62  'Prime Assembly Start Dt Dmnd (SM5 Date)
                        Try
                            If strStr.Trim.Length = 10 Then
                                newOrder.OrderLineCurAssyStDt = strStr
                            Else
                                newOrder.OrderLineCurAssyStDt = "01/01/1901"
                            End If
                        Catch ex As Exception
                            newOrder.OrderLineCurAssyStDt = "01/01/1901"
                        End Try

                    Case 63  'Prime Assembly Start Date (SM6 Date)
                        Try
                            If strStr.Trim.Length = 10 Then
                                newOrder.OrderLineActAssyStDt = strStr
                            Else
                                newOrder.OrderLineActAssyStDt = "01/01/1901"
                            End If
                        Catch ex As Exception
                            newOrder.OrderLineActAssyStDt = "01/01/1901"
                        End Try

                    Case 67  'Assembly & Elect Compl Date (SB0 Date)
                        Try
                            If strStr.Trim.Length = 10 Then
                                ' The assembly and electrical completion dates come from fields 67
                                ' to 69, the last ten-wide date block before the one-character
                                ' field 70.
                                newOrder.OrderLineOrgAECompDt = strStr
                            Else
                                newOrder.OrderLineOrgAECompDt = "01/01/1901"
                            End If
                        Catch ex As Exception
                            newOrder.OrderLineOrgAECompDt = "01/01/1901"
                        End Try

                    Case 68  'Assmbly & Elec Complete Dmnd (SB5 Date)
                        Try
                            If strStr.Trim.Length = 10 Then
                                newOrder.OrderLineCurAECompDt = strStr
                            Else
                                newOrder.OrderLineCurAECompDt = "01/01/1901"
                            End If
                        Catch ex As Exception
                            newOrder.OrderLineCurAECompDt = "01/01/1901"
                        End Try

                    Case 69  'Assembly & Elec Complete Need (SB6 Date)
                        Try
                            If strStr.Trim.Length = 10 Then
                                newOrder.OrderLineActAECompDt = strStr
                            Else
                                newOrder.OrderLineActAECompDt = "01/01/1901"
                            End If
                        Catch ex As Exception
                            newOrder.OrderLineActAECompDt = "01/01/1901"
                        End Try

                    Case 71  'Assembler (Prim Assembly No)
                        ' Fields 71 to 74 are three characters each. Each is stored untrimmed as
                        ' the labor name on a different sub-object of the order (AE, OE, DM, ME).
                        newOrder.OrderLineAE.AssocLaborName = strStr

                    Case 72  'Cable Grp (Electr Ass NO)
                        newOrder.OrderLineOE.AssocLaborName = strStr

                    Case 73  'Department (Dress Met NO)
                        newOrder.OrderLineDM.AssocLaborName = strStr

                    Case 74  'Cycle (Metal Fab No)
                        newOrder.OrderLineME.AssocLaborName = strStr

                    Case 85 'Past Redesign Date (1 or 2).  (One Half Metal)
                        'Do not import this data for now.
                        If strStr = "Y" Then

                        Else

                        End If

                    Case 86 'Critical Text (Requires Layout)
                        'Do not import this data for now.
                        If strStr = "Y" Then

                        Else

                        End If


                    Case 87 'Low Voltage (Multi Layer)
                        'Do not import this data for now.
                        If strStr = "Y" Then

                        Else

                        End If

                    Case 89 'Y Date Entry Backlog (NBL) (LVD ONLY)
                        Try
                            If strStr.Trim.Length = 10 Then
                                ' This date uses the same ten-character rule and the "01/01/1901"
                                ' fallback as the other guarded dates.
                                newOrder.OrderLineNB4Dt = strStr
                            Else
                                newOrder.OrderLineNB4Dt = "01/01/1901"
                            End If
                        Catch ex As Exception
                            newOrder.OrderLineNB4Dt = "01/01/1901"
                        End Try

                    Case 92 'AED Fixture.
                        If strStr.Trim.Length >= 1 Then
                            ' The test uses the trimmed length but takes the untrimmed first
                            ' character. A field of " 1" therefore trims to length 1 and stores a
                            ' space as the code.
                            newOrder.OrderLinePeltCode = strStr.Substring(0, 1)
                        Else
                            newOrder.OrderLinePeltCode = " "
                        End If
                        If strStr.Trim.Length >= 2 Then
                            ' The field is two columns wide, so a trimmed length of 2 means both
                            ' characters are non-blank. Only the second character picks the group,
                            ' and each group is paired with its own fixed composite value. For
                            ' example, "A3" gives code "A" and DCS, while "A7", "AX" or " 1" give
                            ' ENG.
                            Select Case strStr.Substring(1, 1)
                                Case "1"
                                    newOrder.OrderLineEngrGrp = "ICS"
                                    newOrder.OrderLineEngComposite = 72341268037894144
                                Case "3"
                                    newOrder.OrderLineEngrGrp = "DCS"
                                    newOrder.OrderLineEngComposite = 72340168526266368
                                Case "5"
                                    newOrder.OrderLineEngrGrp = "WWT"
                                    newOrder.OrderLineEngComposite = 72342367549521920
                                Case Else
                                    newOrder.OrderLineEngrGrp = "ENG"
                                    newOrder.OrderLineEngComposite = 72339069014638592
                            End Select
                        Else
                            newOrder.OrderLineEngrGrp = "ENG"
                            newOrder.OrderLineEngComposite = 72339069014638592
                        End If

                    Case 93 'LEVEL ABBREV
                        'ADJUST THE LEVEL IF SWBD
                        If strOPDesc = "1988" Or strOPDesc = "1989" Or strOPDesc = "1990" Or _
                        strOPDesc = "1991" Or strOPDesc = "6494" Or strOPDesc = "6495" Then
                            'CHECK FOR 9TH CHARACTER
                            Dim charArray() As Char = strJobDesc.ToCharArray
                            ' charArray(9) is zero-based, so this tests the tenth character of the
                            ' item name. This branch is reached only when strOPDesc is a full
                            ' four-character code, which means the line reaches column 177. The
                            ' 46-character field 7 is therefore complete, and index 9 exists.
                            If charArray(9) >= "A" And charArray(9) <= "Z" Then
                                strLevAbbrv = "NW221C"
                                newOrder.OrderJobName = newOrder.OrderPurchaser
                            ElseIf charArray(9) >= "0" And charArray(9) <= "9" Or strJobDesc.Contains("CIRCUIT BREA") Then
                                strLevAbbrv = "NW221B"
                                newOrder.OrderJobName = newOrder.OrderPurchaser
                            Else
                                strLevAbbrv = strStr
                            End If

                        ElseIf strOPDesc = "2121" Or strOPDesc = "9688" Or strOPDesc = "9007" Then
                            strLevAbbrv = "PARTS"
                            newOrder.OrderJobName = newOrder.OrderPurchaser
                        ElseIf strOPDesc = "9466" Or strOPDesc = "9467" Or strOPDesc = "9468" Or strOPDesc = "9472" Or _
                        strOPDesc = "9534" Or strOPDesc = "9535" Or strOPDesc = "9536" Or strOPDesc = "9538" Or _
                        strOPDesc = "2ZUH" Or strOPDesc = "0ELW" Or strOPDesc = "0ELY" Or strOPDesc = "0WKF" Or strOPDesc = "0ZUH" Or _
                         strOPDesc = "1GC8" Or strOPDesc = "0ZUJ" Or strOPDesc = "0Z6W" Or strOPDesc = "0Z6Z" Or strOPDesc = "0ZUK" Then
                            ' A positive section count from field 16 makes the line a switchboard
                            ' level. Otherwise it is treated as parts and takes the purchaser as
                            ' its job name.
                            If newOrder.OrdSectsCnt > 0 Then
                                strLevAbbrv = "SWBD"
                            Else
                                strLevAbbrv = "PARTS"
                                newOrder.OrderJobName = newOrder.OrderPurchaser
                            End If
                        ElseIf strOPDesc = "9009" Or strOPDesc = "9010" Or strOPDesc = "9011" Or strOPDesc = "9012" Or _
                    strOPDesc = "9016" Or strOPDesc = "9017" Or strOPDesc = "9018" Or strOPDesc = "9019" Or strOPDesc = "9022" Or _
                    strOPDesc = "9026" Or strOPDesc = "9405" Or strOPDesc = "9408" Or strOPDesc = "9409" Or strOPDesc = "9491" Or _
                    strOPDesc = "9495" Or strOPDesc = "9496" Then
                            ' Same test as above: a positive section count gives LVDO, and zero
                            ' gives PARTS with the purchaser as the job name.
                            If newOrder.OrdSectsCnt > 0 Then
                                strLevAbbrv = "LVDO"
                            Else
                                strLevAbbrv = "PARTS"
                                newOrder.OrderJobName = newOrder.OrderPurchaser
                            End If
                        Else
                            ' The raw four-column field is used untrimmed, so any padding spaces
                            ' are part of the text searched for below.
                            strLevAbbrv = strStr
                        End If
                        'Find the correct assembly line:
                        'the first one whose abbreviation contains the level abbreviation
                        For Each singleLevel As scLevels In AssemblyLines
                            If singleLevel.LevelAbbrv.Contains(strLevAbbrv) Then
                                newOrder.AssemblyLine = singleLevel
                                Exit For
                            End If
                        Next

                    Case 94 'Redesign Indicator
                        If strStr = "01" Then

                        Else

                        End If

                    Case 99
                        ' A trimmed length of at least 8 means all eight columns are non-blank.
                        ' Characters at indexes 2 and 5 are skipped. For example, "12 34 56" gives
                        ' CplxA "12", CplxB "34", CplxC "56", mechanical "5" and electrical "6".
                        If strStr.Trim.Length >= 8 Then
                            newOrder.OrderLineCplxA = strStr.Substring(0, 2)
                            newOrder.OrderLineCplxB = strStr.Substring(3, 2)
                            newOrder.OrderLineCplxC = strStr.Substring(6, 2)
                            newOrder.OrderLineMechClpx = strStr.Substring(6, 1)
                            newOrder.OrderLineElecClpx = strStr.Substring(7, 1)
                        End If

                    Case 104  'Shift Date (Target Ship Date/Completion)
                        Try
                            ' The same checked value is stored as both the original and the
                            ' working target date.
                            If strStr.Trim.Length = 10 Then
                                newOrder.OrderLineOrgTargetDt = strStr
                            Else
                                newOrder.OrderLineOrgTargetDt = "01/01/1901"
                            End If
                            If strStr.Trim.Length = 10 Then
                                newOrder.OrderLineTargetDt = strStr
                            Else
                                newOrder.OrderLineTargetDt = "01/01/1901"
                            End If
                        Catch ex As Exception
                            newOrder.OrderLineOrgTargetDt = "01/01/1901"
                            newOrder.OrderLineTargetDt = "01/01/1901"
                        End Try

                    Case 105  'Backlog Shift Date (Not used)
                        Try
                            ' This depends on the assembly line chosen in case 93. For NW221B or
                            ' NW221C lines, the target date from field 104 is overwritten with the
                            ' ship date from field 9, and this field is ignored. Any exception in
                            ' the block, including one from reading AssemblyLine, sets CurTargetDt
                            ' to "01/01/1901" instead.
                            If newOrder.AssemblyLine.LevelAbbrv.Contains("NW221B") Or newOrder.AssemblyLine.LevelAbbrv.Contains("NW221C") Then
                                newOrder.OrderLineTargetDt = newOrder.OrderLineShipDt
                            Else
                                If strStr.Trim.Length = 10 Then
                                    newOrder.OrderLineCurTargetDt = strStr
                                Else
                                    newOrder.OrderLineCurTargetDt = "01/01/1901"
                                End If
                            End If
                        Catch ex As Exception
                            newOrder.OrderLineCurTargetDt = "01/01/1901"
                        End Try

                    Case 106  'OPT Hours
                        Try
                            ' Convert.ToInt32 accepts surrounding spaces, so " 12" gives 12. Blank
                            ' or non-numeric text throws, and the hours become 0.
                            newOrder.OrderLineAEHrs = Convert.ToInt32(strStr)
                        Catch ex As Exception
                            newOrder.OrderLineAEHrs = 0
                        End Try

                    Case 107  'Backlog Future Shift Date
                        Try
                            ' This uses the same parsing as field 106; the result goes to
                            ' OrderLineMDHrs.
                            newOrder.OrderLineMDHrs = Convert.ToInt32(strStr)
                        Catch ex As Exception
                            newOrder.OrderLineMDHrs = 0
                        End Try

                    Case 108  'Backlog Future Shift Reason
                        Try
                            ' This uses the same parsing again; the result goes to OrderLineEDHrs.
                            newOrder.OrderLineEDHrs = Convert.ToInt32(strStr)
                        Catch ex As Exception
                            newOrder.OrderLineEDHrs = 0
                        End Try

                    Case 110  'FO Priority Number
                        ' The eleven-character field is stored as read, without trimming or
                        ' conversion.
                        newOrder.OrderLineSER = strStr

                    Case 117  'AE Originally Sent Date
                        Try
                            If strStr.Trim.Length = 10 Then
                                ' The AE sent dates (fields 117 to 119) are the last triple under
                                ' the shared ten-character rule.
                                newOrder.OrderLineOrgAppSentDt = strStr
                            Else
                                newOrder.OrderLineOrgAppSentDt = "01/01/1901"
                            End If
                        Catch ex As Exception
                            newOrder.OrderLineOrgAppSentDt = "01/01/1901"
                        End Try

                    Case 118  'AE Originally Sent Date
                        Try
                            If strStr.Trim.Length = 10 Then
                                newOrder.OrderLineCurAppSentDt = strStr
                            Else
                                newOrder.OrderLineCurAppSentDt = "01/01/1901"
                            End If
                        Catch ex As Exception
                            newOrder.OrderLineCurAppSentDt = "01/01/1901"
                        End Try

                    Case 119  'AE Actually Returned Date
                        Try
                            If strStr.Trim.Length = 10 Then
                                newOrder.OrderLineActAppSentDt = strStr
                            Else
                                newOrder.OrderLineActAppSentDt = "01/01/1901"
                            End If
                        Catch ex As Exception
                            newOrder.OrderLineActAppSentDt = "01/01/1901"
                        End Try

                End Select
            Next
EndofLine:
            ' An order is kept only for a recognized line whose shared plant has a positive
            ' PlantId and whose chosen assembly line has a positive LevelId. And evaluates both
            ' sides, so AssemblyLine is read even when the plant test fails.
            If boolRecogHdr Then
                If newOrder.SEPlant.PlantId > 0 And newOrder.AssemblyLine.LevelId > 0 Then
                    ImportResults.Add(newOrder)
                End If
            End If
        Loop
        Finally
            ' The reader is closed after a normal end of file and also when an exception leaves
            ' the loop.
            backlogfile.Close()
        End Try
        ' Orders are returned in file order. The list is empty when no line passed the checks.
        Return ImportResults
    End Function
End Class
