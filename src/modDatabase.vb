' Maintains the device's local SQL Server Compact database and its link to a remote SQL Server. It
' rebuilds the local file with a key-value settings table and the other local tables, reads and
' writes settings by key, downloads print design templates from the remote tbPrb_MobileReport
' table into .xml files under sProgramPath, and drops or adds indexes by table name. Local work
' goes through the shared dbConnCE connection, which CreateLocalDatabase replaces and which the
' settings, local index and Update_PrinterDesign routines reuse. Remote work goes through dbConn,
' which the design routines open with StartDBConn and close with StopDBConn. Most routines catch
' errors with an On Error handler that shows a message box and returns False or the value read so
' far.
Option Explicit On

'TCP/IP kullanmak için.
Imports System
Imports System.Data
Imports System.Data.SqlClient

Partial Module modDatabase


    '####################################################################################################
    Function CreateLocalDatabase() As Boolean

        ' This handler only covers closing a connection that is already open; it is switched off
        ' again once the close finishes.
        On Error GoTo DB_ERR

        Dim LocalCMD As SqlServerCe.SqlCeCommand
        Dim sConnectionString As String
        Dim bResult As Boolean = False


        'Veritabanı hata olma ihtimaline karşı açıksa kapatılır.
        If Not dbConnCE Is Nothing AndAlso dbConnCE.State = ConnectionState.Open Then
            dbConnCE.Close()
            ' Pumps UI messages until the connection reports Closed, so the database file is not
            ' still held when it is deleted below.
            Do While dbConnCE.State <> ConnectionState.Closed
                Application.DoEvents()
            Loop
        End If
        ' Until Resume Next is set, no handler is active, so a failure to delete or create the
        ' file raises to the caller instead of showing the message box.
        On Error GoTo 0

        'Eğer varsa ve hatalı cihazdan siliniyor.
        If IO.File.Exists(sLocalDB) Then
            ' CreateDatabase needs an empty path, so any existing file, whether valid or broken,
            ' is removed first and all of its data is lost.
            IO.File.Delete(sLocalDB)
        End If

        sConnectionString = "Data Source = " & sLocalDB & "; Password =;"

        ' The engine is used only to create the empty file and is disposed at once; the connection
        ' used for the tables is opened separately below.
        With New SqlServerCe.SqlCeEngine(sConnectionString)
            .CreateDatabase()
            .Dispose()
        End With

        On Error GoTo 0
        'Şu an veritabanı olmadığı için hata alabiliriz.
        On Error Resume Next
        LocalCMD = New SqlServerCe.SqlCeCommand

        ' dbConnCE now points at the new file; SaveSetting, GetSetting and the table builders
        ' below all read this shared field, so it must be set before they run.
        dbConnCE = ConnectSQLCe(sLocalDB)

        With LocalCMD
            .Connection = dbConnCE

            ' tbVariants is the key-value store behind GetSetting and SaveSetting; Variant is the
            ' key, but the schema does not make it unique.
            .CommandText = "CREATE TABLE tbVariants (MID INT IDENTITY(1,1) PRIMARY KEY, Variant nVARCHAR(150),Value nVARCHAR(200))"
            .ExecuteNonQuery()

            ' Seeds every known key with a default value, so later SaveSetting calls find the row
            ' and UPDATE it instead of inserting a second one.
            .CommandText = "INSERT INTO tbVariants (Variant,Value) VALUES('DBUserName','pelletor')"
            .ExecuteNonQuery()

            .CommandText = "INSERT INTO tbVariants (Variant,Value) VALUES('DBPassword','<password>')"
            .ExecuteNonQuery()

            .CommandText = "INSERT INTO tbVariants (Variant,Value) VALUES('DBServerName','')"
            .ExecuteNonQuery()

            .CommandText = "INSERT INTO tbVariants (Variant,Value) VALUES('DBDatabase','')"
            .ExecuteNonQuery()

            .CommandText = "INSERT INTO tbVariants (Variant,Value) VALUES('PelletorDB','')"
            .ExecuteNonQuery()

            .CommandText = "INSERT INTO tbVariants (Variant,Value) VALUES('DBPort','1433')"
            .ExecuteNonQuery()

            .CommandText = "INSERT INTO tbVariants (Variant,Value) VALUES('PrinterPort','COM4')"
            .ExecuteNonQuery()

            .CommandText = "INSERT INTO tbVariants (Variant,Value) VALUES('Printer','A')"
            .ExecuteNonQuery()

            .CommandText = "INSERT INTO tbVariants (Variant,Value) VALUES('PrinterIP','')"
            .ExecuteNonQuery()

            .CommandText = "INSERT INTO tbVariants (Variant,Value) VALUES('PrinterIP_PORT','')"
            .ExecuteNonQuery()

            .CommandText = "INSERT INTO tbVariants (Variant,Value) VALUES('StartCariKod','')"
            .ExecuteNonQuery()

            .CommandText = "INSERT INTO tbVariants (Variant,Value) VALUES('EndCariKod','')"
            .ExecuteNonQuery()

            .CommandText = "INSERT INTO tbVariants (Variant,Value) VALUES('StartStokKod','')"
            .ExecuteNonQuery()

            .CommandText = "INSERT INTO tbVariants (Variant,Value) VALUES('EndStokKod','')"
            .ExecuteNonQuery()

            ' Flags are stored as the text '0' and read back as strings through GetSetting.
            .CommandText = "INSERT INTO tbVariants (Variant,Value) VALUES('bOnlineCariKart','0')"
            .ExecuteNonQuery()

            .CommandText = "INSERT INTO tbVariants (Variant,Value) VALUES('bOnlineStokKart','0')"
            .ExecuteNonQuery()

            .CommandText = "INSERT INTO tbVariants (Variant,Value) VALUES('bOnlineDepoKart','0')"
            .ExecuteNonQuery()

            .CommandText = "INSERT INTO tbVariants (Variant,Value) VALUES('bOnlineKasaKart','0')"
            .ExecuteNonQuery()

            .CommandText = "INSERT INTO tbVariants (Variant,Value) VALUES('DEVICENAME','')"
            .ExecuteNonQuery()

            .CommandText = "INSERT INTO tbVariants (Variant,Value) VALUES('PrinterType','0')"
            .ExecuteNonQuery()

            ' The remaining local tables are built after tbVariants on the same dbConnCE
            ' connection.
            CreateTableList()

            ' The instance exists only to call CreateTable_Local and is not kept.
            With New clsCARKART(False)
                .CreateTable_Local()
            End With

            With New clsSTKKART(False)
                .CreateTable_Local()
            End With

            With New clsDEPO(False)
                .CreateTable_Local()
            End With

            With New clsSTKBIRIM(False)
                .CreateTable_Local()
            End With

            Create_ListTable()

            With New clsCARFIYAT(False)
            End With

            CreateCariHareket(True)
            Create_tbPrintDesigns(False)


            ' The version is written last through SaveSetting, which finds no glb_Versiyon row and
            ' therefore inserts one; this depends on tbVariants and dbConnCE already being in
            ' place.
            glb_Versiyon = "1.15"
            SaveSetting("glb_Versiyon", glb_Versiyon)
            
        End With


        bResult = True

        Return bResult

