''' <summary>
''' Carries three integer ids, AssyPartAssignedId, NonConfId and AssyPartId, each zero until set.
''' The class holds no logic, so zero is the only sign that an id was never assigned.
''' </summary>
Public Class scAssyParts
    Private _AssyPartAssignedId As Integer = 0
    Public Property AssyPartAssignedId() As Integer
        Get
            Return _AssyPartAssignedId
        End Get
        Set(ByVal value As Integer)
            _AssyPartAssignedId = value
        End Set
    End Property

    Private _NonConfId As Integer = 0
    Public Property NonConfId() As Integer
        Get
            Return _NonConfId
        End Get
        Set(ByVal value As Integer)
            _NonConfId = value
        End Set
    End Property

    Private _AssyPartId As Integer = 0
    Public Property AssyPartId() As Integer
        Get
            Return _AssyPartId
        End Get
        Set(ByVal value As Integer)
            _AssyPartId = value
        End Set
    End Property

End Class
