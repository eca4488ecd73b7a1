' Holds one BASLIKTAN record in public fields and moves it between the local SQL Server Compact
' table tbBASLIKTAN (through dbConnCE) and the server table BASLIKTAN (through dbConn). The
' constructor makes sure the local table exists. The Select methods fill the fields from the first
' row whose BASMODUL matches, and the local write methods and UploadToServer store the fields
' back. Download_All_FromServer loads each server row into the same fields and calls Insert_Local
' for it, so after a download the fields hold the last row read. Server connections are opened and
' closed through StartDBConn and StopDBConn.
Imports PrilaLio
Imports System.data
Imports System.data.sqlclient
Imports System.Data.SqlServerCe
Imports ProBAR_DorveNia.modDefinitions
Imports ProBAR_DorveNia.modUtility
Imports ProBAR_DorveNia.modMain
Namespace Global.ProBAR_DorveNia
Public Class clsBASLIKTAN
    Public BASMODUL As Long = 0 '--Malzeme Modülü indeksi 
    Public BASKONU As Long = 0 'malzeme indeks no
    Public BASITEMNO As Long = 0 'etiketin debarlanacağı item no 
    Public BASKOD As String = "" 'başlık örnek*-*-* :inş firması
    Public BASACIKTIP As Long = 0 'Başlık yanyana yazılacağı ise 1 alt alta yazılacaksa 0 
    Public BASACIKBOY As Long = 0 'acık kart olacaksa 1 kapalı 0
    ''' <summary>
    ''' Written to the local table by Insert_Local and Update_Local and read back by Select_Local,
    ''' but neither sent to the server nor read from it.
    ''' </summary>
    Public bTransfer As Long
    ''' <summary>
    ''' The constructor sets this same 1900-01-01 value again when it checks the table.
    ''' </summary>
    Public dteEditDate As Date = DateSerial(1900, 1, 1)
    ''' <summary>
    ''' Creates the local table with an identity key MID. The other methods in this class find rows
    ''' by BASMODUL, not by MID. Running it when the table already exists makes ExecuteNonQuery
    ''' throw.
    ''' </summary>
    Public Function CreateTable_Local()
        Dim comm As New SqlServerCe.SqlCeCommand
        With comm
            .Connection = dbConnCE
            .CommandText = "CREATE TABLE tbBASLIKTAN(MID INT IDENTITY(1,1) PRIMARY KEY " & _
                ",BASMODUL INT DEFAULT 0  ,BASKONU INT DEFAULT 0 ,BASITEMNO INT DEFAULT 0 ,BASKOD nVARCHAR(40)  DEFAULT '',BASACIKTIP INT DEFAULT 0 ,BASACIKBOY INT DEFAULT 0 ,bTransfer INT DEFAULT 0,dteEditDate DATETIME DEFAULT 0)"
            .ExecuteNonQuery()
            .Dispose()
        End With
    End Function
    ''' <summary>
    ''' Adds a row without checking whether BASMODUL already exists, so two calls with the same
    ''' fields leave two local rows.
    ''' </summary>
    Public Function Insert_Local()
        Dim comm As New SqlServerCe.SqlCeCommand
        With comm
            .Connection = dbConnCE
            ' Only BASKOD is passed as a parameter; the numbers are joined into the SQL text and
            ' the date is formatted through SQLDateTime.
            .CommandText = "INSERT INTO tbBASLIKTAN (BASMODUL, BASKONU,BASITEMNO,BASKOD,BASACIKTIP,BASACIKBOY,bTransfer,dteEditDate) VALUES (" & _
                BASMODUL & ", " & BASKONU & "," & BASITEMNO & ",@BASKOD," & BASACIKTIP & "," & BASACIKBOY & "," & bTransfer & "," & SQLDateTime(dteEditDate) & ")"
            .Parameters.Add("@BASKOD", SqlDbType.NVarChar).Value = Trim(BASKOD)
            .ExecuteNonQuery()
            .Dispose()
        End With
    End Function

    Public Function Update_Local()
        Dim comm As New SqlServerCe.SqlCeCommand
        With comm
            .Connection = dbConnCE
            ' The WHERE clause matches only BASMODUL, so every local row with that value is
            ' overwritten. dteEditDate is not in the SET list, so each row keeps its stored edit
            ' date.
            .CommandText = "UPDATE tbBASLIKTAN SET BASMODUL = " & BASMODUL & _
            ",BASKONU = " & BASKONU & _
            ",BASITEMNO = " & BASITEMNO & _
            ",BASKOD = @BASKOD" & _
            ",BASACIKTIP = " & BASACIKTIP & _
            ",BASACIKBOY = " & BASACIKBOY & _
            " ,bTransfer = " & bTransfer & _
            " WHERE BASMODUL = " & BASMODUL
            .Parameters.Add("@BASKOD", SqlDbType.NVarChar).Value = Trim(BASKOD)
            .ExecuteNonQuery()
            .Dispose()
        End With

    End Function

    Public Sub Delete_Local()
        Dim comm As New SqlServerCe.SqlCeCommand

        With comm
            .Connection = dbConnCE
            ' Removes every local row sharing this BASMODUL, whatever its BASKONU or BASITEMNO.
            .CommandText = "DELETE FROM tbBASLIKTAN WHERE BASMODUL = " & BASMODUL
            .ExecuteNonQuery()
            .Dispose()
        End With

    End Sub


    ''' <summary>
    ''' Returns False without querying when the local connection is closed. Otherwise it returns
    ''' True even when no row matched, and in that case the fields keep their earlier values.
    ''' </summary>
    Public Function Select_Local() As Boolean
        Dim comm As New SqlServerCe.SqlCeCommand
        Dim RS As SqlServerCe.SqlCeDataReader
        Dim returnValue As Boolean = False

        'Db Nin ayakta olup olmadığını kontrol et. 
        If dbConnCE.State <> ConnectionState.Open Then

        Else
            With comm
                .Connection = dbConnCE
                .CommandText = "SELECT * FROM tbBASLIKTAN WHERE BASMODUL = " & BASMODUL
                RS = .ExecuteReader
                ' Only the first matching row is read.
                If RS.Read Then
                    BASMODUL = RS.Item("BASMODUL")
                    BASKONU = RS.Item("BASKONU")
                    BASITEMNO = RS.Item("BASITEMNO")
                    BASKOD = RS.Item("BASKOD")
                    BASACIKTIP = RS.Item("BASACIKTIP")
                    BASACIKBOY = RS.Item("BASACIKBOY")
                    ' A null edit date becomes 1899-12-30, the value Download_All_FromServer also
                    ' uses for a missing date.
                    dteEditDate = IfDBNull(RS.Item("dteEditDate"), DateSerial(1899, 12, 30))
                    bTransfer = RS.Item("bTransfer")

                End If
                RS.Close()
                RS.Dispose()
                .Dispose()
                returnValue = True
            End With
        End If
        Return returnValue
    End Function

    ''' <summary>
    ''' Opens the server connection only if it was closed, and closes it afterwards only in that
    ''' case, so a caller's open connection stays open. If the connection fails, a message is shown
    ''' and the result is False.
    ''' </summary>
    Public Function Select_Online() As Boolean
        Dim comm As New SqlClient.SqlCommand
        Dim RS As SqlClient.SqlDataReader
        Dim returnValue As Boolean = False
        Dim bWasConnected As Boolean
        If dbConn.State <> ConnectionState.Open Then
            bWasConnected = False
            If Not StartDBConn() = True Then
                MsgBox("Uzak sunucu bağlantısı yapılamadı!")
                Exit Function
            End If
        Else
            bWasConnected = True
        End If

        With comm
            .Connection = modMain.dbConn

            ' bTransfer is not selected, so it keeps whatever value the field already held.
            .CommandText = "SELECT BASMODUL, BASKONU,BASITEMNO,BASKOD,BASACIKTIP,BASACIKBOY,dteEditDate FROM BASLIKTAN WHERE BASMODUL = " & BASMODUL

            RS = .ExecuteReader
            If RS.Read Then
                BASMODUL = IfDBNull(RS.Item("BASMODUL"), 0)
                BASKONU = IfDBNull(RS.Item("BASKONU"), 0)
                BASITEMNO = IfDBNull(RS.Item("BASITEMNO"), 0)
                ' Apostrophes become spaces, for example "A'B" is stored as "A B".
                BASKOD = Replace(IfDBNull(RS.Item("BASKOD"), ""), "'", " ")
                BASACIKTIP = IfDBNull(RS.Item("BASACIKTIP"), 0)
                BASACIKBOY = IfDBNull(RS.Item("BASACIKBOY"), 0)
                dteEditDate = IfDBNull(RS.Item("dteEditDate"), DateSerial(1899, 12, 30))


            End If
            RS.Close()
            returnValue = True
            If Not bWasConnected Then Call StopDBConn()
        End With

        Return returnValue
    End Function
    ''' <summary>
    ''' Sends the fields to the server as an INSERT when no server row has this BASMODUL, or else as
    ''' an UPDATE. dteEditDate and bTransfer are not sent. Through On Error, any failure shows the
    ''' error, returns False, closes the reader, and closes the server connection if this call
    ''' opened it.
    ''' </summary>
    Public Function UploadToServer() As Boolean
        On Error GoTo ErrorHandler

        Dim commUp As New SqlClient.SqlCommand()

        'Yerel db bağlantısı var mı diye kontrol ediyoruz
        If dbConnCE.State <> ConnectionState.Open Then
            MsgBox("Yerel veri tabanı bağlantısı yok!")
            Exit Function
        End If
        'gerekirse sunucu db bağlantısını sağla 
        Dim bWasConnected As Boolean
        If dbConn.State <> ConnectionState.Open Then
            bWasConnected = False
            If Not StartDBConn() = True Then
                MsgBox("Uzak sunucu bağlantısı yapılamadı!")
                Exit Function
            End If
        Else
            bWasConnected = True
        End If

        commUp.Connection = dbConn
        commUp.Connection = dbConn
        ' Only the existence of the key matters here. The reader is closed before the same command
        ' is reused for the write.
        commUp.CommandText = "SELECT TOP 1 BASMODUL FROM BASLIKTAN  WHERE BASMODUL = " & BASMODUL

        Dim RS As SqlClient.SqlDataReader = commUp.ExecuteReader
        Dim bInsert As Boolean = True
        If RS.Read Then
            bInsert = False
        End If
        RS.Close()
        If bInsert Then

            With commUp
                .CommandText = "INSERT INTO BASLIKTAN (BASMODUL, BASKONU,BASITEMNO,BASKOD,BASACIKTIP,BASACIKBOY) VALUES (" & _
                    BASMODUL & ", " & BASKONU & "," & BASITEMNO & ",@BASKOD," & BASACIKTIP & "," & BASACIKBOY & " )"
                .Parameters.Add("@BASKOD", SqlDbType.NVarChar).Value = Trim(BASKOD)
                .ExecuteNonQuery()
                .Dispose()
            End With
        Else
            With commUp
                .CommandText = "UPDATE BASLIKTAN SET BASMODUL = " & BASMODUL & _
                ",BASKONU = " & BASKONU & _
                ",BASITEMNO = " & BASITEMNO & _
                ",BASKOD = @BASKOD" & _
                ",BASACIKTIP = " & BASACIKTIP & _
                ",BASACIKBOY = " & BASACIKBOY & _
                " WHERE BASMODUL = " & BASMODUL
                .Parameters.Add("@BASKOD", SqlDbType.NVarChar).Value = Trim(BASKOD)
                .ExecuteNonQuery()
                .Dispose()
            End With

        End If

        If Not bWasConnected Then
            Call StopDBConn()
        End If

        ' Returning here keeps the handler below from running on success.
        Return True
ErrorHandler:
        UploadToServer = False
        MsgBox("Hata:" & Err.Number & ErrorToString() & "-" & Err.Description)
        If RS IsNot Nothing Then RS.Close()
        commUp.Dispose()
        If Not bWasConnected AndAlso dbConn.State = ConnectionState.Open Then Call StopDBConn()
        Exit Function
    End Function
    ''' <summary>
    ''' With bOnlyModified False, the local table is emptied and refilled from every server row.
    ''' With True, only server rows edited on or after the newest local edit date are fetched, and
    ''' each one replaces its local copy.
    ''' </summary>
    Public Function Download_All_FromServer(Optional ByVal bOnlyModified As Boolean = False) As Boolean
        Dim commDown As New SqlClient.SqlCommand
        Dim commLocal As SqlServerCe.SqlCeCommand
        Dim RS As SqlClient.SqlDataReader
        Dim returnValue As Boolean = False
        Dim bConnStatusChanged As Boolean = False
        Dim RS_Local As SqlServerCe.SqlCeDataReader
        Dim sWhereDate As String
        ' StartDBConn is called whatever the current state, and StopDBConn runs at the end of
        ' every finished download, so the server connection is closed afterwards even if the
        ' caller had it open.
        If Not StartDBConn() = True Then
            MsgBox("Uzak sunucu bağlantısı yapılamadı!")
            Exit Function
        Else
            bConnStatusChanged = True 'db bağlantısını kapatmak gerekliliğini belirtiyoruz.
        End If
        'Yerel veritabından tüm kayıtları siliyoruz
        If Not bOnlyModified Then
            commLocal = New SqlServerCe.SqlCeCommand
            With commLocal
                .Connection = dbConnCE
                .CommandText = "DELETE FROM tbBASLIKTAN"
                .ExecuteNonQuery()
                .Dispose()
            End With
        Else
            commLocal = New SqlServerCe.SqlCeCommand
            With commLocal
                .Connection = dbConnCE
                ' On an empty table MAX returns null, which becomes 1899-12-30, so every server
                ' row qualifies. Because the filter is >=, rows edited at exactly the newest local
                ' date are fetched again.
                .CommandText = "SELECT MAX(dteEditDate) as MAX_EDITDATE FROM tbBASLIKTAN"
                RS_Local = .ExecuteReader
                If RS_Local.Read Then
                    sWhereDate = " AND dteEditDate>= " & SQLDateTime(IfDBNull(RS_Local("MAX_EDITDATE"), DateSerial(1899, 12, 30))) & " "
                End If
                RS_Local.Close()
                RS_Local.Dispose()
                .Dispose()
            End With
        End If
        'Sunucudan kayıtları kontrol etmek ve kayıtları yerel veritabanına aktarmak için gerekli verileri yüklüyoruz 
        With commDown
            .Connection = dbConn
            ' The count sets the progress total, and glb_ProsesActiveRecord rises by one per row
            ' below, so a progress display can show, for example, 37 of 120.
            .CommandText = "SELECT COUNT(*) ToplamKayit FROM BASLIKTAN WHERE 1=1 " & sWhereDate & ""
            RS = .ExecuteReader
            glb_ProsesMaxRecord = 0
            glb_ProsesActiveRecord = 0

            If RS.Read Then glb_ProsesMaxRecord = IfDBNull(RS.Item("ToplamKayit"), 0)
            RS.Close()
            'sunucudan kayıtları yerel veritabanına aktarıyoruz
            .CommandText = "SELECT BASMODUL, BASKONU,BASITEMNO,BASKOD,BASACIKTIP,BASACIKBOY,dteEditDate FROM BASLIKTAN WHERE 1=1 " & sWhereDate & " "

            RS = .ExecuteReader
            While RS.Read
                glb_ProsesActiveRecord += 1
                BASMODUL = IfDBNull(RS.Item("BASMODUL"), 0)
                BASKONU = IfDBNull(RS.Item("BASKONU"), 0)
                BASITEMNO = IfDBNull(RS.Item("BASITEMNO"), 0)
                BASKOD = Replace(IfDBNull(RS.Item("BASKOD"), ""), "'", " ")
                BASACIKTIP = IfDBNull(RS.Item("BASACIKTIP"), 0)
                BASACIKBOY = IfDBNull(RS.Item("BASACIKBOY"), 0)
                dteEditDate = IfDBNull(RS.Item("dteEditDate"), DateSerial(1899, 12, 30))
                If bOnlyModified Then
                    commLocal = New SqlServerCe.SqlCeCommand
                    With commLocal
                        .Connection = dbConnCE
                        ' Deleting on BASMODUL, BASKONU and BASITEMNO before the insert keeps a
                        ' row fetched again by the >= filter from being stored twice.
                        .CommandText = "DELETE FROM tbBASLIKTAN WHERE BASMODUL =" & RS.Item("BASMODUL") & " AND BASKONU =" & RS.Item("BASKONU") & " AND BASITEMNO =" & RS.Item("BASITEMNO") & ""
                        .ExecuteNonQuery()
                        .Dispose()
                    End With

                End If
                ' Each downloaded row is stored with the dteEditDate read from the server.
                Insert_Local()
                ' Lets the interface process pending events during a long download.
                Application.DoEvents()
            End While
            RS.Close()
            returnValue = True
            If bConnStatusChanged Then Call StopDBConn()
        End With

        Return returnValue
    End Function

    ''' <summary>
    ''' Passing bNoControl True skips the local table check entirely, and so does a closed local
    ''' connection.
    ''' </summary>
    Public Sub New(Optional ByVal bNoControl As Boolean = False)
        'Veritabının varlığını kontrol ediyoruz.
        If Not bNoControl Then

            If dbConnCE.State <> ConnectionState.Open Then
                Exit Sub
            End If
            'Yerel veri tabanında tbBASLIKTAN tablosu varmı?
            Dim commLocal As New SqlServerCe.SqlCeCommand
            Dim RS_Local As SqlServerCe.SqlCeDataReader
            Dim bCreateTable As Boolean = False
            With commLocal
                .Connection = dbConnCE
                .CommandText = "SELECT * FROM INFORMATION_SCHEMA.TABLES WHERE TABLE_NAME ='tbBASLIKTAN'"
                RS_Local = .ExecuteReader
                ' The flag ends True when the lookup finds the table, so the table is created only
                ' when no row comes back.
                If RS_Local.Read Then
                    bCreateTable = True
                End If
                RS_Local.Close()
                RS_Local.Dispose()
                .Dispose()
            End With

            If Not bCreateTable Then
                CreateTable_Local()

            End If
            ' Resets the edit date so a new object starts from 1900-01-01 rather than from any
            ' earlier value.
            dteEditDate = DateSerial(1900, 1, 1)

        End If
    End Sub

End Class
End Namespace
