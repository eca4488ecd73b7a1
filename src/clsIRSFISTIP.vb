Imports System.Data.SqlServerCe
Public Class clsIRSFISTIP
    ''' <summary>
    ''' Values for one row, typed as Object so they can take reader values directly; every SQL
    ''' statement below concatenates them into its text as they stand, and only IRSFTKOD and
    ''' IRSFTACIKLAMA are quoted, trimmed and have their single quotes doubled.
    ''' </summary>
    Public IRSFTMODUL, IRSFTNO, IRSFTKOD, IRSFTACIKLAMA, IRSFTONAY, IRSFTEVRAKNO, _
    IRSFTSTKFTNO, IRSFTFATFTNO, IRSFTFATKONT, IRSFTKDVDAHIL, IRSFTKAPALI, IRSFTTEVNO, _
    IRSFTMAXSATIR, IRSFTOTVFLAG, IRSFTKDVOTVBLOKAJ As Object

    ''' <summary>
    ''' Stored only in the local table: the server SELECT, INSERT and UPDATE statements never name
    ''' this column, so Select_Online and Download_All_FromServer leave it unchanged.
    ''' </summary>
    Public bTransfer As Long
    ''' <summary>
    ''' Builds the local table with every column of this class plus an identity key MID; the
    ''' constructor calls this only after finding no table named tbIRSFISTIP, since creating it
    ''' again would fail.
    ''' </summary>
    Public Function CreateTable_Local()
        Dim dbc As New SqlServerCe.SqlCeCommand
        With dbc
            .Connection = dbConnCE
            ' MID is the only primary key, so nothing in the schema stops two rows from sharing an
            ' IRSFTMODUL value; numeric columns default to 0 and the two text columns to an empty
            ' string.
            .CommandText = "CREATE TABLE tbIRSFISTIP(MID INT IDENTITY(1,1) PRIMARY KEY " & _
            ",IRSFTMODUL INT DEFAULT 0  " & _
            ",IRSFTNO INT DEFAULT 0 " & _
            ",IRSFTKOD nVARCHAR(40)  DEFAULT ''" & _
            ",IRSFTACIKLAMA nVARCHAR(80)  DEFAULT ''" & _
            ",IRSFTONAY INT DEFAULT 0 " & _
            ",IRSFTEVRAKNO INT DEFAULT 0 " & _
            ",IRSFTSTKFTNO INT DEFAULT 0 " & _
            ",IRSFTFATFTNO INT DEFAULT 0  " & _
            ",IRSFTFATKONT INT DEFAULT 0 " & _
            ",IRSFTKDVDAHIL INT DEFAULT 0 " & _
            ",IRSFTKAPALI INT DEFAULT 0 " & _
            ",IRSFTTEVNO INT DEFAULT 0 " & _
            ",IRSFTMAXSATIR INT DEFAULT 0 " & _
            ",IRSFTOTVFLAG INT DEFAULT 0 " & _
            ",IRSFTKDVOTVBLOKAJ INT DEFAULT 0  " & _
            ",bTransfer INT DEFAULT 0" & _
            ")"


            .ExecuteNonQuery()
            .Dispose()
        End With
    End Function
    ''' <summary>
    ''' Appends the current field values as one new local row, without checking whether a row with
    ''' this IRSFTMODUL already exists; Download_All_FromServer relies on this to refill the emptied
    ''' table row by row.
    ''' </summary>
    Public Function Insert_Local()
        Dim dbc As New SqlServerCe.SqlCeCommand
        With dbc
            .Connection = dbConnCE
            .CommandText = "INSERT INTO tbIRSFISTIP" & _
                " (IRSFTMODUL, IRSFTNO,IRSFTKOD,IRSFTACIKLAMA,IRSFTONAY,IRSFTEVRAKNO,IRSFTSTKFTNO,IRSFTFATFTNO," & _
                " IRSFTFATKONT,IRSFTKDVDAHIL,IRSFTKAPALI,IRSFTTEVNO,IRSFTMAXSATIR,IRSFTOTVFLAG,IRSFTKDVOTVBLOKAJ " & _
                ",bTransfer) VALUES (" & _
                IRSFTMODUL & ", " & ""
            ' Text values are trimmed and each single quote is doubled so the value stays inside
            ' its SQL literal, e.g. IRSFTKOD = "AB'C " gives 'AB''C'.
            .CommandText &= IRSFTNO & _
                ",'" & Replace(Trim(IRSFTKOD), "'", "''") & "'" & _
                ",'" & Replace(Trim(IRSFTACIKLAMA), "'", "''") & "'" & _
                "," & IRSFTONAY & _
                "," & IRSFTEVRAKNO & _
                "," & IRSFTSTKFTNO & _
                "," & IRSFTFATFTNO & ", " & ""
            .CommandText &= IRSFTFATKONT & _
                "," & IRSFTKDVDAHIL & _
                "," & IRSFTKAPALI & _
                "," & IRSFTTEVNO & _
                "," & IRSFTMAXSATIR & _
                "," & IRSFTOTVFLAG & _
                "," & IRSFTKDVOTVBLOKAJ & " " & ""
            ' bTransfer goes in as the instance's current value, so rows written during a download
            ' all get whatever value the object held before the loop.
            .CommandText &= "," & bTransfer & ")"
            .ExecuteNonQuery()
            .Dispose()
        End With
    End Function
    ''' <summary>
    ''' Overwrites every local row whose IRSFTMODUL equals the current field with all field values,
    ''' including bTransfer.
    ''' </summary>
    Public Function Update_Local()
        Dim dbc As New SqlServerCe.SqlCeCommand
        With dbc
            .Connection = dbConnCE
            ' IRSFTMODUL is set to the same value the WHERE clause matches, so this statement
            ' cannot move a row to a different IRSFTMODUL.
            .CommandText = "UPDATE tbIRSFISTIP SET " & _
                "IRSFTMODUL = " & IRSFTMODUL & ","
            .CommandText &= "IRSFTNO = " & IRSFTNO & ","
            .CommandText &= "IRSFTKOD = " & "'" & Replace(Trim(IRSFTKOD), "'", "''") & "'" & ","
            .CommandText &= "IRSFTACIKLAMA = " & "'" & Replace(Trim(IRSFTACIKLAMA), "'", "''") & "'" & ","
            .CommandText &= "IRSFTONAY = " & IRSFTONAY & ","
            .CommandText &= "IRSFTEVRAKNO = " & IRSFTEVRAKNO & ","
            .CommandText &= "IRSFTSTKFTNO = " & IRSFTSTKFTNO & ","
            .CommandText &= "IRSFTFATFTNO = " & IRSFTFATFTNO & ","
            .CommandText &= "IRSFTFATKONT = " & IRSFTFATKONT & ","
            .CommandText &= "IRSFTKDVDAHIL = " & IRSFTKDVDAHIL & ","
            .CommandText &= "IRSFTKAPALI = " & IRSFTKAPALI & ","
            .CommandText &= "IRSFTTEVNO = " & IRSFTTEVNO & ","
            .CommandText &= "IRSFTMAXSATIR = " & IRSFTMAXSATIR & ","
            .CommandText &= "IRSFTOTVFLAG = " & IRSFTOTVFLAG & ","
            .CommandText &= "IRSFTKDVOTVBLOKAJ = " & IRSFTKDVOTVBLOKAJ & ""
            .CommandText &= " ,bTransfer = " & bTransfer
            ' No match means zero rows change and no error is raised, so a row must already exist
            ' (via Insert_Local) for this to have any effect.
            .CommandText &= " WHERE IRSFTMODUL = " & IRSFTMODUL

            .ExecuteNonQuery()
            .Dispose()
        End With
    End Function

    ''' <summary>
    ''' Removes every local row carrying the current IRSFTMODUL, which can be more than one because
    ''' MID, not IRSFTMODUL, is the key.
    ''' </summary>
    Public Sub Delete_Local()
        Dim dbc As New SqlServerCe.SqlCeCommand
        With dbc
            .Connection = dbConnCE
            .CommandText = "DELETE FROM tbIRSFISTIP WHERE IRSFTMODUL = " & IRSFTMODUL
            .ExecuteNonQuery()
            .Dispose()
        End With
    End Sub
    ''' <summary>
    ''' Loads the fields from the local row matching IRSFTMODUL; the result is False only when the
    ''' local connection is closed, and True whether or not a row was found.
    ''' </summary>
    Public Function Select_Local() As Boolean
        Select_Local = False
        Dim dbc As New SqlServerCe.SqlCeCommand
        Dim dbr As SqlServerCe.SqlCeDataReader
        ' Returns before any command is built, leaving the fields untouched and the result False.
        If dbConnCE.State <> ConnectionState.Open Then Exit Function

        With dbc
            .Connection = dbConnCE
            .CommandText = "SELECT * FROM tbIRSFISTIP WHERE IRSFTMODUL = " & IRSFTMODUL
            dbr = .ExecuteReader
            ' Only the first matching row is read; with no match the fields keep their previous
            ' values and the caller cannot tell this from the True result alone.
            If dbr.Read Then
                IRSFTMODUL = dbr("IRSFTMODUL")
                IRSFTNO = dbr("IRSFTNO")
                IRSFTKOD = dbr("IRSFTKOD")
                IRSFTACIKLAMA = dbr("IRSFTACIKLAMA")
                IRSFTONAY = dbr("IRSFTONAY")
                IRSFTEVRAKNO = dbr("IRSFTEVRAKNO")
                IRSFTSTKFTNO = dbr("IRSFTSTKFTNO")
                IRSFTFATFTNO = dbr("IRSFTFATFTNO")
                IRSFTFATKONT = dbr("IRSFTFATKONT")
                IRSFTKDVDAHIL = dbr("IRSFTKDVDAHIL")
                IRSFTKAPALI = dbr("IRSFTKAPALI")
                IRSFTTEVNO = dbr("IRSFTTEVNO")
                IRSFTMAXSATIR = dbr("IRSFTMAXSATIR")
                IRSFTOTVFLAG = dbr("IRSFTOTVFLAG")
                IRSFTKDVOTVBLOKAJ = dbr("IRSFTKDVOTVBLOKAJ")

                bTransfer = dbr("bTransfer")
            End If
            dbr.Close()
            dbr.Dispose()
            .Dispose()
            Select_Local = True
        End With
    End Function
    ''' <summary>
    ''' Same lookup as Select_Local but against the server table IRSFISTIP, opening the server
    ''' connection itself when needed and closing it again afterwards.
    ''' </summary>
    Public Function Select_Online() As Boolean
        Dim bIsConnected As Boolean
        Dim dbc As New SqlClient.SqlCommand
        Dim dbr As SqlClient.SqlDataReader
        Select_Online = False
        ' bIsConnected records whether the connection was already open, so the Finally block only
        ' calls StopDBConn on a connection this method opened.
        If dbConn.State <> ConnectionState.Open Then
            bIsConnected = False
            If Not StartDBConn() Then
                MsgBox("Uzak sunucu bağlantısı yapılamadı!")
                Exit Function
            End If
        Else
            bIsConnected = True
        End If
        With dbc
            .Connection = dbConn
            ' bTransfer is absent from this column list, so it keeps its current value after the
            ' read.
            .CommandText = "SELECT IRSFTMODUL, IRSFTNO,IRSFTKOD,IRSFTACIKLAMA,IRSFTONAY,IRSFTEVRAKNO,IRSFTSTKFTNO,IRSFTFATFTNO," & _
                " IRSFTFATKONT,IRSFTKDVDAHIL,IRSFTKAPALI,IRSFTTEVNO,IRSFTMAXSATIR,IRSFTOTVFLAG,IRSFTKDVOTVBLOKAJ  FROM IRSFISTIP WHERE " & _
                "IRSFTMODUL = " & IRSFTMODUL
            Try
            dbr = .ExecuteReader
            If dbr.Read Then
                IRSFTMODUL = dbr("IRSFTMODUL")
                IRSFTNO = dbr("IRSFTNO")
                IRSFTKOD = dbr("IRSFTKOD")
                IRSFTACIKLAMA = dbr("IRSFTACIKLAMA")
                IRSFTONAY = dbr("IRSFTONAY")
                IRSFTEVRAKNO = dbr("IRSFTEVRAKNO")
                IRSFTSTKFTNO = dbr("IRSFTSTKFTNO")
                IRSFTFATFTNO = dbr("IRSFTFATFTNO")
                IRSFTFATKONT = dbr("IRSFTFATKONT")
                IRSFTKDVDAHIL = dbr("IRSFTKDVDAHIL")
                IRSFTKAPALI = dbr("IRSFTKAPALI")
                IRSFTTEVNO = dbr("IRSFTTEVNO")
                IRSFTMAXSATIR = dbr("IRSFTMAXSATIR")
                IRSFTOTVFLAG = dbr("IRSFTOTVFLAG")
                IRSFTKDVOTVBLOKAJ = dbr("IRSFTKDVOTVBLOKAJ")
            End If
            dbr.Close()
            ' Reached only when the reader runs without an exception; any exception still passes
            ' through Finally and then propagates to the caller.
            Select_Online = True
            Finally
            If dbr IsNot Nothing AndAlso Not dbr.IsClosed Then dbr.Close()
            If Not bIsConnected Then StopDBConn()
            End Try
        End With
    End Function
    ''' <summary>
    ''' Pushes the current fields to the server: it first looks for a row with this IRSFTMODUL, then
    ''' issues an INSERT when none exists or an UPDATE when one does.
    ''' </summary>
    Public Function UploadToServer() As Boolean
        ' Any runtime error jumps to Err_, which reports it and returns False instead of throwing.
        On Error GoTo Err_
        Dim bIsConnected As Boolean
        Dim dbc As New SqlClient.SqlCommand
        Dim dbr As SqlClient.SqlDataReader
        Dim bInsert_ As Boolean

        UploadToServer = False
        If dbConnCE.State <> ConnectionState.Open Then
            MsgBox("Yerel veri tabanı bağlantısı yok!")
            Exit Function
        End If
        If dbConn.State <> ConnectionState.Open Then
            bIsConnected = False
            If Not StartDBConn() Then
                MsgBox("Uzak sunucu bağlantısı yapılamadı!")
                Exit Function
            End If
        Else
            bIsConnected = True
        End If
        With dbc
            .Connection = dbConn

            .Connection = dbConn
            ' TOP 1 is enough because only the existence of a match matters for choosing INSERT or
            ' UPDATE.
            .CommandText = "SELECT TOP 1 IRSFTMODUL FROM IRSFISTIP  WHERE IRSFTMODUL = " & Me.IRSFTMODUL
            dbr = .ExecuteReader
            ' The reader is closed before the next command runs on the same connection.
            bInsert_ = True
            If dbr.Read Then bInsert_ = False
            dbr.Close()
            If bInsert_ = True Then

                ' The server row gets the same values and quoting as Insert_Local, minus
                ' bTransfer.
                .CommandText = "INSERT INTO IRSFISTIP" & _
                    " (IRSFTMODUL, IRSFTNO,IRSFTKOD,IRSFTACIKLAMA,IRSFTONAY,IRSFTEVRAKNO,IRSFTSTKFTNO,IRSFTFATFTNO," & _
                    " IRSFTFATKONT,IRSFTKDVDAHIL,IRSFTKAPALI,IRSFTTEVNO,IRSFTMAXSATIR,IRSFTOTVFLAG,IRSFTKDVOTVBLOKAJ " & _
                    ") VALUES (" & _
                    IRSFTMODUL & ", " & ""
                .CommandText &= IRSFTNO & _
                    ",'" & Replace(Trim(IRSFTKOD), "'", "''") & "'" & _
                    ",'" & Replace(Trim(IRSFTACIKLAMA), "'", "''") & "'" & _
                    "," & IRSFTONAY & _
                    "," & IRSFTEVRAKNO & _
                    "," & IRSFTSTKFTNO & _
                    "," & IRSFTFATFTNO & ", " & ""
                .CommandText &= IRSFTFATKONT & _
                    "," & IRSFTKDVDAHIL & _
                    "," & IRSFTKAPALI & _
                    "," & IRSFTTEVNO & _
                    "," & IRSFTMAXSATIR & _
                    "," & IRSFTOTVFLAG & _
                    "," & IRSFTKDVOTVBLOKAJ & " " & ""
                .CommandText &= " )"
                .ExecuteNonQuery()
            Else
                ' Updates every server row with this IRSFTMODUL; the value set for IRSFTMODUL
                ' equals the one matched, so the key stays the same.
                .CommandText = "UPDATE IRSFISTIP SET " & _
                    "IRSFTMODUL = " & IRSFTMODUL & ","
                .CommandText &= "IRSFTNO = " & IRSFTNO & ","
                .CommandText &= "IRSFTKOD = " & "'" & Replace(Trim(IRSFTKOD), "'", "''") & "'" & ","
                .CommandText &= "IRSFTACIKLAMA = " & "'" & Replace(Trim(IRSFTACIKLAMA), "'", "''") & "'" & ","
                .CommandText &= "IRSFTONAY = " & IRSFTONAY & ","
                .CommandText &= "IRSFTEVRAKNO = " & IRSFTEVRAKNO & ","
                .CommandText &= "IRSFTSTKFTNO = " & IRSFTSTKFTNO & ","
                .CommandText &= "IRSFTFATFTNO = " & IRSFTFATFTNO & ","
                .CommandText &= "IRSFTFATKONT = " & IRSFTFATKONT & ","
                .CommandText &= "IRSFTKDVDAHIL = " & IRSFTKDVDAHIL & ","
                .CommandText &= "IRSFTKAPALI = " & IRSFTKAPALI & ","
                .CommandText &= "IRSFTTEVNO = " & IRSFTTEVNO & ","
                .CommandText &= "IRSFTMAXSATIR = " & IRSFTMAXSATIR & ","
                .CommandText &= "IRSFTOTVFLAG = " & IRSFTOTVFLAG & ","
                .CommandText &= "IRSFTKDVOTVBLOKAJ = " & IRSFTKDVOTVBLOKAJ & " " & ""
                .CommandText &= " WHERE IRSFTMODUL = " & IRSFTMODUL
                .ExecuteNonQuery()
            End If
            ' Closes the server connection only if this method opened it; on success, control then
            ' leaves through Return before the error label.
            If Not bIsConnected Then StopDBConn()
        End With
        Return (True)
' Only reached through On Error; it undoes whatever the failing step left open before showing the
' error number and description.
Err_:
        UploadToServer = False
        If dbr IsNot Nothing AndAlso Not dbr.IsClosed Then dbr.Close()
        ' The extra State check avoids calling StopDBConn when the failure happened before the
        ' connection was opened.
        If Not bIsConnected AndAlso dbConn.State = ConnectionState.Open Then StopDBConn()
        MsgBox("Hata:" & Err.Number & "-" & Err.Description)
    End Function
    ''' <summary>
    ''' Replaces the whole local table with the server's rows, publishing progress through
    ''' glb_ProsesMaxRecord and glb_ProsesActiveRecord; the instance fields end up holding the last
    ''' row copied.
    ''' </summary>
    Public Function Download_All_FromServer() As Boolean
        Dim bIsConnected As Boolean
        Dim dbc As New SqlClient.SqlCommand
        Dim dbr As SqlClient.SqlDataReader
        Dim dbr1 As SqlClient.SqlDataReader
        Dim dbc_local As New SqlServerCe.SqlCeCommand
        Download_All_FromServer = False
        bIsConnected = False
        If dbConn.State = ConnectionState.Open Then
            bIsConnected = True
        ElseIf Not StartDBConn() Then
            MsgBox("Uzak sunucu bağlantısı yapılamadı!")
            Exit Function
        End If
        With dbc
            .Connection = dbConn
            .Connection = dbConn
            ' The count is read first so the total is known before any row is copied, e.g. 250
            ' server rows set glb_ProsesMaxRecord to 250 and glb_ProsesActiveRecord climbs from 1
            ' to 250.
            .CommandText = "SELECT COUNT(*) ToplamKayit FROM IRSFISTIP"
            Try
            dbr1 = .ExecuteReader
            glb_ProsesMaxRecord = 0 : glb_ProsesActiveRecord = 0
            ' IfDBNull supplies 0 when the count column comes back as DBNull.
            If dbr1.Read Then glb_ProsesMaxRecord = IfDBNull(dbr1("ToplamKayit"), 0)
            dbr1.Close()
            .CommandText = "SELECT IRSFTMODUL, IRSFTNO,IRSFTKOD,IRSFTACIKLAMA,IRSFTONAY,IRSFTEVRAKNO,IRSFTSTKFTNO,IRSFTFATFTNO," & _
                " IRSFTFATKONT,IRSFTKDVDAHIL,IRSFTKAPALI,IRSFTTEVNO,IRSFTMAXSATIR,IRSFTOTVFLAG,IRSFTKDVOTVBLOKAJ  FROM IRSFISTIP"
            ' The server reader is opened before the local DELETE, so if this query throws, the
            ' local table is left as it was.
            dbr = .ExecuteReader
            With dbc_local
                .Connection = dbConnCE
                ' All local rows are removed, so after the loop the local table holds only the
                ' rows copied from the server.
                .CommandText = "DELETE FROM tbIRSFISTIP"
                .ExecuteNonQuery()
                .Dispose()
            End With
            ' Each server row is copied into the fields and written with Insert_Local, so the
            ' local identity MID values are assigned afresh.
            Do While dbr.Read
                glb_ProsesActiveRecord = glb_ProsesActiveRecord + 1
                IRSFTMODUL = dbr("IRSFTMODUL")
                IRSFTNO = dbr("IRSFTNO")
                IRSFTKOD = dbr("IRSFTKOD")
                IRSFTACIKLAMA = dbr("IRSFTACIKLAMA")
                IRSFTONAY = dbr("IRSFTONAY")
                IRSFTEVRAKNO = dbr("IRSFTEVRAKNO")
                IRSFTSTKFTNO = dbr("IRSFTSTKFTNO")
                IRSFTFATFTNO = dbr("IRSFTFATFTNO")
                IRSFTFATKONT = dbr("IRSFTFATKONT")
                IRSFTKDVDAHIL = dbr("IRSFTKDVDAHIL")
                IRSFTKAPALI = dbr("IRSFTKAPALI")
                IRSFTTEVNO = dbr("IRSFTTEVNO")
                IRSFTMAXSATIR = dbr("IRSFTMAXSATIR")
                IRSFTOTVFLAG = dbr("IRSFTOTVFLAG")
                IRSFTKDVOTVBLOKAJ = dbr("IRSFTKDVOTVBLOKAJ")
                Insert_Local()
                ' Lets the UI handle pending messages, such as showing the progress counters,
                ' during a long copy.
                Application.DoEvents()
            Loop
            dbr.Close()
            Download_All_FromServer = True
            Finally
            ' On success dbr is already closed; this covers exceptions raised after the reader was
            ' opened.
            If dbr IsNot Nothing AndAlso Not dbr.IsClosed Then dbr.Close()
            If Not bIsConnected Then StopDBConn()
            End Try
        End With
    End Function

    ''' <summary>
    ''' Makes sure the local table exists; passing bNoControl = True skips the check, and a closed
    ''' local connection skips it as well, so the table is then not created.
    ''' </summary>
    Public Sub New(Optional ByVal bNoControl As Boolean = False)
        Dim dbc As New SqlServerCe.SqlCeCommand
        Dim dbr As SqlServerCe.SqlCeDataReader
        Dim bIsExists As Boolean
        If bNoControl Then Exit Sub
        If dbConnCE.State <> ConnectionState.Open Then Exit Sub
        bIsExists = False
        With dbc
            .Connection = dbConnCE
            ' INFORMATION_SCHEMA.TABLES returns a row only when tbIRSFISTIP is already present in
            ' the local database.
            .CommandText = "SELECT * FROM INFORMATION_SCHEMA.TABLES WHERE TABLE_NAME ='tbIRSFISTIP'"
            dbr = .ExecuteReader()
            If dbr.Read Then bIsExists = True
            dbr.Close()
            dbr.Dispose()
            .Dispose()
        End With
        ' Creating the table only when the lookup found nothing keeps repeated construction from
        ' issuing a second CREATE TABLE.
        If bIsExists = False Then CreateTable_Local()
    End Sub
End Class
