Imports System.Net
Imports System.Threading

''' <summary>
''' The tests' own update server on 127.0.0.1 port 80, where tests/run maps updates.example and
''' downloads.example: version.txt answers the given version, Sownloader.zip the given bytes. With
''' stall, the zip's first bytes come and the rest never does, so a download stays running.
''' </summary>
Public Class UpdateServer
    Implements IDisposable

    Private ReadOnly listener As New HttpListener
    Private ReadOnly stopped As New ManualResetEvent(False)

    Public Sub New(version As String, Optional zip As Byte() = Nothing, Optional stall As Boolean = False)
        listener.Prefixes.Add("http://updates.example/")
        listener.Prefixes.Add("http://downloads.example/")
        listener.Start()
        Dim thread As New Thread(Sub() Serve(Text.Encoding.ASCII.GetBytes(version), zip, stall)) With {.IsBackground = True}
        thread.Start()
    End Sub

    Private Sub Serve(version As Byte(), zip As Byte(), stall As Boolean)
        Try
            While True
                Dim context As HttpListenerContext = listener.GetContext()
                Dim body() As Byte = If(context.Request.Url.AbsolutePath = "/version.txt", version, zip)
                If stall AndAlso body Is zip Then
                    context.Response.ContentLength64 = 1000000
                    context.Response.OutputStream.Write(New Byte(999) {}, 0, 1000)
                    context.Response.OutputStream.Flush()
                    stopped.WaitOne()
                    Exit Sub
                End If
                context.Response.ContentLength64 = body.Length
                context.Response.OutputStream.Write(body, 0, body.Length)
                context.Response.Close()
            End While
        Catch ex As Exception
            ' The listener was stopped.
        End Try
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        stopped.Set()
        listener.Close()
    End Sub
End Class
