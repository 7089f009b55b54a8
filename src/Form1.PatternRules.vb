' Loads a Shift_JIS rule file of comma-separated conversion rules into the shared sLine array,
' checks each kept line with ChkPattern, and converts an input string with the first rule that
' matches it. SetPatternData keeps every non-blank, non-comment line. SetSelectPatternData keeps
' only the lines under a "[name]" header equal to aDb, or every line when aDb is empty. Both
' loaders skip reloading when sFilePattern and sFileDbType show the same file and selection are
' already loaded. ChangeName_PJ reads sLine, so one of the loaders has to run before it.
Imports System
Imports System.IO
Imports System.IO.File
Imports System.Text
Imports Microsoft.Win32
Imports System.Runtime.InteropServices
Imports System.Xml

Partial Public Class Form1
    Inherits System.Windows.Forms.Form

#Region "定数定義"

    ''' <summary>
    ''' Rule lines kept by the last load, shared with ChangeName_PJ; after a load it holds exactly
    ''' the kept lines, and it becomes an empty array (UBound -1) when the file is missing.
    ''' </summary>
    Private sLine() As String

    ''' <summary>
    ''' Caps the kept lines: the loaders allocate indexes 0..3000 and stop reading once 3000 lines
    ''' have been kept.
    ''' </summary>
    Private Const C_MAX_PTN As Integer = 3000

#End Region


    ''' <summary>
    ''' Together with sFileDbType this records what sLine currently holds, so a repeat request for
    ''' the same file and selection can skip the file read.
    ''' </summary>
    Private sFilePattern As String
    Private sFileDbType As String
    Private sErrMsg As String


