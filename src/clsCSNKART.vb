' Holds one record of the CSNKART data in public fields and moves it between a local SQL Server
' Compact table, tbCSNKART, and a remote SQL Server table, CSNKART. Local methods run on dbConnCE,
' and remote ones run on dbConn after StartDBConn, all three coming from modMain. Every statement
' is built as text with the field values embedded: strings are trimmed and have their quotes
' doubled, Doubles go through CommaToPoint and Dates through SQLDateTime. The constructor creates
' the local table when it is missing. The Select methods fill the fields from a row chosen by
' CSKCSTIP, and the Insert, Update, Delete and Upload methods write the fields back.
' Download_All_FromServer uses the same fields as a row buffer, copying each server row into them
' and then calling Insert_Local.
Imports System.Data.SqlServerCe
Imports System.Data
Imports PrilaLio.modMain


''' <summary>
''' Each public field matches one column by name, in both the local and the server table. The record
''' is identified by CSKCSTIP in every WHERE clause the class builds. Long fields map to INT
''' columns, Double to FLOAT, Date to DATETIME and String to nVARCHAR, with the lengths given in
''' CreateTable_Local.
''' </summary>
Public Class clsCSNKART
    ''' <summary>
    ''' This is the record key. Update_Local, Delete_Local, Select_Local, Select_Online and
    ''' UploadToServer all filter on it, so it must be set before any of them is called. The Select
    ''' methods then overwrite it with the same value read from the row.
    ''' </summary>
    Public CSKCSTIP As Long
    ''' <summary>
    ''' From here through CSKDEVIRTAR, the fields are plain column mirrors. They are copied
    ''' unchanged between the reader rows and the statement text, in the same order in every method
    ''' below.
    ''' </summary>
    Public CSKMFTIP As Long
    Public CSKPORTFOYNO As String
    Public CSKTANZIMTAR As Date
    Public CSKVADETAR As Date
    Public CSKTUTAR As Double
    Public CSKDOVKOD As String
    Public CSKDOVTUR As String
    Public CSKDOVTUTAR As Double
    Public CSKDOVTIP As Long
    Public CSKSEHIR As String
    Public CSKILKVERKODU As String
    Public CSKILKVERADI As String
    Public CSKKENDI As Long
    Public CSKASILKODU As String
    Public CSKASILBORCLU As String
    Public CSKASILVERDAIRE As String
    Public CSKASILVERHESNO As String
    Public CSKSONVERTIP As Long
    Public CSKSONVERKODU As String
    Public CSKSONVERADI As String
    Public CSKBANHESKOD As String
    Public CSKBANHESBANKOD As String
    Public CSKBANHESSUBKOD As String
    Public CSKBANCEKHESNO As String
    Public CSKBANCEKSERINO As String
    Public CSKBANCEKNO As String
    Public CSKARACIBANK As String
    Public CSKACIK1 As String
    Public CSKVADETIPI As Long
    Public CSKVADEORAN As Double
    Public CSKVADESURE As Long
    Public CSKVADEGUNSAY As Long
    Public CSKVADEERKENORAN As Double
    Public CSKEKSIKTUTAR As Double
    Public CSKBASVALOR As Date
    Public CSKSONVALOR As Date
    Public CSKITIBARTUTAR As Double
    Public CSKVADEFARKTUTAR As Double
    Public CSKPULTUTAR As Double
    Public CSKEKSIKPULTUTAR As Double
    Public CSKBANTAKIPNO As String
    Public CSKMAHKEME As String
    Public CSKDUZADRES1 As String
    Public CSKDUZADRES2 As String
    Public CSKDUZADRES3 As String
    Public CSKDUZULKE As String
    Public CSKDUZIL As String
    Public CSKDUZILCE As String
    Public CSKKEFILKODU1 As String
    Public CSKILKHARTAR As Date
    Public CSKILKHARREFNO As Long
    Public CSKILKHARFISTIPNO As Long
    Public CSKILKHARGCFLAG As Long
    Public CSKILKHARPOZKOD As String
    Public CSKILKHARKARTTIP As Long
    Public CSKILKHARKARTKOD As String
    Public CSKILKHAREVRAKNO As String
    Public CSKSONHARTAR As Date
    Public CSKSONHARREFNO As Long
    Public CSKSONHARFISTIPNO As Long
    Public CSKSONHARGCFLAG As Long
    Public CSKSONHARPOZKOD As String
    Public CSKSONHARKARTTIP As Long
    Public CSKSONHARKARTKOD As String
    Public CSKSONHAREVRAKNO As String
    Public CSKSEVNO As Long
    Public CSKBARKOD As String
    Public CSKDEVIRFLAG As Long
    Public CSKDEVIRTAR As Date
    ''' <summary>
    ''' Local-only column. Insert_Local and Update_Local write it and Select_Local reads it back,
    ''' but the server statements never send or select it. After a download it keeps whatever value
    ''' this instance held before.
    ''' </summary>
    Public bTransfer As Long
    ''' <summary>
    ''' Local-only column that no statement in this class writes. The constructor sets the field to
    ''' 1 January 1900, and the download's modified-only path runs a MAX over the column of the same
    ''' name.
    ''' </summary>
    Public dteEditDate As Date

    ''' <summary>
    ''' Builds tbCSNKART on the local connection. The constructor calls it only after
    ''' INFORMATION_SCHEMA shows the table is missing. Being a Function with no assigned result, it
    ''' hands Nothing back to the caller.
    ''' </summary>
    Public Function CreateTable_Local()
        Dim cmdDefault As New SqlCeCommand
        With cmdDefault
            .Connection = dbConnCE
            ' MID is a local identity key used only for the primary key. CSKCSTIP carries no
            ' unique constraint here, so keeping one local row per key depends on callers deleting
            ' before inserting, as Download_All_FromServer does. The column list must stay in step
            ' with the fields and with the Insert, Update and Select text below, or the reads by
            ' name will fail.
            .CommandText = "CREATE TABLE tbCSNKART(MID INT IDENTITY(1,1) PRIMARY KEY " & _
            ",CSKCSTIP INT DEFAULT 0  " & _
            ",CSKMFTIP INT DEFAULT 0 " & _
            ",CSKPORTFOYNO nVARCHAR(40) " & _
            " DEFAULT ''" & _
            ",CSKTANZIMTAR DATETIME DEFAULT 0 " & _
            ",CSKVADETAR DATETIME DEFAULT 0 " & _
            ",CSKTUTAR FLOAT DEFAULT 0 " & _
            ",CSKDOVKOD nVARCHAR(10) " & _
            " DEFAULT ''" & _
            ",CSKDOVTUR nVARCHAR(10) " & _
            " DEFAULT '' " & _
            ",CSKDOVTUTAR FLOAT DEFAULT 0 " & _
            ",CSKDOVTIP INT DEFAULT 0 " & _
            ",CSKSEHIR nVARCHAR(80) " & _
            " DEFAULT ''" & _
            ",CSKILKVERKODU nVARCHAR(40) " & _
            " DEFAULT ''" & _
            ",CSKILKVERADI nVARCHAR(80) " & _
            " DEFAULT ''" & _
            ",CSKKENDI INT DEFAULT 0 " & _
            ",CSKASILKODU nVARCHAR(40) " & _
            " DEFAULT '' " & _
            ",CSKASILBORCLU nVARCHAR(80) " & _
            " DEFAULT ''" & _
            ",CSKASILVERDAIRE nVARCHAR(40) " & _
            " DEFAULT ''" & _
            ",CSKASILVERHESNO nVARCHAR(40) " & _
            " DEFAULT ''" & _
            ",CSKSONVERTIP INT DEFAULT 0 " & _
            ",CSKSONVERKODU nVARCHAR(40) " & _
            " DEFAULT ''" & _
            ",CSKSONVERADI nVARCHAR(80) " & _
            " DEFAULT ''" & _
            ",CSKBANHESKOD nVARCHAR(40) " & _
            " DEFAULT '' " & _
            ",CSKBANHESBANKOD nVARCHAR(40) " & _
            " DEFAULT ''" & _
            ",CSKBANHESSUBKOD nVARCHAR(40) " & _
            " DEFAULT ''" & _
            ",CSKBANCEKHESNO nVARCHAR(40) " & _
            " DEFAULT ''" & _
            ",CSKBANCEKSERINO nVARCHAR(40) " & _
            " DEFAULT ''" & _
            ",CSKBANCEKNO nVARCHAR(40) " & _
            " DEFAULT ''" & _
            ",CSKARACIBANK nVARCHAR(80) " & _
            " DEFAULT ''" & _
            ",CSKACIK1 nVARCHAR(80) " & _
            " DEFAULT '' " & _
            ",CSKVADETIPI INT DEFAULT 0 " & _
            ",CSKVADEORAN FLOAT DEFAULT 0 " & _
            ",CSKVADESURE INT DEFAULT 0 " & _
            ",CSKVADEGUNSAY INT DEFAULT 0 " & _
            ",CSKVADEERKENORAN FLOAT DEFAULT 0 " & _
            ",CSKEKSIKTUTAR FLOAT DEFAULT 0 " & _
            ",CSKBASVALOR DATETIME DEFAULT 0 " & _
            " ,CSKSONVALOR DATETIME DEFAULT 0 " & _
            ",CSKITIBARTUTAR FLOAT DEFAULT 0 " & _
            ",CSKVADEFARKTUTAR FLOAT DEFAULT 0 " & _
            ",CSKPULTUTAR FLOAT DEFAULT 0 " & _
            ",CSKEKSIKPULTUTAR FLOAT DEFAULT 0 " & _
            ",CSKBANTAKIPNO nVARCHAR(40) " & _
            " DEFAULT ''" & _
            ",CSKMAHKEME nVARCHAR(80) " & _
            " DEFAULT '' " & _
            ",CSKDUZADRES1 nVARCHAR(80) " & _
            " DEFAULT ''" & _
            ",CSKDUZADRES2 nVARCHAR(80) " & _
            " DEFAULT ''" & _
            ",CSKDUZADRES3 nVARCHAR(80) " & _
            " DEFAULT ''" & _
            ",CSKDUZULKE nVARCHAR(40) " & _
            " DEFAULT ''" & _
            ",CSKDUZIL nVARCHAR(40) " & _
            " DEFAULT ''" & _
            ",CSKDUZILCE nVARCHAR(40) " & _
            " DEFAULT ''" & _
            ",CSKKEFILKODU1 nVARCHAR(40) " & _
            " DEFAULT '' " & _
            ",CSKILKHARTAR DATETIME DEFAULT 0 " & _
            ",CSKILKHARREFNO INT DEFAULT 0 " & _
            ",CSKILKHARFISTIPNO INT DEFAULT 0 " & _
            ",CSKILKHARGCFLAG INT DEFAULT 0 " & _
            ",CSKILKHARPOZKOD nVARCHAR(40) " & _
            " DEFAULT ''" & _
            ",CSKILKHARKARTTIP INT DEFAULT 0 " & _
            ",CSKILKHARKARTKOD nVARCHAR(40) " & _
            " DEFAULT '' " & _
            ",CSKILKHAREVRAKNO nVARCHAR(15) " & _
            " DEFAULT ''" & _
            ",CSKSONHARTAR DATETIME DEFAULT 0 " & _
            ",CSKSONHARREFNO INT DEFAULT 0 " & _
            ",CSKSONHARFISTIPNO INT DEFAULT 0 " & _
            ",CSKSONHARGCFLAG INT DEFAULT 0 " & _
            ",CSKSONHARPOZKOD nVARCHAR(40) " & _
            " DEFAULT ''" & _
            ",CSKSONHARKARTTIP INT DEFAULT 0 " & _
            " ,CSKSONHARKARTKOD nVARCHAR(40) " & _
            " DEFAULT ''" & _
            ",CSKSONHAREVRAKNO nVARCHAR(15) " & _
            " DEFAULT ''" & _
            ",CSKSEVNO INT DEFAULT 0 " & _
            ",CSKBARKOD nVARCHAR(40) " & _
            " DEFAULT ''" & _
            ",CSKDEVIRFLAG INT DEFAULT 0 " & _
            ",CSKDEVIRTAR DATETIME DEFAULT 0 " & _
            ",bTransfer INT DEFAULT 0,dteEditDate DATETIME DEFAULT 0)"
            ' A CREATE TABLE for a table that already exists raises an error here. That is why the
            ' constructor checks for the table first.
            .ExecuteNonQuery()
            ' The command is disposed only after a successful run. An exception from
            ' ExecuteNonQuery leaves this line unreached.
            .Dispose()
        End With
    End Function

    ''' <summary>
    ''' Appends the current field values as a new local row. It neither checks for nor removes an
    ''' existing row with the same CSKCSTIP, so callers that want a replace must delete first.
    ''' </summary>
    Public Function Insert_Local()
        Dim cmdDefault As New SqlCeCommand
        With cmdDefault
            .Connection = dbConnCE
            ' MID is left to the identity, and dteEditDate is left out, so it takes its column
            ' default. bTransfer is the last value in the list. Text values are trimmed and each
            ' single quote is doubled: for example " 12'A " becomes '12''A' in the statement,
            ' which stores 12'A.
            .CommandText = "INSERT INTO tbCSNKART (CSKCSTIP, CSKMFTIP" & _
            ",CSKPORTFOYNO" & _
            ",CSKTANZIMTAR" & _
            ",CSKVADETAR" & _
            ",CSKTUTAR" & _
            ",CSKDOVKOD" & _
            ",CSKDOVTUR" & _
            ", CSKDOVTUTAR" & _
            ",CSKDOVTIP" & _
            ",CSKSEHIR" & _
            ",CSKILKVERKODU" & _
            ",CSKILKVERADI" & _
            ",CSKKENDI" & _
            ",CSKASILKODU" & _
            ", CSKASILBORCLU" & _
            ",CSKASILVERDAIRE" & _
            ",CSKASILVERHESNO" & _
            ",CSKSONVERTIP" & _
            ",CSKSONVERKODU" & _
            ",CSKSONVERADI" & _
            ",CSKBANHESKOD" & _
            ", CSKBANHESBANKOD" & _
            ",CSKBANHESSUBKOD" & _
            ",CSKBANCEKHESNO" & _
            ",CSKBANCEKSERINO" & _
            ",CSKBANCEKNO" & _
            ",CSKARACIBANK" & _
            ",CSKACIK1" & _
            ", CSKVADETIPI" & _
            ",CSKVADEORAN" & _
            ",CSKVADESURE" & _
            ",CSKVADEGUNSAY" & _
            ",CSKVADEERKENORAN" & _
            ",CSKEKSIKTUTAR" & _
            ",CSKBASVALOR" & _
            ", CSKSONVALOR" & _
            ",CSKITIBARTUTAR" & _
            ",CSKVADEFARKTUTAR" & _
            ",CSKPULTUTAR" & _
            ",CSKEKSIKPULTUTAR" & _
            ",CSKBANTAKIPNO" & _
            ",CSKMAHKEME" & _
            ", CSKDUZADRES1" & _
            ",CSKDUZADRES2" & _
            ",CSKDUZADRES3" & _
            ",CSKDUZULKE" & _
            ",CSKDUZIL" & _
            ",CSKDUZILCE" & _
            ",CSKKEFILKODU1" & _
            ", CSKILKHARTAR" & _
            ",CSKILKHARREFNO" & _
            ",CSKILKHARFISTIPNO" & _
            ",CSKILKHARGCFLAG" & _
            ",CSKILKHARPOZKOD" & _
            ",CSKILKHARKARTTIP" & _
            ",CSKILKHARKARTKOD" & _
            ", CSKILKHAREVRAKNO" & _
            ",CSKSONHARTAR" & _
            ",CSKSONHARREFNO" & _
            ",CSKSONHARFISTIPNO" & _
            ",CSKSONHARGCFLAG" & _
            ",CSKSONHARPOZKOD" & _
            ",CSKSONHARKARTTIP" & _
            ", CSKSONHARKARTKOD" & _
            ",CSKSONHAREVRAKNO" & _
            ",CSKSEVNO" & _
            ",CSKBARKOD" & _
            ",CSKDEVIRFLAG" & _
            ",CSKDEVIRTAR" & _
            ",bTransfer) VALUES (" & CSKCSTIP & _
            ", " & CSKMFTIP & _
            ",'" & Replace(Trim(CSKPORTFOYNO), "'", "''") & _
            "'," & SQLDateTime(CSKTANZIMTAR) & _
            "," & SQLDateTime(CSKVADETAR) & _
            "," & CommaToPoint(CSKTUTAR) & _
            ",'" & Replace(Trim(CSKDOVKOD), "'", "''") & _
            "','" & Replace(Trim(CSKDOVTUR), "'", "''") & "', " & CommaToPoint(CSKDOVTUTAR) & _
            "," & CSKDOVTIP & _
            ",'" & Replace(Trim(CSKSEHIR), "'", "''") & _
            "','" & Replace(Trim(CSKILKVERKODU), "'", "''") & _
            "','" & Replace(Trim(CSKILKVERADI), "'", "''") & "'," & CSKKENDI & _
            ",'" & Replace(Trim(CSKASILKODU), "'", "''") & _
            "', '" & Replace(Trim(CSKASILBORCLU), "'", "''") & _
            "','" & Replace(Trim(CSKASILVERDAIRE), "'", "''") & _
            "','" & Replace(Trim(CSKASILVERHESNO), "'", "''") & "'," & CSKSONVERTIP & _
            ",'" & Replace(Trim(CSKSONVERKODU), "'", "''") & _
            "','" & Replace(Trim(CSKSONVERADI), "'", "''") & _
            "','" & Replace(Trim(CSKBANHESKOD), "'", "''") & "', '" & Replace(Trim(CSKBANHESBANKOD), "'", "''") & _
            "','" & Replace(Trim(CSKBANHESSUBKOD), "'", "''") & _
            "','" & Replace(Trim(CSKBANCEKHESNO), "'", "''") & _
            "','" & Replace(Trim(CSKBANCEKSERINO), "'", "''") & _
            "','" & Replace(Trim(CSKBANCEKNO), "'", "''") & _
            "','" & Replace(Trim(CSKARACIBANK), "'", "''") & "','" & Replace(Trim(CSKACIK1), "'", "''") & "', " & CSKVADETIPI & _
            "," & CommaToPoint(CSKVADEORAN) & _
            "," & CSKVADESURE & _
            "," & CSKVADEGUNSAY & _
            "," & CommaToPoint(CSKVADEERKENORAN) & _
            "," & CommaToPoint(CSKEKSIKTUTAR) & _
            "," & SQLDateTime(CSKBASVALOR) & ", " & SQLDateTime(CSKSONVALOR) & _
            "," & CommaToPoint(CSKITIBARTUTAR) & _
            "," & CommaToPoint(CSKVADEFARKTUTAR) & _
            "," & CommaToPoint(CSKPULTUTAR) & _
            "," & CommaToPoint(CSKEKSIKPULTUTAR) & _
            ",'" & Replace(Trim(CSKBANTAKIPNO), "'", "''") & _
            "','" & Replace(Trim(CSKMAHKEME), "'", "''") & "', '" & Replace(Trim(CSKDUZADRES1), "'", "''") & _
            "','" & Replace(Trim(CSKDUZADRES2), "'", "''") & _
            "','" & Replace(Trim(CSKDUZADRES3), "'", "''") & _
            "','" & Replace(Trim(CSKDUZULKE), "'", "''") & _
            "','" & Replace(Trim(CSKDUZIL), "'", "''") & _
            "','" & Replace(Trim(CSKDUZILCE), "'", "''") & _
            "','" & Replace(Trim(CSKKEFILKODU1), "'", "''") & "', " & SQLDateTime(CSKILKHARTAR) & _
            "," & CSKILKHARREFNO & _
            "," & CSKILKHARFISTIPNO & _
            "," & CSKILKHARGCFLAG & _
            ",'" & Replace(Trim(CSKILKHARPOZKOD), "'", "''") & _
            "'," & CSKILKHARKARTTIP & _
            ",'" & Replace(Trim(CSKILKHARKARTKOD), "'", "''") & "', '" & Replace(Trim(CSKILKHAREVRAKNO), "'", "''") & _
            "'," & SQLDateTime(CSKSONHARTAR) & _
            "," & CSKSONHARREFNO & _
            "," & CSKSONHARFISTIPNO & _
            "," & CSKSONHARGCFLAG & _
            ",'" & Replace(Trim(CSKSONHARPOZKOD), "'", "''") & _
            "'," & CSKSONHARKARTTIP & ", '" & Replace(Trim(CSKSONHARKARTKOD), "'", "''") & _
            "','" & Replace(Trim(CSKSONHAREVRAKNO), "'", "''") & _
            "'," & CSKSEVNO & _
            ",'" & Replace(Trim(CSKBARKOD), "'", "''") & _
            "'," & CSKDEVIRFLAG & _
            "," & SQLDateTime(CSKDEVIRTAR) & _
            "," & bTransfer & ")"
            ' Runs on dbConnCE as it stands. Nothing checks the connection state beforehand, so a
            ' closed connection surfaces as an exception to the caller.
            .ExecuteNonQuery()
            .Dispose()
        End With
    End Function


    ''' <summary>
    ''' Rewrites every column except MID and dteEditDate on the local rows whose CSKCSTIP equals the
    ''' field. If no row matches, nothing changes and no error is raised, so it cannot stand in for
    ''' Insert_Local.
    ''' </summary>
    Public Function Update_Local()
        Dim cmdDefault As New SqlCeCommand
        With cmdDefault
            .Connection = dbConnCE
            ' CSKCSTIP appears both in SET and in WHERE with the same value, so this method cannot
            ' change a row's key. Changing a key needs Delete_Local under the old value followed
            ' by Insert_Local under the new one.
            .CommandText = "UPDATE tbCSNKART SET CSKCSTIP = " & CSKCSTIP & _
            ",CSKMFTIP = " & CSKMFTIP & _
            ",CSKPORTFOYNO = '" & Replace(Trim(CSKPORTFOYNO), "'", "''") & _
            "',CSKTANZIMTAR = " & SQLDateTime(CSKTANZIMTAR) & _
            ",CSKVADETAR = " & SQLDateTime(CSKVADETAR) & _
            ",CSKTUTAR = " & CommaToPoint(CSKTUTAR) & _
            ",CSKDOVKOD = '" & Replace(Trim(CSKDOVKOD), "'", "''") & _
            "',CSKDOVTUR = '" & Replace(Trim(CSKDOVTUR), "'", "''") & _
            "',CSKDOVTUTAR = " & CommaToPoint(CSKDOVTUTAR) & _
            ",CSKDOVTIP = " & CSKDOVTIP & _
            ",CSKSEHIR = '" & Replace(Trim(CSKSEHIR), "'", "''") & _
            "',CSKILKVERKODU = '" & Replace(Trim(CSKILKVERKODU), "'", "''") & _
            "',CSKILKVERADI = '" & Replace(Trim(CSKILKVERADI), "'", "''") & _
            "',CSKKENDI = " & CSKKENDI & _
            ",CSKASILKODU = '" & Replace(Trim(CSKASILKODU), "'", "''") & _
            "',CSKASILBORCLU = '" & Replace(Trim(CSKASILBORCLU), "'", "''") & _
            "',CSKASILVERDAIRE = '" & Replace(Trim(CSKASILVERDAIRE), "'", "''") & _
            "',CSKASILVERHESNO = '" & Replace(Trim(CSKASILVERHESNO), "'", "''") & _
            "',CSKSONVERTIP = " & CSKSONVERTIP & _
            ",CSKSONVERKODU = '" & Replace(Trim(CSKSONVERKODU), "'", "''") & _
            "',CSKSONVERADI = '" & Replace(Trim(CSKSONVERADI), "'", "''") & _
            "',CSKBANHESKOD = '" & Replace(Trim(CSKBANHESKOD), "'", "''") & _
            "',CSKBANHESBANKOD = '" & Replace(Trim(CSKBANHESBANKOD), "'", "''") & _
            "',CSKBANHESSUBKOD = '" & Replace(Trim(CSKBANHESSUBKOD), "'", "''") & _
            "',CSKBANCEKHESNO = '" & Replace(Trim(CSKBANCEKHESNO), "'", "''") & _
            "',CSKBANCEKSERINO = '" & Replace(Trim(CSKBANCEKSERINO), "'", "''") & _
            "',CSKBANCEKNO = '" & Replace(Trim(CSKBANCEKNO), "'", "''") & _
            "',CSKARACIBANK = '" & Replace(Trim(CSKARACIBANK), "'", "''") & _
            "',CSKACIK1 = '" & Replace(Trim(CSKACIK1), "'", "''") & _
            "',CSKVADETIPI = " & CSKVADETIPI & _
            ",CSKVADEORAN = " & CommaToPoint(CSKVADEORAN) & _
            ",CSKVADESURE = " & CSKVADESURE & _
            ",CSKVADEGUNSAY = " & CSKVADEGUNSAY & _
            ",CSKVADEERKENORAN = " & CommaToPoint(CSKVADEERKENORAN) & _
            ",CSKEKSIKTUTAR = " & CommaToPoint(CSKEKSIKTUTAR) & _
            ",CSKBASVALOR = " & SQLDateTime(CSKBASVALOR) & _
            ",CSKSONVALOR = " & SQLDateTime(CSKSONVALOR) & _
            ",CSKITIBARTUTAR = " & CommaToPoint(CSKITIBARTUTAR) & _
            ",CSKVADEFARKTUTAR = " & CommaToPoint(CSKVADEFARKTUTAR) & _
            ",CSKPULTUTAR = " & CommaToPoint(CSKPULTUTAR) & _
            ",CSKEKSIKPULTUTAR = " & CommaToPoint(CSKEKSIKPULTUTAR) & _
            ",CSKBANTAKIPNO = '" & Replace(Trim(CSKBANTAKIPNO), "'", "''") & _
            "',CSKMAHKEME = '" & Replace(Trim(CSKMAHKEME), "'", "''") & _
            "',CSKDUZADRES1 = '" & Replace(Trim(CSKDUZADRES1), "'", "''") & _
            "',CSKDUZADRES2 = '" & Replace(Trim(CSKDUZADRES2), "'", "''") & _
            "',CSKDUZADRES3 = '" & Replace(Trim(CSKDUZADRES3), "'", "''") & _
            "',CSKDUZULKE = '" & Replace(Trim(CSKDUZULKE), "'", "''") & _
            "',CSKDUZIL = '" & Replace(Trim(CSKDUZIL), "'", "''") & _
            "',CSKDUZILCE = '" & Replace(Trim(CSKDUZILCE), "'", "''") & _
            "',CSKKEFILKODU1 = '" & Replace(Trim(CSKKEFILKODU1), "'", "''") & _
            "',CSKILKHARTAR = " & SQLDateTime(CSKILKHARTAR) & _
            ",CSKILKHARREFNO = " & CSKILKHARREFNO & _
            ",CSKILKHARFISTIPNO = " & CSKILKHARFISTIPNO & _
            ",CSKILKHARGCFLAG = " & CSKILKHARGCFLAG & _
            ",CSKILKHARPOZKOD = '" & Replace(Trim(CSKILKHARPOZKOD), "'", "''") & _
            "',CSKILKHARKARTTIP = " & CSKILKHARKARTTIP & _
            ",CSKILKHARKARTKOD = '" & Replace(Trim(CSKILKHARKARTKOD), "'", "''") & _
            "',CSKILKHAREVRAKNO = '" & Replace(Trim(CSKILKHAREVRAKNO), "'", "''") & _
            "',CSKSONHARTAR = " & SQLDateTime(CSKSONHARTAR) & _
            ",CSKSONHARREFNO = " & CSKSONHARREFNO & _
            ",CSKSONHARFISTIPNO = " & CSKSONHARFISTIPNO & _
            ",CSKSONHARGCFLAG = " & CSKSONHARGCFLAG & _
            ",CSKSONHARPOZKOD = '" & Replace(Trim(CSKSONHARPOZKOD), "'", "''") & _
            "',CSKSONHARKARTTIP = " & CSKSONHARKARTTIP & _
            ",CSKSONHARKARTKOD = '" & Replace(Trim(CSKSONHARKARTKOD), "'", "''") & _
            "',CSKSONHAREVRAKNO = '" & Replace(Trim(CSKSONHAREVRAKNO), "'", "''") & _
            "',CSKSEVNO = " & CSKSEVNO & _
            ",CSKBARKOD = '" & Replace(Trim(CSKBARKOD), "'", "''") & _
            "',CSKDEVIRFLAG = " & CSKDEVIRFLAG & _
            ",CSKDEVIRTAR = " & SQLDateTime(CSKDEVIRTAR) & _
            " ,bTransfer = " & bTransfer & _
            " WHERE CSKCSTIP = " & CSKCSTIP

            ' The number of affected rows is discarded, so callers cannot tell from here whether a
            ' row was updated.
            .ExecuteNonQuery()
            .Dispose()
        End With
    End Function

    ''' <summary>
    ''' Removes every local row carrying the current CSKCSTIP, which covers duplicates as well. The
    ''' fields in memory are left as they are.
    ''' </summary>
    Public Sub Delete_Local()
        Dim cmdDefault As New SqlCeCommand
        With cmdDefault
            .Connection = dbConnCE
            .CommandText = "DELETE FROM tbCSNKART WHERE CSKCSTIP = " & CSKCSTIP
            .ExecuteNonQuery()
            .Dispose()
        End With
    End Sub

    ''' <summary>
    ''' Loads the local row for CSKCSTIP into the fields. It returns False only when dbConnCE is not
    ''' open. When no row matches, it still returns True and the fields keep their previous values,
    ''' so callers cannot use the result to detect a missing record.
    ''' </summary>
    Public Function Select_Local() As Boolean
        Dim cmdDefault As New SqlCeCommand
        Dim readerDefault As SqlCeDataReader
        Select_Local = False
        ' The open check comes first so that no command is built on a closed connection. The
        ' result stays False in that case.
        If dbConnCE.State <> ConnectionState.Open Then
            Exit Function
        End If
        With cmdDefault
            .Connection = dbConnCE
            ' SELECT * returns MID and dteEditDate too, but neither is read below. Columns are
            ' taken by name, so their order in the table does not matter.
            .CommandText = "SELECT * FROM tbCSNKART WHERE CSKCSTIP = " & CSKCSTIP
            readerDefault = .ExecuteReader
            With readerDefault
                ' Only the first matching row is copied. Any duplicates under the same key are
                ' ignored.
                If .Read Then
                    ' Each assignment relies on VB's implicit conversion from the reader's Object.
                    ' A DBNull in a column raises a cast error instead of giving an empty value.
                    ' Insert_Local supplies every column but dteEditDate, which is not read here.
                    CSKCSTIP = .Item("CSKCSTIP")

                    CSKMFTIP = .Item("CSKMFTIP")

                    CSKPORTFOYNO = .Item("CSKPORTFOYNO")

                    CSKTANZIMTAR = .Item("CSKTANZIMTAR")

                    CSKVADETAR = .Item("CSKVADETAR")

                    CSKTUTAR = .Item("CSKTUTAR")

                    CSKDOVKOD = .Item("CSKDOVKOD")

                    CSKDOVTUR = .Item("CSKDOVTUR")

                    CSKDOVTUTAR = .Item("CSKDOVTUTAR")

                    CSKDOVTIP = .Item("CSKDOVTIP")

                    CSKSEHIR = .Item("CSKSEHIR")

                    CSKILKVERKODU = .Item("CSKILKVERKODU")

                    CSKILKVERADI = .Item("CSKILKVERADI")

                    CSKKENDI = .Item("CSKKENDI")

                    CSKASILKODU = .Item("CSKASILKODU")

                    CSKASILBORCLU = .Item("CSKASILBORCLU")

                    CSKASILVERDAIRE = .Item("CSKASILVERDAIRE")

                    CSKASILVERHESNO = .Item("CSKASILVERHESNO")

                    CSKSONVERTIP = .Item("CSKSONVERTIP")

                    CSKSONVERKODU = .Item("CSKSONVERKODU")

                    CSKSONVERADI = .Item("CSKSONVERADI")

                    CSKBANHESKOD = .Item("CSKBANHESKOD")

                    CSKBANHESBANKOD = .Item("CSKBANHESBANKOD")

                    CSKBANHESSUBKOD = .Item("CSKBANHESSUBKOD")

                    CSKBANCEKHESNO = .Item("CSKBANCEKHESNO")

                    CSKBANCEKSERINO = .Item("CSKBANCEKSERINO")

                    CSKBANCEKNO = .Item("CSKBANCEKNO")

                    CSKARACIBANK = .Item("CSKARACIBANK")

                    CSKACIK1 = .Item("CSKACIK1")

                    CSKVADETIPI = .Item("CSKVADETIPI")

                    CSKVADEORAN = .Item("CSKVADEORAN")

                    CSKVADESURE = .Item("CSKVADESURE")

                    CSKVADEGUNSAY = .Item("CSKVADEGUNSAY")

                    CSKVADEERKENORAN = .Item("CSKVADEERKENORAN")

                    CSKEKSIKTUTAR = .Item("CSKEKSIKTUTAR")

                    CSKBASVALOR = .Item("CSKBASVALOR")

                    CSKSONVALOR = .Item("CSKSONVALOR")

                    CSKITIBARTUTAR = .Item("CSKITIBARTUTAR")

                    CSKVADEFARKTUTAR = .Item("CSKVADEFARKTUTAR")

                    CSKPULTUTAR = .Item("CSKPULTUTAR")

                    CSKEKSIKPULTUTAR = .Item("CSKEKSIKPULTUTAR")

                    CSKBANTAKIPNO = .Item("CSKBANTAKIPNO")

                    CSKMAHKEME = .Item("CSKMAHKEME")

                    CSKDUZADRES1 = .Item("CSKDUZADRES1")

                    CSKDUZADRES2 = .Item("CSKDUZADRES2")

                    CSKDUZADRES3 = .Item("CSKDUZADRES3")

                    CSKDUZULKE = .Item("CSKDUZULKE")

                    CSKDUZIL = .Item("CSKDUZIL")

                    CSKDUZILCE = .Item("CSKDUZILCE")

                    CSKKEFILKODU1 = .Item("CSKKEFILKODU1")

                    CSKILKHARTAR = .Item("CSKILKHARTAR")

                    CSKILKHARREFNO = .Item("CSKILKHARREFNO")

                    CSKILKHARFISTIPNO = .Item("CSKILKHARFISTIPNO")

                    CSKILKHARGCFLAG = .Item("CSKILKHARGCFLAG")

                    CSKILKHARPOZKOD = .Item("CSKILKHARPOZKOD")

                    CSKILKHARKARTTIP = .Item("CSKILKHARKARTTIP")

                    CSKILKHARKARTKOD = .Item("CSKILKHARKARTKOD")

                    CSKILKHAREVRAKNO = .Item("CSKILKHAREVRAKNO")

                    CSKSONHARTAR = .Item("CSKSONHARTAR")

                    CSKSONHARREFNO = .Item("CSKSONHARREFNO")

                    CSKSONHARFISTIPNO = .Item("CSKSONHARFISTIPNO")

                    CSKSONHARGCFLAG = .Item("CSKSONHARGCFLAG")

                    CSKSONHARPOZKOD = .Item("CSKSONHARPOZKOD")

                    CSKSONHARKARTTIP = .Item("CSKSONHARKARTTIP")

                    CSKSONHARKARTKOD = .Item("CSKSONHARKARTKOD")

                    CSKSONHAREVRAKNO = .Item("CSKSONHAREVRAKNO")

                    CSKSEVNO = .Item("CSKSEVNO")

                    CSKBARKOD = .Item("CSKBARKOD")

                    CSKDEVIRFLAG = .Item("CSKDEVIRFLAG")

                    CSKDEVIRTAR = .Item("CSKDEVIRTAR")

                    ' bTransfer is read back so that a later Update_Local writes the same flag
                    ' unless the caller changes it.
                    bTransfer = .Item("bTransfer")

                End If
                ' The reader is closed before the command is disposed. The connection itself stays
                ' open for the rest of the program.
                .Close()
                .Dispose()
            End With
            .Dispose()
            ' Set after the reader work whether or not a row was found. False is therefore reached
            ' only through the early exit above.
            Select_Local = True
        End With
    End Function


    ''' <summary>
    ''' Reads the server row for CSKCSTIP into the same fields that Select_Local fills. bTransfer
    ''' and dteEditDate are untouched because the server table has neither. It returns False only
    ''' when StartDBConn fails; with no matching row it still returns True and leaves the fields as
    ''' they were.
    ''' </summary>
    Public Function Select_Online() As Boolean
        Dim bAlreadyConnected As Boolean
        Dim cmdDefault As New SqlClient.SqlCommand
        Dim readerDefault As SqlClient.SqlDataReader
        Select_Online = False
        bAlreadyConnected = False
        ' StartDBConn opens or confirms dbConn. On failure the user sees a message box, and the
        ' method returns False before any command is created.
        If StartDBConn() = False Then
            MsgBox("Uzak sunucu bağlantısı yapılamadı!")
            Exit Function
        End If
        ' From this point the flag is True, so the StopDBConn branch at the end is not taken in
        ' this method.
        bAlreadyConnected = True
        With cmdDefault
            .Connection = dbConn
            ' The server table is named CSNKART, without the local tb prefix, and the column list
            ' is explicit. Adding a column means editing this list as well as the assignments
            ' below.
            .CommandText = "SELECT CSKCSTIP, CSKMFTIP,CSKPORTFOYNO,CSKTANZIMTAR,CSKVADETAR,CSKTUTAR,CSKDOVKOD,CSKDOVTUR," & _
            " CSKDOVTUTAR,CSKDOVTIP,CSKSEHIR,CSKILKVERKODU,CSKILKVERADI,CSKKENDI,CSKASILKODU," & _
            " CSKASILBORCLU,CSKASILVERDAIRE,CSKASILVERHESNO,CSKSONVERTIP,CSKSONVERKODU,CSKSONVERADI,CSKBANHESKOD," & _
            " CSKBANHESBANKOD,CSKBANHESSUBKOD,CSKBANCEKHESNO,CSKBANCEKSERINO,CSKBANCEKNO,CSKARACIBANK,CSKACIK1," & _
            " CSKVADETIPI,CSKVADEORAN,CSKVADESURE,CSKVADEGUNSAY,CSKVADEERKENORAN,CSKEKSIKTUTAR,CSKBASVALOR," & _
            " CSKSONVALOR,CSKITIBARTUTAR,CSKVADEFARKTUTAR,CSKPULTUTAR,CSKEKSIKPULTUTAR,CSKBANTAKIPNO,CSKMAHKEME," & _
            " CSKDUZADRES1,CSKDUZADRES2,CSKDUZADRES3,CSKDUZULKE,CSKDUZIL,CSKDUZILCE,CSKKEFILKODU1," & _
            " CSKILKHARTAR,CSKILKHARREFNO,CSKILKHARFISTIPNO,CSKILKHARGCFLAG,CSKILKHARPOZKOD,CSKILKHARKARTTIP,CSKILKHARKARTKOD," & _
            " CSKILKHAREVRAKNO,CSKSONHARTAR,CSKSONHARREFNO,CSKSONHARFISTIPNO,CSKSONHARGCFLAG,CSKSONHARPOZKOD,CSKSONHARKARTTIP," & _
            " CSKSONHARKARTKOD,CSKSONHAREVRAKNO,CSKSEVNO,CSKBARKOD,CSKDEVIRFLAG,CSKDEVIRTAR" & _
            " FROM CSNKART WHERE CSKCSTIP = " & CSKCSTIP

            readerDefault = .ExecuteReader
            With readerDefault
                ' As with the local read, only the first row for the key is used.
                If .Read Then

                    ' Values are assigned straight from the reader, so a NULL on the server would
                    ' raise a cast error here instead of yielding a default.
                    CSKCSTIP = .Item("CSKCSTIP")
                    CSKMFTIP = .Item("CSKMFTIP")
                    CSKPORTFOYNO = .Item("CSKPORTFOYNO")
                    CSKTANZIMTAR = .Item("CSKTANZIMTAR")
                    CSKVADETAR = .Item("CSKVADETAR")
                    CSKTUTAR = .Item("CSKTUTAR")
                    CSKDOVKOD = .Item("CSKDOVKOD")
                    CSKDOVTUR = .Item("CSKDOVTUR")
                    CSKDOVTUTAR = .Item("CSKDOVTUTAR")
                    CSKDOVTIP = .Item("CSKDOVTIP")
                    CSKSEHIR = .Item("CSKSEHIR")
                    CSKILKVERKODU = .Item("CSKILKVERKODU")
                    CSKILKVERADI = .Item("CSKILKVERADI")
                    CSKKENDI = .Item("CSKKENDI")
                    CSKASILKODU = .Item("CSKASILKODU")
                    CSKASILBORCLU = .Item("CSKASILBORCLU")
                    CSKASILVERDAIRE = .Item("CSKASILVERDAIRE")
                    CSKASILVERHESNO = .Item("CSKASILVERHESNO")
                    CSKSONVERTIP = .Item("CSKSONVERTIP")
                    CSKSONVERKODU = .Item("CSKSONVERKODU")
                    CSKSONVERADI = .Item("CSKSONVERADI")
                    CSKBANHESKOD = .Item("CSKBANHESKOD")
                    CSKBANHESBANKOD = .Item("CSKBANHESBANKOD")
                    CSKBANHESSUBKOD = .Item("CSKBANHESSUBKOD")
                    CSKBANCEKHESNO = .Item("CSKBANCEKHESNO")
                    CSKBANCEKSERINO = .Item("CSKBANCEKSERINO")
                    CSKBANCEKNO = .Item("CSKBANCEKNO")
                    CSKARACIBANK = .Item("CSKARACIBANK")
                    CSKACIK1 = .Item("CSKACIK1")
                    CSKVADETIPI = .Item("CSKVADETIPI")
                    CSKVADEORAN = .Item("CSKVADEORAN")
                    CSKVADESURE = .Item("CSKVADESURE")
                    CSKVADEGUNSAY = .Item("CSKVADEGUNSAY")
                    CSKVADEERKENORAN = .Item("CSKVADEERKENORAN")
                    CSKEKSIKTUTAR = .Item("CSKEKSIKTUTAR")
                    CSKBASVALOR = .Item("CSKBASVALOR")
                    CSKSONVALOR = .Item("CSKSONVALOR")
                    CSKITIBARTUTAR = .Item("CSKITIBARTUTAR")
                    CSKVADEFARKTUTAR = .Item("CSKVADEFARKTUTAR")
                    CSKPULTUTAR = .Item("CSKPULTUTAR")
                    CSKEKSIKPULTUTAR = .Item("CSKEKSIKPULTUTAR")
                    CSKBANTAKIPNO = .Item("CSKBANTAKIPNO")
                    CSKMAHKEME = .Item("CSKMAHKEME")
                    CSKDUZADRES1 = .Item("CSKDUZADRES1")
                    CSKDUZADRES2 = .Item("CSKDUZADRES2")
                    CSKDUZADRES3 = .Item("CSKDUZADRES3")
                    CSKDUZULKE = .Item("CSKDUZULKE")
                    CSKDUZIL = .Item("CSKDUZIL")
                    CSKDUZILCE = .Item("CSKDUZILCE")
                    CSKKEFILKODU1 = .Item("CSKKEFILKODU1")
                    CSKILKHARTAR = .Item("CSKILKHARTAR")
                    CSKILKHARREFNO = .Item("CSKILKHARREFNO")
                    CSKILKHARFISTIPNO = .Item("CSKILKHARFISTIPNO")
                    CSKILKHARGCFLAG = .Item("CSKILKHARGCFLAG")
                    CSKILKHARPOZKOD = .Item("CSKILKHARPOZKOD")
                    CSKILKHARKARTTIP = .Item("CSKILKHARKARTTIP")
                    CSKILKHARKARTKOD = .Item("CSKILKHARKARTKOD")
                    CSKILKHAREVRAKNO = .Item("CSKILKHAREVRAKNO")
                    CSKSONHARTAR = .Item("CSKSONHARTAR")
                    CSKSONHARREFNO = .Item("CSKSONHARREFNO")
                    CSKSONHARFISTIPNO = .Item("CSKSONHARFISTIPNO")
                    CSKSONHARGCFLAG = .Item("CSKSONHARGCFLAG")
                    CSKSONHARPOZKOD = .Item("CSKSONHARPOZKOD")
                    CSKSONHARKARTTIP = .Item("CSKSONHARKARTTIP")
                    CSKSONHARKARTKOD = .Item("CSKSONHARKARTKOD")
                    CSKSONHAREVRAKNO = .Item("CSKSONHAREVRAKNO")
                    CSKSEVNO = .Item("CSKSEVNO")
                    CSKBARKOD = .Item("CSKBARKOD")
                    CSKDEVIRFLAG = .Item("CSKDEVIRFLAG")
                    CSKDEVIRTAR = .Item("CSKDEVIRTAR")

                End If
                ' The reader is closed, but the SqlCommand is not disposed in this method.
                .Close()
                ' True is set after the reader closes, regardless of whether Read found a row.
                Select_Online = True
                ' The connection is stopped only when it was not already open before this call.
                ' The flag set above decides this.
                If bAlreadyConnected = False Then
                    StopDBConn()
                End If
            End With

        End With

    End Function

    ''' <summary>
    ''' Writes the current fields to the server as an insert or an update, chosen by whether
    ''' CSKCSTIP already exists there. It returns True after the write. It returns False with a
    ''' message box if the local connection is closed, the server cannot be reached, or any
    ''' statement fails.
    ''' </summary>
    Public Function UploadToServer() As Boolean
        ' Any runtime error from here on jumps to ERR_. The rest of the method, including the
        ' StopDBConn branch, is then skipped.
        On Error GoTo ERR_
        Dim bAlreadyConnected As Boolean
        Dim cmdDefault As New SqlClient.SqlCommand
        Dim readerDefault As SqlClient.SqlDataReader
        Dim bInsert As Boolean
        UploadToServer = False
        ' The local connection is required even though every statement below runs on dbConn. When
        ' it is closed, the upload is refused before the server is contacted.
        If dbConnCE.State <> ConnectionState.Open Then
            MsgBox("Yerel veri tabanı bağlantısı yok!")
            Exit Function
        End If
        bAlreadyConnected = False
        If StartDBConn() = False Then
            MsgBox("Uzak sunucu bağlantısı yapılamadı!")
            Exit Function
        End If
        bAlreadyConnected = True
        With cmdDefault
            .Connection = dbConn
            .Connection = dbConn
            ' Probe for an existing server row. TOP 1 stops after the first match, and the read
            ' below only needs to know that one exists.
            .CommandText = "SELECT TOP 1 CSKCSTIP FROM CSNKART " & _
            " WHERE CSKCSTIP = " & CSKCSTIP
            readerDefault = .ExecuteReader
            ' The default is to insert. It flips to an update only when the probe returns a row,
            ' so for example key 15 with no server row takes the INSERT path.
            bInsert = True


            If readerDefault.Read Then
                bInsert = False
            End If
            ' The reader must be closed before cmdDefault runs another statement on the same
            ' connection. SqlClient allows only one open reader per connection unless multiple
            ' active result sets are enabled.
            readerDefault.Close()
            If bInsert = True Then
                With cmdDefault
                    ' Same column order and value escaping as Insert_Local, without bTransfer,
                    ' which the server table does not have. Both lists have to change together
                    ' when a column is added.
                    .CommandText = "INSERT INTO CSNKART (CSKCSTIP, CSKMFTIP" & _
            ",CSKPORTFOYNO" & _
            ",CSKTANZIMTAR" & _
            ",CSKVADETAR" & _
            ",CSKTUTAR" & _
            ",CSKDOVKOD" & _
            ",CSKDOVTUR" & _
            ", CSKDOVTUTAR" & _
            ",CSKDOVTIP" & _
            ",CSKSEHIR" & _
            ",CSKILKVERKODU" & _
            ",CSKILKVERADI" & _
            ",CSKKENDI" & _
            ",CSKASILKODU" & _
            ", CSKASILBORCLU" & _
            ",CSKASILVERDAIRE" & _
            ",CSKASILVERHESNO" & _
            ",CSKSONVERTIP" & _
            ",CSKSONVERKODU" & _
            ",CSKSONVERADI" & _
            ",CSKBANHESKOD" & _
            ", CSKBANHESBANKOD" & _
            ",CSKBANHESSUBKOD" & _
            ",CSKBANCEKHESNO" & _
            ",CSKBANCEKSERINO" & _
            ",CSKBANCEKNO" & _
            ",CSKARACIBANK" & _
            ",CSKACIK1" & _
            ", CSKVADETIPI" & _
            ",CSKVADEORAN" & _
            ",CSKVADESURE" & _
            ",CSKVADEGUNSAY" & _
            ",CSKVADEERKENORAN" & _
            ",CSKEKSIKTUTAR" & _
            ",CSKBASVALOR" & _
            ", CSKSONVALOR" & _
            ",CSKITIBARTUTAR" & _
            ",CSKVADEFARKTUTAR" & _
            ",CSKPULTUTAR" & _
            ",CSKEKSIKPULTUTAR" & _
            ",CSKBANTAKIPNO" & _
            ",CSKMAHKEME" & _
            ", CSKDUZADRES1" & _
            ",CSKDUZADRES2" & _
            ",CSKDUZADRES3" & _
            ",CSKDUZULKE" & _
            ",CSKDUZIL" & _
            ",CSKDUZILCE" & _
            ",CSKKEFILKODU1" & _
            ", CSKILKHARTAR" & _
            ",CSKILKHARREFNO" & _
            ",CSKILKHARFISTIPNO" & _
            ",CSKILKHARGCFLAG" & _
            ",CSKILKHARPOZKOD" & _
            ",CSKILKHARKARTTIP" & _
            ",CSKILKHARKARTKOD" & _
            ", CSKILKHAREVRAKNO" & _
            ",CSKSONHARTAR" & _
            ",CSKSONHARREFNO" & _
            ",CSKSONHARFISTIPNO" & _
            ",CSKSONHARGCFLAG" & _
            ",CSKSONHARPOZKOD" & _
            ",CSKSONHARKARTTIP" & _
            ", CSKSONHARKARTKOD" & _
            ",CSKSONHAREVRAKNO" & _
            ",CSKSEVNO" & _
            ",CSKBARKOD" & _
            ",CSKDEVIRFLAG" & _
            ",CSKDEVIRTAR) VALUES (" & CSKCSTIP & _
            ", " & CSKMFTIP & _
            ",'" & Replace(Trim(CSKPORTFOYNO), "'", "''") & _
            "'," & SQLDateTime(CSKTANZIMTAR) & _
            "," & SQLDateTime(CSKVADETAR) & _
            "," & CommaToPoint(CSKTUTAR) & _
            ",'" & Replace(Trim(CSKDOVKOD), "'", "''") & _
            "','" & Replace(Trim(CSKDOVTUR), "'", "''") & "', " & CommaToPoint(CSKDOVTUTAR) & _
            "," & CSKDOVTIP & _
            ",'" & Replace(Trim(CSKSEHIR), "'", "''") & _
            "','" & Replace(Trim(CSKILKVERKODU), "'", "''") & _
            "','" & Replace(Trim(CSKILKVERADI), "'", "''") & "'," & CSKKENDI & _
            ",'" & Replace(Trim(CSKASILKODU), "'", "''") & _
            "', '" & Replace(Trim(CSKASILBORCLU), "'", "''") & _
            "','" & Replace(Trim(CSKASILVERDAIRE), "'", "''") & _
            "','" & Replace(Trim(CSKASILVERHESNO), "'", "''") & "'," & CSKSONVERTIP & _
            ",'" & Replace(Trim(CSKSONVERKODU), "'", "''") & _
            "','" & Replace(Trim(CSKSONVERADI), "'", "''") & _
            "','" & Replace(Trim(CSKBANHESKOD), "'", "''") & "', '" & Replace(Trim(CSKBANHESBANKOD), "'", "''") & _
            "','" & Replace(Trim(CSKBANHESSUBKOD), "'", "''") & _
            "','" & Replace(Trim(CSKBANCEKHESNO), "'", "''") & _
            "','" & Replace(Trim(CSKBANCEKSERINO), "'", "''") & _
            "','" & Replace(Trim(CSKBANCEKNO), "'", "''") & _
            "','" & Replace(Trim(CSKARACIBANK), "'", "''") & "','" & Replace(Trim(CSKACIK1), "'", "''") & "', " & CSKVADETIPI & _
            "," & CommaToPoint(CSKVADEORAN) & _
            "," & CSKVADESURE & _
            "," & CSKVADEGUNSAY & _
            "," & CommaToPoint(CSKVADEERKENORAN) & _
            "," & CommaToPoint(CSKEKSIKTUTAR) & _
            "," & SQLDateTime(CSKBASVALOR) & ", " & SQLDateTime(CSKSONVALOR) & _
            "," & CommaToPoint(CSKITIBARTUTAR) & _
            "," & CommaToPoint(CSKVADEFARKTUTAR) & _
            "," & CommaToPoint(CSKPULTUTAR) & _
            "," & CommaToPoint(CSKEKSIKPULTUTAR) & _
            ",'" & Replace(Trim(CSKBANTAKIPNO), "'", "''") & _
            "','" & Replace(Trim(CSKMAHKEME), "'", "''") & "', '" & Replace(Trim(CSKDUZADRES1), "'", "''") & _
            "','" & Replace(Trim(CSKDUZADRES2), "'", "''") & _
            "','" & Replace(Trim(CSKDUZADRES3), "'", "''") & _
            "','" & Replace(Trim(CSKDUZULKE), "'", "''") & _
            "','" & Replace(Trim(CSKDUZIL), "'", "''") & _
            "','" & Replace(Trim(CSKDUZILCE), "'", "''") & _
            "','" & Replace(Trim(CSKKEFILKODU1), "'", "''") & "', " & SQLDateTime(CSKILKHARTAR) & _
            "," & CSKILKHARREFNO & _
            "," & CSKILKHARFISTIPNO & _
            "," & CSKILKHARGCFLAG & _
            ",'" & Replace(Trim(CSKILKHARPOZKOD), "'", "''") & _
            "'," & CSKILKHARKARTTIP & _
            ",'" & Replace(Trim(CSKILKHARKARTKOD), "'", "''") & "', '" & Replace(Trim(CSKILKHAREVRAKNO), "'", "''") & _
            "'," & SQLDateTime(CSKSONHARTAR) & _
            "," & CSKSONHARREFNO & _
            "," & CSKSONHARFISTIPNO & _
            "," & CSKSONHARGCFLAG & _
            ",'" & Replace(Trim(CSKSONHARPOZKOD), "'", "''") & _
            "'," & CSKSONHARKARTTIP & ", '" & Replace(Trim(CSKSONHARKARTKOD), "'", "''") & _
            "','" & Replace(Trim(CSKSONHAREVRAKNO), "'", "''") & _
            "'," & CSKSEVNO & _
            ",'" & Replace(Trim(CSKBARKOD), "'", "''") & _
            "'," & CSKDEVIRFLAG & _
            "," & SQLDateTime(CSKDEVIRTAR) & " )"
                    ' An error from the server, such as a type or length conflict, is sent to ERR_
                    ' by the On Error statement above.
                    .ExecuteNonQuery()
                End With
            Else
                With cmdDefault

                    ' Mirrors Update_Local against the server table, again without bTransfer. The
                    ' key is kept in SET and WHERE, so the row's identity is unchanged.
                    .CommandText = "UPDATE CSNKART SET CSKCSTIP = " & CSKCSTIP & _
            ",CSKMFTIP = " & CSKMFTIP & _
            ",CSKPORTFOYNO = '" & Replace(Trim(CSKPORTFOYNO), "'", "''") & _
            "',CSKTANZIMTAR = " & SQLDateTime(CSKTANZIMTAR) & _
            ",CSKVADETAR = " & SQLDateTime(CSKVADETAR) & _
            ",CSKTUTAR = " & CommaToPoint(CSKTUTAR) & _
            ",CSKDOVKOD = '" & Replace(Trim(CSKDOVKOD), "'", "''") & _
            "',CSKDOVTUR = '" & Replace(Trim(CSKDOVTUR), "'", "''") & _
            "',CSKDOVTUTAR = " & CommaToPoint(CSKDOVTUTAR) & _
            ",CSKDOVTIP = " & CSKDOVTIP & _
            ",CSKSEHIR = '" & Replace(Trim(CSKSEHIR), "'", "''") & _
            "',CSKILKVERKODU = '" & Replace(Trim(CSKILKVERKODU), "'", "''") & _
            "',CSKILKVERADI = '" & Replace(Trim(CSKILKVERADI), "'", "''") & _
            "',CSKKENDI = " & CSKKENDI & _
            ",CSKASILKODU = '" & Replace(Trim(CSKASILKODU), "'", "''") & _
            "',CSKASILBORCLU = '" & Replace(Trim(CSKASILBORCLU), "'", "''") & _
            "',CSKASILVERDAIRE = '" & Replace(Trim(CSKASILVERDAIRE), "'", "''") & _
            "',CSKASILVERHESNO = '" & Replace(Trim(CSKASILVERHESNO), "'", "''") & _
            "',CSKSONVERTIP = " & CSKSONVERTIP & _
            ",CSKSONVERKODU = '" & Replace(Trim(CSKSONVERKODU), "'", "''") & _
            "',CSKSONVERADI = '" & Replace(Trim(CSKSONVERADI), "'", "''") & _
            "',CSKBANHESKOD = '" & Replace(Trim(CSKBANHESKOD), "'", "''") & _
            "',CSKBANHESBANKOD = '" & Replace(Trim(CSKBANHESBANKOD), "'", "''") & _
            "',CSKBANHESSUBKOD = '" & Replace(Trim(CSKBANHESSUBKOD), "'", "''") & _
            "',CSKBANCEKHESNO = '" & Replace(Trim(CSKBANCEKHESNO), "'", "''") & _
            "',CSKBANCEKSERINO = '" & Replace(Trim(CSKBANCEKSERINO), "'", "''") & _
            "',CSKBANCEKNO = '" & Replace(Trim(CSKBANCEKNO), "'", "''") & _
            "',CSKARACIBANK = '" & Replace(Trim(CSKARACIBANK), "'", "''") & _
            "',CSKACIK1 = '" & Replace(Trim(CSKACIK1), "'", "''") & _
            "',CSKVADETIPI = " & CSKVADETIPI & _
            ",CSKVADEORAN = " & CommaToPoint(CSKVADEORAN) & _
            ",CSKVADESURE = " & CSKVADESURE & _
            ",CSKVADEGUNSAY = " & CSKVADEGUNSAY & _
            ",CSKVADEERKENORAN = " & CommaToPoint(CSKVADEERKENORAN) & _
            ",CSKEKSIKTUTAR = " & CommaToPoint(CSKEKSIKTUTAR) & _
            ",CSKBASVALOR = " & SQLDateTime(CSKBASVALOR) & _
            ",CSKSONVALOR = " & SQLDateTime(CSKSONVALOR) & _
            ",CSKITIBARTUTAR = " & CommaToPoint(CSKITIBARTUTAR) & _
            ",CSKVADEFARKTUTAR = " & CommaToPoint(CSKVADEFARKTUTAR) & _
            ",CSKPULTUTAR = " & CommaToPoint(CSKPULTUTAR) & _
            ",CSKEKSIKPULTUTAR = " & CommaToPoint(CSKEKSIKPULTUTAR) & _
            ",CSKBANTAKIPNO = '" & Replace(Trim(CSKBANTAKIPNO), "'", "''") & _
            "',CSKMAHKEME = '" & Replace(Trim(CSKMAHKEME), "'", "''") & _
            "',CSKDUZADRES1 = '" & Replace(Trim(CSKDUZADRES1), "'", "''") & _
            "',CSKDUZADRES2 = '" & Replace(Trim(CSKDUZADRES2), "'", "''") & _
            "',CSKDUZADRES3 = '" & Replace(Trim(CSKDUZADRES3), "'", "''") & _
            "',CSKDUZULKE = '" & Replace(Trim(CSKDUZULKE), "'", "''") & _
            "',CSKDUZIL = '" & Replace(Trim(CSKDUZIL), "'", "''") & _
            "',CSKDUZILCE = '" & Replace(Trim(CSKDUZILCE), "'", "''") & _
            "',CSKKEFILKODU1 = '" & Replace(Trim(CSKKEFILKODU1), "'", "''") & _
            "',CSKILKHARTAR = " & SQLDateTime(CSKILKHARTAR) & _
            ",CSKILKHARREFNO = " & CSKILKHARREFNO & _
            ",CSKILKHARFISTIPNO = " & CSKILKHARFISTIPNO & _
            ",CSKILKHARGCFLAG = " & CSKILKHARGCFLAG & _
            ",CSKILKHARPOZKOD = '" & Replace(Trim(CSKILKHARPOZKOD), "'", "''") & _
            "',CSKILKHARKARTTIP = " & CSKILKHARKARTTIP & _
            ",CSKILKHARKARTKOD = '" & Replace(Trim(CSKILKHARKARTKOD), "'", "''") & _
            "',CSKILKHAREVRAKNO = '" & Replace(Trim(CSKILKHAREVRAKNO), "'", "''") & _
            "',CSKSONHARTAR = " & SQLDateTime(CSKSONHARTAR) & _
            ",CSKSONHARREFNO = " & CSKSONHARREFNO & _
            ",CSKSONHARFISTIPNO = " & CSKSONHARFISTIPNO & _
            ",CSKSONHARGCFLAG = " & CSKSONHARGCFLAG & _
            ",CSKSONHARPOZKOD = '" & Replace(Trim(CSKSONHARPOZKOD), "'", "''") & _
            "',CSKSONHARKARTTIP = " & CSKSONHARKARTTIP & _
            ",CSKSONHARKARTKOD = '" & Replace(Trim(CSKSONHARKARTKOD), "'", "''") & _
            "',CSKSONHAREVRAKNO = '" & Replace(Trim(CSKSONHAREVRAKNO), "'", "''") & _
            "',CSKSEVNO = " & CSKSEVNO & _
            ",CSKBARKOD = '" & Replace(Trim(CSKBARKOD), "'", "''") & _
            "',CSKDEVIRFLAG = " & CSKDEVIRFLAG & _
            ",CSKDEVIRTAR = " & SQLDateTime(CSKDEVIRTAR) & _
            " WHERE CSKCSTIP = " & CSKCSTIP

                    ' The server's affected row count is ignored. Correctness relies on the probe
                    ' above having found the row.
                    .ExecuteNonQuery()
                End With
            End If

            ' Only stops the connection if this call opened it. The flag is True here, so the
            ' branch is skipped.
            If bAlreadyConnected = False Then
                Call StopDBConn()
            End If

            ' Return leaves the function here on success, so control never falls through into the
            ' error handler below.
            Return True

        End With
' Reached only through On Error. Err holds the number and description of the failing statement.
ERR_:
        ' Overrides any earlier result, so a failure partway through reports False even if the
        ' probe ran.
        UploadToServer = False
        ' The error is shown to the user and not rethrown, so callers learn of the failure only
        ' from the False result.
        MsgBox("Hata:" & Err.Number & "-" & Err.Description)

    End Function

    ''' <summary>
    ''' Copies server CSNKART rows into the local table. Each row passes through this instance's
    ''' fields and is written by Insert_Local. With bOnlyModified False, the local table is emptied
    ''' first. With True, existing local rows are kept and only rows that come back from the server
    ''' are replaced. The fields are left holding the last row read.
    ''' </summary>
    Public Function Download_All_FromServer(Optional ByVal bOnlyModified As Boolean = False) As Boolean
        Dim cmdDefault As New SqlClient.SqlCommand
        Dim cmdDelete As SqlServerCe.SqlCeCommand
        Dim readerDefault As SqlClient.SqlDataReader
        Dim readerDelete As SqlServerCe.SqlCeDataReader
        Download_All_FromServer = False
        Dim bAlreadyConnected As Boolean
        Dim sSQL As String
        bAlreadyConnected = False
        ' The server connection is needed before anything local is changed. A failure exits with
        ' False and the local table untouched.
        If StartDBConn() = False Then
            MsgBox("Uzak sunucu bağlantısı yapılamadı!")
            Exit Function
        End If
        bAlreadyConnected = True
        ' A full download first clears all local rows, so the local table afterwards holds exactly
        ' what the server query returns.
        If bOnlyModified = False Then
            cmdDelete = New SqlServerCe.SqlCeCommand
            With cmdDelete
                .Connection = dbConnCE
                ' This delete runs before the server query. If the query then fails, the local
                ' table is left empty.
                .CommandText = "DELETE FROM tbCSNKART"
                .ExecuteNonQuery()
                .Dispose()
            End With
        Else
            cmdDelete = New SqlServerCe.SqlCeCommand
            With cmdDelete
                .Connection = dbConnCE
                ' The modified-only path looks up the latest local dteEditDate, while leaving
                ' existing local rows in place.
                .CommandText = "SELECT MAX(dteEditDate) as MAX_EDITDATE FROM tbCSNKART"
                readerDelete = .ExecuteReader
                With readerDelete
                    If .Read Then

                    End If
                    .Close()
                    .Dispose()
                End With
                .Dispose()
            End With
        End If
        ' The rows are read on the server connection, while the deletes and inserts inside the
        ' loop run on the separate local connection. This lets the reader stay open during the
        ' writes.
        With cmdDefault
            .Connection = dbConn
            ' WHERE 1=1 lets an optional condition in sSQL be appended as "AND ..." without
            ' changing the base text. The column list matches the one in Select_Online.
            .CommandText = "SELECT CSKCSTIP, CSKMFTIP,CSKPORTFOYNO,CSKTANZIMTAR,CSKVADETAR,CSKTUTAR,CSKDOVKOD,CSKDOVTUR," & _
            " CSKDOVTUTAR,CSKDOVTIP,CSKSEHIR,CSKILKVERKODU,CSKILKVERADI,CSKKENDI,CSKASILKODU," & _
            " CSKASILBORCLU,CSKASILVERDAIRE,CSKASILVERHESNO,CSKSONVERTIP,CSKSONVERKODU,CSKSONVERADI,CSKBANHESKOD," & _
            " CSKBANHESBANKOD,CSKBANHESSUBKOD,CSKBANCEKHESNO,CSKBANCEKSERINO,CSKBANCEKNO,CSKARACIBANK,CSKACIK1," & _
            " CSKVADETIPI,CSKVADEORAN,CSKVADESURE,CSKVADEGUNSAY,CSKVADEERKENORAN,CSKEKSIKTUTAR,CSKBASVALOR," & _
            " CSKSONVALOR,CSKITIBARTUTAR,CSKVADEFARKTUTAR,CSKPULTUTAR,CSKEKSIKPULTUTAR,CSKBANTAKIPNO,CSKMAHKEME," & _
            " CSKDUZADRES1,CSKDUZADRES2,CSKDUZADRES3,CSKDUZULKE,CSKDUZIL,CSKDUZILCE,CSKKEFILKODU1," & _
            " CSKILKHARTAR,CSKILKHARREFNO,CSKILKHARFISTIPNO,CSKILKHARGCFLAG,CSKILKHARPOZKOD,CSKILKHARKARTTIP,CSKILKHARKARTKOD," & _
            " CSKILKHAREVRAKNO,CSKSONHARTAR,CSKSONHARREFNO,CSKSONHARFISTIPNO,CSKSONHARGCFLAG,CSKSONHARPOZKOD,CSKSONHARKARTTIP," & _
            " CSKSONHARKARTKOD,CSKSONHAREVRAKNO,CSKSEVNO,CSKBARKOD,CSKDEVIRFLAG,CSKDEVIRTAR" & _
            " FROM CSNKART WHERE 1=1 " & sSQL & " "
            readerDefault = .ExecuteReader
            With readerDefault
                ' Finally closes the server reader even if a conversion or a local insert throws
                ' partway through. Rows already copied stay in the local table.
                Try
                ' Each server row is handled in turn: copy it into the fields, delete any local
                ' row with that key, then insert. With 3 server rows, that is 3 delete and insert
                ' pairs, and the fields end with row 3's values.
                While .Read
                    ' Overwriting the fields here is what feeds Insert_Local, which reads only the
                    ' fields. Any reuse of this instance after the download sees the last row.
                    CSKCSTIP = .Item("CSKCSTIP")
                    CSKMFTIP = .Item("CSKMFTIP")
                    CSKPORTFOYNO = .Item("CSKPORTFOYNO")
                    CSKTANZIMTAR = .Item("CSKTANZIMTAR")
                    CSKVADETAR = .Item("CSKVADETAR")
                    CSKTUTAR = .Item("CSKTUTAR")
                    CSKDOVKOD = .Item("CSKDOVKOD")
                    CSKDOVTUR = .Item("CSKDOVTUR")
                    CSKDOVTUTAR = .Item("CSKDOVTUTAR")
                    CSKDOVTIP = .Item("CSKDOVTIP")
                    CSKSEHIR = .Item("CSKSEHIR")
                    CSKILKVERKODU = .Item("CSKILKVERKODU")
                    CSKILKVERADI = .Item("CSKILKVERADI")
                    CSKKENDI = .Item("CSKKENDI")
                    CSKASILKODU = .Item("CSKASILKODU")
                    CSKASILBORCLU = .Item("CSKASILBORCLU")
                    CSKASILVERDAIRE = .Item("CSKASILVERDAIRE")
                    CSKASILVERHESNO = .Item("CSKASILVERHESNO")
                    CSKSONVERTIP = .Item("CSKSONVERTIP")
                    CSKSONVERKODU = .Item("CSKSONVERKODU")
                    CSKSONVERADI = .Item("CSKSONVERADI")
                    CSKBANHESKOD = .Item("CSKBANHESKOD")
                    CSKBANHESBANKOD = .Item("CSKBANHESBANKOD")
                    CSKBANHESSUBKOD = .Item("CSKBANHESSUBKOD")
                    CSKBANCEKHESNO = .Item("CSKBANCEKHESNO")
                    CSKBANCEKSERINO = .Item("CSKBANCEKSERINO")
                    CSKBANCEKNO = .Item("CSKBANCEKNO")
                    CSKARACIBANK = .Item("CSKARACIBANK")
                    CSKACIK1 = .Item("CSKACIK1")
                    CSKVADETIPI = .Item("CSKVADETIPI")
                    CSKVADEORAN = .Item("CSKVADEORAN")
                    CSKVADESURE = .Item("CSKVADESURE")
                    CSKVADEGUNSAY = .Item("CSKVADEGUNSAY")
                    CSKVADEERKENORAN = .Item("CSKVADEERKENORAN")
                    CSKEKSIKTUTAR = .Item("CSKEKSIKTUTAR")
                    CSKBASVALOR = .Item("CSKBASVALOR")
                    CSKSONVALOR = .Item("CSKSONVALOR")
                    CSKITIBARTUTAR = .Item("CSKITIBARTUTAR")
                    CSKVADEFARKTUTAR = .Item("CSKVADEFARKTUTAR")
                    CSKPULTUTAR = .Item("CSKPULTUTAR")
                    CSKEKSIKPULTUTAR = .Item("CSKEKSIKPULTUTAR")
                    CSKBANTAKIPNO = .Item("CSKBANTAKIPNO")
                    CSKMAHKEME = .Item("CSKMAHKEME")
                    CSKDUZADRES1 = .Item("CSKDUZADRES1")
                    CSKDUZADRES2 = .Item("CSKDUZADRES2")
                    CSKDUZADRES3 = .Item("CSKDUZADRES3")
                    CSKDUZULKE = .Item("CSKDUZULKE")
                    CSKDUZIL = .Item("CSKDUZIL")
                    CSKDUZILCE = .Item("CSKDUZILCE")
                    CSKKEFILKODU1 = .Item("CSKKEFILKODU1")
                    CSKILKHARTAR = .Item("CSKILKHARTAR")
                    CSKILKHARREFNO = .Item("CSKILKHARREFNO")
                    CSKILKHARFISTIPNO = .Item("CSKILKHARFISTIPNO")
                    CSKILKHARGCFLAG = .Item("CSKILKHARGCFLAG")
                    CSKILKHARPOZKOD = .Item("CSKILKHARPOZKOD")
                    CSKILKHARKARTTIP = .Item("CSKILKHARKARTTIP")
                    CSKILKHARKARTKOD = .Item("CSKILKHARKARTKOD")
                    CSKILKHAREVRAKNO = .Item("CSKILKHAREVRAKNO")
                    CSKSONHARTAR = .Item("CSKSONHARTAR")
                    CSKSONHARREFNO = .Item("CSKSONHARREFNO")
                    CSKSONHARFISTIPNO = .Item("CSKSONHARFISTIPNO")
                    CSKSONHARGCFLAG = .Item("CSKSONHARGCFLAG")
                    CSKSONHARPOZKOD = .Item("CSKSONHARPOZKOD")
                    CSKSONHARKARTTIP = .Item("CSKSONHARKARTTIP")
                    CSKSONHARKARTKOD = .Item("CSKSONHARKARTKOD")
                    CSKSONHAREVRAKNO = .Item("CSKSONHAREVRAKNO")
                    CSKSEVNO = .Item("CSKSEVNO")
                    CSKBARKOD = .Item("CSKBARKOD")
                    CSKDEVIRFLAG = .Item("CSKDEVIRFLAG")
                    CSKDEVIRTAR = .Item("CSKDEVIRTAR")

                    ' A new local command is created for each row and disposed straight after use,
                    ' so none stays open across iterations.
                    cmdDelete = New SqlServerCe.SqlCeCommand
                    With cmdDelete
                        .Connection = dbConnCE
                        ' Deleting by key before inserting keeps a single local row per CSKCSTIP
                        ' when the same record is downloaded again. This matters because the local
                        ' table has no unique constraint on that column. The key is written as a
                        ' quoted literal and compared against the INT column.
                        .CommandText = "DELETE FROM tbCSNKART WHERE CSKCSTIP ='" & readerDefault.Item("CSKCSTIP") & "'"
                        .ExecuteNonQuery()
                        .Dispose()
                    End With

                    ' Insert_Local writes the fields just loaded. It also writes this instance's
                    ' current bTransfer and leaves dteEditDate to its column default.
                    Call Insert_Local()
                End While
                Finally
                ' Closing the reader is the only cleanup here. The server command itself is not
                ' disposed.
                .Close()
                End Try
            End With
        End With
        ' Set only after the loop finishes. An exception from the loop skips this line and
        ' propagates to the caller.
        Download_All_FromServer = True

        ' StopDBConn runs only when the flag shows that the connection was opened by this call,
        ' and the flag is True here.
        If bAlreadyConnected = False Then
            Call StopDBConn()
        End If
    End Function

    ''' <summary>
    ''' Passing True skips every check, so the instance is usable without touching the database and
    ''' dteEditDate stays at its type default. Otherwise, with an open local connection, it makes
    ''' sure tbCSNKART exists before any other method runs on it.
    ''' </summary>
    Public Sub New(Optional ByVal bNoControl As Boolean = False)

        ' The empty True branch means "do nothing". The ElseIf then quietly skips the setup when
        ' dbConnCE is closed, leaving the table unchecked.
        If bNoControl = True Then
        ElseIf dbConnCE.State <> ConnectionState.Open Then
            Exit Sub
        Else
            Dim cmdDefault As New SqlCeCommand
            Dim readerDefault As SqlCeDataReader
            Dim bTableExist As Boolean
            bTableExist = False
            With cmdDefault
                .Connection = dbConnCE
                ' Any row returned means the table exists. The table name is compared exactly as
                ' written in CreateTable_Local.
                .CommandText = "SELECT * FROM INFORMATION_SCHEMA.TABLES WHERE TABLE_NAME ='tbCSNKART'"
                readerDefault = .ExecuteReader
                With readerDefault
                    If .Read Then
                        bTableExist = True
                    End If
                    ' The reader and command are closed before CreateTable_Local, which issues its
                    ' own command on the same connection.
                    .Close()
                    .Dispose()
                End With
                .Dispose()
            End With
            ' Creating the table only when it is absent keeps the CREATE TABLE in
            ' CreateTable_Local from failing on later constructions.
            If bTableExist = False Then
                CreateTable_Local()
            End If
            ' Starts dteEditDate at 1 January 1900 on the checked path.
            dteEditDate = DateSerial(1900, 1, 1)
        End If

    End Sub

End Class
