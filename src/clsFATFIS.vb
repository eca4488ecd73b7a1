' Holds one FATFIS record in public fields and moves it between the local SQL Server Compact table
' tbFATFIS and the server table FATFIS. The fields are the state every method shares.
' Select_Local, Select_Online and the download loop fill them, while Insert_Local, Update_Local,
' UploadToServer and InsertQuery read them, so callers set the fields, above all FATFISREFNO,
' before the call that uses them. The constructor resets the fields and, unless told not to,
' creates tbFATFIS when the open local connection lacks it. Download_All_FromServer either empties
' the local table or fetches only rows at or after its newest dteEditDate, then for each server
' row refills the fields, replaces the local row through Insert_Local and stamps the server's edit
' date. Every statement is built by concatenating field values into SQL text through SqlText,
' SQLDateTime and CommaToPoint.
Option Strict Off
Option Explicit On
Imports System.Data.SqlClient
Imports System.Data.SqlServerCe
''' <summary>
''' Every method works on the public fields of the current instance. FATFISREFNO is the value that
''' Select_Local, Select_Online, Update_Local and Delete_Local put in their WHERE clause, so it must
''' be set before those calls. Adding a column means editing CreateTable_Local, Insert_Local,
''' Update_Local, Select_Local, Select_Online, UploadToServer, InsertQuery, Download_All_FromServer
''' and New, and keeping each column list in the same order as its value list.
''' </summary>
Public Class clsFATFIS
	
	'local variable(s) to hold property value(s)
	Public FATFISREFNO As Long
	''' <summary>
	''' Date fields start at 1900-01-01 in New. Select_Online and the download put that same date in
	''' place of a NULL server value, while Select_Local reads them without any such substitution.
	''' </summary>
	Public FATFISTAR As Date
	''' <summary>
	''' The Long fields go into INT columns locally, so only values from -2147483648 to 2147483647
	''' can be stored there. They are written into SQL as plain unquoted numbers.
	''' </summary>
	Public FATFISTIPI As Long
	Public FATFISGCFLAG As Long
	Public FATFISKAYONC As Long
	Public FATFISIPTALFLAG As Long
	Public FATFISKAYNAK As Long
	Public FATFISSTKREFNO As Long
	Public FATFISCARREFNO As Long
	Public FATFISMUHREFNO As Long
	Public FATFISKASREFNO As Long
	Public FATFISBANREFNO As Long
	Public FATFISKAPFLAG As Long
	Public FATFISBASFLAG As Long
	Public FATFISOZELFIS As Long
	Public FATFISDEPOFLAG As Long
	Public FATFISIADEFLAG As Long
	Public FATFISKDVDAHILFLAG As Long
	''' <summary>
	''' Text fields are trimmed and have each apostrophe doubled by SqlText before they enter SQL.
	''' When they come from the server, each apostrophe is replaced by a space instead, so a
	''' downloaded value never holds one.
	''' </summary>
	Public FATFISCARKOD As String
	Public FATFISCARUNVAN As String
	Public FATFISADRESNO As Long
	Public FATFISADRES1 As String
	Public FATFISADRES2 As String
	Public FATFISADRES3 As String
	Public FATFISULKE As String
	Public FATFISIL As String
	Public FATFISILCE As String
	Public FATFISVERDAIRE As String
	Public FATFISVERHESNO As String
	''' <summary>
	''' The local column for this field is 5 characters wide. The class never shortens text to fit
	''' this or any other nVARCHAR width declared in CreateTable_Local.
	''' </summary>
	Public FATFISSAAT As String
	Public FATFISVADETAR As Date
	Public FATFISKDVVADETAR As Date
	Public FATFISIRSTAR As Date
	Public FATFISIRSNO As String
	Public FATFISEVRAKNO1 As String
	Public FATFISEVRAKNO2 As String
	Public FATFISEVRAKNO3 As String
	Public FATFISACIKLAMA1 As String
	Public FATFISHAZKOD As String
	''' <summary>
	''' Double fields pass through CommaToPoint before they are concatenated into SQL text, for both
	''' the local table and the server. A NULL value from the server becomes 0.
	''' </summary>
	Public FATFISKDVORANI As Double
	Public FATFISMALTOP As Double
	Public FATFISGENINDTOP As Double
	Public FATFISGENMASTOP As Double
	Public FATFISBRUTTOPLAM As Double
	Public FATFISKDVMATRAHI As Double
	Public FATFISKDVTUTARI As Double
	Public FATFISARATOPLAM As Double
	Public FATFISGENTOPLAM As Double
	Public FATFISDOVTAR As Date
	Public FATFISDOVKOD As String
	Public FATFISDOVTUR As String
	Public FATFISDOVKUR As Double
	Public FATFISTOPOTUT As Double
	''' <summary>
	''' New leaves this at 0 when bNoControl is True or the local connection is closed, and sets it
	''' to 6 once the table check has run.
	''' </summary>
	Public FATFISSEVNO As Long
	Public FATFISANADEPO As String
	Public FATFISKALINDYTOP As Double
	Public FATFISKALINDTTOP As Double
	Public FATFISSATINDTOP As Double
	Public FATFISSATMASTOP As Double
	Public FATFISKDVALTIINDTOP As Double
	Public FATFISKDVALTIEKTOP As Double
	Public FATFISTEVTUTAR As Double
	Public FATFISGENDOVTOP As Double
	Public FATFISISYKOD As String
	Public FATFISTOPOTV As Double
	Public FATFISOZKOD1 As String
	Public FATFISOZKOD2 As String
	Public FATFISOZKOD3 As String
	Public FATFISACIKLAMA2 As String
	Public FATFISACIKLAMA3 As String
	Public FATFISSATKOD As String
	''' <summary>
	''' Only the local table carries this value. Insert_Local and Update_Local write it and
	''' Select_Local reads it back, but UploadToServer, InsertQuery, Select_Online and the download
	''' neither send it to the server nor read it from there. New does not assign it, so a new
	''' instance holds 0.
	''' </summary>
	Public bTransfer As Long
	''' <summary>
	''' Insert_Local and Update_Local never write this field. The download sets the local column from
	''' the server after each insert; other rows keep its default.
	''' The incremental download takes its maximum from that column, not from this field.
	''' </summary>
	Public dteEditDate As Date
	
    ''' <summary>
    ''' Creates tbFATFIS on the local connection with one column per field plus the identity key
    ''' MID. New calls it only after INFORMATION_SCHEMA shows the table is missing; running it while
    ''' the table exists makes ExecuteNonQuery throw.
    ''' </summary>
    Public Function CreateTable_Local()
        Dim cmdOnline As New SqlCeCommand
      
        With cmdOnline
            .Connection = dbConnCE
            ' Only MID is a key; FATFISREFNO has no unique constraint, so one FATFISREFNO can
            ' appear in several rows unless callers delete first, as Download_All_FromServer does.
            ' Every column has a DEFAULT, so a column an insert leaves out, such as dteEditDate in
            ' Insert_Local, still gets a value.
            .CommandText = "CREATE TABLE tbFATFIS(" & _
