' Holds one line of the SIPFISTOPLAM table as public fields and moves it between a local SQL
' Server Compact table (tbSIPFISTOPLAM, reached through dbConnCE) and the server table
' SIPFISTOPLAM (reached through dbConn). The constructor resets the fields and creates the local
' table if it is missing. The select methods fill the fields from the row whose SPTREFNO and
' SPTKONU match the current field values, so callers set those two fields first. The insert,
' update and upload methods write the fields back out as literal SQL text. Download_All_FromServer
' uses the object's own fields as a row buffer, copying each server row into them and then calling
' Insert_Local.
Imports System.Data.SqlServerCe
Public Class clsSIPFISTOPLAM
	''' <summary>
	''' Paired with SPTKONU, this is the key used by Select_Local, Select_Online, Update_Local and
	''' the per-row replace in Download_All_FromServer; Delete_Local matches on this field alone.
	''' </summary>
	Public SPTREFNO As Int64
	Public SPTTAR As Date
	Public SPTTIPI As Int64
	Public SPTGCFLAG As Int64
	Public SPTKAYONC As Int64
	Public SPTAKFLAG As Int64
	Public SPTKAYNAK As Int64
	Public SPTIADEFLAG  As Int64
	Public SPTKDVDAHILFLAG  As Int64
	Public SPTCARKOD As String
	Public SPTEVRAKNO1  As String
	Public SPTEVRAKNO2 As String
	Public SPTEVRAKNO3 As String
	Public SPTKONU  As Int64
	Public SPTBASLIK As String
	Public SPTTUTAR As Double
	Public SPTONCELIK As Int64
	Public SPTFORMUL As String
	Public SPTMATRAH As Double
	Public SPTORAN As Double
	Public SPTKDVORAN As Double
	Public SPTDOVKOD As String
	Public SPTDOVTUR As String
	Public SPTDOVTUTAR As Double
	Public SPTVADETAR As Date
	''' <summary>
	''' Exists only in the local table: the server INSERT and both server SELECTs leave it out, so a
	''' download never changes it.
	''' </summary>
	Public bTransfer As Int64
    Public SPTKOSUL As String
	''' <summary>
	''' Neither Insert_Local nor Update_Local writes this column. It reaches the local row only
	''' through the UPDATE in Download_All_FromServer, and Select_Local reads it back, falling back
	''' to DateSerial(1899, 12, 30) when it is NULL.
	''' </summary>
	Public dteEditDate As Date

	''' <summary>
	''' Trims the value and doubles each single quote so it can sit inside a '...' SQL literal; for
	''' example " ab'c " becomes "ab''c".
	''' </summary>
	Private Shared Function SqlText(ByVal s As String) As String
		Return Replace(Trim(s), "'", "''")
	End Function
	
	''' <summary>
	''' Called from the constructor only after INFORMATION_SCHEMA shows the table is absent, because
	''' CREATE TABLE raises an error when the table already exists. MID is an identity key used only
	''' locally. The integer columns are INT while the matching fields are Int64, so values must
	''' stay within the INT range to be stored.
	''' </summary>
	Function CreateTable_Local()
		Dim LocalCMD As New SqlCeCommand
		With LocalCMD
			.Connection = dbConnCE
			.CommandText="CREATE TABLE tbSIPFISTOPLAM(MID INT IDENTITY(1,1) PRIMARY KEY ,SPTREFNO INT DEFAULT 0  ,SPTTAR DATETIME DEFAULT 0 ,SPTTIPI INT DEFAULT 0 ,SPTGCFLAG INT DEFAULT 0 ,SPTKAYONC INT DEFAULT 0 ,SPTAKFLAG INT DEFAULT 0 ,SPTKAYNAK INT DEFAULT 0 ,SPTIADEFLAG INT DEFAULT 0  ,SPTKDVDAHILFLAG INT DEFAULT 0 ,SPTCARKOD nVARCHAR(40)  DEFAULT '',SPTEVRAKNO1 nVARCHAR(15)  DEFAULT '',SPTEVRAKNO2 nVARCHAR(15)  DEFAULT '',SPTEVRAKNO3 nVARCHAR(15)  DEFAULT '',SPTKONU INT DEFAULT 0 ,SPTBASLIK nVARCHAR(40)  DEFAULT '' ,SPTTUTAR FLOAT DEFAULT 0 ,SPTONCELIK INT DEFAULT 0 ,SPTFORMUL nVARCHAR(80)  DEFAULT '',SPTMATRAH FLOAT DEFAULT 0 ,SPTORAN FLOAT DEFAULT 0 ,SPTKDVORAN FLOAT DEFAULT 0 ,SPTDOVKOD nVARCHAR(10)  DEFAULT '' ,SPTDOVTUR nVARCHAR(10)  DEFAULT '',SPTDOVTUTAR FLOAT DEFAULT 0 ,SPTVADETAR DATETIME DEFAULT 0 ,bTransfer INT DEFAULT 0,dteEditDate DATETIME DEFAULT 0,SPTKOSUL nVARCHAR(80) DEFAULT '')"
			.ExecuteNonQuery()
            .Dispose()
		End With
	End Function

	Function Insert_Local()
        Dim LocalCMD As New SqlCeCommand
		With LocalCMD
			.Connection = dbConnCE
			' The column list and the VALUES list must stay in the same order. Numbers pass
			' through CommaToPoint, dates through SQLDateTime, and text through SqlText before
			' being embedded. MID and dteEditDate are not listed, so they take the identity value
			' and the column default.
			.CommandText="INSERT INTO tbSIPFISTOPLAM (SPTREFNO, SPTTAR,SPTTIPI,SPTGCFLAG,SPTKAYONC,SPTAKFLAG,SPTKAYNAK,SPTIADEFLAG, SPTKDVDAHILFLAG,SPTCARKOD,SPTEVRAKNO1,SPTEVRAKNO2,SPTEVRAKNO3,SPTKONU,SPTBASLIK, SPTTUTAR,SPTONCELIK,SPTFORMUL,SPTMATRAH,SPTORAN,SPTKDVORAN,SPTDOVKOD, SPTDOVTUR,SPTDOVTUTAR,SPTVADETAR,bTransfer,SPTKOSUL) VALUES (" & SPTREFNO & ", " & _ 
			SQLDateTime(SPTTAR) & "," & SPTTIPI & "," & SPTGCFLAG & "," & SPTKAYONC & "," & SPTAKFLAG & "," & SPTKAYNAK & "," & SPTIADEFLAG & ", " & SPTKDVDAHILFLAG & ",'" & SqlText(SPTCARKOD) & "','" & SqlText(SPTEVRAKNO1) & "','" & SqlText(SPTEVRAKNO2) & "','" & SqlText(SPTEVRAKNO3) & "'," & SPTKONU & ",'" & SqlText(SPTBASLIK) & "', " & _ 
			CommaToPoint(SPTTUTAR) & "," & SPTONCELIK & ",'" & SqlText(SPTFORMUL) & "'," & CommaToPoint(SPTMATRAH) & "," & CommaToPoint(SPTORAN) & "," & CommaToPoint(SPTKDVORAN) & ",'" & SqlText(SPTDOVKOD) & "', '" & SqlText(SPTDOVTUR) & "'," & CommaToPoint(SPTDOVTUTAR) & "," & SQLDateTime(SPTVADETAR) & "," & bTransfer  & ",'" & SqlText(SPTKOSUL) & "')"
			.ExecuteNonQuery()
            .Dispose()
		End With
	End Function

	''' <summary>
	''' The WHERE clause matches on SPTREFNO and SPTKONU, so only the local line with that
	''' reference and subject code is overwritten with these values.
	''' </summary>
	Function Update_Local()
        ' SPTREFNO and SPTKONU are set to the same values they are matched on, so the key never
        ' changes. dteEditDate is not in the SET list and keeps its stored value. When no row
        ' matches, nothing is changed and no error is raised.
        Dim LocalCMD As New SqlCeCommand
		With LocalCMD
			.Connection = dbConnCE
			.CommandText="UPDATE tbSIPFISTOPLAM SET SPTREFNO = " & SPTREFNO & ",SPTTAR = " & SQLDateTime(SPTTAR) & "," & _ 
			"SPTTIPI = " & SPTTIPI & "," & _ 
			"SPTGCFLAG = " & SPTGCFLAG & "," & _ 
			"SPTKAYONC = " & SPTKAYONC & "," & _ 
			"SPTAKFLAG = " & SPTAKFLAG & "," & _ 
			"SPTKAYNAK = " & SPTKAYNAK & "," & _ 
			"SPTIADEFLAG = " & SPTIADEFLAG & "," & _ 
			"SPTKDVDAHILFLAG = " & SPTKDVDAHILFLAG & "," & _ 
			"SPTCARKOD = '" & SqlText(SPTCARKOD) & "'," & _ 
			"SPTEVRAKNO1 = '" & SqlText(SPTEVRAKNO1) & "'," & _ 
			"SPTEVRAKNO2 = '" & SqlText(SPTEVRAKNO2) & "'," & _ 
			"SPTEVRAKNO3 = '" & SqlText(SPTEVRAKNO3) & "'," & _ 
			"SPTKONU = " & SPTKONU & "," & _ 
			"SPTBASLIK = '" & SqlText(SPTBASLIK) & "'," & _ 
			"SPTTUTAR = " & CommaToPoint(SPTTUTAR) & "," & _ 
			"SPTONCELIK = " & SPTONCELIK & "," & _ 
			"SPTFORMUL = '" & SqlText(SPTFORMUL) & "'," & _ 
			"SPTMATRAH = " & CommaToPoint(SPTMATRAH) & "," & _ 
			"SPTORAN = " & CommaToPoint(SPTORAN) & "," & _ 
			"SPTKDVORAN = " & CommaToPoint(SPTKDVORAN) & "," & _ 
			"SPTDOVKOD = '" & SqlText(SPTDOVKOD) & "'," & _ 
			"SPTDOVTUR = '" & SqlText(SPTDOVTUR) & "'," & _ 
			"SPTDOVTUTAR = " & CommaToPoint(SPTDOVTUTAR) & "," & _ 
			"SPTVADETAR = " & SQLDateTime(SPTVADETAR)  & "," & _ 
			"SPTKOSUL = '" & SqlText(SPTKOSUL) & "' " & _
			",bTransfer = " & bTransfer & _ 
			" WHERE SPTREFNO = " & SPTREFNO & " AND SPTKONU = " & SPTKONU
			.ExecuteNonQuery()
            .Dispose()
		End With
	End Function

	''' <summary>
	''' Removes every local line with this SPTREFNO, whatever its SPTKONU, unlike Update_Local and
	''' Select_Local, which also match SPTKONU.
	''' </summary>
	Sub Delete_Local()
        Dim LocalCMD As New SqlCeCommand
		With LocalCMD
			.Connection = dbConnCE
			.CommandText="DELETE FROM tbSIPFISTOPLAM WHERE SPTREFNO = " & SPTREFNO
			.ExecuteNonQuery()
            .Dispose()
		End With
	End Sub

	''' <summary>
	''' Returns False only when the local connection is closed. It returns True once the query has
	''' run, even when no row matched. In that case every field keeps its previous value, so the
	''' return value alone does not show whether a row was found.
	''' </summary>
	Function Select_Local() As Boolean
		Dim LocalCMD As New SqlCeCommand
		Dim LocalReader As SqlCeDataReader
		Select_Local = False
		If Not dbConnCE.State = ConnectionState.Open Then
			Exit Function
		End If

		With LocalCMD
			.Connection = dbConnCE
			.CommandText="SELECT * FROM tbSIPFISTOPLAM WHERE SPTREFNO = " & SPTREFNO & " AND SPTKONU = " & SPTKONU
			LocalReader = .ExecuteReader()
			' Only the first matching row is read. Except for dteEditDate, each column is assigned
			' without a NULL check.
			If LocalReader.Read() Then
				SPTREFNO = LocalReader("SPTREFNO")
				SPTTAR = LocalReader("SPTTAR")
				SPTTIPI = LocalReader("SPTTIPI")
				SPTGCFLAG = LocalReader("SPTGCFLAG")
				SPTKAYONC = LocalReader("SPTKAYONC")
				SPTAKFLAG = LocalReader("SPTAKFLAG")
				SPTKAYNAK = LocalReader("SPTKAYNAK")
				SPTIADEFLAG = LocalReader("SPTIADEFLAG")
				SPTKDVDAHILFLAG = LocalReader("SPTKDVDAHILFLAG")
				SPTCARKOD = LocalReader("SPTCARKOD")
				SPTEVRAKNO1 = LocalReader("SPTEVRAKNO1")
				SPTEVRAKNO2 = LocalReader("SPTEVRAKNO2")
				SPTEVRAKNO3 = LocalReader("SPTEVRAKNO3")
				SPTKONU = LocalReader("SPTKONU")
				SPTBASLIK = LocalReader("SPTBASLIK")
				SPTTUTAR = LocalReader("SPTTUTAR")
				SPTONCELIK = LocalReader("SPTONCELIK")
				SPTFORMUL = LocalReader("SPTFORMUL")
				SPTMATRAH = LocalReader("SPTMATRAH")
				SPTORAN = LocalReader("SPTORAN")
				SPTKDVORAN = LocalReader("SPTKDVORAN")
				SPTDOVKOD = LocalReader("SPTDOVKOD")
				SPTDOVTUR = LocalReader("SPTDOVTUR")
				SPTDOVTUTAR = LocalReader("SPTDOVTUTAR")
				SPTVADETAR = LocalReader("SPTVADETAR")
				dteEditDate = IfDBNull(LocalReader("dteEditDate"), DateSerial(1899, 12, 30))
				bTransfer = LocalReader("bTransfer")
                SPTKOSUL = LocalReader("SPTKOSUL")
			End If
			' The reader is closed before the command is disposed, which frees the local
			' connection for the next command.
			LocalReader.Close()
			LocalReader.Dispose()
            .Dispose()
			Select_Local = True
		End With
	End Function

	''' <summary>
	''' Mirrors Select_Local against the server. NULL columns become 0, empty text or
	''' DateSerial(1900, 1, 1), and dteEditDate falls back to DateSerial(1899, 12, 30). The method
	''' returns True whenever the query runs, whether or not a row matched, and bTransfer is left
	''' untouched.
	''' </summary>
	Function Select_Online() As Boolean
		Dim OnlineCMD As New SqlClient.SqlCommand
		Dim OnlineReader As SqlClient.SqlDataReader
		Dim bStartDBConnHere As Boolean
		
		Select_Online = False
		bStartDBConnHere = False
		' When StartDBConn fails, the user sees a message and the method returns False before any
		' query runs.
		If Not StartDBConn Then
			MsgBox("Uzak sunucu bağlantısı yapılamadı!")
			Exit Function
		Else
			bStartDBConnHere = True
		End If
		With OnlineCMD
			.Connection = dbConn
			.CommandText="SELECT SPTREFNO, SPTTAR,SPTTIPI,SPTGCFLAG,SPTKAYONC,SPTAKFLAG,SPTKAYNAK,SPTIADEFLAG, SPTKDVDAHILFLAG,SPTCARKOD,SPTEVRAKNO1,SPTEVRAKNO2,SPTEVRAKNO3,SPTKONU,SPTBASLIK, SPTTUTAR,SPTONCELIK,SPTFORMUL,SPTMATRAH,SPTORAN,SPTKDVORAN,SPTDOVKOD, SPTDOVTUR,SPTDOVTUTAR,SPTVADETAR,dteEditDate,SPTKOSUL FROM SIPFISTOPLAM WHERE SPTREFNO = " & SPTREFNO & " AND SPTKONU = " & SPTKONU
			OnlineReader = .ExecuteReader()
			If OnlineReader.Read() Then
				SPTREFNO = IfDBNull(OnlineReader("SPTREFNO"), 0)
				SPTTAR = IfDBNull(OnlineReader("SPTTAR"), DateSerial(1900, 1, 1))
				SPTTIPI = IfDBNull(OnlineReader("SPTTIPI"), 0)
				SPTGCFLAG = IfDBNull(OnlineReader("SPTGCFLAG"), 0)
				SPTKAYONC = IfDBNull(OnlineReader("SPTKAYONC"), 0)
				SPTAKFLAG = IfDBNull(OnlineReader("SPTAKFLAG"), 0)
				SPTKAYNAK = IfDBNull(OnlineReader("SPTKAYNAK"), 0)
				SPTIADEFLAG = IfDBNull(OnlineReader("SPTIADEFLAG"), 0)
				SPTKDVDAHILFLAG = IfDBNull(OnlineReader("SPTKDVDAHILFLAG"), 0)
				' Single quotes coming from the server are turned into spaces rather than escaped;
				' for example "a'b" becomes "a b". Text fields loaded here therefore never contain
				' a quote.
				SPTCARKOD = Replace(IfDBNull(OnlineReader("SPTCARKOD"), ""), "'", " ")
				SPTEVRAKNO1 = Replace(IfDBNull(OnlineReader("SPTEVRAKNO1"), ""), "'", " ")
				SPTEVRAKNO2 = Replace(IfDBNull(OnlineReader("SPTEVRAKNO2"), ""), "'", " ")
				SPTEVRAKNO3 = Replace(IfDBNull(OnlineReader("SPTEVRAKNO3"), ""), "'", " ")
				SPTKONU = IfDBNull(OnlineReader("SPTKONU"), 0)
				SPTBASLIK = Replace(IfDBNull(OnlineReader("SPTBASLIK"), ""), "'", " ")
				SPTTUTAR = IfDBNull(OnlineReader("SPTTUTAR"), 0)
				SPTONCELIK = IfDBNull(OnlineReader("SPTONCELIK"), 0)
				SPTFORMUL = Replace(IfDBNull(OnlineReader("SPTFORMUL"), ""), "'", " ")
				SPTMATRAH = IfDBNull(OnlineReader("SPTMATRAH"), 0)
				SPTORAN = IfDBNull(OnlineReader("SPTORAN"), 0)
				SPTKDVORAN = IfDBNull(OnlineReader("SPTKDVORAN"), 0)
				SPTDOVKOD = Replace(IfDBNull(OnlineReader("SPTDOVKOD"), ""), "'", " ")
				SPTDOVTUR = Replace(IfDBNull(OnlineReader("SPTDOVTUR"), ""), "'", " ")
				SPTDOVTUTAR = IfDBNull(OnlineReader("SPTDOVTUTAR"), 0)
				SPTVADETAR = IfDBNull(OnlineReader("SPTVADETAR"), DateSerial(1900, 1, 1))
				dteEditDate = IfDBNull(OnlineReader("dteEditDate"), DateSerial(1899, 12, 30))
				SPTKOSUL = Replace(IfDBNull(OnlineReader("SPTKOSUL"), ""), "'", " ")
			End If
			OnlineReader.Close()
			Select_Online = True
			If Not bStartDBConnHere Then StopDBConn()
		End With
	End Function

	''' <summary>
	''' Inserts the current fields as a new server row; it does not update an existing one.
	''' dteEditDate and bTransfer are not sent, so the server's column defaults apply. Any runtime
	''' error jumps to ErrorHandler, which shows Err.Number and Err.Description and returns False.
	''' </summary>
	Function UploadToServer() As Boolean
		Dim OnlineCMD As New SqlClient.SqlCommand
		Dim bStartDBConnHere As Boolean
		
		On Error GoTo ErrorHandler
		UploadToServer = False
		' The local connection must be open even though only the server is written to.
		If Not dbConnCE.State = ConnectionState.Open Then
			MsgBox("Yerel veri tabanı bağlantısı yok!")
			Exit Function
		End If
		bStartDBConnHere = False
		If Not StartDBConn Then
			MsgBox("Uzak sunucu bağlantısı yapılamadı!")
			Exit Function
		Else
			bStartDBConnHere = True
		End If
		With OnlineCMD
			.Connection = dbConn
            .CommandText="INSERT INTO SIPFISTOPLAM (SPTREFNO, SPTTAR,SPTTIPI,SPTGCFLAG,SPTKAYONC,SPTAKFLAG,SPTKAYNAK,SPTIADEFLAG, SPTKDVDAHILFLAG,SPTCARKOD,SPTEVRAKNO1,SPTEVRAKNO2,SPTEVRAKNO3,SPTKONU,SPTBASLIK, SPTTUTAR,SPTONCELIK,SPTFORMUL,SPTMATRAH,SPTORAN,SPTKDVORAN,SPTDOVKOD, SPTDOVTUR,SPTDOVTUTAR,SPTVADETAR,SPTKOSUL) VALUES (" & SPTREFNO & ", " & _ 
            SQLDateTime(SPTTAR) & "," & SPTTIPI & "," & SPTGCFLAG & "," & SPTKAYONC & "," & SPTAKFLAG & "," & SPTKAYNAK & "," & SPTIADEFLAG & ", " & SPTKDVDAHILFLAG & ",'" & SqlText(SPTCARKOD) & "','" & SqlText(SPTEVRAKNO1) & "','" & SqlText(SPTEVRAKNO2) & "','" & SqlText(SPTEVRAKNO3) & "'," & SPTKONU & ",'" & SqlText(SPTBASLIK) & "', " & _ 
            CommaToPoint(SPTTUTAR) & "," & SPTONCELIK & ",'" & SqlText(SPTFORMUL) & "'," & CommaToPoint(SPTMATRAH) & "," & CommaToPoint(SPTORAN) & "," & CommaToPoint(SPTKDVORAN) & ",'" & SqlText(SPTDOVKOD) & "', '" & SqlText(SPTDOVTUR) & "'," & CommaToPoint(SPTDOVTUTAR) & "," & SQLDateTime(SPTVADETAR) & ",'" & SqlText(SPTKOSUL) & "' )"
			.ExecuteNonQuery()
			.Dispose()
            .Dispose()
		End With
		If Not bStartDBConnHere Then StopDBConn()
        UploadToServer = True
        Exit Function
ErrorHandler:
        UploadToServer = False
        MsgBox("Hata:" & Err.Number & "-" & Err.Description)
	End Function

    ''' <summary>
    ''' Same insert as the overload without parameters, but it can enlist in a caller's
    ''' SqlTransaction on dbConn. That lets several lines be committed or rolled back together by
    ''' the caller.
    ''' </summary>
    Function UploadToServer(ByVal trans As System.Data.SqlClient.SqlTransaction) As Boolean
        Dim OnlineCMD As New SqlClient.SqlCommand
        Dim bStartDBConnHere As Boolean

        On Error GoTo ErrorHandler
        UploadToServer = False
        If Not dbConnCE.State = ConnectionState.Open Then
            MsgBox("Yerel veri tabanı bağlantısı yok!") : Exit Function
        End If

        bStartDBConnHere = False
        If Not StartDBConn() Then
            MsgBox("Uzak sunucu bağlantısı yapılamadı!")
            Exit Function
        End If
        bStartDBConnHere = True

        With OnlineCMD
            .Connection = dbConn
            ' A SqlCommand run on a connection with a pending transaction must carry that
            ' transaction, or ExecuteNonQuery throws. A Nothing transaction is simply not
            ' attached.
            If Not trans Is Nothing Then .Transaction = trans
            .CommandText = "INSERT INTO SIPFISTOPLAM (SPTREFNO, SPTTAR,SPTTIPI,SPTGCFLAG,SPTKAYONC,SPTAKFLAG,SPTKAYNAK,SPTIADEFLAG, SPTKDVDAHILFLAG,SPTCARKOD,SPTEVRAKNO1,SPTEVRAKNO2,SPTEVRAKNO3,SPTKONU,SPTBASLIK, SPTTUTAR,SPTONCELIK,SPTFORMUL,SPTMATRAH,SPTORAN,SPTKDVORAN,SPTDOVKOD, SPTDOVTUR,SPTDOVTUTAR,SPTVADETAR,SPTKOSUL) VALUES (" & SPTREFNO & ", " & _ 
            SQLDateTime(SPTTAR) & "," & SPTTIPI & "," & SPTGCFLAG & "," & SPTKAYONC & "," & SPTAKFLAG & "," & SPTKAYNAK & "," & SPTIADEFLAG & ", " & SPTKDVDAHILFLAG & ",'" & SqlText(SPTCARKOD) & "','" & SqlText(SPTEVRAKNO1) & "','" & SqlText(SPTEVRAKNO2) & "','" & SqlText(SPTEVRAKNO3) & "'," & SPTKONU & ",'" & SqlText(SPTBASLIK) & "', " & _ 
            CommaToPoint(SPTTUTAR) & "," & SPTONCELIK & ",'" & SqlText(SPTFORMUL) & "'," & CommaToPoint(SPTMATRAH) & "," & CommaToPoint(SPTORAN) & "," & CommaToPoint(SPTKDVORAN) & ",'" & SqlText(SPTDOVKOD) & "', '" & SqlText(SPTDOVTUR) & "'," & CommaToPoint(SPTDOVTUTAR) & "," & SQLDateTime(SPTVADETAR) & ",'" & SqlText(SPTKOSUL) & "' )"
            .ExecuteNonQuery()
            .Dispose()
            .Dispose()
        End With
        If Not bStartDBConnHere Then StopDBConn()
        UploadToServer = True
        Exit Function
