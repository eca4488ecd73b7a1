' Holds one record of tbFATGENFISTIP in public fields and moves it between a local SQL Server
' Compact table and the FATGENFISTIP table of the server database named by sZENDARIA_MASTER. The
' constructor creates the local table when it is missing. The local methods read, write or delete
' by FATGENFTNO, and Select_Online and UploadToServer do the same on the server.
' Download_All_FromServer empties the local table and copies every server row through
' Insert_Local, using the fields as the row buffer. Each method works on the shared connections
' dbConnCE and dbConn, so the caller must set FATGENFTNO, and any other fields needed, before
' calling.
Imports System.Data.SqlClient
Imports System.Data.SqlServerCe
Public Class clsFATGENFISTIP

    ''' <summary>
    ''' Each field matches the column of the same name, and each is typed Object so it can take
    ''' whatever the data reader returns.
    ''' </summary>
    Public FATGENFTNO As Object
    Public FATGENFTKOD As Object
    Public FATGENFTACIKLAMA As Object
    Public FATGENFTKAYONC As Object
    Public FATGENFTIADE As Object
    Public FATGENFTTIP As Object
    Public FATGENFTSTK As Object
    Public FATGENFTCAR As Object
    Public FATGENFTMUH As Object
    Public FATGENFTKAS As Object
    Public FATGENFTBAN As Object
    ''' <summary>
    ''' Only the local methods store this value, because the server queries never name it;
    ''' Download_All_FromServer leaves it untouched, so every row it inserts gets the instance's
    ''' current value.
    ''' </summary>
    Public bTransfer As Long

    ''' <summary>
    ''' MID is the only declared key and FATGENFTNO has no unique constraint, so inserting a number
    ''' twice makes two rows, and the update and delete by FATGENFTNO then affect both.
    ''' </summary>
    Public Function CreateTable_Local()
        Dim cmd As New SqlServerCe.SqlCeCommand
        With cmd
            ' dbConnCE must already be open; this method does not check it or open it.
            .Connection = dbConnCE
            .CommandText = "CREATE TABLE tbFATGENFISTIP(MID INT IDENTITY(1,1) PRIMARY KEY ,FATGENFTNO INT DEFAULT 0 " _
                            & " ,FATGENFTKOD nVARCHAR(40)  DEFAULT '',FATGENFTACIKLAMA nVARCHAR(80) " _
                            & " DEFAULT '',FATGENFTKAYONC INT DEFAULT 0 ,FATGENFTIADE INT DEFAULT 0 ,FATGENFTTIP INT DEFAULT 0 ,FATGENFTSTK INT DEFAULT 0" _
                            & " ,FATGENFTCAR INT DEFAULT 0 " _
                            & " ,FATGENFTMUH INT DEFAULT 0 ,FATGENFTKAS INT DEFAULT 0 ,FATGENFTBAN INT DEFAULT 0 ,bTransfer INT DEFAULT 0)"
            .ExecuteNonQuery()
            .Dispose()
        End With
        cmd = Nothing
    End Function

    Public Function Insert_Local()
        Dim cmd As New SqlServerCe.SqlCeCommand
        With cmd
            .Connection = dbConnCE
            ' Every column is listed, so the DEFAULT clauses of CreateTable_Local never take
            ' effect for rows written here.
            .CommandText = "INSERT INTO tbFATGENFISTIP (FATGENFTNO, FATGENFTKOD,FATGENFTACIKLAMA,FATGENFTKAYONC,FATGENFTIADE,FATGENFTTIP,FATGENFTSTK,FATGENFTCAR, " _
            & "FATGENFTMUH,FATGENFTKAS,FATGENFTBAN,bTransfer) VALUES (" _
            & "@FATGENFTNO, @FATGENFTKOD,@FATGENFTACIKLAMA," _
            & "@FATGENFTKAYONC,@FATGENFTIADE,@FATGENFTTIP,@FATGENFTSTK,@FATGENFTCAR, " _
            & "@FATGENFTMUH,@FATGENFTKAS,@FATGENFTBAN,@bTransfer)"
            .Parameters.Add(New SqlServerCe.SqlCeParameter("@FATGENFTNO", FATGENFTNO))
            ' Trim converts the value to String and strips outer spaces, so "  AB " is stored as
            ' "AB"; the same applies to FATGENFTACIKLAMA.
            .Parameters.Add(New SqlServerCe.SqlCeParameter("@FATGENFTKOD", CObj(Trim(FATGENFTKOD))))
            .Parameters.Add(New SqlServerCe.SqlCeParameter("@FATGENFTACIKLAMA", CObj(Trim(FATGENFTACIKLAMA))))
            .Parameters.Add(New SqlServerCe.SqlCeParameter("@FATGENFTKAYONC", FATGENFTKAYONC))
            .Parameters.Add(New SqlServerCe.SqlCeParameter("@FATGENFTIADE", FATGENFTIADE))
            .Parameters.Add(New SqlServerCe.SqlCeParameter("@FATGENFTTIP", FATGENFTTIP))
            .Parameters.Add(New SqlServerCe.SqlCeParameter("@FATGENFTSTK", FATGENFTSTK))
            .Parameters.Add(New SqlServerCe.SqlCeParameter("@FATGENFTCAR", FATGENFTCAR))
            .Parameters.Add(New SqlServerCe.SqlCeParameter("@FATGENFTMUH", FATGENFTMUH))
            .Parameters.Add(New SqlServerCe.SqlCeParameter("@FATGENFTKAS", FATGENFTKAS))
            .Parameters.Add(New SqlServerCe.SqlCeParameter("@FATGENFTBAN", FATGENFTBAN))
            .Parameters.Add(New SqlServerCe.SqlCeParameter("@bTransfer", CObj(bTransfer)))
            .ExecuteNonQuery()
            .Dispose()
        End With
        cmd = Nothing
    End Function

    ''' <summary>
    ''' Changes the existing rows whose FATGENFTNO equals the field's current value; when no row
    ''' matches, nothing is changed and nothing is inserted.
    ''' </summary>
    Public Function Update_Local()
        Dim cmd As New SqlServerCe.SqlCeCommand
        With cmd
            .Connection = dbConnCE
            .CommandText = "UPDATE tbFATGENFISTIP SET FATGENFTNO = @FATGENFTNO," _
            & "FATGENFTKOD = @FATGENFTKOD," _
            & "FATGENFTACIKLAMA = @FATGENFTACIKLAMA," _
            & "FATGENFTKAYONC = @FATGENFTKAYONC," _
            & "FATGENFTIADE = @FATGENFTIADE," _
            & "FATGENFTTIP = @FATGENFTTIP," _
            & "FATGENFTSTK = @FATGENFTSTK," _
            & "FATGENFTCAR = @FATGENFTCAR," _
            & "FATGENFTMUH = @FATGENFTMUH," _
            & "FATGENFTKAS = @FATGENFTKAS," _
            & "FATGENFTBAN = @FATGENFTBAN" _
            & " ,bTransfer = @bTransfer" _
            & " WHERE FATGENFTNO = @KEYNO"
            .Parameters.Add(New SqlServerCe.SqlCeParameter("@FATGENFTNO", FATGENFTNO))
            .Parameters.Add(New SqlServerCe.SqlCeParameter("@FATGENFTKOD", CObj(Trim(FATGENFTKOD))))
            .Parameters.Add(New SqlServerCe.SqlCeParameter("@FATGENFTACIKLAMA", CObj(Trim(FATGENFTACIKLAMA))))
            .Parameters.Add(New SqlServerCe.SqlCeParameter("@FATGENFTKAYONC", FATGENFTKAYONC))
            .Parameters.Add(New SqlServerCe.SqlCeParameter("@FATGENFTIADE", FATGENFTIADE))
            .Parameters.Add(New SqlServerCe.SqlCeParameter("@FATGENFTTIP", FATGENFTTIP))
            .Parameters.Add(New SqlServerCe.SqlCeParameter("@FATGENFTSTK", FATGENFTSTK))
            .Parameters.Add(New SqlServerCe.SqlCeParameter("@FATGENFTCAR", FATGENFTCAR))
            .Parameters.Add(New SqlServerCe.SqlCeParameter("@FATGENFTMUH", FATGENFTMUH))
            .Parameters.Add(New SqlServerCe.SqlCeParameter("@FATGENFTKAS", FATGENFTKAS))
            .Parameters.Add(New SqlServerCe.SqlCeParameter("@FATGENFTBAN", FATGENFTBAN))
            .Parameters.Add(New SqlServerCe.SqlCeParameter("@bTransfer", CObj(bTransfer)))
            ' @KEYNO is bound to the same field as @FATGENFTNO, so this statement can rewrite the
            ' other columns but cannot give a row a new number.
            .Parameters.Add(New SqlServerCe.SqlCeParameter("@KEYNO", FATGENFTNO))
            .ExecuteNonQuery()
            .Dispose()
        End With
        cmd = Nothing
    End Function

    ''' <summary>
    ''' Removes every local row with the current FATGENFTNO, and does nothing when none match.
    ''' </summary>
    Public Sub Delete_Local()
        Dim cmd As New SqlServerCe.SqlCeCommand
        With cmd
            .Connection = dbConnCE
            .CommandText = "DELETE FROM tbFATGENFISTIP WHERE FATGENFTNO = @FATGENFTNO"
            .Parameters.Add(New SqlServerCe.SqlCeParameter("@FATGENFTNO", FATGENFTNO))
            .ExecuteNonQuery()
            .Dispose()
        End With
        cmd = Nothing
    End Sub

    ''' <summary>
    ''' Returns False only when dbConnCE is closed. A run that finds no row still returns True and
    ''' leaves the fields as they were, so True does not prove the record exists.
    ''' </summary>
    Public Function Select_Local() As Boolean
        Dim cmd As New SqlServerCe.SqlCeCommand
        Dim dr As SqlServerCe.SqlCeDataReader
        Select_Local = False
        If dbConnCE.State <> ConnectionState.Open Then
            Exit Function
        End If

        With cmd
            .Connection = dbConnCE
            .CommandText = "SELECT * FROM tbFATGENFISTIP WHERE FATGENFTNO = @FATGENFTNO"
            .Parameters.Add(New SqlServerCe.SqlCeParameter("@FATGENFTNO", FATGENFTNO))

            dr = .ExecuteReader
            ' Only the first returned row is copied when duplicates exist.
            If dr.Read Then
                FATGENFTNO = dr("FATGENFTNO")
                FATGENFTKOD = dr("FATGENFTKOD")
                FATGENFTACIKLAMA = dr("FATGENFTACIKLAMA")
                FATGENFTKAYONC = dr("FATGENFTKAYONC")
                FATGENFTIADE = dr("FATGENFTIADE")
                FATGENFTTIP = dr("FATGENFTTIP")
                FATGENFTSTK = dr("FATGENFTSTK")
                FATGENFTCAR = dr("FATGENFTCAR")
                FATGENFTMUH = dr("FATGENFTMUH")
                FATGENFTKAS = dr("FATGENFTKAS")
                FATGENFTBAN = dr("FATGENFTBAN")
                bTransfer = dr("bTransfer")
            End If
            dr.Close()
            dr.Dispose()
            .Dispose()
        End With
        cmd = Nothing
        Select_Local = True
    End Function

    ''' <summary>
    ''' Loads the server row with the current FATGENFTNO into the fields, leaving bTransfer alone.
    ''' It returns True once the query completes, whether or not a row was found.
    ''' </summary>
    Public Function Select_Online() As Boolean
        Dim cmd As New SqlClient.SqlCommand
        Dim dr As SqlClient.SqlDataReader
        Dim TmpConn As Boolean = False
        Select_Online = False
        ' The state is captured before StartDBConn so that the Finally block calls StopDBConn only
        ' when dbConn was not already open on entry.
        TmpConn = (dbConn.State = ConnectionState.Open)
        ' Exits before the Try block, so a failed start never reaches the StopDBConn call.
        If StartDBConn() = False Then
            MsgBox("Uzak sunucu bağlantısı yapılamadı!")
            Exit Function
        End If
        Try
        With cmd
            .Connection = dbConn
            .CommandText = "SELECT FATGENFTNO, FATGENFTKOD,FATGENFTACIKLAMA,FATGENFTKAYONC,FATGENFTIADE,FATGENFTTIP,FATGENFTSTK,FATGENFTCAR, " _
                        & "FATGENFTMUH,FATGENFTKAS,FATGENFTBAN" _
                            & " FROM  " & sZENDARIA_MASTER & "..FATGENFISTIP" _
                            & " WHERE FATGENFTNO = @FATGENFTNO"
            .Parameters.Add(New SqlClient.SqlParameter("@FATGENFTNO", FATGENFTNO))
            dr = .ExecuteReader
            If dr.Read Then
                FATGENFTNO = dr("FATGENFTNO")
                FATGENFTKOD = dr("FATGENFTKOD")
                FATGENFTACIKLAMA = dr("FATGENFTACIKLAMA")
                FATGENFTKAYONC = dr("FATGENFTKAYONC")
                FATGENFTIADE = dr("FATGENFTIADE")
                FATGENFTTIP = dr("FATGENFTTIP")
                FATGENFTSTK = dr("FATGENFTSTK")
                FATGENFTCAR = dr("FATGENFTCAR")
                FATGENFTMUH = dr("FATGENFTMUH")
                FATGENFTKAS = dr("FATGENFTKAS")
                FATGENFTBAN = dr("FATGENFTBAN")
            End If
            dr.Close()
            Select_Online = True
        End With
        cmd = Nothing
        Finally
        If TmpConn = False Then
            StopDBConn()
        End If
        End Try
    End Function

    ''' <summary>
    ''' Writes the fields to the server, choosing INSERT or UPDATE by whether the number already
    ''' exists there. Any runtime error jumps to ErrHandler, which reports it and returns False.
    ''' </summary>
    Public Function UploadToServer() As Boolean
        On Error GoTo ErrHandler
        Dim cmd As New SqlClient.SqlCommand
        Dim dr As SqlClient.SqlDataReader
        Dim Insert_ As Boolean
        Dim TmpConn As Boolean = False
        UploadToServer = False
        ' This check applies even though the server write below uses only dbConn and the fields.
        If dbConnCE.State <> ConnectionState.Open Then
            MsgBox("Yerel veri tabanı bağlantısı yok!")
            Exit Function
        End If

        TmpConn = (dbConn.State = ConnectionState.Open)
        If StartDBConn() = False Then
            MsgBox("Uzak sunucu bağlantısı yapılamadı!")
            Exit Function
        End If

        With cmd
            .Connection = dbConn
            ' The lookup decides the branch. For example, with FATGENFTNO 5 and a server row
            ' numbered 5, Insert_ becomes False and the UPDATE runs; with no such row, the INSERT
            ' runs.
            .CommandText = "SELECT TOP 1 FATGENFTNO FROM  " & sZENDARIA_MASTER & "..FATGENFISTIP " _
                            & " WHERE FATGENFTNO = @KEYNO"
            .Parameters.Add(New SqlClient.SqlParameter("@KEYNO", FATGENFTNO))
            dr = .ExecuteReader
            Insert_ = True
            If dr.Read Then
                Insert_ = False
            End If
            dr.Close()
            ' The @KEYNO parameter added for the lookup stays on the same command, so the UPDATE's
            ' WHERE clause reuses it, while the INSERT simply leaves it unused.
            .Parameters.Add(New SqlClient.SqlParameter("@FATGENFTNO", FATGENFTNO))
            .Parameters.Add(New SqlClient.SqlParameter("@FATGENFTKOD", CObj(Trim(FATGENFTKOD))))
            .Parameters.Add(New SqlClient.SqlParameter("@FATGENFTACIKLAMA", CObj(Trim(FATGENFTACIKLAMA))))
            .Parameters.Add(New SqlClient.SqlParameter("@FATGENFTKAYONC", FATGENFTKAYONC))
            .Parameters.Add(New SqlClient.SqlParameter("@FATGENFTIADE", FATGENFTIADE))
            .Parameters.Add(New SqlClient.SqlParameter("@FATGENFTTIP", FATGENFTTIP))
            .Parameters.Add(New SqlClient.SqlParameter("@FATGENFTSTK", FATGENFTSTK))
            .Parameters.Add(New SqlClient.SqlParameter("@FATGENFTCAR", FATGENFTCAR))
            .Parameters.Add(New SqlClient.SqlParameter("@FATGENFTMUH", FATGENFTMUH))
            .Parameters.Add(New SqlClient.SqlParameter("@FATGENFTKAS", FATGENFTKAS))
            .Parameters.Add(New SqlClient.SqlParameter("@FATGENFTBAN", FATGENFTBAN))
            If Insert_ = True Then
                .CommandText = "INSERT INTO  " & sZENDARIA_MASTER & "..FATGENFISTIP (FATGENFTNO, " _
                        & "FATGENFTKOD,FATGENFTACIKLAMA,FATGENFTKAYONC,FATGENFTIADE,FATGENFTTIP,FATGENFTSTK,FATGENFTCAR, " _
                        & "FATGENFTMUH,FATGENFTKAS,FATGENFTBAN) VALUES (" _
                        & "@FATGENFTNO, @FATGENFTKOD,@FATGENFTACIKLAMA," _
                        & "@FATGENFTKAYONC,@FATGENFTIADE,@FATGENFTTIP,@FATGENFTSTK,@FATGENFTCAR, " _
                        & "@FATGENFTMUH,@FATGENFTKAS,@FATGENFTBAN )"
                .ExecuteNonQuery()
            Else
                .CommandText = "UPDATE  " & sZENDARIA_MASTER & "..FATGENFISTIP SET " _
                        & "FATGENFTNO = @FATGENFTNO," _
                        & "FATGENFTKOD = @FATGENFTKOD," _
                        & "FATGENFTACIKLAMA = @FATGENFTACIKLAMA," _
                        & "FATGENFTKAYONC = @FATGENFTKAYONC," _
                        & "FATGENFTIADE = @FATGENFTIADE," _
                        & "FATGENFTTIP = @FATGENFTTIP," _
                        & "FATGENFTSTK = @FATGENFTSTK," _
                        & "FATGENFTCAR = @FATGENFTCAR," _
                        & "FATGENFTMUH = @FATGENFTMUH," _
                        & "FATGENFTKAS = @FATGENFTKAS," _
                        & "FATGENFTBAN = @FATGENFTBAN" _
                        & " WHERE FATGENFTNO = @KEYNO"
                .ExecuteNonQuery()
            End If
        End With

        ' This success path sets the result to True and leaves through Exit Function, so it never
        ' falls into the error handler below.
        cmd = Nothing
        If TmpConn = False Then
            StopDBConn()
        End If
        UploadToServer = True
        Exit Function
