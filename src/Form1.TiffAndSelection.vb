' Loads and inspects multi-page picture files for the form's figure viewer, and drives its
' thumbnail selection. TifFromFile reads a whole TIFF into byBufr. TifGetFrameCount,
' TifSelectInfoComp and TifSelectInfoId then walk its image directory chain by raw byte offsets,
' until TifClose empties the buffer. In thumbnail mode the mouse handlers turn pointer coordinates
' into a page number. They use the same grid geometry that subPic_DrawRect and subPic_Scroll use
' to draw and reveal the red selection frame, with iPicWideNum as the selected page.
' subPic_SelectedName jumps to a page by its caption, and subPic_SavePic exports the selected
' page.
Imports System.IO
Imports System.Math
Imports System.Threading
Imports System.Xml
Imports System.Drawing.Printing

Partial Public Class Form1
    Inherits System.Windows.Forms.Form

#Region "変数定義"
    '----Pic----
    'ＴＮ
    Private sPicMenuPos As Point
    ''' <summary>
    ''' Together with sPicMenuPos, this holds the state at the last mouse move: it records
    ''' PictureBox1.Top. If Top changes while X stays the same, the move handler knows the grid
    ''' scrolled under a still pointer.
    ''' </summary>
    Private iPicScroll As Integer
    ''' <summary>
    ''' Used only while TifFromFile copies the file into byBufr, and closed before that method
    ''' returns.
    ''' </summary>
    Private fs As System.IO.FileStream 'BID等
    ''' <summary>
    ''' Byte length of the loaded file; 0 means nothing is loaded, which makes TifGetFrameCount
    ''' return 0.
    ''' </summary>
    Private iFileSize As Integer
    ''' <summary>
    ''' Whole-file copy that the directory walkers index directly, combining multi-byte values low
    ''' byte first.
    ''' </summary>
    Private byBufr() As Byte
    Private iChk_PageAll As Integer
    ''' <summary>
    ''' Bit flags; f_NumToPicId sets PRN_INF_PIC here when a page number has no entry in its table.
    ''' </summary>
    Private iPrt_Notice As Integer
    Private Const PRN_INF_PIC As Integer = 128
    Private Const PRN_INF_HOS As Integer = 64
    Private Const WM_USER As Integer = 1024
