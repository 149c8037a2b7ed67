' Gathers per-section statistics from two sources. Barrier counts come from the VMS entity model,
' which reaches non-conformances through the product verifications of one order section and writes
' the totals into a caller-supplied stats structure. ECN counts come from a separate Access
' database, queried through OleDb by order and item. The entity query needs _VMSConnection to hold
' a connection string first.
Imports TELNOVIO.StCl
Imports SE0085.dBc

Partial Public Class clsEngineAlsaRex
    ''' <summary>
    ''' Replaces the entity context's connection string on each use, so it must be set before
    ''' rtnOrderSectsBarrierCounts runs.
    ''' </summary>
    Private _VMSConnection As String

    ''' <summary>
    ''' SectStats is passed ByRef and also returned. Its barrier fields are overwritten only when a
    ''' count is above zero, so a zero count leaves the value the caller passed in.
    ''' </summary>
    Public Function rtnOrderSectsBarrierCounts(ByVal OrdSectsId As Integer, ByRef SectStats As scSectStat) As scSectStat

        'count attached barriers
        Using db As New SE0085VMSEntities1
            db.Database.Connection.ConnectionString = _VMSConnection

            Dim BarrTot = From pv In db.ProductVerifications
                         Join nc In db.ProductNonConformances On pv.ProdVerId Equals nc.ProductVerification.ProdVerId
                         Where pv.OrdSectsId = OrdSectsId
                         Select nc.NonConfId

            If BarrTot IsNot Nothing Then
                If BarrTot.Count > 0 Then
                    SectStats.BarriersTotal = BarrTot.Count
                End If
            End If

            'count open barriers
            Dim BarrOpenTot = From pv In db.ProductVerifications
                                   Join nc In db.ProductNonConformances On pv.ProdVerId Equals nc.ProductVerification.ProdVerId
                                   Join ds In db.Dispositions On nc.Disposition.DispositionId Equals ds.DispositionId
                                   Where pv.OrdSectsId = OrdSectsId And
                                   ds.DispositionValue = 1
                                   Select nc.NonConfId

            If BarrOpenTot IsNot Nothing Then
                If BarrOpenTot.Count > 0 Then
                    SectStats.BarriersOpen = BarrOpenTot.Count
                End If
            End If

            db.Database.Connection.Close()
        End Using

        Return SectStats

    End Function

    Public Function LoadECNCount(ByVal ldFO As String, ByVal ldLine As String) As Integer

        Dim CnStr As String = "Provider=Microsoft.Jet.OLEDB.4.0;Data Source=C:\Inetpub\wwwroot\T2_ECN\AppData\ecn_data.mdb;"

        Using Cnn As New OleDb.OleDbConnection
        Cnn.ConnectionString = CnStr
        Cnn.Open()

        ' OleDb binds ? markers by position, not by name, so the first value added fills Order and
        ' the second fills Item.
        Using Cmd As New OleDb.OleDbCommand("SELECT COUNT(*) FROM ECN INNER JOIN Issues ON ECN.[ECN No] = Issues.[ECN No] WHERE ECN.[Order] = ? AND ECN.[Item] = ? ", Cnn)
        ' Nothing becomes an empty string, so the parameter always has a value.
        Cmd.Parameters.AddWithValue("?", If(ldFO, String.Empty))
        Cmd.Parameters.AddWithValue("?", If(ldLine, String.Empty))
        Using DA As New OleDb.OleDbDataAdapter
        DA.SelectCommand = Cmd
        Dim DS As New DataSet("WorkTable")

        DA.Fill(DS, "WorkTable")

        Dim Rows As DataRowCollection = DS.Tables("WorkTable").Rows
        Dim R As DataRow
        Dim C As Integer

        LoadECNCount = 0

        ' COUNT(*) yields one row, so the loop copies its first column into the result. With no
        ' rows, the function returns 0.
        For C = 0 To Rows.Count - 1
            R = Rows(C)
            LoadECNCount = R(0)
        Next

        Rows = Nothing
        End Using
        End Using
        End Using

    End Function

End Class
