' Stores records made of a card ID, a code, a date, start and end times, a flag and a description,
' in a local SQL Server Compact table and in a remote SQL Server table that share the name
' tbZIYARET_HAREKETLERI. One object's public fields carry a single record between the two. The
' constructor and CreateTable make sure the local table exists, and CreateTable_Online does the
' same on the server. Local rows get an ID computed here and are updated and selected by it, while
' server rows get their ID from an identity column. Every method except the constructor catches
' errors with On Error and shows a message box, and the Boolean ones then return False.
Imports System.Data
Imports System.Data.SqlClient
Imports System.Data.SqlServerCe
Public Class clsZIYARET_HAREKETLERI
    ''' <summary>
    ''' MID matches the local identity column; no method here reads or writes it.
    ''' </summary>
    Public MID As Long

    ''' <summary>
    ''' ID is the key for local updates and selects, and Insert_Local replaces it with a newly
    ''' computed value.
    ''' </summary>
    Public ID As Long
    Public nCariKartID As Long
    Public sCariKod As String
    Public dtTarih As Date = DateSerial(1900, 1, 1)
    Public dtZiyaretBaslamaZamani As Date = DateSerial(1900, 1, 1)
    Public dtZiyaretBitisZamani As Date = DateSerial(1900, 1, 1)
    ''' <summary>
    ''' bZiyaretTamamlandi is a Byte but is stored in an INT column, so Select_Local fails with an
    ''' overflow when it reads back a value above 255.
    ''' </summary>
    Public bZiyaretTamamlandi As Byte
    Public sAciklama As String
    Public bTransfer As Integer

    ''' <summary>
    ''' The argument is required here, unlike in clsSTKMIZDEGER. True, or a closed dbConnCE, skips
    ''' the table check. Otherwise COUNT(*) over INFORMATION_SCHEMA.TABLES decides whether
    ''' CreateTable runs, and this check has no error handler, so a failing query throws to the
    ''' caller.
    ''' </summary>
    Public Sub New(ByVal bNoControl As Boolean)
        Dim bFileExists As Boolean
        If bNoControl = True Then
            Exit Sub
        End If
        If Not dbConnCE.State = ConnectionState.Open Then
            Exit Sub
        End If
        Dim mySqlCmd As New SqlServerCe.SqlCeCommand
        bFileExists = False
        With mySqlCmd
            .Connection = dbConnCE
            .CommandText = "SELECT COUNT(*) as X FROM INFORMATION_SCHEMA.TABLES WHERE TABLE_NAME ='tbZIYARET_HAREKETLERI'"
            If IfDBNull(.ExecuteScalar, 0) > 0 Then
                bFileExists = True
            End If
            .Dispose()
        End With
        If bFileExists = False Then
            CreateTable()
        End If
    End Sub
    ''' <summary>
    ''' Creates the local table with MID as the identity key and a separate ID column that
    ''' Insert_Local fills itself. Errors are caught, so running it against an existing table shows
    ''' a message instead of throwing.
    ''' </summary>
    Public Function CreateTable()
        On Error GoTo PROC_ERR

        Dim mySqlCmd As New SqlServerCe.SqlCeCommand


        With mySqlCmd
            .Connection = dbConnCE
            .CommandText = "CREATE TABLE tbZIYARET_HAREKETLERI (" & _
                                             "MID INT IDENTITY(1, 1) PRIMARY KEY," & _
                                             "ID INT DEFAULT 0," & _
                                             "nCariKartID INT DEFAULT 0," & _
                                             "dtTarih DATETIME," & _
                                             "dtZiyaretBaslamaZamani DATETIME DEFAULT 0," & _
                                             "dtZiyaretBitisZamani DATETIME DEFAULT 0," & _
                                             "bZiyaretTamamlandi INT DEFAULT 0," & _
                                             "sAciklama NVARCHAR(250) DEFAULT ''," & _
                                             "sCariKod NVARCHAR(50) DEFAULT ''," & _
                                             "bTransfer INT DEFAULT 0" & _
                                             ")"
            .ExecuteNonQuery()
            .Dispose()
        End With
        Exit Function
