' Reformats the three rich text boxes when the user picks a font size or line spacing, then
' rebuilds the highlighting. It also holds the keyword tables and the highlight switch that the
' highlighting works from. Both menu handlers follow one order: reload each box from its stored
' coloured RTF, apply the change, save the result back as the new stored RTF, then run highlight
' init, keyword highlighting and find reset. Line spacing is sent straight to the native control
' through SendMessage with a PARAFORMAT2, and only covers the text between TEXT_START and
' TEXT_FINAL when a box is wrapped in them. subKeyWord_OnlyNormal_Set builds, from keyword groups
' 0 to 7, the list of words that overlap other keywords.
Imports System
Imports System.Drawing
Imports System.Windows.Forms
Imports System.ComponentModel
Imports System.Runtime.InteropServices

Partial Public Class Form1
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' The two display names offered in ComboBoxHLightMode; ComboBoxHLightMode_SelectedValueChanged
    ''' compares only against C_HL_NAME_TXT_NORMAL, so any other entry selects mode 1.
    ''' </summary>
    Public Const C_HL_NAME_TXT_KOUSOKU As String = "高速"
    Public Const C_HL_NAME_TXT_NORMAL As String = "普通"
    ''' <summary>
    ''' Colours the on/off check box takes while highlighting is on; f_HighLight_Off puts back
    ''' ButtonGoUp's back colour and black.
    ''' </summary>
    Public ReadOnly C_COLOR_HL_BACK As Color = Color.Yellow
    Public ReadOnly C_COLOR_HL_FORE As Color = Color.Black
    ''' <summary>
    ''' EM_SETPARAFORMAT is WM_USER + 71, the rich edit message that applies paragraph formatting to
    ''' the current selection.
    ''' </summary>
    Private Const EM_SETPARAFORMAT As Integer = &H447
    ''' <summary>
    ''' lParam is ByRef, so the marshaller passes a pointer to the PARAFORMAT2 structure, which is
    ''' what EM_SETPARAFORMAT expects.
    ''' </summary>
    Private Declare Auto Function SendMessage Lib "user32.dll" (ByVal hWnd As IntPtr, ByVal msg As Integer, ByVal wParam As IntPtr, ByRef lParam As PARAFORMAT2) As IntPtr

    ''' <summary>
    ''' The clicked item's text must parse as an integer, because CInt throws on anything else. All
    ''' seven size checks are cleared first so that only the matching one ends up checked.
    ''' </summary>
    Private Sub FontSize_ToolStripMenuItem_DropDownItemClicked(ByVal sender As Object, ByVal e As System.Windows.Forms.ToolStripItemClickedEventArgs) Handles MenuT_FontSize_ToolStripMenuItem.DropDownItemClicked
        Font8_ToolStripMenuItem1.Checked = False : Font9_ToolStripMenuItem1.Checked = False
        Font10_ToolStripMenuItem1.Checked = False : Font11_ToolStripMenuItem1.Checked = False
        Font12_ToolStripMenuItem1.Checked = False : Font13_ToolStripMenuItem1.Checked = False
        Font14_ToolStripMenuItem1.Checked = False
        Dim aFontNEW As Font
        Dim iTXTSize As Integer = 8
        iTXTSize = CInt(e.ClickedItem.Text)
        iTxtFontSize = iTXTSize

        Select Case iTxtFontSize
            Case 8 : Font8_ToolStripMenuItem1.Checked = True
            Case 9 : Font9_ToolStripMenuItem1.Checked = True
            Case 10 : Font10_ToolStripMenuItem1.Checked = True
            Case 11 : Font11_ToolStripMenuItem1.Checked = True
            Case 12 : Font12_ToolStripMenuItem1.Checked = True
            Case 13 : Font13_ToolStripMenuItem1.Checked = True
            Case 14 : Font14_ToolStripMenuItem1.Checked = True
            ' A size outside 8 to 14 only shows the message: the font is still rebuilt at that
            ' size and no item stays checked.
            Case Else : MsgBox("エラーが発生しました:文字の大きさ", MsgBoxStyle.Critical + MsgBoxStyle.MsgBoxSetForeground)
        End Select

        ' Each box is reloaded from its stored RTF before the new font is applied, so the font
        ' change works on the saved text and not on whatever the highlight routines painted over
        ' it.
        RichTextBox1.Rtf = sRich1_Colored_Orginal
        RichTextBox2.Rtf = sRich2_Colored_Orginal
        RichTextBox3.Rtf = sRich3_Colored_Orginal

        aFontNEW = New Font(RichTextBox1.Font.FontFamily, iTXTSize, RichTextBox1.Font.Style)
        RichTextBox1.Font = aFontNEW '表示に使われ続けるフォントはDisposeしない
        aFontNEW = New Font(RichTextBox2.Font.FontFamily, iTXTSize, RichTextBox2.Font.Style)
        RichTextBox2.Font = aFontNEW
        aFontNEW = New Font(RichTextBox3.Font.FontFamily, iTXTSize, RichTextBox3.Font.Style)
        RichTextBox3.Font = aFontNEW

        ' Setting Font resets per-character formatting, so the Zenki and indent states are applied
        ' again to match their menu checks: an indent of 30 when checked, 0 when not.
        If MenuT_Zenki_ToolStripMenuItem1.Checked Then subTxtF_Zenki_On() Else subTxtF_Zenki_Off()
        If MenuT_Juuzoku_ToolStripMenuItem1.Checked = False Then
            subTxtF_Indent_Jyuuzoku(0)
        Else
            subTxtF_Indent_Jyuuzoku(30)
        End If

        ' The baseline is captured after reformatting but before the highlight routines run, so
        ' later restores start from the new font without their colouring.
        sRich1_Colored_Orginal = RichTextBox1.Rtf
        sRich2_Colored_Orginal = RichTextBox2.Rtf
        sRich3_Colored_Orginal = RichTextBox3.Rtf

        ' Highlight init, keyword highlighting and find reset run in this order after every
        ' baseline change; the line-spacing handler repeats the same sequence.
        subFindWord_HighLightInit()
        subKeyWord_HighLight()
        subFindWord_Reset()
    End Sub


    ''' <summary>
    ''' Maps the clicked text to the rule stored in iTxtLineSpace: 大 gives 2, 中 gives 1 and 小 gives
    ''' 0. Unknown text shows the error and falls back to 0 with 小 checked.
    ''' </summary>
    Private Sub LineMa_ToolStripMenuItem1_DropDownItemClicked(ByVal sender As Object, ByVal e As System.Windows.Forms.ToolStripItemClickedEventArgs) Handles MenuT_LineMa_ToolStripMenuItem1.DropDownItemClicked
        LineL_ToolStripMenuItem2.Checked = False : LineM_ToolStripMenuItem2.Checked = False
        LineS_ToolStripMenuItem2.Checked = False
        If e.ClickedItem.Text = "大" Then
            iTxtLineSpace = 2
            LineL_ToolStripMenuItem2.Checked = True
        ElseIf e.ClickedItem.Text = "中" Then
            iTxtLineSpace = 1
            LineM_ToolStripMenuItem2.Checked = True
        ElseIf e.ClickedItem.Text = "小" Then
            iTxtLineSpace = 0
            LineS_ToolStripMenuItem2.Checked = True
        Else
            MsgBox("エラーが発生しました:文字の大きさ", MsgBoxStyle.Critical + MsgBoxStyle.MsgBoxSetForeground)
            iTxtLineSpace = 0
            LineS_ToolStripMenuItem2.Checked = True
        End If

        ' Same restore, apply, save and rehighlight order as the font-size handler, so the stored
        ' RTF carries the new spacing without highlight colours.
        RichTextBox1.Rtf = sRich1_Colored_Orginal
        RichTextBox2.Rtf = sRich2_Colored_Orginal
        RichTextBox3.Rtf = sRich3_Colored_Orginal

        subTxt_LineSpace()

        sRich1_Colored_Orginal = RichTextBox1.Rtf
        sRich2_Colored_Orginal = RichTextBox2.Rtf
        sRich3_Colored_Orginal = RichTextBox3.Rtf

        subFindWord_HighLightInit()
        subKeyWord_HighLight()
        subFindWord_Reset()
    End Sub


    ''' <summary>
    ''' An empty RichTextBox1 ends the whole routine, so boxes 2 and 3 are then left unchanged even
    ''' if they hold text.
    ''' </summary>
    Private Sub subTxt_LineSpace()
        Dim aStr As String
        Dim aLineSpaceInfo As PARAFORMAT2

        If RichTextBox1.TextLength = 0 Then Exit Sub

        aLineSpaceInfo = New PARAFORMAT2
        aLineSpaceInfo.cbSize = Marshal.SizeOf(aLineSpaceInfo)
        ' 256 is the PFM_LINESPACING mask bit, so only the spacing fields are applied. Rules 0, 1
        ' and 2 mean single, one-and-a-half and double spacing, and the control ignores
        ' dyLineSpacing for them.
        aLineSpaceInfo.dwMask = 256
        aLineSpaceInfo.bLineSpacingRule = CByte(iTxtLineSpace)
        aLineSpaceInfo.dyLineSpacing = 400

        Dim iSelectOrg As Integer = RichTextBox1.SelectionStart
        Dim iLen As Integer
        ' When a box starts with TEXT_START and is longer than both markers together, only the
        ' text between them is selected. For example, with 3- and 2-character markers and 20
        ' characters of text, the selection is start 3, length 15.
        iLen = TEXT_START.Length + TEXT_FINAL.Length
        aStr = Mid(RichTextBox1.Text, 1, TEXT_START.Length)
        If RichTextBox1.TextLength > iLen AndAlso aStr = TEXT_START Then
            RichTextBox1.SelectionStart = TEXT_START.Length
            RichTextBox1.SelectionLength = RichTextBox1.TextLength - TEXT_START.Length - TEXT_FINAL.Length
        Else
            RichTextBox1.SelectAll()
        End If
        ' EM_SETPARAFORMAT formats the paragraphs touched by the current selection, which is why
        ' the selection must be set first.
        SendMessage(RichTextBox1.Handle, EM_SETPARAFORMAT, IntPtr.Zero, aLineSpaceInfo)
        ' Afterwards the selection is collapsed and the caret returned to its earlier start, so
        ' the user's view stays where it was.
        RichTextBox1.SelectionLength = 0 : RichTextBox1.SelectionStart = iSelectOrg : RichTextBox1.ScrollToCaret()

        ' Boxes 2 and 3 are only touched once their window handle exists, because reading Handle
        ' would otherwise create it.
        If RichTextBox2.IsHandleCreated AndAlso RichTextBox2.TextLength > 0 Then
            iSelectOrg = RichTextBox2.SelectionStart
            aStr = Mid(RichTextBox2.Text, 1, TEXT_START.Length)
            If RichTextBox2.TextLength > iLen AndAlso aStr = TEXT_START Then
                RichTextBox2.SelectionStart = TEXT_START.Length
                RichTextBox2.SelectionLength = RichTextBox2.TextLength - TEXT_START.Length - TEXT_FINAL.Length
            Else
                RichTextBox2.SelectAll()
            End If
            ' The structure is refilled with identical values before each send, so each box gets
            ' the same rule.
            aLineSpaceInfo.cbSize = Marshal.SizeOf(aLineSpaceInfo)
            aLineSpaceInfo.dwMask = 256
            aLineSpaceInfo.bLineSpacingRule = CByte(iTxtLineSpace)
            aLineSpaceInfo.dyLineSpacing = 400
            SendMessage(RichTextBox2.Handle, EM_SETPARAFORMAT, IntPtr.Zero, aLineSpaceInfo)
            RichTextBox2.SelectionLength = 0 : RichTextBox2.SelectionStart = iSelectOrg : RichTextBox2.ScrollToCaret()
        End If

        If RichTextBox3.IsHandleCreated AndAlso RichTextBox3.TextLength > 0 Then
            iSelectOrg = RichTextBox3.SelectionStart
            aStr = Mid(RichTextBox3.Text, 1, TEXT_START.Length)
            If RichTextBox3.TextLength > iLen AndAlso aStr = TEXT_START Then
                RichTextBox3.SelectionStart = TEXT_START.Length
                RichTextBox3.SelectionLength = RichTextBox3.TextLength - TEXT_START.Length - TEXT_FINAL.Length
            Else
                RichTextBox3.SelectAll()
            End If
            aLineSpaceInfo.cbSize = Marshal.SizeOf(aLineSpaceInfo)
            aLineSpaceInfo.dwMask = 256
            aLineSpaceInfo.bLineSpacingRule = CByte(iTxtLineSpace)
            aLineSpaceInfo.dyLineSpacing = 400
            SendMessage(RichTextBox3.Handle, EM_SETPARAFORMAT, IntPtr.Zero, aLineSpaceInfo)
            RichTextBox3.SelectionLength = 0 : RichTextBox3.SelectionStart = iSelectOrg : RichTextBox3.ScrollToCaret()
        End If
    End Sub


    Public Sub subTxt_Tuki()
        Dim iStart As Integer
        iStart = RichTextBox1.SelectionStart
        Call RichTextBox123_AutoSelect_Stop()

        RichTextBox1.ReadOnly = False
        Dim aRtf As String
        aRtf = RichTextBox1.Rtf
        aRtf = Replace(aRtf, "\'81\'97\'87\'87\'81\'6b", "\dn7 ")
        aRtf = Replace(aRtf, "\'81\'6c\'81\'97\'87\'87", "\dn0 ")
        aRtf = Replace(aRtf, "\'81\'97\'87\'85\'81\'6b", "\up7 ")
        aRtf = Replace(aRtf, "\'81\'6c\'81\'97\'87\'85", "\up0 ")
        ' Assigning Rtf replaces the whole content and moves the caret, so the start saved in
        ' iStart is put back after auto-select restarts.
        RichTextBox1.Rtf = aRtf
        RichTextBox1.ReadOnly = True

        Call RichTextBox123_AutoSelect_Restart()
        RichTextBox1.SelectionLength = 0 : RichTextBox1.SelectionStart = iStart
        RichTextBox3.ReadOnly = False

        ' RichTextBox3 goes through the same string replacements but keeps no caret position.
        aRtf = RichTextBox3.Rtf
        aRtf = Replace(aRtf, "\'81\'97\'87\'87\'81\'6b", "\dn7 ")
        aRtf = Replace(aRtf, "\'81\'6c\'81\'97\'87\'87", "\up0 ")
        aRtf = Replace(aRtf, "\'81\'97\'87\'85\'81\'6b", "\up7 ")
        aRtf = Replace(aRtf, "\'81\'6c\'81\'97\'87\'85", "\up0 ")
        RichTextBox3.Rtf = aRtf
        RichTextBox3.ReadOnly = True
    End Sub



    ''' <summary>
    ''' The keyword tables are parallel arrays indexed by aNo: word text, foreground colour and
    ''' background colour. The word text may hold several keywords separated by vbCrLf, as
    ''' subKeyWord_OnlyNormal_Set splits it that way.
    ''' </summary>
    Public Sub subKeyWord_Set(ByVal aNo As Integer, ByVal aWord As String, ByVal aFColor As Color, ByVal aBColor As Color)
        sTxtKW_Word(aNo) = aWord : sTxtKW_FColor(aNo) = aFColor : sTxtKW_BColor(aNo) = aBColor
    End Sub

    Public Sub subKeyWord_Get(ByVal aNo As Integer, ByRef aWord As String, ByRef aFColor As Color, ByRef aBColor As Color)
        aWord = sTxtKW_Word(aNo) : aFColor = sTxtKW_FColor(aNo) : aBColor = sTxtKW_BColor(aNo)
    End Sub

    Public Sub subKeyWord_FColorSet(ByVal aNo As Integer, ByVal aFColor As Color)
        sTxtKW_FColor(aNo) = aFColor
    End Sub

    Public Sub subKeyWord_BColorSet(ByVal aNo As Integer, ByVal aBColor As Color)
        sTxtKW_BColor(aNo) = aBColor
    End Sub

    Public Sub subKeyErase_Set(ByVal aNo As Integer, ByVal aWord As String)
        sTxtKE_Word(aNo) = aWord
    End Sub

    ''' <summary>
    ''' Erase entries store only a word, so the colours returned are RichTextBox1's own fore and
    ''' back colours.
    ''' </summary>
    Public Sub subKeyErase_Get(ByVal aNo As Integer, ByRef aWord As String, ByRef aFColor As Color, ByRef aBColor As Color)
        aWord = sTxtKE_Word(aNo) : aFColor = RichTextBox1.ForeColor : aBColor = RichTextBox1.BackColor
    End Sub

    ''' <summary>
    ''' Builds the Fast2 list of (word, group) pairs for keywords that clash with others. The first
    ''' pass compares each group 1 to 7 with every lower group, the second compares words inside the
    ''' same group, and the third adds every one-character word. Duplicates are then dropped and the
    ''' list is ordered by group number.
    ''' </summary>
    Public Sub subKeyWord_OnlyNormal_Set()

        Dim aStrLast As String = ""
        Dim iNOLast As Integer

        ' The arrays are always sized one slot beyond the count, so valid entries sit at indexes 0
        ' to count-1.
        sTxtKW_Fast2_Count = 0
        ReDim sTxtKW_Fast2_Word(sTxtKW_Fast2_Count)
        ReDim iTxtKW_Fast2_No(sTxtKW_Fast2_Count)

        Dim iNO1 As Integer
        For iNO1 = 1 To 7
            For iCount As Integer = 0 To iNO1 - 1
                Dim aStr1() As String = Split(sTxtKW_Word(iNO1), vbCrLf)
                Dim aStr2() As String = Split(sTxtKW_Word(iCount), vbCrLf)
                For iNO1Word As Integer = 0 To aStr1.Count - 1
                    aStr1(iNO1Word) = Trim(aStr1(iNO1Word))
                    For iNO2Word As Integer = 0 To aStr2.Count - 1
                        aStr2(iNO2Word) = Trim(aStr2(iNO2Word))

                        Dim iResult As Integer = 0
                        ' Result codes: -100 means an empty line and -10 an identical word, and
                        ' both add nothing. 1 adds only the higher-group word, while 2 adds both
                        ' words with their own groups.
                        If aStr1(iNO1Word) = "" Or aStr2(iNO2Word) = "" Then iResult = -100

                        If iResult = 0 Then
                            If aStr1(iNO1Word) = aStr2(iNO2Word) Then
                                iResult = -10
                            End If
                        End If

                        If iResult = 0 Then
                            ' Code 1 covers three cases: the higher-group word contains the lower
                            ' one, the end of the lower word matches the start of the higher one,
                            ' or the end of the higher word matches the start of the lower one.
                            If InStr(aStr1(iNO1Word), aStr2(iNO2Word)) > 0 Then
                                iResult = 1
                            End If
                        End If

                        If iResult = 0 Then
                            ' The lookup finds only the last occurrence of the first character.
                            ' For example, with word1 "abc" and word2 "xab", 'a' is found at 2,
                            ' the tail length is 3-2+1=2, which is less than 3, and "ab" equals
                            ' "ab", so the result is 1.
                            Dim iKanji As Integer = InStrRev(aStr2(iNO2Word), Mid(aStr1(iNO1Word), 1, 1))
                            If iKanji > 0 Then
                                If Len(aStr2(iNO2Word)) - iKanji + 1 < Len(aStr1(iNO1Word)) Then
                                    If Mid(aStr2(iNO2Word), iKanji) = Mid(aStr1(iNO1Word), 1, Len(aStr2(iNO2Word)) - iKanji + 1) Then
                                        iResult = 1 : End If
                                End If
                            End If
                        End If
                        If iResult = 0 Then
                            ' The lookup finds only the first occurrence of the last character.
                            ' For example, with word1 "abc" and word2 "cde", 'c' is found at 1,
                            ' which is less than 3, and Mid("cde",1,1) "c" equals Mid("abc",3,1)
                            ' "c", so the result is 1.
                            Dim iKanji As Integer = InStr(aStr2(iNO2Word), Mid(aStr1(iNO1Word), Len(aStr1(iNO1Word)), 1))
                            If iKanji > 0 Then
                                If iKanji < Len(aStr1(iNO1Word)) Then
                                    If Mid(aStr2(iNO2Word), 1, iKanji) = Mid(aStr1(iNO1Word), Len(aStr1(iNO1Word)) - iKanji + 1, iKanji) Then
                                        iResult = 1 : End If
                                End If
                            End If
                        End If

                        If iResult = 0 Then
                            ' Only reached when no overlap was found, so code 2 means the
                            ' lower-group word fully contains the higher-group word.
                            If InStr(aStr2(iNO2Word), aStr1(iNO1Word)) > 0 Then iResult = 2
                        End If

                        If iResult = 1 Then
                            sTxtKW_Fast2_Count += 1
                            ReDim Preserve sTxtKW_Fast2_Word(sTxtKW_Fast2_Count)
                            ReDim Preserve iTxtKW_Fast2_No(sTxtKW_Fast2_Count)
                            sTxtKW_Fast2_Word(sTxtKW_Fast2_Count - 1) = aStr1(iNO1Word)
                            iTxtKW_Fast2_No(sTxtKW_Fast2_Count - 1) = iNO1
                        ElseIf iResult = 2 Then
                            sTxtKW_Fast2_Count += 1
                            ReDim Preserve sTxtKW_Fast2_Word(sTxtKW_Fast2_Count)
                            ReDim Preserve iTxtKW_Fast2_No(sTxtKW_Fast2_Count)
                            sTxtKW_Fast2_Word(sTxtKW_Fast2_Count - 1) = aStr2(iNO2Word)
                            iTxtKW_Fast2_No(sTxtKW_Fast2_Count - 1) = iCount

                            sTxtKW_Fast2_Count += 1
                            ReDim Preserve sTxtKW_Fast2_Word(sTxtKW_Fast2_Count)
                            ReDim Preserve iTxtKW_Fast2_No(sTxtKW_Fast2_Count)
                            sTxtKW_Fast2_Word(sTxtKW_Fast2_Count - 1) = aStr1(iNO1Word)
                            iTxtKW_Fast2_No(sTxtKW_Fast2_Count - 1) = iNO1
                        End If
                    Next
                Next

            Next
        Next

        ' Within one group an identical pair gives code 2 rather than being skipped, so both
        ' copies are recorded under that group and the duplicate removal below reduces them to
        ' one.
        For iNO1 = 0 To 7
            Dim aStr1() As String = Split(sTxtKW_Word(iNO1), vbCrLf)
            Dim iNO1Word As Integer
            For iNO1Word = 0 To aStr1.Count - 1
                aStr1(iNO1Word) = Trim(aStr1(iNO1Word))
                Dim iNO2Word As Integer
                For iNO2Word = 0 To iNO1Word - 1
                    aStr1(iNO2Word) = Trim(aStr1(iNO2Word))
                    Dim iResult As Integer = 0
                    If aStr1(iNO1Word) = "" Or aStr1(iNO2Word) = "" Then iResult = -100
                    If iResult = 0 Then
                        If aStr1(iNO1Word) = aStr1(iNO2Word) Then
                            iResult = 2
                        End If
                    End If

                    If iResult = 0 Then
                        If InStr(aStr1(iNO1Word), aStr1(iNO2Word)) > 0 Then
                            iResult = 1
                        End If
                    End If

                    If iResult = 0 Then
                        Dim iKanji As Integer = InStrRev(aStr1(iNO2Word), Mid(aStr1(iNO1Word), 1, 1))
                        If iKanji > 0 Then
                            If Len(aStr1(iNO2Word)) - iKanji + 1 < Len(aStr1(iNO1Word)) Then
                                If Mid(aStr1(iNO2Word), iKanji) = Mid(aStr1(iNO1Word), 1, Len(aStr1(iNO2Word)) - iKanji + 1) Then
                                    iResult = 1 : End If
                            End If
                        End If
                    End If
                    If iResult = 0 Then
                        Dim iKanji As Integer = InStr(aStr1(iNO2Word), Mid(aStr1(iNO1Word), Len(aStr1(iNO1Word)), 1))
                        If iKanji > 0 Then
                            If iKanji < Len(aStr1(iNO1Word)) Then
                                If Mid(aStr1(iNO2Word), 1, iKanji) = Mid(aStr1(iNO1Word), Len(aStr1(iNO1Word)) - iKanji + 1, iKanji) Then
                                    iResult = 1 : End If
                            End If
                        End If
                    End If


                    If iResult = 0 Then
                        If InStr(aStr1(iNO2Word), aStr1(iNO1Word)) > 0 Then iResult = 2
                    End If

                    If iResult = 1 Then
                        sTxtKW_Fast2_Count += 1
                        ReDim Preserve sTxtKW_Fast2_Word(sTxtKW_Fast2_Count)
                        ReDim Preserve iTxtKW_Fast2_No(sTxtKW_Fast2_Count)
                        sTxtKW_Fast2_Word(sTxtKW_Fast2_Count - 1) = aStr1(iNO1Word)
                        iTxtKW_Fast2_No(sTxtKW_Fast2_Count - 1) = iNO1
                    ElseIf iResult = 2 Then
                        sTxtKW_Fast2_Count += 1
                        ReDim Preserve sTxtKW_Fast2_Word(sTxtKW_Fast2_Count)
                        ReDim Preserve iTxtKW_Fast2_No(sTxtKW_Fast2_Count)
                        sTxtKW_Fast2_Word(sTxtKW_Fast2_Count - 1) = aStr1(iNO1Word)
                        iTxtKW_Fast2_No(sTxtKW_Fast2_Count - 1) = iNO1

                        sTxtKW_Fast2_Count += 1
                        ReDim Preserve sTxtKW_Fast2_Word(sTxtKW_Fast2_Count)
                        ReDim Preserve iTxtKW_Fast2_No(sTxtKW_Fast2_Count)
                        sTxtKW_Fast2_Word(sTxtKW_Fast2_Count - 1) = aStr1(iNO2Word)
                        iTxtKW_Fast2_No(sTxtKW_Fast2_Count - 1) = iNO1
                    End If
                Next
            Next
        Next


        ' Any single-character keyword is listed whether or not it clashes with another word.
        For iNO1 = 0 To 7
            Dim aStr1() As String = Split(sTxtKW_Word(iNO1), vbCrLf)
            For iNO1Word As Integer = 0 To aStr1.Count - 1
                aStr1(iNO1Word) = Trim(aStr1(iNO1Word))

                Dim iResult As Integer = 0
                If aStr1(iNO1Word) = "" Then iResult = -100
                If Len(aStr1(iNO1Word)) = 1 Then iResult = 1

                If iResult = 1 Then
                    sTxtKW_Fast2_Count += 1
                    ReDim Preserve sTxtKW_Fast2_Word(sTxtKW_Fast2_Count)
                    ReDim Preserve iTxtKW_Fast2_No(sTxtKW_Fast2_Count)
                    sTxtKW_Fast2_Word(sTxtKW_Fast2_Count - 1) = aStr1(iNO1Word)
                    iTxtKW_Fast2_No(sTxtKW_Fast2_Count - 1) = iNO1
                End If
            Next
        Next

        sTxtKW_Fast3_Count = 0
        ReDim sTxtKW_Fast3_Word(sTxtKW_Fast3_Count)
        ReDim iTxtKW_Fast3_No(sTxtKW_Fast3_Count)

        ' aPP counts the entries that survive. An entry with a later twin of the same word and
        ' group is blanked and given group 99, and setting iNO2 to the last index ends its inner
        ' loop once a twin is found.
        Dim aPP As Integer = sTxtKW_Fast2_Count
        For iNO1 = 0 To sTxtKW_Fast2_Count - 2
            For iNO2 As Integer = iNO1 + 1 To sTxtKW_Fast2_Count - 1
                If sTxtKW_Fast2_Word(iNO1) = sTxtKW_Fast2_Word(iNO2) And _
                   iTxtKW_Fast2_No(iNO1) = iTxtKW_Fast2_No(iNO2) Then
                    sTxtKW_Fast2_Word(iNO1) = ""
                    iTxtKW_Fast2_No(iNO1) = 99
                    aPP -= 1
                    iNO2 = sTxtKW_Fast2_Count - 1
                End If
            Next
        Next

        ' This exchange sort orders entries by ascending group, pushing the group-99 blanks past
        ' every real group (0 to 7). It is not stable, so words within a group can change order.
        For iNO1 = 0 To sTxtKW_Fast2_Count - 2
            For iNO2 As Integer = iNO1 + 1 To sTxtKW_Fast2_Count - 1
                If iTxtKW_Fast2_No(iNO1) > iTxtKW_Fast2_No(iNO2) Then
                    aStrLast = sTxtKW_Fast2_Word(iNO1) : iNOLast = iTxtKW_Fast2_No(iNO1)
                    sTxtKW_Fast2_Word(iNO1) = sTxtKW_Fast2_Word(iNO2) : iTxtKW_Fast2_No(iNO1) = iTxtKW_Fast2_No(iNO2)
                    sTxtKW_Fast2_Word(iNO2) = aStrLast : iTxtKW_Fast2_No(iNO2) = iNOLast
                End If
            Next
        Next

        ' Cutting the size to aPP drops the blanks that the sort moved to the end, which leaves
        ' aPP+1 slots in line with the one-spare-slot rule.
        sTxtKW_Fast2_Count = aPP
        ReDim Preserve sTxtKW_Fast2_Word(sTxtKW_Fast2_Count)
        ReDim Preserve iTxtKW_Fast2_No(sTxtKW_Fast2_Count)
    End Sub


    ''' <summary>
    ''' Turning highlighting off clears the colours, has Form7Marker redraw its marks and stores the
    ''' result. Turning it on sets the flag and colours, then highlights the keywords. Focus goes
    ''' back afterwards in both cases.
    ''' </summary>
    Private Sub CheckBoxHLightOnOff_CheckedChanged()
        If CheckBoxHLightOnOff.Checked = False Then
            Call f_HighLight_Off()

            My.Forms.Form7Marker.subDrawAllMark()
            Call subStoreRich1Colored2Mark()
        Else
            bHighlightOn = True
            CheckBoxHLightOnOff.BackColor = C_COLOR_HL_BACK
            CheckBoxHLightOnOff.ForeColor = C_COLOR_HL_FORE
            Call subKeyWord_HighLight()
        End If
        Call Set_PreFocus()
    End Sub

    Public Sub f_HighLight_Off()
        bHighlightOn = False
        CheckBoxHLightOnOff.BackColor = ButtonGoUp.BackColor
        CheckBoxHLightOnOff.ForeColor = Color.Black

        Call subKeyWord_ClearHighLight()
    End Sub

    Private Sub ComboBoxHLightMode_SelectedValueChanged()
        If ComboBoxHLightMode.SelectedItem = C_HL_NAME_TXT_NORMAL Then
            iTxt_ModeHighlight = 0
        Else
            iTxt_ModeHighlight = 1
        End If
        If CheckBoxHLightOnOff.Checked AndAlso iMainMode1 = STATE20_Watch Then
            Call subKeyWord_HighLight()
        End If
    End Sub

    ''' <summary>
    ''' Whatever the highlight routines set is removed by giving the marked region (or the whole
    ''' text) each box's default fore and back colours. The caret start is restored but any
    ''' selection length is lost.
    ''' </summary>
    Public Sub subKeyWord_ClearHighLight()
        Dim iSPos As Integer
        For Each aRich As RichTextBox In New RichTextBox() {RichTextBox1, RichTextBox2, RichTextBox3}
            iSPos = aRich.SelectionStart
            Dim iLen As Integer
            iLen = TEXT_START.Length + TEXT_FINAL.Length
            If aRich.TextLength > iLen AndAlso _
              Mid(aRich.Text, 1, TEXT_START.Length) = TEXT_START Then
                aRich.SelectionStart = TEXT_START.Length
                aRich.SelectionLength = aRich.TextLength - TEXT_START.Length - TEXT_FINAL.Length
            Else
                aRich.SelectAll()
            End If
            aRich.SelectionColor = aRich.ForeColor
            aRich.SelectionBackColor = aRich.BackColor
            aRich.SelectionLength = 0 : aRich.SelectionStart = iSPos
        Next
    End Sub

End Class