DB_ERR:
        bResult = False
        MsgBox("CreateLocalDatabase! Hata oluştu!" & vbNewLine & Err.Number & ":" & Err.Description)
        Return bResult
    End Function

    '####################################################################################################
    Function SaveSetting(ByVal sVariant As String, ByVal sValue As String) As Boolean

        ' Any failure jumps to DB_ERR, which shows the error and returns False.
        On Error GoTo DB_ERR

        Dim selCMD As SqlServerCe.SqlCeCommand
        Dim insCMD As SqlServerCe.SqlCeCommand
        Dim RS As SqlServerCe.SqlCeDataReader

        Dim bResult As Boolean = False

        selCMD = New SqlServerCe.SqlCeCommand
        With selCMD
            .Connection = dbConnCE
            ' The count decides between INSERT and UPDATE. For example, SaveSetting("Printer","B")
            ' on a fresh database finds the seeded row and updates it, while a new key such as
            ' "glb_Versiyon" gets inserted.
            .CommandText = "SELECT COUNT(*) as ToplamKayit FROM tbVariants WHERE Variant = @Variant"
            .Parameters.Add(New SqlServerCe.SqlCeParameter("@Variant", Trim(sVariant)))
            RS = .ExecuteReader()
        End With

        Dim bFind As Boolean = False

        ' COUNT(*) yields exactly one row; the loop only reads it and sets bFind when it is above
        ' zero.
        While RS.Read()
            If RS.GetInt32(0) > 0 Then bFind = True
        End While
        RS.Close()
        RS.Dispose()
        selCMD.Dispose()
        ' The reader is closed before the second command runs on the same connection.
        insCMD = New SqlServerCe.SqlCeCommand
        With insCMD
            .Connection = dbConnCE
            If bFind = False Then
                .CommandText = "INSERT INTO tbVariants (Variant,Value) VALUES(@Variant,@Value)"
            Else
                .CommandText = "UPDATE tbVariants SET Value=@Value  WHERE Variant=@Variant"
            End If
            ' Both key and value are trimmed, so " Printer " and "Printer" address the same row,
            ' matching the trimming done in GetSetting.
            .Parameters.Add(New SqlServerCe.SqlCeParameter("@Variant", Trim(sVariant)))
            .Parameters.Add(New SqlServerCe.SqlCeParameter("@Value", Trim(sValue)))
            .ExecuteNonQuery()
            .Dispose()
        End With

        Return True