#End Region

    ''' <summary>
    ''' Exports the selected page: aSave 0 writes a JPEG to aPicSaveFile, and any other value puts a
    ''' copy on the clipboard. The source is sCurPicFile plus ".img" for sort "txt" or ".tif" for
    ''' "xml"; any other sort returns at once.
    ''' </summary>
    Public Sub subPic_SavePic(ByVal aSave As Integer, ByVal aPicSaveFile As String)
        Dim sSaveFile As String
        Dim fsImgOld As FileStream
        Dim pagbmpOld As Image
        Dim objDimOld As System.Drawing.Imaging.FrameDimension
        Dim Cnt As Integer
        Dim iPageCalled As Integer
        sSaveFile = sCurPicFile
        If sCurPicSort = "txt" Then
            sSaveFile += ".img"
        ElseIf sCurPicSort = "xml" Then
            sSaveFile += ".tif"
        Else
            Exit Sub
        End If
        '実行ファイルのIMG Open
        fsImgOld = System.IO.File.OpenRead(sSaveFile)
        ' Validation is off, and the stream stays open until the image is disposed, because an
        ' Image made from a stream needs that stream for its whole life.
        pagbmpOld = System.Drawing.Image.FromStream(fsImgOld, False, False)
        ' For a TIFF, the first frame dimension is the page dimension, so the frame count is the
        ' page count stored in iPicCount.
        objDimOld = New System.Drawing.Imaging.FrameDimension(pagbmpOld.FrameDimensionsList(0))
        Cnt = pagbmpOld.GetFrameCount(objDimOld)
        iPicCount = Cnt
        ' A selected index at or past the frame count falls back to page 0; with 5 frames, for
        ' example, an index of 5 becomes 0.
        If Cnt <= iPicWideNum Then
            iPicWideNum = 0
        End If
        ' Maps the shown page number to a frame index through the third column of iPicId; a page
        ' with no entry yields frame 0.
        iPageCalled = f_NumToPicId(iPicWideNum, iPicId, True)
        pagbmpOld.SelectActiveFrame(objDimOld, iPageCalled)
        ' The iPicRot values 1, 2 and 3 mean clockwise turns of 90, 180 and 270 degrees. The
        ' rotation changes only this in-memory copy, not the file.
        If iPicRot(iPicWideNum) <> 0 Then
            If iPicRot(iPicWideNum) = 1 Then
                pagbmpOld.RotateFlip(RotateFlipType.Rotate90FlipNone)
            ElseIf iPicRot(iPicWideNum) = 2 Then
                pagbmpOld.RotateFlip(RotateFlipType.Rotate180FlipNone)
            ElseIf iPicRot(iPicWideNum) = 3 Then
                pagbmpOld.RotateFlip(RotateFlipType.Rotate270FlipNone)
            Else
                MsgBox("エラーが発生しました:回転角度が定義外の値", MsgBoxStyle.MsgBoxSetForeground Or MsgBoxStyle.Critical)
            End If
        End If
        If aSave = 0 Then
            'ファイル保存
            Dim bmp As New Bitmap(pagbmpOld)
            bmp.Save(aPicSaveFile, System.Drawing.Imaging.ImageFormat.Jpeg)
            bmp.Dispose()
        Else
            '画像クリップボードコピー
            Try
                'クリップボードにコピーする(クリップボードが画像を保持する環境(Mono)もあるので、破棄しない複製を渡す)
                Clipboard.SetImage(New Bitmap(pagbmpOld))
            Catch ex As Exception
                MsgBox("クリップボードへのコピー失敗しました。", MsgBoxStyle.MsgBoxSetForeground)
            End Try
        End If
        ' The image is disposed before its stream is closed, in that order.
        pagbmpOld.Dispose()
        fsImgOld.Close()
    End Sub

    ''' <summary>
    ''' Opens the current file in an external TIFF viewer. It tries three fixed install paths in
    ''' order and uses the first that exists, picking the extension by sort as subPic_SavePic does.
    ''' </summary>
    Public Sub subPic_TiffViewerAct()
        If System.IO.File.Exists("C:\Program Files\Fuji Xerox\TIFF Viewer\tiffview.exe") Then
            If sCurPicSort = "xml" Then
                System.Diagnostics.Process.Start("C:\Program Files\Fuji Xerox\TIFF Viewer\tiffview.exe", sCurPicFile & ".tif")
            ElseIf sCurPicSort = "txt" Then
                System.Diagnostics.Process.Start("C:\Program Files\Fuji Xerox\TIFF Viewer\tiffview.exe", sCurPicFile & ".img")
            Else
                MsgBox("使用できません", MsgBoxStyle.MsgBoxSetForeground Or MsgBoxStyle.Information)
            End If
        ElseIf System.IO.File.Exists("C:\Program Files\Fuji Xerox\TIFFViewer\tiffview.exe") Then
            If sCurPicSort = "xml" Then
                System.Diagnostics.Process.Start("C:\Program Files\Fuji Xerox\TIFFViewer\tiffview.exe", sCurPicFile & ".tif")
            ElseIf sCurPicSort = "txt" Then
                System.Diagnostics.Process.Start("C:\Program Files\Fuji Xerox\TIFFViewer\tiffview.exe", sCurPicFile & ".img")
            Else
                MsgBox("使用できません", MsgBoxStyle.MsgBoxSetForeground Or MsgBoxStyle.Information)
            End If
        ElseIf System.IO.File.Exists("C:\Program Files (x86)\Fuji Xerox\TIFFViewer\tiffview.exe") Then
            If sCurPicSort = "xml" Then
                System.Diagnostics.Process.Start("C:\Program Files (x86)\Fuji Xerox\TIFFViewer\tiffview.exe", sCurPicFile & ".tif")
            ElseIf sCurPicSort = "txt" Then
                System.Diagnostics.Process.Start("C:\Program Files (x86)\Fuji Xerox\TIFFViewer\tiffview.exe", sCurPicFile & ".img")
            Else
                MsgBox("使用できません", MsgBoxStyle.MsgBoxSetForeground Or MsgBoxStyle.Information)
            End If
        Else
            ' When no viewer is found, it hides the picture menu, opens the download page in the
            ' default browser and pauses three seconds before asking the user to install the
            ' viewer.
            ContextMenuPic.Visible = False
            System.Diagnostics.Process.Start("http://www.fujixerox.co.jp/download/soft/drv_cd/tiffv/")
            System.Threading.Thread.Sleep(3000)
            MsgBox("Tiff Viewerをインストールしてください", MsgBoxStyle.MsgBoxSetForeground Or MsgBoxStyle.Information)
        End If
    End Sub

    Private Sub PictureBox1_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles PictureBox1.MouseMove
        'Form表示中：イベント動作
        Dim iCol As Integer, iRow As Integer
        Dim iPageCalled As Integer
        '図面：未選択　→　何もしない
        If sCurPicFile = Nothing Then Exit Sub
        'モード：全体表示
        If iModePicWideThum = 0 Then
            '移動中：移動を実行
            If bMouseButtonFlag Then
                ' In whole view with a button held, the picture follows the cursor at the offset
                ' pntMouseButton. The screen cursor position is first converted into the parent's
                ' client coordinates.
                Dim cursorpos As Point = PictureBox1.Parent.PointToClient(Cursor.Position)
                PictureBox1.Location = cursorpos - pntMouseButton
            End If
            'モード：選択表示
        ElseIf iModePicWideThum = 1 Then
            If bPicDubClick = False Then
                'マウスカーソル位置から選択図面の移動:マウスオーバー時の処理
                '図面のマウスカーソルからの位置を算出
                iCol = Int((e.X - 1) / (iBaseSizeW * iPicRate + 1))
                iRow = Int((e.Y - 2) / (iBaseSizeH * iPicRate + 2 + 14))
                If iRow < 0 Then iRow = 0
                'マウスクリック位置にある図面番号を算出
                If iPicThumCount > 0 Then
                    ' When thumbnails are paged (iPicThumCount > 0), the grid starts at
                    ' iPicThumStart, so that offset is added to the cell index.
                    iPageCalled = iRow * iPicRowCount + iCol + iPicThumStart
                Else
                    iPageCalled = iRow * iPicRowCount + iCol
                End If
                'WCLのページ幅外の場合
                If 1 + iPicRowCount * (iBaseSizeW * iPicRate + 1) < e.X Then
                    GoTo Label0
                End If
                If iPageCalled <> iPicWideNum Then
                    '同位置クリック防止
                    If sPicMenuPos.X = e.X And iPicScroll <> PictureBox1.Top Then
                        GoTo Label0
                    End If
                    If sPicMenuPos.X = e.X And sPicMenuPos.Y = e.Y Then
                        GoTo Label0
                    End If
                    ' In VB, And binds tighter than Or, so each And pair is one case. Only pages
                    ' that exist are selected, and when paging, only those from iPicThumStart up
                    ' to iPicThumStart+iPicThumCount.
                    If iPageCalled < 0 And iPicThumCount = 0 Or iPageCalled < iPicThumStart And iPicThumCount > 0 Then
                        GoTo Label0
                    ElseIf iPicCount > iPageCalled AndAlso (iPicThumCount = 0 Or iPicThumCount > 0 And iPageCalled < iPicThumCount + iPicThumStart) Then
                        subPic_DrawRect(iPageCalled)
                    End If
                End If
            End If
Label0:
            ' Every thumbnail-mode path records the point and Top here. The next move uses them,
            ' and so does ContextMenuPic_VisibleChanged.
            sPicMenuPos.X = e.X : sPicMenuPos.Y = e.Y
            iPicScroll = PictureBox1.Top
        Else
            MsgBox("エラーが発生しました: PictureBox1_MouseClick", MsgBoxStyle.MsgBoxSetForeground Or MsgBoxStyle.Critical)
        End If
    End Sub

    ''' <summary>
    ''' After a double click in thumbnail mode, this reselects the cell under the last recorded
    ''' sPicMenuPos each time the context menu's visibility changes. It uses the same geometry and
    ''' bounds as the mouse move handler, but without clamping the row or checking for a repeated
    ''' position.
    ''' </summary>
    Private Sub ContextMenuPic_VisibleChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles ContextMenuPic.VisibleChanged
        'イベント動作中
        If sCurPicFile = Nothing Then Exit Sub
        'Viewerをクローズしメニューを非表示にした時
        If iModePicWideThum = 0 Then
        ElseIf iModePicWideThum = 1 Then
            If bPicDubClick Then
                'マウスカーソル位置から選択図面の移動:マウスオーバー時の処理
                Dim iRow As Integer, iCol As Integer
                '図面のマウスカーソルからの位置を算出
                'ダブルクリックの処理
                iCol = Int((sPicMenuPos.X - 1) / (iBaseSizeW * iPicRate + 1))
                iRow = Int((sPicMenuPos.Y - 2) / (iBaseSizeH * iPicRate + 2 + 14))
                Dim iPageCalled As Integer
                'マウスクリック位置にある図面番号を算出
                If iPicThumCount > 0 Then
                    iPageCalled = iRow * iPicRowCount + iCol + iPicThumStart
                Else
                    iPageCalled = iRow * iPicRowCount + iCol
                End If
                'WCLのページ幅外の場合
                If 1 + iPicRowCount * (iBaseSizeW * iPicRate + 1) < sPicMenuPos.X Then
                    Exit Sub
                End If
                '戻す
                If iPageCalled <> iPicWideNum Then
                    If iPageCalled < 0 And iPicThumCount = 0 Or iPageCalled < iPicThumStart And iPicThumCount > 0 Then
                        GoTo Label0
                    ElseIf iPicCount > iPageCalled AndAlso (iPicThumCount = 0 Or iPicThumCount > 0 And iPageCalled < iPicThumCount + iPicThumStart) Then
                        subPic_DrawRect(iPageCalled)
                    End If
                End If
Label0:
            End If
        Else
            MsgBox("エラーが発生しました: PictureBox1_MouseClick", MsgBoxStyle.MsgBoxSetForeground Or MsgBoxStyle.Critical)
        End If
    End Sub

    ''' <summary>
    ''' Moves the red frame from iPicWideNum to aSel and sets iPicWideNum to aSel. This happens only
    ''' in thumbnail mode and only for 0 &lt;= aSel &lt; iPicCount; if aSel is already selected, it
    ''' returns at once.
    ''' </summary>
    Private Sub subPic_DrawRect(ByVal aSel As Integer)
        Dim iCol As Integer, iRow As Integer, fG As Graphics
        Dim pn As Pen, sPen As Pen, tPen As Pen, pRect As Rectangle
        '図面：未選択　→　何もしない
        If sCurPicFile = Nothing Then Exit Sub
        'モード：全体表示
        If iModePicWideThum = 0 Then
        ElseIf iModePicWideThum = 1 Then
            '同選択　→　何もしない
            If iPicWideNum = aSel Then Exit Sub
            If aSel < 0 Then
                MsgBox("エラーが発生しました:選択図面番号がマイナス", MsgBoxStyle.MsgBoxSetForeground Or MsgBoxStyle.Critical)
            ElseIf iPicCount > aSel Then
                'Start PictureBox.Image
                fG = fPic_AutoGraph_Edit(PictureBox1)
                ' If fPic_AutoGraph_Edit gives no Graphics for the picture, the selection stays as
                ' it was.
                If fG Is Nothing Then Exit Sub
                '選択枠
                sPen = New Pen(Color.Red, 2)
                '白抜き線
                tPen = New Pen(Color.Gray, 1)
                '選択枠非表示用
                pn = New Pen(PictureBox1.BackColor, 2)
                'iPageCalled:iPicWideNum
                '選択枠非表示
                'クリックした図面の位置を算出
                If iPicThumCount <> 0 Then
                    ' The old cell is computed before iPicWideNum changes; otherwise the old frame
                    ' would never be erased. For example, start 20, selection 27 and 4 per row
                    ' give column (27-20) Mod 4 = 3 and row Int(7/4) = 1.
                    iCol = (iPicWideNum - iPicThumStart) Mod iPicRowCount
                    iRow = Int((iPicWideNum - iPicThumStart) / iPicRowCount)
                Else
                    iCol = iPicWideNum Mod iPicRowCount
                    iRow = Int(iPicWideNum / iPicRowCount)
                End If
                '前回の選択枠の位置を算出
                pRect = New Rectangle(1 + iCol * (iBaseSizeW * iPicRate + 1), 2 + iRow * (iBaseSizeH * iPicRate + 2 + 14), iBaseSizeW * iPicRate, iBaseSizeH * iPicRate + 14)
                '前回の選択枠を非表示
                fG.DrawRectangle(pn, pRect)
                '白抜き線
                fG.DrawRectangle(tPen, pRect)

                'iPageCalled:aSel
                '選択枠表示
                iPicWideNum = aSel
                If iPicThumCount <> 0 Then
                    iCol = (iPicWideNum - iPicThumStart) Mod iPicRowCount
                    iRow = Int((iPicWideNum - iPicThumStart) / iPicRowCount)
                Else
                    iCol = iPicWideNum Mod iPicRowCount
                    iRow = Int(iPicWideNum / iPicRowCount)
                End If
                pRect = New Rectangle(1 + iCol * (iBaseSizeW * iPicRate + 1), 2 + iRow * (iBaseSizeH * iPicRate + 2 + 14), iBaseSizeW * iPicRate, iBaseSizeH * iPicRate + 14)
                fG.DrawRectangle(sPen, pRect)

                ' The pens and the Graphics are released before the refresh repaints the edited
                ' image.
                pn.Dispose()
                tPen.Dispose()
                sPen.Dispose()
                fG.Dispose()
                'Refresh
                PictureBox1.Refresh()
            End If
        End If
    End Sub

    ''' <summary>
    ''' Scrolls SplitContainer3.Panel2 vertically so that the row of iPicWideNum is shown, keeping
    ''' the horizontal position. aSel only gates the call: nothing happens when aSel &gt;=
    ''' iPicCount.
    ''' </summary>
    Private Sub subPic_Scroll(ByVal aSel As Integer)
        Dim iRow As Integer
        Dim sP1 As Point, sP2 As Point
        '図面：未選択　→　何もしない
        If sCurPicFile = Nothing Then Exit Sub
        'モード：全体表示
        If iModePicWideThum = 0 Then
            '選択ページスクロール後
        ElseIf iModePicWideThum = 1 Then
            '同選択　→　何もしない
            If iPicCount = iPicWideNum Then Exit Sub
            '選択表示
            If iPicCount <= aSel Then Exit Sub
            '選択図面の位置(行)を算出
            If iPicThumCount <> 0 Then
                ' When paged, the row is counted from iPicThumStart, as in subPic_DrawRect.
                iRow = Int((iPicWideNum - iPicThumStart) / iPicRowCount)
            Else
                iRow = Int(iPicWideNum / iPicRowCount)
            End If
            'スクロール
            If iRow = 0 Then
                sP2 = SplitContainer3.Panel2.AutoScrollPosition
                sP1 = New Point(sP2.X, 0)
                SplitContainer3.Panel2.AutoScrollPosition = sP1
            Else
                sP2 = SplitContainer3.Panel2.AutoScrollPosition
                ' Rows after the first scroll to the row top minus 14 pixels; for example, height
                ' 140, rate 1 and row 3 give 156*3-14 = 454.
                sP1 = New Point(sP2.X, (iBaseSizeH * iPicRate + 2 + 14) * iRow - 14)
                SplitContainer3.Panel2.AutoScrollPosition = sP1
            End If
        End If
    End Sub

    ''' <summary>
    ''' Jumps to the page whose caption matches aName and shows it in whole view.
    ''' </summary>
    Private Sub subPic_SelectedName(ByVal aName As String)
        Dim Cnt As Integer, sPrs1 As String, sPrs2 As String, iPageCalled As Integer, sL As String, iA As Integer

        iPageCalled = 0
        ' One trailing character that is not a half-width or full-width digit is dropped; for
        ' example, "A12," becomes "A12".
        If Len(aName) > 0 Then
            sL = Mid(aName, Len(aName), 1)
            iA = Asc(sL)
            If iA >= Asc("０") And iA <= Asc("９") Or iA >= Asc("0") And iA <= Asc("9") Then
            Else
                aName = Mid(aName, 1, Len(aName) - 1)
            End If
        End If

        For Cnt = 0 To iTxtPic_PicCount - 1
            ' Captions are stored inside 【】. Page numbers are 1-based, and 0 means not found;
            ' setting Cnt to the last index ends the loop at the first match.
            If sTxtPic_PicName(Cnt) = "【" & aName & "】" Then iPageCalled = iTxtPic_PicNo(Cnt) : Cnt = iTxtPic_PicCount - 1
        Next
        If iPageCalled = 0 Then
            ' The first fallback widens everything after the first character, so "A12" becomes
            ' "A１２".
            sPrs1 = Mid(aName, 1, 1) & StrConv(Mid(aName, 2), VbStrConv.Wide)
            For Cnt = 0 To iTxtPic_PicCount - 1
                If sTxtPic_PicName(Cnt) = "【" & sPrs1 & "】" Then iPageCalled = iTxtPic_PicNo(Cnt) : Cnt = iTxtPic_PicCount - 1
            Next
        End If
        If iPageCalled = 0 Then
            ' The second fallback tries the name with "第" in front.
            sPrs2 = "第" & aName
            For Cnt = 0 To iTxtPic_PicCount - 1
                If sTxtPic_PicName(Cnt) = "【" & sPrs2 & "】" Then iPageCalled = iTxtPic_PicNo(Cnt) : Cnt = iTxtPic_PicCount - 1
            Next
        End If

        ' The chart, chemical and math tables are always searched, so a match in a later table
        ' overrides any earlier one.
        For Cnt = 0 To iTxtPic_ChartCount - 1
            If sTxtPic_ChartName(Cnt) = "【" & aName & "】" Then iPageCalled = iTxtPic_ChartNo(Cnt) : Cnt = iTxtPic_ChartCount - 1
        Next
        For Cnt = 0 To iTxtPic_ChemiCount - 1
            If sTxtPic_ChemiName(Cnt) = "【" & aName & "】" Then iPageCalled = iTxtPic_ChemiNo(Cnt) : Cnt = iTxtPic_ChemiCount - 1
        Next
        For Cnt = 0 To iTxtPic_MathCount - 1
            If sTxtPic_MathName(Cnt) = "【" & aName & "】" Then iPageCalled = iTxtPic_MathNo(Cnt) : Cnt = iTxtPic_MathCount - 1
        Next

        ' "画" followed by a number is taken directly as the 1-based page. A non-numeric remainder
        ' is skipped.
        If Mid(aName, 1, 1) = "画" AndAlso IsNumeric(Mid(aName, 2)) Then iPageCalled = CInt(Mid(aName, 2))

        If iPageCalled <> 0 Then
            ' The 1-based page becomes the 0-based iPicWideNum, and the view switches to whole
            ' view before subPic_SetPic reloads it.
            iPicWideNum = iPageCalled - 1
            iModePicWideThum = 0
            subPic_SetPic(sCurPicFile, sCurPicSort, False, False)
        Else
            MsgBox("該当する図面がありません" & vbCrLf & "[" & aName & "]", MsgBoxStyle.MsgBoxSetForeground Or MsgBoxStyle.Critical)
        End If
    End Sub

    ''' <summary>
    ''' Reads the whole file into byBufr in chunks of up to 1024 bytes, advancing by the number of
    ''' bytes each Read returns.
    ''' </summary>
    Public Sub TifFromFile(ByVal aFileName As String)
        Dim iCnt As Integer, iWork As Integer, iRead As Integer
        Try
            fs = New System.IO.FileStream(aFileName, System.IO.FileMode.Open, System.IO.FileAccess.Read)
            iFileSize = fs.Length
            ReDim byBufr(iFileSize - 1)
            iRead = 0 : iCnt = iFileSize : iWork = 0
            Do While iCnt > 0
                iRead = fs.Read(byBufr, iWork, Min(1024, iCnt))
                iWork += iRead
                iCnt -= iRead
            Loop
            fs.Close()
        Catch ex As System.OutOfMemoryException
            MsgBox("メモリが不足しています。再起動してください。", MsgBoxStyle.MsgBoxSetForeground Or MsgBoxStyle.Critical)
            ' On any failure the size becomes 0 and the buffer one byte long, so the walkers see
            ' nothing loaded; on out-of-memory, a collection is also forced.
            iFileSize = 0
            ReDim byBufr(0)
            GC.Collect()
        Catch ex As System.Exception
            MsgBox(ex.ToString, MsgBoxStyle.MsgBoxSetForeground Or MsgBoxStyle.Critical)
            iFileSize = 0
            ReDim byBufr(0)
        Finally
            ' After a successful read this closes the stream a second time, which FileStream.Close
            ' allows.
            If fs IsNot Nothing Then fs.Close()
        End Try
    End Sub

    ''' <summary>
    ''' Counts images by following the directory chain from byte 8. Each directory is a 2-byte entry
    ''' count, then entries of LIST_COL_SHUNO bytes each, then the 4-byte offset of the next
    ''' directory; a zero offset ends the chain.
    ''' </summary>
    Public Function TifGetFrameCount() As Integer
        Dim iOffset As Integer, iCntA As Integer, iMax As Integer
        Dim iCount As Integer, iWork As Integer
        If iFileSize <> 0 Then
            iMax = -1
            ' A buffer of 8 bytes or less, as after TifClose or a failed load, gives a message and
            ' a result of 0.
            If byBufr.Length <= 8 Then
                MsgBox("メモリが異常です。TifGetFrameCount", MsgBoxStyle.MsgBoxSetForeground Or MsgBoxStyle.Critical)
                TifGetFrameCount = 0
            Else
                iOffset = 8 : iCount = 0
                Do
                    iCntA = Int(byBufr(iOffset + 0) + 256 * byBufr(iOffset + 1))    'Reg.Number
                    iWork = iOffset + 2 + iCntA * LIST_COL_SHUNO
                    iOffset = Int(byBufr(iWork + 0) + 256 * byBufr(iWork + 1) + 65536 * byBufr(iWork + 2) + 16777216 * byBufr(iWork + 3))
                    ' For example, if the second directory's next offset is 0, iMax becomes 1 and
                    ' the result is 2. If 3000 directories pass without a zero, a message is shown
                    ' and C_MAX_PTN is used.
                    If iOffset = 0 Then iMax = iCount : iCount = 2999
                    iCount += 1
                Loop Until iCount > 2999
                If iMax = -1 Then MsgBox("図面数が3000以上と算出しました。想定外のために中断しました。", MsgBoxStyle.MsgBoxSetForeground Or MsgBoxStyle.Critical) : iMax = C_MAX_PTN
                TifGetFrameCount = iMax + 1
            End If
        Else
            TifGetFrameCount = 0
        End If
    End Function

    ''' <summary>
    ''' Returns the value field of tag 259 (Compression in TIFF) in directory aPageCalled, counted
    ''' from 0. It returns 0 when the tag is absent, the buffer is too short, or the page is outside
    ''' 0 to 9999; for an out-of-range page it shows a message first.
    ''' </summary>
    Public Function TifSelectInfoComp(ByVal aPageCalled As Integer) As Long
        'エラーの場合、0を返す
        Dim iOffset1 As Integer, iOffset2 As Long, iOffset3 As Long
        Dim iRegStart As Long, iSuRegNo As Integer
        Dim iCnt As Integer, iReg As Integer, iData As Integer
        If aPageCalled >= 0 And aPageCalled < 10000 Then
            If byBufr.Length <= 8 Then
                TifSelectInfoComp = 0
            Else
                iOffset1 = 0
                iOffset2 = 8
                ' Follows aPageCalled next links from the directory at byte 8, so page 0 reads the
                ' first directory.
                For iCnt = 0 To aPageCalled - 1
                    iSuRegNo = Int(byBufr(iOffset2 + 0) + 256 * byBufr(iOffset2 + 1))
                    iRegStart = iOffset2 + 2 + iSuRegNo * LIST_COL_SHUNO
                    iOffset2 = Int(byBufr(iRegStart + 0) + 256 * byBufr(iRegStart + 1) + 65536 * byBufr(iRegStart + 2) + 16777216 * byBufr(iRegStart + 3))
                Next
                '最後にiRegStart←2つ先が正しい

                iOffset3 = 0
                iSuRegNo = Int(byBufr(iOffset2 + 0) + 256 * byBufr(iOffset2 + 1))
                For iReg = 0 To iSuRegNo - 1
                    '該当タグ(Tag:259=COMPRESSION)
                    iCnt = CInt(iOffset2 + 2 + iReg * LIST_COL_SHUNO)
                    iData = byBufr(iCnt + 0) + byBufr(iCnt + 1) * 256
                    If iData = 259 Then
                        iOffset3 = Int(byBufr(iCnt + 8 + 0) + 256 * (byBufr(iCnt + 8 + 1) + 65536 * (byBufr(iCnt + 8 + 2) + 16777216 * byBufr(iCnt + 8 + 3))))
                    End If
                Next
                TifSelectInfoComp = iOffset3
            End If
        ElseIf aPageCalled < 0 Then
            MsgBox("印刷エラーです(印刷不可の図面、または、図面番号間違い、など)", MsgBoxStyle.MsgBoxSetForeground Or MsgBoxStyle.Critical)
        ElseIf aPageCalled >= 10000 Then
            MsgBox("1000ページ制限超過(保護のため、1000ページ以上の印刷はできません)", MsgBoxStyle.MsgBoxSetForeground Or MsgBoxStyle.Critical)
        Else
            MsgBox("エラーが発生しました", MsgBoxStyle.MsgBoxSetForeground Or MsgBoxStyle.Critical)
        End If
    End Function

    ''' <summary>
    ''' Returns the number written as text in tag 270 of directory aPageCalled, plus 10000 when bit
    ''' 0 of tag 254's value is set.
    ''' </summary>
    Public Function TifSelectInfoId(ByVal aPageCalled As Integer) As Long
        Dim iOffset1 As Integer, iOffset2 As Long, iOffset4 As Long
        Dim iRegStart As Long, iSuRegNo As Integer
        Dim iCnt As Integer, iReg As Integer, iOffAdr As Integer, iOffNum As Integer
        Dim iData As Integer, sRes As String, bA As Boolean
        Dim cL As Integer
        If aPageCalled >= 0 And aPageCalled < 10000 Then
            iOffset1 = 0
            iOffset2 = 8
            For iCnt = 0 To aPageCalled - 1
                iSuRegNo = Int(byBufr(iOffset2 + 0) + 256 * byBufr(iOffset2 + 1))       '次数制御
                iRegStart = iOffset2 + 2 + iSuRegNo * LIST_COL_SHUNO
                iOffset2 = Int(byBufr(iRegStart + 0) + 256 * byBufr(iRegStart + 1) + 65536 * byBufr(iRegStart + 2) + 16777216 * byBufr(iRegStart + 3))
            Next
            '最後にiRegStart←2つ先が正しい

            sRes = ""
            bA = False

            '主データ
            iSuRegNo = Int(byBufr(iOffset2 + 0) + 256 * byBufr(iOffset2 + 1))
            For iReg = 0 To iSuRegNo - 1
                '該当タグ
                iCnt = CInt(iOffset2 + 2 + iReg * LIST_COL_SHUNO)
                iData = byBufr(iCnt + 0) + byBufr(iCnt + 1) * 256
                If iData = 270 Then     '新番号
                    ' Tag 270's byte count is at entry+4 and its data offset at entry+8; each byte
                    ' becomes one character.
                    iOffAdr = Int(byBufr(iCnt + 8 + 0) + 256 * (byBufr(iCnt + 8 + 1) + 256 * (byBufr(iCnt + 8 + 2) + 256 * byBufr(iCnt + 8 + 3))))
                    iOffNum = Int(byBufr(iCnt + 4 + 0) + 256 * (byBufr(iCnt + 4 + 1) + 256 * (byBufr(iCnt + 4 + 2) + 256 * byBufr(iCnt + 4 + 3))))
                    For cL = 0 To iOffNum - 1
                        sRes &= Chr(byBufr(iOffAdr + cL))
                    Next
                ElseIf iData = 254 Then     '図面種類
                    iOffset4 = Int(byBufr(iCnt + 8 + 0) + 256 * (byBufr(iCnt + 8 + 1) + 256 * (byBufr(iCnt + 8 + 2) + 256 * byBufr(iCnt + 8 + 3))))

                    If (iOffset4 And 1) = 1 Then bA = True
                End If
            Next

            ' For example, text "37" gives 37, or 10037 with the bit set. CInt raises an exception
            ' if the text is not a number, for instance when tag 270 is absent and sRes stays
            ' empty.
            If bA = False Then
                TifSelectInfoId = CInt(sRes)
            Else
                TifSelectInfoId = CInt(sRes) + 10000
            End If
        Else
            ' A page outside 0 to 9999 shows a message and returns 0.
            MsgBox("内部エラー 01(図面番号間違い)", MsgBoxStyle.MsgBoxSetForeground Or MsgBoxStyle.Critical)
            TifSelectInfoId = 0
        End If

    End Function
