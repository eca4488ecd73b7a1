' Keeps one record, keyed by RBSIRANO, in step between a local SQL Server Compact table
' tbRENKBEDEN (over dbConnCE) and a remote SQL Server table RENKBEDEN (over dbConn). The public
' fields act as a single record buffer: callers set RBSIRANO, the Select methods fill the other
' fields, and the Insert, Update and Upload methods write the fields out. The constructor creates
' the local table when it is missing, so later local calls can rely on it. Download_All_FromServer
' refills the local table by loading each server row into the fields and calling Insert_Local.
' Remote methods open dbConn through StartDBConn only when it is closed, and close it again only
' in that case.
Imports PrilaLio
Imports System.Data.SqlServerCe
Imports System.Data.SqlClient

Namespace Global.ProBAR_DorveNia
Public Class clsRENKBEDEN

    ''' <summary>
    ''' RBSIRANO is the value every WHERE clause in this class filters on, so it must be set before
    ''' any Select, Update, Delete or Upload call.
    ''' </summary>
    Public RBSIRANO As Long
    Public RBBOYUT As Long
    Public RBNO As Long
    Public RBKOD As String
    Public RBACIKLAMA As String
    Public RBOZKOD As String

    ''' <summary>
    ''' bTransfer is stored only in the local table; no server query reads or writes it.
    ''' </summary>
    Public bTransfer As Long
    Public dteEditDate As Date


    ''' <summary>
    ''' MID is the only primary key, so the local table does not enforce unique RBSIRANO values, and
    ''' Update_Local and Delete_Local act on every row sharing that value.
    ''' </summary>
    Public Function CreateTable_Local()
        Dim cmd As New SqlCeCommand

        With cmd
            .Connection = dbConnCE
            .CommandText = "CREATE TABLE tbRENKBEDEN(MID INT IDENTITY(1,1) PRIMARY KEY ,RBSIRANO INT DEFAULT 0  ,RBBOYUT INT DEFAULT 0 ,RBNO INT DEFAULT 0 ,RBKOD nVARCHAR(10)  DEFAULT '',RBACIKLAMA nVARCHAR(80)  DEFAULT '',RBOZKOD nVARCHAR(10)  DEFAULT '',bTransfer INT DEFAULT 0,dteEditDate DATETIME DEFAULT 0)"
            .ExecuteNonQuery()
            .Dispose()
        End With
    End Function

    ''' <summary>
    ''' dteEditDate is not in the column list, so each inserted row gets the column default, and MID
    ''' comes from the identity seed.
    ''' </summary>
    Public Function Insert_Local()
        Dim cmd As New SqlCeCommand

        With cmd
            .Connection = dbConnCE
            .CommandText = "INSERT INTO tbRENKBEDEN (RBSIRANO, RBBOYUT,RBNO,RBKOD,RBACIKLAMA,RBOZKOD,bTransfer) VALUES (" & RBSIRANO & ", " & RBBOYUT & "," & RBNO & ",@RBKOD,@RBACIKLAMA,@RBOZKOD," & bTransfer & ")"
            .Parameters.Add(New SqlCeParameter("@RBKOD", Trim(RBKOD)))
            .Parameters.Add(New SqlCeParameter("@RBACIKLAMA", Trim(RBACIKLAMA)))
            .Parameters.Add(New SqlCeParameter("@RBOZKOD", Trim(RBOZKOD)))
            .ExecuteNonQuery()
            .Dispose()
        End With
    End Function

    ''' <summary>
    ''' Rewrites every local row whose RBSIRANO matches the field; when none matches, nothing
    ''' changes and no error is raised, so new records need Insert_Local.
    ''' </summary>
    Public Function Update_Local()
        Dim cmd As New SqlCeCommand
        With cmd
            .Connection = dbConnCE
            .CommandText = "UPDATE tbRENKBEDEN SET RBSIRANO = " & RBSIRANO & ",RBBOYUT = " & RBBOYUT & ",RBNO = " & RBNO & ",RBKOD = @RBKOD,RBACIKLAMA = @RBACIKLAMA,RBOZKOD = @RBOZKOD ,bTransfer = " & bTransfer & " WHERE RBSIRANO = " & RBSIRANO
            .Parameters.Add(New SqlCeParameter("@RBKOD", Trim(RBKOD)))
            .Parameters.Add(New SqlCeParameter("@RBACIKLAMA", Trim(RBACIKLAMA)))
            .Parameters.Add(New SqlCeParameter("@RBOZKOD", Trim(RBOZKOD)))
            .ExecuteNonQuery()
            .Dispose()
        End With
    End Function

    ''' <summary>
    ''' Removes all local rows with the current RBSIRANO; the instance fields keep their values.
    ''' </summary>
    Public Sub Delete_Local()
        Dim cmd As New SqlCeCommand
        With cmd
            .Connection = dbConnCE
            .CommandText = "DELETE FROM tbRENKBEDEN WHERE RBSIRANO = " & RBSIRANO
            .ExecuteNonQuery()
            .Dispose()
        End With
    End Sub

    ''' <summary>
    ''' Returns False only when the local connection is closed; after the query it returns True even
    ''' if no row matched, in which case the fields keep their earlier values.
    ''' </summary>
    Public Function Select_Local() As Boolean
        Dim cmd As New SqlCeCommand
        Dim dtr As SqlCeDataReader
        Dim retValue As Boolean
        retValue = False

        If dbConnCE.State <> ConnectionState.Open Then
            Exit Function
        End If

        With cmd
            .Connection = dbConnCE
            .CommandText = "SELECT * FROM tbRENKBEDEN WHERE RBSIRANO = " & RBSIRANO
            dtr = .ExecuteReader
            If dtr.Read Then
                RBSIRANO = dtr.Item("RBSIRANO")
                RBBOYUT = dtr.Item("RBBOYUT")
                RBNO = dtr.Item("RBNO")
                RBKOD = dtr.Item("RBKOD")
                RBACIKLAMA = dtr.Item("RBACIKLAMA")
                RBOZKOD = dtr.Item("RBOZKOD")
                bTransfer = dtr.Item("bTransfer")

            End If
            dtr.Close()
            dtr.Dispose()
            .Dispose()
            retValue = True
        End With


        Return retValue
    End Function


    ''' <summary>
    ''' Reads six columns from the server, not bTransfer, and returns True after the query whether
    ''' or not a row was found; returns False with a message when the connection cannot be opened.
    ''' </summary>
    Public Function Select_Online() As Boolean

        Dim cmd As New SqlCommand
        Dim dtr As SqlDataReader
        Dim retValue As Boolean
        Dim bDBConnOpenFirst As Boolean
        retValue = False

        ' bDBConnOpenFirst records whether the caller already had dbConn open, so the connection
        ' is closed at the end only when this method opened it.
        If dbConn.State <> ConnectionState.Open Then
            bDBConnOpenFirst = False
            If StartDBConn() = False Then
                MsgBox("Uzak sunucu bağlantısı yapılamadı!")
                Exit Function
            End If
        Else
            bDBConnOpenFirst = True
        End If

        With cmd
            .Connection = dbConn
            .CommandText = "SELECT RBSIRANO, RBBOYUT,RBNO,RBKOD,RBACIKLAMA,RBOZKOD FROM RENKBEDEN WHERE RBSIRANO = " & RBSIRANO
            dtr = .ExecuteReader
            If dtr.Read Then
                RBSIRANO = dtr.Item("RBSIRANO")
                RBBOYUT = dtr.Item("RBBOYUT")
                RBNO = dtr.Item("RBNO")
                RBKOD = dtr.Item("RBKOD")
                RBACIKLAMA = dtr.Item("RBACIKLAMA")
                RBOZKOD = dtr.Item("RBOZKOD")

            End If
            dtr.Close()
            retValue = True
        End With
        If bDBConnOpenFirst = False Then
            StopDBConn()
        End If

        Return retValue
    End Function

    ''' <summary>
    ''' Inserts or updates the server row for the current RBSIRANO, returning True on success; any
    ''' runtime error jumps to ErrHand, which shows the error, closes an open reader and closes
    ''' dbConn if it was opened here.
    ''' </summary>
    Public Function UploadToServer() As Boolean
        On Error GoTo ErrHand
        Dim bDBConnOpenFirst, bInsert As Boolean
        Dim dtr As SqlDataReader
        Dim retValue As Boolean
        retValue = False

        Dim cmdOnline As New SqlCommand


        ' Stops early with a message when the local connection is not open.
        If dbConnCE.State <> ConnectionState.Open Then
            MsgBox("Yerel veri tabanı bağlantısı yok!")
            Return retValue
        End If

        If dbConn.State <> ConnectionState.Open Then
            bDBConnOpenFirst = False
            If StartDBConn() = False Then
                MsgBox("Uzak sunucu bağlantısı yapılamadı!")
                Return retValue
            End If
        Else
            bDBConnOpenFirst = True
        End If


        cmdOnline.Connection = dbConn

        With cmdOnline
            .Connection = dbConn

            ' TOP 1 is used as a presence test: one row read means the record exists, so the
            ' update branch runs.
            .CommandText = "SELECT TOP 1 RBSIRANO FROM RENKBEDEN  WHERE RBSIRANO = " & RBSIRANO
            dtr = .ExecuteReader

            bInsert = True
            If dtr.Read Then
                bInsert = False
            End If
            dtr.Close()
            If bInsert = True Then

                ' Parameters are added in only one of the two branches, so the shared command
                ' never holds duplicate names.
                With cmdOnline
                    .CommandText = "INSERT INTO RENKBEDEN (RBSIRANO, RBBOYUT,RBNO,RBKOD,RBACIKLAMA,RBOZKOD) VALUES (" & RBSIRANO & ", " & RBBOYUT & "," & RBNO & ",@RBKOD,@RBACIKLAMA,@RBOZKOD )"
                    .Parameters.Add(New SqlParameter("@RBKOD", Trim(RBKOD)))
                    .Parameters.Add(New SqlParameter("@RBACIKLAMA", Trim(RBACIKLAMA)))
                    .Parameters.Add(New SqlParameter("@RBOZKOD", Trim(RBOZKOD)))
                    .ExecuteNonQuery()
                End With
            Else
                With cmdOnline
                    .CommandText = "UPDATE RENKBEDEN SET RBSIRANO = " & RBSIRANO & ",RBBOYUT = " & RBBOYUT & ",RBNO = " & RBNO & ",RBKOD = @RBKOD,RBACIKLAMA = @RBACIKLAMA,RBOZKOD = @RBOZKOD WHERE RBSIRANO = " & RBSIRANO
                    .Parameters.Add(New SqlParameter("@RBKOD", Trim(RBKOD)))
                    .Parameters.Add(New SqlParameter("@RBACIKLAMA", Trim(RBACIKLAMA)))
                    .Parameters.Add(New SqlParameter("@RBOZKOD", Trim(RBOZKOD)))
                    .ExecuteNonQuery()
                End With
            End If

        End With
        If bDBConnOpenFirst = False Then
            StopDBConn()
        End If
        ' Returning here keeps the success path from falling into the error handler.
        Return True
ErrHand:
        retValue = False
        MsgBox("Hata:" & Err.Number & "-" & Err.Description)
        If dtr IsNot Nothing AndAlso Not dtr.IsClosed Then
            dtr.Close()
        End If
        If bDBConnOpenFirst = False AndAlso dbConn IsNot Nothing AndAlso dbConn.State = ConnectionState.Open Then
            StopDBConn()
        End If
        Return retValue
    End Function

    ''' <summary>
    ''' With bOnlyModified False every local row is deleted first; with True no bulk delete happens
    ''' and existing local rows remain.
    ''' </summary>
    Public Function Download_All_FromServer(Optional ByVal bOnlyModified As Boolean = False) As Boolean

        Dim retValue As Boolean
        Dim bDBConnOpenFirst As Boolean
        Dim cmdOnline As New SqlCommand
        Dim cmdMobile As SqlCeCommand

        retValue = False
        bDBConnOpenFirst = False

        If dbConn.State <> ConnectionState.Open Then
            If StartDBConn() = False Then
                MsgBox("Uzak sunucu bağlantısı yapılamadı!")
                Exit Function
            End If
        Else
            bDBConnOpenFirst = True
        End If


        ' The local wipe happens only after the server connection succeeded, so a failed
        ' connection leaves local data untouched.
        If bOnlyModified = False Then
            'delete all records in mobile
            cmdMobile = New SqlCeCommand
            cmdMobile.Connection = dbConnCE
            cmdMobile.CommandText = "DELETE FROM tbRENKBEDEN"
            cmdMobile.ExecuteNonQuery()

            cmdMobile.Dispose()
        Else
            cmdMobile = New SqlCeCommand
            cmdMobile.Connection = dbConnCE
            Dim dtm As SqlCeDataReader

            cmdMobile.CommandText = "SELECT MAX(dteEditDate) as MAX_EDITDATE FROM tbRENKBEDEN"
            dtm = cmdMobile.ExecuteReader
            If dtm.Read Then
            End If
            dtm.Close()
            dtm.Dispose()
            cmdMobile.Dispose()

        End If

        With cmdOnline
            .Connection = dbConn

            Dim dtr As SqlDataReader
            Dim cmd As SqlCeCommand
            Dim ek_kosul As String


            ' ek_kosul is appended to both the count query and the row query so the progress total
            ' matches the rows loaded.
            .CommandText = "SELECT COUNT(*) ToplamKayit FROM RENKBEDEN WHERE 1=1 " & ek_kosul
            dtr = .ExecuteReader
            ' glb_ProsesMaxRecord and glb_ProsesActiveRecord drive progress reporting: with 250
            ' server rows the maximum becomes 250 and the active count climbs from 1 to 250, one
            ' per loop pass.
            glb_ProsesMaxRecord = 0
            glb_ProsesActiveRecord = 0
            If dtr.Read Then
                glb_ProsesMaxRecord = IfDBNull(dtr.Item("ToplamKayit"), 0)
            End If
            dtr.Close()

            .CommandText = "SELECT RBSIRANO, RBBOYUT,RBNO,RBKOD,RBACIKLAMA,RBOZKOD FROM RENKBEDEN WHERE 1=1 " & ek_kosul & " "
            dtr = .ExecuteReader
            Do While (dtr.Read)

                ' Each server row overwrites the instance fields, so after the loop the object
                ' holds the last row downloaded.
                RBSIRANO = dtr.Item("RBSIRANO")
                RBBOYUT = dtr.Item("RBBOYUT")
                RBNO = dtr.Item("RBNO")
                RBKOD = dtr.Item("RBKOD")
                RBACIKLAMA = dtr.Item("RBACIKLAMA")
                RBOZKOD = dtr.Item("RBOZKOD")

                cmd = New SqlCeCommand
                cmd.Connection = dbConnCE
                ' Deleting the matching local row before inserting keeps a row that survived the
                ' bOnlyModified path from being duplicated.
                cmd.CommandText = "DELETE FROM tbRENKBEDEN WHERE RBBOYUT = " & dtr.Item("RBBOYUT") & " AND RBSIRANO ='" & dtr.Item("RBSIRANO") & "'"
                cmd.ExecuteNonQuery()
                cmd.Dispose()

                ' Insert_Local writes the fields just loaded; bTransfer is not returned by the
                ' server query, so every inserted row gets whatever bTransfer value the instance
                ' already held.
                Insert_Local()
                ' DoEvents lets the interface repaint and show progress during a long download.
                Application.DoEvents()

                glb_ProsesActiveRecord = glb_ProsesActiveRecord + 1
            Loop
            dtr.Close()
        End With

        retValue = True
        ' bDBConnOpenFirst starts as False and turns True only when dbConn was already open, so
        ' the connection is closed only when this method opened it.
        If bDBConnOpenFirst = False Then
            StopDBConn()
        End If

        Return retValue
    End Function

    ''' <summary>
    ''' Passing bNoControl True skips the table check and leaves dteEditDate at the default Date
    ''' value.
    ''' </summary>
    Sub New(Optional ByVal bNoControl As Boolean = False)

        If bNoControl Then

        Else

            ' When the local connection is closed the constructor returns without checking the
            ' table or setting dteEditDate.
            If dbConnCE.State <> ConnectionState.Open Then
                Exit Sub
            End If
            Dim cmd As New SqlCeCommand
            Dim bResult As Boolean

            bResult = False
            With cmd
                .Connection = dbConnCE
                ' A row in INFORMATION_SCHEMA.TABLES named tbRENKBEDEN means the table exists;
                ' otherwise CreateTable_Local builds it.
                .CommandText = "SELECT * FROM INFORMATION_SCHEMA.TABLES WHERE TABLE_NAME ='tbRENKBEDEN'"
                Dim dtr As SqlCeDataReader
                dtr = cmd.ExecuteReader
                If dtr.Read Then
                    bResult = True
                End If
                dtr.Close()
                dtr.Dispose()
                .Dispose()
            End With
            If bResult = False Then
                CreateTable_Local()
            End If

            ' dteEditDate is set to 1900-01-01 only on this checked path.
            dteEditDate = DateSerial(1900, 1, 1)
        End If

    End Sub


End Class
End Namespace
