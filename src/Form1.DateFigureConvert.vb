' Converts fields and markup from Japanese patent gazette text into display form. It turns era
' dates into Gregorian "yyyy/MM/dd", pads international application numbers, and formats
' publication numbers with era prefixes. It also strips page tags and the XML header, and handles
' the <EMI> image tags. The tag routines walk the text with 1-based InStr/Mid positions. Several
' of them read the ten characters before an <EMI> tag to find its 【…】 label. The extraction
' routines return their results through ByRef arrays, which are resized so that one spare slot
' always follows the last filled entry.
Partial Public Class Form1
    Inherits System.Windows.Forms.Form

    ' 一覧表示されるコラムの位置

    '　出願日誕生（和暦から西暦へ変換）
    '　　－－平成の前に全角空白があるケースあり

    '　PCT番号誕生（番号の不足桁数を補完）
    '　　－－平成の前に全角空白があり、その後に半角マイナスがあるケースあり
#Region "ユーザ定義"

    ''' <summary>
    ''' Splits on the first 年, 月 and 日 markers and returns a zero-padded Gregorian date, e.g.
    ''' "平成14年3月5日" gives 2002/03/05. Input lacking any of the three markers gives "----/--/--".
    ''' </summary>
    Public Overloads Function fc_ConvDate(ByVal aDate As String) As String
        '/// <summary>
        '/// 西暦デート年月日を返す関数
        '/// </summary>
        '/// <param name="aDate">和暦の日付年月日</param>
        '/// <returns name="Dates"></returns>
        Dim Dates As String
        Dim nSP1 As Integer
        Dim nSP2 As Integer
        Dim nP1 As Integer
        Dim nP2 As Integer
        Dim nYear As Integer
        Dim nMonth As Integer
        Dim nDay As Integer
        Try
            '　前処理（改行文字がある場合）
            If InStr(aDate, vbLf) > 0 Then
                ' Keeps the text up to and including the first LF, so a 年/月/日 on a later line is
                ' ignored.
                aDate = Mid(aDate, 1, InStr(aDate, vbLf))
            End If

            '　日付処理
            If InStr(aDate, "年") > 0 And InStr(aDate, "月") > 0 And InStr(aDate, "日") > 0 Then
                nP1 = 1
                nSP1 = InStr(aDate, "年")
                Dates = Mid(aDate, nP1, nSP1 - 1)
                ' The two-character era names are tested before their one-character forms. With 平
                ' tested first, the slice would start at 成 and CInt would throw. Showa uses an
                ' offset of 1925, so 昭和60 gives 1985.
                If InStr(aDate, "平成") > 0 Then
                    nYear = 1988 + CInt(Mid(Dates, InStr(aDate, "平成") + Len("平成")))
                ElseIf InStr(aDate, "平") > 0 Then     '2012.9.3
                    nYear = 1988 + CInt(Mid(Dates, InStr(aDate, "平") + Len("平")))
                ElseIf InStr(aDate, "昭和") > 0 Then
                    nYear = 1925 + CInt(Mid(Dates, InStr(aDate, "昭和") + Len("昭和")))
                ElseIf InStr(aDate, "昭") > 0 Then
                    nYear = 1925 + CInt(Mid(Dates, InStr(aDate, "昭") + Len("昭")))
                Else
                    ' With no era marker, the text before 年 is taken as the Gregorian year through
                    ' implicit conversion.
                    nYear = Dates
                End If
                nP1 = nSP1 + 1
                ' nSP2 counts from the character after 年, so nSP2-1 is the length of the month
                ' digits.
                nSP2 = InStr(Mid(aDate, nSP1 + 1), "月")
                nMonth = CInt(Mid(aDate, nP1, nSP2 - 1))
                ' Leaves only the text after 月, e.g. "5日", for the day parse.
                Dates = Mid(aDate, nP1 + nSP2)
                nSP2 = InStr(Dates, "日")
                nDay = CInt(Mid(Dates, 1, nSP2 - 1))

                Dates = nYear.ToString("0000") & "/" & nMonth.ToString("00") & "/" & nDay.ToString("00")

            Else
                Dates = "----/--/--"
            End If
        Catch e As Exception
            ' Any failed numeric conversion, such as a non-digit year, is reported as a
            ' placeholder date with an error mark instead of raising.
            Dates = "----/--/--" & "[※誤記※]"            '2012.8.14
        Finally
        End Try
        fc_ConvDate = Dates
    End Function

    ''' <summary>
    ''' Normalises an application number so that a one-digit 平 year gains a leading zero and the
    ''' part after the first hyphen has at least six digits. For example, "平5-1234" becomes
    ''' "平05-001234".
    ''' </summary>
    Public Function fc_FormatNum(ByVal aWork As String) As String
        '/// <summary>
        '/// 国際出願番号の桁補完を返す関数-出願月は二桁に補正
        '/// </summary>
        '/// <param name="aWork">補正対象の文字列</param>
        '/// <returns name="fc_FormatNum"></returns>
        '　下処理
        Dim nEraKanji As Integer
        Dim strF As String
        Dim strL As String
        Dim nLen As Integer
        Dim nTmp As Integer

        '(86)平成14年改正産業財産権法第15条第1項-平成－35-500180
        '　旧和暦の処理（2015.9.3）
        nEraKanji = InStr(aWork, "平")
        ' A hyphen two characters after 平 means the year has one digit, so "0" is inserted right
        ' after 平.
        If nEraKanji <> 0 And Mid(aWork, nEraKanji + 2, 1) = "-" Then
            aWork = Mid(aWork, 1, nEraKanji) & "0" & Mid(aWork, nEraKanji + 1)
        End If

        ' With no hyphen, InStr returns 0, strF becomes the whole string, and the padding is
        ' applied to all of it.
        strF = Mid(aWork, InStr(aWork, "-") + 1)

        If Len(strF) < 6 Then
            aWork = Mid(aWork, 1, InStr(aWork, "-")) & Mid("000000", 1, 6 - Len(strF)) & strF
        End If
        fc_FormatNum = aWork
    End Function

    ''' <summary>
    ''' Walks the text tag by tag and records an entry for each &lt;EMI&gt; tag. Each entry holds
    ''' the text run before the tag and the tag's ID value.
    ''' </summary>
    Private Sub fc_ConvPicNo(ByVal aData As String, ByRef aCount As Integer, ByRef aName() As String, ByRef aPicNo() As Integer, ByRef aPicInfo() As String)
        '/// <summary>
        '/// 図面番号の読み込み位置を配列へ返す関数
        '/// </summary>
        '/// <param name="aData">読み込み対象のデータ</param>
        '/// <param name="aCount">【図面の簡単な説明】の数</param>
        '/// <param name="aName">【図面の簡単な説明】のコンテント</param>
        '/// <param name="aPicNo">【図面の簡単な説明】の画像テーブルナンバー</param>
        '/// <param name="aPicInfo">【図面の簡単な説明】の該当図面番号</param>
        Dim nSP1 As Integer
        Dim nSP2 As Integer
        Dim nPoint As Integer
        Dim sTmp As String
        Dim nPicNo As Integer

        nSP1 = 1
        sTmp = ""
        nPicNo = 0
        aCount = 0
        ReDim aName(1)
        ReDim aPicNo(1)
        ReDim aPicInfo(1)
        ' The loop bound only caps the number of iterations; the real exit is when no further "<"
        ' is found.
        For nPoint = 0 To Len(aData)
            nSP2 = InStr(nSP1, aData, "<")
            If nSP2 = 0 Then Exit For

            ' aName(aCount) is overwritten by each non-empty text run until an <EMI> tag advances
            ' aCount. The entry therefore keeps the last text seen before its image.
            If nSP2 <> nSP1 Then
                sTmp = Mid(aData, nSP1, nSP2 - nSP1)
                sTmp = Replace(sTmp, vbCrLf, "")
                sTmp = Replace(sTmp, vbLf, "")
                aName(aCount) = sTmp
            End If
            ' Only <EMI> tags add an entry. The arrays are regrown to aCount+1 so the next slot
            ' exists before it is written.
            If Mid(aData, nSP2, 4) = "<EMI" Then
                nPicNo = fc_GetInnerString(Mid(aData, nSP2), "ID=", " ")
                aPicNo(aCount) = nPicNo
                aCount = aCount + 1
                ReDim Preserve aName(aCount + 1)
                ReDim Preserve aPicNo(aCount + 1)
                ReDim Preserve aPicInfo(aCount + 1)
            End If
            ' Resumes after the ">" that closes the current tag.
            nSP1 = InStr(nSP2, aData, ">") + 1
        Next
    End Sub

    ''' <summary>
    ''' Deletes every &lt;DP N=…&gt; tag in place; the caller's string is replaced through ByRef.
    ''' </summary>
    Public Sub fc_ConvDelPageTag(ByRef aData As String)
        '/// <summary>
        '/// ページ情報タグを分析前に除去する関数
        '/// </summary>
        '/// <param name="aData">読み込み対象のデータ</param>
        aData = System.Text.RegularExpressions.Regex.Replace(aData, "<DP N=[^>]*>", "")
    End Sub

    ''' <summary>
    ''' Finds each "】", LF, "&lt;EMI" sequence and collects a label and image ID for each one whose
    ''' preceding ten characters contain aTerm.
    ''' </summary>
    Public Sub fc_ConvTermNo(ByVal aData As String, ByRef aCount As Integer, ByRef aName() As String, ByRef aPicNo() As Integer, ByVal aTerm As String)
        '/// <summary>
        '/// 指定された用語の図面名称と画像番号を取得して返す関数
        '/// </summary>
        '/// <param name="aData">読み込み対象のデータ</param>
        '/// <param name="aCount">【図面の簡単な説明】の数</param>
        '/// <param name="aName">【図面の簡単な説明】のコンテント</param>
        '/// <param name="aPicNo">【図面の簡単な説明】の画像テーブルナンバー</param>
        '/// <param name="aTerm">検索する用語</param>
        Dim nSP1 As Integer
        Dim nPoint As Integer
        Dim sTmp As String
        Dim nPicNo As Integer

        nSP1 = 1
        sTmp = ""
        nPicNo = 0
        aCount = 0
        ReDim aName(1)
        ReDim aPicNo(1)
        For nPoint = 0 To Len(aData)
            nSP1 = InStr(nSP1, aData, "】" & vbLf & "<EMI")
            If nSP1 = 0 Then Exit For

            ' Takes at most the ten characters before 】. Near the start of the text the window
            ' shrinks, e.g. with 】 at position 4 it covers characters 1 to 3.
            sTmp = Mid(aData, Math.Max(1, nSP1 - 10), Math.Min(10, nSP1 - 1))
            If InStr(sTmp, aTerm) > 0 Then
                nPicNo = InStr(sTmp, aTerm)
            Else
                nPicNo = 0
            End If
            ' Drops the window up to and including aTerm's first character. If aTerm is found at
            ' position 5, characters 6 to 10 are wrapped in 【】.
            sTmp = Mid(sTmp, nPicNo + 1, 10 - nPicNo)
            aName(aCount) = "【" & sTmp & "】"
            ' Len("】 <EMI") is 6, the same length as "】", LF, "<EMI", so reading starts just past
            ' "<EMI". LIST_COL_REGDAY characters are taken.
            sTmp = Mid(aData, nSP1 + Len("】 <EMI"), LIST_COL_REGDAY)
            sTmp = Mid(sTmp, InStr(sTmp, "ID=") + Len("ID="), 10)
            ' The ID value must end in a space within ten characters; the text is then converted
            ' implicitly to Integer.
            sTmp = Mid(sTmp, 1, InStr(sTmp, " ") - 1)
            aPicNo(aCount) = sTmp
            ' Without a match, aCount does not advance, so the next hit overwrites this slot.
            If nPicNo <> 0 Then
                aCount = aCount + 1
                ReDim Preserve aName(aCount + 1)
                ReDim Preserve aPicNo(aCount + 1)
            End If
            nSP1 = InStr(nSP1, aData, ">") + 1
        Next
    End Sub

    ''' <summary>
    ''' Same scan as fc_ConvTermNo, but it matches labels starting with 【数 or 【式 and keeps only
    ''' those.
    ''' </summary>
    Public Sub fc_ConvMathNo(ByVal aData As String, ByRef aCount As Integer, ByRef aName() As String, ByRef aPicNo() As Integer)
        '/// <summary>
        '/// 数式の名称と画像番号を取得して返す関数
        '/// </summary>
        '/// <param name="aData">読み込み対象のデータ</param>
        '/// <param name="aCount">【図面の簡単な説明】の数</param>
        '/// <param name="aName">【図面の簡単な説明】のコンテント</param>
        '/// <param name="aPicNo">【図面の簡単な説明】の画像テーブルナンバー</param>
        Dim nSP1 As Integer
        Dim nPoint As Integer
        Dim sTmp As String
        Dim nPicNo As Integer

        nSP1 = 1
        sTmp = ""
        nPicNo = 0
        aCount = 0
        ReDim aName(1)
        ReDim aPicNo(1)
        For nPoint = 0 To Len(aData)
            nSP1 = InStr(nSP1, aData, "】" & vbLf & "<EMI")
            If nSP1 = 0 Then Exit For

            sTmp = Mid(aData, Math.Max(1, nSP1 - 10), Math.Min(10, nSP1 - 1))
            ' 【数 is checked before 【式, so a window containing both is labelled from 【数.
            If InStr(sTmp, "【数") > 0 Then
                nPicNo = InStr(sTmp, "【数")
            ElseIf InStr(sTmp, "【式") > 0 Then
                nPicNo = InStr(sTmp, "【式")
            Else
                nPicNo = 0
            End If
            sTmp = Mid(sTmp, nPicNo + 1, 10 - nPicNo)
            aName(aCount) = "【" & sTmp & "】"
            sTmp = Mid(aData, nSP1 + Len("】 <EMI"), LIST_COL_REGDAY)
            sTmp = Mid(sTmp, InStr(sTmp, "ID=") + Len("ID="), 10)
            sTmp = Mid(sTmp, 1, InStr(sTmp, " ") - 1)
            aPicNo(aCount) = sTmp
            If nPicNo <> 0 Then
                aCount = aCount + 1
                ReDim Preserve aName(aCount + 1)
                ReDim Preserve aPicNo(aCount + 1)
            End If
            nSP1 = InStr(nSP1, aData, ">") + 1
        Next
    End Sub

    ''' <summary>
    ''' Replaces each &lt;EMI&gt; tag whose label is not a chemical formula, figure, table or
    ''' formula with a full-width "［画ID］" line, and keeps the rest. The user is asked at intervals
    ''' whether to continue.
    ''' </summary>
    Public Function fc_ConvImgTag(ByVal aData As String) As String
        '/// <summary>
        '/// 画像は省略して文字列へ置き換える関数（化学式・図・表は残す）
        '/// </summary>
        '/// <param name="aData">読み込み対象のデータ</param>
        '/// <remarks>2012.8.8.EMI置換が図面用を表用へ置換：【表１】･･･を図解せす</remarks>
        Dim nSP1 As Integer
        Dim nSP2 As Integer
        Dim nPoint As Integer
        Dim nSP3 As Integer
        Dim nSP As Integer
        Dim sTmp As String
        Dim sTmp2 As String
        Dim sPicNo As String

        nSP1 = 0
        nSP = 1
        For nPoint = 0 To Len(aData)
            ' The warning appears if the loop reaches its last allowed pass.
            If nPoint = Len(aData) Then MsgBox("エラーが発生しました:バグの可能性があります")        '2012.9.25
            nSP1 = InStr(nSP, aData, "<EMI") ' << IMG
            If nSP1 = 0 Then Exit For

            sTmp = Mid(aData, Math.Max(1, nSP1 - 10), Math.Min(10, nSP1 - 1))
            nSP2 = InStrRev(sTmp, "【")
            nSP3 = InStrRev(sTmp, vbLf)
            sTmp2 = ""
            ' A label is taken only when the last 【 in the window comes before its last LF, e.g.
            ' "【図１】" plus LF.
            If nSP2 <> 0 And (nSP3 - nSP2 > 0) Then
                sTmp2 = Mid(sTmp, nSP2, nSP3 - nSP2 + 1)
            End If

            '図・表・化学式は省略しない'2012.8.8
            sPicNo = Mid(sTmp2, 2, 1)
            ' For kept tags, the search simply moves past "<EMI".
            If sPicNo = "化" Or sPicNo = "図" Or sPicNo = "表" Or sPicNo = "式" Then
                nSP = nSP1 + Len("<EMI")
            Else
                sPicNo = ""

                nSP2 = InStr(nSP1, aData, "ID=")
                If nSP2 > 0 Then sPicNo = Mid(aData, nSP2 + Len("ID="), 6)

                ' Cuts from "<EMI" through the first ">" after it. StrConv with vbWide turns the
                ' six ID characters full-width.
                aData = Mid(aData, 1, nSP1 - 1) & vbCrLf & "［画" & StrConv(sPicNo, vbWide) & "］" & vbCrLf & Mid(aData, nSP1 - 1 + InStr(Mid(aData, nSP1), ">") + Len(">"))
                ' Resumes inside the inserted marker, which holds no "<", so it cannot match
                ' again.
                nSP = nSP1 + Len("［画000001］") - 1
            End If

            ' Runs on passes 0, 8, 16 and so on. Answering No replaces the whole result with a
            ' termination banner. Update repaints the form between checks.
            If nPoint Mod 8 = 0 Then
                If Check_EscKey("継続しますか。" & vbCrLf & "(いいえ:【発明の詳細な説明】を省略します)", 4) = vbNo Then
                    aData = vbCrLf & "■■■■■■■■■■■■■■■" & vbCrLf _
                         & "※※【強制終了しました】※※" & vbCrLf _
                         & "■■■■■■■■■■■■■■■" & vbCrLf & vbCrLf
                    Exit For
                End If
                Update()
            End If

        Next

        fc_ConvImgTag = aData
    End Function

    ''' <summary>
    ''' Removes the text from the last stylesheet instruction up to the gazette root element, then
    ''' renames the "jp:" prefixes.
    ''' </summary>
    Private Sub subTxt_XmlDel(ByRef aDoc As String)

        '　宣言部を消去
        Dim nSP1 As Integer
        Dim nSP2 As Integer
        nSP1 = InStrRev(aDoc, "<?xml-stylesheet")
        If Not nSP1 = 0 Then
            nSP1 = nSP1 - 1
            nSP2 = InStrRev(aDoc, "<jp-official-gazette")
            If nSP2 > 0 Then
                nSP2 = nSP2 - 1
                ' The InStrRev results are 1-based, so subtracting 1 gives the 0-based indexes
                ' that String.Remove expects.
                aDoc = aDoc.Remove(nSP1, nSP2 - nSP1)
            End If
        End If
        ' After this, "jp:tag" names become plain "jp_tag" names, with no namespace prefix.
        aDoc = Replace(aDoc, "jp:", "jp_")
    End Sub
    ''' <summary>
    ''' Formats a ten-digit year-plus-serial number as a publication number with a 特開, 特表 or 実開
    ''' prefix. Each type has its own Heisei cutoff.
    ''' </summary>
    Public Function subTxt_FormatPN(ByVal sType As String, ByVal sNo As String) As String
        Dim nYY As Integer

        subTxt_FormatPN = ""
        If sType = "特開" Then
            ' Values above 2000000000 keep the four-digit year, e.g. 2002123456 gives
            ' 特開2002-123456.
            If CInt(sNo) > 2000000000 Then ' 日付が2000年以降なら、
                subTxt_FormatPN = CInt(sNo).ToString("特開0000-000000")
            ElseIf CInt(sNo) > 1989091300 Then
                nYY = CInt(sNo) - 1988000000
                subTxt_FormatPN = nYY.ToString("特開平00-000000")
            Else
                ' Values at or below the cutoff use Showa, e.g. 1989091300 gives 64091300, shown
                ' as 特開昭64-091300.
                nYY = CInt(sNo) - 1925000000
                subTxt_FormatPN = nYY.ToString("特開昭00-000000")
            End If
        ElseIf sType = "特表" Then
            If CInt(sNo) > 2000000000 Then ' 日付が2000年以降なら、
                subTxt_FormatPN = CInt(sNo).ToString("特表0000-000000")
            ElseIf CInt(sNo) > 1989500559 Then
                nYY = CInt(sNo) - 1988000000
                subTxt_FormatPN = nYY.ToString("特表平00-000000")
            Else
                nYY = CInt(sNo) - 1925000000
                subTxt_FormatPN = nYY.ToString("特表昭00-000000")
            End If
        ElseIf sType = "実開" Then
            If CInt(sNo) > 2000000000 Then
                subTxt_FormatPN = CInt(sNo).ToString("実開0000-000000")
            ElseIf CInt(sNo) > 1989057700 Then
                nYY = CInt(sNo) - 1988000000
                subTxt_FormatPN = nYY.ToString("実開平00-000000")
            Else
                nYY = CInt(sNo) - 1925000000
                subTxt_FormatPN = nYY.ToString("実開昭00-000000")
            End If
        Else
            ' An unrecognised type shows a message and returns the type followed by "xxxxxx".
            MsgBox("エラー:未定義またはデータ欠損")
            subTxt_FormatPN = sType & "xxxxxx"
        End If
    End Function
#End Region

End Class
