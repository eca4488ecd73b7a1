' Brings two database schemas up to the layout the program expects: a SQL Server database reached
' through dbConn and a local SQL Server Compact database reached through dbConnCE.
' versiyon_kontrol_server and versiyon_kontrol each read a stored version string from a global and
' run the step for the next version. On success they write the new string to the global and
' through modDatabase.SaveSetting, so a later run resumes at the first step that did not finish.
' Most steps are lists of AddColumn, ListUpdate or table-creation calls, and steps can depend on
' earlier ones, as V1_38 updates rows in the table V1_37 creates.
Imports System.Data.SqlClient
Imports System.Data.SqlServerCe
Module modVersiyonDegisimleri
    ''' <summary>
    ''' Moves the SQL Server version in glb_Versiyon_Server forward one step per If block, from
    ''' empty or 1.0 up to 1.15. Each block tests the exact current string and runs that version's
    ''' step. Only when the step returns True does it write the next string into the global and save
    ''' it. The blocks run top to bottom on the updated value, so one call can climb many versions,
    ''' and a later call resumes wherever the last one stopped.
    ''' </summary>
    Public Function versiyon_kontrol_server() As Boolean
        Dim bUpdated As Boolean
        Dim mySection As String
        ' mySection is the key the server version is saved under; it differs from the local
        ' chain's glb_Versiyon key, so the two chains keep separate versions.
        mySection = "glb_Versiyon_Server"
        versiyon_kontrol_server = False
        bUpdated = False
        ' A missing value and 1.0 are both raised to 1.1 with no step run; the assignment and the
        ' save share one line inside the block, so the global and the saved setting change
        ' together.
        If glb_Versiyon_Server = "" Or glb_Versiyon_Server = "1.0" Then
            glb_Versiyon_Server = "1.1" : modDatabase.SaveSetting(mySection, glb_Versiyon_Server)
        End If
        ' 1.1 moves to 1.2 without running anything either, so a fresh server value reaches 1.2
        ' before the first real step.
        If glb_Versiyon_Server = "1.1" Then
            glb_Versiyon_Server = "1.2" : modDatabase.SaveSetting(mySection, glb_Versiyon_Server)
        End If
        ' From here each step gates its own version change. Example: with 1.12 stored, all blocks
        ' above the 1.12 one are skipped and V1_13_SERVER runs. If it returns True the value
        ' becomes 1.13, which lets the 1.13 and 1.14 blocks run on the same call. If it returns
        ' False the value stays 1.12, no later block matches, and the next call retries from
        ' V1_13_SERVER.
        If glb_Versiyon_Server = "1.2" Then
            If V1_3_SERVER() Then : glb_Versiyon_Server = "1.3" : modDatabase.SaveSetting(mySection, glb_Versiyon_Server) : End If
        End If
        If glb_Versiyon_Server = "1.3" Then
            If V1_4_SERVER() Then : glb_Versiyon_Server = "1.4" : modDatabase.SaveSetting(mySection, glb_Versiyon_Server) : End If
        End If
        If glb_Versiyon_Server = "1.4" Then
            If V1_5_SERVER() Then : glb_Versiyon_Server = "1.5" : modDatabase.SaveSetting(mySection, glb_Versiyon_Server) : End If
        End If
        If glb_Versiyon_Server = "1.5" Then
            If V1_6_SERVER() Then : glb_Versiyon_Server = "1.6" : modDatabase.SaveSetting(mySection, glb_Versiyon_Server) : End If
        End If
        If glb_Versiyon_Server = "1.6" Then
            If V1_7_SERVER() Then : glb_Versiyon_Server = "1.7" : modDatabase.SaveSetting(mySection, glb_Versiyon_Server) : End If
        End If
        If glb_Versiyon_Server = "1.7" Then
            If V1_8_SERVER() Then : glb_Versiyon_Server = "1.8" : modDatabase.SaveSetting(mySection, glb_Versiyon_Server) : End If
        End If
        If glb_Versiyon_Server = "1.8" Then
            If V1_9_SERVER() Then : glb_Versiyon_Server = "1.9" : modDatabase.SaveSetting(mySection, glb_Versiyon_Server) : End If
        End If
        ' Versions are compared as strings, so 1.10 is its own literal that follows 1.9; as
        ' numbers 1.10 and 1.1 would be equal, and each block depends on the exact text the block
        ' above saved.
        If glb_Versiyon_Server = "1.9" Then
            If V1_10_SERVER() Then : glb_Versiyon_Server = "1.10" : modDatabase.SaveSetting(mySection, glb_Versiyon_Server) : End If
        End If
        If glb_Versiyon_Server = "1.10" Then
            If V1_11_SERVER() Then : glb_Versiyon_Server = "1.11" : modDatabase.SaveSetting(mySection, glb_Versiyon_Server) : End If
        End If
        If glb_Versiyon_Server = "1.11" Then
            If V1_12_SERVER() Then : glb_Versiyon_Server = "1.12" : modDatabase.SaveSetting(mySection, glb_Versiyon_Server) : End If
        End If
        If glb_Versiyon_Server = "1.12" Then
            If V1_13_SERVER() Then : glb_Versiyon_Server = "1.13" : modDatabase.SaveSetting(mySection, glb_Versiyon_Server) : End If
        End If
        ' False keeps ZIYARET_HAREKETLERI when it already exists; only a missing table is created.
        If glb_Versiyon_Server = "1.13" Then
            If V1_14_SERVER(False) Then : glb_Versiyon_Server = "1.14" : modDatabase.SaveSetting(mySection, glb_Versiyon_Server) : End If
        End If
        If glb_Versiyon_Server = "1.14" Then
            If V1_15_SERVER() Then : glb_Versiyon_Server = "1.15" : modDatabase.SaveSetting(mySection, glb_Versiyon_Server) : End If
        End If
        ' Reached whether or not the steps succeeded, so True here means the chain ran, not that
        ' the server is at 1.15; the saved version string is the record of progress.
        versiyon_kontrol_server = True
    End Function
#Region "Versiyon Degisimleri SQL SERVER"
    ''' <summary>
    ''' Creates two stored procedures in order and returns False at the first one that reports
    ''' failure, which leaves the server at 1.14 so the next run calls both again from the start.
    ''' </summary>
    Private Function V1_15_SERVER() As Boolean
        V1_15_SERVER = False
        If Not CreateStoredProcedure_spSaveStokKartSiparis() Then Exit Function
        If Not CreateStoredProcedure_spSaveDepoStokKartSiparis() Then Exit Function
        V1_15_SERVER = True
    End Function
    ''' <summary>
    ''' Makes sure the ZIYARET_HAREKETLERI table exists on dbConn, or rebuilds it when
    ''' bForceRecreate is True. If the connection is closed it opens it, and it closes it again only
    ''' in that case. A failed connection attempt shows a message and returns False. Any other error
    ''' goes to Err, which also shows a message. Returns True once the check or drop and the
    ''' creation step are done.
    ''' </summary>
    Public Function V1_14_SERVER(Optional bForceRecreate As Boolean = False) As Boolean
        On Error GoTo Err
        Dim cmd As New SqlCommand
        Dim bExists As Boolean, sTableName As String, bConnected As Boolean
        V1_14_SERVER = False
        bExists = False
        sTableName = "ZIYARET_HAREKETLERI"
        bConnected = False
        ' bConnected records that this call opened dbConn, so the success and error paths close
        ' only a connection this call owns and leave one opened by the caller open.
        If dbConn.State <> ConnectionState.Open Then
            If Not StartDBConn() Then
                MsgBox("Uzak sunucu bağlantısı kurulamadı!", MsgBoxStyle.Information)
                Exit Function
            Else
                bConnected = True
            End If
        End If
        cmd.Connection = dbConn
        ' Forced path: drop the user table if it exists and leave bExists False, so the block
        ' below always recreates it and the existing rows are discarded.
        If bForceRecreate Then
            cmd.CommandText = "IF EXISTS(SELECT * FROM sysobjects WHERE xtype='U' and name = '" & sTableName & "') DROP TABLE " & sTableName
            cmd.ExecuteNonQuery()
        Else
            ' Counts user tables (xtype U) of that name; the scalar goes through IfDBNull with 0,
            ' and any count above zero keeps the table.
            cmd.CommandText = "SELECT  COUNT(*) as X FROM sysobjects WHERE name = '" & sTableName & "' AND xtype = 'U'"
            If IfDBNull(cmd.ExecuteScalar, 0) > 0 Then bExists = True
        End If
        If Not bExists Then
            ' Table creation is handed to clsZIYARET_HAREKETLERI, built with False, through its
            ' CreateTable_Online call.
            Dim ziyaret As New clsZIYARET_HAREKETLERI(False)
            ziyaret.CreateTable_Online()
            ziyaret = Nothing
        End If
        V1_14_SERVER = True
        If bConnected Then
            StopDBConn()
            bConnected = False
        End If
        Exit Function
