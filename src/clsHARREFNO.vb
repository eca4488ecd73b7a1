' Keeps one HARREFNO record in public fields and moves it between a local SQL Server Compact
' table, tbHARREFNO, and the server table HARREFNO, both filtered by HARREFMODUL. The constructor
' creates the local table when it is missing. The _Local methods use dbConnCE, while the online
' methods use dbConn, open it through StartDBConn when needed, and close it only if they opened
' it. Callers set HARREFMODUL before a select, update, delete or upload, and after a download the
' fields hold the last server row.
Imports System.Data.SqlClient
Imports System.Data.SqlServerCe

Public Class clsHARREFNO
    ''' <summary>
    ''' These three are untyped, so they hold whatever Object a caller or a reader column assigns;
    ''' HARREFMODUL is the value every WHERE clause filters on.
    ''' </summary>
    Public HARREFMODUL
    Public HARREFKONU
    Public HARREFDEGER
    Public bTransfer As Long
    ''' <summary>
    ''' This is set only while Download_All_FromServer runs and is Nothing at all other times, so
    ''' Insert_Local otherwise runs outside any transaction.
    ''' </summary>
    Private trLocal As SqlCeTransaction


    ''' <summary>
    ''' HARREFMODUL has no unique constraint, so the table can hold several rows per module, and
    ''' Update_Local and Delete_Local then act on all of them.
    ''' </summary>
    Public Function CreateTable_Local()
        Dim cmdLocal As New SqlCeCommand, objReturn

        With cmdLocal
            .Connection = dbConnCE
            .CommandText = "CREATE TABLE tbHARREFNO(MID INT IDENTITY(1,1) PRIMARY KEY " & _
                ",HARREFMODUL INT DEFAULT 0 " & _
                " ,HARREFKONU INT DEFAULT 0" & _
                " ,HARREFDEGER INT DEFAULT 0" & _
                " ,bTransfer INT DEFAULT 0)"
            .ExecuteNonQuery()
            .Dispose()
        End With
    End Function

    Public Function Insert_Local()
        Dim cmdLocal As New SqlCeCommand, objReturn

        With cmdLocal
            .Connection = dbConnCE
            ' When a download transaction is open, the insert joins it, so rows inserted during
            ' Download_All_FromServer roll back together with the preceding delete.
            .Transaction = trLocal
            .CommandText = "INSERT INTO tbHARREFNO (" & _
                "HARREFMODUL, " & _
                "HARREFKONU," & _
                "HARREFDEGER," & _
                "bTransfer" & _
                ") VALUES (" & _
                "@HARREFMODUL, " & _
                "@HARREFKONU," & _
                "@HARREFDEGER," & _
                "@bTransfer)"
            .Parameters.AddWithValue("@HARREFMODUL", HARREFMODUL)
            .Parameters.AddWithValue("@HARREFKONU", HARREFKONU)
            .Parameters.AddWithValue("@HARREFDEGER", HARREFDEGER)
            ' bTransfer is written as the object currently holds it; the download loop never
            ' assigns it, so every downloaded row gets the same value.
            .Parameters.AddWithValue("@bTransfer", bTransfer)
            .ExecuteNonQuery()
            .Dispose()
        End With
    End Function

    Public Function Update_Local()
        Dim cmdLocal As New SqlCeCommand, objReturn

        With cmdLocal
            .Connection = dbConnCE
            .CommandText = "UPDATE tbHARREFNO SET " & _
                "HARREFMODUL = @HARREFMODUL," & _
                "HARREFKONU = @HARREFKONU," & _
                "HARREFDEGER = @HARREFDEGER" & _
                " ,bTransfer = @bTransfer" & _
                " WHERE HARREFMODUL = @KEYMODUL"
            .Parameters.AddWithValue("@HARREFMODUL", HARREFMODUL)
            .Parameters.AddWithValue("@HARREFKONU", HARREFKONU)
            .Parameters.AddWithValue("@HARREFDEGER", HARREFDEGER)
            .Parameters.AddWithValue("@bTransfer", bTransfer)
            ' The key has the same HARREFMODUL value, so the module column is rewritten with
            ' itself and every row for that module changes; if no row matches, nothing is
            ' inserted.
            .Parameters.AddWithValue("@KEYMODUL", HARREFMODUL)

            .ExecuteNonQuery()
            .Dispose()
        End With
    End Function

    Public Sub Delete_Local()
        Dim cmdLocal As New SqlCeCommand

        With cmdLocal
            .Connection = dbConnCE
            ' This removes every row for the current HARREFMODUL, not just one.
            .CommandText = "DELETE FROM tbHARREFNO WHERE HARREFMODUL = @HARREFMODUL"
            .Parameters.AddWithValue("@HARREFMODUL", HARREFMODUL)
            .ExecuteNonQuery()
            .Dispose()
        End With
    End Sub


    Public Function Select_Local() As Boolean
        Dim cmdLocal As New SqlCeCommand
        Dim drLocal As SqlCeDataReader
        Dim bReturn As Boolean = False

        ' When the local connection is closed, the function returns False and leaves the fields
        ' untouched.
        If dbConnCE.State <> ConnectionState.Open Then
            Exit Function
        End If

        With cmdLocal
            .Connection = dbConnCE
            .CommandText = "SELECT * FROM tbHARREFNO WHERE HARREFMODUL = @HARREFMODUL"
            .Parameters.AddWithValue("@HARREFMODUL", HARREFMODUL)
            drLocal = .ExecuteReader
            ' Only the first matching row is copied; when none matches, the fields keep their
            ' previous values.
            If drLocal.Read Then

                HARREFMODUL = drLocal("HARREFMODUL")
                HARREFKONU = drLocal("HARREFKONU")
                HARREFDEGER = drLocal("HARREFDEGER")
                bTransfer = drLocal("bTransfer")
            End If
            drLocal.Close()
            drLocal.Dispose()
            cmdLocal.Dispose()
            ' True means the query ran, not that a row was found.
            bReturn = True
        End With
        Select_Local = bReturn

    End Function

    Public Function Select_Online() As Boolean
        Dim cmdOnline As New SqlClient.SqlCommand
        Dim drOnline As SqlClient.SqlDataReader
        Dim bReturn As Boolean = False
        Dim bCollapse As Boolean = True

        ' bCollapse records whether the connection was already open, so the Finally block closes
        ' it only when this call opened it.
        If dbConn.State <> ConnectionState.Open Then
            bCollapse = False
            If Not StartDBConn() Then
                MsgBox("Uzak sunucu bağlantısı yapılamadı!")
                Exit Function
            End If
        Else
            bCollapse = True
        End If

        Try
        With cmdOnline
            .Connection = dbConn
            ' bTransfer is not read from the server, so it keeps its previous value.
            .CommandText = "SELECT HARREFMODUL, HARREFKONU,HARREFDEGER FROM HARREFNO WHERE HARREFMODUL = @HARREFMODUL"
            .Parameters.AddWithValue("@HARREFMODUL", HARREFMODUL)
            drOnline = .ExecuteReader
            If drOnline.Read Then
                HARREFMODUL = drOnline("HARREFMODUL")
                HARREFKONU = drOnline("HARREFKONU")
                HARREFDEGER = drOnline("HARREFDEGER")
            End If

            drOnline.Close()
            bReturn = True
        End With
        Finally
        ' This runs even when the query throws, so a connection opened here is closed before the
        ' exception reaches the caller.
        If Not bCollapse Then
            StopDBConn()
        End If
        End Try

        Select_Online = bReturn

    End Function

    Public Function UploadToServer() As Boolean
        ' Any runtime error jumps to err_, which reports it and lets the function return False.
        On Error GoTo err_
        Dim bReturn As Boolean = False
        Dim cmdOnline As New SqlCommand, drOnline As SqlDataReader
        Dim bInsert As Boolean
        Dim bCollapse As Boolean = True

        ' With the local connection closed, the upload stops with a message and returns False.
        If dbConnCE.State <> ConnectionState.Open Then
            MsgBox("Yerel veri tabanı bağlantısı yok!")
            Exit Function
        End If

        If dbConn.State <> ConnectionState.Open Then
            bCollapse = False
            If Not StartDBConn() Then
                MsgBox("Uzak sunucu bağlantısı yapılamadı!")
                Exit Function
            End If
        Else
            bCollapse = True
        End If

        With cmdOnline
            .Connection = dbConn
            .Connection = dbConn
            .CommandText = "SELECT TOP 1 HARREFMODUL FROM HARREFNO " & _
                " WHERE HARREFMODUL = @HARREFMODUL"
            ' The parameters are added once and are reused by the SELECT and by whichever INSERT
            ' or UPDATE follows.
            .Parameters.AddWithValue("@HARREFMODUL", HARREFMODUL)
            .Parameters.AddWithValue("@HARREFKONU", HARREFKONU)
            .Parameters.AddWithValue("@HARREFDEGER", HARREFDEGER)

            drOnline = .ExecuteReader

            ' The code inserts only when no server row has this HARREFMODUL; otherwise it updates
            ' the existing rows, which makes the upload an upsert.
            bInsert = True
            If drOnline.Read Then
                bInsert = False
            End If

            ' The reader must be closed first, because a SqlClient connection with an open reader
            ' cannot run another command unless multiple active result sets are enabled.
            drOnline.Close()

            If bInsert Then
                .CommandText = "INSERT INTO HARREFNO (" & _
                    "HARREFMODUL, " & _
                    "HARREFKONU," & _
                "HARREFDEGER" & _
                    ") VALUES (" & _
                    "@HARREFMODUL, " & _
                    "@HARREFKONU," & _
            "@HARREFDEGER )"
                .ExecuteNonQuery()
            Else
                .CommandText = "UPDATE HARREFNO SET " & _
                    "HARREFMODUL = @HARREFMODUL," & _
                    "HARREFKONU = @HARREFKONU," & _
                    "HARREFDEGER = @HARREFDEGER" & _
                    " WHERE HARREFMODUL = @HARREFMODUL"
                .ExecuteNonQuery()
            End If
        End With

        If Not bCollapse Then
            StopDBConn()
        End If

        ' Returning here keeps the success path out of the err_ handler below.
        Return True

