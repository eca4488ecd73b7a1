' Collects the helpers the rest of the program calls. They read per-list grid and ListView column
' layouts from the local SQL Server Compact database, open local and server connections, save and
' load XML, and build SQL date fragments. They also convert Turkish text, step document numbers,
' spell money amounts in words and compact or repair the local database file. Column layouts flow
' from GetDataGridColumnLists, which turns tbDataGridColumnLists rows into clsDataGridColumns
' objects, into DataGridColumnsFormat or DataGridColumnsFormat1, which build a DataGridTableStyle
' from that list. State is shared through program-wide variables: every list query runs on
' dbConnCE, which must already be open, and StartDBConn replaces dbConn using the stored server
' settings. Many of the database helpers trap errors with On Error and hand back Nothing or False
' rather than throwing.
Option Explicit On

Imports System.Data.SqlClient
Imports System.Data.SqlServerCe
Imports System.Windows.Forms.DataGridTableStyle
Imports System.Drawing
Imports OpenNETCF.Net
Imports System.Globalization
''' <summary>
''' As a Module, every member is shared and callable unqualified from anywhere in the program. The
''' members read program-wide variables such as dbConnCE, dbConn, sProgramPath and sLocalDB instead
''' of taking connections or paths as arguments.
''' </summary>
Module modUtility
#Region " Form Designer Functions "
    '''' <summary>
    '''' Get Default system image
    '''' </summary>
    '''' <param name="sFileName">Resimleri oluþturulmuþ klasöründeki resim dosyasýnýn ismini dosya uzantýsýyla beraber
    '''' veriniz.(Örn: arrow_green.bmp) </param>
    '''' <returns>returns image</returns>
    '''' <remarks></remarks>
    Public Function GetDefaultImage(ByVal sFileName As String) As Image
        ' The path is a plain concatenation, so sProgramPath has to end with a folder separator
        ' for the file to be found. When the file is absent the function falls through without a
        ' Return and yields Nothing, so callers must allow for a missing image.
        Dim sImageFileName As String = sProgramPath & sFileName

        If System.IO.File.Exists(sImageFileName) Then
            ' A new Bitmap is created on every call, and the caller owns the object it receives.
            Return New Bitmap(sImageFileName)
        End If
    End Function

    ''' <summary>
    ''' Loads the saved column layout for one grid list, one clsDataGridColumns per row, in
    ''' nColumnPosition order. The returned list is what DataGridColumnsFormat and
    ''' DataGridColumnsFormat1 expect.
    ''' </summary>
    Public Function GetDataGridColumnLists(ByVal ListName As String) As ArrayList
        ' Any failure jumps to Hata, which closes the reader and leaves the return value
        ' unassigned, so the caller gets Nothing rather than an empty list.
        On Error GoTo Hata

        Dim selectCommand As SqlCeCommand = New SqlCeCommand

        Dim column As clsDataGridColumns
        Dim al As ArrayList = New ArrayList
        Dim myReader As SqlCeDataReader
        With selectCommand
            ' Runs on the shared local connection, which has to be open already; nothing here
            ' opens or closes it.
            .Connection = dbConnCE
            .CommandText = "SELECT nColumnWidth,sMappingName,sHeaderText,bVisible,sType,nColumnPosition From tbDataGridColumnLists Where sListName = @sListName ORDER BY nColumnPosition"
            ' The bound value is the list name followed by a single space, the same form the
            ' tbLists queries below bind.
            .Parameters.AddWithValue("@sListName", ListName & " ")
            myReader = .ExecuteReader()
            Do While myReader.Read()
                column = New clsDataGridColumns
                column.Width = CInt(myReader("nColumnWidth"))
                column.MappingName = CStr(myReader("sMappingName"))
                column.HeaderText = CStr(myReader("sHeaderText"))
                column.Visible = CInt(myReader("bVisible"))
                ' sType holds a number that is cast to eType. The formatting functions branch on
                ' that value to choose a numeric format or blank null text.
                column.Type = CType(CInt(myReader("sType")), eType)
                ' nColumnPosition is not copied onto the object; the position survives only as the
                ' order in which the columns are added to the list.
                al.Add(column)
            Loop
            myReader.Close()
            myReader.Dispose()
        End With
        selectCommand.Dispose()
        Return al
        Exit Function
Hata:
        ' myReader is still Nothing when the failure came before ExecuteReader returned, so the
        ' close is guarded.
        If (myReader Is Nothing) = False Then
            myReader.Close()
        End If
    End Function


    ''' <summary>
    ''' Write a DataSet in xml format
    ''' </summary>
    ''' <param name="thisDataSet">DataSet</param>
    ''' <param name="FileName">Xml File Name</param>
    ''' <remarks></remarks>
    Public Sub WriteXmlToFile(ByVal thisDataSet As DataSet, ByVal FileName As String)
        Dim fs As System.IO.FileStream

        ' A Nothing DataSet returns before the file is opened, so no empty file is left behind.
        If thisDataSet Is Nothing Then
            Exit Sub
        End If

        ' FileMode.Create replaces any existing file of the same name.
        fs = New System.IO.FileStream(FileName, IO.FileMode.Create)
        ' WriteXml to a stream writes the data without an inline schema. Reading the file back
        ' therefore infers the columns from the content.
        thisDataSet.WriteXml(fs)
        fs.Close()
    End Sub

    ''' <summary>
    ''' Write a DataTable in xml format
    ''' </summary>
    ''' <param name="thisDataTable">DataTable</param>
    ''' <param name="FileName">Xml File Name</param>
    ''' <remarks></remarks>
    Public Sub WriteXmlToFile(ByVal thisDataTable As DataTable, ByVal FileName As String)
        Dim fs As System.IO.FileStream

        ' Same steps as the DataSet overload, for a single table. DataTable.WriteXml needs the
        ' table to have a TableName set.
        If thisDataTable Is Nothing Then
            Exit Sub
        End If

        fs = New System.IO.FileStream(FileName, IO.FileMode.Create)
        thisDataTable.WriteXml(fs)
        fs.Close()
    End Sub

    ''' <summary>
    ''' Read a Xml File
    ''' </summary>
    ''' <param name="xmlFileName">Xml File Name</param>
    ''' <returns>DataTable</returns>
    ''' <remarks></remarks>
    Public Function ReadXmlFromFile(ByVal xmlFileName As String) As DataTable
        ' Reads an XML file into a fresh DataSet and returns only its first table, so any further
        ' tables in the file are dropped. A file that produces no table makes Tables(0) throw.
        Dim fs As System.IO.FileStream
        Dim r As Xml.XmlTextReader

        Dim thisDataset As DataSet = New DataSet("New DataSet")

        ' FileMode.Open throws when the file is missing. Because the open comes before the Try,
        ' that exception goes straight to the caller.
        fs = New System.IO.FileStream(xmlFileName, IO.FileMode.Open)
        Try
            r = New Xml.XmlTextReader(fs)
            ' With no XmlResolver, the reader does not fetch external resources the file refers
            ' to.
            r.XmlResolver = Nothing
            thisDataset.ReadXml(r)
        Finally
            ' r is Nothing when the XmlTextReader constructor failed, so only the stream is closed
            ' in that case. Both are closed whether or not ReadXml succeeds.
            If Not r Is Nothing Then r.Close()
            fs.Close()
        End Try
        Return thisDataset.Tables(0)
    End Function


    ''' <summary>
    ''' Kullanýcý listeleri için oluþturulmuþ tablodaki benzersiz kodu kontrol etmek için kullanýlýr.
    ''' </summary>
    ''' <param name="ListName">Liste Adý</param>
    ''' <returns>Varsa True, Yoksa False</returns>
    ''' <remarks></remarks>
    Public Function IsListExists(ByVal ListName As String) As Boolean
        ' Errors go to Hata, which shows the error number and text in a message box and returns
        ' False.
        On Error GoTo Hata
        Dim reader As SqlCeDataReader
        Dim selectCommand As SqlCeCommand = New SqlCeCommand
        Dim al As ArrayList = New ArrayList
        ' The result starts as False, so every early exit reports that the list does not exist:
        ' the Create_ListTable branch, a query with no rows, and the error path.
        IsListExists = False

        'Tabloyu oluþtur
        If Create_ListTable() Then
            ' Reached when Create_ListTable returns True. The lookup is skipped and False is
            ' returned; only a False result lets the query below run.
            Exit Function
        End If

        With selectCommand
            .Connection = dbConnCE
            .CommandText = "SELECT ID From tbLists Where sListName = @sListName"
            .Parameters.AddWithValue("@sListName", ListName & " ")
            reader = .ExecuteReader
            ' One row is enough. The first Read decides the answer and any further rows are not
            ' read.
            If reader.Read() Then
                IsListExists = True
            End If
            reader.Close()
            reader.Dispose()
        End With
        selectCommand.Dispose()
        Exit Function
Hata:
        ' The reader is Nothing when the failure happened before ExecuteReader returned.
        If (Not reader Is Nothing) Then
            reader.Close()
        End If
        MsgBox("HATA(IsListExists):" & Err.Number & " " & Err.Description)
    End Function

    ''' <summary>
    ''' Kullanýcýnýn DataGridColumn Listesinin varlýðýný kontrol etmek için kullanýlýr.
    ''' </summary>
    ''' <param name="ListName">Liste Adý</param>
    ''' <returns>Varsa True, yoksa False</returns>
    ''' <remarks></remarks>
    Public Function IsDataGridListExists(ByVal ListName As String) As Boolean
        ' Hata sits at the very end with nothing after it, so any error simply ends the function
        ' with the False assigned below.
        On Error GoTo Hata
        Dim selectCommand As SqlCeCommand = New SqlCeCommand
        Dim al As ArrayList = New ArrayList
        IsDataGridListExists = False

        With selectCommand
            .Connection = dbConnCE
            .CommandText = "SELECT count(ID) as X From tbDataGridColumnLists Where sListName = @sListName"
            ' If(ListName, "") binds a Nothing name as an empty string. Unlike the tbLists
            ' queries, no space is appended here.
            .Parameters.AddWithValue("@sListName", If(ListName, ""))
            ' COUNT without GROUP BY always yields one row, so ExecuteScalar returns a number;
            ' IfDBNull maps a DBNull to 0 before the test. Three matching rows give 3 > 0 and
            ' therefore True.
            If IfDBNull(.ExecuteScalar(), 0) > 0 Then
                IsDataGridListExists = True
            End If
        End With
        selectCommand.Dispose()

Hata:
    End Function

    ''' <summary>
    ''' Kullanýcýnýn oluþturduðu bir listenin "nColumnIndex" deðerlerini kullanýlýr
    ''' Örn: { 1,3,5,8 }
    ''' </summary>
    ''' <param name="ListName">Liste adý</param>
    ''' <returns>"nColumnIndex" deðerini array list olarak kullanýlýr</returns>
    ''' <remarks></remarks>
    Public Function GetListIndexes(ByVal ListName As String) As ArrayList
        ' On failure a message box shows the error and the function returns Nothing instead of a
        ' partial list.
        On Error GoTo Hata
        Dim selectCommand As SqlCeCommand = New SqlCeCommand
        Dim al As ArrayList = New ArrayList
        Dim myReader As SqlCeDataReader
        With selectCommand
            .Connection = dbConnCE
            ' The indexes follow display position, not index value. Rows at positions 1 to 4
            ' holding indexes 5, 1, 8 and 3 produce {5, 1, 8, 3}.
            .CommandText = "SELECT nColumnIndex From tbLists Where sListName = @sListName ORDER BY nColumnPosition"
            .Parameters.AddWithValue("@sListName", ListName & " ")
            myReader = .ExecuteReader()
            Do While myReader.Read()
                al.Add(CInt(myReader("nColumnIndex")))
            Loop
            myReader.Close()
            myReader.Dispose()
        End With
        selectCommand.Dispose()
        Return al

        Exit Function