' Error path: the connection is closed if this call opened it, and the error number and
' description are shown. The function returns the False set at its start when the error came
' before the success assignment.
Err:
        If bConnected Then
            StopDBConn()
            bConnected = False
        End If
        MsgBox("(V1_14_SERVER) Hata:" & Err.Number & "-" & Err.Description)
    End Function
    ''' <summary>
    ''' Creates twelve stored procedures in the listed order and stops at the first that returns
    ''' False; the version then stays at 1.12 and the next run starts this list again from its first
    ''' call.
    ''' </summary>
    Private Function V1_13_SERVER() As Boolean
        V1_13_SERVER = False
        If Not CreateStoredProcedure_spSaveDepoStokKartIrsaliye() Then Exit Function
        If Not CreateStoredProcedure_spSaveDepoStokKartStokFis() Then Exit Function
        If Not CreateStoredProcedure_spSaveStokKartIrsaliye() Then Exit Function
        If Not CreateStoredProcedure_spSaveStokKartStokFis() Then Exit Function
        If Not CreateStoredProcedure_spSaveCariKartFatura() Then Exit Function
        If Not CreateStoredProcedure_spSaveCariMiz_Fatura() Then Exit Function
        If Not CreateStoredProcedure_spSaveStokKartFatura() Then Exit Function
        If Not CreateStoredProcedure_spSaveDepoStokKart_Fatura() Then Exit Function
        If Not CreateStoredProcedure_spSaveStokMiz_Fatura() Then Exit Function
        If Not CreateStoredProcedure_spSaveStokMiz_Irsaliye() Then Exit Function
        If Not CreateStoredProcedure_spSaveStokMizStokFis() Then Exit Function
        If Not CreateStoredProcedure_spSaveKasaMiz_Fatura() Then Exit Function
        V1_13_SERVER = True
    End Function
    ''' <summary>
    ''' Like V1_3_SERVER through V1_11_SERVER, this step touches no database object and returns
    ''' True, so the chain passes through these version numbers without work.
    ''' </summary>
    Private Function V1_12_SERVER() As Boolean
        V1_12_SERVER = False
        V1_12_SERVER = True
    End Function
    Private Function V1_11_SERVER() As Boolean
        V1_11_SERVER = False
        V1_11_SERVER = True
    End Function
    Private Function V1_10_SERVER() As Boolean
        V1_10_SERVER = False
        V1_10_SERVER = True
    End Function
    Private Function V1_9_SERVER() As Boolean
        V1_9_SERVER = False
        V1_9_SERVER = True
    End Function
    Private Function V1_8_SERVER() As Boolean
        V1_8_SERVER = False
        V1_8_SERVER = True
    End Function
    Private Function V1_7_SERVER() As Boolean
        V1_7_SERVER = False
        V1_7_SERVER = True
    End Function
    Private Function V1_6_SERVER() As Boolean
        V1_6_SERVER = False
        V1_6_SERVER = True
    End Function
    Private Function V1_5_SERVER() As Boolean
        V1_5_SERVER = False
        V1_5_SERVER = True
    End Function
    Private Function V1_4_SERVER() As Boolean
        V1_4_SERVER = False
        V1_4_SERVER = True
    End Function
    Private Function V1_3_SERVER() As Boolean
        V1_3_SERVER = False
        V1_3_SERVER = True
    End Function
    Private Function V1_2_SERVER() As Boolean
        V1_2_SERVER = False
        V1_2_SERVER = True
    End Function
    ''' <summary>
    ''' Call discards the result of CreateStoredProcedure_spSaveDepoStokKartStokFis, so this
    ''' function returns True whatever that call reports, as long as it does not raise.
    ''' </summary>
    Private Function V1_1_SERVER() As Boolean
        V1_1_SERVER = False
        Call CreateStoredProcedure_spSaveDepoStokKartStokFis()
        V1_1_SERVER = True
    End Function
#End Region
    ''' <summary>
    ''' Runs the same kind of upgrade chain for the local SQL Server Compact database, using
    ''' glb_Versiyon and the glb_Versiyon key, and stops at 1.47. Step names do not always match the
    ''' version they produce: V1_1 yields 1.4 and V1_4 yields 1.5, and from V1_6 on each V1_n yields
    ''' 1.n. A step returning False leaves the version in place, and the rest of the chain is
    ''' skipped until the next call.
    ''' </summary>
    Public Function versiyon_kontrol() As Boolean
        Dim bUpdated As Boolean
        Dim mySection As String
        mySection = "glb_Versiyon"
        versiyon_kontrol = False
        bUpdated = False
        ' These four lines need no step: an empty value climbs through 1.0, 1.1, 1.2 and 1.3 in
        ' this one pass, saving each, and then meets the 1.3 block below. The colon-separated save
        ' is part of each single-line If.
        If glb_Versiyon = "" Then glb_Versiyon = "1.0" : modDatabase.SaveSetting(mySection, glb_Versiyon)
        If glb_Versiyon = "1.0" Then glb_Versiyon = "1.1" : modDatabase.SaveSetting(mySection, glb_Versiyon)
        If glb_Versiyon = "1.1" Then glb_Versiyon = "1.2" : modDatabase.SaveSetting(mySection, glb_Versiyon)
        If glb_Versiyon = "1.2" Then glb_Versiyon = "1.3" : modDatabase.SaveSetting(mySection, glb_Versiyon)
        ' V1_1 adds dteEditDate to the local tables; its success moves the version to 1.4.
        If glb_Versiyon = "1.3" Then
            If V1_1() Then glb_Versiyon = "1.4" : modDatabase.SaveSetting(mySection, glb_Versiyon)
        End If
        If glb_Versiyon = "1.4" Then
            If V1_4() Then glb_Versiyon = "1.5" : modDatabase.SaveSetting(mySection, glb_Versiyon)
        End If
        ' Accepts 1.4 as well as 1.5, so V1_6 runs on this same pass when V1_4 returned False and
        ' left the version at 1.4. A True result then moves the version to 1.6, and the 1.4 block
        ' is not reached again.
        If glb_Versiyon = "1.4" Or glb_Versiyon = "1.5" Then
            If V1_6() Then glb_Versiyon = "1.6" : modDatabase.SaveSetting(mySection, glb_Versiyon)
        End If
        If glb_Versiyon = "1.6" Then
            If V1_7() Then glb_Versiyon = "1.7" : modDatabase.SaveSetting(mySection, glb_Versiyon)
        End If
        If glb_Versiyon = "1.7" Then
            If V1_8() Then glb_Versiyon = "1.8" : modDatabase.SaveSetting(mySection, glb_Versiyon)
        End If
        If glb_Versiyon = "1.8" Then
            If V1_9() Then glb_Versiyon = "1.9" : modDatabase.SaveSetting(mySection, glb_Versiyon)
        End If
        If glb_Versiyon = "1.9" Then
            If V1_10() Then glb_Versiyon = "1.10" : modDatabase.SaveSetting(mySection, glb_Versiyon)
        End If
        If glb_Versiyon = "1.10" Then
            If V1_11() Then glb_Versiyon = "1.11" : modDatabase.SaveSetting(mySection, glb_Versiyon)
        End If
        If glb_Versiyon = "1.11" Then
            If V1_12() Then glb_Versiyon = "1.12" : modDatabase.SaveSetting(mySection, glb_Versiyon)
        End If
        If glb_Versiyon = "1.12" Then
            If V1_13() Then glb_Versiyon = "1.13" : modDatabase.SaveSetting(mySection, glb_Versiyon)
        End If
        If glb_Versiyon = "1.13" Then
            If V1_14() Then glb_Versiyon = "1.14" : modDatabase.SaveSetting(mySection, glb_Versiyon)
        End If
        If glb_Versiyon = "1.14" Then
            If V1_15() Then glb_Versiyon = "1.15" : modDatabase.SaveSetting(mySection, glb_Versiyon)
        End If
        If glb_Versiyon = "1.15" Then
            If V1_16() Then glb_Versiyon = "1.16" : modDatabase.SaveSetting(mySection, glb_Versiyon)
        End If
        If glb_Versiyon = "1.16" Then
            If V1_17() Then glb_Versiyon = "1.17" : modDatabase.SaveSetting(mySection, glb_Versiyon)
        End If
        If glb_Versiyon = "1.17" Then
            If V1_18() Then glb_Versiyon = "1.18" : modDatabase.SaveSetting(mySection, glb_Versiyon)
        End If
        If glb_Versiyon = "1.18" Then
            If V1_19() Then glb_Versiyon = "1.19" : modDatabase.SaveSetting(mySection, glb_Versiyon)
        End If
        If glb_Versiyon = "1.19" Then
            If V1_20() Then glb_Versiyon = "1.20" : modDatabase.SaveSetting(mySection, glb_Versiyon)
        End If
        If glb_Versiyon = "1.20" Then
            If V1_21() Then glb_Versiyon = "1.21" : modDatabase.SaveSetting(mySection, glb_Versiyon)
        End If
        If glb_Versiyon = "1.21" Then
            If V1_22() Then glb_Versiyon = "1.22" : modDatabase.SaveSetting(mySection, glb_Versiyon)
        End If
        If glb_Versiyon = "1.22" Then
            If V1_23() Then glb_Versiyon = "1.23" : modDatabase.SaveSetting(mySection, glb_Versiyon)
        End If
        If glb_Versiyon = "1.23" Then
            If V1_24() Then glb_Versiyon = "1.24" : modDatabase.SaveSetting(mySection, glb_Versiyon)
        End If
        If glb_Versiyon = "1.24" Then
            If V1_25() Then glb_Versiyon = "1.25" : modDatabase.SaveSetting(mySection, glb_Versiyon)
        End If
        If glb_Versiyon = "1.25" Then
            If V1_26() Then glb_Versiyon = "1.26" : modDatabase.SaveSetting(mySection, glb_Versiyon)
        End If
        If glb_Versiyon = "1.26" Then
            If V1_27() Then glb_Versiyon = "1.27" : modDatabase.SaveSetting(mySection, glb_Versiyon)
        End If
        If glb_Versiyon = "1.27" Then
            If V1_28() Then glb_Versiyon = "1.28" : modDatabase.SaveSetting(mySection, glb_Versiyon)
        End If
        If glb_Versiyon = "1.28" Then
            If V1_29() Then glb_Versiyon = "1.29" : modDatabase.SaveSetting(mySection, glb_Versiyon)
        End If
        If glb_Versiyon = "1.29" Then
            If V1_30() Then glb_Versiyon = "1.30" : modDatabase.SaveSetting(mySection, glb_Versiyon)
        End If
        If glb_Versiyon = "1.30" Then
            If V1_31() Then glb_Versiyon = "1.31" : modDatabase.SaveSetting(mySection, glb_Versiyon)
        End If
        If glb_Versiyon = "1.31" Then
            If V1_32() Then glb_Versiyon = "1.32" : modDatabase.SaveSetting(mySection, glb_Versiyon)
        End If
        If glb_Versiyon = "1.32" Then
            If V1_33() Then glb_Versiyon = "1.33" : modDatabase.SaveSetting(mySection, glb_Versiyon)
        End If
        If glb_Versiyon = "1.33" Then
            If V1_34() Then glb_Versiyon = "1.34" : modDatabase.SaveSetting(mySection, glb_Versiyon)
        End If
        If glb_Versiyon = "1.34" Then
            If V1_35() Then glb_Versiyon = "1.35" : modDatabase.SaveSetting(mySection, glb_Versiyon)
        End If
        If glb_Versiyon = "1.35" Then
            If V1_36() Then glb_Versiyon = "1.36" : modDatabase.SaveSetting(mySection, glb_Versiyon)
        End If
        If glb_Versiyon = "1.36" Then
            If V1_37() Then glb_Versiyon = "1.37" : modDatabase.SaveSetting(mySection, glb_Versiyon)
        End If
        If glb_Versiyon = "1.37" Then
            If V1_38() Then glb_Versiyon = "1.38" : modDatabase.SaveSetting(mySection, glb_Versiyon)
        End If
        If glb_Versiyon = "1.38" Then
            If V1_39() Then glb_Versiyon = "1.39" : modDatabase.SaveSetting(mySection, glb_Versiyon)
        End If
        If glb_Versiyon = "1.39" Then
            If V1_40() Then glb_Versiyon = "1.40" : modDatabase.SaveSetting(mySection, glb_Versiyon)
        End If
        If glb_Versiyon = "1.40" Then
            If V1_41() Then glb_Versiyon = "1.41" : modDatabase.SaveSetting(mySection, glb_Versiyon)
        End If
        If glb_Versiyon = "1.41" Then
            If V1_42() Then glb_Versiyon = "1.42" : modDatabase.SaveSetting(mySection, glb_Versiyon)
        End If
        If glb_Versiyon = "1.42" Then
            If V1_43() Then glb_Versiyon = "1.43" : modDatabase.SaveSetting(mySection, glb_Versiyon)
        End If
        If glb_Versiyon = "1.43" Then
            If V1_44() Then glb_Versiyon = "1.44" : modDatabase.SaveSetting(mySection, glb_Versiyon)
        End If
        If glb_Versiyon = "1.44" Then
            If V1_45() Then glb_Versiyon = "1.45" : modDatabase.SaveSetting(mySection, glb_Versiyon)
        End If
        If glb_Versiyon = "1.45" Then
            If V1_46() Then glb_Versiyon = "1.46" : modDatabase.SaveSetting(mySection, glb_Versiyon)
        End If
        If glb_Versiyon = "1.46" Then
            ' Last block of the chain; a later local change would follow it as a block testing
            ' 1.47 that calls the next step.
            If V1_47() Then glb_Versiyon = "1.47" : modDatabase.SaveSetting(mySection, glb_Versiyon)
        End If
        If bUpdated Then
            MsgBox("Database update edildi." & vbCr & "Lütfen güncelleme yapınız", MsgBoxStyle.Critical)
        End If
        ' Reached even when a step failed; the saved glb_Versiyon value, not this True, shows how
        ' far the upgrade got.
        versiyon_kontrol = True
    End Function
