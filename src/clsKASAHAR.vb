Imports System.Data.SqlClient
Imports System.Data.SqlServerCe

''' <summary>
''' Holds one KASAHAR record in public fields and moves it between a local SQL Server Compact table,
''' tbKASAHAR on dbConnCE, and the server table KASAHAR on dbConn. The constructor resets the fields
''' and, unless told not to, makes sure the local table exists. The select methods fill the fields
''' from one row found by KASHARREFNO, and the local insert, update and delete write them back.
''' UploadToServer and InsertQuery turn the fields into a server INSERT, and Download_All_FromServer
''' passes each server row through the same fields into Insert_Local. The fields are shared state,
''' so every read overwrites them, and KASHARREFNO must be set before a select, update or delete.
''' Every statement is built by joining field values into SQL text, and each path treats apostrophes
''' differently: removed, doubled, or turned into spaces.
''' </summary>
Public Class clsKASAHAR

    ''' <summary>
    ''' Record date. Download_All_FromServer clears local rows one distinct value of this field at a
    ''' time. The constructor sets it to DateSerial(1900, 1, 1).
    ''' </summary>
    Public KASHARTAR As Date
    ''' <summary>
    ''' Lookup key for Select_Local, Select_Online, Update_Local and Delete_Local. The local schema
    ''' does not make it unique (MID is the primary key), so those statements act on every row with
    ''' the same value. It is a Long but is stored in an INT column, so locally it must stay within
    ''' the 32-bit range.
    ''' </summary>
    Public KASHARREFNO As Long

    ''' <summary>
    ''' These integer fields are Long in memory and INT in tbKASAHAR. They are joined into SQL as
    ''' bare numbers, without quotes.
    ''' </summary>
    Public KASHARTIPI As Long
    Public KASHARKAYONC As Long
    Public KASHAROZELFIS As Long
    Public KASHARKAYNAK As Long
    Public KASHARGCFLAG As Long
    Public KASHARKARREFNO As Long
    Public KASHARMUHREFNO As Long
    ''' <summary>
    ''' Text fields are trimmed before every write. They must fit the nvarchar widths set in
    ''' CreateTable_Local, for example 40 for this code and 80 for the name that follows.
    ''' </summary>
    Public KASHARKASKOD As String
    Public KASHARKASADI As String
    Public KASHARKASKARSIKOD As String
    Public KASHARKASKARSIADI As String
    Public KASHARSIRANO As Long
    Public KASHARISTIPNO As Long
    Public KASHARISTIPKOD As String
    Public KASHARCARKOD As String
    Public KASHARCARUNVAN As String
    Public KASHARMUHKOD As String
    Public KASHARMUHADI As String
    ''' <summary>
    ''' The local column for this value is only 15 characters wide, the narrowest text column apart
    ''' from the 10-character codes.
    ''' </summary>
    Public KASHAREVRAKNO As String
    Public KASHARACIKLAMA As String
    ''' <summary>
    ''' Amount fields are Double and map to FLOAT columns. They go through modUtility.CommaToPoint
    ''' before being joined into any statement.
    ''' </summary>
    Public KASHARTUTAR As Double
    Public KASHARDOVKOD As String
    Public KASHARDOVTUR As String
    Public KASHARDOVTUTAR As Double
    Public KASHARDOVKOD2 As String
    Public KASHARDOVTUR2 As String
    Public KASHARDOVTUTAR2 As Double
    Public KASHAROZKOD As String
    Public KASHARACIKLAMA1 As String
    Public KASHARACIKLAMA2 As String
    Public KASHARACIKLAMA3 As String
    Public KASHARMASMER As String

    ''' <summary>
    ''' Each of the three groups below holds two Doubles and one 40-character text code. Every
    ''' statement writes and reads all three groups together.
    ''' </summary>
    Public KASHARMAKKDVYUZ As Double
    Public KASHARMAKKDVTUTAR As Double
    Public KASHARMAKKDVMUHKOD As String

    Public KASHARMAKSTPYUZ As Double
    Public KASHARMAKSTPTUTAR As Double
    Public KASHARMAKSTPMUHKOD As String

    Public KASHARMAKFONYUZ As Double
    Public KASHARMAKFONTUTAR As Double
    Public KASHARMAKFONMUHKOD As String

    Public KASHARTOPCARREFNO As Long
    Public KASHARTOPREFNO As Long
    Public KASHARNETTUTAR As Double
    ''' <summary>
    ''' The numbered extra fields come in pairs of each type. They are stored and read like the
    ''' others, and nothing in this class gives them a special meaning.
    ''' </summary>
    Public KASHAREKCHAR1 As String
    Public KASHAREKCHAR2 As String
    Public KASHAREKINT1 As Long
    Public KASHAREKINT2 As Long
    ''' <summary>
    ''' Like every Date field here, these pass through modUtility.SQLDateTime on writes and fall
    ''' back to DateSerial(1900, 1, 1) when a server value is NULL.
    ''' </summary>
    Public KASHAREKDATE1 As Date
    Public KASHAREKDATE2 As Date
    Public KASHAREKTUT1 As Double
    Public KASHAREKTUT2 As Double
    Public KASHAREKMIK1 As Double
    Public KASHAREKMIK2 As Double
    Public KASHAREKDOVTUT1 As Double
    Public KASHAREKDOVTUT2 As Double
    Public KASHAREKORAN1 As Double
    Public KASHAREKORAN2 As Double
    Public KASHARDOVKUR As Double
    Public KASHARDOVKUR2 As Double
    Public KASHARVADETAR As Date

    ''' <summary>
    ''' Exists only in the local table. The server SELECTs and INSERTs leave it out, so downloads
    ''' and Select_Online never change it, and Insert_Local writes whatever value the object holds.
    ''' Update_Local and Select_Local do include it.
    ''' </summary>
    Public bTransfer As Long

    ''' <summary>
    ''' Local copy of the server's edit stamp. Download_All_FromServer fills it from the server and
    ''' uses the newest local value as the lower bound for an incremental download. Update_Local
    ''' does not write it and UploadToServer does not send it.
    ''' </summary>
    Public dteEditDate As Date


    ''' <summary>
    ''' Creates tbKASAHAR on dbConnCE with an identity MID as primary key, one column per record
    ''' field, plus bTransfer and dteEditDate. Every column has a default. The constructor calls it
    ''' only after INFORMATION_SCHEMA shows the table missing. If it runs when the table already
    ''' exists, ExecuteNonQuery throws, and the exception reaches the caller because nothing here
    ''' handles it.
    ''' </summary>
    Public Function CreateTable_Local()
        Dim dbComm As New SqlCeCommand()
        With dbComm
            ' dbConnCE is a shared connection defined outside this class, and it must already be
            ' open. This method does not check its state.
            .Connection = dbConnCE
            ' These widths limit what the other methods can store: 40 for codes, 80 for names and
            ' descriptions, 15 for the document number and 10 for the short codes. A column added
            ' or renamed here must also be changed in Insert_Local, Update_Local, Select_Local
            ' and, for server columns, the server statements.
            .CommandText = _
                "CREATE TABLE tbKASAHAR(" _
                & "MID INT IDENTITY(1,1) PRIMARY KEY " _
                & ",KASHARTAR DATETIME DEFAULT 0  " _
                & ",KASHARREFNO INT DEFAULT 0 " _
                & ",KASHARTIPI INT DEFAULT 0 " _
                & ",KASHARKAYONC INT DEFAULT 0 " _
                & ",KASHAROZELFIS INT DEFAULT 0 " _
                & ",KASHARKAYNAK INT DEFAULT 0 " _
                & ",KASHARGCFLAG INT DEFAULT 0 " _
                & ",KASHARKARREFNO INT DEFAULT 0  " _
                & ",KASHARMUHREFNO INT DEFAULT 0 " _
                & ",KASHARKASKOD nVARCHAR(40)  DEFAULT ''" _
                & ",KASHARKASADI nVARCHAR(80)  DEFAULT ''" _
                & ",KASHARKASKARSIKOD nVARCHAR(40)  DEFAULT ''" _
                & ",KASHARKASKARSIADI nVARCHAR(80)  DEFAULT ''" _
                & ",KASHARSIRANO INT DEFAULT 0 " _
                & ",KASHARISTIPNO INT DEFAULT 0  " _
                & ",KASHARISTIPKOD nVARCHAR(10)  DEFAULT ''" _
                & ",KASHARCARKOD nVARCHAR(40)  DEFAULT ''" _
                & ",KASHARCARUNVAN nVARCHAR(80)  DEFAULT ''" _
                & ",KASHARMUHKOD nVARCHAR(40)  DEFAULT ''" _
                & ",KASHARMUHADI nVARCHAR(80)  DEFAULT ''" _
                & ",KASHAREVRAKNO nVARCHAR(15)  DEFAULT ''" _
                & ",KASHARACIKLAMA nVARCHAR(80)  DEFAULT '' " _
                & ",KASHARTUTAR FLOAT DEFAULT 0 " _
                & ",KASHARDOVKOD nVARCHAR(10)  DEFAULT ''" _
                & ",KASHARDOVTUR nVARCHAR(10)  DEFAULT ''" _
                & ",KASHARDOVTUTAR FLOAT DEFAULT 0 " _
                & ",KASHARDOVKOD2 nVARCHAR(10)  DEFAULT ''" _
                & ",KASHARDOVTUR2 nVARCHAR(10)  DEFAULT ''" _
                & ",KASHARDOVTUTAR2 FLOAT DEFAULT 0  " _
                & ",KASHAROZKOD nVARCHAR(10)  DEFAULT ''" _
                & ",KASHARACIKLAMA1 nVARCHAR(80)  DEFAULT ''" _
                & ",KASHARACIKLAMA2 nVARCHAR(80)  DEFAULT ''" _
                & ",KASHARACIKLAMA3 nVARCHAR(80)  DEFAULT ''" _
                & ",KASHARMASMER nVARCHAR(40)  DEFAULT ''" _
                & ",KASHARMAKKDVYUZ FLOAT DEFAULT 0 " _
                & ",KASHARMAKKDVTUTAR FLOAT DEFAULT 0  " _
                & ",KASHARMAKKDVMUHKOD nVARCHAR(40)  DEFAULT ''" _
                & ",KASHARMAKSTPYUZ FLOAT DEFAULT 0 " _
                & ",KASHARMAKSTPTUTAR FLOAT DEFAULT 0 " _
                & ",KASHARMAKSTPMUHKOD nVARCHAR(40)  DEFAULT ''" _
                & ",KASHARMAKFONYUZ FLOAT DEFAULT 0 " _
                & ",KASHARMAKFONTUTAR FLOAT DEFAULT 0 " _
                & ",KASHARMAKFONMUHKOD nVARCHAR(40)  DEFAULT '' " _
                & ",KASHARTOPCARREFNO INT DEFAULT 0 " _
                & ",KASHARTOPREFNO INT DEFAULT 0 " _
                & ",KASHARNETTUTAR FLOAT DEFAULT 0 " _
                & ",KASHAREKCHAR1 nVARCHAR(80)  DEFAULT ''" _
                & ",KASHAREKCHAR2 nVARCHAR(80)  DEFAULT ''" _
                & ",KASHAREKINT1 INT DEFAULT 0 " _
                & ",KASHAREKINT2 INT DEFAULT 0  " _
                & ",KASHAREKDATE1 DATETIME DEFAULT 0 " _
                & ",KASHAREKDATE2 DATETIME DEFAULT 0 " _
                & ",KASHAREKTUT1 FLOAT DEFAULT 0 " _
                & ",KASHAREKTUT2 FLOAT DEFAULT 0 " _
                & ",KASHAREKMIK1 FLOAT DEFAULT 0 " _
                & ",KASHAREKMIK2 FLOAT DEFAULT 0 " _
                & ",KASHAREKDOVTUT1 FLOAT DEFAULT 0  " _
                & ",KASHAREKDOVTUT2 FLOAT DEFAULT 0 " _
                & ",KASHAREKORAN1 FLOAT DEFAULT 0 " _
                & ",KASHAREKORAN2 FLOAT DEFAULT 0 " _
                & ",KASHARDOVKUR FLOAT DEFAULT 0 " _
                & ",KASHARDOVKUR2 FLOAT DEFAULT 0 " _
                & ",KASHARVADETAR DATETIME DEFAULT 0 " _
                & ",bTransfer INT DEFAULT 0" _
                & ",dteEditDate DATETIME DEFAULT 0" _
                & ")"
            .ExecuteNonQuery()
            .Dispose()
        End With
    End Function

    ''' <summary>
    ''' Appends the current field values as a new local row, including bTransfer and dteEditDate,
    ''' and the identity column assigns MID. It does not look for an existing row with the same
    ''' KASHARREFNO. Calling it twice therefore leaves two rows, which Select_Local, Update_Local
    ''' and Delete_Local then treat as one key. Download_All_FromServer calls it once for each
    ''' downloaded row.
    ''' </summary>
    Public Function Insert_Local()

        Dim dbComm As New SqlCeCommand()

        With dbComm
            .Connection = dbConnCE
            ' Text values are trimmed and every apostrophe is removed rather than doubled, so
            ' "it's" is stored as "its". Numbers go through modUtility.CommaToPoint and dates
            ' through modUtility.SQLDateTime. The VALUES list must stay in the same order as the
            ' 65-name column list.
            .CommandText = _
                "INSERT INTO tbKASAHAR (" _
                & "KASHARTAR, KASHARREFNO,KASHARTIPI,KASHARKAYONC,KASHAROZELFIS,KASHARKAYNAK," _
                & "KASHARGCFLAG,KASHARKARREFNO, KASHARMUHREFNO,KASHARKASKOD,KASHARKASADI," _
                & "KASHARKASKARSIKOD,KASHARKASKARSIADI,KASHARSIRANO,KASHARISTIPNO, KASHARISTIPKOD," _
                & "KASHARCARKOD,KASHARCARUNVAN,KASHARMUHKOD,KASHARMUHADI,KASHAREVRAKNO," _
                & "KASHARACIKLAMA, KASHARTUTAR,KASHARDOVKOD,KASHARDOVTUR,KASHARDOVTUTAR," _
                & "KASHARDOVKOD2,KASHARDOVTUR2,KASHARDOVTUTAR2, KASHAROZKOD,KASHARACIKLAMA1," _
                & "KASHARACIKLAMA2,KASHARACIKLAMA3,KASHARMASMER,KASHARMAKKDVYUZ,KASHARMAKKDVTUTAR, KASHARMAKKDVMUHKOD" _
                & ",KASHARMAKSTPYUZ,KASHARMAKSTPTUTAR,KASHARMAKSTPMUHKOD,KASHARMAKFONYUZ" _
                & ",KASHARMAKFONTUTAR,KASHARMAKFONMUHKOD, KASHARTOPCARREFNO,KASHARTOPREFNO" _
                & ",KASHARNETTUTAR,KASHAREKCHAR1,KASHAREKCHAR2,KASHAREKINT1,KASHAREKINT2" _
                & ", KASHAREKDATE1,KASHAREKDATE2,KASHAREKTUT1,KASHAREKTUT2,KASHAREKMIK1" _
                & ",KASHAREKMIK2,KASHAREKDOVTUT1, KASHAREKDOVTUT2,KASHAREKORAN1,KASHAREKORAN2" _
                & ",KASHARDOVKUR,KASHARDOVKUR2,KASHARVADETAR,bTransfer,dteEditDate) " _
                & "VALUES (" _
                & modUtility.SQLDateTime(KASHARTAR) & ", " _
                & KASHARREFNO & "," _
                & KASHARTIPI & "," _
                & KASHARKAYONC & "," _
                & KASHAROZELFIS & "," _
                & KASHARKAYNAK & "," _
                & KASHARGCFLAG & "," _
                & KASHARKARREFNO & ", " _
                & KASHARMUHREFNO & ",'" _
                & Replace(Trim(KASHARKASKOD), "'", "") & "','" _
                & Replace(Trim(KASHARKASADI), "'", "") & "','" _
                & Replace(Trim(KASHARKASKARSIKOD), "'", "") & "','" _
                & Replace(Trim(KASHARKASKARSIADI), "'", "") & "'," _
                & KASHARSIRANO & "," _
                & KASHARISTIPNO & ", '" _
                & Replace(Trim(KASHARISTIPKOD), "'", "") & "','" _
                & Replace(Trim(KASHARCARKOD), "'", "") & "','" _
                & Replace(Trim(KASHARCARUNVAN), "'", "") & "','" _
                & Replace(Trim(KASHARMUHKOD), "'", "") & "','" _
                & Replace(Trim(KASHARMUHADI), "'", "") & "','" _
                & Replace(Trim(KASHAREVRAKNO), "'", "") & "','" _
                & Replace(Trim(KASHARACIKLAMA), "'", "") & "', " _
                & modUtility.CommaToPoint(KASHARTUTAR) _
                & ",'" & Replace(Trim(KASHARDOVKOD), "'", "") & "','" _
                & Replace(Trim(KASHARDOVTUR), "'", "") & "'," _
                & modUtility.CommaToPoint(KASHARDOVTUTAR) _
                & ",'" & Replace(Trim(KASHARDOVKOD2), "'", "") & "','" _
                & Replace(Trim(KASHARDOVTUR2), "'", "") & "'," _
                & modUtility.CommaToPoint(KASHARDOVTUTAR2) _
                & ", '" & Replace(Trim(KASHAROZKOD), "'", "") & "','" _
                & Replace(Trim(KASHARACIKLAMA1), "'", "") & "','" _
                & Replace(Trim(KASHARACIKLAMA2), "'", "") & "','" _
                & Replace(Trim(KASHARACIKLAMA3), "'", "") & "','" _
                & Replace(Trim(KASHARMASMER), "'", "") & "'," _
                & modUtility.CommaToPoint(KASHARMAKKDVYUZ) & "," _
                & modUtility.CommaToPoint(KASHARMAKKDVTUTAR) _
                & ", '" & Replace(Trim(KASHARMAKKDVMUHKOD), "'", "") & "'," _
                & modUtility.CommaToPoint(KASHARMAKSTPYUZ) & "," _
                & modUtility.CommaToPoint(KASHARMAKSTPTUTAR) & ",'" _
                & Replace(Trim(KASHARMAKSTPMUHKOD), "'", "") & "'," _
                & modUtility.CommaToPoint(KASHARMAKFONYUZ) & "," _
                & modUtility.CommaToPoint(KASHARMAKFONTUTAR) & ",'" _
                & Replace(Trim(KASHARMAKFONMUHKOD), "'", "") & "', " _
                & KASHARTOPCARREFNO & "," _
                & KASHARTOPREFNO & "," _
                & modUtility.CommaToPoint(KASHARNETTUTAR) & ",'" _
                & Replace(Trim(KASHAREKCHAR1), "'", "") & "','" _
                & Replace(Trim(KASHAREKCHAR2), "'", "") & "'," _
                & KASHAREKINT1 & "," _
                & KASHAREKINT2 _
                & ", " & modUtility.SQLDateTime(KASHAREKDATE1) & "," _
                & modUtility.SQLDateTime(KASHAREKDATE2) & "," _
                & modUtility.CommaToPoint(KASHAREKTUT1) & "," _
                & modUtility.CommaToPoint(KASHAREKTUT2) & "," _
                & modUtility.CommaToPoint(KASHAREKMIK1) & "," _
                & modUtility.CommaToPoint(KASHAREKMIK2) & "," _
                & modUtility.CommaToPoint(KASHAREKDOVTUT1) _
                & ", " & modUtility.CommaToPoint(KASHAREKDOVTUT2) & "," _
                & modUtility.CommaToPoint(KASHAREKORAN1) & "," _
                & modUtility.CommaToPoint(KASHAREKORAN2) & "," _
                & modUtility.CommaToPoint(KASHARDOVKUR) & "," _
                & modUtility.CommaToPoint(KASHARDOVKUR2) & "," _
                & modUtility.SQLDateTime(KASHARVADETAR) & "," _
                & bTransfer & "," _
                & modUtility.SQLDateTime(dteEditDate) _
                & ")"
            ' Any failure here, such as a value too long for its column, propagates to the caller.
            .ExecuteNonQuery()
            .Dispose()
        End With
    End Function

    ''' <summary>
    ''' Rewrites every column except MID and dteEditDate, including bTransfer, for all local rows
    ''' whose KASHARREFNO equals the field. The WHERE clause uses the same value the SET writes, so
    ''' this method cannot give a row a new number. When no row matches, nothing changes and no
    ''' error is raised.
    ''' </summary>
    Public Function Update_Local()

        Dim dbComm As New SqlCeCommand()
        With dbComm
            .Connection = dbConnCE
            ' Apostrophes are doubled here, so "it's" is stored intact, whereas Insert_Local drops
            ' them. The same text can therefore come back differently depending on which method
            ' last wrote the row.
            .CommandText = _
                "UPDATE tbKASAHAR SET KASHARTAR = " & modUtility.SQLDateTime(KASHARTAR) _
                & ",KASHARREFNO = " & KASHARREFNO _
                & ",KASHARTIPI = " & KASHARTIPI _
                & ",KASHARKAYONC = " & KASHARKAYONC _
                & ",KASHAROZELFIS = " & KASHAROZELFIS _
                & ",KASHARKAYNAK = " & KASHARKAYNAK _
                & ",KASHARGCFLAG = " & KASHARGCFLAG _
                & ",KASHARKARREFNO = " & KASHARKARREFNO _
                & ",KASHARMUHREFNO = " & KASHARMUHREFNO _
                & ",KASHARKASKOD = '" & Replace(Trim(KASHARKASKOD), "'", "''") _
                & "',KASHARKASADI = '" & Replace(Trim(KASHARKASADI), "'", "''") _
                & "',KASHARKASKARSIKOD = '" & Replace(Trim(KASHARKASKARSIKOD), "'", "''") _
                & "',KASHARKASKARSIADI = '" & Replace(Trim(KASHARKASKARSIADI), "'", "''") _
                & "',KASHARSIRANO = " & KASHARSIRANO _
                & ",KASHARISTIPNO = " & KASHARISTIPNO _
                & ",KASHARISTIPKOD = '" & Replace(Trim(KASHARISTIPKOD), "'", "''") _
                & "',KASHARCARKOD = '" & Replace(Trim(KASHARCARKOD), "'", "''") _
                & "',KASHARCARUNVAN = '" & Replace(Trim(KASHARCARUNVAN), "'", "''") _
                & "',KASHARMUHKOD = '" & Replace(Trim(KASHARMUHKOD), "'", "''") _
                & "',KASHARMUHADI = '" & Replace(Trim(KASHARMUHADI), "'", "''") _
                & "',KASHAREVRAKNO = '" & Replace(Trim(KASHAREVRAKNO), "'", "''") _
                & "',KASHARACIKLAMA = '" & Replace(Trim(KASHARACIKLAMA), "'", "''") _
                & "',KASHARTUTAR = " & modUtility.CommaToPoint(KASHARTUTAR) _
                & ",KASHARDOVKOD = '" & Replace(Trim(KASHARDOVKOD), "'", "''") _
                & "',KASHARDOVTUR = '" & Replace(Trim(KASHARDOVTUR), "'", "''") _
                & "',KASHARDOVTUTAR = " & modUtility.CommaToPoint(KASHARDOVTUTAR) _
                & ",KASHARDOVKOD2 = '" & Replace(Trim(KASHARDOVKOD2), "'", "''") _
                & "',KASHARDOVTUR2 = '" & Replace(Trim(KASHARDOVTUR2), "'", "''") _
                & "',KASHARDOVTUTAR2 = " & modUtility.CommaToPoint(KASHARDOVTUTAR2) _
                & ",KASHAROZKOD = '" & Replace(Trim(KASHAROZKOD), "'", "''") _
                & "',KASHARACIKLAMA1 = '" & Replace(Trim(KASHARACIKLAMA1), "'", "''") _
                & "',KASHARACIKLAMA2 = '" & Replace(Trim(KASHARACIKLAMA2), "'", "''") _
                & "',KASHARACIKLAMA3 = '" & Replace(Trim(KASHARACIKLAMA3), "'", "''") _
                & "',KASHARMASMER = '" & Replace(Trim(KASHARMASMER), "'", "''") _
                & "',KASHARMAKKDVYUZ = " & modUtility.CommaToPoint(KASHARMAKKDVYUZ) _
                & ",KASHARMAKKDVTUTAR = " & modUtility.CommaToPoint(KASHARMAKKDVTUTAR) _
                & ",KASHARMAKKDVMUHKOD = '" & Replace(Trim(KASHARMAKKDVMUHKOD), "'", "''") _
                & "',KASHARMAKSTPYUZ = " & modUtility.CommaToPoint(KASHARMAKSTPYUZ) _
                & ",KASHARMAKSTPTUTAR = " & modUtility.CommaToPoint(KASHARMAKSTPTUTAR) _
                & ",KASHARMAKSTPMUHKOD = '" & Replace(Trim(KASHARMAKSTPMUHKOD), "'", "''") _
                & "',KASHARMAKFONYUZ = " & modUtility.CommaToPoint(KASHARMAKFONYUZ) _
                & ",KASHARMAKFONTUTAR = " & modUtility.CommaToPoint(KASHARMAKFONTUTAR) _
                & ",KASHARMAKFONMUHKOD = '" & Replace(Trim(KASHARMAKFONMUHKOD), "'", "''") _
                & "',KASHARTOPCARREFNO = " & KASHARTOPCARREFNO _
                & ",KASHARTOPREFNO = " & KASHARTOPREFNO _
                & ",KASHARNETTUTAR = " & modUtility.CommaToPoint(KASHARNETTUTAR) _
                & ",KASHAREKCHAR1 = '" & Replace(Trim(KASHAREKCHAR1), "'", "''") _
                & "',KASHAREKCHAR2 = '" & Replace(Trim(KASHAREKCHAR2), "'", "''") _
                & "',KASHAREKINT1 = " & KASHAREKINT1 _
                & ",KASHAREKINT2 = " & KASHAREKINT2 _
                & ",KASHAREKDATE1 = " & modUtility.SQLDateTime(KASHAREKDATE1) _
                & ",KASHAREKDATE2 = " & modUtility.SQLDateTime(KASHAREKDATE2) _
                & ",KASHAREKTUT1 = " & modUtility.CommaToPoint(KASHAREKTUT1) _
                & ",KASHAREKTUT2 = " & modUtility.CommaToPoint(KASHAREKTUT2) _
                & ",KASHAREKMIK1 = " & modUtility.CommaToPoint(KASHAREKMIK1) _
                & ",KASHAREKMIK2 = " & modUtility.CommaToPoint(KASHAREKMIK2) _
                & ",KASHAREKDOVTUT1 = " & modUtility.CommaToPoint(KASHAREKDOVTUT1) _
                & ",KASHAREKDOVTUT2 = " & modUtility.CommaToPoint(KASHAREKDOVTUT2) _
                & ",KASHAREKORAN1 = " & modUtility.CommaToPoint(KASHAREKORAN1) _
                & ",KASHAREKORAN2 = " & modUtility.CommaToPoint(KASHAREKORAN2) _
                & ",KASHARDOVKUR = " & modUtility.CommaToPoint(KASHARDOVKUR) _
                & ",KASHARDOVKUR2 = " & modUtility.CommaToPoint(KASHARDOVKUR2) _
                & ",KASHARVADETAR = " & modUtility.SQLDateTime(KASHARVADETAR) _
                & " ,bTransfer = " & bTransfer _
                & " WHERE KASHARREFNO = " & KASHARREFNO
            ' Returns no value. Success is signalled only by the absence of an exception.
            .ExecuteNonQuery()
            .Dispose()
        End With

    End Function

    ''' <summary>
    ''' Removes every local row with the current KASHARREFNO, and zero matches is not an error. The
    ''' fields keep their values afterwards, so a later Insert_Local can write the same record
    ''' again.
    ''' </summary>
    Public Sub Delete_Local()
        Dim dbComm As New SqlCeCommand()
        With dbComm
            .Connection = dbConnCE
            .CommandText = "DELETE FROM tbKASAHAR WHERE KASHARREFNO = " & KASHARREFNO
            .ExecuteNonQuery()
            .Dispose()
        End With
    End Sub

    ''' <summary>
    ''' Loads the first local row with the current KASHARREFNO into the fields. It returns False
    ''' only when dbConnCE is not open. Once the query has run it returns True even when no row
    ''' matched, and in that case every field keeps its previous value, so the return value alone
    ''' does not show whether a row was found.
    ''' </summary>
    Public Function Select_Local() As Boolean

        Dim dbComm As New SqlCeCommand()
        Dim dbRead As SqlCeDataReader

        Select_Local = False

        ' Returns before any command is built, leaving every field untouched.
        If dbConnCE.State <> ConnectionState.Open Then
            Exit Function
        End If

        With dbComm
            .Connection = dbConnCE
            ' SELECT * fetches every column, but a column only reaches a field if it has an
            ' assignment line below.
            .CommandText = "SELECT * FROM tbKASAHAR WHERE KASHARREFNO = " & KASHARREFNO
            dbRead = .ExecuteReader
            If dbRead.Read Then
                ' Each column is assigned straight to its field with VB's implicit conversion. A
                ' NULL in any of these columns would make the conversion fail. Only dteEditDate
                ' below goes through IfDBNull.
                KASHARTAR = dbRead("KASHARTAR")
                KASHARREFNO = dbRead("KASHARREFNO")
                KASHARTIPI = dbRead("KASHARTIPI")
                KASHARKAYONC = dbRead("KASHARKAYONC")
                KASHAROZELFIS = dbRead("KASHAROZELFIS")
                KASHARKAYNAK = dbRead("KASHARKAYNAK")
                KASHARGCFLAG = dbRead("KASHARGCFLAG")
                KASHARKARREFNO = dbRead("KASHARKARREFNO")
                KASHARMUHREFNO = dbRead("KASHARMUHREFNO")
                KASHARKASKOD = dbRead("KASHARKASKOD")
                KASHARKASADI = dbRead("KASHARKASADI")
                KASHARKASKARSIKOD = dbRead("KASHARKASKARSIKOD")
                KASHARKASKARSIADI = dbRead("KASHARKASKARSIADI")
                KASHARSIRANO = dbRead("KASHARSIRANO")
                KASHARISTIPNO = dbRead("KASHARISTIPNO")
                KASHARISTIPKOD = dbRead("KASHARISTIPKOD")
                KASHARCARKOD = dbRead("KASHARCARKOD")
                KASHARCARUNVAN = dbRead("KASHARCARUNVAN")
                KASHARMUHKOD = dbRead("KASHARMUHKOD")
                KASHARMUHADI = dbRead("KASHARMUHADI")
                KASHAREVRAKNO = dbRead("KASHAREVRAKNO")
                KASHARACIKLAMA = dbRead("KASHARACIKLAMA")
                KASHARTUTAR = dbRead("KASHARTUTAR")
                KASHARDOVKOD = dbRead("KASHARDOVKOD")
                KASHARDOVTUR = dbRead("KASHARDOVTUR")
                KASHARDOVTUTAR = dbRead("KASHARDOVTUTAR")
                KASHARDOVKOD2 = dbRead("KASHARDOVKOD2")
                KASHARDOVTUR2 = dbRead("KASHARDOVTUR2")
                KASHARDOVTUTAR2 = dbRead("KASHARDOVTUTAR2")
                KASHAROZKOD = dbRead("KASHAROZKOD")
                KASHARACIKLAMA1 = dbRead("KASHARACIKLAMA1")
                KASHARACIKLAMA2 = dbRead("KASHARACIKLAMA2")
                KASHARACIKLAMA3 = dbRead("KASHARACIKLAMA3")
                KASHARMASMER = dbRead("KASHARMASMER")

                KASHARMAKKDVYUZ = dbRead("KASHARMAKKDVYUZ")
                KASHARMAKKDVTUTAR = dbRead("KASHARMAKKDVTUTAR")
                KASHARMAKKDVMUHKOD = dbRead("KASHARMAKKDVMUHKOD")

                KASHARMAKSTPYUZ = dbRead("KASHARMAKSTPYUZ")
                KASHARMAKSTPTUTAR = dbRead("KASHARMAKSTPTUTAR")
                KASHARMAKSTPMUHKOD = dbRead("KASHARMAKSTPMUHKOD")

                KASHARMAKFONYUZ = dbRead("KASHARMAKFONYUZ")
                KASHARMAKFONTUTAR = dbRead("KASHARMAKFONTUTAR")
                KASHARMAKFONMUHKOD = dbRead("KASHARMAKFONMUHKOD")

                KASHARTOPCARREFNO = dbRead("KASHARTOPCARREFNO")
                KASHARTOPREFNO = dbRead("KASHARTOPREFNO")
                KASHARNETTUTAR = dbRead("KASHARNETTUTAR")
                KASHAREKCHAR1 = dbRead("KASHAREKCHAR1")
                KASHAREKCHAR2 = dbRead("KASHAREKCHAR2")
                KASHAREKINT1 = dbRead("KASHAREKINT1")
                KASHAREKINT2 = dbRead("KASHAREKINT2")
                KASHAREKDATE1 = dbRead("KASHAREKDATE1")
                KASHAREKDATE2 = dbRead("KASHAREKDATE2")
                KASHAREKTUT1 = dbRead("KASHAREKTUT1")
                KASHAREKTUT2 = dbRead("KASHAREKTUT2")
                KASHAREKMIK1 = dbRead("KASHAREKMIK1")
                KASHAREKMIK2 = dbRead("KASHAREKMIK2")
                KASHAREKDOVTUT1 = dbRead("KASHAREKDOVTUT1")
                KASHAREKDOVTUT2 = dbRead("KASHAREKDOVTUT2")
                KASHAREKORAN1 = dbRead("KASHAREKORAN1")
                KASHAREKORAN2 = dbRead("KASHAREKORAN2")
                KASHARDOVKUR = dbRead("KASHARDOVKUR")
                KASHARDOVKUR2 = dbRead("KASHARDOVKUR2")
                KASHARVADETAR = dbRead("KASHARVADETAR")
                ' Uses the same 1899-12-30 fallback as Download_All_FromServer, so a missing stamp
                ' sorts as the earliest value in both places.
                dteEditDate = IfDBNull(dbRead("dteEditDate"), DateSerial(1899, 12, 30))
                bTransfer = dbRead("bTransfer")
            End If
            dbRead.Close()
            dbRead.Dispose()
            .Dispose()

            ' Runs whether or not a row was read, so True here only means the query completed.
            Select_Local = True

        End With
    End Function

    ''' <summary>
    ''' Fills the fields from the server KASAHAR row with the current KASHARREFNO. It reads every
    ''' record field except bTransfer and dteEditDate, which keep their values. If StartDBConn
    ''' fails, it shows a message box and returns False. Otherwise it returns True whether or not a
    ''' row matched.
    ''' </summary>
    Public Function Select_Online() As Boolean

        Dim dbComm As New SqlClient.SqlCommand()
        Dim dbRead As SqlClient.SqlDataReader
        ' Never set to True in this method, so the check at the end always calls StopDBConn.
        Dim dbConnOpened As Boolean

        Select_Online = False
        dbConnOpened = False

        ' StartDBConn is called without checking dbConn.State first, unlike in UploadToServer.
        If StartDBConn() = False Then
            MsgBox("Uzak sunucu bağlantısı yapılamadı!")
            Exit Function
        End If

        With dbComm
            .Connection = dbConn
            ' The explicit list names the 63 record columns in schema order. Only the first row
            ' matching KASHARREFNO is read.
            .CommandText = "SELECT KASHARTAR, KASHARREFNO,KASHARTIPI,KASHARKAYONC,KASHAROZELFIS,KASHARKAYNAK,KASHARGCFLAG,KASHARKARREFNO, KASHARMUHREFNO,KASHARKASKOD,KASHARKASADI,KASHARKASKARSIKOD,KASHARKASKARSIADI,KASHARSIRANO,KASHARISTIPNO, KASHARISTIPKOD,KASHARCARKOD,KASHARCARUNVAN,KASHARMUHKOD,KASHARMUHADI,KASHAREVRAKNO,KASHARACIKLAMA, KASHARTUTAR,KASHARDOVKOD,KASHARDOVTUR,KASHARDOVTUTAR,KASHARDOVKOD2,KASHARDOVTUR2,KASHARDOVTUTAR2, KASHAROZKOD,KASHARACIKLAMA1,KASHARACIKLAMA2,KASHARACIKLAMA3,KASHARMASMER,KASHARMAKKDVYUZ,KASHARMAKKDVTUTAR, KASHARMAKKDVMUHKOD,KASHARMAKSTPYUZ,KASHARMAKSTPTUTAR,KASHARMAKSTPMUHKOD,KASHARMAKFONYUZ,KASHARMAKFONTUTAR,KASHARMAKFONMUHKOD, KASHARTOPCARREFNO,KASHARTOPREFNO,KASHARNETTUTAR,KASHAREKCHAR1,KASHAREKCHAR2,KASHAREKINT1,KASHAREKINT2, KASHAREKDATE1,KASHAREKDATE2,KASHAREKTUT1,KASHAREKTUT2,KASHAREKMIK1,KASHAREKMIK2,KASHAREKDOVTUT1, KASHAREKDOVTUT2,KASHAREKORAN1,KASHAREKORAN2,KASHARDOVKUR,KASHARDOVKUR2,KASHARVADETAR FROM KASAHAR WHERE KASHARREFNO = " & KASHARREFNO
            dbRead = .ExecuteReader
            If dbRead.Read Then
                ' A NULL from the server becomes the constructor default for that field type: 0
                ' for numbers, an empty string for text and DateSerial(1900, 1, 1) for dates.
                KASHARTAR = IfDBNull(dbRead("KASHARTAR"), DateSerial(1900, 1, 1))
                KASHARREFNO = IfDBNull(dbRead("KASHARREFNO"), 0)
                KASHARTIPI = IfDBNull(dbRead("KASHARTIPI"), 0)
                KASHARKAYONC = IfDBNull(dbRead("KASHARKAYONC"), 0)
                KASHAROZELFIS = IfDBNull(dbRead("KASHAROZELFIS"), 0)
                KASHARKAYNAK = IfDBNull(dbRead("KASHARKAYNAK"), 0)
                KASHARGCFLAG = IfDBNull(dbRead("KASHARGCFLAG"), 0)
                KASHARKARREFNO = IfDBNull(dbRead("KASHARKARREFNO"), 0)
                KASHARMUHREFNO = IfDBNull(dbRead("KASHARMUHREFNO"), 0)
                ' Apostrophes in server text become spaces, so "it's" arrives as "it s". Every
                ' text field read from the server is handled the same way.
                KASHARKASKOD = Replace(IfDBNull(dbRead("KASHARKASKOD"), ""), "'", " ")
                KASHARKASADI = Replace(IfDBNull(dbRead("KASHARKASADI"), ""), "'", " ")
                KASHARKASKARSIKOD = Replace(IfDBNull(dbRead("KASHARKASKARSIKOD"), ""), "'", " ")
                KASHARKASKARSIADI = Replace(IfDBNull(dbRead("KASHARKASKARSIADI"), ""), "'", " ")
                KASHARSIRANO = IfDBNull(dbRead("KASHARSIRANO"), 0)
                KASHARISTIPNO = IfDBNull(dbRead("KASHARISTIPNO"), 0)
                KASHARISTIPKOD = Replace(IfDBNull(dbRead("KASHARISTIPKOD"), ""), "'", " ")
                KASHARCARKOD = Replace(IfDBNull(dbRead("KASHARCARKOD"), ""), "'", " ")
                KASHARCARUNVAN = Replace(IfDBNull(dbRead("KASHARCARUNVAN"), ""), "'", " ")
                KASHARMUHKOD = Replace(IfDBNull(dbRead("KASHARMUHKOD"), ""), "'", " ")
                KASHARMUHADI = Replace(IfDBNull(dbRead("KASHARMUHADI"), ""), "'", " ")
                KASHAREVRAKNO = Replace(IfDBNull(dbRead("KASHAREVRAKNO"), ""), "'", " ")
                KASHARACIKLAMA = Replace(IfDBNull(dbRead("KASHARACIKLAMA"), ""), "'", " ")
                KASHARTUTAR = IfDBNull(dbRead("KASHARTUTAR"), 0)
                KASHARDOVKOD = Replace(IfDBNull(dbRead("KASHARDOVKOD"), ""), "'", " ")
                KASHARDOVTUR = Replace(IfDBNull(dbRead("KASHARDOVTUR"), ""), "'", " ")
                KASHARDOVTUTAR = IfDBNull(dbRead("KASHARDOVTUTAR"), 0)
                KASHARDOVKOD2 = Replace(IfDBNull(dbRead("KASHARDOVKOD2"), ""), "'", " ")
                KASHARDOVTUR2 = Replace(IfDBNull(dbRead("KASHARDOVTUR2"), ""), "'", " ")
                KASHARDOVTUTAR2 = IfDBNull(dbRead("KASHARDOVTUTAR2"), 0)
                KASHAROZKOD = Replace(IfDBNull(dbRead("KASHAROZKOD"), ""), "'", " ")
                KASHARACIKLAMA1 = Replace(IfDBNull(dbRead("KASHARACIKLAMA1"), ""), "'", " ")
                KASHARACIKLAMA2 = Replace(IfDBNull(dbRead("KASHARACIKLAMA2"), ""), "'", " ")
                KASHARACIKLAMA3 = Replace(IfDBNull(dbRead("KASHARACIKLAMA3"), ""), "'", " ")
                KASHARMASMER = Replace(IfDBNull(dbRead("KASHARMASMER"), ""), "'", " ")

                KASHARMAKKDVYUZ = IfDBNull(dbRead("KASHARMAKKDVYUZ"), 0)
                KASHARMAKKDVTUTAR = IfDBNull(dbRead("KASHARMAKKDVTUTAR"), 0)
                KASHARMAKKDVMUHKOD = Replace(IfDBNull(dbRead("KASHARMAKKDVMUHKOD"), ""), "'", " ")

                KASHARMAKSTPYUZ = IfDBNull(dbRead("KASHARMAKSTPYUZ"), 0)
                KASHARMAKSTPTUTAR = IfDBNull(dbRead("KASHARMAKSTPTUTAR"), 0)
                KASHARMAKSTPMUHKOD = Replace(IfDBNull(dbRead("KASHARMAKSTPMUHKOD"), ""), "'", " ")

                KASHARMAKFONYUZ = IfDBNull(dbRead("KASHARMAKFONYUZ"), 0)
                KASHARMAKFONTUTAR = IfDBNull(dbRead("KASHARMAKFONTUTAR"), 0)
                KASHARMAKFONMUHKOD = Replace(IfDBNull(dbRead("KASHARMAKFONMUHKOD"), ""), "'", " ")

                KASHARTOPCARREFNO = IfDBNull(dbRead("KASHARTOPCARREFNO"), 0)
                KASHARTOPREFNO = IfDBNull(dbRead("KASHARTOPREFNO"), 0)
                KASHARNETTUTAR = IfDBNull(dbRead("KASHARNETTUTAR"), 0)
                KASHAREKCHAR1 = Replace(IfDBNull(dbRead("KASHAREKCHAR1"), ""), "'", " ")
                KASHAREKCHAR2 = Replace(IfDBNull(dbRead("KASHAREKCHAR2"), ""), "'", " ")
                KASHAREKINT1 = IfDBNull(dbRead("KASHAREKINT1"), 0)
                KASHAREKINT2 = IfDBNull(dbRead("KASHAREKINT2"), 0)
                KASHAREKDATE1 = IfDBNull(dbRead("KASHAREKDATE1"), DateSerial(1900, 1, 1))
                KASHAREKDATE2 = IfDBNull(dbRead("KASHAREKDATE2"), DateSerial(1900, 1, 1))
                KASHAREKTUT1 = IfDBNull(dbRead("KASHAREKTUT1"), 0)
                KASHAREKTUT2 = IfDBNull(dbRead("KASHAREKTUT2"), 0)
                KASHAREKMIK1 = IfDBNull(dbRead("KASHAREKMIK1"), 0)
                KASHAREKMIK2 = IfDBNull(dbRead("KASHAREKMIK2"), 0)
                KASHAREKDOVTUT1 = IfDBNull(dbRead("KASHAREKDOVTUT1"), 0)
                KASHAREKDOVTUT2 = IfDBNull(dbRead("KASHAREKDOVTUT2"), 0)
                KASHAREKORAN1 = IfDBNull(dbRead("KASHAREKORAN1"), 0)
                KASHAREKORAN2 = IfDBNull(dbRead("KASHAREKORAN2"), 0)
                KASHARDOVKUR = IfDBNull(dbRead("KASHARDOVKUR"), 0)
                KASHARDOVKUR2 = IfDBNull(dbRead("KASHARDOVKUR2"), 0)
                KASHARVADETAR = IfDBNull(dbRead("KASHARVADETAR"), DateSerial(1900, 1, 1))

            End If
            ' Only the reader is closed here, and the connection is then handed to StopDBConn.
            dbRead.Close()

            Select_Online = True

            If dbConnOpened = False Then
                StopDBConn()
            End If

        End With
    End Function


    ''' <summary>
    ''' Inserts the current fields as a new row in the server table KASAHAR. It only inserts and
    ''' never checks for an existing row, so each call adds one more row. MID, bTransfer and
    ''' dteEditDate are not sent. It returns True once the insert has run. Any runtime error jumps
    ''' to hh, shows the error number and text, and returns False.
    ''' </summary>
    Public Function UploadToServer() As Boolean


        ' Records whether dbConn was already open on entry, so the success path closes only a
        ' connection this call opened itself.
        Dim bConnOpened As Boolean
        Dim dbComm As New SqlClient.SqlCommand()
        UploadToServer = False

        ' From here on, any error, including one from StartDBConn or ExecuteNonQuery, transfers
        ' control to hh.
        On Error GoTo hh

        ' Even though no local command runs in this method, a closed local connection ends the
        ' call with False before the server is contacted.
        If dbConnCE.State <> ConnectionState.Open Then
            MsgBox("Yerel veri tabanı bağlantısı yok!")
            Exit Function
        End If

        If dbConn.State <> ConnectionState.Open Then
            bConnOpened = False
            If StartDBConn() = False Then
                MsgBox("Uzak sunucu bağlantısı yapılamadı!")
                Exit Function
            End If
        Else
            bConnOpened = True
        End If


        dbComm.Connection = dbConn
        With dbComm

            ' Text is trimmed and apostrophes are doubled, so "it's" is sent as 'it''s'. The
            ' column list and value order are the same as in InsertQuery, and the two must be
            ' changed together.
            .CommandText = _
                "INSERT INTO KASAHAR (" _
                & "KASHARTAR, KASHARREFNO,KASHARTIPI,KASHARKAYONC,KASHAROZELFIS,KASHARKAYNAK," _
                & "KASHARGCFLAG,KASHARKARREFNO, KASHARMUHREFNO,KASHARKASKOD,KASHARKASADI," _
                & "KASHARKASKARSIKOD,KASHARKASKARSIADI,KASHARSIRANO,KASHARISTIPNO, KASHARISTIPKOD," _
                & "KASHARCARKOD,KASHARCARUNVAN,KASHARMUHKOD,KASHARMUHADI,KASHAREVRAKNO," _
                & "KASHARACIKLAMA, KASHARTUTAR,KASHARDOVKOD,KASHARDOVTUR,KASHARDOVTUTAR," _
                & "KASHARDOVKOD2,KASHARDOVTUR2,KASHARDOVTUTAR2, KASHAROZKOD,KASHARACIKLAMA1," _
                & "KASHARACIKLAMA2,KASHARACIKLAMA3,KASHARMASMER,KASHARMAKKDVYUZ,KASHARMAKKDVTUTAR, KASHARMAKKDVMUHKOD" _
                & ",KASHARMAKSTPYUZ,KASHARMAKSTPTUTAR,KASHARMAKSTPMUHKOD,KASHARMAKFONYUZ" _
                & ",KASHARMAKFONTUTAR,KASHARMAKFONMUHKOD, KASHARTOPCARREFNO,KASHARTOPREFNO" _
                & ",KASHARNETTUTAR,KASHAREKCHAR1,KASHAREKCHAR2,KASHAREKINT1,KASHAREKINT2" _
                & ", KASHAREKDATE1,KASHAREKDATE2,KASHAREKTUT1,KASHAREKTUT2,KASHAREKMIK1" _
                & ",KASHAREKMIK2,KASHAREKDOVTUT1, KASHAREKDOVTUT2,KASHAREKORAN1,KASHAREKORAN2" _
                & ",KASHARDOVKUR,KASHARDOVKUR2,KASHARVADETAR) " _
                & "VALUES (" _
                & modUtility.SQLDateTime(KASHARTAR) & ", " _
                & KASHARREFNO & "," _
                & KASHARTIPI & "," _
                & KASHARKAYONC & "," _
                & KASHAROZELFIS & "," _
                & KASHARKAYNAK & "," _
                & KASHARGCFLAG & "," _
                & KASHARKARREFNO & ", " _
                & KASHARMUHREFNO & ",'" _
                & Replace(Trim(KASHARKASKOD), "'", "''") & "','" _
                & Replace(Trim(KASHARKASADI), "'", "''") & "','" _
                & Replace(Trim(KASHARKASKARSIKOD), "'", "''") & "','" _
                & Replace(Trim(KASHARKASKARSIADI), "'", "''") & "'," _
                & KASHARSIRANO & "," _
                & KASHARISTIPNO & ", '" _
                & Replace(Trim(KASHARISTIPKOD), "'", "''") & "','" _
                & Replace(Trim(KASHARCARKOD), "'", "''") & "','" _
                & Replace(Trim(KASHARCARUNVAN), "'", "''") & "','" _
                & Replace(Trim(KASHARMUHKOD), "'", "''") & "','" _
                & Replace(Trim(KASHARMUHADI), "'", "''") & "','" _
                & Replace(Trim(KASHAREVRAKNO), "'", "''") & "','" _
                & Replace(Trim(KASHARACIKLAMA), "'", "''") & "', " _
                & modUtility.CommaToPoint(KASHARTUTAR) _
                & ",'" & Replace(Trim(KASHARDOVKOD), "'", "''") & "','" _
                & Replace(Trim(KASHARDOVTUR), "'", "''") & "'," _
                & modUtility.CommaToPoint(KASHARDOVTUTAR) _
                & ",'" & Replace(Trim(KASHARDOVKOD2), "'", "''") & "','" _
                & Replace(Trim(KASHARDOVTUR2), "'", "''") & "'," _
                & modUtility.CommaToPoint(KASHARDOVTUTAR2) _
                & ", '" & Replace(Trim(KASHAROZKOD), "'", "''") & "','" _
                & Replace(Trim(KASHARACIKLAMA1), "'", "''") & "','" _
                & Replace(Trim(KASHARACIKLAMA2), "'", "''") & "','" _
                & Replace(Trim(KASHARACIKLAMA3), "'", "''") & "','" _
                & Replace(Trim(KASHARMASMER), "'", "''") & "'," _
                & modUtility.CommaToPoint(KASHARMAKKDVYUZ) & "," _
                & modUtility.CommaToPoint(KASHARMAKKDVTUTAR) _
                & ", '" & Replace(Trim(KASHARMAKKDVMUHKOD), "'", "''") & "'," _
                & modUtility.CommaToPoint(KASHARMAKSTPYUZ) & "," _
                & modUtility.CommaToPoint(KASHARMAKSTPTUTAR) & ",'" _
                & Replace(Trim(KASHARMAKSTPMUHKOD), "'", "''") & "'," _
                & modUtility.CommaToPoint(KASHARMAKFONYUZ) & "," _
                & modUtility.CommaToPoint(KASHARMAKFONTUTAR) & ",'" _
                & Replace(Trim(KASHARMAKFONMUHKOD), "'", "''") & "', " _
                & KASHARTOPCARREFNO & "," _
                & KASHARTOPREFNO & "," _
                & modUtility.CommaToPoint(KASHARNETTUTAR) & ",'" _
                & Replace(Trim(KASHAREKCHAR1), "'", "''") & "','" _
                & Replace(Trim(KASHAREKCHAR2), "'", "''") & "'," _
                & KASHAREKINT1 & "," _
                & KASHAREKINT2 _
                & ", " & modUtility.SQLDateTime(KASHAREKDATE1) & "," _
                & modUtility.SQLDateTime(KASHAREKDATE2) & "," _
                & modUtility.CommaToPoint(KASHAREKTUT1) & "," _
                & modUtility.CommaToPoint(KASHAREKTUT2) & "," _
                & modUtility.CommaToPoint(KASHAREKMIK1) & "," _
                & modUtility.CommaToPoint(KASHAREKMIK2) & "," _
                & modUtility.CommaToPoint(KASHAREKDOVTUT1) _
                & ", " & modUtility.CommaToPoint(KASHAREKDOVTUT2) & "," _
                & modUtility.CommaToPoint(KASHAREKORAN1) & "," _
                & modUtility.CommaToPoint(KASHAREKORAN2) & "," _
                & modUtility.CommaToPoint(KASHARDOVKUR) & "," _
                & modUtility.CommaToPoint(KASHARDOVKUR2) & "," _
                & modUtility.SQLDateTime(KASHARVADETAR) & " )"

            .ExecuteNonQuery()

        End With

        If bConnOpened = False Then
            StopDBConn()
        End If

        ' Reached only when the INSERT completed without raising an error.
        UploadToServer = True

        ' Keeps the success path from falling through into the error handler below.
        Exit Function
