Imports System.Net
Imports System.Net.Sockets
Imports System.Threading.Tasks

''' <summary>
''' Checks IP-mode printing through frmPrintPreview.FormPrintText against a TcpListener on the
''' loopback address. PrintText sets the shared printer globals and prints. One test reads what the
''' listener receives on a pool task. The other closes its listener before printing, so the connect
''' fails and an error message must be recorded.
''' </summary>
Public Class PrintIpTests
    Private Shared Sub PrintText(port As Integer, text As String)
        ' These globals are shared program state, so every call sets all four before printing, and
        ' the second address is cleared.
        glb_PrnUse = "IP" : glb_PrinterIP = "127.0.0.1" : glb_PrinterIPPortNo = port : glb_PrinterIP2 = ""
        Using f As New frmPrintPreview
            f.FormPrintText(text, False, False)
        End Using
    End Sub

    ''' <summary>Printer: in IP mode the printed text reaches the printer listening at the set address.</summary>
    <Fact>
    Public Sub TextPrintedInIpModeReachesTheListeningPrinter()
        ' Port 0 lets the system choose a free port; the chosen port is read back from
        ' LocalEndpoint.
        Dim listener As New TcpListener(IPAddress.Loopback, 0)
        listener.Start()
        Try
            Dim port = CType(listener.LocalEndpoint, IPEndPoint).Port
            Dim received = Task.Run(Function()
                                        ' ReadToEnd returns only after the printing side closes
                                        ' its connection, so the result is the whole text. Code
                                        ' page 28591 maps each byte to one character.
                                        Using c = listener.AcceptTcpClient(), r As New StreamReader(c.GetStream(), Text.Encoding.GetEncoding(28591))
                                            Return r.ReadToEnd()
                                        End Using
                                    End Function)
            Ui.Run(Sub()
                       PrintText(port, "IRSALIYE 42" & vbNewLine & "TOPLAM 1.234,50" & vbNewLine)
                       Assert.Empty(Messages)
                   End Sub)
            ' The ten-second bound makes a print that never connects fail the test instead of
            ' hanging it.
            Assert.True(received.Wait(10000))
            Assert.Equal("IRSALIYE 42" & vbNewLine & "TOPLAM 1.234,50" & vbNewLine, received.Result)
        Finally
            listener.Stop()
        End Try
    End Sub

    ''' <summary>Printer: with no printer at the address the print reports the failure instead of passing silently.</summary>
    <Fact>
    Public Sub PrintInIpModeWithoutAPrinterReportsTheFailure()
        Dim listener As New TcpListener(IPAddress.Loopback, 0)
        listener.Start()
        Dim port = CType(listener.LocalEndpoint, IPEndPoint).Port
        ' Stopping the listener leaves a port that nothing listens on, so the print's connection
        ' is refused.
        listener.Stop()
        Ui.Run(Sub()
                   PrintText(port, "IRSALIYE 42" & vbNewLine)
                   Assert.Contains(Messages, Function(m) m.StartsWith("(PrintTextPage) Hata"))
               End Sub)
    End Sub
End Class
