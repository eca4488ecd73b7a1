' Prints a cash collection slip and an order from the local SQL Server Compact database through a
' shared preview/print form. For the cash slip, the print routine first calls the query builder,
' which rebuilds a scratch table from the joined slip header and line rows and returns a SELECT
' over it. The print routine then optionally lets the user pick a report layout, opens a reader on
' that SELECT and hands it to the form. The order print follows the same sequence with its own
' query source, and a separate routine drops and recreates a wide order scratch table under a name
' the caller gives. All routines use the global connection dbConnCE and global report names and
' flags, and report failures in a message box instead of raising them.
Imports System.Data.SqlServerCe
Imports Microsoft.WindowsCE.Forms
Imports System.Drawing.Printing
Imports OpenNETCF
Imports OpenNETCF.IO
Imports bluebird
Imports xarina.printer


Partial Module modPrint

    Public Sub PrintKasaTahsilatFisi(ByVal KASFISREFNO As Long)
        On Error GoTo Err_Renamed
        Dim cmd As New SqlCeCommand
        Dim bPrintPreview As Boolean = False
        cmd.Connection = dbConnCE
        ' The query must be built before the reader is opened because building it refills the
        ' scratch table. If the builder fails, it shows its own message and returns Nothing, so
        ' the later ExecuteReader fails too and this routine's handler shows a second message.
        cmd.CommandText = GetRptKasaTahsilatFisiQuery(KASFISREFNO)
        ' The layout dialog appears only when the setting equals exactly 1. Cancelling it keeps
        ' the previously stored layout name, which the print call below still uses.
        If glb_bRptKasaFisiSorulsun = 1 Then
            With New frmPrintDesigners
                .FormShow(typYazdirmaSablonu.KasaFisi)
                If .Result = MsgBoxResult.Ok Then
                    glb_RptKasaTahsilatFisi = .ReportName
                End If

                .Dispose()
            End With
        End If
        ' The reader stays open while the form prints from it, and it is closed only after
        ' FormPrint returns.
        Dim reader As SqlCeDataReader = cmd.ExecuteReader()
        Dim frm As New frmPrintPreview
        With frm
            ' Only a flag value of 1 selects preview; 0 or any other value prints directly.
            If glb_bPrintPreview = 1 Then
                bPrintPreview = True
            Else
                bPrintPreview = False
            End If

            .FormPrint(glb_RptKasaTahsilatFisi, reader, True, False, bPrintPreview)
            .Dispose()
        End With
        reader.Close()
        reader.Dispose()
        cmd.Dispose()
        Exit Sub
