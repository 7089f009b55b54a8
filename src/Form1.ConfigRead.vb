' Loads the program's settings from config.xml in sCurDir into Form1's fields, controls and menu
' check marks, and builds that file from default XML when it is absent. If the stored version text
' differs from the version the caller passes in, the file is copied to config.bak and its old
' values are applied by a recursive call. A fresh default file is then written,
' subCntr_WriteSetupData is called, and the result is reloaded before reading continues. Most
' settings after that are gated on the numeric version, so a file older than a setting gets a
' fixed default instead of reading a node it may lack. Each value is read by an XPath under /GAZ,
' converted, range-checked where the code does so, and shown in the matching menu items.
Option Strict Off
Option Explicit On
Imports System.IO
Imports System.Xml

Partial Public Class Form1
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' aVer is the version text the caller expects the file to carry. A mismatch starts the
    ''' migration below. The recursive call passes the file's own version, so the nested run finds a
    ''' match and only applies values.
    ''' </summary>
    Private Sub subCntr_ReadSetupData(ByVal aVer As String)
        '-----------------------------------------------------------
        '	設定ファイルを読み取る
        '		前提条件：無し
        '-----------------------------------------------------------
        '------<設定リード>----------------------------------start-------
        Dim i As Integer
        Dim aFont As Font
        Dim wk_VER As Single
        Dim MOJISIZE As Integer
        Dim iWinSizeH, iWinSizeW As Integer
        Dim iWinPosX As Integer
        Dim iWinPosY As Integer

        Dim wk_node As XmlNode
        Dim wk_doc As XmlDocument
        Dim wk_str As String
        Dim wk_DEFdoc As String


        ' Default document text used as the fallback in every failure path below, and as the base
        ' for a fresh config.xml during migration.
        wk_DEFdoc = fSet_SetupDefaultData(1)

        wk_doc = New XmlDocument
        Try
            ' A missing file is created from the defaults and saved at once, so the next start
            ' finds it. An existing file is loaded unchanged.
            If Not File.Exists(sCurDir & "\config.xml") Then
                wk_doc.LoadXml(wk_DEFdoc)
                wk_doc.Save(sCurDir & "\config.xml")
            Else
                wk_doc.Load(sCurDir & "\config.xml")
            End If
        Catch ex As System.UnauthorizedAccessException
            wk_doc.LoadXml(wk_DEFdoc)
        Catch ex As Exception
            ' Any other failure, such as malformed XML, is reported and then also replaced by the
            ' defaults, so wk_doc is always a loaded document after this block.
            MsgBox("初期設定ファイルを読めません", MsgBoxStyle.MsgBoxSetForeground)
            wk_doc.LoadXml(wk_DEFdoc)
        End Try

        wk_node = wk_doc.SelectSingleNode("/GAZ/Version")
        ' A file with no Version node is treated as "0.00". That value starts the migration below,
        ' but it skips both the recursive read and the write-back.
        If wk_node Is Nothing Then
            wk_str = "0.00"
        Else
            wk_str = wk_node.InnerText
        End If


        ' Migration only runs when the text differs exactly from aVer. For example, "1.43" against
        ' "1.43 " counts as different.
        If wk_str <> aVer Then
            'バージョン異なる場合は、既存の設定値を使って、新しくする
            Try
                ' The backup is written from the document already in memory, before config.xml is
                ' replaced.
                wk_doc.Save(sCurDir & "\config.bak")  'バックアップを取る
                ' Versions whose text starts with "0" are not re-read. Any other old file is
                ' applied first by re-entering this routine with its own version string. That
                ' nested call reloads the same config.xml, finds a matching version and fills the
                ' fields using the old version's gates.
                If Mid(wk_str, 1, 1) <> "0" Then
                    Call subCntr_ReadSetupData(wk_str)
                End If
                ' The defaults overwrite config.xml, so every node the current layout expects
                ' exists. subCntr_WriteSetupData is then called, and the reload below reads
                ' whatever the file holds afterwards.
                wk_doc.LoadXml(wk_DEFdoc)
                wk_doc.Save(sCurDir & "\config.xml")
                If wk_str <> "0.00" Then
                    Call subCntr_WriteSetupData()
                End If
                wk_doc.Load(sCurDir & "\config.xml")
                ' After migration the remaining gates use SETUP_VER, not the old file version,
                ' because the reloaded document now has the current layout.
                wk_str = SETUP_VER
            Catch ex As Exception
                ' On any failure during migration only the in-memory defaults are used, and
                ' config.bak is left as written.
                wk_doc.LoadXml(wk_DEFdoc)  'バックアップ消さないように..
                wk_str = SETUP_VER
            End Try
        End If

        ' Val reads the leading number, and the small offset keeps Single rounding from dropping a
        ' stored "1.34" just below the 1.34 gate. For example, "1.34" becomes about 1.341, so the
        ' >= 1.34 test passes.
        wk_VER = CSng(Val(wk_str) + 0.001)

        '[1.34]追加 -----設定保存の追加
        If wk_VER >= 1.34 Then
            ' Only the exact text "True" enables the option. "true" or any other text gives False.
            If wk_doc.SelectSingleNode("/GAZ/Form/SaveSize").InnerText = "True" Then
                bOptSaveSize = True
            Else
                bOptSaveSize = False
            End If
        Else
            '初期表示は保存とする
            bOptSaveSize = True
        End If

        '[1.31]追加 ------
        If wk_VER >= 1.31 Then
            ' A stored state of 2 maximizes the window. Every other number restores the normal
            ' state.
            If CInt(wk_doc.SelectSingleNode("/GAZ/Form/WinState").InnerText) <> 2 Then
                WindowState = FormWindowState.Normal
            Else
                WindowState = FormWindowState.Maximized
            End If
        Else
            '初期表示は標準とする
            WindowState = FormWindowState.Normal
        End If

        ' Val turns empty or non-numeric text into 0.
        iWinPosX = CInt(Val(wk_doc.SelectSingleNode("/GAZ/Form/PosX").InnerText))
        iWinPosY = CInt(Val(wk_doc.SelectSingleNode("/GAZ/Form/PosY").InnerText))
        ' If either coordinate is negative, both are reset, so a saved position of (-8, 120) opens
        ' the window at (0, 0).
        If iWinPosX < 0 Or iWinPosY < 0 Then
            iWinPosX = 0
            iWinPosY = 0
        End If
        DesktopLocation = New Point(iWinPosX, iWinPosY)

        ' Height and width are read here and checked together against the working area of the
        ' screen that holds this form.
        iWinSizeH = CInt(Val(wk_doc.SelectSingleNode("/GAZ/Form/Height").InnerText))
        iWinSizeW = CInt(Val(wk_doc.SelectSingleNode("/GAZ/Form/Width").InnerText))
        Dim screenHeight As Integer = Screen.GetWorkingArea(Me).Height
        Dim screenWidth As Integer = Screen.GetWorkingArea(Me).Width

        ' A zero, negative or oversized dimension replaces both with the full working area. For
        ' example, a saved 2000x1200 on a 1920x1040 area becomes 1920x1040.
        If iWinSizeH <= 0 Or iWinSizeW <= 0 Or iWinSizeH > screenHeight Or iWinSizeW > screenWidth Then
            iWinSizeH = screenHeight
            iWinSizeW = screenWidth
        End If
        Size = New Size(iWinSizeW, iWinSizeH)

        ' Held False while the splitter distances below are assigned, and set back to True once
        ' SplitContainer5 has been positioned.
        bCntr_SplitOpe = False
        ' iWinSizeH is reused here to hold the first splitter distance. Its window-height value is
        ' no longer needed after Size was set.
        iWinSizeH = CInt(Val(wk_doc.SelectSingleNode("/GAZ/Form/Split1").InnerText))
        ' The saved distance is applied only if Panel2 still keeps its minimum size. With height
        ' 800, splitter width 4 and a Panel2MinSize of 25, the largest accepted value is 771, and
        ' a larger one leaves the current distance unchanged.
        If SplitContainer1.Size.Height - SplitContainer1.SplitterWidth - SplitContainer1.Panel2MinSize >= iWinSizeH Then
            SplitContainer1.SplitterDistance = iWinSizeH
        End If
        iSplitterTxt = CInt(Val(wk_doc.SelectSingleNode("/GAZ/Form/Split2Txt").InnerText))
        iSplitterPdf = CInt(Val(wk_doc.SelectSingleNode("/GAZ/Form/Split2Pdf").InnerText))
        ' iWinSizeW still holds the clamped window width, so a zero or missing value on a
        ' 1920-wide window becomes 640.
        If iSplitterTxt <= 0 Then iSplitterTxt = CInt(Int(iWinSizeW / 3))
        If iSplitterPdf <= 0 Then iSplitterPdf = CInt(Int(iWinSizeW / 3))
        '[1.21]
        If wk_VER >= 1.21 Then
            iSplitterPX = CInt(Val(wk_doc.SelectSingleNode("/GAZ/Form/Split2PX").InnerText))
        Else
            ' Files older than 1.21 start at 300. A stored value of zero or less is then replaced
            ' by a third of the width.
            iSplitterPX = 300
        End If
        If iSplitterPX <= 0 Then iSplitterPX = CInt(Int(iWinSizeW / 3))
        ' The three height splitters arrived in 1.23. Older files use 280 for each, and these
        ' heights get no zero check.
        If wk_VER >= 1.23 Then
            iSplitterTxtH = CInt(Val(wk_doc.SelectSingleNode("/GAZ/Form/Split1Txt").InnerText))
            iSplitterPdfH = CInt(Val(wk_doc.SelectSingleNode("/GAZ/Form/Split1Pdf").InnerText))
            iSplitterPXH = CInt(Val(wk_doc.SelectSingleNode("/GAZ/Form/Split1PX").InnerText))
        Else
            iSplitterTxtH = 280
            iSplitterPdfH = 280
            iSplitterPXH = 280
        End If

        'レイアウトパターンの項目を追加しました。
        Call SplitPos_Set("xxx")


        ' Files older than 1.27 use 750, and the distance is assigned to SplitContainer5 without a
        ' range check.
        If wk_VER >= 1.27 Then
            iSplitterLst = CInt(Val(wk_doc.SelectSingleNode("/GAZ/Form/Split0Lst").InnerText))
        Else
            iSplitterLst = 750
        End If
        SplitContainer5.SplitterDistance = iSplitterLst
        bCntr_SplitOpe = True

        ' This node and the file-deletion nodes below are read without a version gate and enabled
        ' only by the exact text "True".
        If wk_doc.SelectSingleNode("/GAZ/Form/FocusOnMouse").InnerText = "True" Then
            bFocus_HoverChange = True
        Else
            bFocus_HoverChange = False
        End If

        '[1.24]大部分の項目について、表示形式を変更しました
        If wk_doc.SelectSingleNode("/GAZ/Form/DelFilesTxt").InnerText = "True" Then
            bCntr_DelTxt = True
        Else
            bCntr_DelTxt = False
        End If
        If wk_doc.SelectSingleNode("/GAZ/Form/DelFilesPdf").InnerText = "True" Then
            bCntr_DelPdf = True
        Else
            bCntr_DelPdf = False
        End If
        If wk_doc.SelectSingleNode("/GAZ/Form/DelFilesLst").InnerText = "True" Then
            bCntr_DelLst = True
        Else
            bCntr_DelLst = False
        End If
        If wk_doc.SelectSingleNode("/GAZ/Form/DelFilesSys").InnerText = "True" Then
            bCntr_DelSys = True
        Else
            bCntr_DelSys = False
        End If
        'バックアップファイルのチェックの追加
        If wk_doc.SelectSingleNode("/GAZ/Form/DelFilesBackup").InnerText = "True" Then
            bCntr_DelBackup = True
        Else
            bCntr_DelBackup = False
        End If


        ' Printer names and the input and output folders are copied as raw text with no check.
        sPrt_PaperPrinter = wk_doc.SelectSingleNode("/GAZ/Form/PaperPrinter").InnerText
        sPrt_PdfPrinter = wk_doc.SelectSingleNode("/GAZ/Form/PdfPrinter").InnerText
        sCntr_DirLstIn = wk_doc.SelectSingleNode("/GAZ/Form/DirLstIn").InnerText
        sCntr_DirCsvOut = wk_doc.SelectSingleNode("/GAZ/Form/DirCsvOut").InnerText
        sCntr_DirPdfOut = wk_doc.SelectSingleNode("/GAZ/Form/DirPdfOut").InnerText
        sCntr_DirPicOut = wk_doc.SelectSingleNode("/GAZ/Form/DirPicOut").InnerText

        '[1.24]コードフォームの座標追加
        If wk_VER >= 1.24 Then
            ' The code form's geometry arrived in 1.24. Older files place it at (0, 0) with height
            ' 500 and width 300.
            iCodeFormH = CInt(Val(wk_doc.SelectSingleNode("/GAZ/Form/CodeForm/Height").InnerText))
            iCodeFormW = CInt(Val(wk_doc.SelectSingleNode("/GAZ/Form/CodeForm/Width").InnerText))
            iCodeFormX = CInt(Val(wk_doc.SelectSingleNode("/GAZ/Form/CodeForm/X").InnerText))
            iCodeFormY = CInt(Val(wk_doc.SelectSingleNode("/GAZ/Form/CodeForm/Y").InnerText))
        Else
            iCodeFormH = 500
            iCodeFormW = 300
            iCodeFormX = 0
            iCodeFormY = 0
        End If

        'PDFの表示モード　（bit0:1=2ページ表示　bit1:0=左,1=右始まり bit2:0=全体,1=ページ単位）
        bCntr_PdfPageCntr = False
        If wk_VER >= 1.25 Then
            ' The number is kept whole here, and its bits are interpreted as the comment above
            ' describes. Files older than 1.25 use 0.
            iCntr_PdfPageMode = CInt(Val(wk_doc.SelectSingleNode("/GAZ/Form/Pdf2Page").InnerText))
        Else
            iCntr_PdfPageMode = 0
        End If

        'UI簡素化
        If wk_VER >= 1.36 Then
            ' Files older than 1.36 pass an empty string, and subOption_Get_MsgOff interprets the
            ' text.
            subOption_Get_MsgOff(wk_doc.SelectSingleNode("/GAZ/Form/MsgOff").InnerText)
        Else
            subOption_Get_MsgOff("")
        End If

        'リストの履歴数
        iListBackupLimit = CInt(wk_doc.SelectSingleNode("/GAZ/List/Backup").InnerText)
        ' Called only after iListBackupLimit has been read, because the backup menu is built from
        ' that value.
        Call subList_BackupMenuSet()

        ' These list values use CInt, not Val, so non-numeric text raises an exception here
        ' instead of becoming 0.
        If wk_VER >= 1.28 Then
            'リスト時の表示位置の記憶方法 2008/01/10　新規追加
            iList_DisplayCellPos = CInt(wk_doc.SelectSingleNode("/GAZ/List/HomePosition2").InnerText)
        Else
            iList_DisplayCellPos = 0
        End If

        'リストの取りつつぎ
        bList_TakuNext = CInt(wk_doc.SelectSingleNode("/GAZ/List/TakuNext").InnerText)

        '[1.41]リスト追加
        If wk_VER >= 1.41 Then
            ' The first listed text selects mode 1. The second text, any other text, and files
            ' older than 1.41 all select mode 2.
            wk_str = wk_doc.SelectSingleNode("/GAZ/List/PnSortMode").InnerText
            If wk_str = "登録優先" Then
                iSortMode = 1
            ElseIf wk_str = "特許優先" Then
                iSortMode = 2
            Else
                iSortMode = 2
            End If
        Else
            iSortMode = 2
        End If

        'リストカレント
        iList_CurRow = CInt(wk_doc.SelectSingleNode("/GAZ/List/CurRow").InnerText)

        'フォーカスチェンジの種類の追加
        If wk_VER >= 1.43 Then
            ' The texts "0" to "3" map to none, Tab, Space and Up/Down in that order. Any other
            ' text, and any file older than 1.43, falls back to Space.
            wk_str = wk_doc.SelectSingleNode("/GAZ/List/Form4FocusChg").InnerText
            If wk_str = "0" Then
                Form4CodeWrt.eKeyMode_Focus = Form4CodeWrt.EnFocusChgKey.KEY_NONE
            ElseIf wk_str = "1" Then
                Form4CodeWrt.eKeyMode_Focus = Form4CodeWrt.EnFocusChgKey.KEY_TAB
            ElseIf wk_str = "2" Then
                Form4CodeWrt.eKeyMode_Focus = Form4CodeWrt.EnFocusChgKey.KEY_SPACE
            ElseIf wk_str = "3" Then
                Form4CodeWrt.eKeyMode_Focus = Form4CodeWrt.EnFocusChgKey.KEY_UPDOWN
            Else
                Form4CodeWrt.eKeyMode_Focus = Form4CodeWrt.EnFocusChgKey.KEY_SPACE
            End If
        Else
            Form4CodeWrt.eKeyMode_Focus = Form4CodeWrt.EnFocusChgKey.KEY_SPACE
        End If

        'BtnUpDown
        If wk_VER >= 1.43 Then
            ' The text is upper-cased, so "true" and "True" both match. Text that is neither word,
            ' and older files, leave the up/down buttons on.
            wk_str = UCase(wk_doc.SelectSingleNode("/GAZ/List/Form4BtnUpDown").InnerText)
            If wk_str = "TRUE" Then
                Form4CodeWrt.bKeyMode_UpDown = True
            ElseIf wk_str = "FALSE" Then
                Form4CodeWrt.bKeyMode_UpDown = False
            Else
                Form4CodeWrt.bKeyMode_UpDown = True
            End If
        Else
            Form4CodeWrt.bKeyMode_UpDown = True
        End If


        'テキスト色　'[1.21]RGB指定の訂正
        i = CInt(Val(wk_doc.SelectSingleNode("/GAZ/Text/BackColor1").InnerText))
        ' The three stored components are packed by RGB into an OLE colour and unpacked by
        ' FromOle. For example, 255, 255, 224 gives a pale yellow.
        Dim j As Integer = CInt(Val(wk_doc.SelectSingleNode("/GAZ/Text/BackColor2").InnerText))
        Dim k As Integer = CInt(Val(wk_doc.SelectSingleNode("/GAZ/Text/BackColor3").InnerText))
        RichTextBox1.BackColor = ColorTranslator.FromOle(RGB(i, j, k))
        ' All three text boxes share the first box's background colour.
        RichTextBox2.BackColor = RichTextBox1.BackColor
        RichTextBox3.BackColor = RichTextBox1.BackColor

        '行間
        iTxtLineSpace = CInt(Val(wk_doc.SelectSingleNode("/GAZ/Text/LineSpace").InnerText))

        'フォント
        iTxtFontSize = CInt(Val(wk_doc.SelectSingleNode("/GAZ/Text/FontSize").InnerText))

        '行間
        LineL_ToolStripMenuItem2.Checked = False
        LineM_ToolStripMenuItem2.Checked = False
        LineS_ToolStripMenuItem2.Checked = False
        ' 0, 1 and 2 tick small, medium and large spacing. Any other value leaves all three
        ' unticked, keeps the stored number and only shows a message.
        If iTxtLineSpace = 0 Then
            LineS_ToolStripMenuItem2.Checked = True
        ElseIf iTxtLineSpace = 1 Then
            LineM_ToolStripMenuItem2.Checked = True
        ElseIf iTxtLineSpace = 2 Then
            LineL_ToolStripMenuItem2.Checked = True
        Else
            MsgBox("データエラーが発生しました:初期値", MsgBoxStyle.Critical + MsgBoxStyle.MsgBoxSetForeground)
        End If

        'フォントの大きさ
        Font8_ToolStripMenuItem1.Checked = False
        Font9_ToolStripMenuItem1.Checked = False
        Font10_ToolStripMenuItem1.Checked = False
        Font11_ToolStripMenuItem1.Checked = False
        Font12_ToolStripMenuItem1.Checked = False
        Font13_ToolStripMenuItem1.Checked = False
        Font14_ToolStripMenuItem1.Checked = False

        MOJISIZE = 8
        ' The first assignment of 8 is always overwritten here by the stored size.
        MOJISIZE = iTxtFontSize

        Select Case iTxtFontSize
            Case 8
                Font8_ToolStripMenuItem1.Checked = True
            Case 9
                Font9_ToolStripMenuItem1.Checked = True
            Case 10
                Font10_ToolStripMenuItem1.Checked = True
            Case 11
                Font11_ToolStripMenuItem1.Checked = True
            Case 12
                Font12_ToolStripMenuItem1.Checked = True
            Case 13
                Font13_ToolStripMenuItem1.Checked = True
            Case 14
                Font14_ToolStripMenuItem1.Checked = True
            Case Else
                ' A size outside 8 to 14, for example 16, is reported and replaced by 10.
                ' iTxtFontSize is corrected too, so the new font and the field agree.
                MsgBox("データエラーが発生しました:文字の大きさ" & vbCrLf & "文字の大きさは１０にします", MsgBoxStyle.Critical + MsgBoxStyle.MsgBoxSetForeground)
                MOJISIZE = 10
                iTxtFontSize = MOJISIZE
                Font10_ToolStripMenuItem1.Checked = True
        End Select

        '(19)請求項の字下げ
        If wk_doc.SelectSingleNode("/GAZ/Text/ClaimIndent").InnerText = "0" Then
            MenuT_Juuzoku_ToolStripMenuItem1.Checked = False
        Else
            MenuT_Juuzoku_ToolStripMenuItem1.Checked = True
        End If
        '(20)請求項の前記
        If wk_doc.SelectSingleNode("/GAZ/Text/ClaimZenki").InnerText = "0" Then
            MenuT_Zenki_ToolStripMenuItem1.Checked = False
        Else
            MenuT_Zenki_ToolStripMenuItem1.Checked = True
        End If
        '下付き
        If wk_doc.SelectSingleNode("/GAZ/Text/SitaZuke").InnerText = "0" Then
            MenuT_SitaZuke_ToolStripMenuItem.Checked = False
            bSubscript = False
        Else
            MenuT_SitaZuke_ToolStripMenuItem.Checked = True
            bSubscript = True
        End If

        ' Built after the size check, so MOJISIZE is always one of 8 to 14. The current family and
        ' style are kept.
        aFont = New Font(RichTextBox1.Font.FontFamily, MOJISIZE, RichTextBox1.Font.Style)
        RichTextBox1.Font = aFont '表示中の文字に使われ続けるのでDisposeしない(Monoでは文字の配置に使う)

        '各ディレクトリの設定
        sGazDirPar = sDir_Default
        ' Each subfolder name is appended straight onto sDir_Default, which therefore needs a
        ' trailing backslash. The index list lives in the lst folder.
        sFileList = sGazDirPar & "lst\" & "_index.lst"
        sGazDirPdf = sGazDirPar & "pdf\"
        sGazDirTxt = sGazDirPar & "txt\"
        sGazDirLst = sGazDirPar & "lst\"
        sGazDirSys = sGazDirPar & "Sys\"
        sGazDirBak = sGazDirPar & "Backup\"
        sGazDirFam = sGazDirPar & "FamilyData\"


        'ディレクトリを作成する (2021/12/02)
        ' バックアップディレクトリは install.bat に譲る
        If Not Directory.Exists(sGazDirPar) Then Directory.CreateDirectory(sGazDirPar)
        ' Only the parent folder and the pdf, txt, lst and Sys folders are created. The Backup and
        ' FamilyData paths are set but not created here.
        If Not Directory.Exists(sGazDirPdf) Then Directory.CreateDirectory(sGazDirPdf)
        If Not Directory.Exists(sGazDirTxt) Then Directory.CreateDirectory(sGazDirTxt)
        If Not Directory.Exists(sGazDirLst) Then Directory.CreateDirectory(sGazDirLst)
        If Not Directory.Exists(sGazDirSys) Then Directory.CreateDirectory(sGazDirSys)


        Try
            ' A missing index list is created holding one empty line. Any failure, such as
            ' read-only media, is reported and reading continues.
            If Not File.Exists(sFileList) Then
                Dim sw As StreamWriter = File.CreateText(sFileList)
                sw.WriteLine("")
                sw.Flush()
                sw.Close()
            End If
        Catch ex As Exception
            MsgBox("ファイルが不足しているか、CD-R上のため、正常に動作しません。", MsgBoxStyle.Critical + MsgBoxStyle.MsgBoxSetForeground)
        End Try


        '強調文字 (10)
        i = 0
        ' Eight highlight words are read from Item0 to Item7 into indexes 0 to 7.
        Do While i <= 7
            sTxtKW_Word(i) = wk_doc.SelectSingleNode("/GAZ/Text/HighLight/Item" & i.ToString).InnerText
            i = i + 1
        Loop
        i = 0
        ' Two erase entries are read and then merged below. For example, "a" and "b" become "a"
        ' CrLf "b" in index 0, and index 1 becomes empty.
        Do While i <= 1
            sTxtKE_Word(i) = wk_doc.SelectSingleNode("/GAZ/Text/HighLight/Erase" & i.ToString).InnerText
            i = i + 1
        Loop
        If sTxtKE_Word(1) <> "" Then  '2つあったのを強制的に結合する
            sTxtKE_Word(0) = sTxtKE_Word(0) & ControlChars.CrLf & sTxtKE_Word(1)
            sTxtKE_Word(1) = ""
        End If

        'バージョンが新しくなって色設定を変更したときには必ずここをいれる(20090401)
        If wk_VER >= 1.37 Then

            '背景色と文字色
            i = 0
            Do While i <= 7
                ' CInt, not Val, is used here, and Color.FromArgb accepts only 0 to 255 for each
                ' component, so text outside that range raises an exception.
                sTxtKW_BColor(i) = Color.FromArgb( _
                             CInt(wk_doc.SelectSingleNode("/GAZ/Text/HighLight/BColor" & i.ToString & "/R").InnerText), _
                             CInt(wk_doc.SelectSingleNode("/GAZ/Text/HighLight/BColor" & i.ToString & "/G").InnerText), _
                             CInt(wk_doc.SelectSingleNode("/GAZ/Text/HighLight/BColor" & i.ToString & "/B").InnerText))
                sTxtKW_FColor(i) = Color.FromArgb( _
                             CInt(wk_doc.SelectSingleNode("/GAZ/Text/HighLight/FColor" & i.ToString & "/R").InnerText), _
                             CInt(wk_doc.SelectSingleNode("/GAZ/Text/HighLight/FColor" & i.ToString & "/G").InnerText), _
                             CInt(wk_doc.SelectSingleNode("/GAZ/Text/HighLight/FColor" & i.ToString & "/B").InnerText))
                i = i + 1
            Loop


        End If
        '[1.26]
        If wk_VER >= 1.26 Then
            ' Files older than 1.26 use highlight method 1, a limit N of 1000 and a limit F of
            ' 5000.
            iTxt_ModeHighlight = CInt(Val(wk_doc.SelectSingleNode("/GAZ/Text/HighLight/Method").InnerText))
        Else
            iTxt_ModeHighlight = 1
        End If
        If wk_VER >= 1.26 Then
            iLimitHighLightN = CInt(Val(wk_doc.SelectSingleNode("/GAZ/Text/HighLight/LimitN").InnerText))
        Else
            iLimitHighLightN = 1000
        End If
        If wk_VER >= 1.26 Then
            iLimitHighLightF = CInt(Val(wk_doc.SelectSingleNode("/GAZ/Text/HighLight/LimitF").InnerText))
        Else
            iLimitHighLightF = 5000
        End If
        '[1.40]絞込みHL
        If wk_VER >= 1.4 Then
            wk_str = wk_doc.SelectSingleNode("/GAZ/Text/FilterHLight").InnerText
            If wk_str = "T" Then
                bFilterHLight = True
            Else
                bFilterHLight = False
            End If
        Else
            bFilterHLight = False
        End If

        '[1.28]テキストOpen時の最終カレント位置移動
        If wk_VER >= 1.28 Then
            ' Only "1" turns on the automatic cursor move when text is opened. Files older than
            ' 1.28 leave it off.
            If wk_doc.SelectSingleNode("/GAZ/Text/CurAuto").InnerText = "1" Then
                bAutoSelection = True
            Else
                bAutoSelection = False
            End If
        Else
            bAutoSelection = False
        End If

        'ツールチップとクイックツールバーの追加
        '[1.32] ツールチップの表示有り・無しの設定
        If wk_VER >= 1.32 Then
            ' Tooltips require "1" and a file of 1.32 or later. Otherwise they stay off.
            If wk_doc.SelectSingleNode("/GAZ/Text/TipDsp").InnerText = "1" Then
                bOptTipDisp = True
            Else
                bOptTipDisp = False
            End If
        Else
            bOptTipDisp = False
        End If
        '------------------------------------[1.32]
        If wk_VER >= 1.43 Then
            '縦書きで表示された場合に、[：]　と　[(]　で改行..の設定を追加
            If wk_doc.SelectSingleNode("/GAZ/Text/TipSplit/Colon").InnerText = "1" Then
                bTipSplitColon = True
            Else
                bTipSplitColon = False
            End If
        Else
            bTipSplitColon = False
        End If
        If wk_VER >= 1.43 Then
            If wk_doc.SelectSingleNode("/GAZ/Text/TipSplit/Bracket").InnerText = "1" Then
                bTipSplitKakko = True
            Else
                bTipSplitKakko = False
            End If
        Else
            bTipSplitKakko = False
        End If
        If wk_VER >= 1.43 Then
            If wk_doc.SelectSingleNode("/GAZ/Text/TipSplit/Semicolon").InnerText = "1" Then
                bTipSplitSemiC = True
            Else
                bTipSplitSemiC = False
            End If
        Else
            bTipSplitSemiC = False
        End If
        If wk_VER >= 1.43 Then
            If wk_doc.SelectSingleNode("/GAZ/Text/TipSplit/Hyphen").InnerText = "1" Then
                bTipSplitHyphn = True
            Else
                bTipSplitHyphn = False
            End If
        Else
            bTipSplitHyphn = False
        End If


        '<1.35>追加　マーキング設定の追加
        If wk_VER >= 1.35 Then
            ' The three marker colours arrived in 1.35 and are built the same way as the text
            ' background colour. Older files take Form7Marker's three default colours.
            For x As Integer = 0 To 2
                i = CInt(Val(wk_doc.SelectSingleNode("/GAZ/Text/Marking/Color" & CStr(x) & "/R").InnerText))
                j = CInt(Val(wk_doc.SelectSingleNode("/GAZ/Text/Marking/Color" & CStr(x) & "/G").InnerText))
                k = CInt(Val(wk_doc.SelectSingleNode("/GAZ/Text/Marking/Color" & CStr(x) & "/B").InnerText))
                oMarkerPenColor(x) = ColorTranslator.FromOle(RGB(i, j, k))
            Next
        Else
            oMarkerPenColor(0) = Form7Marker.Def_MarkColor(0)
            oMarkerPenColor(1) = Form7Marker.Def_MarkColor(1)
            oMarkerPenColor(2) = Form7Marker.Def_MarkColor(2)
        End If

        'RtextBoxと中のメニューバーの表示項目の不一致
        'テキストメニューをカスタマイズ可能にする
        If wk_VER >= 1.38 Then
            ' Indexes 0 to 9 of the text-menu visibility flags come from bTFJudge_StoB. Files
            ' older than 1.38 show the first seven items and hide items 7 to 9.
            bTmenuDsp(0) = bTFJudge_StoB(wk_doc.SelectSingleNode("/GAZ/Text/TMenu/Copy").InnerText)
            bTmenuDsp(1) = bTFJudge_StoB(wk_doc.SelectSingleNode("/GAZ/Text/TMenu/HiLight").InnerText)
            bTmenuDsp(2) = bTFJudge_StoB(wk_doc.SelectSingleNode("/GAZ/Text/TMenu/Marking").InnerText)
            bTmenuDsp(3) = bTFJudge_StoB(wk_doc.SelectSingleNode("/GAZ/Text/TMenu/Jump").InnerText)
            bTmenuDsp(4) = bTFJudge_StoB(wk_doc.SelectSingleNode("/GAZ/Text/TMenu/NetSrh").InnerText)
            bTmenuDsp(5) = bTFJudge_StoB(wk_doc.SelectSingleNode("/GAZ/Text/TMenu/TFind").InnerText)
            bTmenuDsp(6) = bTFJudge_StoB(wk_doc.SelectSingleNode("/GAZ/Text/TMenu/PFind").InnerText)
            bTmenuDsp(7) = bTFJudge_StoB(wk_doc.SelectSingleNode("/GAZ/Text/TMenu/EJGoo").InnerText)
            bTmenuDsp(8) = bTFJudge_StoB(wk_doc.SelectSingleNode("/GAZ/Text/TMenu/EJAlk").InnerText)
            bTmenuDsp(9) = bTFJudge_StoB(wk_doc.SelectSingleNode("/GAZ/Text/TMenu/PDFTXT").InnerText)
        Else
            bTmenuDsp(0) = True
            bTmenuDsp(1) = True
            bTmenuDsp(2) = True
            bTmenuDsp(3) = True
            bTmenuDsp(4) = True
            bTmenuDsp(5) = True
            bTmenuDsp(6) = True
            bTmenuDsp(7) = False
            bTmenuDsp(8) = False
            bTmenuDsp(9) = False
        End If
        If wk_VER >= 1.39 Then
            ' Index 10 arrived in 1.39 and is hidden for older files.
            bTmenuDsp(10) = bTFJudge_StoB(wk_doc.SelectSingleNode("/GAZ/Text/TMenu/AllCopy").InnerText)
        Else
            bTmenuDsp(10) = False
        End If


        'サムネイルの描画モード(0-2)
        iModePicInterpolate = CInt(Val(wk_doc.SelectSingleNode("/GAZ/Picture/ThumQuality").InnerText))
        ' Thumbnail quality 0, 1 and 2 tick high, medium and low. Any other value ticks none and
        ' shows a message.
        MenuP_Thum_QH_ToolStripMenuItem.Checked = False
        MenuP_Thum_QM_ToolStripMenuItem.Checked = False
        MenuP_Thum_QL_ToolStripMenuItem.Checked = False
        Select Case iModePicInterpolate
            Case 0
                MenuP_Thum_QH_ToolStripMenuItem.Checked = True
            Case 1
                MenuP_Thum_QM_ToolStripMenuItem.Checked = True
            Case 2
                MenuP_Thum_QL_ToolStripMenuItem.Checked = True
            Case Else
                MsgBox("データエラーが発生しました:サムネイルの大きさ", MsgBoxStyle.Critical + MsgBoxStyle.MsgBoxSetForeground)
        End Select

        ' PicBoxを変更するスケール設定
        iPicRate = CSng(Val(wk_doc.SelectSingleNode("/GAZ/Picture/ThumSize").InnerText))
        ' Only the scales 1.5, 1.2, 1.0, 0.7 and 0.45 tick a size item. Any other value ticks none
        ' and shows a message.
        Thum_SizeLL_ToolStripMenuItem.Checked = False
        Thum_SizeL_ToolStripMenuItem.Checked = False
        Thum_SizeM_ToolStripMenuItem.Checked = False
        Thum_SizeS_ToolStripMenuItem.Checked = False
        Thum_SizeSS_ToolStripMenuItem.Checked = False
        Select Case iPicRate
            Case 1.5
                Thum_SizeLL_ToolStripMenuItem.Checked = True
            Case 1.2
                Thum_SizeL_ToolStripMenuItem.Checked = True
            Case 1.0
                Thum_SizeM_ToolStripMenuItem.Checked = True
            Case 0.7
                Thum_SizeS_ToolStripMenuItem.Checked = True
            Case 0.45
                Thum_SizeSS_ToolStripMenuItem.Checked = True
            Case Else
                MsgBox("データエラーが発生しました:サムネイルの大きさ", MsgBoxStyle.Critical + MsgBoxStyle.MsgBoxSetForeground)
        End Select

        iModePicWSize = CInt(Val(wk_doc.SelectSingleNode("/GAZ/Picture/WideSize").InnerText))
        WidePic_SizeW_ToolStripMenuItem.Checked = False
        WidePic_SizeH_ToolStripMenuItem.Checked = False
        WidePic_SizeWH_ToolStripMenuItem.Checked = False
        ' Values 0 to 6 tick one single-drawing size item each. Any other value shows a message.
        ' Only the first three items are cleared before ticking.
        If iModePicWSize = 0 Then
            WidePic_SizeW_ToolStripMenuItem.Checked = True
        ElseIf iModePicWSize = 1 Then
            WidePic_SizeH_ToolStripMenuItem.Checked = True
        ElseIf iModePicWSize = 2 Then
            WidePic_SizeWH_ToolStripMenuItem.Checked = True
        ElseIf iModePicWSize = 3 Then
            WidePic_SizeRd1_ToolStripMenuItem.Checked = True
        ElseIf iModePicWSize = 4 Then
            WidePic_SizeRd2_ToolStripMenuItem.Checked = True
        ElseIf iModePicWSize = 5 Then
            WidePic_SizeRd3_ToolStripMenuItem.Checked = True
        ElseIf iModePicWSize = 6 Then
            WidePic_SizeRd4_ToolStripMenuItem.Checked = True
        Else
            MsgBox("データエラーが発生しました:単一図面の大きさ", MsgBoxStyle.Critical + MsgBoxStyle.MsgBoxSetForeground)
        End If

        ' Only the exact text "True" enables the double-click option.
        If wk_doc.SelectSingleNode("/GAZ/Picture/ChangeMDblClick").InnerText = "True" Then
            bPicDubClick = True
        Else
            bPicDubClick = False
        End If

        sPicPagePicCount = wk_doc.SelectSingleNode("/GAZ/Picture/PagePicCount").InnerText

        '2017/01/05  [1.49]  表示可能数 := 1 は　Version1.48 で廃止
        If sPicPagePicCount = "表示可能数１ページ" Then
            sPicPagePicCount = "オート"
        End If
        Call subPic_SetPagePicCount(sPicPagePicCount)

        'ここまで------------------------------------------------------------------


    End Sub

End Class