#Region "Versiyon Degisimleri CE"
    ''' <summary>
    ''' Adds three FLOAT columns to tbSTKKART. Traced through AddColumn, the first call runs ALTER
    ''' TABLE tbSTKKART ADD STKBAKIYE3 FLOAT DEFAULT 0 and then UPDATE tbSTKKART SET STKBAKIYE3 = 0;
    ''' the size 0 is ignored for FLOAT. Call discards each result, so the step returns True even if
    ''' tbSTKKART is missing.
    ''' </summary>
    Private Function V1_47() As Boolean
        V1_47 = False
        Call AddColumn("tbSTKKART", "STKBAKIYE3", 0, "FLOAT", "0")
        Call AddColumn("tbSTKKART", "STKBAKIYE4", 0, "FLOAT", "0")
        Call AddColumn("tbSTKKART", "STKBAKIYE5", 0, "FLOAT", "0")
        V1_47 = True
    End Function
    Private Function V1_46() As Boolean
        V1_46 = False
        ' For NVARCHAR the size is used: this call runs ALTER TABLE tbFATFISTOPLAM ADD FFTFORMUL
        ' NVARCHAR(80) DEFAULT '' and then sets FFTFORMUL to an empty string on every existing
        ' row.
        Call AddColumn("tbFATFISTOPLAM", "FFTFORMUL", 80, "NVARCHAR", "''")
        Call AddColumn("tbFATFISTOPLAM", "FFTKOSUL", 80, "NVARCHAR", "''")
        Call AddColumn("tbSIPFISTOPLAM", "SPTKOSUL", 80, "NVARCHAR", "''")
        Call AddColumn("tbIRSFISTOPLAM", "IFTFORMUL", 80, "NVARCHAR", "''")
        Call AddColumn("tbIRSFISTOPLAM", "IFTKOSUL", 80, "NVARCHAR", "''")
        V1_46 = True
    End Function
    Private Function V1_45() As Boolean
        V1_45 = False
        Call AddColumn("tbFATHAR", "FATHAROZKOD", 10, "NVARCHAR", "''")
        Call AddColumn("tbIRSHAR", "IRSHAROZKOD", 10, "NVARCHAR", "''")
        Call AddColumn("tbSTKHAR", "STKHAROZKOD", 10, "NVARCHAR", "''")
        V1_45 = True
    End Function
    Private Function V1_44() As Boolean
        V1_44 = False
        ' Same call as V1_36, so a database that passes through both steps runs
        ' CreateTableSiparisPrint on tmpSiparisPrint twice.
        CreateTableSiparisPrint("tmpSiparisPrint")
        V1_44 = True
    End Function
    Private Function V1_43() As Boolean
        V1_43 = False
        ' DropTable runs first and CreateTable_Local second, both on one clsEtiketPrint built with
        ' True, which is released afterwards.
        Dim EtiketDB As New clsEtiketPrint(True)
        EtiketDB.DropTable()
        EtiketDB.CreateTable_Local()
        EtiketDB = Nothing
        V1_43 = True
    End Function
    Private Function V1_42() As Boolean
        V1_42 = False
        ' Copies three printer settings from their old keys to keys with the glb_ prefix and loads
        ' them into the matching globals. The port falls back to 9100 and the other two to an
        ' empty string when the old key has no value. The old keys are only read here, not
        ' removed.
        glb_PrinterIPPortNo = modDatabase.GetSetting("PrinterIPPortNo", "9100") : SaveSetting("glb_PrinterIPPortNo", glb_PrinterIPPortNo)
        glb_PrinterIP = modDatabase.GetSetting("PrinterIP", "") : SaveSetting("glb_PrinterIP", glb_PrinterIP)
        glb_PrnUse = modDatabase.GetSetting("PrnUse", "") : SaveSetting("glb_PrnUse", glb_PrnUse)
        V1_42 = True
    End Function
    Private Function V1_41() As Boolean
        V1_41 = False
        ' No local change at 1.41; returning True lets the chain record 1.41 and move on.
        V1_41 = True
    End Function
    Private Function V1_40() As Boolean
        V1_40 = False
        Call AddColumn("tbKASAHAR", "KASHARDOVKUR", 0, "FLOAT", "0")
        Call AddColumn("tbKASAHAR", "KASHARDOVKUR2", 0, "FLOAT", "0")
        ' The DATETIME column gets DEFAULT 0 in its ALTER, but AddColumn then sets existing rows
        ' to the value SQLDateTime builds from DateSerial(1900, 1, 1), not to the 0 passed here.
        Call AddColumn("tbKASAHAR", "KASHARVADETAR", 0, "DATETIME", "0")
        V1_40 = True
    End Function
    Private Function V1_39() As Boolean
        V1_39 = False
        Call AddColumn("tbFATFIS", "FATFISSATKOD", 40, "NVARCHAR", "''")
        V1_39 = True
    End Function
    Private Function V1_38() As Boolean
        ' Changes sType for four columns of the ListDesignFisDetay layout in
        ' tbDataGridColumnLists, which V1_37 creates one step earlier. sType receives the
        ' DataGridTextBoxColumnType member as the text & makes of it, inside quotes. Rows that do
        ' not exist are simply not updated. There is no error handler, so a failing UPDATE raises
        ' out of versiyon_kontrol with the version still at 1.37.
        Dim cmd As New SqlCeCommand
        V1_38 = False
        cmd.Connection = dbConnCE
        '/// sıparış
        cmd.CommandText = "UPDATE tbDataGridColumnLists SET sType = '" & DataGridTextBoxColumnType.[Decimal] & "' WHERE sListName ='" & ListDesignFisDetay & "' AND sMappingName = 'MIKTAR'"
        cmd.ExecuteNonQuery()
        cmd.CommandText = "UPDATE tbDataGridColumnLists SET sType = '" & DataGridTextBoxColumnType.[Decimal] & "' WHERE sListName ='" & ListDesignFisDetay & "' AND sMappingName = 'SIPMIKTAR'"
        cmd.ExecuteNonQuery()
        cmd.CommandText = "UPDATE tbDataGridColumnLists SET sType = '" & DataGridTextBoxColumnType.[Decimal] & "' WHERE sListName ='" & ListDesignFisDetay & "' AND sMappingName = 'SIPKMIKTAR'"
        cmd.ExecuteNonQuery()
        ' FIYAT is set to Currency, while MIKTAR, SIPMIKTAR and SIPKMIKTAR above get Decimal.
        cmd.CommandText = "UPDATE tbDataGridColumnLists SET sType = '" & DataGridTextBoxColumnType.[Currency] & "' WHERE sListName ='" & ListDesignFisDetay & "' AND sMappingName = 'FIYAT'"
        cmd.ExecuteNonQuery()
        cmd.Dispose()
        V1_38 = True
    End Function
    Private Function V1_37() As Boolean
        V1_37 = False
        ' CreateTableList creates tbDataGridColumnLists only when it is missing, and it has to run
        ' before V1_38 updates rows in that table.
        Call CreateTableList()
        V1_37 = True
    End Function
    Private Function V1_36() As Boolean
        V1_36 = False
        CreateTableSiparisPrint("tmpSiparisPrint")
        V1_36 = True
    End Function
    Private Function V1_35() As Boolean
        V1_35 = False
        ' ListUpdate inserts without checking for rows that already exist, so the
        ' ListDesignStokSatir rows that V1_19 and V1_32 inserted earlier are removed before this
        ' full layout is added.
        Dim cmd As New SqlCeCommand
        cmd.Connection = dbConnCE
        ' The list name goes in as a parameter, so this delete removes every tbLists row of
        ' ListDesignStokSatir, whatever column it describes.
        cmd.CommandText = "DELETE FROM tbLists WHERE sListName = @sListName"
        cmd.Parameters.AddWithValue("@sListName", ListDesignStokSatir)
        cmd.ExecuteNonQuery()
        cmd.Dispose()
        ' The new layout numbers positions 1 to 10 and indexes 0 to 9, each index one less than
        ' its position; Fiyat and Tarih are the two columns beyond the eight of V1_19.
        Call ListUpdate(ListDesignStokSatir, "ID", 1, 0, 0)
        Call ListUpdate(ListDesignStokSatir, "SN", 2, 30, 1)
        Call ListUpdate(ListDesignStokSatir, "S.Kod", 3, 80, 2)
        Call ListUpdate(ListDesignStokSatir, "Stok İsmi", 4, 180, 3)
        Call ListUpdate(ListDesignStokSatir, "Miktar", 5, 80, 4)
        Call ListUpdate(ListDesignStokSatir, "Sip.Miktar", 6, 80, 5)
        Call ListUpdate(ListDesignStokSatir, "Birim", 7, 60, 6)
        Call ListUpdate(ListDesignStokSatir, "Açıklama", 8, 50, 7)
        Call ListUpdate(ListDesignStokSatir, "Fiyat", 9, 50, 8)
        Call ListUpdate(ListDesignStokSatir, "Tarih", 10, 120, 9)
        V1_35 = True
    End Function
    Private Function V1_34() As Boolean
        V1_34 = False
        ' Six INT columns and three FLOAT columns, all with DEFAULT 0 and existing rows set to 0
        ' by AddColumn.
        Call AddColumn("tbSTKKART", "STKIADESATFLAG", 0, "INT", "0")
        Call AddColumn("tbSTKKART", "STKIADEALFLAG", 0, "INT", "0")
        Call AddColumn("tbSTKKART", "STKFIYDEGSATFLAG", 0, "INT", "0")
        Call AddColumn("tbSTKKART", "STKFIYDEGALFLAG", 0, "INT", "0")
        Call AddColumn("tbSTKKART", "STKINDKONT", 0, "INT", "0")
        Call AddColumn("tbSTKKART", "STKCALFLAG", 0, "INT", "0")
        Call AddColumn("tbSTKKART", "STKGENISK3", 0, "FLOAT", "0")
        Call AddColumn("tbSTKKART", "STKGENISK2", 0, "FLOAT", "0")
        Call AddColumn("tbSTKKART", "STKGENISK1", 0, "FLOAT", "0")
        V1_34 = True
    End Function
    Private Function V1_33() As Boolean
        V1_33 = False
        ' Index creation for tbADRESLER is left to CreateIndexCE_tbADRESLER; its result is
        ' discarded.
        Call CreateIndexCE_tbADRESLER()
        V1_33 = True
    End Function
    Private Function V1_32() As Boolean
        V1_32 = False
        ' The arguments are position 9, width 120 and index 8. V1_35 later replaces the layout,
        ' with "Tarih" at 10, 120 and 9.
        Call ListUpdate(ListDesignStokSatir, "Tarih", 9, 120, 8)
        V1_32 = True
    End Function
    Private Function V1_31() As Boolean
        V1_31 = False
        Call AddColumn("tbSTKKART", "STKCINSI2", 80, "NVARCHAR", "''")
        Call AddColumn("tbSTKKART", "STKCINSI3", 80, "NVARCHAR", "''")
        ' STKBIRIM4 was already added by V1_12 as NVARCHAR(10); AddColumn finds the existing
        ' column and skips it, so repeating it here changes nothing.
        Call AddColumn("tbSTKKART", "STKBIRIM4", 10, "NVARCHAR", "''")
        Call AddColumn("tbSTKKART", "STKBAKIYE2", 0, "FLOAT", "0")
        Call AddColumn("tbSTKKART", "STKACIK1", 80, "NVARCHAR", "''")
        Call AddColumn("tbSTKKART", "STKACIK2", 80, "NVARCHAR", "''")
        Call AddColumn("tbSTKKART", "STKACIK3", 80, "NVARCHAR", "''")
        Call AddColumn("tbSTKKART", "STKACIK4", 80, "NVARCHAR", "''")
        Call AddColumn("tbSTKKART", "STKACIK5", 80, "NVARCHAR", "''")
        Call AddColumn("tbSTKKART", "STKSEVNO", 0, "INT", "0")
        V1_31 = True
    End Function
    Private Function V1_30() As Boolean
        V1_30 = False
        ' Repeats the CreateCariHareket(False) call of V1_13; unlike most steps it returns False
        ' when that call fails, which holds the version at 1.29.
        If Not CreateCariHareket(False) Then Exit Function
        V1_30 = True
    End Function
    Private Function V1_29() As Boolean
        V1_29 = False
        Call AddColumn("tbCariHareket", "Aciklama", 80, "NVARCHAR", "''")
        V1_29 = True
    End Function
    Private Function V1_28() As Boolean
        V1_28 = False
        ' CARUNVAN3 was added by V1_27, so this call finds it and does nothing; only dtVade is new
        ' here.
        Call AddColumn("tbCARKART", "CARUNVAN3", 80, "NVARCHAR", "''")
        Call AddColumn("tbCariHareket", "dtVade", 0, "DATETIME", "0")
        V1_28 = True
    End Function
    Private Function V1_27() As Boolean
        V1_27 = False
        ' Twenty-one columns on tbCARKART. Call discards every result, and AddColumn returns False
        ' without a message when the table is absent, so this step reports True either way.
        Call AddColumn("tbCARKART", "CARUNVAN3", 80, "NVARCHAR", "''")
        Call AddColumn("tbCARKART", "CARYETKILI2", 80, "NVARCHAR", "''")
        Call AddColumn("tbCARKART", "CARYETKILI3", 80, "NVARCHAR", "''")
        Call AddColumn("tbCARKART", "CAROZKOD1", 10, "NVARCHAR", "''")
        Call AddColumn("tbCARKART", "CAROZKOD2", 10, "NVARCHAR", "''")
        Call AddColumn("tbCARKART", "CAROZKOD3", 10, "NVARCHAR", "''")
        Call AddColumn("tbCARKART", "CAROZKOD4", 10, "NVARCHAR", "''")
        Call AddColumn("tbCARKART", "CAROZKOD5", 10, "NVARCHAR", "''")
        Call AddColumn("tbCARKART", "CARDOVKOD1", 10, "NVARCHAR", "''")
        Call AddColumn("tbCARKART", "CARDOVTUR1", 10, "NVARCHAR", "''")
        Call AddColumn("tbCARKART", "CARACIK2", 80, "NVARCHAR", "''")
        Call AddColumn("tbCARKART", "CARACIK3", 80, "NVARCHAR", "''")
        Call AddColumn("tbCARKART", "CARACIK4", 80, "NVARCHAR", "''")
        Call AddColumn("tbCARKART", "CARACIK5", 80, "NVARCHAR", "''")
        Call AddColumn("tbCARKART", "CARGRUPKOD", 10, "NVARCHAR", "''")
        Call AddColumn("tbCARKART", "CARKARALISTEFLAG", 0, "INT", "0")
        Call AddColumn("tbCARKART", "CARKARALISTEACK", 80, "NVARCHAR", "''")
        Call AddColumn("tbCARKART", "CARGIRIRSTOP", 0, "FLOAT", "0")
        Call AddColumn("tbCARKART", "CARCIKIRSTOP", 0, "FLOAT", "0")
        Call AddColumn("tbCARKART", "CARGIRSIPTOPTUT", 0, "FLOAT", "0")
        Call AddColumn("tbCARKART", "CARCIKSIPTOPTUT", 0, "FLOAT", "0")
        V1_27 = True
    End Function
    Private Function V1_26() As Boolean
        ' Rebuilds tbVariants with Variant widened to NVARCHAR(100), against 50 in the V1_15
        ' layout. All rows are first read into the vars list as clsVariants objects, each field
        ' passed through IfDBNull with an empty-string fallback. The table is then dropped,
        ' created with the new layout and filled again with parameterized inserts. There is no
        ' error handler, so a failure raises out of versiyon_kontrol with the version left at
        ' 1.25.
        Dim cmd As New SqlCeCommand
        Dim rec As SqlCeDataReader
        V1_26 = False
        Dim vars As New ArrayList
        With cmd
            .Connection = dbConnCE
            .CommandText = "SELECT * FROM tbVariants"
            rec = .ExecuteReader
            While rec.Read
                Dim var As New clsVariants
                var.Variant_ = IfDBNull(rec.Item("Variant"), "")
                var.Value = IfDBNull(rec.Item("Value"), "")
                vars.Add(var)
            End While
            ' Closing the reader here ends the read of tbVariants before the same command object
            ' drops that table.
            rec.Close() : rec.Dispose()
            cmd.CommandText = "DROP TABLE tbVariants"
            cmd.ExecuteNonQuery()
            .CommandText = "CREATE TABLE tbVariants (MID INT IDENTITY(1,1) PRIMARY KEY, Variant nVARCHAR(100),Value nVARCHAR(200))"
            .ExecuteNonQuery()
            ' MID is an identity again, so the reinserted rows get new MID values counting from 1
            ' in the order they were read; the old MID values are not kept.
            For I As Integer = 0 To vars.Count - 1
                Dim var As clsVariants = vars.Item(I)
                .CommandText = "INSERT INTO tbVariants (Variant,Value) VALUES(@Variant,@Value)"
                .Parameters.Clear()
                .Parameters.AddWithValue("@Variant", var.Variant_)
                .Parameters.AddWithValue("@Value", var.Value)
                .ExecuteNonQuery()
            Next
        End With
        cmd.Dispose() : cmd = Nothing
        V1_26 = True
    End Function
    Private Function V1_25() As Boolean
        V1_25 = False
        ' Twenty-three columns on tbIRSFIS. The three DATETIME ones are filled on existing rows
        ' with the DateSerial(1900, 1, 1) value by AddColumn. The three FLOAT and two INT ones
        ' start at 0, and the text ones start empty.
        Call AddColumn("tbIRSFIS", "IRSFISODEMEKOD", 40, "NVARCHAR", "''")
        Call AddColumn("tbIRSFIS", "IRSFISSATKOD", 40, "NVARCHAR", "''")
        Call AddColumn("tbIRSFIS", "IRSFISPOSTAKOD", 40, "NVARCHAR", "''")
        Call AddColumn("tbIRSFIS", "IRSFISOZKOD1", 10, "NVARCHAR", "''")
        Call AddColumn("tbIRSFIS", "IRSFISOZKOD2", 10, "NVARCHAR", "''")
        Call AddColumn("tbIRSFIS", "IRSFISOZKOD3", 10, "NVARCHAR", "''")
        Call AddColumn("tbIRSFIS", "IRSFISACIKLAMA2", 80, "NVARCHAR", "''")
        Call AddColumn("tbIRSFIS", "IRSFISACIKLAMA3", 80, "NVARCHAR", "''")
        Call AddColumn("tbIRSFIS", "IRSFISHAZTAR", 0, "DATETIME", "0")
        Call AddColumn("tbIRSFIS", "IRSFISHAZNOT", 80, "NVARCHAR", "''")
        Call AddColumn("tbIRSFIS", "IRSFISKONTKOD", 40, "NVARCHAR", "''")
        Call AddColumn("tbIRSFIS", "IRSFISKONTTAR", 0, "DATETIME", "0")
        Call AddColumn("tbIRSFIS", "IRSFISKONTNOT", 80, "NVARCHAR", "''")
        Call AddColumn("tbIRSFIS", "IRSFISONAYKOD", 40, "NVARCHAR", "''")
        Call AddColumn("tbIRSFIS", "IRSFISONAYTAR", 0, "DATETIME", "0")
        Call AddColumn("tbIRSFIS", "IRSFISONAYNOT", 80, "NVARCHAR", "''")
        Call AddColumn("tbIRSFIS", "IRSFISTEVTUTAR", 0, "FLOAT", "0")
        Call AddColumn("tbIRSFIS", "IRSFISDOVKOD", 80, "NVARCHAR", "''")
        Call AddColumn("tbIRSFIS", "IRSFISGENDOVTOP", 0, "FLOAT", "0")
        Call AddColumn("tbIRSFIS", "IRSFISTEVNO", 0, "INT", "0")
        Call AddColumn("tbIRSFIS", "IRSFISTEVORAN", 0, "FLOAT", "0")
        Call AddColumn("tbIRSFIS", "IRSFISISYKOD", 80, "NVARCHAR", "''")
        Call AddColumn("tbIRSFIS", "IRSFISOTVKDVBLOKAJ", 0, "INT", "0")
        V1_25 = True
    End Function
    Private Function V1_24() As Boolean
        V1_24 = False
        Call AddColumn("tbSTKFIS", "STKFISOZKOD2", 10, "NVARCHAR", "''")
        Call AddColumn("tbSTKFIS", "STKFISOZKOD3", 10, "NVARCHAR", "''")
        Call AddColumn("tbSTKFIS", "STKFISACIKLAMA2", 80, "NVARCHAR", "''")
        Call AddColumn("tbSTKFIS", "STKFISACIKLAMA3", 80, "NVARCHAR", "''")
        V1_24 = True
    End Function
    Private Function V1_23() As Boolean
        V1_23 = False
        Call AddColumn("tbFATFIS", "FATFISOZKOD1", 10, "NVARCHAR", "''")
        Call AddColumn("tbFATFIS", "FATFISOZKOD2", 10, "NVARCHAR", "''")
        Call AddColumn("tbFATFIS", "FATFISOZKOD3", 10, "NVARCHAR", "''")
        Call AddColumn("tbFATFIS", "FATFISACIKLAMA2", 80, "NVARCHAR", "''")
        Call AddColumn("tbFATFIS", "FATFISACIKLAMA3", 80, "NVARCHAR", "''")
        V1_23 = True
    End Function
    Private Function V1_22() As Boolean
        V1_22 = False
        ' Lowercase int works: AddColumn upper-cases the type only to pick the SQL shape and
        ' passes the text as given. STKBARFIYTIP below is NVARCHAR(7).
        Call AddColumn("tbSTKBARKOD", "STKBARBRMNO", 0, "int", "0")
        Call AddColumn("tbSTKBARKOD", "STKBARTIP", 0, "int", "0")
        Call AddColumn("tbSTKBARKOD", "STKBARYAPINO", 0, "int", "0")
        Call AddColumn("tbSTKBARKOD", "STKBARFIYTIP", 7, "NVARCHAR", "''")
        Call AddColumn("tbSTKBARKOD", "STKBARITEMNO", 0, "int", "0")
        V1_22 = True
    End Function
    Private Function V1_21() As Boolean
        V1_21 = False
        Call AddColumn("tbCARKART", "CARCALFLAG", 0, "int", "0")
        V1_21 = True
    End Function
    Private Function V1_20() As Boolean
        V1_20 = False
        Call AddColumn("tbSTKKART", "STKOZKOD1", 10, "NVARCHAR", "''")
        Call AddColumn("tbSTKKART", "STKOZKOD2", 10, "NVARCHAR", "''")
        Call AddColumn("tbSTKKART", "STKOZKOD3", 10, "NVARCHAR", "''")
        Call AddColumn("tbSTKKART", "STKOZKOD4", 10, "NVARCHAR", "''")
        Call AddColumn("tbSTKKART", "STKOZKOD5", 10, "NVARCHAR", "''")
        V1_20 = True
    End Function
    Private Function V1_19() As Boolean
        V1_19 = False
        ' Writes the first eight-column layout for ListDesignStokSatir into tbLists, positions 1
        ' to 8 and indexes 0 to 7, with ID given width 0.
        Call ListUpdate(ListDesignStokSatir, "ID", 1, 0, 0)
        Call ListUpdate(ListDesignStokSatir, "SN", 2, 30, 1)
        Call ListUpdate(ListDesignStokSatir, "S.Kod", 3, 80, 2)
        Call ListUpdate(ListDesignStokSatir, "Stok İsmi", 4, 180, 3)
        Call ListUpdate(ListDesignStokSatir, "Miktar", 5, 80, 4)
        Call ListUpdate(ListDesignStokSatir, "Sip.Miktar", 6, 80, 5)
        Call ListUpdate(ListDesignStokSatir, "Birim", 7, 60, 6)
        Call ListUpdate(ListDesignStokSatir, "Açıklama", 8, 50, 7)
        V1_19 = True
    End Function
    Private Function V1_18() As Boolean
        V1_18 = False
        ' Seven-column layout for ListDesignFatura: positions 1 to 7, indexes 0 to 6, and ID given
        ' width 0.
        Call ListUpdate(ListDesignFatura, "ID", 1, 0, 0)
        Call ListUpdate(ListDesignFatura, "G", 2, 30, 1)
        Call ListUpdate(ListDesignFatura, "Türü", 3, 100, 2)
        Call ListUpdate(ListDesignFatura, "Tarih", 4, 80, 3)
        Call ListUpdate(ListDesignFatura, "Cari", 5, 180, 4)
        Call ListUpdate(ListDesignFatura, "T.Tutar", 6, 80, 5)
        Call ListUpdate(ListDesignFatura, "Açıklama", 7, 70, 6)
        V1_18 = True
    End Function
    Private Function V1_17() As Boolean
        On Error GoTo Err
        ' A clsADRESLER is built with False before the column change and not used afterwards.
        ' Return True ends the step on success; an error jumps to Err, shows a message and returns
        ' False.
        Dim Adres As New clsADRESLER(False)
        V1_17 = False
        Call AddColumn("tbCARKART", "CARMUAFGUN", 0, "int", "0")
        Return True
