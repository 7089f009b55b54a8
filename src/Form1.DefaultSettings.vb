' Builds the application's complete default settings document as one XML string and returns it
' without writing it anywhere. The root GAZ element holds four sections in a fixed order: Form
' (window layout, folders, printers and flags), List, Text (pane colours, highlight and marker
' colours, the wheel-click menu) and Picture. Almost every value is a literal. The iMode argument
' only changes where colours come from: 1 takes fixed defaults from DialogKeyWord, Form7Marker and
' a literal grey, while any other value copies the colours currently held by RichTextBox1,
' sTxtKW_BColor, sTxtKW_FColor and oMarkerPenColor.
Imports System.IO
Imports System.Xml
Imports System.Text

Partial Public Class Form1
    Inherits System.Windows.Forms.Form

    '******************************************************************************
    'Procedure:  fSet_SetupDefaultData()
    'Purpose:   デフォルトの初期設定書式
    '
    'Variables:  Module Level - None
    '            Global Level - None
    '
    '    Accepts:  iMode - 0=初期設定時
    '                      1=デフォルトに戻す時
    '                         SaveSize残すため
    '
    'Returns:
    'Modification history:
    '
    ' 日付          コメント
    ' 2011/04/26   新規作成
    ' 2011/12/27   ProgramDirへ変更
    '******************************************************************************
    Function fSet_SetupDefaultData(ByVal iMode As Integer) As String
        ' Every Append ends with vbCrLf, so each element or closing tag sits on its own line. The
        ' leading spaces only mirror the nesting depth and carry no meaning in XML.
        Dim oB1 As New System.Text.StringBuilder

        ' The declaration names SJIS, but the returned .NET string has no encoding of its own.
        ' Whoever saves it has to use that code page so a parser reads the Japanese values
        ' (PnSortMode, PagePicCount) the way the declaration says.
        oB1.Append("<?xml version=""1.0"" encoding=""SJIS""?>" & vbCrLf)
        oB1.Append("<GAZ>" & vbCrLf)
        ' The root Version (1.43) is separate from the Version element inside Form, which this
        ' method writes as 0.
        oB1.Append(" <Version>1.43</Version>" & vbCrLf)
        '**************************************************
        '   フォーム設定
        '**************************************************
        oB1.Append(" <Form>" & vbCrLf)
        'Form設定情報のその中の書式のバージョン V1.36=1
        oB1.Append("  <Version>0</Version>" & vbCrLf)
        'フォーム終了時の最大最小サイズなどを保存するかどうか
        If iMode = 1 Then
            oB1.Append("  <SaveSize>False</SaveSize>" & vbCrLf)
        Else
            oB1.Append("  <SaveSize>False</SaveSize>" & vbCrLf)
        End If
        '最大最小状態と最大時の座標とサイズ
        oB1.Append("  <WinState>1</WinState>" & vbCrLf)             'Normal=0  Maximize=1  Minimize=2
        ' This is the stored window rectangle: origin 0,0, 720 high and 1024 wide. WinState above
        ' is written as 1, which the legend beside it calls Maximize.
        oB1.Append("  <PosX>0</PosX>" & vbCrLf)
        oB1.Append("  <PosY>0</PosY>" & vbCrLf)
        oB1.Append("  <Height>720</Height>" & vbCrLf)
        oB1.Append("  <Width>1024</Width>" & vbCrLf)
        'フォームの分割率（それぞれのパネルに保存する）
        oB1.Append("  <Split1>142</Split1>" & vbCrLf)
        ' The Split2 and Split1 values are repeated for each pane suffix (Txt, Pdf, PX) with the
        ' same numbers, 312 and 142. All three panes therefore start with the same splitter
        ' layout. Only the Lst pane has a Split0 entry, set to 1000.
        oB1.Append("  <Split2Txt>312</Split2Txt>" & vbCrLf)
        oB1.Append("  <Split2Pdf>312</Split2Pdf>" & vbCrLf)
        oB1.Append("  <Split2PX>312</Split2PX>" & vbCrLf)
        oB1.Append("  <Split1Txt>142</Split1Txt>" & vbCrLf)
        oB1.Append("  <Split1Pdf>142</Split1Pdf>" & vbCrLf)
        oB1.Append("  <Split1PX>142</Split1PX>" & vbCrLf)
        oB1.Append("  <Split0Lst>1000</Split0Lst>" & vbCrLf)

        'マウスが乗ったコントロールにフォーカスをセット
        oB1.Append("  <FocusOnMouse>True</FocusOnMouse>" & vbCrLf)
        'DelFilesXXX=起動時前回ファイルを削除するかどうか　True=削除、False=保留
        oB1.Append("  <DelFilesTxt>True</DelFilesTxt>" & vbCrLf)
        ' All four start-up delete flags default to True. DelFilesBackup below defaults to False,
        ' so backup files are kept while the other leftovers are cleared.
        oB1.Append("  <DelFilesPdf>True</DelFilesPdf>" & vbCrLf)
        oB1.Append("  <DelFilesLst>True</DelFilesLst>" & vbCrLf)
        oB1.Append("  <DelFilesSys>True</DelFilesSys>" & vbCrLf)
        'バックアップファイルの削除　True=削除する、False=削除しない
        oB1.Append("  <DelFilesBackup>False</DelFilesBackup>" & vbCrLf)
        '紙プリンタ名とPDFプリンター
        oB1.Append("  <PaperPrinter></PaperPrinter>" & vbCrLf)
        ' PaperPrinter is left empty, while the PDF printer gets a fixed driver name string that
        ' is written unchanged in both modes.
        oB1.Append("  <PdfPrinter>DocuCom PDF Driver</PdfPrinter>" & vbCrLf)

        '   入力、出力フォルダーDirLstIn=LstファイルInフォルダー、DirCsvOut=csvファイルOutフォルダー
        oB1.Append("  <DirLstIn></DirLstIn>" & vbCrLf)
        ' All four folder paths (DirLstIn, DirCsvOut, DirPdfOut, DirPicOut) are empty strings by
        ' default.
        oB1.Append("  <DirCsvOut></DirCsvOut>" & vbCrLf)
        'PDFファイルInフォルダー(Save the nameを指定した時に使うフォルダー名を指定）
        oB1.Append("  <DirPdfOut></DirPdfOut>" & vbCrLf)
        'PDF,JPG,GIFを出力するディレクトリを指定する
        oB1.Append("  <DirPicOut></DirPicOut>" & vbCrLf)

        '********************************
        '   コード表作成機能のフォーム設定   Add V1.36
        '********************************
        oB1.Append("  <CodeForm>" & vbCrLf)
        ' Width, Height, X and Y here sit inside CodeForm. Their names repeat the Form-level Width
        ' and Height, so they can be told apart only by their CodeForm parent, and a lookup by tag
        ' name alone would match both.
        oB1.Append("  <Width>300</Width><Height>500</Height>" & vbCrLf)
        oB1.Append("  <X>0</X><Y>0</Y>" & vbCrLf)
        oB1.Append("  </CodeForm>" & vbCrLf)
        '********************************************
        'PdfCntr=PDF画面最下部からのスクロールをして下を表示にする
        oB1.Append("  <PdfCntr>False</PdfCntr>" & vbCrLf)
        'PDF読込時に２ページ目をJpegに変換する 0=１ページだけ／1=２ページも行う
        oB1.Append("  <Pdf2Page>0</Pdf2Page>" & vbCrLf)

        '2014/06/10
        'メッセージ非表示設定
        oB1.Append("  <MsgOff>F</MsgOff>" & vbCrLf)


        '      Form設定   ****   終り *****
        oB1.Append(" </Form>" & vbCrLf)
        '**************************************************
        '  リスト情報
        '**************************************************
        oB1.Append(" <List>" & vbCrLf)
        ' List starts with no file or folder, keeps 10 automatic backups and sets CurRow to 0.
        ' HomePosition is False while HomePosition2 is 0; the comment above HomePosition2 ties the
        ' value 0 to HomePosition being True.
        oB1.Append("  <File></File>" & vbCrLf)
        oB1.Append("  <Dir></Dir>" & vbCrLf)
        '自動バックアップのファイル数
        oB1.Append("  <Backup>10</Backup>" & vbCrLf)
        'Trueは常に先頭に移動／Falseは４番5番目
        oB1.Append("  <HomePosition>False</HomePosition>" & vbCrLf)
        'HomePosition（先頭移動）がTrueの場合は0/Falseは４番５番（4か5が入る）
        oB1.Append("  <HomePosition2>0</HomePosition2>" & vbCrLf)
        oB1.Append("  <CurRow>0</CurRow>" & vbCrLf)
        '0=特許優先　1=外国特許優先
        oB1.Append("  <TakuNext>0</TakuNext>" & vbCrLf)
        '0=特許優先　1=外国特許優先　の文字列
        oB1.Append("  <PnSortMode>特許優先</PnSortMode>" & vbCrLf)
        ' Form4FocusChg and Form4BtnUpDown are written as literals in both modes; the List section
        ' has no iMode branch at all.
        oB1.Append("  <Form4FocusChg>2</Form4FocusChg>" & vbCrLf)
        '   ボタン上下ボタンを自動表示するかどうか
        oB1.Append("  <Form4BtnUpDown>False</Form4BtnUpDown>" & vbCrLf)
        oB1.Append(" </List>" & vbCrLf)
        '**************************************************
        '   テキストファイル表示(TEXTペイン)設定情報
        '**************************************************
        oB1.Append(" <Text>" & vbCrLf)
        '＜TEXTペイン＞  'バックグラウンドカラー
        If iMode = 1 Then
            ' In mode 1 the text pane background is reset to a fixed mid grey, R=G=B=192, whatever
            ' colour the RichTextBox has at the moment.
            oB1.Append("  <BackColor1>192</BackColor1>" & vbCrLf)
            oB1.Append("  <BackColor2>192</BackColor2>" & vbCrLf)
            oB1.Append("  <BackColor3>192</BackColor3>" & vbCrLf)
        Else
            ' In mode 0 the live RichTextBox1 colour is saved one channel per element. Color.R, G
            ' and B are bytes, so ToString yields decimal text from 0 to 255; a white box, for
            ' example, becomes 255, 255 and 255.
            oB1.Append("  <BackColor1>" & RichTextBox1.BackColor.R.ToString & "</BackColor1>" & vbCrLf)
            oB1.Append("  <BackColor2>" & RichTextBox1.BackColor.G.ToString & "</BackColor2>" & vbCrLf)
            oB1.Append("  <BackColor3>" & RichTextBox1.BackColor.B.ToString & "</BackColor3>" & vbCrLf)
        End If

        'フォントサイズ
        oB1.Append("  <FontSize>10</FontSize>" & vbCrLf)
        ' LineSpace, ClaimIndent and ClaimZenki default to 0 and SitaZuke to 1. FontSize above is
        ' 10.
        oB1.Append("  <LineSpace>0</LineSpace>" & vbCrLf)
        oB1.Append("  <ClaimIndent>0</ClaimIndent>" & vbCrLf)
        oB1.Append("  <ClaimZenki>0</ClaimZenki>" & vbCrLf)
        oB1.Append("  <SitaZuke>1</SitaZuke>" & vbCrLf)
        '＜ハイライト＞
        oB1.Append("  <HighLight>" & vbCrLf)
        ' The eight highlight slots Item0–Item7 and the two Erase entries start empty in both
        ' modes. Only their colours below depend on iMode.
        oB1.Append("   <Item0></Item0>" & vbCrLf)
        oB1.Append("   <Item1></Item1>" & vbCrLf)
        oB1.Append("   <Item2></Item2>" & vbCrLf)
        oB1.Append("   <Item3></Item3>" & vbCrLf)
        oB1.Append("   <Item4></Item4>" & vbCrLf)
        oB1.Append("   <Item5></Item5>" & vbCrLf)
        oB1.Append("   <Item6></Item6>" & vbCrLf)
        oB1.Append("   <Item7></Item7>" & vbCrLf)
        oB1.Append("   <Erase0></Erase0>" & vbCrLf)
        oB1.Append("   <Erase1></Erase1>" & vbCrLf)

        'ハイライト色（背景色BColor0-7、文字色FColor0-7）
        If iMode = 1 Then
            ' Mode 1 takes the highlight colours from DialogKeyWord.Def_BColor and Def_FColor at
            ' indices 0–7, so both arrays must hold at least eight entries. Each colour becomes a
            ' BColorN or FColorN element with nested R, G and B children.
            oB1.Append("   <BColor0><R>" & DialogKeyWord.Def_BColor(0).R.ToString & "</R><G>" & DialogKeyWord.Def_BColor(0).G.ToString & "</G><B>" & DialogKeyWord.Def_BColor(0).B.ToString & "</B></BColor0>" & vbCrLf)
            oB1.Append("   <BColor1><R>" & DialogKeyWord.Def_BColor(1).R.ToString & "</R><G>" & DialogKeyWord.Def_BColor(1).G.ToString & "</G><B>" & DialogKeyWord.Def_BColor(1).B.ToString & "</B></BColor1>" & vbCrLf)
            oB1.Append("   <BColor2><R>" & DialogKeyWord.Def_BColor(2).R.ToString & "</R><G>" & DialogKeyWord.Def_BColor(2).G.ToString & "</G><B>" & DialogKeyWord.Def_BColor(2).B.ToString & "</B></BColor2>" & vbCrLf)
            oB1.Append("   <BColor3><R>" & DialogKeyWord.Def_BColor(3).R.ToString & "</R><G>" & DialogKeyWord.Def_BColor(3).G.ToString & "</G><B>" & DialogKeyWord.Def_BColor(3).B.ToString & "</B></BColor3>" & vbCrLf)
            oB1.Append("   <BColor4><R>" & DialogKeyWord.Def_BColor(4).R.ToString & "</R><G>" & DialogKeyWord.Def_BColor(4).G.ToString & "</G><B>" & DialogKeyWord.Def_BColor(4).B.ToString & "</B></BColor4>" & vbCrLf)
            oB1.Append("   <BColor5><R>" & DialogKeyWord.Def_BColor(5).R.ToString & "</R><G>" & DialogKeyWord.Def_BColor(5).G.ToString & "</G><B>" & DialogKeyWord.Def_BColor(5).B.ToString & "</B></BColor5>" & vbCrLf)
            oB1.Append("   <BColor6><R>" & DialogKeyWord.Def_BColor(6).R.ToString & "</R><G>" & DialogKeyWord.Def_BColor(6).G.ToString & "</G><B>" & DialogKeyWord.Def_BColor(6).B.ToString & "</B></BColor6>" & vbCrLf)
            oB1.Append("   <BColor7><R>" & DialogKeyWord.Def_BColor(7).R.ToString & "</R><G>" & DialogKeyWord.Def_BColor(7).G.ToString & "</G><B>" & DialogKeyWord.Def_BColor(7).B.ToString & "</B></BColor7>" & vbCrLf)
            oB1.Append("   <FColor0><R>" & DialogKeyWord.Def_FColor(0).R.ToString & "</R><G>" & DialogKeyWord.Def_FColor(0).G.ToString & "</G><B>" & DialogKeyWord.Def_FColor(0).B.ToString & "</B></FColor0>" & vbCrLf)
            oB1.Append("   <FColor1><R>" & DialogKeyWord.Def_FColor(1).R.ToString & "</R><G>" & DialogKeyWord.Def_FColor(1).G.ToString & "</G><B>" & DialogKeyWord.Def_FColor(1).B.ToString & "</B></FColor1>" & vbCrLf)
            oB1.Append("   <FColor2><R>" & DialogKeyWord.Def_FColor(2).R.ToString & "</R><G>" & DialogKeyWord.Def_FColor(2).G.ToString & "</G><B>" & DialogKeyWord.Def_FColor(2).B.ToString & "</B></FColor2>" & vbCrLf)
            oB1.Append("   <FColor3><R>" & DialogKeyWord.Def_FColor(3).R.ToString & "</R><G>" & DialogKeyWord.Def_FColor(3).G.ToString & "</G><B>" & DialogKeyWord.Def_FColor(3).B.ToString & "</B></FColor3>" & vbCrLf)
            oB1.Append("   <FColor4><R>" & DialogKeyWord.Def_FColor(4).R.ToString & "</R><G>" & DialogKeyWord.Def_FColor(4).G.ToString & "</G><B>" & DialogKeyWord.Def_FColor(4).B.ToString & "</B></FColor4>" & vbCrLf)
            oB1.Append("   <FColor5><R>" & DialogKeyWord.Def_FColor(5).R.ToString & "</R><G>" & DialogKeyWord.Def_FColor(5).G.ToString & "</G><B>" & DialogKeyWord.Def_FColor(5).B.ToString & "</B></FColor5>" & vbCrLf)
            oB1.Append("   <FColor6><R>" & DialogKeyWord.Def_FColor(6).R.ToString & "</R><G>" & DialogKeyWord.Def_FColor(6).G.ToString & "</G><B>" & DialogKeyWord.Def_FColor(6).B.ToString & "</B></FColor6>" & vbCrLf)
            oB1.Append("   <FColor7><R>" & DialogKeyWord.Def_FColor(7).R.ToString & "</R><G>" & DialogKeyWord.Def_FColor(7).G.ToString & "</G><B>" & DialogKeyWord.Def_FColor(7).B.ToString & "</B></FColor7>" & vbCrLf)
        Else
            ' Mode 0 writes the same eight-by-two layout from the current sTxtKW_BColor and
            ' sTxtKW_FColor arrays. Element names and order match the mode 1 branch exactly, so a
            ' document built in either mode has the same shape.
            oB1.Append("   <BColor0><R>" & sTxtKW_BColor(0).R.ToString & "</R><G>" & sTxtKW_BColor(0).G.ToString & "</G><B>" & sTxtKW_BColor(0).B.ToString & "</B></BColor0>" & vbCrLf)
            oB1.Append("   <BColor1><R>" & sTxtKW_BColor(1).R.ToString & "</R><G>" & sTxtKW_BColor(1).G.ToString & "</G><B>" & sTxtKW_BColor(1).B.ToString & "</B></BColor1>" & vbCrLf)
            oB1.Append("   <BColor2><R>" & sTxtKW_BColor(2).R.ToString & "</R><G>" & sTxtKW_BColor(2).G.ToString & "</G><B>" & sTxtKW_BColor(2).B.ToString & "</B></BColor2>" & vbCrLf)
            oB1.Append("   <BColor3><R>" & sTxtKW_BColor(3).R.ToString & "</R><G>" & sTxtKW_BColor(3).G.ToString & "</G><B>" & sTxtKW_BColor(3).B.ToString & "</B></BColor3>" & vbCrLf)
            oB1.Append("   <BColor4><R>" & sTxtKW_BColor(4).R.ToString & "</R><G>" & sTxtKW_BColor(4).G.ToString & "</G><B>" & sTxtKW_BColor(4).B.ToString & "</B></BColor4>" & vbCrLf)
            oB1.Append("   <BColor5><R>" & sTxtKW_BColor(5).R.ToString & "</R><G>" & sTxtKW_BColor(5).G.ToString & "</G><B>" & sTxtKW_BColor(5).B.ToString & "</B></BColor5>" & vbCrLf)
            oB1.Append("   <BColor6><R>" & sTxtKW_BColor(6).R.ToString & "</R><G>" & sTxtKW_BColor(6).G.ToString & "</G><B>" & sTxtKW_BColor(6).B.ToString & "</B></BColor6>" & vbCrLf)
            oB1.Append("   <BColor7><R>" & sTxtKW_BColor(7).R.ToString & "</R><G>" & sTxtKW_BColor(7).G.ToString & "</G><B>" & sTxtKW_BColor(7).B.ToString & "</B></BColor7>" & vbCrLf)
            oB1.Append("   <FColor0><R>" & sTxtKW_FColor(0).R.ToString & "</R><G>" & sTxtKW_FColor(0).G.ToString & "</G><B>" & sTxtKW_FColor(0).B.ToString & "</B></FColor0>" & vbCrLf)
            oB1.Append("   <FColor1><R>" & sTxtKW_FColor(1).R.ToString & "</R><G>" & sTxtKW_FColor(1).G.ToString & "</G><B>" & sTxtKW_FColor(1).B.ToString & "</B></FColor1>" & vbCrLf)
            oB1.Append("   <FColor2><R>" & sTxtKW_FColor(2).R.ToString & "</R><G>" & sTxtKW_FColor(2).G.ToString & "</G><B>" & sTxtKW_FColor(2).B.ToString & "</B></FColor2>" & vbCrLf)
            oB1.Append("   <FColor3><R>" & sTxtKW_FColor(3).R.ToString & "</R><G>" & sTxtKW_FColor(3).G.ToString & "</G><B>" & sTxtKW_FColor(3).B.ToString & "</B></FColor3>" & vbCrLf)
            oB1.Append("   <FColor4><R>" & sTxtKW_FColor(4).R.ToString & "</R><G>" & sTxtKW_FColor(4).G.ToString & "</G><B>" & sTxtKW_FColor(4).B.ToString & "</B></FColor4>" & vbCrLf)
            oB1.Append("   <FColor5><R>" & sTxtKW_FColor(5).R.ToString & "</R><G>" & sTxtKW_FColor(5).G.ToString & "</G><B>" & sTxtKW_FColor(5).B.ToString & "</B></FColor5>" & vbCrLf)
            oB1.Append("   <FColor6><R>" & sTxtKW_FColor(6).R.ToString & "</R><G>" & sTxtKW_FColor(6).G.ToString & "</G><B>" & sTxtKW_FColor(6).B.ToString & "</B></FColor6>" & vbCrLf)
            oB1.Append("   <FColor7><R>" & sTxtKW_FColor(7).R.ToString & "</R><G>" & sTxtKW_FColor(7).G.ToString & "</G><B>" & sTxtKW_FColor(7).B.ToString & "</B></FColor7>" & vbCrLf)
        End If
        ' Method, LimitN and LimitF come after the colour branch, so they are written in both
        ' modes and close the HighLight element.
        oB1.Append("   <Method>1</Method>" & vbCrLf)
        oB1.Append("   <LimitN>1000</LimitN>" & vbCrLf)
        oB1.Append("   <LimitF>1000</LimitF>" & vbCrLf)
        oB1.Append("  </HighLight>" & vbCrLf)
        oB1.Append("  <DbSrv>1</DbSrv>" & vbCrLf)
        '＜TEXTペイン＞  インサートカーソルの自動移動
        oB1.Append("  <CurAuto>0</CurAuto>" & vbCrLf)
        ' TipDsp and the four TipSplit switches (Bracket, Colon, Semicolon, Hyphen) all default to
        ' 0.
        oB1.Append("  <TipDsp>0</TipDsp>" & vbCrLf)
        '  （＝括弧・コロン・セミコロン・ハイフン別）
        oB1.Append("  <TipSplit>" & vbCrLf)
        oB1.Append("      <Bracket>0</Bracket>" & vbCrLf)
        oB1.Append("      <Colon>0</Colon>" & vbCrLf)
        oB1.Append("      <Semicolon>0</Semicolon>" & vbCrLf)
        oB1.Append("      <Hyphen>0</Hyphen>" & vbCrLf)
        oB1.Append("  </TipSplit>" & vbCrLf)
        oB1.Append("  <Marking>" & vbCrLf)
        ' Both branches append the closing Marking tag themselves. A branch that adds or drops a
        ' colour has to keep that tag, or the document is no longer well-formed.
        If iMode = 1 Then
            oB1.Append("   <Color0>" & vbCrLf)
            ' Mode 1 reads Form7Marker.Def_MarkColor at indices 0–2, and mode 0 reads
            ' oMarkerPenColor at the same indices, so each source needs at least three colours.
            ' Unlike the highlight colours, each channel here is on its own line.
            oB1.Append("    <R>" & Form7Marker.Def_MarkColor(0).R.ToString & "</R>" & vbCrLf)
            oB1.Append("    <G>" & Form7Marker.Def_MarkColor(0).G.ToString & "</G>" & vbCrLf)
            oB1.Append("    <B>" & Form7Marker.Def_MarkColor(0).B.ToString & "</B>" & vbCrLf)
            oB1.Append("   </Color0>" & vbCrLf)
            oB1.Append("   <Color1>" & vbCrLf)
            oB1.Append("    <R>" & Form7Marker.Def_MarkColor(1).R.ToString & "</R>" & vbCrLf)
            oB1.Append("    <G>" & Form7Marker.Def_MarkColor(1).G.ToString & "</G>" & vbCrLf)
            oB1.Append("    <B>" & Form7Marker.Def_MarkColor(1).B.ToString & "</B>" & vbCrLf)
            oB1.Append("   </Color1>" & vbCrLf)
            oB1.Append("   <Color2>" & vbCrLf)
            oB1.Append("    <R>" & Form7Marker.Def_MarkColor(2).R.ToString & "</R>" & vbCrLf)
            oB1.Append("    <G>" & Form7Marker.Def_MarkColor(2).G.ToString & "</G>" & vbCrLf)
            oB1.Append("    <B>" & Form7Marker.Def_MarkColor(2).B.ToString & "</B>" & vbCrLf)
            oB1.Append("   </Color2>" & vbCrLf)
            oB1.Append("  </Marking>" & vbCrLf)
        Else
            oB1.Append("   <Color0>" & vbCrLf)
            ' A marker pen colour of pure yellow, for example, is written as R 255, G 255, B 0
            ' inside Color0.
            oB1.Append("    <R>" & oMarkerPenColor(0).R.ToString & "</R>" & vbCrLf)
            oB1.Append("    <G>" & oMarkerPenColor(0).G.ToString & "</G>" & vbCrLf)
            oB1.Append("    <B>" & oMarkerPenColor(0).B.ToString & "</B>" & vbCrLf)
            oB1.Append("   </Color0>" & vbCrLf)
            oB1.Append("   <Color1>" & vbCrLf)
            oB1.Append("    <R>" & oMarkerPenColor(1).R.ToString & "</R>" & vbCrLf)
            oB1.Append("    <G>" & oMarkerPenColor(1).G.ToString & "</G>" & vbCrLf)
            oB1.Append("    <B>" & oMarkerPenColor(1).B.ToString & "</B>" & vbCrLf)
            oB1.Append("   </Color1>" & vbCrLf)
            oB1.Append("   <Color2>" & vbCrLf)
            oB1.Append("    <R>" & oMarkerPenColor(2).R.ToString & "</R>" & vbCrLf)
            oB1.Append("    <G>" & oMarkerPenColor(2).G.ToString & "</G>" & vbCrLf)
            oB1.Append("    <B>" & oMarkerPenColor(2).B.ToString & "</B>" & vbCrLf)
            oB1.Append("   </Color2>" & vbCrLf)
            oB1.Append("  </Marking>" & vbCrLf)
        End If

        '   テキスト領域でのホイールクリックによるメニュー表示機能設定
        oB1.Append("  <TMenu>" & vbCrLf)
        ' The wheel-click menu flags use the letters T and F instead of the True/False words used
        ' in Form. Seven items default to T; EJGoo, EJAlk, PDFTXT and AllCopy default to F. MsgOff
        ' and FilterHLight also use this letter style, so any new flag should follow the spelling
        ' of its neighbours.
        oB1.Append("    <Copy>T</Copy>" & vbCrLf)
        oB1.Append("    <HiLight>T</HiLight>" & vbCrLf)
        oB1.Append("    <Marking>T</Marking>" & vbCrLf)
        oB1.Append("    <Jump>T</Jump>" & vbCrLf)
        oB1.Append("    <NetSrh>T</NetSrh>" & vbCrLf)
        oB1.Append("    <TFind>T</TFind>" & vbCrLf)
        oB1.Append("    <PFind>T</PFind>" & vbCrLf)
        oB1.Append("    <EJGoo>F</EJGoo>" & vbCrLf)
        oB1.Append("    <EJAlk>F</EJAlk>" & vbCrLf)
        oB1.Append("    <PDFTXT>F</PDFTXT>" & vbCrLf)
        oB1.Append("    <AllCopy>F</AllCopy>" & vbCrLf)
        oB1.Append("  </TMenu>" & vbCrLf)

        'テキスト全体をフィルターを利用してHiLightする機能
        oB1.Append("  <FilterHLight>T</FilterHLight>" & vbCrLf)

        '<TEXT> 設定終り
        oB1.Append(" </Text>" & vbCrLf)
        '****************************************
        '   PICTUREタグ内
        '****************************************
        oB1.Append(" <Picture>" & vbCrLf)
        ' Picture mixes value styles: MakeGifDl, ThumQuality and WideSize are integers, ThumSize
        ' is the decimal text 1.0, ChangeMDblClick is a True/False word and PagePicCount is
        ' Japanese text. All of them are identical in both modes.
        oB1.Append("  <MakeGifDl>1</MakeGifDl>" & vbCrLf)
        oB1.Append("  <ThumQuality>0</ThumQuality>" & vbCrLf)
        'サムネールの大きさ
        oB1.Append("  <ThumSize>1.0</ThumSize>" & vbCrLf)
        oB1.Append("  <WideSize>2</WideSize>" & vbCrLf)
        oB1.Append("  <ChangeMDblClick>False</ChangeMDblClick>" & vbCrLf)
        oB1.Append("  <PagePicCount>オート</PagePicCount>" & vbCrLf)

        '******************************
        '  PICTURE領域終り
        '******************************
        oB1.Append(" </Picture>" & vbCrLf)
        '******************************
        '   終り
        '******************************
        oB1.Append("</GAZ>" & vbCrLf)
        ' The whole built text is returned through the function name, ending with the closing GAZ
        ' tag and a final vbCrLf. Nothing is saved, so the caller decides whether to write or
        ' parse it.
        fSet_SetupDefaultData = oB1.ToString

    End Function
End Class
