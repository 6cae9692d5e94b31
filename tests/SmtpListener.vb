Imports System.Net
Imports System.Net.Sockets

''' <summary>
''' A one-message SMTP listener on this machine, on the port SmtpClient uses by default. It keeps
''' the recipients of the message it receives.
''' </summary>
Public NotInheritable Class SmtpListener
    Implements IDisposable

    Private ReadOnly mListener As New TcpListener(IPAddress.Loopback, 25)
    Public ReadOnly Recipients As New List(Of String)

    Public Sub New()
        mListener.Start()
    End Sub

    ''' <summary>
    ''' Waits up to pSeconds for one message; False when nothing connected in time.
    ''' </summary>
    Public Function Receive(ByVal pSeconds As Integer) As Boolean
        Dim deadline As Date = Date.Now.AddSeconds(pSeconds)
        Do Until mListener.Pending()
            If Date.Now > deadline Then Return False
            Threading.Thread.Sleep(50)
        Loop
        Using client As TcpClient = mListener.AcceptTcpClient(), stream As NetworkStream = client.GetStream()
            stream.ReadTimeout = pSeconds * 1000
            Dim reader As New StreamReader(stream)
            Dim writer As New StreamWriter(stream) With {.AutoFlush = True, .NewLine = vbCrLf}
            writer.WriteLine("220 localhost")
            Do
                Dim line As String = reader.ReadLine()
                If IsNothing(line) Then Return False
                Dim command As String = line.ToUpper
                If command.StartsWith("RCPT TO:") Then Recipients.Add(line.Substring(8).Trim(" "c, "<"c, ">"c))
                If command = "DATA" Then
                    writer.WriteLine("354 go on")
                    Do Until reader.ReadLine() = "."
                    Loop
                    writer.WriteLine("250 queued")
                ElseIf command = "QUIT" Then
                    writer.WriteLine("221 bye")
                    Return True
                Else
                    writer.WriteLine("250 ok")
                End If
            Loop
        End Using
    End Function

    Public Sub Dispose() Implements IDisposable.Dispose
        mListener.Stop()
    End Sub

End Class