Err:
        MsgBox("(V1_17) Hata:" & Err.Number & "-" & Err.Description)
    End Function
    Private Function V1_16() As Boolean
        On Error GoTo Err
        ' Same shape as V1_17: a clsADRESLER built with False, then eleven columns added to
        ' tbSIPFIS, nine as nvarchar sized 10 to 80 and two as int.
        Dim Adres As New clsADRESLER(False)
        V1_16 = False
        Call AddColumn("tbSIPFIS", "SIPFISADRESNO", 0, "int", "0")
        Call AddColumn("tbSIPFIS", "SIPFISADRES1", 80, "nvarchar", "''")
        Call AddColumn("tbSIPFIS", "SIPFISADRES2", 80, "nvarchar", "''")
        Call AddColumn("tbSIPFIS", "SIPFISADRES3", 80, "nvarchar", "''")
        Call AddColumn("tbSIPFIS", "SIPFISPOSTAKOD", 40, "nvarchar", "''")
        Call AddColumn("tbSIPFIS", "SIPFISULKE", 10, "nvarchar", "''")
        Call AddColumn("tbSIPFIS", "SIPFISIL", 40, "nvarchar", "''")
        Call AddColumn("tbSIPFIS", "SIPFISILCE", 40, "nvarchar", "''")
        Call AddColumn("tbSIPFIS", "SIPFISVERDAIRE", 40, "nvarchar", "''")
        Call AddColumn("tbSIPFIS", "SIPFISVERHESNO", 40, "nvarchar", "''")
        Call AddColumn("tbSIPFIS", "SIPFISKAPALIFLAG", 0, "int", "0")
        Return True
