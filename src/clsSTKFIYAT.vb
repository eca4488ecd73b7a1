' Keeps a local SQL Server Compact table tbSTKFIYAT and a server table STKFIYAT in step, using the
' public fields of one clsSTKFIYAT instance as a single-row buffer that the row methods read from
' or write into. The constructor creates the local table on first use. The *_Local methods insert,
' update, delete and load rows over the shared dbConnCE connection, and Select_Online and
' UploadToServer do the same against the server over dbConn once modUtility.StartDBConn succeeds.
' Download_All_FromServer streams server rows through the buffer and calls Insert_Local for each
' one, so the fields afterwards hold the last row read. STKFIYSTKKOD must be set before any keyed
' call.
Imports PrilaLio.modDefinitions
Imports PrilaLio.modUtility
Imports PrilaLio.modMain


Imports System.Data.Sql
Imports System.Data.SqlTypes
Imports System.Data.SqlClient
Imports System.Data.SqlServerCe

Public Class clsSTKFIYAT
    Public STKFIYSTKKOD As String
    Public STKFIYDEPKOD As String
    Public STKFIYNO As Int64
    Public STKFIYITEMNO As Int64
    Public STKFIYTUTAR As Double
    Public STKFIYDOVKOD As String
    Public STKFIYDOVTUR As String
    Public STKFIYISKYUZ1 As Double
    Public STKFIYISKYUZ2 As Double
    Public STKFIYISKTUT1 As Double
    Public STKFIYISKTUT2 As Double
    Public STKFIYKDVNO As Int64
    Public STKFIYKDVFLAG As Int64
    ''' <summary>
    ''' Exists only in the local table: UploadToServer and the server queries neither send nor read
    ''' it, and Download_All_FromServer never assigns it, so downloaded rows carry whatever value
    ''' the instance already holds.
    ''' </summary>
    Public bTransfer As Int64
    ''' <summary>
    ''' Written only by Insert_Local. Update_Local leaves the stored value as it is, and
    ''' Select_Local does not read it back. Download_All_FromServer fills it from the server's
    ''' change table, so a later modified-only run can start from MAX(dteEditDate).
    ''' </summary>
    Public dteEditDate As Date

    ''' <summary>
    ''' Builds the local schema with an identity MID column as the primary key, so several rows may
    ''' share one STKFIYSTKKOD. There is one column per stored field, each with a default. CREATE
    ''' TABLE raises an error if the table already exists, which is why the constructor checks
    ''' INFORMATION_SCHEMA before calling this.
    ''' </summary>
    Public Function CreateTable_Local()
        Dim cmdCE As New SqlCeCommand

        With cmdCE
            .Connection = dbConnCE
            .CommandText = "CREATE TABLE tbSTKFIYAT(MID INT IDENTITY(1,1) PRIMARY KEY ,STKFIYSTKKOD nVARCHAR(40)  DEFAULT '' ,STKFIYDEPKOD nVARCHAR(40)  DEFAULT '',STKFIYNO INT DEFAULT 0 ,STKFIYITEMNO INT DEFAULT 0 ,STKFIYTUTAR FLOAT DEFAULT 0 ,STKFIYDOVKOD nVARCHAR(10)  DEFAULT '',STKFIYDOVTUR nVARCHAR(10)  DEFAULT '',STKFIYISKYUZ1 FLOAT DEFAULT 0  ,STKFIYISKYUZ2 FLOAT DEFAULT 0 ,STKFIYISKTUT1 FLOAT DEFAULT 0 ,STKFIYISKTUT2 FLOAT DEFAULT 0 ,STKFIYKDVNO INT DEFAULT 0 ,STKFIYKDVFLAG INT DEFAULT 0 ,bTransfer INT DEFAULT 0,dteEditDate DATETIME DEFAULT 0)"
            .ExecuteNonQuery()
            .Dispose()
        End With
    End Function
    ''' <summary>
    ''' Appends one row from the current field values without checking for an existing row, so two
    ''' calls with the same key leave two rows. Text goes through named parameters, while numbers
    ''' and the date are concatenated into the statement via the modUtility helpers.
    ''' </summary>
    Public Function Insert_Local()
        Dim cmdCE As New SqlCeCommand

        With cmdCE
            .Connection = dbConnCE
            .CommandText = "INSERT INTO tbSTKFIYAT (STKFIYSTKKOD, STKFIYDEPKOD,STKFIYNO,STKFIYITEMNO,STKFIYTUTAR,STKFIYDOVKOD,STKFIYDOVTUR,STKFIYISKYUZ1, " & _
                                        "STKFIYISKYUZ2,STKFIYISKTUT1,STKFIYISKTUT2,STKFIYKDVNO,STKFIYKDVFLAG,bTransfer,dteEditDate) VALUES (@STKFIYSTKKOD, @STKFIYDEPKOD," & CStr(STKFIYNO) & "," & CStr(STKFIYITEMNO) & "," & modUtility.CommaToPoint(STKFIYTUTAR) & ",@STKFIYDOVKOD,@STKFIYDOVTUR," & modUtility.CommaToPoint(STKFIYISKYUZ1) & ", " & modUtility.CommaToPoint(STKFIYISKYUZ2) & "," & modUtility.CommaToPoint(STKFIYISKTUT1) & "," & modUtility.CommaToPoint(STKFIYISKTUT2) & "," & CStr(STKFIYKDVNO) & "," & CStr(STKFIYKDVFLAG) & "," & CStr(bTransfer) & "," & modUtility.SQLDateTime(dteEditDate) & ")"
            .Parameters.AddWithValue("@STKFIYSTKKOD", Trim(STKFIYSTKKOD))
            .Parameters.AddWithValue("@STKFIYDEPKOD", Trim(STKFIYDEPKOD))
            .Parameters.AddWithValue("@STKFIYDOVKOD", Trim(STKFIYDOVKOD))
            .Parameters.AddWithValue("@STKFIYDOVTUR", Trim(STKFIYDOVTUR))

            .ExecuteNonQuery()
            .Dispose()
        End With
    End Function
    ''' <summary>
    ''' Rewrites every local row whose STKFIYSTKKOD matches the key. With duplicate keys, all of
    ''' them receive identical values, including the same STKFIYNO and STKFIYITEMNO.
    ''' </summary>
    Public Function Update_Local()
        Dim cmdCE As New SqlCeCommand

        With cmdCE
            .Connection = dbConnCE
            .CommandText = "UPDATE tbSTKFIYAT SET STKFIYSTKKOD = @STKFIYSTKKOD,STKFIYDEPKOD = @STKFIYDEPKOD,STKFIYNO = " & CStr(STKFIYNO) & ",STKFIYITEMNO = " & CStr(STKFIYITEMNO) & ",STKFIYTUTAR = " & modUtility.CommaToPoint(STKFIYTUTAR) & ",STKFIYDOVKOD = @STKFIYDOVKOD,STKFIYDOVTUR = @STKFIYDOVTUR,STKFIYISKYUZ1 = " & modUtility.CommaToPoint(STKFIYISKYUZ1) & ",STKFIYISKYUZ2 = " & modUtility.CommaToPoint(STKFIYISKYUZ2) & ",STKFIYISKTUT1 = " & modUtility.CommaToPoint(STKFIYISKTUT1) & ",STKFIYISKTUT2 = " & modUtility.CommaToPoint(STKFIYISKTUT2) & ",STKFIYKDVNO = " & CStr(STKFIYKDVNO) & ",STKFIYKDVFLAG = " & CStr(STKFIYKDVFLAG) & " ,bTransfer = " & CStr(bTransfer) & " WHERE STKFIYSTKKOD = @KEYSTKKOD"
            .Parameters.AddWithValue("@STKFIYSTKKOD", Trim(STKFIYSTKKOD))
            .Parameters.AddWithValue("@STKFIYDEPKOD", Trim(STKFIYDEPKOD))
            .Parameters.AddWithValue("@STKFIYDOVKOD", Trim(STKFIYDOVKOD))
            .Parameters.AddWithValue("@STKFIYDOVTUR", Trim(STKFIYDOVTUR))
            .Parameters.AddWithValue("@KEYSTKKOD", If(STKFIYSTKKOD, ""))
            .ExecuteNonQuery()
            .Dispose()
        End With
    End Function
    ''' <summary>
    ''' Removes all local rows with the current key, whatever their STKFIYNO and STKFIYITEMNO.
    ''' </summary>
    Public Sub Delete_Local()
        Dim cmdCE As New SqlCeCommand

        With cmdCE
            .Connection = dbConnCE
            .CommandText = "DELETE FROM tbSTKFIYAT WHERE STKFIYSTKKOD = @KEYSTKKOD"
            .Parameters.AddWithValue("@KEYSTKKOD", If(STKFIYSTKKOD, ""))
            .ExecuteNonQuery()
            .Dispose()
        End With

    End Sub
    ''' <summary>
    ''' Returns False only when the local connection is not open. Otherwise it returns True even
    ''' when no row matches, and in that case the fields keep their earlier values, so the return
    ''' value does not show whether a row was found.
    ''' </summary>
    Public Function Select_Local() As Boolean
        Dim cmdCE As New SqlCeCommand
        Dim MyReader As SqlCeDataReader
        Select_Local = False


        If dbConnCE.State <> ConnectionState.Open Then
            Exit Function
        End If

        With cmdCE
            .Connection = dbConnCE
            .CommandText = "SELECT * FROM tbSTKFIYAT WHERE STKFIYSTKKOD = @KEYSTKKOD"
            .Parameters.AddWithValue("@KEYSTKKOD", If(STKFIYSTKKOD, ""))
            MyReader = .ExecuteReader

            ' Only the first matching row is copied. The query has no ORDER BY, so with duplicate
            ' keys the row chosen depends on the engine. MID and dteEditDate are not read back.
            If MyReader.Read Then
                STKFIYSTKKOD = CType(MyReader("STKFIYSTKKOD"), String)
                STKFIYDEPKOD = CType(MyReader("STKFIYDEPKOD"), String)
                STKFIYNO = CType(MyReader("STKFIYNO"), Int64)
                STKFIYITEMNO = CType(MyReader("STKFIYITEMNO"), Int64)
                STKFIYTUTAR = CType(MyReader("STKFIYTUTAR"), Double)
                STKFIYDOVKOD = CType(MyReader("STKFIYDOVKOD"), String)
                STKFIYDOVTUR = CType(MyReader("STKFIYDOVTUR"), String)
                STKFIYISKYUZ1 = CType(MyReader("STKFIYISKYUZ1"), Double)
                STKFIYISKYUZ2 = CType(MyReader("STKFIYISKYUZ2"), Double)
                STKFIYISKTUT1 = CType(MyReader("STKFIYISKTUT1"), Double)
                STKFIYISKTUT2 = CType(MyReader("STKFIYISKTUT2"), Double)
                STKFIYKDVNO = CType(MyReader("STKFIYKDVNO"), Int64)
                STKFIYKDVFLAG = CType(MyReader("STKFIYKDVFLAG"), Int64)
                bTransfer = CType(MyReader("bTransfer"), Int64)
            End If
            MyReader.Close()
            MyReader.Dispose()
            .Dispose()
            Select_Local = True
        End With
    End Function
    ''' <summary>
    ''' Loads the first server row for the key into the fields, turning each apostrophe in the text
    ''' columns into a space. It shows a message and returns False when StartDBConn fails, and
    ''' returns True otherwise, even if nothing matched.
    ''' </summary>
    Public Function Select_Online() As Boolean
        Dim cmdDB As New SqlClient.SqlCommand
        Dim MyReader As SqlClient.SqlDataReader
        Dim bInTrans As Boolean
        Select_Online = False
        bInTrans = False

        If Not modUtility.StartDBConn() Then
            MsgBox("Uzak sunucu bağlantısı yapılamadı!")
            Exit Function
        End If
        bInTrans = True

        With cmdDB
            .Connection = dbConn
            .CommandText = "SELECT STKFIYSTKKOD, STKFIYDEPKOD,STKFIYNO,STKFIYITEMNO,STKFIYTUTAR,STKFIYDOVKOD,STKFIYDOVTUR,STKFIYISKYUZ1, " & _
                                        "STKFIYISKYUZ2,STKFIYISKTUT1,STKFIYISKTUT2,STKFIYKDVNO,STKFIYKDVFLAG FROM STKFIYAT " & _
                                        "WHERE STKFIYSTKKOD = @KEYSTKKOD"
            .Parameters.AddWithValue("@KEYSTKKOD", If(STKFIYSTKKOD, ""))

            MyReader = .ExecuteReader

            If MyReader.Read Then
                STKFIYSTKKOD = Replace(CType(modUtility.IfDBNull(MyReader("STKFIYSTKKOD"), ""), String), "'", " ")
                STKFIYDEPKOD = Replace(CType(modUtility.IfDBNull(MyReader("STKFIYDEPKOD"), ""), String), "'", " ")
                STKFIYNO = CType(modUtility.IfDBNull(MyReader("STKFIYNO"), 0), Int64)
                STKFIYITEMNO = CType(modUtility.IfDBNull(MyReader("STKFIYITEMNO"), 0), Int64)
                STKFIYTUTAR = CType(modUtility.IfDBNull(MyReader("STKFIYTUTAR"), 0), Double)
                STKFIYDOVKOD = Replace(CType(modUtility.IfDBNull(MyReader("STKFIYDOVKOD"), ""), String), "'", " ")
                STKFIYDOVTUR = Replace(CType(modUtility.IfDBNull(MyReader("STKFIYDOVTUR"), ""), String), "'", " ")
                STKFIYISKYUZ1 = CType(modUtility.IfDBNull(MyReader("STKFIYISKYUZ1"), 0), Double)
                STKFIYISKYUZ2 = CType(modUtility.IfDBNull(MyReader("STKFIYISKYUZ2"), 0), Double)
                STKFIYISKTUT1 = CType(modUtility.IfDBNull(MyReader("STKFIYISKTUT1"), 0), Double)
                STKFIYISKTUT2 = CType(modUtility.IfDBNull(MyReader("STKFIYISKTUT2"), 0), Double)
                STKFIYKDVNO = CType(modUtility.IfDBNull(MyReader("STKFIYKDVNO"), 0), Int64)
                STKFIYKDVFLAG = CType(modUtility.IfDBNull(MyReader("STKFIYKDVFLAG"), 0), Int64)
            End If

            MyReader.Close()

            Select_Online = True

            If Not bInTrans Then
                modUtility.StopDBConn()
            End If

        End With
    End Function

    ''' <summary>
    ''' Pushes the current fields to the server. It inserts when no server row has the key and
    ''' otherwise updates every row with that key. Only the thirteen columns shared with the server
    ''' table are sent, so bTransfer and dteEditDate stay local. Any runtime error jumps to the
    ''' handler at the end.
    ''' </summary>
    Public Function UploadToServer() As Boolean
        On Error GoTo DownloadtoServerErr

        Dim cmdDB As New SqlClient.SqlCommand
        Dim MyReader As SqlClient.SqlDataReader
        Dim bInTrans As Boolean
        Dim bAddNew As Boolean

        UploadToServer = False

        ' Returns False with a message unless the local connection is open, before any server work
        ' starts.
        If dbConnCE.State <> ConnectionState.Open Then
            MsgBox("Yerel veri tabanı bağlantısı yok!")
            Exit Function
        End If

        bInTrans = False
        If Not modUtility.StartDBConn() Then
            MsgBox("Uzak sunucu bağlantısı yapılamadı!")
            Exit Function
        End If

        bInTrans = True

        With cmdDB
            .Connection = dbConn

            ' Existence probe: TOP 1 is enough because only the presence of a row decides between
            ' INSERT and UPDATE.
            .CommandText = "SELECT TOP 1 STKFIYSTKKOD FROM STKFIYAT " & _
                            " WHERE STKFIYSTKKOD = @KEYSTKKOD"
            .Parameters.AddWithValue("@KEYSTKKOD", If(STKFIYSTKKOD, ""))
            MyReader = .ExecuteReader

            bAddNew = True
            If MyReader.Read Then
                bAddNew = False
            End If
            ' The reader must be closed before the same command object runs the write below,
            ' because a SqlConnection cannot execute another command while a reader is open on it.
            MyReader.Close()

            ' Parameters accumulate on one command. @KEYSTKKOD from the probe stays attached and
            ' feeds the UPDATE's WHERE clause, and the INSERT statement simply does not reference
            ' it.
            .Parameters.AddWithValue("@STKFIYSTKKOD", Trim(STKFIYSTKKOD))
            .Parameters.AddWithValue("@STKFIYDEPKOD", Trim(STKFIYDEPKOD))
            .Parameters.AddWithValue("@STKFIYDOVKOD", Trim(STKFIYDOVKOD))
            .Parameters.AddWithValue("@STKFIYDOVTUR", Trim(STKFIYDOVTUR))

            If bAddNew Then
                .CommandText = "INSERT INTO STKFIYAT (STKFIYSTKKOD, STKFIYDEPKOD,STKFIYNO,STKFIYITEMNO,STKFIYTUTAR,STKFIYDOVKOD,STKFIYDOVTUR,STKFIYISKYUZ1, " & _
                                        "STKFIYISKYUZ2,STKFIYISKTUT1,STKFIYISKTUT2,STKFIYKDVNO,STKFIYKDVFLAG) VALUES (@STKFIYSTKKOD, @STKFIYDEPKOD," & CStr(STKFIYNO) & "," & CStr(STKFIYITEMNO) & "," & modUtility.CommaToPoint(STKFIYTUTAR) & ",@STKFIYDOVKOD,@STKFIYDOVTUR," & modUtility.CommaToPoint(STKFIYISKYUZ1) & ", " & modUtility.CommaToPoint(STKFIYISKYUZ2) & "," & modUtility.CommaToPoint(STKFIYISKTUT1) & "," & modUtility.CommaToPoint(STKFIYISKTUT2) & "," & CStr(STKFIYKDVNO) & "," & CStr(STKFIYKDVFLAG) & " )"
                .ExecuteNonQuery()
            Else
                .CommandText = "UPDATE STKFIYAT SET STKFIYSTKKOD = @STKFIYSTKKOD,STKFIYDEPKOD = @STKFIYDEPKOD,STKFIYNO = " & CStr(STKFIYNO) & ",STKFIYITEMNO = " & CStr(STKFIYITEMNO) & ",STKFIYTUTAR = " & modUtility.CommaToPoint(STKFIYTUTAR) & ",STKFIYDOVKOD = @STKFIYDOVKOD,STKFIYDOVTUR = @STKFIYDOVTUR,STKFIYISKYUZ1 = " & modUtility.CommaToPoint(STKFIYISKYUZ1) & ",STKFIYISKYUZ2 = " & modUtility.CommaToPoint(STKFIYISKYUZ2) & ",STKFIYISKTUT1 = " & modUtility.CommaToPoint(STKFIYISKTUT1) & ",STKFIYISKTUT2 = " & modUtility.CommaToPoint(STKFIYISKTUT2) & ",STKFIYKDVNO = " & CStr(STKFIYKDVNO) & ",STKFIYKDVFLAG = " & CStr(STKFIYKDVFLAG) & " WHERE STKFIYSTKKOD = @KEYSTKKOD"
                .ExecuteNonQuery()
            End If

            If Not bInTrans Then
                modUtility.StopDBConn()
            End If

        End With

        UploadToServer = True
        Exit Function