PROC_ERR:
        MsgBox("HATA(CreateTable): " & Err.Number & " " & Err.Description)
    End Function

    ''' <summary>
    ''' Opens the remote connection only when it is closed, and then closes it at the end. On the
    ''' server, ID is the identity key and there is no MID column, so server IDs are independent of
    ''' local ones. A failed connection returns False, and the other paths return no explicit value.
    ''' </summary>
    Public Function CreateTable_Online()
        On Error GoTo PROC_ERR

        Dim bOpened As Boolean = False
        If Not dbConn.State = ConnectionState.Open Then
            If Not StartDBConn() Then
                Return False

            End If
            bOpened = True
        End If

        Dim mySqlCmd As New SqlClient.SqlCommand
        Dim bFileExists As Boolean
        bFileExists = True
        mySqlCmd.Connection = dbConn
        mySqlCmd.CommandText = "SELECT COUNT(*) as X FROM INFORMATION_SCHEMA.TABLES WHERE TABLE_NAME ='tbZIYARET_HAREKETLERI'"
        If IfDBNull(mySqlCmd.ExecuteScalar, 0) > 0 Then
            bFileExists = True
        Else
            bFileExists = False
        End If
        If bFileExists = False Then
            mySqlCmd.CommandText = "CREATE TABLE tbZIYARET_HAREKETLERI (" & _
                                                          "ID INT IDENTITY(1, 1) PRIMARY KEY," & _
                                                           "nCariKartID INT DEFAULT 0," & _
                                                           "dtTarih DATETIME," & _
                                                           "dtZiyaretBaslamaZamani DATETIME DEFAULT 0," & _
                                                           "dtZiyaretBitisZamani DATETIME DEFAULT 0," & _
                                                           "bZiyaretTamamlandi INT DEFAULT 0," & _
                                                           "sAciklama NVARCHAR(250) DEFAULT ''," & _
                                                           "sCariKod NVARCHAR(50) DEFAULT ''," & _
                                                           "bTransfer INT DEFAULT 0" & _
                                                           ")"


            mySqlCmd.ExecuteNonQuery()
        End If
        mySqlCmd.Dispose()
        If bOpened Then
            StopDBConn()
        End If
        Exit Function
PROC_ERR:
        MsgBox("HATA(CreateTable_Online): " & Err.Number & " " & Err.Description)
        If bOpened Then
            StopDBConn()
        End If
    End Function
    ''' <summary>
    ''' Before inserting, ID is set to one more than the largest local ID, so a largest ID of 41
    ''' gives 42; IfDBNull supplies 0 as the fallback for the MAX result. The new ID stays in the
    ''' field, so an Update_Local right after this targets the new row. Dates go through SQLDateTime
    ''' and numbers are spliced into the text; only the two strings are parameters, with Nothing
    ''' sent as empty.
    ''' </summary>
    Public Function Insert_Local() As Boolean
        On Error GoTo PROC_ERR

        Dim mySqlCmd As New SqlServerCe.SqlCeCommand
        With mySqlCmd
            Dim nVal As Long
            .Connection = dbConnCE
            .CommandText = "SELECT MAX(ID) as X FROM tbZIYARET_HAREKETLERI "
            nVal = IfDBNull(.ExecuteScalar, 0)
            ID = nVal + 1
            .CommandText = "INSERT INTO tbZIYARET_HAREKETLERI (" & _
            "ID," & _
            "nCariKartID," & _
            "dtTarih," & _
            "dtZiyaretBaslamaZamani," & _
            "dtZiyaretBitisZamani," & _
            "bZiyaretTamamlandi," & _
            "sAciklama," & _
            "sCariKod," & _
            "bTransfer" & _
            ") VALUES (" & _
            ID & "," & _
            nCariKartID & "," & _
            SQLDateTime(dtTarih) & "," & _
            SQLDateTime(dtZiyaretBaslamaZamani) & "," & _
            SQLDateTime(dtZiyaretBitisZamani) & "," & _
            bZiyaretTamamlandi & "," & _
            "@sAciklama," & _
            "@sCariKod," & _
            bTransfer & _
            ")"
            .Parameters.Add(New SqlServerCe.SqlCeParameter("@sAciklama", If(sAciklama, "")))
            .Parameters.Add(New SqlServerCe.SqlCeParameter("@sCariKod", If(sCariKod, "")))
            .ExecuteNonQuery()
            .Dispose()
        End With
        Return True