Hata:
        If Not myReader Is Nothing Then
            myReader.Close()
        End If
        MsgBox("HATA(GetListIndexes):" & Err.Number & " " & Err.Description)
    End Function

    ''' <summary>
    ''' Builds a Details-view ListView placed and sized by the caller, with one centred column per
    ''' tbLists row of the named list, in nColumnPosition order.
    ''' </summary>
    Public Function GetListView(ByVal ListName As String, ByVal Left As Long, ByVal Top As Long, ByVal Width As Long, _
                                ByVal Height As Long, Optional ByVal FullRowSelect As Boolean = False, Optional ByVal CHS As ColumnHeaderStyle = ColumnHeaderStyle.Clickable) As ListView
        ' On failure the message box appears and Nothing is returned, so the partly built ListView
        ' never reaches the caller.
        On Error GoTo Hata
        Dim lv As New ListView()
        Dim selectCommand As SqlCeCommand = New SqlCeCommand
        ' The Long arguments go through CInt, so a value outside the Integer range raises an
        ' overflow, which the handler turns into a message and Nothing.
        lv.Left = CInt(Left)
        lv.Top = CInt(Top)
        lv.Width = CInt(Width)
        lv.Height = CInt(Height)
        lv.View = System.Windows.Forms.View.Details
        lv.HeaderStyle = CHS
        lv.FullRowSelect = FullRowSelect

        Dim myReader As SqlCeDataReader
        With selectCommand
            .Connection = dbConnCE
            .CommandText = "SELECT sColumnName,nColumnWidth From tbLists Where sListName = @sListName ORDER BY nColumnPosition"
            .Parameters.AddWithValue("@sListName", ListName & " ")
            myReader = .ExecuteReader()
            Do While myReader.Read()
                ' sColumnName becomes the header text and nColumnWidth the column width.
                lv.Columns.Add(CStr(myReader("sColumnName")), CInt(myReader("nColumnWidth")), HorizontalAlignment.Center)
            Loop
            myReader.Close()
            myReader.Dispose()
        End With
        selectCommand.Dispose()
        Return lv

        Exit Function
Hata:
        If Not myReader Is Nothing Then
            myReader.Close()
        End If
        MsgBox("HATA(GetListView):" & Err.Number & " " & Err.Description)
    End Function

    ''' <summary>
    ''' Same layout as GetListView, but the columns come from al, which alternates header text and
    ''' width. {"Kod", 60, "Ad", 120} gives two columns of widths 60 and 120.
    ''' </summary>
    Public Function GetListViewFromArray(ByVal al As ArrayList, ByVal Left As Long, ByVal Top As Long, ByVal Width As Long, _
                                    ByVal Height As Long, Optional ByVal FullRowSelect As Boolean = False, Optional ByVal CHS As ColumnHeaderStyle = ColumnHeaderStyle.Clickable) As ListView
        Dim lv As ListView = New ListView
        Dim indx As Integer
        lv.Left = CInt(Left)
        lv.Top = CInt(Top)
        lv.Width = CInt(Width)
        lv.Height = CInt(Height)
        lv.View = System.Windows.Forms.View.Details
        lv.HeaderStyle = CHS
        lv.FullRowSelect = FullRowSelect

        ' The For adds 1 and the body adds another 1, so indx visits 0, 2, 4 and so on, and
        ' al(indx + 1) is the width paired with al(indx). al therefore needs an even count.
        For indx = 0 To al.Count - 1 Step 1
            lv.Columns.Add(CStr(al(indx)), CInt(al(indx + 1)), HorizontalAlignment.Center)
            indx += 1
        Next indx

        Return lv
    End Function

    ''' <summary> 
    ''' Open Sql Ce connection
    ''' </summary>
    ''' <param name="DatabaseName">Database file</param>
    ''' <returns>Connection Object</returns>
    ''' <remarks></remarks>
    Public Function ConnectSQLCe(ByVal DatabaseName As String) As SqlCeConnection
        ' This local variable has the same name as the shared dbConnCE and hides it inside this
        ' function. Storing the returned connection in the shared variable is left to the caller.
        Dim dbConnCE As SqlCeConnection = New SqlCeConnection()
        ' Create the connection string.
        On Error GoTo Hata
        ' The file name is wrapped in single quotes and the password is empty. The two size
        ' options set the maximum database size and buffer size for this connection.
        dbConnCE.ConnectionString = "Data Source = '" & DatabaseName & _
                                    "';Password = ''; " + _
                                    "max database size = 512;Max Buffer Size = 1024"
        ' If Open fails, the handler returns Nothing instead of raising, so callers must test the
        ' result for Nothing.
        dbConnCE.Open()
        Return dbConnCE
