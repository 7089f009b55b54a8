<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Form1
    Inherits System.Windows.Forms.Form

    'フォームがコンポーネントの一覧をクリーンアップするために dispose をオーバーライドします。
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Windows フォーム デザイナで必要です。
    Private components As System.ComponentModel.IContainer

    'メモ: 以下のプロシージャは Windows フォーム デザイナで必要です。
    'Windows フォーム デザイナを使用して変更できます。  
    'コード エディタを使って変更しないでください。
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Dim DataGridViewCellStyle1 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle
        Dim DataGridViewCellStyle2 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(Form1))
        Me.SplitContainer2 = New System.Windows.Forms.SplitContainer
        Me.SplitContainer4 = New System.Windows.Forms.SplitContainer
        Me.Panel2 = New System.Windows.Forms.Panel
        Me.LabelDoingHLight = New System.Windows.Forms.Label
        Me.PictureBox_Focus = New System.Windows.Forms.PictureBox
        Me.LabelLineNo = New System.Windows.Forms.Label
        Me.ButtonGoDown = New System.Windows.Forms.Button
        Me.ComboBoxHLightMode = New System.Windows.Forms.ComboBox
        Me.ButtonGoUp = New System.Windows.Forms.Button
        Me.CheckBoxHLightOnOff = New System.Windows.Forms.CheckBox
        Me.TabControl1Text = New System.Windows.Forms.TabControl
        Me.TabPage1 = New System.Windows.Forms.TabPage
        Me.RichTextBoxWorkHLight = New System.Windows.Forms.RichTextBox
        Me.WebBrowserLeft = New System.Windows.Forms.WebBrowser
        Me.RichTextBox1 = New System.Windows.Forms.RichTextBox
        Me.TabPage2 = New System.Windows.Forms.TabPage
        Me.RichTextBox2 = New System.Windows.Forms.RichTextBox
        Me.TabPage3 = New System.Windows.Forms.TabPage
        Me.RichTextBox3 = New System.Windows.Forms.RichTextBox
        Me.SplitContainer3 = New System.Windows.Forms.SplitContainer
        Me.Panel1 = New System.Windows.Forms.Panel
        Me.Label3 = New System.Windows.Forms.Label
        Me.ProgressBarPic = New System.Windows.Forms.ProgressBar
        Me.LabelPicName = New System.Windows.Forms.Label
        Me.ButtonRotate = New System.Windows.Forms.Button
        Me.ButtonPicGoRight = New System.Windows.Forms.Button
        Me.ButtonPicGoLeft = New System.Windows.Forms.Button
        Me.WebBrowserRight = New System.Windows.Forms.WebBrowser
        Me.PictureBox1 = New System.Windows.Forms.PictureBox
        Me.ContextMenuPic = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.MenuP_図の説明文ToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripSeparator15 = New System.Windows.Forms.ToolStripSeparator
        Me.MenuP_RotR_StripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.MenuP_RotL_StripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripSeparator3 = New System.Windows.Forms.ToolStripSeparator
        Me.MenuP_CopyToBoard_ToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.MenuP_SaveJpg_ToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripSeparator13 = New System.Windows.Forms.ToolStripSeparator
        Me.MenuP_TiffViewer_ToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripSeparator11 = New System.Windows.Forms.ToolStripSeparator
        Me.ToolStripMenuItem1 = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripMenuItem_ThumCount_10 = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripMenuItem_ThumCount_20 = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripMenuItem_ThumCount_All = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripMenuItem_ThumCount_3Row = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripMenuItem_ThumCount_5Row = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripMenuItem_ThumCount_Auto = New System.Windows.Forms.ToolStripMenuItem
        Me.サムネイルの大きさToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.Thum_SizeLL_ToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.Thum_SizeL_ToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.Thum_SizeM_ToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.Thum_SizeS_ToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.Thum_SizeSS_ToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.MenuP_WideSize_ToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.WidePic_SizeWH_ToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.WidePic_SizeW_ToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.WidePic_SizeH_ToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.WidePic_SizeRd1_ToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.WidePic_SizeRd2_ToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.WidePic_SizeRd3_ToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.WidePic_SizeRd4_ToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.サムネイルの画像品質ToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.MenuP_Thum_QH_ToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.MenuP_Thum_QM_ToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.MenuP_Thum_QL_ToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.SplitContainer1 = New System.Windows.Forms.SplitContainer
        Me.DataGridView1 = New System.Windows.Forms.DataGridView
        Me.SplitContainer5 = New System.Windows.Forms.SplitContainer
        Me.TextBoxMemo = New System.Windows.Forms.TextBox
        Me.LabelDoingThread = New System.Windows.Forms.Label
        Me.GroupBox3 = New System.Windows.Forms.GroupBox
        Me.ButtonPrintSome = New System.Windows.Forms.Button
        Me.ButtonPrintOne = New System.Windows.Forms.Button
        Me.GroupBox2 = New System.Windows.Forms.GroupBox
        Me.ButtonSort = New System.Windows.Forms.Button
        Me.ButtonItemCol = New System.Windows.Forms.Button
        Me.ButtonFilter = New System.Windows.Forms.Button
        Me.ButtonCodeTable = New System.Windows.Forms.Button
        Me.Label1 = New System.Windows.Forms.Label
        Me.TextBoxDirRoot = New System.Windows.Forms.TextBox
        Me.GroupBox1 = New System.Windows.Forms.GroupBox
        Me.ButtonReSave = New System.Windows.Forms.Button
        Me.ButtonDataNew = New System.Windows.Forms.Button
        Me.ButtonOnePN = New System.Windows.Forms.Button
        Me.ButtonDirMove = New System.Windows.Forms.Button
        Me.ButtonReadList = New System.Windows.Forms.Button
        Me.ButtonDataAdd = New System.Windows.Forms.Button
        Me.MenuStrip1 = New System.Windows.Forms.MenuStrip
        Me.リストToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.MenuA_保存データ読込_ToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.MenuA_上書保存_ToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripSeparator16 = New System.Windows.Forms.ToolStripSeparator
        Me.MenuA_ビュワー用CSV保存_ToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripSeparator17 = New System.Windows.Forms.ToolStripSeparator
        Me.MenuA_拡張子TRVファイル保存_ToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.MenuA_拡張子TRVファイル読込_ToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.MenuA_自動保存設定ToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripComboBox1 = New System.Windows.Forms.ToolStripComboBox
        Me.MenuA_オプションToolStripMenuItem1b = New System.Windows.Forms.ToolStripMenuItem
        Me.MenuA_バージョン_ToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripSeparator2 = New System.Windows.Forms.ToolStripSeparator
        Me.MenuA_終了_ToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.表示ToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.MenuA_表示項目設定_ToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.MenuA_コード入力_ToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.MenuA_フィルタ設定_ToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.全文書誌フィルタ設定1ToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.全文書誌フィルタ解除1ToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.全文書誌フィルタ設定2ToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.全文書誌フィルタ解除2ToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.全文書誌フィルタ設定3ToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.全文書誌フィルタ解除3ToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripSeparator23 = New System.Windows.Forms.ToolStripSeparator
        Me.FilterハイライトOnOff_ToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripSeparator22 = New System.Windows.Forms.ToolStripSeparator
        Me.ToolStripSeparator7 = New System.Windows.Forms.ToolStripSeparator
        Me.フィルタ再適用ToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.フィルタ全解除ToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripSeparator19 = New System.Windows.Forms.ToolStripSeparator
        Me.フィルタ設定保存ToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.フィルタ設定読込ToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripSeparator20 = New System.Windows.Forms.ToolStripSeparator
        Me.全フィルタ内容一覧ToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.MenuA_複数キーソートToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.No列振り直しToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.MenuA_フィルタ設定_ToolStripMenuItem2 = New System.Windows.Forms.ToolStripMenuItem
        Me.全文書誌フィルタ設定1ToolStripMenuItem2 = New System.Windows.Forms.ToolStripMenuItem
        Me.全文書誌フィルタ解除1ToolStripMenuItem2 = New System.Windows.Forms.ToolStripMenuItem
        Me.全文書誌フィルタ設定2ToolStripMenuItem2 = New System.Windows.Forms.ToolStripMenuItem
        Me.全文書誌フィルタ解除2ToolStripMenuItem2 = New System.Windows.Forms.ToolStripMenuItem
        Me.全文書誌フィルタ設定3ToolStripMenuItem2 = New System.Windows.Forms.ToolStripMenuItem
        Me.全文書誌フィルタ解除3ToolStripMenuItem2 = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripSeparator10 = New System.Windows.Forms.ToolStripSeparator
        Me.フィルタ再適用ToolStripMenuItem2 = New System.Windows.Forms.ToolStripMenuItem
        Me.フィルタ全解除ToolStripMenuItem2 = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripSeparator14 = New System.Windows.Forms.ToolStripSeparator
        Me.フィルタ設定エクスポートToolStripMenuItem2 = New System.Windows.Forms.ToolStripMenuItem
        Me.フィルタ設定インポートToolStripMenuItem2 = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripSeparator18 = New System.Windows.Forms.ToolStripSeparator
        Me.全フィルタ内容一覧仮デバッグ用ToolStripMenuItem2 = New System.Windows.Forms.ToolStripMenuItem
        Me.印刷ToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.MenuA_印刷プレビュー_ToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.MenuA_印刷通常_Setup_ToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripSeparator4 = New System.Windows.Forms.ToolStripSeparator
        Me.MenuA_印刷一括紙出力_ToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.MenuA_印刷一括Pdf出力_ToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.オプションToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.MenuA_オプションToolStripMenuItem1 = New System.Windows.Forms.ToolStripMenuItem
        Me.その他ToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripMenu_Help = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripMenuItem7 = New System.Windows.Forms.ToolStripMenuItem
        Me.MenuA_中止ToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.PrintDocument1 = New System.Drawing.Printing.PrintDocument
        Me.PrintPreviewDialog1 = New System.Windows.Forms.PrintPreviewDialog
        Me.PrintDialog1 = New System.Windows.Forms.PrintDialog
        Me.ColorDialog1 = New System.Windows.Forms.ColorDialog
        Me.Prt_Timer1 = New System.Windows.Forms.Timer(Me.components)
        Me.ContextMenuPatNo = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.ToolStripMenuItemCopy = New System.Windows.Forms.ToolStripMenuItem
        Me.ContextMenuEmpty = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.TimerMouse = New System.Windows.Forms.Timer(Me.components)
        Me.ToolTip_Button = New System.Windows.Forms.ToolTip(Me.components)
        Me.PopMenuRowHead1 = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.ToolStripMenuItem5 = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripContainer1 = New System.Windows.Forms.ToolStripContainer
        Me.ContextMenuCell = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.ToolStripMenuItem_Copy = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripSeparator30 = New System.Windows.Forms.ToolStripSeparator
        Me.テスト用ToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.PopMenuColHeader = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.ToolStripMenuItemFilter列テキスト = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripMenuItemFilter列チェック = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripMenuItemFilter列アイテム = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripMenuItemFilter列解除 = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripMenuItemFilter公報データ設定A = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripMenuItemFilter公報データ解除A = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripMenuItemFilter公報データ設定B = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripMenuItemFilter公報データ解除B = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripMenuItemFilter公報データ設定C = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripMenuItemFilter公報データ解除C = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripSeparatorフィルタハイライト = New System.Windows.Forms.ToolStripSeparator
        Me.ToolStripMenuItemFilterハイライトOnOff = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripSeparatorデータ消去 = New System.Windows.Forms.ToolStripSeparator
        Me.ToolStripMenuItem列データ消去 = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripMenuItem列チェック全選択 = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripMenuItem列チェック全解除 = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripSeparatorSort = New System.Windows.Forms.ToolStripSeparator
        Me.ToolStripMenuItemSort = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripMenuItemSortMode登録優先 = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripMenuItemSortMode特許優先 = New System.Windows.Forms.ToolStripMenuItem
        Me.要否項目チェックToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.コード項目チェックToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.ContextMenuTxt = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.MenuT_CopyMono_ToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.MenuT_CopyAll_ToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripSeparatorHighLight = New System.Windows.Forms.ToolStripSeparator
        Me.MenuT_ハイライト編集ToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.MenuT_マーキング編集ToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripSeparatorJump = New System.Windows.Forms.ToolStripSeparator
        Me.MenuT_Jump_ToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.MenuT2_請求の範囲ToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.MenuT2_詳細な説明ToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.MenuT2_解決しようとする課題ToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.MenuT2_実施の形態ToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.MenuT2_効果ToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.MenuT2_図面の簡単な説明ToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.MenuT2_補正書ToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripSeparator6 = New System.Windows.Forms.ToolStripSeparator
        Me.MenuT_Net_ToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.MenuT_選択文をマルチ翻訳googleToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.MenuT_GooEJ_ToolStripMenuItem1 = New System.Windows.Forms.ToolStripMenuItem
        Me.MenuT_選択Alk英和_ToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.MenuT_Google_ToolStripMenuItem1 = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripSeparator21 = New System.Windows.Forms.ToolStripSeparator
        Me.MenuT_Ipdl_SelectedWord_ToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripSeparator26 = New System.Windows.Forms.ToolStripSeparator
        Me.MenuT_Espace = New System.Windows.Forms.ToolStripMenuItem
        Me.MenuT_Uspto = New System.Windows.Forms.ToolStripMenuItem
        Me.MenuT_Ipdl = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripSeparator8 = New System.Windows.Forms.ToolStripSeparator
        Me.MenuT_SRP_This_ToolStripMenuItem1 = New System.Windows.Forms.ToolStripMenuItem
        Me.MenuT_FPO = New System.Windows.Forms.ToolStripMenuItem
        Me.MenuT_PLens = New System.Windows.Forms.ToolStripMenuItem
        Me.MenuT_FindWord_ToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.MenuT_DispPic_ToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripSeparatorChgTxtPdf = New System.Windows.Forms.ToolStripSeparator
        Me.MenuT_XChgPdf_ToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripSeparatorSetting = New System.Windows.Forms.ToolStripSeparator
        Me.ToolStripSeparator9 = New System.Windows.Forms.ToolStripSeparator
        Me.ToolStripMenuItem2 = New System.Windows.Forms.ToolStripMenuItem
        Me.MenuT_背景色ToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.MenuT_LineMa_ToolStripMenuItem1 = New System.Windows.Forms.ToolStripMenuItem
        Me.LineL_ToolStripMenuItem2 = New System.Windows.Forms.ToolStripMenuItem
        Me.LineM_ToolStripMenuItem2 = New System.Windows.Forms.ToolStripMenuItem
        Me.LineS_ToolStripMenuItem2 = New System.Windows.Forms.ToolStripMenuItem
        Me.MenuT_Juuzoku_ToolStripMenuItem1 = New System.Windows.Forms.ToolStripMenuItem
        Me.MenuT_Zenki_ToolStripMenuItem1 = New System.Windows.Forms.ToolStripMenuItem
        Me.MenuT_SitaZuke_ToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripSeparator1 = New System.Windows.Forms.ToolStripSeparator
        Me.MenuT_FontSize_ToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.Font8_ToolStripMenuItem1 = New System.Windows.Forms.ToolStripMenuItem
        Me.Font9_ToolStripMenuItem1 = New System.Windows.Forms.ToolStripMenuItem
        Me.Font10_ToolStripMenuItem1 = New System.Windows.Forms.ToolStripMenuItem
        Me.Font11_ToolStripMenuItem1 = New System.Windows.Forms.ToolStripMenuItem
        Me.Font12_ToolStripMenuItem1 = New System.Windows.Forms.ToolStripMenuItem
        Me.Font13_ToolStripMenuItem1 = New System.Windows.Forms.ToolStripMenuItem
        Me.Font14_ToolStripMenuItem1 = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripSeparator5 = New System.Windows.Forms.ToolStripSeparator
        Me.ToolStripMenuItem4 = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripMenuItem_DspCopy = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripMenuItem_DspAllCopy = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripMenuItem_DspHighlight = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripMenuItem_DspMarking = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripMenuItem_DspJump = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripMenuItem_DspNet = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripMenuItem_DspFind = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripMenuItem_DspPic = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripMenuItem_DspXchg = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripMenuItem_DspEJgoo = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripMenuItem_DspEJAlk = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripSeparatorCopy = New System.Windows.Forms.ToolStripSeparator
        Me.ToolStripSeparator12 = New System.Windows.Forms.ToolStripSeparator
        Me.MenuT_請求の範囲ToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.MenuT_詳細な説明ToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.MenuT_解決しようとする課題ToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.MenuT_実施の形態ToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.MenuT_効果ToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.MenuT_図面の簡単な説明ToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.MenuT_補正書ToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripDropDownButton1 = New System.Windows.Forms.ToolStripDropDownButton
        Me.SplitContainer2.Panel1.SuspendLayout()
        Me.SplitContainer2.Panel2.SuspendLayout()
        Me.SplitContainer2.SuspendLayout()
        Me.SplitContainer4.Panel1.SuspendLayout()
        Me.SplitContainer4.Panel2.SuspendLayout()
        Me.SplitContainer4.SuspendLayout()
        Me.Panel2.SuspendLayout()
        CType(Me.PictureBox_Focus, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.TabControl1Text.SuspendLayout()
        Me.TabPage1.SuspendLayout()
        Me.TabPage2.SuspendLayout()
        Me.TabPage3.SuspendLayout()
        Me.SplitContainer3.Panel1.SuspendLayout()
        Me.SplitContainer3.Panel2.SuspendLayout()
        Me.SplitContainer3.SuspendLayout()
        Me.Panel1.SuspendLayout()
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.ContextMenuPic.SuspendLayout()
        Me.SplitContainer1.Panel1.SuspendLayout()
        Me.SplitContainer1.Panel2.SuspendLayout()
        Me.SplitContainer1.SuspendLayout()
        CType(Me.DataGridView1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SplitContainer5.Panel1.SuspendLayout()
        Me.SplitContainer5.SuspendLayout()
        Me.GroupBox3.SuspendLayout()
        Me.GroupBox2.SuspendLayout()
        Me.GroupBox1.SuspendLayout()
        Me.MenuStrip1.SuspendLayout()
        Me.ContextMenuPatNo.SuspendLayout()
        Me.PopMenuRowHead1.SuspendLayout()
        Me.ToolStripContainer1.SuspendLayout()
        Me.ContextMenuCell.SuspendLayout()
        Me.PopMenuColHeader.SuspendLayout()
        Me.ContextMenuTxt.SuspendLayout()
        Me.SuspendLayout()
        '
        'SplitContainer2
        '
        Me.SplitContainer2.BackColor = System.Drawing.Color.LightSkyBlue
        Me.SplitContainer2.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.SplitContainer2.Dock = System.Windows.Forms.DockStyle.Fill
        Me.SplitContainer2.Location = New System.Drawing.Point(0, 0)
        Me.SplitContainer2.Name = "SplitContainer2"
        '
        'SplitContainer2.Panel1
        '
        Me.SplitContainer2.Panel1.BackColor = System.Drawing.SystemColors.Control
        Me.SplitContainer2.Panel1.Controls.Add(Me.SplitContainer4)
        '
        'SplitContainer2.Panel2
        '
        Me.SplitContainer2.Panel2.AutoScroll = True
        Me.SplitContainer2.Panel2.BackColor = System.Drawing.SystemColors.Control
        Me.SplitContainer2.Panel2.Controls.Add(Me.SplitContainer3)
        Me.SplitContainer2.Size = New System.Drawing.Size(846, 482)
        Me.SplitContainer2.SplitterDistance = 263
        Me.SplitContainer2.TabIndex = 0
        Me.SplitContainer2.TabStop = False
        '
        'SplitContainer4
        '
        Me.SplitContainer4.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.SplitContainer4.Dock = System.Windows.Forms.DockStyle.Fill
        Me.SplitContainer4.FixedPanel = System.Windows.Forms.FixedPanel.Panel1
        Me.SplitContainer4.IsSplitterFixed = True
        Me.SplitContainer4.Location = New System.Drawing.Point(0, 0)
        Me.SplitContainer4.Name = "SplitContainer4"
        Me.SplitContainer4.Orientation = System.Windows.Forms.Orientation.Horizontal
        '
        'SplitContainer4.Panel1
        '
        Me.SplitContainer4.Panel1.Controls.Add(Me.Panel2)
        '
        'SplitContainer4.Panel2
        '
        Me.SplitContainer4.Panel2.Controls.Add(Me.TabControl1Text)
        Me.SplitContainer4.Size = New System.Drawing.Size(263, 482)
        Me.SplitContainer4.SplitterDistance = 28
        Me.SplitContainer4.TabIndex = 4
        '
        'Panel2
        '
        Me.Panel2.Controls.Add(Me.LabelDoingHLight)
        Me.Panel2.Controls.Add(Me.PictureBox_Focus)
        Me.Panel2.Controls.Add(Me.LabelLineNo)
        Me.Panel2.Controls.Add(Me.ButtonGoDown)
        Me.Panel2.Controls.Add(Me.ComboBoxHLightMode)
        Me.Panel2.Controls.Add(Me.ButtonGoUp)
        Me.Panel2.Controls.Add(Me.CheckBoxHLightOnOff)
        Me.Panel2.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Panel2.Location = New System.Drawing.Point(0, 0)
        Me.Panel2.Name = "Panel2"
        Me.Panel2.Size = New System.Drawing.Size(261, 26)
        Me.Panel2.TabIndex = 3
        '
        'LabelDoingHLight
        '
        Me.LabelDoingHLight.AutoSize = True
        Me.LabelDoingHLight.Font = New System.Drawing.Font("MS UI Gothic", 11.25!)
        Me.LabelDoingHLight.ForeColor = System.Drawing.Color.Red
        Me.LabelDoingHLight.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.LabelDoingHLight.Location = New System.Drawing.Point(34, 5)
        Me.LabelDoingHLight.Name = "LabelDoingHLight"
        Me.LabelDoingHLight.Size = New System.Drawing.Size(124, 15)
        Me.LabelDoingHLight.TabIndex = 2
        Me.LabelDoingHLight.Text = "【ハイライト処理中】"
        '
        'PictureBox_Focus
        '
        Me.PictureBox_Focus.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.PictureBox_Focus.BackColor = System.Drawing.Color.White
        Me.PictureBox_Focus.Location = New System.Drawing.Point(237, 4)
        Me.PictureBox_Focus.Name = "PictureBox_Focus"
        Me.PictureBox_Focus.Size = New System.Drawing.Size(25, 21)
        Me.PictureBox_Focus.TabIndex = 17
        Me.PictureBox_Focus.TabStop = False
        Me.ToolTip_Button.SetToolTip(Me.PictureBox_Focus, "フォーカス位置の表示。" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "キー入力先が分かる。" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10))
        '
        'LabelLineNo
        '
        Me.LabelLineNo.AutoSize = True
        Me.LabelLineNo.Font = New System.Drawing.Font("MS UI Gothic", 11.25!, System.Drawing.FontStyle.Bold)
        Me.LabelLineNo.ForeColor = System.Drawing.Color.ForestGreen
        Me.LabelLineNo.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.LabelLineNo.Location = New System.Drawing.Point(3, 5)
        Me.LabelLineNo.Name = "LabelLineNo"
        Me.LabelLineNo.Size = New System.Drawing.Size(76, 15)
        Me.LabelLineNo.TabIndex = 3
        Me.LabelLineNo.Text = "( 1/100 )"
        Me.ToolTip_Button.SetToolTip(Me.LabelLineNo, "リスト中の現在行と全行数")
        '
        'ButtonGoDown
        '
        Me.ButtonGoDown.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ButtonGoDown.Enabled = False
        Me.ButtonGoDown.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.ButtonGoDown.Location = New System.Drawing.Point(207, 3)
        Me.ButtonGoDown.Name = "ButtonGoDown"
        Me.ButtonGoDown.Size = New System.Drawing.Size(30, 23)
        Me.ButtonGoDown.TabIndex = 1
        Me.ButtonGoDown.Text = "次"
        Me.ToolTip_Button.SetToolTip(Me.ButtonGoDown, "文献移動(↓)")
        Me.ButtonGoDown.UseVisualStyleBackColor = True
        '
        'ComboBoxHLightMode
        '
        Me.ComboBoxHLightMode.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ComboBoxHLightMode.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboBoxHLightMode.Items.AddRange(New Object() {"高速", "普通"})
        Me.ComboBoxHLightMode.Location = New System.Drawing.Point(51, 2)
        Me.ComboBoxHLightMode.Name = "ComboBoxHLightMode"
        Me.ComboBoxHLightMode.Size = New System.Drawing.Size(54, 20)
        Me.ComboBoxHLightMode.TabIndex = 14
        Me.ToolTip_Button.SetToolTip(Me.ComboBoxHLightMode, "ハイライトの処理方法設定" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "高速：高速化のため、バイナリ処理方法" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "　　　○ 和文では高速になる。" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "　　　× 文字化けする可" & _
                "能性がある。" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "　　　× 英文では利用できない。" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "普通：通常のテキスト処理方法" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "　　　× 和文の処理が遅い" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "　　　○ 文字化けしない。" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "　　　○ 英" & _
                "文にも利用できる。")
        Me.ComboBoxHLightMode.Visible = False
        '
        'ButtonGoUp
        '
        Me.ButtonGoUp.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ButtonGoUp.Enabled = False
        Me.ButtonGoUp.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.ButtonGoUp.Location = New System.Drawing.Point(176, 3)
        Me.ButtonGoUp.Name = "ButtonGoUp"
        Me.ButtonGoUp.Size = New System.Drawing.Size(30, 23)
        Me.ButtonGoUp.TabIndex = 0
        Me.ButtonGoUp.Text = "前"
        Me.ToolTip_Button.SetToolTip(Me.ButtonGoUp, "文献移動(↑)")
        Me.ButtonGoUp.UseVisualStyleBackColor = True
        '
        'CheckBoxHLightOnOff
        '
        Me.CheckBoxHLightOnOff.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.CheckBoxHLightOnOff.Appearance = System.Windows.Forms.Appearance.Button
        Me.CheckBoxHLightOnOff.AutoSize = True
        Me.CheckBoxHLightOnOff.Checked = True
        Me.CheckBoxHLightOnOff.CheckState = System.Windows.Forms.CheckState.Checked
        Me.CheckBoxHLightOnOff.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.CheckBoxHLightOnOff.Location = New System.Drawing.Point(111, 3)
        Me.CheckBoxHLightOnOff.Name = "CheckBoxHLightOnOff"
        Me.CheckBoxHLightOnOff.Size = New System.Drawing.Size(59, 22)
        Me.CheckBoxHLightOnOff.TabIndex = 7
        Me.CheckBoxHLightOnOff.Text = "ハイライト"
        Me.CheckBoxHLightOnOff.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.ToolTip_Button.SetToolTip(Me.CheckBoxHLightOnOff, "ハイライトのON/OFF")
        Me.CheckBoxHLightOnOff.UseVisualStyleBackColor = True
        '
        'TabControl1Text
        '
        Me.TabControl1Text.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.TabControl1Text.Controls.Add(Me.TabPage1)
        Me.TabControl1Text.Controls.Add(Me.TabPage2)
        Me.TabControl1Text.Controls.Add(Me.TabPage3)
        Me.TabControl1Text.Location = New System.Drawing.Point(3, 3)
        Me.TabControl1Text.Name = "TabControl1Text"
        Me.TabControl1Text.SelectedIndex = 0
        Me.TabControl1Text.Size = New System.Drawing.Size(255, 467)
        Me.TabControl1Text.TabIndex = 0
        '
        'TabPage1
        '
        Me.TabPage1.Controls.Add(Me.RichTextBoxWorkHLight)
        Me.TabPage1.Controls.Add(Me.WebBrowserLeft)
        Me.TabPage1.Controls.Add(Me.RichTextBox1)
        Me.TabPage1.Location = New System.Drawing.Point(4, 22)
        Me.TabPage1.Name = "TabPage1"
        Me.TabPage1.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage1.Size = New System.Drawing.Size(247, 441)
        Me.TabPage1.TabIndex = 0
        Me.TabPage1.Text = "全文"
        Me.TabPage1.UseVisualStyleBackColor = True
        '
        'RichTextBoxWorkHLight
        '
        Me.RichTextBoxWorkHLight.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.RichTextBoxWorkHLight.DetectUrls = False
        Me.RichTextBoxWorkHLight.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.RichTextBoxWorkHLight.Location = New System.Drawing.Point(-9, 73)
        Me.RichTextBoxWorkHLight.Name = "RichTextBoxWorkHLight"
        Me.RichTextBoxWorkHLight.ReadOnly = True
        Me.RichTextBoxWorkHLight.ScrollBars = System.Windows.Forms.RichTextBoxScrollBars.None
        Me.RichTextBoxWorkHLight.Size = New System.Drawing.Size(200, 20)
        Me.RichTextBoxWorkHLight.TabIndex = 0
        Me.RichTextBoxWorkHLight.Text = "ハイライトの色付け用ワーク"
        Me.RichTextBoxWorkHLight.Visible = False
        '
        'WebBrowserLeft
        '
        Me.WebBrowserLeft.Location = New System.Drawing.Point(13, 105)
        Me.WebBrowserLeft.MinimumSize = New System.Drawing.Size(20, 20)
        Me.WebBrowserLeft.Name = "WebBrowserLeft"
        Me.WebBrowserLeft.Size = New System.Drawing.Size(238, 115)
        Me.WebBrowserLeft.TabIndex = 1
        '
        'RichTextBox1
        '
        Me.RichTextBox1.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.RichTextBox1.DetectUrls = False
        Me.RichTextBox1.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.RichTextBox1.Location = New System.Drawing.Point(0, 0)
        Me.RichTextBox1.Name = "RichTextBox1"
        Me.RichTextBox1.ReadOnly = True
        Me.RichTextBox1.ScrollBars = System.Windows.Forms.RichTextBoxScrollBars.Vertical
        Me.RichTextBox1.Size = New System.Drawing.Size(248, 417)
        Me.RichTextBox1.TabIndex = 0
        Me.RichTextBox1.Text = ""
        '
        'TabPage2
        '
        Me.TabPage2.Controls.Add(Me.RichTextBox2)
        Me.TabPage2.Location = New System.Drawing.Point(4, 22)
        Me.TabPage2.Name = "TabPage2"
        Me.TabPage2.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage2.Size = New System.Drawing.Size(247, 441)
        Me.TabPage2.TabIndex = 1
        Me.TabPage2.Text = "書誌"
        Me.TabPage2.UseVisualStyleBackColor = True
        '
        'RichTextBox2
        '
        Me.RichTextBox2.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.RichTextBox2.DetectUrls = False
        Me.RichTextBox2.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 9.0!)
        Me.RichTextBox2.Location = New System.Drawing.Point(0, 0)
        Me.RichTextBox2.Name = "RichTextBox2"
        Me.RichTextBox2.ReadOnly = True
        Me.RichTextBox2.Size = New System.Drawing.Size(576, 1135)
        Me.RichTextBox2.TabIndex = 0
        Me.RichTextBox2.Text = ""
        '
        'TabPage3
        '
        Me.TabPage3.Controls.Add(Me.RichTextBox3)
        Me.TabPage3.Location = New System.Drawing.Point(4, 22)
        Me.TabPage3.Name = "TabPage3"
        Me.TabPage3.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage3.Size = New System.Drawing.Size(247, 441)
        Me.TabPage3.TabIndex = 2
        Me.TabPage3.Text = "要約"
        Me.TabPage3.UseVisualStyleBackColor = True
        '
        'RichTextBox3
        '
        Me.RichTextBox3.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.RichTextBox3.DetectUrls = False
        Me.RichTextBox3.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 9.0!)
        Me.RichTextBox3.Location = New System.Drawing.Point(0, 0)
        Me.RichTextBox3.Name = "RichTextBox3"
        Me.RichTextBox3.ReadOnly = True
        Me.RichTextBox3.Size = New System.Drawing.Size(594, 1132)
        Me.RichTextBox3.TabIndex = 0
        Me.RichTextBox3.Text = ""
        '
        'SplitContainer3
        '
        Me.SplitContainer3.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.SplitContainer3.Dock = System.Windows.Forms.DockStyle.Fill
        Me.SplitContainer3.FixedPanel = System.Windows.Forms.FixedPanel.Panel1
        Me.SplitContainer3.IsSplitterFixed = True
        Me.SplitContainer3.Location = New System.Drawing.Point(0, 0)
        Me.SplitContainer3.Name = "SplitContainer3"
        Me.SplitContainer3.Orientation = System.Windows.Forms.Orientation.Horizontal
        '
        'SplitContainer3.Panel1
        '
        Me.SplitContainer3.Panel1.Controls.Add(Me.Panel1)
        '
        'SplitContainer3.Panel2
        '
        Me.SplitContainer3.Panel2.AutoScroll = True
        Me.SplitContainer3.Panel2.Controls.Add(Me.WebBrowserRight)
        Me.SplitContainer3.Panel2.Controls.Add(Me.PictureBox1)
        Me.SplitContainer3.Size = New System.Drawing.Size(579, 482)
        Me.SplitContainer3.SplitterDistance = 28
        Me.SplitContainer3.TabIndex = 3
        Me.SplitContainer3.TabStop = False
        '
        'Panel1
        '
        Me.Panel1.Controls.Add(Me.Label3)
        Me.Panel1.Controls.Add(Me.ProgressBarPic)
        Me.Panel1.Controls.Add(Me.LabelPicName)
        Me.Panel1.Controls.Add(Me.ButtonRotate)
        Me.Panel1.Controls.Add(Me.ButtonPicGoRight)
        Me.Panel1.Controls.Add(Me.ButtonPicGoLeft)
        Me.Panel1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Panel1.Location = New System.Drawing.Point(0, 0)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(577, 26)
        Me.Panel1.TabIndex = 2
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.Label3.Location = New System.Drawing.Point(416, 8)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(186, 12)
        Me.Label3.TabIndex = 5
        Me.Label3.Text = "※強制中断は[ESC]キーを押し続ける"
        Me.Label3.Visible = False
        '
        'ProgressBarPic
        '
        Me.ProgressBarPic.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.ProgressBarPic.Location = New System.Drawing.Point(310, 1)
        Me.ProgressBarPic.Name = "ProgressBarPic"
        Me.ProgressBarPic.Size = New System.Drawing.Size(100, 23)
        Me.ProgressBarPic.TabIndex = 4
        Me.ProgressBarPic.Visible = False
        '
        'LabelPicName
        '
        Me.LabelPicName.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.LabelPicName.AutoSize = True
        Me.LabelPicName.Font = New System.Drawing.Font("MS UI Gothic", 11.25!, System.Drawing.FontStyle.Bold)
        Me.LabelPicName.ForeColor = System.Drawing.Color.Black
        Me.LabelPicName.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.LabelPicName.Location = New System.Drawing.Point(131, 5)
        Me.LabelPicName.Name = "LabelPicName"
        Me.LabelPicName.Size = New System.Drawing.Size(108, 15)
        Me.LabelPicName.TabIndex = 3
        Me.LabelPicName.Text = "LabelPicName"
        Me.ToolTip_Button.SetToolTip(Me.LabelPicName, "表示中の図面番号/図面名など")
        '
        'ButtonRotate
        '
        Me.ButtonRotate.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.ButtonRotate.Location = New System.Drawing.Point(86, 0)
        Me.ButtonRotate.Name = "ButtonRotate"
        Me.ButtonRotate.Size = New System.Drawing.Size(30, 23)
        Me.ButtonRotate.TabIndex = 2
        Me.ButtonRotate.Text = "回"
        Me.ToolTip_Button.SetToolTip(Me.ButtonRotate, "図面を右90度回転")
        Me.ButtonRotate.UseVisualStyleBackColor = True
        '
        'ButtonPicGoRight
        '
        Me.ButtonPicGoRight.Image = Global.WindowsApplication1.My.Resources.Resources.PicNext2
        Me.ButtonPicGoRight.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.ButtonPicGoRight.Location = New System.Drawing.Point(50, 0)
        Me.ButtonPicGoRight.Name = "ButtonPicGoRight"
        Me.ButtonPicGoRight.Size = New System.Drawing.Size(30, 23)
        Me.ButtonPicGoRight.TabIndex = 1
        Me.ToolTip_Button.SetToolTip(Me.ButtonPicGoRight, "図移動(単一図面)" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "頁移動(サムネイル)")
        Me.ButtonPicGoRight.UseVisualStyleBackColor = True
        '
        'ButtonPicGoLeft
        '
        Me.ButtonPicGoLeft.Image = Global.WindowsApplication1.My.Resources.Resources.PicPre2
        Me.ButtonPicGoLeft.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.ButtonPicGoLeft.Location = New System.Drawing.Point(14, 0)
        Me.ButtonPicGoLeft.Name = "ButtonPicGoLeft"
        Me.ButtonPicGoLeft.Size = New System.Drawing.Size(30, 23)
        Me.ButtonPicGoLeft.TabIndex = 0
        Me.ToolTip_Button.SetToolTip(Me.ButtonPicGoLeft, "図移動(単一図面)" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "頁移動(サムネイル)")
        Me.ButtonPicGoLeft.UseVisualStyleBackColor = True
        '
        'WebBrowserRight
        '
        Me.WebBrowserRight.Location = New System.Drawing.Point(223, 103)
        Me.WebBrowserRight.MinimumSize = New System.Drawing.Size(20, 20)
        Me.WebBrowserRight.Name = "WebBrowserRight"
        Me.WebBrowserRight.Size = New System.Drawing.Size(250, 115)
        Me.WebBrowserRight.TabIndex = 1
        '
        'PictureBox1
        '
        Me.PictureBox1.BackColor = System.Drawing.SystemColors.Control
        Me.PictureBox1.ContextMenuStrip = Me.ContextMenuPic
        Me.PictureBox1.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.PictureBox1.Location = New System.Drawing.Point(129, 67)
        Me.PictureBox1.Name = "PictureBox1"
        Me.PictureBox1.Size = New System.Drawing.Size(371, 240)
        Me.PictureBox1.TabIndex = 0
        Me.PictureBox1.TabStop = False
        '
        'ContextMenuPic
        '
        Me.ContextMenuPic.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.MenuP_図の説明文ToolStripMenuItem, Me.ToolStripSeparator15, Me.MenuP_RotR_StripMenuItem, Me.MenuP_RotL_StripMenuItem, Me.ToolStripSeparator3, Me.MenuP_CopyToBoard_ToolStripMenuItem, Me.MenuP_SaveJpg_ToolStripMenuItem, Me.ToolStripSeparator13, Me.MenuP_TiffViewer_ToolStripMenuItem, Me.ToolStripSeparator11, Me.ToolStripMenuItem1, Me.サムネイルの大きさToolStripMenuItem, Me.MenuP_WideSize_ToolStripMenuItem, Me.サムネイルの画像品質ToolStripMenuItem})
        Me.ContextMenuPic.Name = "ContextMenuPic"
        Me.ContextMenuPic.Size = New System.Drawing.Size(221, 248)
        '
        'MenuP_図の説明文ToolStripMenuItem
        '
        Me.MenuP_図の説明文ToolStripMenuItem.Name = "MenuP_図の説明文ToolStripMenuItem"
        Me.MenuP_図の説明文ToolStripMenuItem.ShortcutKeys = System.Windows.Forms.Keys.F7
        Me.MenuP_図の説明文ToolStripMenuItem.Size = New System.Drawing.Size(220, 22)
        Me.MenuP_図の説明文ToolStripMenuItem.Text = "図の説明文"
        '
        'ToolStripSeparator15
        '
        Me.ToolStripSeparator15.Name = "ToolStripSeparator15"
        Me.ToolStripSeparator15.Size = New System.Drawing.Size(217, 6)
        Me.ToolStripSeparator15.Visible = False
        '
        'MenuP_RotR_StripMenuItem
        '
        Me.MenuP_RotR_StripMenuItem.Name = "MenuP_RotR_StripMenuItem"
        Me.MenuP_RotR_StripMenuItem.ShortcutKeyDisplayString = ""
        Me.MenuP_RotR_StripMenuItem.ShortcutKeys = CType((System.Windows.Forms.Keys.Alt Or System.Windows.Forms.Keys.R), System.Windows.Forms.Keys)
        Me.MenuP_RotR_StripMenuItem.Size = New System.Drawing.Size(220, 22)
        Me.MenuP_RotR_StripMenuItem.Text = "右回転"
        '
        'MenuP_RotL_StripMenuItem
        '
        Me.MenuP_RotL_StripMenuItem.Name = "MenuP_RotL_StripMenuItem"
        Me.MenuP_RotL_StripMenuItem.Size = New System.Drawing.Size(220, 22)
        Me.MenuP_RotL_StripMenuItem.Text = "左回転"
        '
        'ToolStripSeparator3
        '
        Me.ToolStripSeparator3.Name = "ToolStripSeparator3"
        Me.ToolStripSeparator3.Size = New System.Drawing.Size(217, 6)
        '
        'MenuP_CopyToBoard_ToolStripMenuItem
        '
        Me.MenuP_CopyToBoard_ToolStripMenuItem.Name = "MenuP_CopyToBoard_ToolStripMenuItem"
        Me.MenuP_CopyToBoard_ToolStripMenuItem.Size = New System.Drawing.Size(220, 22)
        Me.MenuP_CopyToBoard_ToolStripMenuItem.Text = "クリップボードへのコピー"
        '
        'MenuP_SaveJpg_ToolStripMenuItem
        '
        Me.MenuP_SaveJpg_ToolStripMenuItem.Name = "MenuP_SaveJpg_ToolStripMenuItem"
        Me.MenuP_SaveJpg_ToolStripMenuItem.Size = New System.Drawing.Size(220, 22)
        Me.MenuP_SaveJpg_ToolStripMenuItem.Text = "ファイルでの保存"
        '
        'ToolStripSeparator13
        '
        Me.ToolStripSeparator13.Name = "ToolStripSeparator13"
        Me.ToolStripSeparator13.Size = New System.Drawing.Size(217, 6)
        '
        'MenuP_TiffViewer_ToolStripMenuItem
        '
        Me.MenuP_TiffViewer_ToolStripMenuItem.Name = "MenuP_TiffViewer_ToolStripMenuItem"
        Me.MenuP_TiffViewer_ToolStripMenuItem.Size = New System.Drawing.Size(220, 22)
        Me.MenuP_TiffViewer_ToolStripMenuItem.Text = "Tiff Viewerで見る"
        Me.MenuP_TiffViewer_ToolStripMenuItem.Visible = False
        '
        'ToolStripSeparator11
        '
        Me.ToolStripSeparator11.Name = "ToolStripSeparator11"
        Me.ToolStripSeparator11.Size = New System.Drawing.Size(217, 6)
        '
        'ToolStripMenuItem1
        '
        Me.ToolStripMenuItem1.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ToolStripMenuItem_ThumCount_10, Me.ToolStripMenuItem_ThumCount_20, Me.ToolStripMenuItem_ThumCount_All, Me.ToolStripMenuItem_ThumCount_3Row, Me.ToolStripMenuItem_ThumCount_5Row, Me.ToolStripMenuItem_ThumCount_Auto})
        Me.ToolStripMenuItem1.Name = "ToolStripMenuItem1"
        Me.ToolStripMenuItem1.Size = New System.Drawing.Size(220, 22)
        Me.ToolStripMenuItem1.Text = "サムネイルの表示図面数"
        '
        'ToolStripMenuItem_ThumCount_10
        '
        Me.ToolStripMenuItem_ThumCount_10.Name = "ToolStripMenuItem_ThumCount_10"
        Me.ToolStripMenuItem_ThumCount_10.Size = New System.Drawing.Size(196, 22)
        Me.ToolStripMenuItem_ThumCount_10.Text = "１ページ１０図表示"
        '
        'ToolStripMenuItem_ThumCount_20
        '
        Me.ToolStripMenuItem_ThumCount_20.Name = "ToolStripMenuItem_ThumCount_20"
        Me.ToolStripMenuItem_ThumCount_20.Size = New System.Drawing.Size(196, 22)
        Me.ToolStripMenuItem_ThumCount_20.Text = "１ページ２０図表示"
        '
        'ToolStripMenuItem_ThumCount_All
        '
        Me.ToolStripMenuItem_ThumCount_All.Name = "ToolStripMenuItem_ThumCount_All"
        Me.ToolStripMenuItem_ThumCount_All.Size = New System.Drawing.Size(196, 22)
        Me.ToolStripMenuItem_ThumCount_All.Text = "１ページ１００図表示"
        '
        'ToolStripMenuItem_ThumCount_3Row
        '
        Me.ToolStripMenuItem_ThumCount_3Row.Name = "ToolStripMenuItem_ThumCount_3Row"
        Me.ToolStripMenuItem_ThumCount_3Row.Size = New System.Drawing.Size(196, 22)
        Me.ToolStripMenuItem_ThumCount_3Row.Text = "１ページ３行表示"
        '
        'ToolStripMenuItem_ThumCount_5Row
        '
        Me.ToolStripMenuItem_ThumCount_5Row.Name = "ToolStripMenuItem_ThumCount_5Row"
        Me.ToolStripMenuItem_ThumCount_5Row.Size = New System.Drawing.Size(196, 22)
        Me.ToolStripMenuItem_ThumCount_5Row.Text = "１ページ５行表示"
        '
        'ToolStripMenuItem_ThumCount_Auto
        '
        Me.ToolStripMenuItem_ThumCount_Auto.Name = "ToolStripMenuItem_ThumCount_Auto"
        Me.ToolStripMenuItem_ThumCount_Auto.Size = New System.Drawing.Size(196, 22)
        Me.ToolStripMenuItem_ThumCount_Auto.Text = "オート"
        '
        'サムネイルの大きさToolStripMenuItem
        '
        Me.サムネイルの大きさToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.Thum_SizeLL_ToolStripMenuItem, Me.Thum_SizeL_ToolStripMenuItem, Me.Thum_SizeM_ToolStripMenuItem, Me.Thum_SizeS_ToolStripMenuItem, Me.Thum_SizeSS_ToolStripMenuItem})
        Me.サムネイルの大きさToolStripMenuItem.Name = "サムネイルの大きさToolStripMenuItem"
        Me.サムネイルの大きさToolStripMenuItem.Size = New System.Drawing.Size(220, 22)
        Me.サムネイルの大きさToolStripMenuItem.Text = "サムネイルの大きさ"
        '
        'Thum_SizeLL_ToolStripMenuItem
        '
        Me.Thum_SizeLL_ToolStripMenuItem.Name = "Thum_SizeLL_ToolStripMenuItem"
        Me.Thum_SizeLL_ToolStripMenuItem.Size = New System.Drawing.Size(100, 22)
        Me.Thum_SizeLL_ToolStripMenuItem.Text = "特大"
        '
        'Thum_SizeL_ToolStripMenuItem
        '
        Me.Thum_SizeL_ToolStripMenuItem.Name = "Thum_SizeL_ToolStripMenuItem"
        Me.Thum_SizeL_ToolStripMenuItem.ShowShortcutKeys = False
        Me.Thum_SizeL_ToolStripMenuItem.Size = New System.Drawing.Size(100, 22)
        Me.Thum_SizeL_ToolStripMenuItem.Text = "大"
        '
        'Thum_SizeM_ToolStripMenuItem
        '
        Me.Thum_SizeM_ToolStripMenuItem.Checked = True
        Me.Thum_SizeM_ToolStripMenuItem.CheckState = System.Windows.Forms.CheckState.Checked
        Me.Thum_SizeM_ToolStripMenuItem.Name = "Thum_SizeM_ToolStripMenuItem"
        Me.Thum_SizeM_ToolStripMenuItem.Size = New System.Drawing.Size(100, 22)
        Me.Thum_SizeM_ToolStripMenuItem.Text = "中"
        '
        'Thum_SizeS_ToolStripMenuItem
        '
        Me.Thum_SizeS_ToolStripMenuItem.Name = "Thum_SizeS_ToolStripMenuItem"
        Me.Thum_SizeS_ToolStripMenuItem.Size = New System.Drawing.Size(100, 22)
        Me.Thum_SizeS_ToolStripMenuItem.Text = "小"
        '
        'Thum_SizeSS_ToolStripMenuItem
        '
        Me.Thum_SizeSS_ToolStripMenuItem.Name = "Thum_SizeSS_ToolStripMenuItem"
        Me.Thum_SizeSS_ToolStripMenuItem.Size = New System.Drawing.Size(100, 22)
        Me.Thum_SizeSS_ToolStripMenuItem.Text = "極小"
        '
        'MenuP_WideSize_ToolStripMenuItem
        '
        Me.MenuP_WideSize_ToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.WidePic_SizeWH_ToolStripMenuItem, Me.WidePic_SizeW_ToolStripMenuItem, Me.WidePic_SizeH_ToolStripMenuItem, Me.WidePic_SizeRd1_ToolStripMenuItem, Me.WidePic_SizeRd2_ToolStripMenuItem, Me.WidePic_SizeRd3_ToolStripMenuItem, Me.WidePic_SizeRd4_ToolStripMenuItem})
        Me.MenuP_WideSize_ToolStripMenuItem.Name = "MenuP_WideSize_ToolStripMenuItem"
        Me.MenuP_WideSize_ToolStripMenuItem.Size = New System.Drawing.Size(220, 22)
        Me.MenuP_WideSize_ToolStripMenuItem.Text = "単一図面の大きさ"
        '
        'WidePic_SizeWH_ToolStripMenuItem
        '
        Me.WidePic_SizeWH_ToolStripMenuItem.Checked = True
        Me.WidePic_SizeWH_ToolStripMenuItem.CheckState = System.Windows.Forms.CheckState.Checked
        Me.WidePic_SizeWH_ToolStripMenuItem.Name = "WidePic_SizeWH_ToolStripMenuItem"
        Me.WidePic_SizeWH_ToolStripMenuItem.Size = New System.Drawing.Size(136, 22)
        Me.WidePic_SizeWH_ToolStripMenuItem.Text = "全体の表示"
        '
        'WidePic_SizeW_ToolStripMenuItem
        '
        Me.WidePic_SizeW_ToolStripMenuItem.Name = "WidePic_SizeW_ToolStripMenuItem"
        Me.WidePic_SizeW_ToolStripMenuItem.Size = New System.Drawing.Size(136, 22)
        Me.WidePic_SizeW_ToolStripMenuItem.Text = "横幅の一致"
        '
        'WidePic_SizeH_ToolStripMenuItem
        '
        Me.WidePic_SizeH_ToolStripMenuItem.Name = "WidePic_SizeH_ToolStripMenuItem"
        Me.WidePic_SizeH_ToolStripMenuItem.Size = New System.Drawing.Size(136, 22)
        Me.WidePic_SizeH_ToolStripMenuItem.Text = "縦幅の一致"
        '
        'WidePic_SizeRd1_ToolStripMenuItem
        '
        Me.WidePic_SizeRd1_ToolStripMenuItem.Name = "WidePic_SizeRd1_ToolStripMenuItem"
        Me.WidePic_SizeRd1_ToolStripMenuItem.Size = New System.Drawing.Size(136, 22)
        Me.WidePic_SizeRd1_ToolStripMenuItem.Text = "小"
        '
        'WidePic_SizeRd2_ToolStripMenuItem
        '
        Me.WidePic_SizeRd2_ToolStripMenuItem.Name = "WidePic_SizeRd2_ToolStripMenuItem"
        Me.WidePic_SizeRd2_ToolStripMenuItem.Size = New System.Drawing.Size(136, 22)
        Me.WidePic_SizeRd2_ToolStripMenuItem.Text = "中"
        '
        'WidePic_SizeRd3_ToolStripMenuItem
        '
        Me.WidePic_SizeRd3_ToolStripMenuItem.Name = "WidePic_SizeRd3_ToolStripMenuItem"
        Me.WidePic_SizeRd3_ToolStripMenuItem.Size = New System.Drawing.Size(136, 22)
        Me.WidePic_SizeRd3_ToolStripMenuItem.Text = "大"
        '
        'WidePic_SizeRd4_ToolStripMenuItem
        '
        Me.WidePic_SizeRd4_ToolStripMenuItem.Name = "WidePic_SizeRd4_ToolStripMenuItem"
        Me.WidePic_SizeRd4_ToolStripMenuItem.Size = New System.Drawing.Size(136, 22)
        Me.WidePic_SizeRd4_ToolStripMenuItem.Text = "特大"
        Me.WidePic_SizeRd4_ToolStripMenuItem.Visible = False
        '
        'サムネイルの画像品質ToolStripMenuItem
        '
        Me.サムネイルの画像品質ToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.MenuP_Thum_QH_ToolStripMenuItem, Me.MenuP_Thum_QM_ToolStripMenuItem, Me.MenuP_Thum_QL_ToolStripMenuItem})
        Me.サムネイルの画像品質ToolStripMenuItem.Name = "サムネイルの画像品質ToolStripMenuItem"
        Me.サムネイルの画像品質ToolStripMenuItem.Size = New System.Drawing.Size(220, 22)
        Me.サムネイルの画像品質ToolStripMenuItem.Text = "画像品質"
        Me.サムネイルの画像品質ToolStripMenuItem.Visible = False
        '
        'MenuP_Thum_QH_ToolStripMenuItem
        '
        Me.MenuP_Thum_QH_ToolStripMenuItem.Checked = True
        Me.MenuP_Thum_QH_ToolStripMenuItem.CheckState = System.Windows.Forms.CheckState.Checked
        Me.MenuP_Thum_QH_ToolStripMenuItem.Name = "MenuP_Thum_QH_ToolStripMenuItem"
        Me.MenuP_Thum_QH_ToolStripMenuItem.Size = New System.Drawing.Size(112, 22)
        Me.MenuP_Thum_QH_ToolStripMenuItem.Text = "高品質"
        '
        'MenuP_Thum_QM_ToolStripMenuItem
        '
        Me.MenuP_Thum_QM_ToolStripMenuItem.Name = "MenuP_Thum_QM_ToolStripMenuItem"
        Me.MenuP_Thum_QM_ToolStripMenuItem.Size = New System.Drawing.Size(112, 22)
        Me.MenuP_Thum_QM_ToolStripMenuItem.Text = "中品質"
        '
        'MenuP_Thum_QL_ToolStripMenuItem
        '
        Me.MenuP_Thum_QL_ToolStripMenuItem.Name = "MenuP_Thum_QL_ToolStripMenuItem"
        Me.MenuP_Thum_QL_ToolStripMenuItem.Size = New System.Drawing.Size(112, 22)
        Me.MenuP_Thum_QL_ToolStripMenuItem.Text = "低品質"
        '
        'SplitContainer1
        '
        Me.SplitContainer1.BackColor = System.Drawing.Color.LightSkyBlue
        Me.SplitContainer1.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.SplitContainer1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.SplitContainer1.Location = New System.Drawing.Point(0, 0)
        Me.SplitContainer1.Name = "SplitContainer1"
        Me.SplitContainer1.Orientation = System.Windows.Forms.Orientation.Horizontal
        '
        'SplitContainer1.Panel1
        '
        Me.SplitContainer1.Panel1.BackColor = System.Drawing.SystemColors.Control
        Me.SplitContainer1.Panel1.Controls.Add(Me.DataGridView1)
        Me.SplitContainer1.Panel1.Controls.Add(Me.SplitContainer5)
        Me.SplitContainer1.Panel1.Controls.Add(Me.LabelDoingThread)
        Me.SplitContainer1.Panel1.Controls.Add(Me.GroupBox3)
        Me.SplitContainer1.Panel1.Controls.Add(Me.GroupBox2)
        Me.SplitContainer1.Panel1.Controls.Add(Me.Label1)
        Me.SplitContainer1.Panel1.Controls.Add(Me.TextBoxDirRoot)
        Me.SplitContainer1.Panel1.Controls.Add(Me.GroupBox1)
        Me.SplitContainer1.Panel1.Controls.Add(Me.MenuStrip1)
        '
        'SplitContainer1.Panel2
        '
        Me.SplitContainer1.Panel2.BackColor = System.Drawing.SystemColors.Control
        Me.SplitContainer1.Panel2.Controls.Add(Me.SplitContainer2)
        Me.SplitContainer1.Size = New System.Drawing.Size(846, 768)
        Me.SplitContainer1.SplitterDistance = 282
        Me.SplitContainer1.TabIndex = 0
        Me.SplitContainer1.TabStop = False
        '
        'DataGridView1
        '
        Me.DataGridView1.AllowUserToDeleteRows = False
        Me.DataGridView1.AllowUserToResizeRows = False
        DataGridViewCellStyle1.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle1.BackColor = System.Drawing.SystemColors.Control
        DataGridViewCellStyle1.Font = New System.Drawing.Font("MS UI Gothic", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        DataGridViewCellStyle1.ForeColor = System.Drawing.SystemColors.WindowText
        DataGridViewCellStyle1.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle1.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle1.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.DataGridView1.ColumnHeadersDefaultCellStyle = DataGridViewCellStyle1
        Me.DataGridView1.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        DataGridViewCellStyle2.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle2.BackColor = System.Drawing.SystemColors.Window
        DataGridViewCellStyle2.Font = New System.Drawing.Font("MS UI Gothic", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        DataGridViewCellStyle2.ForeColor = System.Drawing.SystemColors.ControlText
        DataGridViewCellStyle2.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle2.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle2.WrapMode = System.Windows.Forms.DataGridViewTriState.[False]
        Me.DataGridView1.DefaultCellStyle = DataGridViewCellStyle2
        Me.DataGridView1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.DataGridView1.Location = New System.Drawing.Point(0, 26)
        Me.DataGridView1.MultiSelect = False
        Me.DataGridView1.Name = "DataGridView1"
        Me.DataGridView1.RowTemplate.Height = 21
        Me.DataGridView1.Size = New System.Drawing.Size(844, 254)
        Me.DataGridView1.TabIndex = 0
        '
        'SplitContainer5
        '
        Me.SplitContainer5.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.SplitContainer5.BackColor = System.Drawing.Color.LightSkyBlue
        Me.SplitContainer5.Location = New System.Drawing.Point(0, 78)
        Me.SplitContainer5.Name = "SplitContainer5"
        '
        'SplitContainer5.Panel1
        '
        Me.SplitContainer5.Panel1.Controls.Add(Me.TextBoxMemo)
        Me.SplitContainer5.Panel2MinSize = 0
        Me.SplitContainer5.Size = New System.Drawing.Size(717, 202)
        Me.SplitContainer5.SplitterDistance = 634
        Me.SplitContainer5.TabIndex = 13
        '
        'TextBoxMemo
        '
        Me.TextBoxMemo.Location = New System.Drawing.Point(558, 14)
        Me.TextBoxMemo.Multiline = True
        Me.TextBoxMemo.Name = "TextBoxMemo"
        Me.TextBoxMemo.Size = New System.Drawing.Size(169, 21)
        Me.TextBoxMemo.TabIndex = 0
        '
        'LabelDoingThread
        '
        Me.LabelDoingThread.AutoSize = True
        Me.LabelDoingThread.BackColor = System.Drawing.SystemColors.ActiveCaptionText
        Me.LabelDoingThread.Cursor = System.Windows.Forms.Cursors.Arrow
        Me.LabelDoingThread.Font = New System.Drawing.Font("MS UI Gothic", 9.0!, System.Drawing.FontStyle.Bold)
        Me.LabelDoingThread.ForeColor = System.Drawing.Color.OrangeRed
        Me.LabelDoingThread.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.LabelDoingThread.Location = New System.Drawing.Point(10, 54)
        Me.LabelDoingThread.Name = "LabelDoingThread"
        Me.LabelDoingThread.Size = New System.Drawing.Size(116, 12)
        Me.LabelDoingThread.TabIndex = 7
        Me.LabelDoingThread.Text = "[逐次モード用ラベル]"
        Me.LabelDoingThread.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.LabelDoingThread.Visible = False
        '
        'GroupBox3
        '
        Me.GroupBox3.Controls.Add(Me.ButtonPrintSome)
        Me.GroupBox3.Controls.Add(Me.ButtonPrintOne)
        Me.GroupBox3.Location = New System.Drawing.Point(764, 27)
        Me.GroupBox3.Name = "GroupBox3"
        Me.GroupBox3.Size = New System.Drawing.Size(105, 45)
        Me.GroupBox3.TabIndex = 12
        Me.GroupBox3.TabStop = False
        Me.GroupBox3.Text = "印刷"
        Me.GroupBox3.Visible = False
        '
        'ButtonPrintSome
        '
        Me.ButtonPrintSome.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.ButtonPrintSome.Location = New System.Drawing.Point(56, 12)
        Me.ButtonPrintSome.Name = "ButtonPrintSome"
        Me.ButtonPrintSome.Size = New System.Drawing.Size(44, 27)
        Me.ButtonPrintSome.TabIndex = 11
        Me.ButtonPrintSome.Text = "一括"
        Me.ToolTip_Button.SetToolTip(Me.ButtonPrintSome, "印刷列で指定したファイルの印刷")
        Me.ButtonPrintSome.UseVisualStyleBackColor = True
        Me.ButtonPrintSome.Visible = False
        '
        'ButtonPrintOne
        '
        Me.ButtonPrintOne.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.ButtonPrintOne.Location = New System.Drawing.Point(6, 12)
        Me.ButtonPrintOne.Name = "ButtonPrintOne"
        Me.ButtonPrintOne.Size = New System.Drawing.Size(44, 27)
        Me.ButtonPrintOne.TabIndex = 10
        Me.ButtonPrintOne.Text = "印刷"
        Me.ToolTip_Button.SetToolTip(Me.ButtonPrintOne, "現在表示中のファイル印刷")
        Me.ButtonPrintOne.UseVisualStyleBackColor = True
        Me.ButtonPrintOne.Visible = False
        '
        'GroupBox2
        '
        Me.GroupBox2.Controls.Add(Me.ButtonSort)
        Me.GroupBox2.Controls.Add(Me.ButtonItemCol)
        Me.GroupBox2.Controls.Add(Me.ButtonFilter)
        Me.GroupBox2.Controls.Add(Me.ButtonCodeTable)
        Me.GroupBox2.Location = New System.Drawing.Point(434, 27)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Size = New System.Drawing.Size(302, 45)
        Me.GroupBox2.TabIndex = 11
        Me.GroupBox2.TabStop = False
        Me.GroupBox2.Text = "設定"
        Me.GroupBox2.Visible = False
        '
        'ButtonSort
        '
        Me.ButtonSort.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.ButtonSort.Location = New System.Drawing.Point(206, 12)
        Me.ButtonSort.Name = "ButtonSort"
        Me.ButtonSort.Size = New System.Drawing.Size(87, 27)
        Me.ButtonSort.TabIndex = 6
        Me.ButtonSort.Text = "複数キーソート"
        Me.ToolTip_Button.SetToolTip(Me.ButtonSort, "行の並び替え。" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "複数キー(列)を元に並び替える。")
        Me.ButtonSort.UseVisualStyleBackColor = True
        Me.ButtonSort.Visible = False
        '
        'ButtonItemCol
        '
        Me.ButtonItemCol.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.ButtonItemCol.Location = New System.Drawing.Point(6, 12)
        Me.ButtonItemCol.Name = "ButtonItemCol"
        Me.ButtonItemCol.Size = New System.Drawing.Size(PRN_INF_HOS, 27)
        Me.ButtonItemCol.TabIndex = 3
        Me.ButtonItemCol.Text = "表示項目"
        Me.ButtonItemCol.UseVisualStyleBackColor = True
        Me.ButtonItemCol.Visible = False
        '
        'ButtonFilter
        '
        Me.ButtonFilter.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.ButtonFilter.Location = New System.Drawing.Point(151, 12)
        Me.ButtonFilter.Name = "ButtonFilter"
        Me.ButtonFilter.Size = New System.Drawing.Size(49, 27)
        Me.ButtonFilter.TabIndex = 5
        Me.ButtonFilter.Text = "フィルタ"
        Me.ButtonFilter.UseVisualStyleBackColor = True
        Me.ButtonFilter.Visible = False
        '
        'ButtonCodeTable
        '
        Me.ButtonCodeTable.Enabled = False
        Me.ButtonCodeTable.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.ButtonCodeTable.Location = New System.Drawing.Point(76, 12)
        Me.ButtonCodeTable.Name = "ButtonCodeTable"
        Me.ButtonCodeTable.Size = New System.Drawing.Size(69, 27)
        Me.ButtonCodeTable.TabIndex = 4
        Me.ButtonCodeTable.Text = "コード入力"
        Me.ToolTip_Button.SetToolTip(Me.ButtonCodeTable, "コード入力ウィンドウの表示。")
        Me.ButtonCodeTable.UseVisualStyleBackColor = True
        Me.ButtonCodeTable.Visible = False
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.Label1.Location = New System.Drawing.Point(875, 46)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(PRN_INF_HOS, 12)
        Me.Label1.TabIndex = 8
        Me.Label1.Text = "作業フォルダ"
        Me.Label1.Visible = False
        '
        'TextBoxDirRoot
        '
        Me.TextBoxDirRoot.Location = New System.Drawing.Point(945, 43)
        Me.TextBoxDirRoot.Name = "TextBoxDirRoot"
        Me.TextBoxDirRoot.ReadOnly = True
        Me.TextBoxDirRoot.Size = New System.Drawing.Size(131, 19)
        Me.TextBoxDirRoot.TabIndex = 7
        Me.TextBoxDirRoot.Visible = False
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.ButtonReSave)
        Me.GroupBox1.Controls.Add(Me.ButtonDataNew)
        Me.GroupBox1.Controls.Add(Me.ButtonOnePN)
        Me.GroupBox1.Controls.Add(Me.ButtonDirMove)
        Me.GroupBox1.Controls.Add(Me.ButtonReadList)
        Me.GroupBox1.Controls.Add(Me.ButtonDataAdd)
        Me.GroupBox1.Location = New System.Drawing.Point(3, 27)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(401, 45)
        Me.GroupBox1.TabIndex = 3
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "リスト処理"
        Me.GroupBox1.Visible = False
        '
        'ButtonReSave
        '
        Me.ButtonReSave.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.ButtonReSave.Location = New System.Drawing.Point(357, 12)
        Me.ButtonReSave.Name = "ButtonReSave"
        Me.ButtonReSave.Size = New System.Drawing.Size(40, 27)
        Me.ButtonReSave.TabIndex = 7
        Me.ButtonReSave.Text = "上書"
        Me.ToolTip_Button.SetToolTip(Me.ButtonReSave, "別作業フォルダへのデータ移動" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "「デフォルトのフォルダ(C:\ぎゃず～る_temp)」から「別フォルダ」に" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "フ" & _
                "ァイル一式を移動する。" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "現在のファイル一式を残して別調査を開始したい場合などに利用。")
        Me.ButtonReSave.UseVisualStyleBackColor = True
        Me.ButtonReSave.Visible = False
        '
        'ButtonDataNew
        '
        Me.ButtonDataNew.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.ButtonDataNew.Location = New System.Drawing.Point(8, 12)
        Me.ButtonDataNew.Name = "ButtonDataNew"
        Me.ButtonDataNew.Size = New System.Drawing.Size(71, 27)
        Me.ButtonDataNew.TabIndex = 6
        Me.ButtonDataNew.Text = "新規貼付"
        Me.ToolTip_Button.SetToolTip(Me.ButtonDataNew, "新規のリストの取り込み。")
        Me.ButtonDataNew.UseVisualStyleBackColor = True
        Me.ButtonDataNew.Visible = False
        '
        'ButtonOnePN
        '
        Me.ButtonOnePN.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.ButtonOnePN.Location = New System.Drawing.Point(245, 12)
        Me.ButtonOnePN.Name = "ButtonOnePN"
        Me.ButtonOnePN.Size = New System.Drawing.Size(68, 27)
        Me.ButtonOnePN.TabIndex = 5
        Me.ButtonOnePN.Text = "一件入力"
        Me.ToolTip_Button.SetToolTip(Me.ButtonOnePN, "1件分の特許番号をリストに追加")
        Me.ButtonOnePN.UseVisualStyleBackColor = True
        Me.ButtonOnePN.Visible = False
        '
        'ButtonDirMove
        '
        Me.ButtonDirMove.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.ButtonDirMove.Location = New System.Drawing.Point(313, 12)
        Me.ButtonDirMove.Name = "ButtonDirMove"
        Me.ButtonDirMove.Size = New System.Drawing.Size(40, 27)
        Me.ButtonDirMove.TabIndex = 4
        Me.ButtonDirMove.Text = "移動"
        Me.ToolTip_Button.SetToolTip(Me.ButtonDirMove, "別作業フォルダへのデータ移動" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "「デフォルトのフォルダ(C:\ぎゃず～る_temp)」から「別フォルダ」に" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "フ" & _
                "ァイル一式を移動する。" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "現在のファイル一式を残して別調査を開始したい場合などに利用。")
        Me.ButtonDirMove.UseVisualStyleBackColor = True
        Me.ButtonDirMove.Visible = False
        '
        'ButtonReadList
        '
        Me.ButtonReadList.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.ButtonReadList.Location = New System.Drawing.Point(145, 12)
        Me.ButtonReadList.Name = "ButtonReadList"
        Me.ButtonReadList.Size = New System.Drawing.Size(100, 27)
        Me.ButtonReadList.TabIndex = 3
        Me.ButtonReadList.Text = "保存データの読込"
        Me.ToolTip_Button.SetToolTip(Me.ButtonReadList, "別作業フォルダの保存データ読込。" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "デフォルト以外の「別フォルダ」に保存したファイ" & _
                "ル一式を呼び出す。" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10))
        Me.ButtonReadList.UseVisualStyleBackColor = True
        Me.ButtonReadList.Visible = False
        '
        'ButtonDataAdd
        '
        Me.ButtonDataAdd.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.ButtonDataAdd.Location = New System.Drawing.Point(80, 12)
        Me.ButtonDataAdd.Name = "ButtonDataAdd"
        Me.ButtonDataAdd.Size = New System.Drawing.Size(65, 27)
        Me.ButtonDataAdd.TabIndex = 2
        Me.ButtonDataAdd.Text = "追加貼付"
        Me.ToolTip_Button.SetToolTip(Me.ButtonDataAdd, "現リストへ特許番号を追加")
        Me.ButtonDataAdd.UseVisualStyleBackColor = True
        Me.ButtonDataAdd.Visible = False
        '
        'MenuStrip1
        '
        Me.MenuStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.リストToolStripMenuItem, Me.表示ToolStripMenuItem, Me.MenuA_フィルタ設定_ToolStripMenuItem2, Me.印刷ToolStripMenuItem, Me.オプションToolStripMenuItem, Me.その他ToolStripMenuItem, Me.MenuA_中止ToolStripMenuItem})
        Me.MenuStrip1.Location = New System.Drawing.Point(0, 0)
        Me.MenuStrip1.Name = "MenuStrip1"
        Me.MenuStrip1.Size = New System.Drawing.Size(844, 26)
        Me.MenuStrip1.TabIndex = 1
        Me.MenuStrip1.Text = "MenuStrip1"
        '
        'リストToolStripMenuItem
        '
        Me.リストToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.MenuA_保存データ読込_ToolStripMenuItem, Me.MenuA_上書保存_ToolStripMenuItem, Me.ToolStripSeparator16, Me.MenuA_ビュワー用CSV保存_ToolStripMenuItem, Me.ToolStripSeparator17, Me.MenuA_拡張子TRVファイル保存_ToolStripMenuItem, Me.MenuA_拡張子TRVファイル読込_ToolStripMenuItem, Me.MenuA_自動保存設定ToolStripMenuItem, Me.MenuA_オプションToolStripMenuItem1b, Me.MenuA_バージョン_ToolStripMenuItem, Me.ToolStripSeparator2, Me.MenuA_終了_ToolStripMenuItem})
        Me.リストToolStripMenuItem.Name = "リストToolStripMenuItem"
        Me.リストToolStripMenuItem.Size = New System.Drawing.Size(56, 22)
        Me.リストToolStripMenuItem.Text = "リスト"
        '
        'MenuA_保存データ読込_ToolStripMenuItem
        '
        Me.MenuA_保存データ読込_ToolStripMenuItem.Enabled = False
        Me.MenuA_保存データ読込_ToolStripMenuItem.Name = "MenuA_保存データ読込_ToolStripMenuItem"
        Me.MenuA_保存データ読込_ToolStripMenuItem.Size = New System.Drawing.Size(210, 22)
        Me.MenuA_保存データ読込_ToolStripMenuItem.Text = "保存データの読込"
        Me.MenuA_保存データ読込_ToolStripMenuItem.ToolTipText = "別作業フォルダの保存データ読込。" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "デフォルト以外の「別フォルダ」に保存したフ" & _
            "ァイル一式を呼び出す。"
        Me.MenuA_保存データ読込_ToolStripMenuItem.Visible = False
        '
        'MenuA_上書保存_ToolStripMenuItem
        '
        Me.MenuA_上書保存_ToolStripMenuItem.Name = "MenuA_上書保存_ToolStripMenuItem"
        Me.MenuA_上書保存_ToolStripMenuItem.Size = New System.Drawing.Size(210, 22)
        Me.MenuA_上書保存_ToolStripMenuItem.Text = "上書き保存"
        Me.MenuA_上書保存_ToolStripMenuItem.ToolTipText = "現作業フォルダにデータを上書き。" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10)
        '
        'ToolStripSeparator16
        '
        Me.ToolStripSeparator16.Name = "ToolStripSeparator16"
        Me.ToolStripSeparator16.Size = New System.Drawing.Size(207, 6)
        '
        'MenuA_ビュワー用CSV保存_ToolStripMenuItem
        '
        Me.MenuA_ビュワー用CSV保存_ToolStripMenuItem.Name = "MenuA_ビュワー用CSV保存_ToolStripMenuItem"
        Me.MenuA_ビュワー用CSV保存_ToolStripMenuItem.Size = New System.Drawing.Size(210, 22)
        Me.MenuA_ビュワー用CSV保存_ToolStripMenuItem.Text = "CSV保存"
        Me.MenuA_ビュワー用CSV保存_ToolStripMenuItem.ToolTipText = "CSVファイルへ保存。"
        '
        'ToolStripSeparator17
        '
        Me.ToolStripSeparator17.Name = "ToolStripSeparator17"
        Me.ToolStripSeparator17.Size = New System.Drawing.Size(207, 6)
        '
        'MenuA_拡張子TRVファイル保存_ToolStripMenuItem
        '
        Me.MenuA_拡張子TRVファイル保存_ToolStripMenuItem.Name = "MenuA_拡張子TRVファイル保存_ToolStripMenuItem"
        Me.MenuA_拡張子TRVファイル保存_ToolStripMenuItem.Size = New System.Drawing.Size(210, 22)
        Me.MenuA_拡張子TRVファイル保存_ToolStripMenuItem.Text = "TRVファイル保存(*.trv)"
        Me.MenuA_拡張子TRVファイル保存_ToolStripMenuItem.ToolTipText = "編集データ(ユーザメモなど)の受渡し用"
        '
        'MenuA_拡張子TRVファイル読込_ToolStripMenuItem
        '
        Me.MenuA_拡張子TRVファイル読込_ToolStripMenuItem.Name = "MenuA_拡張子TRVファイル読込_ToolStripMenuItem"
        Me.MenuA_拡張子TRVファイル読込_ToolStripMenuItem.Size = New System.Drawing.Size(210, 22)
        Me.MenuA_拡張子TRVファイル読込_ToolStripMenuItem.Text = "TRVファイル読込(*.trv)"
        Me.MenuA_拡張子TRVファイル読込_ToolStripMenuItem.ToolTipText = "編集データ(ユーザメモなど)の受渡し用"
        '
        'MenuA_自動保存設定ToolStripMenuItem
        '
        Me.MenuA_自動保存設定ToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ToolStripComboBox1})
        Me.MenuA_自動保存設定ToolStripMenuItem.Enabled = False
        Me.MenuA_自動保存設定ToolStripMenuItem.Name = "MenuA_自動保存設定ToolStripMenuItem"
        Me.MenuA_自動保存設定ToolStripMenuItem.Size = New System.Drawing.Size(210, 22)
        Me.MenuA_自動保存設定ToolStripMenuItem.Text = "自動保存設定"
        Me.MenuA_自動保存設定ToolStripMenuItem.ToolTipText = "リストのバックアップ間隔の設定。" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "エラー時のデータ消失対策のため" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "定期的にリス" & _
            "トのバックアップを取る。"
        Me.MenuA_自動保存設定ToolStripMenuItem.Visible = False
        '
        'ToolStripComboBox1
        '
        Me.ToolStripComboBox1.AutoCompleteSource = System.Windows.Forms.AutoCompleteSource.CustomSource
        Me.ToolStripComboBox1.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ToolStripComboBox1.Name = "ToolStripComboBox1"
        Me.ToolStripComboBox1.Size = New System.Drawing.Size(121, 26)
        '
        'MenuA_オプションToolStripMenuItem1b
        '
        Me.MenuA_オプションToolStripMenuItem1b.Enabled = False
        Me.MenuA_オプションToolStripMenuItem1b.Name = "MenuA_オプションToolStripMenuItem1b"
        Me.MenuA_オプションToolStripMenuItem1b.Size = New System.Drawing.Size(210, 22)
        Me.MenuA_オプションToolStripMenuItem1b.Text = "オプション"
        Me.MenuA_オプションToolStripMenuItem1b.ToolTipText = "オプション" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10)
        Me.MenuA_オプションToolStripMenuItem1b.Visible = False
        '
        'MenuA_バージョン_ToolStripMenuItem
        '
        Me.MenuA_バージョン_ToolStripMenuItem.Enabled = False
        Me.MenuA_バージョン_ToolStripMenuItem.Name = "MenuA_バージョン_ToolStripMenuItem"
        Me.MenuA_バージョン_ToolStripMenuItem.Size = New System.Drawing.Size(210, 22)
        Me.MenuA_バージョン_ToolStripMenuItem.Text = "バージョン"
        Me.MenuA_バージョン_ToolStripMenuItem.ToolTipText = "バージョン"
        Me.MenuA_バージョン_ToolStripMenuItem.Visible = False
        '
        'ToolStripSeparator2
        '
        Me.ToolStripSeparator2.Name = "ToolStripSeparator2"
        Me.ToolStripSeparator2.Size = New System.Drawing.Size(207, 6)
        '
        'MenuA_終了_ToolStripMenuItem
        '
        Me.MenuA_終了_ToolStripMenuItem.Name = "MenuA_終了_ToolStripMenuItem"
        Me.MenuA_終了_ToolStripMenuItem.Size = New System.Drawing.Size(210, 22)
        Me.MenuA_終了_ToolStripMenuItem.Text = "終了"
        '
        '表示ToolStripMenuItem
        '
        Me.表示ToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.MenuA_表示項目設定_ToolStripMenuItem, Me.MenuA_コード入力_ToolStripMenuItem, Me.MenuA_フィルタ設定_ToolStripMenuItem, Me.MenuA_複数キーソートToolStripMenuItem, Me.No列振り直しToolStripMenuItem})
        Me.表示ToolStripMenuItem.Name = "表示ToolStripMenuItem"
        Me.表示ToolStripMenuItem.Size = New System.Drawing.Size(44, 22)
        Me.表示ToolStripMenuItem.Text = "設定"
        '
        'MenuA_表示項目設定_ToolStripMenuItem
        '
        Me.MenuA_表示項目設定_ToolStripMenuItem.Enabled = False
        Me.MenuA_表示項目設定_ToolStripMenuItem.Name = "MenuA_表示項目設定_ToolStripMenuItem"
        Me.MenuA_表示項目設定_ToolStripMenuItem.Size = New System.Drawing.Size(160, 22)
        Me.MenuA_表示項目設定_ToolStripMenuItem.Text = "項目設定"
        Me.MenuA_表示項目設定_ToolStripMenuItem.ToolTipText = "リスト項目(列)の設定。"
        Me.MenuA_表示項目設定_ToolStripMenuItem.Visible = False
        '
        'MenuA_コード入力_ToolStripMenuItem
        '
        Me.MenuA_コード入力_ToolStripMenuItem.Enabled = False
        Me.MenuA_コード入力_ToolStripMenuItem.Name = "MenuA_コード入力_ToolStripMenuItem"
        Me.MenuA_コード入力_ToolStripMenuItem.Size = New System.Drawing.Size(160, 22)
        Me.MenuA_コード入力_ToolStripMenuItem.Text = "コード入力"
        Me.MenuA_コード入力_ToolStripMenuItem.ToolTipText = "コード入力ウィンドウの表示。"
        Me.MenuA_コード入力_ToolStripMenuItem.Visible = False
        '
        'MenuA_フィルタ設定_ToolStripMenuItem
        '
        Me.MenuA_フィルタ設定_ToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.全文書誌フィルタ設定1ToolStripMenuItem, Me.全文書誌フィルタ解除1ToolStripMenuItem, Me.全文書誌フィルタ設定2ToolStripMenuItem, Me.全文書誌フィルタ解除2ToolStripMenuItem, Me.全文書誌フィルタ設定3ToolStripMenuItem, Me.全文書誌フィルタ解除3ToolStripMenuItem, Me.ToolStripSeparator23, Me.FilterハイライトOnOff_ToolStripMenuItem, Me.ToolStripSeparator22, Me.ToolStripSeparator7, Me.フィルタ再適用ToolStripMenuItem, Me.フィルタ全解除ToolStripMenuItem, Me.ToolStripSeparator19, Me.フィルタ設定保存ToolStripMenuItem, Me.フィルタ設定読込ToolStripMenuItem, Me.ToolStripSeparator20, Me.全フィルタ内容一覧ToolStripMenuItem})
        Me.MenuA_フィルタ設定_ToolStripMenuItem.Name = "MenuA_フィルタ設定_ToolStripMenuItem"
        Me.MenuA_フィルタ設定_ToolStripMenuItem.Size = New System.Drawing.Size(160, 22)
        Me.MenuA_フィルタ設定_ToolStripMenuItem.Text = "フィルタ設定"
        '
        '全文書誌フィルタ設定1ToolStripMenuItem
        '
        Me.全文書誌フィルタ設定1ToolStripMenuItem.Name = "全文書誌フィルタ設定1ToolStripMenuItem"
        Me.全文書誌フィルタ設定1ToolStripMenuItem.Size = New System.Drawing.Size(256, 22)
        Me.全文書誌フィルタ設定1ToolStripMenuItem.Text = "全文・書誌フィルタ設定A"
        '
        '全文書誌フィルタ解除1ToolStripMenuItem
        '
        Me.全文書誌フィルタ解除1ToolStripMenuItem.Name = "全文書誌フィルタ解除1ToolStripMenuItem"
        Me.全文書誌フィルタ解除1ToolStripMenuItem.Size = New System.Drawing.Size(256, 22)
        Me.全文書誌フィルタ解除1ToolStripMenuItem.Text = "全文・書誌フィルタ解除A"
        '
        '全文書誌フィルタ設定2ToolStripMenuItem
        '
        Me.全文書誌フィルタ設定2ToolStripMenuItem.Name = "全文書誌フィルタ設定2ToolStripMenuItem"
        Me.全文書誌フィルタ設定2ToolStripMenuItem.Size = New System.Drawing.Size(256, 22)
        Me.全文書誌フィルタ設定2ToolStripMenuItem.Text = "全文・書誌フィルタ設定B"
        '
        '全文書誌フィルタ解除2ToolStripMenuItem
        '
        Me.全文書誌フィルタ解除2ToolStripMenuItem.Name = "全文書誌フィルタ解除2ToolStripMenuItem"
        Me.全文書誌フィルタ解除2ToolStripMenuItem.Size = New System.Drawing.Size(256, 22)
        Me.全文書誌フィルタ解除2ToolStripMenuItem.Text = "全文・書誌フィルタ解除B"
        '
        '全文書誌フィルタ設定3ToolStripMenuItem
        '
        Me.全文書誌フィルタ設定3ToolStripMenuItem.Name = "全文書誌フィルタ設定3ToolStripMenuItem"
        Me.全文書誌フィルタ設定3ToolStripMenuItem.Size = New System.Drawing.Size(256, 22)
        Me.全文書誌フィルタ設定3ToolStripMenuItem.Text = "全文・書誌フィルタ設定C"
        '
        '全文書誌フィルタ解除3ToolStripMenuItem
        '
        Me.全文書誌フィルタ解除3ToolStripMenuItem.Name = "全文書誌フィルタ解除3ToolStripMenuItem"
        Me.全文書誌フィルタ解除3ToolStripMenuItem.Size = New System.Drawing.Size(256, 22)
        Me.全文書誌フィルタ解除3ToolStripMenuItem.Text = "全文・書誌フィルタ解除C"
        '
        'ToolStripSeparator23
        '
        Me.ToolStripSeparator23.Name = "ToolStripSeparator23"
        Me.ToolStripSeparator23.Size = New System.Drawing.Size(253, 6)
        '
        'FilterハイライトOnOff_ToolStripMenuItem
        '
        Me.FilterハイライトOnOff_ToolStripMenuItem.Checked = True
        Me.FilterハイライトOnOff_ToolStripMenuItem.CheckState = System.Windows.Forms.CheckState.Checked
        Me.FilterハイライトOnOff_ToolStripMenuItem.Name = "FilterハイライトOnOff_ToolStripMenuItem"
        Me.FilterハイライトOnOff_ToolStripMenuItem.Size = New System.Drawing.Size(256, 22)
        Me.FilterハイライトOnOff_ToolStripMenuItem.Text = "フィルタ検索語のハイライト表示"
        '
        'ToolStripSeparator22
        '
        Me.ToolStripSeparator22.Name = "ToolStripSeparator22"
        Me.ToolStripSeparator22.Size = New System.Drawing.Size(253, 6)
        '
        'ToolStripSeparator7
        '
        Me.ToolStripSeparator7.Name = "ToolStripSeparator7"
        Me.ToolStripSeparator7.Size = New System.Drawing.Size(253, 6)
        '
        'フィルタ再適用ToolStripMenuItem
        '
        Me.フィルタ再適用ToolStripMenuItem.Name = "フィルタ再適用ToolStripMenuItem"
        Me.フィルタ再適用ToolStripMenuItem.Size = New System.Drawing.Size(256, 22)
        Me.フィルタ再適用ToolStripMenuItem.Text = "全フィルタの再適用"
        '
        'フィルタ全解除ToolStripMenuItem
        '
        Me.フィルタ全解除ToolStripMenuItem.Name = "フィルタ全解除ToolStripMenuItem"
        Me.フィルタ全解除ToolStripMenuItem.Size = New System.Drawing.Size(256, 22)
        Me.フィルタ全解除ToolStripMenuItem.Text = "全フィルタの解除"
        '
        'ToolStripSeparator19
        '
        Me.ToolStripSeparator19.Name = "ToolStripSeparator19"
        Me.ToolStripSeparator19.Size = New System.Drawing.Size(253, 6)
        '
        'フィルタ設定保存ToolStripMenuItem
        '
        Me.フィルタ設定保存ToolStripMenuItem.Name = "フィルタ設定保存ToolStripMenuItem"
        Me.フィルタ設定保存ToolStripMenuItem.Size = New System.Drawing.Size(256, 22)
        Me.フィルタ設定保存ToolStripMenuItem.Text = "フィルタ設定ファイル保存"
        '
        'フィルタ設定読込ToolStripMenuItem
        '
        Me.フィルタ設定読込ToolStripMenuItem.Name = "フィルタ設定読込ToolStripMenuItem"
        Me.フィルタ設定読込ToolStripMenuItem.Size = New System.Drawing.Size(256, 22)
        Me.フィルタ設定読込ToolStripMenuItem.Text = "フィルタ設定ファイル読込"
        '
        'ToolStripSeparator20
        '
        Me.ToolStripSeparator20.Name = "ToolStripSeparator20"
        Me.ToolStripSeparator20.Size = New System.Drawing.Size(253, 6)
        '
        '全フィルタ内容一覧ToolStripMenuItem
        '
        Me.全フィルタ内容一覧ToolStripMenuItem.Name = "全フィルタ内容一覧ToolStripMenuItem"
        Me.全フィルタ内容一覧ToolStripMenuItem.Size = New System.Drawing.Size(256, 22)
        Me.全フィルタ内容一覧ToolStripMenuItem.Text = "全フィルタ内容一覧"
        '
        'MenuA_複数キーソートToolStripMenuItem
        '
        Me.MenuA_複数キーソートToolStripMenuItem.Enabled = False
        Me.MenuA_複数キーソートToolStripMenuItem.Name = "MenuA_複数キーソートToolStripMenuItem"
        Me.MenuA_複数キーソートToolStripMenuItem.Size = New System.Drawing.Size(160, 22)
        Me.MenuA_複数キーソートToolStripMenuItem.Text = "複数キーソート"
        Me.MenuA_複数キーソートToolStripMenuItem.ToolTipText = "行の並び替え。" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "複数キー(列)を元に並び替える。"
        Me.MenuA_複数キーソートToolStripMenuItem.Visible = False
        '
        'No列振り直しToolStripMenuItem
        '
        Me.No列振り直しToolStripMenuItem.Enabled = False
        Me.No列振り直しToolStripMenuItem.Name = "No列振り直しToolStripMenuItem"
        Me.No列振り直しToolStripMenuItem.Size = New System.Drawing.Size(160, 22)
        Me.No列振り直しToolStripMenuItem.Text = "No.振り直し"
        Me.No列振り直しToolStripMenuItem.Visible = False
        '
        'MenuA_フィルタ設定_ToolStripMenuItem2
        '
        Me.MenuA_フィルタ設定_ToolStripMenuItem2.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.全文書誌フィルタ設定1ToolStripMenuItem2, Me.全文書誌フィルタ解除1ToolStripMenuItem2, Me.全文書誌フィルタ設定2ToolStripMenuItem2, Me.全文書誌フィルタ解除2ToolStripMenuItem2, Me.全文書誌フィルタ設定3ToolStripMenuItem2, Me.全文書誌フィルタ解除3ToolStripMenuItem2, Me.ToolStripSeparator10, Me.フィルタ再適用ToolStripMenuItem2, Me.フィルタ全解除ToolStripMenuItem2, Me.ToolStripSeparator14, Me.フィルタ設定エクスポートToolStripMenuItem2, Me.フィルタ設定インポートToolStripMenuItem2, Me.ToolStripSeparator18, Me.全フィルタ内容一覧仮デバッグ用ToolStripMenuItem2})
        Me.MenuA_フィルタ設定_ToolStripMenuItem2.Enabled = False
        Me.MenuA_フィルタ設定_ToolStripMenuItem2.Name = "MenuA_フィルタ設定_ToolStripMenuItem2"
        Me.MenuA_フィルタ設定_ToolStripMenuItem2.Size = New System.Drawing.Size(68, 22)
        Me.MenuA_フィルタ設定_ToolStripMenuItem2.Text = "フィルタ"
        Me.MenuA_フィルタ設定_ToolStripMenuItem2.Visible = False
        '
        '全文書誌フィルタ設定1ToolStripMenuItem2
        '
        Me.全文書誌フィルタ設定1ToolStripMenuItem2.Name = "全文書誌フィルタ設定1ToolStripMenuItem2"
        Me.全文書誌フィルタ設定1ToolStripMenuItem2.Size = New System.Drawing.Size(232, 22)
        Me.全文書誌フィルタ設定1ToolStripMenuItem2.Text = "全文・書誌フィルタ設定1"
        '
        '全文書誌フィルタ解除1ToolStripMenuItem2
        '
        Me.全文書誌フィルタ解除1ToolStripMenuItem2.Name = "全文書誌フィルタ解除1ToolStripMenuItem2"
        Me.全文書誌フィルタ解除1ToolStripMenuItem2.Size = New System.Drawing.Size(232, 22)
        Me.全文書誌フィルタ解除1ToolStripMenuItem2.Text = "全文・書誌フィルタ解除1"
        '
        '全文書誌フィルタ設定2ToolStripMenuItem2
        '
        Me.全文書誌フィルタ設定2ToolStripMenuItem2.Name = "全文書誌フィルタ設定2ToolStripMenuItem2"
        Me.全文書誌フィルタ設定2ToolStripMenuItem2.Size = New System.Drawing.Size(232, 22)
        Me.全文書誌フィルタ設定2ToolStripMenuItem2.Text = "全文・書誌フィルタ設定2"
        '
        '全文書誌フィルタ解除2ToolStripMenuItem2
        '
        Me.全文書誌フィルタ解除2ToolStripMenuItem2.Name = "全文書誌フィルタ解除2ToolStripMenuItem2"
        Me.全文書誌フィルタ解除2ToolStripMenuItem2.Size = New System.Drawing.Size(232, 22)
        Me.全文書誌フィルタ解除2ToolStripMenuItem2.Text = "全文・書誌フィルタ解除2"
        '
        '全文書誌フィルタ設定3ToolStripMenuItem2
        '
        Me.全文書誌フィルタ設定3ToolStripMenuItem2.Name = "全文書誌フィルタ設定3ToolStripMenuItem2"
        Me.全文書誌フィルタ設定3ToolStripMenuItem2.Size = New System.Drawing.Size(232, 22)
        Me.全文書誌フィルタ設定3ToolStripMenuItem2.Text = "全文・書誌フィルタ設定3"
        '
        '全文書誌フィルタ解除3ToolStripMenuItem2
        '
        Me.全文書誌フィルタ解除3ToolStripMenuItem2.Name = "全文書誌フィルタ解除3ToolStripMenuItem2"
        Me.全文書誌フィルタ解除3ToolStripMenuItem2.Size = New System.Drawing.Size(232, 22)
        Me.全文書誌フィルタ解除3ToolStripMenuItem2.Text = "全文・書誌フィルタ解除3"
        '
        'ToolStripSeparator10
        '
        Me.ToolStripSeparator10.Name = "ToolStripSeparator10"
        Me.ToolStripSeparator10.Size = New System.Drawing.Size(229, 6)
        '
        'フィルタ再適用ToolStripMenuItem2
        '
        Me.フィルタ再適用ToolStripMenuItem2.Name = "フィルタ再適用ToolStripMenuItem2"
        Me.フィルタ再適用ToolStripMenuItem2.Size = New System.Drawing.Size(232, 22)
        Me.フィルタ再適用ToolStripMenuItem2.Text = "全フィルタの再適用"
        '
        'フィルタ全解除ToolStripMenuItem2
        '
        Me.フィルタ全解除ToolStripMenuItem2.Name = "フィルタ全解除ToolStripMenuItem2"
        Me.フィルタ全解除ToolStripMenuItem2.Size = New System.Drawing.Size(232, 22)
        Me.フィルタ全解除ToolStripMenuItem2.Text = "全フィルタの解除"
        '
        'ToolStripSeparator14
        '
        Me.ToolStripSeparator14.Name = "ToolStripSeparator14"
        Me.ToolStripSeparator14.Size = New System.Drawing.Size(229, 6)
        '
        'フィルタ設定エクスポートToolStripMenuItem2
        '
        Me.フィルタ設定エクスポートToolStripMenuItem2.Name = "フィルタ設定エクスポートToolStripMenuItem2"
        Me.フィルタ設定エクスポートToolStripMenuItem2.Size = New System.Drawing.Size(232, 22)
        Me.フィルタ設定エクスポートToolStripMenuItem2.Text = "フィルタ設定・エクスポート"
        '
        'フィルタ設定インポートToolStripMenuItem2
        '
        Me.フィルタ設定インポートToolStripMenuItem2.Name = "フィルタ設定インポートToolStripMenuItem2"
        Me.フィルタ設定インポートToolStripMenuItem2.Size = New System.Drawing.Size(232, 22)
        Me.フィルタ設定インポートToolStripMenuItem2.Text = "フィルタ設定・インポート"
        '
        'ToolStripSeparator18
        '
        Me.ToolStripSeparator18.Name = "ToolStripSeparator18"
        Me.ToolStripSeparator18.Size = New System.Drawing.Size(229, 6)
        '
        '全フィルタ内容一覧仮デバッグ用ToolStripMenuItem2
        '
        Me.全フィルタ内容一覧仮デバッグ用ToolStripMenuItem2.Name = "全フィルタ内容一覧仮デバッグ用ToolStripMenuItem2"
        Me.全フィルタ内容一覧仮デバッグ用ToolStripMenuItem2.Size = New System.Drawing.Size(232, 22)
        Me.全フィルタ内容一覧仮デバッグ用ToolStripMenuItem2.Text = "全フィルタ内容一覧"
        '
        '印刷ToolStripMenuItem
        '
        Me.印刷ToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.MenuA_印刷プレビュー_ToolStripMenuItem, Me.MenuA_印刷通常_Setup_ToolStripMenuItem, Me.ToolStripSeparator4, Me.MenuA_印刷一括紙出力_ToolStripMenuItem, Me.MenuA_印刷一括Pdf出力_ToolStripMenuItem})
        Me.印刷ToolStripMenuItem.Enabled = False
        Me.印刷ToolStripMenuItem.Name = "印刷ToolStripMenuItem"
        Me.印刷ToolStripMenuItem.Size = New System.Drawing.Size(44, 22)
        Me.印刷ToolStripMenuItem.Text = "印刷"
        Me.印刷ToolStripMenuItem.Visible = False
        '
        'MenuA_印刷プレビュー_ToolStripMenuItem
        '
        Me.MenuA_印刷プレビュー_ToolStripMenuItem.Name = "MenuA_印刷プレビュー_ToolStripMenuItem"
        Me.MenuA_印刷プレビュー_ToolStripMenuItem.Size = New System.Drawing.Size(219, 22)
        Me.MenuA_印刷プレビュー_ToolStripMenuItem.Text = "印刷プレビュー"
        Me.MenuA_印刷プレビュー_ToolStripMenuItem.ToolTipText = "印刷プレビュー"
        '
        'MenuA_印刷通常_Setup_ToolStripMenuItem
        '
        Me.MenuA_印刷通常_Setup_ToolStripMenuItem.Name = "MenuA_印刷通常_Setup_ToolStripMenuItem"
        Me.MenuA_印刷通常_Setup_ToolStripMenuItem.Size = New System.Drawing.Size(219, 22)
        Me.MenuA_印刷通常_Setup_ToolStripMenuItem.Text = "印刷"
        Me.MenuA_印刷通常_Setup_ToolStripMenuItem.ToolTipText = "現在表示中の文献印刷"
        '
        'ToolStripSeparator4
        '
        Me.ToolStripSeparator4.Name = "ToolStripSeparator4"
        Me.ToolStripSeparator4.Size = New System.Drawing.Size(216, 6)
        '
        'MenuA_印刷一括紙出力_ToolStripMenuItem
        '
        Me.MenuA_印刷一括紙出力_ToolStripMenuItem.Name = "MenuA_印刷一括紙出力_ToolStripMenuItem"
        Me.MenuA_印刷一括紙出力_ToolStripMenuItem.Size = New System.Drawing.Size(219, 22)
        Me.MenuA_印刷一括紙出力_ToolStripMenuItem.Text = "指定ファイル一括印刷"
        Me.MenuA_印刷一括紙出力_ToolStripMenuItem.ToolTipText = "印刷列で指定したファイルの印刷"
        '
        'MenuA_印刷一括Pdf出力_ToolStripMenuItem
        '
        Me.MenuA_印刷一括Pdf出力_ToolStripMenuItem.Name = "MenuA_印刷一括Pdf出力_ToolStripMenuItem"
        Me.MenuA_印刷一括Pdf出力_ToolStripMenuItem.Size = New System.Drawing.Size(219, 22)
        Me.MenuA_印刷一括Pdf出力_ToolStripMenuItem.Text = "指定ファイル一括PDF作成"
        Me.MenuA_印刷一括Pdf出力_ToolStripMenuItem.ToolTipText = "印刷列で指定したファイルのPDF作成"
        '
        'オプションToolStripMenuItem
        '
        Me.オプションToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.MenuA_オプションToolStripMenuItem1})
        Me.オプションToolStripMenuItem.Name = "オプションToolStripMenuItem"
        Me.オプションToolStripMenuItem.Size = New System.Drawing.Size(80, 22)
        Me.オプションToolStripMenuItem.Text = "オプション"
        '
        'MenuA_オプションToolStripMenuItem1
        '
        Me.MenuA_オプションToolStripMenuItem1.Name = "MenuA_オプションToolStripMenuItem1"
        Me.MenuA_オプションToolStripMenuItem1.Size = New System.Drawing.Size(136, 22)
        Me.MenuA_オプションToolStripMenuItem1.Text = "オプション"
        Me.MenuA_オプションToolStripMenuItem1.ToolTipText = "オプション" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10)
        '
        'その他ToolStripMenuItem
        '
        Me.その他ToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ToolStripMenu_Help, Me.ToolStripMenuItem7})
        Me.その他ToolStripMenuItem.Name = "その他ToolStripMenuItem"
        Me.その他ToolStripMenuItem.Size = New System.Drawing.Size(56, 22)
        Me.その他ToolStripMenuItem.Text = "その他"
        '
        'ToolStripMenu_Help
        '
        Me.ToolStripMenu_Help.Name = "ToolStripMenu_Help"
        Me.ToolStripMenu_Help.Size = New System.Drawing.Size(136, 22)
        Me.ToolStripMenu_Help.Text = "ヘルプ"
        '
        'ToolStripMenuItem7
        '
        Me.ToolStripMenuItem7.Name = "ToolStripMenuItem7"
        Me.ToolStripMenuItem7.Size = New System.Drawing.Size(136, 22)
        Me.ToolStripMenuItem7.Text = "バージョン"
        Me.ToolStripMenuItem7.ToolTipText = "バージョン"
        '
        'MenuA_中止ToolStripMenuItem
        '
        Me.MenuA_中止ToolStripMenuItem.ForeColor = System.Drawing.Color.Red
        Me.MenuA_中止ToolStripMenuItem.Name = "MenuA_中止ToolStripMenuItem"
        Me.MenuA_中止ToolStripMenuItem.Size = New System.Drawing.Size(44, 22)
        Me.MenuA_中止ToolStripMenuItem.Text = "中止"
        Me.MenuA_中止ToolStripMenuItem.Visible = False
        '
        'PrintPreviewDialog1
        '
        Me.PrintPreviewDialog1.AutoScrollMargin = New System.Drawing.Size(0, 0)
        Me.PrintPreviewDialog1.AutoScrollMinSize = New System.Drawing.Size(0, 0)
        Me.PrintPreviewDialog1.ClientSize = New System.Drawing.Size(400, 300)
        Me.PrintPreviewDialog1.Document = Me.PrintDocument1
        Me.PrintPreviewDialog1.Enabled = True
        Me.PrintPreviewDialog1.Icon = CType(resources.GetObject("PrintPreviewDialog1.Icon"), System.Drawing.Icon)
        Me.PrintPreviewDialog1.Name = "PrintPreviewDialog1"
        Me.PrintPreviewDialog1.Visible = False
        '
        'PrintDialog1
        '
        Me.PrintDialog1.Document = Me.PrintDocument1
        Me.PrintDialog1.UseEXDialog = True
        '
        'ContextMenuPatNo
        '
        Me.ContextMenuPatNo.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ToolStripMenuItemCopy})
        Me.ContextMenuPatNo.Name = "ContextMenuGrid"
        Me.ContextMenuPatNo.Size = New System.Drawing.Size(113, 26)
        '
        'ToolStripMenuItemCopy
        '
        Me.ToolStripMenuItemCopy.Name = "ToolStripMenuItemCopy"
        Me.ToolStripMenuItemCopy.Size = New System.Drawing.Size(112, 22)
        Me.ToolStripMenuItemCopy.Text = "コピー"
        '
        'ContextMenuEmpty
        '
        Me.ContextMenuEmpty.Name = "ContextMenuStrip1"
        Me.ContextMenuEmpty.Size = New System.Drawing.Size(61, 4)
        '
        'TimerMouse
        '
        Me.TimerMouse.Interval = 200
        '
        'ToolTip_Button
        '
        Me.ToolTip_Button.BackColor = System.Drawing.Color.Yellow
        Me.ToolTip_Button.UseAnimation = False
        Me.ToolTip_Button.UseFading = False
        '
        'PopMenuRowHead1
        '
        Me.PopMenuRowHead1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ToolStripMenuItem5})
        Me.PopMenuRowHead1.Name = "RowHeadPopMenu1"
        Me.PopMenuRowHead1.Size = New System.Drawing.Size(153, 48)
        '
        'ToolStripMenuItem5
        '
        Me.ToolStripMenuItem5.Name = "ToolStripMenuItem5"
        Me.ToolStripMenuItem5.Size = New System.Drawing.Size(152, 22)
        Me.ToolStripMenuItem5.Text = "行削除"
        '
        'ToolStripContainer1
        '
        '
        'ToolStripContainer1.ContentPanel
        '
        Me.ToolStripContainer1.ContentPanel.Size = New System.Drawing.Size(846, 743)
        Me.ToolStripContainer1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.ToolStripContainer1.Location = New System.Drawing.Point(0, 0)
        Me.ToolStripContainer1.Name = "ToolStripContainer1"
        Me.ToolStripContainer1.Size = New System.Drawing.Size(846, 768)
        Me.ToolStripContainer1.TabIndex = 0
        Me.ToolStripContainer1.Text = "ToolStripContainer1"
        '
        'ContextMenuCell
        '
        Me.ContextMenuCell.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ToolStripMenuItem_Copy, Me.ToolStripSeparator30, Me.テスト用ToolStripMenuItem})
        Me.ContextMenuCell.Name = "ContextMenuGrid"
        Me.ContextMenuCell.Size = New System.Drawing.Size(113, 54)
        '
        'ToolStripMenuItem_Copy
        '
        Me.ToolStripMenuItem_Copy.Name = "ToolStripMenuItem_Copy"
        Me.ToolStripMenuItem_Copy.Size = New System.Drawing.Size(112, 22)
        Me.ToolStripMenuItem_Copy.Text = "コピー"
        '
        'ToolStripSeparator30
        '
        Me.ToolStripSeparator30.Name = "ToolStripSeparator30"
        Me.ToolStripSeparator30.Size = New System.Drawing.Size(109, 6)
        '
        'テスト用ToolStripMenuItem
        '
        Me.テスト用ToolStripMenuItem.Name = "テスト用ToolStripMenuItem"
        Me.テスト用ToolStripMenuItem.Size = New System.Drawing.Size(112, 22)
        Me.テスト用ToolStripMenuItem.Text = "■test"
        '
        'PopMenuColHeader
        '
        Me.PopMenuColHeader.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ToolStripMenuItemFilter列テキスト, Me.ToolStripMenuItemFilter列チェック, Me.ToolStripMenuItemFilter列アイテム, Me.ToolStripMenuItemFilter列解除, Me.ToolStripMenuItemFilter公報データ設定A, Me.ToolStripMenuItemFilter公報データ解除A, Me.ToolStripMenuItemFilter公報データ設定B, Me.ToolStripMenuItemFilter公報データ解除B, Me.ToolStripMenuItemFilter公報データ設定C, Me.ToolStripMenuItemFilter公報データ解除C, Me.ToolStripSeparatorフィルタハイライト, Me.ToolStripMenuItemFilterハイライトOnOff, Me.ToolStripSeparatorデータ消去, Me.ToolStripMenuItem列データ消去, Me.ToolStripMenuItem列チェック全選択, Me.ToolStripMenuItem列チェック全解除, Me.ToolStripSeparatorSort, Me.ToolStripMenuItemSort, Me.要否項目チェックToolStripMenuItem, Me.コード項目チェックToolStripMenuItem})
        Me.PopMenuColHeader.Name = "PopMenuColHead1"
        Me.PopMenuColHeader.Size = New System.Drawing.Size(257, 396)
        '
        'ToolStripMenuItemFilter列テキスト
        '
        Me.ToolStripMenuItemFilter列テキスト.Name = "ToolStripMenuItemFilter列テキスト"
        Me.ToolStripMenuItemFilter列テキスト.Size = New System.Drawing.Size(256, 22)
        Me.ToolStripMenuItemFilter列テキスト.Text = "列フィルタの設定"
        '
        'ToolStripMenuItemFilter列チェック
        '
        Me.ToolStripMenuItemFilter列チェック.Name = "ToolStripMenuItemFilter列チェック"
        Me.ToolStripMenuItemFilter列チェック.Size = New System.Drawing.Size(256, 22)
        Me.ToolStripMenuItemFilter列チェック.Text = "列フィルタの設定"
        '
        'ToolStripMenuItemFilter列アイテム
        '
        Me.ToolStripMenuItemFilter列アイテム.Name = "ToolStripMenuItemFilter列アイテム"
        Me.ToolStripMenuItemFilter列アイテム.Size = New System.Drawing.Size(256, 22)
        Me.ToolStripMenuItemFilter列アイテム.Text = "列フィルタの設定"
        '
        'ToolStripMenuItemFilter列解除
        '
        Me.ToolStripMenuItemFilter列解除.Name = "ToolStripMenuItemFilter列解除"
        Me.ToolStripMenuItemFilter列解除.Size = New System.Drawing.Size(256, 22)
        Me.ToolStripMenuItemFilter列解除.Text = "列フィルタの解除"
        '
        'ToolStripMenuItemFilter公報データ設定A
        '
        Me.ToolStripMenuItemFilter公報データ設定A.Name = "ToolStripMenuItemFilter公報データ設定A"
        Me.ToolStripMenuItemFilter公報データ設定A.Size = New System.Drawing.Size(256, 22)
        Me.ToolStripMenuItemFilter公報データ設定A.Text = "全文・書誌等フィルタの設定 A"
        '
        'ToolStripMenuItemFilter公報データ解除A
        '
        Me.ToolStripMenuItemFilter公報データ解除A.Name = "ToolStripMenuItemFilter公報データ解除A"
        Me.ToolStripMenuItemFilter公報データ解除A.RightToLeftAutoMirrorImage = True
        Me.ToolStripMenuItemFilter公報データ解除A.Size = New System.Drawing.Size(256, 22)
        Me.ToolStripMenuItemFilter公報データ解除A.Text = "　　　　　　フィルタの解除 A"
        '
        'ToolStripMenuItemFilter公報データ設定B
        '
        Me.ToolStripMenuItemFilter公報データ設定B.Name = "ToolStripMenuItemFilter公報データ設定B"
        Me.ToolStripMenuItemFilter公報データ設定B.Size = New System.Drawing.Size(256, 22)
        Me.ToolStripMenuItemFilter公報データ設定B.Text = "全文・書誌等フィルタの設定 B"
        '
        'ToolStripMenuItemFilter公報データ解除B
        '
        Me.ToolStripMenuItemFilter公報データ解除B.Name = "ToolStripMenuItemFilter公報データ解除B"
        Me.ToolStripMenuItemFilter公報データ解除B.RightToLeftAutoMirrorImage = True
        Me.ToolStripMenuItemFilter公報データ解除B.Size = New System.Drawing.Size(256, 22)
        Me.ToolStripMenuItemFilter公報データ解除B.Text = "　　　　　　フィルタの解除 B"
        '
        'ToolStripMenuItemFilter公報データ設定C
        '
        Me.ToolStripMenuItemFilter公報データ設定C.Name = "ToolStripMenuItemFilter公報データ設定C"
        Me.ToolStripMenuItemFilter公報データ設定C.Size = New System.Drawing.Size(256, 22)
        Me.ToolStripMenuItemFilter公報データ設定C.Text = "全文・書誌等フィルタの設定 C"
        '
        'ToolStripMenuItemFilter公報データ解除C
        '
        Me.ToolStripMenuItemFilter公報データ解除C.Name = "ToolStripMenuItemFilter公報データ解除C"
        Me.ToolStripMenuItemFilter公報データ解除C.Size = New System.Drawing.Size(256, 22)
        Me.ToolStripMenuItemFilter公報データ解除C.Text = "　　　　　　フィルタの解除 C"
        '
        'ToolStripSeparatorフィルタハイライト
        '
        Me.ToolStripSeparatorフィルタハイライト.Name = "ToolStripSeparatorフィルタハイライト"
        Me.ToolStripSeparatorフィルタハイライト.Size = New System.Drawing.Size(253, 6)
        '
        'ToolStripMenuItemFilterハイライトOnOff
        '
        Me.ToolStripMenuItemFilterハイライトOnOff.Checked = True
        Me.ToolStripMenuItemFilterハイライトOnOff.CheckState = System.Windows.Forms.CheckState.Checked
        Me.ToolStripMenuItemFilterハイライトOnOff.Name = "ToolStripMenuItemFilterハイライトOnOff"
        Me.ToolStripMenuItemFilterハイライトOnOff.Size = New System.Drawing.Size(256, 22)
        Me.ToolStripMenuItemFilterハイライトOnOff.Text = "フィルタ検索語のハイライト表示"
        Me.ToolStripMenuItemFilterハイライトOnOff.ToolTipText = "次以降に設定したフィルタ検索語をハイライトします"
        '
        'ToolStripSeparatorデータ消去
        '
        Me.ToolStripSeparatorデータ消去.Name = "ToolStripSeparatorデータ消去"
        Me.ToolStripSeparatorデータ消去.Size = New System.Drawing.Size(253, 6)
        '
        'ToolStripMenuItem列データ消去
        '
        Me.ToolStripMenuItem列データ消去.Name = "ToolStripMenuItem列データ消去"
        Me.ToolStripMenuItem列データ消去.Size = New System.Drawing.Size(256, 22)
        Me.ToolStripMenuItem列データ消去.Text = "列データ消去"
        Me.ToolStripMenuItem列データ消去.ToolTipText = "表示中の列内データを消去します"
        '
        'ToolStripMenuItem列チェック全選択
        '
        Me.ToolStripMenuItem列チェック全選択.Name = "ToolStripMenuItem列チェック全選択"
        Me.ToolStripMenuItem列チェック全選択.Size = New System.Drawing.Size(256, 22)
        Me.ToolStripMenuItem列チェック全選択.Text = "全選択"
        Me.ToolStripMenuItem列チェック全選択.ToolTipText = "表示中の列内にチェックを付けます"
        '
        'ToolStripMenuItem列チェック全解除
        '
        Me.ToolStripMenuItem列チェック全解除.Name = "ToolStripMenuItem列チェック全解除"
        Me.ToolStripMenuItem列チェック全解除.Size = New System.Drawing.Size(256, 22)
        Me.ToolStripMenuItem列チェック全解除.Text = "全解除"
        Me.ToolStripMenuItem列チェック全解除.ToolTipText = "表示中の列内からチェックを外します"
        '
        'ToolStripSeparatorSort
        '
        Me.ToolStripSeparatorSort.Name = "ToolStripSeparatorSort"
        Me.ToolStripSeparatorSort.Size = New System.Drawing.Size(253, 6)
        '
        'ToolStripMenuItemSort
        '
        Me.ToolStripMenuItemSort.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ToolStripMenuItemSortMode登録優先, Me.ToolStripMenuItemSortMode特許優先})
        Me.ToolStripMenuItemSort.Name = "ToolStripMenuItemSort"
        Me.ToolStripMenuItemSort.Size = New System.Drawing.Size(256, 22)
        Me.ToolStripMenuItemSort.Text = "並び替え"
        '
        'ToolStripMenuItemSortMode登録優先
        '
        Me.ToolStripMenuItemSortMode登録優先.Checked = True
        Me.ToolStripMenuItemSortMode登録優先.CheckState = System.Windows.Forms.CheckState.Checked
        Me.ToolStripMenuItemSortMode登録優先.Name = "ToolStripMenuItemSortMode登録優先"
        Me.ToolStripMenuItemSortMode登録優先.Size = New System.Drawing.Size(124, 22)
        Me.ToolStripMenuItemSortMode登録優先.Text = "登録優先"
        '
        'ToolStripMenuItemSortMode特許優先
        '
        Me.ToolStripMenuItemSortMode特許優先.Name = "ToolStripMenuItemSortMode特許優先"
        Me.ToolStripMenuItemSortMode特許優先.Size = New System.Drawing.Size(124, 22)
        Me.ToolStripMenuItemSortMode特許優先.Text = "特許優先"
        '
        '要否項目チェックToolStripMenuItem
        '
        Me.要否項目チェックToolStripMenuItem.Name = "要否項目チェックToolStripMenuItem"
        Me.要否項目チェックToolStripMenuItem.Size = New System.Drawing.Size(256, 22)
        Me.要否項目チェックToolStripMenuItem.Text = "要否項目チェック"
        '
        'コード項目チェックToolStripMenuItem
        '
        Me.コード項目チェックToolStripMenuItem.Name = "コード項目チェックToolStripMenuItem"
        Me.コード項目チェックToolStripMenuItem.Size = New System.Drawing.Size(256, 22)
        Me.コード項目チェックToolStripMenuItem.Text = "コード項目チェック"
        '
        'ContextMenuTxt
        '
        Me.ContextMenuTxt.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.MenuT_CopyMono_ToolStripMenuItem, Me.MenuT_CopyAll_ToolStripMenuItem, Me.ToolStripSeparatorHighLight, Me.MenuT_ハイライト編集ToolStripMenuItem, Me.MenuT_マーキング編集ToolStripMenuItem, Me.ToolStripSeparatorJump, Me.MenuT_Jump_ToolStripMenuItem, Me.ToolStripSeparator6, Me.MenuT_Net_ToolStripMenuItem, Me.MenuT_FindWord_ToolStripMenuItem, Me.MenuT_DispPic_ToolStripMenuItem, Me.ToolStripSeparatorChgTxtPdf, Me.MenuT_XChgPdf_ToolStripMenuItem, Me.ToolStripSeparatorSetting, Me.ToolStripSeparator9, Me.ToolStripMenuItem2, Me.ToolStripSeparatorCopy, Me.ToolStripSeparator12, Me.MenuT_請求の範囲ToolStripMenuItem, Me.MenuT_詳細な説明ToolStripMenuItem, Me.MenuT_解決しようとする課題ToolStripMenuItem, Me.MenuT_実施の形態ToolStripMenuItem, Me.MenuT_効果ToolStripMenuItem, Me.MenuT_図面の簡単な説明ToolStripMenuItem, Me.MenuT_補正書ToolStripMenuItem})
        Me.ContextMenuTxt.Name = "ContextMenuTxt"
        Me.ContextMenuTxt.Size = New System.Drawing.Size(254, 426)
        '
        'MenuT_CopyMono_ToolStripMenuItem
        '
        Me.MenuT_CopyMono_ToolStripMenuItem.Name = "MenuT_CopyMono_ToolStripMenuItem"
        Me.MenuT_CopyMono_ToolStripMenuItem.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.C), System.Windows.Forms.Keys)
        Me.MenuT_CopyMono_ToolStripMenuItem.Size = New System.Drawing.Size(253, 22)
        Me.MenuT_CopyMono_ToolStripMenuItem.Text = "コピー"
        '
        'MenuT_CopyAll_ToolStripMenuItem
        '
        Me.MenuT_CopyAll_ToolStripMenuItem.Name = "MenuT_CopyAll_ToolStripMenuItem"
        Me.MenuT_CopyAll_ToolStripMenuItem.Size = New System.Drawing.Size(253, 22)
        Me.MenuT_CopyAll_ToolStripMenuItem.Text = "全てコピー"
        '
        'ToolStripSeparatorHighLight
        '
        Me.ToolStripSeparatorHighLight.BackColor = System.Drawing.SystemColors.Control
        Me.ToolStripSeparatorHighLight.Name = "ToolStripSeparatorHighLight"
        Me.ToolStripSeparatorHighLight.Size = New System.Drawing.Size(250, 6)
        '
        'MenuT_ハイライト編集ToolStripMenuItem
        '
        Me.MenuT_ハイライト編集ToolStripMenuItem.Name = "MenuT_ハイライト編集ToolStripMenuItem"
        Me.MenuT_ハイライト編集ToolStripMenuItem.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.H), System.Windows.Forms.Keys)
        Me.MenuT_ハイライト編集ToolStripMenuItem.Size = New System.Drawing.Size(253, 22)
        Me.MenuT_ハイライト編集ToolStripMenuItem.Text = "ハイライト設定"
        '
        'MenuT_マーキング編集ToolStripMenuItem
        '
        Me.MenuT_マーキング編集ToolStripMenuItem.Name = "MenuT_マーキング編集ToolStripMenuItem"
        Me.MenuT_マーキング編集ToolStripMenuItem.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.M), System.Windows.Forms.Keys)
        Me.MenuT_マーキング編集ToolStripMenuItem.Size = New System.Drawing.Size(253, 22)
        Me.MenuT_マーキング編集ToolStripMenuItem.Text = "マーキング"
        Me.MenuT_マーキング編集ToolStripMenuItem.ToolTipText = C_TIPS_MARKING1
        '
        'ToolStripSeparatorJump
        '
        Me.ToolStripSeparatorJump.Name = "ToolStripSeparatorJump"
        Me.ToolStripSeparatorJump.Size = New System.Drawing.Size(250, 6)
        '
        'MenuT_Jump_ToolStripMenuItem
        '
        Me.MenuT_Jump_ToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.MenuT2_請求の範囲ToolStripMenuItem, Me.MenuT2_詳細な説明ToolStripMenuItem, Me.MenuT2_解決しようとする課題ToolStripMenuItem, Me.MenuT2_実施の形態ToolStripMenuItem, Me.MenuT2_効果ToolStripMenuItem, Me.MenuT2_図面の簡単な説明ToolStripMenuItem, Me.MenuT2_補正書ToolStripMenuItem})
        Me.MenuT_Jump_ToolStripMenuItem.Name = "MenuT_Jump_ToolStripMenuItem"
        Me.MenuT_Jump_ToolStripMenuItem.Size = New System.Drawing.Size(253, 22)
        Me.MenuT_Jump_ToolStripMenuItem.Text = "見出しジャンプ"
        '
        'MenuT2_請求の範囲ToolStripMenuItem
        '
        Me.MenuT2_請求の範囲ToolStripMenuItem.Name = "MenuT2_請求の範囲ToolStripMenuItem"
        Me.MenuT2_請求の範囲ToolStripMenuItem.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.D1), System.Windows.Forms.Keys)
        Me.MenuT2_請求の範囲ToolStripMenuItem.Size = New System.Drawing.Size(253, 22)
        Me.MenuT2_請求の範囲ToolStripMenuItem.Text = "1.請求の範囲"
        '
        'MenuT2_詳細な説明ToolStripMenuItem
        '
        Me.MenuT2_詳細な説明ToolStripMenuItem.Name = "MenuT2_詳細な説明ToolStripMenuItem"
        Me.MenuT2_詳細な説明ToolStripMenuItem.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.D2), System.Windows.Forms.Keys)
        Me.MenuT2_詳細な説明ToolStripMenuItem.Size = New System.Drawing.Size(253, 22)
        Me.MenuT2_詳細な説明ToolStripMenuItem.Text = "2.詳細な説明"
        '
        'MenuT2_解決しようとする課題ToolStripMenuItem
        '
        Me.MenuT2_解決しようとする課題ToolStripMenuItem.Name = "MenuT2_解決しようとする課題ToolStripMenuItem"
        Me.MenuT2_解決しようとする課題ToolStripMenuItem.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.D3), System.Windows.Forms.Keys)
        Me.MenuT2_解決しようとする課題ToolStripMenuItem.Size = New System.Drawing.Size(253, 22)
        Me.MenuT2_解決しようとする課題ToolStripMenuItem.Text = "3.解決しようとする課題"
        '
        'MenuT2_実施の形態ToolStripMenuItem
        '
        Me.MenuT2_実施の形態ToolStripMenuItem.Name = "MenuT2_実施の形態ToolStripMenuItem"
        Me.MenuT2_実施の形態ToolStripMenuItem.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.D4), System.Windows.Forms.Keys)
        Me.MenuT2_実施の形態ToolStripMenuItem.Size = New System.Drawing.Size(253, 22)
        Me.MenuT2_実施の形態ToolStripMenuItem.Text = "4.実施の形態"
        '
        'MenuT2_効果ToolStripMenuItem
        '
        Me.MenuT2_効果ToolStripMenuItem.Name = "MenuT2_効果ToolStripMenuItem"
        Me.MenuT2_効果ToolStripMenuItem.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.D5), System.Windows.Forms.Keys)
        Me.MenuT2_効果ToolStripMenuItem.Size = New System.Drawing.Size(253, 22)
        Me.MenuT2_効果ToolStripMenuItem.Text = "5.効果"
        '
        'MenuT2_図面の簡単な説明ToolStripMenuItem
        '
        Me.MenuT2_図面の簡単な説明ToolStripMenuItem.Name = "MenuT2_図面の簡単な説明ToolStripMenuItem"
        Me.MenuT2_図面の簡単な説明ToolStripMenuItem.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.D6), System.Windows.Forms.Keys)
        Me.MenuT2_図面の簡単な説明ToolStripMenuItem.Size = New System.Drawing.Size(253, 22)
        Me.MenuT2_図面の簡単な説明ToolStripMenuItem.Text = "6.図面の簡単な説明"
        '
        'MenuT2_補正書ToolStripMenuItem
        '
        Me.MenuT2_補正書ToolStripMenuItem.Name = "MenuT2_補正書ToolStripMenuItem"
        Me.MenuT2_補正書ToolStripMenuItem.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.D7), System.Windows.Forms.Keys)
        Me.MenuT2_補正書ToolStripMenuItem.Size = New System.Drawing.Size(253, 22)
        Me.MenuT2_補正書ToolStripMenuItem.Text = "7.補正書"
        '
        'ToolStripSeparator6
        '
        Me.ToolStripSeparator6.Name = "ToolStripSeparator6"
        Me.ToolStripSeparator6.Size = New System.Drawing.Size(250, 6)
        '
        'MenuT_Net_ToolStripMenuItem
        '
        Me.MenuT_Net_ToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.MenuT_選択文をマルチ翻訳googleToolStripMenuItem, Me.MenuT_GooEJ_ToolStripMenuItem1, Me.MenuT_選択Alk英和_ToolStripMenuItem, Me.MenuT_Google_ToolStripMenuItem1, Me.ToolStripSeparator21, Me.MenuT_Ipdl_SelectedWord_ToolStripMenuItem, Me.ToolStripSeparator26, Me.MenuT_Espace, Me.MenuT_Uspto, Me.MenuT_Ipdl, Me.ToolStripSeparator8, Me.MenuT_SRP_This_ToolStripMenuItem1, Me.MenuT_FPO, Me.MenuT_PLens})
        Me.MenuT_Net_ToolStripMenuItem.Name = "MenuT_Net_ToolStripMenuItem"
        Me.MenuT_Net_ToolStripMenuItem.Size = New System.Drawing.Size(253, 22)
        Me.MenuT_Net_ToolStripMenuItem.Text = "ネット検索"
        '
        'MenuT_選択文をマルチ翻訳googleToolStripMenuItem
        '
        Me.MenuT_選択文をマルチ翻訳googleToolStripMenuItem.Name = "MenuT_選択文をマルチ翻訳googleToolStripMenuItem"
        Me.MenuT_選択文をマルチ翻訳googleToolStripMenuItem.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.T), System.Windows.Forms.Keys)
        Me.MenuT_選択文をマルチ翻訳googleToolStripMenuItem.Size = New System.Drawing.Size(325, 22)
        Me.MenuT_選択文をマルチ翻訳googleToolStripMenuItem.Text = "選択文をマルチ言語翻訳(google)[IE]"
        '
        'MenuT_GooEJ_ToolStripMenuItem1
        '
        Me.MenuT_GooEJ_ToolStripMenuItem1.Enabled = False
        Me.MenuT_GooEJ_ToolStripMenuItem1.Name = "MenuT_GooEJ_ToolStripMenuItem1"
        Me.MenuT_GooEJ_ToolStripMenuItem1.Size = New System.Drawing.Size(325, 22)
        Me.MenuT_GooEJ_ToolStripMenuItem1.Text = "選択文をgoo英和で表示する"
        Me.MenuT_GooEJ_ToolStripMenuItem1.Visible = False
        '
        'MenuT_選択Alk英和_ToolStripMenuItem
        '
        Me.MenuT_選択Alk英和_ToolStripMenuItem.Enabled = False
        Me.MenuT_選択Alk英和_ToolStripMenuItem.Name = "MenuT_選択Alk英和_ToolStripMenuItem"
        Me.MenuT_選択Alk英和_ToolStripMenuItem.Size = New System.Drawing.Size(325, 22)
        Me.MenuT_選択Alk英和_ToolStripMenuItem.Text = "選択文をALK英和で表示する"
        Me.MenuT_選択Alk英和_ToolStripMenuItem.Visible = False
        '
        'MenuT_Google_ToolStripMenuItem1
        '
        Me.MenuT_Google_ToolStripMenuItem1.Name = "MenuT_Google_ToolStripMenuItem1"
        Me.MenuT_Google_ToolStripMenuItem1.Size = New System.Drawing.Size(325, 22)
        Me.MenuT_Google_ToolStripMenuItem1.Text = "選択文をGoogleで検索する"
        '
        'ToolStripSeparator21
        '
        Me.ToolStripSeparator21.Name = "ToolStripSeparator21"
        Me.ToolStripSeparator21.Size = New System.Drawing.Size(322, 6)
        '
        'MenuT_Ipdl_SelectedWord_ToolStripMenuItem
        '
        Me.MenuT_Ipdl_SelectedWord_ToolStripMenuItem.Name = "MenuT_Ipdl_SelectedWord_ToolStripMenuItem"
        Me.MenuT_Ipdl_SelectedWord_ToolStripMenuItem.Size = New System.Drawing.Size(325, 22)
        Me.MenuT_Ipdl_SelectedWord_ToolStripMenuItem.Text = "選択文の特許文献をJ-PlatPatで開く[IE]"
        '
        'ToolStripSeparator26
        '
        Me.ToolStripSeparator26.Name = "ToolStripSeparator26"
        Me.ToolStripSeparator26.Size = New System.Drawing.Size(322, 6)
        '
        'MenuT_Espace
        '
        Me.MenuT_Espace.Name = "MenuT_Espace"
        Me.MenuT_Espace.Size = New System.Drawing.Size(325, 22)
        Me.MenuT_Espace.Text = "この特許文献をespacenetで開く"
        '
        'MenuT_Uspto
        '
        Me.MenuT_Uspto.Name = "MenuT_Uspto"
        Me.MenuT_Uspto.Size = New System.Drawing.Size(325, 22)
        Me.MenuT_Uspto.Text = "この特許文献をUSPTOで開く[IE]"
        '
        'MenuT_Ipdl
        '
        Me.MenuT_Ipdl.Name = "MenuT_Ipdl"
        Me.MenuT_Ipdl.Size = New System.Drawing.Size(325, 22)
        Me.MenuT_Ipdl.Text = "この特許文献をJ-PlatPatで開く[IE]"
        '
        'ToolStripSeparator8
        '
        Me.ToolStripSeparator8.Name = "ToolStripSeparator8"
        Me.ToolStripSeparator8.Size = New System.Drawing.Size(322, 6)
        Me.ToolStripSeparator8.Visible = False
        '
        'MenuT_SRP_This_ToolStripMenuItem1
        '
        Me.MenuT_SRP_This_ToolStripMenuItem1.Enabled = False
        Me.MenuT_SRP_This_ToolStripMenuItem1.Name = "MenuT_SRP_This_ToolStripMenuItem1"
        Me.MenuT_SRP_This_ToolStripMenuItem1.Size = New System.Drawing.Size(325, 22)
        Me.MenuT_SRP_This_ToolStripMenuItem1.Text = "この特許文献をSR-Partnerで開く"
        Me.MenuT_SRP_This_ToolStripMenuItem1.Visible = False
        '
        'MenuT_FPO
        '
        Me.MenuT_FPO.Enabled = False
        Me.MenuT_FPO.Name = "MenuT_FPO"
        Me.MenuT_FPO.Size = New System.Drawing.Size(325, 22)
        Me.MenuT_FPO.Text = "この特許文献をFreePatentsOnlineで開く"
        Me.MenuT_FPO.Visible = False
        '
        'MenuT_PLens
        '
        Me.MenuT_PLens.Enabled = False
        Me.MenuT_PLens.Name = "MenuT_PLens"
        Me.MenuT_PLens.Size = New System.Drawing.Size(325, 22)
        Me.MenuT_PLens.Text = "この特許文献をPatentLensで開く"
        Me.MenuT_PLens.Visible = False
        '
        'MenuT_FindWord_ToolStripMenuItem
        '
        Me.MenuT_FindWord_ToolStripMenuItem.Name = "MenuT_FindWord_ToolStripMenuItem"
        Me.MenuT_FindWord_ToolStripMenuItem.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.F), System.Windows.Forms.Keys)
        Me.MenuT_FindWord_ToolStripMenuItem.Size = New System.Drawing.Size(253, 22)
        Me.MenuT_FindWord_ToolStripMenuItem.Text = "検索"
        '
        'MenuT_DispPic_ToolStripMenuItem
        '
        Me.MenuT_DispPic_ToolStripMenuItem.Name = "MenuT_DispPic_ToolStripMenuItem"
        Me.MenuT_DispPic_ToolStripMenuItem.ShortcutKeys = System.Windows.Forms.Keys.F7
        Me.MenuT_DispPic_ToolStripMenuItem.Size = New System.Drawing.Size(253, 22)
        Me.MenuT_DispPic_ToolStripMenuItem.Text = "選択した「図○」の表示"
        '
        'ToolStripSeparatorChgTxtPdf
        '
        Me.ToolStripSeparatorChgTxtPdf.Name = "ToolStripSeparatorChgTxtPdf"
        Me.ToolStripSeparatorChgTxtPdf.Size = New System.Drawing.Size(250, 6)
        Me.ToolStripSeparatorChgTxtPdf.Visible = False
        '
        'MenuT_XChgPdf_ToolStripMenuItem
        '
        Me.MenuT_XChgPdf_ToolStripMenuItem.Name = "MenuT_XChgPdf_ToolStripMenuItem"
        Me.MenuT_XChgPdf_ToolStripMenuItem.Size = New System.Drawing.Size(253, 22)
        Me.MenuT_XChgPdf_ToolStripMenuItem.Text = "PDF/テキスト表示切替"
        Me.MenuT_XChgPdf_ToolStripMenuItem.Visible = False
        '
        'ToolStripSeparatorSetting
        '
        Me.ToolStripSeparatorSetting.Name = "ToolStripSeparatorSetting"
        Me.ToolStripSeparatorSetting.Size = New System.Drawing.Size(250, 6)
        '
        'ToolStripSeparator9
        '
        Me.ToolStripSeparator9.Name = "ToolStripSeparator9"
        Me.ToolStripSeparator9.Size = New System.Drawing.Size(250, 6)
        '
        'ToolStripMenuItem2
        '
        Me.ToolStripMenuItem2.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.MenuT_背景色ToolStripMenuItem, Me.MenuT_LineMa_ToolStripMenuItem1, Me.MenuT_Juuzoku_ToolStripMenuItem1, Me.MenuT_Zenki_ToolStripMenuItem1, Me.MenuT_SitaZuke_ToolStripMenuItem, Me.ToolStripSeparator1, Me.MenuT_FontSize_ToolStripMenuItem, Me.ToolStripSeparator5, Me.ToolStripMenuItem4})
        Me.ToolStripMenuItem2.Name = "ToolStripMenuItem2"
        Me.ToolStripMenuItem2.Size = New System.Drawing.Size(253, 22)
        Me.ToolStripMenuItem2.Text = "テキスト画面設定"
        '
        'MenuT_背景色ToolStripMenuItem
        '
        Me.MenuT_背景色ToolStripMenuItem.Name = "MenuT_背景色ToolStripMenuItem"
        Me.MenuT_背景色ToolStripMenuItem.Size = New System.Drawing.Size(196, 22)
        Me.MenuT_背景色ToolStripMenuItem.Text = "背景色"
        '
        'MenuT_LineMa_ToolStripMenuItem1
        '
        Me.MenuT_LineMa_ToolStripMenuItem1.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.LineL_ToolStripMenuItem2, Me.LineM_ToolStripMenuItem2, Me.LineS_ToolStripMenuItem2})
        Me.MenuT_LineMa_ToolStripMenuItem1.Name = "MenuT_LineMa_ToolStripMenuItem1"
        Me.MenuT_LineMa_ToolStripMenuItem1.Size = New System.Drawing.Size(196, 22)
        Me.MenuT_LineMa_ToolStripMenuItem1.Text = "行間を広くする"
        '
        'LineL_ToolStripMenuItem2
        '
        Me.LineL_ToolStripMenuItem2.Name = "LineL_ToolStripMenuItem2"
        Me.LineL_ToolStripMenuItem2.Size = New System.Drawing.Size(88, 22)
        Me.LineL_ToolStripMenuItem2.Text = "大"
        '
        'LineM_ToolStripMenuItem2
        '
        Me.LineM_ToolStripMenuItem2.Name = "LineM_ToolStripMenuItem2"
        Me.LineM_ToolStripMenuItem2.Size = New System.Drawing.Size(88, 22)
        Me.LineM_ToolStripMenuItem2.Text = "中"
        '
        'LineS_ToolStripMenuItem2
        '
        Me.LineS_ToolStripMenuItem2.Name = "LineS_ToolStripMenuItem2"
        Me.LineS_ToolStripMenuItem2.Size = New System.Drawing.Size(88, 22)
        Me.LineS_ToolStripMenuItem2.Text = "小"
        '
        'MenuT_Juuzoku_ToolStripMenuItem1
        '
        Me.MenuT_Juuzoku_ToolStripMenuItem1.Name = "MenuT_Juuzoku_ToolStripMenuItem1"
        Me.MenuT_Juuzoku_ToolStripMenuItem1.Size = New System.Drawing.Size(196, 22)
        Me.MenuT_Juuzoku_ToolStripMenuItem1.Text = "従属項をインデント"
        '
        'MenuT_Zenki_ToolStripMenuItem1
        '
        Me.MenuT_Zenki_ToolStripMenuItem1.Name = "MenuT_Zenki_ToolStripMenuItem1"
        Me.MenuT_Zenki_ToolStripMenuItem1.Size = New System.Drawing.Size(196, 22)
        Me.MenuT_Zenki_ToolStripMenuItem1.Text = "前記を太字表示"
        '
        'MenuT_SitaZuke_ToolStripMenuItem
        '
        Me.MenuT_SitaZuke_ToolStripMenuItem.Name = "MenuT_SitaZuke_ToolStripMenuItem"
        Me.MenuT_SitaZuke_ToolStripMenuItem.Size = New System.Drawing.Size(196, 22)
        Me.MenuT_SitaZuke_ToolStripMenuItem.Text = "下付け・上付けを表示"
        '
        'ToolStripSeparator1
        '
        Me.ToolStripSeparator1.Name = "ToolStripSeparator1"
        Me.ToolStripSeparator1.Size = New System.Drawing.Size(193, 6)
        '
        'MenuT_FontSize_ToolStripMenuItem
        '
        Me.MenuT_FontSize_ToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.Font8_ToolStripMenuItem1, Me.Font9_ToolStripMenuItem1, Me.Font10_ToolStripMenuItem1, Me.Font11_ToolStripMenuItem1, Me.Font12_ToolStripMenuItem1, Me.Font13_ToolStripMenuItem1, Me.Font14_ToolStripMenuItem1})
        Me.MenuT_FontSize_ToolStripMenuItem.Name = "MenuT_FontSize_ToolStripMenuItem"
        Me.MenuT_FontSize_ToolStripMenuItem.Size = New System.Drawing.Size(196, 22)
        Me.MenuT_FontSize_ToolStripMenuItem.Text = "文字の大きさ"
        '
        'Font8_ToolStripMenuItem1
        '
        Me.Font8_ToolStripMenuItem1.Name = "Font8_ToolStripMenuItem1"
        Me.Font8_ToolStripMenuItem1.Size = New System.Drawing.Size(90, 22)
        Me.Font8_ToolStripMenuItem1.Text = "8"
        '
        'Font9_ToolStripMenuItem1
        '
        Me.Font9_ToolStripMenuItem1.Name = "Font9_ToolStripMenuItem1"
        Me.Font9_ToolStripMenuItem1.Size = New System.Drawing.Size(90, 22)
        Me.Font9_ToolStripMenuItem1.Text = "9"
        '
        'Font10_ToolStripMenuItem1
        '
        Me.Font10_ToolStripMenuItem1.Name = "Font10_ToolStripMenuItem1"
        Me.Font10_ToolStripMenuItem1.Size = New System.Drawing.Size(90, 22)
        Me.Font10_ToolStripMenuItem1.Text = "10"
        '
        'Font11_ToolStripMenuItem1
        '
        Me.Font11_ToolStripMenuItem1.Name = "Font11_ToolStripMenuItem1"
        Me.Font11_ToolStripMenuItem1.Size = New System.Drawing.Size(90, 22)
        Me.Font11_ToolStripMenuItem1.Text = "11"
        '
        'Font12_ToolStripMenuItem1
        '
        Me.Font12_ToolStripMenuItem1.Name = "Font12_ToolStripMenuItem1"
        Me.Font12_ToolStripMenuItem1.Size = New System.Drawing.Size(90, 22)
        Me.Font12_ToolStripMenuItem1.Text = "12"
        '
        'Font13_ToolStripMenuItem1
        '
        Me.Font13_ToolStripMenuItem1.Name = "Font13_ToolStripMenuItem1"
        Me.Font13_ToolStripMenuItem1.Size = New System.Drawing.Size(90, 22)
        Me.Font13_ToolStripMenuItem1.Text = "13"
        '
        'Font14_ToolStripMenuItem1
        '
        Me.Font14_ToolStripMenuItem1.Name = "Font14_ToolStripMenuItem1"
        Me.Font14_ToolStripMenuItem1.Size = New System.Drawing.Size(90, 22)
        Me.Font14_ToolStripMenuItem1.Text = "14"
        '
        'ToolStripSeparator5
        '
        Me.ToolStripSeparator5.Name = "ToolStripSeparator5"
        Me.ToolStripSeparator5.Size = New System.Drawing.Size(193, 6)
        '
        'ToolStripMenuItem4
        '
        Me.ToolStripMenuItem4.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ToolStripMenuItem_DspCopy, Me.ToolStripMenuItem_DspAllCopy, Me.ToolStripMenuItem_DspHighlight, Me.ToolStripMenuItem_DspMarking, Me.ToolStripMenuItem_DspJump, Me.ToolStripMenuItem_DspNet, Me.ToolStripMenuItem_DspFind, Me.ToolStripMenuItem_DspPic, Me.ToolStripMenuItem_DspXchg, Me.ToolStripMenuItem_DspEJgoo, Me.ToolStripMenuItem_DspEJAlk})
        Me.ToolStripMenuItem4.Name = "ToolStripMenuItem4"
        Me.ToolStripMenuItem4.Size = New System.Drawing.Size(196, 22)
        Me.ToolStripMenuItem4.Text = "メニュー表示項目"
        '
        'ToolStripMenuItem_DspCopy
        '
        Me.ToolStripMenuItem_DspCopy.Checked = True
        Me.ToolStripMenuItem_DspCopy.CheckState = System.Windows.Forms.CheckState.Checked
        Me.ToolStripMenuItem_DspCopy.Name = "ToolStripMenuItem_DspCopy"
        Me.ToolStripMenuItem_DspCopy.Size = New System.Drawing.Size(301, 22)
        Me.ToolStripMenuItem_DspCopy.Text = "コピー"
        Me.ToolStripMenuItem_DspCopy.Visible = False
        '
        'ToolStripMenuItem_DspAllCopy
        '
        Me.ToolStripMenuItem_DspAllCopy.Checked = True
        Me.ToolStripMenuItem_DspAllCopy.CheckState = System.Windows.Forms.CheckState.Checked
        Me.ToolStripMenuItem_DspAllCopy.Name = "ToolStripMenuItem_DspAllCopy"
        Me.ToolStripMenuItem_DspAllCopy.Size = New System.Drawing.Size(301, 22)
        Me.ToolStripMenuItem_DspAllCopy.Text = "全てコピー"
        '
        'ToolStripMenuItem_DspHighlight
        '
        Me.ToolStripMenuItem_DspHighlight.Checked = True
        Me.ToolStripMenuItem_DspHighlight.CheckOnClick = True
        Me.ToolStripMenuItem_DspHighlight.CheckState = System.Windows.Forms.CheckState.Checked
        Me.ToolStripMenuItem_DspHighlight.Name = "ToolStripMenuItem_DspHighlight"
        Me.ToolStripMenuItem_DspHighlight.Size = New System.Drawing.Size(301, 22)
        Me.ToolStripMenuItem_DspHighlight.Text = "ハイライト設定"
        Me.ToolStripMenuItem_DspHighlight.Visible = False
        '
        'ToolStripMenuItem_DspMarking
        '
        Me.ToolStripMenuItem_DspMarking.Checked = True
        Me.ToolStripMenuItem_DspMarking.CheckState = System.Windows.Forms.CheckState.Checked
        Me.ToolStripMenuItem_DspMarking.Name = "ToolStripMenuItem_DspMarking"
        Me.ToolStripMenuItem_DspMarking.Size = New System.Drawing.Size(301, 22)
        Me.ToolStripMenuItem_DspMarking.Text = "マーキング"
        Me.ToolStripMenuItem_DspMarking.Visible = False
        '
        'ToolStripMenuItem_DspJump
        '
        Me.ToolStripMenuItem_DspJump.Checked = True
        Me.ToolStripMenuItem_DspJump.CheckState = System.Windows.Forms.CheckState.Checked
        Me.ToolStripMenuItem_DspJump.Name = "ToolStripMenuItem_DspJump"
        Me.ToolStripMenuItem_DspJump.Size = New System.Drawing.Size(301, 22)
        Me.ToolStripMenuItem_DspJump.Text = "見出しジャンプ"
        '
        'ToolStripMenuItem_DspNet
        '
        Me.ToolStripMenuItem_DspNet.Checked = True
        Me.ToolStripMenuItem_DspNet.CheckState = System.Windows.Forms.CheckState.Checked
        Me.ToolStripMenuItem_DspNet.Name = "ToolStripMenuItem_DspNet"
        Me.ToolStripMenuItem_DspNet.Size = New System.Drawing.Size(301, 22)
        Me.ToolStripMenuItem_DspNet.Text = "ネット検索"
        Me.ToolStripMenuItem_DspNet.Visible = False
        '
        'ToolStripMenuItem_DspFind
        '
        Me.ToolStripMenuItem_DspFind.Checked = True
        Me.ToolStripMenuItem_DspFind.CheckState = System.Windows.Forms.CheckState.Checked
        Me.ToolStripMenuItem_DspFind.Name = "ToolStripMenuItem_DspFind"
        Me.ToolStripMenuItem_DspFind.Size = New System.Drawing.Size(301, 22)
        Me.ToolStripMenuItem_DspFind.Text = "検索"
        Me.ToolStripMenuItem_DspFind.Visible = False
        '
        'ToolStripMenuItem_DspPic
        '
        Me.ToolStripMenuItem_DspPic.Checked = True
        Me.ToolStripMenuItem_DspPic.CheckState = System.Windows.Forms.CheckState.Checked
        Me.ToolStripMenuItem_DspPic.Name = "ToolStripMenuItem_DspPic"
        Me.ToolStripMenuItem_DspPic.Size = New System.Drawing.Size(301, 22)
        Me.ToolStripMenuItem_DspPic.Text = "選択した「図○」の表示"
        Me.ToolStripMenuItem_DspPic.Visible = False
        '
        'ToolStripMenuItem_DspXchg
        '
        Me.ToolStripMenuItem_DspXchg.Checked = True
        Me.ToolStripMenuItem_DspXchg.CheckState = System.Windows.Forms.CheckState.Checked
        Me.ToolStripMenuItem_DspXchg.Name = "ToolStripMenuItem_DspXchg"
        Me.ToolStripMenuItem_DspXchg.Size = New System.Drawing.Size(301, 22)
        Me.ToolStripMenuItem_DspXchg.Text = "PDF/テキスト表示切替"
        Me.ToolStripMenuItem_DspXchg.Visible = False
        '
        'ToolStripMenuItem_DspEJgoo
        '
        Me.ToolStripMenuItem_DspEJgoo.Checked = True
        Me.ToolStripMenuItem_DspEJgoo.CheckState = System.Windows.Forms.CheckState.Checked
        Me.ToolStripMenuItem_DspEJgoo.Name = "ToolStripMenuItem_DspEJgoo"
        Me.ToolStripMenuItem_DspEJgoo.Size = New System.Drawing.Size(301, 22)
        Me.ToolStripMenuItem_DspEJgoo.Text = "(ネット検索)選択文をgoo英和で表示する"
        '
        'ToolStripMenuItem_DspEJAlk
        '
        Me.ToolStripMenuItem_DspEJAlk.Checked = True
        Me.ToolStripMenuItem_DspEJAlk.CheckState = System.Windows.Forms.CheckState.Checked
        Me.ToolStripMenuItem_DspEJAlk.Name = "ToolStripMenuItem_DspEJAlk"
        Me.ToolStripMenuItem_DspEJAlk.Size = New System.Drawing.Size(301, 22)
        Me.ToolStripMenuItem_DspEJAlk.Text = "(ネット検索)選択文をALK英和で表示する"
        '
        'ToolStripSeparatorCopy
        '
        Me.ToolStripSeparatorCopy.Name = "ToolStripSeparatorCopy"
        Me.ToolStripSeparatorCopy.Size = New System.Drawing.Size(250, 6)
        Me.ToolStripSeparatorCopy.Visible = False
        '
        'ToolStripSeparator12
        '
        Me.ToolStripSeparator12.Name = "ToolStripSeparator12"
        Me.ToolStripSeparator12.Size = New System.Drawing.Size(250, 6)
        Me.ToolStripSeparator12.Visible = False
        '
        'MenuT_請求の範囲ToolStripMenuItem
        '
        Me.MenuT_請求の範囲ToolStripMenuItem.Enabled = False
        Me.MenuT_請求の範囲ToolStripMenuItem.Name = "MenuT_請求の範囲ToolStripMenuItem"
        Me.MenuT_請求の範囲ToolStripMenuItem.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.D1), System.Windows.Forms.Keys)
        Me.MenuT_請求の範囲ToolStripMenuItem.Size = New System.Drawing.Size(253, 22)
        Me.MenuT_請求の範囲ToolStripMenuItem.Text = "1.請求の範囲"
        Me.MenuT_請求の範囲ToolStripMenuItem.Visible = False
        '
        'MenuT_詳細な説明ToolStripMenuItem
        '
        Me.MenuT_詳細な説明ToolStripMenuItem.Enabled = False
        Me.MenuT_詳細な説明ToolStripMenuItem.Name = "MenuT_詳細な説明ToolStripMenuItem"
        Me.MenuT_詳細な説明ToolStripMenuItem.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.D2), System.Windows.Forms.Keys)
        Me.MenuT_詳細な説明ToolStripMenuItem.Size = New System.Drawing.Size(253, 22)
        Me.MenuT_詳細な説明ToolStripMenuItem.Text = "2.詳細な説明"
        Me.MenuT_詳細な説明ToolStripMenuItem.Visible = False
        '
        'MenuT_解決しようとする課題ToolStripMenuItem
        '
        Me.MenuT_解決しようとする課題ToolStripMenuItem.Enabled = False
        Me.MenuT_解決しようとする課題ToolStripMenuItem.Name = "MenuT_解決しようとする課題ToolStripMenuItem"
        Me.MenuT_解決しようとする課題ToolStripMenuItem.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.D3), System.Windows.Forms.Keys)
        Me.MenuT_解決しようとする課題ToolStripMenuItem.Size = New System.Drawing.Size(253, 22)
        Me.MenuT_解決しようとする課題ToolStripMenuItem.Text = "3.解決しようとする課題"
        Me.MenuT_解決しようとする課題ToolStripMenuItem.Visible = False
        '
        'MenuT_実施の形態ToolStripMenuItem
        '
        Me.MenuT_実施の形態ToolStripMenuItem.Enabled = False
        Me.MenuT_実施の形態ToolStripMenuItem.Name = "MenuT_実施の形態ToolStripMenuItem"
        Me.MenuT_実施の形態ToolStripMenuItem.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.D4), System.Windows.Forms.Keys)
        Me.MenuT_実施の形態ToolStripMenuItem.Size = New System.Drawing.Size(253, 22)
        Me.MenuT_実施の形態ToolStripMenuItem.Text = "4.実施の形態"
        Me.MenuT_実施の形態ToolStripMenuItem.Visible = False
        '
        'MenuT_効果ToolStripMenuItem
        '
        Me.MenuT_効果ToolStripMenuItem.Enabled = False
        Me.MenuT_効果ToolStripMenuItem.Name = "MenuT_効果ToolStripMenuItem"
        Me.MenuT_効果ToolStripMenuItem.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.D5), System.Windows.Forms.Keys)
        Me.MenuT_効果ToolStripMenuItem.Size = New System.Drawing.Size(253, 22)
        Me.MenuT_効果ToolStripMenuItem.Text = "5.効果"
        Me.MenuT_効果ToolStripMenuItem.Visible = False
        '
        'MenuT_図面の簡単な説明ToolStripMenuItem
        '
        Me.MenuT_図面の簡単な説明ToolStripMenuItem.Enabled = False
        Me.MenuT_図面の簡単な説明ToolStripMenuItem.Name = "MenuT_図面の簡単な説明ToolStripMenuItem"
        Me.MenuT_図面の簡単な説明ToolStripMenuItem.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.D6), System.Windows.Forms.Keys)
        Me.MenuT_図面の簡単な説明ToolStripMenuItem.Size = New System.Drawing.Size(253, 22)
        Me.MenuT_図面の簡単な説明ToolStripMenuItem.Text = "6.図面の簡単な説明"
        Me.MenuT_図面の簡単な説明ToolStripMenuItem.Visible = False
        '
        'MenuT_補正書ToolStripMenuItem
        '
        Me.MenuT_補正書ToolStripMenuItem.Enabled = False
        Me.MenuT_補正書ToolStripMenuItem.Name = "MenuT_補正書ToolStripMenuItem"
        Me.MenuT_補正書ToolStripMenuItem.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.D7), System.Windows.Forms.Keys)
        Me.MenuT_補正書ToolStripMenuItem.Size = New System.Drawing.Size(253, 22)
        Me.MenuT_補正書ToolStripMenuItem.Text = "7.補正書"
        Me.MenuT_補正書ToolStripMenuItem.Visible = False
        '
        'ToolStripDropDownButton1
        '
        Me.ToolStripDropDownButton1.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.ToolStripDropDownButton1.Image = CType(resources.GetObject("ToolStripDropDownButton1.Image"), System.Drawing.Image)
        Me.ToolStripDropDownButton1.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.ToolStripDropDownButton1.Name = "ToolStripDropDownButton1"
        Me.ToolStripDropDownButton1.Size = New System.Drawing.Size(29, 22)
        Me.ToolStripDropDownButton1.Text = "ToolStripDropDownButton1"
        '
        'Form1
        '
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.None
        Me.ClientSize = New System.Drawing.Size(846, 768)
        Me.Controls.Add(Me.SplitContainer1)
        Me.Controls.Add(Me.ToolStripContainer1)
        Me.Font = New System.Drawing.Font("MS UI Gothic", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MainMenuStrip = Me.MenuStrip1
        Me.Name = "Form1"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.Text = "サンプル調査 Viewer"
        Me.SplitContainer2.Panel1.ResumeLayout(False)
        Me.SplitContainer2.Panel2.ResumeLayout(False)
        Me.SplitContainer2.ResumeLayout(False)
        Me.SplitContainer4.Panel1.ResumeLayout(False)
        Me.SplitContainer4.Panel2.ResumeLayout(False)
        Me.SplitContainer4.ResumeLayout(False)
        Me.Panel2.ResumeLayout(False)
        Me.Panel2.PerformLayout()
        CType(Me.PictureBox_Focus, System.ComponentModel.ISupportInitialize).EndInit()
        Me.TabControl1Text.ResumeLayout(False)
        Me.TabPage1.ResumeLayout(False)
        Me.TabPage2.ResumeLayout(False)
        Me.TabPage3.ResumeLayout(False)
        Me.SplitContainer3.Panel1.ResumeLayout(False)
        Me.SplitContainer3.Panel2.ResumeLayout(False)
        Me.SplitContainer3.ResumeLayout(False)
        Me.Panel1.ResumeLayout(False)
        Me.Panel1.PerformLayout()
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ContextMenuPic.ResumeLayout(False)
        Me.SplitContainer1.Panel1.ResumeLayout(False)
        Me.SplitContainer1.Panel1.PerformLayout()
        Me.SplitContainer1.Panel2.ResumeLayout(False)
        Me.SplitContainer1.ResumeLayout(False)
        CType(Me.DataGridView1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.SplitContainer5.Panel1.ResumeLayout(False)
        Me.SplitContainer5.Panel1.PerformLayout()
        Me.SplitContainer5.ResumeLayout(False)
        Me.GroupBox3.ResumeLayout(False)
        Me.GroupBox2.ResumeLayout(False)
        Me.GroupBox1.ResumeLayout(False)
        Me.MenuStrip1.ResumeLayout(False)
        Me.MenuStrip1.PerformLayout()
        Me.ContextMenuPatNo.ResumeLayout(False)
        Me.PopMenuRowHead1.ResumeLayout(False)
        Me.ToolStripContainer1.ResumeLayout(False)
        Me.ToolStripContainer1.PerformLayout()
        Me.ContextMenuCell.ResumeLayout(False)
        Me.PopMenuColHeader.ResumeLayout(False)
        Me.ContextMenuTxt.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub

End Class
