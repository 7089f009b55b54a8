' Checks the coded-item columns and the "要否" column of DataGridView1 against allowed values, and
' saves and restores row visibility and order. The check handler reads the selected column's group
' name and gets its allowed entries from subSetCodeMenu. CountCodItemInList tallies the bracketed
' items actually in the column. After the user confirms twice, DelCodItem strips the items that
' are not allowed. S_ListSaveState writes a row number and a visibility tag into grid column 6,
' and S_ListResumeState reads them back, re-sorts on that column and then empties it. subPic_Clr
' draws a message onto PictureBox1 and keeps its text in sMsgOnClear so subPic_RePaint can redraw
' it.
Partial Public Class Form1
    Inherits System.Windows.Forms.Form

    Private Sub ToolStripMenuItemコード項目チェック_Click(ByVal sender As Object, ByVal e As System.EventArgs)
        Dim bHit() As Boolean
        Dim bHitCode() As Boolean
        Dim iColIdx As Integer
        Dim sItemList() As String = New String() {}
        Dim sItemCntList() As Integer = New Integer() {}
        Dim iiii As Integer = -1
        Dim sMisItemList() As String = New String() {}
        Dim s As String
        Dim sTmpMenu() As String = New String() {}
        Dim sTmpMsg As String = ""

        ' Len("コード_*") is 5, so Mid from position 5 drops the four-character prefix, e.g. column
        ' "コード_A" gives group "A", which must match the name CountCodItemInList and DelCodItem
        ' rebuild.
        s = DataGridView1.Columns(iList_SelectCol).Name
        s = Mid(s, Len("コード_*"))
        subSetCodeMenu(s, sTmpMenu)
        CountCodItemInList(s, sItemList, sItemCntList)

        ReDim bHit(sItemList.Count)
        For iColIdx = 0 To sItemList.Count - 1
            bHit(iColIdx) = False
        Next

        ReDim bHitCode(sTmpMenu.Count)
        For iColIdx = 0 To sTmpMenu.Count - 1
            bHitCode(iColIdx) = False
        Next

        ' Matches each counted item against the menu entries and flags both sides: bHit marks
        ' items that are allowed, bHitCode marks menu entries that occur in the column.
        For i As Integer = 0 To sItemList.Count - 1
            For ii As Integer = 0 To sTmpMenu.Count - 1
                If sItemList(i) = sTmpMenu(ii) Then
                    bHit(i) = True
                    bHitCode(ii) = True
                    ' Setting the loop variable to the menu count leaves the inner loop after the
                    ' first match.
                    ii = sTmpMenu.Count
                End If
            Next
        Next

        For i As Integer = 0 To sItemList.Count - 1
            If bHit(i) = False Then
                Dim iAddIdx As Integer = sMisItemList.Count
                ReDim Preserve sMisItemList(iAddIdx)
                sMisItemList(iAddIdx) = sItemList(i)
            End If
        Next


        sTmpMsg = sTmpMsg & " 　　個数　項目名" & vbCrLf
        sTmpMsg = sTmpMsg & " 　　--------------------" & vbCrLf
        ' Each report line is prefixed "×" when the item is not in the menu, and the count is
        ' left-padded with "*" to four characters, e.g. count 7 gives "***7"; counts of 1000 or
        ' more get no padding.
        For iColIdx = 0 To sItemList.Count - 1
            If bHit(iColIdx) = True Then
                sTmpMsg = sTmpMsg & "　　"
            Else
                sTmpMsg = sTmpMsg & "×" & "　"
            End If
            If sItemCntList(iColIdx) < 1000 Then
                sTmpMsg = sTmpMsg & Mid("****", 1, 4 - Len(sItemCntList(iColIdx).ToString))
            End If
            sTmpMsg = sTmpMsg & sItemCntList(iColIdx) & " : "
            sTmpMsg = sTmpMsg & sItemList(iColIdx) & vbCrLf
        Next

        ' Menu entries never found in the column are listed with a count of "***0"; empty menu
        ' entries are skipped.
        For iColIdx = 0 To sTmpMenu.Count - 1
            If bHitCode(iColIdx) = False And sTmpMenu(iColIdx) <> "" Then
                sTmpMsg = sTmpMsg & "　　***0 : " & sTmpMenu(iColIdx) & vbCrLf
            End If
        Next

        If sMisItemList.Count > 0 Then
            sTmpMsg = sTmpMsg & vbCrLf & "指定外の項目名があります。" & vbCrLf & "　　[OK]ボタンを押すと、" & vbCrLf & _
                    "　　上記の[×]項目を削除します"
            ' Style 1 is OK/Cancel and style 4 is Yes/No, so deletion needs two confirmations
            ' before any cell changes.
            If MsgBox(sTmpMsg, 1) = vbOK Then
                If MsgBox("削除します", 4, "再確認") = vbYes Then
                    For iColIdx = 0 To sMisItemList.Count - 1
                        DelCodItem(s, sMisItemList(iColIdx))
                    Next
                    MsgBox("完了しました")
                End If
            End If
        Else
            sTmpMsg = sTmpMsg & vbCrLf & "指定外の項目名はありません。"
            MsgBox(sTmpMsg)
        End If
    End Sub

    ''' <summary>
    ''' Concatenates every cell of the first column named "コード_" plus the group, then counts each
    ''' distinct bracketed item. E.g. cells "[a][b]" and "[a]" give "[a][b][a]". Stripping the outer
    ''' brackets gives "a][b][a", splitting on "][" gives a,b,a, and after sorting the result is
    ''' names {a,b} with counts {2,1}.
    ''' </summary>
    Sub CountCodItemInList(ByVal sArgCodGroup As String, ByRef sArgOutItemName() As String, ByRef iArgOutItemCnt() As Integer)
        Dim iCol As Integer
        Dim iRow As Integer
        Dim iiii As Integer = -1
        Dim sTmp As String = ""
        Dim sSplit() As String
        Dim sTmp2() As String = New String() {}
        Dim iTmp2() As Integer = New Integer() {}

        For iCol = LIST_COL_FMELSE To DataGridView1.ColumnCount - 1                     '20090707
            If DataGridView1.Columns(iCol).Name = "コード_" & sArgCodGroup Then
                sTmp = ""
                For iRow = 0 To DataGridView1.RowCount - 1
                    sTmp = sTmp & DataGridView1(iCol, iRow).Value
                Next
                ' A column whose joined text is empty or one character long yields empty output
                ' arrays.
                If sTmp.Length > 1 Then
                    sTmp = Mid(sTmp, 2, sTmp.Length - 2)
                    sSplit = Split(sTmp, "][")
                    ' Sorting puts equal items next to each other, so one pass comparing each item
                    ' with the previous one counts every run.
                    Array.Sort(sSplit)
                    For ii As Integer = 0 To sSplit.Count - 1
                        If ii = 0 Then
                            iiii += 1
                            ReDim Preserve sTmp2(iiii)
                            ReDim Preserve iTmp2(iiii)
                            sTmp2(iiii) = sSplit(ii)
                            iTmp2(iiii) = 1
                        Else
                            If sSplit(ii - 1) = sSplit(ii) Then
                                iTmp2(sTmp2.Count - 1) = iTmp2(sTmp2.Count - 1) + 1
                            Else
                                iiii += 1
                                ReDim Preserve sTmp2(iiii)
                                ReDim Preserve iTmp2(iiii)
                                sTmp2(iiii) = sSplit(ii)
                                iTmp2(iiii) = 1
                            End If
                        End If
                    Next
                End If
                ' Pushing iCol to the last index ends the column search after the first matching
                ' column; DelCodItem and DelNecessityItem do the same.
                iCol = DataGridView1.ColumnCount - 1
            End If
        Next iCol
        sArgOutItemName = sTmp2
        iArgOutItemCnt = iTmp2
    End Sub


    ''' <summary>
    ''' Removes every "[item]" occurrence of the given item from each cell of the group's column,
    ''' leaving the other bracketed items in place.
    ''' </summary>
    Sub DelCodItem(ByVal sArgCodGroup As String, ByVal sArgCodItem As String)
        Dim iCol As Integer
        Dim iRow As Integer

        For iCol = LIST_COL_FMELSE To DataGridView1.ColumnCount - 1                     '20090707
            If DataGridView1.Columns(iCol).Name = "コード_" & sArgCodGroup Then
                For iRow = 0 To DataGridView1.RowCount - 1
                    DataGridView1(iCol, iRow).Value = Replace(DataGridView1(iCol, iRow).Value, "[" & sArgCodItem & "]", "")
                Next iRow
                iCol = DataGridView1.ColumnCount - 1
            End If
        Next iCol
    End Sub
    ''' <summary>
    ''' Counts distinct values in column iArgCol with the same sort-and-run method as
    ''' CountCodItemInList. With no rows the loop does not run, so the outputs stay one-element
    ''' arrays holding Nothing and 0.
    ''' </summary>
    Sub CountNecessityItemF1(ByVal iArgCol As Integer, ByRef sArgOutItemName() As String, ByRef iArgOutItemCnt() As Integer)
        Dim iNamePointer As Integer = -1
        Dim sTmp2() As String = New String(0) {}
        Dim iTmp2() As Integer = New Integer(0) {}
        Dim sList() As String = New String(DataGridView1.RowCount - 1) {}
        Dim iRow As Integer

        For iRow = 0 To DataGridView1.RowCount - 1
            sList(iRow) = DataGridView1(iArgCol, iRow).Value
        Next

        Array.Sort(sList)
        For ii As Integer = 0 To sList.Count - 1
            If ii = 0 Then
                iNamePointer += 1
                ReDim Preserve sTmp2(iNamePointer)
                ReDim Preserve iTmp2(iNamePointer)
                sTmp2(iNamePointer) = sList(ii)
                iTmp2(iNamePointer) = 1

            Else
                If sList(ii - 1) = sList(ii) Then
                    iTmp2(iNamePointer) = iTmp2(iNamePointer) + 1
                Else
                    iNamePointer += 1
                    ReDim Preserve sTmp2(iNamePointer)
                    ReDim Preserve iTmp2(iNamePointer)
                    sTmp2(iNamePointer) = sList(ii)
                    iTmp2(iNamePointer) = 1
                End If
            End If
        Next

        sArgOutItemName = sTmp2
        iArgOutItemCnt = iTmp2
    End Sub

    ''' <summary>
    ''' Blanks each cell of the "要否" column whose value equals the given item exactly; other cells
    ''' keep their values.
    ''' </summary>
    Sub DelNecessityItem(ByVal sArgCodItem As String)
        Dim iCol As Integer
        Dim iRow As Integer

        For iCol = LIST_COL_FMELSE To DataGridView1.ColumnCount - 1                     '20090707
            If DataGridView1.Columns(iCol).Name = "要否" Then
                For iRow = 0 To DataGridView1.RowCount - 1
                    If DataGridView1(iCol, iRow).Value = sArgCodItem Then
                        DataGridView1(iCol, iRow).Value = ""
                    End If
                Next iRow
                iCol = DataGridView1.ColumnCount - 1
            End If
        Next iCol
    End Sub

    ''' <summary>
    ''' Column 6 becomes a state store holding, e.g., "|No.0012||表示=OFF|" for a hidden row at index
    ''' 12. The four-digit zero padding makes the text sort in the same order as the row indexes,
    ''' which S_ListResumeState relies on.
    ''' </summary>
    Sub S_ListSaveState()
        For iRow As Integer = 0 To DataGridView1.RowCount - 1
            DataGridView1(6, iRow).Value = "|No." & iRow.ToString("0000") & "|"
        Next
        For iRow As Integer = 0 To DataGridView1.RowCount - 1
            Dim sTmp As String
            If DataGridView1.Rows(iRow).Visible Then
                sTmp = "|表示=ON|"
            Else
                sTmp = "|表示=OFF|"
            End If
            DataGridView1(6, iRow).Value = DataGridView1(6, iRow).Value & sTmp
        Next

    End Sub

    Sub S_ListClearState()
        Dim iRow As Integer
        For iRow = 0 To DataGridView1.RowCount - 1
            DataGridView1(6, iRow).Value = ""
        Next
    End Sub

    ''' <summary>
    ''' Must follow S_ListSaveState. Visibility is read from the tag, then an ascending sort on
    ''' column 6 puts the rows back in their saved order, and finally the column is emptied.
    ''' </summary>
    Sub S_ListResumeState()
        Dim iRow As Integer

        For iRow = 0 To DataGridView1.RowCount - 1
            ' Only an explicit OFF tag hides a row, so rows with an empty or untagged cell become
            ' visible.
            If InStr(DataGridView1(6, iRow).Value, "|表示=OFF|") > 0 Then
                DataGridView1.Rows(iRow).Visible = False
            Else
                DataGridView1.Rows(iRow).Visible = True
            End If
        Next

        DataGridView1.Sort(DataGridView1.Columns(6), System.ComponentModel.ListSortDirection.Ascending)

        For iRow = 0 To DataGridView1.RowCount - 1
            DataGridView1(6, iRow).Value = Nothing
        Next
    End Sub

    Sub test2()
        DataGridView1.Columns(6).Visible = False
    End Sub

    Sub test1()
        S_ListSaveState()
    End Sub

    Sub test3()
        S_ListResumeState()
        ' After the grid is re-sorted, these calls refresh the current cell and the line-number
        ' label.
        DataGridView1_CurrentCell_DataGridView1(0, iList_CurRow)
        subCntr_LabelLineNo_Set()
    End Sub

    Public Shared Function dummy() As Boolean
        Return False
    End Function

    ''' <summary>
    ''' Holds the last text passed to subPic_Clr so subPic_RePaint can draw it again.
    ''' </summary>
    Dim sMsgOnClear

    ''' <summary>
    ''' Shows PictureBox1 in place of WebBrowserRight and sizes it to fill the right panel. It
    ''' clears the graphics from fPic_AutoGraphics to aqua, resets iPicCount and draws the text
    ''' wrapped inside a 600 by 400 rectangle at the top left.
    ''' </summary>
    Sub subPic_Clr(ByVal aText As String)
        Dim imgGrafx As Graphics
        Dim fStrFont As Font

        Dim pointF As RectangleF

        sMsgOnClear = aText

        PictureBox1.Visible = True
        WebBrowserRight.Visible = False

        PictureBox1.Location = New Point(0, 0)
        PictureBox1.Width = SplitContainer3.Panel2.ClientRectangle.Width
        PictureBox1.Height = SplitContainer3.Panel2.ClientRectangle.Height

        imgGrafx = fPic_AutoGraphics(PictureBox1)
        imgGrafx.Clear(Color.Aqua)
        iPicCount = 0

        fStrFont = New Font("ＭＳ 明朝", 10)
        pointF = New RectangleF(0, 0, 600, 400)
        imgGrafx.DrawString(aText, fStrFont, Brushes.Black, pointF)

        ' The font and the graphics object are created on each call, so they are disposed here
        ' before the picture box is refreshed.
        fStrFont.Dispose()
        imgGrafx.Dispose()

        PictureBox1.Refresh()
    End Sub

    ''' <summary>
    ''' Disposes and releases the current image first, then redraws the saved message through
    ''' subPic_Clr.
    ''' </summary>
    Sub subPic_RePaint()
        If PictureBox1.Image IsNot Nothing Then
            PictureBox1.Image.Dispose()
            PictureBox1.Image = Nothing
        End If
        subPic_Clr(CStr(sMsgOnClear))
    End Sub

End Class
