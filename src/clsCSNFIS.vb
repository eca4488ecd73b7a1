' Holds one CSNFIS record in public fields and moves it between a local SQL Server CE table,
' tbCSNFIS, reached through dbConnCE, and a remote SQL Server table, CSNFIS, reached through
' dbConn. Callers set CSNFISTAR first, because every lookup, update, delete and upload existence
' check matches rows by that value alone. Select_Online and UploadToServer open dbConn through
' StartDBConn only when it is closed, and close it with StopDBConn only if they opened it.
' Download_All_FromServer always opens and closes it, and joins the two sides: it empties the
' local table and calls Insert_Local once per remote row, using the same fields as a buffer.
' Building an instance without arguments creates tbCSNFIS when dbConnCE is open and the table is
' missing.
Imports System.Data.SqlClient
Imports System.Data.SqlServerCe

''' <summary>
''' The class owns no connection. CreateTable_Local, Insert_Local, Update_Local and Delete_Local do
''' not check dbConnCE's state, so it must already be open before they are called. Each instance
''' holds at most one record at a time, and every Select or download call overwrites the fields in
''' place.
''' </summary>
Public Class clsCSNFIS

    ''' <summary>
    ''' The record fields are typed Object, so each takes whatever the data readers return (dates,
    ''' integers, doubles or strings) without conversion. CSNFISTAR is the only key used in any
    ''' WHERE clause here. tbCSNFIS takes MID as its primary key and does not make CSNFISTAR unique,
    ''' so two local rows with the same CSNFISTAR are both hit by an update or delete.
    ''' </summary>
    Public CSNFISTAR As Object
    Public CSNFISREFNO As Object
    Public CSNFISTIPI As Object
    Public CSNFISKAYONC As Object
    Public CSNFISKAYNAK As Object
    Public CSNFISCSFLAG As Object
    Public CSNFISMFTIP As Object
    Public CSNFISGCFLAG As Object
    Public CSNFISKARTTIP As Object
    ''' <summary>
    ''' CSNFISKARTKOD and the other text fields are sent as trimmed parameters, not written into the
    ''' SQL text. Locally this one maps to an nVARCHAR(40) column and CSNFISKARTUNVAN to
    ''' nVARCHAR(80).
    ''' </summary>
    Public CSNFISKARTKOD As Object
    Public CSNFISKARTUNVAN As Object
    Public CSNFISPOZKOD As Object
    Public CSNFISCARREFNO As Object
    Public CSNFISMUHREFNO As Object
    Public CSNFISKASREFNO As Object
    Public CSNFISBANREFNO As Object
    ''' <summary>
    ''' CSNFISOZKOD1 to CSNFISOZKOD3 map to nVARCHAR(10) columns locally. They are the narrowest
    ''' text columns in tbCSNFIS, together with CSNFISPESDOVKOD and CSNFISPESDOVTUR.
    ''' </summary>
    Public CSNFISOZKOD1 As Object
    Public CSNFISOZKOD2 As Object
    Public CSNFISOZKOD3 As Object
    Public CSNFISACIKLAMA1 As Object
    Public CSNFISACIKLAMA2 As Object
    Public CSNFISACIKLAMA3 As Object
    ''' <summary>
    ''' CSNFISEVRAKNO1 to CSNFISEVRAKNO3 map to nVARCHAR(15) columns locally.
    ''' </summary>
    Public CSNFISEVRAKNO1 As Object
    Public CSNFISEVRAKNO2 As Object
    Public CSNFISEVRAKNO3 As Object
    ''' <summary>
    ''' CSNFISDOVTAR and the other DATETIME-backed fields (CSNFISTAR, CSNFISHAZTAR, CSNFISKONTTAR,
    ''' CSNFISONAYTAR, CSNFISORTVADE) pass through SQLDateTime and are spliced into the statement
    ''' text.
    ''' </summary>
    Public CSNFISDOVTAR As Object
    ''' <summary>
    ''' CSNFISTOP and every other FLOAT-backed field pass through CommaToPoint before being spliced
    ''' into the SQL text, in the local and the remote statements alike.
    ''' </summary>
    Public CSNFISTOP As Object
    Public CSNFISDOVTOP As Object
    Public CSNFISHAZKOD As Object
    Public CSNFISHAZTAR As Object
    Public CSNFISHAZNOT As Object
    Public CSNFISKONTKOD As Object
    Public CSNFISKONTTAR As Object
    Public CSNFISKONTNOT As Object
    Public CSNFISONAYKOD As Object
    Public CSNFISONAYTAR As Object
    Public CSNFISONAYNOT As Object
    Public CSNFISMASMER As Object
    Public CSNFISVADENO As Object
    Public CSNFISVADETIPI As Object
    Public CSNFISVADESURE As Object
    Public CSNFISVADEGUNSAY As Object
    Public CSNFISVADEERKENORAN As Object
    Public CSNFISVADEGECORAN As Object
    Public CSNFISORTVADE As Object
    Public CSNFISGELIRTUT As Object
    Public CSNFISGIDERTUT As Object
    Public CSNFISVIRMANTIP As Object
    Public CSNFISVIRMANKOD As Object
    Public CSNFISVIRMANADI As Object
    Public CSNFISVIRCARREFNO As Object
    Public CSNFISVIRBANREFNO As Object
    Public CSNFISBASFLAG As Object
    Public CSNFISSEVNO As Object
    Public CSNFISISYKOD As Object
    Public CSNFISPESINATTUT As Object
    Public CSNFISPESDOVKOD As Object
    Public CSNFISPESDOVTUR As Object
    Public CSNFISPESDOVTUTAR As Object
    ''' <summary>
    ''' bTransfer is the only typed field and exists only in the local table. Insert_Local,
    ''' Update_Local and Select_Local carry it, but the remote SELECT, INSERT and UPDATE leave it
    ''' out, so Select_Online and the download loop never change it.
    ''' </summary>
    Public bTransfer As Long

    ''' <summary>
    ''' Creates tbCSNFIS on dbConnCE with one column per record field plus an MID identity primary
    ''' key. The function declares no return type and assigns none, so its result is Nothing. New
    ''' calls it only after finding the table absent, because CREATE TABLE on an existing table name
    ''' raises an error that nothing here catches.
    ''' </summary>
    Public Function CreateTable_Local()
        Dim MyCommand As New SqlCeCommand
        With MyCommand
            .Connection = dbConnCE
            ' Integer, float and datetime columns default to 0 and text columns to an empty
            ' string. These defaults matter only for columns an INSERT leaves out, and
            ' Insert_Local lists every column except MID.
            .CommandText = "CREATE TABLE tbCSNFIS(MID INT IDENTITY(1,1) PRIMARY KEY ,CSNFISTAR DATETIME DEFAULT 0  ,CSNFISREFNO INT DEFAULT 0 ,CSNFISTIPI INT DEFAULT 0 ,CSNFISKAYONC INT DEFAULT 0 ,CSNFISKAYNAK INT DEFAULT 0 ,CSNFISCSFLAG INT DEFAULT 0 ,CSNFISMFTIP INT DEFAULT 0 ,CSNFISGCFLAG INT DEFAULT 0  ,CSNFISKARTTIP INT DEFAULT 0 ,CSNFISKARTKOD nVARCHAR(40)  DEFAULT '',CSNFISKARTUNVAN nVARCHAR(80)  DEFAULT '',CSNFISPOZKOD nVARCHAR(40)  DEFAULT '',CSNFISCARREFNO INT DEFAULT 0 ,CSNFISMUHREFNO INT DEFAULT 0 ,CSNFISKASREFNO INT DEFAULT 0  ,CSNFISBANREFNO INT DEFAULT 0 ,CSNFISOZKOD1 nVARCHAR(10)  DEFAULT '',CSNFISOZKOD2 nVARCHAR(10)  DEFAULT '',CSNFISOZKOD3 nVARCHAR(10)  DEFAULT '',CSNFISACIKLAMA1 nVARCHAR(80)  DEFAULT '',CSNFISACIKLAMA2 nVARCHAR(80)  DEFAULT '',CSNFISACIKLAMA3 nVARCHAR(80)  DEFAULT '' ,CSNFISEVRAKNO1 nVARCHAR(15)  DEFAULT '',CSNFISEVRAKNO2 nVARCHAR(15)  DEFAULT '',CSNFISEVRAKNO3 nVARCHAR(15)  DEFAULT '',CSNFISDOVTAR DATETIME DEFAULT 0 ,CSNFISTOP FLOAT DEFAULT 0 ,CSNFISDOVTOP FLOAT DEFAULT 0 ,CSNFISHAZKOD nVARCHAR(40)  DEFAULT '' ,CSNFISHAZTAR DATETIME DEFAULT 0 ,CSNFISHAZNOT nVARCHAR(80)  DEFAULT '',CSNFISKONTKOD nVARCHAR(40)  DEFAULT '',CSNFISKONTTAR DATETIME DEFAULT 0 ,CSNFISKONTNOT nVARCHAR(80)  DEFAULT '',CSNFISONAYKOD nVARCHAR(40)  DEFAULT '',CSNFISONAYTAR DATETIME DEFAULT 0  ,CSNFISONAYNOT nVARCHAR(80)  DEFAULT '',CSNFISMASMER nVARCHAR(40)  DEFAULT '',CSNFISVADENO nVARCHAR(40)  DEFAULT '',CSNFISVADETIPI INT DEFAULT 0 ,CSNFISVADESURE INT DEFAULT 0 ,CSNFISVADEGUNSAY INT DEFAULT 0 ,CSNFISVADEERKENORAN FLOAT DEFAULT 0  ,CSNFISVADEGECORAN FLOAT DEFAULT 0 ,CSNFISORTVADE DATETIME DEFAULT 0 ,CSNFISGELIRTUT FLOAT DEFAULT 0 ,CSNFISGIDERTUT FLOAT DEFAULT 0 ,CSNFISVIRMANTIP INT DEFAULT 0 ,CSNFISVIRMANKOD nVARCHAR(40)  DEFAULT '',CSNFISVIRMANADI nVARCHAR(80)  DEFAULT '' ,CSNFISVIRCARREFNO INT DEFAULT 0 ,CSNFISVIRBANREFNO INT DEFAULT 0 ,CSNFISBASFLAG INT DEFAULT 0 ,CSNFISSEVNO INT DEFAULT 0 ,CSNFISISYKOD nVARCHAR(40)  DEFAULT '',CSNFISPESINATTUT FLOAT DEFAULT 0 ,CSNFISPESDOVKOD nVARCHAR(10)  DEFAULT '' ,CSNFISPESDOVTUR nVARCHAR(10)  DEFAULT '',CSNFISPESDOVTUTAR FLOAT DEFAULT 0 ,bTransfer INT DEFAULT 0)"
            .ExecuteNonQuery()
            .Dispose()
        End With
    End Function
    ''' <summary>
    ''' Adds one row to tbCSNFIS from the current field values without checking for an existing row
    ''' with the same CSNFISTAR. Calling it twice for the same record therefore leaves two rows. It
    ''' returns Nothing, and any error from ExecuteNonQuery reaches the caller.
    ''' </summary>
    Public Function Insert_Local()
        Dim MyCommand As New SqlCeCommand
        With MyCommand
            .Connection = dbConnCE
            ' Dates, integers and floats are concatenated into the statement, while the 25 text
            ' columns are bound as @ parameters. For example, with CSNFISREFNO = 42 and CSNFISTIPI
            ' = 3, the text reads ", 42,3," in those positions. CSNFISKARTKOD never appears in the
            ' string itself, only as its @CSNFISKARTKOD placeholder. When a column is added, the
            ' column list and the VALUES list must keep the same order.
            .CommandText = "INSERT INTO tbCSNFIS (CSNFISTAR, CSNFISREFNO,CSNFISTIPI,CSNFISKAYONC,CSNFISKAYNAK,CSNFISCSFLAG,CSNFISMFTIP,CSNFISGCFLAG, CSNFISKARTTIP,CSNFISKARTKOD,CSNFISKARTUNVAN,CSNFISPOZKOD,CSNFISCARREFNO,CSNFISMUHREFNO,CSNFISKASREFNO, CSNFISBANREFNO,CSNFISOZKOD1,CSNFISOZKOD2,CSNFISOZKOD3,CSNFISACIKLAMA1,CSNFISACIKLAMA2,CSNFISACIKLAMA3, CSNFISEVRAKNO1,CSNFISEVRAKNO2,CSNFISEVRAKNO3,CSNFISDOVTAR,CSNFISTOP,CSNFISDOVTOP,CSNFISHAZKOD, CSNFISHAZTAR,CSNFISHAZNOT,CSNFISKONTKOD,CSNFISKONTTAR,CSNFISKONTNOT,CSNFISONAYKOD,CSNFISONAYTAR, CSNFISONAYNOT,CSNFISMASMER,CSNFISVADENO,CSNFISVADETIPI,CSNFISVADESURE,CSNFISVADEGUNSAY,CSNFISVADEERKENORAN, CSNFISVADEGECORAN,CSNFISORTVADE,CSNFISGELIRTUT,CSNFISGIDERTUT,CSNFISVIRMANTIP,CSNFISVIRMANKOD,CSNFISVIRMANADI, CSNFISVIRCARREFNO,CSNFISVIRBANREFNO,CSNFISBASFLAG,CSNFISSEVNO,CSNFISISYKOD,CSNFISPESINATTUT,CSNFISPESDOVKOD, CSNFISPESDOVTUR,CSNFISPESDOVTUTAR,bTransfer) VALUES (" & SQLDateTime(CSNFISTAR) & ", " & "" & CSNFISREFNO & "," & CSNFISTIPI & "," & CSNFISKAYONC & "," & CSNFISKAYNAK & "," & CSNFISCSFLAG & "," & CSNFISMFTIP & "," & CSNFISGCFLAG & ", " & "" & CSNFISKARTTIP & ",@CSNFISKARTKOD,@CSNFISKARTUNVAN,@CSNFISPOZKOD," & CSNFISCARREFNO & "," & CSNFISMUHREFNO & "," & CSNFISKASREFNO & ", " & "" & CSNFISBANREFNO & ",@CSNFISOZKOD1,@CSNFISOZKOD2,@CSNFISOZKOD3,@CSNFISACIKLAMA1,@CSNFISACIKLAMA2,@CSNFISACIKLAMA3, " & "@CSNFISEVRAKNO1,@CSNFISEVRAKNO2,@CSNFISEVRAKNO3," & SQLDateTime(CSNFISDOVTAR) & "," & CommaToPoint(CSNFISTOP) & "," & CommaToPoint(CSNFISDOVTOP) & ",@CSNFISHAZKOD, " & "" & SQLDateTime(CSNFISHAZTAR) & ",@CSNFISHAZNOT,@CSNFISKONTKOD," & SQLDateTime(CSNFISKONTTAR) & ",@CSNFISKONTNOT,@CSNFISONAYKOD," & SQLDateTime(CSNFISONAYTAR) & ", " & "@CSNFISONAYNOT,@CSNFISMASMER,@CSNFISVADENO," & CSNFISVADETIPI & "," & CSNFISVADESURE & "," & CSNFISVADEGUNSAY & "," & CommaToPoint(CSNFISVADEERKENORAN) & ", " & "" & CommaToPoint(CSNFISVADEGECORAN) & "," & SQLDateTime(CSNFISORTVADE) & "," & CommaToPoint(CSNFISGELIRTUT) & "," & CommaToPoint(CSNFISGIDERTUT) & "," & CSNFISVIRMANTIP & ",@CSNFISVIRMANKOD,@CSNFISVIRMANADI, " & "" & CSNFISVIRCARREFNO & "," & CSNFISVIRBANREFNO & "," & CSNFISBASFLAG & "," & CSNFISSEVNO & ",@CSNFISISYKOD," & CommaToPoint(CSNFISPESINATTUT) & ",@CSNFISPESDOVKOD, " & "@CSNFISPESDOVTUR," & CommaToPoint(CSNFISPESDOVTUTAR) & "," & bTransfer & ")"
            ' Each text value goes through Trim before binding, so "  A1  " is stored as "A1".
            ' Parameter names must match the placeholders in CommandText; this block is repeated
            ' in Update_Local and, with SqlParameter, in both branches of UploadToServer.
            .Parameters.Add(New SqlCeParameter("@CSNFISKARTKOD", Trim(CSNFISKARTKOD)))
            .Parameters.Add(New SqlCeParameter("@CSNFISKARTUNVAN", Trim(CSNFISKARTUNVAN)))
            .Parameters.Add(New SqlCeParameter("@CSNFISPOZKOD", Trim(CSNFISPOZKOD)))
            .Parameters.Add(New SqlCeParameter("@CSNFISOZKOD1", Trim(CSNFISOZKOD1)))
            .Parameters.Add(New SqlCeParameter("@CSNFISOZKOD2", Trim(CSNFISOZKOD2)))
            .Parameters.Add(New SqlCeParameter("@CSNFISOZKOD3", Trim(CSNFISOZKOD3)))
            .Parameters.Add(New SqlCeParameter("@CSNFISACIKLAMA1", Trim(CSNFISACIKLAMA1)))
            .Parameters.Add(New SqlCeParameter("@CSNFISACIKLAMA2", Trim(CSNFISACIKLAMA2)))
            .Parameters.Add(New SqlCeParameter("@CSNFISACIKLAMA3", Trim(CSNFISACIKLAMA3)))
            .Parameters.Add(New SqlCeParameter("@CSNFISEVRAKNO1", Trim(CSNFISEVRAKNO1)))
            .Parameters.Add(New SqlCeParameter("@CSNFISEVRAKNO2", Trim(CSNFISEVRAKNO2)))
            .Parameters.Add(New SqlCeParameter("@CSNFISEVRAKNO3", Trim(CSNFISEVRAKNO3)))
            .Parameters.Add(New SqlCeParameter("@CSNFISHAZKOD", Trim(CSNFISHAZKOD)))
            .Parameters.Add(New SqlCeParameter("@CSNFISHAZNOT", Trim(CSNFISHAZNOT)))
            .Parameters.Add(New SqlCeParameter("@CSNFISKONTKOD", Trim(CSNFISKONTKOD)))
            .Parameters.Add(New SqlCeParameter("@CSNFISKONTNOT", Trim(CSNFISKONTNOT)))
            .Parameters.Add(New SqlCeParameter("@CSNFISONAYKOD", Trim(CSNFISONAYKOD)))
            .Parameters.Add(New SqlCeParameter("@CSNFISONAYNOT", Trim(CSNFISONAYNOT)))
            .Parameters.Add(New SqlCeParameter("@CSNFISMASMER", Trim(CSNFISMASMER)))
            .Parameters.Add(New SqlCeParameter("@CSNFISVADENO", Trim(CSNFISVADENO)))
            .Parameters.Add(New SqlCeParameter("@CSNFISVIRMANKOD", Trim(CSNFISVIRMANKOD)))
            .Parameters.Add(New SqlCeParameter("@CSNFISVIRMANADI", Trim(CSNFISVIRMANADI)))
            .Parameters.Add(New SqlCeParameter("@CSNFISISYKOD", Trim(CSNFISISYKOD)))
            .Parameters.Add(New SqlCeParameter("@CSNFISPESDOVKOD", Trim(CSNFISPESDOVKOD)))
            .Parameters.Add(New SqlCeParameter("@CSNFISPESDOVTUR", Trim(CSNFISPESDOVTUR)))
            ' The command is disposed after its single execution, so each call builds a fresh
            ' command and parameter list.
            .ExecuteNonQuery()
            .Dispose()
        End With
    End Function
    ''' <summary>
    ''' Rewrites every column, including bTransfer, of all tbCSNFIS rows whose CSNFISTAR equals the
    ''' current field. When nothing matches, no row changes and nothing reports it, since the
    ''' affected-row count is discarded.
    ''' </summary>
    Public Function Update_Local()
        Dim MyCommand As New SqlCeCommand
        With MyCommand
            .Connection = dbConnCE
            ' CSNFISTAR is set to the same value the WHERE clause matches on, so the key itself
            ' never changes here. No method in this class changes a row's CSNFISTAR in place.
            .CommandText = "UPDATE tbCSNFIS SET CSNFISTAR = " & SQLDateTime(CSNFISTAR) & "," & "CSNFISREFNO = " & CSNFISREFNO & "," & "CSNFISTIPI = " & CSNFISTIPI & "," & "CSNFISKAYONC = " & CSNFISKAYONC & "," & "CSNFISKAYNAK = " & CSNFISKAYNAK & "," & "CSNFISCSFLAG = " & CSNFISCSFLAG & "," & "CSNFISMFTIP = " & CSNFISMFTIP & "," & "CSNFISGCFLAG = " & CSNFISGCFLAG & "," & "CSNFISKARTTIP = " & CSNFISKARTTIP & "," & "CSNFISKARTKOD = @CSNFISKARTKOD," & "CSNFISKARTUNVAN = @CSNFISKARTUNVAN," & "CSNFISPOZKOD = @CSNFISPOZKOD," & "CSNFISCARREFNO = " & CSNFISCARREFNO & "," & "CSNFISMUHREFNO = " & CSNFISMUHREFNO & "," & "CSNFISKASREFNO = " & CSNFISKASREFNO & "," & "CSNFISBANREFNO = " & CSNFISBANREFNO & "," & "CSNFISOZKOD1 = @CSNFISOZKOD1," & "CSNFISOZKOD2 = @CSNFISOZKOD2," & "CSNFISOZKOD3 = @CSNFISOZKOD3," & "CSNFISACIKLAMA1 = @CSNFISACIKLAMA1," & "CSNFISACIKLAMA2 = @CSNFISACIKLAMA2," & "CSNFISACIKLAMA3 = @CSNFISACIKLAMA3," & "CSNFISEVRAKNO1 = @CSNFISEVRAKNO1," & "CSNFISEVRAKNO2 = @CSNFISEVRAKNO2," & "CSNFISEVRAKNO3 = @CSNFISEVRAKNO3," & "CSNFISDOVTAR = " & SQLDateTime(CSNFISDOVTAR) & "," & "CSNFISTOP = " & CommaToPoint(CSNFISTOP) & "," & "CSNFISDOVTOP = " & CommaToPoint(CSNFISDOVTOP) & "," & "CSNFISHAZKOD = @CSNFISHAZKOD," & "CSNFISHAZTAR = " & SQLDateTime(CSNFISHAZTAR) & "," & "CSNFISHAZNOT = @CSNFISHAZNOT," & "CSNFISKONTKOD = @CSNFISKONTKOD," & "CSNFISKONTTAR = " & SQLDateTime(CSNFISKONTTAR) & "," & "CSNFISKONTNOT = @CSNFISKONTNOT," & "CSNFISONAYKOD = @CSNFISONAYKOD," & "CSNFISONAYTAR = " & SQLDateTime(CSNFISONAYTAR) & "," & "CSNFISONAYNOT = @CSNFISONAYNOT," & "CSNFISMASMER = @CSNFISMASMER," & "CSNFISVADENO = @CSNFISVADENO," & "CSNFISVADETIPI = " & CSNFISVADETIPI & "," & "CSNFISVADESURE = " & CSNFISVADESURE & "," & "CSNFISVADEGUNSAY = " & CSNFISVADEGUNSAY & "," & "CSNFISVADEERKENORAN = " & CommaToPoint(CSNFISVADEERKENORAN) & "," & "CSNFISVADEGECORAN = " & CommaToPoint(CSNFISVADEGECORAN) & "," & "CSNFISORTVADE = " & SQLDateTime(CSNFISORTVADE) & "," & "CSNFISGELIRTUT = " & CommaToPoint(CSNFISGELIRTUT) & "," & "CSNFISGIDERTUT = " & CommaToPoint(CSNFISGIDERTUT) & "," & "CSNFISVIRMANTIP = " & CSNFISVIRMANTIP & "," & "CSNFISVIRMANKOD = @CSNFISVIRMANKOD," & "CSNFISVIRMANADI = @CSNFISVIRMANADI," & "CSNFISVIRCARREFNO = " & CSNFISVIRCARREFNO & "," & "CSNFISVIRBANREFNO = " & CSNFISVIRBANREFNO & "," & "CSNFISBASFLAG = " & CSNFISBASFLAG & "," & "CSNFISSEVNO = " & CSNFISSEVNO & "," & "CSNFISISYKOD = @CSNFISISYKOD," & "CSNFISPESINATTUT = " & CommaToPoint(CSNFISPESINATTUT) & "," & "CSNFISPESDOVKOD = @CSNFISPESDOVKOD," & "CSNFISPESDOVTUR = @CSNFISPESDOVTUR," & "CSNFISPESDOVTUTAR = " & CommaToPoint(CSNFISPESDOVTUTAR) & "" & " ,bTransfer = " & bTransfer & " WHERE CSNFISTAR = " & SQLDateTime(CSNFISTAR)
            ' The parameter list mirrors Insert_Local's: the same 25 names with the same trimming.
            .Parameters.Add(New SqlCeParameter("@CSNFISKARTKOD", Trim(CSNFISKARTKOD)))
            .Parameters.Add(New SqlCeParameter("@CSNFISKARTUNVAN", Trim(CSNFISKARTUNVAN)))
            .Parameters.Add(New SqlCeParameter("@CSNFISPOZKOD", Trim(CSNFISPOZKOD)))
            .Parameters.Add(New SqlCeParameter("@CSNFISOZKOD1", Trim(CSNFISOZKOD1)))
            .Parameters.Add(New SqlCeParameter("@CSNFISOZKOD2", Trim(CSNFISOZKOD2)))
            .Parameters.Add(New SqlCeParameter("@CSNFISOZKOD3", Trim(CSNFISOZKOD3)))
            .Parameters.Add(New SqlCeParameter("@CSNFISACIKLAMA1", Trim(CSNFISACIKLAMA1)))
            .Parameters.Add(New SqlCeParameter("@CSNFISACIKLAMA2", Trim(CSNFISACIKLAMA2)))
            .Parameters.Add(New SqlCeParameter("@CSNFISACIKLAMA3", Trim(CSNFISACIKLAMA3)))
            .Parameters.Add(New SqlCeParameter("@CSNFISEVRAKNO1", Trim(CSNFISEVRAKNO1)))
            .Parameters.Add(New SqlCeParameter("@CSNFISEVRAKNO2", Trim(CSNFISEVRAKNO2)))
            .Parameters.Add(New SqlCeParameter("@CSNFISEVRAKNO3", Trim(CSNFISEVRAKNO3)))
            .Parameters.Add(New SqlCeParameter("@CSNFISHAZKOD", Trim(CSNFISHAZKOD)))
            .Parameters.Add(New SqlCeParameter("@CSNFISHAZNOT", Trim(CSNFISHAZNOT)))
            .Parameters.Add(New SqlCeParameter("@CSNFISKONTKOD", Trim(CSNFISKONTKOD)))
            .Parameters.Add(New SqlCeParameter("@CSNFISKONTNOT", Trim(CSNFISKONTNOT)))
            .Parameters.Add(New SqlCeParameter("@CSNFISONAYKOD", Trim(CSNFISONAYKOD)))
            .Parameters.Add(New SqlCeParameter("@CSNFISONAYNOT", Trim(CSNFISONAYNOT)))
            .Parameters.Add(New SqlCeParameter("@CSNFISMASMER", Trim(CSNFISMASMER)))
            .Parameters.Add(New SqlCeParameter("@CSNFISVADENO", Trim(CSNFISVADENO)))
            .Parameters.Add(New SqlCeParameter("@CSNFISVIRMANKOD", Trim(CSNFISVIRMANKOD)))
            .Parameters.Add(New SqlCeParameter("@CSNFISVIRMANADI", Trim(CSNFISVIRMANADI)))
            .Parameters.Add(New SqlCeParameter("@CSNFISISYKOD", Trim(CSNFISISYKOD)))
            .Parameters.Add(New SqlCeParameter("@CSNFISPESDOVKOD", Trim(CSNFISPESDOVKOD)))
            .Parameters.Add(New SqlCeParameter("@CSNFISPESDOVTUR", Trim(CSNFISPESDOVTUR)))
            .ExecuteNonQuery()
            .Dispose()
        End With
    End Function
    ''' <summary>
    ''' Removes every tbCSNFIS row whose CSNFISTAR equals the current field. The other fields play
    ''' no part and keep their values on the object afterward.
    ''' </summary>
    Public Sub Delete_Local()
        Dim MyCommand As New SqlCeCommand
        With MyCommand
            .Connection = dbConnCE
            .CommandText = "DELETE FROM tbCSNFIS WHERE CSNFISTAR = " & SQLDateTime(CSNFISTAR)
            .ExecuteNonQuery()
            .Dispose()
        End With
    End Sub
    ''' <summary>
    ''' Loads the first tbCSNFIS row matching CSNFISTAR into the fields. It returns False only when
    ''' dbConnCE is not open. Once the query has run it returns True whether or not a row was found,
    ''' and on no match every field keeps its previous value.
    ''' </summary>
    Public Function Select_Local() As Boolean
        Dim MyCommand As New SqlCeCommand
        Dim MyReader As SqlCeDataReader
        Select_Local = False
        ' This is the only local method that checks the connection state before touching dbConnCE.
        If dbConnCE.State <> ConnectionState.Open Then Exit Function
        With MyCommand
            .Connection = dbConnCE
            ' SELECT * also returns MID, but columns are read by name below, so their order in the
            ' table does not matter here.
            .CommandText = "SELECT * FROM tbCSNFIS WHERE CSNFISTAR = " & SQLDateTime(CSNFISTAR)
            MyReader = .ExecuteReader()
            ' Only the first matching row is read. The query has no ORDER BY, so when duplicates
            ' share CSNFISTAR it does not fix which of them that is.
            If MyReader.Read() = True Then
                ' CSNFISTAR is reassigned from the row as well, replacing the caller's value with
                ' the DateTime the reader returns.
                CSNFISTAR = MyReader.Item("CSNFISTAR")
                CSNFISREFNO = MyReader.Item("CSNFISREFNO")
                CSNFISTIPI = MyReader.Item("CSNFISTIPI")
                CSNFISKAYONC = MyReader.Item("CSNFISKAYONC")
                CSNFISKAYNAK = MyReader.Item("CSNFISKAYNAK")
                CSNFISCSFLAG = MyReader.Item("CSNFISCSFLAG")
                CSNFISMFTIP = MyReader.Item("CSNFISMFTIP")
                CSNFISGCFLAG = MyReader.Item("CSNFISGCFLAG")
                CSNFISKARTTIP = MyReader.Item("CSNFISKARTTIP")
                CSNFISKARTKOD = MyReader.Item("CSNFISKARTKOD")
                CSNFISKARTUNVAN = MyReader.Item("CSNFISKARTUNVAN")
                CSNFISPOZKOD = MyReader.Item("CSNFISPOZKOD")
                CSNFISCARREFNO = MyReader.Item("CSNFISCARREFNO")
                CSNFISMUHREFNO = MyReader.Item("CSNFISMUHREFNO")
                CSNFISKASREFNO = MyReader.Item("CSNFISKASREFNO")
                CSNFISBANREFNO = MyReader.Item("CSNFISBANREFNO")
                CSNFISOZKOD1 = MyReader.Item("CSNFISOZKOD1")
                CSNFISOZKOD2 = MyReader.Item("CSNFISOZKOD2")
                CSNFISOZKOD3 = MyReader.Item("CSNFISOZKOD3")
                CSNFISACIKLAMA1 = MyReader.Item("CSNFISACIKLAMA1")
                CSNFISACIKLAMA2 = MyReader.Item("CSNFISACIKLAMA2")
                CSNFISACIKLAMA3 = MyReader.Item("CSNFISACIKLAMA3")
                CSNFISEVRAKNO1 = MyReader.Item("CSNFISEVRAKNO1")
                CSNFISEVRAKNO2 = MyReader.Item("CSNFISEVRAKNO2")
                CSNFISEVRAKNO3 = MyReader.Item("CSNFISEVRAKNO3")
                CSNFISDOVTAR = MyReader.Item("CSNFISDOVTAR")
                CSNFISTOP = MyReader.Item("CSNFISTOP")
                CSNFISDOVTOP = MyReader.Item("CSNFISDOVTOP")
                CSNFISHAZKOD = MyReader.Item("CSNFISHAZKOD")
                CSNFISHAZTAR = MyReader.Item("CSNFISHAZTAR")
                CSNFISHAZNOT = MyReader.Item("CSNFISHAZNOT")
                CSNFISKONTKOD = MyReader.Item("CSNFISKONTKOD")
                CSNFISKONTTAR = MyReader.Item("CSNFISKONTTAR")
                CSNFISKONTNOT = MyReader.Item("CSNFISKONTNOT")
                CSNFISONAYKOD = MyReader.Item("CSNFISONAYKOD")
                CSNFISONAYTAR = MyReader.Item("CSNFISONAYTAR")
                CSNFISONAYNOT = MyReader.Item("CSNFISONAYNOT")
                CSNFISMASMER = MyReader.Item("CSNFISMASMER")
                CSNFISVADENO = MyReader.Item("CSNFISVADENO")
                CSNFISVADETIPI = MyReader.Item("CSNFISVADETIPI")
                CSNFISVADESURE = MyReader.Item("CSNFISVADESURE")
                CSNFISVADEGUNSAY = MyReader.Item("CSNFISVADEGUNSAY")
                CSNFISVADEERKENORAN = MyReader.Item("CSNFISVADEERKENORAN")
                CSNFISVADEGECORAN = MyReader.Item("CSNFISVADEGECORAN")
                CSNFISORTVADE = MyReader.Item("CSNFISORTVADE")
                CSNFISGELIRTUT = MyReader.Item("CSNFISGELIRTUT")
                CSNFISGIDERTUT = MyReader.Item("CSNFISGIDERTUT")
                CSNFISVIRMANTIP = MyReader.Item("CSNFISVIRMANTIP")
                CSNFISVIRMANKOD = MyReader.Item("CSNFISVIRMANKOD")
                CSNFISVIRMANADI = MyReader.Item("CSNFISVIRMANADI")
                CSNFISVIRCARREFNO = MyReader.Item("CSNFISVIRCARREFNO")
                CSNFISVIRBANREFNO = MyReader.Item("CSNFISVIRBANREFNO")
                CSNFISBASFLAG = MyReader.Item("CSNFISBASFLAG")
                CSNFISSEVNO = MyReader.Item("CSNFISSEVNO")
                CSNFISISYKOD = MyReader.Item("CSNFISISYKOD")
                CSNFISPESINATTUT = MyReader.Item("CSNFISPESINATTUT")
                CSNFISPESDOVKOD = MyReader.Item("CSNFISPESDOVKOD")
                CSNFISPESDOVTUR = MyReader.Item("CSNFISPESDOVTUR")
                CSNFISPESDOVTUTAR = MyReader.Item("CSNFISPESDOVTUTAR")
                ' bTransfer is read here but not in Select_Online, because only the local table
                ' has that column.
                bTransfer = MyReader.Item("bTransfer")
            End If
            ' The reader is closed and disposed before the command, so dbConnCE is free for the
            ' next statement.
            MyReader.Close()
            MyReader.Dispose()
            .Dispose()
            ' Set after the If block rather than inside it, so a miss still yields True.
            Select_Local = True
        End With
    End Function
    ''' <summary>
    ''' Loads the first remote CSNFIS row matching CSNFISTAR into the fields. It shares
    ''' Select_Local's rule: True once the query has run, even if no row matched, and fields
    ''' unchanged on a miss.
    ''' </summary>
    Public Function Select_Online() As Boolean
        Dim bConnected As Boolean
        Dim MyCommand As New SqlCommand
        Dim MyReader As SqlDataReader
        Select_Online = False
        ' bConnected records whether dbConn was open on entry. If it was closed, bConnected stays
        ' False, StartDBConn opens it and the last line closes it again. If it was already open,
        ' bConnected is True and the connection stays open for the caller.
        If dbConn.State <> ConnectionState.Open Then
            bConnected = False
            ' If StartDBConn reports failure, the user sees a message box and the function returns
            ' False without touching any field.
            If StartDBConn() = False Then
                MsgBox("Uzak sunucu bağlantısı yapılamadı!")
                Exit Function
            End If
        Else
            bConnected = True
        End If
        With MyCommand
            .Connection = dbConn
            ' The query names each column, leaving out MID and bTransfer. Download_All_FromServer
            ' uses the same list when it copies rows.
            .CommandText = "SELECT CSNFISTAR, CSNFISREFNO,CSNFISTIPI,CSNFISKAYONC,CSNFISKAYNAK,CSNFISCSFLAG,CSNFISMFTIP,CSNFISGCFLAG, CSNFISKARTTIP,CSNFISKARTKOD,CSNFISKARTUNVAN,CSNFISPOZKOD,CSNFISCARREFNO,CSNFISMUHREFNO,CSNFISKASREFNO, CSNFISBANREFNO,CSNFISOZKOD1,CSNFISOZKOD2,CSNFISOZKOD3,CSNFISACIKLAMA1,CSNFISACIKLAMA2,CSNFISACIKLAMA3, CSNFISEVRAKNO1,CSNFISEVRAKNO2,CSNFISEVRAKNO3,CSNFISDOVTAR,CSNFISTOP,CSNFISDOVTOP,CSNFISHAZKOD, CSNFISHAZTAR,CSNFISHAZNOT,CSNFISKONTKOD,CSNFISKONTTAR,CSNFISKONTNOT,CSNFISONAYKOD,CSNFISONAYTAR, CSNFISONAYNOT,CSNFISMASMER,CSNFISVADENO,CSNFISVADETIPI,CSNFISVADESURE,CSNFISVADEGUNSAY,CSNFISVADEERKENORAN, CSNFISVADEGECORAN,CSNFISORTVADE,CSNFISGELIRTUT,CSNFISGIDERTUT,CSNFISVIRMANTIP,CSNFISVIRMANKOD,CSNFISVIRMANADI, CSNFISVIRCARREFNO,CSNFISVIRBANREFNO,CSNFISBASFLAG,CSNFISSEVNO,CSNFISISYKOD,CSNFISPESINATTUT,CSNFISPESDOVKOD, CSNFISPESDOVTUR,CSNFISPESDOVTUTAR FROM CSNFIS WHERE CSNFISTAR = " & SQLDateTime(CSNFISTAR)
            MyReader = .ExecuteReader()
            ' The field assignments must stay aligned with the SELECT list, because reading a
            ' column name the query did not return fails at run time.
            If MyReader.Read() = True Then
                CSNFISTAR = MyReader.Item("CSNFISTAR")
                CSNFISREFNO = MyReader.Item("CSNFISREFNO")
                CSNFISTIPI = MyReader.Item("CSNFISTIPI")
                CSNFISKAYONC = MyReader.Item("CSNFISKAYONC")
                CSNFISKAYNAK = MyReader.Item("CSNFISKAYNAK")
                CSNFISCSFLAG = MyReader.Item("CSNFISCSFLAG")
                CSNFISMFTIP = MyReader.Item("CSNFISMFTIP")
                CSNFISGCFLAG = MyReader.Item("CSNFISGCFLAG")
                CSNFISKARTTIP = MyReader.Item("CSNFISKARTTIP")
                CSNFISKARTKOD = MyReader.Item("CSNFISKARTKOD")
                CSNFISKARTUNVAN = MyReader.Item("CSNFISKARTUNVAN")
                CSNFISPOZKOD = MyReader.Item("CSNFISPOZKOD")
                CSNFISCARREFNO = MyReader.Item("CSNFISCARREFNO")
                CSNFISMUHREFNO = MyReader.Item("CSNFISMUHREFNO")
                CSNFISKASREFNO = MyReader.Item("CSNFISKASREFNO")
                CSNFISBANREFNO = MyReader.Item("CSNFISBANREFNO")
                CSNFISOZKOD1 = MyReader.Item("CSNFISOZKOD1")
                CSNFISOZKOD2 = MyReader.Item("CSNFISOZKOD2")
                CSNFISOZKOD3 = MyReader.Item("CSNFISOZKOD3")
                CSNFISACIKLAMA1 = MyReader.Item("CSNFISACIKLAMA1")
                CSNFISACIKLAMA2 = MyReader.Item("CSNFISACIKLAMA2")
                CSNFISACIKLAMA3 = MyReader.Item("CSNFISACIKLAMA3")
                CSNFISEVRAKNO1 = MyReader.Item("CSNFISEVRAKNO1")
                CSNFISEVRAKNO2 = MyReader.Item("CSNFISEVRAKNO2")
                CSNFISEVRAKNO3 = MyReader.Item("CSNFISEVRAKNO3")
                CSNFISDOVTAR = MyReader.Item("CSNFISDOVTAR")
                CSNFISTOP = MyReader.Item("CSNFISTOP")
                CSNFISDOVTOP = MyReader.Item("CSNFISDOVTOP")
                CSNFISHAZKOD = MyReader.Item("CSNFISHAZKOD")
                CSNFISHAZTAR = MyReader.Item("CSNFISHAZTAR")
                CSNFISHAZNOT = MyReader.Item("CSNFISHAZNOT")
                CSNFISKONTKOD = MyReader.Item("CSNFISKONTKOD")
                CSNFISKONTTAR = MyReader.Item("CSNFISKONTTAR")
                CSNFISKONTNOT = MyReader.Item("CSNFISKONTNOT")
                CSNFISONAYKOD = MyReader.Item("CSNFISONAYKOD")
                CSNFISONAYTAR = MyReader.Item("CSNFISONAYTAR")
                CSNFISONAYNOT = MyReader.Item("CSNFISONAYNOT")
                CSNFISMASMER = MyReader.Item("CSNFISMASMER")
                CSNFISVADENO = MyReader.Item("CSNFISVADENO")
                CSNFISVADETIPI = MyReader.Item("CSNFISVADETIPI")
                CSNFISVADESURE = MyReader.Item("CSNFISVADESURE")
                CSNFISVADEGUNSAY = MyReader.Item("CSNFISVADEGUNSAY")
                CSNFISVADEERKENORAN = MyReader.Item("CSNFISVADEERKENORAN")
                CSNFISVADEGECORAN = MyReader.Item("CSNFISVADEGECORAN")
                CSNFISORTVADE = MyReader.Item("CSNFISORTVADE")
                CSNFISGELIRTUT = MyReader.Item("CSNFISGELIRTUT")
                CSNFISGIDERTUT = MyReader.Item("CSNFISGIDERTUT")
                CSNFISVIRMANTIP = MyReader.Item("CSNFISVIRMANTIP")
                CSNFISVIRMANKOD = MyReader.Item("CSNFISVIRMANKOD")
                CSNFISVIRMANADI = MyReader.Item("CSNFISVIRMANADI")
                CSNFISVIRCARREFNO = MyReader.Item("CSNFISVIRCARREFNO")
                CSNFISVIRBANREFNO = MyReader.Item("CSNFISVIRBANREFNO")
                CSNFISBASFLAG = MyReader.Item("CSNFISBASFLAG")
                CSNFISSEVNO = MyReader.Item("CSNFISSEVNO")
                CSNFISISYKOD = MyReader.Item("CSNFISISYKOD")
                CSNFISPESINATTUT = MyReader.Item("CSNFISPESINATTUT")
                CSNFISPESDOVKOD = MyReader.Item("CSNFISPESDOVKOD")
                CSNFISPESDOVTUR = MyReader.Item("CSNFISPESDOVTUR")
                CSNFISPESDOVTUTAR = MyReader.Item("CSNFISPESDOVTUTAR")
            End If
            ' The reader is closed before the connection may be stopped below.
            MyReader.Close()
            Select_Online = True
        End With
        ' dbConn is closed only if this call opened it.
        If bConnected = False Then StopDBConn()
    End Function
    ''' <summary>
    ''' Copies the current fields to the remote CSNFIS table. It looks up CSNFISTAR there, inserts a
    ''' new row when none exists and otherwise updates the matching rows. It returns True on
    ''' success; on any run-time error it returns False and shows the error number and description.
    ''' </summary>
    Public Function UploadToServer() As Boolean
        ' From here on, every run-time error, including ones raised inside StartDBConn or the SQL
        ' commands, jumps to L0, so the code there is the only failure path.
        On Error GoTo L0
        Dim bConnected As Boolean
        Dim bNoRecord As Boolean
        Dim MyCommand As New SqlCommand
        Dim MyReader As SqlDataReader
        UploadToServer = False
        ' The local connection must be open even though nothing below uses dbConnCE. Without it
        ' the upload stops with a message and returns False.
        If dbConnCE.State <> ConnectionState.Open Then
            MsgBox("Yerel veri tabanı bağlantısı yok!")
            Exit Function
        End If
        ' This follows the same open-if-needed pattern as Select_Online; bConnected tells both
        ' exit paths whether to close dbConn.
        If dbConn.State <> ConnectionState.Open Then
            bConnected = False
            If StartDBConn() = False Then
                MsgBox("Uzak sunucu bağlantısı yapılamadı!")
                Exit Function
            End If
        Else
            bConnected = True
        End If
        MyCommand.Connection = dbConn
        'Sql e baglı ise
        With MyCommand
            .Connection = dbConn
            ' Existence probe: TOP 1 is enough because only the presence of a row matters, not how
            ' many share the CSNFISTAR value.
            .CommandText = "SELECT TOP 1 CSNFISTAR FROM CSNFIS  WHERE CSNFISTAR = " & SQLDateTime(CSNFISTAR)
            MyReader = .ExecuteReader()
            bNoRecord = True
            If MyReader.Read() = True Then
                bNoRecord = False
            End If
            ' The reader must be closed before the same command runs the INSERT or UPDATE below on
            ' the same connection.
            MyReader.Close()
            ' If the remote table already holds a row for this CSNFISTAR, Read returned True,
            ' bNoRecord is False and the UPDATE branch runs. For a new record the probe finds
            ' nothing and the INSERT branch runs.
            If bNoRecord = True Then
                'ekle
                .CommandText = "INSERT INTO CSNFIS (CSNFISTAR, CSNFISREFNO,CSNFISTIPI,CSNFISKAYONC,CSNFISKAYNAK,CSNFISCSFLAG,CSNFISMFTIP,CSNFISGCFLAG, CSNFISKARTTIP,CSNFISKARTKOD,CSNFISKARTUNVAN,CSNFISPOZKOD,CSNFISCARREFNO,CSNFISMUHREFNO,CSNFISKASREFNO, CSNFISBANREFNO,CSNFISOZKOD1,CSNFISOZKOD2,CSNFISOZKOD3,CSNFISACIKLAMA1,CSNFISACIKLAMA2,CSNFISACIKLAMA3, CSNFISEVRAKNO1,CSNFISEVRAKNO2,CSNFISEVRAKNO3,CSNFISDOVTAR,CSNFISTOP,CSNFISDOVTOP,CSNFISHAZKOD, CSNFISHAZTAR,CSNFISHAZNOT,CSNFISKONTKOD,CSNFISKONTTAR,CSNFISKONTNOT,CSNFISONAYKOD,CSNFISONAYTAR, CSNFISONAYNOT,CSNFISMASMER,CSNFISVADENO,CSNFISVADETIPI,CSNFISVADESURE,CSNFISVADEGUNSAY,CSNFISVADEERKENORAN, CSNFISVADEGECORAN,CSNFISORTVADE,CSNFISGELIRTUT,CSNFISGIDERTUT,CSNFISVIRMANTIP,CSNFISVIRMANKOD,CSNFISVIRMANADI, CSNFISVIRCARREFNO,CSNFISVIRBANREFNO,CSNFISBASFLAG,CSNFISSEVNO,CSNFISISYKOD,CSNFISPESINATTUT,CSNFISPESDOVKOD, CSNFISPESDOVTUR,CSNFISPESDOVTUTAR) VALUES (" & SQLDateTime(CSNFISTAR) & ", " & "" & CSNFISREFNO & "," & CSNFISTIPI & "," & CSNFISKAYONC & "," & CSNFISKAYNAK & "," & CSNFISCSFLAG & "," & CSNFISMFTIP & "," & CSNFISGCFLAG & ", " & "" & CSNFISKARTTIP & ",@CSNFISKARTKOD,@CSNFISKARTUNVAN,@CSNFISPOZKOD," & CSNFISCARREFNO & "," & CSNFISMUHREFNO & "," & CSNFISKASREFNO & ", " & "" & CSNFISBANREFNO & ",@CSNFISOZKOD1,@CSNFISOZKOD2,@CSNFISOZKOD3,@CSNFISACIKLAMA1,@CSNFISACIKLAMA2,@CSNFISACIKLAMA3, " & "@CSNFISEVRAKNO1,@CSNFISEVRAKNO2,@CSNFISEVRAKNO3," & SQLDateTime(CSNFISDOVTAR) & "," & CommaToPoint(CSNFISTOP) & "," & CommaToPoint(CSNFISDOVTOP) & ",@CSNFISHAZKOD, " & "" & SQLDateTime(CSNFISHAZTAR) & ",@CSNFISHAZNOT,@CSNFISKONTKOD," & SQLDateTime(CSNFISKONTTAR) & ",@CSNFISKONTNOT,@CSNFISONAYKOD," & SQLDateTime(CSNFISONAYTAR) & ", " & "@CSNFISONAYNOT,@CSNFISMASMER,@CSNFISVADENO," & CSNFISVADETIPI & "," & CSNFISVADESURE & "," & CSNFISVADEGUNSAY & "," & CommaToPoint(CSNFISVADEERKENORAN) & ", " & "" & CommaToPoint(CSNFISVADEGECORAN) & "," & SQLDateTime(CSNFISORTVADE) & "," & CommaToPoint(CSNFISGELIRTUT) & "," & CommaToPoint(CSNFISGIDERTUT) & "," & CSNFISVIRMANTIP & ",@CSNFISVIRMANKOD,@CSNFISVIRMANADI, " & "" & CSNFISVIRCARREFNO & "," & CSNFISVIRBANREFNO & "," & CSNFISBASFLAG & "," & CSNFISSEVNO & ",@CSNFISISYKOD," & CommaToPoint(CSNFISPESINATTUT) & ",@CSNFISPESDOVKOD, " & "@CSNFISPESDOVTUR," & CommaToPoint(CSNFISPESDOVTUTAR) & " )"
                ' The INSERT text above mirrors Insert_Local's but leaves out bTransfer. The
                ' command's parameter list is still empty here because the probe used none, so
                ' these 25 SqlParameter objects are the only ones bound.
                .Parameters.Add(New SqlParameter("@CSNFISKARTKOD", Trim(CSNFISKARTKOD)))
                .Parameters.Add(New SqlParameter("@CSNFISKARTUNVAN", Trim(CSNFISKARTUNVAN)))
                .Parameters.Add(New SqlParameter("@CSNFISPOZKOD", Trim(CSNFISPOZKOD)))
                .Parameters.Add(New SqlParameter("@CSNFISOZKOD1", Trim(CSNFISOZKOD1)))
                .Parameters.Add(New SqlParameter("@CSNFISOZKOD2", Trim(CSNFISOZKOD2)))
                .Parameters.Add(New SqlParameter("@CSNFISOZKOD3", Trim(CSNFISOZKOD3)))
                .Parameters.Add(New SqlParameter("@CSNFISACIKLAMA1", Trim(CSNFISACIKLAMA1)))
                .Parameters.Add(New SqlParameter("@CSNFISACIKLAMA2", Trim(CSNFISACIKLAMA2)))
                .Parameters.Add(New SqlParameter("@CSNFISACIKLAMA3", Trim(CSNFISACIKLAMA3)))
                .Parameters.Add(New SqlParameter("@CSNFISEVRAKNO1", Trim(CSNFISEVRAKNO1)))
                .Parameters.Add(New SqlParameter("@CSNFISEVRAKNO2", Trim(CSNFISEVRAKNO2)))
                .Parameters.Add(New SqlParameter("@CSNFISEVRAKNO3", Trim(CSNFISEVRAKNO3)))
                .Parameters.Add(New SqlParameter("@CSNFISHAZKOD", Trim(CSNFISHAZKOD)))
                .Parameters.Add(New SqlParameter("@CSNFISHAZNOT", Trim(CSNFISHAZNOT)))
                .Parameters.Add(New SqlParameter("@CSNFISKONTKOD", Trim(CSNFISKONTKOD)))
                .Parameters.Add(New SqlParameter("@CSNFISKONTNOT", Trim(CSNFISKONTNOT)))
                .Parameters.Add(New SqlParameter("@CSNFISONAYKOD", Trim(CSNFISONAYKOD)))
                .Parameters.Add(New SqlParameter("@CSNFISONAYNOT", Trim(CSNFISONAYNOT)))
                .Parameters.Add(New SqlParameter("@CSNFISMASMER", Trim(CSNFISMASMER)))
                .Parameters.Add(New SqlParameter("@CSNFISVADENO", Trim(CSNFISVADENO)))
                .Parameters.Add(New SqlParameter("@CSNFISVIRMANKOD", Trim(CSNFISVIRMANKOD)))
                .Parameters.Add(New SqlParameter("@CSNFISVIRMANADI", Trim(CSNFISVIRMANADI)))
                .Parameters.Add(New SqlParameter("@CSNFISISYKOD", Trim(CSNFISISYKOD)))
                .Parameters.Add(New SqlParameter("@CSNFISPESDOVKOD", Trim(CSNFISPESDOVKOD)))
                .Parameters.Add(New SqlParameter("@CSNFISPESDOVTUR", Trim(CSNFISPESDOVTUR)))
                .ExecuteNonQuery()
            Else
                'güncelle
                .CommandText = "UPDATE CSNFIS SET CSNFISTAR = " & SQLDateTime(CSNFISTAR) & "," & "CSNFISREFNO = " & CSNFISREFNO & "," & "CSNFISTIPI = " & CSNFISTIPI & "," & "CSNFISKAYONC = " & CSNFISKAYONC & "," & "CSNFISKAYNAK = " & CSNFISKAYNAK & "," & "CSNFISCSFLAG = " & CSNFISCSFLAG & "," & "CSNFISMFTIP = " & CSNFISMFTIP & "," & "CSNFISGCFLAG = " & CSNFISGCFLAG & "," & "CSNFISKARTTIP = " & CSNFISKARTTIP & "," & "CSNFISKARTKOD = @CSNFISKARTKOD," & "CSNFISKARTUNVAN = @CSNFISKARTUNVAN," & "CSNFISPOZKOD = @CSNFISPOZKOD," & "CSNFISCARREFNO = " & CSNFISCARREFNO & "," & "CSNFISMUHREFNO = " & CSNFISMUHREFNO & "," & "CSNFISKASREFNO = " & CSNFISKASREFNO & "," & "CSNFISBANREFNO = " & CSNFISBANREFNO & "," & "CSNFISOZKOD1 = @CSNFISOZKOD1," & "CSNFISOZKOD2 = @CSNFISOZKOD2," & "CSNFISOZKOD3 = @CSNFISOZKOD3," & "CSNFISACIKLAMA1 = @CSNFISACIKLAMA1," & "CSNFISACIKLAMA2 = @CSNFISACIKLAMA2," & "CSNFISACIKLAMA3 = @CSNFISACIKLAMA3," & "CSNFISEVRAKNO1 = @CSNFISEVRAKNO1," & "CSNFISEVRAKNO2 = @CSNFISEVRAKNO2," & "CSNFISEVRAKNO3 = @CSNFISEVRAKNO3," & "CSNFISDOVTAR = " & SQLDateTime(CSNFISDOVTAR) & "," & "CSNFISTOP = " & CommaToPoint(CSNFISTOP) & "," & "CSNFISDOVTOP = " & CommaToPoint(CSNFISDOVTOP) & "," & "CSNFISHAZKOD = @CSNFISHAZKOD," & "CSNFISHAZTAR = " & SQLDateTime(CSNFISHAZTAR) & "," & "CSNFISHAZNOT = @CSNFISHAZNOT," & "CSNFISKONTKOD = @CSNFISKONTKOD," & "CSNFISKONTTAR = " & SQLDateTime(CSNFISKONTTAR) & "," & "CSNFISKONTNOT = @CSNFISKONTNOT," & "CSNFISONAYKOD = @CSNFISONAYKOD," & "CSNFISONAYTAR = " & SQLDateTime(CSNFISONAYTAR) & "," & "CSNFISONAYNOT = @CSNFISONAYNOT," & "CSNFISMASMER = @CSNFISMASMER," & "CSNFISVADENO = @CSNFISVADENO," & "CSNFISVADETIPI = " & CSNFISVADETIPI & "," & "CSNFISVADESURE = " & CSNFISVADESURE & "," & "CSNFISVADEGUNSAY = " & CSNFISVADEGUNSAY & "," & "CSNFISVADEERKENORAN = " & CommaToPoint(CSNFISVADEERKENORAN) & "," & "CSNFISVADEGECORAN = " & CommaToPoint(CSNFISVADEGECORAN) & "," & "CSNFISORTVADE = " & SQLDateTime(CSNFISORTVADE) & "," & "CSNFISGELIRTUT = " & CommaToPoint(CSNFISGELIRTUT) & "," & "CSNFISGIDERTUT = " & CommaToPoint(CSNFISGIDERTUT) & "," & "CSNFISVIRMANTIP = " & CSNFISVIRMANTIP & "," & "CSNFISVIRMANKOD = @CSNFISVIRMANKOD," & "CSNFISVIRMANADI = @CSNFISVIRMANADI," & "CSNFISVIRCARREFNO = " & CSNFISVIRCARREFNO & "," & "CSNFISVIRBANREFNO = " & CSNFISVIRBANREFNO & "," & "CSNFISBASFLAG = " & CSNFISBASFLAG & "," & "CSNFISSEVNO = " & CSNFISSEVNO & "," & "CSNFISISYKOD = @CSNFISISYKOD," & "CSNFISPESINATTUT = " & CommaToPoint(CSNFISPESINATTUT) & "," & "CSNFISPESDOVKOD = @CSNFISPESDOVKOD," & "CSNFISPESDOVTUR = @CSNFISPESDOVTUR," & "CSNFISPESDOVTUTAR = " & CommaToPoint(CSNFISPESDOVTUTAR) & "" & " WHERE CSNFISTAR = " & SQLDateTime(CSNFISTAR)
                ' The UPDATE above rewrites every remote column except bTransfer on all CSNFIS
                ' rows matching CSNFISTAR. Its parameters use the same names and trimming as the
                ' INSERT branch, and only one of the two blocks runs per call.
                .Parameters.Add(New SqlParameter("@CSNFISKARTKOD", Trim(CSNFISKARTKOD)))
                .Parameters.Add(New SqlParameter("@CSNFISKARTUNVAN", Trim(CSNFISKARTUNVAN)))
                .Parameters.Add(New SqlParameter("@CSNFISPOZKOD", Trim(CSNFISPOZKOD)))
                .Parameters.Add(New SqlParameter("@CSNFISOZKOD1", Trim(CSNFISOZKOD1)))
                .Parameters.Add(New SqlParameter("@CSNFISOZKOD2", Trim(CSNFISOZKOD2)))
                .Parameters.Add(New SqlParameter("@CSNFISOZKOD3", Trim(CSNFISOZKOD3)))
                .Parameters.Add(New SqlParameter("@CSNFISACIKLAMA1", Trim(CSNFISACIKLAMA1)))
                .Parameters.Add(New SqlParameter("@CSNFISACIKLAMA2", Trim(CSNFISACIKLAMA2)))
                .Parameters.Add(New SqlParameter("@CSNFISACIKLAMA3", Trim(CSNFISACIKLAMA3)))
                .Parameters.Add(New SqlParameter("@CSNFISEVRAKNO1", Trim(CSNFISEVRAKNO1)))
                .Parameters.Add(New SqlParameter("@CSNFISEVRAKNO2", Trim(CSNFISEVRAKNO2)))
                .Parameters.Add(New SqlParameter("@CSNFISEVRAKNO3", Trim(CSNFISEVRAKNO3)))
                .Parameters.Add(New SqlParameter("@CSNFISHAZKOD", Trim(CSNFISHAZKOD)))
                .Parameters.Add(New SqlParameter("@CSNFISHAZNOT", Trim(CSNFISHAZNOT)))
                .Parameters.Add(New SqlParameter("@CSNFISKONTKOD", Trim(CSNFISKONTKOD)))
                .Parameters.Add(New SqlParameter("@CSNFISKONTNOT", Trim(CSNFISKONTNOT)))
                .Parameters.Add(New SqlParameter("@CSNFISONAYKOD", Trim(CSNFISONAYKOD)))
                .Parameters.Add(New SqlParameter("@CSNFISONAYNOT", Trim(CSNFISONAYNOT)))
                .Parameters.Add(New SqlParameter("@CSNFISMASMER", Trim(CSNFISMASMER)))
                .Parameters.Add(New SqlParameter("@CSNFISVADENO", Trim(CSNFISVADENO)))
                .Parameters.Add(New SqlParameter("@CSNFISVIRMANKOD", Trim(CSNFISVIRMANKOD)))
                .Parameters.Add(New SqlParameter("@CSNFISVIRMANADI", Trim(CSNFISVIRMANADI)))
                .Parameters.Add(New SqlParameter("@CSNFISISYKOD", Trim(CSNFISISYKOD)))
                .Parameters.Add(New SqlParameter("@CSNFISPESDOVKOD", Trim(CSNFISPESDOVKOD)))
                .Parameters.Add(New SqlParameter("@CSNFISPESDOVTUR", Trim(CSNFISPESDOVTUR)))
                .ExecuteNonQuery()
            End If
        End With
        ' On success, dbConn is closed only if this call opened it, before the function reports
        ' True.
        If bConnected = False Then StopDBConn()
        UploadToServer = True
        ' Exit Function keeps the success path from falling through into the L0 handler.
        Exit Function
' Reached only through On Error. The result is set to False, and dbConn is closed under the same
' bConnected rule as the success path before the error is shown.
L0:
        UploadToServer = False
        If bConnected = False Then StopDBConn()
        ' The message joins Err.Number and Err.Description with a dash after the "Hata:" prefix.
        MsgBox("Hata:" & Err.Number & "-" & Err.Description)
    End Function
    ''' <summary>
    ''' Replaces the whole local tbCSNFIS table with the remote CSNFIS rows, one at a time through
    ''' Insert_Local. When the remote connection cannot be opened, it returns False with a message
    ''' and leaves the local table as it was.
    ''' </summary>
    Public Function Download_All_FromServer() As Boolean
        Dim bConnected As Boolean
        Dim MyCommand As New SqlCommand
        Dim MyCommandCE As New SqlCeCommand
        Dim MyReader As SqlDataReader
        Download_All_FromServer = False
        bConnected = False
        ' Unlike Select_Online and UploadToServer, this calls StartDBConn without first checking
        ' dbConn.State.
        If StartDBConn() = False Then
            MsgBox("Uzak sunucu bağlantısı yapılamadı!")
            Exit Function
        Else
            ' bConnected is False on both branches, so the closing line always calls StopDBConn,
            ' even when dbConn was open before this call.
            bConnected = False
        End If
        'tüm tabloyu sil
        With MyCommandCE
            .Connection = dbConnCE
            ' All local rows are deleted before the remote query runs. If the query or a later
            ' insert raises an error, the local table keeps only the rows copied so far.
            .CommandText = "DELETE FROM tbCSNFIS"
            .ExecuteNonQuery()
            .Dispose()
        End With
        With MyCommand
            .Connection = dbConn
            ' This is the same column list as Select_Online but without a WHERE clause, so every
            ' remote row is copied.
            .CommandText = "SELECT CSNFISTAR, CSNFISREFNO,CSNFISTIPI,CSNFISKAYONC,CSNFISKAYNAK,CSNFISCSFLAG,CSNFISMFTIP,CSNFISGCFLAG, CSNFISKARTTIP,CSNFISKARTKOD,CSNFISKARTUNVAN,CSNFISPOZKOD,CSNFISCARREFNO,CSNFISMUHREFNO,CSNFISKASREFNO, CSNFISBANREFNO,CSNFISOZKOD1,CSNFISOZKOD2,CSNFISOZKOD3,CSNFISACIKLAMA1,CSNFISACIKLAMA2,CSNFISACIKLAMA3, CSNFISEVRAKNO1,CSNFISEVRAKNO2,CSNFISEVRAKNO3,CSNFISDOVTAR,CSNFISTOP,CSNFISDOVTOP,CSNFISHAZKOD, CSNFISHAZTAR,CSNFISHAZNOT,CSNFISKONTKOD,CSNFISKONTTAR,CSNFISKONTNOT,CSNFISONAYKOD,CSNFISONAYTAR, CSNFISONAYNOT,CSNFISMASMER,CSNFISVADENO,CSNFISVADETIPI,CSNFISVADESURE,CSNFISVADEGUNSAY,CSNFISVADEERKENORAN, CSNFISVADEGECORAN,CSNFISORTVADE,CSNFISGELIRTUT,CSNFISGIDERTUT,CSNFISVIRMANTIP,CSNFISVIRMANKOD,CSNFISVIRMANADI, CSNFISVIRCARREFNO,CSNFISVIRBANREFNO,CSNFISBASFLAG,CSNFISSEVNO,CSNFISISYKOD,CSNFISPESINATTUT,CSNFISPESDOVKOD, CSNFISPESDOVTUR,CSNFISPESDOVTUTAR FROM CSNFIS"
            MyReader = .ExecuteReader()
            ' Each pass overwrites the fields with one remote row. After the loop they hold the
            ' last row read, or their earlier values if the remote table returned nothing.
            While MyReader.Read()
                CSNFISTAR = MyReader.Item("CSNFISTAR")
                CSNFISREFNO = MyReader.Item("CSNFISREFNO")
                CSNFISTIPI = MyReader.Item("CSNFISTIPI")
                CSNFISKAYONC = MyReader.Item("CSNFISKAYONC")
                CSNFISKAYNAK = MyReader.Item("CSNFISKAYNAK")
                CSNFISCSFLAG = MyReader.Item("CSNFISCSFLAG")
                CSNFISMFTIP = MyReader.Item("CSNFISMFTIP")
                CSNFISGCFLAG = MyReader.Item("CSNFISGCFLAG")
                CSNFISKARTTIP = MyReader.Item("CSNFISKARTTIP")
                CSNFISKARTKOD = MyReader.Item("CSNFISKARTKOD")
                CSNFISKARTUNVAN = MyReader.Item("CSNFISKARTUNVAN")
                CSNFISPOZKOD = MyReader.Item("CSNFISPOZKOD")
                CSNFISCARREFNO = MyReader.Item("CSNFISCARREFNO")
                CSNFISMUHREFNO = MyReader.Item("CSNFISMUHREFNO")
                CSNFISKASREFNO = MyReader.Item("CSNFISKASREFNO")
                CSNFISBANREFNO = MyReader.Item("CSNFISBANREFNO")
                CSNFISOZKOD1 = MyReader.Item("CSNFISOZKOD1")
                CSNFISOZKOD2 = MyReader.Item("CSNFISOZKOD2")
                CSNFISOZKOD3 = MyReader.Item("CSNFISOZKOD3")
                CSNFISACIKLAMA1 = MyReader.Item("CSNFISACIKLAMA1")
                CSNFISACIKLAMA2 = MyReader.Item("CSNFISACIKLAMA2")
                CSNFISACIKLAMA3 = MyReader.Item("CSNFISACIKLAMA3")
                CSNFISEVRAKNO1 = MyReader.Item("CSNFISEVRAKNO1")
                CSNFISEVRAKNO2 = MyReader.Item("CSNFISEVRAKNO2")
                CSNFISEVRAKNO3 = MyReader.Item("CSNFISEVRAKNO3")
                CSNFISDOVTAR = MyReader.Item("CSNFISDOVTAR")
                CSNFISTOP = MyReader.Item("CSNFISTOP")
                CSNFISDOVTOP = MyReader.Item("CSNFISDOVTOP")
                CSNFISHAZKOD = MyReader.Item("CSNFISHAZKOD")
                CSNFISHAZTAR = MyReader.Item("CSNFISHAZTAR")
                CSNFISHAZNOT = MyReader.Item("CSNFISHAZNOT")
                CSNFISKONTKOD = MyReader.Item("CSNFISKONTKOD")
                CSNFISKONTTAR = MyReader.Item("CSNFISKONTTAR")
                CSNFISKONTNOT = MyReader.Item("CSNFISKONTNOT")
                CSNFISONAYKOD = MyReader.Item("CSNFISONAYKOD")
                CSNFISONAYTAR = MyReader.Item("CSNFISONAYTAR")
                CSNFISONAYNOT = MyReader.Item("CSNFISONAYNOT")
                CSNFISMASMER = MyReader.Item("CSNFISMASMER")
                CSNFISVADENO = MyReader.Item("CSNFISVADENO")
                CSNFISVADETIPI = MyReader.Item("CSNFISVADETIPI")
                CSNFISVADESURE = MyReader.Item("CSNFISVADESURE")
                CSNFISVADEGUNSAY = MyReader.Item("CSNFISVADEGUNSAY")
                CSNFISVADEERKENORAN = MyReader.Item("CSNFISVADEERKENORAN")
                CSNFISVADEGECORAN = MyReader.Item("CSNFISVADEGECORAN")
                CSNFISORTVADE = MyReader.Item("CSNFISORTVADE")
                CSNFISGELIRTUT = MyReader.Item("CSNFISGELIRTUT")
                CSNFISGIDERTUT = MyReader.Item("CSNFISGIDERTUT")
                CSNFISVIRMANTIP = MyReader.Item("CSNFISVIRMANTIP")
                CSNFISVIRMANKOD = MyReader.Item("CSNFISVIRMANKOD")
                CSNFISVIRMANADI = MyReader.Item("CSNFISVIRMANADI")
                CSNFISVIRCARREFNO = MyReader.Item("CSNFISVIRCARREFNO")
                CSNFISVIRBANREFNO = MyReader.Item("CSNFISVIRBANREFNO")
                CSNFISBASFLAG = MyReader.Item("CSNFISBASFLAG")
                CSNFISSEVNO = MyReader.Item("CSNFISSEVNO")
                CSNFISISYKOD = MyReader.Item("CSNFISISYKOD")
                CSNFISPESINATTUT = MyReader.Item("CSNFISPESINATTUT")
                CSNFISPESDOVKOD = MyReader.Item("CSNFISPESDOVKOD")
                CSNFISPESDOVTUR = MyReader.Item("CSNFISPESDOVTUR")
                CSNFISPESDOVTUTAR = MyReader.Item("CSNFISPESDOVTUTAR")
                ' Insert_Local writes through dbConnCE while this reader is still open on dbConn,
                ' a separate connection. bTransfer is never reassigned in the loop, so every
                ' copied row gets the bTransfer value the object held when the download started.
                Insert_Local()
            End While
            MyReader.Close()
            ' True is set once the reader is exhausted. An empty remote table still gives True and
            ' leaves the local table empty.
            Download_All_FromServer = True
        End With
        If bConnected = False Then StopDBConn()
    End Function
    ''' <summary>
    ''' With the default argument, makes sure tbCSNFIS exists on dbConnCE, creating it when missing.
    ''' Passing True skips that check and builds the object as a bare field holder.
    ''' </summary>
    Public Sub New(Optional ByVal bNoControl As Boolean = False)
        Dim bFound As Boolean
        If bNoControl = True Then
            Exit Sub
        Else
            ' If dbConnCE is not open, the instance is still built but the table check is skipped.
            ' The connection must therefore be open at the first argument-less New for the table
            ' to be created.
            If dbConnCE.State <> ConnectionState.Open Then Exit Sub
            Dim MyCommand As New SqlCeCommand
            'tablonun olup olmadığını bul
            bFound = False
            With MyCommand
                .Connection = dbConnCE
                ' The table is looked up by name in INFORMATION_SCHEMA.TABLES, and any returned
                ' row counts as found.
                .CommandText = "SELECT * FROM INFORMATION_SCHEMA.TABLES WHERE TABLE_NAME ='tbCSNFIS'"
                Dim MyReader As SqlCeDataReader
                MyReader = .ExecuteReader()
                If MyReader.Read() Then
                    bFound = True
                End If
                MyReader.Close()
                MyReader.Dispose()
                .Dispose()
            End With
            ' When the table already exists the constructor stops here, so CreateTable_Local runs
            ' only for a missing table and never meets a duplicate-name error.
            If bFound Then Exit Sub
            'tablo yoksa oluştur
            CreateTable_Local()
        End If
    End Sub
End Class
