' Handles keyboard navigation for the picture pane, moves focus between panes, and provides string
' and sort-order helpers, all sharing the form's module-level picture state. The key handler reads
' and updates the current index iPicWideNum, the paging values iPicThumCount and iPicThumPage and
' the mode iModePicWideThum, then hands redrawing to subPic_SetPic, subPic_DrawRect and
' subPic_Scroll. fc_GetInnerString records its match position in iFindString, which
' fc_GetInnerStringStart returns, so the two are called in that order. fc_SetShosiJun and
' fc_GetShosiJun store and return the sort-order array and its count.
Partial Public Class Form1
    Inherits System.Windows.Forms.Form

#Region "旧版全局变量＆参数"

#Region "Pic用"
    ''' <summary>
    ''' Base height used by F12 scrolling: each press moves by iBaseSizeH + 2 + 14 pixels, which is
    ''' 116 with the default of 100.
    ''' </summary>
    Dim iBaseSizeH As Integer = 100
    Dim sCurPicFile As String
    Dim sCurPicSort As String
    ''' <summary>
    ''' Mode read by the key handler: 0 and 1 select different key behavior and Enter toggles
    ''' between them; any other value ignores all keys.
    ''' </summary>
    Dim iModePicWideThum As Integer
    ''' <summary>
    ''' Zero-based index of the current picture; the left and right keys keep it within 0 to
    ''' iPicCount - 1.
    ''' </summary>
    Friend iPicWideNum As Integer
    Dim iPicCount As Integer
    ''' <summary>
    ''' Rotation step per picture index, cycled through 0 to 3 by F9, so it needs an element for
    ''' every index iPicWideNum can take.
    ''' </summary>
    Dim iPicRot() As Byte
    Friend iPicThumCount As Integer
    Dim iPicThumPage As Integer
    ''' <summary>
    ''' First and last picture index on the current thumbnail page and pictures per row, used to
    ''' move up and down by rows.
    ''' </summary>
    Dim iPicThumStart, iPicThumLast, iPicRowCount As Integer
    Dim sList_ColJun() As String
    Dim sList_ColJunCount As Integer
