' Computes date windows that skip weekends and holidays, and finds the due-date range of each
' shipment split. ProcessWeekEndsHolidays first rolls the end date back off weekends and off dates
' found in the shared _dtHoliday dictionary, shifting the start date by the same offset. It then
' walks back from the new end and pushes the start earlier for each weekend or holiday it passes.
' UpdateShipSpltFabDueDt groups orders by hd_shp_splt and takes the earliest due_st and latest
' due_fn of each group.
Imports TELNOVIO.StCl
Imports SE0085.dBc
Imports TELNOVIO.Q2CdB

Partial Public Class clsEngineMES
#Region " * 1 Diarias "

#Region " * 1.1 Diarias WeekEnds y Holidays "

    ''' <summary>
    ''' Holiday lookups use .Date, so _dtHoliday must be keyed by midnight dates; the time of day in
    ''' EndDate and StartDate carries into the result.
    ''' </summary>
    Public Function ProcessWeekEndsHolidays(ByVal EndDate As Date, ByVal StartDate As Date) As scDateValidate
        Dim scDV As New scDateValidate
        Dim dtTemp As Date
        Dim longDays As Integer
        Dim [EnD], StD As Date
        Dim scTemp As scHolidays


        [EnD] = EndDate
        StD = StartDate
        longDays = 0
        dtTemp = [EnD].AddDays(longDays).Date


        ' Saturday steps back one day and Sunday two, so a weekend end date lands on the Friday
        ' before.
        If dtTemp.DayOfWeek = DayOfWeek.Saturday Then
            longDays = longDays - 1
        ElseIf dtTemp.DayOfWeek = DayOfWeek.Sunday Then
            longDays = longDays - 2

        End If
        dtTemp = [EnD].AddDays(longDays).Date

        'additional days
        While _dtHoliday.ContainsKey(dtTemp)

            scTemp = New scHolidays
            scTemp = _dtHoliday.Item(dtTemp)
            ' Each holiday hit moves one more day back, and the weekend check after it keeps the
            ' roll-back from stopping on a Saturday or Sunday.
            longDays = longDays - 1
            dtTemp = [EnD].AddDays(longDays).Date
            If dtTemp.DayOfWeek = DayOfWeek.Saturday Then
                longDays = longDays - 1
            ElseIf dtTemp.DayOfWeek = DayOfWeek.Sunday Then
                longDays = longDays - 2

            End If
            dtTemp = [EnD].AddDays(longDays).Date



        End While
        If dtTemp.DayOfWeek = DayOfWeek.Saturday Then
            longDays = longDays - 1
        ElseIf dtTemp.DayOfWeek = DayOfWeek.Sunday Then
            longDays = longDays - 2

        End If
        ' Both dates move by the same offset, so the span is kept: an EndDate on Sunday with a
        ' StartDate on the Wednesday before becomes Friday and Monday.
        [EnD] = [EnD].AddDays(longDays)
        StD = StD.AddDays(longDays)

        longDays = 0
        dtTemp = [EnD].AddDays(longDays).Date

        ' Each day from the new end back is visited once; weekend and holiday days also move StD
        ' earlier by the same count, so non-working days inside the window lengthen it.
        While dtTemp >= StD
            dtTemp = [EnD].AddDays(longDays).Date
            If dtTemp.DayOfWeek = DayOfWeek.Saturday Then
                StD = StD.AddDays(-1)
                longDays = longDays - 1
            ElseIf dtTemp.DayOfWeek = DayOfWeek.Sunday Then
                StD = StD.AddDays(-2)
                longDays = longDays - 2
            End If
            dtTemp = [EnD].AddDays(longDays).Date
            'additional days
            While _dtHoliday.ContainsKey(dtTemp)

                Dim scTempS As New scHolidays
                scTempS = _dtHoliday.Item(dtTemp)
                StD = StD.AddDays(-1)
                longDays = longDays - 1
                dtTemp = [EnD].AddDays(longDays).Date
                If dtTemp.DayOfWeek = DayOfWeek.Saturday Then
                    StD = StD.AddDays(-1)
                    longDays = longDays - 1
                ElseIf dtTemp.DayOfWeek = DayOfWeek.Sunday Then
                    StD = StD.AddDays(-2)
                    longDays = longDays - 2
                End If
                dtTemp = [EnD].AddDays(longDays).Date


            End While

            If dtTemp.DayOfWeek = DayOfWeek.Saturday Then
                StD = StD.AddDays(-1)
                longDays = longDays - 1
            ElseIf dtTemp.DayOfWeek = DayOfWeek.Sunday Then
                StD = StD.AddDays(-2)
                longDays = longDays - 2
            Else
                ' A working day only advances the walk; StD stays put.
                longDays = longDays - 1
            End If
        End While
        scDV.EndDate = [EnD]
        scDV.StartDate = StD
        Return scDV
    End Function

    ''' <summary>
    ''' OrderList is read only; the per-split minimum start and maximum finish are computed for each
    ''' distinct split value.
    ''' </summary>
    Public Sub UpdateShipSpltFabDueDt(ByRef OrderList As List(Of scMESUpdateFull))
        Dim listOfordSplit = (From zz In OrderList
                Select zz.hd_shp_splt).Distinct.ToList


        ' VB array sizes are upper bounds, so these hold Count + 1 entries while the loop fills
        ' indexes 0 to Count - 1.
        Dim FabDueDtStart(listOfordSplit.Count) As Date
        Dim FabDueDtFinish(listOfordSplit.Count) As Date
        For j As Integer = 0 To listOfordSplit.Count - 1

            Dim FabDT = (From zz In OrderList
                            Where zz.hd_shp_splt = listOfordSplit(j)
                            Group By zz.hd_shp_splt Into g = Group
                             Select due_st = g.Min(Function(ss) ss.due_st), due_fn = g.Max(Function(ss) ss.due_fn))

            ' First always finds a group, since every split value was taken from OrderList itself.
            FabDueDtStart(j) = FabDT.First.due_st
            FabDueDtFinish(j) = FabDT.First.due_fn

        Next
    End Sub

#End Region

#End Region

End Class
