Partial Public Class UCItems
End Class
