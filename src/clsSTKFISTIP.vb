' Holds one row of the server table STKFISTIP in its public fields and mirrors it in a local SQL
' Server CE table tbSTKFISTIP, with every keyed query matching on STKFTMODUL, so callers set
' STKFTMODUL first. The constructor creates the local table when it is absent. The *_Local methods
' move the fields to and from dbConnCE. Select_Online and UploadToServer use the server connection
' dbConn, opening it through StartDBConn when it is closed and calling StopDBConn afterwards only
' if they were the ones to open it. Download_All_FromServer replaces the whole local table by
' loading the fields from each server row and calling Insert_Local.
Option Strict Off
Option Explicit On

Imports PrilaLio.modDefinitions
Imports PrilaLio.modUtility
Imports PrilaLio.modMain
Imports System.Data.SqlServerCe
Imports System.Data.SqlClient
Public Class clsSTKFISTIP
	''' <summary>
	''' The fields are untyped Objects, so reader values are stored as they come and AddWithValue
	''' infers each parameter's type from whatever value the field holds at call time.
	''' </summary>
	Public STKFTMODUL As Object
    Public STKFTNO As Object
    Public STKFTKOD As Object
    Public STKFTACIKLAMA As Object
    Public STKFTONAY As Object
    Public STKFTEVRAKNO As Object
    Public STKFTFIYTIP As Object
    Public STKFTMAXSATIR As Object
    Public STKFTOTVFLAG As Object

    ''' <summary>
    ''' Exists only in the local table. No server query reads or writes it, so Select_Online and the
    ''' download loop leave it at its current value.
    ''' </summary>
    Public bTransfer As Long
	
    ''' <summary>
    ''' Declared without a return type, so it returns Nothing. MID is the only key; nothing in the
    ''' schema makes STKFTMODUL unique, so the keyed update, delete and select can meet several
    ''' rows.
    ''' </summary>
    Public Function CreateTable_Local()
        Dim cmdTemp As New SqlCeCommand
        With cmdTemp
            .Connection = dbConnCE
            .CommandText = "CREATE TABLE tbSTKFISTIP(MID INT IDENTITY(1,1) PRIMARY KEY " & _
                        " ,STKFTMODUL INT DEFAULT 0 " & _
                        " ,STKFTNO INT DEFAULT 0" & _
                        " ,STKFTKOD nVARCHAR(40)  DEFAULT ''" & _
                        ",STKFTACIKLAMA nVARCHAR(80)  DEFAULT ''" & _
                        ",STKFTONAY INT DEFAULT 0" & _
                        " ,STKFTEVRAKNO INT DEFAULT 0" & _
                        " ,STKFTFIYTIP nVARCHAR(7)  DEFAULT ''" & _
                        ",STKFTMAXSATIR INT DEFAULT 0 " & _
                        " ,STKFTOTVFLAG INT DEFAULT 0" & _
                        " ,bTransfer INT DEFAULT 0)"
            .ExecuteNonQuery()
            .Dispose()
        End With
    End Function
	
    ''' <summary>
    ''' Writes the current field values as a new local row and lets the identity column assign MID.
    ''' The three text fields are trimmed first, so a code of "  AB " is stored as "AB".
    ''' </summary>
    Public Function Insert_Local()
        Dim cmdTemp As New SqlCeCommand
        With cmdTemp
            .Connection = dbConnCE
            .CommandText = "INSERT INTO tbSTKFISTIP (" & _
                        "STKFTMODUL, " & _
                        "STKFTNO," & _
                        "STKFTKOD," & _
                        "STKFTACIKLAMA," & _
                        "STKFTONAY," & _
                        "STKFTEVRAKNO," & _
                        "STKFTFIYTIP," & _
                        "STKFTMAXSATIR, " & _
                        "STKFTOTVFLAG," & _
                        "bTransfer" & _
                        ") VALUES (" & _
                        "@STKFTMODUL, " & _
                        "@STKFTNO," & _
                        "@STKFTKOD," & _
                        "@STKFTACIKLAMA," & _
                        "@STKFTONAY," & _
                        "@STKFTEVRAKNO," & _
                        "@STKFTFIYTIP," & _
                        "@STKFTMAXSATIR, " & _
                        "@STKFTOTVFLAG," & _
                        "@bTransfer)"
            .Parameters.AddWithValue("@STKFTMODUL", STKFTMODUL)
            .Parameters.AddWithValue("@STKFTNO", STKFTNO)
            .Parameters.AddWithValue("@STKFTKOD", Trim(STKFTKOD))
            .Parameters.AddWithValue("@STKFTACIKLAMA", Trim(STKFTACIKLAMA))
            .Parameters.AddWithValue("@STKFTONAY", STKFTONAY)
            .Parameters.AddWithValue("@STKFTEVRAKNO", STKFTEVRAKNO)
            .Parameters.AddWithValue("@STKFTFIYTIP", Trim(STKFTFIYTIP))
            .Parameters.AddWithValue("@STKFTMAXSATIR", STKFTMAXSATIR)
            .Parameters.AddWithValue("@STKFTOTVFLAG", STKFTOTVFLAG)
            .Parameters.AddWithValue("@bTransfer", bTransfer)
            .ExecuteNonQuery()
            .Dispose()
        End With
    End Function

    Public Function Update_Local()
        Dim cmdTemp As New SqlCeCommand
        With cmdTemp
            .Connection = dbConnCE
            .CommandText = "UPDATE tbSTKFISTIP SET " & _
                      "STKFTMODUL = @STKFTMODUL," & _
                      "STKFTNO = @STKFTNO," & _
                      "STKFTKOD = @STKFTKOD," & _
                      "STKFTACIKLAMA = @STKFTACIKLAMA," & _
                      "STKFTONAY = @STKFTONAY," & _
                      "STKFTEVRAKNO = @STKFTEVRAKNO," & _
                      "STKFTFIYTIP = @STKFTFIYTIP," & _
                      "STKFTMAXSATIR = @STKFTMAXSATIR," & _
                      "STKFTOTVFLAG = @STKFTOTVFLAG" & _
                    " ,bTransfer = @bTransfer WHERE STKFTMODUL = @STKFTMODUL"
            .Parameters.AddWithValue("@STKFTMODUL", STKFTMODUL)
            .Parameters.AddWithValue("@STKFTNO", STKFTNO)
            .Parameters.AddWithValue("@STKFTKOD", Trim(STKFTKOD))
            .Parameters.AddWithValue("@STKFTACIKLAMA", Trim(STKFTACIKLAMA))
            .Parameters.AddWithValue("@STKFTONAY", STKFTONAY)
            .Parameters.AddWithValue("@STKFTEVRAKNO", STKFTEVRAKNO)
            .Parameters.AddWithValue("@STKFTFIYTIP", Trim(STKFTFIYTIP))
            .Parameters.AddWithValue("@STKFTMAXSATIR", STKFTMAXSATIR)
            .Parameters.AddWithValue("@STKFTOTVFLAG", STKFTOTVFLAG)
            .Parameters.AddWithValue("@bTransfer", bTransfer)
            .ExecuteNonQuery()
            .Dispose()
        End With
    End Function

    ''' <summary>
    ''' Removes every local row whose STKFTMODUL equals the field's current value. If none match,
    ''' nothing happens.
    ''' </summary>
    Public Sub Delete_Local()
        Dim cmdTemp As New SqlCeCommand
        With cmdTemp
            .Connection = dbConnCE
            .CommandText = "DELETE FROM tbSTKFISTIP WHERE STKFTMODUL = @STKFTMODUL"
            .Parameters.AddWithValue("@STKFTMODUL", STKFTMODUL)
            .ExecuteNonQuery()
            .Dispose()
        End With
    End Sub

    ''' <summary>
    ''' Returns False only when the local connection is closed. Otherwise it returns True even when
    ''' no row matched, and in that case the fields keep their earlier values. When several rows
    ''' share the key, only the first one read is copied.
    ''' </summary>
    Public Function Select_Local() As Boolean
        Dim cmdTemp As New SqlCeCommand
        Dim rdTemp As SqlCeDataReader
        Dim bReturn As Boolean = False
        ' The empty Then branch leaves bReturn False, and no command is run.
        If dbConnCE.State <> ConnectionState.Open Then
        Else
            With cmdTemp
                .Connection = dbConnCE
                .CommandText = "SELECT * FROM tbSTKFISTIP WHERE STKFTMODUL = @STKFTMODUL"
                .Parameters.AddWithValue("@STKFTMODUL", STKFTMODUL)
                rdTemp = .ExecuteReader
                If rdTemp.Read Then
                    STKFTMODUL = rdTemp("STKFTMODUL")
                    STKFTNO = rdTemp("STKFTNO")
                    STKFTKOD = rdTemp("STKFTKOD")
                    STKFTACIKLAMA = rdTemp("STKFTACIKLAMA")
                    STKFTONAY = rdTemp("STKFTONAY")
                    STKFTEVRAKNO = rdTemp("STKFTEVRAKNO")
                    STKFTFIYTIP = rdTemp("STKFTFIYTIP")
                    STKFTMAXSATIR = rdTemp("STKFTMAXSATIR")
                    STKFTOTVFLAG = rdTemp("STKFTOTVFLAG")
                    bTransfer = rdTemp("bTransfer")
                End If
                rdTemp.Close()
                rdTemp.Dispose()
                .Dispose()
                bReturn = True
            End With
        End If

        Select_Local = bReturn
    End Function

    ''' <summary>
    ''' Loads the server row for STKFTMODUL into the fields. It returns False, after showing a
    ''' message, when the connection cannot be opened. If the query throws, the exception propagates
    ''' after the Finally block runs.
    ''' </summary>
    Public Function Select_Online() As Boolean
        Dim cmdTemp As New SqlCommand
        Dim rdTemp As SqlDataReader
        Dim bReturn As Boolean = False
        Dim bConnStatus As Boolean

        ' bConnStatus records whether the connection was already open, so the Finally block closes
        ' only a connection this call opened.
        If dbConn.State <> ConnectionState.Open Then
            bConnStatus = False
            If StartDBConn() = False Then
                MsgBox("Uzak sunucu bağlantısı yapılamadı!")
                Exit Function
            End If
        Else
            bConnStatus = True
        End If
        cmdTemp.Connection = dbConn

        ' bTransfer is not selected, so it is left unchanged.
        cmdTemp.CommandText = "SELECT STKFTMODUL, STKFTNO,STKFTKOD,STKFTACIKLAMA,STKFTONAY,STKFTEVRAKNO,STKFTFIYTIP,STKFTMAXSATIR, STKFTOTVFLAG FROM STKFISTIP WHERE STKFTMODUL = @STKFTMODUL"
        cmdTemp.Parameters.AddWithValue("@STKFTMODUL", STKFTMODUL)
        Try
        rdTemp = cmdTemp.ExecuteReader
        If rdTemp.Read Then

            STKFTMODUL = rdTemp("STKFTMODUL")
            STKFTNO = rdTemp("STKFTNO")
            STKFTKOD = rdTemp("STKFTKOD")
            STKFTACIKLAMA = rdTemp("STKFTACIKLAMA")
            STKFTONAY = rdTemp("STKFTONAY")
            STKFTEVRAKNO = rdTemp("STKFTEVRAKNO")
            STKFTFIYTIP = rdTemp("STKFTFIYTIP")
            STKFTMAXSATIR = rdTemp("STKFTMAXSATIR")
            STKFTOTVFLAG = rdTemp("STKFTOTVFLAG")
        End If
        rdTemp.Close()
        bReturn = True
        Finally
            ' On success the reader is already closed; closing a closed reader again is allowed.
            ' If ExecuteReader throws, rdTemp is still Nothing and is skipped.
            If rdTemp IsNot Nothing Then rdTemp.Close()
            If bConnStatus = False Then Call StopDBConn()
        End Try
        Select_Online = bReturn
    End Function

    ''' <summary>
    ''' Upserts the current fields into the server table: a TOP 1 lookup on STKFTMODUL chooses
    ''' INSERT when no row exists and UPDATE otherwise. Any runtime error jumps to hata, which
    ''' returns False and shows the error number and text.
    ''' </summary>
    Public Function UploadToServer() As Boolean
		
		On Error GoTo hata
		
		Dim bConnStatus As Boolean
		Dim bInsert As Boolean
		Dim cmdVeriGonder As New SqlCommand
		Dim rdVeriGonder As SqlDataReader
		
        ' Requires the local connection to be open, although this method sends only the in-memory
        ' fields.
        If dbConnCE.State <> ConnectionState.Open Then
            MsgBox("Yerel veri tabanı bağlantısı yok!")
            Exit Function
        End If

        If dbConn.State <> ConnectionState.Open Then
            bConnStatus = False
            If StartDBConn() = False Then
                MsgBox("Uzak sunucu bağlantısı yapılamadı!")
                Exit Function
            End If
        Else
            bConnStatus = True
        End If
        cmdVeriGonder.Connection = dbConn
		
		cmdVeriGonder.Connection = dbConn
        cmdVeriGonder.CommandText = "SELECT TOP 1 STKFTMODUL FROM STKFISTIP " & " WHERE STKFTMODUL = @STKFTMODUL"
        cmdVeriGonder.Parameters.AddWithValue("@STKFTMODUL", STKFTMODUL)
		' One command object is reused for the lookup and the write, so the @STKFTMODUL parameter
		' added here is still in its Parameters collection when the INSERT or UPDATE runs.
		rdVeriGonder = cmdVeriGonder.ExecuteReader
		
		bInsert = True
		
		If rdVeriGonder.Read Then
			bInsert = False
		End If
		
		rdVeriGonder.Close()
		
		' For example, with STKFTMODUL = 5 and no server row, Read returns False, bInsert stays
		' True, and a new row is inserted with key 5.
		If bInsert = True Then
            cmdVeriGonder.CommandText = "INSERT INTO STKFISTIP (" & _
                       "STKFTMODUL, " & _
                       "STKFTNO," & _
                       "STKFTKOD," & _
                       "STKFTACIKLAMA," & _
                       "STKFTONAY," & _
                       "STKFTEVRAKNO," & _
                       "STKFTFIYTIP," & _
                       "STKFTMAXSATIR, " & _
                       "STKFTOTVFLAG) VALUES (" & _
                       "@STKFTMODUL, " & _
                       "@STKFTNO," & _
                       "@STKFTKOD," & _
                       "@STKFTACIKLAMA," & _
                       "@STKFTONAY," & _
                       "@STKFTEVRAKNO," & _
                       "@STKFTFIYTIP," & _
                       "@STKFTMAXSATIR, " & _
                       "@STKFTOTVFLAG )"
            ' @STKFTMODUL is not added again because it is already in the collection from the
            ' lookup. bTransfer is never sent to the server.
            cmdVeriGonder.Parameters.AddWithValue("@STKFTNO", STKFTNO)
            cmdVeriGonder.Parameters.AddWithValue("@STKFTKOD", Trim(STKFTKOD))
            cmdVeriGonder.Parameters.AddWithValue("@STKFTACIKLAMA", Trim(STKFTACIKLAMA))
            cmdVeriGonder.Parameters.AddWithValue("@STKFTONAY", STKFTONAY)
            cmdVeriGonder.Parameters.AddWithValue("@STKFTEVRAKNO", STKFTEVRAKNO)
            cmdVeriGonder.Parameters.AddWithValue("@STKFTFIYTIP", Trim(STKFTFIYTIP))
            cmdVeriGonder.Parameters.AddWithValue("@STKFTMAXSATIR", STKFTMAXSATIR)
            cmdVeriGonder.Parameters.AddWithValue("@STKFTOTVFLAG", STKFTOTVFLAG)
            cmdVeriGonder.ExecuteNonQuery()
		Else
            ' As in Update_Local, the key is matched and set to the same value, so it is never
            ' changed.
            cmdVeriGonder.CommandText = "UPDATE STKFISTIP SET " & _
                       "STKFTMODUL = @STKFTMODUL," & _
                       "STKFTNO = @STKFTNO," & _
                       "STKFTKOD = @STKFTKOD," & _
                       "STKFTACIKLAMA = @STKFTACIKLAMA," & _
                       "STKFTONAY = @STKFTONAY," & _
                       "STKFTEVRAKNO = @STKFTEVRAKNO," & _
                       "STKFTFIYTIP = @STKFTFIYTIP," & _
                       "STKFTMAXSATIR = @STKFTMAXSATIR," & _
                       "STKFTOTVFLAG = @STKFTOTVFLAG" & _
                     " WHERE STKFTMODUL = @STKFTMODUL"
            cmdVeriGonder.Parameters.AddWithValue("@STKFTNO", STKFTNO)
            cmdVeriGonder.Parameters.AddWithValue("@STKFTKOD", Trim(STKFTKOD))
            cmdVeriGonder.Parameters.AddWithValue("@STKFTACIKLAMA", Trim(STKFTACIKLAMA))
            cmdVeriGonder.Parameters.AddWithValue("@STKFTONAY", STKFTONAY)
            cmdVeriGonder.Parameters.AddWithValue("@STKFTEVRAKNO", STKFTEVRAKNO)
            cmdVeriGonder.Parameters.AddWithValue("@STKFTFIYTIP", Trim(STKFTFIYTIP))
            cmdVeriGonder.Parameters.AddWithValue("@STKFTMAXSATIR", STKFTMAXSATIR)
            cmdVeriGonder.Parameters.AddWithValue("@STKFTOTVFLAG", STKFTOTVFLAG)
            cmdVeriGonder.ExecuteNonQuery()
        End If
        If bConnStatus = False Then
            Call StopDBConn()
        End If
        UploadToServer = True
        Exit Function
