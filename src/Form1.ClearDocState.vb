' Holds cached colored strings and text fields on the form, and resets them all to empty, along
' with two counters, so no values from the previous document remain.
Partial Public Class Form1
    Inherits Form

    ''' <summary>
    ''' Three colored-string variants are kept for each of the numbers 1 to 3: original,
    ''' highlight-only, and highlight-plus-mark, and subTxt_ClearText empties all nine together.
    ''' </summary>
    Public sRich1_Colored_Orginal As String
    Public sRich2_Colored_Orginal As String
    Public sRich3_Colored_Orginal As String
    Public sRich1_Colored_HighLightOnly As String
    Public sRich2_Colored_HighLightOnly As String
    Public sRich3_Colored_HighLightOnly As String
    Public sRich1_Colored_HLightAndMark As String
    Public sRich2_Colored_HLightAndMark As String
    Public sRich3_Colored_HLightAndMark As String
    Dim sTxtPat_PatDay As String
    Dim sTxtPat_FamOk As String

    ''' <summary>
    ''' Calls subTxt_Erase first, then zeroes the picture and claim counts and sets every cached
    ''' string to the empty string rather than Nothing.
    ''' </summary>
    Private Sub subTxt_ClearText()
        'clear TextPatent
        subTxt_Erase()

        'clear other local var
        iTxtPic_PicCount = 0
        iTxtPat_ClaimCount = 0

        ' Clearing the colored variants along with the text fields keeps the cached variants in
        ' step with the emptied document fields.
        sRich1_Colored_Orginal = ""
        sRich2_Colored_Orginal = ""
        sRich3_Colored_Orginal = ""
        sRich1_Colored_HighLightOnly = ""
        sRich2_Colored_HighLightOnly = ""
        sRich3_Colored_HighLightOnly = ""
        sRich1_Colored_HLightAndMark = ""
        sRich2_Colored_HLightAndMark = ""
        sRich3_Colored_HLightAndMark = ""
        sTxtPat_Abstract = ""
        sTxtPat_PatDay = ""
        sTxtPat_Sort = ""
        sTxtPat_Title = ""
        sTxtPat_PersonAp = ""
        sTxtPat_DateAp = ""
        sTxtPat_NumAp = ""
        sTxtPat_RegDay = ""
        sTxtPat_RegNo = ""
        sTxtPat_KouDay = ""
        sTxtPat_KouNo = ""
        sTxtPat_IPC = ""
        sTxtPat_FI = ""
        sTxtPat_FTerm = ""
        sTxtPat_FamOk = ""
        sTxtPat_FamAll = ""
        sTxtPat_FamJp = ""
        sTxtPat_FamElse = ""

    End Sub

End Class
