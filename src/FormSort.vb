Public Class FormSort

End Class
