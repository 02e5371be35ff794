Partial Public Class Index
End Class
