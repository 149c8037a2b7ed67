Partial Public Class ChangePasswordSuccess
End Class
