''' <summary>
''' Pairs menu text with a Short value; ToString returns the text for display.
''' </summary>
Public Structure scMenuItems
    Public MenuText As String
    Public MenuValue As Short

    Public Overrides Function ToString() As String
        Return MenuText
    End Function
End Structure
