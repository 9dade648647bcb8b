' Shows a block of result text handed over through the shared g_restextcaption and g_restextdata
' values, and lets the user copy, cut, paste, print, set up pages for and save it. On load the
' text passes through delniko into the text box, and the shared text is then cleared. Printing
' copies the box text into StrPrint, and the PrintPage handler uses it up one page at a time. Page
' setup edits the shared PageSetting object that printing also uses as its default page settings.
Option Compare Text
Option Strict Off
Option Explicit On

Imports System.Drawing.Printing

Friend Class frmResultText
    Inherits System.Windows.Forms.Form

    Private Sub frmResultText_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load

        Me.Text = g_restextcaption
        txtData.Text = ""

        MenuStrip1.Visible = False
        Me.Left = 80

        Me.Width = 470
        Dim width_Renamed As Object = 600
        ' The form's height and top depend on the analysis parent's height: below 800 the form
        ' sits at top 340 with height 300, otherwise at top 420 with height 330.
        If g_frmMDIAnalysis.Height < 800 Then
            Me.Top = 340
            Me.Height = 300
        Else
            Me.Top = 420

            Me.Height = 330
        End If

        txtData.Text = delniko(g_restextdata)
        txtData.Select(0, 0)
        ' The shared text is emptied once it has been shown, so the next form built from it starts
        ' blank unless new text is set.
        g_restextdata = ""

    End Sub

    Private Sub frmResultText_Resize(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Resize
        ' Keeps the text box filling the whole client area at every size.
        txtData.Top = 0
        txtData.Left = 0
        txtData.Width = Me.ClientRectangle.Width
        txtData.Height = Me.ClientRectangle.Height
    End Sub

    Private Sub frmResultText_Closed(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Me.Closed
        ' Clears the shared reference to this form so that it no longer points at a closed window.
        g_frmResultText = Nothing

    End Sub

    Public Sub M_E_Acopy_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles M_E_Acopy.Click
        System.Windows.Forms.Clipboard.SetDataObject(txtData.Text)
    End Sub

    Public Sub M_E_Copy_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles M_E_Copy.Click
        System.Windows.Forms.Clipboard.SetDataObject(txtData.SelectedText)
    End Sub

    Public Sub M_E_Cut_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles M_E_cuT.Click
        System.Windows.Forms.Clipboard.SetDataObject(txtData.SelectedText)
        ' The selection goes to the clipboard before it is cleared, so the text is not lost.
        txtData.SelectedText = ""

    End Sub

    Public Sub M_E_Paste_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles M_E_Paste.Click
        Dim ClipText As String = ""
        Dim cbData As System.Windows.Forms.IDataObject = System.Windows.Forms.Clipboard.GetDataObject()
        ' When the clipboard holds no text, ClipText stays empty, and the paste then deletes the
        ' current selection.
        If cbData.GetDataPresent(System.Windows.Forms.DataFormats.Text) Then
            ClipText = cbData.GetData(System.Windows.Forms.DataFormats.Text).ToString()
        End If
        txtData.SelectedText = ClipText

    End Sub

    Public Sub M_F_eXit_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles M_F_eXit.Click
        Me.Close()

    End Sub


    ''' <summary>
    ''' The text still waiting to be printed. Each printed page removes its characters from the
    ''' front.
    ''' </summary>
    Private StrPrint As String

    Private Sub M_F_Print_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles M_F_Print.Click


        Try
            ' Uses the same PageSetting object that the page setup menu edits, so margins set
            ' there apply here.
            PrintDocument1.DefaultPageSettings = PageSetting
            StrPrint = txtData.Text
            PrintDialog1.Document = PrintDocument1
            If PrintDialog1.ShowDialog() = System.Windows.Forms.DialogResult.OK Then 'ダイアログ
                PrintDocument1.Print()
            Else
                Exit Sub
            End If
        Catch ex As System.Exception
            MessageBox.Show(ex.Message)
        End Try
    End Sub
    ''' <summary>
    ''' Measures how many characters fit inside the margins, keeping back one line's height, and
    ''' draws them. For example, with 5000 characters of which 1800 fit, the first page draws
    ''' characters 0 to 1799 and StrPrint keeps the other 3200. HasMorePages then causes this
    ''' handler to run again for the next page.
    ''' </summary>
    Private Sub PrintDocument1_PrintPage(ByVal sender As System.Object, ByVal e As System.Drawing.Printing.PrintPageEventArgs) Handles PrintDocument1.PrintPage
        Dim font As New Font("ＭＳ ゴシック", 10.5!)
        Dim strFormat As New System.Drawing.StringFormat
        Dim rectPrintText As New System.Drawing.RectangleF
        Dim sizePrintText As New System.Drawing.SizeF
        Dim charsFitted As Integer
        Dim linesFilled As Integer
        Dim strText As String

        '全印刷領域ｻｲｽﾞを設定
        rectPrintText.X = e.MarginBounds.Left
        rectPrintText.Y = e.MarginBounds.Top
        rectPrintText.Width = e.MarginBounds.Width
        rectPrintText.Height = e.MarginBounds.Height
        ' 印刷領域のサイズ指定。縦サイズはフォントの高さの分だけ減らす
        sizePrintText = New System.Drawing.SizeF(e.MarginBounds.Width, e.MarginBounds.Height - font.GetHeight(e.Graphics))

        ' 印刷可能な文字数と行数を計算する。
        e.Graphics.MeasureString(StrPrint, font, sizePrintText, strFormat, charsFitted, linesFilled)

        '最初の行～印刷可能な文字数分()の文字列を取り出して印刷(Drawstring)
        strText = StrPrint.Substring(0, charsFitted)
        e.Graphics.DrawString(strText, font, Brushes.Black, rectPrintText, strFormat)

        If charsFitted < StrPrint.Length Then
            ' 印刷文字が残っている場合は、取り出した文字の次から印刷する文字にする。
            StrPrint = StrPrint.Substring(charsFitted)
            '次の印刷対象がある事を明示
            e.HasMorePages = True
        Else
            ' 印刷するものがない場合は最初の文字列を設定｡初期化
            e.HasMorePages = False
            ' Restores the full text so that a later print starts again from the beginning.
            StrPrint = txtData.Text
        End If
        font.Dispose()

    End Sub

    Private Sub M_F_PSetup_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles M_F_PSetup.Click

        ' The dialog changes PageSetting directly, so the margins are saved here and put back if
        ' the user does not press OK.
        Dim OrgMargin(3) As Double
        OrgMargin(0) = PageSetting.Margins.Left
        OrgMargin(1) = PageSetting.Margins.Right
        OrgMargin(2) = PageSetting.Margins.Top
        OrgMargin(3) = PageSetting.Margins.Bottom
        ' Margins are in hundredths of an inch; the dialog shows them in millimetres and turns them
        ' back.
        PageSetupDialog1.EnableMetric = True
        PageSetupDialog1.PageSettings = PageSetting
        If PageSetupDialog1.ShowDialog() <> System.Windows.Forms.DialogResult.OK Then
            PageSetting.Margins.Left = OrgMargin(0)
            PageSetting.Margins.Right = OrgMargin(1)
            PageSetting.Margins.Top = OrgMargin(2)
            PageSetting.Margins.Bottom = OrgMargin(3)
        End If


    End Sub

    Private Sub frmResultText_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Click
        Me.Focus()

    End Sub

    Private Sub txtData_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtData.Click
        Me.Focus()
    End Sub

    Private Sub M_F_Save_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles M_F_Save.Click
        Dim textFileName As String
        ' Any failure jumps to ErrorHandler. That handler closes file number 1 and shows which
        ' file could not be written.
        On Error GoTo ErrorHandler
        SaveFileDialog1.Filter = "テキストファイル(*.txt)|*.txt|すべてのファイル(*.*)|*.*"
        If SaveFileDialog1.ShowDialog() = System.Windows.Forms.DialogResult.OK Then
            textFileName = SaveFileDialog1.FileName
        Else
            Exit Sub
        End If
        ' An empty file name skips writing entirely.
        If textFileName <> "" Then
            FileOpen(1, textFileName, OpenMode.Output)
            ' The box text is written as it stands. Print adds no line ending of its own.
            Print(1, txtData.Text)
            FileClose(1)
        End If
        Exit Sub
ErrorHandler:
        FileClose(1)
        MsgBox(textFileName & "に書き込めません", MsgBoxStyle.Exclamation)
    End Sub

End Class