#End Region

    ''' <summary>
    ''' Position where fc_GetInnerString found its start keyword, or 0 when not found.
    ''' </summary>
    Dim iFindString As Integer

#End Region

#Region "旧版Form可操作项目代码"

#Region "按键消息"

    Private Const VK_LEFT As Integer = &H25
    Private Const VK_RIGHT As Integer = &H27
    Private Const VK_UP As Integer = &H26

    ''' <summary>
    ''' With aKeyDummy True an arrow key runs even if it is not physically down; otherwise
    ''' GetAsyncKeyState must report the key still held, and the handler then loops until it is
    ''' released.
    ''' </summary>
    Private Sub subCntr_Key_PictureBox1_KeyDown(ByVal aKeyCode As Integer, ByVal aKeyModify As Integer, ByVal aKeyDummy As Boolean)
        '********************************************************************************
        '機能          : PictureBox1_KeyDown(キーダウンイベント)
        '戻り値        :
        '機能説明      : PictureBox1でのキーダウンイベント
        '                PictureBox1でファイル表示時、キー操作実行
        '備考          :
        '********************************************************************************
        Dim ii As Integer, iii As Integer

        ' In VB, comparing a string with Nothing is also true for an empty string, so both cases
        ' return with no action.
        If sCurPicFile = Nothing Then
            Exit Sub
        End If
        If iModePicWideThum = 0 Then
            'サムネイル表示モードでのキー動作
            ii = 0
            Select Case aKeyCode
                Case VK_UP, VK_LEFT, VK_RIGHT, Keys.Down
                    If aKeyCode = VK_UP Then
                        iii = VK_UP
                    ElseIf aKeyCode = Keys.Down Then
                        iii = Keys.Down
                    ElseIf aKeyCode = VK_RIGHT Then
                        iii = VK_RIGHT
                    ElseIf aKeyCode = VK_LEFT Then
                        iii = VK_LEFT
                    Else
                        iii = VK_UP
                    End If
                    If aKeyDummy = True OrElse (GetAsyncKeyState(iii) And &H8000) <> 0 Then
                        'キーが離されていない場合処理を実行
                        ii = iPicWideNum
                        ' Left and right move by one, clamped at both ends; up and down keep the
                        ' index but still redraw.
                        If aKeyCode = VK_LEFT Then
                            '左キー時の操作
                            If (iPicWideNum - 1) >= 0 Then
                                ii = iPicWideNum - 1
                            End If
                        ElseIf aKeyCode = VK_RIGHT Then
                            '右キー時の操作
                            If (iPicWideNum + 1) < iPicCount Then
                                ii = iPicWideNum + 1
                            End If
                        End If
                        iPicWideNum = ii
                        If iPicThumCount = 0 Then
                            Call subPic_SetPic(sCurPicFile, sCurPicSort, False, False)
                        Else
                            PictureBox1.Location = New Point(0, 0)
                            ' Int gives the page of the new index: with 20 per page, index 20 is
                            ' page 1, so leaving page 0 passes True to redraw another page.
                            If Int(ii / iPicThumCount) = iPicThumPage Then
                                Call subPic_SetPic(sCurPicFile, sCurPicSort, False, False)
                            Else
                                Call subPic_SetPic(sCurPicFile, sCurPicSort, False, True)
                            End If
                        End If
                        'キーを離すまで待つ
                        Do While (GetAsyncKeyState(iii) <> 0)
                        Loop
                    End If
                Case Keys.Enter
                    iModePicWideThum = 1
                    Call subPic_SetPic(sCurPicFile, sCurPicSort, False, False)
                Case Keys.F9
                    If (aKeyModify And Keys.Shift) <> Keys.Shift Then
                        ' Shift+F9 steps backwards; adding 4 keeps the value non-negative, because
                        ' Mod keeps the sign in VB: from 0 it gives (0 - 1 + 4) Mod 4 = 3.
                        iPicRot(iPicWideNum) = (iPicRot(iPicWideNum) + 1) Mod 4
                    Else
                        iPicRot(iPicWideNum) = (iPicRot(iPicWideNum) - 1 + 4) Mod 4
                    End If
                    Call subPic_SetPic(sCurPicFile, sCurPicSort, False, False)
                Case Keys.F10
                    If (aKeyModify And Keys.Shift) <> Keys.Shift Then
                        Call subPic_FindText(1)
                    Else
                        DialogFindWord.Button2.PerformClick()
                    End If
                Case Keys.F12
                    ' AutoScrollPosition reads back negative offsets but is set with positive
                    ' ones, hence the 0 - Y before adding or subtracting the step.
                    If (aKeyModify And Keys.Shift) <> Keys.Shift Then
                        '下スクロール
                        SplitContainer3.Panel2.AutoScrollPosition = New Point(SplitContainer3.Panel2.AutoScrollPosition.X, 0 - SplitContainer3.Panel2.AutoScrollPosition.Y + (iBaseSizeH + 2 + 14))
                    Else
                        '上スクロール
                        SplitContainer3.Panel2.AutoScrollPosition = New Point(SplitContainer3.Panel2.AutoScrollPosition.X, 0 - SplitContainer3.Panel2.AutoScrollPosition.Y - (iBaseSizeH + 2 + 14))
                    End If
            End Select
        ElseIf iModePicWideThum = 1 Then
            'サムネイルモードでのキー動作
            iii = 0
            Select Case aKeyCode
                Case VK_LEFT, VK_RIGHT, VK_UP, Keys.Down
                    ' Start from the current index so a move that would leave the range keeps the
                    ' selection where it is.
                    iii = iPicWideNum
                    If aKeyCode = VK_LEFT Then
                        '左キー時の操作
                        If (iPicWideNum - 1) >= 0 Then
                            iii = iPicWideNum - 1
                        End If
                    ElseIf aKeyCode = VK_RIGHT Then
                        '右キー時の操作
                        If (iPicWideNum + 1) < iPicCount Then
                            iii = iPicWideNum + 1
                        End If
                    ElseIf aKeyCode = VK_UP Then
                        ' Up moves one row back, then snaps to one before the page's first index:
                        ' start 20, current 22, five per row gives 17, which becomes 19 on the
                        ' previous page. With iPicRowCount 0, up does nothing.
                        If iPicRowCount > 0 Then
                            If (iPicWideNum - iPicRowCount) >= 0 Then
                                iii = iPicWideNum - iPicRowCount
                            End If
                            '↓2010.10.25v141
                            If iPicThumStart > iii Then
                                iii = iPicThumStart - 1
                            End If
                            '↑2010.10.25v141
                        End If
                    ElseIf aKeyCode = Keys.Down Then
                        ' Down moves one row forward unless that passes iPicCount, then snaps to
                        ' one after the page's last index so the move lands on the next page.
                        If iPicRowCount > 0 Then
                            If (iPicWideNum + iPicRowCount) < iPicCount Then
                                iii = iPicWideNum + iPicRowCount
                            End If
                            '↓2010.10.25v141
                            If iPicThumLast < iii Then
                                iii = iPicThumLast + 1
                            End If
                            '↑2010.10.25v141
                        End If

                    End If
                    ' Staying on the same page only moves the highlight and scrolls; crossing a
                    ' page stores the index and redraws with the page-change flag.
                    If iPicThumCount = 0 Then
                        Call subPic_DrawRect(iii)
                        Call subPic_Scroll(iii)
                    ElseIf Int(iii / iPicThumCount) = iPicThumPage Then
                        Call subPic_DrawRect(iii)
                        Call subPic_Scroll(iii)
                    Else
                        ' Only this path updates iPicWideNum before redrawing.
                        iPicWideNum = iii
                        Call subPic_SetPic(sCurPicFile, sCurPicSort, False, True)
                    End If
                Case Keys.Enter
                    iModePicWideThum = 0
                    Call subPic_SetPic(sCurPicFile, sCurPicSort, False, False)
                Case Keys.F10
                    If (aKeyModify And Keys.Shift) <> Keys.Shift Then
                        Call subPic_FindText(1)
                    End If
                Case Keys.F12
                    If (aKeyModify And Keys.Shift) <> Keys.Shift Then
                        '下スクロール
                        SplitContainer3.Panel2.AutoScrollPosition = New Point(SplitContainer3.Panel2.AutoScrollPosition.X, 0 - SplitContainer3.Panel2.AutoScrollPosition.Y + (iBaseSizeH + 2 + 14))
                    Else
                        '上スクロール
                        SplitContainer3.Panel2.AutoScrollPosition = New Point(SplitContainer3.Panel2.AutoScrollPosition.X, 0 - SplitContainer3.Panel2.AutoScrollPosition.Y - (iBaseSizeH + 2 + 14))
                    End If
            End Select
        End If
