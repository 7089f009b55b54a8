' Picks and fills the viewer layout for one gazette record, based on a kind string: the PDF in two
' browser viewers, text beside a PDF, text beside a drawing, or placeholder messages.
' subCntr_SetTxtAndPic reads the text file and hands it to a parser that fills three rich text
' boxes. It keeps their RTF as the unhighlighted original and adds an Application.Idle handler for
' keyword highlighting or colour marking. SplitPos_Set applies a stored splitter pair for the
' chosen layout and records that layout in iSplitterType; SplitPos_Save writes the current
' distances back into that pair and then resets the type. subPdf_SetDouble and subPdf_SetSingle
' pick a start page, navigate the browsers, and record the current file, kind and print target in
' shared fields; two timers later move focus to the result grid.
Imports System.IO
Imports System.Text
Imports System.Drawing.Printing
Imports System.Runtime.InteropServices
Imports System.Xml
Imports WindowsApplication1.Form1

Partial Public Class Form1
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Record number of the drawing or PDF now on screen; set by the txt/xml branch and by both
    ''' subPdf routines.
    ''' </summary>
    Public sCurPicPatNo As String
    ''' <summary>
    ''' Print target: the .POS path for txt/xml records, or aFileName &amp; ".pdf" in the PDF
    ''' layouts.
    ''' </summary>
    Public sCurPrtFile As String
    Public sCurPrtPatNo As String
    ''' <summary>
    ''' Stays False while subCntr_SetTxtAndPic rebuilds the layout and becomes True when it ends,
    ''' whether it ends normally or through its Catch.
    ''' </summary>
    Public bCntr_SplitOpe As Boolean
    ''' <summary>
    ''' When True and page control is on, both viewers open at page 1 with pagemode=none, and the
    ''' right viewer is also fitted to height with no toolbar. The computed start page is then
    ''' ignored.
    ''' </summary>
    Public bCntr_PdfThumMode As Boolean
    ''' <summary>
    ''' Layout last applied by SplitPos_Set: 0 none or zero-sized, 1 txt/pic, 2 txt/pdf, 3 pdf/pdf,
    ''' 4 "xxx" or unknown. SplitPos_Save reads it and then sets it back to 0.
    ''' </summary>
    Public iSplitterType As Integer

    ''' -------------------------------------------------------
    ''' <summary>
    ''' PDFテキストファイルとＰＤＦファイルを１６：１３のエリアに表示する設定をする
    ''' </summary>
    ''' <param name="aFileName"></param>
    ''' <param name="aFileExt"></param>
    ''' <remarks></remarks>
    ''' -------------------------------------------------------
    Public Sub subCntr_SetTxtAndPic(ByVal aFileName As String, ByVal aFileExt As String, ByVal aPatNo As String)

        ' Branches on aFileExt: "pdf", the three px kinds, "txt"/"xml", "" (record without files),
        ' "---" (search the PDF folder by number) and "xxx" (bad number). Any other value only
        ' shows a message. Each branch sets visibility, the splitter layout and the current-file
        ' fields.
        Dim strStream As String
        Dim oFread As StreamReader
        Dim bWork As Boolean
        Dim bTxtKWWork As Boolean
        Dim iCnt As Integer
        Dim bTxtWork As Boolean
        Dim bPicWork As Boolean
        Dim iCnt2 As Integer
        Dim iCnt3 As Integer

        Try
            ' This flag is cleared at the end of the Try body. If an exception reaches the
            ' Catch at the bottom, both this flag and bCntr_SplitOpe are reset there.
            bIsDoing_SetTxtAndPic = True

            bCntr_SplitOpe = False      ''スプリットコンテナでの、表示エリアはここでは使わない

            subCntr_ListAutoScroll()

            ''予め右クリックのメニューを使えるかどうかを設定しておく（PDFテキスト側で使うのはコピーだけ）
            ContextMenuTxt_SetEnable(aFileExt)


            ' Drawing state is cleared and the page and rotate buttons are hidden first. Only the
            ' txt/xml branch turns the buttons back on and sets sCurPicFile and sCurPicSort again.
            sCurPicFile = ""
            sCurPicSort = ""
            ButtonPicGoLeft.Visible = False
            ButtonPicGoRight.Visible = False
            ButtonRotate.Visible = False


            ' All nine RTF snapshots are emptied so that a branch showing no text keeps none from
            ' the previous record. Branches that render text refill the three Orginal snapshots
            ' right after parsing.
            sRich1_Colored_Orginal = ""
            sRich2_Colored_Orginal = ""
            sRich3_Colored_Orginal = ""
            sRich1_Colored_HighLightOnly = ""
            sRich2_Colored_HighLightOnly = ""
            sRich3_Colored_HighLightOnly = ""
            sRich1_Colored_HLightAndMark = ""
            sRich2_Colored_HLightAndMark = ""
            sRich3_Colored_HLightAndMark = ""

            ' The existence test uses aFileName, while subPdf_SetDouble builds its URL from
            ' aPatNo.
            If aFileExt = "pdf" Then '拡張子がPDFの場合は、ＰＤＦのビューワーだけにして終了する

                If File.Exists(sGazDirPdf & aFileName & ".pdf") = True Then
                    SplitPos_Set("pdf/pdf")
                    subPdf_SetDouble(aPatNo, aFileName)
                    subTxt_Erase()

                Else
                    MsgBox("ファイルが存在しません" & vbCrLf & _
                    "[" & sGazDirPdf & aFileName & ".pdf" & "]", MsgBoxStyle.Critical Or MsgBoxStyle.MsgBoxSetForeground)
                End If

            ElseIf aFileExt = "px_All" Or aFileExt = "px_Xml" Or aFileExt = "px_Pdf" Then   '拡張子がpxa又はpxb又はpxdの場合は、テキストファイルとＰＤＦのビューワーの２つにして終了する

                ' The px kinds need the .gxml text; without it the outer Else shows the PDF in
                ' both viewers instead.
                If File.Exists(sGazDirTxt & aFileName & ".gxml") = True Then

                    Try
                        ' .gxml is read as UTF-8, whereas .txt and .xml below are read as EUC-JP.
                        oFread = New StreamReader(sGazDirTxt & aFileName & ".gxml", Encoding.GetEncoding("UTF-8"))
                        strStream = oFread.ReadToEnd
                        oFread.Close()

                        ' Line ends are normalised before parsing, e.g. "a" & vbCrLf & "b" becomes
                        ' "a" & vbLf & "b".
                        strStream = Replace(strStream, vbCrLf, vbLf)

                        subTxt_GxmlToText(strStream, aPatNo)

                        ' Saved right after parsing, so these snapshots hold the text before any
                        ' highlighting is applied.
                        sRich1_Colored_Orginal = RichTextBox1.Rtf
                        sRich2_Colored_Orginal = RichTextBox2.Rtf
                        sRich3_Colored_Orginal = RichTextBox3.Rtf

                    Catch e As Exception

                        ' A read failure empties the text boxes but does not leave the branch, so
                        ' the PDF check below still runs.
                        If oFread IsNot Nothing Then oFread.Close()
                        strStream = ""
                        MsgBox("ファイルの読み込みに失敗しました。再度、読み直しで可能な場合もあります。", MsgBoxStyle.Critical Or MsgBoxStyle.MsgBoxSetForeground)
                        RichTextBox1.Text = ""
                        RichTextBox2.Text = ""
                        RichTextBox3.Text = ""
                    End Try

                    ' Here the PDF is looked up by aPatNo, not by aFileName.
                    If File.Exists(sGazDirPdf & aPatNo & ".pdf") = True Then 'ＰＤＦファイルがあれば


                        ' The text side is kept only when iTxtPat_ClaimCount is non-zero, or for
                        ' px_All when sGxmlType is "JP_OLD". Otherwise the parsed text is erased
                        ' and both viewers show the PDF.
                        If (aFileExt = "px_All" And sGxmlType = "JP_OLD") Or iTxtPat_ClaimCount <> 0 Then
                            'キーワードをハイライトする関数を登録する
                            subFindWord_HighLightInit()
                            bWork = False
                            ' Scans the eight keyword slots 0 to 7. Setting iCnt to 7 ends the
                            ' loop at the first non-empty slot; e.g. slot 2 filled gives iCnt = 7,
                            ' and Next moves it to 8, past the bound.
                            For iCnt = 0 To 7
                                If sTxtKW_Word(iCnt) <> "" Then
                                    bWork = True
                                    iCnt = 7    '強制Exit For
                                End If
                            Next iCnt

                            ''Selection関連をハンドラで稼働する
                            If bWork = True Then
                                ' Exactly one idle handler is added per pass: highlighting when
                                ' any keyword exists, otherwise colour marking.
                                AddHandler Application.Idle, AddressOf subKeyWord_HighLight_AppIdle
                            Else
                                AddHandler Application.Idle, AddressOf subKeyWord_ColorMark_AppIdle
                            End If


                            SplitPos_Set("txt/pdf")
                            subPdf_SetSingle(aPatNo, aFileName)

                            ' subSetJumper runs only while the first text tab is selected.
                            If TabControl1Text.SelectedIndex = 0 Then   ''Tabの選択に変更はない
                                subSetJumper()
                            End If

                        Else
                            SplitPos_Set("pdf/pdf")
                            subPdf_SetDouble(aPatNo, aFileName)
                            subTxt_Erase()

                        End If
                    Else
                        ' No PDF: the same rule decides whether the text stays, but the px kind
                        ' tested here is px_Xml.
                        If (aFileExt = "px_Xml" And sGxmlType = "JP_OLD") Or iTxtPat_ClaimCount <> 0 Then
                            'キーワードをハイライトする関数を登録する
                            subFindWord_HighLightInit()
                            bTxtWork = False
                            For iCnt2 = 0 To 7
                                If sTxtKW_Word(iCnt2) <> "" Then
                                    bTxtWork = True
                                    iCnt2 = 7    '強制Exit For
                                End If
                            Next iCnt2

                            ''Selection関連をハンドラで稼働する
                            If bTxtWork = True Then
                                AddHandler Application.Idle, AddressOf subKeyWord_HighLight_AppIdle
                            Else
                                AddHandler Application.Idle, AddressOf subKeyWord_ColorMark_AppIdle
                            End If

                            If TabControl1Text.SelectedIndex = 0 Then   ''Tabの選択に変更はない
                                subSetJumper()
                            End If

                        End If


                        SplitPos_Set("xxx")


                        ' The drawing area shows a placeholder message, and the left browser is
                        ' hidden so the text tabs take the left side.
                        subPic_Clr("[PDFなし]")


                        Panel1.Visible = True
                        WebBrowserLeft.Visible = False
                        TabControl1Text.Visible = True

                    End If

                Else
                    ' The .gxml file is missing, so the PDF is shown in both viewers.
                    SplitPos_Set("pdf/pdf")
                    subPdf_SetDouble(aPatNo, aFileName)
                    subTxt_Erase()
                End If

            ElseIf aFileExt = "txt" Or aFileExt = "xml" Then                               '拡張子がtxtの場合は、テキストファイルと図面とＰＤＦのビューワーの３つにして終了する

                ' The drawing viewer needs its page and rotate buttons. Both browsers are blanked
                ' so that a previously loaded PDF does not stay loaded behind the text.
                ButtonPicGoLeft.Visible = True
                ButtonPicGoRight.Visible = True
                ButtonRotate.Visible = True

                WebBrowserLeft.Navigate("about:blank")
                WebBrowserRight.Navigate("about:blank")

                ''三つのファイルが毎とそろっているかどうか
                bPicWork = False
                ' txt needs .txt, .img and .pos files; xml needs .xml, .tif and .pos. All three
                ' must exist.
                If aFileExt = "txt" Then
                    If File.Exists(sGazDirTxt & aFileName & ".txt") = True And _
                       File.Exists(sGazDirTxt & aFileName & ".img") = True And _
                       File.Exists(sGazDirTxt & aFileName & ".pos") = True Then
                        bPicWork = True
                    End If
                ElseIf aFileExt = "xml" Then
                    If File.Exists(sGazDirTxt & aFileName & ".xml") = True And _
                       File.Exists(sGazDirTxt & aFileName & ".tif") = True And _
                       File.Exists(sGazDirTxt & aFileName & ".pos") = True Then
                        bPicWork = True
                    End If
                Else
                    MsgBox("データファイルが一部紛失しています。", MsgBoxStyle.Critical Or MsgBoxStyle.MsgBoxSetForeground)
                End If

                ' All three files exist: show text tabs and picture, read the text, parse it, then
                ' load the drawing.
                If bPicWork = True Then

                    WebBrowserLeft.Visible = False          '流石にWebBrowserはいいかな・・
                    WebBrowserRight.Visible = False

                    TabControl1Text.Visible = True
                    PictureBox1.Visible = True
                    SplitContainer3.Panel2.AutoScroll = True

                    Panel1.Visible = True

                    ' sCurTxtFile holds the path without an extension, and sCurTxtSort holds the
                    ' extension that completes it.
                    sCurTxtFile = sGazDirTxt & aFileName
                    sCurTxtSort = aFileExt

                    oFread = New StreamReader(sGazDirTxt & aFileName & "." & aFileExt, Encoding.GetEncoding("EUC-JP"))
                    strStream = oFread.ReadToEnd
                    oFread.Close()

                    strStream = Replace(strStream, vbCrLf, vbLf)

                    If aFileExt = "txt" Then
                        subTxt_SgmlToText(strStream)
                    ElseIf aFileExt = "xml" Then
                        subTxt_XmlToText(strStream)
                    Else
                        MsgBox("種別データが異常です。(subCntr_SetTxtAndPic)", MsgBoxStyle.Critical Or MsgBoxStyle.MsgBoxSetForeground)
                    End If

                    If TabControl1Text.SelectedIndex = 0 Then   ''Tabの選択に変更はない
                        subSetJumper()
                    End If

                    ' The caret is put at the start before the RTF snapshot is taken, so the
                    ' snapshot carries no selection.
                    RichTextBox1.SelectionStart = 0
                    RichTextBox1.SelectionLength = 0

                    ' Taken after subSetJumper and before highlight initialisation, so
                    ' highlighting can later be restored from these.
                    sRich1_Colored_Orginal = RichTextBox1.Rtf
                    sRich2_Colored_Orginal = RichTextBox2.Rtf
                    sRich3_Colored_Orginal = RichTextBox3.Rtf

                    'キーワードをハイライトする関数を登録する
                    subFindWord_HighLightInit()

                    ' The same first-non-empty keyword scan as in the px branch; it decides which
                    ' idle handler is added.
                    bTxtKWWork = False
                    For iCnt3 = 0 To 7
                        If sTxtKW_Word(iCnt3) <> "" Then
                            bTxtKWWork = True
                            iCnt3 = 7    '強制Exit For
                        End If
                    Next iCnt3


                    If bTxtKWWork = True Then
                        AddHandler Application.Idle, AddressOf subKeyWord_HighLight_AppIdle
                    Else
                        AddHandler Application.Idle, AddressOf subKeyWord_ColorMark_AppIdle
                    End If


                    '図面の外枠や上枠が見えない時対策
                    sCurPicFile = sGazDirTxt & aFileName
                    ' The current drawing fields are set before subPic_SetPic, which receives the
                    ' same base path and kind.
                    sCurPicSort = aFileExt
                    sCurPicPatNo = aPatNo   '公報番号登録

                    SplitPos_Set("txt/pic")
                    subPic_SetPic(sGazDirTxt & aFileName, sCurTxtSort, True, True)


                    '↓Globalで印刷用のファイル名を記録しておく
                    sCurPrtFile = sGazDirTxt & aFileName & ".POS"
                    sCurPrtPatNo = aPatNo   ''引数で受け取った公報番号を登録

                Else

                    ' At least one of the three files is missing: text and drawing are cleared,
                    ' and the missing-file message names the text file.
                    TabControl1Text.Visible = True
                    PictureBox1.Visible = True
                    SplitContainer3.Panel2.AutoScroll = True
                    Panel1.Visible = True

                    SplitPos_Set("xxx")

                    subTxt_Clr("")
                    subPic_Clr(C_PIC_CLEAR)
                    LabelPicName.Text = ""


                    MsgBox("ファイルが３つ揃っていません" & vbCrLf & _
                    "[" & sGazDirTxt & aFileName & "." & aFileExt & "]", MsgBoxStyle.Critical Or MsgBoxStyle.MsgBoxSetForeground)
                End If

            ElseIf aFileExt = "" Then   ''データベースは存在するがファイルが無い場合

                ' The record exists but no files have been downloaded yet: placeholders are shown
                ' and Panel1 is hidden.
                subPic_Clr("[ダウンロード待ち]")
                subTxt_Clr("[ダウンロード待ちのため、表示できません]")

                Panel1.Visible = False
                SplitPos_Set("xxx")

            ElseIf aFileExt = "---" Then    ''データベースは存在せず、番号からファイルを探す場合

                ' The search order is: an exact aPatNo.pdf first (kind "pdf"); then, for WO
                ' numbers only, an exact match followed by a wildcard match (kind "px_Pdf"). Any
                ' other case finds nothing.
                Dim strWork As String

                strWork = ""

                '################################################
                '################################################
                'データベース作成されていない場合の対応
                ' PDFデータのみを対象に処理

                '***  数字7桁のPDFがあれば優先 ***
                strWork = aPatNo & ".pdf"
                ' aFileName becomes "number.pdf", which includes the extension; the display branch
                ' below strips it again.
                If File.Exists(sGazDirPdf & strWork) = True Then
                    aFileName = strWork
                    aFileExt = "pdf"
                Else
                    ' 白３データ（この際、WOから始まる番号だけにしてみる）
                    ' 時々エラーになるので、onErrorGoTo 処理は不適当かも？

                    If aPatNo.StartsWith("WO") Then
                        'WO4桁の場合も判定する
                        'WO2005018452A1 
                        'WO2005-018452 
                        'WO2005_018452

                        Dim W_1 As String
                        Dim W_2 As String
                        Dim W_3 As String
                        Dim strTmp As String
                        Dim strTmp2 As String

                        ' W_1 has no wildcard, so it matches at most one file. W_2 also matches
                        ' suffixed names; e.g. "WO2005018452" finds "WO2005018452A1.pdf".
                        W_1 = aPatNo & ".pdf"
                        W_2 = aPatNo & "*.pdf"

                        strTmp = ""
                        strTmp2 = ""
                        W_3 = ""

                        ' The loop keeps the last path returned.
                        For Each strFile As String In System.IO.Directory.GetFiles(sGazDirPdf, W_1)
                            strTmp = strFile
                        Next
                        ' With several wildcard matches the last one is kept, and GetFiles does
                        ' not guarantee any order.
                        For Each strFile2 As String In System.IO.Directory.GetFiles(sGazDirPdf, W_2)
                            strTmp2 = strFile2
                        Next

                        ' The exact name is preferred over the wildcard match. Both arrive as full
                        ' paths, and only the file name is kept.
                        If strTmp = "" And strTmp2 = "" And W_3 = "" Then
                            'ファイルが見つからない
                            strWork = ""
                        ElseIf strTmp <> "" Then
                            strWork = System.IO.Path.GetFileName(strTmp)
                            aFileName = strWork
                            aFileExt = "px_Pdf"
                        ElseIf strTmp2 <> "" Then
                            strWork = System.IO.Path.GetFileName(strTmp2)
                            aFileName = strWork
                            aFileExt = "px_Pdf"
                        ElseIf W_3 <> "" Then
                            strWork = System.IO.Path.GetFileName(W_3)
                            aFileName = strWork
                            aFileExt = "px_Pdf"
                        End If

                    Else

                        ' A non-WO number with no exact PDF counts as not found, and its kind
                        ' becomes "".
                        strWork = ""
                        aFileExt = ""

                    End If
                End If

                ' Nothing found: show the not-recorded message in the drawing area, with empty
                ' text and Panel1 hidden.
                If strWork = "" Then

                    SplitPos_Set("xxx")

                    TabControl1Text.Visible = True
                    PictureBox1.Visible = True
                    SplitContainer3.Panel2.AutoScroll = True
                    Panel1.Visible = True
                    WebBrowserLeft.Visible = False          '流石にWebBrowserはいいかな・・
                    WebBrowserRight.Visible = False

                    ' Multi-line message whose lines are indented with four ideographic spaces
                    ' (U+3000).
                    subPic_Clr("電子公報データ未収録のため、表示できません。" & vbCrLf & vbCrLf & vbCrLf & _
                            ChrW(&H3000) & ChrW(&H3000) & ChrW(&H3000) & ChrW(&H3000) & "■" & "未収録範囲" & ChrW(&H3000) & "(図面のみ未収録を含む)" & vbCrLf & vbCrLf & _
                            ChrW(&H3000) & ChrW(&H3000) & ChrW(&H3000) & ChrW(&H3000) & "昭和57年以前発行の公報" & vbCrLf & _
                            ChrW(&H3000) & ChrW(&H3000) & ChrW(&H3000) & ChrW(&H3000) & "特公昭61-000001  ～ 特公平05-088920  " & vbCrLf & _
                            ChrW(&H3000) & ChrW(&H3000) & ChrW(&H3000) & ChrW(&H3000) & "実開昭61-480201  ～ 実開平04-100800  " & vbCrLf & _
                            ChrW(&H3000) & ChrW(&H3000) & ChrW(&H3000) & ChrW(&H3000) & "実公昭61-000001  ～ 実公平05-048400  " & vbCrLf & _
                            ChrW(&H3000) & ChrW(&H3000) & ChrW(&H3000) & ChrW(&H3000) & "直近発行の公報")
                    subTxt_Clr("")
                    Panel1.Visible = False

                    ' Still recorded, using the unchanged aFileName, with kind "" for non-WO
                    ' numbers or "---" for unmatched WO numbers.
                    sCurTxtFile = sGazDirTxt & aFileName
                    sCurTxtSort = aFileExt

                Else

                    '***  見つかったPDFファイルを表示 ***

                    SplitPos_Set("pdf/pdf")
                    ' The found name without its extension is passed as the number, so SetDouble
                    ' opens exactly the found file; e.g. "WO2005018452A1.pdf" opens sGazDirPdf &
                    ' "WO2005018452A1.pdf". The second argument is a full path, which becomes the
                    ' print target plus ".pdf".
                    subPdf_SetDouble(Path.GetFileNameWithoutExtension(aFileName), sGazDirPdf & Path.GetFileNameWithoutExtension(aFileName))
                    subTxt_Erase()

                    ' These overwrite what subPdf_SetDouble just set, so for WO matches the kind
                    ' becomes "px_Pdf" instead of "pdf".
                    sCurTxtFile = sGazDirPdf & aFileName  '見つかったファイル
                    sCurTxtSort = aFileExt               '種別が変わった場合の備え

                End If

                '################################################
                '################################################

            ElseIf aFileExt = "xxx" Then

                ' The number was rejected upstream: the same cleared layout as the not-found case,
                ' and the current text fields are emptied.
                SplitPos_Set("xxx")


                TabControl1Text.Visible = True
                PictureBox1.Visible = True
                SplitContainer3.Panel2.AutoScroll = True
                Panel1.Visible = True
                WebBrowserLeft.Visible = False          '流石にWebBrowserはいいかな・・
                WebBrowserRight.Visible = False
                subPic_Clr("[データなし]")

                subTxt_Clr("[入力した公報番号が正しくないか、対応していません]")
                Panel1.Visible = False

                sCurTxtFile = ""
                sCurTxtSort = ""

            Else
                ' An unknown kind only shows a message and empties the current text fields,
                ' leaving the layout as it was.
                MsgBox("想定外のファイル名の拡張子です。[" & aFileExt & "]", MsgBoxStyle.Critical Or MsgBoxStyle.MsgBoxSetForeground)
                sCurTxtFile = ""
                sCurTxtSort = ""
            End If

            ' Both flags are restored only here or in the Catch below.
            bCntr_SplitOpe = True

            bIsDoing_SetTxtAndPic = False

        Catch ex As Exception

            ' On any error the full exception text is shown, the reader is closed and the three
            ' text boxes are emptied. The splitters and browsers are left in whatever state they
            ' had reached.
            MsgBox("エラーが発生しました:" & ex.ToString, MsgBoxStyle.Critical Or MsgBoxStyle.MsgBoxSetForeground)
            If oFread IsNot Nothing Then oFread.Close()
            bCntr_SplitOpe = True
            bIsDoing_SetTxtAndPic = False
            RichTextBox1.Text = ""
            RichTextBox2.Text = ""
            RichTextBox3.Text = ""
        End Try

    End Sub

    ''' -------------------------------------------------------
    ''' <summary>３スプリットの初期値を設定する</summary>
    ''' <remarks></remarks>
    ''' -------------------------------------------------------
    Private Sub SplitPos_Set(ByVal aType As String)

        ' P_H feeds SplitContainer1's distance and P_W feeds SplitContainer2's. Layouts txt/pic
        ' and "xxx", as well as unknown values, share the iSplitterTxt pair.
        Dim P_H As Integer
        Dim P_W As Integer

        ''最小化から戻すときの為、（が抜ける件を解消
        If SplitContainer1.Size.Height <= 0 Or SplitContainer2.Size.Width <= 0 Then
            ' A zero-sized container, as seen while minimised, gets no distance, and type 0 stops
            ' SplitPos_Save from overwriting a stored pair.
            iSplitterType = 0
        ElseIf aType = "txt/pic" Then
            P_W = iSplitterTxt
            P_H = iSplitterTxtH
            iSplitterType = 1
        ElseIf aType = "txt/pdf" Then
            '' PXAとPdfを１６：１３に分けている場合、そうでない場合にPDFなしの場合ここを使う
            P_W = iSplitterPX
            P_H = iSplitterPXH
            iSplitterType = 2
        ElseIf aType = "pdf/pdf" Then
            P_W = iSplitterPdf
            P_H = iSplitterPdfH
            iSplitterType = 3
        ElseIf aType = "xxx" Then
            P_W = iSplitterTxt
            P_H = iSplitterTxtH
            iSplitterType = 4
        Else
            ' An unknown layout falls back to the text pair and type 4 after showing a message.
            P_W = iSplitterTxt
            P_H = iSplitterTxtH
            iSplitterType = 4
            MsgBox("エラーが発生しました(SplitPos_Set)", MsgBoxStyle.MsgBoxSetForeground)
        End If

        If iSplitterType <> 0 Then
            ' Clamps the stored distance to the container. For example, a stored 600 with a height
            ' of 450 becomes 450 less the splitter width and the second panel's minimum size.
            ' SplitContainer1 is measured by height and SplitContainer2 by width.
            If SplitContainer1.Size.Height - SplitContainer1.SplitterWidth - SplitContainer1.Panel2MinSize >= P_H Then
                SplitContainer1.SplitterDistance = P_H                ''SplitContainer2に当たる
            Else
                SplitContainer1.SplitterDistance = SplitContainer1.Size.Height - SplitContainer1.SplitterWidth - SplitContainer1.Panel2MinSize
            End If
            ' Clamped the same way by width. For example, width 800, splitter width 4 and
            ' Panel2MinSize 25 allow at most 771, so a stored 900 becomes 771.
            If SplitContainer2.Size.Width - SplitContainer2.SplitterWidth - SplitContainer2.Panel2MinSize >= P_W Then               ''３つのスプリット
                SplitContainer2.SplitterDistance = P_W                ''SplitContainer3に当たる
            Else
                SplitContainer2.SplitterDistance = SplitContainer2.Size.Width - SplitContainer2.SplitterWidth - SplitContainer2.Panel2MinSize
            End If
        End If

    End Sub

    ''' -------------------------------------------------------
    ''' <summary>３スプリットの値を記録する</summary>
    ''' <remarks></remarks>
    ''' -------------------------------------------------------
    Private Sub SplitPos_Save()

        ' Writes the current distances into the pair chosen by iSplitterType, which pairs with
        ' SplitPos_Set. The list splitter (SplitContainer5) is saved on every call, even when
        ' zero-sized. The type is then reset to 0, so a repeat call without a new SplitPos_Set
        ' leaves the layout pairs alone.
        Dim siz As System.Drawing.Size
        siz = SplitContainer1.Size
        ''最小化から戻すときの為、（が抜ける件を解消
        If siz.Width <= 0 Or SplitContainer2.Size.Width <= 0 Then
            'Do Nothing
        ElseIf iSplitterType = 1 Then
            iSplitterTxt = SplitContainer2.SplitterDistance
            iSplitterTxtH = SplitContainer1.SplitterDistance
        ElseIf iSplitterType = 2 Then
            iSplitterPX = SplitContainer2.SplitterDistance
            iSplitterPXH = SplitContainer1.SplitterDistance
        ElseIf iSplitterType = 3 Then
            iSplitterPdf = SplitContainer2.SplitterDistance
            iSplitterPdfH = SplitContainer1.SplitterDistance
        ElseIf iSplitterType = 4 Then
            iSplitterTxt = SplitContainer2.SplitterDistance
            iSplitterTxtH = SplitContainer1.SplitterDistance
        End If

        ''検索結果ですが
        iSplitterLst = SplitContainer5.SplitterDistance
        iSplitterType = 0

    End Sub

    Private Sub DataGridView1_CellContentClick(ByVal sender As Object, _
        ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles DataGridView1.CellContentClick

        Fam_DataGridView1_CellContentClick(sender, e)

    End Sub

    Private Sub DataGridView1_CellBeginEdit(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellCancelEventArgs) Handles DataGridView1.CellBeginEdit

        ' Columns whose name starts with "チェック_" can be edited only if "@" follows the prefix. For
        ' example, "チェック_A" is cancelled, "チェック_@x" is allowed, and other columns are untouched. A
        ' shorter name makes Mid return the whole name, which never matches.
        Dim tmpDataGridView As DataGridView

        tmpDataGridView = CType(sender, DataGridView)

        If Mid(tmpDataGridView.Columns(e.ColumnIndex).Name, 1, Len("チェック_")) = "チェック_" Then
            If Mid(tmpDataGridView.Columns(e.ColumnIndex).Name, 1, Len("チェック_@")) <> "チェック_@" Then
                e.Cancel = True
            End If
        End If

    End Sub

    ''' <summary>
    ''' tm1 is restarted on each completed left-viewer load and stops itself on its first tick.
    ''' </summary>
    Private WithEvents tm1 As New Timer
    Private Sub WebBrowserLeft_DocumentCompleted(ByVal sender As Object, ByVal e As System.Windows.Forms.WebBrowserDocumentCompletedEventArgs) Handles WebBrowserLeft.DocumentCompleted

        '処理待たせる
        If WebBrowserLeft.Visible = True Then
            ' Focus is moved one second later by tm1_tick. The timer ticks only once.
            tm1.Interval = 1000
            tm1.Start()
        End If

    End Sub

    ''' -------------------------------------------------------
    ''' <summary>１秒後にDataGridにフォーカスを移す </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    ''' -------------------------------------------------------
    Private Sub tm1_tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tm1.Tick

        Dim nowCtl As System.Windows.Forms.Control

        ' The active control is read before the timer is stopped, and focus moves only when it is
        ' SplitContainer1.
        nowCtl = Me.ActiveControl()

        tm1.Stop()
        '念のため、SplitContainer1上にフォーカスがある場合のみフォーカスを移す
        If nowCtl Is SplitContainer1 Then
            Me.DataGridView1.Focus()
        End If

    End Sub

    'ほとんどの場合、右側は最後に読みこんでいるので描画できているが、先に右だけページ移動すると
    'フォーカスがそちらに移ってしまう事がある事への対処
    Private WithEvents tm2 As New Timer
    Private Sub WebBrowserRight_DocumentCompleted(ByVal sender As Object, ByVal e As System.Windows.Forms.WebBrowserDocumentCompletedEventArgs) Handles WebBrowserRight.DocumentCompleted

        '処理待たせる
        If WebBrowserRight.Visible = True Then
            ' Unlike tm1, tm2 keeps ticking each second while focus is elsewhere and iMainMode1
            ' equals STATE20_Watch.
            tm2.Interval = 1000
            tm2.Start()
        End If

    End Sub

    Private Sub tm2_tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tm2.Tick

        ' Stops once focus has been moved to the grid, or on the first tick outside STATE20_Watch
        ' mode.
        Dim nowCtl As System.Windows.Forms.Control

        nowCtl = Me.ActiveControl()

        '念のため、SplitContainer1上にフォーカスがある場合のみフォーカスを移す
        If nowCtl Is SplitContainer1 Then
            tm2.Stop()
            Me.DataGridView1.Focus()
        Else

            If iMainMode1 <> STATE20_Watch Then
                tm2.Stop()

            End If
        End If

    End Sub

    ''' -------------------------------------------------------
    ''' <summary>PDFを左右２つのビューワーに表示する</summary>
    ''' <param name="aPatNo"></param>
    ''' <param name="aFileName"></param>
    ''' <remarks></remarks>
    ''' -------------------------------------------------------
    Public Sub subPdf_SetDouble(ByVal aPatNo As String, ByVal aFileName As String)

        ' Both browsers are reparented into the left and right panels and fill them, while the
        ' text tabs and the picture are hidden.
        TabControl1Text.Visible = False
        PictureBox1.Visible = False
        SplitContainer3.Panel2.AutoScroll = False
        WebBrowserLeft.Visible = True
        WebBrowserRight.Visible = True
        WebBrowserLeft.Parent = SplitContainer4.Panel2
        WebBrowserRight.Parent = SplitContainer3.Panel2
        WebBrowserLeft.Dock = DockStyle.Fill
        WebBrowserRight.Dock = DockStyle.Fill
        Panel1.Visible = True

        ' Start page for the right viewer: 0 (no fragment) when page control is off; mode 0 gives
        ' 1; mode 1 gives 2 if the file has more than one page; mode 2 gives the last page; other
        ' modes give the second to last. For 5 pages that is 2, 5 and 4.
        Dim lPage As Long = 1

        If bCntr_PdfPageCntr = False Then
            lPage = 0
        ElseIf iCntr_PdfPageMode = 0 Then
            lPage = 1
        ElseIf iCntr_PdfPageMode = 1 Then
            Try
                subPdf_PageCount(sGazDirPdf & aPatNo & ".pdf", lPage)
                ' lPage after subPdf_PageCount is treated as the page count. Any exception from
                ' that call falls back to page 1.
                If lPage <= 1 Then
                    lPage = 1
                Else
                    lPage = 2
                End If
            Catch ex As Exception
                lPage = 1
            End Try
        ElseIf iCntr_PdfPageMode = 2 Then
            Try
                subPdf_PageCount(sGazDirPdf & aPatNo & ".pdf", lPage)
                If lPage = 0 Then
                    lPage = 1
                End If
            Catch ex As Exception
                lPage = 1
            End Try
        Else
            Try
                subPdf_PageCount(sGazDirPdf & aPatNo & ".pdf", lPage)
                If lPage <= 1 Then
                    lPage = 1
                Else
                    lPage = lPage - 1
                End If
            Catch ex As Exception
                lPage = 1
            End Try
        End If

        ' The left viewer always opens at page 1 and only the right viewer uses lPage.
        If bCntr_PdfPageCntr = False Then
            WebBrowserLeft.Navigate(New Uri(sGazDirPdf & aPatNo & ".pdf"))
            WebBrowserRight.Navigate(New Uri(sGazDirPdf & aPatNo & ".pdf"))
        ElseIf bCntr_PdfThumMode = False Then
            WebBrowserLeft.Navigate(New Uri(sGazDirPdf & aPatNo & ".pdf#page=1"))
            WebBrowserRight.Navigate(New Uri(sGazDirPdf & aPatNo & ".pdf#page=" & lPage.ToString()))
        Else
            WebBrowserLeft.Navigate(New Uri(sGazDirPdf & aPatNo & ".pdf#page=1&pagemode=none"))
            WebBrowserRight.Navigate(New Uri(sGazDirPdf & aPatNo & ".pdf#page=1&pagemode=none&view=FitV&toolbar=0"))
        End If

        ' sCurPicFile is emptied while sCurPicSort becomes "pdf". The print target is built from
        ' aFileName, whereas the URL is built from aPatNo.
        sCurTxtFile = sGazDirPdf & aPatNo & ".pdf"
        sCurTxtSort = "pdf"
        sCurPicFile = ""
        sCurPicSort = "pdf"
        sCurPicPatNo = aPatNo
        sCurPrtFile = aFileName & ".pdf"
        sCurPrtPatNo = aPatNo

    End Sub

    ''' -------------------------------------------------------
    ''' <summary>PDFを右側のビューワーだけに表示する</summary>
    ''' <param name="aPatNo"></param>
    ''' <param name="aFileName"></param>
    ''' <remarks></remarks>
    ''' -------------------------------------------------------
    Public Sub subPdf_SetSingle(ByVal aPatNo As String, ByVal aFileName As String)

        ' The text tabs stay visible on the left, and only the right browser shows the PDF, using
        ' the same start-page rule as subPdf_SetDouble.
        TabControl1Text.Visible = True
        PictureBox1.Visible = False
        SplitContainer3.Panel2.AutoScroll = False
        WebBrowserLeft.Visible = False
        WebBrowserRight.Visible = True
        WebBrowserRight.Parent = SplitContainer3.Panel2
        WebBrowserRight.Dock = DockStyle.Fill
        Panel1.Visible = True

        Dim lPage As Long = 1

        If bCntr_PdfPageCntr = False Then
            lPage = 0
        ElseIf iCntr_PdfPageMode = 0 Then
            lPage = 1
        ElseIf iCntr_PdfPageMode = 1 Then
            Try
                subPdf_PageCount(sGazDirPdf & aPatNo & ".pdf", lPage)
                If lPage <= 1 Then
                    lPage = 1
                Else
                    lPage = 2
                End If
            Catch ex As Exception
                lPage = 1
            End Try
        ElseIf iCntr_PdfPageMode = 2 Then
            Try
                subPdf_PageCount(sGazDirPdf & aPatNo & ".pdf", lPage)
                If lPage = 0 Then
                    lPage = 1
                End If
            Catch ex As Exception
                lPage = 1
            End Try
        Else
            Try
                subPdf_PageCount(sGazDirPdf & aPatNo & ".pdf", lPage)
                If lPage <= 1 Then
                    lPage = 1
                Else
                    lPage = lPage - 1
                End If
            Catch ex As Exception
                lPage = 1
            End Try
        End If

        If bCntr_PdfPageCntr = False Then
            WebBrowserRight.Navigate(New Uri(sGazDirPdf & aPatNo & ".pdf"))
        ElseIf bCntr_PdfThumMode = False Then
            WebBrowserRight.Navigate(New Uri(sGazDirPdf & aPatNo & ".pdf#page=" & lPage.ToString()))
        Else
            WebBrowserRight.Navigate(New Uri(sGazDirPdf & aPatNo & ".pdf#page=1&pagemode=none&view=FitV&toolbar=0"))
        End If

        sCurTxtFile = sGazDirPdf & aPatNo & ".pdf"
        ' Both kinds are recorded as "px_All" whichever px kind the caller had.
        sCurTxtSort = "px_All"
        sCurPicFile = sGazDirPdf & aPatNo
        sCurPicSort = "px_All"
        sCurPicPatNo = aPatNo
        sCurPrtFile = aFileName & ".pdf"
        sCurPrtPatNo = aPatNo

    End Sub

    ''' -------------------------------------------------------
    ''' <summary>テキスト表示とPDF表示を切り替える</summary>
    ''' <param name="bArgDispPdf"></param>
    ''' <remarks></remarks>
    ''' -------------------------------------------------------
    Public Sub subPdf_XchangeTxtPdf(ByVal bArgDispPdf As Boolean)

        ' True swaps the text tabs for a left PDF viewer showing the same file; False shows the
        ' text again.
        If bArgDispPdf = True Then
            TabControl1Text.Visible = False
            WebBrowserLeft.Parent = SplitContainer4.Panel2
            WebBrowserLeft.Dock = DockStyle.Fill
            WebBrowserLeft.Visible = True
            ' The left viewer opens the file shown on the right. LocalPath drops any fragment, so
            ' it opens without page options. Until the right viewer has a Url, the file it was
            ' given (sCurTxtFile) is used.
            WebBrowserLeft.Navigate(New Uri(If(WebBrowserRight.Url, New Uri(sCurTxtFile)).LocalPath))
        Else
            ' Only visibility changes here: the left browser keeps its loaded page.
            TabControl1Text.Visible = True
            WebBrowserLeft.Visible = False
        End If

    End Sub

End Class
