Imports System.IO

''' <summary>
''' Job 5: the fixed-width backlog import and the section upsert, load and delete of clsBackorders.
''' </summary>
<Collection("CT")>
Public Class BacklogTests

    Private Shared Sub Put(line As Char(), start As Integer, len As Integer, value As String)
        ' start is 1-based and the value is padded or cut to len. For example, Put(l, 5, 8,
        ' "22223333") fills indices 4-11.
        value.PadRight(len).Substring(0, len).CopyTo(0, line, start - 1, len)
    End Sub

    <Fact>
    Public Sub Backlog_ImportUpsertLoadDelete()
        Db.Base()
        ' A blank record 1210 chars wide, filled in by column.
        Dim l = New String(" "c, 1210).ToCharArray
        Put(l, 1, 3, "085") : Put(l, 5, 8, "22223333") : Put(l, 14, 3, "001") : Put(l, 18, 2, "00") : Put(l, 21, 2, "01")
        Put(l, 24, 35, "Backlog Job") : Put(l, 60, 7, "0000001") : Put(l, 68, 46, "SWITCHBOARD") : Put(l, 115, 10, "07/01/2026")
        Put(l, 126, 10, "07/15/2026") : Put(l, 148, 11, "00000250000") : Put(l, 160, 11, "00000200000") : Put(l, 174, 4, "ABCD")
        Put(l, 181, 2, "02") : Put(l, 263, 30, "Purchaser") : Put(l, 920, 2, "13") : Put(l, 923, 4, "SWBD") : Put(l, 968, 8, "11 22 34")
        Dim file = Path.Combine(Path.GetTempPath(), "backlog.txt")
        ' The first line is a header line. Single below shows that only the record line is
        ' imported.
        IO.File.WriteAllLines(file, {"999 header line", New String(l)})
        Dim plant = New clsPlant().rtnPlantById(1)
        ' The active assembly lines of plant 1. SWBD in column 923 must be one of them for the
        ' line match.
        Dim lines = New clsAssemblyLine(plant).rtnAssemblyLines(True)
        Dim bo As New clsBackorders(plant.PlantLevel, lines(0))

        Dim rec As scOrderImportInfo = Assert.Single(bo.ImportBacklog(file, plant, lines).Cast(Of scOrderImportInfo))
        Assert.Equal("SWBD", rec.AssemblyLine.LevelAbbrv)
        Assert.Equal(2, rec.OrdSectsCnt)
        Assert.Equal(#7/15/2026#, rec.OrderLineShipDt)
        Assert.Equal("DCS", rec.OrderLineEngrGrp)
        ' The eleven digits 00000250000 come out as 25.
        Assert.Equal(25D, rec.OrderLineBook)
        ' Blank amount fields import as 0 instead of stopping the import.
        Put(l, 148, 11, "") : Put(l, 160, 11, "")
        IO.File.WriteAllLines(file, {New String(l)})
        Assert.Equal(0D, Assert.Single(bo.ImportBacklog(file, plant, lines).Cast(Of scOrderImportInfo)).OrderLineNet)

        ' The record imported with two sections reports three records added.
        Assert.Contains("3 Order Line/Section Records Added", bo.UpdateSection(rec))
        ' The section is looked up by FO, line, SL, SS and section number 2.
        Dim loaded = bo.LoadSection(New scOrderImportInfo With {.OrderFO = "22223333", .OrderLineNum = "001", .OrderLineSL = "00", .OrderLineSS = "01", .OrdSectsNum = 2})
        Assert.Equal(2, loaded.OrdSectsCnt)
        Assert.True(loaded.OrdSectsId > 0)
        Assert.Contains("1 sections deleted", bo.DeleteSection(loaded))
        ' After deleting one section, one is left.
        Assert.Equal(1, bo.LoadSection(loaded).OrdSectsCnt)
    End Sub
End Class