"MID INT IDENTITY(1,1) PRIMARY KEY ," & _
"FATFISREFNO INT DEFAULT 0  ," & _
"FATFISTAR DATETIME DEFAULT 0 ," & _
"FATFISTIPI INT DEFAULT 0 ," & _
"FATFISGCFLAG INT DEFAULT 0 ," & _
"FATFISKAYONC INT DEFAULT 0 ," & _
"FATFISIPTALFLAG INT DEFAULT 0 ," & _
"FATFISKAYNAK INT DEFAULT 0 ," & _
"FATFISSTKREFNO INT DEFAULT 0  ," & _
"FATFISCARREFNO INT DEFAULT 0 ," & _
"FATFISMUHREFNO INT DEFAULT 0 ," & _
"FATFISKASREFNO INT DEFAULT 0 ," & _
"FATFISBANREFNO INT DEFAULT 0 ," & _
"FATFISKAPFLAG INT DEFAULT 0 ," & _
"FATFISBASFLAG INT DEFAULT 0 ," & _
"FATFISOZELFIS INT DEFAULT 0  ," & _
"FATFISDEPOFLAG INT DEFAULT 0 ," & _
"FATFISIADEFLAG INT DEFAULT 0 ," & _
"FATFISKDVDAHILFLAG INT DEFAULT 0 ," & _
"FATFISCARKOD nVARCHAR(40)  DEFAULT ''," & _
"FATFISCARUNVAN nVARCHAR(80)  DEFAULT ''," & _
"FATFISADRESNO INT DEFAULT 0 ," & _
"FATFISADRES1 nVARCHAR(80)  DEFAULT '' ," & _
"FATFISADRES2 nVARCHAR(80)  DEFAULT ''," & _
"FATFISADRES3 nVARCHAR(80)  DEFAULT ''," & _
"FATFISULKE nVARCHAR(40)  DEFAULT ''," & _
"FATFISIL nVARCHAR(40)  DEFAULT ''," & _
"FATFISILCE nVARCHAR(40)  DEFAULT ''," & _
"FATFISVERDAIRE nVARCHAR(40)  DEFAULT ''," & _
"FATFISVERHESNO nVARCHAR(40)  DEFAULT '' ," & _
"FATFISSAAT nVARCHAR(5)  DEFAULT ''," & _
"FATFISVADETAR DATETIME DEFAULT 0 ," & _
"FATFISKDVVADETAR DATETIME DEFAULT 0 ," & _
"FATFISIRSTAR DATETIME DEFAULT 0 ," & _
"FATFISIRSNO nVARCHAR(80)  DEFAULT ''," & _
"FATFISEVRAKNO1 nVARCHAR(15)  DEFAULT ''," & _
"FATFISEVRAKNO2 nVARCHAR(15)  DEFAULT '' ," & _
"FATFISEVRAKNO3 nVARCHAR(15)  DEFAULT ''," & _
"FATFISACIKLAMA1 nVARCHAR(80)  DEFAULT ''," & _
"FATFISHAZKOD nVARCHAR(40)  DEFAULT ''," & _
"FATFISKDVORANI FLOAT DEFAULT 0 ," & _
"FATFISMALTOP FLOAT DEFAULT 0 ," & _
"FATFISGENINDTOP FLOAT DEFAULT 0 ," & _
"FATFISGENMASTOP FLOAT DEFAULT 0  ," & _
"FATFISBRUTTOPLAM FLOAT DEFAULT 0 ," & _
"FATFISKDVMATRAHI FLOAT DEFAULT 0 ," & _
"FATFISKDVTUTARI FLOAT DEFAULT 0 ," & _
"FATFISARATOPLAM FLOAT DEFAULT 0 ," & _
"FATFISGENTOPLAM FLOAT DEFAULT 0 ," & _
"FATFISDOVTAR DATETIME DEFAULT 0 ," & _
"FATFISDOVKOD nVARCHAR(10)  DEFAULT '' ," & _
"FATFISDOVTUR nVARCHAR(10)  DEFAULT ''," & _
"FATFISDOVKUR FLOAT DEFAULT 0 ," & _
"FATFISTOPOTUT FLOAT DEFAULT 0 ," & _
"FATFISSEVNO INT DEFAULT 0 ," & _
"FATFISANADEPO nVARCHAR(40)  DEFAULT ''," & _
"FATFISKALINDYTOP FLOAT DEFAULT 0 ," & _
"FATFISKALINDTTOP FLOAT DEFAULT 0  ," & _
"FATFISSATINDTOP FLOAT DEFAULT 0 ," & _
"FATFISSATMASTOP FLOAT DEFAULT 0 ," & _
"FATFISKDVALTIINDTOP FLOAT DEFAULT 0 ," & _
"FATFISKDVALTIEKTOP FLOAT DEFAULT 0 ," & _
"FATFISTEVTUTAR FLOAT DEFAULT 0 ," & _
"FATFISGENDOVTOP FLOAT DEFAULT 0 ," & _
"FATFISISYKOD nVARCHAR(40)  DEFAULT '' ," & _
"FATFISTOPOTV FLOAT DEFAULT 0 ," & _
"FATFISOZKOD1 nVARCHAR(10)  DEFAULT ''," & _
"FATFISOZKOD2 nVARCHAR(10)  DEFAULT ''," & _
"FATFISOZKOD3 nVARCHAR(10)  DEFAULT ''," & _
"FATFISACIKLAMA2 nVARCHAR(80)  DEFAULT ''," & _
"FATFISACIKLAMA3 nVARCHAR(80)  DEFAULT ''," & _
"bTransfer INT DEFAULT 0,dteEditDate DATETIME DEFAULT 0," & _
"FATFISSATKOD nVARCHAR(40)  DEFAULT '')"
            ' There is no error handling here, so a failed CREATE TABLE raises straight to the
            ' caller.
            .ExecuteNonQuery()
            .Dispose()
        End With
    End Function


	''' <summary>
	''' Appends the current field values as a new local row. MID and dteEditDate are left to their
	''' column defaults. No check is made for an existing row with the same FATFISREFNO, so calling
	''' this twice gives two rows.
	''' </summary>
	Public Function Insert_Local()
		Dim cmdOnline As New SqlCeCommand
		With cmdOnline
            .Connection = dbConnCE
            ' The column list and the VALUES list are positional, so each field must sit at the
            ' same place in both. For example, FATFISTIPI is third in each list; moving it in only
            ' one list sends values to the wrong columns or makes the statement fail on a type
            ' mismatch.
            .CommandText = "INSERT INTO tbFATFIS (" & _
         "FATFISREFNO, " & _
         "FATFISTAR,FATFISTIPI,FATFISGCFLAG,FATFISKAYONC,FATFISIPTALFLAG,FATFISKAYNAK,FATFISSTKREFNO, " & _
         "FATFISCARREFNO,FATFISMUHREFNO,FATFISKASREFNO,FATFISBANREFNO,FATFISKAPFLAG,FATFISBASFLAG,FATFISOZELFIS, " & _
         "FATFISDEPOFLAG,FATFISIADEFLAG,FATFISKDVDAHILFLAG,FATFISCARKOD,FATFISCARUNVAN,FATFISADRESNO,FATFISADRES1, " & _
         "FATFISADRES2,FATFISADRES3,FATFISULKE,FATFISIL,FATFISILCE,FATFISVERDAIRE,FATFISVERHESNO, " & _
		 "FATFISSAAT,FATFISVADETAR,FATFISKDVVADETAR,FATFISIRSTAR,FATFISIRSNO,FATFISEVRAKNO1,FATFISEVRAKNO2, " & _
		 "FATFISEVRAKNO3,FATFISACIKLAMA1,FATFISHAZKOD,FATFISKDVORANI,FATFISMALTOP,FATFISGENINDTOP,FATFISGENMASTOP, " & _
		 "FATFISBRUTTOPLAM,FATFISKDVMATRAHI,FATFISKDVTUTARI,FATFISARATOPLAM,FATFISGENTOPLAM,FATFISDOVTAR,FATFISDOVKOD, " & _
		 "FATFISDOVTUR,FATFISDOVKUR,FATFISTOPOTUT,FATFISSEVNO,FATFISANADEPO,FATFISKALINDYTOP,FATFISKALINDTTOP, " & _
		 "FATFISSATINDTOP,FATFISSATMASTOP,FATFISKDVALTIINDTOP,FATFISKDVALTIEKTOP,FATFISTEVTUTAR,FATFISGENDOVTOP,FATFISISYKOD, " & _
		 "FATFISTOPOTV,FATFISOZKOD1,FATFISOZKOD2,FATFISOZKOD3,FATFISACIKLAMA2,FATFISACIKLAMA3,FATFISSATKOD,bTransfer) VALUES (" & _
         FATFISREFNO & ", " & SQLDateTime(FATFISTAR) & "," & FATFISTIPI & "," & FATFISGCFLAG & "," & FATFISKAYONC & "," & _
		 FATFISIPTALFLAG & "," & FATFISKAYNAK & "," & FATFISSTKREFNO & ", " & _
         FATFISCARREFNO & "," & FATFISMUHREFNO & "," & FATFISKASREFNO & "," & _
		 FATFISBANREFNO & "," & FATFISKAPFLAG & "," & FATFISBASFLAG & "," & FATFISOZELFIS & ", " & _
		 FATFISDEPOFLAG & "," & FATFISIADEFLAG & "," & FATFISKDVDAHILFLAG & ",'" & SqlText(FATFISCARKOD) & "','" & SqlText(FATFISCARUNVAN) & "'," & FATFISADRESNO & ",'" & SqlText(FATFISADRES1) & "', " & _
         "'" & SqlText(FATFISADRES2) & "','" & SqlText(FATFISADRES3) & "','" & SqlText(FATFISULKE) & "','" & SqlText(FATFISIL) & "'," & _
		 "'" & SqlText(FATFISILCE) & "','" & SqlText(FATFISVERDAIRE) & "','" & SqlText(FATFISVERHESNO) & "', " & _
         "'" & SqlText(FATFISSAAT) & "'," & SQLDateTime(FATFISVADETAR) & "," & SQLDateTime(FATFISKDVVADETAR) & "," & _
         SQLDateTime(FATFISIRSTAR) & "," & _
		 "'" & SqlText(FATFISIRSNO) & "','" & SqlText(FATFISEVRAKNO1) & "','" & SqlText(FATFISEVRAKNO2) & "', " & _
         "'" & SqlText(FATFISEVRAKNO3) & "','" & SqlText(FATFISACIKLAMA1) & "'," & _
         "'" & SqlText(FATFISHAZKOD) & "'," & CommaToPoint(FATFISKDVORANI) & "," & CommaToPoint(FATFISMALTOP) & "," & _
         CommaToPoint(FATFISGENINDTOP) & "," & CommaToPoint(FATFISGENMASTOP) & ", " & _
         CommaToPoint(FATFISBRUTTOPLAM) & "," & CommaToPoint(FATFISKDVMATRAHI) & "," & CommaToPoint(FATFISKDVTUTARI) & "," & CommaToPoint(FATFISARATOPLAM) & "," & CommaToPoint(FATFISGENTOPLAM) & "," & _
         SQLDateTime(FATFISDOVTAR) & ",'" & SqlText(FATFISDOVKOD) & "', " & _
		 "'" & SqlText(FATFISDOVTUR) & "'," & CommaToPoint(FATFISDOVKUR) & "," & CommaToPoint(FATFISTOPOTUT) & "," & _
         FATFISSEVNO & ",'" & SqlText(FATFISANADEPO) & "'," & _
		 CommaToPoint(FATFISKALINDYTOP) & "," & CommaToPoint(FATFISKALINDTTOP) & ", " & _
         CommaToPoint(FATFISSATINDTOP) & "," & CommaToPoint(FATFISSATMASTOP) & "," & CommaToPoint(FATFISKDVALTIINDTOP) & "," & CommaToPoint(FATFISKDVALTIEKTOP) & "," & CommaToPoint(FATFISTEVTUTAR) & "," & CommaToPoint(FATFISGENDOVTOP) & ",'" & SqlText(FATFISISYKOD) & "', " & _
         CommaToPoint(FATFISTOPOTV) & ",'" & SqlText(FATFISOZKOD1) & "','" & SqlText(FATFISOZKOD2) & "','" & SqlText(FATFISOZKOD3) & "','" & SqlText(FATFISACIKLAMA2) & "','" & SqlText(FATFISACIKLAMA3) & "','" & SqlText(FATFISSATKOD) & "'," & bTransfer & ")"
			
			' Runs on dbConnCE, which must already be open; this method does not open it.
			.ExecuteNonQuery()
			.Dispose()
		End With
		
	End Function
	
	
	''' <summary>
	''' Rewrites every column except MID and dteEditDate for the local rows whose FATFISREFNO equals
	''' the field. The same field supplies both the SET value and the WHERE value, so this cannot
	''' change a record's key. When no row matches, nothing changes and no error is raised.
	''' </summary>
	Public Function Update_Local()
		Dim cmdOnline As New SqlCeCommand
		
		With cmdOnline
            .Connection = dbConnCE
            ' Text goes inside single quotes through SqlText, Doubles through CommaToPoint and
            ' dates through SQLDateTime, the same encoding Insert_Local uses for each column.
            .CommandText = "UPDATE tbFATFIS SET " & _
         "FATFISREFNO = " & FATFISREFNO & _
         ",FATFISTAR = " & SQLDateTime(FATFISTAR) & _
		 ",FATFISTIPI = " & FATFISTIPI & _
		 ",FATFISGCFLAG = " & FATFISGCFLAG & _
		 ",FATFISKAYONC = " & FATFISKAYONC & _
		 ",FATFISIPTALFLAG = " & FATFISIPTALFLAG & _
		 ",FATFISKAYNAK = " & FATFISKAYNAK & _
		 ",FATFISSTKREFNO = " & FATFISSTKREFNO & ",FATFISCARREFNO = " & FATFISCARREFNO & _
         ",FATFISMUHREFNO = " & FATFISMUHREFNO & ",FATFISKASREFNO = " & FATFISKASREFNO & _
         ",FATFISBANREFNO = " & FATFISBANREFNO & ",FATFISKAPFLAG = " & FATFISKAPFLAG & _
         ",FATFISBASFLAG = " & FATFISBASFLAG & ",FATFISOZELFIS = " & FATFISOZELFIS & ",FATFISDEPOFLAG = " & FATFISDEPOFLAG & _
         ",FATFISIADEFLAG = " & FATFISIADEFLAG & _
         ",FATFISKDVDAHILFLAG = " & FATFISKDVDAHILFLAG & _
		 ",FATFISCARKOD = '" & SqlText(FATFISCARKOD) & "',FATFISCARUNVAN = '" & SqlText(FATFISCARUNVAN) & "',FATFISADRESNO = " & FATFISADRESNO & _
         ",FATFISADRES1 = '" & SqlText(FATFISADRES1) & "',FATFISADRES2 = '" & SqlText(FATFISADRES2) & "',FATFISADRES3 = '" & SqlText(FATFISADRES3) & "',FATFISULKE = " & _
         "'" & SqlText(FATFISULKE) & "',FATFISIL = '" & SqlText(FATFISIL) & "',FATFISILCE = '" & SqlText(FATFISILCE) & "',FATFISVERDAIRE = '" & SqlText(FATFISVERDAIRE) & "',FATFISVERHESNO = '" & SqlText(FATFISVERHESNO) & "',FATFISSAAT = '" & SqlText(FATFISSAAT) & "',FATFISVADETAR = " & SQLDateTime(FATFISVADETAR) & ",FATFISKDVVADETAR = " & _
         SQLDateTime(FATFISKDVVADETAR) & ",FATFISIRSTAR = " & SQLDateTime(FATFISIRSTAR) & ",FATFISIRSNO = " & _
         "'" & SqlText(FATFISIRSNO) & "',FATFISEVRAKNO1 = '" & SqlText(FATFISEVRAKNO1) & "',FATFISEVRAKNO2 = '" & SqlText(FATFISEVRAKNO2) & "',FATFISEVRAKNO3 = '" & SqlText(FATFISEVRAKNO3) & "',FATFISACIKLAMA1 =" & _
         " '" & SqlText(FATFISACIKLAMA1) & "',FATFISHAZKOD = '" & SqlText(FATFISHAZKOD) & "',FATFISKDVORANI = " & CommaToPoint(FATFISKDVORANI) & _
         ",FATFISMALTOP = " & CommaToPoint(FATFISMALTOP) & ",FATFISGENINDTOP = " & CommaToPoint(FATFISGENINDTOP) & _
         ",FATFISGENMASTOP = " & CommaToPoint(FATFISGENMASTOP) & ",FATFISBRUTTOPLAM = " & CommaToPoint(FATFISBRUTTOPLAM) & ",FATFISKDVMATRAHI = " & CommaToPoint(FATFISKDVMATRAHI) & ",FATFISKDVTUTARI = " & CommaToPoint(FATFISKDVTUTARI) & ",FATFISARATOPLAM = " & CommaToPoint(FATFISARATOPLAM) & ",FATFISGENTOPLAM = " & _
         CommaToPoint(FATFISGENTOPLAM) & ",FATFISDOVTAR = " & SQLDateTime(FATFISDOVTAR) & ",FATFISDOVKOD = '" & SqlText(FATFISDOVKOD) & _
         "',FATFISDOVTUR = '" & SqlText(FATFISDOVTUR) & "',FATFISDOVKUR = " & CommaToPoint(FATFISDOVKUR) & ",FATFISTOPOTUT = " & CommaToPoint(FATFISTOPOTUT) & _
         ",FATFISSEVNO = " & FATFISSEVNO & ",FATFISANADEPO = '" & SqlText(FATFISANADEPO) & _
         "',FATFISKALINDYTOP = " & CommaToPoint(FATFISKALINDYTOP) & ",FATFISKALINDTTOP = " & CommaToPoint(FATFISKALINDTTOP) & ",FATFISSATINDTOP = " & _
         CommaToPoint(FATFISSATINDTOP) & _
         ",FATFISSATMASTOP = " & CommaToPoint(FATFISSATMASTOP) & ",FATFISKDVALTIINDTOP = " & CommaToPoint(FATFISKDVALTIINDTOP) & ",FATFISKDVALTIEKTOP = " & CommaToPoint(FATFISKDVALTIEKTOP) & ",FATFISTEVTUTAR = " & CommaToPoint(FATFISTEVTUTAR) & ",FATFISGENDOVTOP = " & CommaToPoint(FATFISGENDOVTOP) & ",FATFISISYKOD = '" & SqlText(FATFISISYKOD) & _
         "',FATFISTOPOTV = " & CommaToPoint(FATFISTOPOTV) & ",FATFISOZKOD1 = '" & SqlText(FATFISOZKOD1) & _
         "',FATFISOZKOD2 = '" & SqlText(FATFISOZKOD2) & "',FATFISOZKOD3 = '" & SqlText(FATFISOZKOD3) & "',FATFISACIKLAMA2 = '" & SqlText(FATFISACIKLAMA2) & _
         "',FATFISACIKLAMA3 = '" & SqlText(FATFISACIKLAMA3) & "',FATFISSATKOD = '" & SqlText(FATFISSATKOD) & "' ,bTransfer = " & _
		  bTransfer & " WHERE FATFISREFNO = " & FATFISREFNO
			
			' The affected row count is discarded, so callers cannot tell an update that matched
			' nothing from one that matched.
			.ExecuteNonQuery()
			.Dispose()
		End With
		
	End Function
	
	''' <summary>
	''' Deletes every local row with the current FATFISREFNO, including duplicates left by repeated
	''' Insert_Local calls. A missing row is not an error.
	''' </summary>
	Public Sub Delete_Local()
		Dim cmdOnline As New SqlCeCommand
		With cmdOnline
            .Connection = dbConnCE
            .CommandText = "DELETE FROM tbFATFIS WHERE FATFISREFNO = " & FATFISREFNO
			.ExecuteNonQuery()
			.Dispose()
		End With
	End Sub
	
	''' <summary>
	''' Loads the local row whose FATFISREFNO equals the field into every field except dteEditDate.
	''' It returns False only when the local connection is closed. When no row matches, it still
	''' returns True and leaves the fields as they were, so callers that need to know whether a row
	''' exists must check the fields themselves.
	''' </summary>
	Public Function Select_Local() As Boolean
		Dim cmdOnline As New SqlCeCommand
		Dim drOnline As SqlCeDataReader
		Select_Local = False
        ' The connection is checked before the command is built, so a closed connection yields
        ' False instead of an exception from ExecuteReader.
        If Not dbConnCE.State = ConnectionState.Open Then Exit Function
        With cmdOnline
            .Connection = dbConnCE
            .CommandText = "SELECT * FROM tbFATFIS WHERE FATFISREFNO = " & FATFISREFNO
            drOnline = .ExecuteReader

            ' Only the first matching row is read; any later duplicates with the same FATFISREFNO
            ' are ignored.
            If drOnline.Read Then

                ' With Option Strict Off, each reader value, an Object, is converted implicitly to
                ' the field's type. Unlike Select_Online, nothing here handles DBNull, and
                ' converting a NULL to Long or Date throws. Rows written by this class either
                ' supply every column or take the column defaults.
                FATFISREFNO = drOnline.Item("FATFISREFNO")
                FATFISTAR = drOnline.Item("FATFISTAR")
                FATFISTIPI = drOnline.Item("FATFISTIPI")
                FATFISGCFLAG = drOnline.Item("FATFISGCFLAG")
                FATFISKAYONC = drOnline.Item("FATFISKAYONC")
                FATFISIPTALFLAG = drOnline.Item("FATFISIPTALFLAG")
                FATFISKAYNAK = drOnline.Item("FATFISKAYNAK")
                FATFISSTKREFNO = drOnline.Item("FATFISSTKREFNO")
                FATFISCARREFNO = drOnline.Item("FATFISCARREFNO")
                FATFISMUHREFNO = drOnline.Item("FATFISMUHREFNO")
                FATFISKASREFNO = drOnline.Item("FATFISKASREFNO")
                FATFISBANREFNO = drOnline.Item("FATFISBANREFNO")
                FATFISKAPFLAG = drOnline.Item("FATFISKAPFLAG")
                FATFISBASFLAG = drOnline.Item("FATFISBASFLAG")
                FATFISOZELFIS = drOnline.Item("FATFISOZELFIS")
                FATFISDEPOFLAG = drOnline.Item("FATFISDEPOFLAG")
                FATFISIADEFLAG = drOnline.Item("FATFISIADEFLAG")
                FATFISKDVDAHILFLAG = drOnline.Item("FATFISKDVDAHILFLAG")
                FATFISCARKOD = drOnline.Item("FATFISCARKOD")
                FATFISCARUNVAN = drOnline.Item("FATFISCARUNVAN")
                FATFISADRESNO = drOnline.Item("FATFISADRESNO")
                FATFISADRES1 = drOnline.Item("FATFISADRES1")
                FATFISADRES2 = drOnline.Item("FATFISADRES2")
                FATFISADRES3 = drOnline.Item("FATFISADRES3")
                FATFISULKE = drOnline.Item("FATFISULKE")
                FATFISIL = drOnline.Item("FATFISIL")
                FATFISILCE = drOnline.Item("FATFISILCE")
                FATFISVERDAIRE = drOnline.Item("FATFISVERDAIRE")
                FATFISVERHESNO = drOnline.Item("FATFISVERHESNO")
                FATFISSAAT = drOnline.Item("FATFISSAAT")
                FATFISVADETAR = drOnline.Item("FATFISVADETAR")
                FATFISKDVVADETAR = drOnline.Item("FATFISKDVVADETAR")
                FATFISIRSTAR = drOnline.Item("FATFISIRSTAR")
                FATFISIRSNO = drOnline.Item("FATFISIRSNO")
                FATFISEVRAKNO1 = drOnline.Item("FATFISEVRAKNO1")
                FATFISEVRAKNO2 = drOnline.Item("FATFISEVRAKNO2")
                FATFISEVRAKNO3 = drOnline.Item("FATFISEVRAKNO3")
                FATFISACIKLAMA1 = drOnline.Item("FATFISACIKLAMA1")
                FATFISHAZKOD = drOnline.Item("FATFISHAZKOD")
                FATFISKDVORANI = drOnline.Item("FATFISKDVORANI")
                FATFISMALTOP = drOnline.Item("FATFISMALTOP")
                FATFISGENINDTOP = drOnline.Item("FATFISGENINDTOP")
                FATFISGENMASTOP = drOnline.Item("FATFISGENMASTOP")
                FATFISBRUTTOPLAM = drOnline.Item("FATFISBRUTTOPLAM")
                FATFISKDVMATRAHI = drOnline.Item("FATFISKDVMATRAHI")
                FATFISKDVTUTARI = drOnline.Item("FATFISKDVTUTARI")
                FATFISARATOPLAM = drOnline.Item("FATFISARATOPLAM")
                FATFISGENTOPLAM = drOnline.Item("FATFISGENTOPLAM")
                FATFISDOVTAR = drOnline.Item("FATFISDOVTAR")
                FATFISDOVKOD = drOnline.Item("FATFISDOVKOD")
                FATFISDOVTUR = drOnline.Item("FATFISDOVTUR")
                FATFISDOVKUR = drOnline.Item("FATFISDOVKUR")
                FATFISTOPOTUT = drOnline.Item("FATFISTOPOTUT")
                FATFISSEVNO = drOnline.Item("FATFISSEVNO")
                FATFISANADEPO = drOnline.Item("FATFISANADEPO")
                FATFISKALINDYTOP = drOnline.Item("FATFISKALINDYTOP")
                FATFISKALINDTTOP = drOnline.Item("FATFISKALINDTTOP")
                FATFISSATINDTOP = drOnline.Item("FATFISSATINDTOP")
                FATFISSATMASTOP = drOnline.Item("FATFISSATMASTOP")
                FATFISKDVALTIINDTOP = drOnline.Item("FATFISKDVALTIINDTOP")
                FATFISKDVALTIEKTOP = drOnline.Item("FATFISKDVALTIEKTOP")
                FATFISTEVTUTAR = drOnline.Item("FATFISTEVTUTAR")
                FATFISGENDOVTOP = drOnline.Item("FATFISGENDOVTOP")
                FATFISISYKOD = drOnline.Item("FATFISISYKOD")
                FATFISTOPOTV = drOnline.Item("FATFISTOPOTV")
                FATFISOZKOD1 = drOnline.Item("FATFISOZKOD1")
                FATFISOZKOD2 = drOnline.Item("FATFISOZKOD2")
                FATFISOZKOD3 = drOnline.Item("FATFISOZKOD3")
                FATFISACIKLAMA2 = drOnline.Item("FATFISACIKLAMA2")
                FATFISACIKLAMA3 = drOnline.Item("FATFISACIKLAMA3")
                FATFISSATKOD = drOnline.Item("FATFISSATKOD")
                ' bTransfer is read here, but Select_Online never reads it.
                bTransfer = drOnline.Item("bTransfer")


            End If
            ' The reader and the command are released here; the shared local connection stays open
            ' for other callers.
            drOnline.Close()
            drOnline.Dispose()
            .Dispose()
            ' True means the query ran, not that a row was found.
            Select_Local = True
        End With
		
	End Function
	
	''' <summary>
	''' Loads the server row with the current FATFISREFNO into the fields. NULL columns become 0, an
	''' empty string or 1900-01-01, and apostrophes in text become spaces. dteEditDate and bTransfer
	''' are not read. Like Select_Local, it returns True whenever the query ran, whether or not a
	''' row matched.
	''' </summary>
	Public Function Select_Online() As Boolean
		Dim cmdOnline As New SqlClient.SqlCommand
		Dim drOnline As SqlDataReader
		' bIsOpen records whether the caller already had the server connection open, so the method
		' closes it at the end only if it opened the connection itself.
		Dim bIsOpen As Boolean
		Select_Online = False
		If Not dbConn.State = ConnectionState.Open Then
			bIsOpen = False
            ' If the connection cannot be made, the user sees a message and the method returns
            ' False without touching the fields.
            If Not StartDBConn() Then MsgBox("Uzak sunucu bağlantısı yapılamadı!") : Exit Function
		Else
			bIsOpen = True
		End If
        
        
        With cmdOnline
            .Connection = dbConn
            ' The column list is explicit, so a column added to the server table is ignored until
            ' it is listed here and read below.
            .CommandText = "SELECT FATFISREFNO, FATFISTAR,FATFISTIPI,FATFISGCFLAG,FATFISKAYONC,FATFISIPTALFLAG,FATFISKAYNAK,FATFISSTKREFNO, " & _
            "FATFISCARREFNO,FATFISMUHREFNO,FATFISKASREFNO,FATFISBANREFNO,FATFISKAPFLAG,FATFISBASFLAG,FATFISOZELFIS, " & _
            "FATFISDEPOFLAG,FATFISIADEFLAG,FATFISKDVDAHILFLAG,FATFISCARKOD,FATFISCARUNVAN,FATFISADRESNO,FATFISADRES1, " & _
            "FATFISADRES2,FATFISADRES3,FATFISULKE,FATFISIL,FATFISILCE,FATFISVERDAIRE,FATFISVERHESNO, " & _
            "FATFISSAAT,FATFISVADETAR,FATFISKDVVADETAR,FATFISIRSTAR,FATFISIRSNO,FATFISEVRAKNO1,FATFISEVRAKNO2, " & _
            "FATFISEVRAKNO3,FATFISACIKLAMA1,FATFISHAZKOD,FATFISKDVORANI,FATFISMALTOP,FATFISGENINDTOP,FATFISGENMASTOP, " & _
            "FATFISBRUTTOPLAM,FATFISKDVMATRAHI,FATFISKDVTUTARI,FATFISARATOPLAM,FATFISGENTOPLAM,FATFISDOVTAR,FATFISDOVKOD, " & _
            "FATFISDOVTUR,FATFISDOVKUR,FATFISTOPOTUT,FATFISSEVNO,FATFISANADEPO,FATFISKALINDYTOP,FATFISKALINDTTOP, " & _
            "FATFISSATINDTOP,FATFISSATMASTOP,FATFISKDVALTIINDTOP,FATFISKDVALTIEKTOP,FATFISTEVTUTAR,FATFISGENDOVTOP,FATFISISYKOD, " & _
            "FATFISTOPOTV,FATFISOZKOD1,FATFISOZKOD2,FATFISOZKOD3,FATFISACIKLAMA2,FATFISACIKLAMA3,FATFISSATKOD " & _
            "FROM FATFIS WHERE FATFISREFNO = " & FATFISREFNO
            drOnline = .ExecuteReader
            If drOnline.Read Then
                ' The second argument of IfDBNull is the fallback for a NULL column. For example,
                ' a NULL FATFISTIPI becomes 0 and a NULL FATFISTAR becomes 1900-01-01.
                FATFISREFNO = IfDBNull(drOnline.Item("FATFISREFNO"), 0)
                FATFISTAR = IfDBNull(drOnline.Item("FATFISTAR"), DateSerial(1900, 1, 1))
                FATFISTIPI = IfDBNull(drOnline.Item("FATFISTIPI"), 0)
                FATFISGCFLAG = IfDBNull(drOnline.Item("FATFISGCFLAG"), 0)
                FATFISKAYONC = IfDBNull(drOnline.Item("FATFISKAYONC"), 0)
                FATFISIPTALFLAG = IfDBNull(drOnline.Item("FATFISIPTALFLAG"), 0)
                FATFISKAYNAK = IfDBNull(drOnline.Item("FATFISKAYNAK"), 0)
                FATFISSTKREFNO = IfDBNull(drOnline.Item("FATFISSTKREFNO"), 0)
                FATFISCARREFNO = IfDBNull(drOnline.Item("FATFISCARREFNO"), 0)
                FATFISMUHREFNO = IfDBNull(drOnline.Item("FATFISMUHREFNO"), 0)
                FATFISKASREFNO = IfDBNull(drOnline.Item("FATFISKASREFNO"), 0)
                FATFISBANREFNO = IfDBNull(drOnline.Item("FATFISBANREFNO"), 0)
                FATFISKAPFLAG = IfDBNull(drOnline.Item("FATFISKAPFLAG"), 0)
                FATFISBASFLAG = IfDBNull(drOnline.Item("FATFISBASFLAG"), 0)
                FATFISOZELFIS = IfDBNull(drOnline.Item("FATFISOZELFIS"), 0)
                FATFISDEPOFLAG = IfDBNull(drOnline.Item("FATFISDEPOFLAG"), 0)
                FATFISIADEFLAG = IfDBNull(drOnline.Item("FATFISIADEFLAG"), 0)
                FATFISKDVDAHILFLAG = IfDBNull(drOnline.Item("FATFISKDVDAHILFLAG"), 0)
                ' Apostrophes become spaces rather than being kept. A server value ab'c is stored
                ' as ab c. A value ending in an apostrophe, ab', becomes ab with a trailing space,
                ' which SqlText trims away when the value is later inserted, leaving ab.
                FATFISCARKOD = Replace(IfDBNull(drOnline.Item("FATFISCARKOD"), ""), "'", " ")
                FATFISCARUNVAN = Replace(IfDBNull(drOnline.Item("FATFISCARUNVAN"), ""), "'", " ")
                FATFISADRESNO = IfDBNull(drOnline.Item("FATFISADRESNO"), 0)
                FATFISADRES1 = Replace(IfDBNull(drOnline.Item("FATFISADRES1"), ""), "'", " ")
                FATFISADRES2 = Replace(IfDBNull(drOnline.Item("FATFISADRES2"), ""), "'", " ")
                FATFISADRES3 = Replace(IfDBNull(drOnline.Item("FATFISADRES3"), ""), "'", " ")
                FATFISULKE = Replace(IfDBNull(drOnline.Item("FATFISULKE"), ""), "'", " ")
                FATFISIL = Replace(IfDBNull(drOnline.Item("FATFISIL"), ""), "'", " ")
                FATFISILCE = Replace(IfDBNull(drOnline.Item("FATFISILCE"), ""), "'", " ")
                FATFISVERDAIRE = Replace(IfDBNull(drOnline.Item("FATFISVERDAIRE"), ""), "'", " ")
                FATFISVERHESNO = Replace(IfDBNull(drOnline.Item("FATFISVERHESNO"), ""), "'", " ")
                FATFISSAAT = Replace(IfDBNull(drOnline.Item("FATFISSAAT"), ""), "'", " ")
                FATFISVADETAR = IfDBNull(drOnline.Item("FATFISVADETAR"), DateSerial(1900, 1, 1))
                FATFISKDVVADETAR = IfDBNull(drOnline.Item("FATFISKDVVADETAR"), DateSerial(1900, 1, 1))
                FATFISIRSTAR = IfDBNull(drOnline.Item("FATFISIRSTAR"), DateSerial(1900, 1, 1))
                FATFISIRSNO = Replace(IfDBNull(drOnline.Item("FATFISIRSNO"), ""), "'", " ")
                FATFISEVRAKNO1 = Replace(IfDBNull(drOnline.Item("FATFISEVRAKNO1"), ""), "'", " ")
                FATFISEVRAKNO2 = Replace(IfDBNull(drOnline.Item("FATFISEVRAKNO2"), ""), "'", " ")
                FATFISEVRAKNO3 = Replace(IfDBNull(drOnline.Item("FATFISEVRAKNO3"), ""), "'", " ")
                FATFISACIKLAMA1 = Replace(IfDBNull(drOnline.Item("FATFISACIKLAMA1"), ""), "'", " ")
                FATFISHAZKOD = Replace(IfDBNull(drOnline.Item("FATFISHAZKOD"), ""), "'", " ")
                FATFISKDVORANI = IfDBNull(drOnline.Item("FATFISKDVORANI"), 0)
                FATFISMALTOP = IfDBNull(drOnline.Item("FATFISMALTOP"), 0)
                FATFISGENINDTOP = IfDBNull(drOnline.Item("FATFISGENINDTOP"), 0)
                FATFISGENMASTOP = IfDBNull(drOnline.Item("FATFISGENMASTOP"), 0)
                FATFISBRUTTOPLAM = IfDBNull(drOnline.Item("FATFISBRUTTOPLAM"), 0)
                FATFISKDVMATRAHI = IfDBNull(drOnline.Item("FATFISKDVMATRAHI"), 0)
                FATFISKDVTUTARI = IfDBNull(drOnline.Item("FATFISKDVTUTARI"), 0)
                FATFISARATOPLAM = IfDBNull(drOnline.Item("FATFISARATOPLAM"), 0)
                FATFISGENTOPLAM = IfDBNull(drOnline.Item("FATFISGENTOPLAM"), 0)
                FATFISDOVTAR = IfDBNull(drOnline.Item("FATFISDOVTAR"), DateSerial(1900, 1, 1))
                FATFISDOVKOD = Replace(IfDBNull(drOnline.Item("FATFISDOVKOD"), ""), "'", " ")
                FATFISDOVTUR = Replace(IfDBNull(drOnline.Item("FATFISDOVTUR"), ""), "'", " ")
                FATFISDOVKUR = IfDBNull(drOnline.Item("FATFISDOVKUR"), 0)
                FATFISTOPOTUT = IfDBNull(drOnline.Item("FATFISTOPOTUT"), 0)
                FATFISSEVNO = IfDBNull(drOnline.Item("FATFISSEVNO"), 0)
                FATFISANADEPO = Replace(IfDBNull(drOnline.Item("FATFISANADEPO"), ""), "'", " ")
                FATFISKALINDYTOP = IfDBNull(drOnline.Item("FATFISKALINDYTOP"), 0)
                FATFISKALINDTTOP = IfDBNull(drOnline.Item("FATFISKALINDTTOP"), 0)
                FATFISSATINDTOP = IfDBNull(drOnline.Item("FATFISSATINDTOP"), 0)
                FATFISSATMASTOP = IfDBNull(drOnline.Item("FATFISSATMASTOP"), 0)
                FATFISKDVALTIINDTOP = IfDBNull(drOnline.Item("FATFISKDVALTIINDTOP"), 0)
                FATFISKDVALTIEKTOP = IfDBNull(drOnline.Item("FATFISKDVALTIEKTOP"), 0)
                FATFISTEVTUTAR = IfDBNull(drOnline.Item("FATFISTEVTUTAR"), 0)
                FATFISGENDOVTOP = IfDBNull(drOnline.Item("FATFISGENDOVTOP"), 0)
                FATFISISYKOD = Replace(IfDBNull(drOnline.Item("FATFISISYKOD"), ""), "'", " ")
                FATFISTOPOTV = IfDBNull(drOnline.Item("FATFISTOPOTV"), 0)
                FATFISOZKOD1 = Replace(IfDBNull(drOnline.Item("FATFISOZKOD1"), ""), "'", " ")
                FATFISOZKOD2 = Replace(IfDBNull(drOnline.Item("FATFISOZKOD2"), ""), "'", " ")
                FATFISOZKOD3 = Replace(IfDBNull(drOnline.Item("FATFISOZKOD3"), ""), "'", " ")
                FATFISACIKLAMA2 = Replace(IfDBNull(drOnline.Item("FATFISACIKLAMA2"), ""), "'", " ")
                FATFISACIKLAMA3 = Replace(IfDBNull(drOnline.Item("FATFISACIKLAMA3"), ""), "'", " ")
                FATFISSATKOD = Replace(IfDBNull(drOnline.Item("FATFISSATKOD"), ""), "'", " ")

            End If

            ' The reader is closed before the connection may be stopped below.
            drOnline.Close()
            Select_Online = True
        End With
		
		' Restores the caller's connection state: a connection this method opened is closed, and
		' one that was already open stays open.
		If Not bIsOpen Then StopDBConn()
		
	End Function
	
	''' <summary>
	''' Inserts the current fields as a new row in the server table FATFIS and returns True on
	''' success. It does not update an existing row, does not send bTransfer or dteEditDate, and
	''' does not touch the local table. Any runtime error is caught, shown in a message box with its
	''' number and description, and turned into False.
	''' </summary>
	Public Function UploadToServer() As Boolean
		On Error GoTo ErrorHandler
		Dim bIsOpen As Boolean
		Dim cmdOnline As New SqlClient.SqlCommand
		UploadToServer = False
        ' The local connection must be open even though only the server is written to. If it is
        ' closed, the method shows a message and returns False before connecting to the server.
        If Not dbConnCE.State = ConnectionState.Open Then MsgBox("Yerel veri tabanı bağlantısı yok!") : Exit Function
		' This follows the same pattern as Select_Online: it connects only when needed and
		' remembers that in bIsOpen.
		If Not dbConn.State = ConnectionState.Open Then
			bIsOpen = False
            If Not StartDBConn() Then MsgBox("Uzak sunucu bağlantısı yapılamadı!") : Exit Function
		Else
			bIsOpen = True
		End If
        
        
        With cmdOnline
            .Connection = dbConn
           
                ' Uses the same column order and value encoding as InsertQuery, which builds this
                ' text without running it, so a change to one should be mirrored in the other.
                .CommandText = "INSERT INTO FATFIS (" & _
         "FATFISREFNO, " & _
         "FATFISTAR,FATFISTIPI,FATFISGCFLAG,FATFISKAYONC,FATFISIPTALFLAG,FATFISKAYNAK,FATFISSTKREFNO, " & _
         "FATFISCARREFNO,FATFISMUHREFNO,FATFISKASREFNO,FATFISBANREFNO,FATFISKAPFLAG,FATFISBASFLAG,FATFISOZELFIS, " & _
         "FATFISDEPOFLAG,FATFISIADEFLAG,FATFISKDVDAHILFLAG,FATFISCARKOD,FATFISCARUNVAN,FATFISADRESNO,FATFISADRES1, " & _
         "FATFISADRES2,FATFISADRES3,FATFISULKE,FATFISIL,FATFISILCE,FATFISVERDAIRE,FATFISVERHESNO, " & _
         "FATFISSAAT,FATFISVADETAR,FATFISKDVVADETAR,FATFISIRSTAR,FATFISIRSNO,FATFISEVRAKNO1,FATFISEVRAKNO2, " & _
         "FATFISEVRAKNO3,FATFISACIKLAMA1,FATFISHAZKOD,FATFISKDVORANI,FATFISMALTOP,FATFISGENINDTOP,FATFISGENMASTOP, " & _
         "FATFISBRUTTOPLAM,FATFISKDVMATRAHI,FATFISKDVTUTARI,FATFISARATOPLAM,FATFISGENTOPLAM,FATFISDOVTAR,FATFISDOVKOD, " & _
         "FATFISDOVTUR,FATFISDOVKUR,FATFISTOPOTUT,FATFISSEVNO,FATFISANADEPO,FATFISKALINDYTOP,FATFISKALINDTTOP, " & _
         "FATFISSATINDTOP,FATFISSATMASTOP,FATFISKDVALTIINDTOP,FATFISKDVALTIEKTOP,FATFISTEVTUTAR,FATFISGENDOVTOP,FATFISISYKOD, " & _
         "FATFISTOPOTV,FATFISOZKOD1,FATFISOZKOD2,FATFISOZKOD3,FATFISACIKLAMA2,FATFISACIKLAMA3,FATFISSATKOD) VALUES (" & _
         FATFISREFNO & ", " & SQLDateTime(FATFISTAR) & "," & FATFISTIPI & "," & FATFISGCFLAG & "," & FATFISKAYONC & "," & _
         FATFISIPTALFLAG & "," & FATFISKAYNAK & "," & FATFISSTKREFNO & ", " & _
         FATFISCARREFNO & "," & FATFISMUHREFNO & "," & FATFISKASREFNO & "," & _
         FATFISBANREFNO & "," & FATFISKAPFLAG & "," & FATFISBASFLAG & "," & FATFISOZELFIS & ", " & _
         FATFISDEPOFLAG & "," & FATFISIADEFLAG & "," & FATFISKDVDAHILFLAG & ",'" & SqlText(FATFISCARKOD) & "','" & SqlText(FATFISCARUNVAN) & "'," & FATFISADRESNO & ",'" & SqlText(FATFISADRES1) & "', " & _
         "'" & SqlText(FATFISADRES2) & "','" & SqlText(FATFISADRES3) & "','" & SqlText(FATFISULKE) & "','" & SqlText(FATFISIL) & "'," & _
         "'" & SqlText(FATFISILCE) & "','" & SqlText(FATFISVERDAIRE) & "','" & SqlText(FATFISVERHESNO) & "', " & _
         "'" & SqlText(FATFISSAAT) & "'," & SQLDateTime(FATFISVADETAR) & "," & SQLDateTime(FATFISKDVVADETAR) & "," & _
         SQLDateTime(FATFISIRSTAR) & ",'" & SqlText(FATFISIRSNO) & "','" & SqlText(FATFISEVRAKNO1) & "','" & SqlText(FATFISEVRAKNO2) & "', " & _
         "'" & SqlText(FATFISEVRAKNO3) & "','" & SqlText(FATFISACIKLAMA1) & "'," & _
         "'" & SqlText(FATFISHAZKOD) & "'," & CommaToPoint(FATFISKDVORANI) & "," & CommaToPoint(FATFISMALTOP) & ", " & _
         CommaToPoint(FATFISGENINDTOP) & "," & CommaToPoint(FATFISGENMASTOP) & "," & _
         CommaToPoint(FATFISBRUTTOPLAM) & "," & CommaToPoint(FATFISKDVMATRAHI) & "," & CommaToPoint(FATFISKDVTUTARI) & "," & CommaToPoint(FATFISARATOPLAM) & "," & CommaToPoint(FATFISGENTOPLAM) & "," & _
         SQLDateTime(FATFISDOVTAR) & ",'" & SqlText(FATFISDOVKOD) & "', " & _
         "'" & SqlText(FATFISDOVTUR) & "'," & CommaToPoint(FATFISDOVKUR) & "," & CommaToPoint(FATFISTOPOTUT) & "," & _
         FATFISSEVNO & ",'" & SqlText(FATFISANADEPO) & "'," & _
         CommaToPoint(FATFISKALINDYTOP) & "," & CommaToPoint(FATFISKALINDTTOP) & ", " & _
         CommaToPoint(FATFISSATINDTOP) & "," & CommaToPoint(FATFISSATMASTOP) & "," & CommaToPoint(FATFISKDVALTIINDTOP) & "," & CommaToPoint(FATFISKDVALTIEKTOP) & "," & CommaToPoint(FATFISTEVTUTAR) & "," & CommaToPoint(FATFISGENDOVTOP) & ",'" & SqlText(FATFISISYKOD) & "', " & _
         CommaToPoint(FATFISTOPOTV) & ",'" & SqlText(FATFISOZKOD1) & "','" & SqlText(FATFISOZKOD2) & "','" & SqlText(FATFISOZKOD3) & "','" & SqlText(FATFISACIKLAMA2) & "','" & SqlText(FATFISACIKLAMA3) & "','" & SqlText(FATFISSATKOD) & "' )"

                ' Any failure here, such as a rejected row, jumps to ErrorHandler, which reports
                ' it and returns False.
                .ExecuteNonQuery()
                .Dispose()
            End With
        ' Closes the server connection only if this method opened it, before reporting success.
        If Not bIsOpen Then StopDBConn()
        UploadToServer = True
        Exit Function
