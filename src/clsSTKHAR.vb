Imports System.Data.SqlClient
Imports System.Data.SqlServerCe


''' <summary>
''' One stock movement line. The public fields mirror the columns of the local tbSTKHAR table and
''' the server STKHAR table one to one, and every statement below is built from their current
''' values. dbConnCE is the local SQL Server Compact connection and dbConn the server connection.
''' </summary>
Public Class clsSTKHAR

    ''' <summary>
    ''' Local reads, updates and deletes key on STKHARREFNO alone. The server existence check in
    ''' UploadToServer also uses STKHARSIRANO.
    ''' </summary>
    Public STKHARREFNO As Int64
    ''' <summary>
    ''' Date fields go into every statement through SQLDateTime, never by direct concatenation. A
    ''' NULL server value for this column is read as 1900-01-01, the same value New assigns, so
    ''' after a server read a caller cannot tell an empty date from one that was never set.
    ''' </summary>
    Public STKHARTAR As Date
    ''' <summary>
    ''' Int64 fields such as this one are concatenated straight into the SQL text. Whole numbers
    ''' carry no decimal separator, so unlike the Double fields they need no CommaToPoint. A NULL
    ''' from the server arrives as 0.
    ''' </summary>
    Public STKHARTIPI As Int64
    Public STKHARGCFLAG As Int64
    Public STKHARKAYONC As Int64
    Public STKHARDEPO As Int64
    Public STKHAROZELFIS As Int64
    Public STKHARIADE As Int64
    Public STKHARKAYNAK As Int64
    ''' <summary>
    ''' String fields are trimmed and have single quotes doubled each time they are written, so
    ''' leading and trailing spaces never reach either table. Locally this column holds at most 40
    ''' characters, as declared in CreateTable_Local.
    ''' </summary>
    Public STKHARCARKOD As String
    Public STKHARREFNO2 As Int64
    Public STKHARANADEPO As String
    Public STKHARKARDEPO As String
    Public STKHARSTKKOD As String
    Public STKHARSTKCINS As String
    ''' <summary>
    ''' Locally limited to 10 characters, like STKHARDOVKOD, STKHARDOVTUR and STKHAROZKOD, which is
    ''' the narrowest text width after STKHARFIYTIP.
    ''' </summary>
    Public STKHARSTKBRM As String
    Public STKHARBARKOD As String
    Public STKHAROZDESKOD As String
    Public STKHARBENZERKOD As String
    ''' <summary>
    ''' Double fields are written through CommaToPoint and read back as FLOAT. On server reads a
    ''' NULL becomes 0, so zero and missing are the same value after Select_Online or
    ''' Download_All_FromServer.
    ''' </summary>
    Public STKHARMIKTAR As Double
    Public STKHARFIYAT As Double
    Public STKHARTUTAR As Double
    Public STKHARDOVKOD As String
    Public STKHARDOVTUR As String
    Public STKHARDOVTUTAR As Double
    ''' <summary>
    ''' Locally 80 characters wide, like STKHARSTKCINS and the three numbered description fields
    ''' that follow later in the list.
    ''' </summary>
    Public STKHARACIKLAMA As String
    Public STKHARKDVYUZ As Double
    Public STKHARISKYUZ1 As Double
    Public STKHARISKYUZ2 As Double
    Public STKHARISKYTUT1 As Double
    Public STKHARISKYTUT2 As Double
    Public STKHARTOPLAMIND As Double
    Public STKHARKDVMATRAH As Double
    Public STKHARKDVTUTAR As Double
    Public STKHARTOPLAMTUT As Double
    ''' <summary>
    ''' Second date field. It follows the same SQLDateTime writing and 1900-01-01 NULL fallback as
    ''' STKHARTAR.
    ''' </summary>
    Public STKHARVADETAR As Date
    Public STKHARPARTINO As String
    Public STKHARMASMER As String
    Public STKHARSERINO1 As String
    Public STKHARSERINO2 As String
    Public STKHARRB1 As Int64
    Public STKHARRB2 As Int64
    Public STKHARRB3 As Int64
    Public STKHARRB4 As Int64
    Public STKHARRB5 As Int64
    Public STKHARFIYTIP As String
    ''' <summary>
    ''' Second half of the server key. UploadToServer's existence check and its UPDATE match on
    ''' STKHARREFNO plus this value, and so does the per-row delete in Download_All_FromServer.
    ''' Update_Local, Delete_Local and Select_Local ignore it. For example, local lines with
    ''' STKHARREFNO 7 and STKHARSIRANO 1 and 2 are both removed by one Delete_Local, while on the
    ''' server they stay two separate rows.
    ''' </summary>
    Public STKHARSIRANO As Int64
    Public STKHARTOPLAMMAS As Double
    Public STKHARNETTUTAR As Double
    Public STKHARNETFIYAT As Double
    Public STKHARMALIYET As Double
    Public STKHAROTVMATRAH As Double
    Public STKHAROTVORAN As Double
    Public STKHAROTVFIYAT As Double
    Public STKHARTOPOTV As Double
    Public STKHAROTVTUTAR As Double
    Public STKHARDOVFIYAT As Double
    Public STKHAREBTEN As Double
    Public STKHAREBTBOY As Double
    Public STKHAREBTYUK As Double
    Public STKHAREBTHCM As Double
    Public STKHAREBTAGR As Double
    Public STKHARMIKTAR2 As Double
    Public STKHARMIKTAR3 As Double
    Public STKHARMIKTAR4 As Double
    Public STKHARMIKTAR5 As Double
    Public STKHARISKYUZ3 As Double
    Public STKHARISKYUZ4 As Double
    Public STKHARISKYUZ5 As Double
    Public STKHARISKYTUT3 As Double
    Public STKHARISKYTUT4 As Double
    Public STKHARISKYTUT5 As Double
    Public STKHARISKGTUT1 As Double
    Public STKHARISKGTUT2 As Double
    Public STKHARISKGTUT3 As Double
    Public STKHARISKGTUT4 As Double
    Public STKHARISKGTUT5 As Double
    Public STKHARDIGERIND As Double
    Public STKHARACIKLAMA1 As String
    Public STKHARACIKLAMA2 As String
    Public STKHARACIKLAMA3 As String
    ''' <summary>
    ''' Last of the columns shared with the server. Every server column list and value list in this
    ''' class ends here, while the local INSERT adds bTransfer and dteEditDate after it.
    ''' </summary>
    Public STKHAROZKOD As String

    ''' <summary>
    ''' bTransfer is stored only locally; the server statements never send or read it. dteEditDate
    ''' is read from the server and drives the incremental download.
    ''' </summary>
    Public bTransfer As Int64
    ''' <summary>
    ''' The incremental download resumes from the largest dteEditDate in tbSTKHAR. A local row
    ''' inserted with a later edit date than any server row therefore moves that resume point
    ''' forward for every later call. Insert_Local writes this field as it stands, so a line created
    ''' with New and inserted unchanged stores 1900-01-01 and does not move it.
    ''' </summary>
    Public dteEditDate As Date

