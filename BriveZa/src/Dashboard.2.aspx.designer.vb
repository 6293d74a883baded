Partial Public Class Dashboard

End Class