LABEL_PictureBox1_KeyDown_EXIT:

    End Sub

    ''' <summary>
    ''' 0 focuses the grid, 1 the text or left browser pane, 2 the picture or right browser pane;
    ''' other values show an error box.
    ''' </summary>
    Sub subCntr_SetFocus(ByVal iFocusPart As Integer)
        If iFocusPart = 0 Then
            'ページリスト→DataGrid1
            Me.DataGridView1.Focus()
        ElseIf iFocusPart = 1 Then
            'コメントorWeb1へ
            If Me.TabControl1Text.Visible = True Then
                ' The rich text box matching the selected tab gets focus; if the selected tab is
                ' none of the three, focus does not move.
                If Me.TabControl1Text.SelectedTab Is Me.TabPage1 Then
                    Me.RichTextBox1.Focus()
                ElseIf Me.TabControl1Text.SelectedTab Is Me.TabPage2 Then
                    Me.RichTextBox2.Focus()
                ElseIf Me.TabControl1Text.SelectedTab Is Me.TabPage3 Then
                    Me.RichTextBox3.Focus()
                End If
            Else
                Me.WebBrowserLeft.Focus()
            End If
        ElseIf iFocusPart = 2 Then
            If Me.PictureBox1.Visible = True Then
                Me.PictureBox1.Focus()
            Else
                Me.WebBrowserRight.Focus()
            End If
        Else
            MsgBox("エラーが発生しました(subCntr_SetFocus)", MsgBoxStyle.Critical Or MsgBoxStyle.MsgBoxSetForeground)
        End If
    End Sub
#End Region

