''' <summary>
''' Builds a readable summary of a filter group from filter records saved in _GroupsTemp.xml under
''' Form1.sGazDirSys. subGetGroupInfo reads the group string two characters at a time, a filter name
''' followed by a flag, and passes each name to xmlHistory_Get_FromFilterName. That method fills the
''' caller's arrays, which are reused for every name. The summary is then built from the filled area
''' and word slots.
''' </summary>
Public Class Form5Filter
    ''' <summary>
    ''' When a record matches aName, aGrp(0) takes aId, aGrp(1) and aGrp(2) take the mode-1 and
    ''' mode-2 text, and slots 0 to 4 take the area, word and taboo nodes. When no record matches or
    ''' the file is absent, every slot and aName are blanked instead.
    ''' </summary>
    Sub xmlHistory_Get_FromFilterName(ByRef aArea() As String, ByRef aWord() As String, ByRef aTaboo() As String, ByRef aGrp() As String, ByRef aId As String, ByRef aName As String)
        '制約
        If aArea.Count < 5 Or aWord.Count < 5 Or aGrp.Count < 3 Then
            MsgBox("エラーがあります:設定値", MsgBoxStyle.Critical Or MsgBoxStyle.MsgBoxSetForeground)
            Exit Sub
        End If

        '結果検索　対象：履歴
        Dim x As String = aGrp(1), y As String = aGrp(2)
        Dim xmlD As New Xml.XmlDocument
        Dim fr As Xml.XmlElement = Nothing

        If IO.File.Exists(Form1.sGazDirSys & "_GroupsTemp.xml") Then
            xmlD.Load(Form1.sGazDirSys & "_GroupsTemp.xml")
            fr = xmlD.SelectSingleNode("form5/record[@name=""" & aName & """]")
        End If

        If Not fr Is Nothing Then
            aGrp(0) = aId
            Dim xelm As Xml.XmlElement = xmlD.SelectSingleNode("form5/record[@name=""" & aName & """]/result/mode-1")
            aGrp(1) = xelm.InnerText
            xelm = xmlD.SelectSingleNode("form5/record[@name=""" & aName & """]/result/mode-2")
            aGrp(2) = xelm.InnerText
            ''area, word, taboo
            Dim F1 = xmlD.SelectNodes("form5/record[@name=""" & aName & """]/search/area")
            Dim f2 = xmlD.SelectNodes("form5/record[@name=""" & aName & """]/search/word")
            Dim f3 = xmlD.SelectNodes("form5/record[@name=""" & aName & """]/search/taboo")
            ' This loop expects at least five area, word and taboo nodes in the record.
            For i As Integer = 0 To 4
                aArea(i) = F1(i).InnerText
                aWord(i) = f2(i).InnerText
                aTaboo(i) = f3(i).InnerText
            Next
            aName = fr.GetAttribute("name")
        Else
            For i As Integer = 0 To 4
                aArea(i) = ""
                aWord(i) = ""
                aTaboo(i) = ""
            Next
            For i As Integer = 0 To 2
                aGrp(i) = ""
            Next
            aName = ""
        End If

    End Sub


    Sub subGetGroupInfo(ByVal aGrp As String, ByRef aInfo As String)
        ' Bounds of 5 and 3 give six and four elements, which pass the size check in
        ' xmlHistory_Get_FromFilterName.
        Dim aArea(5), aTaboo(5), aWord(5), Row(3) As String, aID As String = "", aName As String = ""

        If aGrp = "" Then
            aInfo = "(情報はありません)"
        Else
            aInfo = "<フィルタ情報>" & vbNewLine

            Dim c = Microsoft.VisualBasic.Len(aGrp)

            ' For example, "AoBx" has length 4, so i runs from 0 to 1, reading names A and B with
            ' flags o and x.
            For i As Integer = 0 To (c / 2) - 1
                Dim p1, p2 As String
                aName = Mid(aGrp, 1 + i * 2, 1)
                xmlHistory_Get_FromFilterName(aArea, aWord, aTaboo, Row, aID, aName)
                p2 = ""
                For pp As Integer = 0 To 4
                    ' Only slots whose area and word are both filled appear in the text, and taboo
                    ' is never shown.
                    If Not aArea(pp) = "" And Not aWord(pp) = "" Then
                        p2 = p2 & "(" & aWord(pp) & ")/" & aArea(pp) & " AND"
                    End If
                Next

                ' If no slot is usable, the method exits and aInfo keeps only the lines built so
                ' far.
                If p2 = "" Then
                    MsgBox("フィルタ履歴データ取得失敗しました", MsgBoxStyle.Critical Or MsgBoxStyle.MsgBoxSetForeground)
                    Exit Sub
                End If
                If Mid(aGrp, 2 + i * 2, 1) = "o" Then
                    p1 = "○"
                Else
                    p1 = "×"
                End If

                ' This strips the trailing four-character " AND", so "(w)/a AND" becomes "(w)/a".
                aInfo = aInfo & "フィルタ[" & aName & "] " & p1 & "  " & Mid(p2, 1, Microsoft.VisualBasic.Len(p2) - Microsoft.VisualBasic.Len(" AND")) & vbNewLine
            Next
        End If

    End Sub
End Class
