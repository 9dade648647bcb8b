' Provides a text editor window that opens, saves, prints and edits plain text, and can turn
' comma- or tab-delimited text into a result grid. The shared flag g_teditchange is set to 1 by
' each text change and cleared after a load, save or new. Open, new and closing all check it, send
' a "Yes" answer through the overwrite save, then read the flag again to learn whether the save
' happened. The current path lives in g_selfilename2, which open and save-as set and which
' overwrite save needs. Printing copies the text into StrPrint, and the page handler uses it up
' page by page.
Option Compare Text
Option Explicit On 
Imports System.Windows.Forms


Public Class frmTextEdit
	Inherits System.Windows.Forms.Form

	''' <summary>
	''' Text still waiting to be printed: filled from the text box before a print job, shortened
	''' after each page, and reset to the full text after the last page.
	''' </summary>
	Dim StrPrint As String
	''' <summary>
	''' Clears the global reference so other code treats the editor as closed, and unchecks the
	''' parent menu item that Load checked.
	''' </summary>
	Private Sub frmTextEdit_Disposed(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Disposed
		g_frmTextEdit = Nothing
		g_frmMDIAnalysis.M_O_Text.Checked = False
	End Sub

	Private Sub TextEdit_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
		' Clearing the box fires TextChanged, which sets the change flag, so the flag is reset at
		' the end of Load so that a new window starts unmodified.
		txtData.Text = ""
		MenuStrip1.Visible = False
		'集計フォーム
		g_frmMDIAnalysis.M_O_Text.Checked = True
		Me.Left = 0
		Me.Top = 30
		' The width is 49% of the main window; a main window 1000 wide gives 490.
		Me.Width = g_frmMDIAnalysis.Width * 0.49
		Me.Height = 330
		g_teditchange = 0
		txtData.Select(0, 0)
	End Sub

	''' <summary>
	''' Stretches the text box over the whole client area on every resize.
	''' </summary>
	Private Sub frmTextEdit_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Resize
		txtData.Top = 0
		txtData.Left = 0
		txtData.Height = Me.ClientRectangle.Height
		txtData.Width = Me.ClientRectangle.Width
	End Sub

	Private Sub frmTextEdit_Closed(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Closed
		g_frmTextEdit = Nothing
	End Sub

	Private Sub frmTextEdit_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Click
		Me.Focus()
	End Sub

	Private Sub txtData_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtData.Click
		Me.Focus()
	End Sub

	Private Sub M_F_Open_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles M_F_Open.Click
		' ファイル・オープン

		'Openメソッドの引数に使われる変数の宣言
		'------------------------------------------------

		Dim wstr As String
		Dim datstr As String
		Dim MsgBoxanswer As Integer

		' Any runtime error during prompting, dialog or reading jumps to OpenError.
		On Error GoTo OpenError
		wstr = ""
		'編集中のテキストデータを保存するか必要がある場合
		If g_teditchange = 1 Then
			MsgBoxanswer = MsgBox("編集中のテキストデータを保存しますか？", MsgBoxStyle.YesNoCancel)
			If MsgBoxanswer = MsgBoxResult.Yes Then
				' The overwrite save asks its own OK/Cancel question. Opening goes on only if the
				' text was saved.
				M_F_ASave_Click(Me.M_F_ASave, New System.EventArgs)
				If g_teditchange = 1 Then Exit Sub
			ElseIf MsgBoxanswer = MsgBoxResult.Cancel Then
				Exit Sub
			End If
		End If
		' フィルタの設定
		OpenFileDialog1.Filter = "テキストファイル(*.txt)|*.txt|csv ファイル(*.csv)|*.csv|すべてのファイル(*.*)|*.*"
		If OpenFileDialog1.ShowDialog() = Windows.Forms.DialogResult.OK Then
			' The chosen path is kept globally, so a later overwrite save writes back to this same
			' file.
			g_selfilename2 = OpenFileDialog1.FileName
		Else
			Exit Sub
		End If

		If g_selfilename2 <> "" Then
			' 開く
			FileOpen(1, g_selfilename2, OpenMode.Input)

			wstr = ""
			' Reads line by line and appends CRLF after each line, so the loaded text always ends
			' with a line break.
			Do While Not EOF(1)
				' １レコード読み込み
				datstr = LineInput(1)
				wstr = wstr & datstr & vbCrLf
			Loop
			' ファイルを閉じる
			FileClose(1)
		End If
		' The title keeps only the part after the last backslash: for "C:\data\a.txt" InStrRev
		' gives 8, so 13 - 8 = 5 characters, "a.txt". The text assignment after this fires
		' TextChanged, which is why the flag is cleared after it.
		Me.Text = "ファイル名 " + SRight(g_selfilename2, Len(g_selfilename2) - InStrRev(g_selfilename2, "\", , CompareMethod.Text))

		' テキストボックスに表示
		txtData.Text = wstr

		'編集中のテキストはなし
		g_teditchange = 0
		txtData.Select(0, 0)
		Exit Sub

' Any error while opening closes file number 1 and shows a message.
OpenError:
		' Closes file number 1 so a failed read does not leave it open for the next FileOpen(1,
		' ...).
		FileClose(1)
		MsgBox("We can't read " & g_selfilename2, MsgBoxStyle.Exclamation) 'Fail Input Message
	End Sub

	''' <summary>
	''' Overwrites the current file after an OK/Cancel question, and clears the change flag only on
	''' success; open, new and closing rely on that flag to know whether to go on.
	''' </summary>
	Private Sub M_F_ASave_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles M_F_ASave.Click
		' ファイルに上書き保存

		Dim MsgBoxanswer As Integer

		On Error GoTo OutputError
		' With no current path it only asks for save-as and leaves the flag at 1, so callers stop.
		If g_selfilename2 = "" Then
			MsgBox("名前を付けて保存して下さい。", MsgBoxStyle.Exclamation)
			Exit Sub
		End If

		MsgBoxanswer = MsgBox("編集中のテキストデータを上書き保存してよろしいですか？", MsgBoxStyle.OkCancel)
		If MsgBoxanswer = MsgBoxResult.Cancel Then
			Exit Sub
		End If


		' A path ending in a backslash is skipped as well, and the flag stays set.
		If g_selfilename2 <> "" And Mid(g_selfilename2, Len(g_selfilename2), 1) <> "\" Then
			FileOpen(1, g_selfilename2, OpenMode.Output)
			Print(1, txtData.Text)
			FileClose(1)
			g_teditchange = 0
		End If
		Exit Sub
OutputError:
		FileClose(1)
		MsgBox("We can't write to " & g_selfilename2, MsgBoxStyle.Exclamation) 'Fail Output Message
	End Sub

	''' <summary>
	''' Save-as: the new path becomes the current file only after the write succeeds.
	''' </summary>
	Private Sub M_F_Save_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles M_F_Save.Click
		'名前を付けて保存

		Dim Filename2 As String

		On Error GoTo OutputError

		SaveFileDialog1.Filter = "テキストファイル(*.txt)|*.txt|すべてのファイル(*.*)|*.*"
		If SaveFileDialog1.ShowDialog() = Windows.Forms.DialogResult.OK Then
			Filename2 = SaveFileDialog1.FileName
		Else
			Exit Sub
		End If

		If Filename2 <> "" Then
			FileOpen(1, Filename2, OpenMode.Output)
			Print(1, txtData.Text)
			FileClose(1)
			g_selfilename2 = Filename2
			g_teditchange = 0
		End If
		Exit Sub

OutputError:
		FileClose(1)
		MsgBox("We can't write to " & Filename2, MsgBoxStyle.Exclamation) 'Fail Output Message
	End Sub

	Private Sub M_F_New_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles M_F_New.Click

		Dim MsgBoxanswer As Integer

		' 編集中のテキストがあればセーブするかどうか尋ねる
		If g_teditchange = 1 Then
			MsgBoxanswer = MsgBox("編集中のテキストデータを保存しますか？", MsgBoxStyle.YesNoCancel)

			' MsgBoxResult.No なら次へ
			If MsgBoxanswer = MsgBoxResult.Yes Then
				M_F_ASave_Click(Me.M_F_ASave, New System.EventArgs)
				If g_teditchange = 1 Then Exit Sub
			ElseIf MsgBoxanswer = MsgBoxResult.Cancel Then
				Exit Sub
			End If
		End If

		' テキストボックスを消去
		g_selfilename2 = ""
		' Clearing the box fires TextChanged, so the flag is reset after it.
		txtData.Text = ""
		g_teditchange = 0


	End Sub

	''' <summary>
	''' Any change to the text, including ones made in code, marks it as unsaved.
	''' </summary>
	Private Sub txtData_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtData.TextChanged
		g_teditchange = 1
	End Sub

	Private Sub M_F_eXit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles M_F_eXit.Click
		' 終了
		Me.Close()
	End Sub


	''' <summary>
	''' Keeps the four margins and writes them back when the dialog is not confirmed, so a cancelled
	''' dialog leaves PageSetting as it was.
	''' </summary>
	Private Sub M_F_PSetup_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles M_F_PSetup.Click

		Dim margin(3) As Double

		'印刷設定(余白．．．)
		'A4印刷を前提 PageSetting.Margin がファームでインチサイズでない でも初期画面でインチ表示
		margin(0) = PageSetting.Margins.Left
		margin(1) = PageSetting.Margins.Right
		margin(2) = PageSetting.Margins.Top
		margin(3) = PageSetting.Margins.Bottom
		' Margins are in hundredths of an inch; the dialog shows them in millimetres and turns them
		' back.
		PageSetupDialog1.EnableMetric = True

		PageSetupDialog1.PageSettings = PageSetting
		If PageSetupDialog1.ShowDialog <> Windows.Forms.DialogResult.OK Then
			PageSetting.Margins.Left = margin(0)
			PageSetting.Margins.Right = margin(1)
			PageSetting.Margins.Top = margin(2)
			PageSetting.Margins.Bottom = margin(3)
		End If

	End Sub

	Private Sub M_F_Print_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles M_F_Print.Click
		Try
			' StrPrint is refilled from the text box for each job, so printing always starts from
			' the beginning.
			PrintDocument1.DefaultPageSettings = PageSetting

			StrPrint = txtData.Text
			PrintDialog1.Document = PrintDocument1

			If PrintDialog1.ShowDialog = Windows.Forms.DialogResult.OK Then
				PrintDocument1.Print()
			Else
				Exit Sub
			End If

		Catch ex As Exception
			MessageBox.Show(ex.Message)
		End Try
	End Sub

	''' <summary>
	''' Measures how many characters fit in the margin area, draws them, and keeps the rest for the
	''' next page.
	''' </summary>
	Private Sub PrintDocument1_PrintPage(ByVal sender As Object, ByVal e As System.Drawing.Printing.PrintPageEventArgs) Handles PrintDocument1.PrintPage
		'印刷を実行する
		'使用するフォント
		Dim p_font As New Font("ＭＳ ゴシック", 10.5)
		'印刷データを作成する
		Dim charactersOnPage As Integer, linesPerPage As Integer
		Dim strData As String
		Dim sf As New StringFormat
		'印刷可能領域を小さいRectangleFに納める マージン程度
		Dim r As New RectangleF(e.MarginBounds.Left, e.MarginBounds.Top, e.MarginBounds.Width, e.MarginBounds.Height)
		' The measuring area is one font line shorter than the drawing rectangle, so the measured
		' text fits inside it.
		Dim s As New SizeF(e.MarginBounds.Width, e.MarginBounds.Height - p_font.GetHeight(e.Graphics))


		e.Graphics.MeasureString(StrPrint, p_font, s, sf, charactersOnPage, linesPerPage)
		strData = StrPrint.Substring(0, charactersOnPage)

		e.Graphics.DrawString(strData, p_font, Brushes.Black, r, sf)

		'次のページへ
		If charactersOnPage < StrPrint.Length Then
			StrPrint = StrPrint.Substring(charactersOnPage)
			e.HasMorePages = True
		Else
			e.HasMorePages = False
			' After the last page the full text is restored for the next print.
			StrPrint = txtData.Text
		End If
		' A new font is made for each page and disposed here.
		p_font.Dispose()
	End Sub

	Private Sub M_E_Acopy_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles M_E_Acopy.Click
		Clipboard.SetDataObject(txtData.Text)
	End Sub

	Private Sub M_E_Copy_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles M_E_Copy.Click
		' コピー
		Clipboard.SetDataObject(txtData.SelectedText)
	End Sub

	Private Sub M_E_cuT_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles M_E_cuT.Click
		'切り取り
		Clipboard.SetDataObject(txtData.SelectedText)
		txtData.SelectedText = ""
	End Sub

	Private Sub M_E_Paste_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles M_E_Paste.Click
		'貼付け
		Dim data As String
		Dim dataObj As System.Windows.Forms.IDataObject

		data = ""
		dataObj = Clipboard.GetDataObject()
		' When the clipboard holds no text, data stays empty, and the selection is replaced with
		' nothing.
		If dataObj.GetDataPresent(System.Windows.Forms.DataFormats.Text) = True Then
			data = dataObj.GetData(System.Windows.Forms.DataFormats.Text).ToString
		End If
		txtData.SelectedText = data
	End Sub

	Private Sub frmTextEdit_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles MyBase.FormClosing
		Dim MsgBoxanswer As Integer

		' A "Yes" answer with no file name gets the save-as message from the overwrite save, the
		' flag stays 1, and closing is cancelled.
		If g_teditchange = 1 Then
			If g_selfilename2 = "" Then
				MsgBoxanswer = MsgBox("テキストデータの変更を保存しますか？", MsgBoxStyle.YesNoCancel)

			Else
				MsgBoxanswer = MsgBox("テキストデータ " & g_selfilename2 & " の変更を保存しますか？", MsgBoxStyle.YesNoCancel)


			End If
			If MsgBoxanswer = MsgBoxResult.Yes Then
				M_F_ASave_Click(Me.M_F_ASave, New System.EventArgs)
				If g_teditchange = 1 Then e.Cancel = True
			ElseIf MsgBoxanswer = MsgBoxResult.Cancel Then
				e.Cancel = True
			End If
		End If
	End Sub

	''' <summary>
	''' Splits each line of the text box on a comma (mode 0) or a tab (any other mode) into global
	''' grid data and opens a new result grid. It returns 0 on success and 1 on failure, with the
	''' reason left in g_message.
	''' </summary>
	Private Function text_to_grid(ByVal mode As Integer) As Integer

		On Error GoTo errlbl

		Dim jj As Integer
		Dim delimeter As String

		Dim linemax As Integer
		Dim colmax As Integer
		Dim collen As Integer

		Dim i As Integer
		Dim j As Integer
		Dim p As Integer

		Dim textline() As String

		Dim lineworkstr As String
		Dim coltoken As String
		Dim gridarray(,) As String

		linemax = txtData.Lines.Length
		' Empty text gives zero lines, so the loops do nothing, colmax stays 1 and the function
		' returns 1.
		ReDim textline(linemax - 1)
		For i = 0 To linemax - 1
			textline(i) = txtData.Lines(i)
		Next

		If mode = 0 Then
			delimeter = ","
		Else
			delimeter = vbTab
		End If

		' First pass: a line's column count is its delimiter count plus one, and the widest line
		' sets colmax. For example "a,b,,c" gives 4.
		colmax = 1
		For i = 0 To linemax - 1
			collen = 1
			lineworkstr = textline(i)
			p = InStr(lineworkstr, delimeter, CompareMethod.Text)
			Do While p > 0
				collen = collen + 1
				lineworkstr = SRight(lineworkstr, Len(lineworkstr) - p)
				p = InStr(lineworkstr, delimeter, CompareMethod.Text)
			Loop
			If collen > colmax Then colmax = collen
		Next

		' No delimiter on any line means the wrong separator was likely chosen.
		If colmax <= 1 Then
			g_message = "区切り文字を間違っていませんか。(text_to_grid)"
			Return 1
		End If

		ReDim gridarray(linemax - 1, colmax - 1)

		For i = 0 To linemax - 1
			For j = 0 To colmax - 1
				gridarray(i, j) = ""
			Next
		Next

		' Second pass: text before each delimiter fills the next cell, and the remainder goes into
		' the last cell. Shorter lines keep "" in their trailing cells.
		For i = 0 To linemax - 1
			jj = 0
			lineworkstr = textline(i)
			p = InStr(lineworkstr, delimeter, CompareMethod.Text)
			Do While p > 0
				coltoken = SLeft(lineworkstr, p - 1)
				gridarray(i, jj) = coltoken
				jj = jj + 1
				lineworkstr = SRight(lineworkstr, Len(lineworkstr) - p)
				p = InStr(lineworkstr, delimeter, CompareMethod.Text)
			Loop
			gridarray(i, jj) = lineworkstr
		Next

		g_resgridrow = linemax - 1
		g_resgridcol = colmax - 1
		' g_resgridrow and g_resgridcol hold upper indexes, not counts.
		ReDim g_resgriddata(g_resgridrow, g_resgridcol)
		For i = 0 To linemax - 1
			For j = 0 To colmax - 1
				g_resgriddata(i, j) = gridarray(i, j)
			Next
		Next

		g_resgridautodecimal = False

		If mode = 0 Then
			g_resgridcaption = "CSVからグリッド出力"
		Else
			g_resgridcaption = "タブ区切りからグリッド出力"
		End If
		' The globals are filled before the grid form is created; any older grid form is disposed
		' first.
		If Not IsNothing(g_frmResultGrid) Then g_frmResultGrid.Dispose()
		g_frmResultGrid = New frmResultGrid

		Return 0

errlbl:
		g_message = "区切り文字データからグリッド出力に問題があります。(text_to_grid)"
		Return 1

	End Function

	''' <summary>
	''' Replaces any open search window with a new one.
	''' </summary>
	Private Sub MT_Search_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MT_Search.Click
		If Not IsNothing(g_frmTextSearch) Then g_frmTextSearch.Dispose()
		g_frmTextSearch = New frmTextSearch
	End Sub

	Private Sub MT_ToGrid1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MT_ToGrid1.Click
		'CSVからグリッドへ出力
		Dim res As Integer

		On Error GoTo errlbl
		' A general message is set first, so a runtime error shows it. When text_to_grid returns
		' 1, control falls through to errlbl and shows the message text_to_grid left.
		g_message = "CSV形式からグリッド出力への変換に問題があります。"
		' CSVからグリッド出力
		res = text_to_grid(0)
		If res = 1 Then
		Else
			GoTo fin
		End If

errlbl:
		MsgBox(g_message, MsgBoxStyle.Exclamation)
fin:
	End Sub

	Private Sub MT_ToGrid2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MT_ToGrid2.Click
		'Tab区切り テキストから グリッドへの出力
		Dim res As Integer

		On Error GoTo errlbl
		' Same flow as the CSV handler, with tab as the delimiter.
		g_message = "タブ区切り形式からグリッド出力への変換に問題があります。"
		' タブ区切りからグリッド出力
		res = text_to_grid(1)
		If res = 1 Then
		Else
			GoTo fin
		End If

errlbl:
		MsgBox(g_message, MsgBoxStyle.Exclamation)
fin:
	End Sub

End Class
