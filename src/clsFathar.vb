' Holds one row of FATHAR data in public fields and copies it between a local SQL Server Compact
' table, tbFATHAR, reached through dbConnCE, and a remote SQL Server table, FATHAR, reached
' through dbConn. The constructor resets the fields other than bTransfer. Unless told not to, it
' also creates tbFATHAR when INFORMATION_SCHEMA does not list it. Callers set FATHARREFNO and
' FATHARSIRANO and then call Select_Local, Select_Online, Update_Local or Delete_Local, which all
' address rows by that pair. Insert_Local, UploadToServer and InsertQuery write whatever the
' fields hold at that moment. Download_All_FromServer loads each remote row into the fields and
' re-inserts it locally, so the instance ends up holding the last row it read.
Option Strict Off
Option Explicit On

Imports System.Data.SqlClient
Imports System.Data.SqlServerCe
''' <summary>
''' No method takes row values as parameters. Every statement is built from the current field
''' values, and every read writes back into those same fields. State therefore carries from one call
''' to the next: a Select fills the fields that a later Update_Local, Insert_Local or UploadToServer
''' sends back out.
''' </summary>
Public Class clsFATHAR
    ''' <summary>
    ''' First half of the key pair. Select_Local, Select_Online, Update_Local, Delete_Local and the
    ''' per-row delete in Download_All_FromServer all filter on FATHARREFNO together with
    ''' FATHARSIRANO. It is held as a Long, created as an INT column in tbFATHAR, and appended to
    ''' SQL text as a plain number with no quoting.
    ''' </summary>
    Public FATHARREFNO As Long

    ''' <summary>
    ''' Always written through SQLDateTime. When the remote column is NULL, both remote read paths
    ''' fall back to the same DateSerial value that the constructor assigns.
    ''' </summary>
    Public FATHARTAR As Date

    ''' <summary>
    ''' Long fields like this one are appended to SQL text by default string conversion, without
    ''' CommaToPoint. They are read back with CLng, and on the remote paths a NULL becomes 0.
    ''' </summary>
    Public FATHARTIPI As Long

    Public FATHARGCFLAG As Long

    Public FATHARKAYONC As Long

    Public FATHARIPTALFLAG As Long

    Public FATHARKAYNAK As Long

    Public FATHARIADE As Long

    ''' <summary>
    ''' Every write passes string fields through SqlText, so leading and trailing spaces are dropped
    ''' and each apostrophe is doubled. On the remote read paths each apostrophe is replaced by a
    ''' space before the value reaches the field, so apostrophes do not survive a download.
    ''' </summary>
    Public FATHARCARKOD As String

    ''' <summary>
    ''' Second half of the key pair. Update_Local uses the same field values in its SET list and in
    ''' its WHERE clause, so changing FATHARREFNO or FATHARSIRANO before the call makes it target a
    ''' different row instead of re-keying the current one.
    ''' </summary>
    Public FATHARSIRANO As Long

    Public FATHARKODTIP As Long

    ''' <summary>
    ''' Created as nVARCHAR(40) in tbFATHAR. SqlText trims the text but does not shorten it, so
    ''' longer text reaches the database at full length.
    ''' </summary>
    Public FATHARSTKKOD As String

    ''' <summary>
    ''' Created as nVARCHAR(80) in tbFATHAR, twice the width of the code columns around it.
    ''' </summary>
    Public FATHARSTKCINS As String

    Public FATHARSTKBRM As String

    Public FATHARDEPOKOD As String

    Public FATHARBARKOD As String

    ''' <summary>
    ''' Double fields are written through CommaToPoint rather than raw string conversion, unlike the
    ''' Long fields. They are read back with CDbl, and a remote NULL becomes 0.
    ''' </summary>
    Public FATHARMIKTAR As Double

    Public FATHARFIYAT As Double

    Public FATHARTUTAR As Double

    ''' <summary>
    ''' Created as nVARCHAR(10) in tbFATHAR, the same narrow width as FATHARDOVTUR and FATHARSTKBRM.
    ''' </summary>
    Public FATHARDOVKOD As String

    Public FATHARDOVTUR As String

    Public FATHARDOVTUTAR As Double

    Public FATHARACIKLAMA As String

    Public FATHARKDVYUZ As Double

    Public FATHARISKYUZ1 As Double

    Public FATHARISKYUZ2 As Double

    Public FATHARISKYTUT1 As Double

    Public FATHARISKYTUT2 As Double

    Public FATHARTOPLAMIND As Double

    Public FATHARKDVMATRAH As Double

    Public FATHARKDVTUTAR As Double

    Public FATHARTOPLAMTUT As Double

    Public FATHARPARTINO As String

    Public FATHARMASMER As String

    Public FATHARSERINO1 As String

    Public FATHARSERINO2 As String

    ''' <summary>
    ''' FATHARRB1 to FATHARRB5 are Longs that round-trip through INT columns with default 0. They
    ''' use the same plain number formatting as the other integer fields.
    ''' </summary>
    Public FATHARRB1 As Long

    Public FATHARRB2 As Long

    Public FATHARRB3 As Long

    Public FATHARRB4 As Long

    Public FATHARRB5 As Long

    Public FATHARTOPLAMMAS As Double

    Public FATHARNETTUTAR As Double

    Public FATHARNETFIYAT As Double

    Public FATHARMALIYET As Double

    Public FATHAROTVMATRAH As Double

    Public FATHAROTVORAN As Double

    Public FATHAROTVFIYAT As Double

    Public FATHARTOPOTV As Double

    Public FATHAROTVTUTAR As Double

    Public FATHARDOVFIYAT As Double

    Public FATHAREBTEN As Double

    Public FATHAREBTBOY As Double

    Public FATHAREBTYUK As Double

    Public FATHAREBTHCM As Double

    Public FATHAREBTAGR As Double

    Public FATHARMIKTAR2 As Double

    Public FATHARMIKTAR3 As Double

    Public FATHARMIKTAR4 As Double

    Public FATHARMIKTAR5 As Double

    Public FATHARISKYUZ3 As Double

    Public FATHARISKYUZ4 As Double

    Public FATHARISKYUZ5 As Double

    Public FATHARISKYTUT3 As Double

    Public FATHARISKYTUT4 As Double

    Public FATHARISKYTUT5 As Double

    Public FATHARISKGTUT1 As Double

    Public FATHARISKGTUT2 As Double

    Public FATHARISKGTUT3 As Double

    Public FATHARISKGTUT4 As Double

    Public FATHARISKGTUT5 As Double

    Public FATHARDIGERIND As Double

    ''' <summary>
    ''' FATHARACIKLAMA1 to FATHARACIKLAMA3 are created as nVARCHAR(80), the same as FATHARACIKLAMA.
    ''' Like every text field, they are trimmed and quote-doubled on write.
    ''' </summary>
    Public FATHARACIKLAMA1 As String

    Public FATHARACIKLAMA2 As String

    Public FATHARACIKLAMA3 As String

    Public FATHARSATKOD As String

    Public FATHARODEMEKOD As String

    ''' <summary>
    ''' Created as nVARCHAR(10) in tbFATHAR. It is the last data column in every column list, so new
    ''' columns placed after it must be added to each list in the same position.
    ''' </summary>
    Public FATHAROZKOD As String
    ''' <summary>
    ''' Exists only on the local side. Insert_Local, Update_Local and Select_Local use it, while
    ''' Select_Online, UploadToServer, InsertQuery and Download_All_FromServer never read or send
    ''' it. The constructor does not assign it, so it starts at the Long default of 0, and
    ''' downloaded rows are inserted with whatever value the instance already holds.
    ''' </summary>
    Public bTransfer As Long
    ''' <summary>
    ''' Drives the incremental mode of Download_All_FromServer, which asks the server only for rows
    ''' at or after the newest local value. Insert_Local writes it. Update_Local leaves the stored
    ''' value unchanged. UploadToServer and InsertQuery leave it out of the remote insert.
    ''' </summary>
    Public dteEditDate As Date

    ''' <summary>
    ''' Creates tbFATHAR with an identity column MID as primary key plus one column per field.
    ''' Nothing makes the FATHARREFNO and FATHARSIRANO pair unique, so one key pair can match
    ''' several rows unless callers prevent it. CREATE TABLE fails when the table already exists,
    ''' which is why the constructor queries INFORMATION_SCHEMA before calling this method.
    ''' </summary>
    Public Function CreateTable_Local()
        Dim cmd As New SqlServerCe.SqlCeCommand
        With cmd
            ' The command runs on dbConnCE as it is. This method does not open the connection, so
            ' it must already be open when ExecuteNonQuery runs.
            .Connection = dbConnCE
            ' Text columns get DEFAULT '' and numeric columns get DEFAULT 0, including the two
            ' DATETIME columns. A row inserted with only some of its columns named therefore still
            ' holds values in the rest. The column order here is independent of the INSERT lists,
            ' which name their columns explicitly.
            .CommandText = "CREATE TABLE tbFATHAR(MID INT IDENTITY(1,1) PRIMARY KEY " & _
                 ",FATHARREFNO INT DEFAULT 0 " & _
                 " ,FATHARTAR DATETIME DEFAULT 0 " & _
                 ",FATHARTIPI INT DEFAULT 0 " & _
                 ",FATHARGCFLAG INT DEFAULT 0 " & _
                 ",FATHARKAYONC INT DEFAULT 0 " & _
                 ",FATHARIPTALFLAG INT DEFAULT 0 " & _
                 ",FATHARKAYNAK INT DEFAULT 0 " & _
                 ",FATHARIADE INT DEFAULT 0 " & _
                 " ,FATHARCARKOD nVARCHAR(40)  DEFAULT ''" & _
                 ",FATHARSIRANO INT DEFAULT 0 " & _
                 ",FATHARKODTIP INT DEFAULT 0 " & _
                 ",FATHARSTKKOD nVARCHAR(40)  DEFAULT ''" & _
                 ",FATHARSTKCINS nVARCHAR(80)  DEFAULT ''" & _
                 ",FATHARSTKBRM nVARCHAR(10)  DEFAULT ''" & _
                 ",FATHARDEPOKOD nVARCHAR(40)  DEFAULT ''" & _
                 " ,FATHARBARKOD nVARCHAR(40)  DEFAULT ''" & _
                 ",FATHARMIKTAR FLOAT DEFAULT 0 " & _
                 ",FATHARFIYAT FLOAT DEFAULT 0 " & _
                 ",FATHARTUTAR FLOAT DEFAULT 0 " & _
                 ",FATHARDOVKOD nVARCHAR(10)  DEFAULT ''" & _
                 ",FATHARDOVTUR nVARCHAR(10)  DEFAULT ''" & _
                 ",FATHARDOVTUTAR FLOAT DEFAULT 0 " & _
                 " ,FATHARACIKLAMA nVARCHAR(80)  DEFAULT ''" & _
                 ",FATHARKDVYUZ FLOAT DEFAULT 0 " & _
                 ",FATHARISKYUZ1 FLOAT DEFAULT 0 " & _
                 ",FATHARISKYUZ2 FLOAT DEFAULT 0 " & _
                 ",FATHARISKYTUT1 FLOAT DEFAULT 0 " & _
                 ",FATHARISKYTUT2 FLOAT DEFAULT 0 " & _
                 ",FATHARTOPLAMIND FLOAT DEFAULT 0 " & _
                 " ,FATHARKDVMATRAH FLOAT DEFAULT 0 " & _
                 ",FATHARKDVTUTAR FLOAT DEFAULT 0 " & _
                 ",FATHARTOPLAMTUT FLOAT DEFAULT 0 " & _
                 ",FATHARPARTINO nVARCHAR(40)  DEFAULT ''" & _
                 ",FATHARMASMER nVARCHAR(40)  DEFAULT ''" & _
                 ",FATHARSERINO1 nVARCHAR(40)  DEFAULT ''" & _
                 ",FATHARSERINO2 nVARCHAR(40)  DEFAULT ''" & _
                 " ,FATHARRB1 INT DEFAULT 0 " & _
                 ",FATHARRB2 INT DEFAULT 0 " & _
                 ",FATHARRB3 INT DEFAULT 0 " & _
                 ",FATHARRB4 INT DEFAULT 0 " & _
                 ",FATHARRB5 INT DEFAULT 0 " & _
                 ",FATHARTOPLAMMAS FLOAT DEFAULT 0 " & _
                 ",FATHARNETTUTAR FLOAT DEFAULT 0 " & _
                 " ,FATHARNETFIYAT FLOAT DEFAULT 0 " & _
                 ",FATHARMALIYET FLOAT DEFAULT 0 " & _
                 ",FATHAROTVMATRAH FLOAT DEFAULT 0 " & _
                 ",FATHAROTVORAN FLOAT DEFAULT 0 " & _
                 ",FATHAROTVFIYAT FLOAT DEFAULT 0 " & _
                 ",FATHARTOPOTV FLOAT DEFAULT 0 " & _
                 ",FATHAROTVTUTAR FLOAT DEFAULT 0 " & _
                 " ,FATHARDOVFIYAT FLOAT DEFAULT 0 " & _
                 ",FATHAREBTEN FLOAT DEFAULT 0 " & _
                 ",FATHAREBTBOY FLOAT DEFAULT 0 " & _
                 ",FATHAREBTYUK FLOAT DEFAULT 0 " & _
                 ",FATHAREBTHCM FLOAT DEFAULT 0 " & _
                 ",FATHAREBTAGR FLOAT DEFAULT 0 " & _
                 ",FATHARMIKTAR2 FLOAT DEFAULT 0 " & _
                 " ,FATHARMIKTAR3 FLOAT DEFAULT 0 " & _
                 ",FATHARMIKTAR4 FLOAT DEFAULT 0 " & _
                 ",FATHARMIKTAR5 FLOAT DEFAULT 0 " & _
                 ",FATHARISKYUZ3 FLOAT DEFAULT 0 " & _
                 ",FATHARISKYUZ4 FLOAT DEFAULT 0 " & _
                 ",FATHARISKYUZ5 FLOAT DEFAULT 0 " & _
                 ",FATHARISKYTUT3 FLOAT DEFAULT 0 " & _
                 " ,FATHARISKYTUT4 FLOAT DEFAULT 0 " & _
                 ",FATHARISKYTUT5 FLOAT DEFAULT 0 " & _
                 ",FATHARISKGTUT1 FLOAT DEFAULT 0 " & _
                 ",FATHARISKGTUT2 FLOAT DEFAULT 0 " & _
                 ",FATHARISKGTUT3 FLOAT DEFAULT 0 " & _
                 ",FATHARISKGTUT4 FLOAT DEFAULT 0 " & _
                 ",FATHARISKGTUT5 FLOAT DEFAULT 0 " & _
                 " ,FATHARDIGERIND FLOAT DEFAULT 0 " & _
                 ",FATHARACIKLAMA1 nVARCHAR(80)  DEFAULT ''" & _
                 ",FATHARACIKLAMA2 nVARCHAR(80)  DEFAULT ''" & _
                 ",FATHARACIKLAMA3 nVARCHAR(80)  DEFAULT ''" & _
                 ",FATHARSATKOD nVARCHAR(40)  DEFAULT ''" & _
                 ",FATHARODEMEKOD nVARCHAR(40)  DEFAULT ''" & _
                 ",FATHAROZKOD nVARCHAR(10)  DEFAULT ''" & _
                ",bTransfer INT DEFAULT 0" & _
                ",dteEditDate DATETIME DEFAULT 0" & _
            ")"
            .ExecuteNonQuery()
            .Dispose()
        End With
    End Function

    ''' <summary>
    ''' Trims the value and doubles each single quote so it can sit between the quotes of an SQL
    ''' literal. For example, "  O'NEIL " becomes "O''NEIL", which the database stores as O'NEIL.
    ''' Trim returns an empty string for Nothing, so an unset string field is written as ''.
    ''' </summary>
    Private Function SqlText(ByVal strValue As String) As String
        SqlText = Replace(Trim(strValue), "'", "''")
    End Function

    ''' <summary>
    ''' Appends one tbFATHAR row built from the current fields, including bTransfer and dteEditDate,
    ''' and lets the identity column assign MID. It does not look for an existing row with the same
    ''' key pair. Calling it twice with the same fields stores two rows, which Select_Local,
    ''' Update_Local and Delete_Local would all match. Download_All_FromServer deletes the pair
    ''' before each call.
    ''' </summary>
    Public Function Insert_Local()

        Dim cmd As New SqlServerCe.SqlCeCommand
        With cmd
            .Connection = dbConnCE
            ' The VALUES list must follow the column list position by position. Strings are quoted
            ' after SqlText, Doubles go through CommaToPoint, dates through SQLDateTime, and Longs
            ' are appended as they are. Adding a field means editing CreateTable_Local, both lists
            ' here, Update_Local and the readers.
            .CommandText = "INSERT INTO tbFATHAR (FATHARREFNO, FATHARTAR,FATHARTIPI,FATHARGCFLAG,FATHARKAYONC,FATHARIPTALFLAG,FATHARKAYNAK,FATHARIADE, " & _
                    "FATHARCARKOD,FATHARSIRANO,FATHARKODTIP,FATHARSTKKOD,FATHARSTKCINS,FATHARSTKBRM,FATHARDEPOKOD, " & _
                    "FATHARBARKOD,FATHARMIKTAR,FATHARFIYAT,FATHARTUTAR,FATHARDOVKOD,FATHARDOVTUR,FATHARDOVTUTAR, " & _
                    "FATHARACIKLAMA,FATHARKDVYUZ,FATHARISKYUZ1,FATHARISKYUZ2,FATHARISKYTUT1,FATHARISKYTUT2,FATHARTOPLAMIND, " & _
                    "FATHARKDVMATRAH,FATHARKDVTUTAR,FATHARTOPLAMTUT,FATHARPARTINO,FATHARMASMER,FATHARSERINO1,FATHARSERINO2, " & _
                    "FATHARRB1,FATHARRB2,FATHARRB3,FATHARRB4,FATHARRB5,FATHARTOPLAMMAS,FATHARNETTUTAR, " & _
                    "FATHARNETFIYAT,FATHARMALIYET,FATHAROTVMATRAH,FATHAROTVORAN,FATHAROTVFIYAT,FATHARTOPOTV,FATHAROTVTUTAR, " & _
                    "FATHARDOVFIYAT,FATHAREBTEN,FATHAREBTBOY,FATHAREBTYUK,FATHAREBTHCM,FATHAREBTAGR,FATHARMIKTAR2, " & _
                    "FATHARMIKTAR3,FATHARMIKTAR4,FATHARMIKTAR5,FATHARISKYUZ3,FATHARISKYUZ4,FATHARISKYUZ5,FATHARISKYTUT3, " & _
                    "FATHARISKYTUT4,FATHARISKYTUT5,FATHARISKGTUT1,FATHARISKGTUT2,FATHARISKGTUT3,FATHARISKGTUT4,FATHARISKGTUT5, " & _
                    "FATHARDIGERIND,FATHARACIKLAMA1,FATHARACIKLAMA2,FATHARACIKLAMA3,FATHARSATKOD,FATHARODEMEKOD,FATHAROZKOD,bTransfer,dteEditDate) " & _
                    "VALUES (" & FATHARREFNO & ", " & SQLDateTime(FATHARTAR) & "," & FATHARTIPI & "," & FATHARGCFLAG & "," & FATHARKAYONC & "," & FATHARIPTALFLAG & "," & FATHARKAYNAK & "," & FATHARIADE & ", '" & SqlText(FATHARCARKOD) & "'," & FATHARSIRANO & "," & FATHARKODTIP & ",'" & SqlText(FATHARSTKKOD) & "','" & SqlText(FATHARSTKCINS) & "','" & SqlText(FATHARSTKBRM) & "','" & SqlText(FATHARDEPOKOD) & "', '" & SqlText(FATHARBARKOD) & "'," & CommaToPoint(FATHARMIKTAR) & "," & CommaToPoint(FATHARFIYAT) & "," & CommaToPoint(FATHARTUTAR) & ",'" & SqlText(FATHARDOVKOD) & "','" & SqlText(FATHARDOVTUR) & "'," & CommaToPoint(FATHARDOVTUTAR) & ", '" & SqlText(FATHARACIKLAMA) & "'," & CommaToPoint(FATHARKDVYUZ) & "," & CommaToPoint(FATHARISKYUZ1) & "," & CommaToPoint(FATHARISKYUZ2) & "," & CommaToPoint(FATHARISKYTUT1) & "," & CommaToPoint(FATHARISKYTUT2) & "," & CommaToPoint(FATHARTOPLAMIND) & ", " & CommaToPoint(FATHARKDVMATRAH) & "," & CommaToPoint(FATHARKDVTUTAR) & "," & CommaToPoint(FATHARTOPLAMTUT) & ",'" & SqlText(FATHARPARTINO) & "','" & SqlText(FATHARMASMER) & "','" & SqlText(FATHARSERINO1) & "','" & SqlText(FATHARSERINO2) & "', " & FATHARRB1 & "," & FATHARRB2 & "," & FATHARRB3 & "," & FATHARRB4 & "," & FATHARRB5 & "," & CommaToPoint(FATHARTOPLAMMAS) & "," & CommaToPoint(FATHARNETTUTAR) & ", " & CommaToPoint(FATHARNETFIYAT) & "," & CommaToPoint(FATHARMALIYET) & "," & CommaToPoint(FATHAROTVMATRAH) & "," & CommaToPoint(FATHAROTVORAN) & "," & CommaToPoint(FATHAROTVFIYAT) & "," & CommaToPoint(FATHARTOPOTV) & "," & CommaToPoint(FATHAROTVTUTAR) & ", " & CommaToPoint(FATHARDOVFIYAT) & "," & CommaToPoint(FATHAREBTEN) & "," & CommaToPoint(FATHAREBTBOY) & "," & CommaToPoint(FATHAREBTYUK) & "," & CommaToPoint(FATHAREBTHCM) & "," & CommaToPoint(FATHAREBTAGR) & "," & CommaToPoint(FATHARMIKTAR2) & ", " & CommaToPoint(FATHARMIKTAR3) & "," & CommaToPoint(FATHARMIKTAR4) & "," & CommaToPoint(FATHARMIKTAR5) & "," & CommaToPoint(FATHARISKYUZ3) & "," & CommaToPoint(FATHARISKYUZ4) & "," & CommaToPoint(FATHARISKYUZ5) & "," & CommaToPoint(FATHARISKYTUT3) & ", " & CommaToPoint(FATHARISKYTUT4) & "," & CommaToPoint(FATHARISKYTUT5) & "," & CommaToPoint(FATHARISKGTUT1) & "," & CommaToPoint(FATHARISKGTUT2) & "," & CommaToPoint(FATHARISKGTUT3) & "," & CommaToPoint(FATHARISKGTUT4) & "," & CommaToPoint(FATHARISKGTUT5) & ", " & CommaToPoint(FATHARDIGERIND) & ",'" & SqlText(FATHARACIKLAMA1) & "','" & SqlText(FATHARACIKLAMA2) & "','" & SqlText(FATHARACIKLAMA3) & "','" & SqlText(FATHARSATKOD) & "','" & SqlText(FATHARODEMEKOD) & "','" & SqlText(FATHAROZKOD) & "'," & bTransfer & "," & SQLDateTime(dteEditDate) & ")"
            .ExecuteNonQuery()
            .Dispose()
        End With
    End Function

    ''' <summary>
    ''' Overwrites every tbFATHAR row whose FATHARREFNO and FATHARSIRANO equal the current fields,
    ''' using all other field values, with bTransfer included and dteEditDate left out. If no row
    ''' matches, nothing is written, no row is added and no error is raised, so this cannot stand in
    ''' for Insert_Local.
    ''' </summary>
    Public Function Update_Local()

        Dim cmd As New SqlServerCe.SqlCeCommand
        With cmd
            .Connection = dbConnCE
            ' Because SET and WHERE read the same field values, the key columns are rewritten with
            ' the values they already hold. The statement can change every column except the key
            ' pair and dteEditDate.
            .CommandText = "UPDATE tbFATHAR SET FATHARREFNO = " & FATHARREFNO & ",FATHARTAR = " & SQLDateTime(FATHARTAR) & ",FATHARTIPI = " & FATHARTIPI & ",FATHARGCFLAG = " & FATHARGCFLAG & ",FATHARKAYONC = " & FATHARKAYONC & ",FATHARIPTALFLAG = " & FATHARIPTALFLAG & ",FATHARKAYNAK = " & FATHARKAYNAK & ",FATHARIADE = " & FATHARIADE & ",FATHARCARKOD = '" & SqlText(FATHARCARKOD) & "',FATHARSIRANO = " & FATHARSIRANO & ",FATHARKODTIP = " & FATHARKODTIP & ",FATHARSTKKOD = '" & SqlText(FATHARSTKKOD) & "',FATHARSTKCINS = '" & SqlText(FATHARSTKCINS) & "',FATHARSTKBRM = '" & SqlText(FATHARSTKBRM) & "',FATHARDEPOKOD = '" & SqlText(FATHARDEPOKOD) & "',FATHARBARKOD = '" & SqlText(FATHARBARKOD) & "',FATHARMIKTAR = " & CommaToPoint(FATHARMIKTAR) & ",FATHARFIYAT = " & CommaToPoint(FATHARFIYAT) & ",FATHARTUTAR = " & CommaToPoint(FATHARTUTAR) & ",FATHARDOVKOD = '" & SqlText(FATHARDOVKOD) & "',FATHARDOVTUR = '" & SqlText(FATHARDOVTUR) & "',FATHARDOVTUTAR = " & CommaToPoint(FATHARDOVTUTAR) & ",FATHARACIKLAMA = '" & SqlText(FATHARACIKLAMA) & "',FATHARKDVYUZ = " & CommaToPoint(FATHARKDVYUZ) & ",FATHARISKYUZ1 = " & CommaToPoint(FATHARISKYUZ1) & ",FATHARISKYUZ2 = " & CommaToPoint(FATHARISKYUZ2) & ",FATHARISKYTUT1 = " & CommaToPoint(FATHARISKYTUT1) & ",FATHARISKYTUT2 = " & CommaToPoint(FATHARISKYTUT2) & ",FATHARTOPLAMIND = " & CommaToPoint(FATHARTOPLAMIND) & ",FATHARKDVMATRAH = " & CommaToPoint(FATHARKDVMATRAH) & ",FATHARKDVTUTAR = " & CommaToPoint(FATHARKDVTUTAR) & ",FATHARTOPLAMTUT = " & CommaToPoint(FATHARTOPLAMTUT) & ",FATHARPARTINO = '" & SqlText(FATHARPARTINO) & "',FATHARMASMER = '" & SqlText(FATHARMASMER) & "',FATHARSERINO1 = '" & SqlText(FATHARSERINO1) & "',FATHARSERINO2 = '" & SqlText(FATHARSERINO2) & "',FATHARRB1 = " & FATHARRB1 & ",FATHARRB2 = " & FATHARRB2 & ",FATHARRB3 = " & FATHARRB3 & ",FATHARRB4 = " & FATHARRB4 & ",FATHARRB5 = " & FATHARRB5 & ",FATHARTOPLAMMAS = " & CommaToPoint(FATHARTOPLAMMAS) & ",FATHARNETTUTAR = " & CommaToPoint(FATHARNETTUTAR) & ",FATHARNETFIYAT = " & CommaToPoint(FATHARNETFIYAT) & ",FATHARMALIYET = " & CommaToPoint(FATHARMALIYET) & ",FATHAROTVMATRAH = " & CommaToPoint(FATHAROTVMATRAH) & ",FATHAROTVORAN = " & CommaToPoint(FATHAROTVORAN) & ",FATHAROTVFIYAT = " & CommaToPoint(FATHAROTVFIYAT) & ",FATHARTOPOTV = " & CommaToPoint(FATHARTOPOTV) & ",FATHAROTVTUTAR = " & CommaToPoint(FATHAROTVTUTAR) & ",FATHARDOVFIYAT = " & CommaToPoint(FATHARDOVFIYAT) & ",FATHAREBTEN = " & CommaToPoint(FATHAREBTEN) & ",FATHAREBTBOY = " & CommaToPoint(FATHAREBTBOY) & ",FATHAREBTYUK = " & CommaToPoint(FATHAREBTYUK) & ",FATHAREBTHCM = " & CommaToPoint(FATHAREBTHCM) & ",FATHAREBTAGR = " & CommaToPoint(FATHAREBTAGR) & ",FATHARMIKTAR2 = " & CommaToPoint(FATHARMIKTAR2) & ",FATHARMIKTAR3 = " & CommaToPoint(FATHARMIKTAR3) & ",FATHARMIKTAR4 = " & CommaToPoint(FATHARMIKTAR4) & ",FATHARMIKTAR5 = " & CommaToPoint(FATHARMIKTAR5) & ",FATHARISKYUZ3 = " & CommaToPoint(FATHARISKYUZ3) & ",FATHARISKYUZ4 = " & CommaToPoint(FATHARISKYUZ4) & ",FATHARISKYUZ5 = " & CommaToPoint(FATHARISKYUZ5) & ",FATHARISKYTUT3 = " & CommaToPoint(FATHARISKYTUT3) & ",FATHARISKYTUT4 = " & CommaToPoint(FATHARISKYTUT4) & ",FATHARISKYTUT5 = " & CommaToPoint(FATHARISKYTUT5) & ",FATHARISKGTUT1 = " & CommaToPoint(FATHARISKGTUT1) & ",FATHARISKGTUT2 = " & CommaToPoint(FATHARISKGTUT2) & ",FATHARISKGTUT3 = " & CommaToPoint(FATHARISKGTUT3) & ",FATHARISKGTUT4 = " & CommaToPoint(FATHARISKGTUT4) & ",FATHARISKGTUT5 = " & CommaToPoint(FATHARISKGTUT5) & ",FATHARDIGERIND = " & CommaToPoint(FATHARDIGERIND) & ",FATHARACIKLAMA1 = '" & SqlText(FATHARACIKLAMA1) & "',FATHARACIKLAMA2 = '" & SqlText(FATHARACIKLAMA2) & "',FATHARACIKLAMA3 = '" & SqlText(FATHARACIKLAMA3) & "',FATHARSATKOD = '" & SqlText(FATHARSATKOD) & "',FATHARODEMEKOD = '" & SqlText(FATHARODEMEKOD) & "',FATHAROZKOD = '" & SqlText(FATHAROZKOD) & "' ,bTransfer = " & bTransfer & " WHERE FATHARREFNO = " & FATHARREFNO & " AND FATHARSIRANO = " & FATHARSIRANO
            .ExecuteNonQuery()
            .Dispose()
        End With
    End Function

    ''' <summary>
    ''' Removes every tbFATHAR row matching the current key pair, so duplicates from repeated
    ''' Insert_Local calls are removed together. Zero matching rows is not an error, and the fields
    ''' themselves are left unchanged.
    ''' </summary>
    Public Sub Delete_Local()

        Dim cmd As New SqlServerCe.SqlCeCommand
        With cmd
            .Connection = dbConnCE
            .CommandText = "DELETE FROM tbFATHAR WHERE FATHARREFNO = " & FATHARREFNO & " AND FATHARSIRANO = " & FATHARSIRANO
            .ExecuteNonQuery()
            .Dispose()
        End With
    End Sub

    ''' <summary>
    ''' Returns False without touching the fields when dbConnCE is not open. Otherwise it returns
    ''' True whether or not a row matched. On a match the fields take the values of the first row
    ''' the reader returns; with no match they keep what they held. True therefore does not mean a
    ''' row was found.
    ''' </summary>
    Public Function Select_Local() As Boolean

        Dim cmd As New SqlServerCe.SqlCeCommand
        Dim dr As SqlServerCe.SqlCeDataReader

        Select_Local = False

        ' Checking the state first turns a closed local connection into a False result instead of
        ' an exception from ExecuteReader.
        If dbConnCE.State <> ConnectionState.Open Then
            Exit Function
        End If

        With cmd
            .Connection = dbConnCE
            ' SELECT * is read by column name below, so MID and the physical column order of
            ' tbFATHAR do not affect the mapping.
            .CommandText = "SELECT * FROM tbFATHAR WHERE FATHARREFNO = " & FATHARREFNO & " AND FATHARSIRANO = " & FATHARSIRANO
            dr = .ExecuteReader()

            If dr.Read() Then
                ' Every column except dteEditDate is converted directly with CLng, CDate, CStr or
                ' CDbl, with no DBNull check. Rows inserted through Insert_Local name every
                ' column, and the table defaults cover columns left unnamed, so these reads rely
                ' on the columns holding values.
                FATHARREFNO = CLng(dr.Item("FATHARREFNO"))
                FATHARTAR = CDate(dr.Item("FATHARTAR"))
                FATHARTIPI = CLng(dr.Item("FATHARTIPI"))
                FATHARGCFLAG = CLng(dr.Item("FATHARGCFLAG"))
                FATHARKAYONC = CLng(dr.Item("FATHARKAYONC"))
                FATHARIPTALFLAG = CLng(dr.Item("FATHARIPTALFLAG"))
                FATHARKAYNAK = CLng(dr.Item("FATHARKAYNAK"))
                FATHARIADE = CLng(dr.Item("FATHARIADE"))
                FATHARCARKOD = CStr(dr.Item("FATHARCARKOD"))
                FATHARSIRANO = CLng(dr.Item("FATHARSIRANO"))
                FATHARKODTIP = CLng(dr.Item("FATHARKODTIP"))
                FATHARSTKKOD = CStr(dr.Item("FATHARSTKKOD"))
                FATHARSTKCINS = CStr(dr.Item("FATHARSTKCINS"))
                FATHARSTKBRM = CStr(dr.Item("FATHARSTKBRM"))
                FATHARDEPOKOD = CStr(dr.Item("FATHARDEPOKOD"))
                FATHARBARKOD = CStr(dr.Item("FATHARBARKOD"))
                FATHARMIKTAR = CDbl(dr.Item("FATHARMIKTAR"))
                FATHARFIYAT = CDbl(dr.Item("FATHARFIYAT"))
                FATHARTUTAR = CDbl(dr.Item("FATHARTUTAR"))
                FATHARDOVKOD = CStr(dr.Item("FATHARDOVKOD"))
                FATHARDOVTUR = CStr(dr.Item("FATHARDOVTUR"))
                FATHARDOVTUTAR = CDbl(dr.Item("FATHARDOVTUTAR"))
                FATHARACIKLAMA = CStr(dr.Item("FATHARACIKLAMA"))
                FATHARKDVYUZ = CDbl(dr.Item("FATHARKDVYUZ"))
                FATHARISKYUZ1 = CDbl(dr.Item("FATHARISKYUZ1"))
                FATHARISKYUZ2 = CDbl(dr.Item("FATHARISKYUZ2"))
                FATHARISKYTUT1 = CDbl(dr.Item("FATHARISKYTUT1"))
                FATHARISKYTUT2 = CDbl(dr.Item("FATHARISKYTUT2"))
                FATHARTOPLAMIND = CDbl(dr.Item("FATHARTOPLAMIND"))
                FATHARKDVMATRAH = CDbl(dr.Item("FATHARKDVMATRAH"))
                FATHARKDVTUTAR = CDbl(dr.Item("FATHARKDVTUTAR"))
                FATHARTOPLAMTUT = CDbl(dr.Item("FATHARTOPLAMTUT"))
                FATHARPARTINO = CStr(dr.Item("FATHARPARTINO"))
                FATHARMASMER = CStr(dr.Item("FATHARMASMER"))
                FATHARSERINO1 = CStr(dr.Item("FATHARSERINO1"))
                FATHARSERINO2 = CStr(dr.Item("FATHARSERINO2"))
                FATHARRB1 = CLng(dr.Item("FATHARRB1"))
                FATHARRB2 = CLng(dr.Item("FATHARRB2"))
                FATHARRB3 = CLng(dr.Item("FATHARRB3"))
                FATHARRB4 = CLng(dr.Item("FATHARRB4"))
                FATHARRB5 = CLng(dr.Item("FATHARRB5"))
                FATHARTOPLAMMAS = CDbl(dr.Item("FATHARTOPLAMMAS"))
                FATHARNETTUTAR = CDbl(dr.Item("FATHARNETTUTAR"))
                FATHARNETFIYAT = CDbl(dr.Item("FATHARNETFIYAT"))
                FATHARMALIYET = CDbl(dr.Item("FATHARMALIYET"))
                FATHAROTVMATRAH = CDbl(dr.Item("FATHAROTVMATRAH"))
                FATHAROTVORAN = CDbl(dr.Item("FATHAROTVORAN"))
                FATHAROTVFIYAT = CDbl(dr.Item("FATHAROTVFIYAT"))
                FATHARTOPOTV = CDbl(dr.Item("FATHARTOPOTV"))
                FATHAROTVTUTAR = CDbl(dr.Item("FATHAROTVTUTAR"))
                FATHARDOVFIYAT = CDbl(dr.Item("FATHARDOVFIYAT"))
                FATHAREBTEN = CDbl(dr.Item("FATHAREBTEN"))
                FATHAREBTBOY = CDbl(dr.Item("FATHAREBTBOY"))
                FATHAREBTYUK = CDbl(dr.Item("FATHAREBTYUK"))
                FATHAREBTHCM = CDbl(dr.Item("FATHAREBTHCM"))
                FATHAREBTAGR = CDbl(dr.Item("FATHAREBTAGR"))
                FATHARMIKTAR2 = CDbl(dr.Item("FATHARMIKTAR2"))
                FATHARMIKTAR3 = CDbl(dr.Item("FATHARMIKTAR3"))
                FATHARMIKTAR4 = CDbl(dr.Item("FATHARMIKTAR4"))
                FATHARMIKTAR5 = CDbl(dr.Item("FATHARMIKTAR5"))
                FATHARISKYUZ3 = CDbl(dr.Item("FATHARISKYUZ3"))
                FATHARISKYUZ4 = CDbl(dr.Item("FATHARISKYUZ4"))
                FATHARISKYUZ5 = CDbl(dr.Item("FATHARISKYUZ5"))
                FATHARISKYTUT3 = CDbl(dr.Item("FATHARISKYTUT3"))
                FATHARISKYTUT4 = CDbl(dr.Item("FATHARISKYTUT4"))
                FATHARISKYTUT5 = CDbl(dr.Item("FATHARISKYTUT5"))
                FATHARISKGTUT1 = CDbl(dr.Item("FATHARISKGTUT1"))
                FATHARISKGTUT2 = CDbl(dr.Item("FATHARISKGTUT2"))
                FATHARISKGTUT3 = CDbl(dr.Item("FATHARISKGTUT3"))
                FATHARISKGTUT4 = CDbl(dr.Item("FATHARISKGTUT4"))
                FATHARISKGTUT5 = CDbl(dr.Item("FATHARISKGTUT5"))
                FATHARDIGERIND = CDbl(dr.Item("FATHARDIGERIND"))
                FATHARACIKLAMA1 = CStr(dr.Item("FATHARACIKLAMA1"))
                FATHARACIKLAMA2 = CStr(dr.Item("FATHARACIKLAMA2"))
                FATHARACIKLAMA3 = CStr(dr.Item("FATHARACIKLAMA3"))
                FATHARSATKOD = CStr(dr.Item("FATHARSATKOD"))
                FATHARODEMEKOD = CStr(dr.Item("FATHARODEMEKOD"))
                FATHAROZKOD = CStr(dr.Item("FATHAROZKOD"))
                ' Only dteEditDate goes through IfDBNull, with the same DateSerial fallback used
                ' on the remote paths, so a missing edit date still yields a date value.
                dteEditDate = CDate(IfDBNull(dr.Item("dteEditDate"), DateSerial(1899, 12, 30)))
                bTransfer = CLng(dr.Item("bTransfer"))
            End If
            ' The reader is closed and disposed before the command, inside the With block. This
            ' happens whether or not a row was read.
            dr.Close()
            dr.Dispose()
            cmd.Dispose()

            Select_Local = True
        End With
    End Function
    ''' <summary>
    ''' Loads the remote FATHAR row matching the current key pair into the fields. If StartDBConn
    ''' returns False, it shows a message and returns False with the fields unchanged. Otherwise it
    ''' returns True even when no row matched, leaving the fields as they were. Unlike Select_Local,
    ''' every column passes through IfDBNull with a fallback, and bTransfer is neither selected nor
    ''' changed.
    ''' </summary>
    Public Function Select_Online() As Boolean

        Dim cmd As New SqlClient.SqlCommand
        Dim dr As SqlClient.SqlDataReader

        Select_Online = False

        Dim bActive As Boolean = False


        If StartDBConn() = False Then
            ' The message box blocks until dismissed. The function then exits with the False set
            ' above, before any command is built.
            MsgBox("Uzak sunucu bağlantısı yapılamadı!")
            Exit Function
        Else
            bActive = True
        End If

        With cmd
            .Connection = dbConn
            ' Columns are listed explicitly instead of SELECT *, so only these columns are
            ' requested from FATHAR. bTransfer is not among them, which is why it keeps its
            ' in-memory value.
            .CommandText = "SELECT FATHARREFNO, FATHARTAR,FATHARTIPI,FATHARGCFLAG,FATHARKAYONC,FATHARIPTALFLAG,FATHARKAYNAK,FATHARIADE, " & _
                    "FATHARCARKOD,FATHARSIRANO,FATHARKODTIP,FATHARSTKKOD,FATHARSTKCINS,FATHARSTKBRM,FATHARDEPOKOD, " & _
                    "FATHARBARKOD,FATHARMIKTAR,FATHARFIYAT,FATHARTUTAR,FATHARDOVKOD,FATHARDOVTUR,FATHARDOVTUTAR, " & _
                    "FATHARACIKLAMA,FATHARKDVYUZ,FATHARISKYUZ1,FATHARISKYUZ2,FATHARISKYTUT1,FATHARISKYTUT2,FATHARTOPLAMIND, " & _
                    "FATHARKDVMATRAH,FATHARKDVTUTAR,FATHARTOPLAMTUT,FATHARPARTINO,FATHARMASMER,FATHARSERINO1,FATHARSERINO2, " & _
                    "FATHARRB1,FATHARRB2,FATHARRB3,FATHARRB4,FATHARRB5,FATHARTOPLAMMAS,FATHARNETTUTAR, " & _
                    "FATHARNETFIYAT,FATHARMALIYET,FATHAROTVMATRAH,FATHAROTVORAN,FATHAROTVFIYAT,FATHARTOPOTV,FATHAROTVTUTAR, " & _
                    "FATHARDOVFIYAT,FATHAREBTEN,FATHAREBTBOY,FATHAREBTYUK,FATHAREBTHCM,FATHAREBTAGR,FATHARMIKTAR2, " & _
                    "FATHARMIKTAR3,FATHARMIKTAR4,FATHARMIKTAR5,FATHARISKYUZ3,FATHARISKYUZ4,FATHARISKYUZ5,FATHARISKYTUT3, " & _
                    "FATHARISKYTUT4,FATHARISKYTUT5,FATHARISKGTUT1,FATHARISKGTUT2,FATHARISKGTUT3,FATHARISKGTUT4,FATHARISKGTUT5, " & _
                    "FATHARDIGERIND,FATHARACIKLAMA1,FATHARACIKLAMA2,FATHARACIKLAMA3,FATHARSATKOD,FATHARODEMEKOD,FATHAROZKOD,dteEditDate FROM FATHAR WHERE FATHARREFNO = " & FATHARREFNO & " AND FATHARSIRANO = " & FATHARSIRANO
            dr = .ExecuteReader()

            If dr.Read() Then
                ' A NULL Long or Double becomes 0 and a NULL string becomes empty. FATHARTAR falls
                ' back to the constructor's DateSerial value, and dteEditDate to the same fallback
                ' Select_Local uses. A row with NULLs therefore loads without conversion errors.
                FATHARREFNO = CLng(IfDBNull(dr.Item("FATHARREFNO"), 0))
                FATHARTAR = CDate(IfDBNull(dr.Item("FATHARTAR"), DateSerial(1900, 1, 1)))
                FATHARTIPI = CLng(IfDBNull(dr.Item("FATHARTIPI"), 0))
                FATHARGCFLAG = CLng(IfDBNull(dr.Item("FATHARGCFLAG"), 0))
                FATHARKAYONC = CLng(IfDBNull(dr.Item("FATHARKAYONC"), 0))
                FATHARIPTALFLAG = CLng(IfDBNull(dr.Item("FATHARIPTALFLAG"), 0))
                FATHARKAYNAK = CLng(IfDBNull(dr.Item("FATHARKAYNAK"), 0))
                FATHARIADE = CLng(IfDBNull(dr.Item("FATHARIADE"), 0))
                ' Apostrophes in remote text are replaced by spaces rather than kept. For example,
                ' O'NEIL comes back as O NEIL, so a later SqlText finds no quote to double and the
                ' local copy differs from the server value.
                FATHARCARKOD = Replace(CStr(IfDBNull(dr.Item("FATHARCARKOD"), "")), "'", " ")
                FATHARSIRANO = CLng(IfDBNull(dr.Item("FATHARSIRANO"), 0))
                FATHARKODTIP = CLng(IfDBNull(dr.Item("FATHARKODTIP"), 0))
                FATHARSTKKOD = Replace(CStr(IfDBNull(dr.Item("FATHARSTKKOD"), "")), "'", " ")
                FATHARSTKCINS = Replace(CStr(IfDBNull(dr.Item("FATHARSTKCINS"), "")), "'", " ")
                FATHARSTKBRM = Replace(CStr(IfDBNull(dr.Item("FATHARSTKBRM"), "")), "'", " ")
                FATHARDEPOKOD = Replace(CStr(IfDBNull(dr.Item("FATHARDEPOKOD"), "")), "'", " ")
                FATHARBARKOD = Replace(CStr(IfDBNull(dr.Item("FATHARBARKOD"), "")), "'", " ")
                FATHARMIKTAR = CDbl(IfDBNull(dr.Item("FATHARMIKTAR"), 0))
                FATHARFIYAT = CDbl(IfDBNull(dr.Item("FATHARFIYAT"), 0))
                FATHARTUTAR = CDbl(IfDBNull(dr.Item("FATHARTUTAR"), 0))
                FATHARDOVKOD = Replace(CStr(IfDBNull(dr.Item("FATHARDOVKOD"), "")), "'", " ")
                FATHARDOVTUR = Replace(CStr(IfDBNull(dr.Item("FATHARDOVTUR"), "")), "'", " ")
                FATHARDOVTUTAR = CDbl(IfDBNull(dr.Item("FATHARDOVTUTAR"), 0))
                FATHARACIKLAMA = Replace(CStr(IfDBNull(dr.Item("FATHARACIKLAMA"), "")), "'", " ")
                FATHARKDVYUZ = CDbl(IfDBNull(dr.Item("FATHARKDVYUZ"), 0))
                FATHARISKYUZ1 = CDbl(IfDBNull(dr.Item("FATHARISKYUZ1"), 0))
                FATHARISKYUZ2 = CDbl(IfDBNull(dr.Item("FATHARISKYUZ2"), 0))
                FATHARISKYTUT1 = CDbl(IfDBNull(dr.Item("FATHARISKYTUT1"), 0))
                FATHARISKYTUT2 = CDbl(IfDBNull(dr.Item("FATHARISKYTUT2"), 0))
                FATHARTOPLAMIND = CDbl(IfDBNull(dr.Item("FATHARTOPLAMIND"), 0))
                FATHARKDVMATRAH = CDbl(IfDBNull(dr.Item("FATHARKDVMATRAH"), 0))
                FATHARKDVTUTAR = CDbl(IfDBNull(dr.Item("FATHARKDVTUTAR"), 0))
                FATHARTOPLAMTUT = CDbl(IfDBNull(dr.Item("FATHARTOPLAMTUT"), 0))
                FATHARPARTINO = Replace(CStr(IfDBNull(dr.Item("FATHARPARTINO"), "")), "'", " ")
                FATHARMASMER = Replace(CStr(IfDBNull(dr.Item("FATHARMASMER"), "")), "'", " ")
                FATHARSERINO1 = Replace(CStr(IfDBNull(dr.Item("FATHARSERINO1"), "")), "'", " ")
                FATHARSERINO2 = Replace(CStr(IfDBNull(dr.Item("FATHARSERINO2"), "")), "'", " ")
                FATHARRB1 = CLng(IfDBNull(dr.Item("FATHARRB1"), 0))
                FATHARRB2 = CLng(IfDBNull(dr.Item("FATHARRB2"), 0))
                FATHARRB3 = CLng(IfDBNull(dr.Item("FATHARRB3"), 0))
                FATHARRB4 = CLng(IfDBNull(dr.Item("FATHARRB4"), 0))
                FATHARRB5 = CLng(IfDBNull(dr.Item("FATHARRB5"), 0))
                FATHARTOPLAMMAS = CDbl(IfDBNull(dr.Item("FATHARTOPLAMMAS"), 0))
                FATHARNETTUTAR = CDbl(IfDBNull(dr.Item("FATHARNETTUTAR"), 0))
                FATHARNETFIYAT = CDbl(IfDBNull(dr.Item("FATHARNETFIYAT"), 0))
                FATHARMALIYET = CDbl(IfDBNull(dr.Item("FATHARMALIYET"), 0))
                FATHAROTVMATRAH = CDbl(IfDBNull(dr.Item("FATHAROTVMATRAH"), 0))
                FATHAROTVORAN = CDbl(IfDBNull(dr.Item("FATHAROTVORAN"), 0))
                FATHAROTVFIYAT = CDbl(IfDBNull(dr.Item("FATHAROTVFIYAT"), 0))
                FATHARTOPOTV = CDbl(IfDBNull(dr.Item("FATHARTOPOTV"), 0))
                FATHAROTVTUTAR = CDbl(IfDBNull(dr.Item("FATHAROTVTUTAR"), 0))
                FATHARDOVFIYAT = CDbl(IfDBNull(dr.Item("FATHARDOVFIYAT"), 0))
                FATHAREBTEN = CDbl(IfDBNull(dr.Item("FATHAREBTEN"), 0))
                FATHAREBTBOY = CDbl(IfDBNull(dr.Item("FATHAREBTBOY"), 0))
                FATHAREBTYUK = CDbl(IfDBNull(dr.Item("FATHAREBTYUK"), 0))
                FATHAREBTHCM = CDbl(IfDBNull(dr.Item("FATHAREBTHCM"), 0))
                FATHAREBTAGR = CDbl(IfDBNull(dr.Item("FATHAREBTAGR"), 0))
                FATHARMIKTAR2 = CDbl(IfDBNull(dr.Item("FATHARMIKTAR2"), 0))
                FATHARMIKTAR3 = CDbl(IfDBNull(dr.Item("FATHARMIKTAR3"), 0))
                FATHARMIKTAR4 = CDbl(IfDBNull(dr.Item("FATHARMIKTAR4"), 0))
                FATHARMIKTAR5 = CDbl(IfDBNull(dr.Item("FATHARMIKTAR5"), 0))
                FATHARISKYUZ3 = CDbl(IfDBNull(dr.Item("FATHARISKYUZ3"), 0))
                FATHARISKYUZ4 = CDbl(IfDBNull(dr.Item("FATHARISKYUZ4"), 0))
                FATHARISKYUZ5 = CDbl(IfDBNull(dr.Item("FATHARISKYUZ5"), 0))
                FATHARISKYTUT3 = CDbl(IfDBNull(dr.Item("FATHARISKYTUT3"), 0))
                FATHARISKYTUT4 = CDbl(IfDBNull(dr.Item("FATHARISKYTUT4"), 0))
                FATHARISKYTUT5 = CDbl(IfDBNull(dr.Item("FATHARISKYTUT5"), 0))
                FATHARISKGTUT1 = CDbl(IfDBNull(dr.Item("FATHARISKGTUT1"), 0))
                FATHARISKGTUT2 = CDbl(IfDBNull(dr.Item("FATHARISKGTUT2"), 0))
                FATHARISKGTUT3 = CDbl(IfDBNull(dr.Item("FATHARISKGTUT3"), 0))
                FATHARISKGTUT4 = CDbl(IfDBNull(dr.Item("FATHARISKGTUT4"), 0))
                FATHARISKGTUT5 = CDbl(IfDBNull(dr.Item("FATHARISKGTUT5"), 0))
                FATHARDIGERIND = CDbl(IfDBNull(dr.Item("FATHARDIGERIND"), 0))
                FATHARACIKLAMA1 = Replace(CStr(IfDBNull(dr.Item("FATHARACIKLAMA1"), "")), "'", " ")
                FATHARACIKLAMA2 = Replace(CStr(IfDBNull(dr.Item("FATHARACIKLAMA2"), "")), "'", " ")
                FATHARACIKLAMA3 = Replace(CStr(IfDBNull(dr.Item("FATHARACIKLAMA3"), "")), "'", " ")
                FATHARSATKOD = Replace(CStr(IfDBNull(dr.Item("FATHARSATKOD"), "")), "'", " ")
                FATHARODEMEKOD = Replace(CStr(IfDBNull(dr.Item("FATHARODEMEKOD"), "")), "'", " ")
                FATHAROZKOD = Replace(CStr(IfDBNull(dr.Item("FATHAROZKOD"), "")), "'", " ")
                dteEditDate = CDate(IfDBNull(dr.Item("dteEditDate"), DateSerial(1899, 12, 30)))
            End If

            ' Only the reader is closed here. The command object and the dbConn connection are
            ' left as they are when the function returns True.
            dr.Close()

            Select_Online = True

            If bActive = False Then StopDBConn()
        End With
    End Function

    ''' <summary>
    ''' Inserts the current fields as a new row in the remote FATHAR table. It first requires
    ''' dbConnCE to be open and StartDBConn to succeed, and otherwise shows a message and returns
    ''' False. MID, bTransfer and dteEditDate are not sent, so this statement does not set the
    ''' server row's edit date.
    ''' </summary>
    Public Function UploadToServer() As Boolean

        Dim cmd As New SqlClient.SqlCommand

        Dim bActive As Boolean

        UploadToServer = False

        ' From here on, any runtime error jumps to ERR_, including a failed StartDBConn call or
        ' ExecuteNonQuery. The result is then False and the message shows Err.Number and
        ' Err.Description.
        On Error GoTo ERR_

        If dbConnCE.State <> ConnectionState.Open Then
            ' Returns False after the message, and no remote connection is attempted.
            MsgBox("Yerel veri tabanı bağlantısı yok!")
            Exit Function
        End If

        bActive = False

        If StartDBConn() = False Then
            MsgBox("Uzak sunucu bağlantısı yapılamadı!")
            Exit Function
        Else
            bActive = True
        End If

        With cmd
            .Connection = dbConn
            ' Uses the same column order and value formatting as Insert_Local, minus bTransfer and
            ' dteEditDate, and matches the text InsertQuery returns. A change to one of these
            ' three statements has to be repeated in the other two to keep local and remote rows
            ' aligned.
            .CommandText = "INSERT INTO FATHAR (FATHARREFNO, FATHARTAR,FATHARTIPI,FATHARGCFLAG,FATHARKAYONC,FATHARIPTALFLAG,FATHARKAYNAK,FATHARIADE, " & _
                    "FATHARCARKOD,FATHARSIRANO,FATHARKODTIP,FATHARSTKKOD,FATHARSTKCINS,FATHARSTKBRM,FATHARDEPOKOD, " & _
                    "FATHARBARKOD,FATHARMIKTAR,FATHARFIYAT,FATHARTUTAR,FATHARDOVKOD,FATHARDOVTUR,FATHARDOVTUTAR, " & _
                    "FATHARACIKLAMA,FATHARKDVYUZ,FATHARISKYUZ1,FATHARISKYUZ2,FATHARISKYTUT1,FATHARISKYTUT2,FATHARTOPLAMIND, " & _
                    "FATHARKDVMATRAH,FATHARKDVTUTAR,FATHARTOPLAMTUT,FATHARPARTINO,FATHARMASMER,FATHARSERINO1,FATHARSERINO2, " & _
                    "FATHARRB1,FATHARRB2,FATHARRB3,FATHARRB4,FATHARRB5,FATHARTOPLAMMAS,FATHARNETTUTAR, " & _
                    "FATHARNETFIYAT,FATHARMALIYET,FATHAROTVMATRAH,FATHAROTVORAN,FATHAROTVFIYAT,FATHARTOPOTV,FATHAROTVTUTAR, " & _
                    "FATHARDOVFIYAT,FATHAREBTEN,FATHAREBTBOY,FATHAREBTYUK,FATHAREBTHCM,FATHAREBTAGR,FATHARMIKTAR2, " & _
                    "FATHARMIKTAR3,FATHARMIKTAR4,FATHARMIKTAR5,FATHARISKYUZ3,FATHARISKYUZ4,FATHARISKYUZ5,FATHARISKYTUT3, " & _
                    "FATHARISKYTUT4,FATHARISKYTUT5,FATHARISKGTUT1,FATHARISKGTUT2,FATHARISKGTUT3,FATHARISKGTUT4,FATHARISKGTUT5, " & _
                    "FATHARDIGERIND,FATHARACIKLAMA1,FATHARACIKLAMA2,FATHARACIKLAMA3,FATHARSATKOD,FATHARODEMEKOD,FATHAROZKOD) " & _
                    "VALUES (" & FATHARREFNO & ", " & SQLDateTime(FATHARTAR) & "," & FATHARTIPI & "," & FATHARGCFLAG & "," & FATHARKAYONC & "," & FATHARIPTALFLAG & "," & FATHARKAYNAK & "," & FATHARIADE & ", '" & SqlText(FATHARCARKOD) & "'," & FATHARSIRANO & "," & FATHARKODTIP & ",'" & SqlText(FATHARSTKKOD) & "','" & SqlText(FATHARSTKCINS) & "','" & SqlText(FATHARSTKBRM) & "','" & SqlText(FATHARDEPOKOD) & "', '" & SqlText(FATHARBARKOD) & "'," & CommaToPoint(FATHARMIKTAR) & "," & CommaToPoint(FATHARFIYAT) & "," & CommaToPoint(FATHARTUTAR) & ",'" & SqlText(FATHARDOVKOD) & "','" & SqlText(FATHARDOVTUR) & "'," & CommaToPoint(FATHARDOVTUTAR) & ", '" & SqlText(FATHARACIKLAMA) & "'," & CommaToPoint(FATHARKDVYUZ) & "," & CommaToPoint(FATHARISKYUZ1) & "," & CommaToPoint(FATHARISKYUZ2) & "," & CommaToPoint(FATHARISKYTUT1) & "," & CommaToPoint(FATHARISKYTUT2) & "," & CommaToPoint(FATHARTOPLAMIND) & ", " & CommaToPoint(FATHARKDVMATRAH) & "," & CommaToPoint(FATHARKDVTUTAR) & "," & CommaToPoint(FATHARTOPLAMTUT) & ",'" & SqlText(FATHARPARTINO) & "','" & SqlText(FATHARMASMER) & "','" & SqlText(FATHARSERINO1) & "','" & SqlText(FATHARSERINO2) & "', " & FATHARRB1 & "," & FATHARRB2 & "," & FATHARRB3 & "," & FATHARRB4 & "," & FATHARRB5 & "," & CommaToPoint(FATHARTOPLAMMAS) & "," & CommaToPoint(FATHARNETTUTAR) & ", " & CommaToPoint(FATHARNETFIYAT) & "," & CommaToPoint(FATHARMALIYET) & "," & CommaToPoint(FATHAROTVMATRAH) & "," & CommaToPoint(FATHAROTVORAN) & "," & CommaToPoint(FATHAROTVFIYAT) & "," & CommaToPoint(FATHARTOPOTV) & "," & CommaToPoint(FATHAROTVTUTAR) & ", " & CommaToPoint(FATHARDOVFIYAT) & "," & CommaToPoint(FATHAREBTEN) & "," & CommaToPoint(FATHAREBTBOY) & "," & CommaToPoint(FATHAREBTYUK) & "," & CommaToPoint(FATHAREBTHCM) & "," & CommaToPoint(FATHAREBTAGR) & "," & CommaToPoint(FATHARMIKTAR2) & ", " & CommaToPoint(FATHARMIKTAR3) & "," & CommaToPoint(FATHARMIKTAR4) & "," & CommaToPoint(FATHARMIKTAR5) & "," & CommaToPoint(FATHARISKYUZ3) & "," & CommaToPoint(FATHARISKYUZ4) & "," & CommaToPoint(FATHARISKYUZ5) & "," & CommaToPoint(FATHARISKYTUT3) & ", " & CommaToPoint(FATHARISKYTUT4) & "," & CommaToPoint(FATHARISKYTUT5) & "," & CommaToPoint(FATHARISKGTUT1) & "," & CommaToPoint(FATHARISKGTUT2) & "," & CommaToPoint(FATHARISKGTUT3) & "," & CommaToPoint(FATHARISKGTUT4) & "," & CommaToPoint(FATHARISKGTUT5) & ", " & CommaToPoint(FATHARDIGERIND) & ",'" & SqlText(FATHARACIKLAMA1) & "','" & SqlText(FATHARACIKLAMA2) & "','" & SqlText(FATHARACIKLAMA3) & "','" & SqlText(FATHARSATKOD) & "','" & SqlText(FATHARODEMEKOD) & "','" & SqlText(FATHAROZKOD) & "' )"
            .ExecuteNonQuery()
            .Dispose()
        End With
        If bActive = False Then StopDBConn()
        ' True is set only after ExecuteNonQuery has returned without raising an error.
        UploadToServer = True

        Exit Function
' Reached only through On Error. The result is forced back to False before the message, even
' though it was already False at this point.
ERR_:
        UploadToServer = False
        MsgBox("Hata:" & Err.Number & "-" & Err.Description)
    End Function
    ''' <summary>
    ''' Builds and returns the same remote INSERT statement that UploadToServer executes, from the
    ''' current fields, without running it and without opening any connection. Callers must execute
    ''' the returned text against FATHAR themselves. Like UploadToServer, it leaves out bTransfer
    ''' and dteEditDate.
    ''' </summary>
    Public Function InsertQuery() As String

        On Error GoTo ERR_

        ' Assigned first so that, if building the text raises an error, the caller gets an empty
        ' string from the handler instead of Nothing.
        InsertQuery = ""

        InsertQuery = "INSERT INTO FATHAR (FATHARREFNO, FATHARTAR,FATHARTIPI,FATHARGCFLAG,FATHARKAYONC,FATHARIPTALFLAG,FATHARKAYNAK,FATHARIADE, " & _
                "FATHARCARKOD,FATHARSIRANO,FATHARKODTIP,FATHARSTKKOD,FATHARSTKCINS,FATHARSTKBRM,FATHARDEPOKOD, " & _
                "FATHARBARKOD,FATHARMIKTAR,FATHARFIYAT,FATHARTUTAR,FATHARDOVKOD,FATHARDOVTUR,FATHARDOVTUTAR, " & _
                "FATHARACIKLAMA,FATHARKDVYUZ,FATHARISKYUZ1,FATHARISKYUZ2,FATHARISKYTUT1,FATHARISKYTUT2,FATHARTOPLAMIND, " & _
                "FATHARKDVMATRAH,FATHARKDVTUTAR,FATHARTOPLAMTUT,FATHARPARTINO,FATHARMASMER,FATHARSERINO1,FATHARSERINO2, " & _
                "FATHARRB1,FATHARRB2,FATHARRB3,FATHARRB4,FATHARRB5,FATHARTOPLAMMAS,FATHARNETTUTAR, " & _
                "FATHARNETFIYAT,FATHARMALIYET,FATHAROTVMATRAH,FATHAROTVORAN,FATHAROTVFIYAT,FATHARTOPOTV,FATHAROTVTUTAR, " & _
                "FATHARDOVFIYAT,FATHAREBTEN,FATHAREBTBOY,FATHAREBTYUK,FATHAREBTHCM,FATHAREBTAGR,FATHARMIKTAR2, " & _
                "FATHARMIKTAR3,FATHARMIKTAR4,FATHARMIKTAR5,FATHARISKYUZ3,FATHARISKYUZ4,FATHARISKYUZ5,FATHARISKYTUT3, " & _
                "FATHARISKYTUT4,FATHARISKYTUT5,FATHARISKGTUT1,FATHARISKGTUT2,FATHARISKGTUT3,FATHARISKGTUT4,FATHARISKGTUT5, " & _
                "FATHARDIGERIND,FATHARACIKLAMA1,FATHARACIKLAMA2,FATHARACIKLAMA3,FATHARSATKOD,FATHARODEMEKOD,FATHAROZKOD) " & _
                "VALUES (" & FATHARREFNO & ", " & SQLDateTime(FATHARTAR) & "," & FATHARTIPI & "," & FATHARGCFLAG & "," & FATHARKAYONC & "," & FATHARIPTALFLAG & "," & FATHARKAYNAK & "," & FATHARIADE & ", '" & SqlText(FATHARCARKOD) & "'," & FATHARSIRANO & "," & FATHARKODTIP & ",'" & SqlText(FATHARSTKKOD) & "','" & SqlText(FATHARSTKCINS) & "','" & SqlText(FATHARSTKBRM) & "','" & SqlText(FATHARDEPOKOD) & "', '" & SqlText(FATHARBARKOD) & "'," & CommaToPoint(FATHARMIKTAR) & "," & CommaToPoint(FATHARFIYAT) & "," & CommaToPoint(FATHARTUTAR) & ",'" & SqlText(FATHARDOVKOD) & "','" & SqlText(FATHARDOVTUR) & "'," & CommaToPoint(FATHARDOVTUTAR) & ", '" & SqlText(FATHARACIKLAMA) & "'," & CommaToPoint(FATHARKDVYUZ) & "," & CommaToPoint(FATHARISKYUZ1) & "," & CommaToPoint(FATHARISKYUZ2) & "," & CommaToPoint(FATHARISKYTUT1) & "," & CommaToPoint(FATHARISKYTUT2) & "," & CommaToPoint(FATHARTOPLAMIND) & ", " & CommaToPoint(FATHARKDVMATRAH) & "," & CommaToPoint(FATHARKDVTUTAR) & "," & CommaToPoint(FATHARTOPLAMTUT) & ",'" & SqlText(FATHARPARTINO) & "','" & SqlText(FATHARMASMER) & "','" & SqlText(FATHARSERINO1) & "','" & SqlText(FATHARSERINO2) & "', " & FATHARRB1 & "," & FATHARRB2 & "," & FATHARRB3 & "," & FATHARRB4 & "," & FATHARRB5 & "," & CommaToPoint(FATHARTOPLAMMAS) & "," & CommaToPoint(FATHARNETTUTAR) & ", " & CommaToPoint(FATHARNETFIYAT) & "," & CommaToPoint(FATHARMALIYET) & "," & CommaToPoint(FATHAROTVMATRAH) & "," & CommaToPoint(FATHAROTVORAN) & "," & CommaToPoint(FATHAROTVFIYAT) & "," & CommaToPoint(FATHARTOPOTV) & "," & CommaToPoint(FATHAROTVTUTAR) & ", " & CommaToPoint(FATHARDOVFIYAT) & "," & CommaToPoint(FATHAREBTEN) & "," & CommaToPoint(FATHAREBTBOY) & "," & CommaToPoint(FATHAREBTYUK) & "," & CommaToPoint(FATHAREBTHCM) & "," & CommaToPoint(FATHAREBTAGR) & "," & CommaToPoint(FATHARMIKTAR2) & ", " & CommaToPoint(FATHARMIKTAR3) & "," & CommaToPoint(FATHARMIKTAR4) & "," & CommaToPoint(FATHARMIKTAR5) & "," & CommaToPoint(FATHARISKYUZ3) & "," & CommaToPoint(FATHARISKYUZ4) & "," & CommaToPoint(FATHARISKYUZ5) & "," & CommaToPoint(FATHARISKYTUT3) & ", " & CommaToPoint(FATHARISKYTUT4) & "," & CommaToPoint(FATHARISKYTUT5) & "," & CommaToPoint(FATHARISKGTUT1) & "," & CommaToPoint(FATHARISKGTUT2) & "," & CommaToPoint(FATHARISKGTUT3) & "," & CommaToPoint(FATHARISKGTUT4) & "," & CommaToPoint(FATHARISKGTUT5) & ", " & CommaToPoint(FATHARDIGERIND) & ",'" & SqlText(FATHARACIKLAMA1) & "','" & SqlText(FATHARACIKLAMA2) & "','" & SqlText(FATHARACIKLAMA3) & "','" & SqlText(FATHARSATKOD) & "','" & SqlText(FATHARODEMEKOD) & "','" & SqlText(FATHAROZKOD) & "' )"

        Exit Function
' Shows the error number and description, then returns the empty string assigned at the top of the
' function.
ERR_:
        MsgBox("Hata:" & Err.Number & "-" & Err.Description)
    End Function
    ''' <summary>
    ''' Copies remote FATHAR rows into tbFATHAR. With bOnlyModified False it empties tbFATHAR and
    ''' copies every remote row. With True it keeps local rows and fetches only remote rows whose
    ''' dteEditDate is not older than the newest local one. Each fetched row goes into the fields,
    ''' its key pair is deleted locally, and Insert_Local writes it. It returns False when
    ''' StartDBConn fails and True after the loop.
    ''' </summary>
    Public Function Download_All_FromServer(Optional ByVal bOnlyModified As Boolean = False) As Boolean

        Dim cmd As New SqlClient.SqlCommand
        Dim cmdLocal As SqlServerCe.SqlCeCommand
        Dim dr As SqlClient.SqlDataReader
        Dim drLocal As SqlServerCe.SqlCeDataReader

        Dim bActive As Boolean

        Download_All_FromServer = False

        bActive = False

        If StartDBConn() = False Then
            MsgBox("Uzak sunucu bağlantısı yapılamadı!")
            Exit Function
        Else
            bActive = True
        End If

        ' Extra WHERE text for incremental mode. In full mode it is never assigned, and VB
        ' concatenation treats the unassigned string as empty, so the query ends at WHERE 1=1 and
        ' returns every row.
        Dim strAdd As String

        If bOnlyModified = False Then
            cmdLocal = New SqlServerCe.SqlCeCommand
            With cmdLocal
                .Connection = dbConnCE
                ' Full mode clears tbFATHAR before anything is read from the server. If the remote
                ' query or the copy loop then fails, the local table stays empty or only partly
                ' refilled.
                .CommandText = "DELETE FROM tbFATHAR"
                .ExecuteNonQuery()
                .Dispose()
            End With
        Else
            cmdLocal = New SqlServerCe.SqlCeCommand
            With cmdLocal
                .Connection = dbConnCE
                ' MAX over an empty table still returns one row holding NULL, which IfDBNull turns
                ' into the DateSerial fallback. An empty local table therefore fetches every
                ' remote row dated at or after that fallback. Remote rows with NULL dteEditDate
                ' fail the >= comparison and are not fetched in this mode.
                .CommandText = "SELECT MAX(dteEditDate) as MAX_EDITDATE FROM tbFATHAR"
                drLocal = .ExecuteReader()
                If drLocal.Read() Then
                    ' For example, if the newest local dteEditDate is some moment T, strAdd
                    ' becomes AND dteEditDate>= followed by SQLDateTime(T). Using >= rather than >
                    ' refetches rows stamped exactly T, and the per-row delete below keeps them
                    ' from being stored twice.
                    strAdd = " AND dteEditDate>= " & SQLDateTime(CDate(IfDBNull(drLocal.Item("MAX_EDITDATE"), DateSerial(1899, 12, 30)))) & " "
                End If
                drLocal.Close()
                drLocal.Dispose()
                .Dispose()
            End With
        End If

        With cmd
            .Connection = dbConn
            ' WHERE 1=1 lets strAdd start with AND whether it holds a filter or is empty. The
            ' trailing spaces keep the concatenated text separated.
            .CommandText = "SELECT FATHARREFNO, FATHARTAR,FATHARTIPI,FATHARGCFLAG,FATHARKAYONC,FATHARIPTALFLAG,FATHARKAYNAK,FATHARIADE, " & _
                    "FATHARCARKOD,FATHARSIRANO,FATHARKODTIP,FATHARSTKKOD,FATHARSTKCINS,FATHARSTKBRM,FATHARDEPOKOD, " & _
                    "FATHARBARKOD,FATHARMIKTAR,FATHARFIYAT,FATHARTUTAR,FATHARDOVKOD,FATHARDOVTUR,FATHARDOVTUTAR, " & _
                    "FATHARACIKLAMA,FATHARKDVYUZ,FATHARISKYUZ1,FATHARISKYUZ2,FATHARISKYTUT1,FATHARISKYTUT2,FATHARTOPLAMIND, " & _
                    "FATHARKDVMATRAH,FATHARKDVTUTAR,FATHARTOPLAMTUT,FATHARPARTINO,FATHARMASMER,FATHARSERINO1,FATHARSERINO2, " & _
                    "FATHARRB1,FATHARRB2,FATHARRB3,FATHARRB4,FATHARRB5,FATHARTOPLAMMAS,FATHARNETTUTAR, " & _
                    "FATHARNETFIYAT,FATHARMALIYET,FATHAROTVMATRAH,FATHAROTVORAN,FATHAROTVFIYAT,FATHARTOPOTV,FATHAROTVTUTAR, " & _
                    "FATHARDOVFIYAT,FATHAREBTEN,FATHAREBTBOY,FATHAREBTYUK,FATHAREBTHCM,FATHAREBTAGR,FATHARMIKTAR2, " & _
                    "FATHARMIKTAR3,FATHARMIKTAR4,FATHARMIKTAR5,FATHARISKYUZ3,FATHARISKYUZ4,FATHARISKYUZ5,FATHARISKYTUT3, " & _
                    "FATHARISKYTUT4,FATHARISKYTUT5,FATHARISKGTUT1,FATHARISKGTUT2,FATHARISKGTUT3,FATHARISKGTUT4,FATHARISKGTUT5, " & _
                    "FATHARDIGERIND,FATHARACIKLAMA1,FATHARACIKLAMA2,FATHARACIKLAMA3,FATHARSATKOD,FATHARODEMEKOD,FATHAROZKOD,dteEditDate FROM FATHAR WHERE 1=1 " & strAdd & " "
            dr = .ExecuteReader()

            ' One iteration per remote row. The local delete and insert run while the remote
            ' reader is still open, which works because they go through dbConnCE, a different
            ' connection from dbConn.
            While dr.Read()

                ' Uses the same NULL fallbacks and apostrophe replacement as Select_Online.
                ' bTransfer is not read, so each row is inserted with the bTransfer value this
                ' instance already held, 0 unless a caller changed it.
                FATHARREFNO = CLng(IfDBNull(dr.Item("FATHARREFNO"), 0))
                FATHARTAR = CDate(IfDBNull(dr.Item("FATHARTAR"), DateSerial(1900, 1, 1)))
                FATHARTIPI = CLng(IfDBNull(dr.Item("FATHARTIPI"), 0))
                FATHARGCFLAG = CLng(IfDBNull(dr.Item("FATHARGCFLAG"), 0))
                FATHARKAYONC = CLng(IfDBNull(dr.Item("FATHARKAYONC"), 0))
                FATHARIPTALFLAG = CLng(IfDBNull(dr.Item("FATHARIPTALFLAG"), 0))
                FATHARKAYNAK = CLng(IfDBNull(dr.Item("FATHARKAYNAK"), 0))
                FATHARIADE = CLng(IfDBNull(dr.Item("FATHARIADE"), 0))
                FATHARCARKOD = Replace(CStr(IfDBNull(dr.Item("FATHARCARKOD"), "")), "'", " ")
                FATHARSIRANO = CLng(IfDBNull(dr.Item("FATHARSIRANO"), 0))
                FATHARKODTIP = CLng(IfDBNull(dr.Item("FATHARKODTIP"), 0))
                FATHARSTKKOD = Replace(CStr(IfDBNull(dr.Item("FATHARSTKKOD"), "")), "'", " ")
                FATHARSTKCINS = Replace(CStr(IfDBNull(dr.Item("FATHARSTKCINS"), "")), "'", " ")
                FATHARSTKBRM = Replace(CStr(IfDBNull(dr.Item("FATHARSTKBRM"), "")), "'", " ")
                FATHARDEPOKOD = Replace(CStr(IfDBNull(dr.Item("FATHARDEPOKOD"), "")), "'", " ")
                FATHARBARKOD = Replace(CStr(IfDBNull(dr.Item("FATHARBARKOD"), "")), "'", " ")
                FATHARMIKTAR = CDbl(IfDBNull(dr.Item("FATHARMIKTAR"), 0))
                FATHARFIYAT = CDbl(IfDBNull(dr.Item("FATHARFIYAT"), 0))
                FATHARTUTAR = CDbl(IfDBNull(dr.Item("FATHARTUTAR"), 0))
                FATHARDOVKOD = Replace(CStr(IfDBNull(dr.Item("FATHARDOVKOD"), "")), "'", " ")
                FATHARDOVTUR = Replace(CStr(IfDBNull(dr.Item("FATHARDOVTUR"), "")), "'", " ")
                FATHARDOVTUTAR = CDbl(IfDBNull(dr.Item("FATHARDOVTUTAR"), 0))
                FATHARACIKLAMA = Replace(CStr(IfDBNull(dr.Item("FATHARACIKLAMA"), "")), "'", " ")
                FATHARKDVYUZ = CDbl(IfDBNull(dr.Item("FATHARKDVYUZ"), 0))
                FATHARISKYUZ1 = CDbl(IfDBNull(dr.Item("FATHARISKYUZ1"), 0))
                FATHARISKYUZ2 = CDbl(IfDBNull(dr.Item("FATHARISKYUZ2"), 0))
                FATHARISKYTUT1 = CDbl(IfDBNull(dr.Item("FATHARISKYTUT1"), 0))
                FATHARISKYTUT2 = CDbl(IfDBNull(dr.Item("FATHARISKYTUT2"), 0))
                FATHARTOPLAMIND = CDbl(IfDBNull(dr.Item("FATHARTOPLAMIND"), 0))
                FATHARKDVMATRAH = CDbl(IfDBNull(dr.Item("FATHARKDVMATRAH"), 0))
                FATHARKDVTUTAR = CDbl(IfDBNull(dr.Item("FATHARKDVTUTAR"), 0))
                FATHARTOPLAMTUT = CDbl(IfDBNull(dr.Item("FATHARTOPLAMTUT"), 0))
                FATHARPARTINO = Replace(CStr(IfDBNull(dr.Item("FATHARPARTINO"), "")), "'", " ")
                FATHARMASMER = Replace(CStr(IfDBNull(dr.Item("FATHARMASMER"), "")), "'", " ")
                FATHARSERINO1 = Replace(CStr(IfDBNull(dr.Item("FATHARSERINO1"), "")), "'", " ")
                FATHARSERINO2 = Replace(CStr(IfDBNull(dr.Item("FATHARSERINO2"), "")), "'", " ")
                FATHARRB1 = CLng(IfDBNull(dr.Item("FATHARRB1"), 0))
                FATHARRB2 = CLng(IfDBNull(dr.Item("FATHARRB2"), 0))
                FATHARRB3 = CLng(IfDBNull(dr.Item("FATHARRB3"), 0))
                FATHARRB4 = CLng(IfDBNull(dr.Item("FATHARRB4"), 0))
                FATHARRB5 = CLng(IfDBNull(dr.Item("FATHARRB5"), 0))
                FATHARTOPLAMMAS = CDbl(IfDBNull(dr.Item("FATHARTOPLAMMAS"), 0))
                FATHARNETTUTAR = CDbl(IfDBNull(dr.Item("FATHARNETTUTAR"), 0))
                FATHARNETFIYAT = CDbl(IfDBNull(dr.Item("FATHARNETFIYAT"), 0))
                FATHARMALIYET = CDbl(IfDBNull(dr.Item("FATHARMALIYET"), 0))
                FATHAROTVMATRAH = CDbl(IfDBNull(dr.Item("FATHAROTVMATRAH"), 0))
                FATHAROTVORAN = CDbl(IfDBNull(dr.Item("FATHAROTVORAN"), 0))
                FATHAROTVFIYAT = CDbl(IfDBNull(dr.Item("FATHAROTVFIYAT"), 0))
                FATHARTOPOTV = CDbl(IfDBNull(dr.Item("FATHARTOPOTV"), 0))
                FATHAROTVTUTAR = CDbl(IfDBNull(dr.Item("FATHAROTVTUTAR"), 0))
                FATHARDOVFIYAT = CDbl(IfDBNull(dr.Item("FATHARDOVFIYAT"), 0))
                FATHAREBTEN = CDbl(IfDBNull(dr.Item("FATHAREBTEN"), 0))
                FATHAREBTBOY = CDbl(IfDBNull(dr.Item("FATHAREBTBOY"), 0))
                FATHAREBTYUK = CDbl(IfDBNull(dr.Item("FATHAREBTYUK"), 0))
                FATHAREBTHCM = CDbl(IfDBNull(dr.Item("FATHAREBTHCM"), 0))
                FATHAREBTAGR = CDbl(IfDBNull(dr.Item("FATHAREBTAGR"), 0))
                FATHARMIKTAR2 = CDbl(IfDBNull(dr.Item("FATHARMIKTAR2"), 0))
                FATHARMIKTAR3 = CDbl(IfDBNull(dr.Item("FATHARMIKTAR3"), 0))
                FATHARMIKTAR4 = CDbl(IfDBNull(dr.Item("FATHARMIKTAR4"), 0))
                FATHARMIKTAR5 = CDbl(IfDBNull(dr.Item("FATHARMIKTAR5"), 0))
                FATHARISKYUZ3 = CDbl(IfDBNull(dr.Item("FATHARISKYUZ3"), 0))
                FATHARISKYUZ4 = CDbl(IfDBNull(dr.Item("FATHARISKYUZ4"), 0))
                FATHARISKYUZ5 = CDbl(IfDBNull(dr.Item("FATHARISKYUZ5"), 0))
                FATHARISKYTUT3 = CDbl(IfDBNull(dr.Item("FATHARISKYTUT3"), 0))
                FATHARISKYTUT4 = CDbl(IfDBNull(dr.Item("FATHARISKYTUT4"), 0))
                FATHARISKYTUT5 = CDbl(IfDBNull(dr.Item("FATHARISKYTUT5"), 0))
                FATHARISKGTUT1 = CDbl(IfDBNull(dr.Item("FATHARISKGTUT1"), 0))
                FATHARISKGTUT2 = CDbl(IfDBNull(dr.Item("FATHARISKGTUT2"), 0))
                FATHARISKGTUT3 = CDbl(IfDBNull(dr.Item("FATHARISKGTUT3"), 0))
                FATHARISKGTUT4 = CDbl(IfDBNull(dr.Item("FATHARISKGTUT4"), 0))
                FATHARISKGTUT5 = CDbl(IfDBNull(dr.Item("FATHARISKGTUT5"), 0))
                FATHARDIGERIND = CDbl(IfDBNull(dr.Item("FATHARDIGERIND"), 0))
                FATHARACIKLAMA1 = Replace(CStr(IfDBNull(dr.Item("FATHARACIKLAMA1"), "")), "'", " ")
                FATHARACIKLAMA2 = Replace(CStr(IfDBNull(dr.Item("FATHARACIKLAMA2"), "")), "'", " ")
                FATHARACIKLAMA3 = Replace(CStr(IfDBNull(dr.Item("FATHARACIKLAMA3"), "")), "'", " ")
                FATHARSATKOD = Replace(CStr(IfDBNull(dr.Item("FATHARSATKOD"), "")), "'", " ")
                FATHARODEMEKOD = Replace(CStr(IfDBNull(dr.Item("FATHARODEMEKOD"), "")), "'", " ")
                FATHAROZKOD = Replace(CStr(IfDBNull(dr.Item("FATHAROZKOD"), "")), "'", " ")
                dteEditDate = CDate(IfDBNull(dr.Item("dteEditDate"), DateSerial(1899, 12, 30)))
                ' Deletes every local row with this key pair before inserting. A row refetched in
                ' incremental mode, or a pair that appears twice on the server, therefore leaves
                ' exactly one local copy: the last one read.
                cmdLocal = New SqlServerCe.SqlCeCommand
                cmdLocal.Connection = dbConnCE
                cmdLocal.CommandText = "DELETE FROM tbFATHAR WHERE FATHARREFNO = " & FATHARREFNO & " AND FATHARSIRANO = " & FATHARSIRANO
                cmdLocal.ExecuteNonQuery()
                cmdLocal.Dispose()
                ' Insert_Local takes the fields just filled, including the downloaded dteEditDate.
                ' That value becomes the newest local edit date, which the next incremental run
                ' uses as its starting point.
                Insert_Local()
            End While
            dr.Close()

            ' Reached only after the reader is exhausted. There is no error handler in this
            ' method, so an exception inside the loop goes to the caller, and tbFATHAR keeps the
            ' rows copied up to that point.
            Download_All_FromServer = True
            If bActive = False Then StopDBConn()
        End With
    End Function

    ''' <summary>
    ''' Resets every field except bTransfer to 0, an empty string or the DateSerial fallback. With
    ''' bNoControl True it stops there. Otherwise, when dbConnCE is open, it queries
    ''' INFORMATION_SCHEMA.TABLES for tbFATHAR and calls CreateTable_Local when no row comes back. A
    ''' closed local connection skips the check without any message.
    ''' </summary>
    Public Sub New(Optional ByVal bNoControl As Boolean = False)

        FATHARREFNO = 0
        FATHARTAR = DateSerial(1900, 1, 1)
        FATHARTIPI = 0
        FATHARGCFLAG = 0
        FATHARKAYONC = 0
        FATHARIPTALFLAG = 0
        FATHARKAYNAK = 0
        FATHARIADE = 0
        FATHARCARKOD = ""
        FATHARSIRANO = 0
        FATHARKODTIP = 0
        FATHARSTKKOD = ""
        FATHARSTKCINS = ""
        FATHARSTKBRM = ""
        FATHARDEPOKOD = ""
        FATHARBARKOD = ""
        FATHARMIKTAR = 0
        FATHARFIYAT = 0
        FATHARTUTAR = 0
        FATHARDOVKOD = ""
        FATHARDOVTUR = ""
        FATHARDOVTUTAR = 0
        FATHARACIKLAMA = ""
        FATHARKDVYUZ = 0
        FATHARISKYUZ1 = 0
        FATHARISKYUZ2 = 0
        FATHARISKYTUT1 = 0
        FATHARISKYTUT2 = 0
        FATHARTOPLAMIND = 0
        FATHARKDVMATRAH = 0
        FATHARKDVTUTAR = 0
        FATHARTOPLAMTUT = 0
        FATHARPARTINO = ""
        FATHARMASMER = ""
        FATHARSERINO1 = ""
        FATHARSERINO2 = ""
        FATHARRB1 = 0
        FATHARRB2 = 0
        FATHARRB3 = 0
        FATHARRB4 = 0
        FATHARRB5 = 0
        FATHARTOPLAMMAS = 0
        FATHARNETTUTAR = 0
        FATHARNETFIYAT = 0
        FATHARMALIYET = 0
        FATHAROTVMATRAH = 0
        FATHAROTVORAN = 0
        FATHAROTVFIYAT = 0
        FATHARTOPOTV = 0
        FATHAROTVTUTAR = 0
        FATHARDOVFIYAT = 0
        FATHAREBTEN = 0
        FATHAREBTBOY = 0
        FATHAREBTYUK = 0
        FATHAREBTHCM = 0
        FATHAREBTAGR = 0
        FATHARMIKTAR2 = 0
        FATHARMIKTAR3 = 0
        FATHARMIKTAR4 = 0
        FATHARMIKTAR5 = 0
        FATHARISKYUZ3 = 0
        FATHARISKYUZ4 = 0
        FATHARISKYUZ5 = 0
        FATHARISKYTUT3 = 0
        FATHARISKYTUT4 = 0
        FATHARISKYTUT5 = 0
        FATHARISKGTUT1 = 0
        FATHARISKGTUT2 = 0
        FATHARISKGTUT3 = 0
        FATHARISKGTUT4 = 0
        FATHARISKGTUT5 = 0
        FATHARDIGERIND = 0
        FATHARACIKLAMA1 = ""
        FATHARACIKLAMA2 = ""
        FATHARACIKLAMA3 = ""
        FATHARSATKOD = ""
        FATHARODEMEKOD = ""
        FATHAROZKOD = ""
        dteEditDate = DateSerial(1900, 1, 1)

        If bNoControl = True Then Exit Sub

        ' Without an open local connection no query can run, so the table check is skipped. The
        ' instance is still fully initialised, but tbFATHAR may not exist yet.
        If dbConnCE.State <> ConnectionState.Open Then
            Exit Sub
        End If

        Dim cmdLocal As New SqlServerCe.SqlCeCommand

        Dim drLocal As SqlServerCe.SqlCeDataReader

        Dim bFound As Boolean
        bFound = False

        With cmdLocal


            .Connection = dbConnCE
            ' Any returned row means the table exists. bFound records only that fact, and the
            ' row's contents are never read.
            .CommandText = "SELECT * FROM INFORMATION_SCHEMA.TABLES WHERE TABLE_NAME ='tbFATHAR'"
            drLocal = .ExecuteReader()

            If drLocal.Read() Then
                bFound = True
            End If
            ' The reader and command are released before CreateTable_Local issues its own command
            ' on the same connection.
            drLocal.Close()
            drLocal.Dispose()
            .Dispose()

            If bFound = False Then
                CreateTable_Local()
            End If
            ' Assigns dteEditDate the same fallback the reset list already gave it. The field
            ' holds that value on every path out of the constructor, including the early exits.
            dteEditDate = DateSerial(1900, 1, 1)
        End With
    End Sub
End Class