#Region "LOCAL & SERVER VERSIONS OF DB FUNCTIONS"
    ''' <summary>
    ''' Creates tbSTKHAR in the local database. Running it when the table already exists raises an
    ''' error, so New calls it only after finding the table missing. It is declared without a return
    ''' type and returns Nothing. Callers get no success flag and see failure only as an exception.
    ''' </summary>
    Public Function CreateTable_Local()
        ' CreateTable_Local never opens dbConnCE. It relies on the connection already being open,
        ' which New checks before calling it.
        Dim cmd As New SqlCeCommand

        ' The With block sets up, runs and disposes the command. dbConnCE itself stays open for
        ' the caller.
        With cmd
            .Connection = dbConnCE
            ' MID is the only key. STKHARREFNO is not unique, so the reference-number based
            ' select, update and delete in this class can match several rows. The INT columns hold
            ' 32-bit values while the matching fields are Int64; a value outside the Int32 range
            ' fails when written. The nVARCHAR widths cap the text fields; for example,
            ' STKHARFIYTIP holds at most 7 characters.
            .CommandText = "CREATE TABLE tbSTKHAR" _
                & "(MID INT IDENTITY(1,1) PRIMARY KEY" _
                & " ,STKHARREFNO INT DEFAULT 0 " _
                & " ,STKHARTAR DATETIME DEFAULT 0 " _
                & ",STKHARTIPI INT DEFAULT 0 " _
                & ",STKHARGCFLAG INT DEFAULT 0 " _
                & ",STKHARKAYONC INT DEFAULT 0 " _
                & ",STKHARDEPO INT DEFAULT 0 " _
                & ",STKHAROZELFIS INT DEFAULT 0 " _
                & ",STKHARIADE INT DEFAULT 0 " _
                & " ,STKHARKAYNAK INT DEFAULT 0 " _
                & ",STKHARCARKOD nVARCHAR(40) " _
                & " DEFAULT ''" _
                & ",STKHARREFNO2 INT DEFAULT 0 " _
                & ",STKHARANADEPO nVARCHAR(40) " _
                & " DEFAULT ''" _
                & ",STKHARKARDEPO nVARCHAR(40) " _
                & " DEFAULT ''" _
                & ",STKHARSTKKOD nVARCHAR(40) " _
                & " DEFAULT ''" _
                & ",STKHARSTKCINS nVARCHAR(80) " _
                & " DEFAULT '' ,STKHARSTKBRM nVARCHAR(10) " _
                & " DEFAULT ''" _
                & ",STKHARBARKOD nVARCHAR(40) " _
                & " DEFAULT ''" _
                & ",STKHAROZDESKOD nVARCHAR(40) " _
                & " DEFAULT ''" _
                & ",STKHARBENZERKOD nVARCHAR(40) " _
                & " DEFAULT ''" _
                & ",STKHARMIKTAR FLOAT DEFAULT 0 " _
                & ",STKHARFIYAT FLOAT DEFAULT 0 " _
                & ",STKHARTUTAR FLOAT DEFAULT 0 " _
                & " ,STKHARDOVKOD nVARCHAR(10) " _
                & " DEFAULT ''" _
                & ",STKHARDOVTUR nVARCHAR(10) " _
                & " DEFAULT ''" _
                & ",STKHARDOVTUTAR FLOAT DEFAULT 0 " _
                & ",STKHARACIKLAMA nVARCHAR(80) " _
                & " DEFAULT ''" _
                & ",STKHARKDVYUZ FLOAT DEFAULT 0 " _
                & ",STKHARISKYUZ1 FLOAT DEFAULT 0 " _
                & ",STKHARISKYUZ2 FLOAT DEFAULT 0 " _
                & " ,STKHARISKYTUT1 FLOAT DEFAULT 0 " _
                & ",STKHARISKYTUT2 FLOAT DEFAULT 0 " _
                & ",STKHARTOPLAMIND FLOAT DEFAULT 0 " _
                & ",STKHARKDVMATRAH FLOAT DEFAULT 0 " _
                & ",STKHARKDVTUTAR FLOAT DEFAULT 0 " _
                & ",STKHARTOPLAMTUT FLOAT DEFAULT 0 " _
                & ",STKHARVADETAR DATETIME DEFAULT 0 " _
                & " ,STKHARPARTINO nVARCHAR(40) " _
                & " DEFAULT ''" _
                & ",STKHARMASMER nVARCHAR(40) " _
                & " DEFAULT ''" _
                & ",STKHARSERINO1 nVARCHAR(40) " _
                & " DEFAULT ''" _
                & ",STKHARSERINO2 nVARCHAR(40) " _
                & " DEFAULT ''" _
                & ",STKHARRB1 INT DEFAULT 0 " _
                & ",STKHARRB2 INT DEFAULT 0 " _
                & ",STKHARRB3 INT DEFAULT 0 " _
                & " ,STKHARRB4 INT DEFAULT 0 " _
                & ",STKHARRB5 INT DEFAULT 0 " _
                & ",STKHARFIYTIP nVARCHAR(7) " _
                & " DEFAULT ''" _
                & ",STKHARSIRANO INT DEFAULT 0 " _
                & ",STKHARTOPLAMMAS FLOAT DEFAULT 0 " _
                & ",STKHARNETTUTAR FLOAT DEFAULT 0 " _
                & ",STKHARNETFIYAT FLOAT DEFAULT 0 " _
                & " ,STKHARMALIYET FLOAT DEFAULT 0 " _
                & ",STKHAROTVMATRAH FLOAT DEFAULT 0 " _
                & ",STKHAROTVORAN FLOAT DEFAULT 0 " _
                & ",STKHAROTVFIYAT FLOAT DEFAULT 0 " _
                & ",STKHARTOPOTV FLOAT DEFAULT 0 " _
                & ",STKHAROTVTUTAR FLOAT DEFAULT 0 " _
                & ",STKHARDOVFIYAT FLOAT DEFAULT 0 " _
                & " ,STKHAREBTEN FLOAT DEFAULT 0 " _
                & ",STKHAREBTBOY FLOAT DEFAULT 0 " _
                & ",STKHAREBTYUK FLOAT DEFAULT 0 " _
                & ",STKHAREBTHCM FLOAT DEFAULT 0 " _
                & ",STKHAREBTAGR FLOAT DEFAULT 0 " _
                & ",STKHARMIKTAR2 FLOAT DEFAULT 0 " _
                & ",STKHARMIKTAR3 FLOAT DEFAULT 0 " _
                & " ,STKHARMIKTAR4 FLOAT DEFAULT 0 " _
                & ",STKHARMIKTAR5 FLOAT DEFAULT 0 " _
                & ",STKHARISKYUZ3 FLOAT DEFAULT 0 " _
                & ",STKHARISKYUZ4 FLOAT DEFAULT 0 " _
                & ",STKHARISKYUZ5 FLOAT DEFAULT 0 " _
                & ",STKHARISKYTUT3 FLOAT DEFAULT 0 " _
                & ",STKHARISKYTUT4 FLOAT DEFAULT 0 " _
                & " ,STKHARISKYTUT5 FLOAT DEFAULT 0 " _
                & ",STKHARISKGTUT1 FLOAT DEFAULT 0 " _
                & ",STKHARISKGTUT2 FLOAT DEFAULT 0 " _
                & ",STKHARISKGTUT3 FLOAT DEFAULT 0 " _
                & ",STKHARISKGTUT4 FLOAT DEFAULT 0 " _
                & ",STKHARISKGTUT5 FLOAT DEFAULT 0 " _
                & ",STKHARDIGERIND FLOAT DEFAULT 0 " _
                & " ,STKHARACIKLAMA1 nVARCHAR" _
                & "(80) " & " DEFAULT ''" _
                & ",STKHARACIKLAMA2 nVARCHAR(80) " _
                & " DEFAULT ''" _
                & ",STKHARACIKLAMA3 nVARCHAR(80) " _
                & " DEFAULT ''" _
                & ",STKHAROZKOD nVARCHAR(10) DEFAULT '',bTransfer INT DEFAULT 0,dteEditDate DATETIME DEFAULT 0)"

            ' The statement runs at once with no transaction around it. An exception propagates to
            ' the caller, which through New means to the code constructing the object.
            .ExecuteNonQuery()

            .Dispose()
        End With
    End Function

    ''' <summary>
    ''' Appends this object as a new local row. Nothing checks for an existing row with the same
    ''' STKHARREFNO, since the table has no unique key on it. Code that replaces a row deletes the
    ''' old one first, as Download_All_FromServer does.
    ''' </summary>
    Public Function Insert_Local()
        ' Like CreateTable_Local, this has no return type and returns Nothing. It does not check
        ' dbConnCE's state, so with the local connection closed it fails in ExecuteNonQuery
        ' instead of returning a flag.
        Dim cmd As New SqlCeCommand

        With cmd
            .Connection = dbConnCE

            ' The column list and the VALUES list match by position, so a column added to one must
            ' go in at the same place in the other. MID is filled by the identity. dteEditDate is
            ' written from the field. Each string is trimmed and every single
            ' quote doubled so it stays inside its literal; for example, O'Neil is written as
            ' 'O''Neil'. Strings.Trim returns an empty string for Nothing, so unset string fields
            ' store ''. Every Double goes through CommaToPoint. A Double concatenated directly
            ' follows the device culture: 12.5 becomes 12,5 where comma is the decimal separator,
            ' and the VALUES list would read that as two values. Any new Double column needs the
            ' same treatment.
            .CommandText = "INSERT INTO tbSTKHAR (STKHARREFNO, STKHARTAR," _
                             & "STKHARTIPI,STKHARGCFLAG,STKHARKAYONC,STKHARDEPO,STKHAROZELFIS,STKHARIADE, " _
                             & "STKHARKAYNAK,STKHARCARKOD,STKHARREFNO2,STKHARANADEPO,STKHARKARDEPO,STKHARSTKKOD,STKHARSTKCINS, " _
                             & "STKHARSTKBRM,STKHARBARKOD,STKHAROZDESKOD,STKHARBENZERKOD,STKHARMIKTAR,STKHARFIYAT,STKHARTUTAR, " _
                             & "STKHARDOVKOD,STKHARDOVTUR,STKHARDOVTUTAR,STKHARACIKLAMA,STKHARKDVYUZ,STKHARISKYUZ1,STKHARISKYUZ2, " _
                             & "STKHARISKYTUT1,STKHARISKYTUT2,STKHARTOPLAMIND,STKHARKDVMATRAH,STKHARKDVTUTAR,STKHARTOPLAMTUT,STKHARVADETAR, " _
                             & "STKHARPARTINO,STKHARMASMER,STKHARSERINO1,STKHARSERINO2,STKHARRB1,STKHARRB2,STKHARRB3, " _
                             & "STKHARRB4,STKHARRB5,STKHARFIYTIP,STKHARSIRANO,STKHARTOPLAMMAS,STKHARNETTUTAR,STKHARNETFIYAT, " _
                             & "STKHARMALIYET,STKHAROTVMATRAH,STKHAROTVORAN,STKHAROTVFIYAT,STKHARTOPOTV,STKHAROTVTUTAR,STKHARDOVFIYAT, " _
                             & "STKHAREBTEN,STKHAREBTBOY,STKHAREBTYUK,STKHAREBTHCM,STKHAREBTAGR,STKHARMIKTAR2,STKHARMIKTAR3, " _
                             & "STKHARMIKTAR4,STKHARMIKTAR5,STKHARISKYUZ3,STKHARISKYUZ4,STKHARISKYUZ5,STKHARISKYTUT3,STKHARISKYTUT4, " _
                             & "STKHARISKYTUT5,STKHARISKGTUT1,STKHARISKGTUT2,STKHARISKGTUT3,STKHARISKGTUT4,STKHARISKGTUT5,STKHARDIGERIND, " _
                             & "STKHARACIKLAMA1,STKHARACIKLAMA2,STKHARACIKLAMA3,STKHAROZKOD,bTransfer,dteEditDate) VALUES (" & STKHARREFNO & ", " & SQLDateTime(STKHARTAR) & "," _
                             & "" & STKHARTIPI & "," & STKHARGCFLAG & "," & STKHARKAYONC & "," & STKHARDEPO & "," & STKHAROZELFIS & "," & STKHARIADE & ", " _
                             & "" & STKHARKAYNAK & ",'" & Trim(STKHARCARKOD).Replace("'", "''") & "'," & STKHARREFNO2 & ",'" & Trim(STKHARANADEPO).Replace("'", "''") & "','" & Trim(STKHARKARDEPO).Replace("'", "''") & "','" & Trim(STKHARSTKKOD).Replace("'", "''") & "','" & Trim(STKHARSTKCINS).Replace("'", "''") & "', " _
                             & "'" & Trim(STKHARSTKBRM).Replace("'", "''") & "','" & Trim(STKHARBARKOD).Replace("'", "''") & "','" & Trim(STKHAROZDESKOD).Replace("'", "''") & "','" & Trim(STKHARBENZERKOD).Replace("'", "''") & "'," & CommaToPoint(STKHARMIKTAR) & "," & CommaToPoint(STKHARFIYAT) & "," & CommaToPoint(STKHARTUTAR) & ", " _
                             & "'" & Trim(STKHARDOVKOD).Replace("'", "''") & "','" & Trim(STKHARDOVTUR).Replace("'", "''") & "'," & CommaToPoint(STKHARDOVTUTAR) & ",'" & Trim(STKHARACIKLAMA).Replace("'", "''") & "'," & CommaToPoint(STKHARKDVYUZ) & "," & CommaToPoint(STKHARISKYUZ1) & "," & CommaToPoint(STKHARISKYUZ2) & ", " _
                             & "" & CommaToPoint(STKHARISKYTUT1) & "," & CommaToPoint(STKHARISKYTUT2) & "," & CommaToPoint(STKHARTOPLAMIND) & "," & CommaToPoint(STKHARKDVMATRAH) & "," & CommaToPoint(STKHARKDVTUTAR) & "," & CommaToPoint(STKHARTOPLAMTUT) & "," & SQLDateTime(STKHARVADETAR) & ", " _
                             & "'" & Trim(STKHARPARTINO).Replace("'", "''") & "','" & Trim(STKHARMASMER).Replace("'", "''") & "','" & Trim(STKHARSERINO1).Replace("'", "''") & "','" & Trim(STKHARSERINO2).Replace("'", "''") & "'," & STKHARRB1 & "," & STKHARRB2 & "," & STKHARRB3 & ", " _
                             & "" & STKHARRB4 & "," & STKHARRB5 & ",'" & Trim(STKHARFIYTIP).Replace("'", "''") & "'," & STKHARSIRANO & "," & CommaToPoint(STKHARTOPLAMMAS) & "," & CommaToPoint(STKHARNETTUTAR) & "," & CommaToPoint(STKHARNETFIYAT) & ", " _
                             & "" & CommaToPoint(STKHARMALIYET) & "," & CommaToPoint(STKHAROTVMATRAH) & "," & CommaToPoint(STKHAROTVORAN) & "," & CommaToPoint(STKHAROTVFIYAT) & "," & CommaToPoint(STKHARTOPOTV) & "," & CommaToPoint(STKHAROTVTUTAR) & "," & CommaToPoint(STKHARDOVFIYAT) & ", " _
                             & "" & CommaToPoint(STKHAREBTEN) & "," & CommaToPoint(STKHAREBTBOY) & "," & CommaToPoint(STKHAREBTYUK) & "," & CommaToPoint(STKHAREBTHCM) & "," & CommaToPoint(STKHAREBTAGR) & "," & CommaToPoint(STKHARMIKTAR2) & "," & CommaToPoint(STKHARMIKTAR3) & ", " _
                             & "" & CommaToPoint(STKHARMIKTAR4) & "," & CommaToPoint(STKHARMIKTAR5) & "," & CommaToPoint(STKHARISKYUZ3) & "," & CommaToPoint(STKHARISKYUZ4) & "," & CommaToPoint(STKHARISKYUZ5) & "," & CommaToPoint(STKHARISKYTUT3) & "," & CommaToPoint(STKHARISKYTUT4) & ", " _
                             & "" & CommaToPoint(STKHARISKYTUT5) & "," & CommaToPoint(STKHARISKGTUT1) & "," & CommaToPoint(STKHARISKGTUT2) & "," & CommaToPoint(STKHARISKGTUT3) & "," & CommaToPoint(STKHARISKGTUT4) & "," & CommaToPoint(STKHARISKGTUT5) & "," & CommaToPoint(STKHARDIGERIND) & ", " _
                             & "'" & Trim(STKHARACIKLAMA1).Replace("'", "''") & "','" & Trim(STKHARACIKLAMA2).Replace("'", "''") & "','" & Trim(STKHARACIKLAMA3).Replace("'", "''") & "','" & Trim(STKHAROZKOD).Replace("'", "''") & "'," & bTransfer & "," & SQLDateTime(dteEditDate) & ")"

            ' The identity value assigned to MID is not read back. Afterwards the row can be found
            ' again only through STKHARREFNO, the key that Select_Local, Update_Local and
            ' Delete_Local use.
            .ExecuteNonQuery()

            .Dispose()
        End With
    End Function

    ''' <summary>
    ''' Rewrites local rows from the current fields, matching on STKHARREFNO alone. The same field
    ''' supplies both the new STKHARREFNO and the WHERE value, so this method cannot change a row's
    ''' reference number. With the field set to 15 it runs SET STKHARREFNO = 15 ... WHERE
    ''' STKHARREFNO = 15, and a row stored under another number is untouched. Moving a line to a new
    ''' number takes a Delete_Local under the old number and an Insert_Local under the new one. Like
    ''' the other writers it returns Nothing and needs dbConnCE open.
    ''' </summary>
    Public Function Update_Local()
        Dim cmd As New SqlCeCommand

        With cmd
            .Connection = dbConnCE

            ' Every local row with this STKHARREFNO receives all these values, STKHARSIRANO
            ' included. dteEditDate is left unchanged. Strings and Doubles follow the same literal
            ' rules as Insert_Local. No matching row is not an error; the affected count from
            ' ExecuteNonQuery is ignored.
            .CommandText = "UPDATE tbSTKHAR SET STKHARREFNO = " & STKHARREFNO _
                           & ",STKHARTAR = " & SQLDateTime(STKHARTAR) _
                           & ",STKHARTIPI = " & STKHARTIPI _
                           & ",STKHARGCFLAG = " & STKHARGCFLAG _
                           & ",STKHARKAYONC = " & STKHARKAYONC _
                           & ",STKHARDEPO = " & STKHARDEPO _
                           & ",STKHAROZELFIS = " & STKHAROZELFIS _
                           & ",STKHARIADE = " & STKHARIADE _
                           & ",STKHARKAYNAK = " & STKHARKAYNAK _
                           & ",STKHARCARKOD = '" & Trim(STKHARCARKOD).Replace("'", "''") & "'" _
                           & ",STKHARREFNO2 = " & STKHARREFNO2 _
                           & ",STKHARANADEPO = '" & Trim(STKHARANADEPO).Replace("'", "''") & "'" _
                           & ",STKHARKARDEPO = '" & Trim(STKHARKARDEPO).Replace("'", "''") & "'" _
                           & ",STKHARSTKKOD = '" & Trim(STKHARSTKKOD).Replace("'", "''") & "'" _
                           & ",STKHARSTKCINS = '" & Trim(STKHARSTKCINS).Replace("'", "''") & "'" _
                           & ",STKHARSTKBRM = '" & Trim(STKHARSTKBRM).Replace("'", "''") & "'" _
                           & ",STKHARBARKOD = '" & Trim(STKHARBARKOD).Replace("'", "''") & "'" _
                           & ",STKHAROZDESKOD = '" & Trim(STKHAROZDESKOD).Replace("'", "''") & "'" _
                           & ",STKHARBENZERKOD = '" & Trim(STKHARBENZERKOD).Replace("'", "''") & "'" _
                           & ",STKHARMIKTAR = " & CommaToPoint(STKHARMIKTAR) _
                           & ",STKHARFIYAT = " & CommaToPoint(STKHARFIYAT) _
                           & ",STKHARTUTAR = " & CommaToPoint(STKHARTUTAR) _
                           & ",STKHARDOVKOD = '" & Trim(STKHARDOVKOD).Replace("'", "''") & "'" _
                           & ",STKHARDOVTUR = '" & Trim(STKHARDOVTUR).Replace("'", "''") & "'" _
                           & ",STKHARDOVTUTAR = " & CommaToPoint(STKHARDOVTUTAR) _
                           & ",STKHARACIKLAMA = '" & Trim(STKHARACIKLAMA).Replace("'", "''") & "'" _
                           & ",STKHARKDVYUZ = " & CommaToPoint(STKHARKDVYUZ) _
                           & ",STKHARISKYUZ1 = " & CommaToPoint(STKHARISKYUZ1) _
                           & ",STKHARISKYUZ2 = " & CommaToPoint(STKHARISKYUZ2) _
                           & ",STKHARISKYTUT1 = " & CommaToPoint(STKHARISKYTUT1) _
                           & ",STKHARISKYTUT2 = " & CommaToPoint(STKHARISKYTUT2) _
                           & ",STKHARTOPLAMIND = " & CommaToPoint(STKHARTOPLAMIND) _
                           & ",STKHARKDVMATRAH = " & CommaToPoint(STKHARKDVMATRAH) _
                           & ",STKHARKDVTUTAR = " & CommaToPoint(STKHARKDVTUTAR) _
                           & ",STKHARTOPLAMTUT = " & CommaToPoint(STKHARTOPLAMTUT) _
                           & ",STKHARVADETAR = " & SQLDateTime(STKHARVADETAR) _
                           & ",STKHARPARTINO = '" & Trim(STKHARPARTINO).Replace("'", "''") & "'" _
                           & ",STKHARMASMER = '" & Trim(STKHARMASMER).Replace("'", "''") & "'" _
                           & ",STKHARSERINO1 = '" & Trim(STKHARSERINO1).Replace("'", "''") & "'" _
                           & ",STKHARSERINO2 = '" & Trim(STKHARSERINO2).Replace("'", "''") & "'" _
                           & ",STKHARRB1 = " & STKHARRB1 _
                           & ",STKHARRB2 = " & STKHARRB2 _
                           & ",STKHARRB3 = " & STKHARRB3 _
                           & ",STKHARRB4 = " & STKHARRB4 _
                           & ",STKHARRB5 = " & STKHARRB5 _
                           & ",STKHARFIYTIP = '" & Trim(STKHARFIYTIP).Replace("'", "''") & "'" _
                           & ",STKHARSIRANO = " & STKHARSIRANO _
                           & ",STKHARTOPLAMMAS = " & CommaToPoint(STKHARTOPLAMMAS) _
                           & ",STKHARNETTUTAR = " & CommaToPoint(STKHARNETTUTAR) _
                           & ",STKHARNETFIYAT = " & CommaToPoint(STKHARNETFIYAT) _
                           & ",STKHARMALIYET = " & CommaToPoint(STKHARMALIYET) _
                           & ",STKHAROTVMATRAH = " & CommaToPoint(STKHAROTVMATRAH) _
                           & ",STKHAROTVORAN = " & CommaToPoint(STKHAROTVORAN) _
                           & ",STKHAROTVFIYAT = " & CommaToPoint(STKHAROTVFIYAT) _
                           & ",STKHARTOPOTV = " & CommaToPoint(STKHARTOPOTV) _
                           & ",STKHAROTVTUTAR = " & CommaToPoint(STKHAROTVTUTAR) _
                           & ",STKHARDOVFIYAT = " & CommaToPoint(STKHARDOVFIYAT) _
                           & ",STKHAREBTEN = " & CommaToPoint(STKHAREBTEN) _
                           & ",STKHAREBTBOY = " & CommaToPoint(STKHAREBTBOY) _
                           & ",STKHAREBTYUK = " & CommaToPoint(STKHAREBTYUK) _
                           & ",STKHAREBTHCM = " & CommaToPoint(STKHAREBTHCM) _
                           & ",STKHAREBTAGR = " & CommaToPoint(STKHAREBTAGR) _
                           & ",STKHARMIKTAR2 = " & CommaToPoint(STKHARMIKTAR2) _
                           & ",STKHARMIKTAR3 = " & CommaToPoint(STKHARMIKTAR3) _
                           & ",STKHARMIKTAR4 = " & CommaToPoint(STKHARMIKTAR4) _
                           & ",STKHARMIKTAR5 = " & CommaToPoint(STKHARMIKTAR5) _
                           & ",STKHARISKYUZ3 = " & CommaToPoint(STKHARISKYUZ3) _
                           & ",STKHARISKYUZ4 = " & CommaToPoint(STKHARISKYUZ4) _
                           & ",STKHARISKYUZ5 = " & CommaToPoint(STKHARISKYUZ5) _
                           & ",STKHARISKYTUT3 = " & CommaToPoint(STKHARISKYTUT3) _
                           & ",STKHARISKYTUT4 = " & CommaToPoint(STKHARISKYTUT4) _
                           & ",STKHARISKYTUT5 = " & CommaToPoint(STKHARISKYTUT5) _
                           & ",STKHARISKGTUT1 = " & CommaToPoint(STKHARISKGTUT1) _
                           & ",STKHARISKGTUT2 = " & CommaToPoint(STKHARISKGTUT2) _
                           & ",STKHARISKGTUT3 = " & CommaToPoint(STKHARISKGTUT3) _
                           & ",STKHARISKGTUT4 = " & CommaToPoint(STKHARISKGTUT4) _
                           & ",STKHARISKGTUT5 = " & CommaToPoint(STKHARISKGTUT5) _
                           & ",STKHARDIGERIND = " & CommaToPoint(STKHARDIGERIND) _
                           & ",STKHARACIKLAMA1 = '" & Trim(STKHARACIKLAMA1).Replace("'", "''") & "'" _
                           & ",STKHARACIKLAMA2 = '" & Trim(STKHARACIKLAMA2).Replace("'", "''") & "'" _
                           & ",STKHARACIKLAMA3 = '" & Trim(STKHARACIKLAMA3).Replace("'", "''") & "'" _
                           & ",STKHAROZKOD = '" & Trim(STKHAROZKOD).Replace("'", "''") & "' " _
                           & ",bTransfer = " & bTransfer _
                           & " WHERE STKHARREFNO = " & STKHARREFNO

            .ExecuteNonQuery()

            .Dispose()
        End With
    End Function

    ''' <summary>
    ''' Deletes by reference number only and ignores every other field, so an object carrying just
    ''' STKHARREFNO is enough. It does not check dbConnCE's state first, so a closed connection
    ''' surfaces as an exception from ExecuteNonQuery.
    ''' </summary>
    Public Sub Delete_Local()
        Dim cmd As New SqlCeCommand

        With cmd
            .Connection = dbConnCE

            ' Removes every local row with this STKHARREFNO. Zero matches is not an error.
            .CommandText = "DELETE FROM tbSTKHAR WHERE STKHARREFNO = " & STKHARREFNO
            .ExecuteNonQuery()
            .Dispose()
        End With
    End Sub

    ''' <summary>
    ''' Loads the first local row with this STKHARREFNO into the fields. Returns False only when
    ''' dbConnCE is closed. It also returns True when no row matched, leaving every field as it was,
    ''' so True does not mean a row was found.
    ''' </summary>
    Public Function Select_Local() As Boolean
        Dim cmd As New SqlCeCommand
        Dim dr As SqlCeDataReader
        ' False is kept only if the state check below exits. Every path that gets past the check
        ' ends by setting True, whether or not a row was read.
        Select_Local = False

        ' Unlike Select_Online, a closed local connection is reported only through the False
        ' result, with no message. The method never opens dbConnCE itself.
        If dbConnCE.State <> ConnectionState.Open Then
            Exit Function
        End If
        With cmd
            .Connection = dbConnCE

            ' There is no ORDER BY. When several rows share the reference number, the one loaded
            ' is whichever the reader returns first.
            .CommandText = "SELECT * FROM tbSTKHAR WHERE STKHARREFNO = " & STKHARREFNO
            ' The reader is closed and disposed before the command is disposed and before the
            ' method sets its result.
            dr = .ExecuteReader()

            ' Only the first row is read. Any further rows with the same reference number stay in
            ' the reader and are discarded when it closes.
            If dr.Read() Then
                ' Only dteEditDate goes through IfDBNull. The other columns are read with plain
                ' CType, which throws InvalidCastException on a DBNull, so they rely on every
                ' column having been given a value when the row was written.
                STKHARREFNO = CType(dr.Item("STKHARREFNO"), Int64)
                ' DATETIME columns come back as DateTime values, so CType here only unboxes them
                ' into the Date field.
                STKHARTAR = CType(dr.Item("STKHARTAR"), Date)
                STKHARTIPI = CType(dr.Item("STKHARTIPI"), Int64)
                STKHARGCFLAG = CType(dr.Item("STKHARGCFLAG"), Int64)
                STKHARKAYONC = CType(dr.Item("STKHARKAYONC"), Int64)
                STKHARDEPO = CType(dr.Item("STKHARDEPO"), Int64)
                STKHAROZELFIS = CType(dr.Item("STKHAROZELFIS"), Int64)
                STKHARIADE = CType(dr.Item("STKHARIADE"), Int64)
                STKHARKAYNAK = CType(dr.Item("STKHARKAYNAK"), Int64)
                ' Local strings come back exactly as stored. Insert_Local and Update_Local doubled
                ' each quote only inside the SQL literal, so the stored text, and therefore this
                ' field, holds the single quote itself. A server read would have turned it into a
                ' space.
                STKHARCARKOD = CType(dr.Item("STKHARCARKOD"), String)
                STKHARREFNO2 = CType(dr.Item("STKHARREFNO2"), Int64)
                STKHARANADEPO = CType(dr.Item("STKHARANADEPO"), String)
                STKHARKARDEPO = CType(dr.Item("STKHARKARDEPO"), String)
                STKHARSTKKOD = CType(dr.Item("STKHARSTKKOD"), String)
                STKHARSTKCINS = CType(dr.Item("STKHARSTKCINS"), String)
                STKHARSTKBRM = CType(dr.Item("STKHARSTKBRM"), String)
                STKHARBARKOD = CType(dr.Item("STKHARBARKOD"), String)
                STKHAROZDESKOD = CType(dr.Item("STKHAROZDESKOD"), String)
                STKHARBENZERKOD = CType(dr.Item("STKHARBENZERKOD"), String)
                ' FLOAT columns come back as Double, the field's own type, so no rounding happens
                ' on this read.
                STKHARMIKTAR = CType(dr.Item("STKHARMIKTAR"), Double)
                STKHARFIYAT = CType(dr.Item("STKHARFIYAT"), Double)
                STKHARTUTAR = CType(dr.Item("STKHARTUTAR"), Double)
                STKHARDOVKOD = CType(dr.Item("STKHARDOVKOD"), String)
                STKHARDOVTUR = CType(dr.Item("STKHARDOVTUR"), String)
                STKHARDOVTUTAR = CType(dr.Item("STKHARDOVTUTAR"), Double)
                STKHARACIKLAMA = CType(dr.Item("STKHARACIKLAMA"), String)
                STKHARKDVYUZ = CType(dr.Item("STKHARKDVYUZ"), Double)
                STKHARISKYUZ1 = CType(dr.Item("STKHARISKYUZ1"), Double)
                STKHARISKYUZ2 = CType(dr.Item("STKHARISKYUZ2"), Double)
                STKHARISKYTUT1 = CType(dr.Item("STKHARISKYTUT1"), Double)
                STKHARISKYTUT2 = CType(dr.Item("STKHARISKYTUT2"), Double)
                STKHARTOPLAMIND = CType(dr.Item("STKHARTOPLAMIND"), Double)
                STKHARKDVMATRAH = CType(dr.Item("STKHARKDVMATRAH"), Double)
                STKHARKDVTUTAR = CType(dr.Item("STKHARKDVTUTAR"), Double)
                STKHARTOPLAMTUT = CType(dr.Item("STKHARTOPLAMTUT"), Double)
                STKHARVADETAR = CType(dr.Item("STKHARVADETAR"), Date)
                STKHARPARTINO = CType(dr.Item("STKHARPARTINO"), String)
                STKHARMASMER = CType(dr.Item("STKHARMASMER"), String)
                STKHARSERINO1 = CType(dr.Item("STKHARSERINO1"), String)
                STKHARSERINO2 = CType(dr.Item("STKHARSERINO2"), String)
                STKHARRB1 = CType(dr.Item("STKHARRB1"), Int64)
                STKHARRB2 = CType(dr.Item("STKHARRB2"), Int64)
                STKHARRB3 = CType(dr.Item("STKHARRB3"), Int64)
                STKHARRB4 = CType(dr.Item("STKHARRB4"), Int64)
                STKHARRB5 = CType(dr.Item("STKHARRB5"), Int64)
                STKHARFIYTIP = CType(dr.Item("STKHARFIYTIP"), String)
                ' The line number comes from the row found by reference number alone. With several
                ' lines under one reference number, it comes from whichever row the reader
                ' returned first, and a later UploadToServer targets that server line.
                STKHARSIRANO = CType(dr.Item("STKHARSIRANO"), Int64)
                STKHARTOPLAMMAS = CType(dr.Item("STKHARTOPLAMMAS"), Double)
                STKHARNETTUTAR = CType(dr.Item("STKHARNETTUTAR"), Double)
                STKHARNETFIYAT = CType(dr.Item("STKHARNETFIYAT"), Double)
                STKHARMALIYET = CType(dr.Item("STKHARMALIYET"), Double)
                STKHAROTVMATRAH = CType(dr.Item("STKHAROTVMATRAH"), Double)
                STKHAROTVORAN = CType(dr.Item("STKHAROTVORAN"), Double)
                STKHAROTVFIYAT = CType(dr.Item("STKHAROTVFIYAT"), Double)
                STKHARTOPOTV = CType(dr.Item("STKHARTOPOTV"), Double)
                STKHAROTVTUTAR = CType(dr.Item("STKHAROTVTUTAR"), Double)
                STKHARDOVFIYAT = CType(dr.Item("STKHARDOVFIYAT"), Double)
                STKHAREBTEN = CType(dr.Item("STKHAREBTEN"), Double)
                STKHAREBTBOY = CType(dr.Item("STKHAREBTBOY"), Double)
                STKHAREBTYUK = CType(dr.Item("STKHAREBTYUK"), Double)
                STKHAREBTHCM = CType(dr.Item("STKHAREBTHCM"), Double)
                STKHAREBTAGR = CType(dr.Item("STKHAREBTAGR"), Double)
                STKHARMIKTAR2 = CType(dr.Item("STKHARMIKTAR2"), Double)
                STKHARMIKTAR3 = CType(dr.Item("STKHARMIKTAR3"), Double)
                STKHARMIKTAR4 = CType(dr.Item("STKHARMIKTAR4"), Double)
                STKHARMIKTAR5 = CType(dr.Item("STKHARMIKTAR5"), Double)
                STKHARISKYUZ3 = CType(dr.Item("STKHARISKYUZ3"), Double)
                STKHARISKYUZ4 = CType(dr.Item("STKHARISKYUZ4"), Double)
                STKHARISKYUZ5 = CType(dr.Item("STKHARISKYUZ5"), Double)
                STKHARISKYTUT3 = CType(dr.Item("STKHARISKYTUT3"), Double)
                STKHARISKYTUT4 = CType(dr.Item("STKHARISKYTUT4"), Double)
                STKHARISKYTUT5 = CType(dr.Item("STKHARISKYTUT5"), Double)
                STKHARISKGTUT1 = CType(dr.Item("STKHARISKGTUT1"), Double)
                STKHARISKGTUT2 = CType(dr.Item("STKHARISKGTUT2"), Double)
                STKHARISKGTUT3 = CType(dr.Item("STKHARISKGTUT3"), Double)
                STKHARISKGTUT4 = CType(dr.Item("STKHARISKGTUT4"), Double)
                STKHARISKGTUT5 = CType(dr.Item("STKHARISKGTUT5"), Double)
                STKHARDIGERIND = CType(dr.Item("STKHARDIGERIND"), Double)
                STKHARACIKLAMA1 = CType(dr.Item("STKHARACIKLAMA1"), String)
                STKHARACIKLAMA2 = CType(dr.Item("STKHARACIKLAMA2"), String)
                STKHARACIKLAMA3 = CType(dr.Item("STKHARACIKLAMA3"), String)
                STKHAROZKOD = CType(dr.Item("STKHAROZKOD"), String)
                ' The 1899-12-30 fallback matches the one used by the server reads and by the
                ' incremental download.
                dteEditDate = CType(IfDBNull(dr.Item("dteEditDate"), DateSerial(1899, 12, 30)), Date)
                ' bTransfer is the one column read here that neither server statement carries, so
                ' its value is known only from the local table.
                bTransfer = CType(dr.Item("bTransfer"), Int64)
            End If

            dr.Close()
            dr.Dispose()

            .Dispose()
            Select_Local = True
        End With
    End Function

    ''' <summary>
    ''' Loads the server row with this STKHARREFNO into the fields. Opens the server connection when
    ''' it is closed and closes it again afterwards; an already open connection is left open.
    ''' Returns False after a message when the connection cannot be made. Otherwise it returns True,
    ''' also when no row matched and the fields are unchanged.
    ''' </summary>
    Public Function Select_Online() As Boolean
        Dim bOldStatus As Boolean
        Dim cmd As New SqlCommand
        Dim dr As SqlDataReader
        ' False survives only when the server connection cannot be opened and the jump to OnExit
        ' skips the query.
        Select_Online = False

        ' bOldStatus records whether the connection was already open, so only a connection opened
        ' here is closed at the end.
        If dbConn.State <> ConnectionState.Open Then
            bOldStatus = False
            If StartDBConn() = False Then
                ' MsgBox is modal, so the method does not return until the user closes the
                ' message. A caller that retries in a loop shows one message per failed attempt.
                MsgBox("Uzak sunucu bağlantısı yapılamadı!")
                GoTo OnExit
            End If
        Else
            bOldStatus = True
        End If
        With cmd
            .Connection = dbConn

            ' The select names every shared column plus dteEditDate, but not bTransfer. The WHERE
            ' uses STKHARREFNO alone, unlike UploadToServer, which also matches STKHARSIRANO. When
            ' several server lines share the reference number, whichever the reader returns first
            ' is loaded, since there is no ORDER BY.
            .CommandText = "SELECT STKHARREFNO, STKHARTAR," _
                             & "STKHARTIPI,STKHARGCFLAG,STKHARKAYONC,STKHARDEPO,STKHAROZELFIS,STKHARIADE, " _
                             & "STKHARKAYNAK,STKHARCARKOD,STKHARREFNO2,STKHARANADEPO,STKHARKARDEPO,STKHARSTKKOD,STKHARSTKCINS, " _
                             & "STKHARSTKBRM,STKHARBARKOD,STKHAROZDESKOD,STKHARBENZERKOD,STKHARMIKTAR,STKHARFIYAT,STKHARTUTAR, " _
                             & "STKHARDOVKOD,STKHARDOVTUR,STKHARDOVTUTAR,STKHARACIKLAMA,STKHARKDVYUZ,STKHARISKYUZ1,STKHARISKYUZ2, " _
                             & "STKHARISKYTUT1,STKHARISKYTUT2,STKHARTOPLAMIND,STKHARKDVMATRAH,STKHARKDVTUTAR,STKHARTOPLAMTUT,STKHARVADETAR, " _
                             & "STKHARPARTINO,STKHARMASMER,STKHARSERINO1,STKHARSERINO2,STKHARRB1,STKHARRB2,STKHARRB3, " _
                             & "STKHARRB4,STKHARRB5,STKHARFIYTIP,STKHARSIRANO,STKHARTOPLAMMAS,STKHARNETTUTAR,STKHARNETFIYAT, " _
                             & "STKHARMALIYET,STKHAROTVMATRAH,STKHAROTVORAN,STKHAROTVFIYAT,STKHARTOPOTV,STKHAROTVTUTAR,STKHARDOVFIYAT, " _
                             & "STKHAREBTEN,STKHAREBTBOY,STKHAREBTYUK,STKHAREBTHCM,STKHAREBTAGR,STKHARMIKTAR2,STKHARMIKTAR3, " _
                             & "STKHARMIKTAR4,STKHARMIKTAR5,STKHARISKYUZ3,STKHARISKYUZ4,STKHARISKYUZ5,STKHARISKYTUT3,STKHARISKYTUT4, " _
                             & "STKHARISKYTUT5,STKHARISKGTUT1,STKHARISKGTUT2,STKHARISKGTUT3,STKHARISKGTUT4,STKHARISKGTUT5,STKHARDIGERIND, " _
                             & "STKHARACIKLAMA1,STKHARACIKLAMA2,STKHARACIKLAMA3,STKHAROZKOD,dteEditDate FROM STKHAR WHERE STKHARREFNO = " & STKHARREFNO

            ' dr stays open until the row has been copied. No other command runs on dbConn in
            ' between, so the single open reader does not block anything here.
            dr = .ExecuteReader()

            If dr.Read() Then
                ' NULL server values become 0, an empty string or 1900-01-01. Every single quote
                ' in a server string is replaced by a space; for example, O'Neil arrives as O
                ' Neil. A line read here and uploaded again therefore carries spaces where the
                ' server had quotes.
                STKHARREFNO = IfDBNull(dr.Item("STKHARREFNO"), 0)
                STKHARTAR = IfDBNull(dr.Item("STKHARTAR"), DateSerial(1900, 1, 1))
                STKHARTIPI = IfDBNull(dr.Item("STKHARTIPI"), 0)
                STKHARGCFLAG = IfDBNull(dr.Item("STKHARGCFLAG"), 0)
                STKHARKAYONC = IfDBNull(dr.Item("STKHARKAYONC"), 0)
                STKHARDEPO = IfDBNull(dr.Item("STKHARDEPO"), 0)
                STKHAROZELFIS = IfDBNull(dr.Item("STKHAROZELFIS"), 0)
                STKHARIADE = IfDBNull(dr.Item("STKHARIADE"), 0)
                STKHARKAYNAK = IfDBNull(dr.Item("STKHARKAYNAK"), 0)
                STKHARCARKOD = Replace(IfDBNull(dr.Item("STKHARCARKOD"), ""), "'", " ")
                STKHARREFNO2 = IfDBNull(dr.Item("STKHARREFNO2"), 0)
                STKHARANADEPO = Replace(IfDBNull(dr.Item("STKHARANADEPO"), ""), "'", " ")
                STKHARKARDEPO = Replace(IfDBNull(dr.Item("STKHARKARDEPO"), ""), "'", " ")
                STKHARSTKKOD = Replace(IfDBNull(dr.Item("STKHARSTKKOD"), ""), "'", " ")
                STKHARSTKCINS = Replace(IfDBNull(dr.Item("STKHARSTKCINS"), ""), "'", " ")
                STKHARSTKBRM = Replace(IfDBNull(dr.Item("STKHARSTKBRM"), ""), "'", " ")
                STKHARBARKOD = Replace(IfDBNull(dr.Item("STKHARBARKOD"), ""), "'", " ")
                STKHAROZDESKOD = Replace(IfDBNull(dr.Item("STKHAROZDESKOD"), ""), "'", " ")
                STKHARBENZERKOD = Replace(IfDBNull(dr.Item("STKHARBENZERKOD"), ""), "'", " ")
                STKHARMIKTAR = IfDBNull(dr.Item("STKHARMIKTAR"), 0)
                STKHARFIYAT = IfDBNull(dr.Item("STKHARFIYAT"), 0)
                STKHARTUTAR = IfDBNull(dr.Item("STKHARTUTAR"), 0)
                STKHARDOVKOD = Replace(IfDBNull(dr.Item("STKHARDOVKOD"), ""), "'", " ")
                STKHARDOVTUR = Replace(IfDBNull(dr.Item("STKHARDOVTUR"), ""), "'", " ")
                STKHARDOVTUTAR = IfDBNull(dr.Item("STKHARDOVTUTAR"), 0)
                STKHARACIKLAMA = Replace(IfDBNull(dr.Item("STKHARACIKLAMA"), ""), "'", " ")
                STKHARKDVYUZ = IfDBNull(dr.Item("STKHARKDVYUZ"), 0)
                STKHARISKYUZ1 = IfDBNull(dr.Item("STKHARISKYUZ1"), 0)
                STKHARISKYUZ2 = IfDBNull(dr.Item("STKHARISKYUZ2"), 0)
                STKHARISKYTUT1 = IfDBNull(dr.Item("STKHARISKYTUT1"), 0)
                STKHARISKYTUT2 = IfDBNull(dr.Item("STKHARISKYTUT2"), 0)
                STKHARTOPLAMIND = IfDBNull(dr.Item("STKHARTOPLAMIND"), 0)
                STKHARKDVMATRAH = IfDBNull(dr.Item("STKHARKDVMATRAH"), 0)
                STKHARKDVTUTAR = IfDBNull(dr.Item("STKHARKDVTUTAR"), 0)
                STKHARTOPLAMTUT = IfDBNull(dr.Item("STKHARTOPLAMTUT"), 0)
                STKHARVADETAR = IfDBNull(dr.Item("STKHARVADETAR"), DateSerial(1900, 1, 1))
                STKHARPARTINO = Replace(IfDBNull(dr.Item("STKHARPARTINO"), ""), "'", " ")
                STKHARMASMER = Replace(IfDBNull(dr.Item("STKHARMASMER"), ""), "'", " ")
                STKHARSERINO1 = Replace(IfDBNull(dr.Item("STKHARSERINO1"), ""), "'", " ")
                STKHARSERINO2 = Replace(IfDBNull(dr.Item("STKHARSERINO2"), ""), "'", " ")
                STKHARRB1 = IfDBNull(dr.Item("STKHARRB1"), 0)
                STKHARRB2 = IfDBNull(dr.Item("STKHARRB2"), 0)
                STKHARRB3 = IfDBNull(dr.Item("STKHARRB3"), 0)
                STKHARRB4 = IfDBNull(dr.Item("STKHARRB4"), 0)
                STKHARRB5 = IfDBNull(dr.Item("STKHARRB5"), 0)
                STKHARFIYTIP = Replace(IfDBNull(dr.Item("STKHARFIYTIP"), ""), "'", " ")
                ' The server's line number is loaded together with the reference number. A
                ' following UploadToServer on the same object therefore finds this very row and
                ' takes the update branch.
                STKHARSIRANO = IfDBNull(dr.Item("STKHARSIRANO"), 0)
                STKHARTOPLAMMAS = IfDBNull(dr.Item("STKHARTOPLAMMAS"), 0)
                STKHARNETTUTAR = IfDBNull(dr.Item("STKHARNETTUTAR"), 0)
                STKHARNETFIYAT = IfDBNull(dr.Item("STKHARNETFIYAT"), 0)
                STKHARMALIYET = IfDBNull(dr.Item("STKHARMALIYET"), 0)
                STKHAROTVMATRAH = IfDBNull(dr.Item("STKHAROTVMATRAH"), 0)
                STKHAROTVORAN = IfDBNull(dr.Item("STKHAROTVORAN"), 0)
                STKHAROTVFIYAT = IfDBNull(dr.Item("STKHAROTVFIYAT"), 0)
                STKHARTOPOTV = IfDBNull(dr.Item("STKHARTOPOTV"), 0)
                STKHAROTVTUTAR = IfDBNull(dr.Item("STKHAROTVTUTAR"), 0)
                STKHARDOVFIYAT = IfDBNull(dr.Item("STKHARDOVFIYAT"), 0)
                STKHAREBTEN = IfDBNull(dr.Item("STKHAREBTEN"), 0)
                STKHAREBTBOY = IfDBNull(dr.Item("STKHAREBTBOY"), 0)
                STKHAREBTYUK = IfDBNull(dr.Item("STKHAREBTYUK"), 0)
                STKHAREBTHCM = IfDBNull(dr.Item("STKHAREBTHCM"), 0)
                STKHAREBTAGR = IfDBNull(dr.Item("STKHAREBTAGR"), 0)
                STKHARMIKTAR2 = IfDBNull(dr.Item("STKHARMIKTAR2"), 0)
                STKHARMIKTAR3 = IfDBNull(dr.Item("STKHARMIKTAR3"), 0)
                STKHARMIKTAR4 = IfDBNull(dr.Item("STKHARMIKTAR4"), 0)
                STKHARMIKTAR5 = IfDBNull(dr.Item("STKHARMIKTAR5"), 0)
                STKHARISKYUZ3 = IfDBNull(dr.Item("STKHARISKYUZ3"), 0)
                STKHARISKYUZ4 = IfDBNull(dr.Item("STKHARISKYUZ4"), 0)
                STKHARISKYUZ5 = IfDBNull(dr.Item("STKHARISKYUZ5"), 0)
                STKHARISKYTUT3 = IfDBNull(dr.Item("STKHARISKYTUT3"), 0)
                STKHARISKYTUT4 = IfDBNull(dr.Item("STKHARISKYTUT4"), 0)
                STKHARISKYTUT5 = IfDBNull(dr.Item("STKHARISKYTUT5"), 0)
                STKHARISKGTUT1 = IfDBNull(dr.Item("STKHARISKGTUT1"), 0)
                STKHARISKGTUT2 = IfDBNull(dr.Item("STKHARISKGTUT2"), 0)
                STKHARISKGTUT3 = IfDBNull(dr.Item("STKHARISKGTUT3"), 0)
                STKHARISKGTUT4 = IfDBNull(dr.Item("STKHARISKGTUT4"), 0)
                STKHARISKGTUT5 = IfDBNull(dr.Item("STKHARISKGTUT5"), 0)
                STKHARDIGERIND = IfDBNull(dr.Item("STKHARDIGERIND"), 0)
                STKHARACIKLAMA1 = Replace(IfDBNull(dr.Item("STKHARACIKLAMA1"), ""), "'", " ")
                STKHARACIKLAMA2 = Replace(IfDBNull(dr.Item("STKHARACIKLAMA2"), ""), "'", " ")
                STKHARACIKLAMA3 = Replace(IfDBNull(dr.Item("STKHARACIKLAMA3"), ""), "'", " ")
                STKHAROZKOD = Replace(IfDBNull(dr.Item("STKHAROZKOD"), ""), "'", " ")
                ' A NULL edit date becomes 1899-12-30, not the 1900-01-01 used for the other dates
                ' and set by New.
                dteEditDate = IfDBNull(dr.Item("dteEditDate"), DateSerial(1899, 12, 30))
            End If

            dr.Close()
            ' True is set only after the reader has been closed. It marks a query that ran to its
            ' end, not a row that was found.
            Select_Online = True
            If bOldStatus = False Then
                StopDBConn()
            End If
        End With