DB_ERR:

        bResult = False
        If Not RS Is Nothing Then RS.Close()

        MsgBox("SaveSetting! Hata oluştu!" & vbNewLine & Err.Number & ":" & Err.Description)

        Return bResult

    End Function

    '####################################################################################################
    Function GetSetting(ByVal sVariant As String, Optional ByVal sDedaultValue As String = "") As String

        On Error GoTo DB_ERR

        Dim RS As SqlServerCe.SqlCeDataReader
        Dim selCMD As SqlServerCe.SqlCeCommand

        selCMD = New SqlServerCe.SqlCeCommand

        ' Starts from the default so that a missing key returns it. After CreateLocalDatabase,
        ' GetSetting("DBPort","0") returns "1433" from the seed row.
        Dim sResult As String = sDedaultValue

        With selCMD
            .Connection = dbConnCE
            .CommandText = "SELECT Value FROM tbVariants WHERE Variant = @Variant"
            .Parameters.Add(New SqlServerCe.SqlCeParameter("@Variant", Trim(sVariant)))
            RS = .ExecuteReader()
        End With

        ' If several rows share the key, the last one read wins. A NULL Value makes GetString
        ' fail, and control moves to DB_ERR.
        While RS.Read
            sResult = Trim(RS.GetString(0))
        End While

        RS.Close()
        RS.Dispose()
        selCMD.Dispose()
        selCMD = Nothing

        Return sResult

