' Maps one row of the local SQL Server CE table tbSIPFIS onto public fields and writes it through
' two commands that share the connection in dbConnCE. CreateTable_Local issues the CREATE TABLE
' that fixes each column's type, width and default. Insert_Local copies the current field values
' into a new row of that table as one INSERT built as text. The table has to exist before
' Insert_Local runs, and CreateTable_Local suits a database that lacks the table, because a second
' CREATE TABLE for the same name fails. Neither method catches errors, so a failing statement
' reaches the caller after the command is disposed.
Imports System.Data.SqlServerCe

Partial Public Class clsSIPFIS

    ''' <summary>
    ''' Each public field matches the column of the same name in tbSIPFIS: Long fields go to INT
    ''' columns, Date fields to DATETIME, String fields to nVARCHAR and Double fields to FLOAT.
    ''' Callers fill the fields before calling Insert_Local. Long and Double fields left unset are
    ''' written as 0, and String fields left as Nothing are written as an empty string.
    ''' </summary>
    Public SIPFISREFNO As Long
    Public SIPFISTAR As Date
    Public SIPFISTIPI As Long
    Public SIPFISGCFLAG As Long
    Public SIPFISAKFLAG As Long
    Public SIPFISKAYONC As Long
    Public SIPFISKAYNAK As Long
    Public SIPFISIRSREFNO As Long
    Public SIPFISIRSTAR As Date
    Public SIPFISIRSFLAG As Long
    Public SIPFISFATREFNO As Long
    Public SIPFISFATTAR As Date
    Public SIPFISFATFLAG As Long
    Public SIPFISREZERVFLAG As Long
    Public SIPFISKARSILAFLAG As Long
    Public SIPFISKESINFLAG As Long
    Public SIPFISBASFLAG As Long
    Public SIPFISKDVDAHILFLAG As Long
    Public SIPFISTERMINTAR As Date
    ''' <summary>
    ''' Stored in an nVARCHAR(5) column. Insert_Local trims spaces but does not shorten the text, so
    ''' a value longer than five characters goes to the database as it is.
    ''' </summary>
    Public SIPFISTERMINSAAT As String
    Public SIPFISGECERTAR As Date
    Public SIPFISGECERSAAT As String
    Public SIPFISKESINTAR As Date
    Public SIPFISKESINSAAT As String
    Public SIPFISTESLIMTAR As Date
    Public SIPFISTESLIMFLAG As Long
    Public SIPFISVADETAR As Date
    Public SIPFISANADEPO As String
    Public SIPFISPARTIKOD As String
    Public SIPFISODEMEKOD As String
    Public SIPFISSATKOD As String
    Public SIPFISMASMER As String
    Public SIPFISCARKOD As String
    Public SIPFISCARUNVAN As String
    Public SIPFISEVRAKNO1 As String
    Public SIPFISEVRAKNO2 As String
    Public SIPFISEVRAKNO3 As String
    Public SIPFISOZKOD1 As String
    Public SIPFISOZKOD2 As String
    Public SIPFISOZKOD3 As String
    Public SIPFISACIKLAMA1 As String
    Public SIPFISACIKLAMA2 As String
    Public SIPFISACIKLAMA3 As String
    Public SIPFISHAZKOD As String
    Public SIPFISHAZTAR As Date
    Public SIPFISHAZNOT As String
    Public SIPFISKONTKOD As String
    Public SIPFISKONTTAR As Date
    Public SIPFISKONTNOT As String
    Public SIPFISONAYKOD As String
    Public SIPFISONAYTAR As Date
    Public SIPFISONAYNOT As String
    ''' <summary>
    ''' Double fields go to FLOAT columns and pass through CommaToPoint when inserted, so their text
    ''' form in the statement comes from that helper and not from a plain conversion.
    ''' </summary>
    Public SIPFISKDVORANI As Double
    Public SIPFISKDVVADETAR As Date
    Public SIPFISMALTOP As Double
    Public SIPFISKALINDYTOP As Double
    Public SIPFISKALINDTTOP As Double
    Public SIPFISSATINDTOP As Double
    Public SIPFISGENINDTOP As Double
    Public SIPFISSATMASTOP As Double
    Public SIPFISGENMASTOP As Double
    Public SIPFISBRUTTOPLAM As Double
    Public SIPFISKDVMATRAHI As Double
    Public SIPFISKDVTUTARI As Double
    Public SIPFISARATOPLAM As Double
    Public SIPFISKDVALTIINDTOP As Double
    Public SIPFISKDVALTIEKTOP As Double
    Public SIPFISGENTOPLAM As Double
    Public SIPFISDOVTAR As Date
    Public SIPFISDOVKOD As String
    Public SIPFISDOVTUR As String
    Public SIPFISDOVKUR As Double
    Public SIPFISGENDOVTOP As Double
    Public SIPFISSEVNO As Long
    Public SIPFISISYKOD As String
    Public SIPFISOTVFLAG As Long
    Public SIPFISOTVKDVBLOKAJ As Long
    Public SIPFISTOPOTV As Double
    Public SIPFISTOPOTUT As Double
    Public SIPFISADRESNO As Long
    Public SIPFISADRES1 As String
    Public SIPFISADRES2 As String
    Public SIPFISADRES3 As String
    Public SIPFISPOSTAKOD As String
    Public SIPFISULKE As String
    Public SIPFISIL As String
    Public SIPFISILCE As String
    Public SIPFISVERDAIRE As String
    Public SIPFISVERHESNO As String
    Public SIPFISKAPALIFLAG As Long
    ''' <summary>
    ''' Written by Insert_Local like the other fields; its column defaults to 0.
    ''' </summary>
    Public bTransfer As Long
    ''' <summary>
    ''' Has a column in the table but is not in the INSERT list, so a new row always gets the column
    ''' default and never this field's value.
    ''' </summary>
    Public dteEditDate As Date

    ''' <summary>
    ''' Runs the CREATE TABLE for tbSIPFIS on dbConnCE. No value is set to signal success; a failure
    ''' such as an existing table surfaces as an exception from ExecuteNonQuery.
    ''' </summary>
    Public Function CreateTable_Local()

        Dim cmdLoc As New SqlCeCommand

        With cmdLoc
            ' The command neither opens nor closes dbConnCE, and ExecuteNonQuery needs an open
            ' connection, so the caller must open it first.
            .Connection = dbConnCE
            ' MID is an identity primary key that starts at 1 and steps by 1, so the database
            ' assigns each row's key and the INSERT never names it. Every other column has a
            ' default: 0 for numbers and dates, and an empty string for text. Columns left out of
            ' an INSERT therefore still get a value. The columns follow the same order as the
            ' fields in the class.
            .CommandText = "CREATE TABLE tbSIPFIS(" _
    & "MID INT IDENTITY(1,1) PRIMARY KEY " _
    & ",SIPFISREFNO INT DEFAULT 0 " _
    & " ,SIPFISTAR DATETIME DEFAULT 0 " _
    & ",SIPFISTIPI INT DEFAULT 0 " _
    & ",SIPFISGCFLAG INT DEFAULT 0 " _
    & ",SIPFISAKFLAG INT DEFAULT 0 " _
    & ",SIPFISKAYONC INT DEFAULT 0 " _
    & ",SIPFISKAYNAK INT DEFAULT 0 " _
    & ",SIPFISIRSREFNO INT DEFAULT 0 " _
    & " ,SIPFISIRSTAR DATETIME DEFAULT 0 " _
    & ",SIPFISIRSFLAG INT DEFAULT 0 " _
    & ",SIPFISFATREFNO INT DEFAULT 0 " _
    & ",SIPFISFATTAR DATETIME DEFAULT 0 " _
    & ",SIPFISFATFLAG INT DEFAULT 0 " _
    & ",SIPFISREZERVFLAG INT DEFAULT 0 " _
    & ",SIPFISKARSILAFLAG INT DEFAULT 0 " _
    & " ,SIPFISKESINFLAG INT DEFAULT 0 " _
    & ",SIPFISBASFLAG INT DEFAULT 0 " _
    & ",SIPFISKDVDAHILFLAG INT DEFAULT 0 " _
    & ",SIPFISTERMINTAR DATETIME DEFAULT 0 " _
    & ",SIPFISTERMINSAAT nVARCHAR(5) " _
    & " DEFAULT ''" _
    & ",SIPFISGECERTAR DATETIME DEFAULT 0 " _
    & ",SIPFISGECERSAAT nVARCHAR(5) " _
    & " DEFAULT ''" _
    & " ,SIPFISKESINTAR DATETIME DEFAULT 0 " _
    & ",SIPFISKESINSAAT nVARCHAR(5) " _
    & " DEFAULT ''" _
    & ",SIPFISTESLIMTAR DATETIME DEFAULT 0 " _
    & ",SIPFISTESLIMFLAG INT DEFAULT 0 " _
    & ",SIPFISVADETAR DATETIME DEFAULT 0 " _
    & ",SIPFISANADEPO nVARCHAR(40) " _
    & " DEFAULT ''" _
    & ",SIPFISPARTIKOD nVARCHAR(40) " _
    & " DEFAULT ''" _
    & " ,SIPFISODEMEKOD nVARCHAR(40) " _
    & " DEFAULT ''" _
    & ",SIPFISSATKOD nVARCHAR(40) " _
    & " DEFAULT ''" _
    & ",SIPFISMASMER nVARCHAR(40) " _
    & " DEFAULT ''" _
    & ",SIPFISCARKOD nVARCHAR(40) " _
    & " DEFAULT ''" _
    & ",SIPFISCARUNVAN nVARCHAR(80) " _
    & " DEFAULT ''" _
    & ",SIPFISEVRAKNO1 nVARCHAR(15) " _
    & " DEFAULT ''" _
    & ",SIPFISEVRAKNO2 nVARCHAR(15) " _
    & " DEFAULT ''" _
    & " ,SIPFISEVRAKNO3 nVARCHAR(15) " _
    & " DEFAULT ''" _
    & ",SIPFISOZKOD1 nVARCHAR(10) " _
    & " DEFAULT ''" _
    & ",SIPFISOZKOD2 nVARCHAR(10) " _
    & " DEFAULT ''" _
    & ",SIPFISOZKOD3 nVARCHAR(10) " _
    & " DEFAULT ''" _
    & ",SIPFISACIKLAMA1 nVARCHAR(80) " _
    & " DEFAULT ''" _
    & ",SIPFISACIKLAMA2 nVARCHAR(80) " _
    & " DEFAULT ''" _
    & ",SIPFISACIKLAMA3 nVARCHAR(80) " _
    & " DEFAULT ''" _
    & " ,SIPFISHAZKOD nVARCHAR(40) " _
    & " DEFAULT ''" _
    & ",SIPFISHAZTAR DATETIME DEFAULT 0 " _
    & ",SIPFISHAZNOT nVARCHAR(80) " _
    & " DEFAULT ''" _
    & ",SIPFISKONTKOD nVARCHAR(40) " _
    & " DEFAULT ''" _
    & ",SIPFISKONTTAR DATETIME DEFAULT 0 " _
    & ",SIPFISKONTNOT nVARCHAR(80) " _
    & " DEFAULT ''" _
    & ",SIPFISONAYKOD nVARCHAR(40) " _
    & " DEFAULT ''" _
    & " ,SIPFISONAYTAR DATETIME DEFAULT 0 " _
    & ",SIPFISONAYNOT nVARCHAR(80) " _
    & " DEFAULT ''" _
    & ",SIPFISKDVORANI FLOAT DEFAULT 0 " _
    & ",SIPFISKDVVADETAR DATETIME DEFAULT 0 " _
    & ",SIPFISMALTOP FLOAT DEFAULT 0 " _
    & ",SIPFISKALINDYTOP FLOAT DEFAULT 0 " _
    & ",SIPFISKALINDTTOP FLOAT DEFAULT 0 " _
    & " ,SIPFISSATINDTOP FLOAT DEFAULT 0 " _
    & ",SIPFISGENINDTOP FLOAT DEFAULT 0 " _
    & ",SIPFISSATMASTOP FLOAT DEFAULT 0 " _
    & ",SIPFISGENMASTOP FLOAT DEFAULT 0 " _
    & ",SIPFISBRUTTOPLAM FLOAT DEFAULT 0 " _
    & ",SIPFISKDVMATRAHI FLOAT DEFAULT 0 " _
    & ",SIPFISKDVTUTARI FLOAT DEFAULT 0 " _
    & " ,SIPFISARATOPLAM FLOAT DEFAULT 0 " _
    & ",SIPFISKDVALTIINDTOP FLOAT DEFAULT 0 " _
    & ",SIPFISKDVALTIEKTOP FLOAT DEFAULT 0 " _
    & ",SIPFISGENTOPLAM FLOAT DEFAULT 0 " _
    & ",SIPFISDOVTAR DATETIME DEFAULT 0 " _
    & ",SIPFISDOVKOD nVARCHAR(80) " _
    & " DEFAULT ''" _
    & ",SIPFISDOVTUR nVARCHAR(80) " _
    & " DEFAULT ''" _
    & " ,SIPFISDOVKUR FLOAT DEFAULT 0 " _
    & ",SIPFISGENDOVTOP FLOAT DEFAULT 0 " _
    & ",SIPFISSEVNO INT DEFAULT 0 " _
    & ",SIPFISISYKOD nVARCHAR(40) " _
    & " DEFAULT ''" _
    & ",SIPFISOTVFLAG INT DEFAULT 0 " _
    & ",SIPFISOTVKDVBLOKAJ INT DEFAULT 0 " _
    & ",SIPFISTOPOTV FLOAT DEFAULT 0 " _
    & " ,SIPFISTOPOTUT FLOAT DEFAULT 0 " _
    & ",SIPFISADRESNO INT DEFAULT 0 " _
    & ",SIPFISADRES1 nVARCHAR(80) " _
    & " DEFAULT ''" _
    & ",SIPFISADRES2 nVARCHAR(80) " _
    & " DEFAULT ''" _
    & ",SIPFISADRES3 nVARCHAR(80) " _
    & " DEFAULT ''" _
    & ",SIPFISPOSTAKOD nVARCHAR(40) " _
    & " DEFAULT ''" _
    & ",SIPFISULKE nVARCHAR(40) " _
    & " DEFAULT ''" _
    & " ,SIPFISIL nVARCHAR(40) " _
    & " DEFAULT ''" _
    & ",SIPFISILCE nVARCHAR(40) " _
    & " DEFAULT ''" _
    & ",SIPFISVERDAIRE nVARCHAR(40) " _
    & " DEFAULT ''" _
    & ",SIPFISVERHESNO nVARCHAR(40) " _
    & " DEFAULT ''" _
    & ",SIPFISKAPALIFLAG INT DEFAULT 0 " _
    & ",bTransfer INT DEFAULT 0" _
    & ",dteEditDate DATETIME DEFAULT 0" _
    & ")"

            ' Finally disposes the command whether or not the statement succeeds, and any
            ' exception still reaches the caller.
            Try
                .ExecuteNonQuery()
            Finally
                .Dispose()
            End Try
        End With


    End Function

    ''' <summary>
    ''' Inserts one row built from the current field values. Values are written into the SQL text,
    ''' not passed as parameters, so each kind of value has its own formatting. Long values appear
    ''' as decimal text, dates go through SQLDateTime, doubles go through CommaToPoint, and strings
    ''' are trimmed with each single quote doubled.
    ''' </summary>
    Public Function Insert_Local()

        Dim cmdLoc As New SqlCeCommand

        ' For example, a field holding "  ab'c " becomes 'ab''c' in the statement. Trim drops the
        ' outer spaces, and Replace turns the one quote into two, which SQL reads back as a single
        ' quote. Trim removes only spaces at the ends and checks nothing against the column widths
        ' set in CreateTable_Local.
        With cmdLoc
            ' Uses the same connection as CreateTable_Local, so it writes to whatever database
            ' dbConnCE points to and needs that connection open.
            .Connection = dbConnCE
            ' The column list names every field except dteEditDate, and the VALUES list must
            ' follow it in the same order, because values are matched to columns by position. A
            ' new field has to be added at the same spot in both lists, and each string value must
            ' stay wrapped in the quote pairs built around it.
            .CommandText = "INSERT INTO tbSIPFIS " _
    & "(SIPFISREFNO, SIPFISTAR" _
    & ",SIPFISTIPI" _
    & ",SIPFISGCFLAG" _
    & ",SIPFISAKFLAG" _
    & ",SIPFISKAYONC" _
    & ",SIPFISKAYNAK" _
    & ",SIPFISIRSREFNO, SIPFISIRSTAR" _
    & ",SIPFISIRSFLAG" _
    & ",SIPFISFATREFNO" _
    & ",SIPFISFATTAR" _
    & ",SIPFISFATFLAG" _
    & ",SIPFISREZERVFLAG" _
    & ",SIPFISKARSILAFLAG" _
    & ", SIPFISKESINFLAG" _
    & ",SIPFISBASFLAG" _
    & ",SIPFISKDVDAHILFLAG" _
    & ",SIPFISTERMINTAR" _
    & ",SIPFISTERMINSAAT" _
    & ",SIPFISGECERTAR" _
    & ",SIPFISGECERSAAT, " _
    & "SIPFISKESINTAR" _
    & ",SIPFISKESINSAAT" _
    & ",SIPFISTESLIMTAR" _
    & ",SIPFISTESLIMFLAG" _
    & ",SIPFISVADETAR" _
    & ",SIPFISANADEPO" _
    & ",SIPFISPARTIKOD, " _
    & "SIPFISODEMEKOD" _
    & ",SIPFISSATKOD" _
    & ",SIPFISMASMER" _
    & ",SIPFISCARKOD" _
    & ",SIPFISCARUNVAN" _
    & ",SIPFISEVRAKNO1" _
    & ",SIPFISEVRAKNO2, " _
    & "SIPFISEVRAKNO3" _
    & ",SIPFISOZKOD1" _
    & ",SIPFISOZKOD2" _
    & ",SIPFISOZKOD3" _
    & ",SIPFISACIKLAMA1" _
    & ",SIPFISACIKLAMA2" _
    & ",SIPFISACIKLAMA3, " _
    & "SIPFISHAZKOD" _
    & ",SIPFISHAZTAR" _
    & ",SIPFISHAZNOT" _
    & ",SIPFISKONTKOD" _
    & ",SIPFISKONTTAR" _
    & ",SIPFISKONTNOT" _
    & ",SIPFISONAYKOD, " _
    & "SIPFISONAYTAR" _
    & ",SIPFISONAYNOT" _
    & ",SIPFISKDVORANI" _
    & ",SIPFISKDVVADETAR" _
    & ",SIPFISMALTOP" _
    & ",SIPFISKALINDYTOP" _
    & ",SIPFISKALINDTTOP, " _
    & "SIPFISSATINDTOP" _
    & ",SIPFISGENINDTOP" _
    & ",SIPFISSATMASTOP" _
    & ",SIPFISGENMASTOP" _
    & ",SIPFISBRUTTOPLAM" _
    & ",SIPFISKDVMATRAHI" _
    & ",SIPFISKDVTUTARI, " _
    & "SIPFISARATOPLAM" _
    & ",SIPFISKDVALTIINDTOP" _
    & ",SIPFISKDVALTIEKTOP" _
    & ",SIPFISGENTOPLAM" _
    & ",SIPFISDOVTAR" _
    & ",SIPFISDOVKOD" _
    & ",SIPFISDOVTUR, " _
    & "SIPFISDOVKUR" _
    & ",SIPFISGENDOVTOP" _
    & ",SIPFISSEVNO" _
    & ",SIPFISISYKOD" _
    & ",SIPFISOTVFLAG" _
    & ",SIPFISOTVKDVBLOKAJ" _
    & ",SIPFISTOPOTV, " _
    & "SIPFISTOPOTUT" _
    & ",SIPFISADRESNO" _
    & ",SIPFISADRES1" _
    & ",SIPFISADRES2" _
    & ",SIPFISADRES3" _
    & ",SIPFISPOSTAKOD" _
    & ",SIPFISULKE, " _
    & "SIPFISIL" _
    & ",SIPFISILCE" _
    & ",SIPFISVERDAIRE" _
    & ",SIPFISVERHESNO" _
    & ",SIPFISKAPALIFLAG" _
    & ",bTransfer" _
    & ") VALUES (" _
    & SIPFISREFNO _
    & ", " & SQLDateTime(SIPFISTAR) _
    & "," & SIPFISTIPI _
    & "," & SIPFISGCFLAG _
    & "," & SIPFISAKFLAG _
    & "," & SIPFISKAYONC _
    & "," & SIPFISKAYNAK _
    & "," & SIPFISIRSREFNO & ", " _
     & SQLDateTime(SIPFISIRSTAR) _
    & "," & SIPFISIRSFLAG _
    & "," & SIPFISFATREFNO _
    & "," & SQLDateTime(SIPFISFATTAR) _
    & "," & SIPFISFATFLAG _
    & "," & SIPFISREZERVFLAG _
    & "," & SIPFISKARSILAFLAG _
    & ", " & SIPFISKESINFLAG _
    & "," & SIPFISBASFLAG _
    & "," & SIPFISKDVDAHILFLAG _
    & "," & SQLDateTime(SIPFISTERMINTAR) _
    & ",'" & Replace(Trim(SIPFISTERMINSAAT), "'", "''") _
    & "'," & SQLDateTime(SIPFISGECERTAR) _
    & ",'" & Replace(Trim(SIPFISGECERSAAT), "'", "''") _
     & "', " & SQLDateTime(SIPFISKESINTAR) _
    & ",'" & Replace(Trim(SIPFISKESINSAAT), "'", "''") _
    & "'," & SQLDateTime(SIPFISTESLIMTAR) _
    & "," & SIPFISTESLIMFLAG _
    & "," & SQLDateTime(SIPFISVADETAR) _
    & ",'" & Replace(Trim(SIPFISANADEPO), "'", "''") _
    & "','" & Replace(Trim(SIPFISPARTIKOD), "'", "''") _
    & "', " _
    & "'" & Replace(Trim(SIPFISODEMEKOD), "'", "''") _
    & "','" & Replace(Trim(SIPFISSATKOD), "'", "''") _
    & "','" & Replace(Trim(SIPFISMASMER), "'", "''") _
    & "','" & Replace(Trim(SIPFISCARKOD), "'", "''") _
    & "','" & Replace(Trim(SIPFISCARUNVAN), "'", "''") _
    & "','" & Replace(Trim(SIPFISEVRAKNO1), "'", "''") _
    & "','" & Replace(Trim(SIPFISEVRAKNO2), "'", "''") _
    & "', " _
    & "'" & Replace(Trim(SIPFISEVRAKNO3), "'", "''") _
    & "','" & Replace(Trim(SIPFISOZKOD1), "'", "''") _
    & "','" & Replace(Trim(SIPFISOZKOD2), "'", "''") _
    & "','" & Replace(Trim(SIPFISOZKOD3), "'", "''") _
    & "','" & Replace(Trim(SIPFISACIKLAMA1), "'", "''") _
    & "','" & Replace(Trim(SIPFISACIKLAMA2), "'", "''") _
    & "','" & Replace(Trim(SIPFISACIKLAMA3), "'", "''") _
    & "', " _
    & "'" & Replace(Trim(SIPFISHAZKOD), "'", "''") _
    & "'," & SQLDateTime(SIPFISHAZTAR) _
    & ",'" & Replace(Trim(SIPFISHAZNOT), "'", "''") _
    & "','" & Replace(Trim(SIPFISKONTKOD), "'", "''") _
    & "'," & SQLDateTime(SIPFISKONTTAR) _
    & ",'" & Replace(Trim(SIPFISKONTNOT), "'", "''") _
    & "','" & Replace(Trim(SIPFISONAYKOD), "'", "''") _
    & "', " & SQLDateTime(SIPFISONAYTAR) _
    & ",'" & Replace(Trim(SIPFISONAYNOT), "'", "''") _
    & "'," & CommaToPoint(SIPFISKDVORANI) _
    & "," & SQLDateTime(SIPFISKDVVADETAR) _
    & "," & CommaToPoint(SIPFISMALTOP) _
    & "," & CommaToPoint(SIPFISKALINDYTOP) _
    & "," & CommaToPoint(SIPFISKALINDTTOP) _
    & ", " & CommaToPoint(SIPFISSATINDTOP) _
    & "," & CommaToPoint(SIPFISGENINDTOP) _
    & "," & CommaToPoint(SIPFISSATMASTOP) _
    & "," & CommaToPoint(SIPFISGENMASTOP) _
    & "," & CommaToPoint(SIPFISBRUTTOPLAM) _
    & "," & CommaToPoint(SIPFISKDVMATRAHI) _
    & "," & CommaToPoint(SIPFISKDVTUTARI) _
    & ", " & CommaToPoint(SIPFISARATOPLAM) _
    & "," & CommaToPoint(SIPFISKDVALTIINDTOP) _
    & "," & CommaToPoint(SIPFISKDVALTIEKTOP) _
    & "," & CommaToPoint(SIPFISGENTOPLAM) _
    & "," & SQLDateTime(SIPFISDOVTAR) _
    & ",'" & Replace(Trim(SIPFISDOVKOD), "'", "''") _
    & "','" & Replace(Trim(SIPFISDOVTUR), "'", "''") _
    & "', " & CommaToPoint(SIPFISDOVKUR) _
    & "," & CommaToPoint(SIPFISGENDOVTOP) _
    & "," & SIPFISSEVNO _
    & ",'" & Replace(Trim(SIPFISISYKOD), "'", "''") _
    & "'," & SIPFISOTVFLAG _
    & "," & SIPFISOTVKDVBLOKAJ _
    & "," & CommaToPoint(SIPFISTOPOTV) _
    & ", " & CommaToPoint(SIPFISTOPOTUT) _
    & "," & SIPFISADRESNO _
    & ",'" & Replace(Trim(SIPFISADRES1), "'", "''") _
    & "','" & Replace(Trim(SIPFISADRES2), "'", "''") _
    & "','" & Replace(Trim(SIPFISADRES3), "'", "''") _
    & "','" & Replace(Trim(SIPFISPOSTAKOD), "'", "''") _
    & "','" & Replace(Trim(SIPFISULKE), "'", "''") _
    & "', '" & Replace(Trim(SIPFISIL), "'", "''") _
    & "','" & Replace(Trim(SIPFISILCE), "'", "''") _
    & "','" & Replace(Trim(SIPFISVERDAIRE), "'", "''") _
    & "','" & Replace(Trim(SIPFISVERHESNO), "'", "''") _
    & "'," & SIPFISKAPALIFLAG _
    & "," & bTransfer _
    & ")"

            ' A value the column cannot hold makes ExecuteNonQuery throw. The row is then not
            ' inserted, but the command is still disposed.
            Try
                .ExecuteNonQuery()
            Finally
                .Dispose()
            End Try
        End With

    End Function
End Class
