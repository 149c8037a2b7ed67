''' <summary>
''' Pairs an integer identifier with a number and a text value as plain properties.
''' </summary>
Public Class scOrdSectIdplusNum


  Private _OrdSectsId As Integer = 0
  Private _OrdSectsNum As Integer = 0
  ''' <summary>
  ''' Starts as an empty string rather than Nothing, so its Length can be read before any
  ''' assignment.
  ''' </summary>
  Private _OrdSectsProdNum As String = ""

  Public Property OrdSectsId As Integer
    Get
      Return _OrdSectsId
    End Get
    Set(ByVal Value As Integer)
      _OrdSectsId = Value
    End Set
  End Property

  Public Property OrdSectsNum As Integer
    Get
      Return _OrdSectsNum
    End Get
    Set(ByVal Value As Integer)
      _OrdSectsNum = Value
    End Set
  End Property

  Public Property OrdSectsProdNum As String
    Get
      Return _OrdSectsProdNum
    End Get
    Set(ByVal Value As String)
      _OrdSectsProdNum = Value
    End Set
  End Property

End Class