DB_ERR:

        If Not RS Is Nothing Then RS.Close()

        MsgBox("GetSetting! Değişken okunamadı!" & vbNewLine & "Hata:" & Err.Number & "-" & Err.Description)

        ' After the message, returns the default or whatever value was read before the failure.
        Return sResult

    End Function

    '####################################################################################################
    Function Update_PrinterDesignOld(ByVal bOnlyModified As Boolean) As Boolean

        ' Any failure lands in DB_ERR, which closes the reader and returns False.
        On Error GoTo DB_ERR

        Dim dbCmd As New SqlClient.SqlCommand
        Dim dbDR As SqlClient.SqlDataReader
        Dim DummyMonitor As New Object

        Dim bStartDBConn As Boolean
        Dim bNeedCreateTable As Boolean

        Dim bResult As Boolean = False

        ' Exit Function here returns the Boolean default, False.
        If StartDBConn() = False Then
            MsgBox("Uzak sunucu bağlantısı yapılamadı!")
            Exit Function
        End If

        bStartDBConn = True
        bNeedCreateTable = True

        With dbCmd
            .Connection = dbConn
            ' Looks for a user table (xtype 'U') with this name on the remote server; any returned
            ' row clears bNeedCreateTable.
            .CommandText = "SELECT * FROM sysobjects WHERE  (xtype = 'U') AND (name = N'tbPrb_MobileReport')"
            dbDR = .ExecuteReader()
        End With


        While dbDR.Read

            If Not IsDBNull(dbDR("name")) Then
                bNeedCreateTable = False
            End If

        End While

        dbDR.Close()

        ' On the first run the table is created and True is returned at once with nothing
        ' downloaded, since the new table is empty.
        If bNeedCreateTable = True Then

            dbCmd.CommandText = "CREATE TABLE tbPrb_MobileReport (nPrb_MobileReportID INT IDENTITY(1,1)  PRIMARY KEY ,bDeleted INT DEFAULT 0 ,dteCreateDate DATETIME DEFAULT 0 ,nCreateUser INT " & _
            "DEFAULT 0 ,dteEditDate DATETIME DEFAULT 0 ,nEditUser INT DEFAULT 0 ,nFirmaID INT DEFAULT 0 ,nPrb_MobileReportTypeID INT DEFAULT 0  ,sName VARCHAR(100)  DEFAULT '',sDesc VARCHAR(200)  " & _
            "DEFAULT '',sData IMAGE,bPasif INT DEFAULT 0 )"

            dbCmd.ExecuteNonQuery()

            If (bStartDBConn) Then StopDBConn()
            Return True
        Else

            ' The connection is closed before the downloads because DownloadPrintDesign opens and
            ' closes its own connection on each call.
            If (bStartDBConn) Then StopDBConn()

            ' Each global holds a design name and its last update time. On failure, UpdateError
            ' asks the user; No returns False and skips the remaining reports, while Yes
            ' continues. An empty name counts as success in DownloadPrintDesign.
            If Not DownloadPrintDesign(glb_RptFatura, glb_RptFatura_LastUpdate, bOnlyModified) Then
                If Not UpdateError("Fatura") Then Exit Function
            End If

            If Not DownloadPrintDesign(glb_RptSiparis, glb_RptSiparis_LastUpdate, bOnlyModified) Then
                If Not UpdateError("Sipariş") Then Exit Function
            End If

            If Not DownloadPrintDesign(glb_RptKasaTahsilatFisi, glb_RptKasaTahsilatFisi_LastUpdate, bOnlyModified) Then
                If Not UpdateError("Kasa Tahsilat Fişi") Then Exit Function
            End If

            If Not DownloadPrintDesign(glb_RptIrsaliye, glb_RptIrsaliye_LastUpdate, bOnlyModified) Then
                If Not UpdateError("İrsaliye") Then Exit Function
            End If

            If Not DownloadPrintDesign(glb_RptAmbarFisi, glb_RptAmbarFisi_LastUpdate, bOnlyModified) Then
                If Not UpdateError("Ambar Fişi") Then Exit Function
            End If

            If Not DownloadPrintDesign(glb_RptCariDokum, glb_RptCariDokum_LastUpdate, bOnlyModified) Then
                If Not UpdateError("Cari Döküm") Then Exit Function
            End If

            Return True

        End If

