''' <summary>
''' Adds a routing sequence number to the inherited sections routing data.
''' </summary>
Public Class scRoutingData
    Inherits TELNOVIO.StCl.scSectionsRoutingInfo

    ''' <summary>
    ''' Stays zero until assigned; a Short holds values from -32768 to 32767.
    ''' </summary>
    Public Property RoutingSeq As Short = 0
End Class
