' Keeps one address record in public fields and moves it between a local SQL Server CE table,
' tbADRESLER, and the server table ADRESLER. Every select, update, delete and upload finds the
' record by ADRKOD1 together with ADRITEMNO. Local methods run on the shared dbConnCE connection
' and expect it to be open. Server methods open dbConn through StartDBConn and close it with
' StopDBConn. Callers set the fields and then call an insert, update or upload, which reads them
' to build SQL, or a select, which overwrites them from the row it finds. Most statements pass
' text as named parameters from AddFieldParameters and write numbers, bTransfer and the edit date
' straight into the SQL text.
Imports System.Data.SqlServerCe
Imports System.Data.SqlClient


''' <summary>
''' Each instance holds one address row at a time. Every method reads and overwrites the same public
''' fields, so a select or a download pass replaces whatever the caller had set.
''' </summary>
Public Class clsADRESLER
#Region "Varible Define"
    ''' <summary>
    ''' These numeric fields are concatenated into the SQL text as plain digits rather than bound as
    ''' parameters. The local columns for them are INT.
    ''' </summary>
    Public ADRMODUL As Long = 0
    Public ADRKONU As Long = 0
    Public ADRTIP As Long = 0
    ''' <summary>
    ''' ADRKOD1 with ADRITEMNO is the key in every WHERE clause. On the server ADRKOD1 is also the
    ''' column joined to tbCHANGE_CARKART.CARKOD.
    ''' </summary>
    Public ADRKOD1 As String = ""
    Public ADRKOD2 As String = ""
    Public ADRREFNO As Long = 0
    Public ADRITEMNO As Long = 0
    Public ADRYETKILI As String = ""
    Public ADRADRES1 As String = ""
    Public ADRADRES2 As String = ""
    Public ADRADRES3 As String = ""
    Public ADRPOSTAKOD As String = ""
    Public ADRULKE As String = ""
    Public ADRIL As String = ""
    Public ADRILCE As String = ""
    Public ADRTEL1 As String = ""
    Public ADRTEL2 As String = ""
    Public ADRTEL3 As String = ""
    Public ADRFAX1 As String = ""
    Public ADRFAX2 As String = ""
    Public ADRFAX3 As String = ""
    Public ADREMAIL1 As String = ""
    Public ADREMAIL2 As String = ""
    Public ADREMAIL3 As String = ""
    Public ADRURL1 As String = ""
    Public ADRURL2 As String = ""
    Public ADRURL3 As String = ""
    ''' <summary>
    ''' Only local statements use bTransfer. Server statements neither read nor write it, and
    ''' Download_All_FromServer leaves it at whatever the instance already held.
    ''' </summary>
    Public bTransfer As Long
    ''' <summary>
    ''' Only Insert_Local writes this to the table, while Update_Local and Select_Local ignore it.
    ''' Download_All_FromServer sets it from the server's change date, so the local MAX can drive
    ''' the next incremental download.
    ''' </summary>
    Public dteEditDate As Date = DateSerial(1900, 1, 1)

#End Region
#Region "Parameter Helpers"
    Private Sub AddFieldParameters(ByVal cmd As IDbCommand)
        AddTextParameter(cmd, "@ADRKOD1", Trim(ADRKOD1))
        AddTextParameter(cmd, "@ADRKOD2", Trim(ADRKOD2))
        AddTextParameter(cmd, "@ADRYETKILI", Trim(ADRYETKILI))
        AddTextParameter(cmd, "@ADRADRES1", Trim(ADRADRES1))
        AddTextParameter(cmd, "@ADRADRES2", Trim(ADRADRES2))
        AddTextParameter(cmd, "@ADRADRES3", Trim(ADRADRES3))
        AddTextParameter(cmd, "@ADRPOSTAKOD", Trim(ADRPOSTAKOD))
        AddTextParameter(cmd, "@ADRULKE", Trim(ADRULKE))
        AddTextParameter(cmd, "@ADRIL", Trim(ADRIL))
        AddTextParameter(cmd, "@ADRILCE", Trim(ADRILCE))
        AddTextParameter(cmd, "@ADRTEL1", Trim(ADRTEL1))
        AddTextParameter(cmd, "@ADRTEL2", Trim(ADRTEL2))
        AddTextParameter(cmd, "@ADRTEL3", Trim(ADRTEL3))
        AddTextParameter(cmd, "@ADRFAX1", Trim(ADRFAX1))
        AddTextParameter(cmd, "@ADRFAX2", Trim(ADRFAX2))
        AddTextParameter(cmd, "@ADRFAX3", Trim(ADRFAX3))
        AddTextParameter(cmd, "@ADREMAIL1", Trim(ADREMAIL1))
        AddTextParameter(cmd, "@ADREMAIL2", Trim(ADREMAIL2))
        AddTextParameter(cmd, "@ADREMAIL3", Trim(ADREMAIL3))
        AddTextParameter(cmd, "@ADRURL1", Trim(ADRURL1))
        AddTextParameter(cmd, "@ADRURL2", Trim(ADRURL2))
        AddTextParameter(cmd, "@ADRURL3", Trim(ADRURL3))
    End Sub
    ''' <summary>
    ''' Declared Shared and typed on IDbCommand, so the same helper builds parameters for both
    ''' SqlCeCommand and SqlCommand.
    ''' </summary>
    Private Shared Sub AddTextParameter(ByVal cmd As IDbCommand, ByVal name As String, ByVal value As String)
        Dim prm As IDbDataParameter = cmd.CreateParameter()
        prm.ParameterName = name
        ' A Nothing value is sent as empty text. This matters for @KEYKOD1, which callers pass
        ' untrimmed, whereas Trim already turns Nothing into an empty string.
        prm.Value = If(value, "")
        cmd.Parameters.Add(prm)
    End Sub
#End Region
#Region "CE Functions"
    ''' <summary>
    ''' Creates tbADRESLER with an identity MID key that the class never reads and a default on
    ''' every data column. It runs unconditionally, so callers first check that the table is
    ''' missing, as New does, or drop it, as the full download does. Declared without a return type,
    ''' it returns Nothing.
    ''' </summary>
    Public Function CreateTable_Local()
        Dim cmd As New SqlCeCommand
        With cmd
            .Connection = dbConnCE
            ' ADRKOD, ADRPOSTAKOD, ADRULKE, ADRIL, ADRILCE, TEL and FAX columns are 40 characters
            ' wide. ADRYETKILI, ADRES, EMAIL and URL columns are 80.
            .CommandText = "CREATE TABLE tbADRESLER(MID INT IDENTITY(1,1) PRIMARY KEY ,ADRMODUL INT DEFAULT 0  ,ADRKONU INT DEFAULT 0 ,ADRTIP INT DEFAULT 0 ,ADRKOD1 nVARCHAR(40)  DEFAULT '',ADRKOD2 nVARCHAR(40)  DEFAULT '',ADRREFNO INT DEFAULT 0" & _
               " ,ADRITEMNO INT DEFAULT 0 ,ADRYETKILI nVARCHAR(80)  DEFAULT '' ,ADRADRES1 nVARCHAR(80)  DEFAULT '',ADRADRES2 nVARCHAR(80)  DEFAULT ''" & _
               ",ADRADRES3 nVARCHAR(80)  DEFAULT '',ADRPOSTAKOD nVARCHAR(40)  DEFAULT '',ADRULKE nVARCHAR(40)  DEFAULT '',ADRIL nVARCHAR(40)  DEFAULT ''" & _
               ",ADRILCE nVARCHAR(40)  DEFAULT '' ,ADRTEL1 nVARCHAR(40)  DEFAULT '',ADRTEL2 nVARCHAR(40)  DEFAULT '',ADRTEL3 nVARCHAR(40)  DEFAULT ''" & _
               ",ADRFAX1 nVARCHAR(40)  DEFAULT '',ADRFAX2 nVARCHAR(40)  DEFAULT '',ADRFAX3 nVARCHAR(40)  DEFAULT '',ADREMAIL1 nVARCHAR(80)  DEFAULT ''" & _
               " ,ADREMAIL2 nVARCHAR(80)  DEFAULT '',ADREMAIL3 nVARCHAR(80)  DEFAULT '',ADRURL1 nVARCHAR(80)  DEFAULT '',ADRURL2 nVARCHAR(80)  DEFAULT ''" & _
               ",ADRURL3 nVARCHAR(80)  DEFAULT '',bTransfer INT DEFAULT 0,dteEditDate DATETIME DEFAULT 0)"
            .ExecuteNonQuery()
            .Dispose()
        End With
    End Function
    ''' <summary>
    ''' Appends the current fields as a new local row without checking for an existing row with the
    ''' same key. Calling it twice for one ADRKOD1 and ADRITEMNO therefore stores two rows.
    ''' Download_All_FromServer avoids this with a full drop or a per-key delete.
    ''' </summary>
    Public Function Insert_Local()
        Dim cmd As New SqlCeCommand
        With cmd
            .Connection = dbConnCE
            ' The integers, bTransfer and the date formatted by SQLDateTime are concatenated into
            ' the text. Only the @ names are bound, by AddFieldParameters below.
            .CommandText = "INSERT INTO tbADRESLER (ADRMODUL, ADRKONU,ADRTIP,ADRKOD1,ADRKOD2,ADRREFNO,ADRITEMNO,ADRYETKILI, ADRADRES1,ADRADRES2,ADRADRES3,ADRPOSTAKOD,ADRULKE,ADRIL,ADRILCE, ADRTEL1,ADRTEL2,ADRTEL3,ADRFAX1,ADRFAX2,ADRFAX3,ADREMAIL1, ADREMAIL2,ADREMAIL3,ADRURL1,ADRURL2,ADRURL3,bTransfer,dteEditDate) VALUES (" & _
                            ADRMODUL & ", " & _
                            ADRKONU & "," & _
                            ADRTIP & "," & _
                            "@ADRKOD1," & _
                            "@ADRKOD2," & _
                            ADRREFNO & "," & _
                            ADRITEMNO & "," & _
                            "@ADRYETKILI, " & _
                            "@ADRADRES1," & _
                            "@ADRADRES2," & _
                            "@ADRADRES3," & _
                            "@ADRPOSTAKOD," & _
                            "@ADRULKE," & _
                            "@ADRIL," & _
                            "@ADRILCE, " & _
                            "@ADRTEL1," & _
                            "@ADRTEL2," & _
                            "@ADRTEL3," & _
                            "@ADRFAX1," & _
                            "@ADRFAX2," & _
                            "@ADRFAX3," & _
                            "@ADREMAIL1, " & _
                            "@ADREMAIL2," & _
                            "@ADREMAIL3," & _
                            "@ADRURL1," & _
                            "@ADRURL2," & _
                            "@ADRURL3," & _
                            bTransfer & "," & _
                            SQLDateTime(dteEditDate) & ")"
            ' Every @ name in the VALUES list is one of the 22 that AddFieldParameters adds, and
            ' they must be attached before ExecuteNonQuery.
            AddFieldParameters(cmd)

            .ExecuteNonQuery()
            .Dispose()
        End With
    End Function
    ''' <summary>
    ''' Updates the local row matched by the current ADRKOD1 and ADRITEMNO. The same fields feed
    ''' both SET and WHERE, so this rewrites a row in place but cannot move it to a new key.
    ''' Changing either field before the call targets a different row, or none. dteEditDate is not
    ''' updated.
    ''' </summary>
    Public Function Update_Local()
        Dim cmd As New SqlCeCommand
        With cmd
            .Connection = dbConnCE
            .CommandText = "UPDATE tbADRESLER SET " & _
                           "ADRMODUL = " & ADRMODUL & "," & _
                           "ADRKONU = " & ADRKONU & "," & _
                           "ADRTIP = " & ADRTIP & "," & _
                           "ADRKOD1 = @ADRKOD1," & _
                           "ADRKOD2 = @ADRKOD2," & _
                           "ADRREFNO = " & ADRREFNO & "," & _
                           "ADRITEMNO = " & ADRITEMNO & "," & _
                           "ADRYETKILI = @ADRYETKILI," & _
                           "ADRADRES1 = @ADRADRES1," & _
                           "ADRADRES2 = @ADRADRES2," & _
                           "ADRADRES3 = @ADRADRES3," & _
                           "ADRPOSTAKOD = @ADRPOSTAKOD," & _
                           "ADRULKE = @ADRULKE," & _
                           "ADRIL = @ADRIL," & _
                           "ADRILCE = @ADRILCE," & _
                           "ADRTEL1 = @ADRTEL1," & _
                           "ADRTEL2 = @ADRTEL2," & _
                           "ADRTEL3 = @ADRTEL3," & _
                           "ADRFAX1 = @ADRFAX1," & _
                           "ADRFAX2 = @ADRFAX2," & _
                           "ADRFAX3 = @ADRFAX3," & _
                           "ADREMAIL1 = @ADREMAIL1," & _
                           "ADREMAIL2 = @ADREMAIL2," & _
                           "ADREMAIL3 = @ADREMAIL3," & _
                           "ADRURL1 = @ADRURL1," & _
                           "ADRURL2 = @ADRURL2," & _
                           "ADRURL3 = @ADRURL3 " & _
                           ",bTransfer = " & bTransfer & _
                           " WHERE ADRKOD1 = @KEYKOD1 AND ADRITEMNO = " & ADRITEMNO
            AddFieldParameters(cmd)
            ' The key is bound from ADRKOD1 as held, without Trim, so it matches stored values
            ' exactly as the field holds them.
            AddTextParameter(cmd, "@KEYKOD1", ADRKOD1)
            .ExecuteNonQuery()
            .Dispose()
        End With
    End Function
    ''' <summary>
    ''' Removes every local row with the current key, so duplicates left by repeated Insert_Local
    ''' calls all go together.
    ''' </summary>
    Public Sub Delete_Local()
        Dim cmd As New SqlCeCommand
        With cmd
            .Connection = dbConnCE
            .CommandText = "DELETE FROM tbADRESLER WHERE ADRKOD1 = @KEYKOD1 AND ADRITEMNO = " & ADRITEMNO
            AddTextParameter(cmd, "@KEYKOD1", ADRKOD1)
            .ExecuteNonQuery()
            .Dispose()
        End With
    End Sub
    ''' <summary>
    ''' Loads the local row for the current key into the fields. It returns False only when dbConnCE
    ''' is not open. When no row matches it still returns True and leaves the fields unchanged, so
    ''' True means the query ran, not that a row was found.
    ''' </summary>
    Public Function Select_Local() As Boolean
        Dim cmd As New SqlCeCommand
        Dim rdr As SqlCeDataReader
        Dim result As Boolean = False
        If dbConnCE.State <> ConnectionState.Open Then
            Exit Function
        End If
        With cmd
            .Connection = dbConnCE
            .CommandText = "SELECT * FROM tbADRESLER WHERE ADRKOD1 = @KEYKOD1 AND ADRITEMNO = " & ADRITEMNO
            AddTextParameter(cmd, "@KEYKOD1", ADRKOD1)
            rdr = .ExecuteReader()
            If rdr.Read() = True Then
                ' Values are assigned straight from the reader, without the IfDBNull wrapping that
                ' the server reads use. dteEditDate and MID are not loaded.
                ADRMODUL = rdr.Item("ADRMODUL")
                ADRKONU = rdr.Item("ADRKONU")
                ADRTIP = rdr.Item("ADRTIP")
                ADRKOD1 = rdr.Item("ADRKOD1")
                ADRKOD2 = rdr.Item("ADRKOD2")
                ADRREFNO = rdr.Item("ADRREFNO")
                ADRITEMNO = rdr.Item("ADRITEMNO")
                ADRYETKILI = rdr.Item("ADRYETKILI")
                ADRADRES1 = rdr.Item("ADRADRES1")
                ADRADRES2 = rdr.Item("ADRADRES2")
                ADRADRES3 = rdr.Item("ADRADRES3")
                ADRPOSTAKOD = rdr.Item("ADRPOSTAKOD")
                ADRULKE = rdr.Item("ADRULKE")
                ADRIL = rdr.Item("ADRIL")
                ADRILCE = rdr.Item("ADRILCE")
                ADRTEL1 = rdr.Item("ADRTEL1")
                ADRTEL2 = rdr.Item("ADRTEL2")
                ADRTEL3 = rdr.Item("ADRTEL3")
                ADRFAX1 = rdr.Item("ADRFAX1")
                ADRFAX2 = rdr.Item("ADRFAX2")
                ADRFAX3 = rdr.Item("ADRFAX3")
                ADREMAIL1 = rdr.Item("ADREMAIL1")
                ADREMAIL2 = rdr.Item("ADREMAIL2")
                ADREMAIL3 = rdr.Item("ADREMAIL3")
                ADRURL1 = rdr.Item("ADRURL1")
                ADRURL2 = rdr.Item("ADRURL2")
                ADRURL3 = rdr.Item("ADRURL3")
                bTransfer = rdr.Item("bTransfer")
            End If
            rdr.Close()
            rdr.Dispose()
            .Dispose()
            result = True
        End With
        Return result
    End Function
#End Region
#Region "Server Functions"
    ''' <summary>
    ''' Fills the fields from the server row for the current key. It returns False, after a message,
    ''' only when StartDBConn fails. As with Select_Local, a missing row still yields True with the
    ''' fields untouched.
    ''' </summary>
    Public Function Select_Online() As Boolean
        Dim cmd As New SqlCommand
        Dim rdr As SqlDataReader
        Dim result As Boolean = False
        Dim bServerStartHere As Boolean
        bServerStartHere = False
        If StartDBConn() = False Then
            MsgBox("Uzak sunucu bağlantısı yapılamadı!")
            Exit Function
        End If
        bServerStartHere = True
        cmd.Connection = dbConn
        ' The column list leaves out bTransfer and dteEditDate, so those fields keep their
        ' previous values. WITH (NOLOCK) reads without taking shared locks, so the row may reflect
        ' changes not yet committed.
        cmd.CommandText = "SELECT " & _
                            "ADRMODUL, " & _
                            "ADRKONU," & _
                            "ADRTIP," & _
                            "ADRKOD1," & _
                            "ADRKOD2," & _
                            "ADRREFNO," & _
                            "ADRITEMNO," & _
                            "ADRYETKILI, " & _
                            "ADRADRES1," & _
                            "ADRADRES2," & _
                            "ADRADRES3," & _
                            "ADRPOSTAKOD," & _
                           "ADRULKE," & _
                           "ADRIL," & _
                           "ADRILCE, " & _
                           "ADRTEL1," & _
                           "ADRTEL2," & _
                           "ADRTEL3," & _
                           "ADRFAX1," & _
                           "ADRFAX2," & _
                           "ADRFAX3," & _
                           "ADREMAIL1, " & _
                           "ADREMAIL2," & _
                           "ADREMAIL3," & _
                           "ADRURL1," & _
                           "ADRURL2," & _
                           "ADRURL3 " & _
 "FROM ADRESLER WITH (NOLOCK)  WHERE ADRKOD1 = @KEYKOD1 AND ADRITEMNO = " & ADRITEMNO
        AddTextParameter(cmd, "@KEYKOD1", ADRKOD1)
        rdr = cmd.ExecuteReader()
            If rdr.Read() = True Then
            ' NULL numeric columns fall back to the 0 passed to IfDBNull.
            ADRMODUL = IfDBNull(rdr.Item("ADRMODUL"), 0)
            ADRKONU = IfDBNull(rdr.Item("ADRKONU"), 0)
            ADRTIP = IfDBNull(rdr.Item("ADRTIP"), 0)
            ' NULL text becomes empty text and each apostrophe becomes a space, so a value like
            ' A'B becomes A B. Download_All_FromServer applies the same cleaning.
            ADRKOD1 = Replace(IfDBNull(rdr.Item("ADRKOD1"), ""), "'", " ")
            ADRKOD2 = Replace(IfDBNull(rdr.Item("ADRKOD2"), ""), "'", " ")
            ADRREFNO = IfDBNull(rdr.Item("ADRREFNO"), 0)
            ADRITEMNO = IfDBNull(rdr.Item("ADRITEMNO"), 0)
            ADRYETKILI = Replace(IfDBNull(rdr.Item("ADRYETKILI"), ""), "'", " ")
            ADRADRES1 = Replace(IfDBNull(rdr.Item("ADRADRES1"), ""), "'", " ")
            ADRADRES2 = Replace(IfDBNull(rdr.Item("ADRADRES2"), ""), "'", " ")
            ADRADRES3 = Replace(IfDBNull(rdr.Item("ADRADRES3"), ""), "'", " ")
            ADRPOSTAKOD = Replace(IfDBNull(rdr.Item("ADRPOSTAKOD"), ""), "'", " ")
            ADRULKE = Replace(IfDBNull(rdr.Item("ADRULKE"), ""), "'", " ")
            ADRIL = Replace(IfDBNull(rdr.Item("ADRIL"), ""), "'", " ")
            ADRILCE = Replace(IfDBNull(rdr.Item("ADRILCE"), ""), "'", " ")
            ADRTEL1 = Replace(IfDBNull(rdr.Item("ADRTEL1"), ""), "'", " ")
            ADRTEL2 = Replace(IfDBNull(rdr.Item("ADRTEL2"), ""), "'", " ")
            ADRTEL3 = Replace(IfDBNull(rdr.Item("ADRTEL3"), ""), "'", " ")
            ADRFAX1 = Replace(IfDBNull(rdr.Item("ADRFAX1"), ""), "'", " ")
            ADRFAX2 = Replace(IfDBNull(rdr.Item("ADRFAX2"), ""), "'", " ")
            ADRFAX3 = Replace(IfDBNull(rdr.Item("ADRFAX3"), ""), "'", " ")
            ADREMAIL1 = Replace(IfDBNull(rdr.Item("ADREMAIL1"), ""), "'", " ")
            ADREMAIL2 = Replace(IfDBNull(rdr.Item("ADREMAIL2"), ""), "'", " ")
            ADREMAIL3 = Replace(IfDBNull(rdr.Item("ADREMAIL3"), ""), "'", " ")
            ADRURL1 = Replace(IfDBNull(rdr.Item("ADRURL1"), ""), "'", " ")
            ADRURL2 = Replace(IfDBNull(rdr.Item("ADRURL2"), ""), "'", " ")
            ADRURL3 = Replace(IfDBNull(rdr.Item("ADRURL3"), ""), "'", " ")
        End If
        rdr.Close()
        result = True
        ' bServerStartHere is True on every path that reaches this line, so the server connection
        ' is closed before returning.
        If bServerStartHere = True Then StopDBConn()
        Return result
    End Function
    ''' <summary>
    ''' Pushes the current fields to the server, using a count of rows with the same key to choose
    ''' between INSERT and UPDATE. It returns True after either statement succeeds. It returns False
    ''' when dbConnCE is closed, when the server cannot be reached, or when any statement raises an
    ''' error.
    ''' </summary>
    Public Function UploadToServer() As Boolean
        ' Any runtime error from here on jumps to Err_UploadToServer.
        On Error GoTo Err_UploadToServer
        Dim cmd As New SqlCommand
        UploadToServer = False
        Dim bNewRecord As Boolean = True
        Dim bServerStartHere As Boolean
        ' An upload is refused with a message whenever dbConnCE is closed, even though only the
        ' server is written.
        If dbConnCE.State <> ConnectionState.Open Then
            MsgBox("Yerel veri tabanı bağlantısı yok!")
            Exit Function
        End If
        bServerStartHere = False
        ' If the server cannot be reached, a message is shown and False is returned before any
        ' query runs.
        If StartDBConn() = False Then
            MsgBox("Uzak sunucu bağlantısı yapılamadı!")
            Exit Function
        End If
        bServerStartHere = True
        cmd.Connection = dbConn
        cmd.Connection = dbConn

        cmd.CommandText = "SELECT COUNT(*) FROM ADRESLER " & _
 " WHERE ADRKOD1 = @KEYKOD1 AND ADRITEMNO = " & ADRITEMNO
        AddTextParameter(cmd, "@KEYKOD1", ADRKOD1)
        ' A server row counts as existing when any row matches the key. No matching row sends
        ' the record down the insert branch.
        If IfDBNull(cmd.ExecuteScalar(), 0) > 0 Then
            bNewRecord = False
        End If
        ' On the update branch the WHERE uses the same key as the count, so every server row with
        ' that key is rewritten, duplicates included.
        If bNewRecord Then
            With cmd
                ' Clearing drops the @KEYKOD1 bound for the count, leaving only the parameters
                ' this INSERT names.
                .Parameters.Clear()
                ' The server insert carries neither bTransfer nor dteEditDate.
                .CommandText = "INSERT INTO ADRESLER (ADRMODUL, ADRKONU,ADRTIP,ADRKOD1,ADRKOD2,ADRREFNO,ADRITEMNO,ADRYETKILI, ADRADRES1,ADRADRES2,ADRADRES3,ADRPOSTAKOD,ADRULKE,ADRIL,ADRILCE, ADRTEL1,ADRTEL2,ADRTEL3,ADRFAX1,ADRFAX2,ADRFAX3,ADREMAIL1, ADREMAIL2,ADREMAIL3,ADRURL1,ADRURL2,ADRURL3) VALUES (" & _
                                ADRMODUL & ", " & _
                                ADRKONU & "," & _
                                ADRTIP & "," & _
                                "@ADRKOD1," & _
                                "@ADRKOD2," & _
                                ADRREFNO & "," & _
                                ADRITEMNO & "," & _
                                "@ADRYETKILI, " & _
                                "@ADRADRES1," & _
                                "@ADRADRES2," & _
                                "@ADRADRES3," & _
                                "@ADRPOSTAKOD," & _
                                "@ADRULKE," & _
                                "@ADRIL," & _
                                "@ADRILCE, " & _
                                "@ADRTEL1," & _
                                "@ADRTEL2," & _
                                "@ADRTEL3," & _
                                "@ADRFAX1," & _
                                "@ADRFAX2," & _
                                "@ADRFAX3," & _
                                "@ADREMAIL1, " & _
                                "@ADREMAIL2," & _
                                "@ADREMAIL3," & _
                                "@ADRURL1," & _
                                "@ADRURL2," & _
                                "@ADRURL3 )"
                AddFieldParameters(cmd)
                .ExecuteNonQuery()
            End With
        Else
            With cmd
                ' Cleared before rebinding, because @KEYKOD1 is added again below and the count's
                ' copy would otherwise remain alongside it.
                .Parameters.Clear()
                ' Same shape as Update_Local but without bTransfer. It is keyed on the same
                ' untrimmed ADRKOD1 that was counted above, so the rows the count found are the
                ' ones updated.
                .CommandText = "UPDATE ADRESLER SET " & _
                               "ADRMODUL = " & ADRMODUL & "," & _
                               "ADRKONU = " & ADRKONU & "," & _
                               "ADRTIP = " & ADRTIP & "," & _
                               "ADRKOD1 = @ADRKOD1," & _
                               "ADRKOD2 = @ADRKOD2," & _
                               "ADRREFNO = " & ADRREFNO & "," & _
                               "ADRITEMNO = " & ADRITEMNO & "," & _
                               "ADRYETKILI = @ADRYETKILI," & _
                               "ADRADRES1 = @ADRADRES1," & _
                               "ADRADRES2 = @ADRADRES2," & _
                               "ADRADRES3 = @ADRADRES3," & _
                               "ADRPOSTAKOD = @ADRPOSTAKOD," & _
                               "ADRULKE = @ADRULKE," & _
                               "ADRIL = @ADRIL," & _
                               "ADRILCE = @ADRILCE," & _
                               "ADRTEL1 = @ADRTEL1," & _
                               "ADRTEL2 = @ADRTEL2," & _
                               "ADRTEL3 = @ADRTEL3," & _
                               "ADRFAX1 = @ADRFAX1," & _
                               "ADRFAX2 = @ADRFAX2," & _
                               "ADRFAX3 = @ADRFAX3," & _
                               "ADREMAIL1 = @ADREMAIL1," & _
                               "ADREMAIL2 = @ADREMAIL2," & _
                               "ADREMAIL3 = @ADREMAIL3," & _
                               "ADRURL1 = @ADRURL1," & _
                               "ADRURL2 = @ADRURL2," & _
                               "ADRURL3 = @ADRURL3 " & _
                               "WHERE ADRKOD1 = @KEYKOD1 AND ADRITEMNO = " & ADRITEMNO
                AddFieldParameters(cmd)
                AddTextParameter(cmd, "@KEYKOD1", ADRKOD1)
                .ExecuteNonQuery()
            End With
        End If
        If bServerStartHere = True Then StopDBConn()
        UploadToServer = True
        Exit Function