DB_ERR:
        If Not dbDR Is Nothing Then dbDR.Close()

        bResult = False

        MsgBox("(UpdatePrinterDesign) Hata:" & Err.Number & "-" & Err.Description)

        Return bResult

    End Function

    Function Update_PrinterDesign() As Boolean

        On Error GoTo DB_ERR

        Dim dbCmd As New SqlClient.SqlCommand
        Dim dbDR As SqlClient.SqlDataReader

        Dim dbCmdLocal As New SqlServerCe.SqlCeCommand
        Dim RS As SqlServerCe.SqlCeDataReader
        Dim dbUpdate As SqlServerCe.SqlCeCommand

        Dim bStartDBConn As Boolean
        Dim bNeedCreateTable As Boolean

        Dim bResult As Boolean = False

        Dim lngCnt As Long
        Dim strBuffer() As Byte
        Dim LastUpdate As Date
        Dim sRptName As String
        Dim nRptType As Integer
        Dim DummyMonitor As New Object
        Dim DataImage() As Byte

        ' The local tbPrintDesigns table must exist because its rows drive which designs are
        ' downloaded.
        If Create_tbPrintDesigns(False) = False Then Exit Function

        If StartDBConn() = False Then
            MsgBox("Uzak sunucu bağlantısı kurulamadı!")
            Exit Function
        End If

        bStartDBConn = True
        bNeedCreateTable = True

        With dbCmd
            .Connection = dbConn
            .CommandText = "SELECT * FROM sysobjects WHERE  (xtype = 'U') AND (name = N'tbPrb_MobileReport')"
            dbDR = .ExecuteReader
        End With

        While dbDR.Read

            If Not IsDBNull(dbDR("name")) Then
                bNeedCreateTable = False
            End If

        End While

        dbDR.Close()

        ' As in the older routine, creating the remote table returns True without touching the
        ' local rows.
        If bNeedCreateTable = True Then

            dbCmd.CommandText = "CREATE TABLE tbPrb_MobileReport (nPrb_MobileReportID INT IDENTITY(1,1)  PRIMARY KEY ,bDeleted INT DEFAULT 0 ,dteCreateDate DATETIME DEFAULT 0 ,nCreateUser INT " & _
            "DEFAULT 0 ,dteEditDate DATETIME DEFAULT 0 ,nEditUser INT DEFAULT 0 ,nFirmaID INT DEFAULT 0 ,nPrb_MobileReportTypeID INT DEFAULT 0  ,sName nVARCHAR(100)  DEFAULT '',sDesc " & _
            "nVARCHAR(200)  " & _
            "DEFAULT '',sData IMAGE,bPasif INT DEFAULT 0 )"

            dbCmd.ExecuteNonQuery()

            If (bStartDBConn) Then StopDBConn()
            Return True
        Else

            ' The local reader RS stays open on dbConnCE for the whole loop, while the per-row
            ' remote queries run on dbConn.
            dbCmdLocal.Connection = dbConnCE
            dbCmdLocal.CommandText = "SELECT prn_RECno,prn_dizayn_adi,prn_lastup_date,prn_ana_evrak_turu FROM tbPrintDesigns"
            RS = dbCmdLocal.ExecuteReader

            While RS.Read

                ' NULL columns get defaults. A NULL date becomes 1/1/1900, so any remote design
                ' edited on or after that day matches.
                sRptName = IfDBNull(RS("prn_dizayn_adi"), "")
                LastUpdate = IfDBNull(RS("prn_lastup_date"), #1/1/1900#)
                nRptType = IfDBNull(RS("prn_ana_evrak_turu"), 0)

                With dbCmd

                    .Connection = dbConn
                    ' CommandText is reset and the parameters are cleared for each row, so neither
                    ' the date clause nor @sName stacks up from the previous row.
                    .CommandText = "SELECT sName,sDesc,sData,dteEditDate FROM tbPrb_MobileReport WHERE  bDeleted = 0 AND sName=@sName "
                    .Parameters.Clear()
                    .Parameters.Add(New SqlClient.SqlParameter("@sName", Trim(sRptName)))
                    ' The date is built into the SQL text by SQLDateTime rather than passed as a
                    ' parameter. Because the test is >=, a design whose edit date equals the
                    ' stored one matches again.
                    .CommandText = .CommandText & " AND dteEditDate>=" & SQLDateTime(LastUpdate) & " "
                    dbDR = .ExecuteReader()

                End With

                ' Only the first matching remote row is used.
                If dbDR.Read() Then

                    If Not IsDBNull(dbDR("sData")) Then
                        DataImage = dbDR("sData")
                        ' LastUpdate takes the server's edit date only when data is present; this
                        ' is the value written back to the local row below.
                        If Not IsDBNull(dbDR("dteEditDate")) Then LastUpdate = CType(dbDR("dteEditDate"), Date)
                    End If

                End If

                dbDR.Close()

                ' DataImage stays Nothing when no row matched or sData was NULL; such a row is
                ' skipped and its local date stays unchanged.
                If Not DataImage Is Nothing Then

                    ' Copies only the non-zero bytes, except that position 0 is always kept. For
                    ' example, {7,0,9} becomes {7,9}, {0,5} stays {0,5}, and an empty image yields
                    ' a single 0 byte.
                    ReDim strBuffer(0)

                    For lngCnt = 0 To DataImage.Length - 1

                        If DataImage(lngCnt) Then
                            If lngCnt Then
                                ReDim Preserve strBuffer(UBound(strBuffer) + 1)
                                strBuffer(UBound(strBuffer)) = DataImage(lngCnt)
                            Else
                                strBuffer(0) = DataImage(lngCnt)
                            End If
                        End If 'If DataImage(lngCnt)

                    Next 'lngCnt 

                    ' FileMode.Create overwrites any existing file named after the design.
                    With New System.IO.FileStream(sProgramPath & sRptName & ".xml", System.IO.FileMode.Create)

                        .Write(strBuffer, 0, strBuffer.Length)
                        .Close()

                    End With

                    dbUpdate = New SqlServerCe.SqlCeCommand
                    dbUpdate.Connection = dbConnCE
                    ' The update matches both type and name, so a design with the same name under
                    ' a different type is left alone.
                    dbUpdate.CommandText = "UPDATE tbPrintDesigns SET prn_lastup_date = " & SQLDateTime(LastUpdate) & _
                    " WHERE prn_ana_evrak_turu = " & nRptType & " AND prn_dizayn_adi = @Name"
                    dbUpdate.Parameters.Add(New SqlServerCe.SqlCeParameter("@Name", sRptName))
                    dbUpdate.ExecuteNonQuery()
                    dbUpdate.Dispose()

                End If

                ' Cleared so that a later row with no remote match does not write these bytes
                ' again.
                DataImage = Nothing

            End While

            RS.Close()
            RS.Dispose()
            dbCmdLocal.Dispose()

            ' The connection is stopped here on the download path.
            If (bStartDBConn) Then StopDBConn()

        End If

        Return True

' Releases both readers and, if it was opened, the remote connection before reporting the error.
DB_ERR:
        If Not RS Is Nothing Then RS.Close()
        If Not dbDR Is Nothing Then dbDR.Close()
        If (bStartDBConn) Then StopDBConn()

        bResult = False

        MsgBox("(UpdatePrinterDesign) Hata:" & Err.Number & "-" & Err.Description)

        Return bResult

    End Function

    ''' <summary>
    ''' Yes returns True and lets the caller continue with the next report; No returns False so the
    ''' caller stops.
    ''' </summary>
    Private Function UpdateError(ByVal sModul As String) As Boolean
        If MsgBox(sModul & " Yazıcı Şablonu indirilirken hata oluştu. Şablonları indirmeye devam etmek ister misini?", MsgBoxStyle.YesNo, "Devam?") = MsgBoxResult.Yes Then
            Return True
        Else
            Return False
        End If
    End Function

    Public Function DownloadPrintDesign(ByVal sRptName As String, ByVal pLastUpdate As DateTime, ByVal bOnlyModified As Boolean) As Boolean

        On Error GoTo DB_ERR

        Dim dbCmd As New SqlClient.SqlCommand
        Dim dbDR As SqlClient.SqlDataReader

        Dim bStartDBConn As Boolean
        Dim nDesignExists As Boolean

        Dim bResult As Boolean = False
        nDesignExists = False
        ' An empty name returns True without connecting, so unset report names pass through
        ' silently.
        If sRptName = "" Then
            Return True
        End If

        If StartDBConn() = False Then
            MsgBox("Uzak sunucu bağlantısı yapılamadı!")
            Exit Function
        End If

        bStartDBConn = True

        With dbCmd

            .Connection = dbConn
            .CommandText = "SELECT sName,sDesc,sData FROM tbPrb_MobileReport WHERE sName=@sName "
            .Parameters.Add(New SqlClient.SqlParameter("@sName", Trim(sRptName)))
            ' Filters by date only when a real date is known and bOnlyModified is set; otherwise
            ' the first stored row with that name is taken.
            If pLastUpdate > #1/1/1900# And bOnlyModified Then
                .CommandText = .CommandText & " AND dteEditDate>=" & SQLDateTime(pLastUpdate) & " "
            End If
            dbDR = .ExecuteReader()

        End With

        Dim lngCnt As Long
        Dim DataImage() As Byte
        Dim strBuffer() As Byte

        ' Only the first returned row is read.
        If dbDR.Read() Then

            If Not IsDBNull(dbDR("sData")) Then
                DataImage = dbDR("sData")
                nDesignExists = True
            End If

        End If

        dbDR.Close()

        ' The connection is closed before the file work, and the flag is cleared so the error
        ' handler does not stop it a second time.
        If bStartDBConn Then StopDBConn()
        bStartDBConn = False

        If nDesignExists Then

            ' Same copy rule as in Update_PrinterDesign: zero bytes after position 0 are dropped,
            ' so {7,0,9} is written as {7,9}.
            ReDim strBuffer(0)

            For lngCnt = 0 To DataImage.Length - 1

                If DataImage(lngCnt) Then
                    If lngCnt Then
                        ReDim Preserve strBuffer(UBound(strBuffer) + 1)
                        strBuffer(UBound(strBuffer)) = DataImage(lngCnt)
                    Else
                        strBuffer(0) = DataImage(lngCnt)
                    End If
                End If 'If DataImage(lngCnt)

            Next 'lngCnt 

            With New System.IO.FileStream(sProgramPath & sRptName & ".xml", System.IO.FileMode.Create)

                .Write(strBuffer, 0, strBuffer.Length)
                .Close()

            End With

        Else
            ' With nothing returned, an existing file is kept without a message when only modified
            ' designs were requested; otherwise the user is told the name is not defined.
            If bOnlyModified And System.IO.File.Exists(sProgramPath & sRptName & ".xml") Then
                'SILME KOPYA VAR
            Else
                MsgBox("'" & sRptName & "' tanımı sistemde bulunmuyor. Lütfen ayarlar bölümünden ismi kontrol ediniz!")
            End If
        End If

        ' Returns True even when nothing was downloaded; False comes only from a failed connection
        ' or the error handler.
        Return True


DB_ERR:
        If Not dbDR Is Nothing Then dbDR.Close()
        If bStartDBConn Then StopDBConn()

        bResult = False

        MsgBox("(DownloadPrintDesign) Hata:" & Err.Number & "-" & Err.Description)

        Return bResult

    End Function

    ''' <summary>
    ''' Drops each index that INFORMATION_SCHEMA.INDEXES lists for the table. The DROP commands run
    ''' on the same connection while the reader is still open. TableName is pasted into the SQL, so
    ''' it must be a plain table name.
    ''' </summary>
    Function DropIndexesCE(ByVal TableName As String)

        Dim ErrMsg As String

        On Error GoTo DB_ERR

        Dim selCMD As New SqlServerCe.SqlCeCommand
        Dim dropCMD As New SqlServerCe.SqlCeCommand
        Dim RS As SqlServerCe.SqlCeDataReader

        selCMD.Connection = dbConnCE
        dropCMD.Connection = dbConnCE
        selCMD.CommandText = "Select INDEX_NAME FROM INFORMATION_SCHEMA.INDEXES WHERE TABLE_NAME = '" & TableName & "'"
        RS = selCMD.ExecuteReader

        Do While RS.Read
            ' SQL Server Compact takes the Table.Index form for DROP INDEX.
            dropCMD.CommandText = "DROP INDEX " & TableName & "." & RS("INDEX_NAME")
            dropCMD.ExecuteNonQuery()
        Loop

        RS.Close()
        RS = Nothing
        selCMD.Dispose()
        dropCMD.Dispose()

        Exit Function

DB_ERR:

        If Not RS Is Nothing Then RS.Close()

        MsgBox("HATA (DropIndexesCE): " & Err.Number & " " & Err.Description)

    End Function

    ''' <summary>
    ''' There is no error handler, so any failure reaches the caller. The new index name comes from
    ''' the alphabetically last existing index name on the table, or Idx000 when there is none,
    ''' passed through IncBelgeNo.
    ''' </summary>
    Public Function CreateIndexCE( _
    ByVal TableName As String, ByVal ColumnName As String, _
    Optional ByVal bRecreate As Boolean = False, Optional ByVal bNonClustered As Boolean = False _
    )
        Dim ErrMsg As String
        Dim selCMD As New SqlServerCe.SqlCeCommand

        Dim _Recreated As Boolean = False

        '################# INDEX NAME ALMA #################
        Dim RS As SqlServerCe.SqlCeDataReader
        Dim sqlIndexName As String
        Dim sIndexType As String
        sIndexType = ""
        If bNonClustered = True Then
            sIndexType = " NONCLUSTERED "
        End If
        selCMD.Connection = dbConnCE
        sqlIndexName = ""
        ' Without wildcards, LIKE compares like =, unless the table name itself contains % or _.
        ' DESC puts the last name first.
        selCMD.CommandText = "SELECT INDEX_NAME FROM INFORMATION_SCHEMA.INDEXES WHERE TABLE_NAME Like '" & TableName & "' ORDER BY INDEX_NAME DESC"
        RS = selCMD.ExecuteReader
        If RS.Read() Then
            sqlIndexName = IfDBNull(RS("INDEX_NAME"), "")
        End If
        RS.Close()
        RS.Dispose()
        If sqlIndexName = "" Then
            sqlIndexName = "Idx000"
        End If

        sqlIndexName = IncBelgeNo(sqlIndexName, False, False)
        '################# INDEX NAME ALMA #################

        selCMD.CommandText = "CREATE " & sIndexType & " INDEX " & sqlIndexName & " ON " & TableName & "(" & ColumnName & ")"
        ' With bNonClustered the text reads CREATE  NONCLUSTERED  INDEX name ON table(column).
        ' ColumnName is inserted verbatim, so a value such as "A,B" builds a two-column index.
        selCMD.ExecuteNonQuery()
        selCMD.Dispose()

    End Function


    ''' <summary>
    ''' This is the remote counterpart. It uses dbConn as it is, without calling StartDBConn, so the
    ''' caller must already have it open; it has no error handler either.
    ''' </summary>
    Public Function CreateIndex( _
    ByVal TableName As String, ByVal ColumnName As String, _
    Optional ByVal bRecreate As Boolean = False, Optional ByVal bNonClustered As Boolean = False _
    )
        Dim ErrMsg As String
        Dim selCMD As New SqlClient.SqlCommand

        Dim _Recreated As Boolean = False
        '################# INDEX NAME ALMA #################
        Dim RS As SqlClient.SqlDataReader
        Dim sqlIndexName As String
        Dim sIndexType As String
        sIndexType = ""
        If bNonClustered = True Then
            sIndexType = " NONCLUSTERED "
        End If
        selCMD.Connection = dbConn
        sqlIndexName = ""
        ' indid 1 to 254 excludes the heap entry 0 and the text/image entry 255. INDEXPROPERTY
        ' drops statistics and hypothetical indexes, GROUP BY collapses the one-row-per-key-column
        ' joins to one row per index, and DESC puts the alphabetically last name first.
        selCMD.CommandText = "Select i.name" & vbNewLine _
        & "FROM         sysobjects o INNER JOIN" & vbNewLine _
        & "                      sysindexes i ON i.id = o.id INNER JOIN" & vbNewLine _
        & "                      sysindexkeys ik ON ik.id = i.id AND ik.indid = i.indid INNER JOIN" & vbNewLine _
        & "                      syscolumns c ON c.id = ik.id AND c.colid = ik.colid" & vbNewLine _
        & "WHERE     (i.indid BETWEEN 1 AND 254) AND (INDEXPROPERTY(o.id, i.name, 'IsStatistics') = 0) AND (INDEXPROPERTY(o.id, i.name, 'IsHypothetical') = 0) AND " & vbNewLine _
        & "                      (o.name = '" & TableName & "')" & vbNewLine _
        & "GROUP BY o.name, i.name" & vbNewLine _
        & "ORDER BY i.name DESC" & vbNewLine
        RS = selCMD.ExecuteReader
        If RS.Read Then
            sqlIndexName = IfDBNull(RS("name"), "")
        End If
        ' The reader is closed before the same command runs the CREATE statement.
        RS.Close()
        If sqlIndexName = "" Then
            sqlIndexName = "Idx000"
        End If

        sqlIndexName = IncBelgeNo(sqlIndexName, False, False)
        '################# INDEX NAME ALMA #################

        selCMD.CommandText = "CREATE " & sIndexType & " INDEX " & sqlIndexName & " ON " & TableName & "(" & ColumnName & ")"
        selCMD.ExecuteNonQuery()
        selCMD.Dispose()

    End Function
End Module