#Region "TiffClose　ファイルＣｌｏｓｅ"
    ''' <summary>
    ''' Drops the loaded file. With size 0, TifGetFrameCount returns 0, and with a one-byte buffer,
    ''' TifSelectInfoComp returns 0.
    ''' </summary>
    Public Sub TifClose()
        iFileSize = 0
        ReDim byBufr(0)
        iChk_PageAll = 0
    End Sub
#End Region

    ''' <summary>
    ''' Maps the 0-based page aNum through aCode, a table of three columns whose column 0 holds
    ''' 1-based page numbers. The first matching row gives column 2 if aValid is set and column 1
    ''' otherwise, so aNum 4 matches a row holding 5. With no match, it sets PRN_INF_PIC in
    ''' iPrt_Notice and returns 0.
    ''' </summary>
    Function f_NumToPicId(ByVal aNum As Integer, ByVal aCode(,) As Integer, _
                        ByVal aValid As Boolean) As Integer
        Dim Cnt As Integer, iWork As Integer
        Dim iRtnCode As Integer

        iWork = -1
        For Cnt = 0 To aCode.Length / 3 - 1
            ' Pushing Cnt past the last row ends the loop, so the first match wins.
            If aCode(Cnt, 0) = aNum + 1 Then iWork = Cnt : Cnt = aCode.Length - 1
        Next Cnt
        If iWork <> -1 Then
            If aValid Then iRtnCode = aCode(iWork, 2) Else iRtnCode = aCode(iWork, 1)
        Else
            iPrt_Notice = iPrt_Notice Or PRN_INF_PIC
            iRtnCode = 0
        End If
        f_NumToPicId = iRtnCode
    End Function

End Class