PROC_ERR:
        MsgBox("HATA(Insert_Local): " & Err.Number & " " & Err.Description)
    End Function

    ''' <summary>
    ''' Updates the local rows whose ID equals the field; when none match, nothing changes and the
    ''' function still returns True. sAciklama is embedded as a literal with each apostrophe
    ''' replaced by a space, so "it's" is stored as "it s", while sCariKod goes in as a parameter.
    ''' </summary>
    Public Function Update_Local() As Boolean
        On Error GoTo PROC_ERR

        Dim mySqlCmd As New SqlServerCe.SqlCeCommand
        With mySqlCmd
            .Connection = dbConnCE
            .CommandText = "UPDATE tbZIYARET_HAREKETLERI SET " & _
            "nCariKartID=" & nCariKartID & "," & _
            "dtTarih = " & SQLDateTime(dtTarih) & "," & _
            "dtZiyaretBaslamaZamani = " & SQLDateTime(dtZiyaretBaslamaZamani) & "," & _
            "dtZiyaretBitisZamani = " & SQLDateTime(dtZiyaretBitisZamani) & "," & _
            "bZiyaretTamamlandi = " & bZiyaretTamamlandi & "," & _
            "sAciklama = '" & Replace(sAciklama, "'", " ") & "'," & _
            "sCariKod = @sCariKod," & _
            "bTransfer = " & bTransfer & "    WHERE ID = " & ID
            .Parameters.Add(New SqlServerCe.SqlCeParameter("@sCariKod", If(sCariKod, "")))
            .ExecuteNonQuery()
            .Dispose()
        End With
        Return True
PROC_ERR:
        MsgBox("HATA(Update_Local): " & Err.Number & " " & Err.Description)
    End Function

    ''' <summary>
    ''' Leaves out ID so the server's identity column assigns it, and that value is not read back
    ''' into ID. As in CreateTable_Online, the connection is opened only when closed and is then
    ''' closed again. On error the command is disposed and the function returns False.
    ''' </summary>
    Public Function Insert_Online() As Boolean
        On Error GoTo PROC_ERR

        Dim bOpened As Boolean = False
        If Not dbConn.State = ConnectionState.Open Then
            If Not StartDBConn() Then
                Return False

            End If
            bOpened = True
        End If
        Dim mySqlCmd As New SqlClient.SqlCommand
        mySqlCmd.Connection = dbConn
        With mySqlCmd
            .CommandText = "INSERT INTO tbZIYARET_HAREKETLERI (" & _
            "nCariKartID," & _
            "dtTarih," & _
            "dtZiyaretBaslamaZamani," & _
            "dtZiyaretBitisZamani," & _
            "bZiyaretTamamlandi," & _
            "sAciklama," & _
            "sCariKod," & _
            "bTransfer" & _
            ") VALUES (" & _
            nCariKartID & "," & _
            SQLDateTime(dtTarih) & "," & _
            SQLDateTime(dtZiyaretBaslamaZamani) & "," & _
            SQLDateTime(dtZiyaretBitisZamani) & "," & _
            bZiyaretTamamlandi & "," & _
            "@sAciklama," & _
            "@sCariKod," & _
            bTransfer & _
            ")"
            .Parameters.Add(New SqlClient.SqlParameter("@sAciklama", If(sAciklama, "")))
            .Parameters.Add(New SqlClient.SqlParameter("@sCariKod", If(sCariKod, "")))
            .ExecuteNonQuery()
            .Dispose()
        End With
        If bOpened Then
            StopDBConn()

        End If

        Return True
PROC_ERR:
        MsgBox("HATA(Insert_Online): " & Err.Number & " " & Err.Description)
        If Not mySqlCmd Is Nothing Then
            mySqlCmd.Dispose()
        End If
        If bOpened Then
            StopDBConn()
        End If
    End Function

    ''' <summary>
    ''' Returns True only when a row with the current ID is found, copying its columns into the
    ''' fields. With no match it returns False and the fields keep their values. MID and ID
    ''' themselves are not reassigned. On error the reader is closed if it was created, and False is
    ''' returned.
    ''' </summary>
    Public Function Select_Local() As Boolean
        On Error GoTo PROC_ERR

        Dim mySqlCmd As New SqlServerCe.SqlCeCommand
        Dim myDataRead As SqlServerCe.SqlCeDataReader
        With mySqlCmd
            .Connection = dbConnCE
            .CommandText = "SELECT * FROM tbZIYARET_HAREKETLERI WHERE ID = " & ID
            myDataRead = .ExecuteReader()
            If myDataRead.Read Then
                nCariKartID = myDataRead("nCariKartID")
                dtTarih = myDataRead("dtTarih")
                dtZiyaretBaslamaZamani = myDataRead("dtZiyaretBaslamaZamani")
                dtZiyaretBitisZamani = myDataRead("dtZiyaretBitisZamani")
                bZiyaretTamamlandi = myDataRead("bZiyaretTamamlandi")
                sAciklama = myDataRead("sAciklama")
                sCariKod = myDataRead("sCariKod")
                bTransfer = myDataRead("bTransfer")
                Select_Local = True
            End If
            myDataRead.Close()
            myDataRead.Dispose()
            .ExecuteNonQuery()
            .Dispose()
        End With
        Exit Function
PROC_ERR:
        If Not myDataRead Is Nothing Then
            myDataRead.Close()
            myDataRead.Dispose()
        End If
        MsgBox("HATA(Select_Local): " & Err.Number & " " & Err.Description)
    End Function
End Class
