''' <summary>
''' Installs change tracking on a SQL Server database. For the STKKART, CARKART, PARTI, CARFIYAT and
''' DEPSTKKART families it creates one tbCHANGE_ table each, plus triggers that write the keys of
''' inserted, updated or deleted source rows into that table with the current time and a bDeleted
''' flag. Alter_ColumnsAndTriggers drives the run: it first makes sure tbProBAR_Variants exists,
''' runs the table and trigger helpers in a fixed order only while the V8 marker row is absent, and
''' writes that marker only when no helper reported an error. The helpers share dbConn through
''' StartDBConn and StopDBConn and report failure through the module flag bSetupFailed.
''' Create_CARKODDEGISIM works separately on the SQL Server CE connection dbConnCE.
''' </summary>
Module modDBCHANGE

    ''' <summary>
    ''' Alter_ColumnsAndTriggers sets this to False before the helpers run. The err_ handler of each
    ''' Create_tbCHANGE_ and Create_Triggers_ helper sets it to True. DropTrigger's handler leaves
    ''' it alone.
    ''' </summary>
    Private bSetupFailed As Boolean

    ''' <summary>
    ''' Called once per start. After the first successful run, the marker row makes later calls cost
    ''' only a few queries. Any runtime error in its own body jumps to err_ and shows the error
    ''' number and description.
    ''' </summary>
    Public Sub Alter_ColumnsAndTriggers()
        On Error GoTo err_
        Dim bExists As Boolean
        Dim bOpenDB As Boolean
        Dim myCommand As New SqlClient.SqlCommand

        bOpenDB = False

        ' When StartDBConn fails, the run ends with a message before any table is touched. bOpenDB
        ' records a successful open so that the matching StopDBConn runs at the end.
        If StartDBConn() = False Then
            MsgBox("Uzak sunucu bağlantısı kurulamadı!", MsgBoxStyle.Information)
            Exit Sub
        Else
            bOpenDB = True
        End If

        ' This command is used only for the variants table checks and the marker lookup. The
        ' helpers build their own commands on the same dbConn.
        myCommand.Connection = dbConn

        bExists = False
        ' Counts user tables (xtype U) named tbProBAR_Variants in sysobjects. COUNT always yields
        ' a row, so ExecuteScalar returns a number: 0 when the table is missing.
        myCommand.CommandText = "SELECT COUNT(*) as ToplamKayit FROM sysobjects " & _
                                "WHERE (xtype = 'u' OR xtype = 'U') AND  " & _
                                "(name ='tbProBAR_Variants')"

        If myCommand.ExecuteScalar > 0 Then
            bExists = True
        End If

        If bExists = True Then
            myCommand.CommandText = "SELECT COUNT(*) as TK FROM tbProBAR_Variants"
            ' An existing but empty variants table is dropped and recreated with the layout below.
            ' A table that holds at least one row is kept as it is, whatever columns it has.
            If CInt(myCommand.ExecuteScalar) <= 0 Then
                'tabloyu sil ve oluştur
                myCommand.CommandText = "DROP TABLE tbProBAR_Variants"
                myCommand.ExecuteNonQuery()
                bExists = False
            End If
        End If

        If bExists = False Then
            ' MID is an identity key. sVariant and sValue default to an empty string and store
            ' name and value pairs, such as the marker row read next.
            myCommand.CommandText = "CREATE TABLE tbProBAR_Variants " & _
                        "(MID INT IDENTITY(1,1) PRIMARY KEY," & _
                        "sVariant VARCHAR(100) DEFAULT ''," & _
                        "sValue VARCHAR(100) DEFAULT '')"
            myCommand.ExecuteNonQuery()
        End If

        bExists = False
        ' NOLOCK reads without waiting on other sessions' locks. Only a row whose sValue is
        ' exactly TRUE counts, so a V8 row with any other value still lets setup run.
        myCommand.CommandText = "SELECT COUNT(*) as X FROM tbProBAR_Variants WITH (NOLOCK) " & _
                            "WHERE sVariant ='ZENDARIA_DB_CHANGE_V8' AND sValue = 'TRUE' "

        ' The ZENDARIA_DB_CHANGE_V8 row with value TRUE marks that all change tables and triggers below
        ' are already in place. While it is present, the whole setup block is skipped on every
        ' start.
        If myCommand.ExecuteScalar > 0 Then bExists = True
        ' This command is released before the helpers run. A fresh command is created later for
        ' the marker writes.
        myCommand.Dispose()

        '*****************************************************************************************************
        '*** Değişen kayıtları bulmak için tbCHANGE tablolarını ve tetikleyicileri oluştur. *******************
        '*****************************************************************************************************
        If bExists = False Then

            ' Reset here so that only failures from this run decide whether the marker is written.
            bSetupFailed = False

            ' The change tables come first, so the triggers created next already have their target
            ' tables in place when they fire on source-table writes.
            Create_tbCHANGE_PARTI()
            Create_tbCHANGE_STKKART()
            Create_tbCHANGE_CARKART()
            Create_tbCHANGE_CARFIYAT()

            ' STKKART gets all three triggers. STKFIYAT, STKBOYUT and STKBARKOD each get only an
            ' insert and update trigger, which writes their named code column into
            ' tbCHANGE_STKKART. A change to one of those rows therefore marks that stock code as
            ' edited.
            Create_Triggers_STKKART("STKKART", "STKKOD")
            Create_Triggers_STKKART("STKFIYAT", "STKFIYSTKKOD")
            Create_Triggers_STKKART("STKBOYUT", "STKBOYSTOKKOD")
            Create_Triggers_STKKART("STKBARKOD", "STKBARSTKKOD")

            Create_Triggers_CARKART("CARKART", "CARKOD")

            ' The three field names are given in the order that matches CARFIYKOD, CARFIYITEMNO
            ' and CARFIYKODTIP in tbCHANGE_CARFIYAT.
            Create_Triggers_CARFIYAT("CARFIYAT", "CARFIYKOD", "CARFIYITEMNO", "CARFIYKODTIP")

            Create_Triggers_PARTI("PARTI", "PARTIKOD")

            ' Create_Triggers_DEPSTKKART builds its target name as tbCHANGE_ plus the table
            ' argument. The DEPSTKKART argument therefore resolves to the table created on this
            ' line, which must come first.
            Create_tbCHANGE_DEPSTKKART() '(07.06.2014)
            Create_Triggers_DEPSTKKART("DEPSTKKART", "DEPSTKSTKKOD", "DEPSTKDEPOKOD") '(07.06.2014)

            ' A failed helper has shown its error. The marker is not written, so setup runs again on
            ' the next start.
            If bSetupFailed = True Then
                If bOpenDB = True Then StopDBConn()
                Exit Sub
            End If

            ' Several helpers above call StopDBConn on the shared dbConn after their work. The
            ' connection is started again here before the marker commands run.
            If StartDBConn() = False Then
                MsgBox("Uzak sunucu bağlantısı kurulamadı!", MsgBoxStyle.Information)
                Exit Sub
            Else
                bOpenDB = True
            End If

            ' A new command is needed because the first one was disposed before the helpers ran.
            myCommand = New SqlClient.SqlCommand
            myCommand.Connection = dbConn

            ' Removes the V7 marker so the table keeps one marker row for this setup. On later
            ' starts, the check above looks for the V8 row inserted next.
            myCommand.CommandText = "DELETE FROM tbProBAR_Variants " & _
                                     "WHERE sVariant ='ZENDARIA_DB_CHANGE_V7' "
            myCommand.ExecuteNonQuery()

            myCommand.CommandText = "INSERT INTO tbProBAR_Variants (sVariant,sValue) " & _
                                     "VALUES ('ZENDARIA_DB_CHANGE_V8','TRUE') "
            myCommand.ExecuteNonQuery()
            myCommand.Dispose()

        End If

        ' bOpenDB is True on every path that reaches this line, because both opens exit early when
        ' they fail.
        If bOpenDB = True Then StopDBConn()

        Exit Sub
