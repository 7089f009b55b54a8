Public Class DialogKeyWord

    Public Shared ReadOnly Def_BColor() As Color = {Color.White, Color.White, Color.White, Color.White, Color.White, Color.White, Color.White, Color.White}
    Public Shared ReadOnly Def_FColor() As Color = {Color.Black, Color.Black, Color.Black, Color.Black, Color.Black, Color.Black, Color.Black, Color.Black}

End Class
