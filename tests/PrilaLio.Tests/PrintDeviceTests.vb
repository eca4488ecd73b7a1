Imports System.Data.SqlServerCe

''' <summary>The handheld's printers: a document printed through the print engine reaches the device.</summary>
Public Class PrintDeviceTests
    ''' <summary>Printer: in COM mode (the default) a document's lines reach the serial port, which the CommDev
    ''' stand-in writes to PRILA_DEVICE_OUT/&lt;port&gt;.txt.</summary>
    <Fact>
    Public Sub DocumentPrintedInComModeReachesThePortWithItsLines()
        Ui.Run(Sub()
                   Dim dir = StartProgram()
                   Template("IRS", "IRSALIYE [F3     ]", "[F1 ] [F2       ]", "SON", "KOD|1|Left|", "ADI|2|Left|", "NO|3|Left|")
                   Dim printed = PrintedOnCom3(dir, "IRS", "SELECT KOD, ADI, NO FROM tbSatir ORDER BY KOD",
                                               "CREATE TABLE tbSatir (KOD NVARCHAR(10), ADI NVARCHAR(30), NO NVARCHAR(10))",
                                               "INSERT INTO tbSatir VALUES ('S001', 'Elma', 'A-42')", "INSERT INTO tbSatir VALUES ('S002', 'Kiraz', 'A-42')")
                   ' Each field fills its bracketed area ("[F2       ]" is 11 wide); the engine upper-cases the text.
                   Assert.StartsWith("IRSALIYE A-42     " & vbCrLf & "S001  ELMA       " & vbCrLf & "S002  KIRAZ      " & vbCrLf & "SON" & vbCrLf, printed)
               End Sub)
    End Sub

    ''' <summary>Printer: a design with group header and footer prints each group's header before its lines and its
    ''' footer, from the group's own last line, after them.</summary>
    <Fact>
    Public Sub DocumentPrintedWithGroupBandsPrintsEachGroupsHeaderAndFooter()
        Ui.Run(Sub()
                   Dim dir = StartProgram()
                   Dim ds As New DataSet
                   ds.ReadXml(New StringReader(TemplateXml("", "[F2 ]", "", "GRP|1|Left|", "KOD|2|Left|")))
                   With ds.Tables("Design").Rows(0)
                       .Item("GroupHeader") = "GRUP [F1]" : .Item("GroupFooter") = "SON [F1] [F2 ]" : .Item("GroupFieldNo") = "1"
                       .Item("GroupHeaderVisible") = "1" : .Item("GroupFooterVisible") = "1"
                   End With
                   File.WriteAllText(sProgramPath & "GRP.xml", ds.GetXml())
                   Dim printed = PrintedOnCom3(dir, "GRP", "SELECT GRP, KOD FROM tbGrup ORDER BY KOD",
                                               "CREATE TABLE tbGrup (GRP NVARCHAR(10), KOD NVARCHAR(10))", "INSERT INTO tbGrup VALUES ('A', 'S1')",
                                               "INSERT INTO tbGrup VALUES ('A', 'S2')", "INSERT INTO tbGrup VALUES ('B', 'S3')")
                   Assert.StartsWith("GRUP A   " & vbCrLf & "S1   " & vbCrLf & "S2   " & vbCrLf & "SON A    S2   " & vbCrLf &
                                     "GRUP B   " & vbCrLf & "S3   " & vbCrLf & "SON B    S3   " & vbCrLf, printed)
               End Sub)
    End Sub

    ''' <summary>Fills a table, prints the query's rows with the design through the print engine in COM mode (COM3)
    ''' and returns what the CommDev stand-in wrote; the engine shows no message.</summary>
    Private Function PrintedOnCom3(dir As String, design As String, query As String, ParamArray table As String()) As String
        For Each s In table
            Sql(s)
        Next
        Environment.SetEnvironmentVariable("PRILA_DEVICE_OUT", Path.Combine(dir, "device-out"))
        Try
            glb_PrnUse = "COM" : sPrinterPort = "COM3" : glb_PrinterBaudRate = 9600 : glb_nPrintCount = 1
            Using c As New SqlCeCommand With {.CommandText = query, .Connection = dbConnCE}, rd = c.ExecuteReader(), f As New frmPrintPreview
                f.FormPrint(design, rd, True, False, False)
            End Using
        Finally
            Environment.SetEnvironmentVariable("PRILA_DEVICE_OUT", Nothing)
        End Try
        Assert.Empty(Messages)
        Return File.ReadAllText(Path.Combine(dir, "device-out", "COM3.txt"), Text.Encoding.GetEncoding(28591))
    End Function
End Class