' An error before the marker insert leaves the V8 row unwritten, so the whole setup is tried again
' on the next start.
err_:
        MsgBox("(Alter_ColumnsAndTriggers) Hata:" & Err.Number & "-" & Err.Description)
    End Sub

    ''' <summary>
    ''' Creates tbCHANGE_STKKART only when no user table of that name exists. An existing table is
    ''' left untouched, columns and indexes included. STKKOD has no unique constraint; the STKKART
    ''' triggers keep one row per code with their NOT EXISTS checks.
    ''' </summary>
    Private Sub Create_tbCHANGE_STKKART()
        On Error GoTo err_
        Dim bExists As Boolean
        Dim myCommand As New SqlClient.SqlCommand
        bExists = False
        Dim bOpenDB As Boolean = False

        If StartDBConn() = False Then
            MsgBox("Uzak sunucu bağlantısı kurulamadı!", MsgBoxStyle.Information)
            Exit Sub
        Else
            bOpenDB = True
        End If

        myCommand.Connection = dbConn
        myCommand.CommandText = "SELECT COUNT(*) as ToplamKayit FROM sysobjects " & _
                                "WHERE (xtype = 'u' OR xtype = 'U') AND  " & _
                                "(name ='tbCHANGE_STKKART')"

        If IfDBNull(myCommand.ExecuteScalar, 0) > 0 Then
            bExists = True
        End If

        If bExists = False Then

            ' The DATETIME defaults of 0 are stored by SQL Server as 1900-01-01 00:00. The
            ' triggers always write GETDATE() into both dates, so the defaults appear only on rows
            ' written by other code. bDeleted is 0 for a live code and 1 after a delete.
            myCommand.CommandText = "CREATE TABLE tbCHANGE_STKKART " & _
                        "(MID INT IDENTITY(1,1) PRIMARY KEY," & _
                        "STKKOD VARCHAR(40) DEFAULT ''," & _
                        "dteCreateDate DATETIME DEFAULT 0 ," & _
                        "dteEditDate DATETIME DEFAULT 0," & _
                        "bDeleted INT DEFAULT 0)"
            myCommand.ExecuteNonQuery()

            ' The index is requested only right after creation. A tbCHANGE_STKKART created by an
            ' earlier run never gets it added here.
            CreateIndex_tbCHANGE_STKKART()

        End If

        If bOpenDB = True Then StopDBConn()

        Exit Sub
err_:
        ' Setting the flag makes Alter_ColumnsAndTriggers skip the marker, so this table is
        ' checked again on the next start.
        bSetupFailed = True
        MsgBox("(Create_tbCHANGE_STKKART) Hata:" & Err.Number & "-" & Err.Description)
    End Sub
    ''' <summary>
    ''' Same pattern as Create_tbCHANGE_STKKART, for the table filled by the CARKART triggers and
    ''' keyed by CARKOD.
    ''' </summary>
    Private Sub Create_tbCHANGE_CARKART()
        On Error GoTo err_
        Dim bExists As Boolean
        Dim myCommand As New SqlClient.SqlCommand
        bExists = False
        Dim bOpenDB As Boolean = False

        If StartDBConn() = False Then
            MsgBox("Uzak sunucu bağlantısı kurulamadı!")
            Exit Sub
        Else
            bOpenDB = True
        End If

        myCommand.Connection = dbConn
        myCommand.CommandText = "SELECT COUNT(*) as ToplamKayit FROM sysobjects " & _
                                "WHERE (xtype = 'u' OR xtype = 'U') AND  " & _
                                "(name ='tbCHANGE_CARKART')"

        If IfDBNull(myCommand.ExecuteScalar, 0) > 0 Then
            bExists = True
        End If

        If bExists = False Then
            ' CARKOD stays at most one row per code only through the trigger logic; the table
            ' itself allows duplicates.
            myCommand.CommandText = "CREATE TABLE tbCHANGE_CARKART " & _
                         "(MID INT IDENTITY(1,1) PRIMARY KEY," & _
                         "CARKOD VARCHAR(40) DEFAULT ''," & _
                         "dteCreateDate DATETIME DEFAULT 0 ," & _
                         "dteEditDate DATETIME DEFAULT 0," & _
                         "bDeleted INT DEFAULT 0)"
            myCommand.ExecuteNonQuery()

            CreateIndex_tbCHANGE_CARKART()

        End If

        If bOpenDB = True Then StopDBConn()

        Exit Sub
err_:
        ' This failure also blocks the marker, even though the other helpers still run after it.
        bSetupFailed = True
        MsgBox("(Create_tbCHANGE_CARKART) Hata:" & Err.Number & "-" & Err.Description)
    End Sub

    ''' <summary>
    ''' Same pattern again, for the table filled by the PARTI triggers and keyed by PARTIKOD.
    ''' </summary>
    Private Sub Create_tbCHANGE_PARTI()
        On Error GoTo err_
        Dim bExists As Boolean
        Dim myCommand As New SqlClient.SqlCommand
        bExists = False
        Dim bOpenDB As Boolean = False

        If StartDBConn() = False Then
            MsgBox("Uzak sunucu bağlantısı kurulamadı!", MsgBoxStyle.Information)
            Exit Sub
        Else
            bOpenDB = True
        End If

        myCommand.Connection = dbConn
        myCommand.CommandText = "SELECT COUNT(*) as ToplamKayit FROM sysobjects " & _
                                "WHERE (xtype = 'u' OR xtype = 'U') AND  " & _
                                "(name ='tbCHANGE_PARTI')"

        If IfDBNull(myCommand.ExecuteScalar, 0) > 0 Then
            bExists = True
        End If

        If bExists = False Then
            myCommand.CommandText = "CREATE TABLE tbCHANGE_PARTI " & _
                         "(MID INT IDENTITY(1,1) PRIMARY KEY," & _
                         "PARTIKOD VARCHAR(40) DEFAULT ''," & _
                         "dteCreateDate DATETIME DEFAULT 0 ," & _
                         "dteEditDate DATETIME DEFAULT 0," & _
                         "bDeleted INT DEFAULT 0)"
            myCommand.ExecuteNonQuery()
            CreateIndex_tbCHANGE_PARTI()
        End If

        If bOpenDB = True Then StopDBConn()

        Exit Sub