Err:
        MsgBox("(V1_16) Hata:" & Err.Number & "-" & Err.Description)
    End Function
    Private Function V1_15() As Boolean
        ' Rebuilds tbVariants with MID as identity primary key, Variant NVARCHAR(50) and Value
        ' NVARCHAR(200), carrying its rows across in memory the way V1_26 later does.
        ' tbVariantsTemp is created first and dropped at the end. If it already exists, the CREATE
        ' raises, and with no error handler the exception leaves versiyon_kontrol with the version
        ' still 1.14.
        Dim cmd As New SqlCeCommand
        Dim rec As SqlCeDataReader
        V1_15 = False
        Dim vars As New ArrayList
        With cmd
            .Connection = dbConnCE
            .CommandText = "CREATE TABLE tbVariantsTemp (MID INT IDENTITY(1,1) PRIMARY KEY, Variant nVARCHAR(50),Value nVARCHAR(200))"
            .ExecuteNonQuery()
            .CommandText = "SELECT * FROM tbVariants"
            rec = .ExecuteReader
            While rec.Read
                Dim var As New clsVariants
                var.Variant_ = IfDBNull(rec.Item("Variant"), "")
                var.Value = IfDBNull(rec.Item("Value"), "")
                vars.Add(var)
            End While
            rec.Close() : rec.Dispose()
            cmd.CommandText = "DROP TABLE tbVariants"
            cmd.ExecuteNonQuery()
            .CommandText = "CREATE TABLE tbVariants (MID INT IDENTITY(1,1) PRIMARY KEY, Variant nVARCHAR(50),Value nVARCHAR(200))"
            .ExecuteNonQuery()
            For I As Integer = 0 To vars.Count - 1
                Dim var As clsVariants = vars.Item(I)
                .CommandText = "INSERT INTO tbVariants (Variant,Value) VALUES(@Variant,@Value)"
                .Parameters.Clear()
                .Parameters.AddWithValue("@Variant", var.Variant_)
                .Parameters.AddWithValue("@Value", var.Value)
                .ExecuteNonQuery()
            Next
            ' Parameters are cleared before the DROP, so that command carries no leftover @Variant
            ' and @Value values.
            .Parameters.Clear()
            cmd.CommandText = "DROP TABLE tbVariantsTemp"
            cmd.ExecuteNonQuery()
        End With
        cmd.Dispose() : cmd = Nothing
        V1_15 = True
    End Function
    Private Function V1_14() As Boolean
        V1_14 = False
        ' Adds one tbLists row for the list ListStok_V2.1: column İskonto Yüzdesi at position 20,
        ' width 100, index 20.
        Call ListUpdate("ListStok_V2.1", "İskonto Yüzdesi", 20, 100, 20)
        V1_14 = True
    End Function
    ''' <summary>
    ''' Inserts one tbLists row describing a grid column: list name, column caption, position, width
    ''' and index. Values are concatenated into the SQL, so the names must not contain a single
    ''' quote, and tbLists holds both names in NVARCHAR(25). There is no error handler. Declared
    ''' without a return type, it returns Nothing, and callers use Call.
    ''' </summary>
    Private Function ListUpdate(ByVal sListName As String, ByVal sColumnName As String, ByVal nColumnPosition As Integer, ByVal nColumnWidth As Integer, ByVal nColumnIndex As Integer)
        Dim cmd As New SqlCeCommand
        With cmd
            .Connection = dbConnCE
            .CommandText = "INSERT INTO tbLists (sListName,sColumnName,nColumnPosition,nColumnWidth,nColumnIndex) VALUES ('" & sListName & "','" & sColumnName & "'," & nColumnPosition & "," & nColumnWidth & "," & nColumnIndex & ")"
            .ExecuteNonQuery()
        End With
        cmd.Dispose() : cmd = Nothing
    End Function
    Private Function V1_13() As Boolean
        On Error GoTo Err
        V1_13 = False
        ' Returns True only after CreateCariHareket(False) succeeds; a False from it exits with
        ' the False set above, and an error shows a message.
        If Not CreateCariHareket(False) Then Exit Function
        Return True
