' Copies order header rows from the server table SIPFIS into the local SQL Server Compact table
' tbSIPFIS. It either copies everything or only the rows edited since the newest local edit date.
' Download_All_FromServer opens the server link with StartDBConn, prepares the local table, counts
' the matching server rows into glb_ProsesMaxRecord, then reads them one by one. Each row is
' loaded into the class's SIPFIS members, any local row with the same SIPFISREFNO is deleted, and
' Insert_Local is called, while glb_ProsesActiveRecord counts progress. The function returns False
' when the server connection cannot be made and True after the last row has been handled.
Imports PrilaLio
Imports System.Data.SqlClient
Imports System.Data.SqlServerCe

Partial Public Class clsSIPFIS


    ''' <summary>
    ''' With bOnlyModified False the local table is emptied and every server row is copied. With
    ''' True the local rows are kept and only server rows whose dteEditDate is at or after the
    ''' newest local dteEditDate are fetched and replaced.
    ''' </summary>
    Public Function Download_All_FromServer(Optional ByVal bOnlyModified As Boolean = False) As Boolean

        ' One server command serves both the count query and the row query; only its CommandText
        ' changes between them.
        Dim dbCmdSRV As New SqlCommand

        Dim dbCmdCE As SqlCeCommand
        Dim dbReaderCE As SqlCeDataReader
        Dim dbReaderSRV As SqlDataReader
        ' sWhere is assigned only in incremental mode. In full mode it stays Nothing, which VB
        ' concatenates as an empty string, so the server queries run unfiltered as "WHERE 1=1".
        Dim sWhere As String
        Dim bMainConn As Boolean = False

        ' The result is set to False first, so the early exit on a failed connection reports
        ' failure.
        Download_All_FromServer = False
        If StartDBConn() = False Then
            MsgBox("Uzak sunucu bağlantısı yapılamadı!")
            Exit Function
        End If
        bMainConn = True

        ' In a full download every local row is removed up front, so no local row is kept that the
        ' server no longer returns.
        If bOnlyModified = False Then
            dbCmdCE = New SqlCeCommand
            dbCmdCE.Connection = dbConnCE
            dbCmdCE.CommandText = "DELETE FROM tbSIPFIS"
            dbCmdCE.ExecuteNonQuery()
            dbCmdCE.Dispose()
        Else

            dbCmdCE = New SqlCeCommand
            dbCmdCE.Connection = dbConnCE
            ' MAX over an empty table still yields one row holding NULL, so Read succeeds and the
            ' fallback date 1899-12-30 is used, which makes the filter match every server row with
            ' a non-NULL dteEditDate.
            dbCmdCE.CommandText = "SELECT MAX(dteEditDate) as MAX_EDITDATE FROM tbSIPFIS"
            dbReaderCE = dbCmdCE.ExecuteReader
            If dbReaderCE.Read() Then
                ' The comparison uses ">=" rather than ">", so rows carrying the newest local edit
                ' time are fetched again. For example, if the newest local edit is at 10:15,
                ' server rows edited at 10:15 or later are fetched, and the per-row delete below
                ' keeps them from being duplicated. Server rows whose dteEditDate is NULL never
                ' satisfy this comparison.
                sWhere = " AND dteEditDate>= " & SQLDateTime(IfDBNull(dbReaderCE("MAX_EDITDATE"), DateSerial(1899, 12, 30))) & " "
            End If
            dbReaderCE.Close()
            dbCmdCE.Dispose()
        End If

        dbCmdSRV.Connection = dbConn
        ' This query uses the same sWhere as the row query, so the total matches the rows that
        ' will be read. The "1=1" lets the optional " AND ..." filter be appended without checking
        ' whether a WHERE already exists.
        dbCmdSRV.CommandText = "SELECT COUNT(*) ToplamKayit FROM SIPFIS WHERE 1=1 " & sWhere & ""
        dbReaderSRV = dbCmdSRV.ExecuteReader()

        ' The progress counters are reset before counting; glb_ProsesActiveRecord rises toward
        ' glb_ProsesMaxRecord as rows are processed.
        glb_ProsesMaxRecord = 0
        glb_ProsesActiveRecord = 0
        If dbReaderSRV.Read() Then
            glb_ProsesMaxRecord = IfDBNull(dbReaderSRV("ToplamKayit"), 0)
        End If
        ' The reader must be closed before the same command runs its next query, because a
        ' SqlConnection without multiple active result sets allows only one open reader.
        dbReaderSRV.Close()

        ' Every column read by name in the loop must appear in this list, or reading it throws
        ' IndexOutOfRangeException.
        dbCmdSRV.CommandText = "SELECT " & _
"SIPFISREFNO, " & _
"SIPFISTAR," & _
"SIPFISTIPI," & _
"SIPFISGCFLAG," & _
"SIPFISAKFLAG," & _
"SIPFISKAYONC," & _
"SIPFISKAYNAK," & _
"SIPFISIRSREFNO, " & _
"SIPFISIRSTAR," & _
"SIPFISIRSFLAG," & _
"SIPFISFATREFNO," & _
"SIPFISFATTAR," & _
"SIPFISFATFLAG," & _
"SIPFISREZERVFLAG," & _
"SIPFISKARSILAFLAG, " & _
"SIPFISKESINFLAG," & _
"SIPFISBASFLAG," & _
"SIPFISKDVDAHILFLAG," & _
"SIPFISTERMINTAR," & _
"SIPFISTERMINSAAT," & _
"SIPFISGECERTAR," & _
"SIPFISGECERSAAT, " & _
"SIPFISKESINTAR," & _
"SIPFISKESINSAAT," & _
"SIPFISTESLIMTAR," & _
"SIPFISTESLIMFLAG," & _
"SIPFISVADETAR," & _
"SIPFISANADEPO," & _
"SIPFISPARTIKOD, " & _
"SIPFISODEMEKOD," & _
"SIPFISSATKOD," & _
"SIPFISMASMER," & _
"SIPFISCARKOD," & _
"SIPFISCARUNVAN," & _
"SIPFISEVRAKNO1," & _
"SIPFISEVRAKNO2, " & _
"SIPFISEVRAKNO3," & _
"SIPFISOZKOD1," & _
"SIPFISOZKOD2," & _
"SIPFISOZKOD3," & _
"SIPFISACIKLAMA1," & _
"SIPFISACIKLAMA2," & _
"SIPFISACIKLAMA3, " & _
"SIPFISHAZKOD," & _
"SIPFISHAZTAR," & _
"SIPFISHAZNOT," & _
"SIPFISKONTKOD," & _
"SIPFISKONTTAR," & _
"SIPFISKONTNOT," & _
"SIPFISONAYKOD, " & _
"SIPFISONAYTAR," & _
"SIPFISONAYNOT," & _
"SIPFISKDVORANI," & _
"SIPFISKDVVADETAR," & _
"SIPFISMALTOP," & _
"SIPFISKALINDYTOP," & _
"SIPFISKALINDTTOP, " & _
"SIPFISSATINDTOP," & _
"SIPFISGENINDTOP," & _
"SIPFISSATMASTOP," & _
"SIPFISGENMASTOP," & _
"SIPFISBRUTTOPLAM," & _
"SIPFISKDVMATRAHI," & _
"SIPFISKDVTUTARI, " & _
"SIPFISARATOPLAM," & _
"SIPFISKDVALTIINDTOP," & _
"SIPFISKDVALTIEKTOP," & _
"SIPFISGENTOPLAM," & _
"SIPFISDOVTAR," & _
"SIPFISDOVKOD," & _
"SIPFISDOVTUR, " & _
"SIPFISDOVKUR," & _
"SIPFISGENDOVTOP," & _
"SIPFISSEVNO," & _
"SIPFISISYKOD," & _
"SIPFISOTVFLAG," & _
"SIPFISOTVKDVBLOKAJ," & _
"SIPFISTOPOTV, " & _
"SIPFISTOPOTUT," & _
"SIPFISADRESNO," & _
"SIPFISADRES1," & _
"SIPFISADRES2," & _
"SIPFISADRES3," & _
"SIPFISPOSTAKOD," & _
"SIPFISULKE, " & _
"SIPFISIL," & _
"SIPFISILCE," & _
"SIPFISVERDAIRE," & _
"SIPFISVERHESNO," & _
"SIPFISKAPALIFLAG," & _
"dteEditDate" & _
        " FROM SIPFIS WHERE 1=1 " & sWhere & " "

        ' The server reader stays open while rows are processed. All local deletes and inserts go
        ' through dbConnCE, a separate connection, so they do not compete with the open reader on
        ' dbConn.
        dbReaderSRV = dbCmdSRV.ExecuteReader()
        Do While dbReaderSRV.Read()
            glb_ProsesActiveRecord = glb_ProsesActiveRecord + 1
            ' NULL columns fall back to defaults: 0 for numbers and flags, 1900-01-01 for dates,
            ' and an empty string for text.
            SIPFISREFNO = IfDBNull(dbReaderSRV("SIPFISREFNO"), 0)
            SIPFISTAR = IfDBNull(dbReaderSRV("SIPFISTAR"), DateSerial(1900, 1, 1))
            SIPFISTIPI = IfDBNull(dbReaderSRV("SIPFISTIPI"), 0)
            SIPFISGCFLAG = IfDBNull(dbReaderSRV("SIPFISGCFLAG"), 0)
            SIPFISAKFLAG = IfDBNull(dbReaderSRV("SIPFISAKFLAG"), 0)
            SIPFISKAYONC = IfDBNull(dbReaderSRV("SIPFISKAYONC"), 0)
            SIPFISKAYNAK = IfDBNull(dbReaderSRV("SIPFISKAYNAK"), 0)
            SIPFISIRSREFNO = IfDBNull(dbReaderSRV("SIPFISIRSREFNO"), 0)
            SIPFISIRSTAR = IfDBNull(dbReaderSRV("SIPFISIRSTAR"), DateSerial(1900, 1, 1))
            SIPFISIRSFLAG = IfDBNull(dbReaderSRV("SIPFISIRSFLAG"), 0)
            SIPFISFATREFNO = IfDBNull(dbReaderSRV("SIPFISFATREFNO"), 0)
            SIPFISFATTAR = IfDBNull(dbReaderSRV("SIPFISFATTAR"), DateSerial(1900, 1, 1))
            SIPFISFATFLAG = IfDBNull(dbReaderSRV("SIPFISFATFLAG"), 0)
            SIPFISREZERVFLAG = IfDBNull(dbReaderSRV("SIPFISREZERVFLAG"), 0)
            SIPFISKARSILAFLAG = IfDBNull(dbReaderSRV("SIPFISKARSILAFLAG"), 0)
            SIPFISKESINFLAG = IfDBNull(dbReaderSRV("SIPFISKESINFLAG"), 0)
            SIPFISBASFLAG = IfDBNull(dbReaderSRV("SIPFISBASFLAG"), 0)
            SIPFISKDVDAHILFLAG = IfDBNull(dbReaderSRV("SIPFISKDVDAHILFLAG"), 0)
            SIPFISTERMINTAR = IfDBNull(dbReaderSRV("SIPFISTERMINTAR"), DateSerial(1900, 1, 1))
            ' In text columns, apostrophes are turned into spaces, so "A'B" is kept as "A B".
            ' Numeric and date columns are not changed.
            SIPFISTERMINSAAT = Replace(IfDBNull(dbReaderSRV("SIPFISTERMINSAAT"), ""), "'", " ")
            SIPFISGECERTAR = IfDBNull(dbReaderSRV("SIPFISGECERTAR"), DateSerial(1900, 1, 1))
            SIPFISGECERSAAT = Replace(IfDBNull(dbReaderSRV("SIPFISGECERSAAT"), ""), "'", " ")
            SIPFISKESINTAR = IfDBNull(dbReaderSRV("SIPFISKESINTAR"), DateSerial(1900, 1, 1))
            SIPFISKESINSAAT = Replace(IfDBNull(dbReaderSRV("SIPFISKESINSAAT"), ""), "'", " ")
            SIPFISTESLIMTAR = IfDBNull(dbReaderSRV("SIPFISTESLIMTAR"), DateSerial(1900, 1, 1))
            SIPFISTESLIMFLAG = IfDBNull(dbReaderSRV("SIPFISTESLIMFLAG"), 0)
            SIPFISVADETAR = IfDBNull(dbReaderSRV("SIPFISVADETAR"), DateSerial(1900, 1, 1))
            SIPFISANADEPO = Replace(IfDBNull(dbReaderSRV("SIPFISANADEPO"), ""), "'", " ")
            SIPFISPARTIKOD = Replace(IfDBNull(dbReaderSRV("SIPFISPARTIKOD"), ""), "'", " ")
            SIPFISODEMEKOD = Replace(IfDBNull(dbReaderSRV("SIPFISODEMEKOD"), ""), "'", " ")
            SIPFISSATKOD = Replace(IfDBNull(dbReaderSRV("SIPFISSATKOD"), ""), "'", " ")
            SIPFISMASMER = Replace(IfDBNull(dbReaderSRV("SIPFISMASMER"), ""), "'", " ")
            SIPFISCARKOD = Replace(IfDBNull(dbReaderSRV("SIPFISCARKOD"), ""), "'", " ")
            SIPFISCARUNVAN = Replace(IfDBNull(dbReaderSRV("SIPFISCARUNVAN"), ""), "'", " ")
            SIPFISEVRAKNO1 = Replace(IfDBNull(dbReaderSRV("SIPFISEVRAKNO1"), ""), "'", " ")
            SIPFISEVRAKNO2 = Replace(IfDBNull(dbReaderSRV("SIPFISEVRAKNO2"), ""), "'", " ")
            SIPFISEVRAKNO3 = Replace(IfDBNull(dbReaderSRV("SIPFISEVRAKNO3"), ""), "'", " ")
            SIPFISOZKOD1 = Replace(IfDBNull(dbReaderSRV("SIPFISOZKOD1"), ""), "'", " ")
            SIPFISOZKOD2 = Replace(IfDBNull(dbReaderSRV("SIPFISOZKOD2"), ""), "'", " ")
            SIPFISOZKOD3 = Replace(IfDBNull(dbReaderSRV("SIPFISOZKOD3"), ""), "'", " ")
            SIPFISACIKLAMA1 = Replace(IfDBNull(dbReaderSRV("SIPFISACIKLAMA1"), ""), "'", " ")
            SIPFISACIKLAMA2 = Replace(IfDBNull(dbReaderSRV("SIPFISACIKLAMA2"), ""), "'", " ")
            SIPFISACIKLAMA3 = Replace(IfDBNull(dbReaderSRV("SIPFISACIKLAMA3"), ""), "'", " ")
            SIPFISHAZKOD = Replace(IfDBNull(dbReaderSRV("SIPFISHAZKOD"), ""), "'", " ")
            SIPFISHAZTAR = IfDBNull(dbReaderSRV("SIPFISHAZTAR"), DateSerial(1900, 1, 1))
            SIPFISHAZNOT = Replace(IfDBNull(dbReaderSRV("SIPFISHAZNOT"), ""), "'", " ")
            SIPFISKONTKOD = Replace(IfDBNull(dbReaderSRV("SIPFISKONTKOD"), ""), "'", " ")
            SIPFISKONTTAR = IfDBNull(dbReaderSRV("SIPFISKONTTAR"), DateSerial(1900, 1, 1))
            SIPFISKONTNOT = Replace(IfDBNull(dbReaderSRV("SIPFISKONTNOT"), ""), "'", " ")
            SIPFISONAYKOD = Replace(IfDBNull(dbReaderSRV("SIPFISONAYKOD"), ""), "'", " ")
            SIPFISONAYTAR = IfDBNull(dbReaderSRV("SIPFISONAYTAR"), DateSerial(1900, 1, 1))
            SIPFISONAYNOT = Replace(IfDBNull(dbReaderSRV("SIPFISONAYNOT"), ""), "'", " ")
            SIPFISKDVORANI = IfDBNull(dbReaderSRV("SIPFISKDVORANI"), 0)
            SIPFISKDVVADETAR = IfDBNull(dbReaderSRV("SIPFISKDVVADETAR"), DateSerial(1900, 1, 1))
            SIPFISMALTOP = IfDBNull(dbReaderSRV("SIPFISMALTOP"), 0)
            SIPFISKALINDYTOP = IfDBNull(dbReaderSRV("SIPFISKALINDYTOP"), 0)
            SIPFISKALINDTTOP = IfDBNull(dbReaderSRV("SIPFISKALINDTTOP"), 0)
            SIPFISSATINDTOP = IfDBNull(dbReaderSRV("SIPFISSATINDTOP"), 0)
            SIPFISGENINDTOP = IfDBNull(dbReaderSRV("SIPFISGENINDTOP"), 0)
            SIPFISSATMASTOP = IfDBNull(dbReaderSRV("SIPFISSATMASTOP"), 0)
            SIPFISGENMASTOP = IfDBNull(dbReaderSRV("SIPFISGENMASTOP"), 0)
            SIPFISBRUTTOPLAM = IfDBNull(dbReaderSRV("SIPFISBRUTTOPLAM"), 0)
            SIPFISKDVMATRAHI = IfDBNull(dbReaderSRV("SIPFISKDVMATRAHI"), 0)
            SIPFISKDVTUTARI = IfDBNull(dbReaderSRV("SIPFISKDVTUTARI"), 0)
            SIPFISARATOPLAM = IfDBNull(dbReaderSRV("SIPFISARATOPLAM"), 0)
            SIPFISKDVALTIINDTOP = IfDBNull(dbReaderSRV("SIPFISKDVALTIINDTOP"), 0)
            SIPFISKDVALTIEKTOP = IfDBNull(dbReaderSRV("SIPFISKDVALTIEKTOP"), 0)
            SIPFISGENTOPLAM = IfDBNull(dbReaderSRV("SIPFISGENTOPLAM"), 0)
            SIPFISDOVTAR = IfDBNull(dbReaderSRV("SIPFISDOVTAR"), DateSerial(1900, 1, 1))
            SIPFISDOVKOD = Replace(IfDBNull(dbReaderSRV("SIPFISDOVKOD"), ""), "'", " ")
            SIPFISDOVTUR = Replace(IfDBNull(dbReaderSRV("SIPFISDOVTUR"), ""), "'", " ")
            SIPFISDOVKUR = IfDBNull(dbReaderSRV("SIPFISDOVKUR"), 0)
            SIPFISGENDOVTOP = IfDBNull(dbReaderSRV("SIPFISGENDOVTOP"), 0)
            SIPFISSEVNO = IfDBNull(dbReaderSRV("SIPFISSEVNO"), 0)
            SIPFISISYKOD = Replace(IfDBNull(dbReaderSRV("SIPFISISYKOD"), ""), "'", " ")
            SIPFISOTVFLAG = IfDBNull(dbReaderSRV("SIPFISOTVFLAG"), 0)
            SIPFISOTVKDVBLOKAJ = IfDBNull(dbReaderSRV("SIPFISOTVKDVBLOKAJ"), 0)
            SIPFISTOPOTV = IfDBNull(dbReaderSRV("SIPFISTOPOTV"), 0)
            SIPFISTOPOTUT = IfDBNull(dbReaderSRV("SIPFISTOPOTUT"), 0)
            SIPFISADRESNO = IfDBNull(dbReaderSRV("SIPFISADRESNO"), 0)
            SIPFISADRES1 = Replace(IfDBNull(dbReaderSRV("SIPFISADRES1"), ""), "'", " ")
            SIPFISADRES2 = Replace(IfDBNull(dbReaderSRV("SIPFISADRES2"), ""), "'", " ")
            SIPFISADRES3 = Replace(IfDBNull(dbReaderSRV("SIPFISADRES3"), ""), "'", " ")
            SIPFISPOSTAKOD = Replace(IfDBNull(dbReaderSRV("SIPFISPOSTAKOD"), ""), "'", " ")
            SIPFISULKE = Replace(IfDBNull(dbReaderSRV("SIPFISULKE"), ""), "'", " ")
            SIPFISIL = Replace(IfDBNull(dbReaderSRV("SIPFISIL"), ""), "'", " ")
            SIPFISILCE = Replace(IfDBNull(dbReaderSRV("SIPFISILCE"), ""), "'", " ")
            SIPFISVERDAIRE = Replace(IfDBNull(dbReaderSRV("SIPFISVERDAIRE"), ""), "'", " ")
            SIPFISVERHESNO = Replace(IfDBNull(dbReaderSRV("SIPFISVERHESNO"), ""), "'", " ")
            SIPFISKAPALIFLAG = IfDBNull(dbReaderSRV("SIPFISKAPALIFLAG"), 0)
            ' dteEditDate falls back to 1899-12-30 instead of the 1900-01-01 used for the other
            ' dates, which is the same fallback used when reading the local maximum.
            dteEditDate = IfDBNull(dbReaderSRV("dteEditDate"), DateSerial(1899, 12, 30))
            dbCmdCE = New SqlCeCommand
            dbCmdCE.Connection = dbConnCE
            ' Deleting any local row with the same SIPFISREFNO before inserting turns the insert
            ' into a replace. Re-fetched rows and rows edited on the server therefore do not leave
            ' duplicates. In full mode the table is already empty, so this deletes nothing.
            dbCmdCE.CommandText = "DELETE FROM tbSIPFIS WHERE SIPFISREFNO = @SIPFISREFNO"
            ' The key is passed as a string parameter. A NULL SIPFISREFNO becomes "" here,
            ' although the member above was given 0.
            dbCmdCE.Parameters.Add(New SqlCeParameter("@SIPFISREFNO", CStr(IfDBNull(dbReaderSRV("SIPFISREFNO"), ""))))
            dbCmdCE.ExecuteNonQuery()
            dbCmdCE.Dispose()
            ' Insert_Local runs only after every member holds the current row's values and the old
            ' local copy has been deleted.
            Insert_Local()
            ' Lets the Windows Forms message loop handle pending messages between rows, so the
            ' window can repaint and respond during a long download.
            System.Windows.Forms.Application.DoEvents()
        Loop
        dbReaderSRV.Close()

        ' True is set only after the server reader has returned its last row.
        Download_All_FromServer = True

        If bMainConn = False Then
            StopDBConn()
        End If

    End Function

End Class

