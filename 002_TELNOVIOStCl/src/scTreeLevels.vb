''' <summary>
''' A level record that adds a 64-bit CompositeValue, starting at zero, to the fields inherited from
''' scLevels.
''' </summary>
Public Class scTreeLevels
    Inherits scLevels

    Private _CompositeValue = 0
    Public Property CompositeValue() As Int64
        Get
            Return _CompositeValue
        End Get
        Set(ByVal value As Int64)
            _CompositeValue = value
        End Set
    End Property
End Class
