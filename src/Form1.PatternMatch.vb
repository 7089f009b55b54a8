' Checks whether a data string fits a format pattern in which upper-case letters and digits match
' literally and lower-case codes stand for year fields, digit runs, single-character wildcards and
' a skip-ahead star. CmpPattern walks the data and the pattern with separate indexes. Year codes
' consume several data characters at once. Any failing character ends the walk early by moving the
' data index to its end. A parsed year is checked against the caller's minimum and maximum; when
' iNum stays 0, the value built from n digits is checked against that range instead, and reasons
' plus the result go to DebugMsg.
Partial Public Class Form1
    Inherits System.Windows.Forms.Form

    '変換パターン適合比較
    '入力: str1=実データ str2=パターン定義 iMin=数値最小値 iMax=数値最大値 iLen=文字数,0なら指定なし
    '出力: True/False
    '変換パターン文字
    '   *:0回以上のパターン文字の繰り返し  ?:任意文字1文字分 x:任意文字1文字分
    '   yyyy:西暦年(4桁),yy:西暦年(2桁)  tt:和暦年(大正元年～15年,2桁)
    '   ss:和暦年(昭和元年～64年,2桁)  h/hh:平成(平成元年～30年,1桁/2桁)
    '   m:任意桁数の数値 n:任意桁数の数値(前のゼロは無視)
    '   c:大文字の任意の1文字 A～Z指定 0～9指定

