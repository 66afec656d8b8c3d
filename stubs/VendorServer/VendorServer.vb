' Stand-in for the vendor's licence and update server, on the loopback address given first on the
' command line. GET version?product=P&group=G answers the newest version from the table file given
' second (lines "product group version"); a POST to register refuses every registration.
Imports System.IO
Imports System.Net

Public Module VendorServer

    Public Sub Main(ByVal args() As String)
        Dim listener As New HttpListener
        listener.Prefixes.Add(args(0))
        listener.Start()
        Console.WriteLine("Listening on " & args(0))
        Serve(listener, args(1))
    End Sub

    ''' <summary>Answers requests until the listener is stopped.</summary>
    Public Sub Serve(ByVal listener As HttpListener, ByVal table As String)
        While listener.IsListening
            Dim context As HttpListenerContext
            Try
                context = listener.GetContext()
            Catch ex As HttpListenerException
                Return
            End Try
            Dim query = context.Request.QueryString
            Dim reply As String = "Registration refused: the key is not valid."
            If context.Request.Url.AbsolutePath.EndsWith("/version") Then
                reply = File.ReadLines(table).Select(Function(line) line.Split(" "c)).
                    Where(Function(fields) fields(0) = query("product") AndAlso fields(1) = query("group")).
                    Select(Function(fields) fields(2)).FirstOrDefault()
                If reply Is Nothing Then context.Response.StatusCode = 404
            End If
            Using writer As New StreamWriter(context.Response.OutputStream)
                writer.Write(reply)
            End Using
        End While
    End Sub

End Module
