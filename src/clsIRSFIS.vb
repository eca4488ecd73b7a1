Option Strict Off
Option Explicit On
Imports System.Data.SqlServerCe

''' <summary>
''' Holds one delivery-note header. Its field set is repeated in CreateTable_Local, Insert_Local,
''' Update_Local, Select_Local, Select_Online, both branches of UploadToServer, InsertQuery,
''' Download_All_FromServer and the constructor. A field that is added or renamed has to change in
''' all of them, and in every INSERT the column list must stay in the same order as its values list.
''' </summary>
Public Class clsIRSFIS
	''' <summary>
	''' IRSFISREFNO is the record number that matches rows locally and on the server. Long fields
	''' are stored in INT columns, so values outside the 32-bit signed range fail on write.
	''' </summary>
	Public IRSFISREFNO As Long
	''' <summary>
	''' Date fields default to 1900-01-01 in the constructor and when a server value is null.
	''' </summary>
	Public IRSFISTAR As Date
	''' <summary>
	''' Fields are declared in the same order as the columns in CreateTable_Local and in every
	''' column list and VALUES list below, so a new field placed at the matching position in each
	''' keeps the lists easy to compare side by side.
	''' </summary>
	Public IRSFISTIPI As Long
	Public IRSFISGCFLAG As Long
	Public IRSFISKAYONC As Long
	Public IRSFISIPTALFLAG As Long
	Public IRSFISKAYNAK As Long
	Public IRSFISSTKREFNO As Long
	''' <summary>
	''' Held as a plain number. No method in this class looks up or checks another record through
	''' it.
	''' </summary>
	Public IRSFISFATREFNO As Long
	''' <summary>
	''' Dates are spliced in through modUtility.SQLDateTime with no quotes added around them here.
	''' The text SQLDateTime returns therefore has to be a complete SQL literal on its own, in the
	''' local and server statements alike.
	''' </summary>
	Public IRSFISFATTAR As Date
	Public IRSFISFATKONT As Long
	Public IRSFISFATFLAG As Long
	Public IRSFISKAPFLAG As Long
	Public IRSFISBASFLAG As Long
	Public IRSFISOZELFIS As Long
	Public IRSFISDEPOFLAG As Long
	Public IRSFISIADEFLAG As Long
	Public IRSFISKDVDAHILFLAG As Long
	Public IRSFISTEVKIFATFLAG As Long
	''' <summary>
	''' The string fields here map to local nvarchar columns of 5 to 80 characters. The width
	''' applies to the stored text, after Trim and after each doubled apostrophe has been stored
	''' back as a single one.
	''' </summary>
	Public IRSFISANADEPO As String
	Public IRSFISPARTIKOD As String
	Public IRSFISMASMER As String
	Public IRSFISCARKOD As String
	''' <summary>
	''' Its local column allows 80 characters, twice the width of the code columns around it.
	''' </summary>
	Public IRSFISCARUNVAN As String
	''' <summary>
	''' A Long placed among the text fields. In the INSERT values it is the only entry in this
	''' stretch with no quotes around it.
	''' </summary>
	Public IRSFISADRESNO As Long
	''' <summary>
	''' ADRES1 to ADRES3 are three separate 80-character columns. Nothing in this class joins or
	''' splits them.
	''' </summary>
	Public IRSFISADRES1 As String
	Public IRSFISADRES2 As String
	Public IRSFISADRES3 As String
	Public IRSFISULKE As String
	Public IRSFISIL As String
	Public IRSFISILCE As String
	Public IRSFISVERDAIRE As String
	Public IRSFISVERHESNO As String
	''' <summary>
	''' Its local column is nvarchar(5), the narrowest in the table, so at most five characters can
	''' remain after trimming.
	''' </summary>
	Public IRSFISSAAT As String
	Public IRSFISVADETAR As Date
	Public IRSFISKDVVADETAR As Date
	Public IRSFISFATURATAR As Date
	''' <summary>
	''' Kept as text, not a number, in an 80-character local column.
	''' </summary>
	Public IRSFISFATURANO As String
	''' <summary>
	''' The three EVRAKNO fields have 15-character local columns, narrower than most text columns
	''' here.
	''' </summary>
	Public IRSFISEVRAKNO1 As String
	Public IRSFISEVRAKNO2 As String
	Public IRSFISEVRAKNO3 As String
	Public IRSFISACIKLAMA1 As String
	Public IRSFISHAZKOD As String
	''' <summary>
	''' Double fields are stored in FLOAT columns and default to 0.
	''' </summary>
	Public IRSFISKDVORANI As Double
	''' <summary>
	''' Doubles pass through modUtility.CommaToPoint before splicing. A comma in the number text
	''' would otherwise act as an extra separator in a VALUES list and shift every later value one
	''' column along.
	''' </summary>
	Public IRSFISMALTOP As Double
	Public IRSFISGENINDTOP As Double
	Public IRSFISGENMASTOP As Double
	Public IRSFISBRUTTOPLAM As Double
	Public IRSFISKDVMATRAHI As Double
	Public IRSFISKDVTUTARI As Double
	Public IRSFISARATOPLAM As Double
	Public IRSFISGENTOPLAM As Double
	''' <summary>
	''' A date set among the number fields. Like every date, it defaults to 1900-01-01 and goes
	''' through SQLDateTime on write.
	''' </summary>
	Public IRSFISDOVTAR As Date
	Public IRSFISDOVTUR As String
	Public IRSFISDOVKUR As Double
	Public IRSFISTOPOTUT As Double
	Public IRSFISKALINDYTOP As Double
	Public IRSFISKALINDTTOP As Double
	Public IRSFISSATINDTOP As Double
	Public IRSFISSATMASTOP As Double
	Public IRSFISKDVALTIINDTOP As Double
	Public IRSFISKDVALTIEKTOP As Double
	Public IRSFISSEVNO As Long
	Public IRSFISOTVFLAG As Long
	Public IRSFISTOPOTV As Double
	Public IRSFISODEMEKOD As String
	Public IRSFISSATKOD As String
	Public IRSFISPOSTAKOD As String
	''' <summary>
	''' OZKOD1 to OZKOD3 have 10-character local columns, the narrowest text after IRSFISSAAT.
	''' </summary>
	Public IRSFISOZKOD1 As String
	Public IRSFISOZKOD2 As String
	Public IRSFISOZKOD3 As String
	Public IRSFISACIKLAMA2 As String
	Public IRSFISACIKLAMA3 As String
	Public IRSFISHAZTAR As Date
	Public IRSFISHAZNOT As String
	Public IRSFISKONTKOD As String
	Public IRSFISKONTTAR As Date
	Public IRSFISKONTNOT As String
	Public IRSFISONAYKOD As String
	Public IRSFISONAYTAR As Date
	Public IRSFISONAYNOT As String
	Public IRSFISTEVTUTAR As Double
	Public IRSFISDOVKOD As String
	Public IRSFISGENDOVTOP As Double
	Public IRSFISTEVNO As Long
	Public IRSFISTEVORAN As Double
	Public IRSFISISYKOD As String
	''' <summary>
	''' The last field sent to the server. The server INSERT and UPDATE end with this column, while
	''' the local INSERT goes on to bTransfer and dteEditDate.
	''' </summary>
	Public IRSFISOTVKDVBLOKAJ As Long
	
	''' <summary>
	''' bTransfer exists only in the local table. dteEditDate is read from the server only by
	''' Download_All_FromServer, which stores it locally; neither is sent to the server.
	''' </summary>
	Public bTransfer As Long
	''' <summary>
	''' Download_All_FromServer copies the server stamp into each local row, and the highest stored
	''' stamp is where the next change-only download starts. Update_Local leaves this column as
	''' stored, so a local edit does not move that starting point.
	''' </summary>
	Public dteEditDate As Date
	
	''' <summary>
	''' Running this when tbIRSFIS already exists raises an error. The constructor calls it only
	''' after finding the table missing.
	''' </summary>
	Public Function CreateTable_Local()
		Dim cmdSql As New SqlCeCommand
		
		With cmdSql
			' The method does not test the connection state as Select_Local does. The connection
			' has to be open already.
			.Connection = dbConnCE
			' MID is the identity key. IRSFISREFNO has no unique constraint, so repeated numbers
			' can exist unless the old row is removed first. DATETIME DEFAULT 0 gives 1900-01-01,
			' the same value the constructor uses for an unset date. Text longer than its declared
			' nvarchar width is rejected on insert or update.
			.CommandText = "CREATE TABLE tbIRSFIS(MID INT IDENTITY(1,1) PRIMARY KEY ," & _
				"IRSFISREFNO INT DEFAULT 0 " & _
				" ,IRSFISTAR DATETIME DEFAULT 0 " & _
				",IRSFISTIPI INT DEFAULT 0 " & _
				",IRSFISGCFLAG INT DEFAULT 0 " & _
				",IRSFISKAYONC INT DEFAULT 0 " & _
				",IRSFISIPTALFLAG INT DEFAULT 0 " & _
				",IRSFISKAYNAK INT DEFAULT 0 " & _
				",IRSFISSTKREFNO INT DEFAULT 0 " & _
				" ,IRSFISFATREFNO INT DEFAULT 0 " & _
				",IRSFISFATTAR DATETIME DEFAULT 0 " & _
				",IRSFISFATKONT INT DEFAULT 0 " & _
				",IRSFISFATFLAG INT DEFAULT 0 " & _
				",IRSFISKAPFLAG INT DEFAULT 0 " & _
				",IRSFISBASFLAG INT DEFAULT 0 " & _
				",IRSFISOZELFIS INT DEFAULT 0 " & _
				" ,IRSFISDEPOFLAG INT DEFAULT 0 " & _
				",IRSFISIADEFLAG INT DEFAULT 0 " & _
				",IRSFISKDVDAHILFLAG INT DEFAULT 0 " & _
				",IRSFISTEVKIFATFLAG INT DEFAULT 0 " & _
				",IRSFISANADEPO nVARCHAR(40) " & " DEFAULT ''" & _
				",IRSFISPARTIKOD nVARCHAR(40) " & " DEFAULT ''" & _
				",IRSFISMASMER nVARCHAR(40) " & " DEFAULT ''" & _
				" ,IRSFISCARKOD nVARCHAR(40) " & " DEFAULT ''" & _
				",IRSFISCARUNVAN nVARCHAR(80) " & " DEFAULT ''" & _
				",IRSFISADRESNO INT DEFAULT 0 " & _
				",IRSFISADRES1 nVARCHAR(80) " & " DEFAULT ''" & _
				",IRSFISADRES2 nVARCHAR(80) " & " DEFAULT ''" & _
				",IRSFISADRES3 nVARCHAR(80) " & " DEFAULT ''" & _
				",IRSFISULKE nVARCHAR(40) " & " DEFAULT ''" & _
				" ,IRSFISIL nVARCHAR(40) " & " DEFAULT ''" & _
				",IRSFISILCE nVARCHAR(40) " & " DEFAULT ''" & _
				",IRSFISVERDAIRE nVARCHAR(40) " & " DEFAULT ''" & _
				",IRSFISVERHESNO nVARCHAR(40) " & " DEFAULT ''" & _
				",IRSFISSAAT nVARCHAR(5) " & " DEFAULT ''" & _
				",IRSFISVADETAR DATETIME DEFAULT 0 " & _
				",IRSFISKDVVADETAR DATETIME DEFAULT 0 " & _
				" ,IRSFISFATURATAR DATETIME DEFAULT 0 " & _
				",IRSFISFATURANO nVARCHAR(80) " & " DEFAULT ''" & _
				",IRSFISEVRAKNO1 nVARCHAR(15) " & " DEFAULT ''" & _
				",IRSFISEVRAKNO2 nVARCHAR(15) " & " DEFAULT ''" & _
				",IRSFISEVRAKNO3 nVARCHAR(15) " & " DEFAULT ''" & _
				",IRSFISACIKLAMA1 nVARCHAR(80) " & " DEFAULT ''" & _
				",IRSFISHAZKOD nVARCHAR(40) " & " DEFAULT ''" & _
				" ,IRSFISKDVORANI FLOAT DEFAULT 0 " & _
				",IRSFISMALTOP FLOAT DEFAULT 0 " & _
				",IRSFISGENINDTOP FLOAT DEFAULT 0 " & _
				",IRSFISGENMASTOP FLOAT DEFAULT 0 " & _
				",IRSFISBRUTTOPLAM FLOAT DEFAULT 0 " & _
				",IRSFISKDVMATRAHI FLOAT DEFAULT 0 " & _
				",IRSFISKDVTUTARI FLOAT DEFAULT 0 " & _
				" ,IRSFISARATOPLAM FLOAT DEFAULT 0 " & _
				",IRSFISGENTOPLAM FLOAT DEFAULT 0 " & _
				",IRSFISDOVTAR DATETIME DEFAULT 0 " & _
				",IRSFISDOVTUR nVARCHAR(80) " & " DEFAULT ''" & _
				",IRSFISDOVKUR FLOAT DEFAULT 0 " & _
				",IRSFISTOPOTUT FLOAT DEFAULT 0 " & _
				",IRSFISKALINDYTOP FLOAT DEFAULT 0 " & _
				" ,IRSFISKALINDTTOP FLOAT DEFAULT 0 " & _
				",IRSFISSATINDTOP FLOAT DEFAULT 0 " & _
				",IRSFISSATMASTOP FLOAT DEFAULT 0 " & _
				",IRSFISKDVALTIINDTOP FLOAT DEFAULT 0 " & _
				",IRSFISKDVALTIEKTOP FLOAT DEFAULT 0 " & _
				",IRSFISSEVNO INT DEFAULT 0 " & _
				",IRSFISOTVFLAG INT DEFAULT 0 " & _
				" ,IRSFISTOPOTV FLOAT DEFAULT 0 " & _
				",IRSFISODEMEKOD nVARCHAR(40) " & " DEFAULT ''" & _
				",IRSFISSATKOD nVARCHAR(40) " & " DEFAULT ''" & _
				",IRSFISPOSTAKOD nVARCHAR(40) " & " DEFAULT ''" & _
				",IRSFISOZKOD1 nVARCHAR(10) " & " DEFAULT ''" & _
				",IRSFISOZKOD2 nVARCHAR(10) " & " DEFAULT ''" & _
				",IRSFISOZKOD3 nVARCHAR(10) " & " DEFAULT ''" & _
				" ,IRSFISACIKLAMA2 nVARCHAR(80) " & " DEFAULT ''" & _
				",IRSFISACIKLAMA3 nVARCHAR(80) " & " DEFAULT ''" & _
				",IRSFISHAZTAR DATETIME DEFAULT 0 " & _
				",IRSFISHAZNOT nVARCHAR(80) " & " DEFAULT ''" & _
				",IRSFISKONTKOD nVARCHAR(40) " & " DEFAULT ''" & _
				",IRSFISKONTTAR DATETIME DEFAULT 0 " & _
				",IRSFISKONTNOT nVARCHAR(80) " & " DEFAULT ''" & _
				" ,IRSFISONAYKOD nVARCHAR(40) " & " DEFAULT ''" & _
				",IRSFISONAYTAR DATETIME DEFAULT 0 " & _
				",IRSFISONAYNOT nVARCHAR(80) " & " DEFAULT ''" & _
				",IRSFISTEVTUTAR FLOAT DEFAULT 0 " & _
				",IRSFISDOVKOD nVARCHAR(80) " & " DEFAULT ''" & _
				",IRSFISGENDOVTOP FLOAT DEFAULT 0 " & _
				",IRSFISTEVNO INT DEFAULT 0 " & _
				" ,IRSFISTEVORAN FLOAT DEFAULT 0 " & _
				",IRSFISISYKOD nVARCHAR(40) " & " DEFAULT ''" & _
				",IRSFISOTVKDVBLOKAJ INT DEFAULT 0 " & _
				",bTransfer INT DEFAULT 0" & _
				",dteEditDate DATETIME DEFAULT 0)"
			' The method has no error handler. If the table already exists or the connection is
			' closed, the exception from this call reaches the caller.
			.ExecuteNonQuery()
			.Dispose()
		End With
	End Function
	''' <summary>
	''' Appends one row to tbIRSFIS built from every field of this object, including bTransfer and
	''' dteEditDate. It does not look for an existing row with the same IRSFISREFNO.
	''' Download_All_FromServer deletes that row first, and any other caller has to do the same or
	''' use Update_Local instead. MID is left out of the column list, so the identity assigns it.
	''' </summary>
	Public Function Insert_Local()
		' A new command is built on every call and disposed at the end, so the full statement text
		' is rebuilt each time.
		Dim cmdSql As New SqlCeCommand
		
		With cmdSql
			' The connection state is not checked. With a closed connection ExecuteNonQuery throws
			' and the exception reaches the caller.
			.Connection = dbConnCE
			' Each text field is trimmed and each apostrophe doubled, so the value stays inside
			' its quotes. For example, " A'B " is written as 'A''B'. Doubles pass through
			' modUtility.CommaToPoint and dates through modUtility.SQLDateTime before being
			' spliced in. Long values are concatenated as plain digits.
			.CommandText = "INSERT INTO tbIRSFIS (IRSFISREFNO, " & _
				"IRSFISTAR,IRSFISTIPI,IRSFISGCFLAG,IRSFISKAYONC,IRSFISIPTALFLAG,IRSFISKAYNAK,IRSFISSTKREFNO, " & _
				"IRSFISFATREFNO,IRSFISFATTAR,IRSFISFATKONT,IRSFISFATFLAG,IRSFISKAPFLAG,IRSFISBASFLAG,IRSFISOZELFIS, " & _
				"IRSFISDEPOFLAG,IRSFISIADEFLAG,IRSFISKDVDAHILFLAG,IRSFISTEVKIFATFLAG,IRSFISANADEPO,IRSFISPARTIKOD,IRSFISMASMER, " & _
				"IRSFISCARKOD,IRSFISCARUNVAN,IRSFISADRESNO,IRSFISADRES1,IRSFISADRES2,IRSFISADRES3,IRSFISULKE, " & _
				"IRSFISIL,IRSFISILCE,IRSFISVERDAIRE,IRSFISVERHESNO,IRSFISSAAT,IRSFISVADETAR,IRSFISKDVVADETAR, " & _
				"IRSFISFATURATAR,IRSFISFATURANO,IRSFISEVRAKNO1,IRSFISEVRAKNO2,IRSFISEVRAKNO3,IRSFISACIKLAMA1,IRSFISHAZKOD, " & _
				"IRSFISKDVORANI,IRSFISMALTOP,IRSFISGENINDTOP,IRSFISGENMASTOP,IRSFISBRUTTOPLAM,IRSFISKDVMATRAHI,IRSFISKDVTUTARI, " & _
				"IRSFISARATOPLAM,IRSFISGENTOPLAM,IRSFISDOVTAR,IRSFISDOVTUR,IRSFISDOVKUR,IRSFISTOPOTUT,IRSFISKALINDYTOP, " & _
				"IRSFISKALINDTTOP,IRSFISSATINDTOP,IRSFISSATMASTOP,IRSFISKDVALTIINDTOP,IRSFISKDVALTIEKTOP,IRSFISSEVNO,IRSFISOTVFLAG, " & _
				"IRSFISTOPOTV,IRSFISODEMEKOD,IRSFISSATKOD,IRSFISPOSTAKOD,IRSFISOZKOD1,IRSFISOZKOD2,IRSFISOZKOD3, " & _
				"IRSFISACIKLAMA2,IRSFISACIKLAMA3,IRSFISHAZTAR,IRSFISHAZNOT,IRSFISKONTKOD,IRSFISKONTTAR,IRSFISKONTNOT, " & _
				"IRSFISONAYKOD,IRSFISONAYTAR,IRSFISONAYNOT,IRSFISTEVTUTAR,IRSFISDOVKOD,IRSFISGENDOVTOP,IRSFISTEVNO, " & _
				"IRSFISTEVORAN,IRSFISISYKOD,IRSFISOTVKDVBLOKAJ,bTransfer,dteEditDate) VALUES (" & _
				Me.IRSFISREFNO & ", " & _
				modUtility.SQLDateTime(Me.IRSFISTAR) & "," & _
				Me.IRSFISTIPI & "," & _
				Me.IRSFISGCFLAG & "," & _
				Me.IRSFISKAYONC & "," & _
				Me.IRSFISIPTALFLAG & "," & _
				Me.IRSFISKAYNAK & "," & _
				Me.IRSFISSTKREFNO & ", " & _
				Me.IRSFISFATREFNO & "," & _
				modUtility.SQLDateTime(Me.IRSFISFATTAR) & "," & _
				Me.IRSFISFATKONT & "," & _
				Me.IRSFISFATFLAG & "," & _
				Me.IRSFISKAPFLAG & "," & _
				Me.IRSFISBASFLAG & "," & _
				Me.IRSFISOZELFIS & ", " & _
				Me.IRSFISDEPOFLAG & "," & _
				Me.IRSFISIADEFLAG & "," & _
				Me.IRSFISKDVDAHILFLAG & "," & _
				Me.IRSFISTEVKIFATFLAG & ",'" & _
				Replace(Trim(Me.IRSFISANADEPO), "'", "''") & "','" & _
				Replace(Trim(Me.IRSFISPARTIKOD), "'", "''") & "','" & _
				Replace(Trim(Me.IRSFISMASMER), "'", "''") & "', '" & _
				Replace(Trim(Me.IRSFISCARKOD), "'", "''") & "','" & _
				Replace(Trim(Me.IRSFISCARUNVAN), "'", "''") & "'," & _
				Me.IRSFISADRESNO & ",'" & _
				Replace(Trim(Me.IRSFISADRES1), "'", "''") & "','" & _
				Replace(Trim(Me.IRSFISADRES2), "'", "''") & "','" & _
				Replace(Trim(Me.IRSFISADRES3), "'", "''") & "','" & _
				Replace(Trim(Me.IRSFISULKE), "'", "''") & "', '" & _
				Replace(Trim(Me.IRSFISIL), "'", "''") & "','" & _
				Replace(Trim(Me.IRSFISILCE), "'", "''") & "','" & _
				Replace(Trim(Me.IRSFISVERDAIRE), "'", "''") & "','" & _
				Replace(Trim(Me.IRSFISVERHESNO), "'", "''") & "','" & _
				Replace(Trim(Me.IRSFISSAAT), "'", "''") & "'," & _
				modUtility.SQLDateTime(Me.IRSFISVADETAR) & "," & _
				modUtility.SQLDateTime(Me.IRSFISKDVVADETAR) & ", " & _
				modUtility.SQLDateTime(Me.IRSFISFATURATAR) & ",'" & _
				Replace(Trim(Me.IRSFISFATURANO), "'", "''") & "','" & _
				Replace(Trim(Me.IRSFISEVRAKNO1), "'", "''") & "','" & _
				Replace(Trim(Me.IRSFISEVRAKNO2), "'", "''") & "','" & _
				Replace(Trim(Me.IRSFISEVRAKNO3), "'", "''") & "','" & _
				Replace(Trim(Me.IRSFISACIKLAMA1), "'", "''") & "','" & _
				Replace(Trim(Me.IRSFISHAZKOD), "'", "''") & "', " & _
				modUtility.CommaToPoint(Me.IRSFISKDVORANI) & "," & _
				modUtility.CommaToPoint(Me.IRSFISMALTOP) & "," & _
				modUtility.CommaToPoint(Me.IRSFISGENINDTOP) & "," & _
				modUtility.CommaToPoint(Me.IRSFISGENMASTOP) & "," & _
				modUtility.CommaToPoint(Me.IRSFISBRUTTOPLAM) & "," & _
				modUtility.CommaToPoint(Me.IRSFISKDVMATRAHI) & "," & _
				modUtility.CommaToPoint(Me.IRSFISKDVTUTARI) & ", " & _
				modUtility.CommaToPoint(Me.IRSFISARATOPLAM) & "," & _
				modUtility.CommaToPoint(Me.IRSFISGENTOPLAM) & "," & _
				modUtility.SQLDateTime(Me.IRSFISDOVTAR) & ",'" & _
				Replace(Trim(Me.IRSFISDOVTUR), "'", "''") & "'," & _
				modUtility.CommaToPoint(Me.IRSFISDOVKUR) & "," & _
				modUtility.CommaToPoint(Me.IRSFISTOPOTUT) & "," & _
				modUtility.CommaToPoint(Me.IRSFISKALINDYTOP) & ", " & _
				modUtility.CommaToPoint(Me.IRSFISKALINDTTOP) & "," & _
				modUtility.CommaToPoint(Me.IRSFISSATINDTOP) & "," & _
				modUtility.CommaToPoint(Me.IRSFISSATMASTOP) & "," & _
				modUtility.CommaToPoint(Me.IRSFISKDVALTIINDTOP) & "," & _
				modUtility.CommaToPoint(Me.IRSFISKDVALTIEKTOP) & "," & _
				Me.IRSFISSEVNO & "," & _
				Me.IRSFISOTVFLAG & ", " & _
				modUtility.CommaToPoint(Me.IRSFISTOPOTV) & ",'" & _
				Replace(Trim(Me.IRSFISODEMEKOD), "'", "''") & "','" & _
				Replace(Trim(Me.IRSFISSATKOD), "'", "''") & "','" & _
				Replace(Trim(Me.IRSFISPOSTAKOD), "'", "''") & "','" & _
				Replace(Trim(Me.IRSFISOZKOD1), "'", "''") & "','" & _
				Replace(Trim(Me.IRSFISOZKOD2), "'", "''") & "','" & _
				Replace(Trim(Me.IRSFISOZKOD3), "'", "''") & "', '" & _
				Replace(Trim(Me.IRSFISACIKLAMA2), "'", "''") & "','" & _
				Replace(Trim(Me.IRSFISACIKLAMA3), "'", "''") & "'," & _
				modUtility.SQLDateTime(Me.IRSFISHAZTAR) & ",'" & _
				Replace(Trim(Me.IRSFISHAZNOT), "'", "''") & "','" & _
				Replace(Trim(Me.IRSFISKONTKOD), "'", "''") & "'," & _
				modUtility.SQLDateTime(Me.IRSFISKONTTAR) & ",'" & _
				Replace(Trim(Me.IRSFISKONTNOT), "'", "''") & "', '" & _
				Replace(Trim(Me.IRSFISONAYKOD), "'", "''") & "'," & _
				modUtility.SQLDateTime(Me.IRSFISONAYTAR) & ",'" & _
				Replace(Trim(Me.IRSFISONAYNOT), "'", "''") & "'," & _
				modUtility.CommaToPoint(Me.IRSFISTEVTUTAR) & ",'" & _
				Replace(Trim(Me.IRSFISDOVKOD), "'", "''") & "'," & _
				modUtility.CommaToPoint(Me.IRSFISGENDOVTOP) & "," & _
				Me.IRSFISTEVNO & ", " & _
				modUtility.CommaToPoint(Me.IRSFISTEVORAN) & ",'" & _
				Replace(Trim(Me.IRSFISISYKOD), "'", "''") & "'," & _
				Me.IRSFISOTVKDVBLOKAJ & "," & _
				Me.bTransfer & "," & _
				modUtility.SQLDateTime(Me.dteEditDate) & ")"
			' Text wider than its column, or a Long outside the INT range, makes this call throw.
			' Then no row is written, and the exception goes to the caller because there is no
			' handler.
			.ExecuteNonQuery()
			.Dispose()
		End With
	End Function
	''' <summary>
	''' Writes every field except dteEditDate into the local rows that match IRSFISREFNO. When no
	''' row matches, nothing is written and no error arises. An object whose record was never
	''' inserted locally therefore leaves tbIRSFIS unchanged.
	''' </summary>
	Public Function Update_Local()
		Dim cmdSql As New SqlCeCommand
		
		With cmdSql
			' This method has no connection-state guard either, so a closed connection surfaces as
			' an exception from ExecuteNonQuery.
			.Connection = dbConnCE
			' Every local row carrying this IRSFISREFNO is overwritten. IRSFISREFNO is set to its
			' own value, so this call cannot change the record number. dteEditDate is not in the
			' SET list and keeps its stored value.
			.CommandText = "UPDATE tbIRSFIS SET IRSFISREFNO = " & Me.IRSFISREFNO & _
				",IRSFISTAR = " & modUtility.SQLDateTime(Me.IRSFISTAR) & _
				",IRSFISTIPI = " & Me.IRSFISTIPI & _
				",IRSFISGCFLAG = " & Me.IRSFISGCFLAG & _
				",IRSFISKAYONC = " & Me.IRSFISKAYONC & _
				",IRSFISIPTALFLAG = " & Me.IRSFISIPTALFLAG & _
				",IRSFISKAYNAK = " & Me.IRSFISKAYNAK & _
				",IRSFISSTKREFNO = " & Me.IRSFISSTKREFNO & _
				",IRSFISFATREFNO = " & Me.IRSFISFATREFNO & _
				",IRSFISFATTAR = " & modUtility.SQLDateTime(Me.IRSFISFATTAR) & _
				",IRSFISFATKONT = " & Me.IRSFISFATKONT & _
				",IRSFISFATFLAG = " & Me.IRSFISFATFLAG & _
				",IRSFISKAPFLAG = " & Me.IRSFISKAPFLAG & _
				",IRSFISBASFLAG = " & Me.IRSFISBASFLAG & _
				",IRSFISOZELFIS = " & Me.IRSFISOZELFIS & _
				",IRSFISDEPOFLAG = " & Me.IRSFISDEPOFLAG & _
				",IRSFISIADEFLAG = " & Me.IRSFISIADEFLAG & _
				",IRSFISKDVDAHILFLAG = " & Me.IRSFISKDVDAHILFLAG & _
				",IRSFISTEVKIFATFLAG = " & Me.IRSFISTEVKIFATFLAG & _
				",IRSFISANADEPO = '" & Replace(Trim(Me.IRSFISANADEPO), "'", "''") & _
				"',IRSFISPARTIKOD = '" & Replace(Trim(Me.IRSFISPARTIKOD), "'", "''") & _
				"',IRSFISMASMER = '" & Replace(Trim(Me.IRSFISMASMER), "'", "''") & _
				"',IRSFISCARKOD = '" & Replace(Trim(Me.IRSFISCARKOD), "'", "''") & _
				"',IRSFISCARUNVAN = '" & Replace(Trim(Me.IRSFISCARUNVAN), "'", "''") & _
				"',IRSFISADRESNO = " & Me.IRSFISADRESNO & _
				",IRSFISADRES1 = '" & Replace(Trim(Me.IRSFISADRES1), "'", "''") & _
				"',IRSFISADRES2 = '" & Replace(Trim(Me.IRSFISADRES2), "'", "''") & _
				"',IRSFISADRES3 = '" & Replace(Trim(Me.IRSFISADRES3), "'", "''") & _
				"',IRSFISULKE = '" & Replace(Trim(Me.IRSFISULKE), "'", "''") & _
				"',IRSFISIL = '" & Replace(Trim(Me.IRSFISIL), "'", "''") & _
				"',IRSFISILCE = '" & Replace(Trim(Me.IRSFISILCE), "'", "''") & _
				"',IRSFISVERDAIRE = '" & Replace(Trim(Me.IRSFISVERDAIRE), "'", "''") & _
				"',IRSFISVERHESNO = '" & Replace(Trim(Me.IRSFISVERHESNO), "'", "''") & _
				"',IRSFISSAAT = '" & Replace(Trim(Me.IRSFISSAAT), "'", "''") & _
				"',IRSFISVADETAR = " & modUtility.SQLDateTime(Me.IRSFISVADETAR) & _
				",IRSFISKDVVADETAR = " & modUtility.SQLDateTime(Me.IRSFISKDVVADETAR) & _
				",IRSFISFATURATAR = " & modUtility.SQLDateTime(Me.IRSFISFATURATAR) & _
				",IRSFISFATURANO = '" & Replace(Trim(Me.IRSFISFATURANO), "'", "''") & _
				"',IRSFISEVRAKNO1 = '" & Replace(Trim(Me.IRSFISEVRAKNO1), "'", "''") & _
				"',IRSFISEVRAKNO2 = '" & Replace(Trim(Me.IRSFISEVRAKNO2), "'", "''") & _
				"',IRSFISEVRAKNO3 = '" & Replace(Trim(Me.IRSFISEVRAKNO3), "'", "''") & _
				"',IRSFISACIKLAMA1 = '" & Replace(Trim(Me.IRSFISACIKLAMA1), "'", "''") & _
				"',IRSFISHAZKOD = '" & Replace(Trim(Me.IRSFISHAZKOD), "'", "''") & _
				"',IRSFISKDVORANI = " & modUtility.CommaToPoint(Me.IRSFISKDVORANI) & _
				",IRSFISMALTOP = " & modUtility.CommaToPoint(Me.IRSFISMALTOP) & _
				",IRSFISGENINDTOP = " & modUtility.CommaToPoint(Me.IRSFISGENINDTOP) & _
				",IRSFISGENMASTOP = " & modUtility.CommaToPoint(Me.IRSFISGENMASTOP) & _
				",IRSFISBRUTTOPLAM = " & modUtility.CommaToPoint(Me.IRSFISBRUTTOPLAM) & _
				",IRSFISKDVMATRAHI = " & modUtility.CommaToPoint(Me.IRSFISKDVMATRAHI) & _
				",IRSFISKDVTUTARI = " & modUtility.CommaToPoint(Me.IRSFISKDVTUTARI) & _
				",IRSFISARATOPLAM = " & modUtility.CommaToPoint(Me.IRSFISARATOPLAM) & _
				",IRSFISGENTOPLAM = " & modUtility.CommaToPoint(Me.IRSFISGENTOPLAM) & _
				",IRSFISDOVTAR = " & modUtility.SQLDateTime(Me.IRSFISDOVTAR) & _
				",IRSFISDOVTUR = '" & Replace(Trim(Me.IRSFISDOVTUR), "'", "''") & _
				"',IRSFISDOVKUR = " & modUtility.CommaToPoint(Me.IRSFISDOVKUR) & _
				",IRSFISTOPOTUT = " & modUtility.CommaToPoint(Me.IRSFISTOPOTUT) & _
				",IRSFISKALINDYTOP = " & modUtility.CommaToPoint(Me.IRSFISKALINDYTOP) & _
				",IRSFISKALINDTTOP = " & modUtility.CommaToPoint(Me.IRSFISKALINDTTOP) & _
				",IRSFISSATINDTOP = " & modUtility.CommaToPoint(Me.IRSFISSATINDTOP) & _
				",IRSFISSATMASTOP = " & modUtility.CommaToPoint(Me.IRSFISSATMASTOP) & _
				",IRSFISKDVALTIINDTOP = " & modUtility.CommaToPoint(Me.IRSFISKDVALTIINDTOP) & _
				",IRSFISKDVALTIEKTOP = " & modUtility.CommaToPoint(Me.IRSFISKDVALTIEKTOP) & _
				",IRSFISSEVNO = " & Me.IRSFISSEVNO & _
				",IRSFISOTVFLAG = " & Me.IRSFISOTVFLAG & _
				",IRSFISTOPOTV = " & modUtility.CommaToPoint(Me.IRSFISTOPOTV) & _
				",IRSFISODEMEKOD = '" & Replace(Trim(Me.IRSFISODEMEKOD), "'", "''") & _
				"',IRSFISSATKOD = '" & Replace(Trim(Me.IRSFISSATKOD), "'", "''") & _
				"',IRSFISPOSTAKOD = '" & Replace(Trim(Me.IRSFISPOSTAKOD), "'", "''") & _
				"',IRSFISOZKOD1 = '" & Replace(Trim(Me.IRSFISOZKOD1), "'", "''") & _
				"',IRSFISOZKOD2 = '" & Replace(Trim(Me.IRSFISOZKOD2), "'", "''") & _
				"',IRSFISOZKOD3 = '" & Replace(Trim(Me.IRSFISOZKOD3), "'", "''") & _
				"',IRSFISACIKLAMA2 = '" & Replace(Trim(Me.IRSFISACIKLAMA2), "'", "''") & _
				"',IRSFISACIKLAMA3 = '" & Replace(Trim(Me.IRSFISACIKLAMA3), "'", "''") & _
				"',IRSFISHAZTAR = " & modUtility.SQLDateTime(Me.IRSFISHAZTAR) & _
				",IRSFISHAZNOT = '" & Replace(Trim(Me.IRSFISHAZNOT), "'", "''") & _
				"',IRSFISKONTKOD = '" & Replace(Trim(Me.IRSFISKONTKOD), "'", "''") & _
				"',IRSFISKONTTAR = " & modUtility.SQLDateTime(Me.IRSFISKONTTAR) & _
				",IRSFISKONTNOT = '" & Replace(Trim(Me.IRSFISKONTNOT), "'", "''") & _
				"',IRSFISONAYKOD = '" & Replace(Trim(Me.IRSFISONAYKOD), "'", "''") & _
				"',IRSFISONAYTAR = " & modUtility.SQLDateTime(Me.IRSFISONAYTAR) & _
				",IRSFISONAYNOT = '" & Replace(Trim(Me.IRSFISONAYNOT), "'", "''") & _
				"',IRSFISTEVTUTAR = " & modUtility.CommaToPoint(Me.IRSFISTEVTUTAR) & _
				",IRSFISDOVKOD = '" & Replace(Trim(Me.IRSFISDOVKOD), "'", "''") & _
				"',IRSFISGENDOVTOP = " & modUtility.CommaToPoint(Me.IRSFISGENDOVTOP) & _
				",IRSFISTEVNO = " & Me.IRSFISTEVNO & _
				",IRSFISTEVORAN = " & modUtility.CommaToPoint(Me.IRSFISTEVORAN) & _
				",IRSFISISYKOD = '" & Replace(Trim(Me.IRSFISISYKOD), "'", "''") & _
				"',IRSFISOTVKDVBLOKAJ = " & Me.IRSFISOTVKDVBLOKAJ & _
				" ,bTransfer = " & Me.bTransfer & _
				" WHERE IRSFISREFNO = " & Me.IRSFISREFNO
			' The row count that ExecuteNonQuery returns is not used, so the caller cannot tell an
			' updated row from a miss.
			.ExecuteNonQuery()
			.Dispose()
		End With
	End Function
	''' <summary>
	''' Removes every local row carrying this IRSFISREFNO, not just one.
	''' </summary>
	Public Sub Delete_Local()
		Dim cmdSql As New SqlCeCommand
		
		With cmdSql
			.Connection = modMain.dbConnCE
			' With IRSFISREFNO left at 0, the constructor default, this removes every local row
			' stored with 0 as well, including any inserted from objects whose number was never
			' set.
			.CommandText = "DELETE FROM tbIRSFIS WHERE IRSFISREFNO = " & Me.IRSFISREFNO
			' A statement that matches no row is not an error. It simply affects none.
			.ExecuteNonQuery()
			.Dispose()
		End With
	End Sub	
	''' <summary>
	''' Returns False only when the local connection is closed. It returns True whenever the query
	''' runs, even if no row matched. In that case the fields keep their earlier values, so the
	''' result does not tell a hit from a miss.
	''' </summary>
	Public Function Select_Local() As Boolean
		Dim cmdSql As New SqlCeCommand
		Dim dtrdSql As SqlCeDataReader
		
		' The result starts as False, so the early exit for a closed connection returns it.
		Select_Local = False
		
		' This test is the only guard in Select_Local. An error raised by the query or by a
		' conversion still throws instead of returning False.
		If (modMain.dbConnCE.State <> ConnectionState.Open) Then
			Exit Function
		End If
		
		With cmdSql
			.Connection = modMain.dbConnCE
			' The record number is a Long, so it goes into the query as bare digits with no
			' quotes.
			.CommandText = "SELECT * FROM tbIRSFIS WHERE IRSFISREFNO = " & Me.IRSFISREFNO
			' Only the first matching row is used. There is no ORDER BY, so when the table holds
			' duplicates of this IRSFISREFNO, the row that fills the fields is whichever one the
			' engine returns first.
			dtrdSql = .ExecuteReader
			If dtrdSql.Read Then
				' Apart from dteEditDate, these columns are read with no null check. Insert_Local
				' always supplies a value for each column, and the table defaults fill any column
				' an insert leaves out.
				Me.IRSFISREFNO = dtrdSql("IRSFISREFNO")
				' Each reader value arrives as an Object. Because Option Strict is Off, it is
				' converted on assignment to the field's type: INT to Long, FLOAT to Double,
				' DATETIME to Date, nvarchar to String.
				Me.IRSFISTAR = dtrdSql("IRSFISTAR")
				Me.IRSFISTIPI = dtrdSql("IRSFISTIPI")
				Me.IRSFISGCFLAG = dtrdSql("IRSFISGCFLAG")
				Me.IRSFISKAYONC = dtrdSql("IRSFISKAYONC")
				Me.IRSFISIPTALFLAG = dtrdSql("IRSFISIPTALFLAG")
				Me.IRSFISKAYNAK = dtrdSql("IRSFISKAYNAK")
				Me.IRSFISSTKREFNO = dtrdSql("IRSFISSTKREFNO")
				Me.IRSFISFATREFNO = dtrdSql("IRSFISFATREFNO")
				Me.IRSFISFATTAR = dtrdSql("IRSFISFATTAR")
				Me.IRSFISFATKONT = dtrdSql("IRSFISFATKONT")
				Me.IRSFISFATFLAG = dtrdSql("IRSFISFATFLAG")
				Me.IRSFISKAPFLAG = dtrdSql("IRSFISKAPFLAG")
				Me.IRSFISBASFLAG = dtrdSql("IRSFISBASFLAG")
				Me.IRSFISOZELFIS = dtrdSql("IRSFISOZELFIS")
				Me.IRSFISDEPOFLAG = dtrdSql("IRSFISDEPOFLAG")
				Me.IRSFISIADEFLAG = dtrdSql("IRSFISIADEFLAG")
				Me.IRSFISKDVDAHILFLAG = dtrdSql("IRSFISKDVDAHILFLAG")
				Me.IRSFISTEVKIFATFLAG = dtrdSql("IRSFISTEVKIFATFLAG")
				' Local text comes back exactly as it was stored. Insert_Local and Update_Local
				' trimmed it and stored each doubled apostrophe as one, so a value written from "
				' A'B " reads back as A'B. The server reads turn the same value into A B.
				Me.IRSFISANADEPO = dtrdSql("IRSFISANADEPO")
				Me.IRSFISPARTIKOD = dtrdSql("IRSFISPARTIKOD")
				Me.IRSFISMASMER = dtrdSql("IRSFISMASMER")
				Me.IRSFISCARKOD = dtrdSql("IRSFISCARKOD")
				Me.IRSFISCARUNVAN = dtrdSql("IRSFISCARUNVAN")
				Me.IRSFISADRESNO = dtrdSql("IRSFISADRESNO")
				Me.IRSFISADRES1 = dtrdSql("IRSFISADRES1")
				Me.IRSFISADRES2 = dtrdSql("IRSFISADRES2")
				Me.IRSFISADRES3 = dtrdSql("IRSFISADRES3")
				Me.IRSFISULKE = dtrdSql("IRSFISULKE")
				Me.IRSFISIL = dtrdSql("IRSFISIL")
				Me.IRSFISILCE = dtrdSql("IRSFISILCE")
				Me.IRSFISVERDAIRE = dtrdSql("IRSFISVERDAIRE")
				Me.IRSFISVERHESNO = dtrdSql("IRSFISVERHESNO")
				Me.IRSFISSAAT = dtrdSql("IRSFISSAAT")
				Me.IRSFISVADETAR = dtrdSql("IRSFISVADETAR")
				Me.IRSFISKDVVADETAR = dtrdSql("IRSFISKDVVADETAR")
				Me.IRSFISFATURATAR = dtrdSql("IRSFISFATURATAR")
				Me.IRSFISFATURANO = dtrdSql("IRSFISFATURANO")
				Me.IRSFISEVRAKNO1 = dtrdSql("IRSFISEVRAKNO1")
				Me.IRSFISEVRAKNO2 = dtrdSql("IRSFISEVRAKNO2")
				Me.IRSFISEVRAKNO3 = dtrdSql("IRSFISEVRAKNO3")
				Me.IRSFISACIKLAMA1 = dtrdSql("IRSFISACIKLAMA1")
				Me.IRSFISHAZKOD = dtrdSql("IRSFISHAZKOD")
				' FLOAT columns come back as Double with no locale step. CommaToPoint is needed
				' only when a Double is turned into SQL text.
				Me.IRSFISKDVORANI = dtrdSql("IRSFISKDVORANI")
				Me.IRSFISMALTOP = dtrdSql("IRSFISMALTOP")
				Me.IRSFISGENINDTOP = dtrdSql("IRSFISGENINDTOP")
				Me.IRSFISGENMASTOP = dtrdSql("IRSFISGENMASTOP")
				Me.IRSFISBRUTTOPLAM = dtrdSql("IRSFISBRUTTOPLAM")
				Me.IRSFISKDVMATRAHI = dtrdSql("IRSFISKDVMATRAHI")
				Me.IRSFISKDVTUTARI = dtrdSql("IRSFISKDVTUTARI")
				Me.IRSFISARATOPLAM = dtrdSql("IRSFISARATOPLAM")
				Me.IRSFISGENTOPLAM = dtrdSql("IRSFISGENTOPLAM")
				Me.IRSFISDOVTAR = dtrdSql("IRSFISDOVTAR")
				Me.IRSFISDOVTUR = dtrdSql("IRSFISDOVTUR")
				Me.IRSFISDOVKUR = dtrdSql("IRSFISDOVKUR")
				Me.IRSFISTOPOTUT = dtrdSql("IRSFISTOPOTUT")
				Me.IRSFISKALINDYTOP = dtrdSql("IRSFISKALINDYTOP")
				Me.IRSFISKALINDTTOP = dtrdSql("IRSFISKALINDTTOP")
				Me.IRSFISSATINDTOP = dtrdSql("IRSFISSATINDTOP")
				Me.IRSFISSATMASTOP = dtrdSql("IRSFISSATMASTOP")
				Me.IRSFISKDVALTIINDTOP = dtrdSql("IRSFISKDVALTIINDTOP")
				Me.IRSFISKDVALTIEKTOP = dtrdSql("IRSFISKDVALTIEKTOP")
				Me.IRSFISSEVNO = dtrdSql("IRSFISSEVNO")
				Me.IRSFISOTVFLAG = dtrdSql("IRSFISOTVFLAG")
				Me.IRSFISTOPOTV = dtrdSql("IRSFISTOPOTV")
				Me.IRSFISODEMEKOD = dtrdSql("IRSFISODEMEKOD")
				Me.IRSFISSATKOD = dtrdSql("IRSFISSATKOD")
				Me.IRSFISPOSTAKOD = dtrdSql("IRSFISPOSTAKOD")
				Me.IRSFISOZKOD1 = dtrdSql("IRSFISOZKOD1")
				Me.IRSFISOZKOD2 = dtrdSql("IRSFISOZKOD2")
				Me.IRSFISOZKOD3 = dtrdSql("IRSFISOZKOD3")
				Me.IRSFISACIKLAMA2 = dtrdSql("IRSFISACIKLAMA2")
				Me.IRSFISACIKLAMA3 = dtrdSql("IRSFISACIKLAMA3")
				Me.IRSFISHAZTAR = dtrdSql("IRSFISHAZTAR")
				Me.IRSFISHAZNOT = dtrdSql("IRSFISHAZNOT")
				Me.IRSFISKONTKOD = dtrdSql("IRSFISKONTKOD")
				Me.IRSFISKONTTAR = dtrdSql("IRSFISKONTTAR")
				Me.IRSFISKONTNOT = dtrdSql("IRSFISKONTNOT")
				Me.IRSFISONAYKOD = dtrdSql("IRSFISONAYKOD")
				Me.IRSFISONAYTAR = dtrdSql("IRSFISONAYTAR")
				Me.IRSFISONAYNOT = dtrdSql("IRSFISONAYNOT")
				Me.IRSFISTEVTUTAR = dtrdSql("IRSFISTEVTUTAR")
				Me.IRSFISDOVKOD = dtrdSql("IRSFISDOVKOD")
				Me.IRSFISGENDOVTOP = dtrdSql("IRSFISGENDOVTOP")
				Me.IRSFISTEVNO = dtrdSql("IRSFISTEVNO")
				Me.IRSFISTEVORAN = dtrdSql("IRSFISTEVORAN")
				Me.IRSFISISYKOD = dtrdSql("IRSFISISYKOD")
				Me.IRSFISOTVKDVBLOKAJ = dtrdSql("IRSFISOTVKDVBLOKAJ")
				
				
				' A null edit stamp reads as 1899-12-30, while the constructor uses 1900-01-01 for
				' an unset one. Code that tests for "no stamp" has to accept both values.
				Me.dteEditDate = ifDBNull(dtrdSql("dteEditDate"), DateSerial(1899, 12, 30))
				' Reading bTransfer back lets a caller that loads a record and then calls
				' Update_Local keep the flag as it was, since Update_Local writes the field
				' exactly as this object holds it.
				Me.bTransfer = dtrdSql("bTransfer")
			End If
			' The reader is closed on both the hit and the miss path, before the command is
			' disposed.
			dtrdSql.Close()
			dtrdSql.Dispose()
			.Dispose()
			' An exception from ExecuteReader or from a conversion above leaves the method before
			' this point. Such failures never produce a False result; they reach the caller.
			Select_Local = True
		End With
	End Function
	''' <summary>
	''' Reloads this object's fields from the server row with the same IRSFISREFNO. If no row
	''' matches, the fields are left as they were and the result is still True. bTransfer and
	''' dteEditDate are not touched.
	''' </summary>
	Public Function Select_Online() As Boolean
		Dim cmdSql As New SqlClient.SqlCommand
		Dim dtrdSql As SqlClient.SqlDataReader
		Dim bConnect As Boolean
		
		Select_Online = False
		bConnect = False
		' When the server cannot be reached, a message is shown and the result stays False.
		If StartDBConn() = False Then
			MsgBox("Uzak sunucu bağlantısı yapılamadı!")
			Exit Function
		Else
			bConnect = True
		End If
		
		With cmdSql
			.Connection = modMain.dbConn
			' The columns are named here instead of SELECT *. Every column read below must appear
			' in this list, or the reader raises an error when asked for a name it does not hold.
			.CommandText = "SELECT IRSFISREFNO, " & _
				"IRSFISTAR,IRSFISTIPI,IRSFISGCFLAG,IRSFISKAYONC,IRSFISIPTALFLAG,IRSFISKAYNAK,IRSFISSTKREFNO, " & _
				"IRSFISFATREFNO,IRSFISFATTAR,IRSFISFATKONT,IRSFISFATFLAG,IRSFISKAPFLAG,IRSFISBASFLAG,IRSFISOZELFIS, " & _
				"IRSFISDEPOFLAG,IRSFISIADEFLAG,IRSFISKDVDAHILFLAG,IRSFISTEVKIFATFLAG,IRSFISANADEPO,IRSFISPARTIKOD,IRSFISMASMER, " & _
				"IRSFISCARKOD,IRSFISCARUNVAN,IRSFISADRESNO,IRSFISADRES1,IRSFISADRES2,IRSFISADRES3,IRSFISULKE, " & _
				"IRSFISIL,IRSFISILCE,IRSFISVERDAIRE,IRSFISVERHESNO,IRSFISSAAT,IRSFISVADETAR,IRSFISKDVVADETAR, " & _
				"IRSFISFATURATAR,IRSFISFATURANO,IRSFISEVRAKNO1,IRSFISEVRAKNO2,IRSFISEVRAKNO3,IRSFISACIKLAMA1,IRSFISHAZKOD, " & _
				"IRSFISKDVORANI,IRSFISMALTOP,IRSFISGENINDTOP,IRSFISGENMASTOP,IRSFISBRUTTOPLAM,IRSFISKDVMATRAHI,IRSFISKDVTUTARI, " & _
				"IRSFISARATOPLAM,IRSFISGENTOPLAM,IRSFISDOVTAR,IRSFISDOVTUR,IRSFISDOVKUR,IRSFISTOPOTUT,IRSFISKALINDYTOP, " & _
				"IRSFISKALINDTTOP,IRSFISSATINDTOP,IRSFISSATMASTOP,IRSFISKDVALTIINDTOP,IRSFISKDVALTIEKTOP,IRSFISSEVNO,IRSFISOTVFLAG, " & _
				"IRSFISTOPOTV,IRSFISODEMEKOD,IRSFISSATKOD,IRSFISPOSTAKOD,IRSFISOZKOD1,IRSFISOZKOD2,IRSFISOZKOD3, " & _
				"IRSFISACIKLAMA2,IRSFISACIKLAMA3,IRSFISHAZTAR,IRSFISHAZNOT,IRSFISKONTKOD,IRSFISKONTTAR,IRSFISKONTNOT, " & _
				"IRSFISONAYKOD,IRSFISONAYTAR,IRSFISONAYNOT,IRSFISTEVTUTAR,IRSFISDOVKOD,IRSFISGENDOVTOP,IRSFISTEVNO, " & _
				"IRSFISTEVORAN,IRSFISISYKOD,IRSFISOTVKDVBLOKAJ FROM IRSFIS WHERE IRSFISREFNO = " & Me.IRSFISREFNO
			' The query runs against the server table IRSFIS, not the local tbIRSFIS.
			dtrdSql = .ExecuteReader
			' Only the first server row is used. If the server holds several rows with this
			' IRSFISREFNO, which one fills the fields is up to the server, since the query has no
			' ORDER BY.
			If dtrdSql.Read Then
				' Nulls become 0, "" or 1900-01-01, matching the constructor defaults. Apostrophes
				' in text are replaced by spaces, so A'B arrives as A B and downloaded text holds
				' no apostrophe.
				Me.IRSFISREFNO = ifDBNull(dtrdSql("IRSFISREFNO"), 0)
				Me.IRSFISTAR = ifDBNull(dtrdSql("IRSFISTAR"), DateSerial(1900, 1, 1))
				Me.IRSFISTIPI = ifDBNull(dtrdSql("IRSFISTIPI"), 0)
				Me.IRSFISGCFLAG = ifDBNull(dtrdSql("IRSFISGCFLAG"), 0)
				Me.IRSFISKAYONC = ifDBNull(dtrdSql("IRSFISKAYONC"), 0)
				Me.IRSFISIPTALFLAG = ifDBNull(dtrdSql("IRSFISIPTALFLAG"), 0)
				Me.IRSFISKAYNAK = ifDBNull(dtrdSql("IRSFISKAYNAK"), 0)
				Me.IRSFISSTKREFNO = ifDBNull(dtrdSql("IRSFISSTKREFNO"), 0)
				Me.IRSFISFATREFNO = ifDBNull(dtrdSql("IRSFISFATREFNO"), 0)
				Me.IRSFISFATTAR = ifDBNull(dtrdSql("IRSFISFATTAR"), DateSerial(1900, 1, 1))
				Me.IRSFISFATKONT = ifDBNull(dtrdSql("IRSFISFATKONT"), 0)
				Me.IRSFISFATFLAG = ifDBNull(dtrdSql("IRSFISFATFLAG"), 0)
				Me.IRSFISKAPFLAG = ifDBNull(dtrdSql("IRSFISKAPFLAG"), 0)
				Me.IRSFISBASFLAG = ifDBNull(dtrdSql("IRSFISBASFLAG"), 0)
				Me.IRSFISOZELFIS = ifDBNull(dtrdSql("IRSFISOZELFIS"), 0)
				Me.IRSFISDEPOFLAG = ifDBNull(dtrdSql("IRSFISDEPOFLAG"), 0)
				Me.IRSFISIADEFLAG = ifDBNull(dtrdSql("IRSFISIADEFLAG"), 0)
				Me.IRSFISKDVDAHILFLAG = ifDBNull(dtrdSql("IRSFISKDVDAHILFLAG"), 0)
				Me.IRSFISTEVKIFATFLAG = ifDBNull(dtrdSql("IRSFISTEVKIFATFLAG"), 0)
				' Text is not trimmed on the way in; trimming happens only when the value is
				' written again. For example, a server value " X'Y " becomes " X Y " here and is
				' stored as "X Y" by a later write.
				Me.IRSFISANADEPO = Replace(ifDBNull(dtrdSql("IRSFISANADEPO"), ""), "'", " ")
				Me.IRSFISPARTIKOD = Replace(ifDBNull(dtrdSql("IRSFISPARTIKOD"), ""), "'", " ")
				Me.IRSFISMASMER = Replace(ifDBNull(dtrdSql("IRSFISMASMER"), ""), "'", " ")
				Me.IRSFISCARKOD = Replace(ifDBNull(dtrdSql("IRSFISCARKOD"), ""), "'", " ")
				Me.IRSFISCARUNVAN = Replace(ifDBNull(dtrdSql("IRSFISCARUNVAN"), ""), "'", " ")
				Me.IRSFISADRESNO = ifDBNull(dtrdSql("IRSFISADRESNO"), 0)
				Me.IRSFISADRES1 = Replace(ifDBNull(dtrdSql("IRSFISADRES1"), ""), "'", " ")
				Me.IRSFISADRES2 = Replace(ifDBNull(dtrdSql("IRSFISADRES2"), ""), "'", " ")
				Me.IRSFISADRES3 = Replace(ifDBNull(dtrdSql("IRSFISADRES3"), ""), "'", " ")
				Me.IRSFISULKE = Replace(ifDBNull(dtrdSql("IRSFISULKE"), ""), "'", " ")
				Me.IRSFISIL = Replace(ifDBNull(dtrdSql("IRSFISIL"), ""), "'", " ")
				Me.IRSFISILCE = Replace(ifDBNull(dtrdSql("IRSFISILCE"), ""), "'", " ")
				Me.IRSFISVERDAIRE = Replace(ifDBNull(dtrdSql("IRSFISVERDAIRE"), ""), "'", " ")
				Me.IRSFISVERHESNO = Replace(ifDBNull(dtrdSql("IRSFISVERHESNO"), ""), "'", " ")
				Me.IRSFISSAAT = Replace(ifDBNull(dtrdSql("IRSFISSAAT"), ""), "'", " ")
				Me.IRSFISVADETAR = ifDBNull(dtrdSql("IRSFISVADETAR"), DateSerial(1900, 1, 1))
				Me.IRSFISKDVVADETAR = ifDBNull(dtrdSql("IRSFISKDVVADETAR"), DateSerial(1900, 1, 1))
				Me.IRSFISFATURATAR = ifDBNull(dtrdSql("IRSFISFATURATAR"), DateSerial(1900, 1, 1))
				Me.IRSFISFATURANO = Replace(ifDBNull(dtrdSql("IRSFISFATURANO"), ""), "'", " ")
				Me.IRSFISEVRAKNO1 = Replace(ifDBNull(dtrdSql("IRSFISEVRAKNO1"), ""), "'", " ")
				Me.IRSFISEVRAKNO2 = Replace(ifDBNull(dtrdSql("IRSFISEVRAKNO2"), ""), "'", " ")
				Me.IRSFISEVRAKNO3 = Replace(ifDBNull(dtrdSql("IRSFISEVRAKNO3"), ""), "'", " ")
				Me.IRSFISACIKLAMA1 = Replace(ifDBNull(dtrdSql("IRSFISACIKLAMA1"), ""), "'", " ")
				Me.IRSFISHAZKOD = Replace(ifDBNull(dtrdSql("IRSFISHAZKOD"), ""), "'", " ")
				' A null server number becomes 0, which afterwards cannot be told apart from a
				' stored 0.
				Me.IRSFISKDVORANI = ifDBNull(dtrdSql("IRSFISKDVORANI"), 0)
				Me.IRSFISMALTOP = ifDBNull(dtrdSql("IRSFISMALTOP"), 0)
				Me.IRSFISGENINDTOP = ifDBNull(dtrdSql("IRSFISGENINDTOP"), 0)
				Me.IRSFISGENMASTOP = ifDBNull(dtrdSql("IRSFISGENMASTOP"), 0)
				Me.IRSFISBRUTTOPLAM = ifDBNull(dtrdSql("IRSFISBRUTTOPLAM"), 0)
				Me.IRSFISKDVMATRAHI = ifDBNull(dtrdSql("IRSFISKDVMATRAHI"), 0)
				Me.IRSFISKDVTUTARI = ifDBNull(dtrdSql("IRSFISKDVTUTARI"), 0)
				Me.IRSFISARATOPLAM = ifDBNull(dtrdSql("IRSFISARATOPLAM"), 0)
				Me.IRSFISGENTOPLAM = ifDBNull(dtrdSql("IRSFISGENTOPLAM"), 0)
				Me.IRSFISDOVTAR = ifDBNull(dtrdSql("IRSFISDOVTAR"), DateSerial(1900, 1, 1))
				Me.IRSFISDOVTUR = Replace(ifDBNull(dtrdSql("IRSFISDOVTUR"), ""), "'", " ")
				Me.IRSFISDOVKUR = ifDBNull(dtrdSql("IRSFISDOVKUR"), 0)
				Me.IRSFISTOPOTUT = ifDBNull(dtrdSql("IRSFISTOPOTUT"), 0)
				Me.IRSFISKALINDYTOP = ifDBNull(dtrdSql("IRSFISKALINDYTOP"), 0)
				Me.IRSFISKALINDTTOP = ifDBNull(dtrdSql("IRSFISKALINDTTOP"), 0)
				Me.IRSFISSATINDTOP = ifDBNull(dtrdSql("IRSFISSATINDTOP"), 0)
				Me.IRSFISSATMASTOP = ifDBNull(dtrdSql("IRSFISSATMASTOP"), 0)
				Me.IRSFISKDVALTIINDTOP = ifDBNull(dtrdSql("IRSFISKDVALTIINDTOP"), 0)
				Me.IRSFISKDVALTIEKTOP = ifDBNull(dtrdSql("IRSFISKDVALTIEKTOP"), 0)
				Me.IRSFISSEVNO = ifDBNull(dtrdSql("IRSFISSEVNO"), 0)
				Me.IRSFISOTVFLAG = ifDBNull(dtrdSql("IRSFISOTVFLAG"), 0)
				Me.IRSFISTOPOTV = ifDBNull(dtrdSql("IRSFISTOPOTV"), 0)
				Me.IRSFISODEMEKOD = Replace(ifDBNull(dtrdSql("IRSFISODEMEKOD"), ""), "'", " ")
				Me.IRSFISSATKOD = Replace(ifDBNull(dtrdSql("IRSFISSATKOD"), ""), "'", " ")
				Me.IRSFISPOSTAKOD = Replace(ifDBNull(dtrdSql("IRSFISPOSTAKOD"), ""), "'", " ")
				Me.IRSFISOZKOD1 = Replace(ifDBNull(dtrdSql("IRSFISOZKOD1"), ""), "'", " ")
				Me.IRSFISOZKOD2 = Replace(ifDBNull(dtrdSql("IRSFISOZKOD2"), ""), "'", " ")
				Me.IRSFISOZKOD3 = Replace(ifDBNull(dtrdSql("IRSFISOZKOD3"), ""), "'", " ")
				Me.IRSFISACIKLAMA2 = Replace(ifDBNull(dtrdSql("IRSFISACIKLAMA2"), ""), "'", " ")
				Me.IRSFISACIKLAMA3 = Replace(ifDBNull(dtrdSql("IRSFISACIKLAMA3"), ""), "'", " ")
				Me.IRSFISHAZTAR = ifDBNull(dtrdSql("IRSFISHAZTAR"), DateSerial(1900, 1, 1))
				Me.IRSFISHAZNOT = Replace(ifDBNull(dtrdSql("IRSFISHAZNOT"), ""), "'", " ")
				Me.IRSFISKONTKOD = Replace(ifDBNull(dtrdSql("IRSFISKONTKOD"), ""), "'", " ")
				Me.IRSFISKONTTAR = ifDBNull(dtrdSql("IRSFISKONTTAR"), DateSerial(1900, 1, 1))
				Me.IRSFISKONTNOT = Replace(ifDBNull(dtrdSql("IRSFISKONTNOT"), ""), "'", " ")
				Me.IRSFISONAYKOD = Replace(ifDBNull(dtrdSql("IRSFISONAYKOD"), ""), "'", " ")
				Me.IRSFISONAYTAR = ifDBNull(dtrdSql("IRSFISONAYTAR"), DateSerial(1900, 1, 1))
				Me.IRSFISONAYNOT = Replace(ifDBNull(dtrdSql("IRSFISONAYNOT"), ""), "'", " ")
				Me.IRSFISTEVTUTAR = ifDBNull(dtrdSql("IRSFISTEVTUTAR"), 0)
				Me.IRSFISDOVKOD = Replace(ifDBNull(dtrdSql("IRSFISDOVKOD"), ""), "'", " ")
				Me.IRSFISGENDOVTOP = ifDBNull(dtrdSql("IRSFISGENDOVTOP"), 0)
				Me.IRSFISTEVNO = ifDBNull(dtrdSql("IRSFISTEVNO"), 0)
				Me.IRSFISTEVORAN = ifDBNull(dtrdSql("IRSFISTEVORAN"), 0)
				Me.IRSFISISYKOD = Replace(ifDBNull(dtrdSql("IRSFISISYKOD"), ""), "'", " ")
				Me.IRSFISOTVKDVBLOKAJ = ifDBNull(dtrdSql("IRSFISOTVKDVBLOKAJ"), 0)
			End If
			' Closing the reader lets the server connection run another command. Without multiple
			' active result sets, a second command would fail while this reader stayed open.
			dtrdSql.Close()
			' No error handler is set in this method, unlike UploadToServer. A failure in the
			' query or in a conversion leaves before this line and reaches the caller as an
			' exception.
			Select_Online = True
			
			If bConnect = False Then
				StopDBConn()
			End If
		End With
	End Function
	''' <summary>
	''' Sends this object's fields to the server table IRSFIS. It runs an INSERT when no server row
	''' has this IRSFISREFNO and an UPDATE otherwise. It neither sends nor changes bTransfer or
	''' dteEditDate. It returns True after the chosen statement runs, and False when a connection is
	''' missing or any error is caught.
	''' </summary>
	Public Function UploadToServer() As Boolean
		' Any runtime error jumps to L0, which shows the error number and text and returns False.
		' The normal path leaves through Return True before reaching L0.
		On Error GoTo L0
		Dim cmdSql As New SqlClient.SqlCommand
		Dim dtrdSql As SqlClient.SqlDataReader
		Dim bConnect As Boolean
		' bInsert carries the result of the existence check into the choice between the INSERT and
		' UPDATE branches.
		Dim bInsert As Boolean
		
		' The result is cleared first, so each early exit and the error path return False.
		UploadToServer = False
		
		' The local connection must be open even though the upload only sends fields already held
		' in this object. When it is closed, nothing is sent and the result is False.
		If (modMain.dbConnCE.State <> ConnectionState.Open) Then
			MsgBox("Yerel veri tabanı bağlantısı yok!")
			Exit Function
		End If
		
		bConnect = False
		If StartDBConn() = False Then
			MsgBox("Uzak sunucu bağlantısı yapılamadı!")
			Exit Function
		End If
		bConnect = True
		With cmdSql
			' The existence check, the INSERT and the UPDATE all run through this one command
			' object on the server connection, changing only its CommandText.
			.Connection = dbConn
			' TOP 1 is enough because the result only decides between insert and update.
			.CommandText = "SELECT TOP 1 IRSFISREFNO FROM IRSFIS " & _
				" WHERE IRSFISREFNO = " & Me.IRSFISREFNO
			' Because the record number is spliced in as bare digits, this check and the following
			' write both key on exactly the same value.
			dtrdSql = .ExecuteReader
			' Insert is the default, so an empty result leads to the INSERT branch.
			bInsert = True
			' A matching row on the server turns the upload into an update. No match means an
			' insert. Both cases are keyed on IRSFISREFNO.
			If dtrdSql.Read Then
				bInsert = False
			End If
			' The reader has to be closed before the same command and connection run the insert or
			' update. A SqlClient connection without multiple active result sets allows only one
			' open reader at a time.
			dtrdSql.Close()
			' Exactly one of the two statements runs on each successful call.
			If bInsert = True Then
				' This text must match InsertQuery column for column. It carries neither bTransfer
				' nor dteEditDate.
				.CommandText = "INSERT INTO IRSFIS (IRSFISREFNO, " & _
					"IRSFISTAR,IRSFISTIPI,IRSFISGCFLAG,IRSFISKAYONC,IRSFISIPTALFLAG,IRSFISKAYNAK,IRSFISSTKREFNO, " & _
					"IRSFISFATREFNO,IRSFISFATTAR,IRSFISFATKONT,IRSFISFATFLAG,IRSFISKAPFLAG,IRSFISBASFLAG,IRSFISOZELFIS, " & _
					"IRSFISDEPOFLAG,IRSFISIADEFLAG,IRSFISKDVDAHILFLAG,IRSFISTEVKIFATFLAG,IRSFISANADEPO,IRSFISPARTIKOD,IRSFISMASMER, " & _
					"IRSFISCARKOD,IRSFISCARUNVAN,IRSFISADRESNO,IRSFISADRES1,IRSFISADRES2,IRSFISADRES3,IRSFISULKE, " & _
					"IRSFISIL,IRSFISILCE,IRSFISVERDAIRE,IRSFISVERHESNO,IRSFISSAAT,IRSFISVADETAR,IRSFISKDVVADETAR, " & _
					"IRSFISFATURATAR,IRSFISFATURANO,IRSFISEVRAKNO1,IRSFISEVRAKNO2,IRSFISEVRAKNO3,IRSFISACIKLAMA1,IRSFISHAZKOD, " & _
					"IRSFISKDVORANI,IRSFISMALTOP,IRSFISGENINDTOP,IRSFISGENMASTOP,IRSFISBRUTTOPLAM,IRSFISKDVMATRAHI,IRSFISKDVTUTARI, " & _
					"IRSFISARATOPLAM,IRSFISGENTOPLAM,IRSFISDOVTAR,IRSFISDOVTUR,IRSFISDOVKUR,IRSFISTOPOTUT,IRSFISKALINDYTOP, " & _
					"IRSFISKALINDTTOP,IRSFISSATINDTOP,IRSFISSATMASTOP,IRSFISKDVALTIINDTOP,IRSFISKDVALTIEKTOP,IRSFISSEVNO,IRSFISOTVFLAG, " & _
					"IRSFISTOPOTV,IRSFISODEMEKOD,IRSFISSATKOD,IRSFISPOSTAKOD,IRSFISOZKOD1,IRSFISOZKOD2,IRSFISOZKOD3, " & _
					"IRSFISACIKLAMA2,IRSFISACIKLAMA3,IRSFISHAZTAR,IRSFISHAZNOT,IRSFISKONTKOD,IRSFISKONTTAR,IRSFISKONTNOT, " & _
					"IRSFISONAYKOD,IRSFISONAYTAR,IRSFISONAYNOT,IRSFISTEVTUTAR,IRSFISDOVKOD,IRSFISGENDOVTOP,IRSFISTEVNO, " & _
					"IRSFISTEVORAN,IRSFISISYKOD,IRSFISOTVKDVBLOKAJ) VALUES (" & _
					Me.IRSFISREFNO & ", " & _
					modUtility.SQLDateTime(Me.IRSFISTAR) & "," & _
					Me.IRSFISTIPI & "," & _
					Me.IRSFISGCFLAG & "," & _
					Me.IRSFISKAYONC & "," & _
					Me.IRSFISIPTALFLAG & "," & _
					Me.IRSFISKAYNAK & "," & _
					Me.IRSFISSTKREFNO & ", " & _
					Me.IRSFISFATREFNO & "," & _
					modUtility.SQLDateTime(Me.IRSFISFATTAR) & "," & _
					Me.IRSFISFATKONT & "," & _
					Me.IRSFISFATFLAG & "," & _
					Me.IRSFISKAPFLAG & "," & _
					Me.IRSFISBASFLAG & "," & _
					Me.IRSFISOZELFIS & ", " & _
					Me.IRSFISDEPOFLAG & "," & _
					Me.IRSFISIADEFLAG & "," & _
					Me.IRSFISKDVDAHILFLAG & "," & _
					Me.IRSFISTEVKIFATFLAG & ",'" & _
					Replace(Trim(Me.IRSFISANADEPO), "'", "''") & "','" & _
					Replace(Trim(Me.IRSFISPARTIKOD), "'", "''") & "','" & _
					Replace(Trim(Me.IRSFISMASMER), "'", "''") & "', '" & _
					Replace(Trim(Me.IRSFISCARKOD), "'", "''") & "','" & _
					Replace(Trim(Me.IRSFISCARUNVAN), "'", "''") & "'," & _
					Me.IRSFISADRESNO & ",'" & _
					Replace(Trim(Me.IRSFISADRES1), "'", "''") & "','" & _
					Replace(Trim(Me.IRSFISADRES2), "'", "''") & "','" & _
					Replace(Trim(Me.IRSFISADRES3), "'", "''") & "','" & _
					Replace(Trim(Me.IRSFISULKE), "'", "''") & "', '" & _
					Replace(Trim(Me.IRSFISIL), "'", "''") & "','" & _
					Replace(Trim(Me.IRSFISILCE), "'", "''") & "','" & _
					Replace(Trim(Me.IRSFISVERDAIRE), "'", "''") & "','" & _
					Replace(Trim(Me.IRSFISVERHESNO), "'", "''") & "','" & _
					Replace(Trim(Me.IRSFISSAAT), "'", "''") & "'," & _
					modUtility.SQLDateTime(Me.IRSFISVADETAR) & "," & _
					modUtility.SQLDateTime(Me.IRSFISKDVVADETAR) & ", " & _
					modUtility.SQLDateTime(Me.IRSFISFATURATAR) & ",'" & _
					Replace(Trim(Me.IRSFISFATURANO), "'", "''") & "','" & _
					Replace(Trim(Me.IRSFISEVRAKNO1), "'", "''") & "','" & _
					Replace(Trim(Me.IRSFISEVRAKNO2), "'", "''") & "','" & _
					Replace(Trim(Me.IRSFISEVRAKNO3), "'", "''") & "','" & _
					Replace(Trim(Me.IRSFISACIKLAMA1), "'", "''") & "','" & _
					Replace(Trim(Me.IRSFISHAZKOD), "'", "''") & "', " & _
					modUtility.CommaToPoint(Me.IRSFISKDVORANI) & "," & _
					modUtility.CommaToPoint(Me.IRSFISMALTOP) & "," & _
					modUtility.CommaToPoint(Me.IRSFISGENINDTOP) & "," & _
					modUtility.CommaToPoint(Me.IRSFISGENMASTOP) & "," & _
					modUtility.CommaToPoint(Me.IRSFISBRUTTOPLAM) & "," & _
					modUtility.CommaToPoint(Me.IRSFISKDVMATRAHI) & "," & _
					modUtility.CommaToPoint(Me.IRSFISKDVTUTARI) & ", " & _
					modUtility.CommaToPoint(Me.IRSFISARATOPLAM) & "," & _
					modUtility.CommaToPoint(Me.IRSFISGENTOPLAM) & "," & _
					modUtility.SQLDateTime(Me.IRSFISDOVTAR) & ",'" & _
					Replace(Trim(Me.IRSFISDOVTUR), "'", "''") & "'," & _
					modUtility.CommaToPoint(Me.IRSFISDOVKUR) & "," & _
					modUtility.CommaToPoint(Me.IRSFISTOPOTUT) & "," & _
					modUtility.CommaToPoint(Me.IRSFISKALINDYTOP) & ", " & _
					modUtility.CommaToPoint(Me.IRSFISKALINDTTOP) & "," & _
					modUtility.CommaToPoint(Me.IRSFISSATINDTOP) & "," & _
					modUtility.CommaToPoint(Me.IRSFISSATMASTOP) & "," & _
					modUtility.CommaToPoint(Me.IRSFISKDVALTIINDTOP) & "," & _
					modUtility.CommaToPoint(Me.IRSFISKDVALTIEKTOP) & "," & _
					Me.IRSFISSEVNO & "," & _
					Me.IRSFISOTVFLAG & ", " & _
					modUtility.CommaToPoint(Me.IRSFISTOPOTV) & ",'" & _
					Replace(Trim(Me.IRSFISODEMEKOD), "'", "''") & "','" & _
					Replace(Trim(Me.IRSFISSATKOD), "'", "''") & "','" & _
					Replace(Trim(Me.IRSFISPOSTAKOD), "'", "''") & "','" & _
					Replace(Trim(Me.IRSFISOZKOD1), "'", "''") & "','" & _
					Replace(Trim(Me.IRSFISOZKOD2), "'", "''") & "','" & _
					Replace(Trim(Me.IRSFISOZKOD3), "'", "''") & "', '" & _
					Replace(Trim(Me.IRSFISACIKLAMA2), "'", "''") & "','" & _
					Replace(Trim(Me.IRSFISACIKLAMA3), "'", "''") & "'," & _
					modUtility.SQLDateTime(Me.IRSFISHAZTAR) & ",'" & _
					Replace(Trim(Me.IRSFISHAZNOT), "'", "''") & "','" & _
					Replace(Trim(Me.IRSFISKONTKOD), "'", "''") & "'," & _
					modUtility.SQLDateTime(Me.IRSFISKONTTAR) & ",'" & _
					Replace(Trim(Me.IRSFISKONTNOT), "'", "''") & "', '" & _
					Replace(Trim(Me.IRSFISONAYKOD), "'", "''") & "'," & _
					modUtility.SQLDateTime(Me.IRSFISONAYTAR) & ",'" & _
					Replace(Trim(Me.IRSFISONAYNOT), "'", "''") & "'," & _
					modUtility.CommaToPoint(Me.IRSFISTEVTUTAR) & ",'" & _
					Replace(Trim(Me.IRSFISDOVKOD), "'", "''") & "'," & _
					modUtility.CommaToPoint(Me.IRSFISGENDOVTOP) & "," & _
					Me.IRSFISTEVNO & ", " & _
					modUtility.CommaToPoint(Me.IRSFISTEVORAN) & ",'" & _
					Replace(Trim(Me.IRSFISISYKOD), "'", "''") & "'," & _
					Me.IRSFISOTVKDVBLOKAJ & " )"
				' On success, one server row is added. A failure here jumps to L0, and no row is
				' added.
				.ExecuteNonQuery()
			Else
				' Sets the same columns as the insert branch. IRSFISREFNO is assigned its own
				' value, so the server record number never changes through an upload.
				.CommandText = "UPDATE IRSFIS SET IRSFISREFNO = " & Me.IRSFISREFNO & _
					",IRSFISTAR = " & modUtility.SQLDateTime(Me.IRSFISTAR) & _
					",IRSFISTIPI = " & Me.IRSFISTIPI & _
					",IRSFISGCFLAG = " & Me.IRSFISGCFLAG & _
					",IRSFISKAYONC = " & Me.IRSFISKAYONC & _
					",IRSFISIPTALFLAG = " & Me.IRSFISIPTALFLAG & _
					",IRSFISKAYNAK = " & Me.IRSFISKAYNAK & _
					",IRSFISSTKREFNO = " & Me.IRSFISSTKREFNO & _
					",IRSFISFATREFNO = " & Me.IRSFISFATREFNO & _
					",IRSFISFATTAR = " & modUtility.SQLDateTime(Me.IRSFISFATTAR) & _
					",IRSFISFATKONT = " & Me.IRSFISFATKONT & _
					",IRSFISFATFLAG = " & Me.IRSFISFATFLAG & _
					",IRSFISKAPFLAG = " & Me.IRSFISKAPFLAG & _
					",IRSFISBASFLAG = " & Me.IRSFISBASFLAG & _
					",IRSFISOZELFIS = " & Me.IRSFISOZELFIS & _
					",IRSFISDEPOFLAG = " & Me.IRSFISDEPOFLAG & _
					",IRSFISIADEFLAG = " & Me.IRSFISIADEFLAG & _
					",IRSFISKDVDAHILFLAG = " & Me.IRSFISKDVDAHILFLAG & _
					",IRSFISTEVKIFATFLAG = " & Me.IRSFISTEVKIFATFLAG & _
					",IRSFISANADEPO = '" & Replace(Trim(Me.IRSFISANADEPO), "'", "''") & _
					"',IRSFISPARTIKOD = '" & Replace(Trim(Me.IRSFISPARTIKOD), "'", "''") & _
					"',IRSFISMASMER = '" & Replace(Trim(Me.IRSFISMASMER), "'", "''") & _
					"',IRSFISCARKOD = '" & Replace(Trim(Me.IRSFISCARKOD), "'", "''") & _
					"',IRSFISCARUNVAN = '" & Replace(Trim(Me.IRSFISCARUNVAN), "'", "''") & _
					"',IRSFISADRESNO = " & Me.IRSFISADRESNO & _
					",IRSFISADRES1 = '" & Replace(Trim(Me.IRSFISADRES1), "'", "''") & _
					"',IRSFISADRES2 = '" & Replace(Trim(Me.IRSFISADRES2), "'", "''") & _
					"',IRSFISADRES3 = '" & Replace(Trim(Me.IRSFISADRES3), "'", "''") & _
					"',IRSFISULKE = '" & Replace(Trim(Me.IRSFISULKE), "'", "''") & _
					"',IRSFISIL = '" & Replace(Trim(Me.IRSFISIL), "'", "''") & _
					"',IRSFISILCE = '" & Replace(Trim(Me.IRSFISILCE), "'", "''") & _
					"',IRSFISVERDAIRE = '" & Replace(Trim(Me.IRSFISVERDAIRE), "'", "''") & _
					"',IRSFISVERHESNO = '" & Replace(Trim(Me.IRSFISVERHESNO), "'", "''") & _
					"',IRSFISSAAT = '" & Replace(Trim(Me.IRSFISSAAT), "'", "''") & _
					"',IRSFISVADETAR = " & modUtility.SQLDateTime(Me.IRSFISVADETAR) & _
					",IRSFISKDVVADETAR = " & modUtility.SQLDateTime(Me.IRSFISKDVVADETAR) & _
					",IRSFISFATURATAR = " & modUtility.SQLDateTime(Me.IRSFISFATURATAR) & _
					",IRSFISFATURANO = '" & Replace(Trim(Me.IRSFISFATURANO), "'", "''") & _
					"',IRSFISEVRAKNO1 = '" & Replace(Trim(Me.IRSFISEVRAKNO1), "'", "''") & _
					"',IRSFISEVRAKNO2 = '" & Replace(Trim(Me.IRSFISEVRAKNO2), "'", "''") & _
					"',IRSFISEVRAKNO3 = '" & Replace(Trim(Me.IRSFISEVRAKNO3), "'", "''") & _
					"',IRSFISACIKLAMA1 = '" & Replace(Trim(Me.IRSFISACIKLAMA1), "'", "''") & _
					"',IRSFISHAZKOD = '" & Replace(Trim(Me.IRSFISHAZKOD), "'", "''") & _
					"',IRSFISKDVORANI = " & modUtility.CommaToPoint(Me.IRSFISKDVORANI) & _
					",IRSFISMALTOP = " & modUtility.CommaToPoint(Me.IRSFISMALTOP) & _
					",IRSFISGENINDTOP = " & modUtility.CommaToPoint(Me.IRSFISGENINDTOP) & _
					",IRSFISGENMASTOP = " & modUtility.CommaToPoint(Me.IRSFISGENMASTOP) & _
					",IRSFISBRUTTOPLAM = " & modUtility.CommaToPoint(Me.IRSFISBRUTTOPLAM) & _
					",IRSFISKDVMATRAHI = " & modUtility.CommaToPoint(Me.IRSFISKDVMATRAHI) & _
					",IRSFISKDVTUTARI = " & modUtility.CommaToPoint(Me.IRSFISKDVTUTARI) & _
					",IRSFISARATOPLAM = " & modUtility.CommaToPoint(Me.IRSFISARATOPLAM) & _
					",IRSFISGENTOPLAM = " & modUtility.CommaToPoint(Me.IRSFISGENTOPLAM) & _
					",IRSFISDOVTAR = " & modUtility.SQLDateTime(Me.IRSFISDOVTAR) & _
					",IRSFISDOVTUR = '" & Replace(Trim(Me.IRSFISDOVTUR), "'", "''") & _
					"',IRSFISDOVKUR = " & modUtility.CommaToPoint(Me.IRSFISDOVKUR) & _
					",IRSFISTOPOTUT = " & modUtility.CommaToPoint(Me.IRSFISTOPOTUT) & _
					",IRSFISKALINDYTOP = " & modUtility.CommaToPoint(Me.IRSFISKALINDYTOP) & _
					",IRSFISKALINDTTOP = " & modUtility.CommaToPoint(Me.IRSFISKALINDTTOP) & _
					",IRSFISSATINDTOP = " & modUtility.CommaToPoint(Me.IRSFISSATINDTOP) & _
					",IRSFISSATMASTOP = " & modUtility.CommaToPoint(Me.IRSFISSATMASTOP) & _
					",IRSFISKDVALTIINDTOP = " & modUtility.CommaToPoint(Me.IRSFISKDVALTIINDTOP) & _
					",IRSFISKDVALTIEKTOP = " & modUtility.CommaToPoint(Me.IRSFISKDVALTIEKTOP) & _
					",IRSFISSEVNO = " & Me.IRSFISSEVNO & _
					",IRSFISOTVFLAG = " & Me.IRSFISOTVFLAG & _
					",IRSFISTOPOTV = " & modUtility.CommaToPoint(Me.IRSFISTOPOTV) & _
					",IRSFISODEMEKOD = '" & Replace(Trim(Me.IRSFISODEMEKOD), "'", "''") & _
					"',IRSFISSATKOD = '" & Replace(Trim(Me.IRSFISSATKOD), "'", "''") & _
					"',IRSFISPOSTAKOD = '" & Replace(Trim(Me.IRSFISPOSTAKOD), "'", "''") & _
					"',IRSFISOZKOD1 = '" & Replace(Trim(Me.IRSFISOZKOD1), "'", "''") & _
					"',IRSFISOZKOD2 = '" & Replace(Trim(Me.IRSFISOZKOD2), "'", "''") & _
					"',IRSFISOZKOD3 = '" & Replace(Trim(Me.IRSFISOZKOD3), "'", "''") & _
					"',IRSFISACIKLAMA2 = '" & Replace(Trim(Me.IRSFISACIKLAMA2), "'", "''") & _
					"',IRSFISACIKLAMA3 = '" & Replace(Trim(Me.IRSFISACIKLAMA3), "'", "''") & _
					"',IRSFISHAZTAR = " & modUtility.SQLDateTime(Me.IRSFISHAZTAR) & _
					",IRSFISHAZNOT = '" & Replace(Trim(Me.IRSFISHAZNOT), "'", "''") & _
					"',IRSFISKONTKOD = '" & Replace(Trim(Me.IRSFISKONTKOD), "'", "''") & _
					"',IRSFISKONTTAR = " & modUtility.SQLDateTime(Me.IRSFISKONTTAR) & _
					",IRSFISKONTNOT = '" & Replace(Trim(Me.IRSFISKONTNOT), "'", "''") & _
					"',IRSFISONAYKOD = '" & Replace(Trim(Me.IRSFISONAYKOD), "'", "''") & _
					"',IRSFISONAYTAR = " & modUtility.SQLDateTime(Me.IRSFISONAYTAR) & _
					",IRSFISONAYNOT = '" & Replace(Trim(Me.IRSFISONAYNOT), "'", "''") & _
					"',IRSFISTEVTUTAR = " & modUtility.CommaToPoint(Me.IRSFISTEVTUTAR) & _
					",IRSFISDOVKOD = '" & Replace(Trim(Me.IRSFISDOVKOD), "'", "''") & _
					"',IRSFISGENDOVTOP = " & modUtility.CommaToPoint(Me.IRSFISGENDOVTOP) & _
					",IRSFISTEVNO = " & Me.IRSFISTEVNO & _
					",IRSFISTEVORAN = " & modUtility.CommaToPoint(Me.IRSFISTEVORAN) & _
					",IRSFISISYKOD = '" & Replace(Trim(Me.IRSFISISYKOD), "'", "''") & _
					"',IRSFISOTVKDVBLOKAJ = " & Me.IRSFISOTVKDVBLOKAJ & _
					" WHERE IRSFISREFNO = " & Me.IRSFISREFNO
				' Every server row carrying this IRSFISREFNO receives the same values, because the
				' WHERE clause names only the record number.
				.ExecuteNonQuery()
			End If
		End With
		If bConnect = False Then
			StopDBConn()
		End If
		Return True
		' Err.Number and Err.Description still describe the failure at this point. The handler
		' reads them before anything else runs.
		L0: 
		UploadToServer = False
		' The number and description are joined with a dash. For error 5 with text X the message
		' reads "Hata:5-X".
		MsgBox("Hata:" & Err.Number & "-" & Err.Description)
	End Function
	''' <summary>
	''' Builds the same server INSERT that UploadToServer runs, without executing it. If building
	''' fails, a message is shown and the result stays "", because the return value is cleared
	''' before the statement is assembled.
	''' </summary>
	Public Function InsertQuery() As String
		' Any error raised while the string is assembled, including one from
		' modUtility.SQLDateTime or CommaToPoint, jumps to L0.
		On Error GoTo L0
		InsertQuery = ""
		' No connection is opened or checked, so the text can be built while offline. Where and
		' when it runs is up to the caller.
		InsertQuery = "INSERT INTO IRSFIS (IRSFISREFNO, " & _
			"IRSFISTAR,IRSFISTIPI,IRSFISGCFLAG,IRSFISKAYONC,IRSFISIPTALFLAG,IRSFISKAYNAK,IRSFISSTKREFNO, " & _
			"IRSFISFATREFNO,IRSFISFATTAR,IRSFISFATKONT,IRSFISFATFLAG,IRSFISKAPFLAG,IRSFISBASFLAG,IRSFISOZELFIS, " & _
			"IRSFISDEPOFLAG,IRSFISIADEFLAG,IRSFISKDVDAHILFLAG,IRSFISTEVKIFATFLAG,IRSFISANADEPO,IRSFISPARTIKOD,IRSFISMASMER, " & _
			"IRSFISCARKOD,IRSFISCARUNVAN,IRSFISADRESNO,IRSFISADRES1,IRSFISADRES2,IRSFISADRES3,IRSFISULKE, " & _
			"IRSFISIL,IRSFISILCE,IRSFISVERDAIRE,IRSFISVERHESNO,IRSFISSAAT,IRSFISVADETAR,IRSFISKDVVADETAR, " & _
			"IRSFISFATURATAR,IRSFISFATURANO,IRSFISEVRAKNO1,IRSFISEVRAKNO2,IRSFISEVRAKNO3,IRSFISACIKLAMA1,IRSFISHAZKOD, " & _
			"IRSFISKDVORANI,IRSFISMALTOP,IRSFISGENINDTOP,IRSFISGENMASTOP,IRSFISBRUTTOPLAM,IRSFISKDVMATRAHI,IRSFISKDVTUTARI, " & _
			"IRSFISARATOPLAM,IRSFISGENTOPLAM,IRSFISDOVTAR,IRSFISDOVTUR,IRSFISDOVKUR,IRSFISTOPOTUT,IRSFISKALINDYTOP, " & _
			"IRSFISKALINDTTOP,IRSFISSATINDTOP,IRSFISSATMASTOP,IRSFISKDVALTIINDTOP,IRSFISKDVALTIEKTOP,IRSFISSEVNO,IRSFISOTVFLAG, " & _
			"IRSFISTOPOTV,IRSFISODEMEKOD,IRSFISSATKOD,IRSFISPOSTAKOD,IRSFISOZKOD1,IRSFISOZKOD2,IRSFISOZKOD3, " & _
			"IRSFISACIKLAMA2,IRSFISACIKLAMA3,IRSFISHAZTAR,IRSFISHAZNOT,IRSFISKONTKOD,IRSFISKONTTAR,IRSFISKONTNOT, " & _
			"IRSFISONAYKOD,IRSFISONAYTAR,IRSFISONAYNOT,IRSFISTEVTUTAR,IRSFISDOVKOD,IRSFISGENDOVTOP,IRSFISTEVNO, " & _
			"IRSFISTEVORAN,IRSFISISYKOD,IRSFISOTVKDVBLOKAJ) VALUES (" & _
			Me.IRSFISREFNO & ", " & _
			modUtility.SQLDateTime(Me.IRSFISTAR) & "," & _
			Me.IRSFISTIPI & "," & _
			Me.IRSFISGCFLAG & "," & _
			Me.IRSFISKAYONC & "," & _
			Me.IRSFISIPTALFLAG & "," & _
			Me.IRSFISKAYNAK & "," & _
			Me.IRSFISSTKREFNO & ", " & _
			Me.IRSFISFATREFNO & "," & _
			modUtility.SQLDateTime(Me.IRSFISFATTAR) & "," & _
			Me.IRSFISFATKONT & "," & _
			Me.IRSFISFATFLAG & "," & _
			Me.IRSFISKAPFLAG & "," & _
			Me.IRSFISBASFLAG & "," & _
			Me.IRSFISOZELFIS & ", " & _
			Me.IRSFISDEPOFLAG & "," & _
			Me.IRSFISIADEFLAG & "," & _
			Me.IRSFISKDVDAHILFLAG & "," & _
			Me.IRSFISTEVKIFATFLAG & ",'" & _
			Replace(Trim(Me.IRSFISANADEPO), "'", "''") & "','" & _
			Replace(Trim(Me.IRSFISPARTIKOD), "'", "''") & "','" & _
			Replace(Trim(Me.IRSFISMASMER), "'", "''") & "', '" & _
			Replace(Trim(Me.IRSFISCARKOD), "'", "''") & "','" & _
			Replace(Trim(Me.IRSFISCARUNVAN), "'", "''") & "'," & _
			Me.IRSFISADRESNO & ",'" & _
			Replace(Trim(Me.IRSFISADRES1), "'", "''") & "','" & _
			Replace(Trim(Me.IRSFISADRES2), "'", "''") & "','" & _
			Replace(Trim(Me.IRSFISADRES3), "'", "''") & "','" & _
			Replace(Trim(Me.IRSFISULKE), "'", "''") & "', '" & _
			Replace(Trim(Me.IRSFISIL), "'", "''") & "','" & _
			Replace(Trim(Me.IRSFISILCE), "'", "''") & "','" & _
			Replace(Trim(Me.IRSFISVERDAIRE), "'", "''") & "','" & _
			Replace(Trim(Me.IRSFISVERHESNO), "'", "''") & "','" & _
			Replace(Trim(Me.IRSFISSAAT), "'", "''") & "'," & _
			modUtility.SQLDateTime(Me.IRSFISVADETAR) & "," & _
			modUtility.SQLDateTime(Me.IRSFISKDVVADETAR) & ", " & _
			modUtility.SQLDateTime(Me.IRSFISFATURATAR) & ",'" & _
			Replace(Trim(Me.IRSFISFATURANO), "'", "''") & "','" & _
			Replace(Trim(Me.IRSFISEVRAKNO1), "'", "''") & "','" & _
			Replace(Trim(Me.IRSFISEVRAKNO2), "'", "''") & "','" & _
			Replace(Trim(Me.IRSFISEVRAKNO3), "'", "''") & "','" & _
			Replace(Trim(Me.IRSFISACIKLAMA1), "'", "''") & "','" & _
			Replace(Trim(Me.IRSFISHAZKOD), "'", "''") & "', " & _
			modUtility.CommaToPoint(Me.IRSFISKDVORANI) & "," & _
			modUtility.CommaToPoint(Me.IRSFISMALTOP) & "," & _
			modUtility.CommaToPoint(Me.IRSFISGENINDTOP) & "," & _
			modUtility.CommaToPoint(Me.IRSFISGENMASTOP) & "," & _
			modUtility.CommaToPoint(Me.IRSFISBRUTTOPLAM) & "," & _
			modUtility.CommaToPoint(Me.IRSFISKDVMATRAHI) & "," & _
			modUtility.CommaToPoint(Me.IRSFISKDVTUTARI) & ", " & _
			modUtility.CommaToPoint(Me.IRSFISARATOPLAM) & "," & _
			modUtility.CommaToPoint(Me.IRSFISGENTOPLAM) & "," & _
			modUtility.SQLDateTime(Me.IRSFISDOVTAR) & ",'" & _
			Replace(Trim(Me.IRSFISDOVTUR), "'", "''") & "'," & _
			modUtility.CommaToPoint(Me.IRSFISDOVKUR) & "," & _
			modUtility.CommaToPoint(Me.IRSFISTOPOTUT) & "," & _
			modUtility.CommaToPoint(Me.IRSFISKALINDYTOP) & ", " & _
			modUtility.CommaToPoint(Me.IRSFISKALINDTTOP) & "," & _
			modUtility.CommaToPoint(Me.IRSFISSATINDTOP) & "," & _
			modUtility.CommaToPoint(Me.IRSFISSATMASTOP) & "," & _
			modUtility.CommaToPoint(Me.IRSFISKDVALTIINDTOP) & "," & _
			modUtility.CommaToPoint(Me.IRSFISKDVALTIEKTOP) & "," & _
			Me.IRSFISSEVNO & "," & _
			Me.IRSFISOTVFLAG & ", " & _
			modUtility.CommaToPoint(Me.IRSFISTOPOTV) & ",'" & _
			Replace(Trim(Me.IRSFISODEMEKOD), "'", "''") & "','" & _
			Replace(Trim(Me.IRSFISSATKOD), "'", "''") & "','" & _
			Replace(Trim(Me.IRSFISPOSTAKOD), "'", "''") & "','" & _
			Replace(Trim(Me.IRSFISOZKOD1), "'", "''") & "','" & _
			Replace(Trim(Me.IRSFISOZKOD2), "'", "''") & "','" & _
			Replace(Trim(Me.IRSFISOZKOD3), "'", "''") & "', '" & _
			Replace(Trim(Me.IRSFISACIKLAMA2), "'", "''") & "','" & _
			Replace(Trim(Me.IRSFISACIKLAMA3), "'", "''") & "'," & _
			modUtility.SQLDateTime(Me.IRSFISHAZTAR) & ",'" & _
			Replace(Trim(Me.IRSFISHAZNOT), "'", "''") & "','" & _
			Replace(Trim(Me.IRSFISKONTKOD), "'", "''") & "'," & _
			modUtility.SQLDateTime(Me.IRSFISKONTTAR) & ",'" & _
			Replace(Trim(Me.IRSFISKONTNOT), "'", "''") & "', '" & _
			Replace(Trim(Me.IRSFISONAYKOD), "'", "''") & "'," & _
			modUtility.SQLDateTime(Me.IRSFISONAYTAR) & ",'" & _
			Replace(Trim(Me.IRSFISONAYNOT), "'", "''") & "'," & _
			modUtility.CommaToPoint(Me.IRSFISTEVTUTAR) & ",'" & _
			Replace(Trim(Me.IRSFISDOVKOD), "'", "''") & "'," & _
			modUtility.CommaToPoint(Me.IRSFISGENDOVTOP) & "," & _
			Me.IRSFISTEVNO & ", " & _
			modUtility.CommaToPoint(Me.IRSFISTEVORAN) & ",'" & _
			Replace(Trim(Me.IRSFISISYKOD), "'", "''") & "'," & _
			Me.IRSFISOTVKDVBLOKAJ & " )"
		
		' Leaves before L0, so a successful build does not fall into the error message.
		Exit Function
		L0: 
		' This message names the class and method before the error number and description.
		' UploadToServer's message does not.
		MsgBox("(clsIRSFIS.InsertQuery) Hata:" & Err.Number & "-" & Err.Description)
	End Function
	''' <summary>
	''' With bOnlyModified False, the local table is replaced by every server row. With True, only
	''' server rows whose dteEditDate is at or after the newest local stamp are fetched and replaced
	''' one by one, and rows no longer on the server stay in tbIRSFIS. Returns True once the loop
	''' finishes, and False when the server cannot be reached.
	''' </summary>
	Public Function Download_All_FromServer(Optional ByVal bOnlyModified As Boolean = False) As Boolean
		Dim cmdSql As New SqlClient.SqlCommand
		' Used for the delete or MAX query first, then created anew for each downloaded row.
		Dim cmdSqlCE As SqlCeCommand
		' Holds the count reader first and then the row reader. The count reader is closed before
		' the variable takes the second one.
		Dim rsData As SqlClient.SqlDataReader
		' Used only on the change-only branch, to read the newest local stamp.
		Dim rsDataCE As SqlCeDataReader
		Dim bConnect As Boolean
		' Holds the extra filter text. It stays Nothing on the full-download branch.
		Dim sWHERE As String
		
		
		' The result stays False unless the row loop runs to its end.
		Download_All_FromServer = False
		bConnect = False
		If StartDBConn() = False Then
			MsgBox("Uzak sunucu bağlantısı yapılamadı!")
			Exit Function
		Else
			bConnect = True
		End If
		
		' A full download empties tbIRSFIS before any server row is read, so an error later in the
		' loop leaves only the rows copied so far. On this branch sWHERE stays Nothing, which
		' concatenates as an empty string and leaves the server query with no filter beyond 1=1.
		If bOnlyModified = False Then
			'Deletes all local records for fresh transfers
			cmdSqlCE = New SqlCeCommand
			With cmdSqlCE
				.Connection = dbConnCE
				.CommandText = "DELETE FROM tbIRSFIS"
				.ExecuteNonQuery()
				.Dispose()
			End With
		Else
			'Sets the deletes and updates to the local records by condition of the max edit timestamp
			cmdSqlCE = New SqlCeCommand
			With cmdSqlCE
				' The MAX query runs on the local connection while the server connection is idle,
				' so the two readers never overlap.
				.Connection = dbConnCE
				' The newest local edit stamp is the starting point for the change filter sent to
				' the server.
				.CommandText = "SELECT MAX(dteEditDate) as MAX_EDITDATE FROM tbIRSFIS"
				rsDataCE = .ExecuteReader
				' An aggregate with no GROUP BY yields one row even when tbIRSFIS is empty, so
				' this branch runs in that case too. If the newest local stamp is T, sWHERE
				' becomes " AND dteEditDate>= " followed by SQLDateTime(T) and a space.
				If rsDataCE.Read Then
					' The filter uses >=, so server rows stamped with exactly the newest local
					' edit time are fetched again. The delete-then-insert in the loop below makes
					' that repeat harmless. An empty local table gives a NULL maximum, which falls
					' back to 1899-12-30, the zero point of an OLE Automation date, so the filter
					' then reaches back past 1900-01-01.
					sWHERE = " AND dteEditDate>= " & SQLDateTime(ifDBNull(rsDataCE("MAX_EDITDATE"), DateSerial(1899, 12, 30))) & " "
				End If
				' The local reader is closed before the server queries start.
				rsDataCE.Close()
				rsDataCE.Dispose()
				.Dispose()
			End With
		End If
		
		'Gets total record count
		With cmdSql
			' Both server queries below share dbConn, the connection StartDBConn was just called
			' to provide.
			.Connection = dbConn
			' The count and the row query are separate statements with the same filter. If the
			' server table changes between them, glb_ProsesMaxRecord can differ from the number of
			' rows actually read.
			.CommandText = "SELECT COUNT(*) ToplamKayit FROM IRSFIS WHERE 1=1 " & sWHERE & ""
			' With sWHERE empty, the statement is "SELECT COUNT(*) ToplamKayit FROM IRSFIS WHERE
			' 1=1 ". On the change-only branch the AND clause follows 1=1. The 1=1 lets the filter
			' be appended without deciding whether a WHERE is needed.
			rsData = .ExecuteReader
			' Both counters are cleared before the count arrives, so a progress reading taken now
			' shows zero of zero rather than figures left from an earlier run.
			glb_ProsesMaxRecord = 0 'Reset record count
			glb_ProsesActiveRecord = 0 'Reset active record
			' Only one row comes back from COUNT(*), so a single Read is enough.
			If rsData.Read Then
				' A null count is taken as zero.
				glb_ProsesMaxRecord = ifDBNull(rsData("ToplamKayit"), 0)
			End If
			' The count reader must be closed before the same command and connection run the row
			' query.
			rsData.Close()

			' Values are read back by column name, so this list must name every column the loop
			' reads, though its order does not matter.
			.CommandText = "SELECT IRSFISREFNO, " & _
				"IRSFISTAR,IRSFISTIPI,IRSFISGCFLAG,IRSFISKAYONC,IRSFISIPTALFLAG,IRSFISKAYNAK,IRSFISSTKREFNO, " & _
				"IRSFISFATREFNO,IRSFISFATTAR,IRSFISFATKONT,IRSFISFATFLAG,IRSFISKAPFLAG,IRSFISBASFLAG,IRSFISOZELFIS, " & _
				"IRSFISDEPOFLAG,IRSFISIADEFLAG,IRSFISKDVDAHILFLAG,IRSFISTEVKIFATFLAG,IRSFISANADEPO,IRSFISPARTIKOD,IRSFISMASMER, " & _
				"IRSFISCARKOD,IRSFISCARUNVAN,IRSFISADRESNO,IRSFISADRES1,IRSFISADRES2,IRSFISADRES3,IRSFISULKE, " & _
				"IRSFISIL,IRSFISILCE,IRSFISVERDAIRE,IRSFISVERHESNO,IRSFISSAAT,IRSFISVADETAR,IRSFISKDVVADETAR, " & _
				"IRSFISFATURATAR,IRSFISFATURANO,IRSFISEVRAKNO1,IRSFISEVRAKNO2,IRSFISEVRAKNO3,IRSFISACIKLAMA1,IRSFISHAZKOD, " & _
				"IRSFISKDVORANI,IRSFISMALTOP,IRSFISGENINDTOP,IRSFISGENMASTOP,IRSFISBRUTTOPLAM,IRSFISKDVMATRAHI,IRSFISKDVTUTARI, " & _
				"IRSFISARATOPLAM,IRSFISGENTOPLAM,IRSFISDOVTAR,IRSFISDOVTUR,IRSFISDOVKUR,IRSFISTOPOTUT,IRSFISKALINDYTOP, " & _
				"IRSFISKALINDTTOP,IRSFISSATINDTOP,IRSFISSATMASTOP,IRSFISKDVALTIINDTOP,IRSFISKDVALTIEKTOP,IRSFISSEVNO,IRSFISOTVFLAG, " & _
				"IRSFISTOPOTV,IRSFISODEMEKOD,IRSFISSATKOD,IRSFISPOSTAKOD,IRSFISOZKOD1,IRSFISOZKOD2,IRSFISOZKOD3, " & _
				"IRSFISACIKLAMA2,IRSFISACIKLAMA3,IRSFISHAZTAR,IRSFISHAZNOT,IRSFISKONTKOD,IRSFISKONTTAR,IRSFISKONTNOT, " & _
				"IRSFISONAYKOD,IRSFISONAYTAR,IRSFISONAYNOT,IRSFISTEVTUTAR,IRSFISDOVKOD,IRSFISGENDOVTOP,IRSFISTEVNO, " & _
				"IRSFISTEVORAN,IRSFISISYKOD,IRSFISOTVKDVBLOKAJ,dteEditDate FROM IRSFIS WHERE 1=1 " & _
				sWHERE & " "
			' Rows arrive in whatever order the server returns, since there is no ORDER BY. If the
			' server holds two rows with one IRSFISREFNO, the one read later is the one kept
			' locally, because its DELETE removes the copy inserted just before.
			rsData = .ExecuteReader
			' Each server row is loaded into this same object and then written locally. After the
			' loop the fields hold the last row read. If no rows come back, they keep whatever
			' they held before the call.
			Do While rsData.Read
				' Uses the same null defaults and apostrophe replacement as Select_Online. The two
				' mappings have to stay alike, or a record read singly will differ from the same
				' record read in bulk.
				Me.IRSFISREFNO = ifDBNull(rsData("IRSFISREFNO"), 0)
				' Each field is overwritten for every row, so no value carries over from the
				' previous row except bTransfer, which this loop never sets.
				Me.IRSFISTAR = ifDBNull(rsData("IRSFISTAR"), DateSerial(1900, 1, 1))
				Me.IRSFISTIPI = ifDBNull(rsData("IRSFISTIPI"), 0)
				Me.IRSFISGCFLAG = ifDBNull(rsData("IRSFISGCFLAG"), 0)
				Me.IRSFISKAYONC = ifDBNull(rsData("IRSFISKAYONC"), 0)
				Me.IRSFISIPTALFLAG = ifDBNull(rsData("IRSFISIPTALFLAG"), 0)
				Me.IRSFISKAYNAK = ifDBNull(rsData("IRSFISKAYNAK"), 0)
				Me.IRSFISSTKREFNO = ifDBNull(rsData("IRSFISSTKREFNO"), 0)
				Me.IRSFISFATREFNO = ifDBNull(rsData("IRSFISFATREFNO"), 0)
				Me.IRSFISFATTAR = ifDBNull(rsData("IRSFISFATTAR"), DateSerial(1900, 1, 1))
				Me.IRSFISFATKONT = ifDBNull(rsData("IRSFISFATKONT"), 0)
				Me.IRSFISFATFLAG = ifDBNull(rsData("IRSFISFATFLAG"), 0)
				Me.IRSFISKAPFLAG = ifDBNull(rsData("IRSFISKAPFLAG"), 0)
				Me.IRSFISBASFLAG = ifDBNull(rsData("IRSFISBASFLAG"), 0)
				Me.IRSFISOZELFIS = ifDBNull(rsData("IRSFISOZELFIS"), 0)
				Me.IRSFISDEPOFLAG = ifDBNull(rsData("IRSFISDEPOFLAG"), 0)
				Me.IRSFISIADEFLAG = ifDBNull(rsData("IRSFISIADEFLAG"), 0)
				Me.IRSFISKDVDAHILFLAG = ifDBNull(rsData("IRSFISKDVDAHILFLAG"), 0)
				Me.IRSFISTEVKIFATFLAG = ifDBNull(rsData("IRSFISTEVKIFATFLAG"), 0)
				' Text is neither trimmed nor length-checked here. Insert_Local trims it, and
				' anything still wider than its local column makes that insert throw.
				Me.IRSFISANADEPO = Replace(ifDBNull(rsData("IRSFISANADEPO"), ""), "'", " ")
				Me.IRSFISPARTIKOD = Replace(ifDBNull(rsData("IRSFISPARTIKOD"), ""), "'", " ")
				Me.IRSFISMASMER = Replace(ifDBNull(rsData("IRSFISMASMER"), ""), "'", " ")
				Me.IRSFISCARKOD = Replace(ifDBNull(rsData("IRSFISCARKOD"), ""), "'", " ")
				Me.IRSFISCARUNVAN = Replace(ifDBNull(rsData("IRSFISCARUNVAN"), ""), "'", " ")
				Me.IRSFISADRESNO = ifDBNull(rsData("IRSFISADRESNO"), 0)
				Me.IRSFISADRES1 = Replace(ifDBNull(rsData("IRSFISADRES1"), ""), "'", " ")
				Me.IRSFISADRES2 = Replace(ifDBNull(rsData("IRSFISADRES2"), ""), "'", " ")
				Me.IRSFISADRES3 = Replace(ifDBNull(rsData("IRSFISADRES3"), ""), "'", " ")
				Me.IRSFISULKE = Replace(ifDBNull(rsData("IRSFISULKE"), ""), "'", " ")
				Me.IRSFISIL = Replace(ifDBNull(rsData("IRSFISIL"), ""), "'", " ")
				Me.IRSFISILCE = Replace(ifDBNull(rsData("IRSFISILCE"), ""), "'", " ")
				Me.IRSFISVERDAIRE = Replace(ifDBNull(rsData("IRSFISVERDAIRE"), ""), "'", " ")
				Me.IRSFISVERHESNO = Replace(ifDBNull(rsData("IRSFISVERHESNO"), ""), "'", " ")
				Me.IRSFISSAAT = Replace(ifDBNull(rsData("IRSFISSAAT"), ""), "'", " ")
				Me.IRSFISVADETAR = ifDBNull(rsData("IRSFISVADETAR"), DateSerial(1900, 1, 1))
				Me.IRSFISKDVVADETAR = ifDBNull(rsData("IRSFISKDVVADETAR"), DateSerial(1900, 1, 1))
				Me.IRSFISFATURATAR = ifDBNull(rsData("IRSFISFATURATAR"), DateSerial(1900, 1, 1))
				Me.IRSFISFATURANO = Replace(ifDBNull(rsData("IRSFISFATURANO"), ""), "'", " ")
				Me.IRSFISEVRAKNO1 = Replace(ifDBNull(rsData("IRSFISEVRAKNO1"), ""), "'", " ")
				Me.IRSFISEVRAKNO2 = Replace(ifDBNull(rsData("IRSFISEVRAKNO2"), ""), "'", " ")
				Me.IRSFISEVRAKNO3 = Replace(ifDBNull(rsData("IRSFISEVRAKNO3"), ""), "'", " ")
				Me.IRSFISACIKLAMA1 = Replace(ifDBNull(rsData("IRSFISACIKLAMA1"), ""), "'", " ")
				Me.IRSFISHAZKOD = Replace(ifDBNull(rsData("IRSFISHAZKOD"), ""), "'", " ")
				' Numbers are converted through the Object returned for each column. Because
				' Option Strict is Off, the 0 fallback fits Long and Double fields alike.
				Me.IRSFISKDVORANI = ifDBNull(rsData("IRSFISKDVORANI"), 0)
				Me.IRSFISMALTOP = ifDBNull(rsData("IRSFISMALTOP"), 0)
				Me.IRSFISGENINDTOP = ifDBNull(rsData("IRSFISGENINDTOP"), 0)
				Me.IRSFISGENMASTOP = ifDBNull(rsData("IRSFISGENMASTOP"), 0)
				Me.IRSFISBRUTTOPLAM = ifDBNull(rsData("IRSFISBRUTTOPLAM"), 0)
				Me.IRSFISKDVMATRAHI = ifDBNull(rsData("IRSFISKDVMATRAHI"), 0)
				Me.IRSFISKDVTUTARI = ifDBNull(rsData("IRSFISKDVTUTARI"), 0)
				Me.IRSFISARATOPLAM = ifDBNull(rsData("IRSFISARATOPLAM"), 0)
				Me.IRSFISGENTOPLAM = ifDBNull(rsData("IRSFISGENTOPLAM"), 0)
				Me.IRSFISDOVTAR = ifDBNull(rsData("IRSFISDOVTAR"), DateSerial(1900, 1, 1))
				Me.IRSFISDOVTUR = Replace(ifDBNull(rsData("IRSFISDOVTUR"), ""), "'", " ")
				Me.IRSFISDOVKUR = ifDBNull(rsData("IRSFISDOVKUR"), 0)
				Me.IRSFISTOPOTUT = ifDBNull(rsData("IRSFISTOPOTUT"), 0)
				Me.IRSFISKALINDYTOP = ifDBNull(rsData("IRSFISKALINDYTOP"), 0)
				Me.IRSFISKALINDTTOP = ifDBNull(rsData("IRSFISKALINDTTOP"), 0)
				Me.IRSFISSATINDTOP = ifDBNull(rsData("IRSFISSATINDTOP"), 0)
				Me.IRSFISSATMASTOP = ifDBNull(rsData("IRSFISSATMASTOP"), 0)
				Me.IRSFISKDVALTIINDTOP = ifDBNull(rsData("IRSFISKDVALTIINDTOP"), 0)
				Me.IRSFISKDVALTIEKTOP = ifDBNull(rsData("IRSFISKDVALTIEKTOP"), 0)
				Me.IRSFISSEVNO = ifDBNull(rsData("IRSFISSEVNO"), 0)
				Me.IRSFISOTVFLAG = ifDBNull(rsData("IRSFISOTVFLAG"), 0)
				Me.IRSFISTOPOTV = ifDBNull(rsData("IRSFISTOPOTV"), 0)
				Me.IRSFISODEMEKOD = Replace(ifDBNull(rsData("IRSFISODEMEKOD"), ""), "'", " ")
				Me.IRSFISSATKOD = Replace(ifDBNull(rsData("IRSFISSATKOD"), ""), "'", " ")
				Me.IRSFISPOSTAKOD = Replace(ifDBNull(rsData("IRSFISPOSTAKOD"), ""), "'", " ")
				Me.IRSFISOZKOD1 = Replace(ifDBNull(rsData("IRSFISOZKOD1"), ""), "'", " ")
				Me.IRSFISOZKOD2 = Replace(ifDBNull(rsData("IRSFISOZKOD2"), ""), "'", " ")
				Me.IRSFISOZKOD3 = Replace(ifDBNull(rsData("IRSFISOZKOD3"), ""), "'", " ")
				Me.IRSFISACIKLAMA2 = Replace(ifDBNull(rsData("IRSFISACIKLAMA2"), ""), "'", " ")
				Me.IRSFISACIKLAMA3 = Replace(ifDBNull(rsData("IRSFISACIKLAMA3"), ""), "'", " ")
				Me.IRSFISHAZTAR = ifDBNull(rsData("IRSFISHAZTAR"), DateSerial(1900, 1, 1))
				Me.IRSFISHAZNOT = Replace(ifDBNull(rsData("IRSFISHAZNOT"), ""), "'", " ")
				Me.IRSFISKONTKOD = Replace(ifDBNull(rsData("IRSFISKONTKOD"), ""), "'", " ")
				Me.IRSFISKONTTAR = ifDBNull(rsData("IRSFISKONTTAR"), DateSerial(1900, 1, 1))
				Me.IRSFISKONTNOT = Replace(ifDBNull(rsData("IRSFISKONTNOT"), ""), "'", " ")
				Me.IRSFISONAYKOD = Replace(ifDBNull(rsData("IRSFISONAYKOD"), ""), "'", " ")
				Me.IRSFISONAYTAR = ifDBNull(rsData("IRSFISONAYTAR"), DateSerial(1900, 1, 1))
				Me.IRSFISONAYNOT = Replace(ifDBNull(rsData("IRSFISONAYNOT"), ""), "'", " ")
				Me.IRSFISTEVTUTAR = ifDBNull(rsData("IRSFISTEVTUTAR"), 0)
				Me.IRSFISDOVKOD = Replace(ifDBNull(rsData("IRSFISDOVKOD"), ""), "'", " ")
				Me.IRSFISGENDOVTOP = ifDBNull(rsData("IRSFISGENDOVTOP"), 0)
				Me.IRSFISTEVNO = ifDBNull(rsData("IRSFISTEVNO"), 0)
				Me.IRSFISTEVORAN = ifDBNull(rsData("IRSFISTEVORAN"), 0)
				Me.IRSFISISYKOD = Replace(ifDBNull(rsData("IRSFISISYKOD"), ""), "'", " ")
				Me.IRSFISOTVKDVBLOKAJ = ifDBNull(rsData("IRSFISOTVKDVBLOKAJ"), 0)
				' A null server stamp is stored locally as 1899-12-30. If every local row ends up
				' with that value, the next change-only download filters from 1899-12-30 and
				' fetches again every server row that has a non-null stamp.
				Me.dteEditDate = ifDBNull(rsData("dteEditDate"), DateSerial(1899, 12, 30))
				
				' A new command is made and disposed for each row, while rsData stays open on the
				' server connection.
				cmdSqlCE = New SqlCeCommand
				' The per-row writes use the local connection only. The server connection carries
				' nothing but the open reader while the loop runs.
				cmdSqlCE.Connection = dbConnCE
				' The local copy of this record number is removed before Insert_Local runs. MID is
				' the only key in tbIRSFIS, so an insert alone would leave a second row with the
				' same IRSFISREFNO each time a record is downloaded again.
				cmdSqlCE.CommandText = "DELETE FROM tbIRSFIS WHERE IRSFISREFNO ='" & rsData("IRSFISREFNO") & "'"
				' Unlike Delete_Local, the value is taken straight from the reader and wrapped in
				' quotes. For record 123 the condition reads IRSFISREFNO ='123'.
				cmdSqlCE.ExecuteNonQuery()
				' The command is disposed before Insert_Local builds its own, so only one local
				' command exists per step.
				cmdSqlCE.Dispose()
				
				' bTransfer is not read from the server. Each inserted row therefore takes
				' whatever bTransfer this object held when the download began: 0 for a fresh
				' instance.
				Insert_Local()
				
				' Lets pending window messages run during what can be a long loop.
				' glb_ProsesActiveRecord counts rows copied against glb_ProsesMaxRecord.
				System.Windows.Forms.Application.DoEvents()
				glb_ProsesActiveRecord = glb_ProsesActiveRecord + 1 'Active record
			Loop
			' The reader is closed only after the loop. No server command runs while it is open,
			' since the per-row writes go to the local connection.
			rsData.Close()
			' Reached only when the loop runs to the end. The method has no error handler, so an
			' exception inside the loop leaves it by throwing, and True is never set.
			Download_All_FromServer = True
			
			If bConnect = False Then
				StopDBConn()
			End If
		End With
	End Function
	''' <summary>
	''' Sets every field to its empty default: 0, "" or 1900-01-01. Unless bNoControl is True, it
	''' also creates tbIRSFIS when the local connection is open and the table is missing, so the
	''' first instance built on a new local database sets up the schema.
	''' </summary>
	Public Sub New(Optional ByVal bNoControl As Boolean = False) 'For checks
		' The base constructor runs before any field is set.
		MyBase.New()
		
		
		'Veriable init.
		Me.IRSFISREFNO = 0
		Me.IRSFISTAR = DateSerial(1900, 1, 1)
		Me.IRSFISTIPI = 0
		Me.IRSFISGCFLAG = 0
		Me.IRSFISKAYONC = 0
		Me.IRSFISIPTALFLAG = 0
		Me.IRSFISKAYNAK = 0
		Me.IRSFISSTKREFNO = 0
		Me.IRSFISFATREFNO = 0
		Me.IRSFISFATTAR = DateSerial(1900, 1, 1)
		Me.IRSFISFATKONT = 0
		Me.IRSFISFATFLAG = 0
		Me.IRSFISKAPFLAG = 0
		Me.IRSFISBASFLAG = 0
		Me.IRSFISOZELFIS = 0
		Me.IRSFISDEPOFLAG = 0
		Me.IRSFISIADEFLAG = 0
		Me.IRSFISKDVDAHILFLAG = 0
		Me.IRSFISTEVKIFATFLAG = 0
		' Starting every string at "" means the write methods never meet a Nothing string from a
		' fresh instance.
		Me.IRSFISANADEPO = ""
		Me.IRSFISPARTIKOD = ""
		Me.IRSFISMASMER = ""
		Me.IRSFISCARKOD = ""
		Me.IRSFISCARUNVAN = ""
		Me.IRSFISADRESNO = 0
		Me.IRSFISADRES1 = ""
		Me.IRSFISADRES2 = ""
		Me.IRSFISADRES3 = ""
		Me.IRSFISULKE = ""
		Me.IRSFISIL = ""
		Me.IRSFISILCE = ""
		Me.IRSFISVERDAIRE = ""
		Me.IRSFISVERHESNO = ""
		Me.IRSFISSAAT = ""
		Me.IRSFISVADETAR = DateSerial(1900, 1, 1)
		Me.IRSFISKDVVADETAR = DateSerial(1900, 1, 1)
		Me.IRSFISFATURATAR = DateSerial(1900, 1, 1)
		Me.IRSFISFATURANO = ""
		Me.IRSFISEVRAKNO1 = ""
		Me.IRSFISEVRAKNO2 = ""
		Me.IRSFISEVRAKNO3 = ""
		Me.IRSFISACIKLAMA1 = ""
		Me.IRSFISHAZKOD = ""
		Me.IRSFISKDVORANI = 0
		Me.IRSFISMALTOP = 0
		Me.IRSFISGENINDTOP = 0
		Me.IRSFISGENMASTOP = 0
		Me.IRSFISBRUTTOPLAM = 0
		Me.IRSFISKDVMATRAHI = 0
		Me.IRSFISKDVTUTARI = 0
		Me.IRSFISARATOPLAM = 0
		Me.IRSFISGENTOPLAM = 0
		Me.IRSFISDOVTAR = DateSerial(1900, 1, 1)
		Me.IRSFISDOVTUR = ""
		Me.IRSFISDOVKUR = 0
		Me.IRSFISTOPOTUT = 0
		Me.IRSFISKALINDYTOP = 0
		Me.IRSFISKALINDTTOP = 0
		Me.IRSFISSATINDTOP = 0
		Me.IRSFISSATMASTOP = 0
		Me.IRSFISKDVALTIINDTOP = 0
		Me.IRSFISKDVALTIEKTOP = 0
		Me.IRSFISSEVNO = 0
		Me.IRSFISOTVFLAG = 0
		Me.IRSFISTOPOTV = 0
		Me.IRSFISODEMEKOD = ""
		Me.IRSFISSATKOD = ""
		Me.IRSFISPOSTAKOD = ""
		Me.IRSFISOZKOD1 = ""
		Me.IRSFISOZKOD2 = ""
		Me.IRSFISOZKOD3 = ""
		Me.IRSFISACIKLAMA2 = ""
		Me.IRSFISACIKLAMA3 = ""
		Me.IRSFISHAZTAR = DateSerial(1900, 1, 1)
		Me.IRSFISHAZNOT = ""
		Me.IRSFISKONTKOD = ""
		Me.IRSFISKONTTAR = DateSerial(1900, 1, 1)
		Me.IRSFISKONTNOT = ""
		Me.IRSFISONAYKOD = ""
		Me.IRSFISONAYTAR = DateSerial(1900, 1, 1)
		Me.IRSFISONAYNOT = ""
		Me.IRSFISTEVTUTAR = 0
		Me.IRSFISDOVKOD = ""
		Me.IRSFISGENDOVTOP = 0
		Me.IRSFISTEVNO = 0
		Me.IRSFISTEVORAN = 0
		Me.IRSFISISYKOD = ""
		Me.IRSFISOTVKDVBLOKAJ = 0
		
		' A fresh instance carries 1900-01-01. A row inserted from it before any download stores
		' that stamp, which is what MAX returns for the next change-only download if nothing newer
		' is stored.
		Me.dteEditDate = DateSerial(1900, 1, 1)
		
		' Passing True skips the schema check and saves one catalog query per instance.
		If bNoControl Then Exit Sub
		' With the local connection closed, the table check is skipped without any message and no
		' table is created.
		If (modMain.dbConnCE.State <> ConnectionState.Open) Then
			' An instance built while the local connection is closed still gets every default.
			' Only the schema step is skipped.
			Exit Sub
		End If
		
		Dim cmdSql As New SqlCeCommand
		Dim bExist As Boolean
		Dim dtrdSql As SqlCeDataReader
		
		' bExist starts False, so an empty catalog result leads to table creation.
		bExist = False
		With cmdSql
			.Connection = modMain.dbConnCE
			' INFORMATION_SCHEMA.TABLES holds one row per existing table, so any row here means
			' tbIRSFIS is already present.
			.CommandText = "SELECT * FROM INFORMATION_SCHEMA.TABLES WHERE TABLE_NAME ='tbIRSFIS'"
			' The table name is compared as the literal 'tbIRSFIS' and must match the name used in
			' CreateTable_Local.
			dtrdSql = .ExecuteReader
			If dtrdSql.Read Then
				bExist = True
			End If
			' The catalog reader is closed and disposed before CreateTable_Local opens its own
			' command on the same connection.
			dtrdSql.Close()
			dtrdSql.Dispose()
			.Dispose()
		End With
		' CreateTable_Local raises an error if the table already exists, so it runs only on this
		' branch. An exception from a failed creation reaches whoever called New.
		If bExist = False Then
			Call Me.CreateTable_Local
		End If
		
		' Nothing between the first reset and here changes the stamp, so on every path out of the
		' constructor dteEditDate is 1900-01-01.
		Me.dteEditDate = DateSerial(1900, 1, 1)
	End Sub
End Class
