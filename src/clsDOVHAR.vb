''' <summary>
''' Keeps a local SQL Server CE table, tbDOVHAR, in step with the server table DOVHAR, with the
''' public fields acting as a one-row buffer. Rows are identified by DOVHARTAR, DOVHARKOD and
''' DOVHARTUR together, and MID is only a local identity. The constructor creates the table when it
''' is missing. Select_Local and Select_Online fill the fields from a matching row, and Insert_Local
''' and Update_Local write the fields back. Download_All_FromServer loads each server row into the
''' fields and then calls Insert_Local or Update_Local, so afterwards the fields hold the last
''' downloaded row.
''' </summary>
Public Class clsDOVHAR

    Public DOVHARTAR As Date = DateSerial(1900, 1, 1)
    Public DOVHARKOD As String
    Public DOVHARTUR As String
    Public DOVHARTUT As Double
    ''' <summary>
    ''' Local-only column. Neither Select_Online nor the download reads it, so every row they lead
    ''' to writing carries whatever value the instance already holds.
    ''' </summary>
    Public bTransfer As Long

    ''' <summary>
    ''' Fails if tbDOVHAR already exists, which is why the constructor checks for the table first
    ''' and Download_All_FromServer drops it first.
    ''' </summary>
    Function CreateTable_Local()
        Dim cmd As New SqlServerCe.SqlCeCommand
        With cmd
            .Connection = dbConnCE

            .CommandText = "CREATE TABLE tbDOVHAR" & _
            "(MID INT IDENTITY(1,1) PRIMARY KEY " & _
            ",DOVHARTAR DATETIME DEFAULT 0 " & _
            " ,DOVHARKOD nVARCHAR(10)  DEFAULT ''" & _
            ",DOVHARTUR nVARCHAR(10)  DEFAULT ''" & _
            ",DOVHARTUT FLOAT  DEFAULT 0" & _
            ",bTransfer INT DEFAULT 0" & _
            ")"
            .ExecuteNonQuery()
            .Dispose()
        End With
    End Function


    ''' <summary>
    ''' Adds one row from the current fields. Text is trimmed and single quotes are doubled so the
    ''' values fit inside the quoted literals. No key check is made here; Download_All_FromServer
    ''' counts matches before calling it.
    ''' </summary>
    Function Insert_Local()
        Dim cmd As New SqlServerCe.SqlCeCommand


        With cmd
            .Connection = dbConnCE


            ' Insert new record.
            .CommandText = "INSERT INTO tbDOVHAR (" & _
            "DOVHARTAR" & _
            ", DOVHARKOD" & _
            ",DOVHARTUR" & _
            ",DOVHARTUT" & _
            ",bTransfer" & _
            ") VALUES (" & _
            SQLDateTime(DOVHARTAR) & _
            ", '" & Replace(Trim(DOVHARKOD), "'", "''") & _
            "','" & Replace(Trim(DOVHARTUR), "'", "''") & _
            "'," & CommaToPoint(DOVHARTUT) & _
            "," & bTransfer & _
            ")"
            .ExecuteNonQuery()
            .Dispose()
        End With
    End Function

    ''' <summary>
    ''' Rewrites every local row whose three key values equal the current fields. Because SET and
    ''' WHERE use the same fields, only DOVHARTUT and bTransfer actually change. If no row matches,
    ''' nothing is written.
    ''' </summary>
    Function Update_Local()
        Dim cmd As New SqlServerCe.SqlCeCommand
        With cmd
            .Connection = dbConnCE
            .CommandText = "UPDATE tbDOVHAR SET " & _
            "DOVHARTAR = " & SQLDateTime(DOVHARTAR) & _
            ",DOVHARKOD = '" & Replace(Trim(DOVHARKOD), "'", "''") & _
            "',DOVHARTUR = '" & Replace(Trim(DOVHARTUR), "'", "''") & _
            "',DOVHARTUT = " & CommaToPoint(DOVHARTUT) & _
            " ,bTransfer = " & bTransfer & _
            " WHERE DOVHARTAR = " & SQLDateTime(DOVHARTAR) & _
            " AND DOVHARKOD = '" & Replace(DOVHARKOD, "'", "''") & _
            "' AND DOVHARTUR = '" & Replace(DOVHARTUR, "'", "''") & _
            "'"
            .ExecuteNonQuery()
            .Dispose()
        End With
    End Function

    ''' <summary>
    ''' Deletes every row that matches the three values passed in. The parameters shadow the fields,
    ''' so the fields are neither used nor changed.
    ''' </summary>
    Sub Delete_Local(ByVal DOVHARTAR As Date, ByVal DOVHARKOD As String, ByVal DOVHARTUR As String)

        Dim cmd As New SqlServerCe.SqlCeCommand
        With cmd
            .Connection = dbConnCE
            .CommandText = "DELETE FROM tbDOVHAR WHERE DOVHARTAR = " & SQLDateTime(DOVHARTAR) & " AND DOVHARKOD = '" & Replace(DOVHARKOD, "'", "''") & "' AND DOVHARTUR = '" & Replace(DOVHARTUR, "'", "''") & "'"
            .ExecuteNonQuery()
            .Dispose()
        End With

    End Sub

    ''' <summary>
    ''' Returns False only when the local connection is closed. Otherwise it returns True whether or
    ''' not a row matched, and with no match the fields keep their earlier values. The parameters
    ''' shadow the fields, hence Me. on the first three assignments.
    ''' </summary>
    Function Select_Local(ByVal DOVHARTAR As Date, ByVal DOVHARKOD As String, ByVal DOVHARTUR As String) As Boolean
        Dim cmd As New SqlServerCe.SqlCeCommand
        Select_Local = False
        If dbConnCE.State <> ConnectionState.Open Then
            Exit Function
        End If
        With cmd
            .Connection = dbConnCE
            ' Get the current record.
            .CommandText = "SELECT * FROM tbDOVHAR WHERE DOVHARTAR = " & SQLDateTime(DOVHARTAR) & " AND DOVHARKOD = '" & Replace(DOVHARKOD, "'", "''") & "' AND DOVHARTUR = '" & Replace(DOVHARTUR, "'", "''") & "'"
            Dim myReader As SqlServerCe.SqlCeDataReader
            myReader = cmd.ExecuteReader()
            If myReader.Read() Then
                Me.DOVHARTAR = myReader.Item("DOVHARTAR")
                Me.DOVHARKOD = myReader.Item("DOVHARKOD")
                Me.DOVHARTUR = myReader.Item("DOVHARTUR")
                DOVHARTUT = myReader.Item("DOVHARTUT")
                bTransfer = myReader.Item("bTransfer")
            End If
            myReader.Close()
            myReader.Dispose()
            .Dispose()
        End With
        Select_Local = True
    End Function
    ''' <summary>
    ''' Looks up the same key on the server without reading bTransfer. The server connection is
    ''' closed afterwards only if this method opened it. A failed connect shows a message and
    ''' returns False.
    ''' </summary>
    Function Select_Online(ByVal DOVHARTAR As Date, ByVal DOVHARKOD As String, ByVal DOVHARTUR As String) As Boolean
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
            .CommandText = "SELECT DOVHARTAR, " & _
            " DOVHARKOD,DOVHARTUR,DOVHARTUT" & _
            " FROM  " & sZENDARIA_MASTER & "..DOVHAR WHERE DOVHARTAR = " & SQLDateTime(DOVHARTAR) & " AND DOVHARKOD = '" & Replace(DOVHARKOD, "'", "''") & "' AND DOVHARTUR = '" & Replace(DOVHARTUR, "'", "''") & "'"

            Dim myReader As SqlClient.SqlDataReader
            myReader = cmd.ExecuteReader()
            If myReader.Read() Then
                Me.DOVHARTAR = myReader.Item("DOVHARTAR")
                Me.DOVHARKOD = myReader.Item("DOVHARKOD")
                Me.DOVHARTUR = myReader.Item("DOVHARTUR")
                DOVHARTUT = myReader.Item("DOVHARTUT")
            End If
            myReader.Close()
            Select_Online = True
        End With

        If bConnFlag = False Then StopDBConn()
    End Function
    ''' <summary>
    ''' In full mode (bOnlyModified False) the method drops and recreates tbDOVHAR, then copies
    ''' server rows dated from the start of year glb_nCalismaYili. Incremental mode keeps the table
    ''' and adds a second lower bound taken from the latest local DOVHARTAR. The two bounds are
    ''' ANDed, so the later one decides.
    ''' </summary>
    Function Download_All_FromServer(Optional ByVal bOnlyModified As Boolean = False) As Boolean
        Dim cmdOnline As New SqlClient.SqlCommand
        Dim cmd As New SqlServerCe.SqlCeCommand

        Download_All_FromServer = False

        Dim bConnFlag As Boolean
        ' StartDBConn runs either way, but StopDBConn at the end runs only if the connection was
        ' closed on entry, which leaves a caller's open connection alone.
        bConnFlag = (dbConn.State = ConnectionState.Open)
        If StartDBConn() = False Then
            MsgBox("Uzak sunucu bağlantısı yapılamadı!")
            Exit Function
        End If
        cmd.Connection = dbConnCE


        Dim sSQL As String
        ' sSQL starts as Nothing, which concatenates as an empty string. This line therefore
        ' becomes the first condition appended after WHERE 1 = 1 in both server queries.
        sSQL = sSQL & " AND DOVHARTAR >= " & SQLDateTime(DateSerial(glb_nCalismaYili, 1, 1)) & ""

        If bOnlyModified = False Then
            DropTable()
            CreateTable_Local()
        Else
            'Sadece en son gönderme tarihinden sonra kısmını seçsin .
            cmd = New SqlServerCe.SqlCeCommand
            cmd.Connection = dbConnCE
            cmd.CommandText = "SELECT MAX(DOVHARTAR) as DOVHARTAR FROM tbDOVHAR"
            Dim myReader1 As SqlServerCe.SqlCeDataReader
            myReader1 = cmd.ExecuteReader
            If myReader1.Read Then
                ' On an empty table MAX gives NULL and the DateSerial(1899, 12, 30) fallback
                ' applies. That date is earlier than the year bound, so every row from the year is
                ' fetched. The >= comparison re-fetches rows on the latest local date, and the key
                ' check below turns those into updates.
                sSQL = sSQL & " AND DOVHARTAR >= " & SQLDateTime(IfDBNull(myReader1("DOVHARTAR"), DateSerial(1899, 12, 30))) & ""
            End If
            myReader1.Close()
            myReader1.Dispose()
            cmd.Dispose()
        End If

        cmdOnline.CommandText = "SELECT COUNT(*) ToplamKayit " & _
        " FROM  " & sZENDARIA_MASTER & "..DOVHAR WHERE 1 = 1 " & sSQL
        cmdOnline.Connection = dbConn
        ' Progress total. It uses the same filter as the row query, so glb_ProsesActiveRecord ends
        ' equal to it once every row is read.
        glb_ProsesMaxRecord = IfDBNull(cmdOnline.ExecuteScalar, 0)

        glb_ProsesActiveRecord = 0

        cmd = New SqlServerCe.SqlCeCommand
        cmd.Connection = dbConnCE

        cmdOnline.CommandText = "SELECT DOVHARTAR," & _
        " DOVHARKOD,DOVHARTUR,DOVHARTUT" & _
        " FROM  " & sZENDARIA_MASTER & "..DOVHAR WHERE 1 = 1 " & sSQL

        Dim myReader As SqlClient.SqlDataReader
        myReader = cmdOnline.ExecuteReader()

        While myReader.Read()
            glb_ProsesActiveRecord = glb_ProsesActiveRecord + 1

            DOVHARTAR = myReader.Item("DOVHARTAR")
            DOVHARKOD = myReader.Item("DOVHARKOD")
            DOVHARTUR = myReader.Item("DOVHARTUR")
            DOVHARTUT = myReader.Item("DOVHARTUT")


            cmd.CommandText = "SELECT COUNT(*) as X FROM tbDOVHAR WHERE DOVHARTAR=" & SQLDateTime(DOVHARTAR) & " AND DOVHARKOD='" & Replace(DOVHARKOD, "'", "''") & "' AND DOVHARTUR ='" & Replace(DOVHARTUR, "'", "''") & "'"
            ' A server row whose key already exists locally gives a count of 1 and goes to
            ' Update_Local. A count of 0 inserts a new row.
            If IfDBNull(cmd.ExecuteScalar, 0) = 0 Then
                Insert_Local()
            Else
                Update_Local()
            End If
            ' Lets the UI handle pending events between rows.
            System.Windows.Forms.Application.DoEvents()
        End While
        myReader.Close()

        Download_All_FromServer = True
        If bConnFlag = False Then StopDBConn()
    End Function

    ''' <summary>
    ''' Unless bNoControl is True, checks INFORMATION_SCHEMA.TABLES and creates tbDOVHAR when it is
    ''' absent. With the local connection closed it does nothing, so the table may still be missing
    ''' afterwards.
    ''' </summary>
    Sub New(Optional ByVal bNoControl As Boolean = False)
        If bNoControl = False Then

            If dbConnCE.State <> ConnectionState.Open Then Exit Sub

            Dim cmd As New SqlServerCe.SqlCeCommand
            Dim bExist As Boolean = False
            With cmd
                .Connection = dbConnCE
                .CommandText = "SELECT * FROM INFORMATION_SCHEMA.TABLES " & _
                "WHERE TABLE_NAME ='tbDOVHAR'"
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

    ''' <summary>
    ''' Checks that the table exists before dropping it, so a missing table raises no error. It does
    ''' nothing when the local connection is closed.
    ''' </summary>
    Sub DropTable()
        If dbConnCE.State <> ConnectionState.Open Then Exit Sub
        Dim cmd As New SqlServerCe.SqlCeCommand
        Dim bExist As Boolean = False
        With cmd
            .Connection = dbConnCE
            .CommandText = "SELECT * FROM INFORMATION_SCHEMA.TABLES " & _
            "WHERE TABLE_NAME ='tbDOVHAR'"
            Dim myReader As SqlServerCe.SqlCeDataReader
            myReader = cmd.ExecuteReader()
            If myReader.Read() Then
                bExist = True
            End If
            myReader.Close()
            myReader.Dispose()
            .Dispose()
        End With
        If bExist = True Then

            cmd = New SqlServerCe.SqlCeCommand
            cmd.Connection = dbConnCE
            cmd.CommandText = "DROP TABLE tbDOVHAR"
            cmd.ExecuteNonQuery()
            cmd.Dispose()

        End If

    End Sub
End Class