' Both the failed-connection jump and the normal path end here. Nothing follows the label, so the
' function returns whatever result was set last.
OnExit:
    End Function

    ''' <summary>
    ''' Writes this line to the server STKHAR table. It inserts when no row with the same
    ''' STKHARREFNO and STKHARSIRANO exists and updates otherwise. bTransfer and dteEditDate are not
    ''' sent. Returns False after a message when the local connection is closed, when the server
    ''' connection cannot be opened, or when any later step raises an error.
    ''' </summary>
    Public Function UploadToServer() As Boolean
        ' From here on, any runtime error jumps to ErrorHandler, whether it comes from the reader,
        ' the INSERT or the UPDATE. The method therefore reports failure by message and a False
        ' result instead of throwing to its caller.
        On Error GoTo ErrorHandler
        Dim bOldStatus, bInsert As Boolean
        Dim cmd As SqlCommand
        Dim dr As SqlDataReader

        ' False is the result for every exit before the final Return, including both early exits
        ' below.
        UploadToServer = False

        cmd = New SqlCommand
        ' The upload sends nothing through dbConnCE, yet it stops when the local connection is
        ' closed. Callers must keep dbConnCE open even for this server-only write.
        If dbConnCE.State <> ConnectionState.Open Then
            '---1 Yerel veri tabanı bağlantısı yok!
            MsgBox("Yerel veri tabanı bağlantısı yok!")
            Exit Function
        End If
        bOldStatus = False
        ' StartDBConn is called whatever dbConn's current state is, unlike Select_Online, which
        ' calls it only when the connection is not open.
        If StartDBConn() = False Then
            MsgBox("Uzak sunucu bağlantısı yapılamadı!")
            Exit Function
        Else
            bOldStatus = True
        End If
        cmd.Connection = dbConn
        ' A server row counts as existing only when both STKHARREFNO and STKHARSIRANO match. TOP 1
        ' is enough because any hit means update.
        cmd.CommandText = "SELECT TOP 1 STKHARREFNO FROM STKHAR  WHERE STKHARREFNO = " & STKHARREFNO & " AND STKHARSIRANO = " & STKHARSIRANO

        dr = cmd.ExecuteReader()
        ' Insert is assumed until the lookup returns a row. For example, STKHARREFNO 120 with
        ' STKHARSIRANO 3 and no such server row gives an INSERT. Running the method again with the
        ' same two values finds the new row and gives an UPDATE, so repeated uploads of one line
        ' do not add a second server row through this method.
        bInsert = True
        If dr.Read() Then
            bInsert = False
        End If

        ' dr must be closed before cmd runs again for the insert or update. A SqlConnection
        ' without multiple active result sets allows one open reader at a time, and running
        ' another command while it is open throws.
        dr.Close()
        ' The INSERT lists the same columns as the local one without bTransfer and dteEditDate, in
        ' the same order. InsertQuery builds the same statement, so a column change here must be
        ' made there too, with the value list kept in step by position.
        If bInsert = True Then
            With cmd
                '--- Insert
                .CommandText = "INSERT INTO STKHAR (STKHARREFNO, STKHARTAR," _
                               & "STKHARTIPI,STKHARGCFLAG,STKHARKAYONC,STKHARDEPO,STKHAROZELFIS,STKHARIADE, " _
                               & "STKHARKAYNAK,STKHARCARKOD,STKHARREFNO2,STKHARANADEPO,STKHARKARDEPO,STKHARSTKKOD,STKHARSTKCINS, " _
                               & "STKHARSTKBRM,STKHARBARKOD,STKHAROZDESKOD,STKHARBENZERKOD,STKHARMIKTAR,STKHARFIYAT,STKHARTUTAR, " _
                               & "STKHARDOVKOD,STKHARDOVTUR,STKHARDOVTUTAR,STKHARACIKLAMA,STKHARKDVYUZ,STKHARISKYUZ1,STKHARISKYUZ2, " _
                               & "STKHARISKYTUT1,STKHARISKYTUT2,STKHARTOPLAMIND,STKHARKDVMATRAH,STKHARKDVTUTAR,STKHARTOPLAMTUT,STKHARVADETAR, " _
                               & "STKHARPARTINO,STKHARMASMER,STKHARSERINO1,STKHARSERINO2,STKHARRB1,STKHARRB2,STKHARRB3, " _
                               & "STKHARRB4,STKHARRB5,STKHARFIYTIP,STKHARSIRANO,STKHARTOPLAMMAS,STKHARNETTUTAR,STKHARNETFIYAT, " _
                               & "STKHARMALIYET,STKHAROTVMATRAH,STKHAROTVORAN,STKHAROTVFIYAT,STKHARTOPOTV,STKHAROTVTUTAR,STKHARDOVFIYAT, " _
                               & "STKHAREBTEN,STKHAREBTBOY,STKHAREBTYUK,STKHAREBTHCM,STKHAREBTAGR,STKHARMIKTAR2,STKHARMIKTAR3, " _
                               & "STKHARMIKTAR4,STKHARMIKTAR5,STKHARISKYUZ3,STKHARISKYUZ4,STKHARISKYUZ5,STKHARISKYTUT3,STKHARISKYTUT4, " _
                               & "STKHARISKYTUT5,STKHARISKGTUT1,STKHARISKGTUT2,STKHARISKGTUT3,STKHARISKGTUT4,STKHARISKGTUT5,STKHARDIGERIND, " _
                               & "STKHARACIKLAMA1,STKHARACIKLAMA2,STKHARACIKLAMA3,STKHAROZKOD) VALUES (" & STKHARREFNO & ", " & SQLDateTime(STKHARTAR) & "," _
                               & "" & STKHARTIPI & "," & STKHARGCFLAG & "," & STKHARKAYONC & "," & STKHARDEPO & "," & STKHAROZELFIS & "," & STKHARIADE & ", " _
                               & "" & STKHARKAYNAK & ",'" & Trim(STKHARCARKOD).Replace("'", "''") & "'," & STKHARREFNO2 & ",'" & Trim(STKHARANADEPO).Replace("'", "''") & "','" & Trim(STKHARKARDEPO).Replace("'", "''") & "','" & Trim(STKHARSTKKOD).Replace("'", "''") & "','" & Trim(STKHARSTKCINS).Replace("'", "''") & "', " _
                               & "'" & Trim(STKHARSTKBRM).Replace("'", "''") & "','" & Trim(STKHARBARKOD).Replace("'", "''") & "','" & Trim(STKHAROZDESKOD).Replace("'", "''") & "','" & Trim(STKHARBENZERKOD).Replace("'", "''") & "'," & CommaToPoint(STKHARMIKTAR) & "," & CommaToPoint(STKHARFIYAT) & "," & CommaToPoint(STKHARTUTAR) & ", " _
                               & "'" & Trim(STKHARDOVKOD).Replace("'", "''") & "','" & Trim(STKHARDOVTUR).Replace("'", "''") & "'," & CommaToPoint(STKHARDOVTUTAR) & ",'" & Trim(STKHARACIKLAMA).Replace("'", "''") & "'," & CommaToPoint(STKHARKDVYUZ) & "," & CommaToPoint(STKHARISKYUZ1) & "," & CommaToPoint(STKHARISKYUZ2) & ", " _
                               & "" & CommaToPoint(STKHARISKYTUT1) & "," & CommaToPoint(STKHARISKYTUT2) & "," & CommaToPoint(STKHARTOPLAMIND) & "," & CommaToPoint(STKHARKDVMATRAH) & "," & CommaToPoint(STKHARKDVTUTAR) & "," & CommaToPoint(STKHARTOPLAMTUT) & "," & SQLDateTime(STKHARVADETAR) & ", " _
                               & "'" & Trim(STKHARPARTINO).Replace("'", "''") & "','" & Trim(STKHARMASMER).Replace("'", "''") & "','" & Trim(STKHARSERINO1).Replace("'", "''") & "','" & Trim(STKHARSERINO2).Replace("'", "''") & "'," & STKHARRB1 & "," & STKHARRB2 & "," & STKHARRB3 & ", " _
                               & "" & STKHARRB4 & "," & STKHARRB5 & ",'" & Trim(STKHARFIYTIP).Replace("'", "''") & "'," & STKHARSIRANO & "," & CommaToPoint(STKHARTOPLAMMAS) & "," & CommaToPoint(STKHARNETTUTAR) & "," & CommaToPoint(STKHARNETFIYAT) & ", " _
                               & "" & CommaToPoint(STKHARMALIYET) & "," & CommaToPoint(STKHAROTVMATRAH) & "," & CommaToPoint(STKHAROTVORAN) & "," & CommaToPoint(STKHAROTVFIYAT) & "," & CommaToPoint(STKHARTOPOTV) & "," & CommaToPoint(STKHAROTVTUTAR) & "," & CommaToPoint(STKHARDOVFIYAT) & ", " _
                               & "" & CommaToPoint(STKHAREBTEN) & "," & CommaToPoint(STKHAREBTBOY) & "," & CommaToPoint(STKHAREBTYUK) & "," & CommaToPoint(STKHAREBTHCM) & "," & CommaToPoint(STKHAREBTAGR) & "," & CommaToPoint(STKHARMIKTAR2) & "," & CommaToPoint(STKHARMIKTAR3) & ", " _
                               & "" & CommaToPoint(STKHARMIKTAR4) & "," & CommaToPoint(STKHARMIKTAR5) & "," & CommaToPoint(STKHARISKYUZ3) & "," & CommaToPoint(STKHARISKYUZ4) & "," & CommaToPoint(STKHARISKYUZ5) & "," & CommaToPoint(STKHARISKYTUT3) & "," & CommaToPoint(STKHARISKYTUT4) & ", " _
                               & "" & CommaToPoint(STKHARISKYTUT5) & "," & CommaToPoint(STKHARISKGTUT1) & "," & CommaToPoint(STKHARISKGTUT2) & "," & CommaToPoint(STKHARISKGTUT3) & "," & CommaToPoint(STKHARISKGTUT4) & "," & CommaToPoint(STKHARISKGTUT5) & "," & CommaToPoint(STKHARDIGERIND) & ", " _
                               & "'" & Trim(STKHARACIKLAMA1).Replace("'", "''") & "','" & Trim(STKHARACIKLAMA2).Replace("'", "''") & "','" & Trim(STKHARACIKLAMA3).Replace("'", "''") & "','" & Trim(STKHAROZKOD).Replace("'", "''") & "')"

                .ExecuteNonQuery()
            End With
        Else
            ' The SET list rewrites STKHARREFNO and STKHARSIRANO with the same values the WHERE
            ' matches on, so the key of the server row never changes through this update. Every
            ' other shared column is overwritten, including with empty strings and zeros from
            ' fields that were never set.
            With cmd
                '--- Update
                .CommandText = "UPDATE STKHAR SET STKHARREFNO = " & STKHARREFNO _
                               & ",STKHARTAR = " & SQLDateTime(STKHARTAR) _
                               & ",STKHARTIPI = " & STKHARTIPI _
                               & ",STKHARGCFLAG = " & STKHARGCFLAG _
                               & ",STKHARKAYONC = " & STKHARKAYONC _
                               & ",STKHARDEPO = " & STKHARDEPO _
                               & ",STKHAROZELFIS = " & STKHAROZELFIS _
                               & ",STKHARIADE = " & STKHARIADE _
                               & ",STKHARKAYNAK = " & STKHARKAYNAK _
                               & ",STKHARCARKOD = '" & Trim(STKHARCARKOD).Replace("'", "''") & "'" _
                               & ",STKHARREFNO2 = " & STKHARREFNO2 _
                               & ",STKHARANADEPO = '" & Trim(STKHARANADEPO).Replace("'", "''") & "'" _
                               & ",STKHARKARDEPO = '" & Trim(STKHARKARDEPO).Replace("'", "''") & "'" _
                               & ",STKHARSTKKOD = '" & Trim(STKHARSTKKOD).Replace("'", "''") & "'" _
                               & ",STKHARSTKCINS = '" & Trim(STKHARSTKCINS).Replace("'", "''") & "'" _
                               & ",STKHARSTKBRM = '" & Trim(STKHARSTKBRM).Replace("'", "''") & "'" _
                               & ",STKHARBARKOD = '" & Trim(STKHARBARKOD).Replace("'", "''") & "'" _
                               & ",STKHAROZDESKOD = '" & Trim(STKHAROZDESKOD).Replace("'", "''") & "'" _
                               & ",STKHARBENZERKOD = '" & Trim(STKHARBENZERKOD).Replace("'", "''") & "'" _
                               & ",STKHARMIKTAR = " & CommaToPoint(STKHARMIKTAR) _
                               & ",STKHARFIYAT = " & CommaToPoint(STKHARFIYAT) _
                               & ",STKHARTUTAR = " & CommaToPoint(STKHARTUTAR) _
                               & ",STKHARDOVKOD = '" & Trim(STKHARDOVKOD).Replace("'", "''") & "'" _
                               & ",STKHARDOVTUR = '" & Trim(STKHARDOVTUR).Replace("'", "''") & "'" _
                               & ",STKHARDOVTUTAR = " & CommaToPoint(STKHARDOVTUTAR) _
                               & ",STKHARACIKLAMA = '" & Trim(STKHARACIKLAMA).Replace("'", "''") & "'" _
                               & ",STKHARKDVYUZ = " & CommaToPoint(STKHARKDVYUZ) _
                               & ",STKHARISKYUZ1 = " & CommaToPoint(STKHARISKYUZ1) _
                               & ",STKHARISKYUZ2 = " & CommaToPoint(STKHARISKYUZ2) _
                               & ",STKHARISKYTUT1 = " & CommaToPoint(STKHARISKYTUT1) _
                               & ",STKHARISKYTUT2 = " & CommaToPoint(STKHARISKYTUT2) _
                               & ",STKHARTOPLAMIND = " & CommaToPoint(STKHARTOPLAMIND) _
                               & ",STKHARKDVMATRAH = " & CommaToPoint(STKHARKDVMATRAH) _
                               & ",STKHARKDVTUTAR = " & CommaToPoint(STKHARKDVTUTAR) _
                               & ",STKHARTOPLAMTUT = " & CommaToPoint(STKHARTOPLAMTUT) _
                               & ",STKHARVADETAR = " & SQLDateTime(STKHARVADETAR) _
                               & ",STKHARPARTINO = '" & Trim(STKHARPARTINO).Replace("'", "''") & "'" _
                               & ",STKHARMASMER = '" & Trim(STKHARMASMER).Replace("'", "''") & "'" _
                               & ",STKHARSERINO1 = '" & Trim(STKHARSERINO1).Replace("'", "''") & "'" _
                               & ",STKHARSERINO2 = '" & Trim(STKHARSERINO2).Replace("'", "''") & "'" _
                               & ",STKHARRB1 = " & STKHARRB1 _
                               & ",STKHARRB2 = " & STKHARRB2 _
                               & ",STKHARRB3 = " & STKHARRB3 _
                               & ",STKHARRB4 = " & STKHARRB4 _
                               & ",STKHARRB5 = " & STKHARRB5 _
                               & ",STKHARFIYTIP = '" & Trim(STKHARFIYTIP).Replace("'", "''") & "'" _
                               & ",STKHARSIRANO = " & STKHARSIRANO _
                               & ",STKHARTOPLAMMAS = " & CommaToPoint(STKHARTOPLAMMAS) _
                               & ",STKHARNETTUTAR = " & CommaToPoint(STKHARNETTUTAR) _
                               & ",STKHARNETFIYAT = " & CommaToPoint(STKHARNETFIYAT) _
                               & ",STKHARMALIYET = " & CommaToPoint(STKHARMALIYET) _
                               & ",STKHAROTVMATRAH = " & CommaToPoint(STKHAROTVMATRAH) _
                               & ",STKHAROTVORAN = " & CommaToPoint(STKHAROTVORAN) _
                               & ",STKHAROTVFIYAT = " & CommaToPoint(STKHAROTVFIYAT) _
                               & ",STKHARTOPOTV = " & CommaToPoint(STKHARTOPOTV) _
                               & ",STKHAROTVTUTAR = " & CommaToPoint(STKHAROTVTUTAR) _
                               & ",STKHARDOVFIYAT = " & CommaToPoint(STKHARDOVFIYAT) _
                               & ",STKHAREBTEN = " & CommaToPoint(STKHAREBTEN) _
                               & ",STKHAREBTBOY = " & CommaToPoint(STKHAREBTBOY) _
                               & ",STKHAREBTYUK = " & CommaToPoint(STKHAREBTYUK) _
                               & ",STKHAREBTHCM = " & CommaToPoint(STKHAREBTHCM) _
                               & ",STKHAREBTAGR = " & CommaToPoint(STKHAREBTAGR) _
                               & ",STKHARMIKTAR2 = " & CommaToPoint(STKHARMIKTAR2) _
                               & ",STKHARMIKTAR3 = " & CommaToPoint(STKHARMIKTAR3) _
                               & ",STKHARMIKTAR4 = " & CommaToPoint(STKHARMIKTAR4) _
                               & ",STKHARMIKTAR5 = " & CommaToPoint(STKHARMIKTAR5) _
                               & ",STKHARISKYUZ3 = " & CommaToPoint(STKHARISKYUZ3) _
                               & ",STKHARISKYUZ4 = " & CommaToPoint(STKHARISKYUZ4) _
                               & ",STKHARISKYUZ5 = " & CommaToPoint(STKHARISKYUZ5) _
                               & ",STKHARISKYTUT3 = " & CommaToPoint(STKHARISKYTUT3) _
                               & ",STKHARISKYTUT4 = " & CommaToPoint(STKHARISKYTUT4) _
                               & ",STKHARISKYTUT5 = " & CommaToPoint(STKHARISKYTUT5) _
                               & ",STKHARISKGTUT1 = " & CommaToPoint(STKHARISKGTUT1) _
                               & ",STKHARISKGTUT2 = " & CommaToPoint(STKHARISKGTUT2) _
                               & ",STKHARISKGTUT3 = " & CommaToPoint(STKHARISKGTUT3) _
                               & ",STKHARISKGTUT4 = " & CommaToPoint(STKHARISKGTUT4) _
                               & ",STKHARISKGTUT5 = " & CommaToPoint(STKHARISKGTUT5) _
                               & ",STKHARDIGERIND = " & CommaToPoint(STKHARDIGERIND) _
                               & ",STKHARACIKLAMA1 = '" & Trim(STKHARACIKLAMA1).Replace("'", "''") & "'" _
                               & ",STKHARACIKLAMA2 = '" & Trim(STKHARACIKLAMA2).Replace("'", "''") & "'" _
                               & ",STKHARACIKLAMA3 = '" & Trim(STKHARACIKLAMA3).Replace("'", "''") & "'" _
                               & ",STKHAROZKOD = '" & Trim(STKHAROZKOD).Replace("'", "''") & "'" _
                               & " WHERE STKHARREFNO = " & STKHARREFNO & " AND STKHARSIRANO = " & STKHARSIRANO

                .ExecuteNonQuery()
            End With
        End If

        If bOldStatus = False Then
            StopDBConn()
        End If
        ' Return leaves before ErrorHandler, so the handler runs only when On Error jumps to it.
        Return True
