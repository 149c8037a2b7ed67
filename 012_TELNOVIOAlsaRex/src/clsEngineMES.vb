' Reads manufacturing data from two sources: an entity context, whose connection string comes from
' clsDBC, and a Sybase database reached directly over ODBC. Each constructor resolves that
' connection string and then fills two in-memory dictionaries: recent holidays keyed by date, and
' the distinct work-center codes. Filling them needs _CTConnection, so the dictionaries must be
' loaded after the connection string is set. LoadLabor looks up labor for one routing step and
' returns it in minutes. Findhdr and Finddtl run fixed queries and print each column's index,
' name, value and runtime type to the console.
Imports TELNOVIO.StCl
Imports TELNOVIO.dBc
Imports System.Data.Odbc

Partial Public Class clsEngineMES

    ''' <summary>
    ''' Every entity context below replaces its connection string with this value before querying.
    ''' </summary>
    Private _CTConnection As String
    Private lcLogWriter As LogWriter
    ''' <summary>
    ''' Set only by the two-argument constructor; the parameterless constructor leaves both levels
    ''' as Nothing.
    ''' </summary>
    Private _Plant As TELNOVIO.StCl.scLevels
    Private _AssemblyLine As TELNOVIO.StCl.scLevels

    Private _dtHoliday As Dictionary(Of DateTime, scHolidays) = New Dictionary(Of DateTime, scHolidays)
    ''' <summary>
    ''' Key and value are the same work-center string, so this works as a set of known codes.
    ''' </summary>
    Private _dtLaborContent As Dictionary(Of String, String) = New Dictionary(Of String, String)

    Public Sub New()
        ' Must run before the two dictionary loads, which read _CTConnection.
        GetdBConnString()
        lcLogWriter = New LogWriter("C:\MESdata\MesImport.log")
        LoadDictHolidays()
        LoadDictLabor()
    End Sub

    Public Sub New(ByVal Plant As scLevels, ByVal AssemblyLine As scLevels)
        GetdBConnString()
        lcLogWriter = New LogWriter("C:\MESdata\MesImport.log")
        _Plant = Plant
        _AssemblyLine = AssemblyLine
        LoadDictHolidays()
        LoadDictLabor()
    End Sub

    '*****************************************************************
    'Set the database connection.
    '*****************************************************************
    Private Sub GetdBConnString()
        Dim lcDBC As New TELNOVIO.dBc.clsDBC()
        Call lcDBC.GetServer("SE0085CTEntities1")
        _CTConnection = lcDBC.ConnectionString
        lcDBC = Nothing
    End Sub

    Public Sub LoadDictHolidays()
        ' The comparison is strict, so a holiday dated exactly 90 days before today is excluded,
        ' while one dated 89 days back is loaded.
        Dim laDateCol As DateTime = DateTime.Today.AddDays(-90)
        _dtHoliday.Clear()
        Using dBC As New SE0085CTEntities
            dBC.Database.Connection.ConnectionString = _CTConnection
            Dim qryHoliday = dBC.HolidayLists.Where(Function(h) h.HolidayDate > laDateCol).Select(Function(h) New scHolidays With {.HolidayId = h.HolidayId, .HolidayDesc = h.HolidayDesc, .HolidayDate = h.HolidayDate, .HolidayGroup = h.HolidayGroup, .HolidayAdjDays = h.HolidayAdjDays})
            If Not qryHoliday Is Nothing Then
                ' Count sends its own query, and the For Each then runs the query again to fetch
                ' the rows.
                If qryHoliday.Count > 0 Then
                    For Each lcRec In qryHoliday
                        ' Keyed by date, so two holidays on the same date share one entry.
                        _dtHoliday(lcRec.HolidayDate) = lcRec
                    Next
                End If
            End If
            dBC.Database.Connection.Close()
        End Using
    End Sub

    Public Sub LoadDictLabor()
        _dtLaborContent.Clear()
        Using dBC As New SE0085CTEntities
            dBC.Database.Connection.ConnectionString = _CTConnection
            Dim qryLabor = dBC.GatexRefs.Select(Function(g) g.GateMESWorkCtr)
            If Not qryLabor Is Nothing Then
                If qryLabor.Count > 0 Then
                    ' Distinct keeps Add from seeing the same code twice, which would throw,
                    ' because Add rejects duplicate keys.
                    For Each lcLabor In qryLabor.Distinct()
                        _dtLaborContent.Add(lcLabor, lcLabor)
                    Next
                End If
            End If
            dBC.Database.Connection.Close()
        End Using
    End Sub

    ''' <summary>
    ''' Returns labor minutes for the routing step, or 0 when no row matches all six keys. Only the
    ''' first match is used; null hours count as 0.
    ''' </summary>
    Public Function LoadLabor(ByVal RtStep As scMESUpdateFull) As Integer
        Dim liHrs As Integer = 0
        Using BDC As New SE0085CTEntities
            BDC.Database.Connection.ConnectionString = _CTConnection
            Dim qryLabor = BDC.SectLaborContentVws _
                .Where(Function(l) l.OrderFO = RtStep.hd_q2c_nbr And l.OrderLineNum = RtStep.od_ln_dsply_seq_nbr And l.OrderLineSL = RtStep.hd_sub_ln_itm_id And l.OrderLineSS = RtStep.hd_orig_shpschd_id And l.OrdSectsNum = RtStep.hd_sect_id And l.GateMESWorkCtr = RtStep.dt_eto_workctr) _
                .Select(Function(l) l.LaborHrs)
            If Not qryLabor Is Nothing Then
                If qryLabor.Count > 0 Then
                    ' Sixty converts the stored hours to minutes, so 1.25 hours becomes 75.
                    Dim ldSec As Decimal = 60
                    Dim ldHr As Decimal? = qryLabor.First()
                    ' Convert.ToInt32 on a Decimal rounds halves to even, so 0.0375 hours (2.25
                    ' minutes) gives 2, while 0.0425 hours (2.55 minutes) gives 3.
                    liHrs = Convert.ToInt32(CDec(ldHr.GetValueOrDefault() * ldSec))
                End If
            End If
            BDC.Database.Connection.Close()
        End Using
        Return liHrs
    End Function

    Public Sub Findhdr()

        Dim lcData As New DataSet
        Dim lcOdbcConn As New OdbcConnection
        lcOdbcConn.ConnectionString = "Driver={Sybase ASE ODBC Driver};NA=mesdb01.plant.example,5000;Database=dbmes;Uid=YOUR_USER;Pwd=YOUR_PASSWORD;"
        Dim lcOdbcCmd As New OdbcCommand
        lcOdbcCmd.Connection = lcOdbcConn
        lcOdbcConn.Open()
        Try
        Dim lcOdbcAdp As New OdbcDataAdapter(lcOdbcCmd)
        ' OdbcCommand.CommandTimeout is measured in seconds.
        lcOdbcAdp.SelectCommand.CommandTimeout = 2000

        Dim sql As String = "SELECT * FROM dbmes.dbo.mespohdr WHERE plnt='0085' AND q2c_nbr='34181855' AND ln_nbr=2 AND sub_ln_itm_id='00' AND orig_shpschd_id='01' "
        lcOdbcCmd.CommandText = sql
        ' The adapter was created from this same command, so this assignment leaves the command it
        ' runs unchanged.
        lcOdbcAdp.SelectCommand = lcOdbcCmd
        lcData.Tables.Clear()
        ' With no table mapping, Fill puts the result in a table named "Table", which the loops
        ' below read as Tables(0).
        lcOdbcAdp.Fill(lcData)

        Dim listHeadder As New List(Of String)
        ' An Int16 starts at 0, so the column indexes printed from this loop begin at zero.
        Dim liCol As Int16
        For Each colum As DataColumn In lcData.Tables(0).Columns
            Console.WriteLine(liCol & "  " & colum.ColumnName)
            listHeadder.Add(colum.ColumnName)
            liCol += 1
        Next
        Dim lstData As New List(Of scMESBOM)
        For Each row As DataRow In lcData.Tables(0).Rows
            ' Resets the index so that each row's values line up with the header list built above.
            liCol = 0
            For Each itm In listHeadder
                ' A null column value reports System.DBNull as its type here.
                Console.WriteLine(liCol & " - " & itm & vbTab & vbTab & " " & row(liCol) & vbTab & vbTab & row(liCol).GetType.FullName)
                liCol += 1
            Next

        Next
        lcOdbcAdp.Dispose()
        Finally
            ' Runs even if Fill or the printing throws, so the command and connection are always
            ' released.
            lcOdbcCmd.Dispose()
            lcOdbcConn.Close()
            lcOdbcConn.Dispose()
        End Try

    End Sub
    ''' <summary>
    ''' Same steps as Findhdr, but reads the detail table for a single production order number.
    ''' </summary>
    Public Sub Finddtl()

        Dim lcData As New DataSet
        Dim lcOdbcConn As New OdbcConnection
        lcOdbcConn.ConnectionString = "Driver={Sybase ASE ODBC Driver};NA=mesdb01.plant.example,5000;Database=dbmes;Uid=YOUR_USER;Pwd=YOUR_PASSWORD;"
        Dim lcOdbcCmd As New OdbcCommand
        lcOdbcCmd.Connection = lcOdbcConn
        lcOdbcConn.Open()
        Try
        Dim lcOdbcAdp As New OdbcDataAdapter(lcOdbcCmd)
        lcOdbcAdp.SelectCommand.CommandTimeout = 2000

        ' The query uses a literal production order number and takes no parameters, so this method
        ' always reads the same rows.
        Dim sql As String = "SELECT * FROM dbmes.dbo.mespodtl WHERE prdn_ord_nbr='008500384276' "
        lcOdbcCmd.CommandText = sql
        lcOdbcAdp.SelectCommand = lcOdbcCmd
        lcData.Tables.Clear()
        lcOdbcAdp.Fill(lcData)

        Dim listHeadder As New List(Of String)
        Dim liCol As Int16
        For Each colum As DataColumn In lcData.Tables(0).Columns
            Console.WriteLine(liCol & "  " & colum.ColumnName)
            listHeadder.Add(colum.ColumnName)
            liCol += 1
        Next
        Dim lstData As New List(Of scMESBOM)
        For Each row As DataRow In lcData.Tables(0).Rows
            liCol = 0
            For Each itm In listHeadder
                Console.WriteLine(liCol & " - " & itm & vbTab & vbTab & " " & row(liCol) & vbTab & vbTab & row(liCol).GetType.FullName)
                liCol += 1
            Next

        Next
        lcOdbcAdp.Dispose()
        Finally
            lcOdbcCmd.Dispose()
            lcOdbcConn.Close()
            lcOdbcConn.Dispose()
        End Try

    End Sub

End Class