' Uses the same TmpConn rule as the success path, so a connection that was already open before the
' call is not stopped here.
ErrHandler:
        UploadToServer = False
        MsgBox("Hata:" & Err.Number & "-" & Err.Description)
        If TmpConn = False Then
            StopDBConn()
        End If
    End Function

    ''' <summary>
    ''' Replaces the whole local table with the server table and returns True only after every row
    ''' has been inserted.
    ''' </summary>
    Public Function Download_All_FromServer() As Boolean
        Dim cmd As New SqlClient.SqlCommand
        Dim cmdCE As New SqlServerCe.SqlCeCommand
        Dim dr As SqlClient.SqlDataReader
        Dim TmpConn As Boolean = False
        Download_All_FromServer = False

        TmpConn = (dbConn.State = ConnectionState.Open)
        If StartDBConn() = False Then
            MsgBox("Uzak sunucu bağlantısı yapılamadı!")
            Exit Function
        End If

        With cmdCE
            .Connection = dbConnCE
            ' The delete runs before the Try block and before any server read, so if a server
            ' query then fails, the local table stays empty.
            .CommandText = "DELETE FROM tbFATGENFISTIP"
            .ExecuteNonQuery()
            .Dispose()
        End With

        Try
        With cmd
            .Connection = dbConn
            ' The count fills glb_ProsesMaxRecord, and glb_ProsesActiveRecord rises by one per
            ' row, so other code can follow the progress. For example, three server rows give a
            ' maximum of 3 and active values of 1, 2 and 3.
            .CommandText = "SELECT COUNT(*) ToplamKayit FROM " & sZENDARIA_MASTER & "..FATGENFISTIP"
            dr = .ExecuteReader
            glb_ProsesMaxRecord = 0
            glb_ProsesActiveRecord = 0
            If dr.Read Then
                glb_ProsesMaxRecord = IfDBNull(dr("ToplamKayit"), 0)
            End If
            dr.Close()
            .CommandText = "SELECT FATGENFTNO, FATGENFTKOD,FATGENFTACIKLAMA,FATGENFTKAYONC,FATGENFTIADE,FATGENFTTIP,FATGENFTSTK,FATGENFTCAR, " _
                        & "FATGENFTMUH,FATGENFTKAS,FATGENFTBAN" _
                            & " FROM  " & sZENDARIA_MASTER & "..FATGENFISTIP"
            dr = .ExecuteReader
            Do While dr.Read
                glb_ProsesActiveRecord += 1
                ' Each row overwrites the fields, which serve as the input to Insert_Local; after
                ' the loop they hold the last row read.
                FATGENFTNO = dr("FATGENFTNO")
                FATGENFTKOD = dr("FATGENFTKOD")
                FATGENFTACIKLAMA = dr("FATGENFTACIKLAMA")
                FATGENFTKAYONC = dr("FATGENFTKAYONC")
                FATGENFTIADE = dr("FATGENFTIADE")
                FATGENFTTIP = dr("FATGENFTTIP")
                FATGENFTSTK = dr("FATGENFTSTK")
                FATGENFTCAR = dr("FATGENFTCAR")
                FATGENFTMUH = dr("FATGENFTMUH")
                FATGENFTKAS = dr("FATGENFTKAS")
                FATGENFTBAN = dr("FATGENFTBAN")

                Insert_Local()
                ' Processes pending window messages after each row so the interface keeps
                ' responding during a long copy.
                Application.DoEvents()
            Loop
            dr.Close()
            Download_All_FromServer = True
        End With
        cmd = Nothing
        Finally
        If TmpConn = False Then
            StopDBConn()
        End If
        End Try
    End Function


    ''' <summary>
    ''' With bNoControl True, or with dbConnCE not yet open, no table check is made. An instance
    ''' built before the local database is opened therefore never creates tbFATGENFISTIP, and
    ''' CreateTable_Local must then be called directly.
    ''' </summary>
    Public Sub New(Optional ByVal bNoControl As Boolean = False)
        If bNoControl Then
            Exit Sub
        End If
        If dbConnCE.State <> ConnectionState.Open Then
            Exit Sub
        End If
        Dim cmd As New SqlServerCe.SqlCeCommand
        Dim dr As SqlServerCe.SqlCeDataReader
        Dim isExist As Boolean = False
        With cmd
            .Connection = dbConnCE
            ' A returned row means the table exists; with no row, CreateTable_Local runs on the
            ' same open connection.
            .CommandText = "SELECT * FROM INFORMATION_SCHEMA.TABLES WHERE TABLE_NAME ='tbFATGENFISTIP'"
            dr = .ExecuteReader
            If dr.Read Then
                isExist = True
            End If
            dr.Close()
            dr.Dispose()
            .Dispose()
        End With
        cmd = Nothing
        If isExist = False Then
            CreateTable_Local()
        End If

    End Sub

End Class
