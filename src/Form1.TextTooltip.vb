' Runs the text pane of Form1. It enables menu items for the selected text tab and widens
' selections in the three rich text boxes to take in neighbouring reference characters and digits.
' It also shows a tooltip when the right mouse button is held down. A right press on RichTextBox1
' starts TimerMouse. Once the button has been held past 700 ms, the tick handler moves the caret
' and calls subTxt_ToolTip_Start. That method cuts the paragraph or line around the caret into
' short lines, stores the text and size in the shared tip fields, then sizes, places and shows one
' reused FormTip. Releasing the button outside that window hides it again.
Imports Microsoft.Win32
Imports Microsoft.VisualBasic.FileIO.FileSystem
Imports Microsoft.VisualBasic
Imports System
Imports System.Text                    'StringBuilderを使うため
Imports System.Text.RegularExpressions 'Regexを使うため
Imports System.Runtime.InteropServices
Imports System.Drawing
Imports System.Drawing.Imaging
Imports System.Windows.Forms

Partial Public Class Form1
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Tooltip text for the marking menu item. It is set when the first tab is active;
    ''' C_TIPS_MARKING2 replaces it on the other two tabs.
    ''' </summary>
    Public Const C_TIPS_MARKING1 As String = "選択範囲にマーキングします。"
    Public Const C_TIPS_MARKING2 As String = "マーキングは全文タブでのみ使用できます。"
    ''' <summary>
    ''' Rich edit message codes for reading and writing language options. NoRichTextChange uses them
    ''' as a read-modify-write pair.
    ''' </summary>
    Private Const EM_SETLANGOPTIONS As Integer = &H478
    Private Const EM_GETLANGOPTIONS As Integer = &H479
    ''' <summary>
    ''' SendMessage declared under a second name with an Integer lParam, so plain numbers can be
    ''' passed. The PARAFORMAT2 call further down goes through a separate SendMessage instead.
    ''' </summary>
    Private Declare Auto Function SendMessage2 Lib "user32.dll" Alias "SendMessage" (ByVal hWnd As IntPtr, ByVal msg As Integer, ByVal wParam As Integer, ByVal lParam As Integer) As Integer
    ''' <summary>
    ''' The one tooltip window. It is created lazily in subTxt_ToolTip_Start and only hidden
    ''' afterwards, never recreated, so it must not be touched before bToolTipCreated is True.
    ''' </summary>
    Public fFormTip As FormTip
    ''' <summary>
    ''' True while fFormTip is visible. subTxt_ToolTip_Stop checks it so that Hide is called only on
    ''' a window that was shown.
    ''' </summary>
    Public bToolTipShown As Boolean
    Public sToolTipText As String
    ''' <summary>
    ''' Length in characters of the longest tooltip line, capped at 400. It drives the tooltip
    ''' width.
    ''' </summary>
    Public iTipMaxStr As Integer
    ''' <summary>
    ''' Number of tooltip lines, counting the closing separator line. It drives the tooltip height.
    ''' </summary>
    Public iTipLineAll As Integer
    ''' <summary>
    ''' Line spacing rule handed to subTxt_Tip_LineSpace each time the tooltip is shown.
    ''' </summary>
    Public iTipLineSpace As Integer
    ''' <summary>
    ''' Milliseconds the right button has been held, summed from TimerMouse ticks.
    ''' </summary>
    Public iTimerCount As Integer
    ''' <summary>
    ''' Client coordinates of the last right press in RichTextBox1. The timer later turns this point
    ''' into a caret position.
    ''' </summary>
    Public pMousePoint As Point
    ''' <summary>
    ''' Re-entry guard for the auto-select handler. It is cleared while that handler changes the
    ''' selection itself.
    ''' </summary>
    Public bRichTextBox123_AutoSelect_Act As Boolean = True


    ''' <summary>
    ''' Menu items are enabled per tab: index 0 is the only tab where marking is allowed, and
    ''' indexes 1 and 2 also turn off the MenuT2 section items. Any other index leaves the menus as
    ''' they are.
    ''' </summary>
    Private Sub TabControl1_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles TabControl1Text.SelectedIndexChanged
        'ハイライト及びマーキングの使用可否制御

        '「要約」「詳細」切替
        If sender.selectedIndex = 0 Then
            '▼ハイライト有効
            MenuT_CopyMono_ToolStripMenuItem.Enabled = True
            MenuT_CopyAll_ToolStripMenuItem.Enabled = True
            ToolStripMenuItem2.Enabled = True
            MenuT_ハイライト編集ToolStripMenuItem.Enabled = True
            '▼マーキング有効
            MenuT_マーキング編集ToolStripMenuItem.Enabled = True
            ' Restores the explanatory tooltip, because switching to tab 1 or 2 overwrote it with
            ' C_TIPS_MARKING2.
            MenuT_マーキング編集ToolStripMenuItem.ToolTipText = C_TIPS_MARKING1
            MenuT_Net_ToolStripMenuItem.Enabled = True
            MenuT_FindWord_ToolStripMenuItem.Enabled = True
            '▼TIPSに非表示の可能性もある為、最後に処理させること（他サブルーチンから呼ばれる為、非表示制御を上書きしてしまう事がある）
            subSetJumper()
        ElseIf sender.selectedIndex = 1 Then
            '▼ハイライト有効
            MenuT_CopyMono_ToolStripMenuItem.Enabled = True
            MenuT_CopyAll_ToolStripMenuItem.Enabled = True
            ToolStripMenuItem2.Enabled = True
            MenuT_ハイライト編集ToolStripMenuItem.Enabled = True
            '▼マーキング無効
            MenuT_マーキング編集ToolStripMenuItem.Enabled = False
            MenuT_マーキング編集ToolStripMenuItem.ToolTipText = C_TIPS_MARKING2
            MenuT2_請求の範囲ToolStripMenuItem.Enabled = False
            MenuT2_詳細な説明ToolStripMenuItem.Enabled = False
            MenuT2_解決しようとする課題ToolStripMenuItem.Enabled = False
            MenuT2_実施の形態ToolStripMenuItem.Enabled = False
            MenuT2_効果ToolStripMenuItem.Enabled = False
            MenuT2_図面の簡単な説明ToolStripMenuItem.Enabled = False
            MenuT2_補正書ToolStripMenuItem.Enabled = False
            MenuT_Net_ToolStripMenuItem.Enabled = True
            MenuT_FindWord_ToolStripMenuItem.Enabled = True
        ElseIf sender.selectedIndex = 2 Then
            '▼ハイライト有効
            MenuT_CopyMono_ToolStripMenuItem.Enabled = True
            MenuT_CopyAll_ToolStripMenuItem.Enabled = True
            ToolStripMenuItem2.Enabled = True
            MenuT_ハイライト編集ToolStripMenuItem.Enabled = True
            '▼マーキング無効
            MenuT_マーキング編集ToolStripMenuItem.Enabled = False
            MenuT_マーキング編集ToolStripMenuItem.ToolTipText = C_TIPS_MARKING2
            MenuT2_請求の範囲ToolStripMenuItem.Enabled = False
            MenuT2_詳細な説明ToolStripMenuItem.Enabled = False
            MenuT2_解決しようとする課題ToolStripMenuItem.Enabled = False
            MenuT2_実施の形態ToolStripMenuItem.Enabled = False
            MenuT2_効果ToolStripMenuItem.Enabled = False
            MenuT2_図面の簡単な説明ToolStripMenuItem.Enabled = False
            MenuT2_補正書ToolStripMenuItem.Enabled = False
            MenuT_Net_ToolStripMenuItem.Enabled = True
            MenuT_FindWord_ToolStripMenuItem.Enabled = True
        End If


        'タブコントロールのサイズ設定

        '「要約」「詳細」切替
        If sender.selectedIndex = 0 Then
        ElseIf sender.selectedIndex = 1 Then
            ' Boxes 2 and 3 are fitted to the tab control minus fixed margins every time their tab
            ' is chosen. Tab 0 gets no resize here.
            RichTextBox2.Width = TabControl1Text.Width - 8
            RichTextBox2.Height = TabControl1Text.Height - 28
        ElseIf sender.selectedIndex = 2 Then
            RichTextBox3.Width = TabControl1Text.Width - 8
            RichTextBox3.Height = TabControl1Text.Height - 28
        End If
    End Sub

    'RichTextBox文字列選択時のオートセレクト機能用のフラグ処理
    Public Sub RichTextBox123_AutoSelect_Stop()
        ' Stop and Restart only flip the shared flag. Every selection change made while it is
        ' False is ignored by RichTextBox123_SelectionChanged.
        bRichTextBox123_AutoSelect_Act = False
    End Sub
    Public Sub RichTextBox123_AutoSelect_Restart()
        bRichTextBox123_AutoSelect_Act = True
    End Sub

    ''' <summary>
    ''' Grows the selection one character at a time while the neighbouring character is a digit, a
    ''' hyphen or one of the listed kanji, so a partial pick becomes a whole reference. It runs only
    ''' in the STATE20_Watch mode with auto selection on. Example: in "本図12を", selecting "1" (start
    ''' 2, length 1) first takes "図" on the left, which gives start 1. Because start 1 is not
    ''' greater than 1, the left side is then no longer checked, so the next pass takes "2" on the
    ''' right. The following pass finds "を" and stops, leaving "図12".
    ''' </summary>
    Private Sub RichTextBox123_SelectionChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles _
    RichTextBox1.SelectionChanged, RichTextBox2.SelectionChanged, RichTextBox3.SelectionChanged
        '簡易オートセレクトチェック
        If (iMainMode1 <> STATE20_Watch) Then Exit Sub
        If (bAutoSelection = False) Then Exit Sub
        If (bRichTextBox123_AutoSelect_Act = False) Then Exit Sub
        '確認作業モード時には作動しない
        If (bTxtSel = False) Then Exit Sub

        ' The box is picked by control name. An unknown sender falls back to RichTextBox1 after an
        ' error message.
        Dim workRichTextBox As RichTextBox
        Dim workSelStart As Integer
        Dim workStr2 As String
        Dim workStr3 As String
        If sender.Name = "RichTextBox1" Then
            workRichTextBox = RichTextBox1
        ElseIf sender.Name = "RichTextBox2" Then
            workRichTextBox = RichTextBox2
        ElseIf sender.Name = "RichTextBox3" Then
            workRichTextBox = RichTextBox3
        Else
            workRichTextBox = RichTextBox1
            MsgBox("ERROR:RichTextBox-SelectWords")
        End If

        '対象テキストボックスのオートセレクト処理
        RichTextBox123_AutoSelect_Stop()
        ' Setting SelectionStart and SelectionLength below raises SelectionChanged again. Stopping
        ' auto-select first keeps those nested events from expanding the selection themselves.
        ' LIST_COL_FT caps the number of one-character steps.
        For workSelStart = 0 To LIST_COL_FT '終端
            '文末の一文字を取得する
            If (workRichTextBox.SelectionStart + workRichTextBox.SelectionLength) < workRichTextBox.TextLength Then
                ' Mid is 1-based, so start+length+1 reads the character just after the selection.
                ' The check above keeps it from reading past the end of the text.
                workStr3 = Mid(workRichTextBox.Text, workRichTextBox.SelectionStart + workRichTextBox.SelectionLength + 1, 1)
            Else
                workStr3 = ""
            End If
            ' Mid(text, SelectionStart, 1) reads the character just before the selection. A start
            ' of 0 or 1 leaves the left side unchecked.
            If workRichTextBox.SelectionStart > 1 Then
                '文頭の一文字を取得する
                workStr2 = Mid(workRichTextBox.Text, workRichTextBox.SelectionStart, 1)
            Else
                workStr2 = ""
            End If

            '文字単語拡張処理
            '[文頭]
            If workStr2 = "図" Or workStr2 = "数" Or workStr2 = "式" Or workStr2 = "化" Or _
            workStr2 = "特" Or workStr2 = "許" Or workStr2 = "開" Or workStr2 = "願" Or _
            workStr2 = "実" Or workStr2 = "用" Or workStr2 = "新" Or workStr2 = "案" Or _
            workStr2 = "用" Or workStr2 = "案" Or workStr2 = "公" Or workStr2 = "表" Or workStr2 = "昭" Or workStr2 = "平" Or workStr2 = "画" Or _
            workStr2 = "－" Or workStr2 = "-" Then
                '一文字拡張
                workRichTextBox.SelectionStart = workRichTextBox.SelectionStart - 1
                ' Only one side grows per pass. The left character wins, and the right side is
                ' looked at only when the left one does not match.
                workRichTextBox.SelectionLength = workRichTextBox.SelectionLength + 1
            ElseIf Char.IsNumber(workStr2) Then
                '一文字拡張
                workRichTextBox.SelectionStart = workRichTextBox.SelectionStart - 1
                workRichTextBox.SelectionLength = workRichTextBox.SelectionLength + 1
            '[文末]
            ElseIf workStr3 = "図" Or workStr3 = "数" Or workStr3 = "式" Or workStr3 = "特" Or _
            workStr3 = "許" Or workStr3 = "開" Or workStr3 = "願" Or workStr3 = "実" Or workStr3 = "用" Or _
            workStr3 = "新" Or workStr3 = "案" Or workStr3 = "用" Or workStr3 = "案" Or workStr3 = "公" Or workStr3 = "表" Or workStr3 = "平" Or workStr3 = "昭" Or _
            workStr3 = "－" Or workStr3 = "-" Then
                '一文字拡張
                workRichTextBox.SelectionLength = workRichTextBox.SelectionLength + 1
            ElseIf Char.IsNumber(workStr3) Then
                '一文字拡張
                workRichTextBox.SelectionLength = workRichTextBox.SelectionLength + 1
            Else
                'ループ終端
                workSelStart = STATE20_Watch
            End If
        Next
        ' Auto-select is turned back on only after the loop. This handler's own changes therefore
        ' never trigger a second expansion.
        RichTextBox123_AutoSelect_Restart()

    End Sub

    '門番
    Private Sub RichTextBox1_HandleCreated(ByVal sender As Object, ByVal e As System.EventArgs) Handles RichTextBox1.HandleCreated
        '［右クリック］時にテキストマークされる挙動を改めることが出来ない為、オートセレクト機能を強制的に無効化する
        RichTextBox1.AutoWordSelection = False
    End Sub
    ''' <summary>
    ''' Copies RichTextBox1's font into a new Font only if box 1 already has a handle. Otherwise
    ''' nothing here runs, including turning off AutoWordSelection.
    ''' </summary>
    Private Sub RichTextBox2_HandleCreated(ByVal sender As Object, ByVal e As System.EventArgs) Handles RichTextBox2.HandleCreated
        If RichTextBox1.IsHandleCreated = True Then
            Dim RichTextBoxDef As New Font(RichTextBox1.Font.FontFamily, RichTextBox1.Font.Size, RichTextBox1.Font.Style)
            RichTextBox2.Font = RichTextBoxDef '表示に使われ続けるフォントはDisposeしない
            '行間の幅を制御する
            subTxt_LineSpace()
            '［右クリック］時にテキストマークされる挙動を改めることが出来ない為、オートセレクト機能を強制的に無効化する
            RichTextBox2.AutoWordSelection = False
        End If
    End Sub
    Private Sub RichTextBox3_HandleCreated(ByVal sender As Object, ByVal e As System.EventArgs) Handles RichTextBox3.HandleCreated
        If RichTextBox1.IsHandleCreated = True Then
            Dim RichTextBoxDef As New Font(RichTextBox1.Font.FontFamily, RichTextBox1.Font.Size, RichTextBox1.Font.Style)
            RichTextBox3.Font = RichTextBoxDef '表示に使われ続けるフォントはDisposeしない
            '行間の幅を制御する
            subTxt_LineSpace()
            '［右クリック］時にテキストマークされる挙動を改めることが出来ない為、オートセレクト機能を強制的に無効化する
            RichTextBox3.AutoWordSelection = False
        End If
    End Sub


    'リッチテキスト編集（マーキングを吹き飛ばす）
    Private Sub NoRichTextChange(ByVal RichTextBoxCtrl As RichTextBox)
        ' Reads the current language options, clears only bit &H80 and writes the rest back
        ' unchanged.
        Dim dwOpt As UInteger
        dwOpt = SendMessage2(RichTextBoxCtrl.Handle, EM_GETLANGOPTIONS, 0, 0)
        'フォントの自動切替(&H80)を解除する
        dwOpt = dwOpt And (Not &H80UL)
        ' dwOpt is UInteger while SendMessage2 takes Integer, so the value is converted as it is
        ' passed.
        SendMessage2(RichTextBoxCtrl.Handle, EM_SETLANGOPTIONS, 0, dwOpt)
    End Sub

    ''' <summary>
    ''' Makes an RTF fragment for aText by wrapping it in the TEXT_START and TEXT_FINAL marker
    ''' strings inside the work box and reading its Rtf. It then cuts away everything up to the end
    ''' of the first start marker and from the last final marker on. That leaves only the body,
    ''' without the document header or closing brace.
    ''' </summary>
    Function FcTxt_RtfTextCore(ByVal aText As String) As String
        Dim workRtfText As String = ""
        Dim workLen As Integer
        '文字をタグ付きに変換し、Rtf化する
        RichTextBoxWorkHLight.Text = TEXT_START & aText & TEXT_FINAL
        workRtfText = RichTextBoxWorkHLight.Rtf
        '先頭ダミー文字列を除去
        workLen = workRtfText.IndexOf(TEXT_START)
        ' IndexOf is 0-based and Mid is 1-based, so idx + Len(marker) + 1 starts at the first
        ' character after the marker. A marker missing or found at index 0 or 1 counts as failure.
        If workLen > 1 Then
            workRtfText = Mid(workRtfText, workLen + Len(TEXT_START) + 1)
        Else
            ' After a first failure, "[ERROR-1]" holds no final marker either. The second stage
            ' then also fails, so the result becomes "[ERROR-2]" after two messages.
            workRtfText = "[ERROR-1]"
            MsgBox("テキスト→Rtf変換エラーがあります(1)", MsgBoxStyle.Critical)
        End If
        '終端ダミー文字列を除去
        workLen = workRtfText.LastIndexOf(TEXT_FINAL)
        If workLen > 1 Then
            ' Mid(text, 1, idx) keeps exactly the characters before the final marker.
            workRtfText = Mid(workRtfText, 1, workLen)
        Else
            workRtfText = "[ERROR-2]"
            MsgBox("テキスト→Rtf変換エラーがあります(2)", MsgBoxStyle.Critical)
        End If

        FcTxt_RtfTextCore = workRtfText
    End Function

    ''' <summary>
    ''' Builds and shows the tooltip for the caret position in RichTextBox1. It finds the enclosing
    ''' segment, breaks it into short lines, and measures those lines into iTipMaxStr and
    ''' iTipLineAll. It then sizes and places fFormTip next to the cursor.
    ''' </summary>
    Public Sub subTxt_ToolTip_Start()
        Dim workTxt As String   '解析用文字列バッファ
        Dim workTipText As String
        Dim workPosiEnd As Integer     '解析打ち切り位置
        Dim workLenZenkaku As Integer   '検索開始位置
        Dim workLenAll As Integer       '区切り位置
        Dim workPosi As Integer
        Dim workPosiTop As Integer
        Dim workPosiEndLine As Integer
        Dim workLines As Integer    '行数
        Dim workLineSpa As Integer
        Dim workStr As String

        '対象のテキストを抽出し、解析準備
        workTxt = RichTextBox1.Text

        '解析用ポインタの初期化
        workPosi = RichTextBox1.SelectionStart


        '行の解析ルーチン '請求の範囲等は異なる結果となる
        workLenZenkaku = 0
        workPosiTop = 0
        workPosiEndLine = 0
        workLenAll = 0
        workStr = ""
        ' A text with a "【０００１】" heading after index 0 is split at 【 headings, and any other text
        ' at line feeds. In both loops the first delimiter found is skipped as a boundary because
        ' workLenZenkaku is still 0.
        If workTxt.IndexOf("【０００１】", 0) > 0 Then
            '【】見出しを使用した分割処理の場合（段落番号のある文章）
            Do
                ' Each pass finds the next 【 after the previous one. workPosiTop keeps the last
                ' heading before the caret, and the first heading at or after the caret ends the
                ' segment.
                workLenAll = workTxt.IndexOf("【", workLenZenkaku)
                If workLenZenkaku <> 0 Then
                    If workLenAll < 0 Then
                        ' No heading is left, so the segment runs from the last heading before the
                        ' caret to the end of the text.
                        workPosiEndLine = workPosiTop
                        workPosiEnd = workTxt.Length
                        Exit Do
                    ElseIf workTxt.Substring(workLenAll, Len("【図")) = "【図" Then
                        '図・化学式・表の見出しでは区切らない
                    ElseIf workTxt.Substring(workLenAll, Len("【化")) = "【化" Then
                    ElseIf workTxt.Substring(workLenAll, Len("【表")) = "【表" Then
                    ElseIf workLenAll >= workPosi Then
                        workPosiEndLine = workPosiTop
                        workPosiEnd = workLenAll
                        Exit Do
                    Else
                        workPosiTop = workLenAll
                    End If
                End If
                workLenZenkaku = workLenAll + 1
            Loop
            workStr = ""


        Else

            '改行を使用した分割処理の場合
            Do
                ' Example: for "AB\nCD\nEF" with the caret at 4, the line feed at 2 is skipped on
                ' the first pass. The one at 5 is at or after the caret, so the segment is 0 to 5,
                ' giving "AB\nCD". With the caret at 6, workPosiTop becomes 5 and no later line
                ' feed exists, so the segment is "\nEF".
                workLenAll = workTxt.IndexOf(vbLf, workLenZenkaku)
                ' A text with no line feed at all is one line, ended on the first pass.
                If workLenZenkaku <> 0 Or workLenAll < 0 Then
                    If workLenAll < 0 Then
                        workPosiEndLine = workPosiTop
                        workPosiEnd = workTxt.Length
                        Exit Do
                    ElseIf workLenAll >= workPosi Then
                        workPosiEndLine = workPosiTop
                        workPosiEnd = workLenAll
                        Exit Do
                    Else
                        workPosiTop = workLenAll
                    End If
                End If
                workLenZenkaku = workLenAll + 1
            Loop

        End If


        'ツールチップ内容とする行を解析し文字列として取得する
        workTipText = workTxt.Substring(workPosiEndLine, workPosiEnd - workPosiEndLine)


        '行内の解析と改行挿入
        workTipText = workTipText.Replace(vbLf, vbCrLf)
        '文章区切り文字（読点、句点、セミコロン、コンマ）
        workTipText = workTipText.Replace("、", "、" & vbCrLf)
        workTipText = workTipText.Replace("。", "。" & vbCrLf)
        workTipText = workTipText.Replace(";", ";" & vbCrLf)
        workTipText = workTipText.Replace(",", "," & vbCrLf)
        '単語区切り文字（コロン、カッコ、セミコロン、ハイフン）
        If bTipSplitColon Then
            workTipText = workTipText.Replace("：", "：" & vbCrLf)
        End If
        If bTipSplitKakko Then
            workTipText = workTipText.Replace("［", "［" & vbCrLf)
            workTipText = workTipText.Replace("］", "］" & vbCrLf)
        End If
        If bTipSplitSemiC Then
            workTipText = workTipText.Replace("；", "；" & vbCrLf)
        End If
        If bTipSplitHyphn Then
            workTipText = workTipText.Replace("－", "－" & vbCrLf)
            workTipText = workTipText.Replace("‐", "‐" & vbCrLf)
        End If


        'ツールチップテキストの行数と、最大長さを取得する
        workLines = 1
        workPosiTop = 0
        iTipMaxStr = 0
        Do
            workPosiEndLine = workTipText.IndexOf(vbLf, workPosiTop)
            If workPosiEndLine < 0 Then
                ' An empty or single-line text without any LF keeps one line, and its whole length
                ' becomes the maximum.
                If workPosiTop = 0 Then '一行しかない場合
                    workLines = 1
                    iTipMaxStr = workTipText.Length
                ElseIf workTipText.Substring(workTipText.Length - 1, 1) = vbLf Then
                    Exit Do
                Else
                    If iTipMaxStr < (workTipText.Length - workPosiTop + 1) Then
                        iTipMaxStr = workTipText.Length - workPosiTop + 1
                    End If
                    workLines += 1
                    workTipText = workTipText & vbCrLf
                End If
                Exit Do
            Else
                If iTipMaxStr < (workPosiEndLine - workPosiTop + 1) Then
                    iTipMaxStr = workPosiEndLine - workPosiTop + 1
                End If
            End If
            workPosiTop = workPosiEndLine + 1
            workLines += 1
        Loop

        ' Caps the width measure at 400 characters. The actual window width is clamped again later
        ' against the space to the right of the cursor.
        If iTipMaxStr > 400 Then
            iTipMaxStr = 400
        End If


        '終端区切り文字
        workTipText &= "=================================="

        ' Counts the separator line appended just above.
        workLines += 1


        '変数格納 -----------------------------------------------------------------------
        sToolTipText = workTipText
        iTipLineAll = workLines


        'ツールチップウィンドウにテキストを設定
        If bToolTipCreated = False Then
            bToolTipCreated = True
            fFormTip = New FormTip
            fFormTip.Owner = Me
        End If
        fFormTip.RichTextBox1.Text = sToolTipText
        '再選択を行なわないと、右クリックメニューから選択されたフォントやスタイルが上書きされてしまう
        fFormTip.RichTextBox1.Select(0, 0)
        '列幅、行高さの設定
        fFormTip.Width = iTipMaxStr * (13.5) + 40
        ' Width is 13.5 pixels per character plus 40, so 5 characters give 107.5 + 40, which
        ' becomes 148. Height uses LIST_COL_REGDAY pixels per line plus 70, limited to
        ' RichTextBox1's height.
        fFormTip.Height = iTipLineAll * LIST_COL_REGDAY + 70
        If fFormTip.Height > RichTextBox1.Height Then
            fFormTip.Height = RichTextBox1.Height
        End If
        ' Keeps the tooltip inside the form: width is limited to the distance from the cursor to
        ' the form's right edge, less 30.
        If fFormTip.Width > (Me.Width - RichTextBox1.PointToClient(Cursor.Position).X) Then
            fFormTip.Width = (Me.Width - RichTextBox1.PointToClient(Cursor.Position).X) - 30
        End If

        ' workStr is always empty at this point, so the status label is cleared.
        fFormTip.ToolStripStatusLabel1.Text = workStr
        '行間の幅を制御する
        subTxt_Tip_LineSpace(iTipLineSpace)

        '文字・行レイアウト
        If bTipSplitColon Then
            fFormTip.Itemコロン.Checked = True
        Else
            fFormTip.Itemコロン.Checked = False
        End If
        If bTipSplitKakko Then
            fFormTip.Itemカッコ.Checked = True
        Else
            fFormTip.Itemカッコ.Checked = False
        End If
        If bTipSplitSemiC Then
            fFormTip.Itemセミコロン.Checked = True
        Else
            fFormTip.Itemセミコロン.Checked = False
        End If
        If bTipSplitHyphn Then
            fFormTip.Itemハイフン.Checked = True
        Else
            fFormTip.Itemハイフン.Checked = False
        End If

        '実際のツールチップ表示
        fFormTip.StartPosition = FormStartPosition.Manual
        ' Centres the tooltip vertically on the cursor, then shifts it so it stays between the
        ' screen top and bottom of RichTextBox1.
        workLineSpa = Cursor.Position.Y - fFormTip.Height / 2
        If workLineSpa < (RichTextBox1.PointToScreen(New Point(0, 0))).Y Then
            workLineSpa = (RichTextBox1.PointToScreen(New Point(0, 0))).Y
        ElseIf (workLineSpa + fFormTip.Height) > (RichTextBox1.PointToScreen(New Point(0, RichTextBox1.Height))).Y Then
            workLineSpa = (RichTextBox1.PointToScreen(New Point(0, RichTextBox1.Height))).Y - fFormTip.Height
        End If
        ' Places the window 5 pixels right of the cursor. Manual start position makes Show respect
        ' this location.
        fFormTip.Location = New Point(Cursor.Position.X + 5, workLineSpa)

        bToolTipShown = True
        fFormTip.Show()
    End Sub

    ''' <summary>
    ''' Hides but keeps the window, so the next subTxt_ToolTip_Start reuses it.
    ''' </summary>
    Public Sub subTxt_ToolTip_Stop()
        If bToolTipCreated = True And bToolTipShown = True Then
            bToolTipShown = False
            fFormTip.Hide()
        End If
    End Sub

    'RichTextBox行間幅の制御
    Sub subTxt_Tip_LineSpace(ByVal iSpace As Integer)
        If fFormTip.RichTextBox1.TextLength = 0 Then Exit Sub

        Dim old As Integer
        Dim PF As PARAFORMAT2 = Nothing

        PF.cbSize = Marshal.SizeOf(PF)
        ' 256 is the PFM_LINESPACING mask, so only line spacing is changed. dyLineSpacing counts
        ' only for rules 3 to 5.
        PF.dwMask = 256 'PFM_LINESPACING
        PF.bLineSpacingRule = iSpace 'スペーシングを指定する　１行間隔 = 0; 1.5行間隔 = 1; 2行間隔 = 2; 行間隔を設定 = 3; 行間隔を設定(文字高さ倍) = 4; 指定された行間の乗数 = 5
        PF.dyLineSpacing = 400 '40pt

        ' The caret is saved before reselecting so it can be put back once the formatting message
        ' has been sent.
        old = fFormTip.RichTextBox1.SelectionStart
        If fFormTip.RichTextBox1.TextLength > (TEXT_START.Length + TEXT_FINAL.Length) AndAlso Mid(fFormTip.RichTextBox1.Text, 1, TEXT_START.Length) = TEXT_START Then
            fFormTip.RichTextBox1.SelectionStart = TEXT_START.Length
            fFormTip.RichTextBox1.SelectionLength = fFormTip.RichTextBox1.TextLength - TEXT_START.Length - TEXT_FINAL.Length
        Else
            fFormTip.RichTextBox1.SelectAll() '全選択
        End If
        ' EM_SETPARAFORMAT acts on the paragraphs of the current selection, so the text must be
        ' selected first.
        SendMessage(fFormTip.RichTextBox1.Handle, EM_SETPARAFORMAT, 0, PF)
        fFormTip.RichTextBox1.SelectionLength = 0
        fFormTip.RichTextBox1.SelectionStart = old

        '先頭にスクロール
        fFormTip.RichTextBox1.ScrollToCaret()
    End Sub

    ''' <summary>
    ''' On a right press, records the point and, if tooltips are enabled, restarts TimerMouse at 100
    ''' ms with a zero count.
    ''' </summary>
    Private Sub RichTextBox1_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles RichTextBox1.MouseDown
        If bOptTipDisp Then
            If (System.Windows.Forms.Control.MouseButtons And MouseButtons.Right) = MouseButtons.Right Then
                pMousePoint = e.Location
                TimerMouse.Stop()
                TimerMouse.Interval = 100
                TimerMouse.Start()
                iTimerCount = 0
            End If
        Else
            If (System.Windows.Forms.Control.MouseButtons And MouseButtons.Right) = MouseButtons.Right Then
                pMousePoint = e.Location
            End If
        End If

        ' Puts the normal context menu back on each press, because a shown tooltip swapped it for
        ' ContextMenuEmpty.
        RichTextBox1.ContextMenuStrip = ContextMenuTxt
    End Sub

    ''' <summary>
    ''' Each 100 ms tick adds to iTimerCount. Releasing the button stops everything, and the tooltip
    ''' starts on the tick where the count passes 700, which is the eighth tick at 800 ms. Interval
    ''' 1 serves as the idle marker: a tick at that interval only stops the timer.
    ''' </summary>
    Private Sub TimerMouse_Tick(ByVal sender As Object, ByVal e As System.EventArgs) Handles TimerMouse.Tick
        If TimerMouse.Interval > 1 Then
            iTimerCount += TimerMouse.Interval
            If (System.Windows.Forms.Control.MouseButtons And MouseButtons.Right) <> MouseButtons.Right Then
                TimerMouse.Stop()
                TimerMouse.Interval = 1
                iTimerCount = 0
            ElseIf iTimerCount > 700 Then
                TimerMouse.Stop()
                TimerMouse.Interval = 1
                iTimerCount = 0

                ' Moves the caret to the character under the press point. subTxt_ToolTip_Start
                ' reads SelectionStart to find its segment.
                RichTextBox1.Select(RichTextBox1.GetCharIndexFromPosition(pMousePoint), 0)

                ' The empty menu keeps the release of this right button from opening the text menu
                ' over the tooltip.
                RichTextBox1.ContextMenuStrip = ContextMenuEmpty

                subTxt_ToolTip_Start()
            End If
        Else
            TimerMouse.Stop()
            TimerMouse.Interval = 1
            iTimerCount = 0
        End If
    End Sub

    '門番
    Private Sub RichTextBox1_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles RichTextBox1.MouseUp
        ' Releasing over the tooltip window keeps it open; any other release hides it.
        If bToolTipCreated = False Then Exit Sub

        If fFormTip.Bounds.Contains(System.Windows.Forms.Cursor.Position) Then
            Exit Sub
        End If
        subTxt_ToolTip_Stop()
    End Sub

    ''' <summary>
    ''' Holds one document's text: abstract, detail and claims. Claim and ClaimNum are parallel
    ''' arrays sized together by SetClaimCount.
    ''' </summary>
    Structure StText
        Dim Abs As String
        Dim Detail As String
        Dim ClaimCount As Integer
        Dim Claim() As String
        Dim ClaimNum() As String
        Dim ClaimUsIntro As String

        ''' <summary>
        ''' ReDim(-1) gives zero-length arrays rather than Nothing, so code can read Length without
        ''' a null check.
        ''' </summary>
        Sub Clear()
            Abs = ""
            Detail = ""
            ClaimCount = 0
            ReDim Claim(-1)
            ReDim ClaimNum(-1)
        End Sub
        Sub SetClaimCount(ByVal aCnt As Integer)
            ClaimCount = aCnt
            ' ReDim to aCnt - 1 gives exactly aCnt elements, empty for 0, and throws away any
            ' existing contents.
            ReDim Claim(aCnt - 1)
            ReDim ClaimNum(aCnt - 1)
        End Sub
    End Structure

    ''' <summary>
    ''' Bibliographic fields of one document. Each counted list is a count field plus one or two
    ''' arrays that the matching Set method sizes together.
    ''' </summary>
    Structure StShosi
        Dim PatDay As String        '発行日
        Dim GazNo As String         '公開番号
        Dim TitleOne As String      '標題：和文(最初の一つのみ)
        Dim TitleAll As String      '標題：和文
        Dim Sort As String          '書誌情報の種類
        Dim Lang As String          '言語
        Dim Owner As String         '出願人
        Dim Own2 As String          '出願人＋国
        Dim Inventor As String      '発明者
        Dim FamilyID As String      'ファミリーID
        Dim FamilyPN As String      'ファミリー文献番号（2012.06.07 ■UpDate　ファミリー文献追加）
        Dim PriPriCnt As String      '優先権主張件数
        Dim PriPriPN() As String     '優先権書誌事項　優先権主張番号
        Dim PriUsPreApCnt As String  '優先権(00C)　多国籍件数
        Dim PriUsPreApPN() As String '優先権(00C)　出願番号
        Dim PriUsPreApPD() As String '優先権(00C)　出願日
        Dim PriUsCont1ParentPN As String '優先権(00C11)　継続1元出願番号
        Dim PriUsCont1ParentPD As String '優先権(00C11)　継続1元出願日
        Dim PriUsCont1ChildPN As String  '優先権(00C11)　継続1現出願番号
        Dim PriUsCont1ChildPD As String  '優先権(00C11)　継続1現出願日
        Dim PriUsCont2ParentPN As String '優先権(00C11)　継続2元出願番号
        Dim PriUsCont2ParentPD As String '優先権(00C11)　継続2元出願日
        Dim PriUsCont2ChildPN As String  '優先権(00C11)　継続2現出願番号
        Dim PriUsCont2ChildPD As String  '優先権(00C11)　継続2現出願日
        Dim PriDivParentPN As String '優先権(00C2)　分割元出願番号
        Dim PriDivParentPD As String '優先権(00C2)　分割元出願日
        Dim PriDivChildPN As String  ' 優先権(00C2)　分割現出願番号
        Dim PriDivChildPD As String  '優先権(00C2)　分割現出願日
        Dim PriElse As String       '優先権情報のその他部分ＵＲＬ,特許庁HP(不使用の場合が多い)
        Dim NoShu As String         '出願番号：１件目
        Dim NoKou As String         '公開番号：１件目,拒絶査定(61)については海外文献番号
        Dim NoKKou As String        '公開番号：１件目,拒絶査定(61)については海外文献番号
        Dim NoTou As String         '登録番号：１件目
        Dim NoWShu As String        '出願番号：PCT出願(86)
        Dim NoWKou As String        '公開番号：国際(87)
        Dim DayShu As String        '出願日  ：１件目
        Dim DayKou As String        '公開日  ：１件目,拒絶査定(61)については海外発行日
        Dim DayKKou As String       '公開日  ：１件目,拒絶査定(61)については海外発行日
        Dim DayTou As String        '登録日  ：１件目
        Dim DayWShu As String       '出願日  ：PCT出願(86)
        Dim DayWKou As String       '公開日  ：PCT出願(87)
        Dim IPC As String
        Dim CPC As String
        Dim FI_Name As String       'FI名
        Dim FI_Code As String       'FIコード名（F-Termの頭記号を分離したもの）
        Dim Examiner1 As String     '審査官　主査
        Dim Examiner2 As String     '審査官　副査・助手
        Dim Agent As String         '代理人
        Dim TermExtent As String    '調査対象期間はどこまでか
        Dim RefCitePCnt As Integer      'パテントファミリー文献　件数
        Dim RefCitePPN() As String  'パテントファミリー文献._パテントファミリー文献番号 (2012.04.27 引継ぎ)
        Dim RefCitePPD() As String  '公開日（和暦のまま）   (2012.04.27 未引継ぎ)
        Dim RefCiteDCnt As Integer      '参照文献　非特許
        Dim RefCiteDoc() As String   '文献名等（フルセンテンス型) (2012.06.12 未使用)
        Dim RefCitingCnt As Integer     '被引用　件数
        Dim RefCitingPN() As String '被引用文献番号
        Dim RefCitingPD() As String     '被引用文献日

        Sub Clear()
            GazNo = ""
            PatDay = ""
            TitleOne = ""
            TitleAll = ""
            Sort = ""
            Lang = ""
            Owner = ""
            Own2 = ""
            Inventor = ""
            FamilyID = ""
            FamilyPN = ""
            ' PriPriCnt and PriUsPreApCnt are String fields, so assigning 0 stores "0".
            PriPriCnt = 0
            ReDim PriPriPN(-1)
            PriUsPreApCnt = 0
            ReDim PriUsPreApPN(-1)
            ReDim PriUsPreApPD(-1)
            PriUsCont1ParentPN = ""
            PriUsCont1ParentPD = ""
            PriUsCont1ChildPN = ""
            PriUsCont1ChildPD = ""
            PriUsCont2ParentPN = ""
            PriUsCont2ParentPD = ""
            PriUsCont2ChildPN = ""
            PriUsCont2ChildPD = ""
            PriDivParentPN = ""
            PriDivParentPD = ""
            PriDivChildPN = ""
            PriDivChildPD = ""
            PriElse = ""

            NoShu = ""
            NoKou = ""
            NoKKou = ""
            NoTou = ""
            NoWShu = ""
            NoWKou = ""
            DayShu = ""
            DayKou = ""
            DayKKou = ""
            DayTou = ""
            DayWShu = ""
            DayWKou = ""
            IPC = ""
            CPC = ""
            FI_Name = ""
            FI_Code = ""
            Examiner1 = ""
            Examiner2 = ""
            Agent = ""
            TermExtent = ""
            RefCitePCnt = 0
            ReDim RefCitePPN(-1)
            ReDim RefCitePPD(-1)
            RefCiteDCnt = 0
            ReDim RefCiteDoc(-1)
            RefCitingCnt = 0
            ReDim RefCitingPN(-1)
            ReDim RefCitingPD(-1)
        End Sub
        ''' <summary>
        ''' Each Set method stores the count and reallocates its arrays to that many elements,
        ''' discarding earlier entries. Counts are set before the arrays are filled.
        ''' </summary>
        Sub SetPriPriCnt(ByVal aCnt As Integer)
            PriPriCnt = aCnt
            ReDim PriPriPN(aCnt - 1)
        End Sub
        Sub SetPriUsPreApCnt(ByVal aCnt As Integer)
            PriUsPreApCnt = aCnt
            ReDim PriUsPreApPN(aCnt - 1)
            ReDim PriUsPreApPD(aCnt - 1)
        End Sub
        Sub SetRefCitePCnt(ByVal aCnt As Integer)
            RefCitePCnt = aCnt
            ReDim RefCitePPN(aCnt - 1)
            ReDim RefCitePPD(aCnt - 1)
        End Sub
        Sub SetRefCiteDCnt(ByVal aCnt As Integer)
            RefCiteDCnt = aCnt
            ReDim RefCiteDoc(aCnt - 1)
        End Sub
        Sub SetRefCitingCnt(ByVal aCnt As Integer)
            RefCitingCnt = aCnt
            ReDim RefCitingPN(aCnt - 1)
            ReDim RefCitingPD(aCnt - 1)
        End Sub
    End Structure

    ''' <summary>
    ''' Source file metadata. Clear sets every field to an empty string.
    ''' </summary>
    Structure StFileInfo
        Dim SiteName As String
        Dim Http As String
        Dim MakeDate As String
        Dim SiteDate As String
        Dim Producer As String
        Dim Version As String
        Dim GxmlType As String

        Sub Clear()
            SiteName = ""
            Http = ""
            MakeDate = ""
            SiteDate = ""
            Producer = ""
            Version = ""
            GxmlType = ""
        End Sub
    End Structure

    ''' <summary>
    ''' One row of summary data for a document. Clear empties every public string field.
    ''' </summary>
    Structure BiographData
        Dim Title As String       '番号
        Dim Applicant As String   '出願人
        Dim AppDay As String      '出願日
        Dim AppNo As String       '出願番号
        Dim RegNo As String       '登録番号
        '-----------------------------------
        Dim PubNo As String       '公開番号
        Dim PubDay As String      '公開発行日
        Dim Ipc As String         'IPC
        Dim Fi As String          'FI
        Dim Ft As String          'FT
        Dim fm_err As String      'status
        Dim fm_dat As String      'fm_dat
        Dim fm_jp As String       'JP_XML
        Dim fm_el As String       'EL_XML
        Private m_Age As Integer  '経過年数（年単位の数値のみ／登録失効は含まないので100年以上のものもある）
        Sub Clear()
            Title = ""
            Applicant = ""
            AppDay = ""
            AppNo = ""
            RegNo = ""
            '-------------------
            PubNo = ""
            PubDay = ""
            Ipc = ""
            Fi = ""
            Ft = ""
            fm_err = ""
            fm_dat = ""
            fm_jp = ""
            fm_el = ""
        End Sub
    End Structure

End Class
