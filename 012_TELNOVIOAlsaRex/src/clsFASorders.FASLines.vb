' Builds and returns a list of scOrdFASExt entries for the given orders.
Imports TELNOVIO.StCl

Partial Public Class clsFASorders
	Public Function rtnFASLines(Q2COrders As scOrderData, FASOrders As scOrdFASExt) As List(Of TELNOVIO.StCl.scOrdFASExt)
		' Neither argument is read, so each call returns a new, empty list.
		Dim dx As New List(Of TELNOVIO.StCl.scOrdFASExt)
		Return dx
	End Function
End Class