#Region "パターンマッチング処理 キーワード変換処理"

    ''' <summary>
    ''' Lets the user pick a .gxml file starting in sGazDirPar, reads it through ReadFile_2type,
    ''' parses the text as XML and shows the text of /GAZ/Text/HighLight/Item0.
    ''' </summary>
    Public Sub ReadFile_test()

        Dim fd As New System.Windows.Forms.OpenFileDialog()

        fd.FileName = "_HighLightTemp.gxml"
        fd.InitialDirectory = sGazDirPar
        fd.Filter = "GXMLファイル(*.gxml)|*.gxml|すべてのファイル(*.*)|*.*"
        fd.FilterIndex = 1
        fd.Title = "開くファイルを選択してください"
        fd.RestoreDirectory = True
        fd.CheckFileExists = True
        fd.CheckPathExists = True

        If fd.ShowDialog() = DialogResult.OK Then
            Dim oXml As New Xml.XmlDocument

            Dim str As String = ""
            ' ReadFile_2type fills str by reference; an empty result skips the XML parse entirely.
            ReadFile_2type(fd.FileName, str)
            If str <> "" Then
                oXml.LoadXml(str)
                Dim sHanrei As String = oXml.SelectSingleNode("/GAZ/Text/HighLight/Item0").InnerText
                MsgBox(sHanrei)
            End If

        End If

    End Sub

    Public Sub DebugMsg(ByVal aMsg As String, ByVal aLev As Integer)

    End Sub

    ''' <summary>
    ''' Returns False when the file is missing or any kept line fails ChkPattern; going over
    ''' C_MAX_PTN only shows a warning and does not by itself make the result False.
    ''' </summary>
    Public Function SetPatternData(ByVal aFile As String) As Boolean

        Dim bRet As Boolean = True
        Dim iCnt As Integer

        ' An empty sFileDbType means the last load was unfiltered, so only then is an unfiltered
        ' load of the same file treated as already done.
        If sFilePattern = aFile And sFileDbType = "" Then
            '同じ物を読み込まない
        ElseIf System.IO.File.Exists(aFile) Then
            sFilePattern = aFile
            ReDim sLine(C_MAX_PTN)

            '変数宣言
            Dim fs As System.IO.StreamReader
            Dim s As String
            Dim iLineNumber As Integer
            Dim sErrMes As String = ""
            Dim sErrAll As String = ""

            iCnt = 0
            fs = New System.IO.StreamReader(aFile, System.Text.Encoding.GetEncoding("shift_jis"))
            '各行をsに読み込む
            While fs.Peek() > -1 And iCnt < C_MAX_PTN
                ' Counts every physical line, blanks and comments included, so error messages
                ' point at the real line in the file.
                iLineNumber += 1

                s = fs.ReadLine()     '1行読み込む

                ' Tabs become spaces before validation, so ChkPattern's tab check never fires for
                ' lines loaded here.
                s = s.Replace(vbTab, " ")
                s = Trim(s)
                If Trim(s) = "" Then
                    'データー無し
                ElseIf Mid(Trim(s), 1, 2) = "//" Then
                    'コメント
                Else
                    ' The line is stored even if it fails validation; the errors are collected for
                    ' one combined message.
                    sLine(iCnt) = s
                    iCnt = iCnt + 1
                    If ChkPattern(s, sErrMes) = False Then
                        bRet = False
                        ' For example, an invalid sixth physical line gives "6行目:項目数が６個でない : A,B"
                        ' followed by a line break.
                        sErrAll &= iLineNumber.ToString & "行目:" & sErrMes & " : " & s & vbCrLf
                    End If
                End If

            End While
            fs.Close()

            If bRet = False Then
                MsgBox("パターンファイルにエラーがあります" & vbCrLf & vbCrLf & sErrAll, MsgBoxStyle.Exclamation, "中止しました")
            ElseIf iCnt >= C_MAX_PTN Then
                ' The warning also appears for a file with exactly 3000 rules, because iCnt
                ' reaches 3000 and the loop cannot tell whether more lines follow.
                MsgBox("パターンファイルの定義数が多すぎます" & vbCrLf & vbCrLf & sErrAll, MsgBoxStyle.Exclamation, "中止しました")
            End If

            ' Trims the array to the kept count; with no rule lines this becomes an empty array,
            ' and ChangeName_PJ's loop then does not run.
            ReDim Preserve sLine(iCnt - 1)

        Else

            ReDim sLine(-1)
            bRet = False
            MsgBox("必要なファイルが見つかりません" & vbCrLf & vbCrLf & "ファイル名:" & aFile, MsgBoxStyle.Exclamation, "中止しました")

        End If

        ' Reset on every path so a later SetSelectPatternData call with a non-empty aDb does not
        ' treat sLine as already filtered.
        sFileDbType = ""       '必ず初期化する

        Return bRet

    End Function

    ''' <summary>
    ''' A "[name]" line switches the current section, and lines before any header belong to section
    ''' "". The header line itself passes the aDb test, so it is stored and validated like a rule
    ''' line. For example, with aDb = "ORA" only the "[ORA]" line and the lines after it, up to the
    ''' next header, are kept.
    ''' </summary>
    Public Function SetSelectPatternData(ByVal aFile As String, ByVal aDb As String) As Boolean

        Dim bRet As Boolean = True
        Dim iCnt As Integer

        If sFilePattern = aFile And sFileDbType = aDb Then
            '同じ物を読み込まない

        ElseIf System.IO.File.Exists(aFile) Then
            sFilePattern = aFile
            sFileDbType = aDb
            ReDim sLine(C_MAX_PTN)

            Dim iLineNumber As Integer
            Dim sErrMes As String = ""
            Dim sErrAll As String = ""

            Dim s As String
            Dim sDbType As String
            Dim fs As System.IO.StreamReader = New System.IO.StreamReader(aFile, System.Text.Encoding.GetEncoding("shift_jis"))

            sDbType = ""
            iCnt = 0
            '各行をsに読み込む
            While fs.Peek() > -1 And iCnt < C_MAX_PTN
                iLineNumber += 1

                s = fs.ReadLine()     '1行読み込む

                s = s.Replace(vbTab, " ")
                s = Trim(s)

                If Trim(s) = "" Then
                    'データー無し
                ElseIf Mid(Trim(s), 1, 2) = "//" Then
                    'コメント
                Else
                    ' The name is the text between the leading "[" and the first "]": for "[ORA]",
                    ' InStr gives 5 and Mid takes 3 characters, "ORA"; "[]" gives "".
                    If Mid(s, 1, 1) = "[" And InStr(s, "]") > 1 Then
                        'DBタイプ設定
                        sDbType = Mid(s, 2, InStr(s, "]") - 1 - 1)
                        '処理は継続
                    End If

                    ' An empty aDb keeps every line regardless of section, which matches what
                    ' SetPatternData loads.
                    If aDb = "" Or aDb = sDbType Then
                        sLine(iCnt) = s
                        iCnt = iCnt + 1
                        If ChkPattern(s, sErrMes) = False Then
                            bRet = False
                            sErrAll &= iLineNumber.ToString & "行目:" & sErrMes & " : " & s & vbCrLf
                        End If
                    End If
                End If

            End While

            fs.Close()

            If bRet = False Then
                MsgBox("パターンファイルにエラーがあります" & vbCrLf & vbCrLf & sErrAll, MsgBoxStyle.Exclamation, "中止しました")
            ElseIf iCnt >= C_MAX_PTN Then
                MsgBox("パターンファイルの定義数が多すぎます" & vbCrLf & vbCrLf & sErrAll, MsgBoxStyle.Exclamation, "中止しました")
            End If

            ReDim Preserve sLine(iCnt - 1)

        Else

            ReDim sLine(-1)
            bRet = False
            MsgBox("必要なファイルが見つかりません" & vbCrLf & vbCrLf & "ファイル名:" & aFile, MsgBoxStyle.Exclamation, "中止しました")

        End If

        Return bRet

    End Function

    ''' <summary>
    ''' Rules are tried in file order, and the first one whose first character equals the input's
    ''' upper-cased first character and for which CmpPattern returns True wins. Fields 0 and 1 are
    ''' the before and after patterns, and fields 3 and 4 are length bounds. The result is "" when
    ''' no rule matches.
    ''' </summary>
    Public Function ChangeName_PJ(ByVal sNum As String) As String

        Dim iThis As Integer = -1
        Dim str1 As String
        Dim str2 As String
        Dim lLenFrom As Long
        Dim lLenTo As Long
        Dim i As Integer
        Dim sArrLine() As String
        Dim sRet As String = ""

        For i = 0 To UBound(sLine)
            If Mid(sLine(i), 1, 1) = Mid(UCase(sNum), 1, 1) Then
                '念のため一文字目で判定
                sArrLine = Split(sLine(i), ",")
                str1 = sArrLine(0)
                str2 = sArrLine(1)
                ' A blank bound means no limit: for "ABnn,XYnn,,2,6," the bounds are 2 and 6, and
                ' for "ABnn,XYnn,,,," they are 0 and 999999999.
                If Trim(sArrLine(3)) = "" Then
                    lLenFrom = 0
                Else
                    lLenFrom = CLng(sArrLine(3))
                End If
                If Trim(sArrLine(4)) = "" Then
                    lLenTo = 999999999
                Else
                    lLenTo = CLng(sArrLine(4))
                End If

                If CmpPattern(sNum, str1, lLenFrom, lLenTo, 0) = True Then
                    ' An after pattern that starts with "@" goes to ConvertFunction; ChkPattern
                    ' stops checking the after field at a leading "@".
                    If Mid(str2, 1, 1) <> "@" Then
                        '通常の置き換え
                        sRet = ConvertPattern(sNum, str1, str2)
                        DebugMsg("(通常変換)" & sNum & "/" & str1 & "/" & str2, 100)
                    Else
                        '特殊変換実行
                        sRet = ConvertFunction(sNum, str1, str2)
                        DebugMsg("(特殊変換)" & sNum & "/" & str1 & "/" & str2, 100)
                    End If
                    iThis = i
                    ' Setting i to the upper bound makes Next end the loop, so later matching
                    ' rules are ignored.
                    i = UBound(sLine)
                End If
            End If
        Next i

        ChangeName_PJ = sRet

    End Function

    ''' <summary>
    ''' Validates one rule line. Structural checks run first, then a character scan of the before
    ''' and after fields, then a comparison of placeholder counts. When several problems exist,
    ''' sErrMsg holds only the last one found.
    ''' </summary>
    Public Function ChkPattern(ByVal str1 As String, ByRef sErrMsg As String) As Boolean

        Dim aryDat() As String = {""}           'データの配列
        Dim i As Integer

        Dim iW1n As Integer
        Dim iW1m As Integer
        Dim iW1x As Integer
        Dim iW1a As Integer
        Dim iW1c As Integer

        Dim iW2n As Integer
        Dim iW2m As Integer
        Dim iW2x As Integer
        Dim iW2a As Integer
        Dim iW2c As Integer

        Dim sstr As String
        Dim schr As String
        Dim schrDouble As String

        Dim bRet As Boolean = True

        sErrMsg = ""

        If Mid(str1, 1, 2) = "//" Then
            sErrMsg = "コメント行です"
            bRet = False
        ElseIf Mid(str1, 1, 1) <> UCase(Mid(str1, 1, 1)) Then
            sErrMsg = "先頭に[n,c]などの小文字は使えない"
            bRet = False
        ElseIf InStr(str1, vbTab) <> 0 Then
            'コメント行でない行にタブがある時
            sErrMsg = "タブは利用できません"
            bRet = False
        ElseIf Trim(str1) = "" Then
            sErrMsg = "文字列がありません"
            bRet = False
        Else
            aryDat = Split(str1, ",")

            ' Exactly six fields, i.e. five commas: "A,B,,,," passes, while "A,B,,," has five
            ' fields and fails.
            If aryDat.Count <> 6 Then
                sErrMsg = "項目数が６個でない"
                bRet = False
            End If

        End If

        If bRet Then
            iW1n = 0
            iW1m = 0
            iW1a = 0
            iW1c = 0
            iW1x = 0
            iW2n = 0
            iW2m = 0
            iW2a = 0
            iW2c = 0
            iW2x = 0

            '変換前
            sstr = aryDat(0)
            ' In the before field, uppercase letters, digits, "?", "/", "_", ".", "-" and
            ' characters outside these sets pass unchecked. "yyyy" and "yy" are skipped as units,
            ' n, m, c, x and "*" are counted, and any other lowercase letter is an error.
            For i = 1 To Len(sstr)
                schr = Mid(sstr, i, 1)

                If schr = "@" And i = 1 Then
                    '結果:NGデーター
                    sErrMsg = "[@]の文字は変換前文字に利用できません"
                    bRet = False
                ElseIf schr = "?" Then
                ElseIf "A" <= schr And schr <= "Z" Then
                ElseIf "0" <= schr And schr <= "9" Then
                    '数字か通る
                ElseIf schr = "y" And Mid(sstr, i, 4) = "yyyy" Then
                    ' Moves to the token's last character, and Next steps past it: in "yyyyNN", i
                    ' goes from 1 to 4 here, then to 5.
                    i = i + 4 - 1
                ElseIf schr = "y" And Mid(sstr, i, 2) = "yy" Then
                    i = i + 2 - 1
                ElseIf schr = "n" Then
                    iW1n = iW1n + 1
                ElseIf schr = "m" Then
                    iW1m = iW1m + 1
                ElseIf schr = "c" Then
                    iW1c = iW1c + 1
                ElseIf schr = "x" Then
                    iW1x = iW1x + 1
                ElseIf schr = "t" And Mid(sstr, i, 2) = "tt" Then
                    i = i + 2 - 1
                    If InStr(sstr, "ss") > 0 Or InStr(sstr, "h") > 0 Then
                        sErrMsg = "複数の年号が含まれている"
                        bRet = False
                    End If
                ElseIf schr = "s" And Mid(sstr, i, 2) = "ss" Then
                    i = i + 2 - 1
                    If InStr(sstr, "tt") > 0 Or InStr(sstr, "h") > 0 Then
                        sErrMsg = "複数の年号が含まれている"
                        bRet = False
                    End If
                ElseIf schr = "h" Then
                    If InStr(sstr, "tt") > 0 Or InStr(sstr, "ss") > 0 Then
                        sErrMsg = "複数の年号が含まれている"
                        bRet = False
                    End If
                ElseIf schr = "/" Then
                ElseIf schr = "_" Then
                ElseIf schr = "." Then
                ElseIf schr = "-" Then
                ElseIf schr = "*" Then
                    ' The character after "*" may not be "?", "y", "x", "s", "h" or "*", so "A*?"
                    ' fails; a "*" at the end of the field is allowed.
                    schrDouble = Mid(sstr, i + 1, 1)
                    If Len(sstr) <> i Then
                        If schrDouble = "?" Or schrDouble = "y" Or schrDouble = "x" Or _
                                               schrDouble = "s" Or schrDouble = "h" Or _
                                               schrDouble = "*" Then
                            sErrMsg = "[*]の次に文字(" & schrDouble & ")は利用できません"
                            bRet = False
                        End If
                    End If
                    iW1a = iW1a + 1
                ElseIf "a" <= schr And schr <= "z" Then
                    sErrMsg = "指定外の英小文字[" & schr & "]が変換前文字にあります"
                    bRet = False
                End If
            Next i

            '変換後
            sstr = aryDat(1)
            ' The after field differs from the before field: a leading "@" ends the scan, "?" is
            ' rejected, "hh" is a unit, and "*" may be followed by anything.
            For i = 1 To Len(sstr)

                schr = Mid(sstr, i, 1)

                If schr = "@" And i = 1 Then
                    i = Len(sstr)
                ElseIf schr = "?" Then
                    '結果:NGデーター
                    sErrMsg = "変換後の文字に[?]は利用できない"
                    bRet = False
                ElseIf "A" <= schr And schr <= "Z" Then
                ElseIf "0" <= schr And schr <= "9" Then
                    '数字か通る
                ElseIf schr = "y" And Mid(sstr, i, 4) = "yyyy" Then
                    i = i + 4 - 1
                ElseIf schr = "y" And Mid(sstr, i, 2) = "yy" Then
                    i = i + 2 - 1

                ElseIf schr = "n" Then
                    iW2n = iW2n + 1
                ElseIf schr = "m" Then
                    iW2m = iW2m + 1
                ElseIf schr = "x" Then
                    iW2x = iW2x + 1
                ElseIf schr = "c" Then
                    iW2c = iW2c + 1
                ElseIf schr = "t" And Mid(sstr, i, 2) = "tt" Then
                    i = i + 2 - 1
                    If InStr(sstr, "ss") > 0 Or InStr(sstr, "h") > 0 Then
                        sErrMsg = "複数の年号が含まれている"
                        bRet = False
                    End If
                ElseIf schr = "s" And Mid(sstr, i, 2) = "ss" Then
                    i = i + 2 - 1
                    If InStr(sstr, "tt") > 0 Or InStr(sstr, "h") > 0 Then
                        sErrMsg = "複数の年号が含まれている"
                        bRet = False
                    End If

                ElseIf schr = "h" And Mid(sstr, i, 2) = "hh" Then
                    i = i + 2 - 1
                    If InStr(sstr, "tt") > 0 Or InStr(sstr, "ss") > 0 Then
                        sErrMsg = "複数の年号が含まれている"
                        bRet = False
                    End If
                ElseIf schr = "h" Then
                    If InStr(sstr, "tt") > 0 Or InStr(sstr, "ss") > 0 Then
                        sErrMsg = "複数の年号が含まれている"
                        bRet = False
                    End If

                ElseIf schr = "-" Then
                ElseIf schr = "/" Then
                ElseIf schr = "_" Then
                ElseIf schr = "." Then
                ElseIf schr = "*" Then
                    iW2a = iW2a + 1
                ElseIf "a" <= schr And schr <= "z" Then
                    sErrMsg = "指定外の英小文字[" & schr & "]が変換後文字にあります"
                    bRet = False
                End If
            Next i

            '変換前と変換後の独自コードの数が異なっている
            If iW2m <> 0 Then
                If iW1m <> iW2m Then
                    sErrMsg = "[m]の数が変換前/後で異なります"
                    bRet = False
                End If
            End If
            If iW2n <> 0 Then
                If iW1n <> iW2n Then
                    sErrMsg = "[n]の数が変換前/後で異なります"
                    bRet = False
                End If
            End If
            If iW2x <> 0 Then
                If iW1x <> iW2x Then
                    sErrMsg = "[x]の数が変換前/後で異なります"
                    bRet = False
                End If
            End If
            If iW2a <> 0 Then
                If iW1a <> iW2a Then
                    sErrMsg = "[*]の数が変換前/後で異なります"
                    bRet = False
                End If
            End If
            If iW2c <> 0 Then
                If iW1c <> iW2c Then
                    sErrMsg = "[c]の数が変換前/後で異なります"
                    bRet = False
                End If
            End If
        End If

        Return bRet

    End Function

#End Region

End Class
