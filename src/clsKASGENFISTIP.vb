''' <summary>
''' One voucher-type record held in public fields. The same instance is the buffer for the local
''' table tbKASGENFISTIP and for the server table KASGENFISTIP in the database named by sZENDARIA_MASTER.
''' </summary>
Public Class clsKASGENFISTIP

    ''' <summary>
    ''' Key of the record. Every local select, update and delete, and the server lookups, filter on
    ''' this value, so callers must set it before those calls. Update_Local and UploadToServer use
    ''' the same value in SET and WHERE, so neither can renumber an existing row.
    ''' </summary>
    Public KASGENFTNO As Long
    Public KASGENFTKOD As String
    Public KASGENFTACIKLAMA As String
    Public KASGENFTKAYONC As Long
    Public KASGENFTOZELFIS As Long
    Public KASGENFTKARSI As Long
    Public KASGENFTCAR As Long
    Public KASGENFTMUH As Long
    Public KASGENFTTIP As Long
    Public KASGENFTMAKBUZ As Long
    ''' <summary>
    ''' Only the local table stores this flag. Insert_Local and Update_Local write it and
    ''' Select_Local reads it, but no server query here reads or writes it.
    ''' </summary>
    Public bTransfer As Long
    ''' <summary>
    ''' None of the local or server SQL in this class reads or writes this field. Only the
    ''' constructor assigns it.
    ''' </summary>
    Public dteEditDate As Date

    ''' <summary>
    ''' Builds the local table with an identity column MID as its primary key. KASGENFTNO has no
    ''' unique constraint, so one KASGENFTNO per row holds only if callers keep it that way.
    ''' Creating a table that already exists fails in SQL Server CE, which is why New checks
    ''' INFORMATION_SCHEMA before calling this.
    ''' </summary>
    Public Function CreateTable_Local()
        Dim oCMD As New SqlServerCe.SqlCeCommand

        With oCMD
            .Connection = modMain.dbConnCE
            .CommandText = "CREATE TABLE tbKASGENFISTIP(MID INT IDENTITY(1,1) PRIMARY KEY ,KASGENFTNO INT DEFAULT 0  " & _
            ",KASGENFTKOD nVARCHAR(40)  DEFAULT ''" & _
            ",KASGENFTACIKLAMA nVARCHAR(80)  DEFAULT ''" & _
            ",KASGENFTKAYONC INT DEFAULT 0 " & _
            ",KASGENFTOZELFIS INT DEFAULT 0 " & _
            ",KASGENFTKARSI INT DEFAULT 0 " & _
            ",KASGENFTCAR INT DEFAULT 0 " & _
            ",KASGENFTMUH INT DEFAULT 0  " & _
            ",KASGENFTTIP INT DEFAULT 0 " & _
            ",KASGENFTMAKBUZ INT DEFAULT 0 " & _
            ",bTransfer INT DEFAULT 0,dteEditDate DATETIME DEFAULT 0)"
            .ExecuteNonQuery()
            .Dispose()
        End With

    End Function

    ''' <summary>
    ''' Adds a new local row from the current fields. The numbers are concatenated into the SQL
    ''' text, and the two strings go through parameters trimmed of outer spaces, so " A1 " is stored
    ''' as "A1". dteEditDate is not in the column list, so the row gets the column default. No
    ''' existing row is checked for, so two calls with the same KASGENFTNO leave two rows.
    ''' </summary>
    Public Function Insert_Local()

        Dim oCMD As New SqlServerCe.SqlCeCommand

        With oCMD

            .Connection = modMain.dbConnCE

            .CommandText = "INSERT INTO tbKASGENFISTIP " & _
                "(KASGENFTNO, KASGENFTKOD,KASGENFTACIKLAMA,KASGENFTKAYONC,KASGENFTOZELFIS,KASGENFTKARSI,KASGENFTCAR,KASGENFTMUH, KASGENFTTIP,KASGENFTMAKBUZ,bTransfer) " & _
                "VALUES (" & KASGENFTNO & ", @KASGENFTKOD,@KASGENFTACIKLAMA," & KASGENFTKAYONC & "," & KASGENFTOZELFIS & "," & _
                KASGENFTKARSI & "," & KASGENFTCAR & "," & KASGENFTMUH & ", " & KASGENFTTIP & "," & KASGENFTMAKBUZ & "," & bTransfer & ")"
            .Parameters.AddWithValue("@KASGENFTKOD", Trim(KASGENFTKOD))
            .Parameters.AddWithValue("@KASGENFTACIKLAMA", Trim(KASGENFTACIKLAMA))

            .ExecuteNonQuery()
            .Dispose()

        End With

    End Function

    ''' <summary>
    ''' Overwrites every local row whose KASGENFTNO matches. If none matches, nothing is changed and
    ''' no row is added. A caller that needs an insert must call Insert_Local itself.
    ''' </summary>
    Public Function Update_Local()

        Dim oCMD As New SqlServerCe.SqlCeCommand

        With oCMD

            .Connection = modMain.dbConnCE

            .CommandText = "UPDATE tbKASGENFISTIP SET " & _
            "KASGENFTNO = " & KASGENFTNO & _
            ",KASGENFTKOD = @KASGENFTKOD" & _
            ",KASGENFTACIKLAMA = @KASGENFTACIKLAMA" & _
            ",KASGENFTKAYONC = " & KASGENFTKAYONC & _
            ",KASGENFTOZELFIS = " & KASGENFTOZELFIS & _
            ",KASGENFTKARSI = " & KASGENFTKARSI & _
            ",KASGENFTCAR = " & KASGENFTCAR & _
            ",KASGENFTMUH = " & KASGENFTMUH & _
            ",KASGENFTTIP = " & KASGENFTTIP & _
            ",KASGENFTMAKBUZ = " & KASGENFTMAKBUZ & _
            " " & _
             ",bTransfer = " & bTransfer & _
            " WHERE KASGENFTNO = " & KASGENFTNO
            .Parameters.AddWithValue("@KASGENFTKOD", Trim(KASGENFTKOD))
            .Parameters.AddWithValue("@KASGENFTACIKLAMA", Trim(KASGENFTACIKLAMA))

            .ExecuteNonQuery()

            .Dispose()

        End With

    End Function

    ''' <summary>
    ''' Removes every local row with the current KASGENFTNO. A missing key is not an error.
    ''' </summary>
    Public Sub Delete_Local()
        Dim oCMD As New SqlServerCe.SqlCeCommand
        With oCMD
            .Connection = modMain.dbConnCE
            .CommandText = "DELETE FROM tbKASGENFISTIP WHERE KASGENFTNO = " & KASGENFTNO
            .ExecuteNonQuery()
            .Dispose()
        End With

    End Sub

    ''' <summary>
    ''' Returns False only when the local connection is closed. It returns True whether or not a row
    ''' matched, and on no match the fields keep their earlier values. True therefore means the
    ''' query ran, not that the record exists.
    ''' </summary>
    Public Function Select_Local() As Boolean
        Dim oCMD As New SqlServerCe.SqlCeCommand
        Dim oRS As SqlServerCe.SqlCeDataReader
        Select_Local = False

        If dbConnCE.State <> ConnectionState.Open Then Exit Function

        With oCMD

            .Connection = modMain.dbConnCE
            .CommandText = "SELECT * FROM tbKASGENFISTIP WHERE KASGENFTNO = " & KASGENFTNO
            oRS = .ExecuteReader
            If oRS.Read Then
                KASGENFTNO = oRS("KASGENFTNO")
                KASGENFTKOD = oRS("KASGENFTKOD")
                KASGENFTACIKLAMA = oRS("KASGENFTACIKLAMA")
                KASGENFTKAYONC = oRS("KASGENFTKAYONC")
                KASGENFTOZELFIS = oRS("KASGENFTOZELFIS")
                KASGENFTKARSI = oRS("KASGENFTKARSI")
                KASGENFTCAR = oRS("KASGENFTCAR")
                KASGENFTMUH = oRS("KASGENFTMUH")
                KASGENFTTIP = oRS("KASGENFTTIP")
                KASGENFTMAKBUZ = oRS("KASGENFTMAKBUZ")
                bTransfer = oRS("bTransfer")
            End If

            oRS.Close()
            oRS.Dispose()
            .Dispose()

            Select_Local = True

        End With

    End Function

    ''' <summary>
    ''' Loads the fields from KASGENFISTIP in the server database named by sZENDARIA_MASTER.
    ''' bWasActive records whether dbConn was already open, so the Finally block closes only a
    ''' connection this call opened. As in Select_Local, True is returned even when no row matched,
    ''' and bTransfer is left as it was.
    ''' </summary>
    Public Function Select_Online() As Boolean

        Dim bWasActive As Boolean
        Dim oCMD As New SqlClient.SqlCommand
        Dim oRS As SqlClient.SqlDataReader
        Select_Online = False

        If dbConn.State <> ConnectionState.Open Then
            bWasActive = False
            If StartDBConn() = False Then
                MsgBox("Uzak sunucu bağlantısı yapılamadı!")
                Exit Function
            End If
        Else
            bWasActive = True
        End If

        Try
        With oCMD

            .Connection = dbConn
            .CommandText = "SELECT KASGENFTNO, KASGENFTKOD,KASGENFTACIKLAMA,KASGENFTKAYONC,KASGENFTOZELFIS,KASGENFTKARSI,KASGENFTCAR,KASGENFTMUH, KASGENFTTIP,KASGENFTMAKBUZ" & _
                            " FROM " & sZENDARIA_MASTER & "..KASGENFISTIP WHERE KASGENFTNO = " & KASGENFTNO

            oRS = .ExecuteReader
            If oRS.Read Then
                KASGENFTNO = IfDBNull(oRS("KASGENFTNO"), 0)
                ' A NULL becomes empty text and each single quote becomes a space, so ab'c is
                ' stored as ab c. Download_All_FromServer applies the same rule.
                KASGENFTKOD = Replace(IfDBNull(oRS("KASGENFTKOD"), ""), "'", " ")
                KASGENFTACIKLAMA = Replace(IfDBNull(oRS("KASGENFTACIKLAMA"), ""), "'", " ")
                KASGENFTKAYONC = IfDBNull(oRS("KASGENFTKAYONC"), 0)
                KASGENFTOZELFIS = IfDBNull(oRS("KASGENFTOZELFIS"), 0)
                KASGENFTKARSI = IfDBNull(oRS("KASGENFTKARSI"), 0)
                KASGENFTCAR = IfDBNull(oRS("KASGENFTCAR"), 0)
                KASGENFTMUH = IfDBNull(oRS("KASGENFTMUH"), 0)
                KASGENFTTIP = IfDBNull(oRS("KASGENFTTIP"), 0)
                KASGENFTMAKBUZ = IfDBNull(oRS("KASGENFTMAKBUZ"), 0)

            End If
            oRS.Close()

        End With
        ' This is reached only if the query and read succeed. With no Catch, an exception leaves
        ' the result False and still passes to the caller after the Finally block runs.
        Select_Online = True
        Finally
        If oRS IsNot Nothing AndAlso Not oRS.IsClosed Then oRS.Close()
        If bWasActive = False Then StopDBConn()
        End Try
    End Function

    ''' <summary>
    ''' Sends the current fields to the server as an insert or an update keyed by KASGENFTNO. The
    ''' local connection must be open even though only dbConn is queried. A failure at any step
    ''' jumps to hata, which shows the error, closes the reader and returns False.
    ''' </summary>
    Public Function UploadToServer() As Boolean

        On Error GoTo hata
        Dim bWasActive As Boolean
        Dim oCMD As New SqlClient.SqlCommand
        Dim oRS As SqlClient.SqlDataReader
        UploadToServer = False

        If dbConnCE.State <> ConnectionState.Open Then
            MsgBox("Yerel veri tabanı bağlantısı yok!")
            Exit Function
        End If

        ' Like Select_Online, this opens dbConn only if needed and remembers that in bWasActive,
        ' so both exit paths close only a connection this call opened.
        If dbConn.State <> ConnectionState.Open Then
            bWasActive = False
            If StartDBConn() = False Then
                MsgBox("Uzak sunucu bağlantısı yapılamadı!")
                Exit Function
            End If
        Else
            bWasActive = True
        End If

        Dim bInsert As Boolean

        With oCMD

            .Connection = dbConn

            .Connection = dbConn

            ' The existence check reads at most one row. A row found means UPDATE, no row means
            ' INSERT.
            .CommandText = "SELECT TOP 1 KASGENFTNO FROM " & sZENDARIA_MASTER & "..KASGENFISTIP " & _
            " WHERE KASGENFTNO = " & KASGENFTNO
            oRS = .ExecuteReader
            ' bInsert starts True and is cleared only when a matching server row is read.
            bInsert = True
            If oRS.Read Then
                bInsert = False
            End If
            oRS.Close()

            If bInsert Then
                ' bTransfer and dteEditDate are not part of the server insert.
                .CommandText = "INSERT INTO " & sZENDARIA_MASTER & "..KASGENFISTIP " & _
                 "(KASGENFTNO, KASGENFTKOD,KASGENFTACIKLAMA,KASGENFTKAYONC,KASGENFTOZELFIS,KASGENFTKARSI,KASGENFTCAR,KASGENFTMUH, KASGENFTTIP," & _
                 "KASGENFTMAKBUZ) " & _
                 "VALUES (" & KASGENFTNO & ", @KASGENFTKOD,@KASGENFTACIKLAMA," & KASGENFTKAYONC & "," & _
                 KASGENFTOZELFIS & "," & KASGENFTKARSI & "," & KASGENFTCAR & "," & KASGENFTMUH & ", " & KASGENFTTIP & _
                 "," & KASGENFTMAKBUZ & " )"
                ' The command gets these two parameters only in this branch, so the collection
                ' holds just them when ExecuteNonQuery runs.
                .Parameters.AddWithValue("@KASGENFTKOD", Trim(KASGENFTKOD))
                .Parameters.AddWithValue("@KASGENFTACIKLAMA", Trim(KASGENFTACIKLAMA))
                .ExecuteNonQuery()
            Else
                .CommandText = "UPDATE " & sZENDARIA_MASTER & "..KASGENFISTIP SET " & _
                    "KASGENFTNO = " & KASGENFTNO & _
                     ",KASGENFTKOD = @KASGENFTKOD" & _
                     ",KASGENFTACIKLAMA = @KASGENFTACIKLAMA" & _
                     ",KASGENFTKAYONC = " & KASGENFTKAYONC & _
                     ",KASGENFTOZELFIS = " & KASGENFTOZELFIS & _
                     ",KASGENFTKARSI = " & KASGENFTKARSI & _
                     ",KASGENFTCAR = " & KASGENFTCAR & _
                     ",KASGENFTMUH = " & KASGENFTMUH & _
                     ",KASGENFTTIP = " & KASGENFTTIP & _
                     ",KASGENFTMAKBUZ = " & KASGENFTMAKBUZ & _
                     " WHERE KASGENFTNO = " & KASGENFTNO
                .Parameters.AddWithValue("@KASGENFTKOD", Trim(KASGENFTKOD))
                .Parameters.AddWithValue("@KASGENFTACIKLAMA", Trim(KASGENFTACIKLAMA))
                .ExecuteNonQuery()
            End If


        End With

        ' Return True exits before the hata label. Without it, a successful run would fall through
        ' into the error handler and report failure.
        If bWasActive = False Then StopDBConn()
        Return True

