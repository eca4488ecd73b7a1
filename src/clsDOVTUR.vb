''' <summary>
''' Mirrors the server table DOVTUR into the local SQL Server CE table tbDOVTUR, with the public
''' fields acting as a one-row buffer. Rows are located by the DOVTURSNO field, so callers set it
''' before calling Select_Local, Select_Online, Update_Local or Delete_Local.
''' Download_All_FromServer empties the local table and refills it row by row through Insert_Local.
''' The constructor creates the table when it is missing.
''' </summary>
Public Class clsDOVTUR

    Public DOVTURSNO As Long = 0
    Public DOVTURKOD As String = ""
    Public DOVTURADI As String = ""
    Public DOVTURESLKOD As String = ""
    ''' <summary>
    ''' Local-only column. The server queries never read it, so inserts during a download carry the
    ''' instance's current value.
    ''' </summary>
    Public bTransfer As Long

    ''' <summary>
    ''' Fails if tbDOVTUR already exists, so only the constructor calls it, after checking.
    ''' </summary>
    Function CreateTable_Local()
        Dim cmd As New SqlServerCe.SqlCeCommand
        With cmd
            .Connection = dbConnCE

            .CommandText = "CREATE TABLE tbDOVTUR" & _
            "(MID INT IDENTITY(1,1) PRIMARY KEY " & _
            ",DOVTURSNO INT DEFAULT 0 " & _
            " ,DOVTURKOD nVARCHAR(10)  DEFAULT ''" & _
            ",DOVTURADI nVARCHAR(80)  DEFAULT ''" & _
            ",DOVTURESLKOD nVARCHAR(10)  DEFAULT ''" & _
            ",bTransfer INT DEFAULT 0" & _
            ")"
            .ExecuteNonQuery()
            .Dispose()
        End With
    End Function


    ''' <summary>
    ''' Adds one row from the fields, with text trimmed and single quotes doubled. No key check is
    ''' made, so each call adds a row even when DOVTURSNO is already present.
    ''' </summary>
    Function Insert_Local()
        Dim cmd As New SqlServerCe.SqlCeCommand
        With cmd
            .Connection = dbConnCE
            ' Insert new record.
            .CommandText = "INSERT INTO tbDOVTUR (" & _
            "DOVTURSNO" & _
            ", DOVTURKOD" & _
            ",DOVTURADI" & _
            ",DOVTURESLKOD" & _
            ",bTransfer" & _
            ") VALUES (" & _
            DOVTURSNO & _
            ", '" & Replace(Trim(DOVTURKOD), "'", "''") & _
            "','" & Replace(Trim(DOVTURADI), "'", "''") & _
            "','" & Replace(Trim(DOVTURESLKOD), "'", "''") & _
                      "'," & bTransfer & _
             ")"
            .ExecuteNonQuery()
            .Dispose()
        End With
    End Function

    ''' <summary>
    ''' Updates every row whose DOVTURSNO equals the field. DOVTURSNO is rewritten to the same
    ''' value, so only the other columns change. If no row matches, nothing is written.
    ''' </summary>
    Function Update_Local()
        Dim cmd As New SqlServerCe.SqlCeCommand
        With cmd
            .Connection = dbConnCE
            .CommandText = "UPDATE tbDOVTUR SET " & _
            "DOVTURSNO = " & DOVTURSNO & _
            ",DOVTURKOD = '" & Replace(Trim(DOVTURKOD), "'", "''") & _
            "',DOVTURADI = '" & Replace(Trim(DOVTURADI), "'", "''") & _
            "',DOVTURESLKOD = '" & Replace(Trim(DOVTURESLKOD), "'", "''") & _
            "' ,bTransfer = " & bTransfer & _
            " WHERE DOVTURSNO = " & DOVTURSNO
            .ExecuteNonQuery()
            .Dispose()
        End With
    End Function

    ''' <summary>
    ''' Deletes all rows with the field's DOVTURSNO and leaves the fields as they were.
    ''' </summary>
    Sub Delete_Local()

        Dim cmd As New SqlServerCe.SqlCeCommand
        With cmd
            .Connection = dbConnCE
            .CommandText = "DELETE FROM tbDOVTUR WHERE DOVTURSNO = " & DOVTURSNO
            .ExecuteNonQuery()
            .Dispose()
        End With

    End Sub

    ''' <summary>
    ''' Returns False only when the local connection is closed. Otherwise it returns True even when
    ''' no row has that DOVTURSNO, in which case the fields keep their previous values.
    ''' </summary>
    Function Select_Local() As Boolean
        Dim cmd As New SqlServerCe.SqlCeCommand
        Select_Local = False
        If dbConnCE.State <> ConnectionState.Open Then
            Exit Function
        End If
        With cmd
            .Connection = dbConnCE
            ' Get the current record.
            .CommandText = "SELECT * FROM tbDOVTUR WHERE DOVTURSNO = " & DOVTURSNO

            Dim myReader As SqlServerCe.SqlCeDataReader
            myReader = cmd.ExecuteReader()
            If myReader.Read() Then
                DOVTURSNO = myReader.Item("DOVTURSNO")
                DOVTURKOD = myReader.Item("DOVTURKOD")
                DOVTURADI = myReader.Item("DOVTURADI")
                DOVTURESLKOD = myReader.Item("DOVTURESLKOD")
                bTransfer = myReader.Item("bTransfer")
            End If
            myReader.Close()
            myReader.Dispose()
            .Dispose()
        End With
        Select_Local = True
    End Function
    ''' <summary>
    ''' Runs the same lookup against the server without reading bTransfer. The server connection is
    ''' closed afterwards only if this method opened it. A failed connect shows a message and
    ''' returns False.
    ''' </summary>
    Function Select_Online() As Boolean
        Dim cmd As New SqlClient.SqlCommand
        Dim bConnFlag As Boolean
        Select_Online = False
        If dbConn.State <> ConnectionState.Open Then
            bConnFlag = False
            If StartDBConn() = False Then
                MsgBox("Uzak sunucu bağlantısı yapılamadı!")
                Exit Function
            End If
        Else
            bConnFlag = True
        End If

        With cmd
            .Connection = dbConn
            ' Get the current record.
            .CommandText = "SELECT DOVTURSNO," & _
            " DOVTURKOD,DOVTURADI,DOVTURESLKOD" & _
            " FROM  " & sZENDARIA_MASTER & "..DOVTUR WHERE DOVTURSNO = " & DOVTURSNO

            Dim myReader As SqlClient.SqlDataReader
            myReader = cmd.ExecuteReader()
            If myReader.Read() Then
                DOVTURSNO = myReader.Item("DOVTURSNO")
                DOVTURKOD = myReader.Item("DOVTURKOD")
                DOVTURADI = myReader.Item("DOVTURADI")
                DOVTURESLKOD = myReader.Item("DOVTURESLKOD")
            End If
            myReader.Close()
            Select_Online = True
        End With

        If bConnFlag = False Then StopDBConn()
    End Function
    ''' <summary>
    ''' Unlike clsDOVHAR, this always does a full reload. It deletes every local row but keeps the
    ''' table, then inserts each server row.
    ''' </summary>
    Function Download_All_FromServer() As Boolean
        Dim cmdOnline As New SqlClient.SqlCommand
        Dim cmd As New SqlServerCe.SqlCeCommand

        Download_All_FromServer = False

        Dim bConnFlag As Boolean
        ' StopDBConn at the end runs only if the server connection was closed on entry.
        bConnFlag = (dbConn.State = ConnectionState.Open)
        If StartDBConn() = False Then
            MsgBox("Uzak sunucu bağlantısı yapılamadı!")
            Exit Function
        End If
        cmd.Connection = dbConnCE
        cmd.CommandText = "DELETE FROM tbDOVTUR"
        cmd.ExecuteNonQuery()
        cmd.Dispose()

        cmdOnline.Connection = dbConn

        cmdOnline.Connection = dbConn
        cmdOnline.CommandText = "SELECT COUNT(*) ToplamKayit" & _
        " FROM   " & sZENDARIA_MASTER & "..DOVTUR"
        Dim myReader1 As SqlClient.SqlDataReader
        myReader1 = cmdOnline.ExecuteReader()
        glb_ProsesMaxRecord = 0
        glb_ProsesActiveRecord = 0

        ' COUNT(*) returns one row. Its value becomes glb_ProsesMaxRecord, and
        ' glb_ProsesActiveRecord counts up to it in the loop below.
        If myReader1.Read() Then
            glb_ProsesMaxRecord = IfDBNull(myReader1.Item("ToplamKayit"), 0)
        End If
        myReader1.Close()
        cmdOnline.CommandText = "SELECT DOVTURSNO," & _
        " DOVTURKOD,DOVTURADI,DOVTURESLKOD" & _
        " FROM  " & sZENDARIA_MASTER & "..DOVTUR"
        Dim myReader As SqlClient.SqlDataReader
        myReader = cmdOnline.ExecuteReader()

        While myReader.Read()
            glb_ProsesActiveRecord = glb_ProsesActiveRecord + 1
            DOVTURSNO = myReader.Item("DOVTURSNO")
            DOVTURKOD = myReader.Item("DOVTURKOD")
            DOVTURADI = myReader.Item("DOVTURADI")
            DOVTURESLKOD = myReader.Item("DOVTURESLKOD")

            ' A plain insert is enough because the table was emptied above. The fields are
            ' overwritten for each row, so afterwards they hold the last server row.
            Insert_Local()
            ' Lets the UI handle pending events between rows.
            System.Windows.Forms.Application.DoEvents()
        End While
        myReader.Close()

        Download_All_FromServer = True
        If bConnFlag = False Then StopDBConn()
    End Function

    ''' <summary>
    ''' Unless bNoControl is True, checks INFORMATION_SCHEMA.TABLES and creates tbDOVTUR when it is
    ''' absent. With the local connection closed it returns without checking.
    ''' </summary>
    Sub New(Optional ByVal bNoControl As Boolean = False)
        If bNoControl = False Then
            If dbConnCE.State <> ConnectionState.Open Then Exit Sub
            Dim cmd As New SqlServerCe.SqlCeCommand
            Dim bExist As Boolean = False
            With cmd
                .Connection = dbConnCE
                .CommandText = "SELECT * FROM INFORMATION_SCHEMA.TABLES " & _
                "WHERE TABLE_NAME ='tbDOVTUR'"
                Dim myReader As SqlServerCe.SqlCeDataReader
                myReader = cmd.ExecuteReader()
                If myReader.Read() Then
                    bExist = True
                End If
                myReader.Close()
                myReader.Dispose()
                .Dispose()
            End With
            If bExist = False Then CreateTable_Local()
        End If
    End Sub


End Class