Err:
        MsgBox("(V1_13) Hata:" & Err.Number & "-" & Err.Description)
        Exit Function
    End Function
    Private Function V1_12() As Boolean
        'Ürün Tablosuna eklenmesi gerekenler
        '   Birim2,Birim2Cara,Birim2Bol,
        '   Birim3,Birim3Cara,Birim3Bol,
        '   Birim4,Birim4Cara,Birim4Bol,
        '   Birim5,Birim5Cara,Birim5Bol,
        '   Ürün Grupkodu

        On Error GoTo Err
        ' Each extra unit n from 2 to 5 gets STKBIRIMn as NVARCHAR(10) plus STKBRMnCAR and
        ' STKBRMnBOL as FLOAT; STKGRUPKOD is NVARCHAR(40).
        V1_12 = False
        Call AddColumn("tbSTKKART", "STKBIRIM2", 10, "nvarchar", "''")
        Call AddColumn("tbSTKKART", "STKBRM2CAR", 0, "float", "0")
        Call AddColumn("tbSTKKART", "STKBRM2BOL", 0, "float", "0")

        Call AddColumn("tbSTKKART", "STKBIRIM3", 10, "nvarchar", "''")
        Call AddColumn("tbSTKKART", "STKBRM3CAR", 0, "float", "0")
        Call AddColumn("tbSTKKART", "STKBRM3BOL", 0, "float", "0")

        Call AddColumn("tbSTKKART", "STKBIRIM4", 10, "nvarchar", "''")
        Call AddColumn("tbSTKKART", "STKBRM4CAR", 0, "float", "0")
        Call AddColumn("tbSTKKART", "STKBRM4BOL", 0, "float", "0")

        Call AddColumn("tbSTKKART", "STKBIRIM5", 10, "nvarchar", "''")
        Call AddColumn("tbSTKKART", "STKBRM5CAR", 0, "float", "0")
        Call AddColumn("tbSTKKART", "STKBRM5BOL", 0, "float", "0")

        Call AddColumn("tbSTKKART", "STKGRUPKOD", 40, "nvarchar", "''")
        Return True
Err:
        MsgBox("(V1_12) Hata:" & Err.Number & "-" & Err.Description)
    End Function
    Private Function V1_11() As Boolean
        On Error GoTo Err
        ' The only work is constructing clsCARFIYAT with False; the object is not used again. The
        ' step returns True unless the constructor raises, which shows a message and returns
        ' False.
        Dim CC As New clsCARFIYAT(False)
        V1_11 = False
        Return True
Err:
        MsgBox("(V1_11) Hata:" & Err.Number & "-" & Err.Description)
    End Function
    Private Function V1_10() As Boolean
        ' On Error Resume Next skips any failing statement and carries on, so control reaches
        ' V1_10 = True even after an error; AddColumn also catches its own errors and shows a
        ' message.
        On Error Resume Next
        V1_10 = False
        ' MIKTAR gets columns 2 to 5, ISKYUZ and ISKYTUT get 3 to 5, and ISKGTUT gets 1 to 5;
        ' these and DIGERIND are FLOAT, and the three ACIKLAMA columns are NVARCHAR(80).
        Call AddColumn("tbSTKHAR", "STKHARMIKTAR2", 0, "float", "0")
        Call AddColumn("tbSTKHAR", "STKHARMIKTAR3", 0, "float", "0")
        Call AddColumn("tbSTKHAR", "STKHARMIKTAR4", 0, "float", "0")
        Call AddColumn("tbSTKHAR", "STKHARMIKTAR5", 0, "float", "0")

        Call AddColumn("tbSTKHAR", "STKHARISKYUZ3", 0, "float", "0")
        Call AddColumn("tbSTKHAR", "STKHARISKYUZ4", 0, "float", "0")
        Call AddColumn("tbSTKHAR", "STKHARISKYUZ5", 0, "float", "0")

        Call AddColumn("tbSTKHAR", "STKHARISKYTUT3", 0, "float", "0")
        Call AddColumn("tbSTKHAR", "STKHARISKYTUT4", 0, "float", "0")
        Call AddColumn("tbSTKHAR", "STKHARISKYTUT5", 0, "float", "0")

        Call AddColumn("tbSTKHAR", "STKHARISKGTUT1", 0, "float", "0")
        Call AddColumn("tbSTKHAR", "STKHARISKGTUT2", 0, "float", "0")
        Call AddColumn("tbSTKHAR", "STKHARISKGTUT3", 0, "float", "0")
        Call AddColumn("tbSTKHAR", "STKHARISKGTUT4", 0, "float", "0")
        Call AddColumn("tbSTKHAR", "STKHARISKGTUT5", 0, "float", "0")

        Call AddColumn("tbSTKHAR", "STKHARDIGERIND", 0, "float", "0")

        Call AddColumn("tbSTKHAR", "STKHARACIKLAMA1", 80, "nvarchar", "''")
        Call AddColumn("tbSTKHAR", "STKHARACIKLAMA2", 80, "nvarchar", "''")
        Call AddColumn("tbSTKHAR", "STKHARACIKLAMA3", 80, "nvarchar", "''")
        V1_10 = True
        Exit Function