#Region "変換パターン適合比較"
    ''' <summary>
    ''' Parameters are untyped, so conversions such as a digit substring to Long happen late bound;
    ''' iMin and iMax bound either the parsed year or the n value, and the Boolean result is
    ''' returned through the function name.
    ''' </summary>
    Public Function CmpPattern(ByVal str1, ByVal str2, ByVal iMin, ByVal iMax, ByVal iLen)
        ' bRet starts True and is only ever set to False; each failure branch also moves i to the
        ' end so the loop stops after that pass.
        Dim bRet = True
        Dim i As Integer
        Dim j As Integer
        ' Holds a parsed year as a Western year; 0 means no year was taken, which selects the
        ' n-range check after the loop.
        Dim iNum As Long    '数値文字のみ抽出
        ' Built from n digits as a decimal value, so "0042" gives 42 and leading zeros drop out.
        Dim iNLen As Long   'パターン依存数値文字数
        Dim s1 As String
        Dim s2 As String
        Dim iEnd As Integer
        Dim iWEnd As Integer

        ' Only the data is upper-cased, so a lower-case data letter can still match an upper-case
        ' literal in the pattern while the lower-case pattern codes keep their meaning.
        str1 = UCase(str1)
        ' iLen 0 skips the length check. An empty str1 skips the loop, so the pattern is checked
        ' after it.
        If (iLen = 0 Or Len(str1) = iLen) Then
            ' j is the pattern position; it moves in step with i except where a multi-character
            ' year code or * shifts one of them.
            j = 1
            iNum = 0
            iNLen = 0
            For i = 1 To Len(str1)
                s1 = Mid(str1, i, 1)
                ' Past the pattern's end Mid returns an empty string, which falls to Case Else and
                ' fails against any data character.
                s2 = Mid(str2, j, 1)
                ' Upper-case letters and digits in the pattern are literals that must equal the
                ' data character.
                If "A" <= s2 And s2 <= "Z" Then
                    If s1 <> s2 Then
                        DebugMsg("相違点1:" & i & "文字目 " & str2, 1)
                        ' Setting i to the data length makes Next leave the loop after this pass;
                        ' every failure branch below uses the same exit.
                        i = Len(str1)
                        bRet = False
                    End If
                ElseIf "0" <= s2 And s2 <= "9" Then
                    If s1 <> s2 Then
                        DebugMsg("相違点2:" & i & "文字目 " & str2, 1)
                        i = Len(str1)
                        bRet = False
                    End If
                Else
                    Select Case s2
                        Case "y"        '西暦年
                            iNum = 0
                            ' yyyy needs four digits in a row and takes the year as written.
                            If (Mid(str2, j, 4) = "yyyy") Then
                                If "0" <= Mid(str1, i + 0, 1) And Mid(str1, i + 0, 1) <= "9" And _
                                    "0" <= Mid(str1, i + 1, 1) And Mid(str1, i + 1, 1) <= "9" And _
                                    "0" <= Mid(str1, i + 2, 1) And Mid(str1, i + 2, 1) <= "9" And _
                                    "0" <= Mid(str1, i + 3, 1) And Mid(str1, i + 3, 1) <= "9" Then
                                    iNum = Mid(str1, i, 4)
                                    ' Adding three to both indexes, plus the loop step and the j
                                    ' increment at the bottom, moves both past all four
                                    ' characters.
                                    i = i + 4 - 1
                                    j = j + 4 - 1
                                Else
                                    DebugMsg("相違点2A:" & i & "文字目 " & str2, 1)
                                    i = Len(str1)
                                    bRet = False
                                End If
                            ElseIf (Mid(str2, j, 2) = "yy") Then
                                If "0" <= Mid(str1, i + 0, 1) And Mid(str1, i + 0, 1) <= "9" And _
                                    "0" <= Mid(str1, i + 1, 1) And Mid(str1, i + 1, 1) <= "9" Then
                                    iNum = Mid(str1, i, 2)
                                    ' Two-digit years pivot at 40: "39" becomes 2039 and "40"
                                    ' becomes 1940.
                                    If iNum < 40 Then
                                        iNum = iNum + 2000
                                    Else
                                        iNum = iNum + 1900
                                    End If
                                    i = i + 2 - 1
                                    j = j + 2 - 1
                                Else
                                    DebugMsg("相違点2A:" & i & "文字目 " & str2, 1)
                                    i = Len(str1)
                                    bRet = False
                                End If
                            End If
                            ' iMin and iMax are compared with the four-digit year, so callers pass
                            ' Western years even for two-digit fields.
                            If iNum >= iMin And iNum <= iMax Then
                            Else
                                DebugMsg("相違点3(年範囲):" & iNum & "#" & iMin & "～" & iMax, 1)
                                i = Len(str1)
                                bRet = False
                            End If

                        Case "t"        '和暦年(大正)
                            iNum = 0
                            ' A lone t without a second t leaves iNum at 0, which the zero test
                            ' below rejects.
                            If (Mid(str2, j, 2) = "tt") Then
                                If "0" <= Mid(str1, i + 0, 1) And Mid(str1, i + 0, 1) <= "9" And _
                                    "0" <= Mid(str1, i + 1, 1) And Mid(str1, i + 1, 1) <= "9" Then
                                    iNum = Mid(str1, i, 2)
                                    If iNum >= 1 And iNum <= 15 Then
                                        ' A Taisho year becomes 1911 plus the year, so "05" gives
                                        ' 1916 and "15" gives 1926. Values over 15 and "00" become 0,
                                        ' which the check below rejects.
                                        iNum = iNum + 1911
                                    Else
                                        iNum = 0
                                    End If
                                    i = i + 2 - 1
                                    j = j + 2 - 1
                                Else
                                    DebugMsg("相違点2A:" & i & "文字目 " & str2, 1)
                                    i = Len(str1)
                                    bRet = False
                                End If
                            Else
                                iNum = 0
                            End If
                            If iNum = 0 Then
                                DebugMsg("相違点3B(年範囲):" & iNum & "#" & iMin & "～" & iMax, 1)
                                i = Len(str1)
                                bRet = False
                            Else
                                If iNum >= iMin And iNum <= iMax Then
                                Else
                                    DebugMsg("相違点3(年範囲):" & iNum & "#" & iMin & "～" & iMax, 1)
                                    i = Len(str1)
                                    bRet = False
                                End If
                            End If

                        Case "s"        '和暦年(昭和)
                            iNum = 0
                            If (Mid(str2, j, 2) = "ss") Then
                                If "0" <= Mid(str1, i + 0, 1) And Mid(str1, i + 0, 1) <= "9" And _
                                    "0" <= Mid(str1, i + 1, 1) And Mid(str1, i + 1, 1) <= "9" Then
                                    iNum = Mid(str1, i, 2)
                                    If iNum >= 1 And iNum <= 64 Then
                                        ' A Showa year adds 1925, so "01" gives 1926 and "64"
                                        ' gives 1989; "00" or anything above 64 becomes 0 and
                                        ' fails.
                                        iNum = iNum + 1925
                                    Else
                                        iNum = 0
                                    End If
                                    i = i + 2 - 1
                                    j = j + 2 - 1
                                Else
                                    DebugMsg("相違点2A:" & i & "文字目 " & str2, 1)
                                    i = Len(str1)
                                    bRet = False
                                End If
                            Else
                                iNum = 0
                            End If
                            If iNum = 0 Then
                                DebugMsg("相違点3B(年範囲):" & iNum & "#" & iMin & "～" & iMax, 1)
                                i = Len(str1)
                                bRet = False
                            Else
                                If iNum >= iMin And iNum <= iMax Then
                                Else
                                    DebugMsg("相違点3(年範囲):" & iNum & "#" & iMin & "～" & iMax, 1)
                                    i = Len(str1)
                                    bRet = False
                                End If
                            End If

                        Case "h"        '和暦年(平成)
                            iNum = 0
                            If (Mid(str2, j, 2) = "hh") Then
                                If "0" <= Mid(str1, i + 0, 1) And Mid(str1, i + 0, 1) <= "9" And _
                                    "0" <= Mid(str1, i + 1, 1) And Mid(str1, i + 1, 1) <= "9" Then
                                    iNum = Mid(str1, i, 2)
                                    ' A Heisei year adds 1988, so "30" gives 2018; "00" or
                                    ' anything above 30 becomes 0 and fails.
                                    If iNum >= 1 And iNum <= 30 Then
                                        iNum = iNum + 1988
                                    Else
                                        iNum = 0
                                    End If
                                    i = i + 2 - 1
                                    j = j + 2 - 1
                                Else
                                    DebugMsg("相違点2A:" & i & "文字目 " & str2, 1)
                                    i = Len(str1)
                                    bRet = False
                                End If
                            ElseIf "0" <= Mid(str1, i + 0, 1) And Mid(str1, i + 0, 1) <= "9" Then
                                ' A single h reads one digit, so "7" gives 1995, and "0" gives
                                ' 0, which the zero test rejects.
                                iNum = If(Mid(str1, i, 1) = "0", 0, Mid(str1, i, 1) + 1988)
                            Else
                                DebugMsg("相違点2A:" & i & "文字目 " & str2, 1)
                                i = Len(str1)
                                bRet = False
                            End If
                            If iNum = 0 Then
                                DebugMsg("相違点3B(年範囲):" & iNum & "#" & iMin & "～" & iMax, 1)
                                i = Len(str1)
                                bRet = False
                            Else
                                If iNum >= iMin And iNum <= iMax Then
                                Else
                                    DebugMsg("相違点3(年範囲):" & iNum & "#" & iMin & "～" & iMax, 1)
                                    i = Len(str1)
                                    bRet = False
                                End If
                            End If

                        ' ? and x accept any single data character, letter, digit or symbol, and
                        ' move both indexes by one only.
                        Case "?"        '任意文字1文字分
                            'NOP
                        Case "x"
                            'NOP
                        Case "c"        '大文字の任意の1文字
                            'A～Z→NOP
                            If "A" <= s1 And s1 <= "Z" Then
                                'NOP
                            Else
                                DebugMsg("相違点4:" & i & "文字目" & str2, 1)
                                i = Len(str1)
                                bRet = False
                            End If
                        ' Each m or n code consumes exactly one digit, so "mmm" needs three digits
                        ' in those positions.
                        Case "m", "n"      '任意桁数の数値(m)/(前のゼロは無視)(n)
                            If "0" <= s1 And s1 <= "9" Then
                                If s2 = "n" Then
                                    ' Only n digits feed iNLen; with no n code it stays 0, and the
                                    ' final range check then needs iMin <= 0 <= iMax.
                                    iNLen = iNLen * 10 + Val(s1)
                                Else
                                    'NOP
                                End If
                            Else
                                DebugMsg("相違点4:" & i & "文字目" & str2, 1)
                                i = Len(str1)
                                bRet = False
                            End If

                        Case "*"        '以下0回以上のパターン文字の繰り返し
                            iEnd = 0
                            ' A trailing * takes the rest of the data: iWEnd one past the end
                            ' makes i the data length, so the loop finishes.
                            If (j = Len(str2)) Then
                                iEnd = Len(str1) + 1
                                iWEnd = Len(str1) + 1
                            Else
                                ' Otherwise scan forward from the current data position for where
                                ' the next pattern code can start: any digit when that code is m
                                ' or n, or else the identical character.
                                For iWEnd = i To Len(str1)
                                    If (Mid(str2, j + 1, 1) = "m" Or Mid(str2, j + 1, 1) = "n") And _
                                        (Mid(str1, iWEnd, 1) >= "0" And Mid(str1, iWEnd, 1) <= "9") Then
                                        '数値
                                        iEnd = iWEnd
                                        Exit For
                                    ElseIf Mid(str2, j + 1, 1) = Mid(str1, iWEnd, 1) Then
                                        iEnd = iWEnd
                                        Exit For
                                    End If
                                Next
                            End If
                            If iEnd > 0 Then
                                ' Setting i one short of the found position lets Next land on it
                                ' while j moves to the code after *; a match at i itself means *
                                ' took nothing. Example: data "AB-7" with "*-n" stops at position
                                ' 3, then checks "-" and n.
                                i = iWEnd - 1
                            Else
                                DebugMsg("相違点64:" & j & "文字目" & str2, 1)
                                i = Len(str1)
                                bRet = False
                            End If
                        ' Any other pattern character, such as a hyphen or slash, must equal the
                        ' data character exactly.
                        Case Else
                            If s2 <> s1 Then
                                DebugMsg("相違点5:" & i & "文字目" & " " & str2, 1)
                                i = Len(str1)
                                bRet = False
                            End If
                    End Select
                End If
                ' At the last data character the pattern must also be at its last position, or one
                ' short when only a trailing * remains, since * may match nothing; leftover
                ' pattern characters otherwise fail.
                If Len(str1) = i And bRet = True And Len(str2) = j + 1 And Mid(str2, j + 1, 1) = "*" Then
                    'NOP
                ElseIf Len(str1) = i And bRet = True And Len(str2) <> j Then
                    i = Len(str1)
                    bRet = False
                End If
                ' j advances here on every pass, including passes where a year code or * already
                ' moved it forward.
                j = j + 1
            Next i
            ' With empty data the loop never runs, so only an empty pattern or a lone * gets past
            ' this test.
            If Len(str1) = 0 And Len(str2) > 0 And str2 <> "*" Then
                DebugMsg("相違点6:文字数不一致", 1)
                bRet = False
            End If
            ' When no year code set iNum, the n value is range-checked instead: data "0042" with
            ' "nnnn" and a range of 1 to 100 passes because iNLen is 42.
            If bRet = True And iNum = 0 Then
                If iMin <= iNLen And iNLen <= iMax Then
                    'NOP
                Else
                    DebugMsg("相違点:数値が範囲外", 1)
                    bRet = False
                End If
            End If
        Else
            DebugMsg("相違点6:文字数不一致", 1)
            bRet = False
        End If
        ' The summary line is logged on success and failure alike, showing the upper-cased data.
        DebugMsg("変換パターン適合比較:<" & str1 & "> <" & str2 & "> 結果(" & CStr(bRet) & ")", 10)
        CmpPattern = bRet
    End Function
#End Region

End Class
