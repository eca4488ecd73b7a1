' Keeps records keyed by CARGENFTNO in step between a local SQL Server CE table, tbCARGENFISTIP,
' and a server table, CARGENFISTIP, in the database named by sZENDARIA_MASTER. The public fields
' hold one record at a time: the select methods fill them, and the insert, update, delete and
' upload methods write them out. The constructor creates the local table on first use.
' Download_All_FromServer empties the local table and refills it row by row through Insert_Local.
' Every method relies on the shared connections dbConnCE and dbConn.
Imports System.Data.SqlServerCe
Imports System.Data.SqlClient

Public Class clsCARGENFISTIP
    ''' <summary>
    ''' The key that every select, update, delete and upload matches on; the other fields travel
    ''' alongside it.
    ''' </summary>
    Public CARGENFTNO As Long
    Public CARGENFTKOD As String
    Public CARGENFTACIKLAMA As String
    Public CARGENFTKAYONC As Long
    Public CARGENFTOZELFIS As Long
    Public CARGENFTKARSI As Long
    Public CARGENFTMUH As Long
    ''' <summary>
    ''' Exists only in the local table; no server query reads or writes it.
    ''' </summary>
    Public bTransfer As Long

    ''' <summary>
    ''' Called by the constructor when the table is missing. MID is the only primary key, so the
    ''' same CARGENFTNO may appear in more than one row.
    ''' </summary>
    Public Function CreateTable_Local()
        Dim cmdI As New SqlCeCommand

        With cmdI
            .Connection = dbConnCE
            .CommandText = "CREATE TABLE tbCARGENFISTIP" & _
                            "(" & _
                            "MID INT IDENTITY(1,1) PRIMARY KEY " & _
                            ",CARGENFTNO INT DEFAULT 0  " & _
                            ",CARGENFTKOD nVARCHAR(40)  DEFAULT ''" & _
                            ",CARGENFTACIKLAMA nVARCHAR(80)  DEFAULT ''" & _
                            ",CARGENFTKAYONC INT DEFAULT 0 " & _
                            ",CARGENFTOZELFIS INT DEFAULT 0 " & _
                            ",CARGENFTKARSI INT DEFAULT 0 " & _
                            ",CARGENFTMUH INT DEFAULT 0 " & _
                            ",bTransfer INT DEFAULT 0)"
            .ExecuteNonQuery()
            .Dispose()
        End With
    End Function

    Public Function Insert_Local()
        Dim cmdI As New SqlCeCommand

        With cmdI
            .Connection = dbConnCE

            ' Numbers are joined straight into the SQL. Both text fields go through parameters
            ' after Trim, so they are stored without leading or trailing spaces.
            .CommandText = "INSERT INTO tbCARGENFISTIP (CARGENFTNO, CARGENFTKOD,CARGENFTACIKLAMA,CARGENFTKAYONC,CARGENFTOZELFIS,CARGENFTKARSI,CARGENFTMUH,bTransfer) VALUES (" & _
                        CARGENFTNO & ", @CARGENFTKOD,@CARGENFTACIKLAMA," & CARGENFTKAYONC & "," & CARGENFTOZELFIS & "," & CARGENFTKARSI & "," & CARGENFTMUH & "," & bTransfer & ")"
            .Parameters.AddWithValue("@CARGENFTKOD", Trim(CARGENFTKOD))
            .Parameters.AddWithValue("@CARGENFTACIKLAMA", Trim(CARGENFTACIKLAMA))
            .ExecuteNonQuery()
            .Dispose()
        End With
    End Function

    Public Function Update_Local()
        Dim cmdU As New SqlCeCommand
        With cmdU
            .Connection = dbConnCE
            ' CARGENFTNO is not unique locally, so this changes every row with that number. If no
            ' row matches, nothing changes and no row is added.
            .CommandText = "UPDATE tbCARGENFISTIP SET CARGENFTNO = " & CARGENFTNO & ",CARGENFTKOD = @CARGENFTKOD" & _
                ",CARGENFTACIKLAMA = @CARGENFTACIKLAMA,CARGENFTKAYONC = " & CARGENFTKAYONC & _
                ",CARGENFTOZELFIS = " & CARGENFTOZELFIS & ",CARGENFTKARSI = " & CARGENFTKARSI & _
                 ",CARGENFTMUH = " & CARGENFTMUH & " ,bTransfer = " & bTransfer & " WHERE CARGENFTNO = " & CARGENFTNO
            .Parameters.AddWithValue("@CARGENFTKOD", Trim(CARGENFTKOD))
            .Parameters.AddWithValue("@CARGENFTACIKLAMA", Trim(CARGENFTACIKLAMA))
            .ExecuteNonQuery()
            .Dispose()
        End With
    End Function

    Public Sub Delete_Local()
        Dim cmdD As New SqlCeCommand
        With cmdD
            .Connection = dbConnCE
            ' Deletes every local row with this number, not just one.
            .CommandText = "DELETE FROM tbCARGENFISTIP WHERE CARGENFTNO = " & CARGENFTNO
            .ExecuteNonQuery()
            .Dispose()
        End With
    End Sub

    Public Function Select_Local() As Boolean

        Dim cmdS As New SqlCeCommand
        Dim DR1 As SqlCeDataReader
        Dim bReturnValue As Boolean = False

        ' The only path that returns False, because bReturnValue is still at its default.
        If dbConnCE.State <> ConnectionState.Open Then
            Exit Function
        End If

        With cmdS
            .Connection = dbConnCE
            .CommandText = _
                "SELECT * FROM tbCARGENFISTIP " & _
                "WHERE CARGENFTNO = " & CARGENFTNO
            DR1 = .ExecuteReader
            ' On a miss the fields keep their earlier values and True is still returned, so True
            ' means the query ran, not that a row was found.
            If DR1.Read Then

                CARGENFTNO = DR1("CARGENFTNO")
                CARGENFTKOD = DR1("CARGENFTKOD")
                CARGENFTACIKLAMA = DR1("CARGENFTACIKLAMA")
                CARGENFTKAYONC = DR1("CARGENFTKAYONC")
                CARGENFTOZELFIS = DR1("CARGENFTOZELFIS")
                CARGENFTKARSI = DR1("CARGENFTKARSI")
                CARGENFTMUH = DR1("CARGENFTMUH")
                bTransfer = DR1("bTransfer")
            End If

            DR1.Close()
            DR1.Dispose()

            .Dispose()

            bReturnValue = True
        End With

        Return bReturnValue

    End Function

    ''' <summary>
    ''' Works like Select_Local against the server. bTransfer is not selected, so it keeps whatever
    ''' value it had.
    ''' </summary>
    Public Function Select_Online() As Boolean
        Dim dbComm As New SqlClient.SqlCommand
        Dim DR1 As SqlDataReader
        Dim bReturnValue As Boolean = False
        Dim bOpenDB As Boolean = False

        bOpenDB = False
        ' StartDBConn prepares the shared dbConn. On failure the user sees a message and the
        ' function returns False.
        If StartDBConn() = False Then
            MsgBox("Uzak sunucu bağlantısı yapılamadı!")
            Exit Function
        End If

        bOpenDB = True

        With dbComm
            .Connection = dbConn
            .CommandText = _
                "SELECT CARGENFTNO, CARGENFTKOD,CARGENFTACIKLAMA,CARGENFTKAYONC,CARGENFTOZELFIS,CARGENFTKARSI,CARGENFTMUH FROM " & sZENDARIA_MASTER & "..CARGENFISTIP " & _
                "WHERE CARGENFTNO = " & CARGENFTNO

            DR1 = .ExecuteReader

            If DR1.Read Then

                CARGENFTNO = DR1("CARGENFTNO")
                CARGENFTKOD = DR1("CARGENFTKOD")
                CARGENFTACIKLAMA = DR1("CARGENFTACIKLAMA")
                CARGENFTKAYONC = DR1("CARGENFTKAYONC")
                CARGENFTOZELFIS = DR1("CARGENFTOZELFIS")
                CARGENFTKARSI = DR1("CARGENFTKARSI")
                CARGENFTMUH = DR1("CARGENFTMUH")
            End If

            DR1.Close()
            bReturnValue = True

            If bOpenDB = False Then
                StopDBConn()
            End If

        End With

        Return bReturnValue

    End Function

    Public Function UploadToServer() As Boolean
        ' Any runtime error jumps to ErrHandler, which shows the error number and description. The
        ' function then ends without a Return, so it yields False.
        On Error GoTo ErrHandler
        Dim dbComm As New SqlClient.SqlCommand
        Dim DR1 As SqlDataReader
        Dim bSQL_InsertNew As Boolean
        Dim bReturnValue As Boolean = False
        Dim bOpenDB As Boolean = False

        If dbConnCE.State <> ConnectionState.Open Then
            MsgBox("Yerel veri tabanı bağlantısı yok!")
            Exit Function
        End If

        bOpenDB = False
        If StartDBConn() = False Then
            MsgBox("Uzak sunucu bağlantısı yapılamadı!")
            Exit Function
        End If

        bOpenDB = True

        dbComm.Connection = dbConn

        With dbComm
            .Connection = dbConn
            ' This existence check chooses insert or update. For example, if CARGENFTNO 7 already
            ' exists on the server, that row is updated; otherwise a new row is inserted.
            .CommandText = _
                "SELECT TOP 1 CARGENFTNO FROM " & sZENDARIA_MASTER & "..CARGENFISTIP  WHERE CARGENFTNO = " & CARGENFTNO

            DR1 = .ExecuteReader
            bSQL_InsertNew = True
            If DR1.Read Then
                bSQL_InsertNew = False
            End If

            DR1.Close()

            If bSQL_InsertNew = True Then
                ' The same command object is reused after the reader closes. Each branch adds the
                ' two parameters once, so no parameter name is added twice.
                With dbComm
                    .CommandText = "INSERT INTO " & sZENDARIA_MASTER & "..CARGENFISTIP (CARGENFTNO, CARGENFTKOD,CARGENFTACIKLAMA,CARGENFTKAYONC,CARGENFTOZELFIS,CARGENFTKARSI,CARGENFTMUH) VALUES (" & _
                        CARGENFTNO & ", @CARGENFTKOD,@CARGENFTACIKLAMA," & CARGENFTKAYONC & "," & CARGENFTOZELFIS & "," & CARGENFTKARSI & "," & CARGENFTMUH & " )"
                    .Parameters.AddWithValue("@CARGENFTKOD", Trim(CARGENFTKOD))
                    .Parameters.AddWithValue("@CARGENFTACIKLAMA", Trim(CARGENFTACIKLAMA))
                    .ExecuteNonQuery()
                End With
            Else
                With dbComm
                    .CommandText = "UPDATE " & sZENDARIA_MASTER & "..CARGENFISTIP SET CARGENFTNO = " & CARGENFTNO & ",CARGENFTKOD = @CARGENFTKOD" & _
                        ",CARGENFTACIKLAMA = @CARGENFTACIKLAMA,CARGENFTKAYONC = " & CARGENFTKAYONC & _
                        ",CARGENFTOZELFIS = " & CARGENFTOZELFIS & ",CARGENFTKARSI = " & CARGENFTKARSI & _
                         ",CARGENFTMUH = " & CARGENFTMUH & " WHERE CARGENFTNO = " & CARGENFTNO
                    .Parameters.AddWithValue("@CARGENFTKOD", Trim(CARGENFTKOD))
                    .Parameters.AddWithValue("@CARGENFTACIKLAMA", Trim(CARGENFTACIKLAMA))
                    .ExecuteNonQuery()
                End With
            End If

        End With

        If bOpenDB = False Then
            StopDBConn()
        End If

        Return True

ErrHandler:
        bReturnValue = False
        MsgBox("Hata:" & Err.Number & "-" & Err.Description)
    End Function

    Public Function Download_All_FromServer() As Boolean
        Dim dbComm As New SqlClient.SqlCommand
        Dim cmdSQLCE As New SqlCeCommand
        Dim DR1 As SqlDataReader
        Dim bReturnValue As Boolean = False
        Dim bOpenDB As Boolean = False

        bOpenDB = False
        If StartDBConn() = False Then
            MsgBox("Uzak sunucu bağlantısı yapılamadı!")
            Exit Function
        End If

        bOpenDB = True

        'ÖNCE: LOCAL TABLO TEMİZLENİR
        With cmdSQLCE
            .Connection = dbConnCE
            ' This runs before any server read, so if the download stops midway, the local table
            ' holds only the rows inserted up to that point.
            .CommandText = "DELETE FROM tbCARGENFISTIP"
            .ExecuteNonQuery()
            .Dispose()
        End With

        'TOPLAM KAYIT SAYISINI OKU
        With dbComm
            .Connection = dbConn
            ' Sets the totals used for progress. For example, with 250 server rows,
            ' glb_ProsesMaxRecord becomes 250 and glb_ProsesActiveRecord climbs from 0 to 250 in
            ' the loop below. A null count is passed through IfDBNull with 0 as the fallback.
            .CommandText = "SELECT COUNT(*) ToplamKayit FROM " & sZENDARIA_MASTER & "..CARGENFISTIP"
            DR1 = .ExecuteReader
            glb_ProsesMaxRecord = 0
            glb_ProsesActiveRecord = 0
            If DR1.Read Then
                glb_ProsesMaxRecord = IfDBNull(DR1.Item("ToplamKayit"), 0)
            End If

            DR1.Close()

        End With

        'TÜM KAYITLARI OKU
        With dbComm
            .CommandText = "SELECT CARGENFTNO, CARGENFTKOD,CARGENFTACIKLAMA,CARGENFTKAYONC,CARGENFTOZELFIS,CARGENFTKARSI,CARGENFTMUH FROM " & sZENDARIA_MASTER & "..CARGENFISTIP"
            DR1 = .ExecuteReader
            ' Each row overwrites this object's fields before being inserted, so after the loop
            ' the fields hold the last row read.
            Do While DR1.Read

                CARGENFTNO = DR1("CARGENFTNO")
                CARGENFTKOD = DR1("CARGENFTKOD")
                CARGENFTACIKLAMA = DR1("CARGENFTACIKLAMA")
                CARGENFTKAYONC = DR1("CARGENFTKAYONC")
                CARGENFTOZELFIS = DR1("CARGENFTOZELFIS")
                CARGENFTKARSI = DR1("CARGENFTKARSI")
                CARGENFTMUH = DR1("CARGENFTMUH")
                bTransfer = 0
                ' Insert_Local writes every field, including bTransfer, which this loop sets to
                ' the column default for each downloaded row.
                Insert_Local()

                ' Lets the UI process pending events during a long loop, such as showing the
                ' progress counters.
                Application.DoEvents()

                glb_ProsesActiveRecord = glb_ProsesActiveRecord + 1

            Loop

            DR1.Close()
            bReturnValue = True

            If bOpenDB = False Then
                StopDBConn()
            End If

        End With

        Return bReturnValue

    End Function

    ''' <summary>
    ''' Passing True skips every check, for callers that only need the object. Otherwise the table
    ''' is looked up only when the local connection is open, and created if it is absent.
    ''' </summary>
    Public Sub New(Optional ByVal bNoControl As Boolean = False)
        If bNoControl = True Then
            Exit Sub
        End If

        If dbConnCE.State <> ConnectionState.Open Then
            Exit Sub
        End If

        Dim cmdS As New SqlCeCommand
        Dim DR1 As SqlCeDataReader
        Dim bTableCreated As Boolean = False

        With cmdS
            .Connection = dbConnCE
            ' A row here means the table exists. This lookup keeps CreateTable_Local from being
            ' run on a table that already exists.
            .CommandText = "SELECT * FROM INFORMATION_SCHEMA.TABLES WHERE TABLE_NAME ='tbCARGENFISTIP'"
            DR1 = .ExecuteReader

            If DR1.Read Then
                bTableCreated = True
            End If

            DR1.Close()
            DR1.Dispose()

            .Dispose()

        End With

        If bTableCreated = False Then
            'TABLOYU CREATE ET
            CreateTable_Local()
        End If

    End Sub

End Class