err_:
        bReturn = False
        If Not bCollapse Then
            StopDBConn()
        End If
        ' The function's return value is still False here, because only the success path sets it.
        MsgBox("Hata:" & Err.Number & "-" & Err.Description)

    End Function

    Public Function Download_All_FromServer() As Boolean
        Dim cmdOnline As New SqlClient.SqlCommand
        Dim cmdLocal As New SqlCeCommand
        Dim bReturn As Boolean = False
        Dim bCollapse As Boolean

        ' This is True when the connection was already open; StartDBConn is called either way, and
        ' Finally closes only a connection that this call opened.
        bCollapse = dbConn.State = ConnectionState.Open

        If Not StartDBConn() Then
            MsgBox("Uzak sunucu bağlantısı yapılamadı!")
            Exit Function
        End If

        ' Local rows are deleted before the server is read, inside a transaction that is rolled
        ' back if the read or a local insert fails, so the table keeps its earlier rows.
        trLocal = dbConnCE.BeginTransaction()
        Try
        With cmdLocal
            .Connection = dbConnCE
            .Transaction = trLocal
            .CommandText = "DELETE FROM tbHARREFNO"
            .ExecuteNonQuery()
            .Dispose()
        End With

        With cmdOnline
            .Connection = dbConn
            .CommandText = "SELECT HARREFMODUL, HARREFKONU,HARREFDEGER FROM HARREFNO"
            Dim drOnline As SqlClient.SqlDataReader = .ExecuteReader
            While drOnline.Read
                ' Each server row is staged in the public fields and written by Insert_Local, so
                ' after the loop the fields hold the last server row.
                HARREFMODUL = drOnline("HARREFMODUL")
                HARREFKONU = drOnline("HARREFKONU")
                HARREFDEGER = drOnline("HARREFDEGER")

                Insert_Local()

            End While
            drOnline.Close()
            bReturn = True
        End With
        ' The commit happens only after every server row is inserted; an empty server table
        ' therefore commits an empty local table.
        trLocal.Commit()
        Catch
            trLocal.Rollback()
            ' The exception is rethrown after the rollback, so callers see the failure instead of
            ' a False return.
            Throw
        Finally
            trLocal.Dispose()
            ' Clearing the field keeps later Insert_Local calls from using a finished transaction.
            trLocal = Nothing
            If Not bCollapse Then
                StopDBConn()
            End If
        End Try

        Download_All_FromServer = bReturn

    End Function

    ''' <summary>
    ''' Unless bNoControl is True or the local connection is closed, constructing the object creates
    ''' tbHARREFNO when INFORMATION_SCHEMA has no table of that name.
    ''' </summary>
    Public Sub New(Optional ByVal bNoControl As Boolean = False)
        If bNoControl Then
            Exit Sub
        End If

        If dbConnCE.State <> ConnectionState.Open Then
            Exit Sub
        End If

        Dim cmd As New SqlCeCommand, dr As SqlCeDataReader
        Dim bExist As Boolean = False

        With cmd
            .Connection = dbConnCE
            .CommandText = "SELECT * FROM INFORMATION_SCHEMA.TABLES WHERE TABLE_NAME ='tbHARREFNO'"
            dr = .ExecuteReader
            If dr.Read Then
                bExist = True
            End If
            dr.Close()
            dr.Dispose()
            .Dispose()
        End With
        If bExist = False Then
            CreateTable_Local()
        End If

    End Sub
End Class