' Reached from any runtime error after On Error GoTo, including a failed connect or
' ExecuteNonQuery. It also closes a connection this method opened, so an error does not leave it
' open.
ErrorHandler:
        UploadToServer = False
        MsgBox("Hata:" & Err.Number & "-" & Err.Description)
        If Not bIsOpen Then StopDBConn()
    End Function
	
    ''' <summary>
    ''' Returns the INSERT statement for the server table FATFIS built from the current fields,
    ''' without executing it, so callers can run or collect it themselves. Its text differs from
    ''' UploadToServer's only in spacing.
    ''' </summary>
    Public Function InsertQuery() As String
        On Error GoTo ErrorHandler

        ' If building the text below raises an error, the assignment never completes, so the
        ' caller gets this empty string after the message box.
        InsertQuery = ""
        InsertQuery = "INSERT INTO FATFIS (" & _
         "FATFISREFNO, " & _
         "FATFISTAR,FATFISTIPI,FATFISGCFLAG,FATFISKAYONC,FATFISIPTALFLAG,FATFISKAYNAK,FATFISSTKREFNO, " & _
         "FATFISCARREFNO,FATFISMUHREFNO,FATFISKASREFNO,FATFISBANREFNO,FATFISKAPFLAG,FATFISBASFLAG,FATFISOZELFIS, " & _
         "FATFISDEPOFLAG,FATFISIADEFLAG,FATFISKDVDAHILFLAG,FATFISCARKOD,FATFISCARUNVAN,FATFISADRESNO,FATFISADRES1, " & _
         "FATFISADRES2,FATFISADRES3,FATFISULKE,FATFISIL,FATFISILCE,FATFISVERDAIRE,FATFISVERHESNO, " & _
         "FATFISSAAT,FATFISVADETAR,FATFISKDVVADETAR,FATFISIRSTAR,FATFISIRSNO,FATFISEVRAKNO1,FATFISEVRAKNO2, " & _
         "FATFISEVRAKNO3,FATFISACIKLAMA1,FATFISHAZKOD,FATFISKDVORANI,FATFISMALTOP,FATFISGENINDTOP,FATFISGENMASTOP, " & _
         "FATFISBRUTTOPLAM,FATFISKDVMATRAHI,FATFISKDVTUTARI,FATFISARATOPLAM,FATFISGENTOPLAM,FATFISDOVTAR,FATFISDOVKOD, " & _
         "FATFISDOVTUR,FATFISDOVKUR,FATFISTOPOTUT,FATFISSEVNO,FATFISANADEPO,FATFISKALINDYTOP,FATFISKALINDTTOP, " & _
         "FATFISSATINDTOP,FATFISSATMASTOP,FATFISKDVALTIINDTOP,FATFISKDVALTIEKTOP,FATFISTEVTUTAR,FATFISGENDOVTOP,FATFISISYKOD, " & _
         "FATFISTOPOTV,FATFISOZKOD1,FATFISOZKOD2,FATFISOZKOD3,FATFISACIKLAMA2,FATFISACIKLAMA3,FATFISSATKOD) VALUES (" & _
         FATFISREFNO & ", " & SQLDateTime(FATFISTAR) & "," & FATFISTIPI & "," & FATFISGCFLAG & "," & FATFISKAYONC & "," & _
         FATFISIPTALFLAG & "," & FATFISKAYNAK & "," & FATFISSTKREFNO & ", " & _
         FATFISCARREFNO & "," & FATFISMUHREFNO & "," & FATFISKASREFNO & "," & _
         FATFISBANREFNO & "," & FATFISKAPFLAG & "," & FATFISBASFLAG & "," & FATFISOZELFIS & ", " & _
         FATFISDEPOFLAG & "," & FATFISIADEFLAG & "," & FATFISKDVDAHILFLAG & ",'" & SqlText(FATFISCARKOD) & "','" & SqlText(FATFISCARUNVAN) & "'," & FATFISADRESNO & ",'" & SqlText(FATFISADRES1) & "', " & _
         "'" & SqlText(FATFISADRES2) & "','" & SqlText(FATFISADRES3) & "','" & SqlText(FATFISULKE) & "','" & SqlText(FATFISIL) & "'," & _
         "'" & SqlText(FATFISILCE) & "','" & SqlText(FATFISVERDAIRE) & "','" & SqlText(FATFISVERHESNO) & "', " & _
         "'" & SqlText(FATFISSAAT) & "'," & SQLDateTime(FATFISVADETAR) & "," & SQLDateTime(FATFISKDVVADETAR) & "," & _
         SQLDateTime(FATFISIRSTAR) & ",'" & SqlText(FATFISIRSNO) & "','" & SqlText(FATFISEVRAKNO1) & "','" & SqlText(FATFISEVRAKNO2) & "', " & _
         "'" & SqlText(FATFISEVRAKNO3) & "','" & SqlText(FATFISACIKLAMA1) & "'," & _
         "'" & SqlText(FATFISHAZKOD) & "'," & CommaToPoint(FATFISKDVORANI) & "," & CommaToPoint(FATFISMALTOP) & ", " & _
         CommaToPoint(FATFISGENINDTOP) & "," & CommaToPoint(FATFISGENMASTOP) & "," & _
         CommaToPoint(FATFISBRUTTOPLAM) & "," & CommaToPoint(FATFISKDVMATRAHI) & "," & CommaToPoint(FATFISKDVTUTARI) & "," & CommaToPoint(FATFISARATOPLAM) & "," & CommaToPoint(FATFISGENTOPLAM) & "," & _
         SQLDateTime(FATFISDOVTAR) & ",'" & SqlText(FATFISDOVKOD) & "', " & _
         "'" & SqlText(FATFISDOVTUR) & "'," & CommaToPoint(FATFISDOVKUR) & "," & CommaToPoint(FATFISTOPOTUT) & "," & _
         FATFISSEVNO & ",'" & SqlText(FATFISANADEPO) & "'," & _
         CommaToPoint(FATFISKALINDYTOP) & "," & CommaToPoint(FATFISKALINDTTOP) & ", " & _
         CommaToPoint(FATFISSATINDTOP) & "," & CommaToPoint(FATFISSATMASTOP) & "," & CommaToPoint(FATFISKDVALTIINDTOP) & "," & CommaToPoint(FATFISKDVALTIEKTOP) & "," & CommaToPoint(FATFISTEVTUTAR) & "," & CommaToPoint(FATFISGENDOVTOP) & ",'" & SqlText(FATFISISYKOD) & "', " & _
         CommaToPoint(FATFISTOPOTV) & " ,'" & SqlText(FATFISOZKOD1) & "','" & SqlText(FATFISOZKOD2) & "','" & SqlText(FATFISOZKOD3) & "','" & SqlText(FATFISACIKLAMA2) & "','" & SqlText(FATFISACIKLAMA3) & "','" & SqlText(FATFISSATKOD) & "')"

        ' Keeps the normal path from falling into ErrorHandler.
        Exit Function
ErrorHandler:

        ' The error is shown to the user rather than raised, so callers should treat an empty
        ' result as failure.
        MsgBox("Hata:" & Err.Number & "-" & Err.Description)
    End Function

	''' <summary>
	''' Copies server FATFIS rows into tbFATFIS. With bOnlyModified False, the local table is
	''' emptied first and every server row is copied. With True, only server rows whose dteEditDate
	''' is at or after the newest local dteEditDate are fetched. Each row overwrites the object's
	''' fields, so after the call they hold the last row processed. Progress is published through
	''' glb_ProsesMaxRecord and glb_ProsesActiveRecord. It returns True when the loop finishes;
	''' errors other than a failed connect are not caught here.
	''' </summary>
	Public Function Download_All_FromServer(Optional ByVal bOnlyModified As Boolean = False) As Boolean
		Dim bIsOpen As Boolean
		Dim cmdOnline As New SqlClient.SqlCommand
		Dim cmdOnlineCE As SqlCeCommand
		Dim drOnline As SqlDataReader
		Dim drOnlineCE As SqlCeDataReader
		Download_All_FromServer = False
		' bIsOpen is taken before StartDBConn, so the final StopDBConn runs only if the server
		' connection was closed on entry. StartDBConn is called even when the connection is
		' already open.
		bIsOpen = (dbConn.State = ConnectionState.Open)
        If Not StartDBConn() Then MsgBox("Uzak sunucu bağlantısı yapılamadı!") : Exit Function
		
		Dim strTempFilter As String
		' For a full download, every local row is deleted before anything is read from the server,
		' so if the server query later fails the local table stays empty.
		If bOnlyModified = False Then
			cmdOnlineCE = New SqlCeCommand
            cmdOnlineCE.Connection = dbConnCE
            cmdOnlineCE.CommandText = "DELETE FROM tbFATFIS"
			cmdOnlineCE.ExecuteNonQuery()
			cmdOnlineCE.Dispose()
		Else
			cmdOnlineCE = New SqlCeCommand
            cmdOnlineCE.Connection = dbConnCE
            ' For an incremental download, the newest local edit date is the watermark. On an
            ' empty table MAX returns NULL and the fallback 1899-12-30 is used, so every server
            ' row with a dteEditDate at or after that date is fetched.
            cmdOnlineCE.CommandText = "SELECT MAX(dteEditDate) as MAX_EDITDATE FROM tbFATFIS"
			drOnlineCE = cmdOnlineCE.ExecuteReader
			If drOnlineCE.Read Then
				' The filter uses >= rather than >, so rows stamped exactly at the watermark are
				' fetched again, and the per-row delete before Insert_Local keeps that from
				' creating duplicates. For example, if the newest local date is D, a server row
				' edited at D and one edited later both come back, and the row at D replaces its
				' local copy.
				strTempFilter = " AND dteEditDate>= " & SQLDateTime(IfDBNull(drOnlineCE.Item("MAX_EDITDATE"), DateSerial(1899, 12, 30))) & " "
			End If
			drOnlineCE.Close()
			cmdOnlineCE.Dispose()
		End If
		
		cmdOnline.Connection = dbConn
        ' WHERE 1=1 lets the filter be appended with AND whether or not it is set. For a full
        ' download strTempFilter is never assigned, and concatenating Nothing adds an empty
        ' string. The count uses the same filter, so the progress maximum matches the rows the
        ' second query returns unless the server data changes between the two queries.
        cmdOnline.CommandText = "SELECT COUNT(*) ToplamKayit FROM FATFIS WHERE 1=1 " & strTempFilter & ""
        drOnline = cmdOnline.ExecuteReader

        ' Both progress counters are reset before counting, so a display reading them never mixes
        ' this run with the previous one.
        glb_ProsesMaxRecord = 0
		glb_ProsesActiveRecord = 0
        If drOnline.Read Then
            glb_ProsesMaxRecord = IfDBNull(drOnline.Item("ToplamKayit"), 0)
		End If
		' The count reader must be closed before the same command and connection run the second
		' ExecuteReader, because a SqlConnection allows only one open reader by default.
		drOnline.Close()

        ' Uses the same column list as Select_Online plus dteEditDate, which stays in the reader
        ' and is written to the local row separately after Insert_Local.
        cmdOnline.CommandText = "SELECT FATFISREFNO, FATFISTAR,FATFISTIPI,FATFISGCFLAG,FATFISKAYONC,FATFISIPTALFLAG,FATFISKAYNAK,FATFISSTKREFNO, " & _
            "FATFISCARREFNO,FATFISMUHREFNO,FATFISKASREFNO,FATFISBANREFNO,FATFISKAPFLAG,FATFISBASFLAG,FATFISOZELFIS, " & _
            "FATFISDEPOFLAG,FATFISIADEFLAG,FATFISKDVDAHILFLAG,FATFISCARKOD,FATFISCARUNVAN,FATFISADRESNO,FATFISADRES1, " & _
            "FATFISADRES2,FATFISADRES3,FATFISULKE,FATFISIL,FATFISILCE,FATFISVERDAIRE,FATFISVERHESNO, " & _
            "FATFISSAAT,FATFISVADETAR,FATFISKDVVADETAR,FATFISIRSTAR,FATFISIRSNO,FATFISEVRAKNO1,FATFISEVRAKNO2, " & _
            "FATFISEVRAKNO3,FATFISACIKLAMA1,FATFISHAZKOD,FATFISKDVORANI,FATFISMALTOP,FATFISGENINDTOP,FATFISGENMASTOP, " & _
            "FATFISBRUTTOPLAM,FATFISKDVMATRAHI,FATFISKDVTUTARI,FATFISARATOPLAM,FATFISGENTOPLAM,FATFISDOVTAR,FATFISDOVKOD, " & _
            "FATFISDOVTUR,FATFISDOVKUR,FATFISTOPOTUT,FATFISSEVNO,FATFISANADEPO,FATFISKALINDYTOP,FATFISKALINDTTOP, " & _
            "FATFISSATINDTOP,FATFISSATMASTOP,FATFISKDVALTIINDTOP,FATFISKDVALTIEKTOP,FATFISTEVTUTAR,FATFISGENDOVTOP,FATFISISYKOD, " & _
            "FATFISTOPOTV,FATFISOZKOD1,FATFISOZKOD2,FATFISOZKOD3,FATFISACIKLAMA2,FATFISACIKLAMA3,FATFISSATKOD,dteEditDate " & _
            "FROM FATFIS WHERE 1=1 " & strTempFilter & " "
        drOnline = cmdOnline.ExecuteReader


        ' Each pass loads one server row into the fields, replaces the matching local row and
        ' stamps its edit date. glb_ProsesActiveRecord counts the rows processed, rising from 1
        ' towards glb_ProsesMaxRecord.
        While drOnline.Read()
            glb_ProsesActiveRecord = glb_ProsesActiveRecord + 1
            ' These assignments mirror Select_Online, with the same NULL fallbacks and apostrophe
            ' replacement, so Insert_Local below writes the converted values. bTransfer is not set
            ' from the server and keeps whatever the object held.
            FATFISREFNO = IfDBNull(drOnline.Item("FATFISREFNO"), 0)
            FATFISTAR = IfDBNull(drOnline.Item("FATFISTAR"), DateSerial(1900, 1, 1))
            FATFISTIPI = IfDBNull(drOnline.Item("FATFISTIPI"), 0)
            FATFISGCFLAG = IfDBNull(drOnline.Item("FATFISGCFLAG"), 0)
            FATFISKAYONC = IfDBNull(drOnline.Item("FATFISKAYONC"), 0)
            FATFISIPTALFLAG = IfDBNull(drOnline.Item("FATFISIPTALFLAG"), 0)
            FATFISKAYNAK = IfDBNull(drOnline.Item("FATFISKAYNAK"), 0)
            FATFISSTKREFNO = IfDBNull(drOnline.Item("FATFISSTKREFNO"), 0)
            FATFISCARREFNO = IfDBNull(drOnline.Item("FATFISCARREFNO"), 0)
            FATFISMUHREFNO = IfDBNull(drOnline.Item("FATFISMUHREFNO"), 0)
            FATFISKASREFNO = IfDBNull(drOnline.Item("FATFISKASREFNO"), 0)
            FATFISBANREFNO = IfDBNull(drOnline.Item("FATFISBANREFNO"), 0)
            FATFISKAPFLAG = IfDBNull(drOnline.Item("FATFISKAPFLAG"), 0)
            FATFISBASFLAG = IfDBNull(drOnline.Item("FATFISBASFLAG"), 0)
            FATFISOZELFIS = IfDBNull(drOnline.Item("FATFISOZELFIS"), 0)
            FATFISDEPOFLAG = IfDBNull(drOnline.Item("FATFISDEPOFLAG"), 0)
            FATFISIADEFLAG = IfDBNull(drOnline.Item("FATFISIADEFLAG"), 0)
            FATFISKDVDAHILFLAG = IfDBNull(drOnline.Item("FATFISKDVDAHILFLAG"), 0)
            FATFISCARKOD = Replace(IfDBNull(drOnline.Item("FATFISCARKOD"), ""), "'", " ")
            FATFISCARUNVAN = Replace(IfDBNull(drOnline.Item("FATFISCARUNVAN"), ""), "'", " ")
            FATFISADRESNO = IfDBNull(drOnline.Item("FATFISADRESNO"), 0)
            FATFISADRES1 = Replace(IfDBNull(drOnline.Item("FATFISADRES1"), ""), "'", " ")
            FATFISADRES2 = Replace(IfDBNull(drOnline.Item("FATFISADRES2"), ""), "'", " ")
            FATFISADRES3 = Replace(IfDBNull(drOnline.Item("FATFISADRES3"), ""), "'", " ")
            FATFISULKE = Replace(IfDBNull(drOnline.Item("FATFISULKE"), ""), "'", " ")
            FATFISIL = Replace(IfDBNull(drOnline.Item("FATFISIL"), ""), "'", " ")
            FATFISILCE = Replace(IfDBNull(drOnline.Item("FATFISILCE"), ""), "'", " ")
            FATFISVERDAIRE = Replace(IfDBNull(drOnline.Item("FATFISVERDAIRE"), ""), "'", " ")
            FATFISVERHESNO = Replace(IfDBNull(drOnline.Item("FATFISVERHESNO"), ""), "'", " ")
            FATFISSAAT = Replace(IfDBNull(drOnline.Item("FATFISSAAT"), ""), "'", " ")
            FATFISVADETAR = IfDBNull(drOnline.Item("FATFISVADETAR"), DateSerial(1900, 1, 1))
            FATFISKDVVADETAR = IfDBNull(drOnline.Item("FATFISKDVVADETAR"), DateSerial(1900, 1, 1))
            FATFISIRSTAR = IfDBNull(drOnline.Item("FATFISIRSTAR"), DateSerial(1900, 1, 1))
            FATFISIRSNO = Replace(IfDBNull(drOnline.Item("FATFISIRSNO"), ""), "'", " ")
            FATFISEVRAKNO1 = Replace(IfDBNull(drOnline.Item("FATFISEVRAKNO1"), ""), "'", " ")
            FATFISEVRAKNO2 = Replace(IfDBNull(drOnline.Item("FATFISEVRAKNO2"), ""), "'", " ")
            FATFISEVRAKNO3 = Replace(IfDBNull(drOnline.Item("FATFISEVRAKNO3"), ""), "'", " ")
            FATFISACIKLAMA1 = Replace(IfDBNull(drOnline.Item("FATFISACIKLAMA1"), ""), "'", " ")
            FATFISHAZKOD = Replace(IfDBNull(drOnline.Item("FATFISHAZKOD"), ""), "'", " ")
            FATFISKDVORANI = IfDBNull(drOnline.Item("FATFISKDVORANI"), 0)
            FATFISMALTOP = IfDBNull(drOnline.Item("FATFISMALTOP"), 0)
            FATFISGENINDTOP = IfDBNull(drOnline.Item("FATFISGENINDTOP"), 0)
            FATFISGENMASTOP = IfDBNull(drOnline.Item("FATFISGENMASTOP"), 0)
            FATFISBRUTTOPLAM = IfDBNull(drOnline.Item("FATFISBRUTTOPLAM"), 0)
            FATFISKDVMATRAHI = IfDBNull(drOnline.Item("FATFISKDVMATRAHI"), 0)
            FATFISKDVTUTARI = IfDBNull(drOnline.Item("FATFISKDVTUTARI"), 0)
            FATFISARATOPLAM = IfDBNull(drOnline.Item("FATFISARATOPLAM"), 0)
            FATFISGENTOPLAM = IfDBNull(drOnline.Item("FATFISGENTOPLAM"), 0)
            FATFISDOVTAR = IfDBNull(drOnline.Item("FATFISDOVTAR"), DateSerial(1900, 1, 1))
            FATFISDOVKOD = Replace(IfDBNull(drOnline.Item("FATFISDOVKOD"), ""), "'", " ")
            FATFISDOVTUR = Replace(IfDBNull(drOnline.Item("FATFISDOVTUR"), ""), "'", " ")
            FATFISDOVKUR = IfDBNull(drOnline.Item("FATFISDOVKUR"), 0)
            FATFISTOPOTUT = IfDBNull(drOnline.Item("FATFISTOPOTUT"), 0)
            FATFISSEVNO = IfDBNull(drOnline.Item("FATFISSEVNO"), 0)
            FATFISANADEPO = Replace(IfDBNull(drOnline.Item("FATFISANADEPO"), ""), "'", " ")
            FATFISKALINDYTOP = IfDBNull(drOnline.Item("FATFISKALINDYTOP"), 0)
            FATFISKALINDTTOP = IfDBNull(drOnline.Item("FATFISKALINDTTOP"), 0)
            FATFISSATINDTOP = IfDBNull(drOnline.Item("FATFISSATINDTOP"), 0)
            FATFISSATMASTOP = IfDBNull(drOnline.Item("FATFISSATMASTOP"), 0)
            FATFISKDVALTIINDTOP = IfDBNull(drOnline.Item("FATFISKDVALTIINDTOP"), 0)
            FATFISKDVALTIEKTOP = IfDBNull(drOnline.Item("FATFISKDVALTIEKTOP"), 0)
            FATFISTEVTUTAR = IfDBNull(drOnline.Item("FATFISTEVTUTAR"), 0)
            FATFISGENDOVTOP = IfDBNull(drOnline.Item("FATFISGENDOVTOP"), 0)
            FATFISISYKOD = Replace(IfDBNull(drOnline.Item("FATFISISYKOD"), ""), "'", " ")
            FATFISTOPOTV = IfDBNull(drOnline.Item("FATFISTOPOTV"), 0)
            FATFISOZKOD1 = Replace(IfDBNull(drOnline.Item("FATFISOZKOD1"), ""), "'", " ")
            FATFISOZKOD2 = Replace(IfDBNull(drOnline.Item("FATFISOZKOD2"), ""), "'", " ")
            FATFISOZKOD3 = Replace(IfDBNull(drOnline.Item("FATFISOZKOD3"), ""), "'", " ")
            FATFISACIKLAMA2 = Replace(IfDBNull(drOnline.Item("FATFISACIKLAMA2"), ""), "'", " ")
            FATFISACIKLAMA3 = Replace(IfDBNull(drOnline.Item("FATFISACIKLAMA3"), ""), "'", " ")
            FATFISSATKOD = Replace(IfDBNull(drOnline.Item("FATFISSATKOD"), ""), "'", " ")

            cmdOnlineCE = New SqlCeCommand
            cmdOnlineCE.Connection = dbConnCE
            ' Deleting by FATFISREFNO before inserting means each downloaded record ends as
            ' exactly one local row, even if it was fetched again or several local copies existed.
            ' The key here comes from the reader and sits inside quotes, while the UPDATE below
            ' uses the unquoted field.
            cmdOnlineCE.CommandText = "DELETE FROM tbFATFIS WHERE FATFISREFNO ='" & drOnline.Item("FATFISREFNO") & "'"
            cmdOnlineCE.ExecuteNonQuery()
            cmdOnlineCE.Dispose()

            ' Insert_Local leaves dteEditDate at its column default, so the UPDATE that follows
            ' must run after it for the incremental watermark to move. Swapping the two steps
            ' would update no row and leave the default in place.
            Insert_Local()
            cmdOnlineCE = New SqlCeCommand
            cmdOnlineCE.Connection = dbConnCE
            ' A NULL server edit date becomes 1899-12-30, the same fallback used for an empty
            ' local table, so such rows do not raise the watermark.
            cmdOnlineCE.CommandText = "UPDATE tbFATFIS SET dteEditDate = " & SQLDateTime(IfDBNull(drOnline.Item("dteEditDate"), DateSerial(1899, 12, 30))) & " WHERE FATFISREFNO = " & FATFISREFNO
            cmdOnlineCE.ExecuteNonQuery()
            cmdOnlineCE.Dispose()
            ' DoEvents lets the Windows Forms message loop run between rows, so the window
            ' repaints and a progress display can show the counters. Other UI events can also run
            ' while the server reader is still open.
            System.Windows.Forms.Application.DoEvents()
        End While
        ' Only the server reader is closed; the local connection stays open throughout.
        drOnline.Close()
        Download_All_FromServer = True
		' The server connection is closed only if it was closed when the method started.
		If Not bIsOpen Then StopDBConn()
	End Function
	
	''' <summary>
	''' Resets every field except bTransfer to an empty value: 0, an empty string or 1900-01-01.
	''' Unless bNoControl is True, it then checks the open local connection for tbFATFIS and creates
	''' the table when it is missing, so later local calls find it. With bNoControl True, or with
	''' the local connection closed, no database access happens.
	''' </summary>
	Public Sub New(Optional ByVal bNoControl As Boolean = False)
		
		'initialize variable(s)
		
		FATFISREFNO = 0
		FATFISTAR = DateSerial(1900, 1, 1)
		FATFISTIPI = 0
		FATFISGCFLAG = 0
		FATFISKAYONC = 0
		FATFISIPTALFLAG = 0
		FATFISKAYNAK = 0
		FATFISSTKREFNO = 0
		FATFISCARREFNO = 0
		FATFISMUHREFNO = 0
		FATFISKASREFNO = 0
		FATFISBANREFNO = 0
		FATFISKAPFLAG = 0
		FATFISBASFLAG = 0
		FATFISOZELFIS = 0
		FATFISDEPOFLAG = 0
		FATFISIADEFLAG = 0
		FATFISKDVDAHILFLAG = 0
		FATFISCARKOD = ""
		FATFISCARUNVAN = ""
		FATFISADRESNO = 0
		FATFISADRES1 = ""
		FATFISADRES2 = ""
		FATFISADRES3 = ""
		FATFISULKE = ""
		FATFISIL = ""
		FATFISILCE = ""
		FATFISVERDAIRE = ""
		FATFISVERHESNO = ""
		FATFISSAAT = ""
		FATFISVADETAR = DateSerial(1900, 1, 1)
		FATFISKDVVADETAR = DateSerial(1900, 1, 1)
		FATFISIRSTAR = DateSerial(1900, 1, 1)
		FATFISIRSNO = ""
		FATFISEVRAKNO1 = ""
		FATFISEVRAKNO2 = ""
		FATFISEVRAKNO3 = ""
		FATFISACIKLAMA1 = ""
		FATFISHAZKOD = ""
		FATFISKDVORANI = 0#
		FATFISMALTOP = 0#
		FATFISGENINDTOP = 0#
		FATFISGENMASTOP = 0#
		FATFISBRUTTOPLAM = 0#
		FATFISKDVMATRAHI = 0#
		FATFISKDVTUTARI = 0#
		FATFISARATOPLAM = 0#
		FATFISGENTOPLAM = 0#
		FATFISDOVTAR = DateSerial(1900, 1, 1)
		FATFISDOVKOD = ""
		FATFISDOVTUR = ""
		FATFISDOVKUR = 0#
		FATFISTOPOTUT = 0#
		FATFISSEVNO = 0
		FATFISANADEPO = ""
		FATFISKALINDYTOP = 0#
		FATFISKALINDTTOP = 0#
		FATFISSATINDTOP = 0#
		FATFISSATMASTOP = 0#
		FATFISKDVALTIINDTOP = 0#
		FATFISKDVALTIEKTOP = 0#
		FATFISTEVTUTAR = 0#
		FATFISGENDOVTOP = 0#
		FATFISISYKOD = ""
		FATFISTOPOTV = 0#
		FATFISOZKOD1 = ""
		FATFISOZKOD2 = ""
		FATFISOZKOD3 = ""
		FATFISACIKLAMA2 = ""
		FATFISACIKLAMA3 = ""
		FATFISSATKOD = ""
		dteEditDate = DateSerial(1900, 1, 1)
		
		' With bNoControl True the constructor stops here, leaving FATFISSEVNO at 0 and skipping
		' the table check.
		If bNoControl = True Then Exit Sub
		
		
		' With the local connection closed, the table check is skipped silently and no table is
		' created.
		If dbConnCE.State = ConnectionState.Open Then
			Dim cmdOnline As New SqlCeCommand
			Dim drOnline As SqlCeDataReader
			Dim bTableExists As Boolean
			bTableExists = False
			With cmdOnline
                .Connection = dbConnCE
                ' INFORMATION_SCHEMA.TABLES returns a row when tbFATFIS exists, so a successful
                ' Read is the existence test.
                .CommandText = "SELECT * FROM INFORMATION_SCHEMA.TABLES WHERE TABLE_NAME ='tbFATFIS'"
                drOnline = .ExecuteReader
                If drOnline.Read Then
                    bTableExists = True
                End If
                drOnline.Close()
                drOnline.Dispose()
                .Dispose()
            End With
            ' The table is created only after the reader and command of the check have been
            ' released.
            If bTableExists = False Then Call CreateTable_Local()
			
			' These assignments run only on this branch, so FATFISSEVNO is 6 only when the local
			' connection was open during construction.
			dteEditDate = DateSerial(1900, 1, 1)
            FATFISSEVNO = 6

        End If
	End Sub

	''' <summary>
	''' Prepares a string for a single-quoted SQL literal by trimming leading and trailing spaces
	''' and then doubling each apostrophe. For example, the input "  a'b  " becomes "a''b", which
	''' SQL reads back as a'b.
	''' </summary>
	Private Function SqlText(ByVal strValue As String) As String
		Return Replace(Trim(strValue), "'", "''")
	End Function
End Class
