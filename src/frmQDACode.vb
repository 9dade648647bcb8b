' Modal dialog for adding or replacing a code name with its comment, reporting back through
' globals rather than a return value. The caller sets g_answer to -1 for replace mode before
' constructing it. In that mode codeload fills the fields from the caret line of
' g_frmQDAText.rtbCode and the "<#code>…<code#>" span in rtbData. On OK, the texts go to
' g_editcode and g_comment, and g_answer tells the caller which action was chosen.
Option Compare Text
Public Class frmQDACode
    Dim loaded As Integer
    ''' <summary>
    ''' ShowDialog runs inside the constructor, so New returns only after the dialog has closed.
    ''' </summary>
    Public Sub New()

        ' この呼び出しは、Windows フォーム デザイナで必要です。
        InitializeComponent()

        ' InitializeComponent() 呼び出しの後で初期化を追加します。

        ' フォームをダイアログ モードで表示する
        Me.ShowDialog()

    End Sub

    Private Sub frmQDACode_Disposed(sender As Object, e As System.EventArgs) Handles Me.Disposed
        g_frmQDACode = Nothing

    End Sub

    ''' <summary>
    ''' In replace mode the button caption becomes "置換" (replace) and the fields are prefilled;
    ''' otherwise it is "追加" (add).
    ''' </summary>
    Private Sub frmQDACode_Load(sender As System.Object, e As System.EventArgs) Handles MyBase.Load
        If g_answer = -1 Then
            cmdOK.Text = "置換"
            codeload()
            loaded = 1
        Else
            cmdOK.Text = "追加"
            loaded = 0
        End If

        ' Reset so that closing without OK leaves g_answer at 0.
        g_answer = 0

    End Sub

    Private Sub cmdOK_Click(sender As System.Object, e As System.EventArgs) Handles cmdOK.Click

        On Error GoTo errhand

        If DelSpace(txtCode.Text) = "" Then
            g_message = "コード名が必要です。"
            GoTo errhand

        End If

        g_editcode = txtCode.Text
        g_comment = txtComment.Text

        ' 1 requests an add and 2 a replacement.
        If loaded = 0 Then
            g_answer = 1
        Else
            If loaded = 1 Then
                g_answer = 2
            End If
        End If

        Me.Close()

        Exit Sub

errhand:
        MsgBox(g_message, MsgBoxStyle.Exclamation)


    End Sub

    ''' <summary>
    ''' The code name is the whole rtbCode line holding the caret, and it is stored in g_code. Its
    ''' comment is the text between "&lt;#name&gt;" and "&lt;name#&gt;" in a copy of rtbData.
    ''' </summary>
    Sub codeload()

        On Error GoTo errhand

        g_message = "コードの読み込みに問題があります。"
        Dim rtfdata As New RichTextBox
        Dim i As Integer
        Dim ostart As Integer
        Dim oend As Integer
        Dim oline As Integer
        Dim ostring As String
        Dim estring1 As String
        Dim estring2 As String
        Dim estart As Integer

        rtfdata.Rtf = g_frmQDAText.rtbData.Rtf

        ' With wrapping off, GetLineFromCharIndex counts logical lines, so the index matches
        ' Lines(oline).
        g_frmQDAText.rtbCode.WordWrap = False

        ostart = g_frmQDAText.rtbCode.SelectionStart
        oline = g_frmQDAText.rtbCode.GetLineFromCharIndex(ostart)

        i = g_frmQDAText.rtbCode.GetFirstCharIndexFromLine(oline)
        oend = g_frmQDAText.rtbCode.GetFirstCharIndexFromLine(oline + 1) - 1
        g_frmQDAText.rtbCode.Select(i, oend - i)
        ostring = g_frmQDAText.rtbCode.Lines(oline)

        g_frmQDAText.rtbCode.WordWrap = True

        g_code = ostring
        txtCode.Text = ostring

        estring1 = "<#" & ostring & ">"
        estring2 = "<" & ostring & "#>"

        estart = Len(estring1)
        i = rtfdata.Find(estring1, 0, 0)
        oend = rtfdata.Find(estring2, 0, 0)

        ' For name "A" and data "<#A>note<A#>", estart is 4, i is 0 and oend is 8, so 4 characters
        ' from index 4 give "note".
        If i >= 0 And oend >= i Then
            rtfdata.Select(i + estart, oend - i - estart)
            txtComment.Text = rtfdata.SelectedText
        End If

        rtfdata.Dispose()

        Exit Sub

errhand:
        If g_frmQDAText IsNot Nothing Then g_frmQDAText.rtbCode.WordWrap = True
        rtfdata.Dispose()
        MsgBox(g_message, MsgBoxStyle.Exclamation)

    End Sub
    ''' <summary>
    ''' Does the same lookup on copies of both boxes, so the real rtbCode keeps its selection and
    ''' wrapping; g_code is not changed.
    ''' </summary>
    Private Sub cmdLoad_Click(sender As System.Object, e As System.EventArgs) Handles cmdLoad.Click

        On Error GoTo errhand

        g_message = "コード検索に問題があります。"
        Dim codedata As New RichTextBox
        Dim rtfdata As New RichTextBox
        Dim i As Integer
        Dim ostart As Integer
        Dim oend As Integer
        Dim oline As Integer
        Dim ostring As String
        Dim estring1 As String
        Dim estring2 As String
        Dim estart As Integer
        Dim eend As Integer

        codedata.Rtf = g_frmQDAText.rtbCode.Rtf
        rtfdata.Rtf = g_frmQDAText.rtbData.Rtf

        codedata.WordWrap = False

        ostart = codedata.SelectionStart
        oline = codedata.GetLineFromCharIndex(ostart)

        i = codedata.GetFirstCharIndexFromLine(oline)
        oend = codedata.GetFirstCharIndexFromLine(oline + 1) - 1
        codedata.Select(i, oend - i)
        ostring = codedata.Lines(oline)

        codedata.WordWrap = True

        txtCode.Text = ostring

        estring1 = "<#" & ostring & ">"
        estring2 = "<" & ostring & "#>"

        estart = Len(estring1)
        i = rtfdata.Find(estring1, 0, 0)
        eend = rtfdata.Find(estring2, 0, 0)

        rtfdata.Select(i + estart, eend - i - estart)
        txtComment.Text = rtfdata.SelectedText

        codedata.Dispose()
        rtfdata.Dispose()


        Exit Sub

errhand:
        codedata.Dispose()
        rtfdata.Dispose()
        MsgBox(g_message, MsgBoxStyle.Exclamation)

    End Sub


End Class