' Err holds the number and description of the error that triggered the jump.
hh:
        UploadToServer = False
        MsgBox("Hata:" & Err.Number & "-" & Err.Description)
    End Function

    ''' <summary>
    ''' Copies server KASAHAR rows into tbKASAHAR. With bOnlyModified False it empties the local
    ''' table and fetches every server row. With True it fetches only rows whose dteEditDate is at
    ''' or after the newest local one. Each row is loaded into this object's fields and written with
    ''' Insert_Local, so on return the fields hold the last downloaded row.
    ''' </summary>
    Public Function Download_All_FromServer(Optional ByVal bOnlyModified As Boolean = False) As Boolean

        Dim dbComm As New SqlClient.SqlCommand()
        Dim dbCommCE As SqlCeCommand
        Dim dbRead As SqlClient.SqlDataReader
        Dim dbReadCE As SqlCeDataReader
        ' Never set to True here, so StopDBConn always runs once the download completes.
        Dim dbConnOpened As Boolean
        ' Stays Nothing in full mode. VB string concatenation treats Nothing as an empty string,
        ' so the queries then have no date filter.
        Dim SQLWhere As String
        ' The KASHARTAR values whose local rows have already been cleared during this call.
        Dim colClearedTar As New System.Collections.Generic.List(Of Date)

        Download_All_FromServer = False
        dbConnOpened = False

        ' A failed connection shows a message and returns False before any local row is deleted.
        If StartDBConn() = False Then
            MsgBox("Uzak sunucu bağlantısı yapılamadı!")
            Exit Function
        End If

        ' Full mode deletes every local row before the server is read. If the read fails partway
        ' through, the table holds only the rows inserted up to that point.
        If bOnlyModified = False Then
            dbCommCE = New SqlCeCommand()
            dbCommCE.Connection = dbConnCE
            dbCommCE.CommandText = "DELETE FROM tbKASAHAR"
            dbCommCE.ExecuteNonQuery()
            dbCommCE.Dispose()
        Else
            dbCommCE = New SqlCeCommand()
            dbCommCE.Connection = dbConnCE
            ' In incremental mode the bound is the newest locally stored dteEditDate. An empty
            ' table yields NULL, which IfDBNull turns into DateSerial(1899, 12, 30), so the filter
            ' then matches every server row with a non-NULL stamp.
            dbCommCE.CommandText = "SELECT MAX(dteEditDate) as MAX_EDITDATE FROM tbKASAHAR"
            dbReadCE = dbCommCE.ExecuteReader
            If dbReadCE.Read Then
                ' The comparison is >=, so rows stamped exactly at the local maximum are fetched
                ' again. For example, a local maximum of 10:00 brings back the 10:00 rows as well
                ' as any later ones.
                SQLWhere = " AND dteEditDate>= " & modUtility.SQLDateTime(IfDBNull(dbReadCE("MAX_EDITDATE"), DateSerial(1899, 12, 30))) & " "
            End If
            dbReadCE.Close()
            dbCommCE.Dispose()
        End If


        dbComm.Connection = dbConn
        ' WHERE 1=1 lets the optional " AND ..." filter be appended unchanged. The count uses the
        ' same filter as the data query, so glb_ProsesMaxRecord matches the rows the loop will
        ' visit, provided the server table does not change between the two queries.
        dbComm.CommandText = "SELECT COUNT(*) ToplamKayit FROM KASAHAR WHERE 1=1 " & SQLWhere & ""

        dbRead = dbComm.ExecuteReader
        ' Both progress counters are reset before the count, so a count that returns no row leaves
        ' the maximum at 0.
        glb_ProsesMaxRecord = 0
        glb_ProsesActiveRecord = 0

        If dbRead.Read Then
            glb_ProsesMaxRecord = IfDBNull(dbRead("ToplamKayit"), 0)
        End If

        ' Must be closed before dbComm runs the second query, because a SqlConnection without MARS
        ' allows only one open reader.
        dbRead.Close()

        ' Same columns as Select_Online plus dteEditDate, so each downloaded row keeps the
        ' server's edit stamp locally.
        dbComm.CommandText = _
                    "SELECT KASHARTAR, KASHARREFNO,KASHARTIPI,KASHARKAYONC,KASHAROZELFIS,KASHARKAYNAK,KASHARGCFLAG,KASHARKARREFNO, KASHARMUHREFNO,KASHARKASKOD,KASHARKASADI,KASHARKASKARSIKOD,KASHARKASKARSIADI,KASHARSIRANO,KASHARISTIPNO, KASHARISTIPKOD,KASHARCARKOD,KASHARCARUNVAN,KASHARMUHKOD,KASHARMUHADI,KASHAREVRAKNO,KASHARACIKLAMA, KASHARTUTAR,KASHARDOVKOD,KASHARDOVTUR,KASHARDOVTUTAR,KASHARDOVKOD2,KASHARDOVTUR2,KASHARDOVTUTAR2, KASHAROZKOD,KASHARACIKLAMA1,KASHARACIKLAMA2,KASHARACIKLAMA3,KASHARMASMER,KASHARMAKKDVYUZ,KASHARMAKKDVTUTAR, KASHARMAKKDVMUHKOD,KASHARMAKSTPYUZ,KASHARMAKSTPTUTAR,KASHARMAKSTPMUHKOD,KASHARMAKFONYUZ,KASHARMAKFONTUTAR,KASHARMAKFONMUHKOD, KASHARTOPCARREFNO,KASHARTOPREFNO,KASHARNETTUTAR,KASHAREKCHAR1,KASHAREKCHAR2,KASHAREKINT1,KASHAREKINT2, KASHAREKDATE1,KASHAREKDATE2,KASHAREKTUT1,KASHAREKTUT2,KASHAREKMIK1,KASHAREKMIK2,KASHAREKDOVTUT1, KASHAREKDOVTUT2,KASHAREKORAN1,KASHAREKORAN2,KASHARDOVKUR,KASHARDOVKUR2,KASHARVADETAR,dteEditDate FROM KASAHAR WHERE 1=1 " & SQLWhere & " "
        dbRead = dbComm.ExecuteReader

        While dbRead.Read
            ' Counts rows as they are processed. At the end of the loop it equals
            ' glb_ProsesMaxRecord if the server table did not change.
            glb_ProsesActiveRecord = glb_ProsesActiveRecord + 1

            KASHARTAR = IfDBNull(dbRead("KASHARTAR"), DateSerial(1900, 1, 1))
            KASHARREFNO = IfDBNull(dbRead("KASHARREFNO"), 0)
            KASHARTIPI = IfDBNull(dbRead("KASHARTIPI"), 0)
            KASHARKAYONC = IfDBNull(dbRead("KASHARKAYONC"), 0)
            KASHAROZELFIS = IfDBNull(dbRead("KASHAROZELFIS"), 0)
            KASHARKAYNAK = IfDBNull(dbRead("KASHARKAYNAK"), 0)
            KASHARGCFLAG = IfDBNull(dbRead("KASHARGCFLAG"), 0)
            KASHARKARREFNO = IfDBNull(dbRead("KASHARKARREFNO"), 0)
            KASHARMUHREFNO = IfDBNull(dbRead("KASHARMUHREFNO"), 0)
            KASHARKASKOD = Replace(IfDBNull(dbRead("KASHARKASKOD"), ""), "'", " ")
            KASHARKASADI = Replace(IfDBNull(dbRead("KASHARKASADI"), ""), "'", " ")
            KASHARKASKARSIKOD = Replace(IfDBNull(dbRead("KASHARKASKARSIKOD"), ""), "'", " ")
            KASHARKASKARSIADI = Replace(IfDBNull(dbRead("KASHARKASKARSIADI"), ""), "'", " ")
            KASHARSIRANO = IfDBNull(dbRead("KASHARSIRANO"), 0)
            KASHARISTIPNO = IfDBNull(dbRead("KASHARISTIPNO"), 0)
            KASHARISTIPKOD = Replace(IfDBNull(dbRead("KASHARISTIPKOD"), ""), "'", " ")
            KASHARCARKOD = Replace(IfDBNull(dbRead("KASHARCARKOD"), ""), "'", " ")
            KASHARCARUNVAN = Replace(IfDBNull(dbRead("KASHARCARUNVAN"), ""), "'", " ")
            KASHARMUHKOD = Replace(IfDBNull(dbRead("KASHARMUHKOD"), ""), "'", " ")
            KASHARMUHADI = Replace(IfDBNull(dbRead("KASHARMUHADI"), ""), "'", " ")
            KASHAREVRAKNO = Replace(IfDBNull(dbRead("KASHAREVRAKNO"), ""), "'", " ")
            KASHARACIKLAMA = Replace(IfDBNull(dbRead("KASHARACIKLAMA"), ""), "'", " ")
            KASHARTUTAR = IfDBNull(dbRead("KASHARTUTAR"), 0)
            KASHARDOVKOD = Replace(IfDBNull(dbRead("KASHARDOVKOD"), ""), "'", " ")
            KASHARDOVTUR = Replace(IfDBNull(dbRead("KASHARDOVTUR"), ""), "'", " ")
            KASHARDOVTUTAR = IfDBNull(dbRead("KASHARDOVTUTAR"), 0)
            KASHARDOVKOD2 = Replace(IfDBNull(dbRead("KASHARDOVKOD2"), ""), "'", " ")
            KASHARDOVTUR2 = Replace(IfDBNull(dbRead("KASHARDOVTUR2"), ""), "'", " ")
            KASHARDOVTUTAR2 = IfDBNull(dbRead("KASHARDOVTUTAR2"), 0)
            KASHAROZKOD = Replace(IfDBNull(dbRead("KASHAROZKOD"), ""), "'", " ")
            KASHARACIKLAMA1 = Replace(IfDBNull(dbRead("KASHARACIKLAMA1"), ""), "'", " ")
            KASHARACIKLAMA2 = Replace(IfDBNull(dbRead("KASHARACIKLAMA2"), ""), "'", " ")
            KASHARACIKLAMA3 = Replace(IfDBNull(dbRead("KASHARACIKLAMA3"), ""), "'", " ")
            KASHARMASMER = Replace(IfDBNull(dbRead("KASHARMASMER"), ""), "'", " ")

            KASHARMAKKDVYUZ = IfDBNull(dbRead("KASHARMAKKDVYUZ"), 0)
            KASHARMAKKDVTUTAR = IfDBNull(dbRead("KASHARMAKKDVTUTAR"), 0)
            KASHARMAKKDVMUHKOD = Replace(IfDBNull(dbRead("KASHARMAKKDVMUHKOD"), ""), "'", " ")

            KASHARMAKSTPYUZ = IfDBNull(dbRead("KASHARMAKSTPYUZ"), 0)
            KASHARMAKSTPTUTAR = IfDBNull(dbRead("KASHARMAKSTPTUTAR"), 0)
            KASHARMAKSTPMUHKOD = Replace(IfDBNull(dbRead("KASHARMAKSTPMUHKOD"), ""), "'", " ")

            KASHARMAKFONYUZ = IfDBNull(dbRead("KASHARMAKFONYUZ"), 0)
            KASHARMAKFONTUTAR = IfDBNull(dbRead("KASHARMAKFONTUTAR"), 0)
            KASHARMAKFONMUHKOD = Replace(IfDBNull(dbRead("KASHARMAKFONMUHKOD"), ""), "'", " ")

            KASHARTOPCARREFNO = IfDBNull(dbRead("KASHARTOPCARREFNO"), 0)
            KASHARTOPREFNO = IfDBNull(dbRead("KASHARTOPREFNO"), 0)
            KASHARNETTUTAR = IfDBNull(dbRead("KASHARNETTUTAR"), 0)
            KASHAREKCHAR1 = Replace(IfDBNull(dbRead("KASHAREKCHAR1"), ""), "'", " ")
            KASHAREKCHAR2 = Replace(IfDBNull(dbRead("KASHAREKCHAR2"), ""), "'", " ")
            KASHAREKINT1 = IfDBNull(dbRead("KASHAREKINT1"), 0)
            KASHAREKINT2 = IfDBNull(dbRead("KASHAREKINT2"), 0)
            KASHAREKDATE1 = IfDBNull(dbRead("KASHAREKDATE1"), DateSerial(1900, 1, 1))
            KASHAREKDATE2 = IfDBNull(dbRead("KASHAREKDATE2"), DateSerial(1900, 1, 1))
            KASHAREKTUT1 = IfDBNull(dbRead("KASHAREKTUT1"), 0)
            KASHAREKTUT2 = IfDBNull(dbRead("KASHAREKTUT2"), 0)
            KASHAREKMIK1 = IfDBNull(dbRead("KASHAREKMIK1"), 0)
            KASHAREKMIK2 = IfDBNull(dbRead("KASHAREKMIK2"), 0)
            KASHAREKDOVTUT1 = IfDBNull(dbRead("KASHAREKDOVTUT1"), 0)
            KASHAREKDOVTUT2 = IfDBNull(dbRead("KASHAREKDOVTUT2"), 0)
            KASHAREKORAN1 = IfDBNull(dbRead("KASHAREKORAN1"), 0)
            KASHAREKORAN2 = IfDBNull(dbRead("KASHAREKORAN2"), 0)
            KASHARDOVKUR = IfDBNull(dbRead("KASHARDOVKUR"), 0)
            KASHARDOVKUR2 = IfDBNull(dbRead("KASHARDOVKUR2"), 0)
            KASHARVADETAR = IfDBNull(dbRead("KASHARVADETAR"), DateSerial(1900, 1, 1))
            ' A NULL server stamp becomes 1899-12-30, which is also the bound an empty local table
            ' produces, so such rows stay behind any real stamp.
            dteEditDate = IfDBNull(dbRead("dteEditDate"), DateSerial(1899, 12, 30))

            ' Each date is cleared only once per download, so lines sharing it stay.
            If Not colClearedTar.Contains(KASHARTAR) Then
                ' The delete runs before the first Insert_Local for that date and removes every
                ' local row with that KASHARTAR, whatever its KASHARREFNO. Local rows on that date
                ' that the server query did not return are therefore removed too, including, in
                ' incremental mode, rows the date filter left out. Dates are compared as full Date
                ' values, so two different times on the same day count as separate entries.
                colClearedTar.Add(KASHARTAR)
                dbCommCE = New SqlCeCommand()
                dbCommCE.Connection = dbConnCE
                dbCommCE.CommandText = "DELETE FROM tbKASAHAR WHERE KASHARTAR = " & modUtility.SQLDateTime(KASHARTAR)
                dbCommCE.ExecuteNonQuery()
                dbCommCE.Dispose()
            End If

            ' Writes the fields just filled. bTransfer is not supplied by the server query, so it
            ' keeps whatever value this object held before the download.
            Insert_Local()

            ' Lets pending window messages be processed between rows, so a long download does not
            ' stall the message loop.
            Application.DoEvents()

        End While
        ' The server reader is closed only after the whole loop has run. An exception inside the
        ' loop reaches the caller with the reader still open.
        dbRead.Close()

        ' True means every row the server returned was written. Any exception earlier propagates
        ' to the caller with the local table partly rewritten.
        Download_All_FromServer = True
        If dbConnOpened = False Then
            StopDBConn()
        End If

    End Function

    ''' <summary>
    ''' Sets every record field to its empty value (0, an empty string, or DateSerial(1900, 1, 1)
    ''' for dates). bTransfer keeps the Long default of 0. Unless bNoControl is True, and only while
    ''' dbConnCE is open, it queries INFORMATION_SCHEMA.TABLES for tbKASAHAR and calls
    ''' CreateTable_Local when the table is missing. The first construction against a new local
    ''' database therefore prepares the schema.
    ''' </summary>
    Public Sub New(Optional ByVal bNoControl As Boolean = False)
        KASHARTAR = DateSerial(1900, 1, 1)
        KASHARREFNO = 0
        KASHARTIPI = 0
        KASHARKAYONC = 0
        KASHAROZELFIS = 0
        KASHARKAYNAK = 0
        KASHARGCFLAG = 0
        KASHARKARREFNO = 0
        KASHARMUHREFNO = 0
        KASHARKASKOD = ""
        KASHARKASADI = ""
        KASHARKASKARSIKOD = ""
        KASHARKASKARSIADI = ""
        KASHARSIRANO = 0
        KASHARISTIPNO = 0
        KASHARISTIPKOD = ""
        KASHARCARKOD = ""
        KASHARCARUNVAN = ""
        KASHARMUHKOD = ""
        KASHARMUHADI = ""
        KASHAREVRAKNO = ""
        KASHARACIKLAMA = ""
        KASHARTUTAR = 0
        KASHARDOVKOD = ""
        KASHARDOVTUR = ""
        KASHARDOVTUTAR = 0
        KASHARDOVKOD2 = ""
        KASHARDOVTUR2 = ""
        KASHARDOVTUTAR2 = 0
        KASHAROZKOD = ""
        KASHARACIKLAMA1 = ""
        KASHARACIKLAMA2 = ""
        KASHARACIKLAMA3 = ""
        KASHARMASMER = ""

        KASHARMAKKDVYUZ = 0
        KASHARMAKKDVTUTAR = 0
        KASHARMAKKDVMUHKOD = ""

        KASHARMAKSTPYUZ = 0
        KASHARMAKSTPTUTAR = 0
        KASHARMAKSTPMUHKOD = ""

        KASHARMAKFONYUZ = 0
        KASHARMAKFONTUTAR = 0
        KASHARMAKFONMUHKOD = ""

        KASHARTOPCARREFNO = 0
        KASHARTOPREFNO = 0
        KASHARNETTUTAR = 0
        KASHAREKCHAR1 = ""
        KASHAREKCHAR2 = ""
        KASHAREKINT1 = 0
        KASHAREKINT2 = 0
        KASHAREKDATE1 = DateSerial(1900, 1, 1)
        KASHAREKDATE2 = DateSerial(1900, 1, 1)
        KASHAREKTUT1 = 0
        KASHAREKTUT2 = 0
        KASHAREKMIK1 = 0
        KASHAREKMIK2 = 0
        KASHAREKDOVTUT1 = 0
        KASHAREKDOVTUT2 = 0
        KASHAREKORAN1 = 0
        KASHAREKORAN2 = 0
        KASHARDOVKUR = 0
        KASHARDOVKUR2 = 0
        KASHARVADETAR = DateSerial(1900, 1, 1)
        ' The starting value here is 1900-01-01, which differs from the 1899-12-30 used when a
        ' stored stamp is NULL.
        dteEditDate = DateSerial(1900, 1, 1)

        ' Skips the schema query entirely, so the object is only a field holder and no database
        ' call is made.
        If bNoControl = True Then
            Exit Sub
        End If

        ' With the local connection closed, the table is neither checked nor created, and the
        ' object can still be used to hold fields.
        If dbConnCE.State <> ConnectionState.Open Then
            Exit Sub
        End If

        Dim dbComm As SqlServerCe.SqlCeCommand
        Dim dbRead As SqlCeDataReader
        Dim bTableExists As Boolean

        dbComm = New SqlCeCommand
        bTableExists = False

        With dbComm
            .Connection = dbConnCE
            ' Any returned row means the table exists, and the row's contents are not used.
            .CommandText = "SELECT * FROM INFORMATION_SCHEMA.TABLES WHERE TABLE_NAME ='tbKASAHAR'"
            dbRead = .ExecuteReader
            If dbRead.Read Then
                bTableExists = True
            End If
            dbRead.Close()
            dbRead.Dispose()
            .Dispose()

            ' The reader and command are already disposed, so CreateTable_Local starts its own
            ' command on the connection with no reader still open.
            If bTableExists = False Then
                CreateTable_Local()
            End If
        End With

    End Sub

    ''' <summary>
    ''' Drops tbKASAHAR when it exists, and does nothing when dbConnCE is closed or the table is
    ''' missing, so calling it again is harmless. The next constructor call without bNoControl then
    ''' creates an empty table.
    ''' </summary>
    Public Sub DropTable()

        Dim dbComm As SqlServerCe.SqlCeCommand
        Dim dbRead As SqlCeDataReader
        Dim bTableExists As Boolean

        If dbConnCE.State <> ConnectionState.Open Then
            Exit Sub
        End If

        dbComm = New SqlCeCommand
        bTableExists = False

        With dbComm
            .Connection = dbConnCE
            ' Same existence test as the constructor. The table name is matched exactly as
            ' written.
            .CommandText = "SELECT * FROM INFORMATION_SCHEMA.TABLES WHERE TABLE_NAME ='tbKASAHAR'"
            dbRead = .ExecuteReader
            If dbRead.Read Then
                bTableExists = True
            End If
            dbRead.Close()
            dbRead.Dispose()
            .Dispose()
            If bTableExists = True Then
                ' The outer With block still refers to the command disposed above, so the new
                ' command needs its own With block.
                dbComm = New SqlCeCommand()
                With dbComm
                    .Connection = dbConnCE
                    .CommandText = "DROP TABLE tbKASAHAR"
                    .ExecuteNonQuery()
                    .Dispose()
                End With
            End If

        End With

    End Sub

    ''' <summary>
    ''' Returns the same server INSERT text that UploadToServer executes, built from the current
    ''' fields, without touching any connection. Running the text is left to the caller.
    ''' </summary>
    Public Function InsertQuery() As String

        ' The handler is reached only if building the string raises an error. It then shows a
        ' message, and the function ends without a Return, so it returns Nothing.
        On Error GoTo hh

        ' Apostrophes are doubled as in UploadToServer. The text targets the server table KASAHAR,
        ' not tbKASAHAR, and leaves out bTransfer and dteEditDate.
        Return _
            "INSERT INTO KASAHAR (" _
            & "KASHARTAR, KASHARREFNO,KASHARTIPI,KASHARKAYONC,KASHAROZELFIS,KASHARKAYNAK," _
            & "KASHARGCFLAG,KASHARKARREFNO, KASHARMUHREFNO,KASHARKASKOD,KASHARKASADI," _
            & "KASHARKASKARSIKOD,KASHARKASKARSIADI,KASHARSIRANO,KASHARISTIPNO, KASHARISTIPKOD," _
            & "KASHARCARKOD,KASHARCARUNVAN,KASHARMUHKOD,KASHARMUHADI,KASHAREVRAKNO," _
            & "KASHARACIKLAMA, KASHARTUTAR,KASHARDOVKOD,KASHARDOVTUR,KASHARDOVTUTAR," _
            & "KASHARDOVKOD2,KASHARDOVTUR2,KASHARDOVTUTAR2, KASHAROZKOD,KASHARACIKLAMA1," _
            & "KASHARACIKLAMA2,KASHARACIKLAMA3,KASHARMASMER,KASHARMAKKDVYUZ,KASHARMAKKDVTUTAR, KASHARMAKKDVMUHKOD" _
            & ",KASHARMAKSTPYUZ,KASHARMAKSTPTUTAR,KASHARMAKSTPMUHKOD,KASHARMAKFONYUZ" _
            & ",KASHARMAKFONTUTAR,KASHARMAKFONMUHKOD, KASHARTOPCARREFNO,KASHARTOPREFNO" _
            & ",KASHARNETTUTAR,KASHAREKCHAR1,KASHAREKCHAR2,KASHAREKINT1,KASHAREKINT2" _
            & ", KASHAREKDATE1,KASHAREKDATE2,KASHAREKTUT1,KASHAREKTUT2,KASHAREKMIK1" _
            & ",KASHAREKMIK2,KASHAREKDOVTUT1, KASHAREKDOVTUT2,KASHAREKORAN1,KASHAREKORAN2" _
            & ",KASHARDOVKUR,KASHARDOVKUR2,KASHARVADETAR) " _
            & "VALUES (" _
            & modUtility.SQLDateTime(KASHARTAR) & ", " _
            & KASHARREFNO & "," _
            & KASHARTIPI & "," _
            & KASHARKAYONC & "," _
            & KASHAROZELFIS & "," _
            & KASHARKAYNAK & "," _
            & KASHARGCFLAG & "," _
            & KASHARKARREFNO & ", " _
            & KASHARMUHREFNO & ",'" _
            & Replace(Trim(KASHARKASKOD), "'", "''") & "','" _
            & Replace(Trim(KASHARKASADI), "'", "''") & "','" _
            & Replace(Trim(KASHARKASKARSIKOD), "'", "''") & "','" _
            & Replace(Trim(KASHARKASKARSIADI), "'", "''") & "'," _
            & KASHARSIRANO & "," _
            & KASHARISTIPNO & ", '" _
            & Replace(Trim(KASHARISTIPKOD), "'", "''") & "','" _
            & Replace(Trim(KASHARCARKOD), "'", "''") & "','" _
            & Replace(Trim(KASHARCARUNVAN), "'", "''") & "','" _
            & Replace(Trim(KASHARMUHKOD), "'", "''") & "','" _
            & Replace(Trim(KASHARMUHADI), "'", "''") & "','" _
            & Replace(Trim(KASHAREVRAKNO), "'", "''") & "','" _
            & Replace(Trim(KASHARACIKLAMA), "'", "''") & "', " _
            & modUtility.CommaToPoint(KASHARTUTAR) _
            & ",'" & Replace(Trim(KASHARDOVKOD), "'", "''") & "','" _
            & Replace(Trim(KASHARDOVTUR), "'", "''") & "'," _
            & modUtility.CommaToPoint(KASHARDOVTUTAR) _
            & ",'" & Replace(Trim(KASHARDOVKOD2), "'", "''") & "','" _
            & Replace(Trim(KASHARDOVTUR2), "'", "''") & "'," _
            & modUtility.CommaToPoint(KASHARDOVTUTAR2) _
            & ", '" & Replace(Trim(KASHAROZKOD), "'", "''") & "','" _
            & Replace(Trim(KASHARACIKLAMA1), "'", "''") & "','" _
            & Replace(Trim(KASHARACIKLAMA2), "'", "''") & "','" _
            & Replace(Trim(KASHARACIKLAMA3), "'", "''") & "','" _
            & Replace(Trim(KASHARMASMER), "'", "''") & "'," _
            & modUtility.CommaToPoint(KASHARMAKKDVYUZ) & "," _
            & modUtility.CommaToPoint(KASHARMAKKDVTUTAR) _
            & ", '" & Replace(Trim(KASHARMAKKDVMUHKOD), "'", "''") & "'," _
            & modUtility.CommaToPoint(KASHARMAKSTPYUZ) & "," _
            & modUtility.CommaToPoint(KASHARMAKSTPTUTAR) & ",'" _
            & Replace(Trim(KASHARMAKSTPMUHKOD), "'", "''") & "'," _
            & modUtility.CommaToPoint(KASHARMAKFONYUZ) & "," _
            & modUtility.CommaToPoint(KASHARMAKFONTUTAR) & ",'" _
            & Replace(Trim(KASHARMAKFONMUHKOD), "'", "''") & "', " _
            & KASHARTOPCARREFNO & "," _
            & KASHARTOPREFNO & "," _
            & modUtility.CommaToPoint(KASHARNETTUTAR) & ",'" _
            & Replace(Trim(KASHAREKCHAR1), "'", "''") & "','" _
            & Replace(Trim(KASHAREKCHAR2), "'", "''") & "'," _
            & KASHAREKINT1 & "," _
            & KASHAREKINT2 _
            & ", " & modUtility.SQLDateTime(KASHAREKDATE1) & "," _
            & modUtility.SQLDateTime(KASHAREKDATE2) & "," _
            & modUtility.CommaToPoint(KASHAREKTUT1) & "," _
            & modUtility.CommaToPoint(KASHAREKTUT2) & "," _
            & modUtility.CommaToPoint(KASHAREKMIK1) & "," _
            & modUtility.CommaToPoint(KASHAREKMIK2) & "," _
            & modUtility.CommaToPoint(KASHAREKDOVTUT1) _
            & ", " & modUtility.CommaToPoint(KASHAREKDOVTUT2) & "," _
            & modUtility.CommaToPoint(KASHAREKORAN1) & "," _
            & modUtility.CommaToPoint(KASHAREKORAN2) & "," _
            & modUtility.CommaToPoint(KASHARDOVKUR) & "," _
            & modUtility.CommaToPoint(KASHARDOVKUR2) & "," _
            & modUtility.SQLDateTime(KASHARVADETAR) & " )"

' Reached only through the error jump set at the top, never after the Return.
hh:
        MsgBox("Hata:" & Err.Number & "-" & Err.Description)
    End Function

End Class
