''' <summary>
''' Network printer client of the IP print mode (frmPrintPreview.PrintTextPage): one TCP connection
''' per message. The text goes one byte per character (Latin-1), as the COM mode sends it.
''' </summary>
Public Class ClientClass
    Public Sub SendMessage(ByVal host As String, ByVal port As Integer, ByVal text As String)
        Using client As New System.Net.Sockets.TcpClient(host, port)
            Dim data As Byte() = System.Text.Encoding.GetEncoding(28591).GetBytes(text)
            client.GetStream().Write(data, 0, data.Length)
        End Using
    End Sub
End Class