Hata:
        Return Nothing
    End Function

    ''' <summary> 
    ''' Open Sql connection
    ''' </summary>
    ''' <param name="Server">Server Name</param>
    ''' <param name="Port">Port Number</param>
    ''' <param name="Database">Database Name</param>
    ''' <param name="DBUserName">Server manager</param>
    ''' <param name="DBPassword">Server manager's password</param>
    ''' <returns>Connection Object</returns>
    ''' <remarks></remarks>
    Public Function ConnectSQL(ByVal Server As String, ByVal Port As Long, ByVal Database As String, ByVal DBUserName As String, ByVal DBPassword As String) As SqlConnection
        On Error GoTo Hata
        Dim NewConn As SqlConnection = Nothing
        NewConn = New SqlConnection

        ' Create the connection string.
        NewConn.ConnectionString = "Server='" & Server & "," & Port & "';Database='" & Database & _
                  "';User ID='" & DBUserName & _
                  "';Password='" & DBPassword & "';Connection Timeout=15"

        ' A failed Open jumps to Hata and returns Nothing; StartDBConn depends on that to report
        ' False.
        NewConn.Open()

        Return NewConn
Hata:
        Return Nothing
    End Function

    ''' <summary>
    '''  Comma to point
    ''' </summary>
    ''' <param name="Value">Deðiþtirilecek deðer</param>
    ''' <returns>Deðiþikliklerden sonraki deðer</returns>
    ''' <remarks></remarks>
    Public Function CommaToPoint(ByVal Value As Double) As String

        ' CStr formats with the current culture. On a system that uses comma decimals, 2.5 becomes
        ' "2,5" and then "2.5"; on a point-decimal system the text is already "2.5" and Replace
        ' changes nothing.
        CommaToPoint = Replace(CStr(Value), ",", ".")

    End Function

    ''' <summary>
    ''' Ondalıklı sayılarda kullanılan ayıracın nokta mı virgül mü olduğunu döndürür
    ''' </summary>
    ''' <returns>Ondalıklı sayı ayıracı</returns>
    ''' <remarks></remarks>
    Public Function DecimalPointer() As String

        ' Formatting the constant 1.1 exposes the current culture's separator: "1,1" yields ","
        ' and "1.1" yields ".". If neither appears, the result stays empty.
        Dim tmps As String = CStr(1.1)
        DecimalPointer = ""
        If InStr(tmps, ",") > 0 Then DecimalPointer = ","
        If InStr(tmps, ".") > 0 Then DecimalPointer = "."
    End Function

    ''' <summary>
    ''' Text alanýndaki tüm harfleri atar geriye sayý ve virgülü býrakýr
    ''' </summary>
    ''' <param name="text">Sayý içeren text</param>
    ''' <returns>Mevcut deðer</returns>
    ''' <remarks></remarks>
    Public Function OnlyNumber(ByVal text As String) As String

        Dim intCounter As Long

        OnlyNumber = ""

        ' Each character is tested on its own, and digits, points and commas are kept in order.
        ' "ab12,5c" becomes "12,5", while "1.234,5" passes through unchanged, so callers still
        ' have to parse the result. Empty input gives an empty string.
        For intCounter = 1 To Len(text)
            If IsNumeric(Mid(text, intCounter, 1)) Or _
                     Mid(text, intCounter, 1) = "." Or _
                     Mid(text, intCounter, 1) = "," Then
                OnlyNumber = OnlyNumber & Mid(text, intCounter, 1)
            End If
        Next

    End Function

    ''' <summary>
    ''' Text-Datetime formatýnda SQL'de kullanýlabilir, tarihi SQL'e gönderilecek þekilde formatlar
    ''' </summary>
    ''' <returns>Deðerli text</returns>
    ''' <remarks>Tarih text formatýnda geri döner</remarks>
    Public Function sStartDate(ByVal Tarih As DateTime) As String

        ' Returns a T-SQL CONVERT expression meant to be pasted into query text, not a date value.
        ' Style 102 is the year-first form. Month and day are not zero-padded, so month 3, day 5
        ' appear as "-3-5". The time is fixed at midnight, so the value marks the first moment of
        ' the day.
        sStartDate = "CONVERT(DATETIME, '" & Year(Tarih) & "-" & Month(Tarih) & "-" & Tarih.Day & " 00:00:00', 102)"

    End Function

    ''' <summary>
    ''' Text-Datetime formatýnda SQL'de kullanýlabilir, tarihi SQL'e gönderilecek þekilde formatlar
    ''' </summary>
    ''' <returns>Deðerli text</returns>
    ''' <remarks>Tarih text formatýnda geri döner</remarks>
    Public Function sEndDate(ByVal Tarih As DateTime) As String

        ' Pairs with sStartDate. 23:59:59 is the last whole second of the same day, so comparing
        ' between the two covers the full day to the second.
        sEndDate = "CONVERT(DATETIME, '" & Year(Tarih) & "-" & Month(Tarih) & "-" & Tarih.Day & " 23:59:59', 102)"

    End Function

    ''' <summary>
    ''' Tarihi SQL'de kullanýlabilecek þekilde formatlar
    ''' </summary>
    ''' <param name="Tarih">Datetime</param>
    ''' <returns>Text tipinde geri döner</returns>
    ''' <remarks></remarks>
    Public Function SQLDateTime(ByVal Tarih As DateTime) As String

        ' Hour, minute and second are unpadded too, so a time of 9:05:07 is written as 9:5:7
        ' inside the literal.
        SQLDateTime = "CONVERT(DATETIME, '" & Year(Tarih) & "-" & Month(Tarih) & "-" & Tarih.Day & " " & Hour(Tarih) & ":" & Minute(Tarih) & ":" & Second(Tarih) & "', 102)"
    End Function

    ''' <summary>
    ''' acmasonrasi dataadapter icin db baglantisini acar
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function StartDBConn() As Boolean
        ' A connection that is open is closed and dropped before reconnecting, so each call
        ' produces a fresh connection. One that exists but is not open is simply replaced.
        If Not (dbConn Is Nothing) Then
            If dbConn.State = ConnectionState.Open Then
                dbConn.Close()
                dbConn = Nothing
            End If
        End If
        ' Uses the stored server settings. ConnectSQL returns Nothing on any failure, which lands
        ' in the final Else and gives False.
        dbConn = ConnectSQL(sServer, nDBPortNo, sDatabase, sDBUserName, sDBPassword)
        If (Not dbConn Is Nothing) Then
            ' The returned connection's state is checked, so True means it is open and ready for
            ' commands.
            If dbConn.State <> ConnectionState.Open Then
                Return False
            Else
                Return True
            End If
        Else
            Return False
        End If
    End Function

    ''' <summary>
    ''' Veritabanı bağlantısını kapatır
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function StopDBConn() As Boolean
        ' Closes the shared server connection but keeps the object. A later StartDBConn then finds
        ' a closed connection and replaces it.
        If Not (dbConn Is Nothing) Then dbConn.Close()
    End Function

    ''' <summary>
    ''' Türkçe karakterleri düzgün böyütür
    ''' </summary>
    ''' <param name="text">büyütülecek text</param>
    ''' <returns>Büyütülmüþ text</returns>
    ''' <remarks>Yalnýzca türkçe karakterler</remarks>
    Function UCaseTR(ByVal text As String) As String
        Dim intCounter As Integer, strTempChar As String, tempUCase As String
        ' Turkish has dotted and dotless i, so "i" must become "İ" and "ı" must become "I". The
        ' other Turkish lower-case letters are mapped explicitly, and everything else goes through
        ' UCase$. "kişi" gives "KİŞİ". The result is built by appending to the function's own
        ' return variable, so an empty input returns Nothing.
        For intCounter = 1 To Len(text)
            strTempChar = Mid(text, intCounter, 1)
            Select Case strTempChar
                Case "ş"
                    tempUCase = "Ş"
                Case "ç"
                    tempUCase = "Ç"
                Case "ö"
                    tempUCase = "Ö"
                Case "ı"
                    tempUCase = "I"
                Case "ğ"
                    tempUCase = "Ğ"
                Case "ü"
                    tempUCase = "Ü"
                Case "i"
                    tempUCase = "İ"
                Case Else
                    tempUCase = UCase$(Mid(text, intCounter, 1))
            End Select
            UCaseTR = UCaseTR & tempUCase
        Next
    End Function

    ''' <summary>
    ''' Türkçe, Ýngilizde kullanýlmayan karakterleri düzgün böyütür
    ''' </summary>
    ''' <param name="text">büyütülecek text</param>
    ''' <returns>Büyütülmüþ text</returns>
    ''' <remarks>Ýngilizde kullanýlmayan karakterler</remarks>
    Function UCaseENG(ByVal text As String) As String
        Dim intCounter As Integer, strTempChar As String, tempUCase As String
        ' Folds the Turkish letters, in either case, to plain ASCII capitals; every other
        ' character goes through UCase$. "Şöğüt" gives "SOGUT". Both "ı" and "İ" become "I", and
        ' an empty input returns Nothing.
        For intCounter = 1 To Len(text)
            strTempChar = Mid(text, intCounter, 1)
            Select Case strTempChar
                Case "ş", "Ş"
                    tempUCase = "S"
                Case "ç", "Ç"
                    tempUCase = "C"
                Case "ö", "Ö"
                    tempUCase = "O"
                Case "ı", "İ"
                    tempUCase = "I"
                Case "ğ", "Ğ"
                    tempUCase = "G"
                Case "ü", "Ü"
                    tempUCase = "U"
                Case Else
                    tempUCase = UCase$(Mid(text, intCounter, 1))
            End Select
            UCaseENG = UCaseENG & tempUCase
        Next
    End Function

    ''' <summary>
    ''' Türkçe, Ýngilizde kullanýlmayan karakterleri düzgün böyütür
    ''' </summary>
    ''' <param name="text">dönüþtürülecek text</param>
    ''' <returns>Dönüþtürülmüþ text</returns>
    ''' <remarks>Ýngilizde kullanýlmayan karakterler</remarks>
    Public Function TurkishToEnglish(ByVal text As String) As String
        Dim intCounter As Integer, strTempChar As String, tempUCase As String
        ' Unlike the two functions above, case is kept. Each Turkish letter becomes its plain
        ' ASCII counterpart in the same case, and all other characters pass through unchanged.
        ' "Güneş" becomes "Gunes" and "İğne" becomes "Igne"; dotless "ı" becomes "i".
        For intCounter = 1 To Len(text)
            strTempChar = Mid(text, intCounter, 1)
            Select Case strTempChar
                Case "Ş"
                    tempUCase = "S"
                Case "Ç"
                    tempUCase = "C"
                Case "Ö"
                    tempUCase = "O"
                Case "İ"
                    tempUCase = "I"
                Case "Ğ"
                    tempUCase = "G"
                Case "Ü"
                    tempUCase = "U"
                Case "ş"
                    tempUCase = "s"
                Case "ç"
                    tempUCase = "c"
                Case "ö"
                    tempUCase = "o"
                Case "ı"
                    tempUCase = "i"
                Case "ğ"
                    tempUCase = "g"
                Case "ü"
                    tempUCase = "u"
                Case Else
                    tempUCase = Mid(text, intCounter, 1)
            End Select
            TurkishToEnglish = TurkishToEnglish & tempUCase
        Next
    End Function

    ''' <summary>
    ''' Sistemde ayarlý ondalýklý sayý karakterini æuanký ayarlarla uyumlu þekilde
    ''' Türkiye de kullaným , diðer birçok ülkede . olduðu için gerekli
    ''' </summary>
    ''' <returns>ondalýklý sayý karakteri , yada . olabilir</returns>
    ''' <remarks>Ýþleti sistemi ayarlarýna göre deðiþen deðer</remarks>
    Public Function WhatToUseDecimalPointer() As String

        ' Reads the separator straight from the current culture, where DecimalPointer infers it by
        ' formatting 1.1.
        WhatToUseDecimalPointer = System.Globalization.NumberFormatInfo.CurrentInfo.NumberDecimalSeparator

    End Function

    ''' <summary>
    ''' Gelen deðer boþ ise istenen deðeri döndürür boþ deðilse kendisini döndürür 
    ''' verileri kontrol etmek için kullanýlýr
    ''' </summary>
    ''' <param name="mValue">Kontrol edilecek deðer</param>
    ''' <param name="Response">Gerektiðinde dönecek olan deðer</param>
    ''' <returns>Kontrol edilen deðer</returns>
    ''' <remarks></remarks>
    Public Function IfNull(ByVal mValue As Object, ByVal Response As Object) As Object

        ' Treats both Nothing and DBNull as missing and returns Response for either. IfDBNull
        ' checks only DBNull, so a Nothing passed to it comes back unchanged.
        If mValue Is Nothing Then
            Return Response
        Else
            If IsDBNull(mValue) Then
                Return Response
            Else
                Return mValue
            End If
        End If

    End Function

    ''' <summary>
    '''Geçerli tarihlerden birisini geçerli olup olmadýðýný kontrol eder ve geri gönderir
    ''' </summary>
    ''' <param name="tarih1">geçerli tarih</param>
    ''' <returns>tarihin geçirili olup olmadýðýný</returns>
    ''' <remarks>False geçersiz true geçerli anlamýna gelir
    ''' </remarks>
    Public Function Tarih_kontrol(ByVal tarih1 As DateTime) As Boolean
        ' Errors are skipped line by line. Rebuilding a DateTime from its own year, month and day
        ' gives back the same day, so the month and day test passes for any argument and the year
        ' test below decides the result.
        On Error Resume Next
        Dim gecicitarih As DateTime
        gecicitarih = DateSerial(tarih1.Year, tarih1.Month, tarih1.Day)
        If Month(gecicitarih) <> tarih1.Month Or gecicitarih.Day <> tarih1.Day Then
            Tarih_kontrol = False
        Else
            Tarih_kontrol = True
        End If
        ' The year must equal the working year in glb_nCalismaYili. Otherwise a message shows both
        ' years and False is returned, even for a valid date.
        If tarih1.Year <> glb_nCalismaYili Then
            Tarih_kontrol = False
            MsgBox("Çalışma yılınız:" & glb_nCalismaYili & vbCrLf & "İşlem yılınız:" & tarih1.Year & vbCrLf & "Yıl çalışma yılı ile aynı olmak zorundadır!")
        Else
        End If
    End Function

    ''' <summary>
    ''' Verilen deðerin geçerli tarih olup olmadýðýný kontrol eder
    ''' </summary>
    ''' <param name="gun"></param>
    ''' <param name="ay"></param>
    ''' <param name="yil"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function Tarih_kontrol(ByVal gun As Integer, ByVal ay As Integer, ByVal yil As Integer) As Boolean
        On Error Resume Next
        Dim gecicitarih As DateTime
        ' DateSerial rolls out-of-range parts into the next period, so comparing the rebuilt month
        ' and day with the inputs exposes impossible dates. Day 31, month 4 rolls to day 1 of
        ' month 5; the month no longer matches, so the result is False. Month 13 rolls to month 1
        ' and fails the same way. The year is not checked here.
        gecicitarih = DateSerial(yil, ay, gun)
        If Month(gecicitarih) <> ay Or gecicitarih.Day <> gun Then
            Return False
        Else
            Return True
        End If
    End Function

    ''' <summary>
    ''' Belge No Artýrýr.
    ''' </summary>
    ''' <param name="text">Artmasý istenen deðer</param>
    ''' <param name="turkce">logic deðer</param>
    ''' <param name="ingilizce">logic deðer</param>
    ''' <returns>Artmýş değer</returns>
    ''' <remarks></remarks>
    Public Function IncBelgeNo(ByVal text As String, Optional ByVal turkce As Boolean = False, Optional ByVal ingilizce As Boolean = False) As String
        ' Steps a document number the way an odometer turns. Starting from the last character,
        ' each letter or digit is replaced by its successor from IncBelgeNoSonraki. The carry
        ' moves left only when a character wraps: z to a, Z to A, or 9 to 0.
        Dim elemanno As Long, tempText As String
        Dim temp As String
        ' On error a message box names the routine and the function returns Nothing.
        On Error GoTo IncBelgeNoHata
        For elemanno = Len(text) To 1 Step -1
            ' Characters with no successor, such as "-" or "/", come back as vbNullChar and are
            ' left in place, so the carry passes over them: "AB-99" becomes "AC-00".
            temp = IncBelgeNoSonraki(Mid(text, elemanno, 1), turkce, ingilizce)
            If temp <> vbNullChar Then
                tempText = ""
                ' The string is rebuilt from the text before this position, the new character and
                ' the text after it. The two checks skip the empty prefix at the first position
                ' and the empty suffix at the last.
                If elemanno > 1 Then tempText = Mid(text, 1, elemanno - 1)
                tempText = tempText & temp
                If elemanno < Len(text) _
                Then tempText = tempText & _
                Mid(text, elemanno + 1, Len(text) - elemanno)
                text = tempText
                'text olusturma
                Select Case temp
                    ' A wrapped letter keeps the carry going. A letter that wraps at the first
                    ' position adds nothing in front, so "zz" becomes "aa".
                    Case "a", "A"
                        'devam et
                    Case "0"
                        ' A digit carry out of the first position lengthens the number by
                        ' prefixing "1": "99" turns into "00" and then "100".
                        If elemanno = 1 Then
                            text = "1" & text
                            Exit For
                        Else
                            'bir sola git
                        End If
                    ' Any other result means there is no carry, so the loop stops. "A19" becomes
                    ' "A20": the 9 wraps to 0 and the 1 steps to 2.
                    Case Else
                        Exit For
                End Select
            Else
            End If
        Next elemanno
        Return text

        Exit Function