ErrorHandler:
        UploadToServer = False
        ' The message shows the error number and text; the caller sees only the False result.
        MsgBox("Hata:" & Err.Number & "-" & Err.Description)

    End Function

    ''' <summary>
    ''' Returns the server INSERT that UploadToServer's insert branch runs, built from the current
    ''' fields without touching any connection. On an error it shows the message and returns
    ''' Nothing, since the handler assigns no result.
    ''' </summary>
    Public Function InsertQuery() As String
        ' Errors raised while the string is built, for example from SQLDateTime or CommaToPoint,
        ' jump to ErrorHandler instead of reaching the caller.
        On Error GoTo ErrorHandler
        '--- Insert
        Return "INSERT INTO STKHAR (STKHARREFNO, STKHARTAR," _
                       & "STKHARTIPI,STKHARGCFLAG,STKHARKAYONC,STKHARDEPO,STKHAROZELFIS,STKHARIADE, " _
                       & "STKHARKAYNAK,STKHARCARKOD,STKHARREFNO2,STKHARANADEPO,STKHARKARDEPO,STKHARSTKKOD,STKHARSTKCINS, " _
                       & "STKHARSTKBRM,STKHARBARKOD,STKHAROZDESKOD,STKHARBENZERKOD,STKHARMIKTAR,STKHARFIYAT,STKHARTUTAR, " _
                       & "STKHARDOVKOD,STKHARDOVTUR,STKHARDOVTUTAR,STKHARACIKLAMA,STKHARKDVYUZ,STKHARISKYUZ1,STKHARISKYUZ2, " _
                       & "STKHARISKYTUT1,STKHARISKYTUT2,STKHARTOPLAMIND,STKHARKDVMATRAH,STKHARKDVTUTAR,STKHARTOPLAMTUT,STKHARVADETAR, " _
                       & "STKHARPARTINO,STKHARMASMER,STKHARSERINO1,STKHARSERINO2,STKHARRB1,STKHARRB2,STKHARRB3, " _
                       & "STKHARRB4,STKHARRB5,STKHARFIYTIP,STKHARSIRANO,STKHARTOPLAMMAS,STKHARNETTUTAR,STKHARNETFIYAT, " _
                       & "STKHARMALIYET,STKHAROTVMATRAH,STKHAROTVORAN,STKHAROTVFIYAT,STKHARTOPOTV,STKHAROTVTUTAR,STKHARDOVFIYAT, " _
                       & "STKHAREBTEN,STKHAREBTBOY,STKHAREBTYUK,STKHAREBTHCM,STKHAREBTAGR,STKHARMIKTAR2,STKHARMIKTAR3, " _
                       & "STKHARMIKTAR4,STKHARMIKTAR5,STKHARISKYUZ3,STKHARISKYUZ4,STKHARISKYUZ5,STKHARISKYTUT3,STKHARISKYTUT4, " _
                       & "STKHARISKYTUT5,STKHARISKGTUT1,STKHARISKGTUT2,STKHARISKGTUT3,STKHARISKGTUT4,STKHARISKGTUT5,STKHARDIGERIND, " _
                       & "STKHARACIKLAMA1,STKHARACIKLAMA2,STKHARACIKLAMA3,STKHAROZKOD) VALUES (" & STKHARREFNO & ", " & SQLDateTime(STKHARTAR) & "," _
                       & "" & STKHARTIPI & "," & STKHARGCFLAG & "," & STKHARKAYONC & "," & STKHARDEPO & "," & STKHAROZELFIS & "," & STKHARIADE & ", " _
                       & "" & STKHARKAYNAK & ",'" & Trim(STKHARCARKOD).Replace("'", "''") & "'," & STKHARREFNO2 & ",'" & Trim(STKHARANADEPO).Replace("'", "''") & "','" & Trim(STKHARKARDEPO).Replace("'", "''") & "','" & Trim(STKHARSTKKOD).Replace("'", "''") & "','" & Trim(STKHARSTKCINS).Replace("'", "''") & "', " _
                       & "'" & Trim(STKHARSTKBRM).Replace("'", "''") & "','" & Trim(STKHARBARKOD).Replace("'", "''") & "','" & Trim(STKHAROZDESKOD).Replace("'", "''") & "','" & Trim(STKHARBENZERKOD).Replace("'", "''") & "'," & CommaToPoint(STKHARMIKTAR) & "," & CommaToPoint(STKHARFIYAT) & "," & CommaToPoint(STKHARTUTAR) & ", " _
                       & "'" & Trim(STKHARDOVKOD).Replace("'", "''") & "','" & Trim(STKHARDOVTUR).Replace("'", "''") & "'," & CommaToPoint(STKHARDOVTUTAR) & ",'" & Trim(STKHARACIKLAMA).Replace("'", "''") & "'," & CommaToPoint(STKHARKDVYUZ) & "," & CommaToPoint(STKHARISKYUZ1) & "," & CommaToPoint(STKHARISKYUZ2) & ", " _
                       & "" & CommaToPoint(STKHARISKYTUT1) & "," & CommaToPoint(STKHARISKYTUT2) & "," & CommaToPoint(STKHARTOPLAMIND) & "," & CommaToPoint(STKHARKDVMATRAH) & "," & CommaToPoint(STKHARKDVTUTAR) & "," & CommaToPoint(STKHARTOPLAMTUT) & "," & SQLDateTime(STKHARVADETAR) & ", " _
                       & "'" & Trim(STKHARPARTINO).Replace("'", "''") & "','" & Trim(STKHARMASMER).Replace("'", "''") & "','" & Trim(STKHARSERINO1).Replace("'", "''") & "','" & Trim(STKHARSERINO2).Replace("'", "''") & "'," & STKHARRB1 & "," & STKHARRB2 & "," & STKHARRB3 & ", " _
                       & "" & STKHARRB4 & "," & STKHARRB5 & ",'" & Trim(STKHARFIYTIP).Replace("'", "''") & "'," & STKHARSIRANO & "," & CommaToPoint(STKHARTOPLAMMAS) & "," & CommaToPoint(STKHARNETTUTAR) & "," & CommaToPoint(STKHARNETFIYAT) & ", " _
                       & "" & CommaToPoint(STKHARMALIYET) & "," & CommaToPoint(STKHAROTVMATRAH) & "," & CommaToPoint(STKHAROTVORAN) & "," & CommaToPoint(STKHAROTVFIYAT) & "," & CommaToPoint(STKHARTOPOTV) & "," & CommaToPoint(STKHAROTVTUTAR) & "," & CommaToPoint(STKHARDOVFIYAT) & ", " _
                       & "" & CommaToPoint(STKHAREBTEN) & "," & CommaToPoint(STKHAREBTBOY) & "," & CommaToPoint(STKHAREBTYUK) & "," & CommaToPoint(STKHAREBTHCM) & "," & CommaToPoint(STKHAREBTAGR) & "," & CommaToPoint(STKHARMIKTAR2) & "," & CommaToPoint(STKHARMIKTAR3) & ", " _
                       & "" & CommaToPoint(STKHARMIKTAR4) & "," & CommaToPoint(STKHARMIKTAR5) & "," & CommaToPoint(STKHARISKYUZ3) & "," & CommaToPoint(STKHARISKYUZ4) & "," & CommaToPoint(STKHARISKYUZ5) & "," & CommaToPoint(STKHARISKYTUT3) & "," & CommaToPoint(STKHARISKYTUT4) & ", " _
                       & "" & CommaToPoint(STKHARISKYTUT5) & "," & CommaToPoint(STKHARISKGTUT1) & "," & CommaToPoint(STKHARISKGTUT2) & "," & CommaToPoint(STKHARISKGTUT3) & "," & CommaToPoint(STKHARISKGTUT4) & "," & CommaToPoint(STKHARISKGTUT5) & "," & CommaToPoint(STKHARDIGERIND) & ", " _
                       & "'" & Trim(STKHARACIKLAMA1).Replace("'", "''") & "','" & Trim(STKHARACIKLAMA2).Replace("'", "''") & "','" & Trim(STKHARACIKLAMA3).Replace("'", "''") & "','" & Trim(STKHAROZKOD).Replace("'", "''") & "' )"
ErrorHandler:
        MsgBox("Hata:" & Err.Number & "-" & Err.Description)
    End Function

    ''' <summary>
    ''' Copies server STKHAR rows into tbSTKHAR. With bOnlyModified False the local table is rebuilt
    ''' from all server rows. With True only rows whose dteEditDate is at or after the latest local
    ''' dteEditDate are fetched, and each replaces its local copy. Returns False only when the
    ''' server connection cannot be opened. Other errors are not caught here; they propagate to the
    ''' caller, and rows already written stay.
    ''' </summary>
    Public Function Download_All_FromServer(Optional ByVal bOnlyModified As Boolean = False) As Boolean

        Dim cmd As New SqlCommand
        Dim dr As SqlDataReader
        Dim cmdLocal As SqlCeCommand
        Dim drLocal As SqlCeDataReader
        Dim bOldStatus As Boolean
        Dim strSQLAddOn As String

        ' False is returned only from the failed-connection exit. An exception later leaves the
        ' function before True is set, so the caller sees the exception rather than a result.
        Download_All_FromServer = False

        bOldStatus = False
        ' As in UploadToServer, StartDBConn is called without first checking dbConn's state, and
        ' the message box is modal.
        If StartDBConn() = False Then
            MsgBox("Uzak sunucu bağlantısı yapılamadı!")
            Exit Function
        Else
            bOldStatus = True
        End If
        ' Full mode empties the local table before the server query runs. If the query or any
        ' later row fails, the device keeps only the rows inserted before the failure.
        If bOnlyModified = False Then
            ' Every local row is removed, whatever its bTransfer value. No transaction wraps the
            ' delete, so it is permanent before a single server row has been read.
            cmdLocal = New SqlCeCommand
            With cmdLocal
                .Connection = dbConnCE
                .CommandText = "DELETE FROM tbSTKHAR"
                .ExecuteNonQuery()
                .Dispose()
            End With
        Else
            cmdLocal = New SqlCeCommand
            With cmdLocal
                .Connection = dbConnCE
                ' The latest local edit date marks where the incremental download resumes.
                .CommandText = "SELECT MAX(dteEditDate) as MAX_EDITDATE FROM tbSTKHAR"
                drLocal = .ExecuteReader()
                ' MAX without GROUP BY always yields exactly one row. Read therefore succeeds even
                ' on an empty table, and strSQLAddOn is always assigned in this mode.
                If drLocal.Read() Then
                    ' An empty local table gives a NULL maximum, which falls back to 1899-12-30,
                    ' so the filter lets every later-dated server row through. The comparison is
                    ' >= rather than >, so rows stamped exactly at the latest local time are
                    ' fetched again; the delete before each insert keeps them from being
                    ' duplicated.
                    strSQLAddOn = " AND dteEditDate>= " & SQLDateTime(IfDBNull(drLocal.Item("MAX_EDITDATE"), DateSerial(1899, 12, 30))) & " "
                End If
                ' The local reader is closed before the server query starts and before the loop
                ' runs its own local commands on dbConnCE.
                drLocal.Close()
                drLocal.Dispose()
                .Dispose()
            End With
        End If

        ' The condition is constant, so this block always runs. The server query and the copy loop
        ' execute in both modes.
        If 1 = 1 Then
            With cmd
                ' The server query runs on dbConn, while every local step inside the loop uses
                ' dbConnCE.
                .Connection = dbConn
                ' WHERE 1=1 lets the optional filter begin with AND. In full mode strSQLAddOn is
                ' never assigned; concatenating Nothing with & yields an empty string, so no
                ' filter is added.
                .CommandText = "SELECT STKHARREFNO, STKHARTAR," _
                                 & "STKHARTIPI,STKHARGCFLAG,STKHARKAYONC,STKHARDEPO,STKHAROZELFIS,STKHARIADE, " _
                                 & "STKHARKAYNAK,STKHARCARKOD,STKHARREFNO2,STKHARANADEPO,STKHARKARDEPO,STKHARSTKKOD,STKHARSTKCINS, " _
                                 & "STKHARSTKBRM,STKHARBARKOD,STKHAROZDESKOD,STKHARBENZERKOD,STKHARMIKTAR,STKHARFIYAT,STKHARTUTAR, " _
                                 & "STKHARDOVKOD,STKHARDOVTUR,STKHARDOVTUTAR,STKHARACIKLAMA,STKHARKDVYUZ,STKHARISKYUZ1,STKHARISKYUZ2, " _
                                 & "STKHARISKYTUT1,STKHARISKYTUT2,STKHARTOPLAMIND,STKHARKDVMATRAH,STKHARKDVTUTAR,STKHARTOPLAMTUT,STKHARVADETAR, " _
                                 & "STKHARPARTINO,STKHARMASMER,STKHARSERINO1,STKHARSERINO2,STKHARRB1,STKHARRB2,STKHARRB3, " _
                                 & "STKHARRB4,STKHARRB5,STKHARFIYTIP,STKHARSIRANO,STKHARTOPLAMMAS,STKHARNETTUTAR,STKHARNETFIYAT, " _
                                 & "STKHARMALIYET,STKHAROTVMATRAH,STKHAROTVORAN,STKHAROTVFIYAT,STKHARTOPOTV,STKHAROTVTUTAR,STKHARDOVFIYAT, " _
                                 & "STKHAREBTEN,STKHAREBTBOY,STKHAREBTYUK,STKHAREBTHCM,STKHAREBTAGR,STKHARMIKTAR2,STKHARMIKTAR3, " _
                                 & "STKHARMIKTAR4,STKHARMIKTAR5,STKHARISKYUZ3,STKHARISKYUZ4,STKHARISKYUZ5,STKHARISKYTUT3,STKHARISKYTUT4, " _
                                 & "STKHARISKYTUT5,STKHARISKGTUT1,STKHARISKGTUT2,STKHARISKGTUT3,STKHARISKGTUT4,STKHARISKGTUT5,STKHARDIGERIND, " _
                                 & "STKHARACIKLAMA1,STKHARACIKLAMA2,STKHARACIKLAMA3,STKHAROZKOD,dteEditDate FROM STKHAR WHERE 1=1 " & strSQLAddOn & " "

                ' The server reader stays open for the whole loop while the per-row delete and
                ' Insert_Local run. Those use dbConnCE, a different connection, so they do not
                ' compete with the open reader on dbConn.
                dr = .ExecuteReader()
                ' Each server row is loaded into this object's own fields and then written with
                ' Insert_Local, so after the loop the instance holds the last row read. bTransfer
                ' is not read from the server; every row inserted here carries whatever bTransfer
                ' the object already had.
                Do While dr.Read()
                    ' Same NULL defaults and quote-to-space replacement as Select_Online.
                    STKHARREFNO = IfDBNull(dr.Item("STKHARREFNO"), 0)
                    STKHARTAR = IfDBNull(dr.Item("STKHARTAR"), DateSerial(1900, 1, 1))
                    STKHARTIPI = IfDBNull(dr.Item("STKHARTIPI"), 0)
                    STKHARGCFLAG = IfDBNull(dr.Item("STKHARGCFLAG"), 0)
                    STKHARKAYONC = IfDBNull(dr.Item("STKHARKAYONC"), 0)
                    STKHARDEPO = IfDBNull(dr.Item("STKHARDEPO"), 0)
                    STKHAROZELFIS = IfDBNull(dr.Item("STKHAROZELFIS"), 0)
                    STKHARIADE = IfDBNull(dr.Item("STKHARIADE"), 0)
                    STKHARKAYNAK = IfDBNull(dr.Item("STKHARKAYNAK"), 0)
                    STKHARCARKOD = Replace(IfDBNull(dr.Item("STKHARCARKOD"), ""), "'", " ")
                    STKHARREFNO2 = IfDBNull(dr.Item("STKHARREFNO2"), 0)
                    STKHARANADEPO = Replace(IfDBNull(dr.Item("STKHARANADEPO"), ""), "'", " ")
                    STKHARKARDEPO = Replace(IfDBNull(dr.Item("STKHARKARDEPO"), ""), "'", " ")
                    STKHARSTKKOD = Replace(IfDBNull(dr.Item("STKHARSTKKOD"), ""), "'", " ")
                    STKHARSTKCINS = Replace(IfDBNull(dr.Item("STKHARSTKCINS"), ""), "'", " ")
                    STKHARSTKBRM = Replace(IfDBNull(dr.Item("STKHARSTKBRM"), ""), "'", " ")
                    STKHARBARKOD = Replace(IfDBNull(dr.Item("STKHARBARKOD"), ""), "'", " ")
                    STKHAROZDESKOD = Replace(IfDBNull(dr.Item("STKHAROZDESKOD"), ""), "'", " ")
                    STKHARBENZERKOD = Replace(IfDBNull(dr.Item("STKHARBENZERKOD"), ""), "'", " ")
                    STKHARMIKTAR = IfDBNull(dr.Item("STKHARMIKTAR"), 0)
                    STKHARFIYAT = IfDBNull(dr.Item("STKHARFIYAT"), 0)
                    STKHARTUTAR = IfDBNull(dr.Item("STKHARTUTAR"), 0)
                    STKHARDOVKOD = Replace(IfDBNull(dr.Item("STKHARDOVKOD"), ""), "'", " ")
                    STKHARDOVTUR = Replace(IfDBNull(dr.Item("STKHARDOVTUR"), ""), "'", " ")
                    STKHARDOVTUTAR = IfDBNull(dr.Item("STKHARDOVTUTAR"), 0)
                    STKHARACIKLAMA = Replace(IfDBNull(dr.Item("STKHARACIKLAMA"), ""), "'", " ")
                    STKHARKDVYUZ = IfDBNull(dr.Item("STKHARKDVYUZ"), 0)
                    STKHARISKYUZ1 = IfDBNull(dr.Item("STKHARISKYUZ1"), 0)
                    STKHARISKYUZ2 = IfDBNull(dr.Item("STKHARISKYUZ2"), 0)
                    STKHARISKYTUT1 = IfDBNull(dr.Item("STKHARISKYTUT1"), 0)
                    STKHARISKYTUT2 = IfDBNull(dr.Item("STKHARISKYTUT2"), 0)
                    STKHARTOPLAMIND = IfDBNull(dr.Item("STKHARTOPLAMIND"), 0)
                    STKHARKDVMATRAH = IfDBNull(dr.Item("STKHARKDVMATRAH"), 0)
                    STKHARKDVTUTAR = IfDBNull(dr.Item("STKHARKDVTUTAR"), 0)
                    STKHARTOPLAMTUT = IfDBNull(dr.Item("STKHARTOPLAMTUT"), 0)
                    STKHARVADETAR = IfDBNull(dr.Item("STKHARVADETAR"), DateSerial(1900, 1, 1))
                    STKHARPARTINO = Replace(IfDBNull(dr.Item("STKHARPARTINO"), ""), "'", " ")
                    STKHARMASMER = Replace(IfDBNull(dr.Item("STKHARMASMER"), ""), "'", " ")
                    STKHARSERINO1 = Replace(IfDBNull(dr.Item("STKHARSERINO1"), ""), "'", " ")
                    STKHARSERINO2 = Replace(IfDBNull(dr.Item("STKHARSERINO2"), ""), "'", " ")
                    STKHARRB1 = IfDBNull(dr.Item("STKHARRB1"), 0)
                    STKHARRB2 = IfDBNull(dr.Item("STKHARRB2"), 0)
                    STKHARRB3 = IfDBNull(dr.Item("STKHARRB3"), 0)
                    STKHARRB4 = IfDBNull(dr.Item("STKHARRB4"), 0)
                    STKHARRB5 = IfDBNull(dr.Item("STKHARRB5"), 0)
                    STKHARFIYTIP = Replace(IfDBNull(dr.Item("STKHARFIYTIP"), ""), "'", " ")
                    ' The server's line number is loaded before the per-row delete below, which
                    ' matches it together with the reference number taken straight from the
                    ' reader.
                    STKHARSIRANO = IfDBNull(dr.Item("STKHARSIRANO"), 0)
                    STKHARTOPLAMMAS = IfDBNull(dr.Item("STKHARTOPLAMMAS"), 0)
                    STKHARNETTUTAR = IfDBNull(dr.Item("STKHARNETTUTAR"), 0)
                    STKHARNETFIYAT = IfDBNull(dr.Item("STKHARNETFIYAT"), 0)
                    STKHARMALIYET = IfDBNull(dr.Item("STKHARMALIYET"), 0)
                    STKHAROTVMATRAH = IfDBNull(dr.Item("STKHAROTVMATRAH"), 0)
                    STKHAROTVORAN = IfDBNull(dr.Item("STKHAROTVORAN"), 0)
                    STKHAROTVFIYAT = IfDBNull(dr.Item("STKHAROTVFIYAT"), 0)
                    STKHARTOPOTV = IfDBNull(dr.Item("STKHARTOPOTV"), 0)
                    STKHAROTVTUTAR = IfDBNull(dr.Item("STKHAROTVTUTAR"), 0)
                    STKHARDOVFIYAT = IfDBNull(dr.Item("STKHARDOVFIYAT"), 0)
                    STKHAREBTEN = IfDBNull(dr.Item("STKHAREBTEN"), 0)
                    STKHAREBTBOY = IfDBNull(dr.Item("STKHAREBTBOY"), 0)
                    STKHAREBTYUK = IfDBNull(dr.Item("STKHAREBTYUK"), 0)
                    STKHAREBTHCM = IfDBNull(dr.Item("STKHAREBTHCM"), 0)
                    STKHAREBTAGR = IfDBNull(dr.Item("STKHAREBTAGR"), 0)
                    STKHARMIKTAR2 = IfDBNull(dr.Item("STKHARMIKTAR2"), 0)
                    STKHARMIKTAR3 = IfDBNull(dr.Item("STKHARMIKTAR3"), 0)
                    STKHARMIKTAR4 = IfDBNull(dr.Item("STKHARMIKTAR4"), 0)
                    STKHARMIKTAR5 = IfDBNull(dr.Item("STKHARMIKTAR5"), 0)
                    STKHARISKYUZ3 = IfDBNull(dr.Item("STKHARISKYUZ3"), 0)
                    STKHARISKYUZ4 = IfDBNull(dr.Item("STKHARISKYUZ4"), 0)
                    STKHARISKYUZ5 = IfDBNull(dr.Item("STKHARISKYUZ5"), 0)
                    STKHARISKYTUT3 = IfDBNull(dr.Item("STKHARISKYTUT3"), 0)
                    STKHARISKYTUT4 = IfDBNull(dr.Item("STKHARISKYTUT4"), 0)
                    STKHARISKYTUT5 = IfDBNull(dr.Item("STKHARISKYTUT5"), 0)
                    STKHARISKGTUT1 = IfDBNull(dr.Item("STKHARISKGTUT1"), 0)
                    STKHARISKGTUT2 = IfDBNull(dr.Item("STKHARISKGTUT2"), 0)
                    STKHARISKGTUT3 = IfDBNull(dr.Item("STKHARISKGTUT3"), 0)
                    STKHARISKGTUT4 = IfDBNull(dr.Item("STKHARISKGTUT4"), 0)
                    STKHARISKGTUT5 = IfDBNull(dr.Item("STKHARISKGTUT5"), 0)
                    STKHARDIGERIND = IfDBNull(dr.Item("STKHARDIGERIND"), 0)
                    STKHARACIKLAMA1 = Replace(IfDBNull(dr.Item("STKHARACIKLAMA1"), ""), "'", " ")
                    STKHARACIKLAMA2 = Replace(IfDBNull(dr.Item("STKHARACIKLAMA2"), ""), "'", " ")
                    STKHARACIKLAMA3 = Replace(IfDBNull(dr.Item("STKHARACIKLAMA3"), ""), "'", " ")
                    STKHAROZKOD = Replace(IfDBNull(dr.Item("STKHAROZKOD"), ""), "'", " ")
                    ' The server's edit time is stored as the row's local dteEditDate, so the
                    ' largest value downloaded becomes the starting point of the next incremental
                    ' call. For example, if the newest downloaded row was edited at 10:00, the
                    ' next call fetches rows edited at 10:00 or later, including that same row
                    ' again.
                    dteEditDate = IfDBNull(dr.Item("dteEditDate"), DateSerial(1899, 12, 30))

                    ' A new local command is created and disposed for each server row. Nothing is
                    ' reused between iterations except the two connections.
                    cmdLocal = New SqlCeCommand
                    With cmdLocal
                        .Connection = dbConnCE
                        ' Deletes every local row with this server row's reference and line number before
                        ' Insert_Local writes the fresh copy. A row fetched a second time
                        ' therefore ends with one local copy instead of two. Rows fetched again
                        ' because of the >= filter rely on this.
                        .CommandText = "DELETE FROM tbSTKHAR WHERE STKHARREFNO ='" & dr.Item("STKHARREFNO") & "' AND STKHARSIRANO = " & STKHARSIRANO
                        .ExecuteNonQuery()
                        .Dispose()
                    End With

                    ' In full mode the table was emptied first, so the delete above matters only
                    ' when the server returns two rows with the same reference and line number.
                    ' The later one read then replaces the earlier one, leaving a single local
                    ' row. In incremental mode it replaces the older local copy of a changed line.
                    Insert_Local()

                Loop
                dr.Close()
                ' True is set only after the loop has read every server row, so a True result
                ' means the whole result set was copied.
                Download_All_FromServer = True
            End With
            If bOldStatus = False Then
                StopDBConn()
            End If
        End If
    End Function
