' Turns database reader rows into plain printer text and sends it to a serial, network or handheld
' printer, or writes it to a file. FormPrint fills an XML report design through LoadForm and
' ReplaceFields, whose bands hold bracketed F-number slots, and splits long output into one tab
' page per printed page. The FormEtiketPrint overloads fill a text template with @...@
' placeholders, while FormPrintText and PrintTest take ready text. Each entry point first sets the
' shared printer state sHandle, nHandle and PrnUse, and the reader entry points also set the
' reader-type flags. The form then previews, or a direct print calls cmdPrint_Click at once. Every
' print path ends in PrintTextPage, which wraps the text with the design's start and end
' characters and repeats it for the chosen copy count.
Imports PrilaLio
Imports System.Data
Imports System.Data.SqlServerCe
Imports System.Data.SqlClient
Imports System.Runtime.InteropServices
Imports System.IO.Ports
Imports OpenNETCF
Imports System.Threading
Imports System
Imports System.IO
Imports System.Text

Namespace Global.ProBAR_DorveNia
Public Class frmPrintPreview
    Private sPrnDesignFileName, sPrnDesignName As String
    ''' <summary>
    ''' One serial port object per form, used by the COM2 and COM3 branches of PrintTextPage;
    ''' because it is a field, a port opened by one print carries over to the next print from the
    ''' same form.
    ''' </summary>
    Private sp As New System.IO.Ports.SerialPort
    ''' <summary>
    ''' Stays Cancel unless the file-output branch of PrintTextPage runs to its end and sets Ok;
    ''' cmdCancel_Click sets Cancel again.
    ''' </summary>
    Public Result As MsgBoxResult = MsgBoxResult.Cancel
    ''' <summary>
    ''' sXMLDesignName keeps the design name as the caller passed it, without sProgramPath; the file
    ''' branch of PrintTextPage uses it to name the output file.
    ''' </summary>
    Private sXMLDesignFileName, sXMLDesignName As String
#If Not PocketPC Then
    Private SQL As String
    Private rsSQL As SqlClient.SqlDataReader
#End If
    Private rs As SqlServerCe.SqlCeDataReader
    ''' <summary>
    ''' Set by the entry points from the type of the reader passed in, and read by LoadForm and
    ''' ReplaceFields to pick rs or rsSQL; nothing in this form sets them back to False, so they
    ''' hold for the form's lifetime.
    ''' </summary>
    Private bSqlClient As Boolean = False, bSqlServerCe As Boolean = False
    Private sCOM_Port As String
    Private bUCaseEng As Boolean
    Private bPageFeed As Boolean
    ''' <summary>
    ''' Lists of character codes from the design, separated by '|' or ','; PrintTextPage turns them
    ''' into characters sent before and after the text.
    ''' </summary>
    Private sInsertPageStartChr As String = "", sInsertPageEndChr As String = ""
    ''' <summary>
    ''' Page text boxes indexed from 1: LoadForm puts a placeholder at 0 and txtPrnData at 1, and
    ''' NewPage supplies each later page.
    ''' </summary>
    Private Sayfalar() As TextBox
    ''' <summary>
    ''' Printer address: a COM port name, given a trailing ':' in the COM modes, or an IP host;
    ''' nHandle below carries the matching baud rate or TCP port.
    ''' </summary>
    Private sHandle As String
    ''' <summary>
    ''' Selects the PrintTextPage branch: "IP", "COM", "COM2", "COM3", the handheld printer value,
    ''' or anything else for file output.
    ''' </summary>
    Private PrnUse As String = "COM"
    Private nHandle As Long = 9600

    ''' <summary>
    ''' Seconds FormPrint spends from its start through LoadForm: Ticks count 100 ns units, so
    ''' dividing by 10,000,000 gives seconds.
    ''' </summary>
    Public timeLoadForm As Double = 0

    ''' <summary>
    ''' Windows CE Sleep, used while polling the handheld printer for the end of a job.
    ''' </summary>
    Public Declare Sub Sleep Lib "Coredll.dll" Alias "Sleep" (ByVal dwMilliseconds As Long)
    ''' <summary>
    ''' Entry point for XML designs: it checks the reader type, resolves the printer address,
    ''' renders the design with LoadForm, then previews or prints. An unsupported reader object or
    ''' an empty address shows a message and returns before LoadForm runs. Any runtime error jumps
    ''' to L0 and shows its number and description.
    ''' </summary>
    Public Sub FormPrint(ByVal sXMLDesignFileName_ As String, ByVal rs_ As Object, Optional ByVal bUCaseEng_ As Boolean = True, Optional ByVal bPageFeed_ As Boolean = False, Optional ByVal bPreview As Boolean = True)
        On Error GoTo L0

        timeLoadForm = Now.Ticks / 10000000

        sXMLDesignFileName = sProgramPath & sXMLDesignFileName_
        sXMLDesignName = sXMLDesignFileName_
        If TypeOf rs_ Is SqlClient.SqlDataReader Then
#If Not PocketPC Then
            rsSQL = rs_
#End If
            bSqlClient = True
        End If
        If TypeOf rs_ Is SqlServerCe.SqlCeDataReader Then
            rs = rs_
            bSqlServerCe = True
        End If
        If bSqlClient = False And bSqlServerCe = False Then
            MsgBox("Invalid type of recordset!")
            Exit Sub
        End If

        ' In IP mode the combo is filled with the configured host,port pairs and the first host
        ' becomes sHandle; PrintTextPage later reads the combo, so a host chosen there in the
        ' preview wins over sHandle.
        If glb_PrnUse <> "IP" Then
            sHandle = sPrinterPort
        Else
            LoadComboPrinterIP()
            sHandle = glb_PrinterIP
            cboPrinterIP.Visible = True
        End If

        ' The COM modes show the port combo, preset to the configured port; the COM branches of
        ' PrintTextPage read the port name back from this combo.
        If glb_PrnUse = "COM" Or glb_PrnUse = "COM2" Or glb_PrnUse = "COM3" Then
            cboCOMPORT.Text = sPrinterPort
            cboCOMPORT.Visible = True
        End If

        If sHandle = "" Then
            MsgBox("COM Port or IP value is empty!", MsgBoxStyle.Information)
            Exit Sub
        End If

        If sHandle = "" Then
            MsgBox("COM Port or IP value is empty!", MsgBoxStyle.Information)
            Exit Sub
        End If

        ' Serial port names get a trailing colon, so "COM1" becomes "COM1:" and a name already
        ' ending in ':' is left alone. nHandle then carries the baud rate for the serial modes and
        ' the TCP port for every other mode.
        If glb_PrnUse = "COM" Or glb_PrnUse = "COM2" Or glb_PrnUse = "COM3" Then
            If Mid(sHandle, sHandle.Length, 1) <> ":" Then
                sHandle &= ":"
            End If
            nHandle = glb_PrinterBaudRate
        Else
            nHandle = glb_PrinterIPPortNo
        End If
        PrnUse = glb_PrnUse

        bUCaseEng = bUCaseEng_
        bPageFeed = bPageFeed_

        ' LoadForm fills txtPrnData, and possibly extra tab pages, from the reader; it must run
        ' after the reader flags are set, since it chooses rs or rsSQL by them.
        LoadForm()

        timeLoadForm = Now.Ticks / 10000000 - timeLoadForm

        NumericUpDown1.Value = glb_nPrintCount
        ' With bPreview False the dialog is skipped and printing starts at once, through the same
        ' handler the Print button uses.
        If bPreview Then
            ShowDialog()
        Else
            cmdPrint_Click(Nothing, Nothing)
        End If

        Exit Sub
L0:
        MsgBox("(FormPrint) Hata:" & Err.Number & "-" & Err.Description)
    End Sub
    ''' <summary>
    ''' Adds a "host,port" entry for the first and the second configured IP printer, skipping empty
    ''' hosts, and selects the first entry. PrintTextPage splits the selected text on the comma, so
    ''' the entry format must stay host,port.
    ''' </summary>
    Private Sub LoadComboPrinterIP()
        On Error GoTo L0

        If glb_PrinterIP <> "" Then
            cboPrinterIP.Items.Add(glb_PrinterIP & "," & glb_PrinterIPPortNo)
        End If
        If glb_PrinterIP2 <> "" Then
            cboPrinterIP.Items.Add(glb_PrinterIP2 & "," & glb_PrinterIPPortNo2)
        End If

        If cboPrinterIP.Items.Count > 0 Then
            cboPrinterIP.SelectedIndex = 0
        End If

        Exit Sub
L0:
        MsgBox("(LoadComboPrinterIP) Hata:" & Err.Number & "-" & Err.Description)
    End Sub
    Public Sub FormEtiketPrint(ByVal sPrnDesignFileName_ As String, ByVal rs_ As Object, ByVal bPreview As Boolean)


        sPrnDesignFileName = sPrnDesignFileName_
        sPrnDesignName = sPrnDesignFileName_
        If TypeOf rs_ Is SqlClient.SqlDataReader Then
#If Not PocketPC Then
            rsSQL = rs_