IncBelgeNoHata:
        MsgBox("modGLB_UtilityIncBelgeNo")
    End Function

    ''' <summary>
    ''' Sonraki harfi bulur
    ''' </summary>
    ''' <param name="harf">Önceki harf</param>
    ''' <param name="turkce">Türkçelik durumu</param>
    ''' <param name="ingilizce">ingilizce kullanýlmasý durumu</param>
    ''' <returns>bir sonraki harf</returns>
    ''' <remarks></remarks>
    Private Function IncBelgeNoSonraki _
    (ByVal harf As String, ByVal turkce As Boolean, ByVal ingilizce As Boolean) As String
        ' Returns the next character in the alphabet chosen by the flags, or vbNullChar for a
        ' character that cannot be advanced. With turkce, the Turkish letters are placed after
        ' their base letters: c, ç, d; g, ğ, h; h, ı, i; I, İ, J; o, ö, p; s, ş, t; u, ü, v.
        ' Without it, c goes straight to d. Without ingilizce, q, w and x are skipped: p goes to
        ' r, and v and w go to y.
        On Error GoTo IncBelgeNoSonrakiHata

        Select Case harf
            ' A Turkish letter always advances to the next plain letter whatever the flags, so a
            ' number that already contains one keeps counting.
            Case "Ç"
                Return "D"
            Case "ç"
                Return "d"
            Case "ı"
                Return "i"
            Case "İ"
                Return "J"
            Case "ğ"
                Return "h"
            Case "Ğ"
                Return "H"
            Case "ü"
                Return "v"
            Case "Ü"
                Return "V"
            Case "ş"
                Return "t"
            Case "Ş"
                Return "T"
            Case "ö"
                Return "p"
            Case "Ö"
                Return "P"
            Case "p"
                ' q, w and x appear only when ingilizce is set.
                If ingilizce Then
                    Return "q"
                Else
                    Return "r"
                End If
            Case "P"
                If ingilizce Then
                    Return "Q"
                Else
                    Return "R"
                End If
            Case "v"
                If ingilizce Then
                    Return "w"
                Else
                    Return "y"
                End If
            Case "V"
                If ingilizce Then
                    Return "W"
                Else
                    Return "Y"
                End If
            Case "w"
                If ingilizce Then
                    Return "x"
                Else
                    Return "y"
                End If
            Case "W"
                If ingilizce Then
                    Return "X"
                Else
                    Return "Y"
                End If
            Case "c"
                If turkce Then
                    Return "ç"
                Else
                    Return "d"
                End If
            Case "C"
                If turkce Then
                    Return "Ç"
                Else
                    Return "D"
                End If
            Case "h"
                ' Lower-case h leads to dotless ı, which steps to dotted i above. Upper case
                ' follows I, İ, J, with H itself handled by the ASCII step at the end.
                If turkce Then
                    Return "ı"
                Else
                    Return "i"
                End If
            Case "I"
                If turkce Then
                    Return "İ"
                Else
                    Return "J"
                End If
            Case "g"
                If turkce Then
                    Return "ğ"
                Else
                    Return "h"
                End If
            Case "G"
                If turkce Then
                    Return "Ğ"
                Else
                    Return "H"
                End If
            Case "o"
                If turkce Then
                    Return "ö"
                Else
                    Return "p"
                End If
            Case "O"
                If turkce Then
                    Return "Ö"
                Else
                    Return "P"
                End If
            Case "s"
                If turkce Then
                    Return "ş"
                Else
                    Return "t"
                End If
            Case "S"
                If turkce Then
                    Return "Ş"
                Else
                    Return "T"
                End If
            Case "u"
                If turkce Then
                    Return "ü"
                Else
                    Return "v"
                End If
            Case "U"
                If turkce Then
                    Return "Ü"
                Else
                    Return "V"
                End If
            Case "z"
                ' z, Z and 9 wrap to a, A and 0; IncBelgeNo watches for those three results to
                ' carry left.
                Return "a"
            Case "Z"
                Return "A"
            Case "9"
                Return "0"
            Case Else
                ' ASCII letters and the digits 0 to 8 step to the next character code, so "b"
                ' becomes "c" and "4" becomes "5". Anything else, including spaces and
                ' punctuation, gives vbNullChar so the caller leaves it alone.
                If Asc(harf) > 64 And Asc(harf) < 91 Or _
                   Asc(harf) > 96 And Asc(harf) < 123 Or _
                   Asc(harf) > 47 And Asc(harf) < 57 Then
                    Return Chr(Asc(harf) + 1)
                Else
                    Return vbNullChar
                End If
        End Select

        Exit Function