' Reached through On Error from any failing statement above, including the server calls. It
' reports the error number and description and returns False.
DownloadtoServerErr:
        UploadToServer = False
        MsgBox("Hata:" & CStr(Err.Number) & "-" & Err.Description)
        Exit Function
    End Function

    ''' <summary>
    ''' Copies server rows into the local table in one of three modes. The full mode fetches every
    ''' row and appends it to whatever is already stored. With bKaldigiYerdenDevanEt it restarts
    ''' from the highest STKFIYSTKKOD stored locally. With bOnlyModified it fetches rows whose
    ''' change-table date is at or after the newest local dteEditDate and replaces matching local
    ''' rows. If both flags are True, bOnlyModified wins, because the resume flag is only read in
    ''' the other branch.
    ''' </summary>
    Public Function Download_All_FromServer(Optional ByVal bOnlyModified As Boolean = False, Optional ByVal bKaldigiYerdenDevanEt As Boolean = False) As Boolean
        Dim cmdDB As New SqlClient.SqlCommand
        Dim cmdLocalCE As SqlCeCommand
        Dim MyDataAdapter As SqlClient.SqlDataAdapter
        Dim bInTrans As Boolean
        Dim MyDataTable As DataTable
        Dim aLong As Int64
        Dim I As Integer
        Dim J As Integer
        Dim MyReader As SqlClient.SqlDataReader
        Dim MyReaderCE As SqlCeDataReader
        Dim sSearchStr1 As String
        Dim sSearchStr2 As String

        Download_All_FromServer = False
        bInTrans = False

        If Not modUtility.StartDBConn() Then
            MsgBox("Uzak sunucu bağlantısı yapılamadı!")
            Exit Function
        End If

        If Not bOnlyModified Then
            cmdLocalCE = New SqlCeCommand
            cmdLocalCE.Connection = dbConnCE

            ' MAX without GROUP BY returns one row even on an empty table, so Read succeeds here
            ' and the resume filter is always added when this flag is set.
            If bKaldigiYerdenDevanEt Then
                'Local ceihazda son kaydı bul
                cmdLocalCE.CommandText = "SELECT MAX(STKFIYSTKKOD) as MAX_STKFIYSTKKOD FROM tbSTKFIYAT WHERE 1=1 "
                MyReaderCE = cmdLocalCE.ExecuteReader
                If MyReaderCE.Read Then
                    ' The filter uses >= rather than >, so the last stored code is fetched again,
                    ' since its rows may have been only partly written when the earlier run
                    ' stopped. For example, if 3 of the 5 rows for the highest local code are
                    ' stored, the delete below removes those 3 and the query returns all 5 plus
                    ' every later code.
                    sSearchStr1 = "AND STKFIYSTKKOD >= @RESUMESTKKOD"
                    cmdDB.Parameters.AddWithValue("@RESUMESTKKOD", CStr(modUtility.IfDBNull(MyReaderCE("MAX_STKFIYSTKKOD"), "")))
                End If
                MyReaderCE.Close()
                MyReaderCE.Dispose()
                ' Local rows of the resumed code are removed, so fetching that code again replaces them.
                If cmdDB.Parameters.Contains("@RESUMESTKKOD") Then
                    cmdLocalCE.CommandText = "DELETE FROM tbSTKFIYAT WHERE STKFIYSTKKOD = @RESUMESTKKOD"
                    ' The value is taken from the server command's parameter, so the local delete
                    ' and the server filter use the identical string.
                    cmdLocalCE.Parameters.AddWithValue("@RESUMESTKKOD", cmdDB.Parameters("@RESUMESTKKOD").Value)
                    cmdLocalCE.ExecuteNonQuery()
                End If
            End If
            cmdLocalCE.Dispose()
        Else
            ' Modified-only mode: finds the newest local edit date to use as the lower bound of
            ' the server query.
            cmdLocalCE = New SqlCeCommand
            cmdLocalCE.Connection = dbConnCE
            'Local ceihazda son kaydı bul
            cmdLocalCE.CommandText = "SELECT MAX(dteEditDate) as MAX_EDITDATE FROM tbSTKFIYAT"
            MyReaderCE = cmdLocalCE.ExecuteReader
            If MyReaderCE.Read Then
                ' Rows stamped exactly at the newest local date are included because of the >=
                ' comparison. A null MAX, as from an empty table, is replaced by DateSerial(1899,
                ' 12, 30) before formatting.
                sSearchStr1 = " AND dteEditDate >= " & modUtility.SQLDateTime(CDate(modUtility.IfDBNull(MyReaderCE("MAX_EDITDATE"), DateSerial(1899, 12, 30)))) & ""
            End If
            MyReaderCE.Close()
            MyReaderCE.Dispose()
            cmdLocalCE.Dispose()
        End If

        With cmdDB
            .Connection = dbConn
            ' The total is fetched first, so glb_ProsesMaxRecord is known before the loop begins
            ' advancing glb_ProsesActiveRecord. WHERE 1=1 lets each optional filter start with
            ' AND, and an unset filter string adds nothing.
            .CommandText = "SELECT COUNT(*) ToplamKayit FROM         STKFIYAT LEFT OUTER JOIN       tbCHANGE_STKKART ON tbCHANGE_STKKART.STKKOD = STKFIYAT.STKFIYSTKKOD " & _
                        " WHERE 1=1 " & sSearchStr1 & sSearchStr2 & ""
            glb_ProsesMaxRecord = CType(modUtility.IfDBNull(.ExecuteScalar, 0), Long)

            glb_ProsesActiveRecord = 0

            If bOnlyModified Then
                ' The INNER JOIN keeps only rows that have a change entry. Ordering by the change
                ' date first delivers the oldest changes first.
                .CommandText = "SELECT STKFIYAT.STKFIYSTKKOD, STKFIYAT.STKFIYDEPKOD,STKFIYAT.STKFIYNO,STKFIYAT.STKFIYITEMNO,STKFIYAT.STKFIYTUTAR,STKFIYAT.STKFIYDOVKOD,STKFIYAT.STKFIYDOVTUR,STKFIYAT.STKFIYISKYUZ1, " & _
                        "STKFIYAT.STKFIYISKYUZ2,STKFIYAT.STKFIYISKTUT1,STKFIYAT.STKFIYISKTUT2,STKFIYAT.STKFIYKDVNO,STKFIYAT.STKFIYKDVFLAG " & _
                        " ,tbCHANGE_STKKART.dteEditDate FROM STKFIYAT " & _
                        "INNER JOIN  tbCHANGE_STKKART ON tbCHANGE_STKKART.STKKOD =STKFIYAT.STKFIYSTKKOD " & _
                        "WHERE 1=1 " & sSearchStr1 & sSearchStr2 & " ORDER BY tbCHANGE_STKKART.dteEditDate,STKFIYAT.STKFIYSTKKOD,STKFIYAT.STKFIYNO,STKFIYAT.STKFIYITEMNO"
            Else
                ' The LEFT JOIN keeps rows with no change entry, and ISNULL gives them 1900-01-01,
                ' the same default the constructor assigns. Ordering by STKFIYSTKKOD means an
                ' interrupted run has written codes in ascending order, which is what makes the
                ' MAX-based resume work.
                .CommandText = "SELECT STKFIYAT.STKFIYSTKKOD, STKFIYAT.STKFIYDEPKOD,STKFIYAT.STKFIYNO,STKFIYAT.STKFIYITEMNO,STKFIYAT.STKFIYTUTAR,STKFIYAT.STKFIYDOVKOD,STKFIYAT.STKFIYDOVTUR,STKFIYAT.STKFIYISKYUZ1, " & _
                        "STKFIYAT.STKFIYISKYUZ2,STKFIYAT.STKFIYISKTUT1,STKFIYAT.STKFIYISKTUT2,STKFIYAT.STKFIYKDVNO,STKFIYAT.STKFIYKDVFLAG,ISNULL(tbCHANGE_STKKART.dteEditDate, CONVERT(datetime, '1900.01.01', 102)) as dteEditDate " & _
                        "FROM         STKFIYAT LEFT OUTER JOIN       tbCHANGE_STKKART ON tbCHANGE_STKKART.STKKOD = STKFIYAT.STKFIYSTKKOD " & _
                        " WHERE 1=1 " & sSearchStr1 & sSearchStr2 & "  ORDER BY STKFIYAT.STKFIYSTKKOD,STKFIYAT.STKFIYNO,STKFIYAT.STKFIYITEMNO"
            End If

            MyReader = .ExecuteReader

            ' Each iteration overwrites the instance fields and then writes them locally, so after
            ' the loop the fields describe the last server row.
            While MyReader.Read
                glb_ProsesActiveRecord = glb_ProsesActiveRecord + 1
                STKFIYSTKKOD = Replace(CType(modUtility.IfDBNull(MyReader("STKFIYSTKKOD"), ""), String), "'", " ")
                STKFIYDEPKOD = Replace(CType(modUtility.IfDBNull(MyReader("STKFIYDEPKOD"), ""), String), "'", " ")
                STKFIYNO = CType(modUtility.IfDBNull(MyReader("STKFIYNO"), 0), Int64)
                STKFIYITEMNO = CType(modUtility.IfDBNull(MyReader("STKFIYITEMNO"), 0), Int64)
                STKFIYTUTAR = CType(modUtility.IfDBNull(MyReader("STKFIYTUTAR"), 0), Double)
                STKFIYDOVKOD = Replace(CType(modUtility.IfDBNull(MyReader("STKFIYDOVKOD"), ""), String), "'", " ")
                STKFIYDOVTUR = Replace(CType(modUtility.IfDBNull(MyReader("STKFIYDOVTUR"), ""), String), "'", " ")
                STKFIYISKYUZ1 = CType(modUtility.IfDBNull(MyReader("STKFIYISKYUZ1"), 0), Double)
                STKFIYISKYUZ2 = CType(modUtility.IfDBNull(MyReader("STKFIYISKYUZ2"), 0), Double)
                STKFIYISKTUT1 = CType(modUtility.IfDBNull(MyReader("STKFIYISKTUT1"), 0), Double)
                STKFIYISKTUT2 = CType(modUtility.IfDBNull(MyReader("STKFIYISKTUT2"), 0), Double)
                STKFIYKDVNO = CType(modUtility.IfDBNull(MyReader("STKFIYKDVNO"), 0), Int64)
                STKFIYKDVFLAG = CType(modUtility.IfDBNull(MyReader("STKFIYKDVFLAG"), 0), Int64)
                dteEditDate = CType(modUtility.IfDBNull(MyReader("dteEditDate"), DateSerial(1900, 1, 1)), Date)

                ' In modified-only mode, the local row with the same key, STKFIYNO and
                ' STKFIYITEMNO is deleted before the insert, so that triple behaves like an
                ' upsert. The full and resume modes only insert.
                If bOnlyModified Then
                    cmdLocalCE = New SqlCeCommand
                    cmdLocalCE.Connection = dbConnCE
                    'Önce Local CE silinir
                    cmdLocalCE.CommandText = "DELETE FROM tbSTKFIYAT WHERE STKFIYSTKKOD = @KEYSTKKOD AND STKFIYNO = " & CStr(Me.STKFIYNO) & " AND STKFIYITEMNO = " & CStr(Me.STKFIYITEMNO)
                    cmdLocalCE.Parameters.AddWithValue("@KEYSTKKOD", If(Me.STKFIYSTKKOD, ""))
                    cmdLocalCE.ExecuteNonQuery()
                    cmdLocalCE.Dispose()
                End If

                'Sonra insert edilir
                Insert_Local()

                ' DoEvents lets the form process pending messages between rows, so progress shown
                ' from the global counters can repaint during a long download.
                Application.DoEvents()
            End While


            MyReader.Close()
            .Dispose()
            Download_All_FromServer = True

            If Not bInTrans Then
                modUtility.StopDBConn()
            End If

        End With
    End Function

    ''' <summary>
    ''' Sets the fields to empty strings, zeros and the 1900-01-01 date. Unless bNoControl is True
    ''' or the local connection is closed, it then creates tbSTKFIYAT when INFORMATION_SCHEMA does
    ''' not list it. bTransfer is not assigned and so starts at the Int64 default of 0.
    ''' </summary>
    Public Sub New(Optional ByVal bNoControl As Boolean = False)
        STKFIYSTKKOD = ""
        STKFIYDEPKOD = ""
        STKFIYNO = 0
        STKFIYITEMNO = 0
        STKFIYTUTAR = 0
        STKFIYDOVKOD = ""
        STKFIYDOVTUR = ""
        STKFIYISKYUZ1 = 0
        STKFIYISKYUZ2 = 0
        STKFIYISKTUT1 = 0
        STKFIYISKTUT2 = 0
        STKFIYKDVNO = 0
        STKFIYKDVFLAG = 0
        dteEditDate = DateSerial(1900, 1, 1)

        If bNoControl Then
            Exit Sub
        End If

        If dbConnCE.State <> ConnectionState.Open Then
            Exit Sub
        End If

        Dim cmdCE As New SqlCeCommand
        Dim bTableExist As Boolean
        Dim MyReader As SqlCeDataReader

        '		Creating Table If Needed
        bTableExist = False
        With cmdCE
            .Connection = dbConnCE
            ' Table names are matched against INFORMATION_SCHEMA, so no error has to be caught to
            ' learn whether the table exists.
            .CommandText = "SELECT * FROM INFORMATION_SCHEMA.TABLES WHERE TABLE_NAME ='tbSTKFIYAT'"
            MyReader = .ExecuteReader
            If MyReader.Read Then
                bTableExist = True
            End If

            MyReader.Close()
            MyReader.Dispose()
            .Dispose()
        End With

        If Not bTableExist Then
            Me.CreateTable_Local()
        End If

        dteEditDate = DateSerial(1900, 1, 1)

    End Sub

    ''' <summary>
    ''' Drops the local table only when INFORMATION_SCHEMA lists it, so a call on a missing table
    ''' does nothing. Does nothing either when the local connection is closed. A later constructor
    ''' call without bNoControl recreates the table empty.
    ''' </summary>
    Public Sub DropTable()
        If dbConnCE.State <> ConnectionState.Open Then
            Exit Sub
        End If

        Dim cmdCE As New SqlCeCommand
        Dim bTableExist As Boolean
        Dim MyReader As SqlCeDataReader

        bTableExist = False
        With cmdCE
            .Connection = dbConnCE
            .CommandText = "SELECT * FROM INFORMATION_SCHEMA.TABLES WHERE TABLE_NAME ='tbSTKFIYAT'"
            MyReader = .ExecuteReader
            If MyReader.Read Then
                bTableExist = True
            End If

            MyReader.Close()
            MyReader.Dispose()
            .Dispose()
        End With

        If bTableExist Then
            cmdCE = New SqlCeCommand
            cmdCE.Connection = dbConnCE
            cmdCE.CommandText = "DROP TABLE tbSTKFIYAT"
            cmdCE.ExecuteNonQuery()
            cmdCE.Dispose()
        End If

    End Sub

End Class
