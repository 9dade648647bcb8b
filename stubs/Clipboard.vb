Option Strict Off
Option Explicit On
' A stand-in for the host's clipboard, which Mono cannot give: Mono's clipboard carries no
' pictures, not even within one process, turns Japanese text into "?" through DataFormats.Text,
' and its GetDataObject gives Nothing where Windows gives an empty data object. Declared in the
' namespace System.Windows.Forms, this class is bound by the program's Clipboard.X and
' System.Windows.Forms.Clipboard.X calls. It keeps what the program put (pictures, text, RTF) in
' this process and gives it back whole in the formats that the callers ask for. Text is passed on
' to Mono's own clipboard, so other programs still get it, and text that another program put
' there since is taken instead of what is kept.
Namespace Global.System.Windows.Forms
    Public NotInheritable Class Clipboard
        ' Mono's own clipboard class, which carries text to and from other programs.
        Private Shared ReadOnly host As Type = GetType(Form).Assembly.GetType("System.Windows.Forms.Clipboard")
        Private Shared held As New DataObject()
        ' The text on Mono's clipboard when it was last looked at; other text there is another program's.
        Private Shared hostText As String

        Public Shared Sub SetDataObject(ByVal data As Object)
            ' A picture is copied, as Windows copies it, so that disposing the original loses nothing.
            If TypeOf data Is Image Then
                held = New DataObject(DataFormats.Bitmap, New Bitmap(CType(data, Image)))
            Else
                held = New DataObject(data)
            End If
            Hand()
        End Sub

        ' The stand-in keeps what it is given for this process alone; copy asks for nothing more.
        Public Shared Sub SetDataObject(ByVal data As Object, ByVal copy As Boolean)
            SetDataObject(data)
        End Sub

        Public Shared Sub SetData(ByVal format As String, ByVal data As Object)
            held = New DataObject(format, data)
            Hand()
        End Sub

        Public Shared Function GetDataObject() As IDataObject
            Take()
            Return held
        End Function

        Public Shared Function GetData(ByVal format As String) As Object
            Take()
            Return held.GetData(format)
        End Function

        Public Shared Function GetText() As String
            Take()
            If held.GetDataPresent(DataFormats.UnicodeText) Then Return CStr(held.GetData(DataFormats.UnicodeText))
            Return ""
        End Function

        Public Shared Function ContainsData(ByVal format As String) As Boolean
            Take()
            Return held.GetDataPresent(format)
        End Function

        Public Shared Function ContainsText() As Boolean
            Return GetText() <> ""
        End Function

        ' A copy of the picture held, or Nothing when none is.
        Public Shared Function GetImage() As Image
            Take()
            If Not held.GetDataPresent(DataFormats.Bitmap) Then Return Nothing
            Return New Bitmap(CType(held.GetData(DataFormats.Bitmap), Image))
        End Function

        ' Passes the text held on to Mono's clipboard.
        Private Shared Sub Hand()
            If held.GetDataPresent(DataFormats.UnicodeText) Then
                host.GetMethod("SetDataObject", New Type() {GetType(Object)}).Invoke(Nothing, New Object() {held.GetData(DataFormats.UnicodeText)})
            End If
            hostText = HostGetText()
        End Sub

        ' Takes the text that another program has put on Mono's clipboard since it was last looked at.
        Private Shared Sub Take()
            Dim t As String = HostGetText()
            If t = hostText Then Exit Sub
            hostText = t
            If t <> "" Then held = New DataObject(t)
        End Sub

        ' Mono's clipboard text; "" when it has none, or when what another program offers cannot be read.
        Private Shared Function HostGetText() As String
            Try
                Return CStr(host.GetMethod("GetText", Type.EmptyTypes).Invoke(Nothing, Nothing))
            Catch
                Return ""
            End Try
        End Function
    End Class
End Namespace
