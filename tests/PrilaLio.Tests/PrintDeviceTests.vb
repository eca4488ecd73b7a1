Imports System.Data.SqlServerCe

''' <summary>Issue 4: the handheld's printers. A document printed through the print engine reaches the device.</summary>
Public Class PrintDeviceTests
    ''' <summary>Printer: in COM mode (the default) a document's lines reach the serial port, which the CommDev
    ''' stand-in writes to PRILA_DEVICE_OUT/&lt;port&gt;.txt.</summary>
    <Fact>
    Public Sub DocumentPrintedInComModeReachesThePortWithItsLines()
        Ui.Run(Sub()
                   Dim dir = StartProgram()
                   Dim ds As New DataSet("Report")
                   Dim d = ds.Tables.Add("Design")
                   For Each c In ("ReportHeader Detail ReportFooter GroupHeader GroupFooter ReportHeaderVisible ReportFooterVisible " &
                                  "GroupHeaderVisible GroupFooterVisible DetailVisible GroupFieldNo DetailCount PageFeed PageHeight PageWidth").Split(" "c)
                       d.Columns.Add(c)
                   Next
                   d.Rows.Add("IRSALIYE [F3     ]", "[F1 ] [F2       ]", "SON", "", "", "1", "1", "0", "0", "1", "0", "0", "0", "0", "40")
                   Dim t = ds.Tables.Add("Fields")
                   For Each c In "FieldName FieldNo Alingment OutputFormat FieldFunction".Split(" "c)
                       t.Columns.Add(c)
                   Next
                   t.Rows.Add("KOD", "1", "Left", "", "") : t.Rows.Add("ADI", "2", "Left", "", "") : t.Rows.Add("NO", "3", "Left", "", "")
                   ds.WriteXml(Path.Combine(dir, "IRS.xml"))
                   For Each s In {"CREATE TABLE tbSatir (KOD NVARCHAR(10), ADI NVARCHAR(30), NO NVARCHAR(10))",
                                  "INSERT INTO tbSatir VALUES ('S001', 'Elma', 'A-42')", "INSERT INTO tbSatir VALUES ('S002', 'Kiraz', 'A-42')"}
                       Using c As New SqlCeCommand With {.CommandText = s, .Connection = dbConnCE}
                           c.ExecuteNonQuery()
                       End Using
                   Next
                   Environment.SetEnvironmentVariable("PRILA_DEVICE_OUT", Path.Combine(dir, "device-out"))
                   Try
                       glb_PrnUse = "COM" : sPrinterPort = "COM3" : glb_PrinterBaudRate = 9600 : glb_nPrintCount = 1
                       Using c As New SqlCeCommand With {.CommandText = "SELECT KOD, ADI, NO FROM tbSatir ORDER BY KOD", .Connection = dbConnCE}, rd = c.ExecuteReader(), f As New frmPrintPreview
                           f.FormPrint("IRS", rd, True, False, False)
                       End Using
                   Finally
                       Environment.SetEnvironmentVariable("PRILA_DEVICE_OUT", Nothing)
                   End Try
                   Assert.Empty(Messages)
                   Dim printed = File.ReadAllText(Path.Combine(dir, "device-out", "COM3.txt"), Text.Encoding.GetEncoding(28591))
                   ' Each field fills its bracketed area ("[F2       ]" is 11 wide); the engine upper-cases the text.
                   Assert.StartsWith("IRSALIYE A-42     " & vbCrLf & "S001  ELMA       " & vbCrLf & "S002  KIRAZ      " & vbCrLf & "SON" & vbCrLf, printed)
               End Sub)
    End Sub
End Class