Err:
        MsgBox("(V1_10) Hata:" & Err.Number & "-" & Err.Description)
        V1_10 = False
    End Function
    Private Function V1_9() As Boolean
        On Error Resume Next
        V1_9 = False
        ' Same column pattern as V1_10, here on tbFATHAR, plus SATKOD and ODEMEKOD as
        ' NVARCHAR(40), which V1_8 also adds on tbIRSHAR; errors are skipped the same way.
        Call AddColumn("tbFATHAR", "FATHARMIKTAR2", 0, "float", "0")
        Call AddColumn("tbFATHAR", "FATHARMIKTAR3", 0, "float", "0")
        Call AddColumn("tbFATHAR", "FATHARMIKTAR4", 0, "float", "0")
        Call AddColumn("tbFATHAR", "FATHARMIKTAR5", 0, "float", "0")
        Call AddColumn("tbFATHAR", "FATHARISKYUZ3", 0, "float", "0")
        Call AddColumn("tbFATHAR", "FATHARISKYUZ4", 0, "float", "0")
        Call AddColumn("tbFATHAR", "FATHARISKYUZ5", 0, "float", "0")
        Call AddColumn("tbFATHAR", "FATHARISKYTUT3", 0, "float", "0")
        Call AddColumn("tbFATHAR", "FATHARISKYTUT4", 0, "float", "0")
        Call AddColumn("tbFATHAR", "FATHARISKYTUT5", 0, "float", "0")
        Call AddColumn("tbFATHAR", "FATHARISKGTUT1", 0, "float", "0")
        Call AddColumn("tbFATHAR", "FATHARISKGTUT2", 0, "float", "0")
        Call AddColumn("tbFATHAR", "FATHARISKGTUT3", 0, "float", "0")
        Call AddColumn("tbFATHAR", "FATHARISKGTUT4", 0, "float", "0")
        Call AddColumn("tbFATHAR", "FATHARISKGTUT5", 0, "float", "0")
        Call AddColumn("tbFATHAR", "FATHARDIGERIND", 0, "float", "0")
        Call AddColumn("tbFATHAR", "FATHARACIKLAMA1", 80, "nvarchar", "''")
        Call AddColumn("tbFATHAR", "FATHARACIKLAMA2", 80, "nvarchar", "''")
        Call AddColumn("tbFATHAR", "FATHARACIKLAMA3", 80, "nvarchar", "''")
        Call AddColumn("tbFATHAR", "FATHARSATKOD", 40, "nvarchar", "''")
        Call AddColumn("tbFATHAR", "FATHARODEMEKOD", 40, "nvarchar", "''")
        V1_9 = True
        Exit Function
Err:
        MsgBox("(V1_9) Hata:" & Err.Number & "-" & Err.Description)
        V1_9 = False
    End Function
    Private Function V1_8() As Boolean
        On Error Resume Next
        V1_8 = False
        Call AddColumn("tbIRSHAR", "IRSHARMIKTAR2", 0, "float", "0")
        Call AddColumn("tbIRSHAR", "IRSHARMIKTAR3", 0, "float", "0")
        Call AddColumn("tbIRSHAR", "IRSHARMIKTAR4", 0, "float", "0")
        Call AddColumn("tbIRSHAR", "IRSHARMIKTAR5", 0, "float", "0")
        Call AddColumn("tbIRSHAR", "IRSHARISKYUZ3", 0, "float", "0")
        Call AddColumn("tbIRSHAR", "IRSHARISKYUZ4", 0, "float", "0")
        Call AddColumn("tbIRSHAR", "IRSHARISKYUZ5", 0, "float", "0")
        Call AddColumn("tbIRSHAR", "IRSHARISKYTUT3", 0, "float", "0")
        Call AddColumn("tbIRSHAR", "IRSHARISKYTUT4", 0, "float", "0")
        Call AddColumn("tbIRSHAR", "IRSHARISKYTUT5", 0, "float", "0")
        Call AddColumn("tbIRSHAR", "IRSHARISKGTUT1", 0, "float", "0")
        Call AddColumn("tbIRSHAR", "IRSHARISKGTUT2", 0, "float", "0")
        Call AddColumn("tbIRSHAR", "IRSHARISKGTUT3", 0, "float", "0")
        Call AddColumn("tbIRSHAR", "IRSHARISKGTUT4", 0, "float", "0")
        Call AddColumn("tbIRSHAR", "IRSHARISKGTUT5", 0, "float", "0")
        Call AddColumn("tbIRSHAR", "IRSHARDIGERIND", 0, "float", "0")
        Call AddColumn("tbIRSHAR", "IRSHARACIKLAMA1", 80, "nvarchar", "''")
        Call AddColumn("tbIRSHAR", "IRSHARACIKLAMA2", 80, "nvarchar", "''")
        Call AddColumn("tbIRSHAR", "IRSHARACIKLAMA3", 80, "nvarchar", "''")
        Call AddColumn("tbIRSHAR", "IRSHARSATKOD", 40, "nvarchar", "''")
        Call AddColumn("tbIRSHAR", "IRSHARODEMEKOD", 40, "nvarchar", "''")
        V1_8 = True
        Exit Function
Err:
        MsgBox("(V1_8) Hata:" & Err.Number & "-" & Err.Description)
        V1_8 = False
    End Function
    Private Function V1_7() As Boolean
        On Error Resume Next
        V1_7 = False
        Call AddColumn("tbCARKART", "CARISKYUZ", 0, "float", "0")
        Call AddColumn("tbCARKART", "CARKREDILIMIT", 0, "float", "0")
        Call AddColumn("tbCARKART", "CARRISKLIMIT", 0, "float", "0")
        Call AddColumn("tbCARKART", "CARSIPALIMLIMIT", 0, "float", "0")
        Call AddColumn("tbCARKART", "CARSIPSATIMLIMIT", 0, "float", "0")
        Call AddColumn("tbCARKART", "CARHESAPGUN", 0, "int", "0")
        ' CARVADENO, CARTEMDOVKOD and CARTEMDOVTUR are NVARCHAR with DEFAULT 0. Rows inserted
        ' later without a value get that default, while AddColumn sets existing rows to an empty
        ' string because its UPDATE picks the value by type.
        Call AddColumn("tbCARKART", "CARVADENO", 40, "nvarchar", "0")
        Call AddColumn("tbCARKART", "CARTEMINATTUT", 0, "float", "0")
        Call AddColumn("tbCARKART", "CARTEMDOVKOD", 10, "nvarchar", "0")
        Call AddColumn("tbCARKART", "CARTEMDOVTUR", 10, "nvarchar", "0")
        V1_7 = True
        Exit Function
Err:
        MsgBox("(V1_7) Hata:" & Err.Number & "-" & Err.Description)
        V1_7 = False
    End Function
    Private Function V1_6() As Boolean
        ' With Resume Next, a DROP of a table that does not exist is skipped and the step
        ' continues; when the tables do exist, all their rows are lost.
        On Error Resume Next
        V1_6 = False
        Dim cmd As New SqlCeCommand
        cmd.Connection = dbConnCE
        cmd.CommandText = "DROP TABLE tbIRSFIS"
        cmd.ExecuteNonQuery()
        cmd.CommandText = "DROP TABLE tbIRSHAR"
        cmd.ExecuteNonQuery()
        ' Both objects are constructed with False right after the drops and not used further; the
        ' step reaches True regardless of earlier errors.
        Dim Irs As New clsIRSFIS(False)
        Dim ihar As New clsIRSHAR(False)
        V1_6 = True
        Exit Function
Err:
        MsgBox("(V1_6) Hata:" & Err.Number & "-" & Err.Description)
        V1_6 = False
    End Function
    Private Function V1_4() As Boolean
        On Error GoTo Err
        V1_4 = False
        ' Create_ListTable returns False when tbLists already exists, but the result is ignored
        ' here, so the step returns True either way unless an error reaches Err.
        Create_ListTable()
        Return True
        Exit Function
Err:
        MsgBox("(V1_4) Hata:" & Err.Number & "-" & Err.Description)
        V1_4 = False
    End Function
    ''' <summary>
    ''' Adds a dteEditDate DATETIME column to each base table of the local database that lacks it,
    ''' leaving tbVariants out. An outer reader lists the tables, and for each one a second command
    ''' counts a matching column. Only when none is found does a third command run the ALTER TABLE
    ''' and fill existing rows. Any error goes to Err.
    ''' </summary>
    Private Function V1_1() As Boolean
        On Error GoTo Err
        V1_1 = False
        Dim cmd As SqlCeCommand
        Dim cmd2 As SqlCeCommand
        Dim rec2 As SqlCeDataReader
        Dim bExists As Boolean

        Dim cmd3 As SqlCeCommand
        Dim rec3 As SqlCeDataReader

        cmd3 = New SqlCeCommand : cmd3.Connection = dbConnCE
        cmd3.CommandText = "SELECT TABLE_NAME FROM INFORMATION_SCHEMA.TABLES WHERE TABLE_NAME <> 'tbVariants' AND TABLE_TYPE='TABLE'"
        rec3 = cmd3.ExecuteReader
        While rec3.Read
            bExists = False
            cmd2 = New SqlCeCommand : cmd2.Connection = dbConnCE
            ' LIKE with no wildcard matches only the exact name dteEditDate; the table name is
            ' trimmed and placed inside quotes.
            cmd2.CommandText = "SELECT COUNT(*) as ToplamKayit FROM INFORMATION_SCHEMA.COLUMNS WHERE TABLE_NAME ='" & Trim(IfDBNull(rec3.Item("TABLE_NAME"), "")) & "' AND (COLUMN_NAME Like 'dteEditDate')"
            rec2 = cmd2.ExecuteReader
            If rec2.Read Then
                If IfDBNull(rec2.Item("ToplamKayit"), 0) > 0 Then bExists = True
            End If
            rec2.Close() : rec2.Dispose()
            cmd2.Dispose() : cmd2 = Nothing
            If Not bExists Then
                cmd = New SqlCeCommand : cmd.Connection = dbConnCE
                ' The ALTER gives new rows DEFAULT 0, and the UPDATE below then sets all existing
                ' rows to the SQLDateTime value for DateSerial(1900, 1, 1).
                cmd.CommandText = "ALTER TABLE " & Trim(rec3.Item("TABLE_NAME")) & " ADD dteEditDate DATETIME DEFAULT 0"
                cmd.ExecuteNonQuery()
                cmd.CommandText = "UPDATE " & Trim(rec3.Item("TABLE_NAME")) & " SET dteEditDate =" & SQLDateTime(DateSerial(1900, 1, 1))
                cmd.ExecuteNonQuery()
                cmd.Dispose() : cmd = Nothing
            End If
        End While
        rec3.Close() : rec3.Dispose()
        cmd3.Dispose() : cmd3 = Nothing
        V1_1 = True
        Exit Function
