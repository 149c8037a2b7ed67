Imports TELNOVIO.StCl

''' <summary>
''' Month-to-date shipments: reads the shipment export and marks the order lines shipped.
''' </summary>
Public Class clsShipments
    Private _CTConnection As String
    Private _Plant As scLevels
    Private _AssemblyLine As scLevels

    Public Sub New(ByVal Plant As scLevels, ByVal AssemblyLine As scLevels)
        _Plant = Plant
        _AssemblyLine = AssemblyLine
        Dim lcDBC As New TELNOVIO.dBc.clsDBC
        lcDBC.GetServer("SE0085CTEntities1")
        _CTConnection = lcDBC.ConnectionString
    End Sub

    ''' <summary>
    ''' Reads a tab-separated export after its header line: factory order (FO-LLL-SL-SS or the
    ''' 15-character form), ship date, assembly line abbreviation. Lines of unknown assembly lines
    ''' or with a malformed order are skipped. Returns scOrderImportInfo records marked shipped.
    ''' </summary>
    Public Function ImportShipments(ByVal ImportFile As String, ByVal SEPlant As scPlants, ByVal AssemblyLines() As scAssemblyLine) As ArrayList
        Dim rtn As New ArrayList
        Using src As New IO.StreamReader(ImportFile)
            src.ReadLine()
            While Not src.EndOfStream
                Dim flds() As String = src.ReadLine.Split(vbTab)
                If flds.Length < 3 Then Continue While
                Dim key As New scOrderData
                key.FOLineSLSS = flds(0).Replace("-", "").Trim
                Dim al = AssemblyLines.FirstOrDefault(Function(a) a.LevelAbbrv = flds(2).Trim)
                If Not key.FOFormatValid Or al Is Nothing Then Continue While
                Dim oi As New scOrderImportInfo
                oi.SEPlant = SEPlant
                oi.AssemblyLine = al
                oi.OrderFO = key.OrderFO
                oi.OrderLineNum = key.OrderLineNum
                oi.OrderLineSL = key.OrderLineSL
                oi.OrderLineSS = key.OrderLineSS
                oi.OrderLineShipped = True
                oi.OrderLineShippedDt = CDate(flds(1).Trim)
                rtn.Add(oi)
            End While
        End Using
        Return rtn
    End Function

    ''' <summary>
    ''' Marks the order line shipped on its shipped date; returns the rows written (0 when the line
    ''' is not in the database).
    ''' </summary>
    Public Function UpdateShippedLines(ByVal Shipment As scOrderImportInfo) As Integer
        Using ctx As New SE0085CTEntities
            ctx.Database.Connection.ConnectionString = _CTConnection
            Dim ol = (From l In ctx.OrderLines
                      Where l.SEOrder.OrderFO = Shipment.OrderFO And l.OrderLineNum = Shipment.OrderLineNum And
                            l.OrderLineSL = Shipment.OrderLineSL And l.OrderLineSS = Shipment.OrderLineSS
                      Select l).FirstOrDefault
            If ol Is Nothing Then Return 0
            ol.OrderLineShipped = Shipment.OrderLineShipped
            ol.OrderLineShippedDt = Shipment.OrderLineShippedDt
            Return ctx.SaveChanges()
        End Using
    End Function
End Class
