' Reads gazette text for one grid row and prepares the area choices and grouping lines used when
' filtering. subTxtFilter_ReadText takes the format from cell 3 and the file base name from cell
' 2, and stores them in the shared fields sCurTxtSort and sCurTxtFile. It then loads an EUC-JP txt
' file with SDO block markers, an EUC-JP xml file, or a UTF-8 gxml file, and joins the sections
' that the scope selects. All non-empty results then have their tags stripped, CRLF turned into
' LF, and outer spaces trimmed. subTxtGrp_DelGrp compacts sTxtGrpName in place, and
' subTxtGrp_GetArea builds the area list from fixed entries plus grid columns.
Option Strict Off
Option Explicit On
Imports VB = Microsoft.VisualBasic
Imports System
Imports System.IO
Imports System.Text.RegularExpressions
Imports System.Text
Imports System.Xml

Partial Public Class Form1
  Inherits System.Windows.Forms.Form
  ''' <summary>
  ''' Compacted in place by subTxtGrp_DelGrp, so its length can shrink between calls.
  ''' </summary>
  Public sTxtGrpName() As String 'TXTグルーピングファイルの各行


  ''' <summary>
  ''' Keeps only lines that don't contain aGrp anywhere, so partial matches are dropped too; e.g.
  ''' {"A1","B","A2"} with "A" becomes {"B"}. j counts kept lines, and kept lines are copied forward
  ''' over removed ones.
  ''' </summary>
  Sub subTxtGrp_DelGrp(ByRef aGrp As String) 'add130119
    Dim i As Integer
    Dim j As Integer
    j = 0
    For i = 0 To sTxtGrpName.Count - 1
      If InStr(sTxtGrpName(i), aGrp) = 0 Then 'Grp名が含まれなければ採用
        sTxtGrpName(j) = sTxtGrpName(i)
        j = j + 1
      End If
    Next
    ' When no line is kept, j-1 is -1 and the array becomes zero-length rather than Nothing.
    ReDim Preserve sTxtGrpName(j - 1)
  End Sub

  'ret.aArea()   チェックスクリーニングエリア選択コンボボックスの選択肢
  Sub subTxtGrp_GetArea(ByRef aArea() As String) 'add130119 add130308
    Dim i As Integer
    Dim str As String
    ReDim aArea(3)
    aArea(0) = "全文"
    aArea(1) = "クレーム・要約"
    aArea(2) = "発明の名称"
    aArea(3) = "出願人"
    If DataGridView1.Columns.Count > LIST_BASECOL Then
      For i = 0 To (DataGridView1.Columns.Count - LIST_BASECOL - 1)
        str = DataGridView1.Columns.Item(LIST_BASECOL + i).Name
        If str <> "メモ" Then
          If str <> "要否" Then
            ' The nested Ifs work as an OR: a column is skipped only when it is neither メモ nor 要否
            ' and starts with neither チェック nor コード.
            If Mid(str, 1, Len("チェック")) <> "チェック" Then
              If Mid(str, 1, Len("コード")) <> "コード" Then Continue For
            End If
          End If
        End If
        ' The old Count becomes the new upper bound, so Count-1 after the ReDim is the fresh slot.
        ReDim Preserve aArea(aArea.Count)
        aArea(aArea.Count - 1) = str
      Next
    End If
  End Sub


  'リスト上アクティブコメントの種類に応じたテキストデータを返す
  'arg.iArgCol      処理対象のリスト行
  'arg.iArgRange    テキフィを検索する範囲(全文/要約/クレーム/...)

  'ret              引数(instr)から検出したテキスト
  Public Function subTxtFilter_ReadText(ByVal iArgCol As Integer, ByVal iArgRange As I_SCOPE) As String
    '===========================================================
    Dim sLog As String
    ' Stays "" for a missing file, an unknown format or an unlisted scope; the final cleanup runs
    ' only when it is non-empty.
    Dim sText As String

    Dim sg As XmlDocument
    Dim ListNode As XmlNode

    '============================================================
    Dim node As XmlElement
    '============================================================
    sLog = ""
    '============================================================

    sCurTxtSort = CStr(DataGridView1.Rows(iArgCol).Cells(3).Value)


    '公報TXTの場合
    sText = ""
    sg = New XmlDocument()
    ' Without a resolver, LoadXml in both XML branches does not fetch external DTDs or entities.
    sg.XmlResolver = Nothing

    ' Holds the path without extension; each branch appends its own extension. The field keeps its
    ' value after the call returns.
    sCurTxtFile = sGazDirTxt & DataGridView1.Rows(iArgCol).Cells(2).Value

    'TXTの場合

    If sCurTxtSort = "txt" Then

      If IO.File.Exists(sCurTxtFile & "." & sCurTxtSort) = True Then
        Dim curStrm As IO.StreamReader
        Dim curString As String

        ' txt and xml are read as EUC-JP, gxml (below) as UTF-8.
        curStrm = New IO.StreamReader(sCurTxtFile & "." & sCurTxtSort, System.Text.Encoding.GetEncoding("EUC-JP"))
        '全文読み込み()
        curString = curStrm.ReadToEnd


        'ret.sText      読み込んだデータ(要約/クレーム/...)
        '============================================================
        'add130124

        curStrm.Close()

        ' Sections are joined with one space; for the full-text scope the order is EDJ, DRJ, DEJ,
        ' ABJ, CLJ, and the bibliographic BIJ block is not included.
        If iArgRange = I_SCOPE.NON Then
          '全文読込
          sText = fc_GetInnerString(curString, "<SDO EDJ>", "</SDO>") & " " _
                & fc_GetInnerString(curString, "<SDO DRJ>", "</SDO>") & " " _
                & fc_GetInnerString(curString, "<SDO DEJ>", "</SDO>") & " "
          sText = sText _
                & fc_GetInnerString(curString, "<SDO ABJ>", "</SDO>") & " " _
                & fc_GetInnerString(curString, "<SDO CLJ>", "</SDO>")

        ElseIf iArgRange = I_SCOPE.書誌 Then
          sText = fc_GetInnerString(curString, "<SDO BIJ>", "</SDO>")
        ElseIf iArgRange = I_SCOPE.要約 Then
          ' The 要約 scope means abstract followed by claims, not the abstract alone.
          sText = fc_GetInnerString(curString, "<SDO ABJ>", "</SDO>") & " " _
                & fc_GetInnerString(curString, "<SDO CLJ>", "</SDO>")
        ElseIf iArgRange = I_SCOPE.テスト要約フィルタ Then
          sText = fc_GetInnerString(curString, "<SDO ABJ>", "</SDO>")
        ElseIf iArgRange = I_SCOPE.テスト請求項フィルタ Then
          sText = fc_GetInnerString(curString, "<SDO CLJ>", "</SDO>")
        Else
          ' Scope values not handled here return no text.
          sText = ""
        End If

        'add130124 ↑

        '============================================================
      Else
        sLog = sLog & "ファイルが消えている:" & sCurTxtFile & "." & sCurTxtSort & vbCrLf
        ' "---" lets later readers of sCurTxtSort tell that the row's file was missing.
        sCurTxtSort = "---"
        sText = ""
      End If


      'XMLの場合

    ElseIf sCurTxtSort = "xml" Then

      If IO.File.Exists(sCurTxtFile & "." & sCurTxtSort) = True Then


        Dim curStrm As IO.StreamReader

        curStrm = New IO.StreamReader(sCurTxtFile & "." & sCurTxtSort, System.Text.Encoding.GetEncoding("EUC-JP"))
        '全文読み込み()
        sText = curStrm.ReadToEnd

        'ret.sText      読み込んだデータ(要約/クレーム/...)
        '============================================================
        curStrm.Close()

        ' The raw text passes through subTxt_XmlDel first, so LoadXml parses its output.
        Call subTxt_XmlDel(sText)

        sg.LoadXml(sText)
        ListNode = sg.SelectSingleNode("/jp-official-gazette")

        ' With a different root element, sText is never reset and still holds the whole file,
        ' which is then tag-stripped and returned.
        If ListNode Is Nothing Then
          MsgBox("指定外形式のXMLファイルです。" & vbCrLf & "関連ファイル(xml,tifなど)を一旦削除しリスト再更新してください", MsgBoxStyle.Exclamation + MsgBoxStyle.MsgBoxSetForeground)

        ElseIf iArgRange = I_SCOPE.NON Then
          '全文
          sText = ""
          ' Order is description, drawings, claims, abstract; a missing description leaves a
          ' leading space, which Trim removes at the end.
          ListNode = sg.SelectSingleNode("/jp-official-gazette/description")
          If ListNode IsNot Nothing Then
            sText = ListNode.InnerText
          End If

          ListNode = sg.SelectSingleNode("/jp-official-gazette/drawings")
          If ListNode IsNot Nothing Then
            sText = sText & " " & ListNode.InnerText
          End If

          ListNode = sg.SelectSingleNode("/jp-official-gazette/claims")
          If ListNode IsNot Nothing Then
            sText = sText & " " & ListNode.InnerText
          End If
          ListNode = sg.SelectSingleNode("/jp-official-gazette/abstract")
          If ListNode IsNot Nothing Then
            sText = sText & " " & ListNode.InnerText
          End If

        ElseIf iArgRange = I_SCOPE.書誌 Then
          '書誌
          sText = ""
          ListNode = sg.SelectSingleNode("/jp-official-gazette/bibliographic-data")
          If ListNode IsNot Nothing Then
            sText = sText & " " & ListNode.InnerText
          End If

        ElseIf iArgRange = I_SCOPE.要約 Then
          '要約+クレーム
          sText = ""
          ' Here claims come before abstract, the reverse of the txt branch.
          ListNode = sg.SelectSingleNode("/jp-official-gazette/claims")
          If ListNode IsNot Nothing Then
            sText = sText & " " & ListNode.InnerText
          End If
          ListNode = sg.SelectSingleNode("/jp-official-gazette/abstract")
          If ListNode IsNot Nothing Then
            sText = sText & " " & ListNode.InnerText
          End If

        ElseIf iArgRange = I_SCOPE.テスト要約フィルタ Then
          '要約
          sText = ""
          ListNode = sg.SelectSingleNode("/jp-official-gazette/abstract")
          If ListNode IsNot Nothing Then
            sText = sText & " " & ListNode.InnerText
          End If

        ElseIf iArgRange = I_SCOPE.テスト請求項フィルタ Then
          'クレーム
          sText = ""

          ListNode = sg.SelectSingleNode("/jp-official-gazette/claims")
          If ListNode IsNot Nothing Then
            sText = sText & " " & ListNode.InnerText
          End If

        Else
          sText = ""
        End If

      Else
        sLog = sLog & "ファイルが消えている:" & sCurTxtFile & "." & sCurTxtSort & vbCrLf
        sCurTxtSort = "---"
        sText = ""
      End If


    ElseIf sCurTxtSort = "px_All" Or sCurTxtSort = "px_Xml" Then
      ' 特許XML 作成2015/09/12………………………………………………………………………………
      If IO.File.Exists(sCurTxtFile & ".gxml") = True Then

        Dim curStrm As IO.StreamReader

        ' Both px_All and px_Xml read the .gxml file, decoded as UTF-8.
        curStrm = New IO.StreamReader(sCurTxtFile & ".gxml", System.Text.Encoding.GetEncoding("UTF-8"))
        sText = curStrm.ReadToEnd


        curStrm.Close()

        sg.LoadXml(sText)

        '✼ 全ての該当ノードを取得：SelectNodesメソッド
        '✼ 多分2件以上ある場合にのみ使用する



        If iArgRange = I_SCOPE.NON Then
          '全文
          sText = ""
          ' No root check is made in this branch; absent nodes simply leave the text empty.
          ListNode = sg.SelectSingleNode("/JalnoRel-gazette/本文")
          If ListNode IsNot Nothing Then
            sText = ListNode.InnerText
          End If

        ElseIf iArgRange = I_SCOPE.書誌 Then
          '書誌
          sText = ""
          ListNode = sg.SelectSingleNode("/JalnoRel-gazette/書誌")
          If ListNode IsNot Nothing Then
            sText = ListNode.InnerText
          End If

        ElseIf iArgRange = I_SCOPE.要約 Then
          '要約+クレーム
          sText = ""                                    '✼

          ' The claim count is stored in the shared iTxtPat_ClaimCount. iArgCol is ByVal and
          ' already used, so it is reused as the loop counter.
          iTxtPat_ClaimCount = sg.SelectNodes("/JalnoRel-gazette/本文/請求項").Count
          For iArgCol = 0 To iTxtPat_ClaimCount - 1 Step 1
            ' XPath positions start at 1, hence +1; e.g. three claims give 請求項[1] through 請求項[3],
            ' joined with full-width spaces. InnerXml keeps inner markup, which the regex removes
            ' later.
            node = CType(sg.SelectSingleNode("/JalnoRel-gazette/本文/請求項" & "[" & iArgCol + 1 & "]"), XmlElement)
            sText = sText & "　" & node.InnerXml

          Next

          ' The abstract is appended after every claim.
          ListNode = sg.SelectSingleNode("/JalnoRel-gazette/本文/要約")
          If ListNode IsNot Nothing Then
            sText = sText & "　" & ListNode.InnerText
          End If

        ElseIf iArgRange = I_SCOPE.テスト請求項フィルタ Then
          'クレーム
          sText = ""

          iTxtPat_ClaimCount = sg.SelectNodes("/JalnoRel-gazette/本文/請求項").Count
          ' Same claim loop as the 要約 scope, without the abstract.
          For iArgCol = 0 To iTxtPat_ClaimCount - 1 Step 1
            node = CType(sg.SelectSingleNode("/JalnoRel-gazette/本文/請求項" & "[" & iArgCol + 1 & "]"), XmlElement)
            sText = sText & "　" & node.InnerXml
          Next

        ElseIf iArgRange = I_SCOPE.テスト要約フィルタ Then
          '要約
          sText = ""

          ' Only the abstract; its text gets a leading full-width space from the join.
          ListNode = sg.SelectSingleNode("/JalnoRel-gazette/本文/要約")
          If ListNode IsNot Nothing Then
            sText = sText & "　" & ListNode.InnerText
          End If

        Else
          sText = ""
        End If

      Else
        sLog = sLog & "ファイルが消えている:" & sCurTxtFile & ".gxml" & vbCrLf
        sCurTxtSort = "---"
        sText = ""
      End If

    Else
      ' Any other format value, including an empty cell, yields "".
      sText = ""
    End If

    '---------------------------------------------------------------
    If sText <> "" Then
      '正規表現を使用し <****> タグを消す
      sText = Regex.Replace(sText, "<[^<>]*>", "")

      '復帰改行を    改行
      sText = Replace(sText, vbCrLf, vbLf)

      ' The regex drops any <...> that has no nested brackets; e.g. "<b>請求項</b>1" becomes "請求項1".
      ' Trim then removes the leading space separators left by the joins.
      sText = Trim(sText)
    End If

    Return (sText)
  End Function

End Class
