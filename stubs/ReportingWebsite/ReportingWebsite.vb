' Stand-in for the reporting website (the server behind the setting ReportingSiteURL).
' It is not the real site: it only checks the credentials, saves what it gets and counts it.
'
' Usage: mono ReportingWebsite.exe <port> <username> <password> <folder>
' Listens on http://127.0.0.1:<port>/ (any path; use 127.0.0.1, not localhost, in ReportingSiteURL).
' Stop it with Ctrl+C (prints "stopped", exit code 0) or with kill (SIGTERM). A background job
' started by a script has SIGINT ignored, so scripts should use kill <pid>.
'
' What clsQBFunctions.Updatewebsitedata / PostSalesSiteUpdate send: a POST whose body is the
' raw XML document in UTF-8 without a byte-order mark (not a form field, not URL-encoded,
' although the Content-Type says application/x-www-form-urlencoded):
'   <XML><Username>u</Username><Password>p</Password>
'     <DataGroup><VendorName/><VendorEmail/><VendorListID/><InventoryList><Item>...</Item>...</InventoryList></DataGroup>...
'     <SalesList><Sale>...</Sale>...</SalesList></XML>
' Username, Password, ListID, ItemNum, VendorListID, Qty, TxnDate and Cost are written without
' XML escaping, so the body is not always well-formed XML; this stand-in therefore reads the
' credentials as raw text and falls back to counting tags when the XML does not parse.
'
' Answers: 200 text/plain "OK vendors=N items=N sales=N file=NAME" (the program logs the body
' after "Sucess "); 401 for bad or missing credentials (GetResponse throws a WebException, which
' the program shows in a MsgBox).
Imports System.IO
Imports System.Net
Imports System.Text
Imports System.Xml

Module ReportingWebsite
    Private ReadOnly Utf8 As New UTF8Encoding(False)

    Function Main(args As String()) As Integer
        If args.Length <> 4 Then
            Console.Error.WriteLine("usage: mono ReportingWebsite.exe <port> <username> <password> <folder>")
            Return 2
        End If
        Dim port As Integer
        If Not Integer.TryParse(args(0), port) OrElse port < 1 OrElse port > 65535 Then
            Console.Error.WriteLine("bad port: " & args(0))
            Return 2
        End If
        Dim user As String = args(1), pass As String = args(2), folder As String = args(3)
        Directory.CreateDirectory(folder)

        Dim listener As New HttpListener()
        listener.Prefixes.Add("http://127.0.0.1:" & port & "/")
        Try
            listener.Start()
        Catch ex As Exception
            Console.Error.WriteLine("cannot listen on http://127.0.0.1:" & port & "/: " & ex.Message)
            Return 1
        End Try
        AddHandler Console.CancelKeyPress, Sub(s, e)
                                               e.Cancel = True
                                               listener.Close()
                                           End Sub
        Console.WriteLine("listening on http://127.0.0.1:" & port & "/ saving to " & Path.GetFullPath(folder))
        Console.Out.Flush()

        Dim n As Integer = 0
        While True
            Dim ctx As HttpListenerContext
            Try
                ctx = listener.GetContext()
            Catch ex As Exception
                Exit While ' listener closed by Ctrl+C
            End Try
            n += 1
            Try
                Handle(ctx, n, user, pass, folder)
            Catch ex As Exception
                Console.WriteLine(Stamp() & " #" & n & " error " & ex.Message)
                Try : ctx.Response.Abort() : Catch : End Try
            End Try
            Console.Out.Flush()
        End While
        Console.WriteLine("stopped")
        Return 0
    End Function

    Private Sub Handle(ctx As HttpListenerContext, n As Integer, user As String, pass As String, folder As String)
        Dim req = ctx.Request
        Dim head As String = Stamp() & " #" & n & " " & req.HttpMethod & " " & req.Url.AbsolutePath

        Dim raw As Byte()
        Using ms As New MemoryStream()
            req.InputStream.CopyTo(ms)
            raw = ms.ToArray()
        End Using
        Dim body As String = Utf8.GetString(raw)

        Dim u As String = Between(body, "<Username>", "</Username>")
        Dim p As String = Between(body, "<Password>", "</Password>")
        If Not (Same(u, user) AndAlso Same(p, pass)) Then
            Console.WriteLine(head & " " & raw.Length & " bytes user=" & If(u, "(none)") & " -> 401 refused")
            Console.Out.Flush()
            Answer(ctx, 401, "Refused: bad username or password")
            Return
        End If

        Dim vendors, items, sales As Integer, how As String = "xml"
        Try
            Dim doc As New XmlDocument()
            doc.LoadXml(body)
            vendors = doc.SelectNodes("/XML/DataGroup").Count
            items = doc.SelectNodes("/XML/DataGroup/InventoryList/Item").Count
            sales = doc.SelectNodes("/XML/SalesList/Sale").Count
        Catch ex As XmlException
            how = "text (not well-formed: " & ex.Message & ")"
            vendors = Count(body, "<DataGroup>")
            items = Count(body, "<Item>")
            sales = Count(body, "<Sale>")
        End Try

        Dim name As String = DateTime.Now.ToString("yyyyMMdd-HHmmss-fff") & "-" & n.ToString("0000") & ".xml"
        File.WriteAllBytes(Path.Combine(folder, name), raw)

        Dim result As String = "OK vendors=" & vendors & " items=" & items & " sales=" & sales & " file=" & name
        Console.WriteLine(head & " " & raw.Length & " bytes user=" & u & " -> 200 " & result & " counted by " & how)
        Console.Out.Flush()
        Answer(ctx, 200, result)
    End Sub

    ' The program sends the credentials unescaped.
    Private Function Same(sent As String, expected As String) As Boolean
        Return sent IsNot Nothing AndAlso sent = expected
    End Function

    Private Function Between(s As String, a As String, b As String) As String
        Dim i As Integer = s.IndexOf(a, StringComparison.Ordinal)
        If i < 0 Then Return Nothing
        i += a.Length
        Dim j As Integer = s.IndexOf(b, i, StringComparison.Ordinal)
        If j < 0 Then Return Nothing
        Return s.Substring(i, j - i)
    End Function

    Private Function Count(s As String, tag As String) As Integer
        Dim c As Integer = 0, i As Integer = s.IndexOf(tag, StringComparison.Ordinal)
        While i >= 0
            c += 1
            i = s.IndexOf(tag, i + tag.Length, StringComparison.Ordinal)
        End While
        Return c
    End Function

    Private Sub Answer(ctx As HttpListenerContext, status As Integer, text As String)
        Dim bytes As Byte() = Utf8.GetBytes(text)
        ctx.Response.StatusCode = status
        ctx.Response.ContentType = "text/plain; charset=utf-8"
        ctx.Response.ContentLength64 = bytes.Length
        ctx.Response.OutputStream.Write(bytes, 0, bytes.Length)
        ctx.Response.Close()
    End Sub

    Private Function Stamp() As String
        Return DateTime.Now.ToString("yyyy-MM-dd HH:mm:ss")
    End Function
End Module
