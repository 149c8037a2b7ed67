''' <summary>
''' Plain record of a document's id, number, revision, name, effective date and active flag, with no
''' logic.
''' </summary>
Public Class scDocumentControl
    Public Property DocId As Integer
    Public Property DocNumber As String
    Public Property DocRevision As String
    Public Property DocName As String
    Public Property DocEffectiveDate As Date
    Public Property DocActive As Boolean
End Class