hata:
        UploadToServer = False
        MsgBox("Hata:" & Err.Number & "-" & Err.Description)
        If Not oRS Is Nothing Then
            If Not oRS.IsClosed Then oRS.Close()
        End If
        ' The connection is closed only if this call opened it and it is still open, so a
        ' connection the caller opened stays usable after an error.
        If bWasActive = False And dbConn.State = ConnectionState.Open Then StopDBConn()

    End Function

    ''' <summary>
    ''' Replaces the whole local table with the server rows. The local table is emptied before any
    ''' server read, so a failure during the download leaves it empty or partly filled. The shared
    ''' globals glb_ProsesMaxRecord and glb_ProsesActiveRecord carry the server row count and the
    ''' number of rows copied so far. The instance itself serves as the row buffer, so afterwards
    ''' its fields hold the last row read.
    ''' </summary>
    Public Function Download_All_FromServer(Optional ByVal bOnlyModified As Boolean = False) As Boolean

        Dim oCMD As New SqlClient.SqlCommand
        Dim oCMDce As SqlServerCe.SqlCeCommand
        Dim oRS As SqlClient.SqlDataReader
        Dim oRSce As SqlServerCe.SqlCeDataReader
        Dim sSQL As String
        Dim bWasConnected As Boolean

        Download_All_FromServer = False

        bWasConnected = False

        ' bWasConnected plays the same role as bWasActive, so the Finally block closes dbConn only
        ' when this method opened it.
        If dbConn.State = ConnectionState.Open Then
            bWasConnected = True
        ElseIf StartDBConn() = False Then
            MsgBox("Uzak sunucu bağlantısı yapılamadı!")
            Exit Function
        End If

        oCMDce = New SqlServerCe.SqlCeCommand
        oCMDce.Connection = dbConnCE
        oCMDce.CommandText = "DELETE FROM tbKASGENFISTIP"
        oCMDce.ExecuteNonQuery()
        oCMDce.Dispose()

        oCMD.Connection = dbConn

        oCMD.Connection = dbConn

        ' The count is a separate query that runs before the row query. If rows change on the
        ' server in between, the total can differ from the number of rows copied.
        oCMD.CommandText = "SELECT COUNT(*) ToplamKayit FROM " & sZENDARIA_MASTER & "..KASGENFISTIP"
        Try
        oRS = oCMD.ExecuteReader

        glb_ProsesMaxRecord = 0
        glb_ProsesActiveRecord = 0
        If oRS.Read Then
            ' If the count is NULL or no row is read, the total stays 0.
            glb_ProsesMaxRecord = IfDBNull(oRS("ToplamKayit"), 0)
        End If
        oRS.Close()

        oCMD.CommandText = "SELECT KASGENFTNO, KASGENFTKOD,KASGENFTACIKLAMA,KASGENFTKAYONC,KASGENFTOZELFIS,KASGENFTKARSI,KASGENFTCAR,KASGENFTMUH, KASGENFTTIP," & _
                            "KASGENFTMAKBUZ" & _
                            " FROM " & sZENDARIA_MASTER & "..KASGENFISTIP WHERE 1=1 " & sSQL & " "


        oRS = oCMD.ExecuteReader
        While oRS.Read

            glb_ProsesActiveRecord = glb_ProsesActiveRecord + 1

            Me.KASGENFTNO = IfDBNull(oRS("KASGENFTNO"), 0)
            Me.KASGENFTKOD = Replace(IfDBNull(oRS("KASGENFTKOD"), ""), "'", " ")
            Me.KASGENFTACIKLAMA = Replace(IfDBNull(oRS("KASGENFTACIKLAMA"), ""), "'", " ")
            Me.KASGENFTKAYONC = IfDBNull(oRS("KASGENFTKAYONC"), 0)
            Me.KASGENFTOZELFIS = IfDBNull(oRS("KASGENFTOZELFIS"), 0)
            Me.KASGENFTKARSI = IfDBNull(oRS("KASGENFTKARSI"), 0)
            Me.KASGENFTCAR = IfDBNull(oRS("KASGENFTCAR"), 0)
            Me.KASGENFTMUH = IfDBNull(oRS("KASGENFTMUH"), 0)
            Me.KASGENFTTIP = IfDBNull(oRS("KASGENFTTIP"), 0)
            Me.KASGENFTMAKBUZ = IfDBNull(oRS("KASGENFTMAKBUZ"), 0)


            ' Insert_Local also writes bTransfer, which this loop never sets. Every downloaded row
            ' therefore gets whatever bTransfer value the instance held before the call.
            Me.Insert_Local()

            ' Lets the window message loop run between rows, so the interface can respond, for
            ' example to show progress from the shared counters, during a long copy.
            System.Windows.Forms.Application.DoEvents()

        End While
        oRS.Close()

        ' True is set only after every row has been read and inserted. An exception leaves it
        ' False, and the Finally block still tidies up.
        Download_All_FromServer = True
        Finally
        If oRS IsNot Nothing AndAlso Not oRS.IsClosed Then oRS.Close()
        If bWasConnected = False Then StopDBConn()
        End Try

    End Function

    ''' <summary>
    ''' Sets all fields to zero or empty text. Unless bNoControl is True, it then makes sure
    ''' tbKASGENFISTIP exists in the local database and creates it if it does not, so the first
    ''' instance on a fresh database builds the table. With the local connection closed, it returns
    ''' right after the reset.
    ''' </summary>
    Public Sub New(Optional ByVal bNoControl As Boolean = False)

        Me.KASGENFTNO = 0
        Me.KASGENFTKOD = ""
        Me.KASGENFTACIKLAMA = ""
        Me.KASGENFTKAYONC = 0
        Me.KASGENFTOZELFIS = 0
        Me.KASGENFTKARSI = 0
        Me.KASGENFTCAR = 0
        Me.KASGENFTMUH = 0
        Me.KASGENFTTIP = 0
        Me.KASGENFTMAKBUZ = 0

        If bNoControl Then
        Else
            If dbConnCE.State <> ConnectionState.Open Then
                Exit Sub
            End If

            Dim oCMD As New SqlServerCe.SqlCeCommand
            Dim oRScheck As SqlServerCe.SqlCeDataReader
            Dim bResult As Boolean = False

            With oCMD
                .Connection = dbConnCE
                .CommandText = "SELECT * FROM INFORMATION_SCHEMA.TABLES WHERE TABLE_NAME ='tbKASGENFISTIP'"

                oRScheck = .ExecuteReader

                ' Any row returned means the table exists. Only presence is tested.
                If oRScheck.Read Then
                    bResult = True
                End If

                oRScheck.Close()
                oRScheck.Dispose()
                .Dispose()

            End With

            If bResult = False Then
                CreateTable_Local()
            End If

            ' This assignment runs only on the checked path. With bNoControl True or the local
            ' connection closed, dteEditDate keeps the default Date value.
            dteEditDate = DateSerial(1900, 1, 1)
        End If

    End Sub

End Class
