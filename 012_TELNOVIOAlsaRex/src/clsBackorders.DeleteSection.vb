' Deletes one order section, matched by its order, order line and section ids, and returns a text
' summary of how many records the save removed.
Imports System.Data.SqlClient
Imports System.Data.Entity
Imports System.Data.Entity.Core.Objects
Imports TELNOVIO.StCl
Imports TELNOVIO.dBc

Partial Public Class clsBackorders
    Function DeleteSection(ByVal BackOrders As scOrderImportInfo) As String
        Dim Result As String = "Results:  "
        Dim ctr As Integer = 0
        Dim XOrder As New scOrderImportInfo
        XOrder = BackOrders
        ' A section id of zero or less skips the database, so only the "Results:" prefix is
        ' returned.
        If XOrder.OrdSectsId > 0 Then
            Using ctx As New SE0085CTEntities
                ctx.Database.Connection.ConnectionString = _CTConnection
                ' If any id does not match across the joins, no rows come back and nothing is
                ' deleted.
                Dim Orders = (From o In ctx.SEOrders Join l In ctx.OrderLines On o.OrderId Equals l.SEOrder.OrderId Join _
                              s In ctx.OrdSections On l.OrderLineId Equals s.OrderLine.OrderLineId Where o.OrderId = XOrder.OrderId _
                              And l.OrderLineId = XOrder.OrderLineId And s.OrdSectsId = XOrder.OrdSectsId Select s)
                For Each ord In Orders
                    ctx.OrdSections.Remove(ord)
                Next
                ' The number of entries that SaveChanges writes becomes the count reported in the
                ' result.
                ctr = ctx.SaveChanges
                Result &= ctr & " sections deleted" & vbCrLf
                ctx.Database.Connection.Close()
            End Using
        End If
        Return Result
    End Function
End Class