err_:
        ' This failure also blocks the marker.
        bSetupFailed = True
        MsgBox("(Create_tbCHANGE_PARTI) Hata:" & Err.Number & "-" & Err.Description)
    End Sub


    ''' <summary>
    ''' This is declared as a Function but sets no return value and is called as a statement. It
    ''' passes the table name, the dteEditDate column and two False flags to CreateIndex unchanged.
    ''' </summary>
    Private Function CreateIndex_tbCHANGE_STKKART()
        CreateIndex("tbCHANGE_STKKART", "dteEditDate", False, False)
    End Function

    Private Function CreateIndex_tbCHANGE_CARKART()
        CreateIndex("tbCHANGE_CARKART", "dteEditDate", False, False)
    End Function

    Private Function CreateIndex_tbCHANGE_PARTI()
        CreateIndex("tbCHANGE_PARTI", "dteEditDate", False, False)
    End Function

    ''' <summary>
    ''' Creates the change table for depot stock rows, keyed by the pair DEPSTKSTKKOD and
    ''' DEPSTKDEPOKOD. As with tbCHANGE_CARFIYAT, no CreateIndex call follows creation.
    ''' </summary>
    Private Sub Create_tbCHANGE_DEPSTKKART()
        On Error GoTo err_
        Dim bExists As Boolean
        Dim myCommand As New SqlClient.SqlCommand
        bExists = False
        Dim bOpenDB As Boolean = False

        If StartDBConn() = False Then
            MsgBox("Uzak sunucu bağlantısı kurulamadı!", MsgBoxStyle.Information)
            Exit Sub
        Else
            bOpenDB = True
        End If

        myCommand.Connection = dbConn
        myCommand.CommandText = "SELECT COUNT(*) as ToplamKayit FROM sysobjects " & _
                                "WHERE (xtype = 'u' OR xtype = 'U') AND  " & _
                                "(name ='tbCHANGE_DEPSTKKART')"

        If IfDBNull(myCommand.ExecuteScalar, 0) > 0 Then
            bExists = True
        End If

        If bExists = False Then

            ' A row is identified by both code columns together. Each defaults to an empty string.
            myCommand.CommandText = "CREATE TABLE tbCHANGE_DEPSTKKART" & _
                         "(MID INT IDENTITY(1,1) PRIMARY KEY," & _
                         "DEPSTKSTKKOD VARCHAR(40) DEFAULT ''," & _
                         "DEPSTKDEPOKOD VARCHAR(40) DEFAULT ''," & _
                         "dteCreateDate DATETIME DEFAULT 0 ," & _
                         "dteEditDate DATETIME DEFAULT 0," & _
                         "bDeleted INT DEFAULT 0)"
            myCommand.ExecuteNonQuery()
        End If
        If bOpenDB = True Then StopDBConn()

        Exit Sub
err_:
        ' This failure also blocks the marker.
        bSetupFailed = True
        MsgBox("(Create_tbCHANGE_DEPSTKKART) Hata:" & Err.Number & "-" & Err.Description)
    End Sub

    ''' <summary>
    ''' Creates the change table for CARFIYAT with a three-part key: CARFIYKOD as text and the two
    ''' integer parts defaulting to 0.
    ''' </summary>
    Private Sub Create_tbCHANGE_CARFIYAT()
        On Error GoTo err_
        Dim bExists As Boolean
        Dim myCommand As New SqlClient.SqlCommand
        bExists = False
        Dim bOpenDB As Boolean = False

        If StartDBConn() = False Then
            MsgBox("Uzak sunucu bağlantısı kurulamadı!")
            Exit Sub
        Else
            bOpenDB = True
        End If

        myCommand.Connection = dbConn
        myCommand.CommandText = "SELECT COUNT(*) as ToplamKayit FROM sysobjects " & _
                                "WHERE (xtype = 'u' OR xtype = 'U') AND  " & _
                                "(name ='tbCHANGE_CARFIYAT')"

        If IfDBNull(myCommand.ExecuteScalar, 0) > 0 Then
            bExists = True
        End If

        If bExists = False Then
            ' The trigger lookups compare all three key columns, so two rows that differ only in
            ' CARFIYITEMNO are tracked separately.
            myCommand.CommandText = "CREATE TABLE tbCHANGE_CARFIYAT " & _
                         "(MID INT IDENTITY(1,1) PRIMARY KEY," & _
                         "CARFIYKOD VARCHAR(40) DEFAULT ''," & _
                         "CARFIYITEMNO INTEGER DEFAULT 0," & _
                         "CARFIYKODTIP INTEGER DEFAULT 0," & _
                         "dteCreateDate DATETIME DEFAULT 0 ," & _
                         "dteEditDate DATETIME DEFAULT 0," & _
                         "bDeleted INT DEFAULT 0)"
            myCommand.ExecuteNonQuery()
        End If

        If bOpenDB = True Then StopDBConn()

        Exit Sub
