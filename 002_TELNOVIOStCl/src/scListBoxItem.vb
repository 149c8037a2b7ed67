''' <summary>
''' Pairs an integer code with a description for list controls; the only constructor requires both
''' values.
''' </summary>
Public Class scListBoxItem
    Private ldCode As Integer
    Private ldDescription As String

    Public Property Code() As Integer
        Get
            Return ldCode
        End Get
        Set(ByVal value As Integer)
            ldCode = value
        End Set
    End Property

    Public Property Description() As String
        Get
            Return ldDescription
        End Get
        Set(ByVal value As String)
            ldDescription = value
        End Set
    End Property

    ''' <summary>
    ''' The parameters share the property names, so Me is needed to assign through the properties
    ''' rather than to the arguments.
    ''' </summary>
    Public Sub New(ByVal Code As Integer, ByVal Description As String)
        Me.Code = Code
        Me.Description = Description
    End Sub
End Class