' Reached only through On Error. bServerStartHere shows whether StartDBConn had already succeeded,
' so an error before that point skips StopDBConn. The error number and description are shown
' before returning False.
Err_UploadToServer:
        UploadToServer = False
        If bServerStartHere = True Then StopDBConn()
        MsgBox("Hata:" & Err.Number & "-" & Err.Description)
    End Function
    ''' <summary>
    ''' Copies server addresses into tbADRESLER. With bOnlyModified False, the local table is
    ''' dropped and recreated and every server address is inserted. With bOnlyModified True, only
    ''' addresses whose tbCHANGE_CARKART change date is at or after the newest local dteEditDate are
    ''' fetched, and each is deleted locally before reinsertion. Progress is reported through
    ''' glb_ProsesMaxRecord and glb_ProsesActiveRecord.
    ''' </summary>
    Public Function Download_All_FromServer(Optional ByVal bOnlyModified As Boolean = False) As Boolean
        Dim cmd As New SqlCommand
        Dim local_cmd As SqlCeCommand
        Dim result As Boolean = False
        Dim rdr As SqlDataReader
        Dim local_rdr As SqlCeDataReader
        Dim bServerStartHere As Boolean
        ' In full mode Datefilter stays Nothing, which VB concatenation treats as empty text, so
        ' the WHERE 1=1 clauses then carry no date condition.
        Dim Datefilter As String
        bServerStartHere = False
        If StartDBConn() = False Then
            MsgBox("Uzak sunucu bağlantısı yapılamadı!")
            Exit Function
        End If
        bServerStartHere = True
        Dim strSQL As String
        ' Full mode empties the local table by dropping and recreating it, so rows that exist only
        ' locally are lost.
        If bOnlyModified = False Then
            DropTable()
            CreateTable_Local()
        Else
            local_cmd = New SqlCeCommand
            local_cmd.Connection = dbConnCE
            ' MAX over an empty table yields one row holding NULL. The IfDBNull fallback turns
            ' that into the early default date, so every changed address qualifies.
            local_cmd.CommandText = "SELECT MAX(dteEditDate) as MAX_EDITDATE FROM tbADRESLER"
            local_rdr = local_cmd.ExecuteReader
            If local_rdr.Read = True Then
                ' Using >= rather than > fetches rows edited at exactly the newest local time
                ' again, and the per-row delete below keeps them from doubling. For example, with
                ' local rows stamped T1 and T2, T2 the later, the filter becomes dteEditDate >=
                ' T2, so a server change at T2 itself is downloaded again.
                Datefilter = " AND dteEditDate >= " & SQLDateTime(IfDBNull(local_rdr.Item("MAX_EDITDATE"), DateSerial(1899, 12, 30))) & ""
            End If
            local_rdr.Close()
            local_cmd.Dispose()
        End If
        cmd.Connection = dbConn
        ' The count always uses the inner join with tbCHANGE_CARKART. In full mode, addresses
        ' without a change row are therefore read by the loop but not included in
        ' glb_ProsesMaxRecord.
        cmd.CommandText = "SELECT COUNT(*) ToplamKayit  FROM ADRESLER INNER JOIN  tbCHANGE_CARKART ON tbCHANGE_CARKART.CARKOD =ADRESLER.ADRKOD1 WHERE 1=1 " & Datefilter & ""
        rdr = cmd.ExecuteReader()
        ' Both progress counters are reset before the count is read. The loop below raises
        ' glb_ProsesActiveRecord by one for each server row.
        glb_ProsesMaxRecord = 0
        glb_ProsesActiveRecord = 0
        If rdr.Read = True Then
            glb_ProsesMaxRecord = IfDBNull(rdr.Item("ToplamKayit"), 0)
        End If
        rdr.Close()

        If bOnlyModified = True Then
            ' The incremental query needs a change row for each address and orders by its change
            ' date, then by key.
            strSQL = "SELECT ADRESLER.ADRMODUL, ADRESLER.ADRKONU,ADRESLER.ADRTIP,ADRESLER.ADRKOD1,ADRESLER.ADRKOD2,ADRESLER.ADRREFNO,ADRESLER.ADRITEMNO,ADRESLER.ADRYETKILI, ADRESLER.ADRADRES1,ADRESLER.ADRADRES2,ADRESLER.ADRADRES3,ADRESLER.ADRPOSTAKOD,ADRESLER.ADRULKE,ADRESLER.ADRIL,ADRESLER.ADRILCE, ADRESLER.ADRTEL1,ADRESLER.ADRTEL2,ADRESLER.ADRTEL3,ADRESLER.ADRFAX1,ADRESLER.ADRFAX2,ADRESLER.ADRFAX3,ADRESLER.ADREMAIL1, ADRESLER.ADREMAIL2,ADRESLER.ADREMAIL3,ADRESLER.ADRURL1,ADRESLER.ADRURL2,ADRESLER.ADRURL3  ,tbCHANGE_CARKART.dteEditDate FROM ADRESLER INNER JOIN  tbCHANGE_CARKART ON tbCHANGE_CARKART.CARKOD =ADRESLER.ADRKOD1 WHERE 1=1 " & Datefilter & " ORDER BY tbCHANGE_CARKART.dteEditDate,ADRESLER.ADRKOD1,ADRESLER.ADRITEMNO"
        Else
            ' The LEFT OUTER JOIN keeps addresses that have no change row, and ISNULL gives them a
            ' fixed early date, so every local row gets a non-null dteEditDate.
            strSQL = "SELECT ADRESLER.ADRMODUL, ADRESLER.ADRKONU,ADRESLER.ADRTIP,ADRESLER.ADRKOD1,ADRESLER.ADRKOD2,ADRESLER.ADRREFNO,ADRESLER.ADRITEMNO,ADRESLER.ADRYETKILI, ADRESLER.ADRADRES1,ADRESLER.ADRADRES2,ADRESLER.ADRADRES3,ADRESLER.ADRPOSTAKOD,ADRESLER.ADRULKE,ADRESLER.ADRIL,ADRESLER.ADRILCE, ADRESLER.ADRTEL1,ADRESLER.ADRTEL2,ADRESLER.ADRTEL3,ADRESLER.ADRFAX1,ADRESLER.ADRFAX2,ADRESLER.ADRFAX3,ADRESLER.ADREMAIL1, ADRESLER.ADREMAIL2,ADRESLER.ADREMAIL3,ADRESLER.ADRURL1,ADRESLER.ADRURL2,ADRESLER.ADRURL3  ,ISNULL(tbCHANGE_CARKART.dteEditDate, CONVERT(datetime, '1900.01.01', 102)) as dteEditDate  FROM ADRESLER LEFT OUTER JOIN  tbCHANGE_CARKART ON tbCHANGE_CARKART.CARKOD =ADRESLER.ADRKOD1 WHERE 1=1 " & Datefilter & " ORDER BY ADRESLER.ADRKOD1,ADRESLER.ADRITEMNO"
        End If
        cmd.CommandText = strSQL

        rdr = cmd.ExecuteReader()
        ' Each server row overwrites the instance fields and is then written locally, so after the
        ' loop the fields hold the last row read.
        Do While rdr.Read = True
            glb_ProsesActiveRecord = glb_ProsesActiveRecord + 1
        ADRMODUL = IfDBNull(rdr.Item("ADRMODUL"), 0)
        ADRKONU = IfDBNull(rdr.Item("ADRKONU"), 0)
        ADRTIP = IfDBNull(rdr.Item("ADRTIP"), 0)
        ADRKOD1 = Replace(IfDBNull(rdr.Item("ADRKOD1"), ""), "'", " ")
        ADRKOD2 = Replace(IfDBNull(rdr.Item("ADRKOD2"), ""), "'", " ")
        ADRREFNO = IfDBNull(rdr.Item("ADRREFNO"), 0)
        ADRITEMNO = IfDBNull(rdr.Item("ADRITEMNO"), 0)
        ADRYETKILI = Replace(IfDBNull(rdr.Item("ADRYETKILI"), ""), "'", " ")
        ADRADRES1 = Replace(IfDBNull(rdr.Item("ADRADRES1"), ""), "'", " ")
        ADRADRES2 = Replace(IfDBNull(rdr.Item("ADRADRES2"), ""), "'", " ")
        ADRADRES3 = Replace(IfDBNull(rdr.Item("ADRADRES3"), ""), "'", " ")
        ADRPOSTAKOD = Replace(IfDBNull(rdr.Item("ADRPOSTAKOD"), ""), "'", " ")
        ADRULKE = Replace(IfDBNull(rdr.Item("ADRULKE"), ""), "'", " ")
        ADRIL = Replace(IfDBNull(rdr.Item("ADRIL"), ""), "'", " ")
        ADRILCE = Replace(IfDBNull(rdr.Item("ADRILCE"), ""), "'", " ")
        ADRTEL1 = Replace(IfDBNull(rdr.Item("ADRTEL1"), ""), "'", " ")
        ADRTEL2 = Replace(IfDBNull(rdr.Item("ADRTEL2"), ""), "'", " ")
        ADRTEL3 = Replace(IfDBNull(rdr.Item("ADRTEL3"), ""), "'", " ")
        ADRFAX1 = Replace(IfDBNull(rdr.Item("ADRFAX1"), ""), "'", " ")
        ADRFAX2 = Replace(IfDBNull(rdr.Item("ADRFAX2"), ""), "'", " ")
        ADRFAX3 = Replace(IfDBNull(rdr.Item("ADRFAX3"), ""), "'", " ")
        ADREMAIL1 = Replace(IfDBNull(rdr.Item("ADREMAIL1"), ""), "'", " ")
        ADREMAIL2 = Replace(IfDBNull(rdr.Item("ADREMAIL2"), ""), "'", " ")
        ADREMAIL3 = Replace(IfDBNull(rdr.Item("ADREMAIL3"), ""), "'", " ")
        ADRURL1 = Replace(IfDBNull(rdr.Item("ADRURL1"), ""), "'", " ")
        ADRURL2 = Replace(IfDBNull(rdr.Item("ADRURL2"), ""), "'", " ")
        ADRURL3 = Replace(IfDBNull(rdr.Item("ADRURL3"), ""), "'", " ")
        ' The change date from tbCHANGE_CARKART becomes the local dteEditDate, which the next
        ' incremental run reads back through MAX.
        dteEditDate = IfDBNull(rdr.Item("dteEditDate"), DateSerial(1899, 12, 30))
            If bOnlyModified = True Then
                local_cmd = New SqlCeCommand
                local_cmd.Connection = dbConnCE
                ' This statement is concatenated rather than parameterised. ADRKOD1 had its
                ' apostrophes replaced by spaces above, so the value cannot close the quoted
                ' literal early.
                local_cmd.CommandText = "DELETE FROM tbADRESLER WHERE ADRKOD1 ='" & ADRKOD1 & "' AND ADRITEMNO = " & ADRITEMNO
                local_cmd.ExecuteNonQuery()
                local_cmd.Dispose()
            End If
            ' Insert_Local writes every field of the instance, trimming the text first. That
            ' includes bTransfer, which this loop never sets.
            Insert_Local()
            ' Lets the Windows Forms message loop run between rows, so the interface can repaint
            ' during a long download.
            System.Windows.Forms.Application.DoEvents()
        Loop
        rdr.Close()
        ' Reaching this line means the loop finished. Errors from any query are not caught in this
        ' method and pass to the caller.
        result = True
        If bServerStartHere = True Then StopDBConn()
        Return result
    End Function

#End Region
    ''' <summary>
    ''' When bNoControl is True or dbConnCE is closed, the constructor does nothing more. Otherwise
    ''' it creates tbADRESLER if INFORMATION_SCHEMA has no entry for it.
    ''' </summary>
    Public Sub New(Optional ByVal bNoControl As Boolean = False)
        If bNoControl = True Then Exit Sub

        If dbConnCE.State <> ConnectionState.Open Then
            Exit Sub
        End If
        Dim cmd As New SqlCeCommand
        Dim rdr As SqlCeDataReader
        Dim bTableExist As Boolean = False
        With cmd
            .Connection = dbConnCE
            .CommandText = "SELECT * FROM INFORMATION_SCHEMA.TABLES WHERE TABLE_NAME ='tbADRESLER'"
            rdr = .ExecuteReader()
            If rdr.Read() = True Then
                bTableExist = True
            End If
            rdr.Close()
            rdr.Dispose()
            .Dispose()
            If bTableExist = False Then
                Call CreateTable_Local()
            End If
        End With
        ' Sets the same value as the field initializer. The early exits above still leave
        ' dteEditDate at that value because of the initializer.
        dteEditDate = DateSerial(1900, 1, 1)
    End Sub

    ''' <summary>
    ''' Drops tbADRESLER only after INFORMATION_SCHEMA confirms it exists, so calling this on a
    ''' fresh database, or twice in a row, never runs DROP on a missing table. It does nothing when
    ''' dbConnCE is closed.
    ''' </summary>
    Public Sub DropTable()
        If dbConnCE.State <> ConnectionState.Open Then
            Exit Sub
        End If
        Dim cmd As New SqlCeCommand
        Dim rdr As SqlCeDataReader
        Dim bTableExist As Boolean = False
        With cmd
            .Connection = dbConnCE
            .CommandText = "SELECT * FROM INFORMATION_SCHEMA.TABLES WHERE TABLE_NAME ='tbADRESLER'"
            rdr = .ExecuteReader()
            If rdr.Read() = True Then
                bTableExist = True
            End If
            rdr.Close()
            rdr.Dispose()
            .Dispose()
        End With
        If bTableExist = True Then
            ' A new command is created because the first one was disposed inside the With block
            ' above.
            cmd = New SqlCeCommand
            With cmd
                .Connection = dbConnCE
                .CommandText = "DROP TABLE tbADRESLER"
                .ExecuteNonQuery()
                .Dispose()
            End With
        End If
    End Sub

End Class
