Option Strict Off
Option Explicit On
' A small working replacement for the ADODB.Stream COM object, which is not available here.
' CreateObject("ADODB.Stream") finds it by its ProgId. It holds the stream's bytes in memory and
' has only the members that the grid editor's Shift-JIS to UTF-8 conversion (sjis_utf) uses:
' a text stream (Type 2) reads and writes its bytes in its Charset, and CopyTo from one text
' stream to another converts the text from the source's charset to the destination's.
Imports System.IO
Imports System.Runtime.InteropServices
Imports System.Text

<ProgId("ADODB.Stream")>
Public Class ADODBStream
    ''' <summary>1 binary, 2 text (adTypeBinary, adTypeText).</summary>
    Public Property [Type] As Integer = 2
    ''' <summary>Character set of a text stream, e.g. "shift-jis" or "utf-8".</summary>
    Public Property Charset As String = "Unicode"

    Private buf As MemoryStream

    ''' <summary>Current byte offset in the stream.</summary>
    Public Property Position As Long
        Get
            Return buf.Position
        End Get
        Set(ByVal value As Long)
            buf.Position = value
        End Set
    End Property

    ''' <summary>Opens an empty stream.</summary>
    Public Sub Open()
        buf = New MemoryStream()
    End Sub

    ''' <summary>1 while the stream is open, 0 once closed (adStateOpen, adStateClosed).</summary>
    Public ReadOnly Property State As Integer
        Get
            Return If(buf Is Nothing, 0, 1)
        End Get
    End Property

    ''' <summary>Closes the stream and drops its contents.</summary>
    Public Sub Close()
        buf = Nothing
    End Sub

    ''' <summary>Replaces the stream's contents with the bytes of the file and rewinds it.</summary>
    Public Sub LoadFromFile(ByVal FileName As String)
        buf = New MemoryStream()
        Dim b() As Byte = File.ReadAllBytes(FileName)
        buf.Write(b, 0, b.Length)
        buf.Position = 0
    End Sub

    ''' <summary>
    ''' Copies from the current position to the end into dest at its position. Between two text
    ''' streams the text is decoded in this Charset and written in dest's Charset; an empty
    ''' Unicode destination (e.g. utf-8) starts with its byte order mark, as ADODB writes it.
    ''' </summary>
    Public Sub CopyTo(ByVal DestStream As ADODBStream)
        Dim rest(CInt(buf.Length - buf.Position) - 1) As Byte
        buf.Read(rest, 0, rest.Length)
        If [Type] = 2 And DestStream.Type = 2 Then
            Dim dstenc As Encoding = Encoding.GetEncoding(DestStream.Charset)
            Dim text As String = Encoding.GetEncoding(Charset).GetString(rest)
            If DestStream.buf.Length = 0 Then
                Dim bom() As Byte = dstenc.GetPreamble()
                DestStream.buf.Write(bom, 0, bom.Length)
            End If
            rest = dstenc.GetBytes(text)
        End If
        DestStream.buf.Write(rest, 0, rest.Length)
    End Sub

    ''' <summary>
    ''' Writes the whole stream to the file. Options 2 (adSaveCreateOverWrite) replaces an
    ''' existing file; 1 (adSaveCreateNotExist) fails when the file exists.
    ''' </summary>
    Public Sub SaveToFile(ByVal FileName As String, Optional ByVal Options As Integer = 1)
        If (Options And 2) = 0 And File.Exists(FileName) Then
            Throw New IOException("File already exists: " & FileName)
        End If
        File.WriteAllBytes(FileName, buf.ToArray())
    End Sub
End Class
