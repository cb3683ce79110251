' Stand-in for the analytics service's collection endpoint (Universal Analytics, Measurement
' Protocol v1), which can't be reached here. Listens at the address given as its argument (by
' default the program's shipped strUACollectURL), prints each hit it receives on one line with
' its fields, and answers 200.
Module Collector
    Sub Main(args() As String)
        Dim listener As New Net.HttpListener
        listener.Prefixes.Add(If(args.Length > 0, args(0), "http://127.0.0.1:8089/collect/"))
        listener.Start()
        Console.WriteLine("Collecting at " & listener.Prefixes.First())
        Do
            Dim context As Net.HttpListenerContext = listener.GetContext()
            Using reader As New IO.StreamReader(context.Request.InputStream)
                Dim fields = reader.ReadToEnd().Split("&"c).Select(Function(field) Uri.UnescapeDataString(field.Replace("+", " ")))
                Console.WriteLine(Now.ToString("HH:mm:ss") & " " & String.Join(" ", fields))
            End Using
            context.Response.StatusCode = 200
            context.Response.Close()
        Loop
    End Sub
End Module