#End If
            bSqlClient = True
        End If
        If TypeOf rs_ Is SqlServerCe.SqlCeDataReader Then
            rs = rs_
            bSqlServerCe = True
        End If
        If bSqlClient = False And bSqlServerCe = False Then
            MsgBox("Invalid type of recordset!", MsgBoxStyle.Information)
            Exit Sub
        End If

        If glb_PrnUse <> "IP" Then
            sHandle = sPrinterPort
        Else
            LoadComboPrinterIP()
            sHandle = glb_PrinterIP
            cboPrinterIP.Visible = True
        End If

        ' Only plain COM mode reloads the port and appends ':' here; COM2 and COM3 keep sHandle as
        ' set above and only take the baud rate.
        If glb_PrnUse = "COM" Then
            sHandle = sPrinterPort
            If Mid(sHandle, sHandle.Length, 1) <> ":" Then
                sHandle &= ":"
            End If
            nHandle = glb_PrinterBaudRate
        ElseIf glb_PrnUse = "COM2" Or glb_PrnUse = "COM3" Then
            nHandle = glb_PrinterBaudRate
        Else
            nHandle = glb_PrinterIPPortNo
        End If
        PrnUse = glb_PrnUse

        ' ".prn" is appended only when ".PRN" appears nowhere in the upper-cased name; a missing
        ' file shows a message and returns without printing.
        If InStr(UCase(sPrnDesignFileName), ".PRN") <= 0 Then
            sPrnDesignFileName &= ".prn"
        End If
        If Not File.Exists(sPrnDesignFileName) Then
            MsgBox("Yazdırma şablonu bulunamadı!", MsgBoxStyle.Information)
            Exit Sub
        End If

        Dim rd As StreamReader = File.OpenText(sPrnDesignFileName)
        Dim s, sCaption As String

        s = rd.ReadToEnd
        sCaption = s
        rd.Close()

        Dim nCount, nCount_ As Integer
        Dim sVariable As String
        Dim nColNo As Integer

        ' The reader is used through IDataReader, so both reader types share the filling loop
        ' below.
        Dim dr As IDataReader = CType(rs_, IDataReader)
        nCount = 1
        ' Row k of each block fills every @Column k@ slot. With 23 rows, rows 1 to 20 fill the
        ' first copy of the template; row 21 resets nCount to 1 and appends a second copy, whose
        ' slots 1 to 3 then take rows 21 to 23. The first copy's slots are already replaced, so
        ' Replace only hits the new copy.
        Do While dr.Read
            If nCount > 20 Then
                nCount = 1
                sCaption &= s
            End If
            For nColNo = 0 To dr.FieldCount - 1
                sVariable = "@" & dr.GetName(nColNo) & nCount & "@"
                ' Replace swaps every occurrence, so a slot written twice in the template gets the
                ' same value in both places.
                sCaption = Replace(sCaption, sVariable, dr.Item(dr.GetName(nColNo)))
            Next
            nCount += 1
        Loop

        ' Slots left without a row are blanked with "-". After 23 rows nCount is 4, so slots 4 to
        ' 20 of the last copy get "-". With no rows every slot of the single copy does. After
        ' exactly 20 rows nCount is 21 and nothing is blanked.
        For nCount_ = nCount To 20
            For nColNo = 0 To dr.FieldCount - 1
                sVariable = "@" & dr.GetName(nColNo) & nCount_ & "@"
                sCaption = Replace(sCaption, sVariable, "-")
            Next
        Next

        dr.Close()

        txtPrnData.Text = TurkishToEnglish(sCaption)

        If bPreview Then
            ShowDialog()
        Else
            cmdPrint_Click(Nothing, Nothing)
        End If
    End Sub
    Public Sub FormEtiketPrint(ByVal sPrnDesignFileName_ As String, ByVal rs_ As Object, ByVal bPreview As Boolean, ByVal bKoliEtiketi As Boolean)


        sPrnDesignFileName = sProgramPath & sPrnDesignFileName_
        sPrnDesignName = sPrnDesignFileName_
        If TypeOf rs_ Is SqlClient.SqlDataReader Then
#If Not PocketPC Then
            rsSQL = rs_
