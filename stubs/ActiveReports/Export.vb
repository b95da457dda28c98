' Stand-in for the DataDynamics ActiveReports report engine: a plain engine written for this
' program, not the real library. Exports of a Document: a small hand-written PDF and a
' tab-separated text "XLS".
Imports Doc = DataDynamics.ActiveReports.Document

Namespace DataDynamics.ActiveReports.Export

    ''' <summary>What the exports share: a document's pages into a stream or a file; each export
    ''' writes the chosen pages its own way.</summary>
    Public MustInherit Class DocumentExport
        Implements IDisposable

        ''' <summary>Every page of the document into the stream (left open).</summary>
        Public Sub Export(ByVal document As Doc.Document, ByVal stream As System.IO.Stream)
            Write(document, document.PageIndexes(""), stream)
        End Sub

        ''' <summary>The pages in range ("a-b", 1-based, inclusive) into a new file at path.</summary>
        Public Sub Export(ByVal document As Doc.Document, ByVal filePath As String, ByVal pageRange As String)
            Dim pages As List(Of Integer) = document.PageIndexes(pageRange)
            Using fs As New System.IO.FileStream(LocalPath(filePath), System.IO.FileMode.Create, System.IO.FileAccess.Write)
                Write(document, pages, fs)
            End Using
        End Sub

        Public Sub Dispose() Implements IDisposable.Dispose
        End Sub

        Protected MustOverride Sub Write(ByVal document As Doc.Document, ByVal pageIndexes As List(Of Integer), ByVal stream As System.IO.Stream)

        ''' <summary>The caller builds Windows paths ("folder\name.pdf"); on Unix the backslashes
        ''' become slashes so the file lands in the chosen folder.</summary>
        Private Shared Function LocalPath(ByVal path As String) As String
            If System.IO.Path.DirectorySeparatorChar = "/"c Then Return path.Replace("\"c, "/"c)
            Return path
        End Function
    End Class

End Namespace

Namespace DataDynamics.ActiveReports.Export.Pdf

    ''' <summary>Writes a PDF 1.4 file: one PDF page per document page, each printed line in Courier.</summary>
    Public Class PdfExport
        Inherits DocumentExport

        Private Const FontSize As Single = 8.0!
        Private Const MinLineGap As Single = 9.0!

        Private Shared Function Num(ByVal v As Single) As String
            Return v.ToString("0.##", System.Globalization.CultureInfo.InvariantCulture)
        End Function

        ''' <summary>Text for a PDF string literal: Latin-1 characters, with \ ( ) escaped.</summary>
        Private Shared Function PdfString(ByVal text As String) As String
            Dim sb As New System.Text.StringBuilder()
            For Each ch As Char In text
                Select Case ch
                    Case "\"c, "("c, ")"c
                        sb.Append("\"c).Append(ch)
                    Case ChrW(9)
                        sb.Append(" "c)
                    Case Else
                        If AscW(ch) < 32 OrElse AscW(ch) > 255 OrElse (AscW(ch) >= 127 AndAlso AscW(ch) < 160) Then
                            sb.Append("?"c)
                        Else
                            sb.Append(ch)
                        End If
                End Select
            Next
            Return sb.ToString()
        End Function

        Protected Overrides Sub Write(ByVal document As Doc.Document, ByVal pageIndexes As List(Of Integer), ByVal stream As System.IO.Stream)
            Dim latin1 As System.Text.Encoding = System.Text.Encoding.GetEncoding(28591)
            Dim pages As New List(Of Doc.Page)
            For Each i As Integer In pageIndexes
                pages.Add(document.Pages(i))
            Next
            ' A PDF wants at least one page: an empty selection gives one blank page.
            If pages.Count = 0 Then pages.Add(New Doc.Page(8.5!, 11.0!))

            ' Objects: 1 catalog, 2 page tree, 3 font, then per page a page object and its content.
            Dim objects As New List(Of String)
            objects.Add("<< /Type /Catalog /Pages 2 0 R >>")
            Dim kids As New System.Text.StringBuilder()
            For p As Integer = 0 To pages.Count - 1
                kids.Append(CStr(4 + 2 * p)).Append(" 0 R ")
            Next
            objects.Add("<< /Type /Pages /Kids [" & kids.ToString().TrimEnd() & "] /Count " & pages.Count & " >>")
            objects.Add("<< /Type /Font /Subtype /Type1 /BaseFont /Courier /Encoding /WinAnsiEncoding >>")
            For p As Integer = 0 To pages.Count - 1
                Dim page As Doc.Page = pages(p)
                Dim w As Single = page.Width * 72.0!
                Dim h As Single = page.Height * 72.0!
                Dim content As New System.Text.StringBuilder()
                content.Append("BT" & vbLf & "/F1 " & Num(FontSize) & " Tf" & vbLf)
                Dim lastBaseline As Single = Single.MaxValue
                For Each row As List(Of Doc.PageText) In page.GetRows()
                    Dim x As Single = row(0).Left * 72.0!
                    Dim baseline As Single = h - row(0).Top * 72.0! - FontSize
                    If baseline > lastBaseline - MinLineGap Then baseline = lastBaseline - MinLineGap
                    lastBaseline = baseline
                    ' The line starts at the first text's Left; later texts keep their columns.
                    Dim shifted As New List(Of Doc.PageText)
                    For Each t As Doc.PageText In row
                        shifted.Add(New Doc.PageText(t.Left - row(0).Left, t.Top, t.Text))
                    Next
                    content.Append("1 0 0 1 " & Num(x) & " " & Num(baseline) & " Tm (" & PdfString(Doc.Page.RowText(shifted)) & ") Tj" & vbLf)
                Next
                content.Append("ET" & vbLf)
                objects.Add("<< /Type /Page /Parent 2 0 R /MediaBox [0 0 " & Num(w) & " " & Num(h) & "] /Resources << /Font << /F1 3 0 R >> >> /Contents " & CStr(5 + 2 * p) & " 0 R >>")
                Dim body As String = content.ToString()
                objects.Add("<< /Length " & latin1.GetByteCount(body) & " >>" & vbLf & "stream" & vbLf & body & "endstream")
            Next

            Dim buffer As New System.IO.MemoryStream()
            Dim offsets As New List(Of Long)
            Dim put = Sub(s As String)
                          Dim b As Byte() = latin1.GetBytes(s)
                          buffer.Write(b, 0, b.Length)
                      End Sub
            put("%PDF-1.4" & vbLf)
            buffer.Write(New Byte() {&H25, &HE2, &HE3, &HCF, &HD3, &HA}, 0, 6)
            For i As Integer = 0 To objects.Count - 1
                offsets.Add(buffer.Position)
                put(CStr(i + 1) & " 0 obj" & vbLf & objects(i) & vbLf & "endobj" & vbLf)
            Next
            Dim xref As Long = buffer.Position
            put("xref" & vbLf & "0 " & CStr(objects.Count + 1) & vbLf)
            put("0000000000 65535 f " & vbLf)
            For Each o As Long In offsets
                put(o.ToString("0000000000") & " 00000 n " & vbLf)
            Next
            put("trailer" & vbLf & "<< /Size " & CStr(objects.Count + 1) & " /Root 1 0 R >>" & vbLf)
            put("startxref" & vbLf & xref & vbLf & "%%EOF" & vbLf)
            buffer.WriteTo(stream)
            stream.Flush()
        End Sub
    End Class

End Namespace

Namespace DataDynamics.ActiveReports.Export.Xls

    ''' <summary>Writes the pages' lines as rows of tab-separated cells (UTF-8 text).</summary>
    Public Class XlsExport
        Inherits DocumentExport

        Protected Overrides Sub Write(ByVal document As Doc.Document, ByVal pageIndexes As List(Of Integer), ByVal stream As System.IO.Stream)
            Dim sb As New System.Text.StringBuilder()
            For Each i As Integer In pageIndexes
                For Each row As List(Of Doc.PageText) In document.Pages(i).GetRows()
                    Dim cells As New List(Of String)
                    For Each t As Doc.PageText In row
                        cells.Add(t.Text.Replace(ChrW(9), " "c))
                    Next
                    sb.Append(String.Join(vbTab, cells)).Append(vbCrLf)
                Next
            Next
            Dim bytes As Byte() = New System.Text.UTF8Encoding(False).GetBytes(sb.ToString())
            stream.Write(bytes, 0, bytes.Length)
            stream.Flush()
        End Sub
    End Class

End Namespace