Err:
        ' Error path disposes the readers and commands that were created, shows the error and
        ' returns False. Tables already altered keep their new column, so a rerun skips them
        ' through the count check.
        If rec2 IsNot Nothing Then rec2.Dispose()
        If rec3 IsNot Nothing Then rec3.Dispose()
        If cmd IsNot Nothing Then cmd.Dispose()
        If cmd2 IsNot Nothing Then cmd2.Dispose()
        If cmd3 IsNot Nothing Then cmd3.Dispose()
        MsgBox("(V1_1) Hata:" & Err.Number & "-" & Err.Description)
        V1_1 = False
    End Function
    ''' <summary>
    ''' Creates tbLists, the store of grid column layouts that ListUpdate writes to, with both names
    ''' as NVARCHAR(25) and INT columns for position, width and index. Returns True only when it
    ''' creates the table. When tbLists already exists, it exits with False and no message. An error
    ''' shows a message and returns False.
    ''' </summary>
    Public Function Create_ListTable() As Boolean
        On Error GoTo Err
        Create_ListTable = False
        Dim bExists As Boolean
        Dim cmd As New SqlCeCommand
        bExists = False
        With cmd
            .Connection = dbConnCE
            .CommandText = "SELECT * FROM INFORMATION_SCHEMA.TABLES WHERE TABLE_NAME ='tbLists'"
            Dim rec As SqlCeDataReader
            rec = .ExecuteReader
            If rec.Read Then
                bExists = True
            End If
            rec.Close() : rec.Dispose()
        End With
        cmd.Dispose() : cmd = Nothing
        If bExists Then Exit Function
        cmd = New SqlCeCommand
        With cmd
            .Connection = dbConnCE
            .CommandText = "CREATE TABLE tbLists (ID INT IDENTITY(1,1) PRIMARY KEY, sListName nVARCHAR(25) DEFAULT '',sColumnName nVARCHAR(25) DEFAULT '',nColumnPosition INT DEFAULT 0,nColumnWidth INT DEFAULT 0,nColumnIndex INT DEFAULT 0)"
            .ExecuteNonQuery()
        End With
        cmd.Dispose() : cmd = Nothing
        Return True
        Exit Function
Err:
        MsgBox("(Create_ListTable) Hata:" & Err.Number & "-" & Err.Description)
        Create_ListTable = False
    End Function
    ''' <summary>
    ''' Adds one column to a local table when the table exists and the column does not, then fills
    ''' the new column on every existing row. Returns False without a message when the table is
    ''' missing, and True when the column is already there or was added. Any error shows a message
    ''' and returns False. sDefaultValue is a raw SQL literal, so text defaults arrive already
    ''' quoted, as ''.
    ''' </summary>
    Public Function AddColumn(ByVal sTableName As String, ByVal sColumnName As String, ByVal nFieldSize As Long, ByVal stype As String, ByVal sDefaultValue As String) As Boolean
        On Error GoTo Err
        Dim cmdA As New SqlCeCommand
        Dim bExists As Boolean, bExists2 As Boolean
        Dim cmd As SqlCeCommand, rec As SqlCeDataReader
        bExists = False : bExists2 = False
        ''/// tablo mevcut kontrol
        cmd = New SqlCeCommand
        cmd.Connection = dbConnCE
        cmd.CommandText = "SELECT * FROM INFORMATION_SCHEMA.TABLES WHERE TABLE_NAME ='" & sTableName & "' "
        rec = cmd.ExecuteReader
        If rec.Read Then
            bExists = True
        End If
        rec.Close() : rec.Dispose()
        cmd.Dispose() : cmd = Nothing
        If Not bExists Then Exit Function
        bExists = False
        cmd = New SqlCeCommand
        cmd.Connection = dbConnCE
        ' Both lookups build their SQL from the names in quotes, so table and column names must
        ' not contain a single quote.
        cmd.CommandText = "SELECT * FROM INFORMATION_SCHEMA.COLUMNS WHERE TABLE_NAME ='" & sTableName & "' AND COLUMN_NAME = '" & sColumnName & "'"
        rec = cmd.ExecuteReader
        If rec.Read Then
            bExists = True
        End If
        rec.Close() : rec.Dispose()
        cmd.Dispose() : cmd = Nothing
        ''/// kolon mevcut kontrol
        If Not bExists Then
            With cmdA
                .Connection = dbConnCE
                .CommandText = "ALTER TABLE " & sTableName & " ADD " & sColumnName & " "
                ' The type is upper-cased only to choose the shape; the caller's text goes into
                ' the SQL. Example: STKBARFIYTIP with 7 and NVARCHAR produces ALTER TABLE
                ' tbSTKBARKOD ADD STKBARFIYTIP NVARCHAR(7) DEFAULT '', while for int the size 0 is
                ' left out.
                Select Case UCaseENG(stype)
                    Case "CHAR", "VARCHAR", "NVARCHAR", "TEXT"
                        .CommandText &= stype & "(" & nFieldSize & ") "
                    Case Else
                        .CommandText &= stype & " "
                End Select
                ' An empty sDefaultValue adds no DEFAULT clause to the ALTER.
                If sDefaultValue <> "" Then
                    .CommandText &= "DEFAULT " & sDefaultValue & " "
                End If
                .ExecuteNonQuery()
                ' Existing rows are set by type, not from sDefaultValue. Text types get an empty
                ' string, and DATETIME, DATE and SMALLDATETIME get the SQLDateTime value for
                ' DateSerial(1900, 1, 1). Everything else gets 0. So an NVARCHAR column with
                ' default 0 leaves old rows at '' and a FLOAT column leaves them at 0.
                .CommandText = "UPDATE " & sTableName & " SET " & sColumnName & " = "
                Select Case UCaseENG(stype)
                    Case "CHAR", "VARCHAR", "NVARCHAR", "TEXT"
                        .CommandText &= " ''"
                    Case "DATETIME", "DATE", "SMALLDATETIME"
                        .CommandText &= SQLDateTime(DateSerial(1900, 1, 1))
                    Case Else
                        .CommandText &= "0"
                End Select
                .ExecuteNonQuery()
            End With
            cmdA.Dispose() : cmdA = Nothing
        End If
        Return True
        Exit Function
Err:
        MsgBox("(AddColumn) Hata:" & Err.Number & "-" & Err.Description)
        AddColumn = False
    End Function
    ''' <summary>
    ''' Trims both names and checks only whether the column exists, not the table. When absent, it
    ''' runs ALTER TABLE with sType and DEFAULT sDefault and then sets every existing row to
    ''' sDefault. sType is used whole, so any size must be part of it. sDefault must be a non-empty
    ''' SQL literal because it follows DEFAULT and = directly.
    ''' </summary>
    Public Function AddColumn2(ByVal sTableName As String, ByVal sColumnName As String, ByVal sType As String, ByVal sDefault As String) As Boolean
        On Error GoTo Err
        Dim cmd As New SqlCeCommand
        Dim cmdA As New SqlCeCommand
        Dim rec As SqlCeDataReader
        Dim bExists As Boolean
        bExists = False
        sColumnName = Trim(sColumnName) : sTableName = Trim(sTableName)
        cmd.Connection = dbConnCE
        cmd.CommandText = "SELECT * FROM INFORMATION_SCHEMA.COLUMNS WHERE TABLE_NAME = '" & sTableName & "' AND COLUMN_NAME ='" & sColumnName & "' "
        rec = cmd.ExecuteReader
        If rec.Read Then
            bExists = True
        End If
        rec.Close() : rec.Dispose()
        cmd.Dispose() : cmd = Nothing
        If Not bExists Then
            cmdA.Connection = dbConnCE
            cmdA.CommandText = "ALTER TABLE " & sTableName & " ADD " & sColumnName & " " & sType & " DEFAULT " & sDefault
            cmdA.ExecuteNonQuery()
            cmdA.CommandText = "UPDATE " & sTableName & " SET " & sColumnName & " = " & sDefault
            cmdA.ExecuteNonQuery()
            cmdA.Dispose() : cmdA = Nothing
        End If
        Return True
        Exit Function
Err:
        ' The message is labelled (AddColumn), the same as in AddColumn, so its text alone does
        ' not tell the two apart.
        MsgBox("(AddColumn) Hata:" & Err.Number & "-" & Err.Description)
        AddColumn2 = False
    End Function
    ''' <summary>
    ''' Creates tbDataGridColumnLists when INFORMATION_SCHEMA counts no table of that name. List
    ''' name, mapping name and header text are NVARCHAR(25), position, width and bVisible are INT,
    ''' and sType is NVARCHAR(15). An existing table is left as it is, and an error shows a message.
    ''' </summary>
    Public Sub CreateTableList()
        On Error GoTo Err
        Dim cmd As New SqlCeCommand
        Dim bExists As Boolean = False
        With cmd
            .Connection = dbConnCE
            .CommandText = "SELECT COUNT(*) as X FROM INFORMATION_SCHEMA.TABLES WHERE TABLE_NAME ='tbDataGridColumnLists'"
            If IfDBNull(.ExecuteScalar, 0) > 0 Then bExists = True
        End With
        cmd.Dispose() : cmd = Nothing
        If Not bExists Then
            cmd = New SqlCeCommand
            With cmd
                .Connection = dbConnCE
                .CommandText = "CREATE TABLE tbDataGridColumnLists (ID INT IDENTITY(1,1) PRIMARY KEY, sListName nVARCHAR(25) DEFAULT '',sMappingName nVARCHAR(25) DEFAULT '',sHeaderText nVARCHAR(25) DEFAULT '',nColumnPosition INT DEFAULT 0,nColumnWidth INT DEFAULT 0,sType nVARCHAR(15) DEFAULT '',bVisible INT DEFAULT 0)"
                .ExecuteNonQuery()
            End With
            cmd.Dispose() : cmd = Nothing
        End If
        Exit Sub
Err:
        MsgBox("(CreateTableList) Hata:" & Err.Number & "-" & Err.Description)
    End Sub

#End Region

End Module