#End If
            bSqlClient = True
        End If
        If TypeOf rs_ Is SqlServerCe.SqlCeDataReader Then
            rs = rs_
            bSqlServerCe = True
        End If
        If bSqlClient = False And bSqlServerCe = False Then
            MsgBox("Invalid type of recordset!", MsgBoxStyle.Information)
            Exit Sub
        End If

        If glb_PrnUse <> "IP" Then
            sHandle = sPrinterPort
            cboCOMPORT.Text = sPrinterPort
        Else
            LoadComboPrinterIP()
            sHandle = glb_PrinterIP
            cboPrinterIP.Visible = True
        End If

        ' An empty configured port or host stops here with a message, before the template file is
        ' touched.
        If sHandle = "" Then
            MsgBox("COM Port or IP value is empty!", MsgBoxStyle.Information)
            Exit Sub
        End If

        ' Every serial mode appends the colon here, COM2 and COM3 included, and keeps the baud
        ' rate in nHandle.
        If glb_PrnUse = "COM" Then
            If Mid(sHandle, sHandle.Length, 1) <> ":" Then
                sHandle &= ":"
            End If
            nHandle = glb_PrinterBaudRate
        ElseIf glb_PrnUse = "COM2" Or glb_PrnUse = "COM3" Then
            If Mid(sHandle, sHandle.Length, 1) <> ":" Then
                sHandle &= ":"
            End If
            nHandle = glb_PrinterBaudRate
        Else
            nHandle = glb_PrinterIPPortNo
        End If
        PrnUse = glb_PrnUse

        If InStr(UCase(sPrnDesignFileName), ".PRN") <= 0 Then
            sPrnDesignFileName &= ".PRN"
        End If
        If Not File.Exists(sPrnDesignFileName) Then
            MsgBox("Yazdırma şablonu bulunamadı!", MsgBoxStyle.Information)
            Exit Sub
        End If

        Dim rd As StreamReader = File.OpenText(sPrnDesignFileName)
        Dim s, sCaption As String

        s = rd.ReadToEnd
        sCaption = s
        rd.Close()

        Dim nCount, nCount_ As Integer
        Dim sVariable As String
        Dim nColNo As Integer

        Dim dr As IDataReader = CType(rs_, IDataReader)
        If bKoliEtiketi Then
            nCount = 1
            Do While dr.Read
                If nCount > 20 Then
                    nCount = 1
                    sCaption &= s
                End If
                For nColNo = 0 To dr.FieldCount - 1
                    sVariable = "@" & dr.GetName(nColNo) & nCount & "@"
                    sCaption = Replace(sCaption, sVariable, dr.Item(dr.GetName(nColNo)))
                Next
                nCount += 1
            Loop

            For nCount_ = nCount To 20
                For nColNo = 0 To dr.FieldCount - 1
                    sVariable = "@" & dr.GetName(nColNo) & nCount_ & "@"
                    sCaption = Replace(sCaption, sVariable, "-")
                Next
            Next

            dr.Close()
        Else
            ' ReplacePrnVariables reads the row the reader is positioned on and does not call Read
            ' itself.
            sCaption = ReplacePrnVariables(sCaption, dr)
        End If

        txtPrnData.Text = ENG(sCaption)

        If bPreview Then
            ShowDialog()
        Else
            cmdPrint_Click(Nothing, Nothing)
        End If
    End Sub
    Function ReplacePrnVariables(ByVal sOriginalText As String, ByVal rs As IDataReader) As String
        Dim n, h As Integer
        Dim var() As Object
        Dim A As New ArrayList
        Dim oPrnData As clsPrnData
        Dim Value, sFieldName As String
        Dim sText As String = sOriginalText

        ' Scanning example: for "X@NAME,1,5@Y", sText becomes "NAME,1,5@Y" and the split gives
        ' NAME, 1 and 5. Prefixing "@@" lets the Replace drop exactly the consumed placeholder,
        ' leaving "Y". With no '@' left, the loop ends.
        Do While InStr(sText, "@") > 0
            sText = Mid(sText, InStr(sText, "@") + 1, Len(sText))

            oPrnData = New clsPrnData
            ' Split is capped at three parts, so a further comma stays inside var(2); fewer than
            ' three parts leaves var(1) or var(2) out of range, which raises an error to the
            ' caller.
            var = Split(Mid(sText, 1, InStr(sText, "@") - 1), ",", 3)
            oPrnData.sName = var(0)
            oPrnData.nStartCharacter = var(1)
            oPrnData.nLength = var(2)
            oPrnData.sVariable = "@" & oPrnData.sName & "," & oPrnData.nStartCharacter & "," & oPrnData.nLength & "@"
            sText = "@@" & sText
            Value = sText
            sText = Replace(Value, "@@" & oPrnData.sName & "," & oPrnData.nStartCharacter & "," & oPrnData.nLength & "@", "")
            A.Add(oPrnData)
        Loop
        For n = 0 To A.Count - 1
            oPrnData = A(n)
            For h = 0 To rs.FieldCount - 1
                sFieldName = rs.GetName(h)
                If sFieldName = oPrnData.sName Then
                    ' Mid with start 1 and length 5 turns "PRODUCT" into "PRODU", and a value
                    ' shorter than start gives an empty string. Replace swaps every copy at once,
                    ' so a placeholder listed twice in A finds nothing left the second time.
                    sOriginalText = Replace(sOriginalText, oPrnData.sVariable, Mid(rs.Item(rs.GetName(h)), oPrnData.nStartCharacter, oPrnData.nLength))
                    Exit For
                End If
            Next
        Next

        Return sOriginalText
    End Function
    ''' <summary>
    ''' Maps the twelve listed Turkish letters to ASCII look-alikes one character at a time and
    ''' keeps every other character, so "Şişe" becomes "Sise". The result builds up in the
    ''' function's implicit return variable, so empty input returns Nothing rather than an empty
    ''' string.
    ''' </summary>
    Function ENG(ByVal text As String) As String

        Dim max, i As Integer
        Dim s As String
        max = Len(text)
        For i = 1 To max
            Select Case (Mid(text, i, 1))
                Case ("ş")
                    s = "s"
                Case ("ç")
                    s = "c"
                Case ("ö")
                    s = "o"
                Case ("ı")
                    s = "i"
                Case ("ğ")
                    s = "g"
                Case ("ü")
                    s = "u"
                Case ("Ş")
                    s = "S"
                Case ("Ç")
                    s = "C"
                Case ("Ö")
                    s = "O"
                Case ("İ")
                    s = "I"
                Case ("Ğ")
                    s = "G"
                Case ("Ü")
                    s = "U"
                Case Else
                    s = Mid(text, i, 1)
            End Select
            ENG = ENG & s
        Next

    End Function
    ''' <summary>
    ''' Prints text supplied by the caller as it stands. Only the printer address is resolved: no
    ''' design is read and no conversion is applied. bPageFeed is always cleared, so no page-feed
    ''' byte follows. Errors report under the FormPrint label.
    ''' </summary>
    Public Sub FormPrintText(ByVal sText As String, Optional ByVal bUCaseEng_ As Boolean = True, Optional ByVal bPreview As Boolean = True)
        On Error GoTo L0

        If glb_PrnUse <> "IP" Then
            sHandle = sPrinterPort
        Else
            LoadComboPrinterIP()
            sHandle = glb_PrinterIP
            cboPrinterIP.Visible = True
        End If

        If sHandle = "" Then
            MsgBox("COM Port or IP value is empty!", MsgBoxStyle.Information)
            Exit Sub
        End If

        If sHandle = "" Then
            MsgBox("COM Port or IP value is empty!")
            Exit Sub
        End If

        If glb_PrnUse = "COM" Or glb_PrnUse = "COM2" Or glb_PrnUse = "COM3" Then
            If Mid(sHandle, sHandle.Length, 1) <> ":" Then
                sHandle &= ":"
            End If
            nHandle = glb_PrinterBaudRate
        Else
            nHandle = glb_PrinterIPPortNo
        End If
        PrnUse = glb_PrnUse

        bUCaseEng = bUCaseEng_
        bPageFeed = False

        txtPrnData.Text = sText

        If bPreview Then
            ShowDialog()
        Else
            cmdPrint_Click(Nothing, Nothing)
        End If

        Exit Sub
L0:
        MsgBox("(FormPrint) Hata:" & Err.Number & "-" & Err.Description)
    End Sub

    ''' <summary>
    ''' Renders the XML design into printable text. It reads the Design table for bands, visibility
    ''' flags and page size, and the Fields table for field metadata. It then walks every reader row
    ''' to build the detail text with group headers and footers. Finally it either lays the lines
    ''' out on fixed-height pages, one text box per page, or puts everything into txtPrnData. A
    ''' runtime error shows a message and leaves whatever text was built so far.
    ''' </summary>
    Private Sub LoadForm()
        On Error GoTo L0

        Dim ds As New DataSet
        Dim Fields() As clsField
        Dim bGroupHeader As Boolean, bGroupFooter As Boolean, bDetail As Boolean
        Dim bReportHeader As Boolean, bReportFooter As Boolean
        Dim bPageHeader As Boolean, bPageFooter As Boolean
        Dim n As Long, i, x As Integer
        Dim sVer As String
        Dim sGroupHeader, sGroupFooter, sDetail, sReportHeader, sReportFooter As String
        Dim sPageHeader, sPageFooter, sGroupHeaderLast, sGroupFooterLast As String
        Dim sDetailText, sGroupFooterText As String
        Dim sTmp, sTmp1 As String
        Dim lGroupField, lDetailCount As Long, sFld As String
        Dim nFirstLineCount As Long, nLastLineCount As Long, nPrinterLineCount As Long
        Dim nPageWidth As Long, nPageHeight As Long
        Dim lPageLineCount As Long, lIslenebilirSatirCount As Long
        Dim nPageNo As Long
        Dim sFieldData() As String
        Dim nControlNo As Integer
        Dim bVersion21 As Boolean = False
        Dim sPrevGroupBy As Object

        ' Sayfalar(0) is a placeholder so that page x lives in Sayfalar(x); it is never put on a
        ' tab, so cmdPrint_Click never prints it.
        ReDim Sayfalar(0)
        ReDim Preserve Sayfalar(1)
        Sayfalar(0) = New TextBox
        Sayfalar(1) = txtPrnData

        ' ".xml", the extension the template download writes, is added only when ".XML" appears
        ' nowhere in the upper-cased name.
        If InStr(UCase(sXMLDesignFileName), ".XML") <= 0 Then
            sXMLDesignFileName &= ".xml"
        End If

        txtPrnData.Text = ""

        If Not File.Exists(sXMLDesignFileName) Then
            MsgBox("Yazdırma şablonu bulunamadı!")
            Exit Sub
        End If
        ds.ReadXml(sXMLDesignFileName)

        'Read DataSet

        For i = 0 To ds.Tables("Design").Columns.Count - 1
            ' A PageHeader column marks the newer design layout. Only then are the page bands,
            ' their visibility and the insert characters read, because reading a column the table
            ' lacks raises an error.
            If ds.Tables("Design").Columns(i).ToString = "PageHeader" Then
                bVersion21 = True
                Exit For
            End If

        Next

        ' Every Design row is read into the same variables, so with several rows the last one
        ' wins.
        For i = 0 To ds.Tables("Design").Rows.Count - 1
            sReportHeader = ds.Tables("Design").Rows(i)("ReportHeader")
            sDetail = ds.Tables("Design").Rows(i)("Detail")
            sReportFooter = ds.Tables("Design").Rows(i)("ReportFooter")
            sGroupHeader = ds.Tables("Design").Rows(i)("GroupHeader")
            sGroupFooter = ds.Tables("Design").Rows(i)("GroupFooter")
            If bVersion21 Then
                sPageHeader = ds.Tables("Design").Rows(i)("PageHeader")
            End If
            If bVersion21 Then
                sPageFooter = ds.Tables("Design").Rows(i)("PageFooter")
            End If

            sVer = ds.Tables("Design").Rows(i)("ReportHeaderVisible")
            If sVer = "1" Then
                bReportHeader = True
            Else
                bReportHeader = False
            End If

            sVer = ds.Tables("Design").Rows(i)("ReportFooterVisible")
            If sVer = "1" Then
                bReportFooter = True
            Else
                bReportFooter = False
            End If

            ' Without the newer columns sVer is not reassigned, so page header and page footer
            ' visibility take the ReportFooterVisible value read just before.
            If bVersion21 Then
                sVer = ds.Tables("Design").Rows(i)("PageHeaderVisible")
            End If
            If sVer = "1" Then
                bPageHeader = True
            Else
                bPageHeader = False
            End If

            If bVersion21 Then
                sVer = ds.Tables("Design").Rows(i)("PageFooterVisible")
            End If
            If sVer = "1" Then
                bPageFooter = True
            Else
                bPageFooter = False
            End If

            sVer = ds.Tables("Design").Rows(i)("GroupHeaderVisible")
            If sVer = "1" Then
                bGroupHeader = True
            Else
                bGroupHeader = False
            End If
            sVer = ds.Tables("Design").Rows(i)("GroupFooterVisible")
            If sVer = "1" Then
                bGroupFooter = True
            Else
                bGroupFooter = False
            End If
            sVer = ds.Tables("Design").Rows(i)("DetailVisible")
            If sVer = "1" Then
                bDetail = True
            Else
                bDetail = False
            End If
            sVer = ds.Tables("Design").Rows(i)("GroupFieldNo")
            If IsNumeric(sVer) Then
                lGroupField = CLng(sVer)
            Else
                lGroupField = 0
            End If
            sVer = ds.Tables("Design").Rows(i)("DetailCount")
            If IsNumeric(sVer) Then
                lDetailCount = CLng(sVer)
            Else
                lDetailCount = 0
            End If
            ' A PageFeed of 1 turns page feed on; any other value leaves the caller's bPageFeed as
            ' it was rather than clearing it.
            sVer = ds.Tables("Design").Rows(i)("PageFeed")
            If IsNumeric(sVer) Then
                If sVer = "1" Then
                    bPageFeed = True
                End If
            End If

            If bVersion21 Then
                sInsertPageStartChr = ds.Tables("Design").Rows(i)("InsertPageStartChr")
            End If
            If bVersion21 Then
                sInsertPageEndChr = ds.Tables("Design").Rows(i)("InsertPageEndChr")
            End If

            ' A PageHeight above 0 enables paging further down; a non-numeric value counts as 0.
            sVer = ds.Tables("Design").Rows(i)("PageHeight")
            If IsNumeric(sVer) Then
                nPageHeight = CLng(sVer)
            Else
                nPageHeight = 0
            End If

            sVer = ds.Tables("Design").Rows(i)("PageWidth")
            If IsNumeric(sVer) Then
                nPageWidth = CLng(sVer)
            Else
                nPageWidth = 0
            End If


        Next
        Dim oField As clsField

        ' Fields(0) is an empty placeholder, so the list is 1-based, matching the 1-to-UBound
        ' loops here and in ReplaceFields.
        ReDim Fields(0)
        Fields(0) = New clsField
        For i = 0 To ds.Tables("Fields").Rows.Count - 1
            ReDim Preserve Fields(UBound(Fields) + 1)
            Fields(UBound(Fields)) = New clsField
            oField = Fields(UBound(Fields))
            oField.FieldName = ds.Tables("Fields").Rows(i)("FieldName")
            sVer = ds.Tables("Fields").Rows(i)("FieldNo")
            If IsNumeric(sVer) Then
                oField.FieldNo = CLng(sVer)
            End If
            oField.Alingment = ds.Tables("Fields").Rows(i)("Alingment")

            oField.OutputFormat = ds.Tables("Fields").Rows(i)("OutputFormat")

            oField.FieldFunction = ds.Tables("Fields").Rows(i)("FieldFunction")

            oField = Nothing
        Next


        ' GroupFieldNo picks the column that drives group breaks by its FieldNo. If several fields
        ' share that number, the last one's name is kept. No match leaves sFld empty, so no group
        ' header or footer breaks are emitted.
        If lGroupField > 0 Then
            For i = 1 To UBound(Fields)
                If Fields(i).FieldNo = lGroupField Then
                    sFld = Fields(i).FieldName

                End If
            Next

        End If

        Dim nDetailLineCount As Long

        Dim bNewGroup As Boolean = False

        If bSqlClient Then
            n = 0
            sDetailText = ""
            nDetailLineCount = 0
            Do While rsSQL.Read
                n += 1
                nDetailLineCount += 1
                ' The report and page bands are filled once, from the first row; with no rows at
                ' all they keep their bracketed slots.
                If n = 1 Then
                    If bReportHeader = True Then
                        sReportHeader = ReplaceFields(sReportHeader, rsSQL, Fields)
                    End If
                    If bReportFooter = True Then
                        sReportFooter = ReplaceFields(sReportFooter, rsSQL, Fields)
                    End If
                    If bPageHeader = True Then
                        sPageHeader = ReplaceFields(sPageHeader, rsSQL, Fields)
                    End If
                    If bPageFooter = True Then
                        sPageFooter = ReplaceFields(sPageFooter, rsSQL, Fields)
                    End If
                End If
                ' Group trace for the group values A, A, B. Row 1 emits the A header and its
                ' detail, and row 2 only its detail. Row 3 sees B differ, so it first emits the
                ' footer text computed on row 2, then the B header and detail. After the loop, the
                ' footer built from row 3 closes group B. Footer fields therefore show each
                ' group's last row.
                If n > 1 And bGroupFooter Then
                    If sFld <> "" Then
                        If sPrevGroupBy <> rsSQL(sFld) Then
                            sDetailText &= sGroupFooterText & vbNewLine
                            sGroupFooterLast = sGroupFooterText
                            ' With no group header the footer path itself advances sPrevGroupBy,
                            ' since the header block that normally does it is skipped.
                            If Not bGroupHeader Then sPrevGroupBy = rsSQL(sFld)
                            bNewGroup = True
                        End If
                    End If
                End If
                bNewGroup = False
                If bGroupHeader = True Then
                    sTmp = ReplaceFields(sGroupHeader, rsSQL, Fields)
                    If sFld <> "" Then
                        If sPrevGroupBy <> rsSQL(sFld) Then
                            sDetailText &= sTmp & vbNewLine
                            sGroupHeaderLast = sTmp
                            sPrevGroupBy = rsSQL(sFld)
                            bNewGroup = True
                        End If
                    End If
                End If
                If bDetail = True Then
                    sDetailText &= ReplaceFields(sDetail, rsSQL, Fields) & vbNewLine
                End If
                If bGroupFooter = True Then
                    sGroupFooterText = ReplaceFields(sGroupFooter, rsSQL, Fields)
                End If
            Loop
            ' The closing group footer is appended after the loop whenever the footer is visible,
            ' even when the reader returned no rows.
            If bGroupFooter = True Then
                sDetailText &= sGroupFooterText & vbNewLine
            End If
        End If

        ' The SQL CE branch repeats the SqlClient logic step for step, so a change to the grouping
        ' must be made in both.
        If bSqlServerCe Then
            n = 0
            sDetailText = ""
            nDetailLineCount = 0
            Do While rs.Read
                n += 1
                nDetailLineCount += 1
                If n = 1 Then
                    If bReportHeader = True Then
                        sReportHeader = ReplaceFields(sReportHeader, rs, Fields)
                    End If
                    If bReportFooter = True Then
                        sReportFooter = ReplaceFields(sReportFooter, rs, Fields)
                    End If
                    If bPageHeader = True Then
                        sPageHeader = ReplaceFields(sPageHeader, rs, Fields)
                    End If
                    If bPageFooter = True Then
                        sPageFooter = ReplaceFields(sPageFooter, rs, Fields)
                    End If
                End If
                If n > 1 And bGroupFooter Then
                    If sFld <> "" Then
                        If sPrevGroupBy <> rs(sFld) Then
                            sDetailText &= sGroupFooterText & vbNewLine
                            sGroupFooterLast = sGroupFooterText
                            If Not bGroupHeader Then sPrevGroupBy = rs(sFld)
                            bNewGroup = True
                        End If
                    End If
                End If

                bNewGroup = False
                If bGroupHeader = True Then
                    sTmp = ReplaceFields(sGroupHeader, rs, Fields)

                    If sFld <> "" Then

                        If sPrevGroupBy <> rs(sFld) Then
                            sDetailText &= sTmp & vbNewLine
                            sGroupHeaderLast = sTmp
                            sPrevGroupBy = rs(sFld)
                            bNewGroup = True
                        End If
                    End If
                End If
                If bDetail = True Then
                    sDetailText &= ReplaceFields(sDetail, rs, Fields) & vbNewLine
                End If
                If bGroupFooter = True Then
                    sGroupFooterText = ReplaceFields(sGroupFooter, rs, Fields)

                End If
            Loop
            If bGroupFooter = True Then
                sDetailText &= sGroupFooterText & vbNewLine

            End If
        End If

        'Detail kadar dolmadıysa boş satır ekle
        If nDetailLineCount < lDetailCount And lDetailCount > 0 Then
            ' nDetailLineCount counts reader rows, not text lines, so with a DetailCount of 10 and
            ' 7 rows three blank lines are added, even if each detail band spans several lines.
            For x = 1 To lDetailCount - nDetailLineCount
                sDetailText &= vbNewLine
            Next

        End If
        'Otomatik sayfaya bölecek.
        Dim s As String

        ' Paging happens only when the design sets a positive PageHeight; otherwise the final Else
        ' builds one unpaged text.
        If nPageHeight > 0 Then
            'nPageHeight büyük 0 ise otomatik sayfaya böler

            ReDim sFieldData(0)
            s = ""
            If sReportHeader <> "" Then
                s &= sReportHeader & vbNewLine
            End If
            If sPageHeader <> "" Then
                s &= sPageHeader & vbNewLine
            End If
            s &= sDetailText
            i = 1
            ' The text is split on CRLF into sFieldData(1) onward. The next start is InStr + 1,
            ' which lands on the LF half of the CRLF, and the vbLf removal strips it. Searching in
            ' s plus a CRLF makes the last line count even without a trailing break.
            Do While InStr(i, s & vbNewLine, vbNewLine) > 0
                sTmp = Mid(s, i, InStr(i, s & vbNewLine, vbNewLine) - i)
                sTmp = Replace(sTmp, vbLf, "")
                sTmp = Replace(sTmp, vbCr, "")
                sTmp = Replace(sTmp, vbTab, "")
                sTmp = Replace(sTmp, Chr(3), "")
                If nPageWidth > 0 Then
                    ReDim Preserve sFieldData(UBound(sFieldData) + 1)
                    sFieldData(UBound(sFieldData)) = sTmp
                Else
                    ReDim Preserve sFieldData(UBound(sFieldData) + 1)
                    sFieldData(UBound(sFieldData)) = sTmp
                End If
                i = InStr(i, s & vbNewLine, vbNewLine) + 1
            Loop
            ' Detail text ends with a CRLF, so the split produces a trailing empty line, which is
            ' dropped here whenever there is detail text.
            If sDetailText <> "" Then
                ReDim Preserve sFieldData(UBound(sFieldData) - 1)
            End If
            ' Each band's line count is its CRLF count plus 1, so "A" & vbNewLine & "B" counts 2.
            ' nLastLineCount holds the page footer lines, nFirstLineCount the report footer lines,
            ' nPrinterLineCount the page header lines and lPageLineCount the report header lines.
            If sPageFooter = "" Then
                nLastLineCount = 0
            Else
                nLastLineCount = StrCount(sPageFooter, vbNewLine) + 1
            End If
            If sReportFooter = "" Then
                nFirstLineCount = 0
            Else
                nFirstLineCount = StrCount(sReportFooter, vbNewLine) + 1
            End If
            If sPageHeader = "" Then
                nPrinterLineCount = 0
            Else
                nPrinterLineCount = StrCount(sPageHeader, vbNewLine) + 1
            End If
            If sReportHeader = "" Then
                lPageLineCount = 0
            Else
                lPageLineCount = StrCount(sReportHeader, vbNewLine) + 1
            End If

            ' Pages are laid out only when the body plus both footers exceed one page; otherwise
            ' the unpaged branch further down runs, even though PageHeight is set.
            If UBound(sFieldData) + nLastLineCount + nFirstLineCount > nPageHeight Then
                ' Body rows left on a page after the page header and page footer. Zero or less
                ' means no lines fit, so it stops with a message and leaves txtPrnData empty.
                lIslenebilirSatirCount = nPageHeight - nPrinterLineCount - nLastLineCount
                If lIslenebilirSatirCount <= 0 Then
                    MsgBox("Tasarım hatalı! Satırlar için yer kalmamış. PageHeader ,PageFooter ve PageHeight i kontrol ediniz!")
                    Exit Sub
                End If

                i = 1
                nPageNo = 1
                Do While i <= UBound(sFieldData)
                    ' A page break falls where the current line plus the footer lines fill the
                    ' page. With PageHeight 10 and a 2-line page footer, at i = 8 the test (8 + 2)
                    ' Mod 10 = 0 holds. The footer is inserted as entries 9 and 10, pushing the
                    ' old entry 9 down, and if lines remain the page header follows from 11.
                    If (i + nLastLineCount) Mod nPageHeight = 0 Then
                        If sPageFooter <> "" Then
                            x = 1
                            If InStr(x, sPageFooter, vbNewLine) > 0 Then
                                Do While InStr(x, sPageFooter & vbNewLine, vbNewLine) > 0
                                    sTmp1 = Mid(sPageFooter, x, InStr(x, sPageFooter & vbNewLine, vbNewLine) - x)
                                    i += 1
                                    sFieldData = ArayaEkle(sFieldData, i, sTmp1)

                                    x = InStr(x, sPageFooter & vbNewLine, vbNewLine) + 1
                                Loop
                            Else
                                i += 1
                                sFieldData = ArayaEkle(sFieldData, i, sPageFooter)
                            End If
                        End If
                        ' The page header is inserted only if body lines remain after the footer,
                        ' so no empty page is started at the end.
                        If i <= UBound(sFieldData) Then

                            nPageNo += 1
                            If sPageHeader <> "" Then
                                x = 1
                                If InStr(x, sPageHeader, vbNewLine) > 0 Then
                                    Do While InStr(x, sPageHeader & vbNewLine, vbNewLine) > 0
                                        sTmp1 = Mid(sPageHeader, x, InStr(x, sPageHeader & vbNewLine, vbNewLine) - x)
                                        i += 1
                                        sFieldData = ArayaEkle(sFieldData, i, sTmp1)

                                        x = InStr(x, sPageHeader & vbNewLine, vbNewLine) + 1
                                    Loop
                                Else
                                    i += 1
                                    sFieldData = ArayaEkle(sFieldData, i, sPageHeader)

                                End If
                            End If
                        End If
                    End If
                    i += 1
                Loop
                ' The loop leaves i one past the last entry; stepping back makes each later "i +=
                ' 1" then insert append at the end.
                i -= 1

                ' If the last page still has room for the report footer plus the page footer, the
                ' report footer is appended there. For example, with PageHeight 10 and 23 entries,
                ' 3 lines are used on page 3, and 7 free lines fit a 2-line report footer and a
                ' 2-line page footer.
                If nPageHeight - (UBound(sFieldData) Mod nPageHeight) >= nFirstLineCount + nLastLineCount Then
                    If sReportFooter <> "" Then
                        x = 1
                        If InStr(x, sReportFooter, vbNewLine) > 0 Then
                            Do While InStr(x, sReportFooter & vbNewLine, vbNewLine) > 0
                                sTmp1 = Mid(sReportFooter, x, InStr(x, sReportFooter & vbNewLine, vbNewLine) - x)
                                i += 1
                                sFieldData = ArayaEkle(sFieldData, i, sTmp1)

                                x = InStr(x, sReportFooter & vbNewLine, vbNewLine) + 1
                            Loop
                        Else

                            i += 1
                            sFieldData = ArayaEkle(sFieldData, i, sReportFooter)
                        End If

                    End If
                Else
                    'Sayfada fazla boşluk varsa

                    For x = 1 To nPageHeight - (UBound(sFieldData) Mod nPageHeight) - nLastLineCount
                        ' The For limit was fixed before any insert, so the page is padded with
                        ' blank entries up to where its page footer starts. After the footer, a
                        ' new page header, the report footer and another page footer follow on the
                        ' next page.
                        i += 1
                        sFieldData = ArayaEkle(sFieldData, i, vbNewLine)

                    Next
                    If sPageFooter <> "" Then
                        x = 1
                        If InStr(x, sPageFooter, vbNewLine) > 0 Then
                            Do While InStr(x, sPageFooter & vbNewLine, vbNewLine) > 0
                                sTmp1 = Mid(sPageFooter, x, InStr(x, sPageFooter & vbNewLine, vbNewLine) - x)
                                i += 1
                                sFieldData = ArayaEkle(sFieldData, i, sTmp1)

                                x = InStr(x, sPageFooter & vbNewLine, vbNewLine) + 1
                            Loop
                        Else
                            i += 1
                            sFieldData = ArayaEkle(sFieldData, i, sPageFooter)
                        End If

                    End If

                    If sPageHeader <> "" Then
                        x = 1
                        If InStr(x, sPageHeader, vbNewLine) > 0 Then
                            Do While InStr(x, sPageHeader & vbNewLine, vbNewLine) > 0
                                sTmp1 = Mid(sPageHeader, x, InStr(x, sPageHeader & vbNewLine, vbNewLine) - x)
                                i += 1
                                sFieldData = ArayaEkle(sFieldData, i, sTmp1)

                                x = InStr(x, sPageHeader & vbNewLine, vbNewLine) + 1
                            Loop
                        Else
                            i += 1
                            sFieldData = ArayaEkle(sFieldData, i, sPageHeader)
                        End If

                    End If

                    If sReportFooter <> "" Then
                        x = 1
                        If InStr(x, sReportFooter, vbNewLine) > 0 Then
                            Do While InStr(x, sReportFooter & vbNewLine, vbNewLine) > 0
                                sTmp1 = Mid(sReportFooter, x, InStr(x, sReportFooter & vbNewLine, vbNewLine) - x)
                                i += 1
                                sFieldData = ArayaEkle(sFieldData, i, sTmp1)

                                x = InStr(x, sReportFooter & vbNewLine, vbNewLine) + 1
                            Loop
                        Else
                            i += 1
                            sFieldData = ArayaEkle(sFieldData, i, sReportFooter)
                        End If

                    End If

                    If sPageFooter <> "" Then
                        x = 1
                        If InStr(x, sPageFooter, vbNewLine) > 0 Then
                            Do While InStr(x, sPageFooter & vbNewLine, vbNewLine) > 0
                                sTmp1 = Mid(sPageFooter, x, InStr(x, sPageFooter & vbNewLine, vbNewLine) - x)

                                i += 1
                                sFieldData = ArayaEkle(sFieldData, i, sTmp1)

                                x = InStr(x, sPageFooter & vbNewLine, vbNewLine) + 1
                            Loop
                        Else

                            i += 1
                            sFieldData = ArayaEkle(sFieldData, i, sPageFooter)
                        End If

                    End If
                End If

                ' A last page still partly filled is padded with blank entries and closed with the
                ' page footer, so the footer sits at the bottom of that page too.
                If UBound(sFieldData) Mod nPageHeight > 0 Then
                    For x = 1 To nPageHeight - (UBound(sFieldData) Mod nPageHeight) - nLastLineCount
                        i += 1
                        sFieldData = ArayaEkle(sFieldData, i, vbNewLine)
                    Next
                    If sPageFooter <> "" Then
                        x = 1
                        If InStr(x, sPageFooter, vbNewLine) > 0 Then
                            Do While InStr(x, sPageFooter & vbNewLine, vbNewLine) > 0
                                sTmp1 = Mid(sPageFooter, x, InStr(x, sPageFooter & vbNewLine, vbNewLine) - x)
                                i += 1
                                sFieldData = ArayaEkle(sFieldData, i, sTmp1)

                                x = InStr(x, sPageFooter & vbNewLine, vbNewLine) + 1
                            Loop
                        Else
                            i += 1
                            sFieldData = ArayaEkle(sFieldData, i, sPageFooter)
                        End If
                    End If
                End If
                ' Blank padding was inserted as vbNewLine; stripping the breaks turns it into
                ' empty entries, and each entry then becomes exactly one line when the pages are
                ' joined below.
                For n = 1 To UBound(sFieldData)
                    sFieldData(n) = Replace(sFieldData(n), vbNewLine, "")
                    sFieldData(n) = Replace(sFieldData(n), vbCr, "")
                    sFieldData(n) = Replace(sFieldData(n), vbLf, "")
                    sFieldData(n) = Replace(sFieldData(n), vbTab, "")
                    sFieldData(n) = Replace(sFieldData(n), Chr(3), "")
                Next

                n = 1
                ' The page count is UBound divided by PageHeight, rounded up, so 25 entries at
                ' height 10 give 3 pages.
                If UBound(sFieldData) Mod nPageHeight = 0 Then
                    nControlNo = CInt(Fix(UBound(sFieldData) / nPageHeight))
                Else
                    nControlNo = CInt(Fix(UBound(sFieldData) / nPageHeight) + 1)
                End If
                n = 1
                For x = 1 To nControlNo
                    If x > 1 Then
                        n += 1
                        ReDim Preserve Sayfalar(UBound(Sayfalar) + 1)
                        Sayfalar(UBound(Sayfalar)) = NewPage()
                    End If
                    ' Page x takes entries (x - 1) * PageHeight + 1 through x * PageHeight. Page 1
                    ' fills txtPrnData and later pages fill text boxes made by NewPage. UCaseENG
                    ' and the replacement of character 221 run over the whole page text after each
                    ' appended line.
                    For i = nPageHeight * (x - 1) + 1 To nPageHeight * x
                        If i <= UBound(sFieldData) Then
                            Sayfalar(x).Text &= sFieldData(i) & vbNewLine
                            Sayfalar(x).Text = UCaseENG(Sayfalar(x).Text)
                            Sayfalar(x).Text = Replace(Sayfalar(x).Text, Chr(221), "I")
                        End If
                    Next
                Next
            Else
                ' The body fits on one page, so the bands are joined unpaged and padded toward
                ' DetailCount by subtracting the number of split entries, header lines included.
                txtPrnData.Text = ""
                If sReportHeader <> "" Then
                    txtPrnData.Text &= sReportHeader & vbNewLine
                End If
                If sPageHeader <> "" Then
                    txtPrnData.Text &= sPageHeader & vbNewLine
                End If
                txtPrnData.Text &= sDetailText
                If lDetailCount > 0 Then
                    For i = 1 To lDetailCount - UBound(sFieldData)
                        txtPrnData.Text &= vbNewLine
                    Next
                End If
                If sReportFooter <> "" Then
                    txtPrnData.Text &= sReportFooter & vbNewLine
                End If
                If sPageFooter <> "" Then
                    txtPrnData.Text &= sPageFooter & vbNewLine
                End If
                txtPrnData.Text = UCaseENG(txtPrnData.Text)
                txtPrnData.Text = Replace(txtPrnData.Text, Chr(221), "I")

            End If
        Else
            ' Without a PageHeight, the report header, page header, detail, report footer and page
            ' footer are joined in that order, so each page band appears only once.
            txtPrnData.Text = ""
            If sReportHeader <> "" Then
                txtPrnData.Text &= sReportHeader & vbNewLine
            End If
            If sPageHeader <> "" Then
                txtPrnData.Text &= sPageHeader & vbNewLine
            End If
            txtPrnData.Text &= sDetailText
            If sReportFooter <> "" Then
                txtPrnData.Text &= sReportFooter & vbNewLine
            End If
            If sPageFooter <> "" Then
                txtPrnData.Text &= sPageFooter & vbNewLine
            End If
            txtPrnData.Text = UCaseENG(txtPrnData.Text)
            txtPrnData.Text = Replace(txtPrnData.Text, Chr(221), "I")
        End If

        Exit Sub
