' Turns a gazette XML string into the form's text fields and runs the right-click menu of the
' three text tabs (RichTextBox1–3, picked through TabControl1Text). subTxt_GxmlToEco fills the
' sTxtPat_* fields, passing free text through fc_ConvGxmlToText. ContextMenuTxt_SetEnable sets
' item availability by file kind, while subSetJumper probes RichTextBox1 via fEnableJump so that
' only headings actually present are offered to subFindJump. The display toggles in the drop-down
' handler share the sRich*_Colored_Orginal RTF snapshots: each restores the boxes from them,
' changes the text, saves new snapshots and reapplies highlighting. Copy-all and the
' background-colour step both leave out a TEXT_START header and TEXT_FINAL trailer.
Imports System.Xml

Partial Public Class Form1
    Inherits System.Windows.Forms.Form

    ' 見出し語は【を除く(subFindJump が語の手前5文字から【を探し、【】の中を選択する)
    Private sJump1() As String = {"請求の範囲】"}
    ''' <summary>
    ''' Candidates are tried in array order and the first one found wins, so the bare "詳細な説明】",
    ''' which also occurs inside the two longer forms, sits last as the fallback.
    ''' </summary>
    Private sJump2() As String = {"発明の詳細な説明】", "考案の詳細な説明】", "詳細な説明】"}
    Private sJump3() As String = {"発明が解決しようとする課題】", "考案が解決しようとする課題】"}
    Private sJump4() As String = {"発明を実施するための形態】", "考案を実施するための形態】", "発明を実施するための最良の形態】", "考案を実施するための最良の形態】"}
    Private sJump5() As String = {"発明の効果】", "考案の効果】"}
    Private sJump6() As String = {"図面の簡単な説明】"}
    Private sJump7() As String = {"補正書】"}

    ''' <summary>
    ''' Parses aDat as gazette XML and copies bibliographic and body values into form-level fields.
    ''' Every node except 要約 is read with .InnerText directly, so a missing node raises
    ''' NullReferenceException and jumps to the Catch; the fields after it are then not read at all.
    ''' </summary>
    Private Sub subTxt_GxmlToEco(ByRef aDat As String, ByRef aPN As String)
        Dim xD As XmlDocument
        Dim i As Integer
        Dim xN As XmlNode
        Try

            xD = New XmlDocument
            ' With no resolver, LoadXml does not fetch external DTDs or entities that the document
            ' refers to.
            xD.XmlResolver = Nothing
            xD.LoadXml(aDat)
            '表示バージョン
            sGxmlVer = xD.SelectSingleNode("/JalnoRel-gazette/ファイル情報/Version").InnerText
            ' Val reads the leading number, so "2.1" gives 2.1 and takes this branch, while a
            ' non-numeric version gives 0 and falls back to "STD".
            If Val(sGxmlVer) >= 2 Then
                sGxmlType = xD.SelectSingleNode("/JalnoRel-gazette/ファイル情報/表示項目").InnerText
            Else
                sGxmlType = "STD"
            End If

            ''''''''''''''''''''''''''
            'テキストを表示
            ''''''''''''''''''''''''''
            '請求項
            iTxtPat_ClaimCount = CInt(Val(xD.SelectSingleNode("/JalnoRel-gazette/本文/請求項数").InnerText))
            ' ReDim gives indices 0 to the count, one more than the loop fills: with 請求項数 3 the
            ' array has four slots, claims 1–3 go into slots 0–2 and slot 3 stays Nothing.
            ReDim sTxtPat_Claim(iTxtPat_ClaimCount)

            For i = 0 To iTxtPat_ClaimCount - 1
                ' XPath positions are 1-based, hence i + 1; claim i + 1 lands in array slot i.
                sTxtPat_Claim(i) = fc_ConvGxmlToText(xD.SelectSingleNode("/JalnoRel-gazette/本文/請求項[" & i + 1 & "]").InnerText)
            Next

            '要約
            xN = xD.SelectSingleNode("/JalnoRel-gazette/本文/要約")
            ' 要約 is the one optional node here: when it is absent the abstract becomes an empty
            ' string instead of aborting the load.
            If Not xN Is Nothing Then
                sTxtPat_Abstract = fc_ConvGxmlToText(xN.InnerText)
            Else
                sTxtPat_Abstract = ""
            End If

            '公報種別
            sTxtPat_Sort = xD.SelectSingleNode("/JalnoRel-gazette/書誌/公報種別").InnerText
            '発明の名称
            If Val(sGxmlVer) >= 3 Then
                sTxtPat_Title = fc_ConvGxmlToText(xD.SelectSingleNode("/JalnoRel-gazette/書誌/発明の名称").InnerText)
            Else
                sTxtPat_Title = fc_ConvGxmlToText(xD.SelectSingleNode("/JalnoRel-gazette/書誌/発明の名称").InnerText)
            End If

            sTxtPat_PersonAp = fc_ConvGxmlToText(xD.SelectSingleNode("/JalnoRel-gazette/書誌/権利者").InnerText)
            '登録番号
            sTxtPat_RegNo = xD.SelectSingleNode("/JalnoRel-gazette/書誌/登録番号").InnerText
            '登録日
            sTxtPat_RegDay = xD.SelectSingleNode("/JalnoRel-gazette/書誌/登録日").InnerText
            '公開番号
            sTxtPat_KouNo = xD.SelectSingleNode("/JalnoRel-gazette/書誌/公開番号").InnerText
            '公開日
            sTxtPat_KouDay = xD.SelectSingleNode("/JalnoRel-gazette/書誌/公開日").InnerText
            'IPC
            sTxtPat_IPC = xD.SelectSingleNode("/JalnoRel-gazette/書誌/IPC").InnerText
            ' FI, F-term and the family fields are not read from this XML; they are reset to empty
            ' so a previous document's values do not carry over.
            sTxtPat_FI = ""
            sTxtPat_FI = ""
            sTxtPat_FTerm = ""

            '出願番号
            sTxtPat_NumAp = xD.SelectSingleNode("/JalnoRel-gazette/書誌/出願番号").InnerText
            '出願日
            sTxtPat_DateAp = xD.SelectSingleNode("/JalnoRel-gazette/書誌/出願日").InnerText
            'ファミリー情報
            sTxtPat_FamAll = ""
            sTxtPat_FamJp = ""
            sTxtPat_FamElse = ""

        Catch ex As Exception
            ' Any exception in the parse ends here, whether malformed XML from LoadXml or a
            ' missing node; SystemModal keeps the box above other windows.
            MsgBox("エラーが発生しました(ファイルの異常)", MsgBoxStyle.Critical + MsgBoxStyle.SystemModal)
            subTxt_ClearText()
            Exit Sub
        End Try

    End Sub

    ''' <summary>
    ''' Decodes the five predefined XML entities that remain in text after the parser has already
    ''' decoded one level. Example: content stored as "&amp;amp;lt;sub&amp;amp;gt;" comes out of
    ''' InnerText as "&amp;lt;sub&amp;gt;", and this returns "&lt;sub&gt;".
    ''' </summary>
    Function fc_ConvGxmlToText(ByVal aData As String) As String

        aData = Replace(aData, "&lt;", "<")
        aData = Replace(aData, "&gt;", ">")
        ' &lt; and &gt; are replaced before &amp;, so "&amp;lt;" becomes "&lt;" and stays that way
        ' rather than turning into "<".
        aData = Replace(aData, "&amp;", "&")
        aData = Replace(aData, "&apos;", "'")
        ' "&quot;" becomes a single double-quote character, written """" in VB.
        aData = Replace(aData, "&quot;", """")

        fc_ConvGxmlToText = aData
    End Function

    ''' <summary>
    ''' Copies the current selection of whichever box is on the selected tab; any other tab does
    ''' nothing.
    ''' </summary>
    Private Sub ContextMenuTxt_CopyPart(ByVal sender As Object, ByVal e As System.EventArgs)
        'コンテントメニュー用
        If TabControl1Text.SelectedTab Is TabPage1 Then
            RichTextBox1.Copy()
        ElseIf TabControl1Text.SelectedTab Is TabPage2 Then
            RichTextBox2.Copy()
        ElseIf TabControl1Text.SelectedTab Is TabPage3 Then
            RichTextBox3.Copy()
        End If
    End Sub
    ''' <summary>
    ''' Copies the whole body of the box on the selected tab without its TEXT_START header and
    ''' TEXT_FINAL trailer, then puts the caret back where it was.
    ''' </summary>
    Private Sub ContextMenuTxt_CopyAll(ByVal sender As Object, ByVal e As System.EventArgs)
        Dim i As Integer
        'コンテントメニュー用
        If TabControl1Text.SelectedTab Is TabPage1 Then
            i = RichTextBox1.SelectionStart
            ' The frame is trimmed only when the text is longer than both markers together and
            ' begins with TEXT_START (Mid is 1-based); the trailer is cut by length, not compared.
            ' Example: markers of 3 and 2 characters in 20 characters of text select from index 3
            ' for 15 characters. Otherwise everything is copied.
            If RichTextBox1.TextLength > (TEXT_START.Length + TEXT_FINAL.Length) Then
                If Mid(RichTextBox1.Text, 1, TEXT_START.Length) = TEXT_START Then
                    RichTextBox1.SelectionStart = TEXT_START.Length
                    RichTextBox1.SelectionLength = RichTextBox1.TextLength - TEXT_START.Length - TEXT_FINAL.Length
                Else
                    RichTextBox1.SelectAll()
                End If
            Else
                RichTextBox1.SelectAll()
            End If
            RichTextBox1.Copy()
            ' Collapsing the selection before restoring SelectionStart returns the caret to its
            ' old position; the old selection length is not kept.
            RichTextBox1.SelectionLength = 0
            RichTextBox1.SelectionStart = i
        ElseIf TabControl1Text.SelectedTab Is TabPage2 Then
            i = RichTextBox2.SelectionStart
            If RichTextBox2.TextLength > (TEXT_START.Length + TEXT_FINAL.Length) Then
                If Mid(RichTextBox2.Text, 1, TEXT_START.Length) = TEXT_START Then
                    RichTextBox2.SelectionStart = TEXT_START.Length
                    RichTextBox2.SelectionLength = RichTextBox2.TextLength - TEXT_START.Length - TEXT_FINAL.Length
                Else
                    RichTextBox2.SelectAll()
                End If
            Else
                RichTextBox2.SelectAll()
            End If
            RichTextBox2.Copy()
            RichTextBox2.SelectionLength = 0
            RichTextBox2.SelectionStart = i
        ElseIf TabControl1Text.SelectedTab Is TabPage3 Then
            i = RichTextBox3.SelectionStart
            If RichTextBox3.TextLength > (TEXT_START.Length + TEXT_FINAL.Length) Then
                If Mid(RichTextBox3.Text, 1, TEXT_START.Length) = TEXT_START Then
                    RichTextBox3.SelectionStart = TEXT_START.Length
                    RichTextBox3.SelectionLength = RichTextBox3.TextLength - TEXT_START.Length - TEXT_FINAL.Length
                Else
                    RichTextBox3.SelectAll()
                End If
            Else
                RichTextBox3.SelectAll()
            End If
            RichTextBox3.Copy()
            RichTextBox3.SelectionLength = 0
            RichTextBox3.SelectionStart = i
        End If
    End Sub
    ''' <summary>
    ''' Only RichTextBox1's selection decides, whatever tab is active: with text selected the marker
    ''' form registers it, otherwise the form is just shown.
    ''' </summary>
    Private Sub ContextMenuTxt_Marking(ByVal sender As Object, ByVal e As System.EventArgs)
        'コンテントメニュー用
        If RichTextBox1.SelectionLength > 0 Then
            Form7Marker.subRegistForm7()
        Else
            Call Form7Marker.subShowForm7()
        End If
    End Sub
    ''' <summary>
    ''' Every branch sets the same list of items, so the resulting states depend only on aExt and
    ''' not on earlier calls; MenuT_XChgPdf is left to subSetJumper.
    ''' </summary>
    Private Sub ContextMenuTxt_SetEnable(ByVal aExt As String)

        'ファイル種別に応じてメニューを使用不能
        If aExt = "xml" Or aExt = "txt" Then
            MenuT_CopyMono_ToolStripMenuItem.Enabled = True
            MenuT_CopyAll_ToolStripMenuItem.Enabled = True
            MenuT_背景色ToolStripMenuItem.Enabled = True
            MenuT_LineMa_ToolStripMenuItem1.Enabled = True
            MenuT_Juuzoku_ToolStripMenuItem1.Enabled = True
            MenuT_Zenki_ToolStripMenuItem1.Enabled = True
            MenuT_SitaZuke_ToolStripMenuItem.Enabled = True
            MenuT_FontSize_ToolStripMenuItem.Enabled = True
            MenuT_ハイライト編集ToolStripMenuItem.Enabled = True
            MenuT2_請求の範囲ToolStripMenuItem.Enabled = False
            MenuT2_詳細な説明ToolStripMenuItem.Enabled = False
            MenuT2_解決しようとする課題ToolStripMenuItem.Enabled = False
            MenuT2_実施の形態ToolStripMenuItem.Enabled = False
            MenuT2_効果ToolStripMenuItem.Enabled = False
            MenuT2_図面の簡単な説明ToolStripMenuItem.Enabled = False
            MenuT2_補正書ToolStripMenuItem.Enabled = False
            MenuT_Google_ToolStripMenuItem1.Enabled = True
            MenuT_GooEJ_ToolStripMenuItem1.Enabled = True
            MenuT_Ipdl_SelectedWord_ToolStripMenuItem.Enabled = True
            MenuT_選択Alk英和_ToolStripMenuItem.Enabled = True
            MenuT_選択文をマルチ翻訳googleToolStripMenuItem.Enabled = True
            MenuT_FPO.Enabled = True
            MenuT_PLens.Enabled = True
            MenuT_Espace.Enabled = True
            MenuT_Uspto.Enabled = True
            MenuT_Ipdl.Enabled = True
            MenuT_SRP_This_ToolStripMenuItem1.Enabled = True
            MenuT_FindWord_ToolStripMenuItem.Enabled = True
            MenuT_DispPic_ToolStripMenuItem.Enabled = True
        ElseIf aExt = "px_Xml" Or aExt = "px_All" Then
            MenuT_Juuzoku_ToolStripMenuItem1.Enabled = False
            MenuT_Zenki_ToolStripMenuItem1.Enabled = False
            MenuT_DispPic_ToolStripMenuItem.Enabled = False
            MenuT_CopyMono_ToolStripMenuItem.Enabled = True
            MenuT_CopyAll_ToolStripMenuItem.Enabled = True
            MenuT_背景色ToolStripMenuItem.Enabled = True
            MenuT_LineMa_ToolStripMenuItem1.Enabled = True
            MenuT_SitaZuke_ToolStripMenuItem.Enabled = True
            MenuT_FontSize_ToolStripMenuItem.Enabled = True
            MenuT_ハイライト編集ToolStripMenuItem.Enabled = True
            MenuT2_請求の範囲ToolStripMenuItem.Enabled = True
            MenuT2_詳細な説明ToolStripMenuItem.Enabled = True
            MenuT2_解決しようとする課題ToolStripMenuItem.Enabled = True
            MenuT2_実施の形態ToolStripMenuItem.Enabled = True
            MenuT2_効果ToolStripMenuItem.Enabled = True
            MenuT2_図面の簡単な説明ToolStripMenuItem.Enabled = True
            MenuT2_補正書ToolStripMenuItem.Enabled = True
            MenuT_Google_ToolStripMenuItem1.Enabled = True
            MenuT_GooEJ_ToolStripMenuItem1.Enabled = True
            MenuT_Ipdl_SelectedWord_ToolStripMenuItem.Enabled = True
            MenuT_選択Alk英和_ToolStripMenuItem.Enabled = True
            MenuT_選択文をマルチ翻訳googleToolStripMenuItem.Enabled = True
            MenuT_FPO.Enabled = True
            MenuT_PLens.Enabled = True
            MenuT_Espace.Enabled = True
            MenuT_Uspto.Enabled = True
            MenuT_Ipdl.Enabled = True
            MenuT_SRP_This_ToolStripMenuItem1.Enabled = True
            MenuT_FindWord_ToolStripMenuItem.Enabled = True
        ElseIf aExt = "px_Pdf" Or aExt = "pdf" Then
            MenuT_背景色ToolStripMenuItem.Enabled = True
            MenuT_FPO.Enabled = True
            MenuT_PLens.Enabled = True
            MenuT_Espace.Enabled = True
            MenuT_Uspto.Enabled = True
            MenuT_Ipdl.Enabled = True
            MenuT_SRP_This_ToolStripMenuItem1.Enabled = True

            MenuT_Juuzoku_ToolStripMenuItem1.Enabled = False
            MenuT_Zenki_ToolStripMenuItem1.Enabled = False
            MenuT_DispPic_ToolStripMenuItem.Enabled = False
            MenuT_CopyMono_ToolStripMenuItem.Enabled = False
            MenuT_CopyAll_ToolStripMenuItem.Enabled = False
            MenuT_LineMa_ToolStripMenuItem1.Enabled = False
            MenuT_SitaZuke_ToolStripMenuItem.Enabled = False
            MenuT_FontSize_ToolStripMenuItem.Enabled = False
            MenuT_ハイライト編集ToolStripMenuItem.Enabled = False
            MenuT2_請求の範囲ToolStripMenuItem.Enabled = False
            MenuT2_詳細な説明ToolStripMenuItem.Enabled = False
            MenuT2_解決しようとする課題ToolStripMenuItem.Enabled = False
            MenuT2_実施の形態ToolStripMenuItem.Enabled = False
            MenuT2_効果ToolStripMenuItem.Enabled = False
            MenuT2_図面の簡単な説明ToolStripMenuItem.Enabled = False
            MenuT2_補正書ToolStripMenuItem.Enabled = False
            MenuT_Google_ToolStripMenuItem1.Enabled = False
            MenuT_GooEJ_ToolStripMenuItem1.Enabled = False
            MenuT_Ipdl_SelectedWord_ToolStripMenuItem.Enabled = False
            MenuT_選択Alk英和_ToolStripMenuItem.Enabled = False
            MenuT_選択文をマルチ翻訳googleToolStripMenuItem.Enabled = False
            MenuT_FindWord_ToolStripMenuItem.Enabled = False
        Else
            ' Any other extension gets the same states as xml and txt.
            MenuT_CopyMono_ToolStripMenuItem.Enabled = True
            MenuT_CopyAll_ToolStripMenuItem.Enabled = True
            MenuT_背景色ToolStripMenuItem.Enabled = True
            MenuT_LineMa_ToolStripMenuItem1.Enabled = True
            MenuT_Juuzoku_ToolStripMenuItem1.Enabled = True
            MenuT_Zenki_ToolStripMenuItem1.Enabled = True
            MenuT_SitaZuke_ToolStripMenuItem.Enabled = True
            MenuT_FontSize_ToolStripMenuItem.Enabled = True
            MenuT_ハイライト編集ToolStripMenuItem.Enabled = True
            MenuT2_請求の範囲ToolStripMenuItem.Enabled = False
            MenuT2_詳細な説明ToolStripMenuItem.Enabled = False
            MenuT2_解決しようとする課題ToolStripMenuItem.Enabled = False
            MenuT2_実施の形態ToolStripMenuItem.Enabled = False
            MenuT2_効果ToolStripMenuItem.Enabled = False
            MenuT2_図面の簡単な説明ToolStripMenuItem.Enabled = False
            MenuT2_補正書ToolStripMenuItem.Enabled = False
            MenuT_Google_ToolStripMenuItem1.Enabled = True
            MenuT_GooEJ_ToolStripMenuItem1.Enabled = True
            MenuT_Ipdl_SelectedWord_ToolStripMenuItem.Enabled = True
            MenuT_選択Alk英和_ToolStripMenuItem.Enabled = True
            MenuT_選択文をマルチ翻訳googleToolStripMenuItem.Enabled = True
            MenuT_FPO.Enabled = True
            MenuT_PLens.Enabled = True
            MenuT_Espace.Enabled = True
            MenuT_Uspto.Enabled = True
            MenuT_Ipdl.Enabled = True
            MenuT_SRP_This_ToolStripMenuItem1.Enabled = True
            MenuT_FindWord_ToolStripMenuItem.Enabled = True
            MenuT_DispPic_ToolStripMenuItem.Enabled = True
        End If

    End Sub


    ''' <summary>
    ''' Moves RichTextBox1's selection to the first heading from aJumpWord found in its text,
    ''' widened to everything between 【 and 】, after subCntr_SetFocus(1). If no candidate occurs,
    ''' the menu is hidden and aErrMsg is shown.
    ''' </summary>
    Private Sub subFindJump(ByVal aJumpWord() As String, ByVal aErrMsg As String)
        Dim i As Integer
        Dim iMaxStartS As Integer
        Dim iMaxLengthS As Integer

        Dim iStartS As Integer
        Dim iLenS As Integer
        Dim bFind As Boolean

        i = 0
        bFind = False
        ''サブメニュー「課題」で範囲選択する
        subCntr_SetFocus(1)

        For i = 0 To aJumpWord.Count - 1
            ' Resetting the selection before each Find means a miss leaves SelectionLength at 0,
            ' which is what the hit test below relies on.
            RichTextBox1.SelectionStart = 0
            RichTextBox1.SelectionLength = 0
            iStartS = RichTextBox1.Find(aJumpWord(i), 0, RichTextBoxFinds.None)
            If iStartS >= 0 Then RichTextBox1.Select(iStartS, Len(aJumpWord(i))) 'Findが選択しない環境(Mono)でも選択する
            If RichTextBox1.SelectionLength > 0 Then
                iStartS = RichTextBox1.SelectionStart
                iLenS = RichTextBox1.SelectionLength

                ' Searches from up to 5 characters before the match for the opening 【, and +1 moves
                ' past it. The next line finds the index just before the closing 】.
                iMaxStartS = RichTextBox1.Find("【", Math.Max(0, iStartS - 5), RichTextBoxFinds.None) + 1
                iMaxLengthS = RichTextBox1.Find("】", iStartS, RichTextBoxFinds.None) - 1

                ' Falls back to the bare match when no 【 is found from five characters back, no 】
                ' follows, or the first 【 found lies past the match start.
                If ((iMaxStartS - 1 = -1) Or (iMaxLengthS + 1 = -1)) Or (iMaxStartS > iStartS) Then
                    RichTextBox1.SelectionStart = iStartS
                    ' Length minus one drops the trailing 】 that every candidate word ends with.
                    RichTextBox1.SelectionLength = iLenS - 1
                Else
                    ' Example: 【 at 10 and the match "請求の範囲】" at 11 give iMaxStartS 11; 】 at 16
                    ' gives iMaxLengthS 15, so 15 − 11 + 1 = 5 characters, "請求の範囲", are selected.
                    RichTextBox1.SelectionStart = iMaxStartS
                    RichTextBox1.SelectionLength = iMaxLengthS - iMaxStartS + 1
                End If
                ' Setting i to the last index makes Next step past the end, so the loop stops at
                ' the first hit and later candidates are not tried.
                i = aJumpWord.Count - 1
                bFind = True
            End If
        Next
        ' Reached only when every candidate missed; the selection is left collapsed at the start
        ' of the text.
        If bFind = False Then
            ContextMenuTxt.Visible = False
            MsgBox(aErrMsg, MsgBoxStyle.Information + MsgBoxStyle.MsgBoxSetForeground)
            Exit Sub
        End If

    End Sub

    ''' <summary>
    ''' Enables each section-jump item only when fEnableJump finds one of its headings in
    ''' RichTextBox1, so subFindJump is offered only where it can find something.
    ''' </summary>
    Private Sub subSetJumper()

        If fEnableJump(sJump1) = True Then
            MenuT2_請求の範囲ToolStripMenuItem.Enabled = True
        Else
            MenuT2_請求の範囲ToolStripMenuItem.Enabled = False
        End If
        If fEnableJump(sJump2) = True Then
            MenuT2_詳細な説明ToolStripMenuItem.Enabled = True
        Else
            MenuT2_詳細な説明ToolStripMenuItem.Enabled = False
        End If
        If fEnableJump(sJump3) = True Then
            MenuT2_解決しようとする課題ToolStripMenuItem.Enabled = True
        Else
            MenuT2_解決しようとする課題ToolStripMenuItem.Enabled = False
        End If
        If fEnableJump(sJump4) = True Then
            MenuT2_実施の形態ToolStripMenuItem.Enabled = True
        Else
            MenuT2_実施の形態ToolStripMenuItem.Enabled = False
        End If
        If fEnableJump(sJump5) = True Then
            MenuT2_効果ToolStripMenuItem.Enabled = True
        Else
            MenuT2_効果ToolStripMenuItem.Enabled = False
        End If
        If fEnableJump(sJump6) = True Then
            MenuT2_図面の簡単な説明ToolStripMenuItem.Enabled = True
        Else
            MenuT2_図面の簡単な説明ToolStripMenuItem.Enabled = False
        End If
        If fEnableJump(sJump7) = True Then
            MenuT2_補正書ToolStripMenuItem.Enabled = True
        Else
            MenuT2_補正書ToolStripMenuItem.Enabled = False
        End If
        ' Switching to the PDF view is offered only while WebBrowserRight is visible and
        ' RichTextBox1 holds text; the separator is shown or hidden together with the item.
        If WebBrowserRight.Visible = True And RichTextBox1.TextLength > 0 Then
            MenuT_XChgPdf_ToolStripMenuItem.Enabled = True
            ToolStripSeparatorChgTxtPdf.Visible = True
        Else
            MenuT_XChgPdf_ToolStripMenuItem.Enabled = False
            ToolStripSeparatorChgTxtPdf.Visible = False
        End If
    End Sub

    ''' <summary>
    ''' Returns True if any candidate in aJumpWord occurs in RichTextBox1. The probe works by moving
    ''' the selection, so the caller's start and length are saved first and restored afterwards,
    ''' whether or not anything was found.
    ''' </summary>
    Private Function fEnableJump(ByVal aJumpWord() As String) As Boolean
        Dim result As Boolean
        Dim i As Integer
        Dim iStartS As Integer
        Dim iLenS As Integer
        i = 0
        result = False

        iStartS = RichTextBox1.SelectionStart
        iLenS = RichTextBox1.SelectionLength
        '戻すときの問題

        For i = 0 To aJumpWord.Count - 1
            RichTextBox1.SelectionStart = 0
            RichTextBox1.SelectionLength = 0
            Dim iHit As Integer = RichTextBox1.Find(aJumpWord(i), 0, RichTextBoxFinds.None)
            If iHit >= 0 Then RichTextBox1.Select(iHit, Len(aJumpWord(i))) 'Findが選択しない環境(Mono)でも選択する
            If RichTextBox1.SelectionLength > 0 Then
                result = True
                ' Same early exit as in subFindJump: the loop ends at the first candidate that is
                ' found.
                i = aJumpWord.Count - 1
            End If
        Next

        RichTextBox1.SelectionStart = iStartS
        RichTextBox1.SelectionLength = iLenS

        Return result
    End Function

    ''' <summary>
    ''' Searches for the selected text of the active tab's box: the text is added to
    ''' DialogFindWord's history, then subFindWord_First searches with PRN_INF_BLD in that same box.
    ''' RadioButton0 is checked before either call.
    ''' </summary>
    Private Sub sSearchWords()
        ContextMenuTxt.Hide()
        DialogFindWord.RadioButton0.Checked = True
        If TabControl1Text.SelectedTab Is TabPage1 Then
            DialogFindWord.subLogHistory(RichTextBox1.SelectedText)
            subFindWord_First(RichTextBox1.SelectedText, PRN_INF_BLD, RichTextBox1)
        ElseIf TabControl1Text.SelectedTab Is TabPage2 Then
            DialogFindWord.subLogHistory(RichTextBox2.SelectedText)
            subFindWord_First(RichTextBox2.SelectedText, PRN_INF_BLD, RichTextBox2)
        ElseIf TabControl1Text.SelectedTab Is TabPage3 Then
            DialogFindWord.subLogHistory(RichTextBox3.SelectedText)
            subFindWord_First(RichTextBox3.SelectedText, PRN_INF_BLD, RichTextBox3)
        End If
    End Sub

    ''' <summary>
    ''' Passes the active tab's selected text to subPic_SelectedName as a picture name; other tabs
    ''' do nothing.
    ''' </summary>
    Private Sub sShowPicture_FromName()
        ContextMenuTxt.Hide()
        If TabControl1Text.SelectedTab Is TabPage1 Then
            subPic_SelectedName(RichTextBox1.SelectedText)
        ElseIf TabControl1Text.SelectedTab Is TabPage2 Then
            subPic_SelectedName(RichTextBox2.SelectedText)
        ElseIf TabControl1Text.SelectedTab Is TabPage3 Then
            subPic_SelectedName(RichTextBox3.SelectedText)
        End If

    End Sub

    ''' <summary>
    ''' Dispatches on the clicked item's caption text, so renaming a caption disconnects its action.
    ''' The toggles share one cycle: restore all three boxes from the sRich*_Colored_Orginal
    ''' snapshots, apply the change, save the result as new snapshots, then rerun find and keyword
    ''' highlighting. Because the snapshots are saved before the highlight calls, highlights stay
    ''' out of them.
    ''' </summary>
    Private Sub ToolStripMenuItem2_DropDownItemClicked(ByVal sender As Object, ByVal e As System.Windows.Forms.ToolStripItemClickedEventArgs) Handles ToolStripMenuItem2.DropDownItemClicked
        'http://msdn.microsoft.com/ja-jp/library/system.windows.forms.toolstripdropdownitem.dropdownitemclicked.aspx

        ContextMenuTxt.Visible = False
        If e.ClickedItem.Text = "前記を太字表示" Then
            '現在の最新状態に戻す
            RichTextBox1.Rtf = sRich1_Colored_Orginal
            RichTextBox2.Rtf = sRich2_Colored_Orginal
            RichTextBox3.Rtf = sRich3_Colored_Orginal
            ' Flips 前記 bold, after which the dependent-claim indent is reapplied at 0 or 30 to
            ' match its own check mark.
            If MenuT_Zenki_ToolStripMenuItem1.Checked = True Then
                MenuT_Zenki_ToolStripMenuItem1.Checked = False
                subTxtF_Zenki_Off()
            Else
                MenuT_Zenki_ToolStripMenuItem1.Checked = True
                subTxtF_Zenki_On()
            End If
            If MenuT_Juuzoku_ToolStripMenuItem1.Checked = False Then
                subTxtF_Indent_Jyuuzoku(0)
            Else
                subTxtF_Indent_Jyuuzoku(30)
            End If
            sRich1_Colored_Orginal = RichTextBox1.Rtf
            sRich2_Colored_Orginal = RichTextBox2.Rtf
            sRich3_Colored_Orginal = RichTextBox3.Rtf
            subFindWord_HighLightInit()
            subKeyWord_HighLight()
            subFindWord_Reset()

        ElseIf e.ClickedItem.Text = "背景色" Then
            ' The floating dialogs are hidden before the modal colour picker opens; cancelling the
            ' picker changes nothing.
            DialogKeyWord.Hide()
            Form7Marker.Hide()
            DialogFindWord.Hide()
            If ColorDialog1.ShowDialog() = System.Windows.Forms.DialogResult.OK Then

                RichTextBox1.BackColor = ColorDialog1.Color
                RichTextBox2.BackColor = RichTextBox1.BackColor
                RichTextBox3.BackColor = RichTextBox1.BackColor

                '現在の最新状態に戻す
                RichTextBox1.Rtf = sRich1_Colored_Orginal
                RichTextBox2.Rtf = sRich2_Colored_Orginal
                RichTextBox3.Rtf = sRich3_Colored_Orginal

                '３つある
                If RichTextBox1.TextLength > (TEXT_START.Length + TEXT_FINAL.Length) Then
                    If Mid(RichTextBox1.Text, 1, TEXT_START.Length) = TEXT_START Then
                        RichTextBox1.SelectionStart = TEXT_START.Length
                        RichTextBox1.SelectionLength = RichTextBox1.TextLength - TEXT_START.Length - TEXT_FINAL.Length
                    Else
                        RichTextBox1.SelectAll()
                    End If
                Else
                    RichTextBox1.SelectAll()
                End If
                RichTextBox1.SelectionBackColor = RichTextBox1.BackColor
                RichTextBox1.SelectionLength = 0
                ' The selection is collapsed and the caret returned to the start before moving to
                ' the next box.
                RichTextBox1.SelectionStart = 0

                If RichTextBox2.TextLength > (TEXT_START.Length + TEXT_FINAL.Length) Then
                    If Mid(RichTextBox2.Text, 1, TEXT_START.Length) = TEXT_START Then
                        RichTextBox2.SelectionStart = TEXT_START.Length
                        RichTextBox2.SelectionLength = RichTextBox2.TextLength - TEXT_START.Length - TEXT_FINAL.Length
                    Else
                        RichTextBox2.SelectAll()
                    End If
                Else
                    RichTextBox2.SelectAll()
                End If
                RichTextBox2.SelectionBackColor = RichTextBox2.BackColor
                RichTextBox2.SelectionLength = 0
                RichTextBox2.SelectionStart = 0

                If RichTextBox3.TextLength > (TEXT_START.Length + TEXT_FINAL.Length) Then
                    If Mid(RichTextBox3.Text, 1, TEXT_START.Length) = TEXT_START Then
                        RichTextBox3.SelectionStart = TEXT_START.Length
                        RichTextBox3.SelectionLength = RichTextBox3.TextLength - TEXT_START.Length - TEXT_FINAL.Length
                    Else
                        RichTextBox3.SelectAll()
                    End If
                Else
                    RichTextBox3.SelectAll()
                End If
                RichTextBox3.SelectionBackColor = RichTextBox3.BackColor
                RichTextBox3.SelectionLength = 0
                RichTextBox3.SelectionStart = 0

                '更新
                sRich1_Colored_Orginal = RichTextBox1.Rtf
                sRich2_Colored_Orginal = RichTextBox2.Rtf
                sRich3_Colored_Orginal = RichTextBox3.Rtf
                subFindWord_HighLightInit()
                subKeyWord_HighLight()
                subFindWord_Reset()

            End If
        ElseIf e.ClickedItem.Text = "従属項をインデント" Then
            '現在の最新状態に戻す
            RichTextBox1.Rtf = sRich1_Colored_Orginal
            RichTextBox2.Rtf = sRich2_Colored_Orginal
            RichTextBox3.Rtf = sRich3_Colored_Orginal
            ' Toggles the dependent-claim indent between 30 and 0 and keeps the check mark in
            ' step.
            If MenuT_Juuzoku_ToolStripMenuItem1.Checked = True Then
                MenuT_Juuzoku_ToolStripMenuItem1.Checked = False
                subTxtF_Indent_Jyuuzoku(0)
            Else
                MenuT_Juuzoku_ToolStripMenuItem1.Checked = True
                subTxtF_Indent_Jyuuzoku(30)
            End If
            sRich1_Colored_Orginal = RichTextBox1.Rtf
            sRich2_Colored_Orginal = RichTextBox2.Rtf
            sRich3_Colored_Orginal = RichTextBox3.Rtf
            subFindWord_HighLightInit()
            subKeyWord_HighLight()
            subFindWord_Reset()
        ElseIf e.ClickedItem.Text = "下付け・上付けを表示" Then
            '現在の最新状態に戻す
            RichTextBox1.Rtf = sRich1_Colored_Orginal
            RichTextBox2.Rtf = sRich2_Colored_Orginal
            RichTextBox3.Rtf = sRich3_Colored_Orginal
            ' Only bSubscript changes; the loaded text is not reformatted, as the message tells
            ' the user, so the restore and re-save carry the snapshot content through as it was.
            If MenuT_SitaZuke_ToolStripMenuItem.Checked = True Then
                MenuT_SitaZuke_ToolStripMenuItem.Checked = False
                bSubscript = False
            Else
                MenuT_SitaZuke_ToolStripMenuItem.Checked = True
                bSubscript = True
            End If
            ContextMenuTxt.Visible = False
            DialogKeyWord.Hide()
            Form7Marker.Hide()
            DialogFindWord.Hide()
            MsgBox("設定は次公報から反映されます", MsgBoxStyle.Information + MsgBoxStyle.MsgBoxSetForeground)
            '更新
            sRich1_Colored_Orginal = RichTextBox1.Rtf
            sRich2_Colored_Orginal = RichTextBox2.Rtf
            sRich3_Colored_Orginal = RichTextBox3.Rtf
            subFindWord_HighLightInit()
            subKeyWord_HighLight()
            subFindWord_Reset()

        ElseIf e.ClickedItem.Text = "行間を広くする" Then

        ElseIf e.ClickedItem.Text = "文字の大きさ" Then

        ElseIf e.ClickedItem.Text = "" Then
        End If

    End Sub

End Class