hata:
        ' The reader may be unassigned or already closed, depending on where the error occurred.
        ' The connection is stopped only if this call opened it and it is still open.
        If rdVeriGonder IsNot Nothing Then rdVeriGonder.Close()
        If bConnStatus = False AndAlso dbConn.State = ConnectionState.Open Then Call StopDBConn()
        UploadToServer = False
        MsgBox("Hata:" & Err.Number & "-" & Err.Description)
    End Function

    ''' <summary>
    ''' Clears tbSTKFISTIP and refills it with every server row, keeping progress in
    ''' glb_ProsesMaxRecord and glb_ProsesActiveRecord. It returns True only after the whole read
    ''' loop completes.
    ''' </summary>
    Public Function Download_All_FromServer() As Boolean
        Dim cmdTemp As New SqlCommand
        Dim cmdTempLocal As New SqlCeCommand
        Dim rdTemp As SqlDataReader
        Dim bReturn As Boolean = False
        Dim bConnStatus As Boolean = False
        ' The prior state is captured before StartDBConn is called, and StartDBConn is called
        ' whether or not the connection is already open. A failure jumps straight to CikisYap, so
        ' the local table is left untouched and False is returned.
        bConnStatus = (dbConn.State = ConnectionState.Open)
        If StartDBConn() = False Then MsgBox("Uzak sunucu bağlantısı yapılamadı!") : GoTo CikisYap

        ' The local delete runs before the server is read, so an exception during the read leaves
        ' the local table empty or partly filled.
        With cmdTempLocal
            .Connection = dbConnCE
            .CommandText = "DELETE FROM tbSTKFISTIP"
            .ExecuteNonQuery()
            .Dispose()
        End With

        cmdTemp.Connection = dbConn
        cmdTemp.Connection = dbConn
        cmdTemp.CommandText = "SELECT COUNT(*) ToplamKayit FROM STKFISTIP"
        Try
        rdTemp = cmdTemp.ExecuteReader
        glb_ProsesMaxRecord = 0
        glb_ProsesActiveRecord = 0
        If rdTemp.Read Then
            ' The row count becomes the progress maximum, and a NULL count is read as 0. For
            ' example, 120 server rows set the maximum to 120, and the loop raises the active
            ' counter from 0 to 120.
            glb_ProsesMaxRecord = IfDBNull(rdTemp("ToplamKayit"), 0)
        End If
        rdTemp.Close()
        cmdTemp.CommandText = "SELECT STKFTMODUL, STKFTNO,STKFTKOD,STKFTACIKLAMA,STKFTONAY,STKFTEVRAKNO,STKFTFIYTIP,STKFTMAXSATIR, STKFTOTVFLAG FROM STKFISTIP"
        rdTemp = cmdTemp.ExecuteReader
        ' Each row overwrites the fields before Insert_Local stores them, so after the loop the
        ' object holds the last row. Every inserted row takes the object's current bTransfer,
        ' because the server supplies none.
        Do While rdTemp.Read
            STKFTMODUL = rdTemp("STKFTMODUL")
            STKFTNO = rdTemp("STKFTNO")
            STKFTKOD = rdTemp("STKFTKOD")
            STKFTACIKLAMA = rdTemp("STKFTACIKLAMA")
            STKFTONAY = rdTemp("STKFTONAY")
            STKFTEVRAKNO = rdTemp("STKFTEVRAKNO")
            STKFTFIYTIP = rdTemp("STKFTFIYTIP")
            STKFTMAXSATIR = rdTemp("STKFTMAXSATIR")
            STKFTOTVFLAG = rdTemp("STKFTOTVFLAG")
            Call Insert_Local()
            ' Lets the window process pending messages between rows, so a display reading the
            ' progress globals can update during a long copy.
            System.Windows.Forms.Application.DoEvents()
            glb_ProsesActiveRecord += 1
        Loop
        rdTemp.Close()
        bReturn = True
        Finally
        ' rdTemp is still Nothing if the count query throws, and a reader already closed on
        ' success is closed again harmlessly.
        If rdTemp IsNot Nothing Then rdTemp.Close()
        If bConnStatus = False Then Call StopDBConn()
        End Try
CikisYap:
        Download_All_FromServer = bReturn
    End Function

    ''' <summary>
    ''' Passing True skips the table check, and a closed local connection skips it as well.
    ''' Otherwise tbSTKFISTIP is created when INFORMATION_SCHEMA.TABLES has no row for it.
    ''' </summary>
    Public Sub New(Optional ByVal bNoControl As Boolean = False)
        If bNoControl = True Then Exit Sub

        If dbConnCE.State <> ConnectionState.Open Then Exit Sub
        Dim cmdTemp As New SqlCeCommand
        Dim bConnStatus As Boolean = False
        Dim rdTemp As SqlCeDataReader

        With cmdTemp

            'TABLO YOKSA OLUSTUR
            .Connection = dbConnCE
            .CommandText = "SELECT * FROM INFORMATION_SCHEMA.TABLES WHERE TABLE_NAME ='tbSTKFISTIP'"
            rdTemp = .ExecuteReader
            If rdTemp.Read Then
                ' Here bConnStatus means that the table was found, not anything about a
                ' connection.
                bConnStatus = True
            End If
            rdTemp.Close()
            rdTemp.Dispose()
            .Dispose()
        End With
        If bConnStatus = False Then Call Me.CreateTable_Local()
    End Sub
	
End Class