#Region "文字操作"
    ''' <summary>
    ''' Returns the text between the first aKeyWord1 and the next aKeyWord2 after it: for
    ''' "abc[x]def" with "[" and "]" it returns "x". If aKeyWord1 is absent it returns an empty
    ''' string.
    ''' </summary>
    Function fc_GetInnerString(ByVal aData As String, ByVal aKeyWord1 As String, ByVal aKeyWord2 As String) As String
        Dim ls_tmp, ls_Data As String
        Dim ii, iPos As Integer
        '内部の文字列を取得する
        'aData：検索対象の文字列
        '　aKeyWord1にマッチした文字列の終端より、aKeyWord2にマッチする文字列の先頭までの文字列を返す。
        '　aKeyWord1、２が入れ替わっている場合は、空文字列を返す。
        'aKeyWord1：検索開始位置キーワード
        'aKeyWord2：検索終了キーワード
        ls_Data = ""
        ' Only the keywords are converted from CRLF to LF, so they match data that already uses LF
        ' line endings.
        aKeyWord1 = Replace(aKeyWord1, vbCrLf, vbLf)
        aKeyWord2 = Replace(aKeyWord2, vbCrLf, vbLf)
        '開始キーワードの検索
        ii = InStr(aData, aKeyWord1)
        If ii <> 0 Then
            '開始キーワード後の文字列を一時格納
            ls_tmp = Mid(aData, ii + Len(aKeyWord1))
            '終了キーワードの検索
            iPos = InStr(ls_tmp, aKeyWord2)
            If iPos = 0 Then
                ' When aKeyWord2 does not follow, the length reaches the end: for "abc[xdef", ii
                ' is 4 and iPos is (8 - 5 + 1) + 1 = 5, so Mid returns "xdef".
                iPos = (Len(aData) - (ii + Len(aKeyWord1)) + 1) + 1
            End If

            ls_Data = Mid(aData, ii + Len(aKeyWord1), iPos - 1)
        End If
        fc_GetInnerString = ls_Data
        '文字列検索開始位置を保存
        iFindString = ii
    End Function

    ''' <summary>
    ''' Meaningful only after fc_GetInnerString, whose latest call sets the value returned.
    ''' </summary>
    Function fc_GetInnerStringStart() As Integer
        '文字列検索位置をコールした関数に返す
        fc_GetInnerStringStart = iFindString
    End Function

    ''' <summary>
    ''' Removes the span from aKeyWord1 through the next aKeyWord2: for "abc[x]def" with "[" and "]"
    ''' it returns "abcdef". Without aKeyWord1 the input comes back unchanged.
    ''' </summary>
    Function fc_GetOuterString(ByVal aData As String, ByVal aKeyWord1 As String, ByVal aKeyWord2 As String) As String
        Dim ls_Data As String
        Dim ii, iPos As Integer
        '外部の文字列を取得する
        'aData：検索対象の文字列
        '　aKeyWord1にマッチした文字列の終端から、先頭までの文字列と
        '　aKeyWord2にマッチした文字列の終端から、先頭までの文字列をつなげた文字列を返す。
        '　両者がマッチしない場合はaDataと同値の文字列を返す。
        '  両者を繋げた文字列に、検索用キーワード干渉が発生する場合があるので注意
        'aKeyWord1：検索開始位置キーワード
        'aKeyWord2：検索終了キーワード
        ls_Data = ""
        aKeyWord1 = Replace(aKeyWord1, vbCrLf, vbLf)
        aKeyWord2 = Replace(aKeyWord2, vbCrLf, vbLf)
        '開始キーワードの検索
        ii = InStr(aData, aKeyWord1)
        If ii = 0 Then
            ls_Data = aData
        Else
            ' iPos is relative to the text after aKeyWord1, so the tail starts at ii +
            ' Len(aKeyWord1) + iPos + Len(aKeyWord2) - 1: 4 + 1 + 2 + 1 - 1 = 7, "def".
            iPos = InStr(Mid(aData, ii + Len(aKeyWord1)), aKeyWord2)
            '終了キーワードの検索
            If ii > 1 Then
                ls_Data = Mid(aData, 1, ii - 1)
            End If
            ' If aKeyWord2 is not found after the start keyword, only the text before aKeyWord1 is
            ' kept.
            If iPos > 0 Then
                ls_Data = ls_Data & Mid(aData, ii + Len(aKeyWord1) + iPos + Len(aKeyWord2) - 1)
            End If
        End If
        fc_GetOuterString = ls_Data
    End Function
#End Region

#Region "その他"
    'ファイル、フォルダ関連処理
    Function fc_GetShosiJun(ByRef aJun() As String) As Integer
        'ソート順データの読み込み
        'aJun():取得したソート順データが格納される
        '戻り値：取得したソートデータの数
        ReDim aJun(sList_ColJunCount)
        ' Array assignment hands the caller the stored array itself, so changes to aJun also
        ' change sList_ColJun.
        aJun = sList_ColJun
        fc_GetShosiJun = sList_ColJunCount
    End Function

    ''' <summary>
    ''' aJun must have at least one element, since And evaluates aJun(0) even when aCount is above
    ''' 1.
    ''' </summary>
    Function fc_SetShosiJun(ByRef aJun() As String, ByVal aCount As Integer) As Integer
        'ソート順データの書き込み
        'aJun():設定するソート順データ
        '戻り値：設定したソートデータの数
        If aCount <= 1 And aJun(0) = "" Then
            ' A single empty entry is stored with a count of zero, so readers see no sort order.
            aCount = 0
        End If
        ReDim sList_ColJun(aCount)
        sList_ColJun = aJun
        sList_ColJunCount = aCount
        fc_SetShosiJun = sList_ColJunCount
    End Function


#End Region

#End Region

End Class
