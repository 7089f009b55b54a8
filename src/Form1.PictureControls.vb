' Handles the drawing viewer that shows a patent's drawings either as a page of thumbnails or as
' one enlarged drawing, with iModePicWideThum as the shared switch (0 enlarged, 1 thumbnails, as
' the click and rotate handlers use it). Menu handlers set layout, size and quality fields and
' then call subPic_SetPagePicCount or subPic_SetPic to redraw. Mouse handlers turn a pixel
' position into a drawing index with the same grid arithmetic used by subPic_FindText. iPicWideNum
' holds the selected drawing, and sPicMenuPos carries the last click position into the text
' search.
Imports System.IO
Imports System.Runtime.InteropServices
Imports System.Drawing.Imaging

Partial Public Class Form1
	Inherits System.Windows.Forms.Form

	''' <summary>
	''' Takes a page-size menu text, checks the matching menu item and derives iPicRowCount (columns
	''' per row) and iPicThumCount (drawings per page) from the panel size. Unknown text shows an
	''' error and falls back to the ten-per-page text, so later code always sees a recognised value.
	''' </summary>
	Sub subPic_SetPagePicCount(ByVal aPagePicCount As String)
		sPicPagePicCount = aPagePicCount
		ToolStripMenuItem_ThumCount_All.Checked = False
		ToolStripMenuItem_ThumCount_10.Checked = False
		ToolStripMenuItem_ThumCount_20.Checked = False
		ToolStripMenuItem_ThumCount_3Row.Checked = False
		ToolStripMenuItem_ThumCount_5Row.Checked = False
		ToolStripMenuItem_ThumCount_Auto.Checked = False
		' Both the all-drawings text and the hundred-per-page text check the same menu item.
		If sPicPagePicCount = "全図面表示" Then
			ToolStripMenuItem_ThumCount_All.Checked = True
		ElseIf sPicPagePicCount = "１ページ１００図表示" Then
			ToolStripMenuItem_ThumCount_All.Checked = True
		ElseIf sPicPagePicCount = "１ページ１０図表示" Then
			ToolStripMenuItem_ThumCount_10.Checked = True
		ElseIf sPicPagePicCount = "１ページ２０図表示" Then
			ToolStripMenuItem_ThumCount_20.Checked = True
		ElseIf sPicPagePicCount = "１ページ３行表示" Then
			ToolStripMenuItem_ThumCount_3Row.Checked = True
		ElseIf sPicPagePicCount = "１ページ５行表示" Then
			ToolStripMenuItem_ThumCount_5Row.Checked = True
		ElseIf sPicPagePicCount = "オート" Then
			ToolStripMenuItem_ThumCount_Auto.Checked = True
		Else
			MsgBox("エラーが発生しました:サムネイルの図面数" & ControlChars.CrLf & _
			 "(10図にします)", MsgBoxStyle.Critical Or MsgBoxStyle.MsgBoxSetForeground)
			sPicPagePicCount = "１ページ１０図表示"
			ToolStripMenuItem_ThumCount_10.Checked = True
		End If

		Dim aHeight As Integer = SplitContainer3.Panel2.ClientSize.Height
		Dim aWidth As Integer = SplitContainer3.Panel2.ClientSize.Width
		Dim iAutomode As Integer
		Dim sAutomode As String = ""

		' Cell width is the scaled base width plus one pixel of spacing. For example, width 500,
		' iBaseSizeW 100 and rate 1.0 give Int(500 / 101) = 4 columns; a panel narrower than one
		' cell would give 0, so it is raised to 1.
		iPicRowCount = Int(aWidth / (iBaseSizeW * iPicRate + 1))
		If iPicRowCount = 0 Then
			iPicRowCount = 1
		End If

		' Rows that fit after a 30-pixel allowance; for example, height 430, iBaseSizeH 100 and
		' rate 1.0 give Int(400 / 102) = 3, so auto mode shows 4 × 3 = 12 drawings.
		iAutomode = Int((aHeight - 30) / (iBaseSizeH * iPicRate + 2))
		If iAutomode = 0 Then
			iAutomode = 1
		End If

		' Both the all-drawings and hundred-per-page modes page at 100; the row-based modes scale
		' with the column count just computed.
		If sPicPagePicCount = "全図面表示" Then
			iPicThumCount = 100
		ElseIf sPicPagePicCount = "１ページ１００図表示" Then
			iPicThumCount = 100
		ElseIf sPicPagePicCount = "１ページ１０図表示" Then
			iPicThumCount = 10
		ElseIf sPicPagePicCount = "１ページ２０図表示" Then
			iPicThumCount = 20
		ElseIf sPicPagePicCount = "１ページ３行表示" Then
			iPicThumCount = iPicRowCount * 3
		ElseIf sPicPagePicCount = "１ページ５行表示" Then
			iPicThumCount = iPicRowCount * 5
		ElseIf sPicPagePicCount = "オート" Then
			iPicThumCount = iPicRowCount * iAutomode
		Else
			MsgBox("１ページ表示図面数でエラーがあります。(subPic_SetPagePicCount)", MsgBoxStyle.Critical Or MsgBoxStyle.MsgBoxSetForeground)
		End If
		' Redraws only when DataGridView1 has rows.
		If DataGridView1.RowCount > 0 Then
			subPic_SetPic(sCurPicFile, sCurPicSort, False, True)
		End If
	End Sub

	''' <summary>
	''' Sets focus first, then handles a left click. When bPicDubClick is off, a single click acts
	''' like the double-click path. When it is on, a single click only highlights the drawing under
	''' the cursor.
	''' </summary>
	Private Sub PictureBox1_MouseClick(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles PictureBox1.MouseClick
		subCntr_SetFocus(2)
		If e.Button = Windows.Forms.MouseButtons.Left Then
			If bPicDubClick = False Then
				subPic_MouseClick(sender, e)
			Else
				Dim aPicNoX As Integer
				Dim aPicNoY As Integer
				Dim aPicNo As Integer

				' Hit-test: column = Int((X - 1) / (W * rate + 1)), row = Int((Y - 2) / (H * rate
				' + 16)), the extra 14 pixels being the row's label band. With W = H = 100, rate
				' 1, X = 250 and Y = 130, this gives column 2 and row 1.
				aPicNoX = Int((e.X - 1) / (iBaseSizeW * iPicRate + 1))
				aPicNoY = Int((e.Y - 2) / (iBaseSizeH * iPicRate + 2 + 14))
				' When paging is active, indexes are offset by the first drawing on the page.
				' Continuing the example with 4 columns and iPicThumStart 20 gives 1 * 4 + 2 + 20
				' = 26.
				If iPicThumCount > 0 Then
					aPicNo = aPicNoY * iPicRowCount + aPicNoX + iPicThumStart
				Else
					aPicNo = aPicNoY * iPicRowCount + aPicNoX
				End If
				' Clicks right of the last column, on the already selected drawing, or before the
				' page start are ignored.
				If 1 + iPicRowCount * (iBaseSizeW * iPicRate + 1) < e.X Then
				ElseIf aPicNo = iPicWideNum Then
				ElseIf aPicNo < 0 And iPicThumCount = 0 Or aPicNo < iPicThumStart And iPicThumCount > 0 Then
				Else
					' Highlights only indexes that exist (below iPicCount) and lie on the current
					' page.
					If iPicCount > aPicNo AndAlso (iPicThumCount = 0 Or iPicThumCount > 0 And iPicThumCount + iPicThumStart > aPicNo) Then
						subPic_DrawRect(aPicNo)
					End If
				End If
				' Stored for subPic_FindText mode 0. This handler updates it only in this branch.
				sPicMenuPos.X = e.X
				sPicMenuPos.Y = e.Y
			End If
		ElseIf e.Button = Windows.Forms.MouseButtons.Right Then
		ElseIf e.Button = Windows.Forms.MouseButtons.Middle Then
		End If
	End Sub

	Private Sub PictureBox1_MouseDoubleClick(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles PictureBox1.MouseDoubleClick
		If e.Button = Windows.Forms.MouseButtons.Left Then
			' Double clicks act only when double-click mode is on; otherwise the single-click
			' handler has already done the work.
			If bPicDubClick = True Then
				subPic_MouseClick(sender, e)
			End If
		ElseIf e.Button = Windows.Forms.MouseButtons.Right Then
		ElseIf e.Button = Windows.Forms.MouseButtons.Middle Then
		End If

	End Sub

	''' <summary>
	''' Toggles between views, but only in STATE20_Watch with a current drawing file. In the
	''' enlarged view, a click returns to the thumbnails. In the thumbnail view, a click on a valid
	''' cell selects that drawing and enlarges it.
	''' </summary>
	Public Sub subPic_MouseClick(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs)
		Dim aPicNoX As Integer
		Dim aPicNoY As Integer
		Dim aPicNo As Integer

		If iMainMode1 <> STATE20_Watch Then
			Exit Sub
		End If
		If sCurPicFile = Nothing Then
			Exit Sub
		End If

		If iModePicWideThum = 0 Then
			iModePicWideThum = 1
			subPic_SetPic(sCurPicFile, sCurPicSort, False, False)

		ElseIf iModePicWideThum = 1 Then
			' Uses the same grid hit-test as PictureBox1_MouseClick; out-of-range cells leave the
			' thumbnail view unchanged.
			aPicNoX = Int((e.X - 1) / (iBaseSizeW * iPicRate + 1))
			aPicNoY = Int((e.Y - 2) / (iBaseSizeH * iPicRate + 2 + 14))
			If iPicThumCount > 0 Then
				aPicNo = aPicNoY * iPicRowCount + aPicNoX + iPicThumStart
			Else
				aPicNo = aPicNoY * iPicRowCount + aPicNoX
			End If
			If 1 + iPicRowCount * (iBaseSizeW * iPicRate + 1) < e.X Then
			ElseIf aPicNo < 0 And iPicThumCount = 0 Or aPicNo < iPicThumStart And iPicThumCount > 0 Then
			Else
				If iPicCount > aPicNo AndAlso (iPicThumCount = 0 Or iPicThumCount > 0 And iPicThumCount + iPicThumStart > aPicNo) Then
					' Selected index must be set before the mode flips to enlarged, since the
					' redraw shows iPicWideNum.
					iPicWideNum = aPicNo

					iModePicWideThum = 0
					subPic_SetPic(sCurPicFile, sCurPicSort, False, False)
				End If
			End If
		Else
			MsgBox("エラーが発生しました(PictureBox1_MouseClick)", MsgBoxStyle.Critical Or MsgBoxStyle.MsgBoxSetForeground)
		End If
	End Sub

	Private Sub SplitContainer3_SizeChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles SplitContainer3.SizeChanged

		' Recomputes the page layout on resize only while the splitter flag is on and the viewer
		' is in watch mode.
		If bCntr_SplitOpe = True AndAlso iMainMode1 = STATE20_Watch Then
			subPic_SetPagePicCount(sPicPagePicCount)
		End If

	End Sub

	''' <summary>
	''' In the enlarged view, this simply sends a left key. In the thumbnail view, it first moves
	''' the selection back by one page less one. For example, iPicWideNum 25 with 10 per page
	''' becomes 16, clamped at 0.
	''' </summary>
	Private Sub ButtonPicGoLeft_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonPicGoLeft.Click
		If iModePicWideThum = 0 Then
			subCntr_Key_PictureBox1_KeyDown(VK_LEFT, 0, True)
			Set_PreFocus()
		ElseIf iModePicWideThum = 1 Then
			iPicWideNum = iPicWideNum - (iPicThumCount - 1)
			If iPicWideNum < 0 Then
				iPicWideNum = 0
			End If
			subCntr_Key_PictureBox1_KeyDown(VK_LEFT, 0, True)
			Set_PreFocus()
		End If
	End Sub
	Private Sub ButtonPicGoRight_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonPicGoRight.Click
		If iModePicWideThum = 0 Then
			subCntr_Key_PictureBox1_KeyDown(VK_RIGHT, 0, True)
			Set_PreFocus()
		ElseIf iModePicWideThum = 1 Then
			' Mirror of the left button: moves forward by page size less one, clamped to the last
			' drawing index.
			iPicWideNum = iPicWideNum + (iPicThumCount - 1)
			If iPicWideNum > iPicCount - 1 Then
				iPicWideNum = iPicCount - 1
			End If
			subCntr_Key_PictureBox1_KeyDown(VK_RIGHT, 0, True)
			Set_PreFocus()
		End If
	End Sub
	''' <summary>
	''' Rotation state is kept per drawing in iPicRot as a quarter-turn count 0 to 3; +1 Mod 4 wraps
	''' 3 back to 0.
	''' </summary>
	Private Sub ButtonRotate_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonRotate.Click
		If iModePicWideThum = 0 Then
			iPicRot(iPicWideNum) = (iPicRot(iPicWideNum) + 1) Mod 4
			subPic_SetPic(sCurPicFile, sCurPicSort, False, False)
		Else
			MsgBox("拡大画面のみ有効な機能です", MsgBoxStyle.Information Or MsgBoxStyle.MsgBoxSetForeground)
		End If
		Set_PreFocus()
	End Sub

	''' <summary>
	''' Dispatches on the clicked item's text, so these literals must match the menu texts exactly.
	''' Submenu parent items and empty-text items do nothing. Any exception is shown in a message
	''' box rather than propagated.
	''' </summary>
	Private Sub ContextMenuPic_ItemClicked(ByVal sender As Object, ByVal e As System.Windows.Forms.ToolStripItemClickedEventArgs) Handles ContextMenuPic.ItemClicked
		Dim sText As String
		Try
			sText = e.ClickedItem.Text

			If sText = "右回転" Then
				If iModePicWideThum = 0 Then
					iPicRot(iPicWideNum) = (iPicRot(iPicWideNum) + 1) Mod 4
					subPic_SetPic(sCurPicFile, sCurPicSort, False, False)
				Else
					MsgBox("拡大画面のみ有効な機能です", MsgBoxStyle.Information Or MsgBoxStyle.MsgBoxSetForeground)
				End If
			ElseIf sText = "左回転" Then
				If iModePicWideThum = 0 Then
					' Adding 3 Mod 4 is one step counter-clockwise without going negative: 0
					' becomes 3.
					iPicRot(iPicWideNum) = (iPicRot(iPicWideNum) + 3) Mod 4
					subPic_SetPic(sCurPicFile, sCurPicSort, False, False)
				Else
					MsgBox("拡大画面のみ有効な機能です", MsgBoxStyle.Information Or MsgBoxStyle.MsgBoxSetForeground)
				End If
			ElseIf sText = "図の説明文" Then
				' Search mode 0 makes subPic_FindText use the stored click position in the
				' thumbnail view; automatic selection is paused around the search.
				RichTextBox123_AutoSelect_Stop()
				ContextMenuPic.Visible = False
				TabControl1Text.SelectedIndex = 0
				subPic_FindText(0)
				RichTextBox123_AutoSelect_Restart()
			ElseIf sText = "クリップボードへのコピー" Then
				subPic_SavePic(1, "")
			ElseIf sText = "ファイルでの保存" Then
				ContextMenuPic.Visible = False
				Dim sfd As New SaveFileDialog()

				sfd.FileName = sCurPicPatNo & ".jpg"
				If System.IO.Directory.Exists(sCntr_DirPicOut) = False Then
					' If the remembered output folder no longer exists, it is cut back to its
					' parent. The search starts one character before the end so a trailing
					' backslash is skipped: "C:\a\b\" becomes "C:\a\". With no backslash, InStrRev
					' returns 0 and the result is empty.
					sCntr_DirPicOut = Mid(sCntr_DirPicOut, 1, InStrRev(sCntr_DirPicOut, "\", Len(sCntr_DirPicOut) - 1))
				End If
				sfd.InitialDirectory = sCntr_DirPicOut

				sfd.Filter = "Jpegファイル(*.jpeg;*.jpg)|*.jpeg;*.jpg|すべてのファイル(*.*)|*.*"

				sfd.FilterIndex = 1
				sfd.Title = "保存先のファイルを選択してください"

				sfd.RestoreDirectory = True
				sfd.OverwritePrompt = True
				sfd.CheckPathExists = True

				If sfd.ShowDialog() = DialogResult.OK Then
					' Keeps the chosen folder, including its trailing backslash, as the default
					' for the next save.
					sCntr_DirPicOut = Mid(sfd.FileName, 1, InStrRev(sfd.FileName, "\"))
					subPic_SavePic(0, sfd.FileName)
				End If
				' The menu is hidden while the dialog is open and shown again afterwards.
				ContextMenuPic.Visible = True
			ElseIf sText = "Tiff Viewerで見る" Then
				subPic_TiffViewerAct()

			ElseIf sText = "サムネイルの表示図面数" Then
			ElseIf sText = "サムネイルの大きさ" Then
			ElseIf sText = "単一図面の大きさ" Then
			ElseIf sText = "画像品質" Then
			ElseIf sText = "" Then
			Else
				MsgBox("エラーが発生しました:ContextMenuPic_ItemClicked", MsgBoxStyle.Critical Or MsgBoxStyle.MsgBoxSetForeground)
			End If

		Catch ex As Exception
			MsgBox("エラーが発生しました:" & ex.ToString, MsgBoxStyle.Critical Or MsgBoxStyle.MsgBoxSetForeground)
		End Try
	End Sub

	Private Sub ToolStripMenuItem1_DropDownItemClicked(ByVal sender As System.Object, ByVal e As System.Windows.Forms.ToolStripItemClickedEventArgs) Handles ToolStripMenuItem1.DropDownItemClicked
		' The clicked item's text is passed straight through, so these menu texts must equal the
		' strings tested in subPic_SetPagePicCount.
		subPic_SetPagePicCount(e.ClickedItem.Text)
	End Sub
	'メニュー
	Private Sub サムネイルの大きさToolStripMenuItem_DropDownItemClicked(ByVal sender As System.Object, ByVal e As System.Windows.Forms.ToolStripItemClickedEventArgs) Handles サムネイルの大きさToolStripMenuItem.DropDownItemClicked
		Thum_SizeLL_ToolStripMenuItem.Checked = False
		Thum_SizeL_ToolStripMenuItem.Checked = False
		Thum_SizeM_ToolStripMenuItem.Checked = False
		Thum_SizeS_ToolStripMenuItem.Checked = False
		Thum_SizeSS_ToolStripMenuItem.Checked = False
		If e.ClickedItem.Text = "特大" Then
			iPicRate = 1.5
			Thum_SizeLL_ToolStripMenuItem.Checked = True
		ElseIf e.ClickedItem.Text = "大" Then
			iPicRate = 1.2
			Thum_SizeL_ToolStripMenuItem.Checked = True
		ElseIf e.ClickedItem.Text = "中" Then
			iPicRate = 1.0
			Thum_SizeM_ToolStripMenuItem.Checked = True
		ElseIf e.ClickedItem.Text = "小" Then
			iPicRate = 0.7
			Thum_SizeS_ToolStripMenuItem.Checked = True
		ElseIf e.ClickedItem.Text = "極小" Then
			iPicRate = 0.45
			Thum_SizeSS_ToolStripMenuItem.Checked = True
		Else
			MsgBox("エラーが発生しました:サムネイルの大きさ", MsgBoxStyle.Critical Or MsgBoxStyle.MsgBoxSetForeground)
		End If
		' Size changes the cell width and height, so columns and page count are recomputed instead
		' of only redrawing.
		subPic_SetPagePicCount(sPicPagePicCount)
	End Sub

	''' <summary>
	''' Selects the enlarged-view sizing mode iModePicWSize (0 to 6 in menu order) and redraws.
	''' </summary>
	Private Sub 単一図面の大きさToolStripMenuItem_DropDownItemClicked(ByVal sender As System.Object, ByVal e As System.Windows.Forms.ToolStripItemClickedEventArgs) Handles MenuP_WideSize_ToolStripMenuItem.DropDownItemClicked
		WidePic_SizeW_ToolStripMenuItem.Checked = False
		WidePic_SizeH_ToolStripMenuItem.Checked = False
		WidePic_SizeWH_ToolStripMenuItem.Checked = False
		WidePic_SizeRd1_ToolStripMenuItem.Checked = False
		WidePic_SizeRd2_ToolStripMenuItem.Checked = False
		WidePic_SizeRd3_ToolStripMenuItem.Checked = False
		WidePic_SizeRd4_ToolStripMenuItem.Checked = False
		If e.ClickedItem.Text = "横幅の一致" Then
			iModePicWSize = 0
			WidePic_SizeW_ToolStripMenuItem.Checked = True
		ElseIf e.ClickedItem.Text = "縦幅の一致" Then
			iModePicWSize = 1
			WidePic_SizeH_ToolStripMenuItem.Checked = True
		ElseIf e.ClickedItem.Text = "全体の表示" Then
			iModePicWSize = 2
			WidePic_SizeWH_ToolStripMenuItem.Checked = True
		ElseIf e.ClickedItem.Text = "小" Then
			iModePicWSize = 3
			WidePic_SizeRd1_ToolStripMenuItem.Checked = True
		ElseIf e.ClickedItem.Text = "中" Then
			iModePicWSize = 4
			WidePic_SizeRd2_ToolStripMenuItem.Checked = True
		ElseIf e.ClickedItem.Text = "大" Then
			iModePicWSize = 5
			WidePic_SizeRd3_ToolStripMenuItem.Checked = True
		ElseIf e.ClickedItem.Text = "特大" Then
			iModePicWSize = 6
			WidePic_SizeRd4_ToolStripMenuItem.Checked = True
		Else
			MsgBox("エラーが発生しました:単一図面の大きさ", MsgBoxStyle.Critical Or MsgBoxStyle.MsgBoxSetForeground)
		End If
		subPic_SetPic(sCurPicFile, sCurPicSort, False, False)
	End Sub

	''' <summary>
	''' Selects the interpolation mode iModePicInterpolate (0 high to 2 low) and redraws.
	''' </summary>
	Private Sub サムネイルの画像品質ToolStripMenuItem_DropDownItemClicked(ByVal sender As System.Object, ByVal e As System.Windows.Forms.ToolStripItemClickedEventArgs) Handles サムネイルの画像品質ToolStripMenuItem.DropDownItemClicked
		MenuP_Thum_QH_ToolStripMenuItem.Checked = False
		MenuP_Thum_QM_ToolStripMenuItem.Checked = False
		MenuP_Thum_QL_ToolStripMenuItem.Checked = False
		If e.ClickedItem.Text = "高品質" Then
			iModePicInterpolate = 0
			MenuP_Thum_QH_ToolStripMenuItem.Checked = True
		ElseIf e.ClickedItem.Text = "中品質" Then
			iModePicInterpolate = 1
			MenuP_Thum_QM_ToolStripMenuItem.Checked = True
		ElseIf e.ClickedItem.Text = "低品質" Then
			iModePicInterpolate = 2
			MenuP_Thum_QL_ToolStripMenuItem.Checked = True
		Else
			MsgBox("エラーが発生しました:サムネイルの画像品質", MsgBoxStyle.Critical Or MsgBoxStyle.MsgBoxSetForeground)
		End If
		subPic_SetPic(sCurPicFile, sCurPicSort, False, True)

	End Sub


	''' <summary>
	''' Finds a search word for a drawing and runs subFindWord_First on RichTextBox1. In the
	''' enlarged view it uses iPicWideNum. In the thumbnail view, aMode 0 uses the stored click
	''' position and aMode 1 uses iPicWideNum. Tables hold 1-based drawing numbers, so the 0-based
	''' index is compared plus one.
	''' </summary>
	Public Sub subPic_FindText(ByVal aMode As Integer)
		Dim i As Integer
		Dim sFindWord As String
		Dim bCursor As Boolean
		Dim iCurNo As Integer
		Dim iFindCurX As Integer
		Dim iFindCurY As Integer


		If iModePicWideThum = 0 Then
			sFindWord = ""
			' Lookup order is picture names, then the representative-drawing marker, then chart,
			' chemical and math names. Setting i to the last index ends each loop at its first
			' match.
			For i = 0 To iTxtPic_PicCount - 1
				If iTxtPic_PicNo(i) = iPicWideNum + 1 Then
					sFindWord = sTxtPic_PicName(i)
					i = iTxtPic_PicCount - 1
				End If
			Next
			If sFindWord = "" Then
				If iTxtPic_PicChosen = iPicWideNum + 1 Then
					sFindWord = "【代表図】"
				End If
			End If
			If sFindWord = "" Then
				For i = 0 To iTxtPic_ChartCount - 1
					If iTxtPic_ChartNo(i) = iPicWideNum + 1 And sTxtPic_ChartName(i) <> "" Then
						sFindWord = sTxtPic_ChartName(i)
						i = iTxtPic_ChartCount - 1
					End If
				Next
			End If
			If sFindWord = "" Then
				For i = 0 To iTxtPic_ChemiCount - 1
					If iTxtPic_ChemiNo(i) = iPicWideNum + 1 Then
						sFindWord = sTxtPic_ChemiName(i)
						i = iTxtPic_ChemiCount - 1
					End If
				Next
			End If
			If sFindWord = "" Then
				For i = 0 To iTxtPic_MathCount - 1
					If iTxtPic_MathNo(i) = iPicWideNum + 1 Then
						sFindWord = sTxtPic_MathName(i)
						i = iTxtPic_MathCount - 1
					End If
				Next
			End If
			If sFindWord <> "" Then
				' Only the text between the corner brackets is searched, with full-width and ASCII
				' spaces removed.
				sFindWord = fc_GetInnerString(sFindWord, "【", "】")
				sFindWord = Replace(sFindWord, "　", "")
				sFindWord = Replace(sFindWord, " ", "")
				subFindWord_First(sFindWord, 1, RichTextBox1)
			Else
				' Without a name, the drawing label is searched; the custom format keeps the
				' literal character and zero-pads to six digits, so index 4 gives drawing 5 and
				' the suffix 000005.
				sFindWord = (iPicWideNum + 1).ToString("画000000")
				subFindWord_First(sFindWord, 1, RichTextBox1)
			End If

		ElseIf iModePicWideThum = 1 Then
			iCurNo = 0
			bCursor = True
			If aMode = 0 Then
				iFindCurX = Int((sPicMenuPos.X - 1) / (iBaseSizeW * iPicRate + 1))
				iFindCurY = Int((sPicMenuPos.Y - 2) / (iBaseSizeH * iPicRate + 2 + 14))
				If iPicThumCount > 0 Then
					iCurNo = iFindCurY * iPicRowCount + iFindCurX + iPicThumStart
				Else
					iCurNo = iFindCurY * iPicRowCount + iFindCurX
				End If
				' Same hit-test as the click handlers. A click outside the grid, before the page
				' start, or past the last drawing disables the search and asks the user to click
				' again.
				If 1 + iPicRowCount * (iBaseSizeW * iPicRate + 1) < sPicMenuPos.X Then
					bCursor = False
				ElseIf iCurNo < 0 And iPicThumCount = 0 Or iCurNo < iPicThumStart And iPicThumCount > 0 Then
					bCursor = False
				ElseIf iPicCount <= iCurNo Then
					bCursor = False
				ElseIf iPicThumCount = 0 Or iPicThumCount > 0 And iPicThumCount + iPicThumStart > iCurNo Then
				End If
				If bCursor = False Then
					ContextMenuPic.Visible = False
					MsgBox("右クリック位置に図面がありません。もう一度選択して下さい", MsgBoxStyle.Information Or MsgBoxStyle.MsgBoxSetForeground)
				End If
			ElseIf aMode = 1 Then
				iCurNo = iPicWideNum
			Else
				MsgBox("エラーが発生しました:図面の解説", MsgBoxStyle.Critical Or MsgBoxStyle.MsgBoxSetForeground)
			End If
			If bCursor Then
				sFindWord = ""
				For i = 0 To iTxtPic_PicCount - 1
					' Unlike the enlarged branch, an empty picture name does not stop this loop,
					' so a later entry for the same number can still match.
					If iTxtPic_PicNo(i) = iCurNo + 1 And sTxtPic_PicName(i) <> "" Then
						sFindWord = sTxtPic_PicName(i)
						i = iTxtPic_PicCount - 1
					End If
				Next
				If sFindWord = "" Then
					If iTxtPic_PicChosen = iCurNo + 1 Then
						sFindWord = "【代表図】"
					End If
				End If
				' As in the enlarged branch, these loops run only while no name was found, so the
				' first match wins.
				If sFindWord = "" Then
					For i = 0 To iTxtPic_ChartCount - 1
						If iTxtPic_ChartNo(i) = iCurNo + 1 And sTxtPic_ChartName(i) <> "" Then
							sFindWord = sTxtPic_ChartName(i)
							i = iTxtPic_ChartCount - 1
						End If
					Next
				End If
				If sFindWord = "" Then
					For i = 0 To iTxtPic_ChemiCount - 1
						If iTxtPic_ChemiNo(i) = iCurNo + 1 Then
							sFindWord = sTxtPic_ChemiName(i)
							i = iTxtPic_ChemiCount - 1
						End If
					Next
				End If
				If sFindWord = "" Then
					For i = 0 To iTxtPic_MathCount - 1
						If iTxtPic_MathNo(i) = iCurNo + 1 Then
							sFindWord = sTxtPic_MathName(i)
							i = iTxtPic_MathCount - 1
						End If
					Next
				End If
				If sFindWord <> "" Then
					sFindWord = fc_GetInnerString(sFindWord, "【", "】")
					sFindWord = Replace(sFindWord, "　", "")
					sFindWord = Replace(sFindWord, " ", "")
					subFindWord_First(sFindWord, 1, RichTextBox1)
				Else
					' Falls back to the zero-padded drawing label exactly as in the enlarged
					' branch.
					sFindWord = (iCurNo + 1).ToString("画000000")
					subFindWord_First(sFindWord, 1, RichTextBox1)
				End If

			End If

		End If
	End Sub
End Class