Err_Renamed:
        ' The reader and form are Nothing when the error happens before they are assigned, for
        ' example inside the query builder or ExecuteReader. That is why they are checked here,
        ' while cmd, created at the start, is always disposed.
        If Not reader Is Nothing Then reader.Close()
        If Not frm Is Nothing Then frm.Dispose()
        cmd.Dispose()
        MsgBox("(PrintKasaTahsilatFisi) Hata:" & Err.Number & "-" & Err.Description)
    End Sub

    ''' <summary>
    ''' Has a side effect: the scratch table tmpKasaTahsilatFisiPrint is replaced with the rows of
    ''' one slip, so any earlier contents are lost. The returned text is only valid while that table
    ''' is not rebuilt by another call.
    ''' </summary>
    Public Function GetRptKasaTahsilatFisiQuery(ByVal KASFISREFNO As Long) As String
        On Error GoTo Err_Renamed
        Dim bRes As Boolean = False
        Dim cmd As SqlCeCommand
        Dim wrtr As SqlCeCommand
        Dim cmdText As String
        Dim reader As SqlCeDataReader
        Dim dQuantity As Double = 0
        cmd = New SqlCeCommand
        cmd.Connection = dbConnCE
        '---LOCAL VT DE KASA FİİPERRA TMP YOKSA EKLE---
        cmd.CommandText = "SELECT * FROM INFORMATION_SCHEMA.TABLES WHERE TABLE_NAME ='tmpKasaTahsilatFisiPrint'"
        ' The table is looked up in the schema first because dropping a table that does not exist
        ' would jump to the error handler and abort the rebuild.
        reader = cmd.ExecuteReader()
        If reader.Read Then bRes = True
        reader.Close()
        reader.Dispose()
        cmd.Dispose()
        '------tmp kasa fişi varsa sil
        If bRes = True Then
            cmd = New SqlCeCommand
            cmd.Connection = dbConnCE
            cmd.CommandText = "DROP TABLE tmpKasaTahsilatFisiPrint"
            cmd.ExecuteNonQuery()
            cmd.Dispose()
        End If

        wrtr = New SqlCeCommand
        wrtr.Connection = dbConnCE
        ' MID is an identity column, so rows are numbered in insertion order, which the returned
        ' ORDER BY MID relies on to keep the line order of the source query.
        wrtr.CommandText = "CREATE TABLE tmpKasaTahsilatFisiPrint (MID INT IDENTITY(1,1) PRIMARY KEY,  KASFISREFNO INT DEFAULT 0 , KASFISKASKOD nVARCHAR(40) DEFAULT '',KASFISKASADI nVARCHAR(80) DEFAULT '',KASFISACIKLAMA1 nVARCHAR(80) DEFAULT '', KASFISEVRAKNO1 nVARCHAR(15) DEFAULT '',KASFISEVRAKNO2 nVARCHAR(15) DEFAULT '',KASFISEVRAKNO3 nVARCHAR(15) DEFAULT '', KASFISBORCTOP FLOAT DEFAULT 0,KASFISALACAKTOP FLOAT DEFAULT 0,KASHARISTIPKOD nVARCHAR(10) DEFAULT '', KASHARCARKOD nVARCHAR(40) DEFAULT '', KASHARCARUNVAN nVARCHAR(80) DEFAULT '',KASHAREVRAKNO nVARCHAR(15) DEFAULT '', KASHARACIKLAMA nVARCHAR(80) DEFAULT '',  KASHARTUTAR FLOAT DEFAULT 0, KASHARDOVKOD nVARCHAR(10) DEFAULT '', KASHARDOVTUR nVARCHAR(10) DEFAULT '',  KASHARDOVTUTAR FLOAT DEFAULT 0,KASFISTAR DATETIME)"
        wrtr.ExecuteNonQuery()

        ' Each cash line is joined to its slip header on KASHARREFNO = KASFISREFNO, so every
        ' output row repeats the header columns next to one line's columns. The reference number
        ' is a Long and goes into the text as a plain numeral. When no row matches, the table
        ' stays empty but the SELECT is still returned.
        cmdText = "SELECT *  FROM     tbKASAHAR INNER JOIN tbKASAFIS ON tbKASAHAR.KASHARREFNO = tbKASAFIS.KASFISREFNO  WHERE  (tbKASAFIS.KASFISREFNO = " & KASFISREFNO & ") ORDER BY tbKASAFIS.KASFISREFNO"
        cmd = New SqlCeCommand
        cmd.Connection = dbConnCE
        cmd.CommandText = cmdText
        reader = cmd.ExecuteReader()


        While reader.Read
            ' The same command object is reused for every row, so its parameters are cleared
            ' before each row's values are added; otherwise the names from the previous row would
            ' still be present.
            wrtr.CommandText = "INSERT INTO tmpKasaTahsilatFisiPrint (KASFISREFNO, KASFISKASKOD, KASFISKASADI, KASFISACIKLAMA1, KASFISEVRAKNO1, KASFISEVRAKNO2, KASFISEVRAKNO3, KASFISBORCTOP, KASFISALACAKTOP, KASHARISTIPKOD, KASHARCARKOD, KASHARCARUNVAN, KASHAREVRAKNO, KASHARACIKLAMA, KASHARTUTAR, KASHARDOVKOD,  KASHARDOVTUR, KASHARDOVTUTAR,KASFISTAR        " & _
                                ") VALUES (@KASFISREFNO, @KASFISKASKOD, @KASFISKASADI, @KASFISACIKLAMA1, @KASFISEVRAKNO1, @KASFISEVRAKNO2, @KASFISEVRAKNO3, @KASFISBORCTOP, @KASFISALACAKTOP, @KASHARISTIPKOD, @KASHARCARKOD, @KASHARCARUNVAN, @KASHAREVRAKNO, @KASHARACIKLAMA, @KASHARTUTAR, @KASHARDOVKOD, @KASHARDOVTUR, @KASHARDOVTUTAR, @KASFISTAR)"
            wrtr.Parameters.Clear()
            ' Each NULL is replaced with a type default before insertion: 0 for numbers, an empty
            ' string for text, and 1 January 1900 for the slip date. For example, a line with a
            ' NULL KASHARTUTAR is stored with 0.
            wrtr.Parameters.AddWithValue("@KASFISREFNO", IfDBNull(reader("KASFISREFNO"), 0))
            wrtr.Parameters.AddWithValue("@KASFISKASKOD", IfDBNull(reader("KASFISKASKOD"), ""))
            wrtr.Parameters.AddWithValue("@KASFISKASADI", IfDBNull(reader("KASFISKASADI"), ""))
            wrtr.Parameters.AddWithValue("@KASFISACIKLAMA1", IfDBNull(reader("KASFISACIKLAMA1"), ""))
            wrtr.Parameters.AddWithValue("@KASFISEVRAKNO1", IfDBNull(reader("KASFISEVRAKNO1"), ""))
            wrtr.Parameters.AddWithValue("@KASFISEVRAKNO2", IfDBNull(reader("KASFISEVRAKNO2"), ""))
            wrtr.Parameters.AddWithValue("@KASFISEVRAKNO3", IfDBNull(reader("KASFISEVRAKNO3"), ""))
            wrtr.Parameters.AddWithValue("@KASFISBORCTOP", CDbl(IfDBNull(reader("KASFISBORCTOP"), 0)))
            wrtr.Parameters.AddWithValue("@KASFISALACAKTOP", CDbl(IfDBNull(reader("KASFISALACAKTOP"), 0)))
            wrtr.Parameters.AddWithValue("@KASHARISTIPKOD", IfDBNull(reader("KASHARISTIPKOD"), ""))
            wrtr.Parameters.AddWithValue("@KASHARCARKOD", IfDBNull(reader("KASHARCARKOD"), ""))
            wrtr.Parameters.AddWithValue("@KASHARCARUNVAN", IfDBNull(reader("KASHARCARUNVAN"), ""))
            wrtr.Parameters.AddWithValue("@KASHAREVRAKNO", IfDBNull(reader("KASHAREVRAKNO"), ""))
            wrtr.Parameters.AddWithValue("@KASHARACIKLAMA", IfDBNull(reader("KASHARACIKLAMA"), ""))
            wrtr.Parameters.AddWithValue("@KASHARTUTAR", CDbl(IfDBNull(reader("KASHARTUTAR"), 0)))
            wrtr.Parameters.AddWithValue("@KASHARDOVKOD", IfDBNull(reader("KASHARDOVKOD"), ""))
            wrtr.Parameters.AddWithValue("@KASHARDOVTUR", IfDBNull(reader("KASHARDOVTUR"), ""))
            wrtr.Parameters.AddWithValue("@KASHARDOVTUTAR", CDbl(IfDBNull(reader("KASHARDOVTUTAR"), 0)))
            wrtr.Parameters.AddWithValue("@KASFISTAR", CDate(IfDBNull(reader("KASFISTAR"), DateSerial(1900, 1, 1))))

            wrtr.ExecuteNonQuery()

        End While
        reader.Close()
        reader.Dispose()
        cmd.Dispose()
        wrtr.Dispose()

        ' Assigning to the function name sets the return value, and only this success path sets
        ' it.
        GetRptKasaTahsilatFisiQuery = "SELECT * FROM tmpKasaTahsilatFisiPrint ORDER BY MID"


        Exit Function
Err_Renamed:
        ' The return value is never assigned on this path, so the caller receives Nothing as its
        ' query text.
        If Not reader Is Nothing Then reader.Close()
        If Not wrtr Is Nothing Then wrtr.Dispose()
        MsgBox("GetRptKasaTahsilatFisiQuery:" & Err.Number & " " & Err.Description)
        Exit Function


    End Function

    ''' <summary>
    ''' Follows the same steps as the cash slip print, using the order layout setting glb_RptSiparis
    ''' and the order query source.
    ''' </summary>
    Public Sub PrintSiparis(ByVal SIPFISREFNO As Long)
        On Error GoTo Err_Renamed
        Dim cmd As New SqlCeCommand
        Dim bPrintPreview As Boolean = False
        cmd.Connection = dbConnCE
        ' The query text is taken before the layout dialog is shown, so any work the query source
        ' does happens even if the user then cancels the dialog.
        cmd.CommandText = GetRptSiparisQuery(SIPFISREFNO)
        If glb_bRptSiparisSorulsun = 1 Then
            With New frmPrintDesigners
                .FormShow(FisTipi.Siparis)
                If .Result = MsgBoxResult.Ok Then
                    glb_RptSiparis = .ReportName
                End If

                .Dispose()
            End With
        End If
        ' The reader is opened after the layout choice, so the form prints with the layout name
        ' chosen just above.
        Dim reader As SqlCeDataReader = cmd.ExecuteReader()
        Dim frm As New frmPrintPreview

        With frm
            If glb_bPrintPreview = 1 Then
                bPrintPreview = True
            Else
                bPrintPreview = False
            End If

            .FormPrint(glb_RptSiparis, reader, True, False, bPrintPreview)
            .Dispose()
        End With
        reader.Close()
        reader.Dispose()
        cmd.Dispose()
        Exit Sub
Err_Renamed:
        ' As in the cash slip routine, the reader and form may still be Nothing when the failure
        ' occurred before their assignments.
        If Not reader Is Nothing Then reader.Close()
        If Not frm Is Nothing Then frm.Dispose()
        cmd.Dispose()
        MsgBox("(PrintSiparis) Hata:" & Err.Number & "-" & Err.Description)
    End Sub

    ''' <summary>
    ''' Declared without a return type and never assigned, so it yields Nothing on every path.
    ''' Callers learn of failure only from the message box.
    ''' </summary>
    Public Function CreateTableSiparisPrint(ByVal sTableName As String)
        On Error GoTo Err_Renamed
        Dim bRes As Boolean = False
        Dim cmd As SqlCeCommand
        cmd = New SqlCeCommand
        cmd.Connection = dbConnCE
        ' COUNT always returns exactly one row, so ExecuteScalar yields a number here and never
        ' Nothing, and a value above zero means the table exists.
        cmd.CommandText = "SELECT COUNT(*) as X FROM INFORMATION_SCHEMA.TABLES WHERE TABLE_NAME = @TableName"
        cmd.Parameters.AddWithValue("@TableName", sTableName)
        If cmd.ExecuteScalar > 0 Then bRes = True
        cmd.Dispose()
        If bRes = True Then
            cmd = New SqlCeCommand
            cmd.Connection = dbConnCE
            ' The table name is joined into the statement text because DDL identifiers cannot be
            ' passed as parameters, unlike the value in the lookup above.
            cmd.CommandText = "DROP TABLE " & sTableName & ""
            cmd.ExecuteNonQuery()
            cmd.Dispose()
        End If

        cmd = New SqlCeCommand
        cmd.Connection = dbConnCE
        ' Text and number columns default to '' and 0, so an insert that omits them reads back
        ' those values. The two date columns, SIPHARTAR and SIPFISTESLIMTAR, have no default and
        ' stay NULL when omitted. MID numbers rows in insertion order.
        cmd.CommandText = "CREATE TABLE " & sTableName & " (MID INT IDENTITY(1,1) PRIMARY KEY,  SIPFISREFNO INT DEFAULT 0 , SIPFISEVRAKNO1 nVARCHAR(15) DEFAULT '', SIPFISMALTOP FLOAT DEFAULT 0,SIPFISKALINDYTOP FLOAT DEFAULT 0,SIPFISKALINDTTOP FLOAT DEFAULT 0, SIPFISSATINDTOP FLOAT DEFAULT 0, SIPFISGENINDTOP FLOAT DEFAULT 0, SIPFISGENMASTOP FLOAT DEFAULT 0,SIPFISBRUTTOPLAM FLOAT DEFAULT 0, SIPFISKDVMATRAHI FLOAT DEFAULT 0, SIPFISKDVTUTARI FLOAT DEFAULT 0, SIPFISARATOPLAM FLOAT DEFAULT 0, SIPFISGENTOPLAM FLOAT DEFAULT 0,  SIPHARTAR DATETIME, SIPHARSTKKOD nVARCHAR(40) DEFAULT '', SIPHARSTKCINS nVARCHAR(80) DEFAULT '', SIPHARSTKBRM nVARCHAR(10) DEFAULT '', SIPHARDEPOKOD nVARCHAR(40) DEFAULT '',  SIPHARBARKOD nVARCHAR(40) DEFAULT '', SIPHARMIKTAR FLOAT DEFAULT 0, SIPHARFIYAT FLOAT DEFAULT 0, SIPHARTUTAR FLOAT DEFAULT 0, SIPHARACIKLAMA nVARCHAR(80) DEFAULT '',  SIPHARKDVYUZ FLOAT DEFAULT 0, SIPHARISKYUZ1 FLOAT DEFAULT 0, SIPHARISKYTUT1 FLOAT DEFAULT 0, SIPHARTOPLAMIND FLOAT DEFAULT 0, SIPHARKDVMATRAH FLOAT DEFAULT 0,  SIPHARKDVTUTAR FLOAT DEFAULT 0, SIPHARTOPLAMTUT FLOAT DEFAULT 0, SIPHARNETFIYAT FLOAT DEFAULT 0, SIPHARNETTUTAR FLOAT DEFAULT 0,   PERADSOYAD nVARCHAR(80) DEFAULT '', PERGOREV nVARCHAR(40) DEFAULT '',SIPFISCARKOD nVARCHAR(40) DEFAULT '',SIPFISCARUNVAN nVARCHAR(80) DEFAULT '',  SIPFISTESLIMTAR DATETIME,SIPFISEVRAKNO2 nVARCHAR(15) DEFAULT '',SIPFISEVRAKNO3 nVARCHAR(15) DEFAULT '',SIPHARISKYUZ2 FLOAT DEFAULT 0,SIPHARISKYUZ3 FLOAT DEFAULT 0,  SIPHARISKYTUT2 FLOAT DEFAULT 0,SIPHARISKYTUT3 FLOAT DEFAULT 0, SIPFISACIKLAMA1 nVARCHAR(80) DEFAULT '', SIPFISACIKLAMA2 nVARCHAR(80) DEFAULT '', SIPFISACIKLAMA3 nVARCHAR(80) DEFAULT '', SIPHARMIKTAR2 FLOAT DEFAULT 0,  TOPLAMMIKTAR1 FLOAT DEFAULT 0,TOPLAMMIKTAR2 FLOAT DEFAULT 0,SIPFISADRES1 nVARCHAR(80) DEFAULT '', SIPFISADRES2 nVARCHAR(80) DEFAULT '', SIPFISADRES3 nVARCHAR(80) DEFAULT '', SIPFISPOSTAKOD nVARCHAR(40) DEFAULT '',  SIPFISULKE nVARCHAR(40) DEFAULT '', SIPFISIL nVARCHAR(40) DEFAULT '', SIPFISILCE nVARCHAR(40) DEFAULT '', SIPFISVERDAIRE nVARCHAR(40) DEFAULT '', SIPFISVERHESNO nVARCHAR(40) DEFAULT '', SIPFISADRESNO INT DEFAULT 0,SIPHARISKGTUT1 FLOAT DEFAULT 0,SIPHARISKGTUT2 FLOAT DEFAULT 0,SIPFISISKONTOTOPLAM FLOAT DEFAULT 0,SIPFISHAZKOD nVARCHAR(40) DEFAULT '',SIPFISSATKOD nVARCHAR(40) DEFAULT '',  SIPHARSIRANO INT DEFAULT 0, SIPHARMIKTAR3 FLOAT DEFAULT 0, SIPHARMIKTAR4 FLOAT DEFAULT 0, SIPHARMIKTAR5 FLOAT DEFAULT 0,TOPLAMMIKTAR3 FLOAT DEFAULT 0,TOPLAMMIKTAR4 FLOAT DEFAULT 0,TOPLAMMIKTAR5 FLOAT DEFAULT 0,  SIPHARMIKTARCAPPISTKBRM3BOL FLOAT DEFAULT 0,TOPLAMSIPHARMIKTARCAPPISTKBRM3BOL FLOAT DEFAULT 0,SPTORAN1 FLOAT DEFAULT 0,SPTORAN2 FLOAT DEFAULT 0,SPTORAN3 FLOAT DEFAULT 0,SPTTUTAR1 FLOAT DEFAULT 0,SPTTUTAR2 FLOAT DEFAULT 0,SPTTUTAR3 FLOAT DEFAULT 0)"
        cmd.ExecuteNonQuery()
        cmd.Dispose()

        Exit Function
Err_Renamed:
        ' The message names the routine, and any table dropped before the failure stays dropped.
        MsgBox("CreateTableSiparisPrint:" & Err.Number & " " & Err.Description)
        Exit Function

    End Function

End Module