err_:
        ' This failure also blocks the marker.
        bSetupFailed = True
        MsgBox("(Create_tbCHANGE_CARKART) Hata:" & Err.Number & "-" & Err.Description)
    End Sub

    ''' <summary>
    ''' Rebuilds the tracking triggers for STKKART or for one of its child tables. sTableName and
    ''' sFieldName are concatenated into the SQL text, so they must be plain column and table
    ''' identifiers.
    ''' </summary>
    Private Sub Create_Triggers_STKKART(ByVal sTableName As String, ByVal sFieldName As String)
        On Error GoTo err_

        Dim bOpenDB As Boolean = False
        Dim myCommand As New SqlClient.SqlCommand
        Dim sSQL As String

        ' All three names are dropped even for child tables, which only get EditDate_ back. CREATE
        ' TRIGGER fails when a trigger of the same name already exists, so these drops are what
        ' allow a rerun.
        DropTrigger("EditDate_" & sTableName)
        DropTrigger("CreateDate_" & sTableName)
        DropTrigger("Deleted_" & sTableName)

        ' The connection is opened after the drops, because each DropTrigger call starts and stops
        ' dbConn itself.
        If StartDBConn() = False Then
            MsgBox("Uzak sunucu bağlantısı kurulamadı!", MsgBoxStyle.Information)
            Exit Sub
        Else
            bOpenDB = True
        End If

        myCommand.Connection = dbConn
        If sTableName = "STKKART" Then
            ' Each CREATE TRIGGER is sent as a separate command, because SQL Server requires it to
            ' be the first statement in its batch.
            sSQL = "CREATE TRIGGER EditDate_" & _
                                sTableName & " ON [dbo].[" & sTableName & "]  " & vbNewLine

            ' Inside this branch sTableName is always STKKART, so this trigger is FOR UPDATE only;
            ' inserts are handled by CreateDate_ instead.
            If sTableName = "STKKART" Then
                sSQL = sSQL & "FOR UPDATE " & vbNewLine
            Else
                sSQL = sSQL & "FOR INSERT,UPDATE " & vbNewLine
            End If

            sSQL = sSQL & "AS " & vbNewLine 'p1
            'BURAYA eklendi - baş
            sSQL = sSQL & "IF NOT(UPDATE(STKBAKIYE) OR UPDATE(STKBAKIYE2) OR UPDATE(STKBAKIYE3) OR UPDATE(STKBAKIYE4) OR UPDATE(STKBAKIYE5) OR UPDATE(STKYAOFIYAT) OR UPDATE(STKEUAFIYAT) OR UPDATE(STKEPAFIYAT) OR UPDATE(STKEPSFIYAT) OR UPDATE(STKEUSFIYAT) OR UPDATE(STKREZCIKSIPMIK) OR UPDATE(STKREZCIKSIPTUT)) " & vbNewLine
            sSQL = sSQL & "BEGIN " & vbNewLine
            sSQL = sSQL & "DECLARE @STKKOD VARCHAR(40) " & vbNewLine
            sSQL = sSQL & "DECLARE @MID INT " & vbNewLine
            ' This is a two-step upsert. Tracked codes from inserted get a new edit time and
            ' bDeleted 0, then codes without a row are added. inserted holds the new values, so an
            ' update that changes STKKOD tracks only the new code. Example: an update of codes A
            ' and B where only A is tracked refreshes A's row and inserts B.
            sSQL = sSQL & vbTab & "UPDATE tbCHANGE_STKKART SET dteEditDate = GETDATE(),bDeleted = 0  WHERE STKKOD IN (SELECT " & sFieldName & " FROM inserted) " & vbNewLine
            sSQL = sSQL & vbTab & "INSERT tbCHANGE_STKKART(STKKOD,dteCreateDate,dteEditDate,bDeleted)  " & vbNewLine
            ' DISTINCT collapses several updated rows sharing one code into a single new row. NOT
            ' EXISTS keeps the table at one row per code.
            sSQL = sSQL & vbTab & "SELECT DISTINCT " & sFieldName & ",GETDATE(),GETDATE(),0 FROM inserted " & _
                                  "WHERE NOT EXISTS(SELECT * FROM tbCHANGE_STKKART WHERE STKKOD = inserted." & sFieldName & ") " & vbNewLine
            sSQL = sSQL & "END " & vbNewLine
            'BURAYA eklendi - son
            myCommand.CommandText = sSQL
            myCommand.ExecuteNonQuery()

            'Create Trigger CreateDate_STKKART:
            sSQL = "CREATE TRIGGER CreateDate_" & _
                        sTableName & " ON [dbo].[" & sTableName & "] " & vbNewLine

            sSQL = sSQL & "FOR INSERT " & vbNewLine

            sSQL = sSQL & "AS " & vbNewLine
            sSQL = sSQL & "DECLARE @STKKOD VARCHAR(40) " & vbNewLine
            ' On insert, any tracking row for the new code is removed and rebuilt. A code that was
            ' deleted and then added again gets a fresh dteCreateDate and bDeleted 0 instead of
            ' keeping its old row.
            sSQL = sSQL & "DELETE FROM tbCHANGE_STKKART WHERE STKKOD IN (SELECT " & sFieldName & " FROM inserted) " & vbNewLine
            sSQL = sSQL & "INSERT tbCHANGE_STKKART(STKKOD,dteCreateDate,dteEditDate,bDeleted)  " & vbNewLine
            sSQL = sSQL & "SELECT DISTINCT " & sFieldName & ",GETDATE(),GETDATE(),0 FROM inserted " & vbNewLine
            myCommand.CommandText = sSQL
            myCommand.ExecuteNonQuery()

            'Create Trigger Deleted_STKKART
            sSQL = "CREATE TRIGGER Deleted_" & _
                        sTableName & " ON [dbo].[" & sTableName & "]  " & vbNewLine

            sSQL = sSQL & "FOR DELETE " & vbNewLine

            sSQL = sSQL & "AS " & vbNewLine
            sSQL = sSQL & "DECLARE @STKKOD VARCHAR(40) " & vbNewLine
            sSQL = sSQL & "DECLARE @MID INT " & vbNewLine
            ' A delete sets bDeleted to 1 with a new edit time instead of removing the row, so
            ' readers of tbCHANGE_STKKART can see removals. A code that was never tracked is
            ' inserted already flagged.
            sSQL = sSQL & vbTab & "UPDATE tbCHANGE_STKKART SET dteEditDate = GETDATE(),bDeleted =1  WHERE STKKOD IN (SELECT " & sFieldName & " FROM deleted) " & vbNewLine
            sSQL = sSQL & vbTab & "INSERT tbCHANGE_STKKART(STKKOD,dteCreateDate,dteEditDate,bDeleted)  " & vbNewLine
            sSQL = sSQL & vbTab & "SELECT DISTINCT " & sFieldName & ",GETDATE(),GETDATE(),1 FROM deleted " & _
                                  "WHERE NOT EXISTS(SELECT * FROM tbCHANGE_STKKART WHERE STKKOD = deleted." & sFieldName & ") " & vbNewLine
            myCommand.CommandText = sSQL
            myCommand.ExecuteNonQuery()

        Else
            ' The child-table trigger has no column guard and maps sFieldName of each inserted or
            ' changed row onto STKKOD. No Deleted_ trigger is created for child tables, so
            ' deleting a price, dimension or barcode row writes nothing.
            sSQL = "CREATE TRIGGER EditDate_" & _
                                sTableName & " ON [dbo].[" & sTableName & "]  " & vbNewLine

            If sTableName = "STKKART" Then
                sSQL = sSQL & "FOR UPDATE " & vbNewLine
            Else
                ' Inside this branch sTableName is never STKKART, so the trigger fires on both
                ' insert and update.
                sSQL = sSQL & "FOR INSERT,UPDATE " & vbNewLine
            End If

            sSQL = sSQL & "AS " & vbNewLine 'p1
            sSQL = sSQL & "DECLARE @STKKOD VARCHAR(40) " & vbNewLine
            sSQL = sSQL & "DECLARE @MID INT " & vbNewLine
            sSQL = sSQL & vbTab & "UPDATE tbCHANGE_STKKART SET dteEditDate = GETDATE(),bDeleted = 0  WHERE STKKOD IN (SELECT " & sFieldName & " FROM inserted) " & vbNewLine
            sSQL = sSQL & vbTab & "INSERT tbCHANGE_STKKART(STKKOD,dteCreateDate,dteEditDate,bDeleted)  " & vbNewLine
            sSQL = sSQL & vbTab & "SELECT DISTINCT " & sFieldName & ",GETDATE(),GETDATE(),0 FROM inserted " & _
                                  "WHERE NOT EXISTS(SELECT * FROM tbCHANGE_STKKART WHERE STKKOD = inserted." & sFieldName & ") " & vbNewLine
            myCommand.CommandText = sSQL
            myCommand.ExecuteNonQuery()
        End If

        Exit Sub

err_:
        ' This failure also blocks the marker. Triggers already created before the error stay in
        ' place until the next run drops and rebuilds them.
        bSetupFailed = True
        MsgBox("HATA(Create_Triggers_STKKART): " & Err.Number & " " & Err.Description)
    End Sub
    ''' <summary>
    ''' Works like the STKKART path, against tbCHANGE_CARKART keyed by CARKOD. EditDate_ is always
    ''' created; CreateDate_ and Deleted_ are created only when sTableName is CARKART.
    ''' </summary>
    Private Sub Create_Triggers_CARKART(ByVal sTableName As String, ByVal sFieldName As String)
        On Error GoTo err_

        Dim bOpenDB As Boolean = False
        Dim myCommand As New SqlClient.SqlCommand
        Dim sSQL As String

        DropTrigger("EditDate_" & sTableName)
        DropTrigger("CreateDate_" & sTableName)
        DropTrigger("Deleted_" & sTableName)

        If StartDBConn() = False Then
            MsgBox("Uzak sunucu bağlantısı kurulamadı!", MsgBoxStyle.Information)
            Exit Sub
        Else
            bOpenDB = True
        End If

        myCommand.Connection = dbConn
        'Create Trigger EditDate_CARKART:
        sSQL = "CREATE TRIGGER EditDate_" & _
                    sTableName & " ON [dbo].[" & sTableName & "]  " & vbNewLine

        ' For any table other than CARKART, EditDate_ fires on inserts as well, because that table
        ' would get no CreateDate_ trigger.
        If sTableName = "CARKART" Then
            sSQL = sSQL & "FOR UPDATE " & vbNewLine
        Else
            sSQL = sSQL & "FOR INSERT,UPDATE " & vbNewLine
        End If

        sSQL = sSQL & "AS " & vbNewLine

        'BURAYA eklendi - baş
        sSQL = sSQL & "If Not (UPDATE(CARBORCTOP) Or UPDATE(CARALACAKTOP) Or UPDATE(CARBAKIYE) Or UPDATE(CARGIRIRSTOP) Or UPDATE(CARCIKIRSTOP) Or UPDATE(CARGIRSIPTOPTUT) Or UPDATE(CARCIKSIPTOPTUT)) " & vbNewLine
        sSQL = sSQL & "BEGIN " & vbNewLine

        sSQL = sSQL & "DECLARE @CARKOD VARCHAR(40) " & vbNewLine
        sSQL = sSQL & "DECLARE @MID INT " & vbNewLine
        ' Same two-step upsert as for stock codes: refresh the existing rows for the new CARKOD
        ' values, then add the missing ones once each.
        sSQL = sSQL & vbTab & "UPDATE tbCHANGE_CARKART SET dteEditDate = GETDATE(),bDeleted = 0  WHERE CARKOD IN (SELECT " & sFieldName & " FROM inserted) " & vbNewLine
        sSQL = sSQL & vbTab & "INSERT tbCHANGE_CARKART(CARKOD,dteCreateDate,dteEditDate,bDeleted)  " & vbNewLine
        sSQL = sSQL & vbTab & "SELECT DISTINCT " & sFieldName & ",GETDATE(),GETDATE(),0 FROM inserted " & _
                              "WHERE NOT EXISTS(SELECT * FROM tbCHANGE_CARKART WHERE CARKOD = inserted." & sFieldName & ") " & vbNewLine
        sSQL = sSQL & "END " & vbNewLine
        'BURAYA eklendi - Son
        myCommand.CommandText = sSQL
        myCommand.ExecuteNonQuery()

        'Create Trigger CreateDate_CarKart
        If sTableName = "CARKART" Then
            sSQL = "CREATE TRIGGER CreateDate_" & _
                        sTableName & " ON [dbo].[" & sTableName & "] " & vbNewLine

            sSQL = sSQL & "FOR INSERT " & vbNewLine

            sSQL = sSQL & "AS " & vbNewLine
            sSQL = sSQL & "DECLARE @CARKOD VARCHAR(40) " & vbNewLine
            ' Rebuilding the row on insert resets dteCreateDate for a code that is added again
            ' after a delete.
            sSQL = sSQL & "DELETE FROM tbCHANGE_CARKART WHERE CARKOD IN (SELECT " & sFieldName & " FROM inserted) " & vbNewLine
            sSQL = sSQL & "INSERT tbCHANGE_CARKART(CARKOD,dteCreateDate,dteEditDate,bDeleted)  " & vbNewLine
            sSQL = sSQL & "SELECT DISTINCT " & sFieldName & ",GETDATE(),GETDATE(),0 FROM inserted " & vbNewLine
            myCommand.CommandText = sSQL
            myCommand.ExecuteNonQuery()

            'Create Trigger Deleted_CarKart
            sSQL = "CREATE TRIGGER Deleted_" & _
                        sTableName & " ON [dbo].[" & sTableName & "]  " & vbNewLine

            sSQL = sSQL & "FOR DELETE " & vbNewLine

            sSQL = sSQL & "AS " & vbNewLine
            sSQL = sSQL & "DECLARE @CARKOD VARCHAR(40) " & vbNewLine
            sSQL = sSQL & "DECLARE @MID INT " & vbNewLine
            ' A deleted account is flagged with bDeleted 1 rather than removed from
            ' tbCHANGE_CARKART.
            sSQL = sSQL & vbTab & "UPDATE tbCHANGE_CARKART SET dteEditDate = GETDATE(),bDeleted =1  WHERE CARKOD IN (SELECT " & sFieldName & " FROM deleted) " & vbNewLine
            sSQL = sSQL & vbTab & "INSERT tbCHANGE_CARKART(CARKOD,dteCreateDate,dteEditDate,bDeleted)  " & vbNewLine
            sSQL = sSQL & vbTab & "SELECT DISTINCT " & sFieldName & ",GETDATE(),GETDATE(),1 FROM deleted " & _
                                  "WHERE NOT EXISTS(SELECT * FROM tbCHANGE_CARKART WHERE CARKOD = deleted." & sFieldName & ") " & vbNewLine
            myCommand.CommandText = sSQL
            myCommand.ExecuteNonQuery()
        End If

        Exit Sub

err_:
        ' This failure also blocks the marker.
        bSetupFailed = True
        MsgBox("HATA(Create_Triggers_CARKART): " & Err.Number & " " & Err.Description)
    End Sub

    ''' <summary>
    ''' Same three-trigger layout, for tbCHANGE_PARTI keyed by PARTIKOD. CreateDate_ and Deleted_
    ''' are created only when sTableName is PARTI.
    ''' </summary>
    Private Sub Create_Triggers_PARTI(ByVal sTableName As String, ByVal sFieldName As String)
        On Error GoTo err_

        Dim bOpenDB As Boolean = False
        Dim myCommand As New SqlClient.SqlCommand
        Dim sSQL As String

        DropTrigger("EditDate_" & sTableName)
        DropTrigger("CreateDate_" & sTableName)
        DropTrigger("Deleted_" & sTableName)

        If StartDBConn() = False Then
            MsgBox("Uzak sunucu bağlantısı kurulamadı!", MsgBoxStyle.Information)
            Exit Sub
        Else
            bOpenDB = True
        End If
        myCommand.Connection = dbConn
        'Create Trigger EditDate_PARTI:
        sSQL = "CREATE TRIGGER EditDate_" & _
                    sTableName & " ON [dbo].[" & sTableName & "]  " & vbNewLine

        If sTableName = "PARTI" Then
            sSQL = sSQL & "FOR UPDATE " & vbNewLine
        Else
            sSQL = sSQL & "FOR INSERT,UPDATE " & vbNewLine
        End If

        sSQL = sSQL & "AS " & vbNewLine
        ' The condition 1 = 1 is always true, so unlike STKKART and CARKART, every update is
        ' recorded whatever columns it names.
        sSQL = sSQL & "If 1 = 1 " & vbNewLine
        sSQL = sSQL & "BEGIN " & vbNewLine
        sSQL = sSQL & "DECLARE @PARTIKOD VARCHAR(40) " & vbNewLine
        sSQL = sSQL & "DECLARE @MID INT " & vbNewLine
        sSQL = sSQL & vbTab & "UPDATE tbCHANGE_PARTI SET dteEditDate = GETDATE(),bDeleted = 0  WHERE PARTIKOD IN (SELECT " & sFieldName & " FROM inserted) " & vbNewLine
        sSQL = sSQL & vbTab & "INSERT tbCHANGE_PARTI(PARTIKOD,dteCreateDate,dteEditDate,bDeleted)  " & vbNewLine
        sSQL = sSQL & vbTab & "SELECT DISTINCT " & sFieldName & ",GETDATE(),GETDATE(),0 FROM inserted " & _
                              "WHERE NOT EXISTS(SELECT * FROM tbCHANGE_PARTI WHERE PARTIKOD = inserted." & sFieldName & ") " & vbNewLine
        sSQL = sSQL & "END " & vbNewLine
        myCommand.CommandText = sSQL
        myCommand.ExecuteNonQuery()

        'Create Trigger CreateDate_PARTI
        If sTableName = "PARTI" Then
            sSQL = "CREATE TRIGGER CreateDate_" & _
                        sTableName & " ON [dbo].[" & sTableName & "] " & vbNewLine

            sSQL = sSQL & "FOR INSERT " & vbNewLine

            sSQL = sSQL & "AS " & vbNewLine
            sSQL = sSQL & "DECLARE @PARTIKOD VARCHAR(40) " & vbNewLine
            ' As for the other tables, a re-inserted PARTIKOD loses its old tracking row and
            ' starts with fresh dates.
            sSQL = sSQL & "DELETE FROM tbCHANGE_PARTI WHERE PARTIKOD IN (SELECT " & sFieldName & " FROM inserted) " & vbNewLine
            sSQL = sSQL & "INSERT tbCHANGE_PARTI(PARTIKOD,dteCreateDate,dteEditDate,bDeleted)  " & vbNewLine
            sSQL = sSQL & "SELECT DISTINCT " & sFieldName & ",GETDATE(),GETDATE(),0 FROM inserted " & vbNewLine
            myCommand.CommandText = sSQL
            myCommand.ExecuteNonQuery()

            'Create Trigger Deleted_PARTI
            sSQL = "CREATE TRIGGER Deleted_" & _
                        sTableName & " ON [dbo].[" & sTableName & "]  " & vbNewLine

            sSQL = sSQL & "FOR DELETE " & vbNewLine

            sSQL = sSQL & "AS " & vbNewLine
            sSQL = sSQL & "DECLARE @PARTIKOD VARCHAR(40) " & vbNewLine
            sSQL = sSQL & "DECLARE @MID INT " & vbNewLine
            ' Deleted lots keep their row with bDeleted set to 1.
            sSQL = sSQL & vbTab & "UPDATE tbCHANGE_PARTI SET dteEditDate = GETDATE(),bDeleted =1  WHERE PARTIKOD IN (SELECT " & sFieldName & " FROM deleted) " & vbNewLine
            sSQL = sSQL & vbTab & "INSERT tbCHANGE_PARTI(PARTIKOD,dteCreateDate,dteEditDate,bDeleted)  " & vbNewLine
            sSQL = sSQL & vbTab & "SELECT DISTINCT " & sFieldName & ",GETDATE(),GETDATE(),1 FROM deleted " & _
                                  "WHERE NOT EXISTS(SELECT * FROM tbCHANGE_PARTI WHERE PARTIKOD = deleted." & sFieldName & ") " & vbNewLine
            myCommand.CommandText = sSQL
            myCommand.ExecuteNonQuery()
        End If

        Exit Sub

err_:
        ' This failure also blocks the marker.
        bSetupFailed = True
        MsgBox("HATA(Create_Triggers_PARTI): " & Err.Number & " " & Err.Description)
    End Sub

    ''' <summary>
    ''' Drops the named trigger when sysobjects holds any object with that name. The name is
    ''' concatenated into the SQL as text. Errors are shown but do not set bSetupFailed; if the
    ''' trigger is left in place, the following CREATE TRIGGER fails, and that failure sets the
    ''' flag.
    ''' </summary>
    Private Sub DropTrigger(ByVal sTriggerName As String)
        On Error GoTo err_

        Dim bOpenDB As Boolean = False
        Dim myCommand As New SqlClient.SqlCommand

        If StartDBConn() = False Then
            MsgBox("Uzak sunucu bağlantısı kurulamadı!", MsgBoxStyle.Information)
            Exit Sub
        Else
            bOpenDB = True
        End If

        myCommand.Connection = dbConn

        Dim str1 As String
        ' IF EXISTS makes the drop do nothing on a first run, when the trigger was never created.
        str1 = "IF EXISTS(SELECT     name FROM sysobjects WHERE " & vbNewLine
        str1 = str1 & " (name = N'" & sTriggerName & "'))" & vbNewLine
        str1 = str1 & " DROP TRIGGER " & sTriggerName & vbNewLine

        myCommand.CommandText = str1
        myCommand.ExecuteNonQuery()

        If bOpenDB = True Then StopDBConn()
        Exit Sub
err_:
        MsgBox("(DropTrigger) Hata:" & Err.Number & "-" & Err.Description)

    End Sub
    ''' <summary>
    ''' Builds the triggers for a table with a three-column key. IN compares only one column, so
    ''' every match against inserted or deleted is written as a correlated EXISTS over all three
    ''' fields.
    ''' </summary>
    Private Sub Create_Triggers_CARFIYAT(ByVal sTableName As String, ByVal sFieldName1 As String, ByVal sFieldName2 As String, ByVal sFieldName3 As String)
        On Error GoTo err_

        Dim bOpenDB As Boolean = False
        Dim myCommand As New SqlClient.SqlCommand
        Dim sSQL As String

        DropTrigger("EditDate_" & sTableName)
        DropTrigger("CreateDate_" & sTableName)
        DropTrigger("Deleted_" & sTableName)

        If StartDBConn() = False Then
            MsgBox("Uzak sunucu bağlantısı kurulamadı!", MsgBoxStyle.Information)
            Exit Sub
        Else
            bOpenDB = True
        End If

        myCommand.Connection = dbConn
        'Create Trigger EditDate_TableName:
        sSQL = "CREATE TRIGGER EditDate_" & _
                    sTableName & " ON [dbo].[" & sTableName & "]  " & vbNewLine

        ' CreateDate_ and Deleted_ exist only for CARFIYAT. For another table, EditDate_ also
        ' fires on insert.
        If sTableName = "CARFIYAT" Then
            sSQL = sSQL & "FOR UPDATE " & vbNewLine
        Else
            sSQL = sSQL & "FOR INSERT,UPDATE " & vbNewLine
        End If

        sSQL = sSQL & "AS " & vbNewLine
        sSQL = sSQL & "DECLARE @CARFIYKOD VARCHAR(40) " & vbNewLine
        sSQL = sSQL & "DECLARE @CARFIYITEMNO INTEGER " & vbNewLine
        sSQL = sSQL & "DECLARE @CARFIYKODTIP INTEGER " & vbNewLine
        sSQL = sSQL & "DECLARE @MID INT " & vbNewLine
        ' Example: an update to the source row (K, 2, 1) refreshes only the tracking row whose
        ' three columns are K, 2 and 1. A row (K, 3, 1) is separate and remains unchanged.
        sSQL = sSQL & vbTab & "UPDATE tbCHANGE_CARFIYAT SET dteEditDate = GETDATE(),bDeleted = 0  WHERE EXISTS(SELECT * FROM inserted WHERE inserted." & sFieldName1 & " = tbCHANGE_CARFIYAT.CARFIYKOD AND inserted." & sFieldName2 & " = tbCHANGE_CARFIYAT.CARFIYITEMNO AND inserted." & sFieldName3 & " = tbCHANGE_CARFIYAT.CARFIYKODTIP) " & vbNewLine
        sSQL = sSQL & vbTab & "INSERT tbCHANGE_CARFIYAT(CARFIYKOD,CARFIYITEMNO,CARFIYKODTIP,dteCreateDate,dteEditDate,bDeleted)  " & vbNewLine
        ' NOT EXISTS checks the full triple, so a new combination is added once even when its
        ' first column is already tracked with other values.
        sSQL = sSQL & vbTab & "SELECT DISTINCT " & sFieldName1 & "," & sFieldName2 & "," & sFieldName3 & ",GETDATE(),GETDATE(),0 FROM inserted " & _
                              "WHERE NOT EXISTS(SELECT * FROM tbCHANGE_CARFIYAT WHERE CARFIYKOD = inserted." & sFieldName1 & " AND CARFIYITEMNO = inserted." & sFieldName2 & " AND CARFIYKODTIP = inserted." & sFieldName3 & ") " & vbNewLine
        myCommand.CommandText = sSQL
        myCommand.ExecuteNonQuery()

        'Create Trigger CreateDate_TableName
        If sTableName = "CARFIYAT" Then
            sSQL = "CREATE TRIGGER CreateDate_" & _
                        sTableName & " ON [dbo].[" & sTableName & "] " & vbNewLine

            sSQL = sSQL & "FOR INSERT " & vbNewLine

            sSQL = sSQL & "AS " & vbNewLine
            sSQL = sSQL & "DECLARE @CARFIYKOD VARCHAR(40) " & vbNewLine
            sSQL = sSQL & "DECLARE @CARFIYITEMNO INTEGER " & vbNewLine
            sSQL = sSQL & "DECLARE @CARFIYKODTIP INTEGER " & vbNewLine

            ' An inserted triple replaces any earlier tracking row for the same triple, which
            ' resets its dteCreateDate and bDeleted.
            sSQL = sSQL & "DELETE FROM tbCHANGE_CARFIYAT WHERE EXISTS(SELECT * FROM inserted WHERE inserted." & sFieldName1 & " = tbCHANGE_CARFIYAT.CARFIYKOD AND inserted." & sFieldName2 & " = tbCHANGE_CARFIYAT.CARFIYITEMNO AND inserted." & sFieldName3 & " = tbCHANGE_CARFIYAT.CARFIYKODTIP) " & vbNewLine
            sSQL = sSQL & "INSERT tbCHANGE_CARFIYAT(CARFIYKOD,CARFIYITEMNO,CARFIYKODTIP,dteCreateDate,dteEditDate,bDeleted)  " & vbNewLine
            sSQL = sSQL & "SELECT DISTINCT " & sFieldName1 & "," & sFieldName2 & "," & sFieldName3 & ",GETDATE(),GETDATE(),0 FROM inserted " & vbNewLine
            myCommand.CommandText = sSQL
            myCommand.ExecuteNonQuery()

            'Create Trigger Deleted_TableName
            sSQL = "CREATE TRIGGER Deleted_" & _
                        sTableName & " ON [dbo].[" & sTableName & "]  " & vbNewLine

            sSQL = sSQL & "FOR DELETE " & vbNewLine

            sSQL = sSQL & "AS " & vbNewLine
            sSQL = sSQL & "DECLARE @CARFIYKOD VARCHAR(40) " & vbNewLine
            sSQL = sSQL & "DECLARE @CARFIYITEMNO INTEGER " & vbNewLine
            sSQL = sSQL & "DECLARE @CARFIYKODTIP INTEGER " & vbNewLine
            sSQL = sSQL & "DECLARE @MID INT " & vbNewLine
            ' A deleted triple is flagged with bDeleted 1 and a new edit time; a triple that was
            ' never tracked is inserted already flagged.
            sSQL = sSQL & vbTab & "UPDATE tbCHANGE_CARFIYAT SET dteEditDate = GETDATE(),bDeleted =1  WHERE EXISTS(SELECT * FROM deleted WHERE deleted." & sFieldName1 & " = tbCHANGE_CARFIYAT.CARFIYKOD AND deleted." & sFieldName2 & " = tbCHANGE_CARFIYAT.CARFIYITEMNO AND deleted." & sFieldName3 & " = tbCHANGE_CARFIYAT.CARFIYKODTIP) " & vbNewLine
            sSQL = sSQL & vbTab & "INSERT tbCHANGE_CARFIYAT(CARFIYKOD,CARFIYITEMNO,CARFIYKODTIP,dteCreateDate,dteEditDate,bDeleted)  " & vbNewLine
            sSQL = sSQL & vbTab & "SELECT DISTINCT " & sFieldName1 & "," & sFieldName2 & "," & sFieldName3 & ",GETDATE(),GETDATE(),1 FROM deleted " & _
                                  "WHERE NOT EXISTS(SELECT * FROM tbCHANGE_CARFIYAT WHERE CARFIYKOD = deleted." & sFieldName1 & " AND CARFIYITEMNO = deleted." & sFieldName2 & " AND CARFIYKODTIP = deleted." & sFieldName3 & ") " & vbNewLine
            myCommand.CommandText = sSQL
            myCommand.ExecuteNonQuery()
        End If

        Exit Sub

