' Keeps one CSNPOZTIP row in public fields and moves it between a local SQL Server CE table,
' tbCSNPOZTIP on modMain.dbConnCE, and a server table, CSNPOZTIP on modMain.dbConn. The
' constructor creates the local table when it is missing. The _Local methods insert the current
' fields, or read, update or delete the row matched by CSNPOZKOD. Select_Online reads that row
' from the server, and UploadToServer inserts or updates it there. Download_All_FromServer fills
' the fields from each server row and calls Insert_Local, so the fields end up holding the last
' row copied.
Option Explicit On

Imports System.Data.SqlClient
Imports System.Data.SqlServerCe
Imports System.ComponentModel

''' <summary>
''' The public fields are the only state, so callers set CSNPOZKOD before calling a Select, Update
''' or Delete method. The Select and Download methods then overwrite the fields with the row they
''' read.
''' </summary>
Public Class clsCSNPOZTIP
    ''' <summary>
    ''' Key used in every WHERE clause, locally and on the server.
    ''' </summary>
    Public CSNPOZKOD As String
    Public CSNPOZACIKLAMA As String
    Public CSNPOZOZKOD As String
    Public CSNPOZGCTIP As Long
    Public CSNPOZMUHKODU As String
    Public CSNPOZGRUPKOD As String
    Public CSNPOZITEMNO As Long
    Public CSNPOZCSTIP As Long
    Public CSNPOZMFTIP As Long
    Public CSNKAPAFLAG As Long
    Public CSNPOZMUHACK As String
    ''' <summary>
    ''' Stored only in the local table: neither server query reads or writes it.
    ''' </summary>
    Public bTransfer As Long
    ''' <summary>
    ''' No query in this class writes or reads this column, so it is set only by the constructor.
    ''' </summary>
    Public dteEditDate As Date

    ''' <summary>
    ''' Runs CREATE TABLE with no existence check, so the constructor calls it only after
    ''' INFORMATION_SCHEMA shows the table is absent. It has no return type and returns Nothing.
    ''' </summary>
    Function CreateTable_Local()
        Dim dbCmd As New SqlCeCommand
        With dbCmd
            .Connection = modMain.dbConnCE
            ' MID is the only key, and CSNPOZKOD has no unique constraint. One row per code
            ' therefore depends on callers deleting by key before inserting, as
            ' Download_All_FromServer does.
            .CommandText = "CREATE TABLE tbCSNPOZTIP(MID INT IDENTITY(1,1) PRIMARY KEY ,CSNPOZKOD nVARCHAR(40)  DEFAULT '' ,CSNPOZACIKLAMA nVARCHAR(80)  DEFAULT '',CSNPOZOZKOD nVARCHAR(10)  DEFAULT '',CSNPOZGCTIP INT DEFAULT 0 ,CSNPOZMUHKODU nVARCHAR(40)  DEFAULT '',CSNPOZGRUPKOD nVARCHAR(40)  DEFAULT '',CSNPOZITEMNO INT DEFAULT 0 ,CSNPOZCSTIP INT DEFAULT 0  ,CSNPOZMFTIP INT DEFAULT 0 ,CSNKAPAFLAG INT DEFAULT 0 ,CSNPOZMUHACK nVARCHAR(80)  DEFAULT '',bTransfer INT DEFAULT 0,dteEditDate DATETIME DEFAULT 0)"
            .ExecuteNonQuery()
            .Dispose()
        End With
    End Function
    ''' <summary>
    ''' Inserts without checking for an existing row, so two calls with the same CSNPOZKOD leave two
    ''' rows. dteEditDate is not in the column list, so the column default fills it.
    ''' </summary>
    Function Insert_Local()
        Dim dbCmd As New SqlCeCommand
        With dbCmd
            .Connection = modMain.dbConnCE
            ' The Long fields go into the SQL text as numeric literals, while the string fields go
            ' through parameters. Trim turns a Nothing field into an empty string.
            .CommandText = "INSERT INTO tbCSNPOZTIP (CSNPOZKOD, CSNPOZACIKLAMA,CSNPOZOZKOD,CSNPOZGCTIP,CSNPOZMUHKODU,CSNPOZGRUPKOD,CSNPOZITEMNO,CSNPOZCSTIP, CSNPOZMFTIP,CSNKAPAFLAG,CSNPOZMUHACK,bTransfer) VALUES (@CSNPOZKOD, @CSNPOZACIKLAMA,@CSNPOZOZKOD," & CSNPOZGCTIP & ",@CSNPOZMUHKODU,@CSNPOZGRUPKOD," & CSNPOZITEMNO & "," & CSNPOZCSTIP & ", " & CSNPOZMFTIP & "," & CSNKAPAFLAG & ",@CSNPOZMUHACK," & bTransfer & ")"
            .Parameters.Add(New SqlCeParameter("@CSNPOZKOD", Trim(CSNPOZKOD)))
            .Parameters.Add(New SqlCeParameter("@CSNPOZACIKLAMA", Trim(CSNPOZACIKLAMA)))
            .Parameters.Add(New SqlCeParameter("@CSNPOZOZKOD", Trim(CSNPOZOZKOD)))
            .Parameters.Add(New SqlCeParameter("@CSNPOZMUHKODU", Trim(CSNPOZMUHKODU)))
            .Parameters.Add(New SqlCeParameter("@CSNPOZGRUPKOD", Trim(CSNPOZGRUPKOD)))
            .Parameters.Add(New SqlCeParameter("@CSNPOZMUHACK", Trim(CSNPOZMUHACK)))
            .ExecuteNonQuery()
            .Dispose()
        End With
    End Function
    ''' <summary>
    ''' The SET clause writes trimmed text, but the WHERE clause matches the untrimmed CSNPOZKOD,
    ''' with Nothing becoming "". For example, the key "K1 " matches on "K1 " but stores "K1". When
    ''' no row matches, nothing changes and no error is raised.
    ''' </summary>
    Function Update_Local()
        Dim dbCmd As New SqlCeCommand
        With dbCmd
            .Connection = modMain.dbConnCE
            .CommandText = "UPDATE tbCSNPOZTIP SET CSNPOZKOD = @CSNPOZKOD,CSNPOZACIKLAMA = @CSNPOZACIKLAMA,CSNPOZOZKOD = @CSNPOZOZKOD,CSNPOZGCTIP = " & CSNPOZGCTIP & ",CSNPOZMUHKODU = @CSNPOZMUHKODU,CSNPOZGRUPKOD = @CSNPOZGRUPKOD,CSNPOZITEMNO = " & CSNPOZITEMNO & ",CSNPOZCSTIP = " & CSNPOZCSTIP & ",CSNPOZMFTIP = " & CSNPOZMFTIP & ",CSNKAPAFLAG = " & CSNKAPAFLAG & ",CSNPOZMUHACK = @CSNPOZMUHACK ,bTransfer = " & bTransfer & " WHERE CSNPOZKOD = @KOD"
            .Parameters.Add(New SqlCeParameter("@CSNPOZKOD", Trim(CSNPOZKOD)))
            .Parameters.Add(New SqlCeParameter("@CSNPOZACIKLAMA", Trim(CSNPOZACIKLAMA)))
            .Parameters.Add(New SqlCeParameter("@CSNPOZOZKOD", Trim(CSNPOZOZKOD)))
            .Parameters.Add(New SqlCeParameter("@CSNPOZMUHKODU", Trim(CSNPOZMUHKODU)))
            .Parameters.Add(New SqlCeParameter("@CSNPOZGRUPKOD", Trim(CSNPOZGRUPKOD)))
            .Parameters.Add(New SqlCeParameter("@CSNPOZMUHACK", Trim(CSNPOZMUHACK)))
            .Parameters.Add(New SqlCeParameter("@KOD", If(CSNPOZKOD, "")))
            .ExecuteNonQuery()
            .Dispose()
        End With
    End Function
    ''' <summary>
    ''' Removes every local row whose code equals CSNPOZKOD, duplicates included.
    ''' </summary>
    Sub Delete_Local()
        Dim dbCmd As New SqlCeCommand
        With dbCmd
            .Connection = modMain.dbConnCE
            .CommandText = "DELETE FROM tbCSNPOZTIP WHERE CSNPOZKOD = @KOD"
            .Parameters.Add(New SqlCeParameter("@KOD", If(CSNPOZKOD, "")))
            .ExecuteNonQuery()
            .Dispose()
        End With
    End Sub
    ''' <summary>
    ''' Returns False only when the local connection is not open. It returns True once the query has
    ''' run, even if no row matched, and in that case the fields keep their previous values.
    ''' dteEditDate is never read back.
    ''' </summary>
    Function Select_Local() As Boolean
        Select_Local = False
        If Not (modMain.dbConnCE.State = ConnectionState.Open) Then
            Exit Function
        End If
        Dim dbCmd As New SqlCeCommand
        With dbCmd
            .Connection = modMain.dbConnCE
            .CommandText = "SELECT * FROM tbCSNPOZTIP WHERE CSNPOZKOD = @KOD"
            .Parameters.Add(New SqlCeParameter("@KOD", If(CSNPOZKOD, "")))
            Dim rs As SqlCeDataReader = dbCmd.ExecuteReader()

            If rs.Read Then
                CSNPOZKOD = rs("CSNPOZKOD")
                CSNPOZACIKLAMA = rs("CSNPOZACIKLAMA")
                CSNPOZOZKOD = rs("CSNPOZOZKOD")
                CSNPOZGCTIP = rs("CSNPOZGCTIP")
                CSNPOZMUHKODU = rs("CSNPOZMUHKODU")
                CSNPOZGRUPKOD = rs("CSNPOZGRUPKOD")
                CSNPOZITEMNO = rs("CSNPOZITEMNO")
                CSNPOZCSTIP = rs("CSNPOZCSTIP")
                CSNPOZMFTIP = rs("CSNPOZMFTIP")
                CSNKAPAFLAG = rs("CSNKAPAFLAG")
                CSNPOZMUHACK = rs("CSNPOZMUHACK")
                bTransfer = rs("bTransfer")
            End If
            rs.Close()
            rs.Dispose()
            dbCmd.Dispose()
            Select_Local = True
        End With
    End Function
    ''' <summary>
    ''' Reads every field except bTransfer and dteEditDate. When the server connection cannot be
    ''' opened, it shows a message and returns False. As with Select_Local, True does not mean a row
    ''' was found.
    ''' </summary>
    Function Select_Online() As Boolean
        Dim dbCmd As New SqlCommand
        Dim rs As SqlDataReader
        Dim bAlreadyConnected As Boolean
        Select_Online = False
        If modMain.dbConn.State = ConnectionState.Open Then
            bAlreadyConnected = True
        Else
            bAlreadyConnected = False
            If Not modUtility.StartDBConn() Then
                MsgBox("Uzak sunucu bağlantısı yapılamadı!")
                Exit Function
            End If
        End If

        With dbCmd
            .Connection = modMain.dbConn

            .CommandText = "SELECT CSNPOZKOD, CSNPOZACIKLAMA,CSNPOZOZKOD,CSNPOZGCTIP,CSNPOZMUHKODU,CSNPOZGRUPKOD,CSNPOZITEMNO,CSNPOZCSTIP, CSNPOZMFTIP,CSNKAPAFLAG,CSNPOZMUHACK FROM CSNPOZTIP WHERE CSNPOZKOD = @KOD"
            .Parameters.Add(New SqlParameter("@KOD", If(CSNPOZKOD, "")))
            rs = .ExecuteReader()
            If rs.Read Then
                CSNPOZKOD = rs("CSNPOZKOD")
                CSNPOZACIKLAMA = rs("CSNPOZACIKLAMA")
                CSNPOZOZKOD = rs("CSNPOZOZKOD")
                CSNPOZGCTIP = rs("CSNPOZGCTIP")
                CSNPOZMUHKODU = rs("CSNPOZMUHKODU")
                CSNPOZGRUPKOD = rs("CSNPOZGRUPKOD")
                CSNPOZITEMNO = rs("CSNPOZITEMNO")
                CSNPOZCSTIP = rs("CSNPOZCSTIP")
                CSNPOZMFTIP = rs("CSNPOZMFTIP")
                CSNKAPAFLAG = rs("CSNKAPAFLAG")
                CSNPOZMUHACK = rs("CSNPOZMUHACK")

            End If
            rs.Close()
            Select_Online = True
        End With

        ' Closes the server connection only if this call opened it, so a caller's open connection
        ' is left as it was.
        If Not bAlreadyConnected Then
            modUtility.StopDBConn()
        End If

    End Function
    ''' <summary>
    ''' Runs only when the local connection is open, although it uses only the server. It inserts
    ''' the row when the code is absent and updates it otherwise. bTransfer and dteEditDate are
    ''' never sent. Any runtime error jumps to the Hata handler.
    ''' </summary>
    Public Function UploadToServer() As Boolean
        On Error GoTo hata
        Dim bExisting As Boolean
        UploadToServer = False
        Dim dbComm As New SqlClient.SqlCommand
        If modMain.dbConnCE.State <> ConnectionState.Open Then
            MsgBox("Yerel veri tabanı bağlantısı yok!")
            Exit Function
        End If

        Dim bAlreadyConnected As Boolean
        If modMain.dbConn.State <> ConnectionState.Open Then
            bAlreadyConnected = False
            If Not modUtility.StartDBConn() Then
                MsgBox("Uzak sunucu bağlantısı yapılamadı!")
                Exit Function
            End If
        Else
            bAlreadyConnected = True
        End If
        dbComm.Connection = modMain.dbConn

        dbComm.Connection = modMain.dbConn
        dbComm.CommandText = "SELECT TOP 1 CSNPOZKOD FROM CSNPOZTIP  WHERE CSNPOZKOD = @KOD"
        dbComm.Parameters.Add(New SqlClient.SqlParameter("@KOD", If(CSNPOZKOD, "")))
        Dim sqlRs As SqlClient.SqlDataReader = dbComm.ExecuteReader
        ' bExisting starts True and turns False when the server returns a row. So True here means
        ' the code is absent, and it selects the INSERT branch.
        bExisting = True
        If sqlRs.Read Then
            bExisting = False
        End If
        sqlRs.Close()
        ' The same command object is reused, so clearing the @KOD parameter leaves the INSERT or
        ' UPDATE with only the parameters it adds itself.
        dbComm.Parameters.Clear()

        If bExisting Then

            With dbComm
                .CommandText = "INSERT INTO CSNPOZTIP (CSNPOZKOD, CSNPOZACIKLAMA,CSNPOZOZKOD,CSNPOZGCTIP,CSNPOZMUHKODU,CSNPOZGRUPKOD,CSNPOZITEMNO,CSNPOZCSTIP, CSNPOZMFTIP,CSNKAPAFLAG,CSNPOZMUHACK) VALUES (@CSNPOZKOD, @CSNPOZACIKLAMA,@CSNPOZOZKOD," & CSNPOZGCTIP & ",@CSNPOZMUHKODU,@CSNPOZGRUPKOD," & CSNPOZITEMNO & "," & CSNPOZCSTIP & ", " & CSNPOZMFTIP & "," & CSNKAPAFLAG & ",@CSNPOZMUHACK )"
                .Parameters.Add(New SqlClient.SqlParameter("@CSNPOZKOD", Trim(CSNPOZKOD)))
                .Parameters.Add(New SqlClient.SqlParameter("@CSNPOZACIKLAMA", Trim(CSNPOZACIKLAMA)))
                .Parameters.Add(New SqlClient.SqlParameter("@CSNPOZOZKOD", Trim(CSNPOZOZKOD)))
                .Parameters.Add(New SqlClient.SqlParameter("@CSNPOZMUHKODU", Trim(CSNPOZMUHKODU)))
                .Parameters.Add(New SqlClient.SqlParameter("@CSNPOZGRUPKOD", Trim(CSNPOZGRUPKOD)))
                .Parameters.Add(New SqlClient.SqlParameter("@CSNPOZMUHACK", Trim(CSNPOZMUHACK)))
                .ExecuteNonQuery()
                .Dispose()
            End With
        Else

            With dbComm
                .CommandText = "UPDATE CSNPOZTIP SET CSNPOZKOD = @CSNPOZKOD,CSNPOZACIKLAMA = @CSNPOZACIKLAMA,CSNPOZOZKOD = @CSNPOZOZKOD,CSNPOZGCTIP = " & CSNPOZGCTIP & ",CSNPOZMUHKODU = @CSNPOZMUHKODU,CSNPOZGRUPKOD = @CSNPOZGRUPKOD,CSNPOZITEMNO = " & CSNPOZITEMNO & ",CSNPOZCSTIP = " & CSNPOZCSTIP & ",CSNPOZMFTIP = " & CSNPOZMFTIP & ",CSNKAPAFLAG = " & CSNKAPAFLAG & ",CSNPOZMUHACK = @CSNPOZMUHACK WHERE CSNPOZKOD = @KOD"
                .Parameters.Add(New SqlClient.SqlParameter("@CSNPOZKOD", Trim(CSNPOZKOD)))
                .Parameters.Add(New SqlClient.SqlParameter("@CSNPOZACIKLAMA", Trim(CSNPOZACIKLAMA)))
                .Parameters.Add(New SqlClient.SqlParameter("@CSNPOZOZKOD", Trim(CSNPOZOZKOD)))
                .Parameters.Add(New SqlClient.SqlParameter("@CSNPOZMUHKODU", Trim(CSNPOZMUHKODU)))
                .Parameters.Add(New SqlClient.SqlParameter("@CSNPOZGRUPKOD", Trim(CSNPOZGRUPKOD)))
                .Parameters.Add(New SqlClient.SqlParameter("@CSNPOZMUHACK", Trim(CSNPOZMUHACK)))
                .Parameters.Add(New SqlClient.SqlParameter("@KOD", If(CSNPOZKOD, "")))
                .ExecuteNonQuery()
                .Dispose()
            End With
        End If


        If Not bAlreadyConnected Then
            modUtility.StopDBConn()
        End If

        ' Returning here skips the handler below, so it runs only after an error.
        Return True
' Shows the error number and description, closes the reader if it is still open, and closes the
' server connection only if this call opened it. The function then returns False.
Hata:
        UploadToServer = False
        MsgBox("Hata:" & Err.Number & "-" & Err.Description)
        If sqlRs IsNot Nothing AndAlso Not sqlRs.IsClosed Then
            sqlRs.Close()
        End If
        If Not bAlreadyConnected Then
            modUtility.StopDBConn()
        End If
        Exit Function
    End Function
    ''' <summary>
    ''' Copies every server row into the local table, updating glb_ProsesMaxRecord and
    ''' glb_ProsesActiveRecord as the total and processed counts. It returns True only after the
    ''' whole loop has finished.
    ''' </summary>
    Public Function Download_All_FromServer(Optional ByVal bOnlyModified As Boolean = False) As Boolean
        Dim dbCmdOnline As New SqlClient.SqlCommand
        Dim rsOnline As SqlClient.SqlDataReader
        Dim dbCmdLocal As SqlCeCommand
        Download_All_FromServer = False
        Dim rsSqlCe As SqlCeDataReader
        Dim strCriter As String
        Dim bAlreadyConnected As Boolean
        ' Remembering whether the connection was already open decides whether it is closed at the
        ' end.
        bAlreadyConnected = (modMain.dbConn.State = ConnectionState.Open)

        If Not bAlreadyConnected AndAlso Not modUtility.StartDBConn() Then
            MsgBox("Uzak sunucu bağlantısı yapılamadı!")
            Exit Function
        End If

        'SQLCE
        If Not bOnlyModified Then
            ' With bOnlyModified False, the local table is emptied first, so the loop rebuilds it
            ' entirely from the server.
            dbCmdLocal = New SqlCeCommand
            dbCmdLocal.Connection = modMain.dbConnCE
            dbCmdLocal.CommandText = "DELETE FROM tbCSNPOZTIP"
            dbCmdLocal.ExecuteNonQuery()
            dbCmdLocal.Dispose()
        Else
            dbCmdLocal = New SqlCeCommand
            dbCmdLocal.Connection = modMain.dbConnCE
            dbCmdLocal.CommandText = "SELECT MAX(dteEditDate) as MAX_EDITDATE FROM tbCSNPOZTIP"
            rsSqlCe = dbCmdLocal.ExecuteReader
            If rsSqlCe.Read Then

            End If
            rsSqlCe.Close()
            rsSqlCe.Dispose()
            dbCmdLocal.Dispose()
        End If


        'SQLSERVER
        dbCmdOnline.Connection = modMain.dbConn

        ' The total row count is read before the copy starts, so glb_ProsesMaxRecord is known
        ' while glb_ProsesActiveRecord counts up from zero.
        dbCmdOnline.CommandText = "SELECT COUNT(*) ToplamKayit FROM CSNPOZTIP WHERE  1=1 " & strCriter
        rsOnline = dbCmdOnline.ExecuteReader

        glb_ProsesMaxRecord = 0
        glb_ProsesActiveRecord = 0
        If rsOnline.Read Then
            glb_ProsesMaxRecord = modUtility.IfDBNull(rsOnline("ToplamKayit"), 0)
        End If
        rsOnline.Close()


        dbCmdOnline.CommandText = "SELECT CSNPOZKOD, CSNPOZACIKLAMA,CSNPOZOZKOD,CSNPOZGCTIP,CSNPOZMUHKODU,CSNPOZGRUPKOD,CSNPOZITEMNO,CSNPOZCSTIP, CSNPOZMFTIP,CSNKAPAFLAG,CSNPOZMUHACK FROM CSNPOZTIP WHERE 1=1 " & strCriter & " "

        rsOnline = dbCmdOnline.ExecuteReader
        While rsOnline.Read
            CSNPOZKOD = rsOnline("CSNPOZKOD")
            CSNPOZACIKLAMA = rsOnline("CSNPOZACIKLAMA")
            CSNPOZOZKOD = rsOnline("CSNPOZOZKOD")
            CSNPOZGCTIP = rsOnline("CSNPOZGCTIP")
            CSNPOZMUHKODU = rsOnline("CSNPOZMUHKODU")
            CSNPOZGRUPKOD = rsOnline("CSNPOZGRUPKOD")
            CSNPOZITEMNO = rsOnline("CSNPOZITEMNO")
            CSNPOZCSTIP = rsOnline("CSNPOZCSTIP")
            CSNPOZMFTIP = rsOnline("CSNPOZMFTIP")
            CSNKAPAFLAG = rsOnline("CSNKAPAFLAG")
            CSNPOZMUHACK = rsOnline("CSNPOZMUHACK")


            ' Deleting the code before Insert_Local keeps one local row per code, since the table
            ' has no unique constraint on it.
            dbCmdLocal = New SqlCeCommand
            dbCmdLocal.Connection = modMain.dbConnCE
            dbCmdLocal.CommandText = "DELETE FROM tbCSNPOZTIP WHERE CSNPOZKOD = @KOD"
            dbCmdLocal.Parameters.Add(New SqlCeParameter("@KOD", rsOnline("CSNPOZKOD")))
            dbCmdLocal.ExecuteNonQuery()
            dbCmdLocal.Dispose()

            ' Inserts from the fields just filled. bTransfer is not in the server query, so each
            ' copied row gets whatever bTransfer currently holds, which is 0 on a fresh instance.
            Insert_Local()
            ' Lets the message loop run between rows so the UI keeps responding during a long
            ' copy.
            Application.DoEvents()
            glb_ProsesActiveRecord = glb_ProsesActiveRecord + 1

        End While

        rsOnline.Close()
        Download_All_FromServer = True
        If Not bAlreadyConnected Then
            modUtility.StopDBConn()
        End If
    End Function
    ''' <summary>
    ''' Passing True skips both the table check and the dteEditDate setup. If the local connection
    ''' is closed, the constructor also returns early without either step.
    ''' </summary>
    Sub New(Optional ByVal bNoControl As Boolean = False)
        If bNoControl Then
        Else
            If modMain.dbConnCE.State <> ConnectionState.Open Then
                Exit Sub
            End If
            Dim dbCmd As New SqlCeCommand
            Dim bExisting As Boolean = False
            With dbCmd
                .Connection = modMain.dbConnCE
                ' Any row returned from INFORMATION_SCHEMA.TABLES for this name means the local
                ' table already exists.
                .CommandText = "SELECT * FROM INFORMATION_SCHEMA.TABLES WHERE TABLE_NAME ='tbCSNPOZTIP'"
                Dim rs As SqlCeDataReader = dbCmd.ExecuteReader
                If rs.Read Then
                    bExisting = True
                End If
                rs.Close()
                rs.Dispose()
                dbCmd.Dispose()
            End With
            If bExisting Then
            Else
                Me.CreateTable_Local()
            End If
            dteEditDate = DateSerial(1900, 1, 1)
        End If
    End Sub
End Class
