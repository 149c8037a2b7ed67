''' <summary>
''' Adds six Double figures to an associate record, each starting at zero. The class only stores
''' them and derives none from the others, so any relation between counts and ratios is left to the
''' code that sets them.
''' </summary>
Public Class scAssociateStats
    Inherits scAssociateData
    ''' <summary>
    ''' Double rather than Integer, so fractional values are accepted; an unset figure reads as 0.
    ''' </summary>
    Private _AssocTotalCount As Double = 0
    Private _AssocGood As Double = 0
    Private _AssocDefective As Double = 0
    Private _AssocDefectCount As Double = 0
    ''' <summary>
    ''' AssocFPY and AssocDPU are not recalculated here, so changing AssocGood or AssocDefectCount
    ''' leaves them unchanged.
    ''' </summary>
    Private _AssocFPY As Double = 0
    Private _AssocDPU As Double = 0

    Public Property AssocTotalCount() As Double
        Get
            Return _AssocTotalCount
        End Get
        Set(ByVal value As Double)
            _AssocTotalCount = value
        End Set
    End Property
    Public Property AssocGood() As Double
        Get
            Return _AssocGood
        End Get
        Set(ByVal value As Double)
            _AssocGood = value
        End Set
    End Property
    Public Property AssocDefective() As Double
        Get
            Return _AssocDefective
        End Get
        Set(ByVal value As Double)
            _AssocDefective = value
        End Set
    End Property
    Public Property AssocDefectCount() As Double
        Get
            Return _AssocDefectCount
        End Get
        Set(ByVal value As Double)
            _AssocDefectCount = value
        End Set
    End Property
    Public Property AssocFPY() As Double
        Get
            Return _AssocFPY
        End Get
        Set(ByVal value As Double)
            _AssocFPY = value
        End Set
    End Property
    Public Property AssocDPU() As Double
        Get
            Return _AssocDPU
        End Get
        Set(ByVal value As Double)
            _AssocDPU = value
        End Set
    End Property

End Class