L0:
        MsgBox("(LoadForm) Hata:" & Err.Number & "-" & Err.Description)
    End Sub
    ''' <summary>
    ''' Inserts Value at Index by growing the array by one and shifting entries from Index upward,
    ''' so inserting "x" at 2 into (_, a, b) gives (_, a, x, b). An Index of old UBound + 1 appends.
    ''' ReDim Preserve makes a new array, so callers must keep the returned one, as every caller
    ''' here does.
    ''' </summary>
    Private Function ArayaEkle(ByVal Dizi() As String, ByVal Index As Long, ByVal Value As String) As String()
        Dim i As Long

        ReDim Preserve Dizi(UBound(Dizi) + 1)
        For i = UBound(Dizi) To Index + 1 Step -1
            Dizi(i) = Dizi(i - 1)
        Next
        Dizi(Index) = Value
        Return Dizi
    End Function
    ''' <summary>
    ''' Counts occurrences of string2 in string1 by testing every start position, so overlapping
    ''' matches count: "aaa" holds "aa" twice. LoadForm uses it to count the CRLFs in a band.
    ''' </summary>
    Public Function StrCount(ByVal string1 As String, ByVal string2 As String) As Long
        On Error GoTo L0

        Dim K As Long = 0
        Dim I As Long = 0
        Dim CNT As Long = 0

        While I <= string1.Length - string2.Length
            I += 1
            If Mid(string1, I, string2.Length) = string2 Then
                CNT += 1
            End If
        End While
        Return CNT