#End Region

    ''' <summary>
    ''' Resets every field to 0, an empty string or 1900-01-01. bTransfer is not set here and keeps
    ''' the default 0. With bNoControl True the constructor stops before touching dbConnCE.
    ''' </summary>
    Public Sub New(Optional ByVal bNoControl As Boolean = False)
        MyBase.New()

        ' The resets give every field a value the writers can put into SQL. Strings start empty,
        ' numbers at zero and dates at 1900-01-01, so a fresh object inserted at once stores empty
        ' text, zeros and that date.
        STKHARREFNO = 0
        STKHARTAR = DateSerial(1900, 1, 1)
        STKHARTIPI = 0
        STKHARGCFLAG = 0
        STKHARKAYONC = 0
        STKHARDEPO = 0
        STKHAROZELFIS = 0
        STKHARIADE = 0
        STKHARKAYNAK = 0
        STKHARCARKOD = ""
        STKHARREFNO2 = 0
        STKHARANADEPO = ""
        STKHARKARDEPO = ""
        STKHARSTKKOD = ""
        STKHARSTKCINS = ""
        STKHARSTKBRM = ""
        STKHARBARKOD = ""
        STKHAROZDESKOD = ""
        STKHARBENZERKOD = ""
        STKHARMIKTAR = 0
        STKHARFIYAT = 0
        STKHARTUTAR = 0
        STKHARDOVKOD = ""
        STKHARDOVTUR = ""
        STKHARDOVTUTAR = 0
        STKHARACIKLAMA = ""
        STKHARKDVYUZ = 0
        STKHARISKYUZ1 = 0
        STKHARISKYUZ2 = 0
        STKHARISKYTUT1 = 0
        STKHARISKYTUT2 = 0
        STKHARTOPLAMIND = 0
        STKHARKDVMATRAH = 0
        STKHARKDVTUTAR = 0
        STKHARTOPLAMTUT = 0
        STKHARVADETAR = DateSerial(1900, 1, 1)
        STKHARPARTINO = ""
        STKHARMASMER = ""
        STKHARSERINO1 = ""
        STKHARSERINO2 = ""
        STKHARRB1 = 0
        STKHARRB2 = 0
        STKHARRB3 = 0
        STKHARRB4 = 0
        STKHARRB5 = 0
        STKHARFIYTIP = ""
        STKHARSIRANO = 0
        STKHARTOPLAMMAS = 0
        STKHARNETTUTAR = 0
        STKHARNETFIYAT = 0
        STKHARMALIYET = 0
        STKHAROTVMATRAH = 0
        STKHAROTVORAN = 0
        STKHAROTVFIYAT = 0
        STKHARTOPOTV = 0
        STKHAROTVTUTAR = 0
        STKHARDOVFIYAT = 0
        STKHAREBTEN = 0
        STKHAREBTBOY = 0
        STKHAREBTYUK = 0
        STKHAREBTHCM = 0
        STKHAREBTAGR = 0
        STKHARMIKTAR2 = 0
        STKHARMIKTAR3 = 0
        STKHARMIKTAR4 = 0
        STKHARMIKTAR5 = 0
        STKHARISKYUZ3 = 0
        STKHARISKYUZ4 = 0
        STKHARISKYUZ5 = 0
        STKHARISKYTUT3 = 0
        STKHARISKYTUT4 = 0
        STKHARISKYTUT5 = 0
        STKHARISKGTUT1 = 0
        STKHARISKGTUT2 = 0
        STKHARISKGTUT3 = 0
        STKHARISKGTUT4 = 0
        STKHARISKGTUT5 = 0
        STKHARDIGERIND = 0
        STKHARACIKLAMA1 = ""
        STKHARACIKLAMA2 = ""
        STKHARACIKLAMA3 = ""
        STKHAROZKOD = ""
        dteEditDate = DateSerial(1900, 1, 1)

        ' Exiting here leaves a fully reset object and skips the INFORMATION_SCHEMA lookup. No
        ' local query runs, so dbConnCE need not be open.
        If bNoControl = True Then Exit Sub

        ' With the local connection closed, the table check is skipped silently and the table is
        ' not created.
        If dbConnCE.State <> ConnectionState.Open Then
            ' After this exit the reset fields stay in place. A later Insert_Local or Select_Local
            ' then depends on tbSTKHAR already existing.
            Exit Sub
        End If
        Dim cmdLocal As New SqlCeCommand
        Dim bTableExists As Boolean
        Dim drLocal As SqlCeDataReader

        bTableExists = False
        With cmdLocal
            .Connection = dbConnCE
            ' Creating the table only when this lookup finds no row keeps CreateTable_Local from
            ' running against an existing table, which would fail.
            .CommandText = "SELECT * FROM INFORMATION_SCHEMA.TABLES WHERE TABLE_NAME ='tbSTKHAR'"

            drLocal = .ExecuteReader()

            ' Any returned row means the table exists. The row's contents are not examined.
            If drLocal.Read() Then
                bTableExists = True
            End If
            drLocal.Close()
            drLocal.Dispose()

            .Dispose()
        End With

        ' A table created here starts empty. Rows arrive through Download_All_FromServer or
        ' Insert_Local.
        If bTableExists = False Then
            CreateTable_Local()
        End If

        ' Reassigns the value already set during the reset, so after New the edit date is
        ' 1900-01-01 whichever branch ran.
        dteEditDate = DateSerial(1900, 1, 1)
    End Sub
End Class
