' Stand-in for the outside SMS gateway. It listens on the prefix given as first argument (default
' http://127.0.0.1:8091/), takes a POST with the form fields number and text, appends each message to the file
' given as second argument (default sms.log) and writes it to its console, and answers that it took it.
Imports System.IO
Imports System.Net
Imports System.Text

Module Program
    Sub Main(ByVal args As String())
        Dim prefix As String = If(args.Length > 0, args(0), "http://127.0.0.1:8091/")
        Dim logFile As String = If(args.Length > 1, args(1), "sms.log")
        Dim listener As New HttpListener()
        listener.Prefixes.Add(prefix)
        listener.Start()
        Console.WriteLine("SMS gateway stand-in on " & prefix & ", messages kept in " & logFile)
        While True
            Dim ctx As HttpListenerContext = listener.GetContext()
            Dim fields As New Dictionary(Of String, String)
            Using reader As New StreamReader(ctx.Request.InputStream)
                For Each pair As String In reader.ReadToEnd().Split("&"c)
                    Dim kv As String() = pair.Split(New Char() {"="c}, 2)
                    fields(WebUtility.UrlDecode(kv(0))) = If(kv.Length > 1, WebUtility.UrlDecode(kv(1)), "")
                Next
            End Using
            Dim number As String = If(fields.ContainsKey("number"), fields("number"), "")
            Dim text As String = If(fields.ContainsKey("text"), fields("text"), "")
            Dim line As String = Date.Now.ToString("yyyy-MM-dd HH:mm:ss") & vbTab & number & vbTab & text
            File.AppendAllText(logFile, line & Environment.NewLine)
            Console.WriteLine("SMS " & line)
            Dim answer As Byte() = Encoding.UTF8.GetBytes("OK message taken for " & number)
            ctx.Response.ContentType = "text/plain"
            ctx.Response.OutputStream.Write(answer, 0, answer.Length)
            ctx.Response.Close()
        End While
    End Sub
End Module
