''' <summary>
''' Module-wide shared state: marker pen colors, an array of marked ranges with a running count, and
''' a Form1 reference.
''' </summary>
Module Module_form7data
    Public Const CONST_MAX_MARK As Integer = 30
    ''' <summary>
    ''' A VB upper bound of 3 gives four colors, indexed 0 to 3.
    ''' </summary>
    Public oMarkerPenColor(3) As Color
    Public oMarkedData(0) As MarkData

    Public iMarkedCount As Integer = 0

    Public oForm1 As Form1 = Nothing

    Structure MarkData
        Public iStart As Long
        Public iLen As Long
        Public iColorKind As Integer
        Public sComment As String
    End Structure

End Module