L0:
        MsgBox("(StrCount) Hata:" & Err.Number & "-" & Err.Description)
        Return CNT
    End Function
    ''' <summary>
    ''' Fills each field's bracketed slot in a band with the current row's value, fitted to the slot
    ''' width. For each field with a FieldNo above 0 it finds the token "F" &amp; FieldNo and widens
    ''' it to the enclosing '[' and the next ']'. It then formats the value, pads or cuts it to the
    ''' bracket width and splices it in. Only the first slot of each field is filled per call. On an
    ''' error it returns the band as filled so far.
    ''' </summary>
    Private Function ReplaceFields(ByVal sBand As String, ByVal rs_ As Object, ByVal Fields() As clsField) As String
        Dim rs As SqlServerCe.SqlCeDataReader
        Dim rsSQL As SqlClient.SqlDataReader
        Dim i, j, y As Long
        Dim sFld As String, bRsError As Boolean
        Dim nSearchStart, nStrStart, nStrEnd As Integer

        On Error GoTo L0
        If bSqlClient Then rsSQL = rs_
        If bSqlServerCe Then rs = rs_

        For i = 1 To UBound(Fields)
            With Fields(i)
                If .FieldNo > 0 Then
                    'Field isimleri F1-F10 şeklinde enson x-y-z-.. şeklinde para miktarı gelebilir. bu nedenle
                    nSearchStart = 1
                    ' Skips tokens followed by a digit so that F1 does not match inside F12: in
                    ' "[F12] [F1 ]" the first hit is followed by '2' and skipped, and the second
                    ' is taken. A token at the very end of the band is accepted.
                    Do While True
                        nStrStart = InStr(nSearchStart, sBand, "F" & .FieldNo)
                        If nStrStart > 0 And (nStrStart + Len("F" & .FieldNo)) <= Len(sBand) Then
                            If IsNumeric(Mid(sBand, nStrStart + Len("F" & .FieldNo), 1)) Then
                                nSearchStart = nStrStart + Len("F" & .FieldNo)
                                nStrStart = 0
                            Else
                                Exit Do
                            End If
                        Else
                            Exit Do
                        End If
                    Loop


                    nStrEnd = 0
                    If nStrStart > 0 Then
                        ' Walks back to the nearest '[' and then forward to the next ']'; the slot
                        ' width is nStrEnd - nStrStart + 1, brackets included.
                        For j = nStrStart To 1 Step -1
                            If Mid(sBand, j, 1) = "[" Then
                                nStrStart = j
                                Exit For
                            End If
                        Next
                        nStrEnd = InStr(nStrStart, sBand, "]")
                    End If
                    bRsError = False
                    If bSqlClient Then
                        ' A read that fails sets bRsError, which skips the replacement for this
                        ' field while the other fields are still filled.
                        If Not IsDBNull(rsSQL(.FieldName)) Then
                            'F1-F10
                            On Error Resume Next
                            sFld = rsSQL(.FieldName)
                            If Err.Number <> 0 Then bRsError = True
                            On Error GoTo L0
                        Else
                            sFld = ""
                        End If
                    End If

                    If bSqlServerCe Then
                        If Not IsDBNull(rs(.FieldName)) Then
                            'F1-F10
                            On Error Resume Next
                            sFld = rs(.FieldName)
                            If Err.Number <> 0 Then bRsError = True
                            On Error GoTo L0
                        Else
                            sFld = ""
                        End If
                    End If

                    If nStrStart > 0 And nStrEnd > 0 And bRsError = False Then
                        sFld = ""
                        If bSqlClient Then
                            If Not IsDBNull(rsSQL(.FieldName)) Then
                                sFld = (rsSQL(.FieldName))
                            End If
                        End If
                        If bSqlServerCe Then
                            If Not IsDBNull(rs(.FieldName)) Then
                                sFld = (rs(.FieldName))
                            End If
                        End If

                        If Trim(.OutputFormat) <> "" Then
                            ' NUMBER2WORD passes the value, rounded to two decimals, to YaziTura;
                            ' a non-numeric or empty value becomes empty.
                            If .OutputFormat = "NUMBER2WORD" Then
                                'Sadece sayı girilebilir paranin yazı ile karşılığı
                                If sFld <> "" And IsNumeric(sFld) Then
                                    sFld = YaziTura(Math.Round(CDbl(sFld), 2))
                                Else
                                    sFld = ""
                                End If
                            Else
                                'Sayı ise formatla
                                If PRB_IsNumeric(sFld) Then
                                    ' Numbers are formatted with the field's OutputFormat from the
                                    ' raw column value converted by CDbl, not from the string in
                                    ' sFld.
                                    If bSqlClient Then
                                        If sFld <> "" Then
                                            sFld = Format(CDbl(rsSQL(.FieldName)), .OutputFormat)
                                        End If
                                    End If
                                    If bSqlServerCe Then
                                        If sFld <> "" Then
                                            sFld = Format(CDbl(rs(.FieldName)), .OutputFormat)
                                        End If
                                    End If
                                ElseIf IsDate(sFld) Then
                                    On Error Resume Next
                                    ' Dates are formatted only when their year is after 1999.
                                    ' Resume Next keeps a failing conversion from aborting the
                                    ' band, leaving sFld as it was read.
                                    If Year(CDate(sFld)) > 1999 Then
                                        If bSqlClient Then
                                            If sFld <> "" Then
                                                sFld = Format(CDate(rsSQL(.FieldName)), .OutputFormat)
                                            End If
                                        End If
                                        If bSqlServerCe Then
                                            If sFld <> "" Then
                                                sFld = Format(CDate(rs(.FieldName)), .OutputFormat)
                                            End If
                                        End If
                                    End If
                                    On Error GoTo L0
                                End If
                            End If
                        End If

                        ' An empty value becomes 200 spaces, which the width check below cuts to
                        ' the slot, so an empty field blanks the whole bracket.
                        If sFld = "" Then sFld = Space(200)
                        ' Fitting example for a 7-wide slot "[F1   ]" and the value "AB": Left
                        ' gives "AB     " and Right gives "     AB". Any other alignment centers
                        ' it, with y = 5 / 2 = 2.5, which Long rounds to 2, giving 2 spaces, AB,
                        ' then 3 spaces. Longer values are cut to 7 characters.
                        If Len(sFld) > nStrEnd - nStrStart + 1 Then
                            sFld = Mid(sFld, 1, nStrEnd - nStrStart + 1)
                        Else
                            If .Alingment = "Left" Then
                                sFld &= Space(nStrEnd - nStrStart + 1 - Len(sFld))
                            ElseIf .Alingment = "Right" Then
                                sFld = Space(nStrEnd - nStrStart + 1 - Len(sFld)) & sFld
                            Else
                                y = (nStrEnd - nStrStart + 1 - Len(sFld)) / 2
                                sFld = Space(y) & sFld & Space(nStrEnd - nStrStart + 1 - Len(sFld) - y)
                            End If
                        End If

                        ' The slot is replaced together with its brackets, so the band's length
                        ' and column layout stay the same.
                        If nStrStart > 1 Then
                            sBand = Mid(sBand, 1, nStrStart - 1) & sFld & Mid(sBand, nStrEnd + 1, Len(sBand) - nStrEnd)
                        ElseIf nStrStart > 0 Then
                            sBand = sFld & Mid(sBand, nStrEnd + 1, Len(sBand) - nStrEnd)
                        End If
                    End If

                End If
            End With
        Next

        ReplaceFields = sBand

        Exit Function
L0:
        ReplaceFields = sBand
    End Function
    ''' <summary>
    ''' Cancel passes the print-delay checkbox state to SaveSetting as "1" or "0", sets Result to
    ''' Cancel and closes the form.
    ''' </summary>
    Private Sub cmdCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancel.Click
        If chkPrintDelay.Checked Then
            SaveSetting("chkPrintDelay", "1")
        Else
            SaveSetting("chkPrintDelay", "0")
        End If

        Result = MsgBoxResult.Cancel
        Me.Close()
    End Sub
    ''' <summary>
    ''' Accepts what IsNumeric accepts, as long as it holds at most one '.' or ',' in total.
    ''' "1234.5" passes, but "1.234,56" fails and falls through to the date check in ReplaceFields.
    ''' </summary>
    Private Function PRB_IsNumeric(ByVal text As Object) As Boolean

        On Error GoTo L0
        Dim n, x As Long
        Dim s As String
        x = 0
        PRB_IsNumeric = False
        If Not IsNumeric(text) Then
            Exit Function
        End If
        s = CStr(text)
        For n = 1 To s.Length
            If Mid(s, n, 1) = "." Or Mid(s, n, 1) = "," Then
                x += 1
            End If
        Next
        If x > 1 Then
            Return False
        End If
        Return True

L0:
        MsgBox("(PRB_IsNumeric) Error:" & Err.Number & "-" & Err.Description)
        Return PRB_IsNumeric
    End Function

    ''' <summary>
    ''' Joins the text of every TextBox on every tab page, in tab and control order, and sends it as
    ''' one job, so all pages print together with a single set of start and end characters.
    ''' </summary>
    Private Sub cmdPrint_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnPrint.Click
        On Error GoTo L0
        Dim n As Long
        Dim ctrl As Object
        Dim sText As String
        For n = 0 To TabControl1.TabPages.Count - 1
            For Each ctrl In TabControl1.TabPages(CInt(n)).Controls
                If TypeOf ctrl Is TextBox Then
                    sText &= (CType(ctrl, TextBox).Text)
                End If
            Next
        Next

        PrintTextPage(sText)

        Exit Sub
L0:
        MsgBox("Error:" & Err.Number & "-" & Err.Description)
    End Sub

    ''' <summary>
    ''' Adds a tab page holding a text box sized and styled like txtPrnData and a button wired to
    ''' cmdTekSayfaYazdir_Click, and returns the text box for LoadForm to fill. Tab and button are
    ''' numbered from the tab count before the add, so with one tab the new page is "Sayfa 2". Each
    ''' call also relabels the main print button and shows the single-page button on the first tab.
    ''' </summary>
    Private Function NewPage() As TextBox
        On Error GoTo L0

        Dim Tp As New TabPage
        Dim txtPage As New TextBox
        Dim btnPage As New Button
        Dim E As New EventArgs

        btnPrint.Text = "Tümünü Yazdır"
        btnTekSayfaYazdir.Visible = True
        btnTekSayfaYazdir.Text = "Sayfa 1 Yaz"
        AddHandler btnPage.Click, AddressOf cmdTekSayfaYazdir_Click
        txtPage.Location = Me.txtPrnData.Location
        txtPage.Size = Me.txtPrnData.Size
        txtPage.Multiline = True
        txtPage.ScrollBars = ScrollBars.Both
        txtPage.Font = Me.txtPrnData.Font
        txtPage.WordWrap = False
        Tp.Text = "Sayfa " & TabControl1.TabPages.Count + 1
        btnPage.Text = "Sayfa " & TabControl1.TabPages.Count + 1 & " Yaz"
        Tp.Controls.Add(txtPage)
        Tp.Controls.Add(btnPage)
        btnPage.Location = Me.btnTekSayfaYazdir.Location
        btnPage.Size = Me.btnTekSayfaYazdir.Size
        btnPage.Parent = Tp
        TabControl1.TabPages.Add(Tp)

        Return txtPage

L0:
        MsgBox("(NewPage) Hata:" & Err.Number & "-" & Err.Description)
    End Function

    ''' <summary>
    ''' Closing passes the copy count to SaveSetting under the key the Load handler reads with
    ''' GetSetting.
    ''' </summary>
    Private Sub frmPrintPreview_Closing(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles MyBase.Closing
        SaveSetting("glb_nPrinterKopyaSayisi", NumericUpDown1.Value.ToString)
    End Sub

    ''' <summary>
    ''' Load runs when the form is shown. In preview mode the saved copy count replaces the value
    ''' FormPrint set, and the saved port fills the port box only when the caller left it empty (PrintTest
    ''' puts the port typed in Ayarlar there); a direct print keeps glb_nPrintCount.
    ''' </summary>
    Private Sub frmPrintPreview_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Dim s As String

        If GetSetting("chkPrintDelay", "") = "1" Then
            chkPrintDelay.Checked = True
        Else
            chkPrintDelay.Checked = False
        End If
        If cboCOMPORT.Text = "" Then cboCOMPORT.Text = GetSetting("PrinterPort", "")
        s = GetSetting("glb_nPrinterKopyaSayisi", "")
        If IsNumeric(s) Then
            NumericUpDown1.Value = CInt(s)
        End If
    End Sub
    ''' <summary>
    ''' Sends one text to the printer selected by PrnUse, wrapped in the design's start and end
    ''' characters, once per copy in NumericUpDown1. The file branch instead writes the text once
    ''' and closes the form with Result Ok. Errors show a message and are not retried.
    ''' </summary>
    Private Sub PrintTextPage(ByVal sText As String)
        Dim i, x As Long
        Dim s1, s2 As String
        Dim nResult As UInt32

        On Error GoTo L0

        ' Both '|' and ',' separate codes, and a trailing comma is forced so that Split ends in an
        ' empty element, which stops the loop. "65|66" becomes "65,66," and yields "AB". The loop
        ' also stops at the first empty element, and non-numeric entries are skipped.
        sInsertPageStartChr = Replace(sInsertPageStartChr, "|", ",")
        sInsertPageEndChr = Replace(sInsertPageEndChr, "|", ",")

        If sInsertPageStartChr <> "" Then
            If Mid(sInsertPageStartChr, sInsertPageStartChr.Length, 1) <> "," Then
                sInsertPageStartChr &= ","
            End If

            i = 0
            Do While Split(sInsertPageStartChr, ",")(i) <> ""
                If IsNumeric(Split(sInsertPageStartChr, ",")(i)) Then
                    s1 &= Chr(Split(sInsertPageStartChr, ",")(i))
                End If
                i += 1
            Loop

        End If
        If sInsertPageEndChr <> "" Then
            If Mid(sInsertPageEndChr, sInsertPageEndChr.Length, 1) <> "," Then
                sInsertPageEndChr &= ","
            End If

            i = 0
            Do While Split(sInsertPageEndChr, ",")(i) <> ""
                If IsNumeric(Split(sInsertPageEndChr, ",")(i)) Then
                    s2 &= Chr(Split(sInsertPageEndChr, ",")(i))
                End If
                i += 1
            Loop

        End If

        ' The handheld printer path opens the device and prints the text once, without the start
        ' and end characters. It polls WaitUntilPrintEnd once a second while the call returns 3,
        ' then closes. A failure only shows a message and the code carries on.
        If PrnUse = "PIDIONBIP1300" Then
            Dim bp As New Bluebird.Printer.Printer

            bp.SetLineSpacing(24)
            bp.RegisterFontType(2)
            bp.Init()

            If bp.Open(0) = False Then
                MsgBox("Yazdırma işlemi başarısız. Lütfen tekrar deneyiniz!", 64)
            End If

            If bp.PrintText(sText, 1) = False Then
                MsgBox("Yazdırma işlemi başarısız oldu!", 64)
            End If

            Do While bp.WaitUntilPrintEnd() = 3
                Sleep(1000)
            Loop
            bp.Close()
            Exit Sub


        End If

        ' Host and port come from the combo text "host,port", not from sHandle, so a change made
        ' in the preview wins; each copy uses a new ClientClass instance.
        If PrnUse = "IP" Then
            'IP PRINTER PORT=9100
            sHandle = Split(cboPrinterIP.Text, ",")(0)
            nHandle = Split(cboPrinterIP.Text, ",")(1)
            For x = 1 To NumericUpDown1.Value
                Dim prn As New ClientClass()
                prn.SendMessage(sHandle, nHandle, s1 & sText & s2)
                prn = Nothing
                System.GC.Collect()
            Next


        ElseIf PrnUse = "COM" Then
            sCOM_Port = cboCOMPORT.Text

            If Mid(sHandle, sHandle.Length, 1) <> ":" Then
                sHandle &= ":"
            End If
            If Mid(sCOM_Port, sCOM_Port.Length, 1) <> ":" Then
                sCOM_Port &= ":"
            End If

            ' CommDevice takes nHandle, which in COM mode holds the baud rate; the port name comes
            ' from the combo box with ':' appended.
            Dim prn As New CFPrinting2.CommDevice(nHandle)
            If Trim(sText) = "" Then
                Exit Sub
            End If

            Dim a, n As Long
            Dim numArray As Byte()
            n = 0
            If s1 <> "" Then
                n += s1.ToCharArray().Length
            End If
            If sText <> "" Then
                n += sText.ToCharArray().Length
            End If

            If s2 <> "" Then
                n += s2.ToCharArray().Length
            End If

            If n = 0 Then
                Exit Sub
            End If
            ' Each character becomes one byte through Convert.ToByte(Char). A character above code
            ' 255 raises an OverflowException, which ends at the L0 message before anything is
            ' sent.
            numArray = New Byte(0 To n - 1) {}
            n = 0
            If s1 <> "" Then
                For a = 0 To s1.ToCharArray().Length - 1
                    numArray(n) = Convert.ToByte(s1.Substring(CInt(a)).ToCharArray()(0))
                    n += 1
                Next
            End If
            If sText <> "" Then
                For a = 0 To sText.ToCharArray().Length - 1
                    numArray(n) = Convert.ToByte(sText.Substring(CInt(a)).ToCharArray()(0))
                    n += 1
                Next
            End If
            If s2 <> "" Then
                For a = 0 To s2.ToCharArray().Length - 1
                    numArray(n) = Convert.ToByte(s2.Substring(CInt(a)).ToCharArray()(0))
                    n += 1
                Next
            End If


            prn.Port = sCOM_Port
            prn.Init()
            ' With the delay box checked, each byte is sent on its own with Application.DoEvents
            ' between bytes; otherwise the whole array goes in one call. bPageFeed adds byte 12
            ' after every copy.
            For x = 1 To NumericUpDown1.Value
                If chkPrintDelay.Checked = False Then
                    prn.SendByteArray(numArray)
                Else
                    For i = 0 To numArray.Length - 1
                        prn.Send(numArray(i))
                        Application.DoEvents()
                    Next
                End If
                If bPageFeed Then prn.Send(12)
            Next

            prn.ClosePort()
            prn.Dispose()
        ElseIf PrnUse = "COM2" Then
            Dim n As Long
            Dim b() As Byte

            sCOM_Port = cboCOMPORT.Text

            If Trim(sText) = "" Then
                Exit Sub
            End If

            ' sp is reused across prints, so a port that is already open keeps its earlier baud
            ' rate and name.
            If sp.IsOpen = False Then
                sp.BaudRate = nHandle
                sp.PortName = sCOM_Port

                sp.Open()
            End If

            n = 0
            If s1 <> "" Then
                n += s1.ToCharArray().Length
            End If
            If sText <> "" Then
                n += sText.ToCharArray().Length
            End If

            If s2 <> "" Then
                n += s2.ToCharArray().Length
            End If

            If n = 0 Then
                Exit Sub
            End If

            sText = s1 & sText & s2

            Thread.Sleep(1000)
            ' This branch sends UTF-16 bytes from StringAsUnicodeBytes, two per character, after a
            ' one-second wait.
            b = StringAsUnicodeBytes(sText)

            Dim nEndIndex, nStartIndex As Integer
            For x = 1 To NumericUpDown1.Value
                ' Payloads over 500 bytes go out in 500-byte chunks with a 500 ms pause after
                ' each, so 1200 bytes are written from offsets 0, 500 and 1000 with lengths 500,
                ' 500 and 200.
                If b.Length > 500 Then
                    nStartIndex = 0
                    nEndIndex = 500
                    For n = 0 To b.Length
                        If n Mod 500 = 0 Then
                            If n + nEndIndex > b.Length - 1 Then
                                nEndIndex = b.Length - n
                            End If
                            sp.Write(b, n, nEndIndex)
                            Thread.Sleep(500)
                        End If
                    Next n
                Else
                    sp.Write(b, 0, b.Length)
                End If
                ' The page feed is written here as a string, so it passes through the port's
                ' encoding rather than the UTF-16 conversion.
                If bPageFeed Then sp.Write(Chr(12))
            Next x

            If sp.IsOpen Then sp.Close()


            System.GC.Collect()
        ElseIf PrnUse = "COM3" Then
            ' COM3 rebuilds the end characters only if the earlier parse produced none.
            If sInsertPageEndChr <> "" And s2 = "" Then
                If Mid(sInsertPageEndChr, sInsertPageEndChr.Length, 1) <> "," Then
                    sInsertPageEndChr &= ","
                End If

                i = 0
                Do While Split(sInsertPageEndChr, ",")(i) <> ""
                    If IsNumeric(Split(sInsertPageEndChr, ",")(i)) Then
                        s2 &= Chr(Split(sInsertPageEndChr, ",")(i))
                    End If
                    i += 1
                Loop

            End If

            sCOM_Port = cboCOMPORT.Text

            If Trim(sText) = "" Then
                Exit Sub
            End If

            If sp.IsOpen = False Then
                sp.BaudRate = nHandle
                sp.PortName = sCOM_Port

                sp.Open()
            End If

            Dim a, n As Long
            Dim numArray As Byte()
            n = 0
            If s1 <> "" Then
                n += s1.ToCharArray().Length
            End If
            If sText <> "" Then
                n += sText.ToCharArray().Length
            End If

            If s2 <> "" Then
                n += s2.ToCharArray().Length
            End If

            If n = 0 Then
                Exit Sub
            End If
            numArray = New Byte(0 To n) {}
            n = 0
            If s1 <> "" Then
                For a = 0 To s1.ToCharArray().Length - 1
                    numArray(n) = Convert.ToByte(s1.Substring(CInt(a)).ToCharArray()(0))
                    n += 1
                Next
            End If
            If sText <> "" Then
                For a = 0 To sText.ToCharArray().Length - 1
                    numArray(n) = Convert.ToByte(sText.Substring(CInt(a)).ToCharArray()(0))
                    n += 1
                Next
            End If
            If s2 <> "" Then
                For a = 0 To s2.ToCharArray().Length - 1
                    numArray(n) = Convert.ToByte(s2.Substring(CInt(a)).ToCharArray()(0))
                    n += 1
                Next
            End If

            sText = s1 & sText & s2

            For x = 1 To NumericUpDown1.Value
                ' SerialPort.Write(String) encodes the text with the port's Encoding, which is
                ' ASCII unless it is changed.
                sp.Write(sText)
                If bPageFeed Then sp.Write(Chr(12))
            Next x


            System.GC.Collect()
        Else
            ' Any other PrnUse writes the text to a file in a fixed folder on the device, creating
            ' the folder first if it is missing.
            Dim sDir As String = "\My Documents\ProBAR Print"
            If Not Directory.Exists(sDir) Then
                Directory.CreateDirectory(sDir)
            End If

            Dim sFileName As String = ""
            ' A sHandle of "TEST" always writes the same test file, and File.CreateText replaces
            ' it. Other names add a timestamp to the second, so two prints of one design within
            ' the same second share a file.
            If sHandle = "TEST" Then
                sFileName = sDir & "\TESTPAGE.txt"
            Else
                sFileName = sDir & "\" & sXMLDesignName & "-" & Format(Now, "yyyy-MM-dd_HH-mm-ss") & ".txt"
            End If
            Dim sw As StreamWriter = File.CreateText(sFileName)

            sw.Write(sText)
            sw.Close()
            ' Only this branch sets Result to Ok and closes the form; the printer branches leave
            ' the form open.
            Result = MsgBoxResult.Ok
            Me.Close()
        End If
        Exit Sub
L0:
        MsgBox("(PrintTextPage) Hata:" & Err.Number & "-" & Err.Description)

    End Sub
    ''' <summary>
    ''' Encoding.Unicode is UTF-16 little-endian, so "AB" becomes the four bytes 65, 0, 66, 0.
    ''' </summary>
    Function StringAsUnicodeBytes(ByVal strData As String) As Byte()
        Return System.Text.Encoding.Unicode.GetBytes(strData)
    End Function

    ''' <summary>
    ''' Prints only the text boxes on the tab that holds the clicked button, one PrintTextPage call
    ''' each, so a single page goes out with its own copy count and its own start and end
    ''' characters.
    ''' </summary>
    Private Sub cmdTekSayfaYazdir_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnTekSayfaYazdir.Click
        Dim ctrl As Object = New Object

        For Each ctrl In CType(sender, Button).Parent.Controls
            If TypeOf ctrl Is TextBox Then
                PrintTextPage(CType(ctrl, TextBox).Text)
            End If
        Next


    End Sub

    ''' <summary>
    ''' Shows a fixed test page for a given address. A non-positive nHandle_ falls back to the
    ''' configured baud rate, or 9600, in COM mode, and to the configured TCP port, or 9100,
    ''' otherwise. The IP or port combo is preset because PrintTextPage reads the address from the
    ''' combo. COM names also get ':' appended.
    ''' </summary>
    Public Sub PrintTest(ByVal sHandle_ As String, ByVal nHandle_ As Long, Optional ByVal PrnUse_ As String = "COM")

        On Error GoTo L0

        sHandle = sHandle_
        nHandle = nHandle_
        PrnUse = PrnUse_

        If nHandle <= 0 Then
            If PrnUse = "COM" Then
                cboCOMPORT.Visible = True
                If glb_PrinterBaudRate <= 0 Then
                    nHandle = 9600
                Else
                    nHandle = glb_PrinterBaudRate
                End If
            Else
                If glb_PrinterIPPortNo <= 0 Then
                    nHandle = 9100
                Else
                    nHandle = glb_PrinterIPPortNo
                End If

            End If
        End If
        If PrnUse = "IP" Then cboPrinterIP.Text = sHandle & "," & nHandle
        If PrnUse = "COM" Then cboCOMPORT.Text = sHandle
        If PrnUse = "COM" Then
            If Mid(sHandle, sHandle.Length, 1) <> ":" Then
                sHandle &= ":"
            End If
        End If

        With txtPrnData
            .Text = "-----  PROBAR PRINTER TEST PAGE  -------" & vbNewLine
            .Text &= "HELLO WORLD!" & vbNewLine
            .Text &= "HELLO WORLD!" & vbNewLine
            .Text &= "HELLO WORLD!" & vbNewLine
            .Text &= "1234567890123456789012345678901234567890" & vbNewLine
            .Text &= "1234567890123456789012345678901234567890" & vbNewLine
            .Text &= "1234567890123456789012345678901234567890" & vbNewLine
            .Text &= "ABCDEFGHIJKLMNOPQRSTUVWXYZ" & vbNewLine
            .Text &= "abcdefghijklmnopqrstuvwxyz" & vbNewLine
            .Text &= "----END OF PROBAR PRINTER TEST PAGE ----" & vbNewLine
        End With

        ShowDialog()

        Exit Sub
L0:
        MsgBox("(PrintTest) Error:" & Err.Number & "-" & Err.Description)

    End Sub
End Class
End Namespace
