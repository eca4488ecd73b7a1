' Keeps one stock dimension row (stock code, depot, five dimension numbers, quantity totals,
' description and special code) in public fields and copies it between a local SQL Server CE
' table, tbSTKBOYUT, and a server table, STKBOYUT. The fields are the only shared state:
' Select_Local, Select_Online and Download_All_FromServer fill them from a row, while
' Insert_Local, Update_Local and UploadToServer write them out. The constructor creates the local
' table if it is absent, so construct with bNoControl False before the first local call on a new
' database. Download_All_FromServer replaces local rows one by one, calling Insert_Local for each
' server row it reads.
Imports System.Data.SqlServerCe
Imports System.Data.SqlClient
Public Class clsSTKBOYUT
    ''' <summary>
    ''' The fields act as a single row buffer; every method reads the current values or overwrites
    ''' them, so a second call sees whatever the previous one left.
    ''' </summary>
    Public STKBOYSTOKKOD As String
    Public STKBOYDEPOKOD As String

    ''' <summary>
    ''' These Long values go to INT columns locally and are spliced into SQL text as plain digits,
    ''' so STKBOYBOYUT1 = 12 becomes the literal 12 in the statement.
    ''' </summary>
    Public STKBOYBOYUT1 As Long
    Public STKBOYBOYUT2 As Long
    Public STKBOYBOYUT3 As Long
    Public STKBOYBOYUT4 As Long
    Public STKBOYBOYUT5 As Long

    ''' <summary>
    ''' The Double quantities are passed through CommaToPoint before being placed in SQL text; the
    ''' string fields, by contrast, travel as parameters.
    ''' </summary>
    Public STKBOYDEVIR As Double

    Public STKBOYGIREN As Double
    Public STKBOYCIKAN As Double
    Public STKBOYBAKIYE As Double
    Public STKBOYACIKLAMA As String
    Public STKBOYOZELKOD As String

    Public STKBOYGIRSIPMIK As Double
    Public STKBOYCIKSIPMIK As Double
    Public STKBOYGIRURTMIK As Double
    Public STKBOYCIKURTMIK As Double
    ''' <summary>
    ''' Written by Insert_Local and Update_Local and read back by Select_Local, but never sent to or
    ''' read from the server.
    ''' </summary>
    Public bTransfer As Long
    ''' <summary>
    ''' Only Insert_Local stores this, and only Download_All_FromServer and the constructor set it;
    ''' neither Select method reads it back.
    ''' </summary>
    Public dteEditDate As Date

    ''' <summary>
    ''' Called by the constructor when INFORMATION_SCHEMA shows no tbSTKBOYUT. MID is the only key,
    ''' so nothing in the schema stops two rows with the same stock code and depot;
    ''' Download_All_FromServer keeps them unique by deleting before it inserts.
    ''' </summary>
    Function CreateTable_Local()
        Dim UpdtCommand As New SqlCeCommand
        With UpdtCommand
            .Connection = dbConnCE
            .CommandText = "CREATE TABLE tbSTKBOYUT(" &
"MID INT IDENTITY(1,1) PRIMARY KEY ," &
"STKBOYSTOKKOD nVARCHAR(40)  DEFAULT '' ," &
"STKBOYDEPOKOD nVARCHAR(40)  DEFAULT ''," &
"STKBOYBOYUT1 INT DEFAULT 0 ," &
"STKBOYBOYUT2 INT DEFAULT 0 ," &
"STKBOYBOYUT3 INT DEFAULT 0 ," &
"STKBOYBOYUT4 INT DEFAULT 0 ," &
"STKBOYBOYUT5 INT DEFAULT 0 ," &
"STKBOYDEVIR FLOAT DEFAULT 0  ," &
"STKBOYGIREN FLOAT DEFAULT 0 ," &
"STKBOYCIKAN FLOAT DEFAULT 0 ," &
"STKBOYBAKIYE FLOAT DEFAULT 0 ," &
"STKBOYACIKLAMA nVARCHAR(80)  DEFAULT ''," &
"STKBOYOZELKOD nVARCHAR(10)  DEFAULT ''," &
"STKBOYGIRSIPMIK FLOAT DEFAULT 0 ," &
"STKBOYCIKSIPMIK FLOAT DEFAULT 0  ," &
"STKBOYGIRURTMIK FLOAT DEFAULT 0 ," &
"STKBOYCIKURTMIK FLOAT DEFAULT 0 ," &
"bTransfer INT DEFAULT 0," &
"dteEditDate DATETIME DEFAULT 0)"
            .ExecuteNonQuery()
            .Dispose()
        End With
    End Function

    ''' <summary>
    ''' Adds a new local row from the current fields without checking for an existing one, so
    ''' calling it twice for the same code and depot leaves two rows.
    ''' </summary>
    Function Insert_Local()
        Dim UpdtCommand As New SqlCeCommand
        With UpdtCommand
            .Connection = dbConnCE
            ' Column and value order must match one to one; the four @ names are bound below,
            ' everything else is literal text built from the fields.
            .CommandText = "INSERT INTO tbSTKBOYUT (STKBOYSTOKKOD, STKBOYDEPOKOD," &
                                                    "STKBOYBOYUT1,STKBOYBOYUT2,STKBOYBOYUT3,STKBOYBOYUT4,STKBOYBOYUT5," &
                                                    "STKBOYDEVIR, " &
                                                    "STKBOYGIREN,STKBOYCIKAN,STKBOYBAKIYE,STKBOYACIKLAMA,STKBOYOZELKOD," &
                                                    "STKBOYGIRSIPMIK,STKBOYCIKSIPMIK, " &
                                                    "STKBOYGIRURTMIK,STKBOYCIKURTMIK," &
                                                    "bTransfer,dteEditDate)" &
                                                    " VALUES (" & _
                                                    "@STKBOYSTOKKOD, " & _
                                                     "@STKBOYDEPOKOD," & _
                                                     STKBOYBOYUT1 & "," & _
                                                     STKBOYBOYUT2 & "," & _
                                                     STKBOYBOYUT3 & "," & _
                                                     STKBOYBOYUT4 & "," & _
                                                     STKBOYBOYUT5 & "," & _
                                                      CommaToPoint(STKBOYDEVIR) & ", " & _
                                                     CommaToPoint(STKBOYGIREN) & "," & _
                                                     CommaToPoint(STKBOYCIKAN) & "," & _
                                                     CommaToPoint(STKBOYBAKIYE) & "," & _
                                                     "@STKBOYACIKLAMA," & _
                                                     "@STKBOYOZELKOD," & _
                                                     CommaToPoint(STKBOYGIRSIPMIK) & "," & _
                                                     CommaToPoint(STKBOYCIKSIPMIK) & ", " & _
                                                     CommaToPoint(STKBOYGIRURTMIK) & "," & _
                                                     CommaToPoint(STKBOYCIKURTMIK) & "," & _
                                                     bTransfer & "," & SQLDateTime(dteEditDate) & ")"
            ' The stored strings are trimmed, so a code held as "A1 " is saved as "A1".
            .Parameters.AddWithValue("@STKBOYSTOKKOD", Trim(STKBOYSTOKKOD))
            .Parameters.AddWithValue("@STKBOYDEPOKOD", Trim(STKBOYDEPOKOD))
            .Parameters.AddWithValue("@STKBOYACIKLAMA", Trim(STKBOYACIKLAMA))
            .Parameters.AddWithValue("@STKBOYOZELKOD", Trim(STKBOYOZELKOD))
            .ExecuteNonQuery()
            .Dispose()
        End With
    End Function

    ''' <summary>
    ''' Rewrites the local row that matches the current stock code and depot; dteEditDate is not in
    ''' the SET list, so the stored stamp is left as it was.
    ''' </summary>
    Function Update_Local()

        Dim UpdtCommand As New SqlCeCommand

        With UpdtCommand
            .Connection = dbConnCE
            .CommandText = "UPDATE tbSTKBOYUT SET " & _
                                                "STKBOYSTOKKOD = @STKBOYSTOKKOD," & _
                                                "STKBOYDEPOKOD = @STKBOYDEPOKOD," & _
                                                "STKBOYBOYUT1 = " & STKBOYBOYUT1 & "," & _
                                                "STKBOYBOYUT2 = " & STKBOYBOYUT2 & "," & _
                                                "STKBOYBOYUT3 = " & STKBOYBOYUT3 & "," & _
                                                "STKBOYBOYUT4 = " & STKBOYBOYUT4 & "," & _
                                                "STKBOYBOYUT5 = " & STKBOYBOYUT5 & "," & _
                                                "STKBOYDEVIR = " & CommaToPoint(STKBOYDEVIR) & "," & _
                                                "STKBOYGIREN = " & CommaToPoint(STKBOYGIREN) & "," & _
                                                "STKBOYCIKAN = " & CommaToPoint(STKBOYCIKAN) & "," & _
                                                "STKBOYBAKIYE = " & CommaToPoint(STKBOYBAKIYE) & "," & _
                                                "STKBOYACIKLAMA = @STKBOYACIKLAMA," & _
                                                "STKBOYOZELKOD = @STKBOYOZELKOD," & _
                                                "STKBOYGIRSIPMIK = " & CommaToPoint(STKBOYGIRSIPMIK) & "," & _
                                                "STKBOYCIKSIPMIK = " & CommaToPoint(STKBOYCIKSIPMIK) & "," & _
                                                "STKBOYGIRURTMIK = " & CommaToPoint(STKBOYGIRURTMIK) & "," & _
                                                "STKBOYCIKURTMIK = " & CommaToPoint(STKBOYCIKURTMIK) & " " & _
                                                  ",bTransfer = " & bTransfer & _
                                        " WHERE STKBOYSTOKKOD = @KEYSTOKKOD AND STKBOYDEPOKOD = @KEYDEPOKOD"
            .Parameters.AddWithValue("@STKBOYSTOKKOD", Trim(STKBOYSTOKKOD))
            .Parameters.AddWithValue("@STKBOYDEPOKOD", Trim(STKBOYDEPOKOD))
            .Parameters.AddWithValue("@STKBOYACIKLAMA", Trim(STKBOYACIKLAMA))
            .Parameters.AddWithValue("@STKBOYOZELKOD", Trim(STKBOYOZELKOD))
            ' The key uses the stock code as held, untrimmed, while the SET clause writes the
            ' trimmed code. Nothing becomes an empty string so the parameter is never null. Only
            ' the local row with this code and depot is updated.
            .Parameters.AddWithValue("@KEYSTOKKOD", If(STKBOYSTOKKOD, ""))
            .Parameters.AddWithValue("@KEYDEPOKOD", If(STKBOYDEPOKOD, ""))
            .ExecuteNonQuery()
            .Dispose()
        End With
    End Function

    ''' <summary>
    ''' Removes every local row with this stock code, whatever its depot.
    ''' </summary>
    Sub Delete_Local()
        Dim UpdtCommand As New SqlCeCommand
        With UpdtCommand
            .Connection = dbConnCE
            .CommandText = "DELETE FROM tbSTKBOYUT WHERE STKBOYSTOKKOD = @KEYSTOKKOD"
            .Parameters.AddWithValue("@KEYSTOKKOD", If(STKBOYSTOKKOD, ""))
            .ExecuteNonQuery()
            .Dispose()
        End With
    End Sub

    ''' <summary>
    ''' Loads the first local row with this stock code into the fields; the depot is not part of the
    ''' filter. Returns False only when the local connection is closed, and True once the query has
    ''' run, even if no row matched and the fields kept their old values.
    ''' </summary>
    Function Select_Local() As Boolean
        Dim oCmd As New SqlCeCommand, oDR As SqlCeDataReader
        Select_Local = False
        If dbConnCE.State <> ConnectionState.Open Then Exit Function
        oCmd.Connection = dbConnCE
        oCmd.CommandText = "SELECT * FROM tbSTKBOYUT WHERE STKBOYSTOKKOD = @KEYSTOKKOD"
        oCmd.Parameters.AddWithValue("@KEYSTOKKOD", If(STKBOYSTOKKOD, ""))
        oDR = oCmd.ExecuteReader
        ' Each column is assigned by implicit conversion from the reader's object, so a DBNull in
        ' any column would raise an error here.
        If oDR.Read Then
            STKBOYSTOKKOD = oDR.Item("STKBOYSTOKKOD")

            STKBOYDEPOKOD = oDR.Item("STKBOYDEPOKOD")
            STKBOYBOYUT1 = oDR.Item("STKBOYBOYUT1")
            STKBOYBOYUT2 = oDR.Item("STKBOYBOYUT2")
            STKBOYBOYUT3 = oDR.Item("STKBOYBOYUT3")
            STKBOYBOYUT4 = oDR.Item("STKBOYBOYUT4")
            STKBOYBOYUT5 = oDR.Item("STKBOYBOYUT5")
            STKBOYDEVIR = oDR.Item("STKBOYDEVIR")

            STKBOYGIREN = oDR.Item("STKBOYGIREN")
            STKBOYCIKAN = oDR.Item("STKBOYCIKAN")
            STKBOYBAKIYE = oDR.Item("STKBOYBAKIYE")
            STKBOYACIKLAMA = oDR.Item("STKBOYACIKLAMA")
            STKBOYOZELKOD = oDR.Item("STKBOYOZELKOD")

            STKBOYGIRSIPMIK = oDR.Item("STKBOYGIRSIPMIK")
            STKBOYCIKSIPMIK = oDR.Item("STKBOYCIKSIPMIK")
            STKBOYGIRURTMIK = oDR.Item("STKBOYGIRURTMIK")
            STKBOYCIKURTMIK = oDR.Item("STKBOYCIKURTMIK")
            bTransfer = oDR.Item("bTransfer")
        End If
        oDR.Close()
        oDR.Dispose()
        oCmd.Dispose()
        Select_Local = True

    End Function

    ''' <summary>
    ''' Same lookup as Select_Local but against the server table, opening the server connection if
    ''' needed; bTransfer and dteEditDate are not selected and keep their values.
    ''' </summary>
    Function Select_Online() As Boolean
        Dim oCmd As New SqlClient.SqlCommand, oDR As SqlClient.SqlDataReader
        Select_Online = False
        ' Records whether the connection was already open, so that only a connection opened by
        ' this call is closed at the end.
        Dim bCnnOpen As Boolean = False
        If dbConn.State <> ConnectionState.Open Then
            bCnnOpen = False
            If StartDBConn() = False Then
                MsgBox("Uzak sunucu bağlantısı yapılamadı!")
                Exit Function
            End If
        Else
            bCnnOpen = True
        End If
        oCmd.Connection = dbConn
        oCmd.CommandText = "SELECT STKBOYSTOKKOD, STKBOYDEPOKOD," &
                                                    "STKBOYBOYUT1,STKBOYBOYUT2,STKBOYBOYUT3,STKBOYBOYUT4,STKBOYBOYUT5," &
                                                    "STKBOYDEVIR, " &
                                                    "STKBOYGIREN,STKBOYCIKAN,STKBOYBAKIYE,STKBOYACIKLAMA,STKBOYOZELKOD," &
                                                    "STKBOYGIRSIPMIK,STKBOYCIKSIPMIK, " &
                                                    "STKBOYGIRURTMIK,STKBOYCIKURTMIK" &
                                                     " FROM STKBOYUT WHERE STKBOYSTOKKOD = @KEYSTOKKOD"
        oCmd.Parameters.AddWithValue("@KEYSTOKKOD", If(STKBOYSTOKKOD, ""))
        oDR = oCmd.ExecuteReader
        ' Only the first matching row is read; with several depots for one stock code, which one
        ' arrives depends on the server's row order.
        If oDR.Read Then
            STKBOYSTOKKOD = oDR.Item("STKBOYSTOKKOD")
            STKBOYDEPOKOD = oDR.Item("STKBOYDEPOKOD")

            STKBOYBOYUT1 = oDR.Item("STKBOYBOYUT1")
            STKBOYBOYUT2 = oDR.Item("STKBOYBOYUT2")
            STKBOYBOYUT3 = oDR.Item("STKBOYBOYUT3")
            STKBOYBOYUT4 = oDR.Item("STKBOYBOYUT4")
            STKBOYBOYUT5 = oDR.Item("STKBOYBOYUT5")

            STKBOYDEVIR = oDR.Item("STKBOYDEVIR")
            STKBOYGIREN = oDR.Item("STKBOYGIREN")
            STKBOYCIKAN = oDR.Item("STKBOYCIKAN")
            STKBOYBAKIYE = oDR.Item("STKBOYBAKIYE")
            STKBOYACIKLAMA = oDR.Item("STKBOYACIKLAMA")
            STKBOYOZELKOD = oDR.Item("STKBOYOZELKOD")

            STKBOYGIRSIPMIK = oDR.Item("STKBOYGIRSIPMIK")
            STKBOYCIKSIPMIK = oDR.Item("STKBOYCIKSIPMIK")
            STKBOYGIRURTMIK = oDR.Item("STKBOYGIRURTMIK")
            STKBOYCIKURTMIK = oDR.Item("STKBOYCIKURTMIK")

        End If
        oDR.Close()
        Select_Online = True
        If bCnnOpen = False Then
            StopDBConn()
        End If
    End Function


    ''' <summary>
    ''' Sends the current fields to the server table, inserting when no server row has this stock
    ''' code and depot and updating otherwise. bTransfer and dteEditDate are not sent. Returns True
    ''' on success; any runtime error jumps to HataVar, which returns False after showing the error
    ''' number and text.
    ''' </summary>
    Function UploadToServer() As Boolean

        On Error GoTo HataVar
        Dim oCmd As New SqlClient.SqlCommand
        Dim bCnnCEOpen As Boolean = False, bCnnOpen As Boolean = False
        Dim bUploadToServer As Boolean = False
        UploadToServer = False

        Dim oDR As SqlClient.SqlDataReader

        'Önce yerel veri bağlantısını kontrol et
        If dbConnCE.State <> ConnectionState.Open Then
            MsgBox("Yerel veri tabanı bağlantısı yok!")
            Exit Function
        End If


        ' Same ownership rule as Select_Online: bCnnOpen True means the caller owns the open
        ' connection and it is left open.
        bCnnOpen = False
        If dbConn.State <> ConnectionState.Open Then
            bCnnOpen = False
            If StartDBConn() = False Then
                MsgBox("Uzak sunucu bağlantısı yapılamadı!")
                Exit Function
            End If
        Else
            bCnnOpen = True
        End If


        oCmd.Connection = dbConn
        oCmd.Connection = dbConn
        ' The lookup's key parameters stay on oCmd after this, which is why each branch below
        ' clears the collection before binding its own.
        oCmd.CommandText = "SELECT TOP 1 STKBOYSTOKKOD FROM STKBOYUT " & _
                           " WHERE STKBOYSTOKKOD = @KEYSTOKKOD AND STKBOYDEPOKOD = @KEYDEPOKOD"
        oCmd.Parameters.AddWithValue("@KEYSTOKKOD", If(STKBOYSTOKKOD, ""))
        oCmd.Parameters.AddWithValue("@KEYDEPOKOD", If(STKBOYDEPOKOD, ""))
        oDR = oCmd.ExecuteReader()
        ' No row with this stock code and depot means insert; a match means update, which
        ' changes only the server row with that code and depot.
        bUploadToServer = True
        If oDR.Read Then

            bUploadToServer = False
        End If
        ' The reader must be closed before the same connection runs the insert or update.
        oDR.Close()

        If bUploadToServer = True Then

            With oCmd

                .CommandText = "INSERT INTO STKBOYUT (STKBOYSTOKKOD, STKBOYDEPOKOD," &
                                                    "STKBOYBOYUT1,STKBOYBOYUT2,STKBOYBOYUT3,STKBOYBOYUT4,STKBOYBOYUT5," &
                                                    "STKBOYDEVIR, " &
                                                    "STKBOYGIREN,STKBOYCIKAN,STKBOYBAKIYE,STKBOYACIKLAMA,STKBOYOZELKOD," &
                                                    "STKBOYGIRSIPMIK,STKBOYCIKSIPMIK, " &
                                                    "STKBOYGIRURTMIK,STKBOYCIKURTMIK" &
                                                    ")" &
                                                    " VALUES (" & _
                                                    "@STKBOYSTOKKOD, " & _
                                                     "@STKBOYDEPOKOD," & _
                                                     STKBOYBOYUT1 & "," & _
                                                     STKBOYBOYUT2 & "," & _
                                                     STKBOYBOYUT3 & "," & _
                                                     STKBOYBOYUT4 & "," & _
                                                     STKBOYBOYUT5 & "," & _
                                                      CommaToPoint(STKBOYDEVIR) & ", " & _
                                                     CommaToPoint(STKBOYGIREN) & "," & _
                                                     CommaToPoint(STKBOYCIKAN) & "," & _
                                                     CommaToPoint(STKBOYBAKIYE) & "," & _
                                                     "@STKBOYACIKLAMA," & _
                                                     "@STKBOYOZELKOD," & _
                                                     CommaToPoint(STKBOYGIRSIPMIK) & "," & _
                                                     CommaToPoint(STKBOYCIKSIPMIK) & ", " & _
                                                     CommaToPoint(STKBOYGIRURTMIK) & "," & _
                                                     CommaToPoint(STKBOYCIKURTMIK) & " )"
                ' Without the clear, the key parameters from the lookup would still be attached to
                ' the insert command.
                .Parameters.Clear()
                .Parameters.AddWithValue("@STKBOYSTOKKOD", Trim(STKBOYSTOKKOD))
                .Parameters.AddWithValue("@STKBOYDEPOKOD", Trim(STKBOYDEPOKOD))
                .Parameters.AddWithValue("@STKBOYACIKLAMA", Trim(STKBOYACIKLAMA))
                .Parameters.AddWithValue("@STKBOYOZELKOD", Trim(STKBOYOZELKOD))

                .ExecuteNonQuery()
            End With
        Else
            With oCmd
                .CommandText = _
                        "UPDATE STKBOYUT SET " & _
                                            "STKBOYSTOKKOD = @STKBOYSTOKKOD," & _
                                            "STKBOYDEPOKOD = @STKBOYDEPOKOD," & _
                                            "STKBOYBOYUT1 = " & STKBOYBOYUT1 & "," & _
                                            "STKBOYBOYUT2 = " & STKBOYBOYUT2 & "," & _
                                            "STKBOYBOYUT3 = " & STKBOYBOYUT3 & "," & _
                                            "STKBOYBOYUT4 = " & STKBOYBOYUT4 & "," & _
                                            "STKBOYBOYUT5 = " & STKBOYBOYUT5 & "," & _
                                            "STKBOYDEVIR = " & CommaToPoint(STKBOYDEVIR) & "," & _
                                            "STKBOYGIREN = " & CommaToPoint(STKBOYGIREN) & "," & _
                                            "STKBOYCIKAN = " & CommaToPoint(STKBOYCIKAN) & "," & _
                                            "STKBOYBAKIYE = " & CommaToPoint(STKBOYBAKIYE) & "," & _
                                            "STKBOYACIKLAMA = @STKBOYACIKLAMA," & _
                                            "STKBOYOZELKOD = @STKBOYOZELKOD," & _
                                            "STKBOYGIRSIPMIK = " & CommaToPoint(STKBOYGIRSIPMIK) & "," & _
                                            "STKBOYCIKSIPMIK = " & CommaToPoint(STKBOYCIKSIPMIK) & "," & _
                                            "STKBOYGIRURTMIK = " & CommaToPoint(STKBOYGIRURTMIK) & "," & _
                                            "STKBOYCIKURTMIK = " & CommaToPoint(STKBOYCIKURTMIK) & " " & _
                                      " WHERE STKBOYSTOKKOD = @KEYSTOKKOD AND STKBOYDEPOKOD = @KEYDEPOKOD"
                ' The lookup parameters are cleared and re-added because the update needs both key
                ' parameters again; adding them on top of the old ones would give the command two
                ' parameters with the same name.
                .Parameters.Clear()
                .Parameters.AddWithValue("@STKBOYSTOKKOD", Trim(STKBOYSTOKKOD))
                .Parameters.AddWithValue("@STKBOYDEPOKOD", Trim(STKBOYDEPOKOD))
                .Parameters.AddWithValue("@STKBOYACIKLAMA", Trim(STKBOYACIKLAMA))
                .Parameters.AddWithValue("@STKBOYOZELKOD", Trim(STKBOYOZELKOD))
                .Parameters.AddWithValue("@KEYSTOKKOD", If(STKBOYSTOKKOD, ""))
                .Parameters.AddWithValue("@KEYDEPOKOD", If(STKBOYDEPOKOD, ""))
                .ExecuteNonQuery()
            End With
        End If
        If bCnnOpen = False Then
            StopDBConn()
        End If
        Return True


' Reached only through On Error; the successful path leaves with Return True before this label.
' The cleanup repeats the normal path's rule of closing the server connection only when this call
' opened it.
HataVar:
        UploadToServer = False
        If oDR IsNot Nothing AndAlso Not oDR.IsClosed Then oDR.Close()
        If bCnnOpen = False Then StopDBConn()
        MsgBox("Hata:" & Err.Number & "-" & Err.Description)
    End Function


    ''' <summary>
    ''' Copies server rows into tbSTKBOYUT. With bOnlyModified False the local table is emptied and
    ''' every server row is fetched; with True only stock codes listed in tbCHANGE_STKKART at or
    ''' after the newest local dteEditDate are fetched. Each fetched row replaces the local row with
    ''' the same code and depot, and the two progress globals count rows as they are written.
    ''' </summary>
    Function Download_All_FromServer(Optional ByVal bOnlyModified As Boolean = False) As Boolean
        Dim oCmd As New SqlClient.SqlCommand, oDR As SqlClient.SqlDataReader
        Dim oCmdLocal As SqlCeCommand, oDRLocal As SqlCeDataReader
        Download_All_FromServer = False

        Dim bCnnOpen As Boolean = False, strAdd As String
        ' The prior state is captured before StartDBConn, which is called even when the connection
        ' is already open, so the close at the end happens only when the connection was closed on
        ' entry.
        bCnnOpen = (dbConn.State = ConnectionState.Open)
        If StartDBConn() = False Then
            MsgBox("Uzak sunucu bağlantısı yapılamadı!")
            Exit Function
        End If
        ' On a full download strAdd stays Nothing, and VB's & treats Nothing as an empty string,
        ' so the queries end at WHERE 1=1.
        If bOnlyModified = False Then 'Tüm kayıtlar
            oCmdLocal = New SqlCeCommand
            oCmdLocal.Connection = dbConnCE
            oCmdLocal.CommandText = "DELETE FROM tbSTKBOYUT"
            oCmdLocal.ExecuteNonQuery()
            oCmdLocal.Dispose()
        Else
            'Sadece değişiklik varsa
            oCmdLocal = New SqlCeCommand
            oCmdLocal.Connection = dbConnCE
            ' MAX over the table always yields one row, so the Read below succeeds even on an
            ' empty table; there MAX is DBNull and the fixed fallback date is used, which selects
            ' every stock code in tbCHANGE_STKKART.
            oCmdLocal.CommandText = "SELECT MAX(dteEditDate) as MAX_EDITDATE FROM tbSTKBOYUT"
            oDRLocal = oCmdLocal.ExecuteReader
            ' The >= comparison fetches again any stock code whose stamp equals the newest local
            ' one; that is harmless because each row is deleted locally before it is inserted.
            If oDRLocal.Read Then
                strAdd = " AND STKBOYSTOKKOD IN (SELECT STKKOD FROM tbCHANGE_STKKART WHERE " & _
                            " dteEditDate >= " & SQLDateTime(IfDBNull(oDRLocal.Item("MAX_EDITDATE"), DateSerial(1899, 12, 30))) & ")"
            End If
            oDRLocal.Close()
            oDRLocal.Dispose()
            oCmdLocal.Dispose()
        End If

        'Önce kayıt sayısı bulunsun--------------------------------------------------
        oCmd.Connection = dbConn
        ' The total is read before the data query so that glb_ProsesMaxRecord is set before
        ' glb_ProsesActiveRecord starts counting from zero.
        oCmd.CommandText = "SELECT COUNT(*) ToplamKayit FROM STKBOYUT WHERE 1=1 " & strAdd
        oDR = oCmd.ExecuteReader
        glb_ProsesMaxRecord = 0
        glb_ProsesActiveRecord = 0
        If oDR.Read Then
            glb_ProsesMaxRecord = IfDBNull(oDR.Item("ToplamKayit"), 0)
        End If
        oDR.Close()


        'Tüm kayıtları al
        oCmd.CommandText = "SELECT STKBOYSTOKKOD, STKBOYDEPOKOD," &
                                                    "STKBOYBOYUT1,STKBOYBOYUT2,STKBOYBOYUT3,STKBOYBOYUT4,STKBOYBOYUT5," &
                                                    "STKBOYDEVIR, " &
                                                    "STKBOYGIREN,STKBOYCIKAN,STKBOYBAKIYE,STKBOYACIKLAMA,STKBOYOZELKOD," &
                                                    "STKBOYGIRSIPMIK,STKBOYCIKSIPMIK, " &
                                                    "STKBOYGIRURTMIK,STKBOYCIKURTMIK,tbCHANGE_STKKART.dteEditDate" &
                                                     " FROM STKBOYUT LEFT OUTER JOIN tbCHANGE_STKKART ON tbCHANGE_STKKART.STKKOD = STKBOYUT.STKBOYSTOKKOD WHERE 1=1 " & strAdd & " "
        ' The left join yields one output row per matching tbCHANGE_STKKART row, so a code listed
        ' twice there arrives twice; the delete before each insert leaves only the last copy
        ' locally.
        oDR = oCmd.ExecuteReader
        Do While oDR.Read
            STKBOYSTOKKOD = oDR.Item("STKBOYSTOKKOD")


            STKBOYDEPOKOD = oDR.Item("STKBOYDEPOKOD")
            STKBOYBOYUT1 = oDR.Item("STKBOYBOYUT1")
            STKBOYBOYUT2 = oDR.Item("STKBOYBOYUT2")
            STKBOYBOYUT3 = oDR.Item("STKBOYBOYUT3")
            STKBOYBOYUT4 = oDR.Item("STKBOYBOYUT4")
            STKBOYBOYUT5 = oDR.Item("STKBOYBOYUT5")
            STKBOYDEVIR = oDR.Item("STKBOYDEVIR")
            STKBOYGIREN = oDR.Item("STKBOYGIREN")
            STKBOYCIKAN = oDR.Item("STKBOYCIKAN")
            STKBOYBAKIYE = oDR.Item("STKBOYBAKIYE")
            ' Apostrophes become spaces before storing, so a server description O'K is saved
            ' locally as O K.
            STKBOYACIKLAMA = Replace(oDR.Item("STKBOYACIKLAMA"), "'", " ")
            STKBOYOZELKOD = Replace(oDR.Item("STKBOYOZELKOD"), "'", " ")

            STKBOYGIRSIPMIK = oDR.Item("STKBOYGIRSIPMIK")
            STKBOYCIKSIPMIK = oDR.Item("STKBOYCIKSIPMIK")
            STKBOYGIRURTMIK = oDR.Item("STKBOYGIRURTMIK")
            STKBOYCIKURTMIK = oDR.Item("STKBOYCIKURTMIK")
            ' A stock code with no tbCHANGE_STKKART row gets the fallback date, which keeps it at
            ' the bottom of the next MAX(dteEditDate) comparison.
            dteEditDate = IfDBNull(oDR.Item("dteEditDate"), DateSerial(1899, 12, 30))

            oCmdLocal = New SqlCeCommand
            oCmdLocal.Connection = dbConnCE
            ' The key uses the server values as read, untrimmed, while Insert_Local stores trimmed
            ' strings; the full download has already emptied the table, so this matters in
            ' modified-only runs.
            oCmdLocal.CommandText = "DELETE FROM tbSTKBOYUT WHERE STKBOYSTOKKOD = @KEYSTOKKOD AND STKBOYDEPOKOD = @KEYDEPOKOD"
            oCmdLocal.Parameters.AddWithValue("@KEYSTOKKOD", oDR.Item("STKBOYSTOKKOD"))
            oCmdLocal.Parameters.AddWithValue("@KEYDEPOKOD", oDR.Item("STKBOYDEPOKOD"))
            oCmdLocal.ExecuteNonQuery()
            oCmdLocal.Dispose()

            ' Insert_Local writes the object's current fields, so bTransfer on every downloaded
            ' row is whatever value the object held before the loop, because the server query
            ' never reads it. dteEditDate is the stock code's stamp in tbCHANGE_STKKART, so the
            ' next modified-only run starts from the newest one stored.
            Insert_Local()
            ' Lets the application process pending window messages between rows, so the form can
            ' repaint during a long download.
            System.Windows.Forms.Application.DoEvents()
            glb_ProsesActiveRecord = glb_ProsesActiveRecord + 1
        Loop
        oDR.Close()

        ' True is returned only after the loop finishes; an exception from any query propagates to
        ' the caller instead, skipping the connection close.
        Download_All_FromServer = True
        If bCnnOpen = False Then
            StopDBConn()
        End If
    End Function

    ''' <summary>
    ''' Unless bNoControl is True, checks that the local connection is open and that tbSTKBOYUT
    ''' exists, creating it if not.
    ''' </summary>
    Sub New(Optional ByVal bNoControl As Boolean = False)

        Dim oCmd As SqlCeCommand, oDR As SqlCeDataReader


        ' This early exit also skips the dteEditDate assignment below, so dteEditDate keeps the
        ' Date type's default value; the same happens when the local connection is closed.
        If bNoControl = True Then Exit Sub

        If dbConnCE.State <> ConnectionState.Open Then Exit Sub
        Dim bExist As Boolean
        oCmd = New SqlCeCommand
        bExist = False
        oCmd.Connection = dbConnCE
        ' A row from INFORMATION_SCHEMA.TABLES means the table is there; no row leads to
        ' CreateTable_Local.
        oCmd.CommandText = "SELECT * FROM INFORMATION_SCHEMA.TABLES WHERE TABLE_NAME ='tbSTKBOYUT'"
        oDR = oCmd.ExecuteReader
        If oDR.Read Then
            bExist = True
        End If
        oDR.Close()
        oDR.Dispose()
        oCmd.Dispose()

        If bExist = False Then
            CreateTable_Local()
        End If

        ' Gives new objects a fixed edit stamp, which Insert_Local writes unless the field is
        ' changed first.
        dteEditDate = DateSerial(1900, 1, 1)
    End Sub

End Class