ErrorHandler:
        UploadToServer = False
        MsgBox("Hata:" & Err.Number & "-" & Err.Description)
    End Function

    ''' <summary>
    ''' Builds the same INSERT text that UploadToServer executes, without opening any connection, so
    ''' a caller can batch or run it elsewhere. The string must be kept in step with the two
    ''' UploadToServer bodies.
    ''' </summary>
    Function InsertQuery() As String
        On Error GoTo ErrorHandler
        Dim strSql As String = ""
        strSql = "INSERT INTO SIPFISTOPLAM (SPTREFNO, SPTTAR,SPTTIPI,SPTGCFLAG,SPTKAYONC,SPTAKFLAG,SPTKAYNAK,SPTIADEFLAG, SPTKDVDAHILFLAG,SPTCARKOD,SPTEVRAKNO1,SPTEVRAKNO2,SPTEVRAKNO3,SPTKONU,SPTBASLIK, SPTTUTAR,SPTONCELIK,SPTFORMUL,SPTMATRAH,SPTORAN,SPTKDVORAN,SPTDOVKOD, SPTDOVTUR,SPTDOVTUTAR,SPTVADETAR,SPTKOSUL) VALUES (" & SPTREFNO & ", " & _ 
                 SQLDateTime(SPTTAR) & "," & SPTTIPI & "," & SPTGCFLAG & "," & SPTKAYONC & "," & SPTAKFLAG & "," & SPTKAYNAK & "," & SPTIADEFLAG & ", " & SPTKDVDAHILFLAG & ",'" & SqlText(SPTCARKOD) & "','" & SqlText(SPTEVRAKNO1) & "','" & SqlText(SPTEVRAKNO2) & "','" & SqlText(SPTEVRAKNO3) & "'," & SPTKONU & ",'" & SqlText(SPTBASLIK) & "', " & _ 
                 CommaToPoint(SPTTUTAR) & "," & SPTONCELIK & ",'" & SqlText(SPTFORMUL) & "'," & CommaToPoint(SPTMATRAH) & "," & CommaToPoint(SPTORAN) & "," & CommaToPoint(SPTKDVORAN) & ",'" & SqlText(SPTDOVKOD) & "', '" & SqlText(SPTDOVTUR) & "'," & CommaToPoint(SPTDOVTUTAR) & "," & SQLDateTime(SPTVADETAR) & ",'" & SqlText(SPTKOSUL) & "' )"
        Return strSql
ErrorHandler:
        MsgBox("Hata:" & Err.Number & "-" & Err.Description)
    End Function

    ''' <summary>
    ''' There are two modes. By default the local table is emptied and every server row is copied.
    ''' With bOnlyModified set, only server rows whose dteEditDate is at or after the newest local
    ''' dteEditDate are fetched, and each one replaces its local counterpart.
    ''' </summary>
    Function Download_All_FromServer(Optional ByVal bOnlyModified As Boolean = False) As Boolean
        Dim OnlineCMD As New SqlClient.SqlCommand
        Dim LocalCMD As SqlCeCommand
        Dim strEditDate As String, OnlineReader As SqlClient.SqlDataReader, LocalReader As SqlCeDataReader
        Dim bStartDBConnHere As Boolean

        Download_All_FromServer = False
        bStartDBConnHere = False
        If Not StartDBConn Then
            MsgBox("Uzak sunucu bağlantısı yapılamadı!")
            Exit Function
        Else
            bStartDBConnHere = True
        End If
        ' In full mode this DELETE runs before the server query, so the local table is already
        ' empty if the download then fails.
        If Not bOnlyModified Then
            LocalCMD = New SqlCeCommand
            With LocalCMD
                .Connection = dbConnCE
                .CommandText = "DELETE FROM tbSIPFISTOPLAM"
                .ExecuteNonQuery()
                .Dispose()
            End With
        Else
            LocalCMD = New SqlCeCommand
            With LocalCMD
                .Connection = dbConnCE
                ' MAX over an empty table returns one row holding NULL, which IfDBNull turns into
                ' DateSerial(1899, 12, 30). An empty local table therefore fetches effectively
                ' every server row.
                .CommandText = "SELECT MAX(dteEditDate) as MAX_EDITDATE FROM tbSIPFISTOPLAM"
                LocalReader = .ExecuteReader()
                If LocalReader.Read() Then
                    ' The filter uses >= so rows stamped exactly at the local maximum are fetched
                    ' again. If the newest local date is D, server rows dated D come back and are
                    ' replaced through the delete-then-insert below rather than duplicated.
                    strEditDate = " AND dteEditDate>= " & SQLDateTime(IfDBNull(LocalReader("MAX_EDITDATE"), DateSerial(1899, 12, 30))) & " "
                End If
                LocalReader.Close()
                LocalReader.Dispose()
                .Dispose()
            End With
        End If

        With OnlineCMD
            .Connection = dbConn
            ' WHERE 1=1 lets the optional AND clause be appended unchanged. In full mode
            ' strEditDate was never assigned, so nothing is added and all rows are returned.
            .CommandText = "SELECT SPTREFNO, SPTTAR,SPTTIPI,SPTGCFLAG,SPTKAYONC,SPTAKFLAG,SPTKAYNAK,SPTIADEFLAG, SPTKDVDAHILFLAG,SPTCARKOD,SPTEVRAKNO1,SPTEVRAKNO2,SPTEVRAKNO3,SPTKONU,SPTBASLIK, SPTTUTAR,SPTONCELIK,SPTFORMUL,SPTMATRAH,SPTORAN,SPTKDVORAN,SPTDOVKOD, SPTDOVTUR,SPTDOVTUTAR,SPTVADETAR,dteEditDate,SPTKOSUL FROM SIPFISTOPLAM WHERE 1=1 " & strEditDate & " "
            OnlineReader = .ExecuteReader()
            ' Each row overwrites the object's fields, so when the loop ends the object holds the
            ' last downloaded row.
            Do While OnlineReader.Read()
                SPTREFNO = IfDBNull(OnlineReader("SPTREFNO"), 0)
                SPTTAR = IfDBNull(OnlineReader("SPTTAR"), DateSerial(1900, 1, 1))
                SPTTIPI = IfDBNull(OnlineReader("SPTTIPI"), 0)
                SPTGCFLAG = IfDBNull(OnlineReader("SPTGCFLAG"), 0)
                SPTKAYONC = IfDBNull(OnlineReader("SPTKAYONC"), 0)
                SPTAKFLAG = IfDBNull(OnlineReader("SPTAKFLAG"), 0)
                SPTKAYNAK = IfDBNull(OnlineReader("SPTKAYNAK"), 0)
                SPTIADEFLAG = IfDBNull(OnlineReader("SPTIADEFLAG"), 0)
                SPTKDVDAHILFLAG = IfDBNull(OnlineReader("SPTKDVDAHILFLAG"), 0)
                SPTCARKOD = Replace(IfDBNull(OnlineReader("SPTCARKOD"), ""), "'", " ")
                SPTEVRAKNO1 = Replace(IfDBNull(OnlineReader("SPTEVRAKNO1"), ""), "'", " ")
                SPTEVRAKNO2 = Replace(IfDBNull(OnlineReader("SPTEVRAKNO2"), ""), "'", " ")
                SPTEVRAKNO3 = Replace(IfDBNull(OnlineReader("SPTEVRAKNO3"), ""), "'", " ")
                SPTKONU = IfDBNull(OnlineReader("SPTKONU"), 0)
                SPTBASLIK = Replace(IfDBNull(OnlineReader("SPTBASLIK"), ""), "'", " ")
                SPTTUTAR = IfDBNull(OnlineReader("SPTTUTAR"), 0)
                SPTONCELIK = IfDBNull(OnlineReader("SPTONCELIK"), 0)
                SPTFORMUL = Replace(IfDBNull(OnlineReader("SPTFORMUL"), ""), "'", " ")
                SPTMATRAH = IfDBNull(OnlineReader("SPTMATRAH"), 0)
                SPTORAN = IfDBNull(OnlineReader("SPTORAN"), 0)
                SPTKDVORAN = IfDBNull(OnlineReader("SPTKDVORAN"), 0)
                SPTDOVKOD = Replace(IfDBNull(OnlineReader("SPTDOVKOD"), ""), "'", " ")
                SPTDOVTUR = Replace(IfDBNull(OnlineReader("SPTDOVTUR"), ""), "'", " ")
                SPTDOVTUTAR = IfDBNull(OnlineReader("SPTDOVTUTAR"), 0)
                SPTVADETAR = IfDBNull(OnlineReader("SPTVADETAR"), DateSerial(1900, 1, 1))
                dteEditDate = IfDBNull(OnlineReader("dteEditDate"), DateSerial(1899, 12, 30))
                SPTKOSUL = Replace(IfDBNull(OnlineReader("SPTKOSUL"), ""), "'", " ")
                ' Any local lines with this SPTREFNO and SPTKONU are removed before Insert_Local
                ' writes the row from the fields just filled, and the server edit date is then
                ' stored on it. bTransfer is not read from the server, so it
                ' keeps whatever value the object already had.
                LocalCMD = New SqlCeCommand
                With LocalCMD
                    .Connection = dbConnCE
                    .CommandText = "DELETE FROM tbSIPFISTOPLAM WHERE SPTREFNO ='" & OnlineReader("SPTREFNO") & "' AND SPTKONU = " & SPTKONU
                    .ExecuteNonQuery()
                    .Dispose()
                End With
                Insert_Local()
                LocalCMD = New SqlCeCommand
                With LocalCMD
                    .Connection = dbConnCE
                    ' The next bOnlyModified run computes its filter from the local
                    ' MAX(dteEditDate), so without this step downloaded rows would carry only the
                    ' column default and the filter would fall back to the start.
                    .CommandText = "UPDATE tbSIPFISTOPLAM SET dteEditDate = " & SQLDateTime(dteEditDate) & " WHERE SPTREFNO = " & SPTREFNO & " AND SPTKONU = " & SPTKONU
                    .ExecuteNonQuery()
                    .Dispose()
                End With
            Loop
            OnlineReader.Close()
        End With
        ' There is no error handler here, so an exception in any step propagates to the caller,
        ' leaving any rows already processed in place.
        Download_All_FromServer = True
        If Not bStartDBConnHere Then StopDBConn()
    End Function

	''' <summary>
	''' Sets every synced field to an empty value (0, empty text or DateSerial(1900, 1, 1)). With
	''' bNoControl True, or when the local connection is closed, it returns before the table check
	''' and before dteEditDate is assigned. In those cases dteEditDate keeps the Date default and
	''' bTransfer stays 0.
	''' </summary>
	Sub New(Optional ByVal bNoControl as Boolean = False)
		SPTREFNO = 0
		SPTTAR = DateSerial(1900, 1, 1)
		SPTTIPI = 0
		SPTGCFLAG = 0
		SPTKAYONC = 0
		SPTAKFLAG = 0
		SPTKAYNAK = 0
		SPTIADEFLAG  = 0
		SPTKDVDAHILFLAG  = 0
		SPTCARKOD = ""
		SPTEVRAKNO1  = ""
		SPTEVRAKNO2 = ""
		SPTEVRAKNO3 = ""
		SPTKONU  = 0
		SPTBASLIK = ""
		SPTTUTAR = 0
		SPTONCELIK = 0
		SPTFORMUL = ""
		SPTMATRAH = 0
		SPTORAN = 0
		SPTKDVORAN = 0
		SPTDOVKOD = ""
		SPTDOVTUR = ""
		SPTDOVTUTAR = 0
		SPTVADETAR = DateSerial(1900, 1, 1)
        SPTKOSUL = ""
		If bNoControl Then Exit Sub

        If Not dbConnCE.State = ConnectionState.Open Then Exit Sub
        Dim LocalCMD As New SqlCeCommand : Dim blnTableExists As Boolean
        LocalCMD.Connection = dbConnCE
        ' Any returned row means the table exists. If none is returned, CreateTable_Local runs
        ' once the reader and command have been released.
        LocalCMD.CommandText = "SELECT * FROM INFORMATION_SCHEMA.TABLES WHERE TABLE_NAME ='tbSIPFISTOPLAM'"
        Dim LocalReader As SqlCeDataReader = LocalCMD.ExecuteReader()
        If LocalReader.Read Then blnTableExists = True
        LocalReader.Close() : LocalReader.Dispose()
        LocalCMD.Dispose() : If Not blnTableExists Then CreateTable_Local()

        ' This is reached only when the local connection was open and the table check ran.
        dteEditDate = DateSerial(1900, 1, 1)
	End Sub

End Class
