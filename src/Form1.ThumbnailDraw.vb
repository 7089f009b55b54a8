' Draws the pictures of a multi-frame image file into PictureBox1, either as one scaled picture
' (wide view) or as a grid of captioned thumbnails, one page at a time. subPic_SetPic turns the
' document type into an image path. On a reload it counts the frames and builds the iPicId frame
' table under LockTiff, then works out the current thumbnail page from the selected picture index
' iPicWideNum. All drawing goes into a Bitmap held by PictureBox1 through fPic_AutoGraphics, so
' each redraw first disposes that bitmap and resizes the box. The finished thumbnail grid is
' cached in imgThum, so a later redraw only pastes it back and moves the red selection frame.
Imports System.IO
Imports System.Drawing.Imaging
Imports System.Drawing.Drawing2D
Imports System.Drawing.Printing

Partial Public Class Form1
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' The iTxtPic_* counts and arrays below hold caption data read from the text file. Each *No
    ''' entry is a 1-based picture number that is matched against iPicWideNum + 1 or i + 1 when
    ''' captions are built.
    ''' </summary>
    Dim iTxtPic_PicCount As Integer
    Dim sTxtPic_PicName() As String
    Dim iTxtPic_PicNo() As Integer
    Dim sTxtPic_PicInfo() As String
    ''' <summary>
    ''' This is a 1-based picture number. A reload turns it into the starting 0-based iPicWideNum,
    ''' and a picture whose number equals it gets the 【代表図】 caption when it has no name of its own.
    ''' </summary>
    Dim iTxtPic_PicChosen As Integer
    Dim iTxtPic_MathCount As Integer
    Dim sTxtPic_MathName() As String
    Dim iTxtPic_MathNo() As Integer
    Dim iTxtPic_ChemiCount As Integer
    Dim sTxtPic_ChemiName() As String
    Dim iTxtPic_ChemiNo() As Integer
    Dim iTxtPic_ChartCount As Integer
    Dim sTxtPic_ChartName() As String
    Dim iTxtPic_ChartNo() As Integer
    ''' <summary>
    ''' This is the base thumbnail cell width in pixels, before scaling by iPicRate.
    ''' </summary>
    Dim iBaseSizeW As Integer = 100
    Dim iPicWideVId As Integer                            'ワイド表示時の図の有効ID番号
    ''' <summary>
    ''' Holds the frame count from the last successful read. It is set again wherever iPicCount is
    ''' recounted from the file.
    ''' </summary>
    Dim iPicOrgCount As Integer
    ''' <summary>
    ''' Serializes the Tif* calls that build iPicId, so only one thread at a time holds the TIFF
    ''' opened by TifFromFile.
    ''' </summary>
    Dim LockTiff As New Object
    ''' <summary>
    ''' This is a snapshot of the finished thumbnail page without the red selection frame. Setting
    ''' it to Nothing forces a full rebuild of the grid.
    ''' </summary>
    Dim imgThum As Bitmap
    ''' <summary>
    ''' Each row is one frame. Column 0 holds TifSelectInfoId, column 1 the frame number, and column
    ''' 2 a running index over frames whose id is below 10000, or -1 for the others. For example,
    ''' ids 5, 12000, 7 give 0, -1, 1.
    ''' </summary>
    Dim iPicId(,) As Integer

    '==================================================================================
    '-- サムネイル一覧表示をセットアップする。
    Public Sub subPic_SetPic(ByVal aFileName As String, ByVal aFileExt As String, ByVal aReDraw As Boolean, ByVal aReMake As Boolean)

        ' Only "txt" and "xml" continue, and each maps to a companion image path. "pdf" and
        ' "px_All" return without drawing, and any other type only repaints.
        If aFileExt = "txt" Then
            aFileName = aFileName & ".img"
        ElseIf aFileExt = "xml" Then
            aFileName = aFileName & ".tif"
        ElseIf aFileExt = "pdf" Or aFileExt = "px_All" Then
            Exit Sub
        Else
            subPic_RePaint()
            Exit Sub
        End If

        '----------------------------------------------------------------------------------
        If aReDraw = True Or aReMake = True And iPicThumCount <> 0 And iPicCount = 100 And iPicCount <> iPicOrgCount Then

            ' Starts the view at the chosen picture, clamped to the first picture when no valid
            ' choice exists.
            iPicWideNum = iTxtPic_PicChosen - 1  '番号⇒インデックス
            If iPicWideNum < 0 Then iPicWideNum = 0

            Dim framect As Integer = 0

            ' This only counts the frames. The image is disposed inside the Using block, before
            ' the stream closes, and any read failure leaves every count at 0.
            Try
                Using fs As System.IO.FileStream = System.IO.File.OpenRead(aFileName)
                Dim img As System.Drawing.Image
                img = System.Drawing.Image.FromStream(fs, False, False)
                Dim dim1 As New System.Drawing.Imaging.FrameDimension(img.FrameDimensionsList(0))
                framect = img.GetFrameCount(dim1)
                iPicCount = framect
                iPicOrgCount = iPicCount
                ' A chosen picture beyond the end resets the view to the first picture. For
                ' example, choice 5 gives index 4, so a file with 3 frames resets to 0.
                If framect <= iPicWideNum Then iPicWideNum = 0
                img.Dispose()
                End Using
            Catch ex As Exception
                framect = 0
                iPicCount = 0
                iPicOrgCount = 0
                iPicWideNum = 0
            End Try

            ' The message says the file's format is not supported for display. Execution still
            ' continues, so the zero-count branch further down draws the "not displayable" image.
            If framect <= 0 Then
                MsgBox("規格外の仕様のため、このソフトでは画像表示できません。", MsgBoxStyle.MsgBoxSetForeground)
            End If

            '画像の総数計が決まった段階で iPicId(,,)を作成する。
            SyncLock LockTiff
                TifFromFile(aFileName)
                Dim icount As Integer = TifGetFrameCount() 'ファイルのFrame数
                ' ReDim takes upper bounds, so this makes icount + 1 rows and 3 columns. The last
                ' row stays 0 because the loop fills only rows 0 to icount - 1.
                ReDim iPicId(icount, 2)
                Dim x As Integer = 0
                For frameno As Integer = 0 To icount - 1
                    iPicId(frameno, 0) = TifSelectInfoId(frameno)
                    iPicId(frameno, 1) = frameno
                    If iPicId(frameno, 0) < 10000 Then
                        iPicId(frameno, 2) = x
                        x = x + 1
                    Else
                        iPicId(frameno, 2) = -1
                    End If
                Next
                TifClose()
            End SyncLock
            ' ReDim without Preserve clears every stored rotation to 0 for the newly loaded file.
            ReDim iPicRot(iPicCount)
            iPicThumPage = 0
            ' Forces the paging block below, so the page is recomputed for the new frame count.
            aReMake = True
        End If

        '----------------------------------------------------------------------------------
        If aReMake = True Then

            If iPicWideNum < 0 Then
                MsgBox("エラーが発生しました(2:subPic_SetPic)")
                iPicWideNum = 0
            End If

            ' Drops the cached thumbnail page, so the thumbnail branch rebuilds it for the
            ' recomputed page.
            If (Not (imgThum Is Nothing)) = True Then
                imgThum.Dispose()
                imgThum = Nothing
            End If

            ' The page holds the selected index, and the last index is capped at the final
            ' picture. For example, 20 per page with index 45 gives page 2 and start 40, and the
            ' last index is 59, or 49 when iPicCount is 50.
            iPicThumPage = Int(iPicWideNum / iPicThumCount)
            iPicThumStart = iPicThumPage * iPicThumCount
            If (iPicThumPage + 1) * iPicThumCount - 1 <= iPicCount - 1 Then
                iPicThumLast = ((iPicThumPage + 1) * iPicThumCount - 1)
            Else
                iPicThumLast = (iPicCount - 1)
            End If
        End If

        '----------------------------------------------------------------------------------
        If iPicCount = 0 Then
            Dim imgData As Bitmap = My.Resources.表示不可
            Dim g As Graphics
            iPicCount = 1
            iPicOrgCount = 1
            If Not PictureBox1.Image Is Nothing Then
                PictureBox1.Image.Dispose()
                PictureBox1.Image = Nothing
            End If
            g = fPic_AutoGraphics(PictureBox1)
            g.InterpolationMode = InterpolationMode.Default
            g.DrawImage(imgData, 0, 0)
            g.Dispose()
            imgData.Dispose()
            Exit Sub
        End If

        '===================================================================================
        If iModePicWideThum = 0 Then   'ワイドの時(サムネイル＝0)

            MenuP_SaveJpg_ToolStripMenuItem.Enabled = True
            MenuP_CopyToBoard_ToolStripMenuItem.Enabled = True
            MenuP_RotL_StripMenuItem.Enabled = True
            MenuP_RotR_StripMenuItem.Enabled = True

            ' Scrolling back to the origin before resizing keeps the new picture aligned to the
            ' top-left of the panel.
            SplitContainer3.Panel2.AutoScrollPosition = New System.Drawing.Point(0, 0)
            PictureBox1.Location = New System.Drawing.Point(0, 0)
            If Not PictureBox1.Image Is Nothing Then
                PictureBox1.Image.Dispose()
                PictureBox1.Image = Nothing
            End If
            Dim g As Graphics
            Dim im As Image
            Dim dim1 As FrameDimension
            ' The stream stays open until the end of the branch because GDI+ reads an image
            ' created with FromStream from its stream for as long as the image is used. If the
            ' open or decode fails, the built-in fallback picture is used instead.
            Dim fs As System.IO.FileStream = Nothing
            Try
                fs = System.IO.File.OpenRead(aFileName)
                im = System.Drawing.Image.FromStream(fs, False, False)
            Catch ex As Exception
                im = My.Resources.表示不可
            End Try
            dim1 = New Drawing.Imaging.FrameDimension(im.FrameDimensionsList(0))
            ' The frame count is read again from the file just opened, so the counts match what is
            ' actually drawn.
            iPicCount = im.GetFrameCount(dim1)
            iPicOrgCount = iPicCount
            ' The Left and Right buttons are disabled at the first and last picture respectively.
            If iPicWideNum = 0 Then ButtonPicGoLeft.Enabled = False Else ButtonPicGoLeft.Enabled = True
            If iPicWideNum = iPicCount - 1 Then ButtonPicGoRight.Enabled = False Else ButtonPicGoRight.Enabled = True
            ButtonRotate.Enabled = True

            ' f_NumToPicId is called twice. The result with False is used for the
            ' TifSelectInfoComp lookup, and the result with True is the frame passed to
            ' SelectActiveFrame.
            iPicWideVId = f_NumToPicId(iPicWideNum, iPicId, False)
            Dim compno As Integer = TifSelectInfoComp(iPicWideVId)
            iPicWideVId = f_NumToPicId(iPicWideNum, iPicId, True)
            im.SelectActiveFrame(dim1, iPicWideVId)


            ' iPicRot stores quarter turns per picture index: 1 is 90°, 2 is 180° and 3 is 270°
            ' clockwise. The image is rotated before it is scaled, so the fit modes use the
            ' rotated size.
            If iPicRot(iPicWideNum) <> 0 Then   'NULL=OK、その他NG
                If iPicRot(iPicWideNum) = 1 Then
                    im.RotateFlip(Drawing.RotateFlipType.Rotate90FlipNone)
                ElseIf iPicRot(iPicWideNum) = 2 Then
                    im.RotateFlip(Drawing.RotateFlipType.Rotate180FlipNone)
                ElseIf iPicRot(iPicWideNum) = 3 Then
                    im.RotateFlip(Drawing.RotateFlipType.Rotate270FlipNone)
                Else
                    MsgBox("回転角度が定義外の値です", MsgBoxStyle.Critical + MsgBoxStyle.MsgBoxSetForeground)
                End If
            End If

            'iPicRate=...は⇒TAG(1)
            Dim i_Height As Integer = SplitContainer3.Panel2.ClientSize.Height - STATE20_Watch
            ' The available area is the panel's client size minus STATE20_Watch on each axis.
            Dim i_Width As Integer = SplitContainer3.Panel2.ClientSize.Width - STATE20_Watch
            Dim picrate As Single
            SplitContainer3.Panel2.AutoScrollMinSize = New System.Drawing.Size(0, 0)
            ' Modes 0 to 2 fit the image to the panel, and modes 3 to 6 use fixed scales. For
            ' example, an 800-pixel available width with a 1600-pixel-wide image gives 0.5 in mode
            ' 0. Mode 2 takes the smaller of the two ratios so the whole image fits.
            If iModePicWSize = 0 Then ' 横幅にフィット
                picrate = i_Width / im.Width
            ElseIf iModePicWSize = 1 Then ' 縦幅にフィット
                picrate = i_Height / im.Height
            ElseIf iModePicWSize = 2 Then ' 横か縦にフィット
                Dim w As Single = i_Width / im.Width
                Dim h As Single = i_Height / im.Height
                If w > h Then picrate = h Else picrate = w
            ElseIf iModePicWSize = 3 Then ' 中　６０％
                picrate = 0.6
            ElseIf iModePicWSize = 4 Then ' 大　９０％
                picrate = 0.9
            ElseIf iModePicWSize = 5 Then ' 擬似等倍
                picrate = 1.2
            ElseIf iModePicWSize = 6 Then '実寸
                picrate = 1.5
            Else
                MsgBox("定義外のサイズ種別指定です。", MsgBoxStyle.Critical + MsgBoxStyle.MsgBoxSetForeground)
                picrate = i_Width / im.Width
            End If
            ' If the scaled image is larger than the visible area, the box grows to the scaled
            ' size so the panel's AutoScroll can reach all of it.
            If CInt(im.Height * picrate) > SplitContainer3.Panel2.Height - STATE20_Watch Then i_Height = (im.Height * picrate)
            If CInt(im.Width * picrate) > SplitContainer3.Panel2.ClientSize.Width - STATE20_Watch Then i_Width = (im.Width * picrate)
            PictureBox1.Height = i_Height
            PictureBox1.Width = i_Width
            ' PictureBox1.Image was disposed above, so this makes a fresh bitmap at the size just
            ' set. The size must therefore be set before this call.
            g = fPic_AutoGraphics(PictureBox1)
            If iModePicInterpolate = 0 Then
                g.InterpolationMode = InterpolationMode.HighQualityBicubic
            ElseIf iModePicInterpolate = 1 Then
                g.InterpolationMode = InterpolationMode.Default
            Else
                g.InterpolationMode = InterpolationMode.Low
            End If
            g.DrawImage(im, 0, 0, Int(im.Width * picrate), Int(im.Height * picrate))

            Dim s As String = ""
            ' Setting the loop variable to its last value ends the search after the first match.
            For i As Integer = 0 To iTxtPic_PicCount - 1      'テキストfileに依存
                If iTxtPic_PicNo(i) = iPicWideNum + 1 Then
                    s = sTxtPic_PicName(i) & " " & sTxtPic_PicInfo(i)
                    i = iTxtPic_PicCount - 1
                End If
            Next
            If s = "" Then
                If iTxtPic_PicChosen = iPicWideNum + 1 Then s = "【代表図】"
            End If

            ' Chart, chemistry and math names are checked after the picture name and each
            ' overwrites it. So a math name wins when a number appears in several lists.
            For i As Integer = 0 To iTxtPic_ChartCount - 1    'テキストfileに依存
                If iTxtPic_ChartNo(i) = iPicWideNum + 1 Then
                    s = sTxtPic_ChartName(i)
                    i = iTxtPic_ChartCount - 1
                End If
            Next
            For i As Integer = 0 To iTxtPic_ChemiCount - 1    'テキストfileに依存
                If iTxtPic_ChemiNo(i) = iPicWideNum + 1 Then
                    s = sTxtPic_ChemiName(i)
                    i = iTxtPic_ChemiCount - 1
                End If
            Next
            For i As Integer = 0 To iTxtPic_MathCount - 1     'テキストfileに依存
                If iTxtPic_MathNo(i) = iPicWideNum + 1 Then
                    s = sTxtPic_MathName(i)
                    i = iTxtPic_MathCount - 1
                End If
            Next

            ' The caption reads like "[3/12] name", using the 1-based position and the total frame
            ' count.
            LabelPicName.Text = "[" & (iPicWideNum + 1).ToString() & "/" & iPicCount.ToString() & "] " & s

            '------------------------------------------------------------
            g.Dispose()
            im.Dispose()
            ' The stream is closed only after the image has been disposed.
            If fs IsNot Nothing Then fs.Close()
        ElseIf iModePicWideThum = 1 Then 'サムネイルの時

            MenuP_SaveJpg_ToolStripMenuItem.Enabled = False
            MenuP_CopyToBoard_ToolStripMenuItem.Enabled = False
            MenuP_RotL_StripMenuItem.Enabled = False
            MenuP_RotR_StripMenuItem.Enabled = False

            If iPicThumPage = 0 Then ButtonPicGoLeft.Enabled = False Else ButtonPicGoLeft.Enabled = True
            ' Right is disabled when the next page would start past the last picture. For example,
            ' with 20 per page and 40 pictures, page 1 gives 40 > 39, so Right is disabled.
            If (iPicThumPage + 1) * iPicThumCount > iPicCount - 1 Then ButtonPicGoRight.Enabled = False Else ButtonPicGoRight.Enabled = True
            ButtonRotate.Enabled = False

            If Not PictureBox1.Image Is Nothing Then
                PictureBox1.Image.Dispose()
                PictureBox1.Image = Nothing
            End If

            'iPicRate=...は⇒TAG(1)
            Dim i_Top As Integer = SplitContainer3.Panel2.ClientSize.Height
            Dim i_Left As Integer = SplitContainer3.Panel2.ClientSize.Width
            Dim s As String = ""

            ' A visible scrollbar takes space out of the client size. LIST_COL_IPC is added back
            ' so the layout width and height do not shrink because of the scrollbar.
            If SplitContainer3.Panel2.VerticalScroll.Visible Then
                i_Left = i_Left + LIST_COL_IPC
            End If
            If SplitContainer3.Panel2.HorizontalScroll.Visible Then
                i_Top = i_Top + LIST_COL_IPC
            End If
            SplitContainer3.Panel2.AutoScrollPosition = New Point(0, 0)
            PictureBox1.Location = New System.Drawing.Point(0, 0)

            If imgThum Is Nothing Then
                Dim g As Graphics
                Dim im As Image
                Dim dim1 As FrameDimension
                Dim fs As System.IO.FileStream = Nothing

                Try
                    fs = System.IO.File.OpenRead(aFileName)
                    im = System.Drawing.Image.FromStream(fs, False, False)
                Catch ex As Exception
                    im = My.Resources.表示不可
                End Try
                dim1 = New Drawing.Imaging.FrameDimension(im.FrameDimensionsList(0))

                TifFromFile(aFileName)
                TifGetFrameCount()
                TifClose()

                LabelPicName.Text = "( " & "画像:" & (iPicThumStart + 1).ToString() & "～" & (iPicThumLast + 1).ToString() & " ／ " & iPicCount.ToString() & " )"
                LabelPicName.Update()
                ' This is the number of thumbnails per row, since each cell is iBaseSizeW *
                ' iPicRate wide plus a 1-pixel gap. For example, 830 / 101 gives 8. A result of 0
                ' means not even one thumbnail fits, so the method stops.
                iPicRowCount = Int(i_Left / (iBaseSizeW * iPicRate + 1))
                If iPicRowCount = 0 Then
                    MsgBox("幅が小さくて、図面が表示できません", MsgBoxStyle.Information + MsgBoxStyle.MsgBoxSetForeground)
                    im.Dispose()
                    If fs IsNot Nothing Then fs.Close()
                    Exit Sub
                End If
                ' This rounds the row count up over the items on this page. For example, 20 items
                ' at 8 per row give 2 full rows plus a remainder of 4, so 3 rows.
                Dim iPicAmari As Integer = (iPicThumLast - iPicThumPage * iPicThumCount + 1) Mod iPicRowCount
                Dim iPicRowCount2 As Integer = (Int((iPicThumLast - iPicThumPage * iPicThumCount + 1) / iPicRowCount))
                If iPicAmari <> 0 Then iPicRowCount2 = iPicRowCount2 + 1

                'Sub-Total
                i_Top = (2 + iPicRowCount2 * (iBaseSizeH * iPicRate + 2 + 14))
                PictureBox1.Width = i_Left
                If SplitContainer3.Panel2.ClientRectangle.Height <= i_Top Then
                    PictureBox1.Height = i_Top
                Else
                    PictureBox1.Height = SplitContainer3.Panel2.ClientRectangle.Height
                End If
                ProgressBarPic.Visible = True
                Label3.Visible = True
                Label3.Update()

                '本体-----------------------------------------------------------------
                g = fPic_AutoGraphics(PictureBox1)
                Dim btemp As Boolean = False
                ' imTiff keeps the multi-frame image. If an earlier frame failed and im was
                ' swapped for the fallback picture, that fallback is disposed and im is pointed
                ' back at imTiff before the next frame is selected.
                Dim imTiff As Image = im
                For i As Integer = iPicThumStart To iPicThumLast
                    Dim temp2 As Integer = f_NumToPicId(i, iPicId, True)
                    If Not im Is imTiff Then
                        im.Dispose()
                        im = imTiff
                    End If
                    Try
                        im.SelectActiveFrame(dim1, temp2)
                    Catch ex As OutOfMemoryException
                        System.GC.Collect()
                        btemp = True
                        im = My.Resources.表示不可
                    Catch ex As Exception
                        btemp = True
                        im = My.Resources.表示不可
                    End Try

                    ' Shows the percentage done on this page. For example, start 40, last 59 and i
                    ' = 49 give 100 * 10 / 20 = 50.
                    ProgressBarPic.Value = 100 * (i - iPicThumStart + 1) / (iPicThumLast - iPicThumStart + 1)

                    Dim sngPicRate As Single
                    ' Scales by whichever side is the limiting one against the cell, so the
                    ' thumbnail keeps its aspect ratio and fits inside iBaseSizeW * iPicRate by
                    ' iBaseSizeH * iPicRate.
                    If (im.Width / (iBaseSizeW * iPicRate) > im.Height / (iBaseSizeH * iPicRate)) Then
                        sngPicRate = (iBaseSizeW * iPicRate / im.Width)
                    Else
                        sngPicRate = (iBaseSizeH * iPicRate / im.Height)
                    End If

                    ' iX is the column and iY the row within this page. For example, with 8 per
                    ' row, the 11th item on the page goes to column 2, row 1.
                    Dim iX As Integer = (i - iPicThumStart) Mod iPicRowCount
                    Dim iY As Integer = (Int((i - iPicThumStart) / iPicRowCount))

                    If iModePicInterpolate = 0 Then
                        g.InterpolationMode = InterpolationMode.HighQualityBicubic
                    ElseIf iModePicInterpolate = 1 Then
                        g.InterpolationMode = InterpolationMode.Default
                    Else
                        g.InterpolationMode = InterpolationMode.Low
                    End If

                    ' A failed draw shows a message but the loop goes on, so the cell outline and
                    ' caption are still drawn.
                    Try
                        g.DrawImage(im, 1 + iX * (iBaseSizeW * iPicRate + 1), 2 + iY * (iBaseSizeH * iPicRate + 2 + 14), im.Width * (sngPicRate), im.Height * (sngPicRate))
                    Catch ex As OutOfMemoryException
                        System.GC.Collect()
                        MsgBox("メモリ不足が発生しました。", MsgBoxStyle.Critical + MsgBoxStyle.MsgBoxSetForeground)
                    Catch ex As Exception
                        MsgBox("エラーが発生しました[DrawImage]", MsgBoxStyle.Critical + MsgBoxStyle.MsgBoxSetForeground)
                    End Try

                    'PICの名称
                    Dim s0 As String = ""
                    ' The caption lookup uses the same order as the wide view, so a math name wins
                    ' over chemistry, chart and picture names.
                    For j As Integer = 0 To iTxtPic_PicCount - 1     'テキストfileに依存
                        If iTxtPic_PicNo(j) = i + 1 Then
                            s0 = sTxtPic_PicName(j)
                            j = iTxtPic_PicCount - 1
                        End If
                    Next
                    If s0 = "" Then
                        If iTxtPic_PicChosen = i + 1 Then s0 = "【代表図】" 'テキストfileに依存
                    End If

                    For j As Integer = 0 To iTxtPic_ChartCount - 1   'テキストfileに依存
                        If iTxtPic_ChartNo(j) = i + 1 Then
                            s0 = sTxtPic_ChartName(j)
                            j = iTxtPic_ChartCount - 1
                        End If
                    Next
                    For j As Integer = 0 To iTxtPic_ChemiCount - 1   'テキストfileに依存
                        If iTxtPic_ChemiNo(j) = i + 1 Then
                            s0 = sTxtPic_ChemiName(j)
                            j = iTxtPic_ChemiCount - 1
                        End If
                    Next
                    For j As Integer = 0 To iTxtPic_MathCount - 1   'テキストfileに依存
                        If iTxtPic_MathNo(j) = i + 1 Then
                            s0 = sTxtPic_MathName(j)
                            j = iTxtPic_MathCount - 1
                        End If
                    Next

                    Dim fontDraw As Font
                    fontDraw = New Font("ＭＳ 明朝", 10)
                    Dim rectDraw As RectangleF
                    ' The caption strip sits directly under the thumbnail area and is as wide as
                    ' the cell. The text has the form "n)name".
                    rectDraw = New RectangleF(1 + iX * (iBaseSizeW * iPicRate + 1), 2 + iY * (iBaseSizeH * iPicRate + 2 + 14) + (iBaseSizeH * iPicRate + 2), iBaseSizeW * iPicRate + 1, 14)
                    g.DrawString((i + 1).ToString() & ")" & s0, fontDraw, Brushes.Blue, rectDraw)
                    fontDraw.Dispose()


                    'フォーカス表示Rect----------------------------------------------------
                    Dim myImageRect As Rectangle
                    ' The gray outline covers both the thumbnail area and its caption strip.
                    myImageRect = New Rectangle(1 + iX * (iBaseSizeW * iPicRate + 1), 2 + iY * (iBaseSizeH * iPicRate + 2 + 14), iBaseSizeW * iPicRate, iBaseSizeH * iPicRate + 14)
                    g.DrawRectangle(System.Drawing.Pens.Gray, myImageRect)

                    ' When Check_EscKey returns 1, setting i to the last index ends the loop after
                    ' this cell. A red notice that the user interrupted drawing is then written
                    ' below the current row and at the top of the page.
                    If (Check_EscKey("強制終了しました。", 0) = 1) Then
                        i = iPicThumLast
                        Dim f3 As System.Drawing.Font
                        f3 = New Drawing.Font("ＭＳ 明朝", 18)
                        Dim MyInfoRect As New RectangleF(0, 2 + (iY + 1) * (iBaseSizeH * iPicRate + 2 + 14), 700, 24)
                        g.DrawString("■■■■　ユーザー操作により中断しました　■■■■", f3, Brushes.Red, MyInfoRect)
                        Dim MyInfoRect0 As New RectangleF(0, 0, 700, 24)
                        g.DrawString("■■■■　ユーザー操作により中断しました　■■■■", f3, Brushes.Red, MyInfoRect0)
                        f3.Dispose()
                    End If
                Next
                ' The page is copied before the red selection frame is added, so later redraws can
                ' show a different selection without rebuilding the grid.
                imgThum = New Bitmap(PictureBox1.Width, PictureBox1.Height)
                Dim g1 As Graphics = Graphics.FromImage(imgThum)
                g1.DrawImage(PictureBox1.Image, 0, 0, PictureBox1.Width, PictureBox1.Height)
                g1.Dispose()

                '初期版(フォーカスRectに赤をのせる)-----------------------------------
                Dim iX1 As Integer = (iPicWideNum - iPicThumStart) Mod iPicRowCount
                Dim iY1 As Integer = (Int((iPicWideNum - iPicThumStart) / iPicRowCount))
                Dim myImageRectR As Rectangle = New Rectangle(1 + iX1 * (iBaseSizeW * iPicRate + 1), 2 + iY1 * (iBaseSizeH * iPicRate + 2 + 14), iBaseSizeW * iPicRate, iBaseSizeH * iPicRate + 14)
                Dim Aquared As New Pen(Color.Red, 2)
                g.DrawRectangle(Aquared, myImageRectR)
                Aquared.Dispose()
                g.Dispose()
                ' imTiff is disposed separately only when im currently holds the fallback picture.
                ' Otherwise both names refer to the same image, which is disposed once.
                If Not im Is imTiff Then imTiff.Dispose()
                im.Dispose()
                If fs IsNot Nothing Then fs.Close()

            Else
                ''イメージがスクロールした後の再描画で使用、イメージのグラフィックスを取得する
                PictureBox1.Height = imgThum.Height
                PictureBox1.Width = imgThum.Width
                Dim g As Graphics = fPic_AutoGraphics(PictureBox1)
                g.DrawImage(imgThum, 0, 0, imgThum.Width, imgThum.Height)
                LabelPicName.Text = "( " & "画像No.:" & (iPicThumStart + 1).ToString() & "～" & (iPicThumLast + 1).ToString() & " ／ " & iPicCount.ToString() & " )"

                Dim iX As Integer = (iPicWideNum - iPicThumStart) Mod iPicRowCount
                Dim iY As Integer = (Int((iPicWideNum - iPicThumStart) / iPicRowCount))
                Dim myImageRectR As Rectangle = New Rectangle(1 + iX * (iBaseSizeW * iPicRate + 1), 2 + iY * (iBaseSizeH * iPicRate + 2 + 14), iBaseSizeW * iPicRate, iBaseSizeH * iPicRate + 14)
                Dim Aquared As New Pen(Color.Red, 2)
                g.DrawRectangle(Aquared, myImageRectR)
                Aquared.Dispose()
                g.Dispose()
            End If
            PictureBox1.Refresh()

            ProgressBarPic.Visible = False
            Label3.Visible = False

            '表示サムネイル補正
            Dim iY0 As Integer = (Int((iPicWideNum - iPicThumStart) / iPicRowCount))
            If iY0 = 0 Then
                SplitContainer3.Panel2.AutoScrollPosition = New Point(SplitContainer3.Panel2.AutoScrollPosition.X, 0)
            Else
                SplitContainer3.Panel2.AutoScrollPosition = New Point(SplitContainer3.Panel2.AutoScrollPosition.X, (((iBaseSizeH * iPicRate + 2 + 14) * iY0 - 14)))
            End If
        End If
    End Sub

    ''' <summary>
    ''' Drawing goes into the box's Image rather than the control surface, so the result persists
    ''' across repaints. A missing image is created at the current client size, and the caller
    ''' disposes the returned Graphics.
    ''' </summary>
    Function fPic_AutoGraphics(ByVal picSource As PictureBox) As Drawing.Graphics
        If picSource.Image Is Nothing Then
            picSource.Image = New Bitmap(picSource.ClientRectangle.Width, picSource.ClientRectangle.Height)
        End If
        fPic_AutoGraphics = Drawing.Graphics.FromImage(picSource.Image)
    End Function

    ''' <summary>
    ''' Unlike fPic_AutoGraphics, this does not create an image, so PictureBox1 must already have
    ''' one.
    ''' </summary>
    Function fPic_AutoGraph_Edit(ByVal picSource As PictureBox) As Drawing.Graphics
        fPic_AutoGraph_Edit = Drawing.Graphics.FromImage(picSource.Image)
    End Function

End Class
