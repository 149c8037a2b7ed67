' Closes a FAS order section by running the sp_CloseFASOrder stored procedure through an entity
' context that points at the connection string held in _CTConnection.
Imports SE0085.dBc
Partial Public Class clsFASorders

#Region "Update tables"

    Public Sub updCloseFasOrder(FASAsmLine As String, FASOrder As String, OrdSectsNum As Integer, CompleteQty As Integer)
        Using CTDBx As New SE0085CTEntities
            ' The connection string has to be set before the procedure call so that the call runs
            ' against that database.
            CTDBx.Database.Connection.ConnectionString = _CTConnection
            'Close prod order section
            CTDBx.sp_CloseFASOrder(FASAsmLine, FASOrder, OrdSectsNum, CompleteQty)
            'close connection to CT dB
            CTDBx.Database.Connection.Close()
        End Using
    End Sub
#End Region

End Class
