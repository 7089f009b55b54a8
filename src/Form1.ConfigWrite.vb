' Saves and restores the main form's user settings as XML. subCntr_WriteSetupData loads the
' existing config.xml from sCurDir, overwrites the text of nodes at fixed paths with current field
' and control values, and saves the file back to the same path. subCntr_WriteSubData copies that
' file to sub_config.xml in sGazDirSys. subCntr_ReadSubData reads it back from there, or falls
' back to config.xml or built-in defaults, and restores the highlight words, the current list row
' and the highlight mode. fReadParity reads one value from checksum.xml, and
' fSet_ParityDefaultData builds a zeroed template with the same GAZ root.
Imports System.IO


Partial Public Class Form1
    Inherits System.Windows.Forms.Form

    'config.xml 読込/書込
    Private iTxtLineSpace As Integer
    Private iTxtFontSize As Integer
    Public bFilterHLight As Boolean
    ''' <summary>
    ''' Saved to /GAZ/Picture/ThumSize with Single.ToString, so the node can hold a fractional
    ''' value.
    ''' </summary>
    Dim iPicRate As Single               'Picture比率
    Dim iModePicWSize As Integer         'Picture幅モード
    Dim iModePicInterpolate As Integer   'Picture補完モード
    Public bPicDubClick As Boolean
    Public sPicPagePicCount As String
 
    Private sPrt_PaperPrinter As String    '紙プリンタ名
    Private sPrt_PdfPrinter As String      'Pdfプリンタ名

    Private iListBackupLimit As Integer    'Backup preserve cycle
    Public iList_DisplayCellPos As Integer
    ''' <summary>
    ''' Declared as Integer and saved with CStr, so the TakuNext node gets the number's text.
    ''' </summary>
    Public bList_TakuNext As Integer
    ''' <summary>
    ''' On save, 1 is written as 登録優先, and every other value, including 0, is written as 特許優先.
    ''' </summary>
    Private iSortMode As Integer           'Sort方式


    '----------------------------config.xml (ユーザー単位)---------------------
    '内部ファイル定義　config.xml
    Public sCurDir As String           'アプリケーション実行pass
    Public bFocus_HoverChange As Boolean     'Focus Hover Change

    Public bOptSaveSize As Boolean
    ''' <summary>
    ''' The splitter fields go to the Split2*, Split1* and Split0Lst nodes only when the form is not
    ''' minimized and bOptSaveSize is set. Otherwise those nodes keep what the file already held.
    ''' </summary>
    Private iSplitterPdf As Integer  '追加2015/4/1
    Private iSplitterTxt As Integer  '追加2015/4/1
    Private iSplitterPX As Integer  '追加 2015/4/7
    Private iSplitterPdfH As Integer  '追加2015/4/1
    Private iSplitterTxtH As Integer  '追加2015/4/1
    Private iSplitterPXH As Integer  '追加 2015/4/7
    Private iSplitterLst As Integer  '追加 2015/4/7
    Public bCntr_DelTxt As Boolean
    Public bCntr_DelPdf As Boolean
    Public bCntr_DelLst As Boolean
    Public bCntr_DelSys As Boolean
    Public bCntr_DelBackup As Boolean
    Private sCntr_DirPdfOut As String
    Private sCntr_DirPicOut As String
    Public iCodeFormH As Integer
    Public iCodeFormW As Integer
    Public iCodeFormX As Integer
    Public iCodeFormY As Integer
    ''' <summary>
    ''' Indexes 0 through 10, which is 11 entries. Each is saved as T or F under /GAZ/Text/TMenu in
    ''' the fixed order Copy, HiLight, Marking, Jump, NetSrh, TFind, PFind, EJGoo, EJAlk, PDFTXT,
    ''' AllCopy, so reordering the array changes which menu each node describes.
    ''' </summary>
    Public bTmenuDsp(10) As Boolean   'メニュー表示   true表示 : false非表示()
    Public bCntr_PdfPageCntr As Boolean
    Public iCntr_PdfPageMode As Integer
    Public bAutoSelection As Boolean '追加 2015/6/12
    Public bTipSplitColon As Boolean
    Public bTipSplitKakko As Boolean
    Public bTipSplitSemiC As Boolean
    Public bTipSplitHyphn As Boolean
    Public bOptTipDisp As Boolean

    ''' <summary>
    ''' Case-sensitive exact match: only "T" gives True, while "t", "True" and an empty string all
    ''' give False.
    ''' </summary>
    Public Function bTFJudge_StoB(sArgTxt As String) As Boolean
        If sArgTxt = "T" Then Return True

        Return False
    End Function
    ''' <summary>
    ''' Inverse of bTFJudge_StoB: True becomes "T" and False becomes "F", so a round trip keeps the
    ''' value.
    ''' </summary>
    Public Function sTFJudge_BtoS(sArgBln As Boolean) As String
        If sArgBln Then
            Return "T"
        End If
        Return "F"
    End Function

    '-------------------- configファイルセーブ
    Private Sub subCntr_WriteSetupData()
        ' Booleans are stored in four encodings depending on the node: "True"/"False" from
        ' ToString, "T"/"F", "1"/"0", and the fixed "TRUE". A reader of each node must use the
        ' matching one.
        Dim xmlD As System.Xml.XmlDocument '0行目

        Dim iTgt As Integer
        Dim iStg As Integer
        Dim sTgt As String

        Try
            xmlD = New System.Xml.XmlDocument
            ' With no resolver, external resources such as DTDs referenced by the file are not
            ' fetched while it loads.
            xmlD.XmlResolver = Nothing
            ' Only the InnerText of nodes that already exist is replaced; no node is created. A
            ' missing file or any missing path raises an exception, which the empty Catch absorbs,
            ' so the Save at the end is skipped and the file stays as it was.
            xmlD.Load(sCurDir & "\config.xml")
            xmlD.SelectSingleNode("/GAZ/Form/Version").InnerText = F_SoftVersion()

            ' Boolean.ToString writes "True" or "False", not the T/F form used by sTFJudge_BtoS.
            xmlD.SelectSingleNode("/GAZ/Form/SaveSize").InnerText = bOptSaveSize.ToString

            'Minimize状態で終了したとき他マイナス座標を記録する必要あり
            If (Me.WindowState <> FormWindowState.Minimized) And (bOptSaveSize = True) Then
                ' The enum is stored as its integer value, for example 0 for Normal and 2 for
                ' Maximized.
                xmlD.SelectSingleNode("/GAZ/Form/WinState").InnerText = CInt(Me.WindowState)
                xmlD.SelectSingleNode("/GAZ/Form/PosX").InnerText = CStr(DesktopLocation.X)
                xmlD.SelectSingleNode("/GAZ/Form/PosY").InnerText = CStr(DesktopLocation.Y)
                xmlD.SelectSingleNode("/GAZ/Form/Height").InnerText = Me.Size.Height.ToString
                xmlD.SelectSingleNode("/GAZ/Form/Width").InnerText = Me.Size.Width.ToString
                xmlD.SelectSingleNode("/GAZ/Form/Split1").InnerText = Me.SplitContainer1.SplitterDistance.ToString

                ' SplitPos_Save runs before the seven splitter fields are written, so anything it
                ' assigns to them is included in this save.
                SplitPos_Save()

                xmlD.SelectSingleNode("/GAZ/Form/Split2Txt").InnerText = CStr(iSplitterTxt)
                xmlD.SelectSingleNode("/GAZ/Form/Split2Pdf").InnerText = CStr(iSplitterPdf)
                xmlD.SelectSingleNode("/GAZ/Form/Split2PX").InnerText = CStr(iSplitterPX)
                xmlD.SelectSingleNode("/GAZ/Form/Split1Txt").InnerText = CStr(iSplitterTxtH)
                xmlD.SelectSingleNode("/GAZ/Form/Split1Pdf").InnerText = CStr(iSplitterPdfH)
                xmlD.SelectSingleNode("/GAZ/Form/Split1PX").InnerText = CStr(iSplitterPXH)
                xmlD.SelectSingleNode("/GAZ/Form/Split0Lst").InnerText = CStr(iSplitterLst)
            End If

            xmlD.SelectSingleNode("/GAZ/Form/FocusOnMouse").InnerText = bFocus_HoverChange.ToString

            xmlD.SelectSingleNode("/GAZ/Form/DelFilesTxt").InnerText = bCntr_DelTxt.ToString
            xmlD.SelectSingleNode("/GAZ/Form/DelFilesPdf").InnerText = bCntr_DelPdf.ToString
            xmlD.SelectSingleNode("/GAZ/Form/DelFilesLst").InnerText = bCntr_DelLst.ToString
            xmlD.SelectSingleNode("/GAZ/Form/DelFilesSys").InnerText = bCntr_DelSys.ToString
            xmlD.SelectSingleNode("/GAZ/Form/DelFilesBackup").InnerText = bCntr_DelBackup.ToString

            xmlD.SelectSingleNode("/GAZ/Form/PaperPrinter").InnerText = sPrt_PaperPrinter
            xmlD.SelectSingleNode("/GAZ/Form/PdfPrinter").InnerText = sPrt_PdfPrinter
            xmlD.SelectSingleNode("/GAZ/Form/DirLstIn").InnerText = sCntr_DirLstIn
            xmlD.SelectSingleNode("/GAZ/Form/DirCsvOut").InnerText = sCntr_DirCsvOut
            xmlD.SelectSingleNode("/GAZ/Form/DirPdfOut").InnerText = sCntr_DirPdfOut
            xmlD.SelectSingleNode("/GAZ/Form/DirPicOut").InnerText = sCntr_DirPicOut

            xmlD.SelectSingleNode("/GAZ/Form/PdfCntr").InnerText = bCntr_PdfPageCntr.ToString
            xmlD.SelectSingleNode("/GAZ/Form/Pdf2Page").InnerText = iCntr_PdfPageMode.ToString

            ' The MsgOff text is whatever fnOption_Set_MsgOff returns.
            xmlD.SelectSingleNode("/GAZ/Form/MsgOff").InnerText = fnOption_Set_MsgOff()

            xmlD.SelectSingleNode("/GAZ/List/File").InnerText = sFileList
            xmlD.SelectSingleNode("/GAZ/List/Dir").InnerText = sGazDirPar
            ' Always written as "TRUE", whatever the current state.
            xmlD.SelectSingleNode("/GAZ/List/HomePosition").InnerText = "TRUE" ''              自動セットするとき読込
            xmlD.SelectSingleNode("/GAZ/List/HomePosition2").InnerText = iList_DisplayCellPos.ToString
            xmlD.SelectSingleNode("/GAZ/List/TakuNext").InnerText = CStr(bList_TakuNext) '次工程加算するか否か...true or false
            xmlD.SelectSingleNode("/GAZ/List/Backup").InnerText = CStr(iListBackupLimit) 'BackupFiles数
            '次にListView1ソート情報格納 sortMode   1:登録優先 2:特許優先
            If iSortMode = 1 Then
                sTgt = "登録優先"
            ElseIf iSortMode = 2 Then
                sTgt = "特許優先"
            Else
                sTgt = "特許優先"
            End If
            xmlD.SelectSingleNode("/GAZ/List/PnSortMode").InnerText = sTgt
            ' A row index is stored only when the grid has rows and a current row. An empty grid
            ' or no selection stores "1". With 5 rows and row 3 selected, "3" is written.
            If DataGridView1.RowCount >= 1 And DataGridView1.CurrentRow Is Nothing = False Then
                xmlD.SelectSingleNode("/GAZ/List/CurRow").InnerText = CStr(DataGridView1.CurrentRow.Index)
            Else
                xmlD.SelectSingleNode("/GAZ/List/CurRow").InnerText = CStr(1)
            End If

            '-----           Form4の各種変数
            'Tab逐次移行キー設定
            Select Case (Form4CodeWrt.eKeyMode_Focus)
                Case Form4CodeWrt.EnFocusChgKey.KEY_NONE : sTgt = "0"
                Case Form4CodeWrt.EnFocusChgKey.KEY_TAB : sTgt = "1"
                Case Form4CodeWrt.EnFocusChgKey.KEY_SPACE : sTgt = "2"
                Case Form4CodeWrt.EnFocusChgKey.KEY_UPDOWN : sTgt = "3"
                Case Else : sTgt = "2"
            End Select
            ' Focus-key enum mapping: KEY_NONE→"0", KEY_TAB→"1", KEY_SPACE→"2", KEY_UPDOWN→"3".
            ' Any other value is stored as "2", the same as KEY_SPACE.
            xmlD.SelectSingleNode("/GAZ/List/Form4FocusChg").InnerText = CStr(sTgt)
            'Form4 FocusChangeBtnUpDown
            xmlD.SelectSingleNode("/GAZ/List/Form4BtnUpDown").InnerText = UCase(Form4CodeWrt.bKeyMode_UpDown.ToString)

            ' The code form's position and size are written every time, unlike the main window,
            ' whose geometry depends on bOptSaveSize and the window state.
            xmlD.SelectSingleNode("/GAZ/Form/CodeForm/X").InnerText = CStr(iCodeFormX)
            xmlD.SelectSingleNode("/GAZ/Form/CodeForm/Y").InnerText = CStr(iCodeFormY)
            xmlD.SelectSingleNode("/GAZ/Form/CodeForm/Height").InnerText = CStr(iCodeFormH)
            xmlD.SelectSingleNode("/GAZ/Form/CodeForm/Width").InnerText = CStr(iCodeFormW)


            ' The background is stored as three decimal bytes R, G and B; the alpha channel is not
            ' saved.
            xmlD.SelectSingleNode("/GAZ/Text/BackColor1").InnerText = CStr(RichTextBox1.BackColor.R)
            xmlD.SelectSingleNode("/GAZ/Text/BackColor2").InnerText = CStr(RichTextBox1.BackColor.G)
            xmlD.SelectSingleNode("/GAZ/Text/BackColor3").InnerText = CStr(RichTextBox1.BackColor.B)
            xmlD.SelectSingleNode("/GAZ/Text/LineSpace").InnerText = CStr(iTxtLineSpace)
            xmlD.SelectSingleNode("/GAZ/Text/FontSize").InnerText = CStr(iTxtFontSize)

            ' Menu check states are stored as "1" for checked and "0" for unchecked.
            If MenuT_Juuzoku_ToolStripMenuItem1.Checked = False Then
                xmlD.SelectSingleNode("/GAZ/Text/ClaimIndent").InnerText = "0"
            Else
                xmlD.SelectSingleNode("/GAZ/Text/ClaimIndent").InnerText = "1"
            End If
            If MenuT_Zenki_ToolStripMenuItem1.Checked = False Then
                xmlD.SelectSingleNode("/GAZ/Text/ClaimZenki").InnerText = "0"
            Else
                xmlD.SelectSingleNode("/GAZ/Text/ClaimZenki").InnerText = "1"
            End If
            If MenuT_SitaZuke_ToolStripMenuItem.Checked = False Then
                xmlD.SelectSingleNode("/GAZ/Text/SitaZuke").InnerText = "0"
            Else
                xmlD.SelectSingleNode("/GAZ/Text/SitaZuke").InnerText = "1"
            End If


            ' Writes 8 highlight words (Item0–Item7) and 2 erase entries (Erase0–Erase1). The
            ' arrays must have at least these lengths, and the file must have every one of these
            ' nodes.
            For iTgt = 0 To 7
                xmlD.SelectSingleNode("/GAZ/Text/HighLight/Item" & iTgt.ToString).InnerText = sTxtKW_Word(iTgt)
            Next iTgt
            For iTgt = 0 To 1
                xmlD.SelectSingleNode("/GAZ/Text/HighLight/Erase" & iTgt.ToString).InnerText = sTxtKE_Word(iTgt)
            Next iTgt

            ' Each of the 8 highlight slots stores a back color and a fore color as separate R, G
            ' and B child nodes.
            For iTgt = 0 To 7
                xmlD.SelectSingleNode("/GAZ/Text/HighLight/BColor" & iTgt.ToString & "/R").InnerText = sTxtKW_BColor(iTgt).R.ToString
                xmlD.SelectSingleNode("/GAZ/Text/HighLight/BColor" & iTgt.ToString & "/G").InnerText = sTxtKW_BColor(iTgt).G.ToString
                xmlD.SelectSingleNode("/GAZ/Text/HighLight/BColor" & iTgt.ToString & "/B").InnerText = sTxtKW_BColor(iTgt).B.ToString
                xmlD.SelectSingleNode("/GAZ/Text/HighLight/FColor" & iTgt.ToString & "/R").InnerText = sTxtKW_FColor(iTgt).R.ToString
                xmlD.SelectSingleNode("/GAZ/Text/HighLight/FColor" & iTgt.ToString & "/G").InnerText = sTxtKW_FColor(iTgt).G.ToString
                xmlD.SelectSingleNode("/GAZ/Text/HighLight/FColor" & iTgt.ToString & "/B").InnerText = sTxtKW_FColor(iTgt).B.ToString
            Next iTgt
            ' The Method node is read back by subCntr_ReadSubData, but only when the loaded file's
            ' version is at least 1.26.
            xmlD.SelectSingleNode("/GAZ/Text/HighLight/Method").InnerText = iTxt_ModeHighlight.ToString '2015/2/15 
            xmlD.SelectSingleNode("/GAZ/Text/HighLight/LimitN").InnerText = iLimitHighLightN.ToString
            xmlD.SelectSingleNode("/GAZ/Text/HighLight/LimitF").InnerText = iLimitHighLightF.ToString

            ' DbSrv is always written as 0.
            xmlD.SelectSingleNode("/GAZ/Text/DbSrv").InnerText = 0

            ' The automatic selection and tip display flags use "1"/"0".
            If bAutoSelection = True Then  'Auto文字列選択2015/6/12
                xmlD.SelectSingleNode("/GAZ/Text/CurAuto").InnerText = "1"
            Else
                xmlD.SelectSingleNode("/GAZ/Text/CurAuto").InnerText = "0"
            End If
            If bOptTipDisp = True Then
                xmlD.SelectSingleNode("/GAZ/Text/TipDsp").InnerText = "1"
            Else
                xmlD.SelectSingleNode("/GAZ/Text/TipDsp").InnerText = "0"
            End If

            ' Each tip-split character flag gets its own node under TipSplit, stored as "1"/"0".
            If bTipSplitColon = True Then
                xmlD.SelectSingleNode("/GAZ/Text/TipSplit/Colon").InnerText = "1"
            Else
                xmlD.SelectSingleNode("/GAZ/Text/TipSplit/Colon").InnerText = "0"
            End If

            If bTipSplitKakko = True Then
                xmlD.SelectSingleNode("/GAZ/Text/TipSplit/Bracket").InnerText = "1"
            Else
                xmlD.SelectSingleNode("/GAZ/Text/TipSplit/Bracket").InnerText = "0"
            End If

            If bTipSplitSemiC = True Then
                xmlD.SelectSingleNode("/GAZ/Text/TipSplit/Semicolon").InnerText = "1"
            Else
                xmlD.SelectSingleNode("/GAZ/Text/TipSplit/Semicolon").InnerText = "0"
            End If

            If bTipSplitHyphn = True Then
                xmlD.SelectSingleNode("/GAZ/Text/TipSplit/Hyphen").InnerText = "1"
            Else
                xmlD.SelectSingleNode("/GAZ/Text/TipSplit/Hyphen").InnerText = "0"
            End If


            ' Three marker pen colors, Color0 to Color2, each stored as separate R, G and B nodes.
            For iStg = 0 To 2
                'RGB Red
                xmlD.SelectSingleNode("/GAZ/Text/Marking/Color" & iStg & "/R").InnerText = CStr(oMarkerPenColor(iStg).R)
                'RGB Green
                xmlD.SelectSingleNode("/GAZ/Text/Marking/Color" & iStg & "/G").InnerText = CStr(oMarkerPenColor(iStg).G)
                'RGB Blue
                xmlD.SelectSingleNode("/GAZ/Text/Marking/Color" & iStg & "/B").InnerText = CStr(oMarkerPenColor(iStg).B)
            Next iStg

            ' sTFJudge_BtoS turns each menu visibility flag into "T" or "F".
            xmlD.SelectSingleNode("/GAZ/Text/TMenu/Copy").InnerText = sTFJudge_BtoS(bTmenuDsp(0))
            xmlD.SelectSingleNode("/GAZ/Text/TMenu/HiLight").InnerText = sTFJudge_BtoS(bTmenuDsp(1))
            xmlD.SelectSingleNode("/GAZ/Text/TMenu/Marking").InnerText = sTFJudge_BtoS(bTmenuDsp(2))
            xmlD.SelectSingleNode("/GAZ/Text/TMenu/Jump").InnerText = sTFJudge_BtoS(bTmenuDsp(3))
            xmlD.SelectSingleNode("/GAZ/Text/TMenu/NetSrh").InnerText = sTFJudge_BtoS(bTmenuDsp(4))
            xmlD.SelectSingleNode("/GAZ/Text/TMenu/TFind").InnerText = sTFJudge_BtoS(bTmenuDsp(5))

            xmlD.SelectSingleNode("/GAZ/Text/TMenu/PFind").InnerText = sTFJudge_BtoS(bTmenuDsp(6))
            xmlD.SelectSingleNode("/GAZ/Text/TMenu/EJGoo").InnerText = sTFJudge_BtoS(bTmenuDsp(7))
            xmlD.SelectSingleNode("/GAZ/Text/TMenu/EJAlk").InnerText = sTFJudge_BtoS(bTmenuDsp(8))
            xmlD.SelectSingleNode("/GAZ/Text/TMenu/PDFTXT").InnerText = sTFJudge_BtoS(bTmenuDsp(9))

            xmlD.SelectSingleNode("/GAZ/Text/TMenu/AllCopy").InnerText = sTFJudge_BtoS(bTmenuDsp(10))

            ' Written as the literal "T"/"F", the same encoding sTFJudge_BtoS produces.
            If bFilterHLight = True Then
                xmlD.SelectSingleNode("/GAZ/Text/FilterHLight").InnerText = "T"
            Else
                xmlD.SelectSingleNode("/GAZ/Text/FilterHLight").InnerText = "F"
            End If

            ' Picture settings are stored with ToString, so booleans appear as "True"/"False" and
            ' PagePicCount is copied as raw text.
            xmlD.SelectSingleNode("/GAZ/Picture/ThumQuality").InnerText = iModePicInterpolate.ToString
            xmlD.SelectSingleNode("/GAZ/Picture/ThumSize").InnerText = iPicRate.ToString
            xmlD.SelectSingleNode("/GAZ/Picture/WideSize").InnerText = iModePicWSize.ToString
            xmlD.SelectSingleNode("/GAZ/Picture/ChangeMDblClick").InnerText = bPicDubClick.ToString
            xmlD.SelectSingleNode("/GAZ/Picture/PagePicCount").InnerText = sPicPagePicCount

            ' Overwrites the file that was loaded, so every node not touched above keeps its
            ' previous content.
            xmlD.Save(sCurDir & "\config.xml")
        Catch ex As Exception

        End Try

    End Sub

    ''' <summary>
    ''' Restores a subset of settings: list row, highlight words and erase words, and highlight
    ''' mode. Only loading is inside the Try; a missing node in the reads below raises an exception
    ''' to the caller.
    ''' </summary>
    Private Sub subCntr_ReadSubData()
        '----------------------------sub_config.xml  default読込---------------------
        Dim xmlD As New System.Xml.XmlDocument '0行目
        Dim iStg As Integer
        Dim dVersion As Single
        Dim xmlNode As System.Xml.XmlNode
        Dim sTgt As String

        xmlD.XmlResolver = Nothing
        Try
            ' The copy made by subCntr_WriteSubData is preferred when it exists; otherwise the
            ' main config.xml is read.
            If IO.File.Exists(sGazDirSys & "\sub_config.xml") = True Then
                xmlD.Load(sGazDirSys & "\sub_config.xml")
            Else
                xmlD.Load(sCurDir & "\config.xml")
            End If

        Catch ex As Exception
            ' If either load fails, the default settings XML from fSet_SetupDefaultData(1) is
            ' parsed instead, so the reads below still have a document.
            Dim sRead As String = fSet_SetupDefaultData(1)  'GAZファイルdeafalut値取得
            xmlD.LoadXml(sRead)

        End Try

        '2016-3-23 Version表示追加
        xmlNode = xmlD.SelectSingleNode("/GAZ/Version")
        ' A file with no /GAZ/Version node counts as version "0.00", which takes the pre-1.26 path
        ' below.
        If xmlNode Is Nothing = True Then
            sTgt = "0.00"
        Else
            sTgt = xmlNode.InnerText
        End If
        ' The 0.001 offset keeps a stored "1.26" at or above the 1.26 threshold. Without it,
        ' CSng(1.26) is slightly below the Double literal 1.26. With it, "1.26" becomes about
        ' 1.261 and passes, while "0.00" becomes 0.001 and fails.
        dVersion = CSng(Val(sTgt) + 0.001)


        ' Reads back the row saved by the write routine, which stores "1" when the grid had no
        ' current row.
        iList_CurRow = CInt(xmlD.SelectSingleNode("/GAZ/List/CurRow").InnerText)

        For iStg = 0 To 7
            sTxtKW_Word(iStg) = xmlD.SelectSingleNode("/GAZ/Text/HighLight/Item" & iStg.ToString).InnerText
        Next iStg
        For iStg = 0 To 1
            sTxtKE_Word(iStg) = xmlD.SelectSingleNode("/GAZ/Text/HighLight/Erase" & iStg.ToString).InnerText
        Next iStg
        '2024/07/31 抽出禁止設定は２つを同時に設定できなくする
        If sTxtKE_Word(1) <> "" Then
            ' At most one erase entry stays in use: a non-empty second entry is appended to the
            ' first after a CrLf and then cleared. For example, "A" and "B" become "A" & CrLf &
            ' "B" and "".
            sTxtKE_Word(0) = sTxtKE_Word(0) & ControlChars.CrLf & sTxtKE_Word(1)
            sTxtKE_Word(1) = ""
        End If

        ' Older files fall back to highlight mode 1. Val returns 0 for non-numeric text rather
        ' than throwing.
        If dVersion >= 1.26 Then
            iTxt_ModeHighlight = CInt(Val(xmlD.SelectSingleNode("/GAZ/Text/HighLight/Method").InnerText))
        Else
            iTxt_ModeHighlight = 1
        End If

    End Sub

    '-------------------- チェックサム用設定XML---------------------
    Public Function fSet_ParityDefaultData() As String
        ' Builds a fixed XML text in which every element under GAZ is "0". The root and the
        ' PCheck1 element match the path that fReadParity queries.
        Dim strXML As String
        Dim sbXML As New System.Text.StringBuilder

        ' The declaration names SJIS as the encoding, and each line ends with CrLf.
        sbXML.Append("<?xml version=""1.0"" encoding=""SJIS""?>" & ControlChars.CrLf)
        sbXML.Append("<GAZ>" & ControlChars.CrLf)
        sbXML.Append(" <Version>0</Version>" & ControlChars.CrLf)
        sbXML.Append(" <checksum>0</checksum>" & ControlChars.CrLf)

        sbXML.Append(" <MMxCheck>0</MMxCheck>" & ControlChars.CrLf)
        sbXML.Append(" <CSvCheck>0</CSvCheck>" & ControlChars.CrLf)
        sbXML.Append(" <PCheck0>0</PCheck0>" & ControlChars.CrLf)
        sbXML.Append(" <PCheck1>0</PCheck1>" & ControlChars.CrLf)
        sbXML.Append(" <PCheck2>0</PCheck2>" & ControlChars.CrLf)
        sbXML.Append("</GAZ>" & ControlChars.CrLf)

        strXML = sbXML.ToString
        Return strXML

    End Function

    Private Function fReadParity() As Integer

        ' Returns 0 when checksum.xml in sGazDirLst is missing, and also on any load or parse
        ' failure, so callers cannot tell these cases apart from a decoded 0.
        Try
            Dim result1 As Integer = 0


            If IO.File.Exists(sGazDirLst & "\checksum.xml") = True Then

                Dim xmlD As New System.Xml.XmlDocument
                xmlD.XmlResolver = Nothing
                xmlD.Load(sGazDirLst & "\checksum.xml")
                ' The stored PCheck1 value is XORed with 7. For example, a stored 5 gives 5 Xor 7
                ' = 2, and a stored 0 gives 7. Non-numeric text makes CInt throw, which leads to
                ' the Catch and a result of 0.
                result1 = CInt(xmlD.SelectSingleNode("/GAZ/PCheck1").InnerText) Xor 7
            Else
                result1 = 0
            End If
            Return result1
        Catch ex As Exception
            Return 0
        End Try

    End Function

    ''' <summary>
    ''' Copies config.xml to sub_config.xml so that subCntr_ReadSubData can read it later. aFileList
    ''' is only tested, never changed.
    ''' </summary>
    Private Sub subCntr_WriteSubData(ByRef aFileList As String)

        Try
            ' An empty aFileList skips the copy. Otherwise any existing sub_config.xml is
            ' overwritten, and any copy failure is absorbed by the empty Catch.
            If aFileList <> "" Then
                IO.File.Copy(sCurDir & "\config.xml", sGazDirSys & "\sub_config.xml", True)
            End If
        Catch ex As Exception

        End Try
    End Sub

End Class