IncBelgeNoSonrakiHata:
        ' On error a message names the routine and the function returns Nothing.
        MsgBox("modGLB_UtilityIncBelgeNoSonraki")
    End Function

    ''' <summary>
    ''' Gelen deðer null ise belirtilen deðeri dönderir deðilse kendisini gönderir
    ''' </summary>
    ''' <param name="mValue">kontrol edilecek deðer</param>
    ''' <param name="Response">null ise dönülecek deðer</param>
    ''' <returns>kontrol edilen deðer</returns>
    ''' <remarks></remarks>
    Public Function IfDBNull(ByVal mValue As Object, ByVal Response As Object) As Object

        ' IsDataGridListExists uses this to turn a DBNull scalar into 0 before comparing.
        If IsDBNull(mValue) Then
            Return Response
        Else
            Return mValue
        End If

    End Function

    ''' <summary>
    ''' Yerel veritabanını sıkıştırır ya da onarır
    ''' </summary>
    ''' <returns></returns>
    Public Function DBServis(Optional ByVal bRepair As Boolean = False) As Boolean

        ' Rebuilds the local database file into a temporary copy and then swaps the copy in. The
        ' default compacts; when bRepair is True it repairs and recovers corrupted rows.
        Dim bResult As Boolean = False
        Dim OldDBName, TmpDBName As String
        Dim engine As SqlCeEngine

        On Error GoTo Hata
        OldDBName = sLocalDB
        ' The temporary file sits beside the database with ".tmp" appended. A leftover from an
        ' earlier run is deleted first so the engine can create the file fresh.
        TmpDBName = sLocalDB & ".tmp"
        engine = New SqlCeEngine("Data Source = " & OldDBName)

        'Tmp DB var ise siliyoruz.
        If System.IO.File.Exists(TmpDBName) Then
            System.IO.File.Delete(TmpDBName)
        End If

        'Veritabaný yedeðini alýyoruz
        If bRepair Then
            engine.Repair("Data Source = " & TmpDBName, RepairOption.RecoverCorruptedRows)
        Else
            engine.Compact("Data Source = " & TmpDBName)
        End If

        ' The engine is disposed before the original file is deleted and the copy is renamed over
        ' it. Any failure in the rebuild or in the file swap jumps to Hata, which shows the error
        ' and returns False.
        engine.Dispose()

        'Eski Veritabanýný siliyoruz
        System.IO.File.Delete(OldDBName)

        'Tmp DB'mizi Old yapýyoruz
        System.IO.File.Move(TmpDBName, OldDBName)

        Return True

        Exit Function
Hata:
        MsgBox("DBServis işlemi sırasında hata oluştu. " & Err.Number & "-" & Err.Description)
        Return bResult
    End Function

    ''' <summary>
    ''' Tutarı yazıyla döndürür
    ''' </summary>
    ''' <param name="XRakam">Deðeri Girilecek Say</param>
    ''' <returns>okunaklý hale gelmiþ hali</returns>
    ''' <remarks></remarks>
    Public Function YaziTura(ByVal XRakam As Object) As String
        ' Spells a money amount in Turkish capitals as lira and kuruş, so 12.5 gives "ONIKI TL ,
        ' ELLI KR". A non-numeric argument makes CDbl fail and, through Hata, returns Nothing.
        On Error GoTo Hata
        Dim IStr, IntDig, DecDig, Lastx As Integer, IntPrt As Double, DecPrt As Long, xx As Double, Str1, Str2 As String, _
        IntFlag As Boolean
        ' Scaling by 1000 moves three decimals into the digit string. 12.5 gives "12500": the
        ' leading digits "12" are the integer part, and the last three "500" hold two kuruş digits
        ' plus one rounding digit. From the next line on, errors are skipped instead of jumping to
        ' Hata.
        xx = CDbl(XRakam) * 1000
        On Error Resume Next
        ' Three digits or fewer mean the amount is below 1, so the integer part is zero. 0.5 gives
        ' "500", which reads as "ELLI KR".
        If Len(CStr(xx)) <= 3 Then
            IntPrt = 0
        Else
            IntPrt = CLng(Left(CStr(xx), Len(CStr(xx)) - 3))
        End If
        ' The third decimal rounds the kuruş half up. When xx is 1995, the kuruş digits are "99"
        ' and the rounding digit is 5, so 99 becomes 100.
        If CInt(Right(CStr(xx), 1)) >= 5 Then
            DecPrt = CLng(Mid(Right("00" & CStr(xx), 3), 1, 2)) + 1
        Else
            DecPrt = CLng(Mid(Right("00" & CStr(xx), 3), 1, 2))
        End If
        ' 100 kuruş carry into the lira. The 1995 case ends as 2 lira and 0 kuruş, read as "IKI
        ' TL".
        If DecPrt = 100 Then
            DecPrt = 0
            IntPrt = IntPrt + 1
        End If
        IntFlag = True
        Str1 = ""
        Str2 = ""
        ' Digit counts choose the reading path. A kuruş value of 0 has one digit and spells as
        ' empty, so no KR part is added.
        IntDig = Len(CStr(IntPrt))
        DecDig = Len(CStr(DecPrt))
        Select Case DecDig
            Case 1
                Str2 = Str2 + Birler(Val(DecPrt), 0, DecDig, 1)
            Case 2
                Str2 = Str2 + Onlar(Val(Left(CStr(DecPrt), 1)))
                Str2 = Str2 + Birler(Val(Right(CStr(DecPrt), 1)), 0, DecDig, 1)
        End Select
        ' Integer parts of up to three digits are read directly as hundreds, tens and ones; longer
        ' ones are read digit by digit in the loop below.
        Select Case IntDig
            Case 1
                Str1 = Str1 + Birler(Val(IntPrt), 0, IntDig, 1)
            Case 2
                Str1 = Str1 + Onlar(Val(Left(CStr(IntPrt), 1)))
                Str1 = Str1 + Birler(Val(Right(CStr(IntPrt), 1)), 0, IntDig, 1)
            Case 3
                Str1 = Str1 + Yuzler(Val(Left(CStr(IntPrt), 1)))
                Str1 = Str1 + Onlar(Val(Mid(CStr(IntPrt), 2, 1)))
                Str1 = Str1 + Birler(Val(Right(CStr(IntPrt), 1)), 0, IntDig, 1)
            Case Is > 3
                For IStr = 0 To IntDig - 1
                    ' Lastx counts the digits from the current one to the end, so its remainder by
                    ' 3 gives the place inside a group of three: 3, 6 and so on are hundreds, 2, 5
                    ' and so on tens, and 1, 4 and so on ones.
                    Lastx = IntDig - IStr
                    ' When a group boundary is reached and every remaining digit is zero, the text
                    ' is finished at once. 2000 reads "IKIBIN" after its first digit, and the
                    ' three zeros are never visited.
                    If Lastx Mod 3 = 0 And Val(Right(CStr(IntPrt), Lastx)) = 0 Then
                        If Str1 <> "" And Str2 = "" Then YaziTura = "" + Str1 & " TL"
                        If Str1 = "" And Str2 <> "" Then YaziTura = "" + Str2 & " KR"
                        If Str1 = "" And Str2 = "" Then YaziTura = "SIFIR" & " YTL"
                        If Str1 <> "" And Str2 <> "" Then YaziTura = "" + Str1 & " TL , " & Str2 & " KR"
                        Exit Function
                    End If
                    Select Case Lastx
                        Case 3, 6, 9, 12, 15
                            Str1 = Str1 + Yuzler(Val(Mid(CStr(IntPrt), IStr + 1, 1)))
                        Case 2, 5, 8, 11, 14
                            Str1 = Str1 + Onlar(Val(Mid(CStr(IntPrt), IStr + 1, 1)))
                        Case 1, 4, 7, 10, 13
                            ' At the ones place, Birler receives the total digit count and Lastx,
                            ' so the leading 1 of a four-digit number is dropped and 1500 reads
                            ' "BINBESYÜZ". The scale word follows only when the group ending at
                            ' this digit is not all zeros; Val of the leading digits Mod 1000
                            ' checks that.
                            Str1 = Str1 + Birler(Val(Mid(CStr(IntPrt), IStr + 1, 1)), Lastx Mod 3, IntDig, Lastx)
                            If Val(Left(CStr(IntPrt), IStr + 1)) Mod 1000 <> 0 Then Str1 = Str1 + Desimal(Lastx, IntDig)
                    End Select
                Next IStr
        End Select
        ' The four combinations decide which parts appear: lira only, kuruş only, both joined by "
        ' , ", or "SIFIR TL" when both are empty, as for 0.
        If Str1 <> "" And Str2 = "" Then YaziTura = "" + Str1 & " TL"
        If Str1 = "" And Str2 <> "" Then YaziTura = "" + Str2 & " KR"
        If Str1 = "" And Str2 = "" Then YaziTura = "SIFIR" & " TL"
        If Str1 <> "" And Str2 <> "" Then YaziTura = "" + Str1 & " TL , " & Str2 & " KR"

        Exit Function
Hata:
    End Function

    ''' <summary>
    ''' Maps a hundreds digit to its word. 1 gives plain "YÜZ" with nothing in front, and 0 or any
    ''' out-of-range value gives an empty string, so a zero digit adds nothing.
    ''' </summary>
    Public Function Yuzler(ByVal x As Integer) As String

        Select Case x
            Case 1
                Yuzler = "YÜZ"
                Exit Function
            Case 2
                Yuzler = "İKİYÜZ"
                Exit Function
            Case 3
                Yuzler = "ÜÇYÜZ"
                Exit Function
            Case 4
                Yuzler = "DÖRTYÜZ"
                Exit Function
            Case 5
                Yuzler = "BESYÜZ"
                Exit Function
            Case 6
                Yuzler = "ALTIYÜZ"
                Exit Function
            Case 7
                Yuzler = "YEDIYÜZ"
                Exit Function
            Case 8
                Yuzler = "SEKIZYÜZ"
                Exit Function
            Case 9
                Yuzler = "DOKUZYÜZ"
                Exit Function
            Case Else
                Yuzler = ""
                Exit Function
        End Select

    End Function

    ''' <summary>
    ''' Maps a tens digit to its word, so 3 gives "OTUZ". 0 gives an empty string.
    ''' </summary>
    Public Function Onlar(ByVal x As Integer) As String

        Select Case x
            Case 1
                Onlar = "ON"
                Exit Function
            Case 2
                Onlar = "YIRMI"
                Exit Function
            Case 3
                Onlar = "OTUZ"
                Exit Function
            Case 4
                Onlar = "KIRK"
                Exit Function
            Case 5
                Onlar = "ELLI"
                Exit Function
            Case 6
                Onlar = "ALTMIS"
                Exit Function
            Case 7
                Onlar = "YETMIS"
                Exit Function
            Case 8
                Onlar = "SEKSEN"
                Exit Function
            Case 9
                Onlar = "DOKSAN"
                Exit Function
            Case Else
                Onlar = ""
                Exit Function
        End Select

    End Function

    ''' <summary>
    ''' Maps a ones digit to its word. Uzun is the total digit count and IntDig is the digit's
    ''' position from the right. When both are 4, a digit 1 is dropped so that the thousands read
    ''' "BIN" alone.
    ''' </summary>
    Public Function Birler(ByVal x As Integer, ByVal Modx As Integer, ByVal Uzun As Integer, ByVal IntDig As Integer) As String

        Select Case x
            Case 1
                If IntDig = 4 And Uzun = 4 Then
                    Birler = ""
                    Exit Function
                Else
                    Birler = "BIR"
                    Exit Function
                End If
            Case 2
                Birler = "IKI"
                Exit Function
            Case 3
                Birler = "ÜÇ"
                Exit Function
            Case 4
                Birler = "DÖRT"
                Exit Function
            Case 5
                Birler = "BES"
                Exit Function
            Case 6
                Birler = "ALTI"
                Exit Function
            Case 7
                Birler = "YEDI"
                Exit Function
            Case 8
                Birler = "SEKIZ"
                Exit Function
            Case 9
                Birler = "DOKUZ"
                Exit Function
            Case Else
                Birler = ""
                Exit Function
        End Select

    End Function

    ''' <summary>
    ''' Returns the scale word for the ones position x of a group: 4 gives BIN, 7 MILYON, 10 MILYAR
    ''' and 13 TRILYON. The word appears only if the number's length y reaches that position, so
    ''' Desimal(7, 9) gives "MILYON" but Desimal(10, 9) gives an empty string. Lengths below 4 or
    ''' above 15 give no word.
    ''' </summary>
    Public Function Desimal(ByVal x As Integer, ByVal y As Integer) As String

        Select Case y
            Case 13, 14, 15
                Select Case x
                    Case 13
                        Desimal = "TRILYON"
                        Exit Function
                    Case 10
                        Desimal = "MILYAR"
                        Exit Function
                    Case 7
                        Desimal = "MILYON"
                        Exit Function
                    Case 4
                        Desimal = "BIN"
                        Exit Function
                    Case Else
                        Desimal = ""
                        Exit Function
                End Select
            Case 10, 11, 12
                Select Case x
                    Case 10
                        Desimal = "MILYAR"
                        Exit Function
                    Case 7
                        Desimal = "MILYON"
                        Exit Function
                    Case 4
                        Desimal = "BIN"
                        Exit Function
                    Case Else
                        Desimal = ""
                        Exit Function
                End Select
            Case 7, 8, 9
                Select Case x
                    Case 7
                        Desimal = "MILYON"
                        Exit Function
                    Case 4
                        Desimal = "BIN"
                        Exit Function
                    Case Else
                        Desimal = ""
                        Exit Function
                End Select
            Case 4, 5, 6
                Select Case x
                    Case 4
                        Desimal = "BIN"
                        Exit Function
                    Case Else
                        Desimal = ""
                        Exit Function
                End Select
            Case Else
                Desimal = ""
                Exit Function
        End Select

    End Function

    ''' <summary>
    ''' DataGrid kutusunun renklendirilmesi için kullanýlýr.
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function DataGridColumnsFormat(ByVal sTableName As String, ByVal clDataGridColumns As ArrayList) As System.Windows.Forms.DataGridTableStyle
        ' Turns a clsDataGridColumns list, as returned by GetDataGridColumnLists, into a table
        ' style that applies to the table named sTableName. Columns are added in list order, which
        ' becomes their display order.
        Dim sc As Color = SystemColors.ControlDark
        Dim DataGridTableStyle As DataGridTableStyle

        DataGridTableStyle = New DataGridTableStyle
        DataGridTableStyle.MappingName = sTableName

        Dim col As clsDataGridColumns
        Dim indx As Integer
        For indx = 0 To clDataGridColumns.Count - 1
            col = New clsDataGridColumns
            col = CType(clDataGridColumns(indx), clsDataGridColumns)
            ' Plain text-box columns; this overload sets no owner grid, read-only flag or
            ' alternating colour.
            Dim TextCol As DataGridTextBoxColumn = New DataGridTextBoxColumn()
            With TextCol
                .MappingName = col.MappingName
                .HeaderText = col.HeaderText
                .Width = col.Width
                ' Date columns, and any type not listed, show blank for nulls. The decimal types
                ' instead get a numeric format string and keep the default null text: PARA_FORMAT
                ' for both plain and money decimals, MIKTAR_FORMAT for quantities.
                If col.Type = eType._DATETIME Then
                    .NullText = ""
                ElseIf col.Type = eType._DECIMAL Then
                    .Format = PARA_FORMAT
                ElseIf col.Type = eType._DECIMAL_PARA Then
                    .Format = PARA_FORMAT
                ElseIf col.Type = eType._DECIMAL_MIKTAR Then
                    .Format = MIKTAR_FORMAT
                Else
                    .NullText = ""
                End If
            End With
            DataGridTableStyle.GridColumnStyles.Add(TextCol)
        Next indx
        Return DataGridTableStyle
    End Function

    Public Function DataGridColumnsFormat(ByVal grid As DataGrid, ByVal sTableName As String, ByVal clDataGridColumns As ArrayList) As System.Windows.Forms.DataGridTableStyle
        ' Same mapping as the overload above, but it builds DataGridCustomTextBoxColumn objects
        ' tied to grid. Each column's read-only state comes from the layout, and alternating rows
        ' use SystemColors.ControlDark.
        Dim sc As Color = SystemColors.ControlDark
        Dim DataGridTableStyle As DataGridTableStyle

        DataGridTableStyle = New DataGridTableStyle
        DataGridTableStyle.MappingName = sTableName

        Dim col As clsDataGridColumns
        Dim indx As Integer
        For indx = 0 To clDataGridColumns.Count - 1
            col = New clsDataGridColumns
            col = CType(clDataGridColumns(indx), clsDataGridColumns)
            Dim TextCol As New DataGridCustomColumns.DataGridCustomTextBoxColumn
            With TextCol
                .Owner = grid
                .MappingName = col.MappingName
                .HeaderText = col.HeaderText
                .Width = col.Width
                .ReadOnly = col._ReadOnly
                .AlternatingBackColor = sc
                If col.Type = eType._DATETIME Then
                    .NullText = ""
                ElseIf col.Type = eType._DECIMAL Then
                    .Format = PARA_FORMAT
                ElseIf col.Type = eType._DECIMAL_PARA Then
                    .Format = PARA_FORMAT
                ElseIf col.Type = eType._DECIMAL_MIKTAR Then
                    .Format = MIKTAR_FORMAT
                Else
                    .NullText = ""
                End If
            End With
            DataGridTableStyle.GridColumnStyles.Add(TextCol)
        Next indx
        Return DataGridTableStyle
    End Function

    Public Function DataGridColumnsFormat1(ByVal sTableName As String, ByVal clDataGridColumns As ArrayList, ByVal dgrid As DataGrid) As System.Windows.Forms.DataGridTableStyle
        ' Like the grid overload, with the parameters in a different order, except that every
        ' column is made read-only and no alternating colour is set.
        Dim DataGridTableStyle As New DataGridTableStyle
        DataGridTableStyle.MappingName = sTableName

        Dim col As clsDataGridColumns
        Dim indx As Integer
        For indx = 0 To clDataGridColumns.Count - 1
            col = New clsDataGridColumns
            col = CType(clDataGridColumns(indx), clsDataGridColumns)
            Dim TextCol As DataGridCustomTextBoxColumn = New DataGridCustomTextBoxColumn
            With TextCol
                .MappingName = col.MappingName
                .HeaderText = col.HeaderText
                .Width = col.Width
                .Owner = dgrid
                .ReadOnly = True
                If col.Type = eType._DATETIME Then
                    .NullText = ""
                ElseIf col.Type = eType._DECIMAL Then
                    .Format = PARA_FORMAT
                ElseIf col.Type = eType._DECIMAL_PARA Then
                    .Format = PARA_FORMAT
                ElseIf col.Type = eType._DECIMAL_MIKTAR Then
                    .Format = MIKTAR_FORMAT
                Else
                    .NullText = ""
                End If
            End With
            DataGridTableStyle.GridColumnStyles.Add(TextCol)
        Next indx
        Return DataGridTableStyle
    End Function

    Public Function IfStorageExistsCreateFile() As Boolean
        ' Returns True only when a storage folder is found and CreateFile succeeds on it. With no
        ' folder the user sees an activation message and False is returned.
        IfStorageExistsCreateFile = False

        Dim sStoragePath As String = IsStorageExists()

        If sStoragePath = "" Then
            MsgBox("Etkinleştirme işlemini gerçekleştirmek için lütfen PelleTor ile görüşünüz!", MsgBoxStyle.Information)
            Exit Function
        End If

        If CreateFile(sStoragePath) Then
            IfStorageExistsCreateFile = True
        End If
    End Function

    ''' <summary>
    ''' Versiyon_1.0 güncellemesi için yazýldý... Þu anki geçici çözüm PDA0 da bulunan
    ''' bir kart yoksa kart bulunamadý. Etkinleþtirme için lütfen PelleTor ile görüþünüz!
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function IsStorageExists() As String
        ' Probes a fixed list of root folders in order and returns the first that exists, so when
        ' several are present the earlier entry wins. An empty string means none matched, and
        ' IfStorageExistsCreateFile treats that as failure.
        Dim sPath As String = "\Storage"
        If System.IO.Directory.Exists(sPath) Then
            Return sPath
        End If

        sPath = "\Flash Disk"
        If System.IO.Directory.Exists(sPath) Then
            Return sPath
        End If

        sPath = "\Nand"
        If System.IO.Directory.Exists(sPath) Then
            Return sPath
        End If

        sPath = "\PocketStore"
        If System.IO.Directory.Exists(sPath) Then
            Return sPath
        End If

        sPath = "\Platform"
        If System.IO.Directory.Exists(sPath) Then
            Return sPath
        End If

        sPath = "\iPAQ File Store"
        If System.IO.Directory.Exists(sPath) Then
            Return sPath
        End If

        sPath = "\ProgramStore"
        If System.IO.Directory.Exists(sPath) Then
            Return sPath
        End If

        sPath = "\FlashDisk"
        If System.IO.Directory.Exists(sPath) Then
            Return sPath
        End If

        sPath = "\Storage Card"
        If System.IO.Directory.Exists(sPath) Then
            Return sPath
        End If

        sPath = "\Backup Disk"
        If System.IO.Directory.Exists(sPath) Then
            Return sPath
        End If

        sPath = "\User application"
        If System.IO.Directory.Exists(sPath) Then
            Return sPath
        End If

        Return ""
    End Function

    Public Function LoadKeyboard(ByVal Strx As String, Optional ByVal Caption As String = "") As String
        ' Shows the on-screen keyboard form seeded with Strx and Caption. ShowDialog blocks until
        ' the form closes, so sGetText then holds the edited text, which is returned before the
        ' form is disposed.
        Dim frm As New frmTurkceKlavye
        With frm
            .sSetText = Strx
            .sCaption = Caption
            .ShowDialog()
            LoadKeyboard = .sGetText
        End With
        frm.Dispose()
    End Function

#End Region

End Module
