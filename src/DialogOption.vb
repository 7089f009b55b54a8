Public Class DialogOption

    Public Sub Set_DialogOption_TabPage(ByVal i As Integer)
    End Sub

End Class