err_:
        ' This failure also blocks the marker.
        bSetupFailed = True
        MsgBox("HATA(Create_Triggers_CARFIYAT): " & Err.Number & " " & Err.Description)
    End Sub

    ''' <summary>
    ''' Declared as a Function but returns no value and is called as a statement. Unlike the other
    ''' helpers, it builds the target table name as tbCHANGE_ plus sTableName. The argument must
    ''' therefore match a table created by Create_tbCHANGE_DEPSTKKART.
    ''' </summary>
    Private Function Create_Triggers_DEPSTKKART(ByVal sTableName As String, ByVal sFieldName1 As String, ByVal sFieldName2 As String)
        On Error GoTo err_

        Dim bOpenDB As Boolean = False
        Dim myCommand As New SqlClient.SqlCommand
        Dim sSQL As String

        DropTrigger("EditDate_" & sTableName)
        DropTrigger("CreateDate_" & sTableName)
        DropTrigger("Deleted_" & sTableName)

        If StartDBConn() = False Then
            MsgBox("Uzak sunucu bağlantısı kurulamadı!", MsgBoxStyle.Information)
            Exit Function
        Else
            bOpenDB = True
        End If

        myCommand.Connection = dbConn
        'Create Trigger EditDate_TableName:
        sSQL = "CREATE TRIGGER EditDate_" & _
                    sTableName & " ON [dbo].[" & sTableName & "]  " & vbNewLine

        ' CreateDate_ and Deleted_ follow only for DEPSTKKART. For another table, EditDate_ also
        ' fires on insert.
        If sTableName = "DEPSTKKART" Then
            sSQL = sSQL & "FOR UPDATE " & vbNewLine
        Else
            sSQL = sSQL & "FOR INSERT,UPDATE " & vbNewLine
        End If

        sSQL = sSQL & "AS " & vbNewLine
        sSQL = sSQL & "DECLARE @DEPSTKSTKKOD VARCHAR(40) " & vbNewLine
        sSQL = sSQL & "DECLARE @DEPSTKDEPOKOD VARCHAR(40) " & vbNewLine
        sSQL = sSQL & "DECLARE @MID INT " & vbNewLine
        ' Matches on the pair DEPSTKSTKKOD and DEPSTKDEPOKOD. The same stock code in two depots
        ' gives two separate tracking rows.
        sSQL = sSQL & vbTab & "UPDATE tbCHANGE_" & sTableName & " SET dteEditDate = GETDATE(),bDeleted = 0  WHERE EXISTS(SELECT * FROM inserted WHERE inserted." & sFieldName1 & " = tbCHANGE_" & sTableName & ".DEPSTKSTKKOD AND inserted." & sFieldName2 & " = tbCHANGE_" & sTableName & ".DEPSTKDEPOKOD) " & vbNewLine
        sSQL = sSQL & vbTab & "INSERT tbCHANGE_" & sTableName & "(DEPSTKSTKKOD,DEPSTKDEPOKOD,dteCreateDate,dteEditDate,bDeleted)  " & vbNewLine
        sSQL = sSQL & vbTab & "SELECT DISTINCT " & sFieldName1 & "," & sFieldName2 & ",GETDATE(),GETDATE(),0 FROM inserted " & _
                              "WHERE NOT EXISTS(SELECT * FROM tbCHANGE_" & sTableName & " WHERE DEPSTKSTKKOD = inserted." & sFieldName1 & " AND DEPSTKDEPOKOD = inserted." & sFieldName2 & ") " & vbNewLine
        myCommand.CommandText = sSQL
        myCommand.ExecuteNonQuery()

        'Create Trigger CreateDate_TableName
        If sTableName = "DEPSTKKART" Then
            sSQL = "CREATE TRIGGER CreateDate_" & _
                        sTableName & " ON [dbo].[" & sTableName & "] " & vbNewLine

            sSQL = sSQL & "FOR INSERT " & vbNewLine

            sSQL = sSQL & "AS " & vbNewLine
            sSQL = sSQL & "DECLARE @DEPSTKSTKKOD VARCHAR(40) " & vbNewLine
            sSQL = sSQL & "DECLARE @DEPSTKDEPOKOD VARCHAR(40) " & vbNewLine

            ' A re-inserted pair loses its old tracking row and gets fresh dates with bDeleted 0.
            sSQL = sSQL & "DELETE FROM tbCHANGE_" & sTableName & " WHERE EXISTS(SELECT * FROM inserted WHERE inserted." & sFieldName1 & " = tbCHANGE_" & sTableName & ".DEPSTKSTKKOD AND inserted." & sFieldName2 & " = tbCHANGE_" & sTableName & ".DEPSTKDEPOKOD) " & vbNewLine
            sSQL = sSQL & "INSERT tbCHANGE_" & sTableName & "(DEPSTKSTKKOD,DEPSTKDEPOKOD,dteCreateDate,dteEditDate,bDeleted)  " & vbNewLine
            sSQL = sSQL & "SELECT DISTINCT " & sFieldName1 & "," & sFieldName2 & ",GETDATE(),GETDATE(),0 FROM inserted " & vbNewLine
            myCommand.CommandText = sSQL
            myCommand.ExecuteNonQuery()

            'Create Trigger Deleted_TableName
            sSQL = "CREATE TRIGGER Deleted_" & _
                        sTableName & " ON [dbo].[" & sTableName & "]  " & vbNewLine

            sSQL = sSQL & "FOR DELETE " & vbNewLine

            sSQL = sSQL & "AS " & vbNewLine
            sSQL = sSQL & "DECLARE @DEPSTKSTKKOD VARCHAR(40) " & vbNewLine
            sSQL = sSQL & "DECLARE @DEPSTKDEPOKOD VARCHAR(40) " & vbNewLine
            sSQL = sSQL & "DECLARE @MID INT " & vbNewLine
            ' A deleted pair keeps its row with bDeleted 1. A pair that was never tracked is
            ' inserted already flagged.
            sSQL = sSQL & vbTab & "UPDATE tbCHANGE_" & sTableName & " SET dteEditDate = GETDATE(),bDeleted =1  WHERE EXISTS(SELECT * FROM deleted WHERE deleted." & sFieldName1 & " = tbCHANGE_" & sTableName & ".DEPSTKSTKKOD AND deleted." & sFieldName2 & " = tbCHANGE_" & sTableName & ".DEPSTKDEPOKOD) " & vbNewLine
            sSQL = sSQL & vbTab & "INSERT tbCHANGE_" & sTableName & "(DEPSTKSTKKOD,DEPSTKDEPOKOD,dteCreateDate,dteEditDate,bDeleted)  " & vbNewLine
            sSQL = sSQL & vbTab & "SELECT DISTINCT " & sFieldName1 & "," & sFieldName2 & ",GETDATE(),GETDATE(),1 FROM deleted " & _
                                  "WHERE NOT EXISTS(SELECT * FROM tbCHANGE_" & sTableName & " WHERE DEPSTKSTKKOD = deleted." & sFieldName1 & " AND DEPSTKDEPOKOD = deleted." & sFieldName2 & ") " & vbNewLine
            myCommand.CommandText = sSQL
            myCommand.ExecuteNonQuery()
        End If

        Exit Function

err_:
        ' This failure also blocks the marker.
        bSetupFailed = True
        MsgBox("HATA(Create_Triggers_DEPSTKKART): " & Err.Number & " " & Err.Description)
    End Function
    ''' <summary>
    ''' Runs on the SQL Server CE connection dbConnCE, which it neither opens nor closes, so the
    ''' caller must have it open. Alter_ColumnsAndTriggers does not call it, and bSetupFailed plays
    ''' no part here.
    ''' </summary>
    Function Create_CARKODDEGISIM()
        On Error GoTo err_
        Dim bExists As Boolean
        Dim myCommand As New SqlServerCe.SqlCeCommand
        Dim myReader As SqlServerCe.SqlCeDataReader
        bExists = False
        myCommand.Connection = dbConnCE
        ' Any row returned from INFORMATION_SCHEMA.TABLES means the table already exists. The
        ' reader is closed before the same command runs CREATE TABLE.
        myCommand.CommandText = "SELECT * FROM INFORMATION_SCHEMA.TABLES " & _
                                "WHERE TABLE_NAME ='tbCARKODDEGISIM'"
        myReader = myCommand.ExecuteReader
        If myReader.Read Then
            bExists = True
        End If
        myReader.Close()
        myReader.Dispose()

        If bExists = False Then
            ' MID is the identity key. The two nVARCHAR(25) columns default to an empty string.
            myCommand.CommandText = "CREATE TABLE tbCARKODDEGISIM" & _
                        "(MID INT IDENTITY(1,1) PRIMARY KEY ," & _
                        "CARKODESKI nVARCHAR(25) DEFAULT ''," & _
                        "CARKODYENI  nVARCHAR(25) DEFAULT '') "
            myCommand.ExecuteNonQuery()
        End If
        myCommand.Dispose()

        Exit Function
err_:
        ' The reader is closed only when it was assigned, because the error may come before
        ' ExecuteReader returns.
        If myReader Is Nothing = False Then myReader.Close()
        MsgBox("HATA:(modDBCHANGE) - " & Err.Number & " " & Err.Description)
    End Function

End Module
