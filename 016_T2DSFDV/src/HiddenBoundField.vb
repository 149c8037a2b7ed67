''' <summary>
''' A BoundField that leaves its cells unbound while the column is hidden, as ASP.NET does. Mono binds hidden
''' BoundFields too, which fails on grdCommonHeader's SM-only columns when another metal type's records are bound.
''' </summary>
Public Class HiddenBoundField
    Inherits BoundField

    Protected Overrides Sub OnDataBindField(sender As Object, e As EventArgs)
        If Visible Then MyBase.OnDataBindField(sender, e)
    End Sub
End Class
