Imports System.Data.SqlClient
Imports System.Data.SqlServerCe
Imports PrilaLio.modMain
Imports PrilaLio.modUtility


''' <summary>
''' Holds the columns of one tbEtiketPrint row as public fields and moves that row between the local
''' SQL Server Compact table (through dbConnCE) and the server table (through dbConn). Every Insert,
''' Update and Select method works on the current field values, so one instance can act as a row
''' buffer. Download_All_FromServer uses it that way, overwriting the fields for each server row
''' before writing it locally.
''' </summary>
Public Class clsEtiketPrint

#Region "Variables"
    ''' <summary>
    ''' Written into nCreateUser by New, and into the creator and editor columns by UploadToServer.
    ''' </summary>
    Private glb_UserID As Integer

    ''' <summary>
    ''' Row key used in the WHERE clauses of Update_Local, Delete_Local, Select_Local, Select_Online
    ''' and the server UPDATE. A value of 0 tells Insert_Local to allocate the next number itself.
    ''' </summary>
    Public nEtiketPrintID As Long
    ''' <summary>
    ''' Stored as INT. Rows holding 1 are ignored by Insert_Local's MAX numbering and are removed
    ''' from the local table at the end of Download_All_FromServer.
    ''' </summary>
    Public bDeleted As Long
    Public dteCreateDate As DateTime
    Public nCreateUser As Long
    Public dteEditDate As DateTime
    Public nEditUser As Long
    Public sKod As String
    Public sIsim As String
    Public mFiyat As Double
    Public sBarkod As String
    Public sAciklama1 As String
    Public sAciklama2 As String
    Public nPrintCount As Long
    Public sBirimKod As String
    Public sBirimIsim As String
    Public sBirimKod2 As String
    Public sBirimIsim2 As String
    Public dtTarih As DateTime
    Public mMiktar As Double
    Public sFiyat As String
    Public mKdvOran As Double
    Public sRenkKod As String
    Public sBedenKod As String
    Public sRenkAciklama As String
    Public sBedenAciklama As String

    ''' <summary>
    ''' Exists only in the local table. Insert_Local, Update_Local and Select_Local carry it, while
    ''' Select_Online, the download query and UploadToServer never read or send it.
    ''' </summary>
    Public bTransfer As Long 'kendi değişkenim
    Public Identity As Long
    ''' <summary>
    ''' SQL fragment appended after WHERE 1=1 in Download_All_FromServer, so each part must begin
    ''' with AND. Only New clears it, so conditions added by one download call remain for the next
    ''' call on the same instance.
    ''' </summary>
    Public sFilter As String
#End Region

#Region "Local DB Ýþlemleri"
    ''' <summary>
    ''' Creates the local table with an identity MID key separate from nEtiketPrintID, so the local
    ''' table puts no uniqueness rule on nEtiketPrintID and Insert_Local numbers rows itself. New
    ''' calls it only when INFORMATION_SCHEMA does not list the table. Any exception from
    ''' ExecuteNonQuery reaches the caller, so a returned True means the table was created.
    ''' </summary>
    Function CreateTable_Local() As Boolean

        Dim cmdDb As New SqlCeCommand

        With cmdDb
            .Connection = dbConnCE
            .CommandText = "CREATE TABLE tbEtiketPrint(" & _
                "MID INT IDENTITY(1,1) PRIMARY KEY ," & _
                "nEtiketPrintID INT DEFAULT 0  ," & _
                "bDeleted INT DEFAULT 0 ," & _
                "dteCreateDate DATETIME DEFAULT 0 ," & _
                "nCreateUser INT DEFAULT 0 ," & _
                "dteEditDate DATETIME DEFAULT 0 ," & _
                "nEditUser INT DEFAULT 0 ," & _
                "sKod nVARCHAR(40)  DEFAULT ''," & _
                "sIsim nVARCHAR(80)  DEFAULT '' ," & _
                "mFiyat FLOAT DEFAULT 0 ," & _
                "sBarkod nVARCHAR(40)  DEFAULT ''," & _
                "sAciklama1 nVARCHAR(50)  DEFAULT ''," & _
                "sAciklama2 nVARCHAR(50)  DEFAULT '' ," & _
                "nPrintCount INT DEFAULT 0," & _
                "sBirimKod nVARCHAR(25)  DEFAULT ''," & _
                "sBirimIsim nVARCHAR(80)  DEFAULT ''," & _
                "dtTarih DATETIME DEFAULT 0," & _
                "mMiktar FLOAT DEFAULT 0 ," & _
                "bTransfer INT DEFAULT 0," & _
                "sFiyat nVARCHAR(10)  DEFAULT ''," & _
                "mKdvOran FLOAT DEFAULT 0," & _
                "sRenkKod nVARCHAR(10)  DEFAULT ''," & _
                "sBedenKod nVARCHAR(10)  DEFAULT ''," & _
                "sRenkAciklama nVARCHAR(80)  DEFAULT ''," & _
                "sBedenAciklama nVARCHAR(80)  DEFAULT '' ," & _
                "sBirimKod2 nVARCHAR(25)  DEFAULT ''," & _
                "sBirimIsim2 nVARCHAR(80)  DEFAULT ''" & _
                ")"
            .ExecuteNonQuery()
            .Dispose()
        End With

        Return True

    End Function


    ''' <summary>
    ''' Inserts the current field values as a new local row and returns True on success. On any
    ''' runtime error it returns False, which Download_All_FromServer treats as fatal and follows by
    ''' jumping to its own error label.
    ''' </summary>
    Function Insert_Local() As Boolean

        ' Unstructured handler: any runtime error below, from ExecuteReader or ExecuteNonQuery
        ' alike, continues at errLocal.
        On Error GoTo errLocal

        Dim cmdDb As SqlCeCommand
        Dim dr As SqlCeDataReader

        cmdDb = New SqlCeCommand
        cmdDb.Connection = dbConnCE

        'nEtiketPrintID
        If nEtiketPrintID = 0 Then
            cmdDb.CommandText = "SELECT MAX(nEtiketPrintID) as MAXID " & _
                                "FROM tbEtiketPrint WHERE bDeleted = 0 "
            dr = cmdDb.ExecuteReader
            If dr.Read Then
                If Not IsDBNull(dr.Item("MAXID")) Then nEtiketPrintID = Convert.ToInt64(dr.Item("MAXID"))
            End If
            dr.Close()
            dr.Dispose()

            nEtiketPrintID = nEtiketPrintID + 1
        End If


        With cmdDb

            ' Each string is trimmed and its single quotes turned into spaces so it can sit inside
            ' a quoted SQL literal; for example "AB'12 " is stored as "AB 12". Numbers pass
            ' through CommaToPoint and dates through SQLDateTime before they are concatenated.
            .CommandText = "INSERT INTO tbEtiketPrint (" & _
                       "nEtiketPrintID, bDeleted,dteCreateDate,nCreateUser,dteEditDate,nEditUser,sKod,sIsim," & _
                       " mFiyat,sBarkod,sAciklama1,sAciklama2, nPrintCount,sBirimKod,sBirimIsim,dtTarih,mMiktar ," & _
                       "bTransfer,sFiyat,mKdvOran,sRenkKod,sBedenKod,sRenkAciklama,sBedenAciklama,sBirimKod2,sBirimIsim2) " & _
                        "VALUES (" & _
                       nEtiketPrintID & ", " & _
                       bDeleted & "," & _
                       SQLDateTime(dteCreateDate) & "," & _
                       nCreateUser & "," & _
                       SQLDateTime(dteEditDate) & "," & _
                       nEditUser & "," & _
                       "'" & Replace(Trim(sKod), "'", " ") & "'," & _
                       "'" & Replace(Trim(sIsim), "'", " ") & "', " & _
                       CommaToPoint(mFiyat) & "," & _
                       "'" & Replace(Trim(sBarkod), "'", " ") & "'," & _
                       "'" & Replace(Trim(sAciklama1), "'", " ") & "'," & _
                       "'" & Replace(Trim(sAciklama2), "'", " ") & "', " & _
                       nPrintCount & "," & _
                       "'" & Replace(Trim(sBirimKod), "'", " ") & "'," & _
                       "'" & Replace(Trim(sBirimIsim), "'", " ") & "'," & _
                       SQLDateTime(dtTarih) & "," & _
                       CommaToPoint(mMiktar) & " ," & _
                       bTransfer & "," & _
                       "'" & Replace(Trim(sFiyat), "'", " ") & "'," & _
                       CommaToPoint(mKdvOran) & "," & _
                       "'" & Replace(Trim(sRenkKod), "'", " ") & "'," & _
                       "'" & Replace(Trim(sBedenKod), "'", " ") & "'," & _
                       "'" & Replace(Trim(sRenkAciklama), "'", " ") & "'," & _
                       "'" & Replace(Trim(sBedenAciklama), "'", " ") & "'," & _
                       "'" & Replace(Trim(sBirimKod2), "'", " ") & "'," & _
                       "'" & Replace(Trim(sBirimIsim2), "'", " ") & "'" & _
                       ")"
            .ExecuteNonQuery()
            .Dispose()
        End With

        Return True

' Clearing nEtiketPrintID means a retry on this instance will allocate a fresh number. The reader
' is closed only if the MAX query had opened it.
errLocal:

        nEtiketPrintID = 0
        If Not dr Is Nothing Then dr.Close()

        Return False

    End Function

    ''' <summary>
    ''' Rewrites every column of the local rows whose nEtiketPrintID equals the field, using the
    ''' same trimming and quote replacement as Insert_Local. There is no error handler, so
    ''' exceptions reach the caller. It returns True even when no row matched.
    ''' </summary>
    Function Update_Local() As Boolean

        Dim cmdDb As SqlCeCommand
        Dim bExist As Boolean = False

        cmdDb = New SqlCeCommand
        cmdDb.Connection = dbConnCE


        With cmdDb

            ' The key appears both in SET and in WHERE, so matching rows keep their number. When
            ' no local row has that number, the statement changes nothing.
            cmdDb.CommandText = "UPDATE tbEtiketPrint SET " & _
                                "nEtiketPrintID = " & nEtiketPrintID & "," & _
                                "bDeleted = " & bDeleted & "," & _
                                "dteCreateDate = " & SQLDateTime(dteCreateDate) & "," & _
                                "nCreateUser = " & nCreateUser & "," & _
                                "dteEditDate = " & SQLDateTime(dteEditDate) & "," & _
                                "nEditUser = " & nEditUser & "," & _
                                "sKod = '" & Replace(Trim(sKod), "'", " ") & "'," & _
                                "sIsim = '" & Replace(Trim(sIsim), "'", " ") & "'," & _
                                "mFiyat = " & CommaToPoint(mFiyat) & "," & _
                                "sBarkod = '" & Replace(Trim(sBarkod), "'", " ") & "'," & _
                                "sAciklama1 = '" & Replace(Trim(sAciklama1), "'", " ") & "'," & _
                                "sAciklama2 = '" & Replace(Trim(sAciklama2), "'", " ") & "'," & _
                                "nPrintCount = " & nPrintCount & "," & _
                                "sBirimKod = '" & Replace(Trim(sBirimKod), "'", " ") & "'," & _
                                "sBirimIsim = '" & Replace(Trim(sBirimIsim), "'", " ") & "'," & _
                                "dtTarih = " & SQLDateTime(dtTarih) & "," & _
                                "mMiktar = " & CommaToPoint(mMiktar) & "," & _
                                "sFiyat = '" & Replace(Trim(sFiyat), "'", " ") & "'," & _
                                "sRenkKod = '" & Replace(Trim(sRenkKod), "'", " ") & "'," & _
                                "sBedenKod = '" & Replace(Trim(sBedenKod), "'", " ") & "'," & _
                                "sRenkAciklama = '" & Replace(Trim(sRenkAciklama), "'", " ") & "'," & _
                                "sBedenAciklama = '" & Replace(Trim(sBedenAciklama), "'", " ") & "'," & _
                                "mKdvOran = " & CommaToPoint(mKdvOran) & "," & _
                                "sBirimKod2 = '" & Replace(Trim(sBirimKod2), "'", " ") & "'," & _
                                "sBirimIsim2 = '" & Replace(Trim(sBirimIsim2), "'", " ") & "' " & _
                                ",bTransfer = " & bTransfer & " WHERE nEtiketPrintID = " & nEtiketPrintID

            .ExecuteNonQuery()
            .Dispose()
        End With

        bExist = True
        Return bExist

    End Function

    ''' <summary>
    ''' Deletes every local row with the current nEtiketPrintID. The field is not reset afterwards,
    ''' so the instance still describes the deleted row.
    ''' </summary>
    Sub Delete_Local()
        Dim cmdDb As New SqlCeCommand

        With cmdDb
            .Connection = dbConnCE
            .CommandText = "DELETE FROM tbEtiketPrint WHERE nEtiketPrintID = " & nEtiketPrintID
            .ExecuteNonQuery()
            .Dispose()
        End With

    End Sub


    ''' <summary>
    ''' Loads the local row matching nEtiketPrintID into the fields. Returns False when dbConnCE is
    ''' not open or on any error. Returns True after a successful query even when no row matched,
    ''' and in that case the fields are left unchanged.
    ''' </summary>
    Function Select_Local() As Boolean

        On Error GoTo errSelect

        Dim cmdDb As New SqlCeCommand
        Dim dr As SqlCeDataReader
        Select_Local = False

        If dbConnCE.State <> ConnectionState.Open Then
            Exit Function
        End If

        cmdDb.Connection = dbConnCE
        cmdDb.CommandText = "SELECT * " & _
                            "FROM tbEtiketPrint WHERE nEtiketPrintID = " & nEtiketPrintID
        dr = cmdDb.ExecuteReader

        ' Columns are converted without DBNull checks. Insert_Local writes every column and the
        ' table gives each one a DEFAULT, but a NULL would make its Convert call throw and send
        ' control to errSelect.
        If dr.Read Then

            nEtiketPrintID = Convert.ToInt64(dr.Item("nEtiketPrintID"))
            bDeleted = Convert.ToInt64(dr.Item("bDeleted"))
            dteCreateDate = Convert.ToDateTime(dr.Item("dteCreateDate"))
            nCreateUser = Convert.ToInt64(dr.Item("nCreateUser"))
            dteEditDate = Convert.ToDateTime(dr.Item("dteEditDate"))
            nEditUser = Convert.ToInt64(dr.Item("nEditUser"))
            sKod = Convert.ToString(dr.Item("sKod"))
            sIsim = Convert.ToString(dr.Item("sIsim"))
            mFiyat = Convert.ToDouble(dr.Item("mFiyat"))
            sBarkod = Convert.ToString(dr.Item("sBarkod"))
            sAciklama1 = Convert.ToString(dr.Item("sAciklama1"))
            sAciklama2 = Convert.ToString(dr.Item("sAciklama2"))
            nPrintCount = Convert.ToInt64(dr.Item("nPrintCount"))
            sBirimKod = Convert.ToString(dr.Item("sBirimKod"))
            sBirimIsim = Convert.ToString(dr.Item("sBirimIsim"))
            dtTarih = Convert.ToDateTime(dr.Item("dtTarih"))
            mMiktar = Convert.ToDouble(dr.Item("mMiktar"))
            sFiyat = Convert.ToString(dr.Item("sFiyat"))
            mKdvOran = Convert.ToDouble(dr.Item("mKdvOran"))
            sRenkKod = Convert.ToString(dr.Item("sRenkKod"))
            sRenkAciklama = Convert.ToString(dr.Item("sRenkAciklama"))
            sBedenKod = Convert.ToString(dr.Item("sBedenKod"))
            sBedenAciklama = Convert.ToString(dr.Item("sBedenAciklama"))
            sBirimKod2 = Convert.ToString(dr.Item("sBirimKod2"))
            sBirimIsim2 = Convert.ToString(dr.Item("sBirimIsim2"))
            bTransfer = Convert.ToInt64(dr.Item("bTransfer"))


        End If

        dr.Close()
        dr.Dispose()

        cmdDb.Dispose()

        Return True

' Fields assigned before the failing column keep their new values, so the instance can be partly
' loaded after a False return.
errSelect:
        If Not dr Is Nothing Then dr.Close()
        Return False

    End Function

#End Region

#Region "Online DB Ýþlemleri"

    ''' <summary>
    ''' Loads the server row matching nEtiketPrintID into the fields, optionally inside the caller's
    ''' transaction. If dbConn was closed, it opens it through StartDBConn. When bCloseConnection is
    ''' True, it closes that connection again with StopDBConn on both the success path and the error
    ''' path; pass False to keep it open for later calls. Returns True after reading even if no row
    ''' matched.
    ''' </summary>
    Public Function Select_Online(Optional ByVal trans As SqlClient.SqlTransaction = Nothing, Optional ByVal bCloseConnection As Boolean = True) As Boolean

        On Error GoTo errSelect

        Dim cmdDb As New SqlClient.SqlCommand
        Dim dr As SqlClient.SqlDataReader
        Dim bConnOpenedHere As Boolean
        Select_Online = False


        If dbConn.State <> ConnectionState.Open Then
            bConnOpenedHere = False
            ' If StartDBConn fails, a message box appears and the function returns False with the
            ' fields unchanged.
            If Not StartDBConn() Then
                MsgBox("Uzak sunucu bağlantısı yapılamadı!")
                Exit Function
            Else
                bConnOpenedHere = True
            End If
        Else
            bConnOpenedHere = False
        End If

        cmdDb.Connection = dbConn
        ' A transaction passed in must belong to dbConn, because SqlCommand rejects a transaction
        ' from a different connection.
        If Not IsNothing(trans) Then cmdDb.Transaction = trans
        ' WITH (NOLOCK) reads without taking shared locks, so the row may show uncommitted
        ' changes. bTransfer is not in the column list and keeps its previous value.
        cmdDb.CommandText = "SELECT " & _
                            "nEtiketPrintID, bDeleted,dteCreateDate,nCreateUser,dteEditDate,nEditUser,sKod,sIsim, " & _
                            "mFiyat,sBarkod,sAciklama1,sAciklama2, nPrintCount, " & _
                            "sBirimKod,sBirimIsim,dtTarih,mMiktar,sFiyat,sRenkKod,mKdvOran,sRenkAciklama,sBedenKod,sBedenAciklama,sBirimKod2,sBirimIsim2  FROM tbEtiketPrint WITH (NOLOCK) " & _
                            " WHERE nEtiketPrintID = " & nEtiketPrintID
        dr = cmdDb.ExecuteReader

        If dr.Read Then

            ' Each NULL server column passes through IfDBNull with a fallback of 0, an empty
            ' string, or the same DateSerial placeholder that New uses.
            nEtiketPrintID = Convert.ToInt64(IfDBNull(dr.Item("nEtiketPrintID"), 0))
            bDeleted = Convert.ToInt64(IfDBNull(dr.Item("bDeleted"), 0))
            dteCreateDate = Convert.ToDateTime(IfDBNull(dr.Item("dteCreateDate"), DateSerial(1900, 1, 1)))
            nCreateUser = Convert.ToInt64(IfDBNull(dr.Item("nCreateUser"), 0))
            dteEditDate = Convert.ToDateTime(IfDBNull(dr.Item("dteEditDate"), DateSerial(1900, 1, 1)))
            nEditUser = Convert.ToInt64(IfDBNull(dr.Item("nEditUser"), 0))
            sKod = Convert.ToString(IfDBNull(dr.Item("sKod"), ""))
            sIsim = Convert.ToString(IfDBNull(dr.Item("sIsim"), ""))
            mFiyat = Convert.ToDouble(IfDBNull(dr.Item("mFiyat"), 0))
            sBarkod = Convert.ToString(IfDBNull(dr.Item("sBarkod"), ""))
            sAciklama1 = Convert.ToString(IfDBNull(dr.Item("sAciklama1"), ""))
            sAciklama2 = Convert.ToString(IfDBNull(dr.Item("sAciklama2"), ""))
            nPrintCount = Convert.ToInt64(IfDBNull(dr.Item("nPrintCount"), 0))
            sBirimKod = Convert.ToString(IfDBNull(dr.Item("sBirimKod"), ""))
            sBirimIsim = Convert.ToString(IfDBNull(dr.Item("sBirimIsim"), ""))
            dtTarih = Convert.ToDateTime(IfDBNull(dr.Item("dtTarih"), DateSerial(1900, 1, 1)))
            mMiktar = Convert.ToDouble(IfDBNull(dr.Item("mMiktar"), 0))
            sFiyat = Convert.ToString(IfDBNull(dr.Item("sFiyat"), ""))
            mKdvOran = Convert.ToDouble(IfDBNull(dr.Item("mKdvOran"), 0))
            sRenkKod = Convert.ToString(IfDBNull(dr.Item("sRenkKod"), ""))
            sRenkAciklama = Convert.ToString(IfDBNull(dr.Item("sRenkAciklama"), ""))
            sBedenKod = Convert.ToString(IfDBNull(dr.Item("sBedenKod"), ""))
            sBedenAciklama = Convert.ToString(IfDBNull(dr.Item("sBedenAciklama"), ""))
            sBirimKod2 = Convert.ToString(IfDBNull(dr.Item("sBirimKod2"), ""))
            sBirimIsim2 = Convert.ToString(IfDBNull(dr.Item("sBirimIsim2"), ""))

        End If

        ' The reader must be closed before StopDBConn runs or another command executes on dbConn,
        ' since a SqlConnection allows one open reader unless multiple active result sets are
        ' enabled.
        dr.Close()

        Select_Online = True

        ' Closes the connection only if this call opened it and the caller did not ask to keep it.
        If bConnOpenedHere And bCloseConnection Then
            StopDBConn()
        End If

        Exit Function

' The function result stays False, and this path shows no message.
errSelect:
        If Not dr Is Nothing Then dr.Close()
        If bConnOpenedHere And bCloseConnection Then
            StopDBConn()
        End If

    End Function


    Function UploadToServer(Optional ByVal Trans As SqlTransaction = Nothing, Optional ByVal bInsert As Boolean = True) As Boolean

        On Error GoTo errUpload

        Dim bConnOpenedHere As Boolean

        Dim cmdDb As SqlClient.SqlCommand
        Dim dr As SqlDataReader

        UploadToServer = False

        cmdDb = New SqlClient.SqlCommand

        'lokal veritabanima baglan
        If dbConnCE.State <> ConnectionState.Open Then
            MsgBox("Yerel veri tabanı bağlantısı yok!", MsgBoxStyle.Information)
            Exit Function
        End If

        ' Here the flag is True when dbConn was already open. StopDBConn runs at the end only when
        ' the flag is False, which means StartDBConn opened the connection in this call. If
        ' StartDBConn fails, the function returns False.
        If dbConn.State <> ConnectionState.Open Then
            bConnOpenedHere = False
            If Not StartDBConn() Then
                MsgBox("Uzak sunucu bağlantısı yapılamadı!", MsgBoxStyle.Information)
                Exit Function
            End If
        Else
            bConnOpenedHere = True
        End If
        cmdDb.Connection = dbConn
        If Not Trans Is Nothing Then cmdDb.Transaction = Trans

        ' The fourteen parameters are added once and used by both SQL texts below. Because the
        ' values travel as parameters, single quotes are kept as typed here, unlike in the local
        ' methods. They stay attached for the later @@IDENTITY SELECT, which does not reference
        ' them.
        With cmdDb.Parameters
            .AddWithValue("@sKod", Trim(sKod))
            .AddWithValue("@sIsim", Trim(sIsim))
            .AddWithValue("@sBarkod", Trim(sBarkod))
            .AddWithValue("@sAciklama1", Trim(sAciklama1))
            .AddWithValue("@sAciklama2", Trim(sAciklama2))
            .AddWithValue("@sBirimKod", Trim(sBirimKod))
            .AddWithValue("@sBirimIsim", Trim(sBirimIsim))
            .AddWithValue("@sFiyat", Trim(sFiyat))
            .AddWithValue("@sRenkKod", Trim(sRenkKod))
            .AddWithValue("@sRenkAciklama", Trim(sRenkAciklama))
            .AddWithValue("@sBedenKod", Trim(sBedenKod))
            .AddWithValue("@sBedenAciklama", Trim(sBedenAciklama))
            .AddWithValue("@sBirimKod2", Trim(sBirimKod2))
            .AddWithValue("@sBirimIsim2", Trim(sBirimIsim2))
        End With

        ' dteEditDate takes the server's GETDATE(), and nCreateUser and nEditUser take glb_UserID.
        ' The instance's own nCreateUser, nEditUser and dteEditDate fields are not sent.
        If bInsert Then
            With cmdDb
                .CommandText = "INSERT INTO tbEtiketPrint (" & _
                        "bDeleted,dteCreateDate,nCreateUser,dteEditDate,nEditUser,sKod,sIsim," & _
                        "mFiyat,sBarkod,sAciklama1,sAciklama2, nPrintCount, sBirimKod,sBirimIsim,dtTarih,mMiktar,sFiyat,mKdvOran,sRenkKod,sRenkAciklama,sBedenKod,sBedenAciklama,sBirimKod2,sBirimIsim2 ) " & _
                        "VALUES (" & _
                        bDeleted & "," & _
                        SQLDateTime(dteCreateDate) & "," & _
                        glb_UserID & ", GETDATE() ," & _
                        glb_UserID & "," & _
                        "@sKod," & _
                        "@sIsim, " & _
                        CommaToPoint(mFiyat) & "," & _
                        "@sBarkod," & _
                        "@sAciklama1," & _
                        "@sAciklama2, " & _
                        nPrintCount & ", " & _
                        "@sBirimKod," & _
                        "@sBirimIsim," & _
                        SQLDateTime(dtTarih) & "," & _
                        CommaToPoint(mMiktar) & "," & _
                        "@sFiyat, " & _
                        CommaToPoint(mKdvOran) & "," & _
                        "@sRenkKod," & _
                        "@sRenkAciklama," & _
                        "@sBedenKod," & _
                        "@sBedenAciklama," & _
                        "@sBirimKod2," & _
                        "@sBirimIsim2 )"

                .ExecuteNonQuery()
            End With
        Else
            With cmdDb
                ' dteCreateDate and nCreateUser are left as they are on the server, while
                ' dteEditDate becomes GETDATE(). If no row has the current nEtiketPrintID, nothing
                ' changes and no error is raised.
                .CommandText = "UPDATE tbEtiketPrint SET " & _
                        "bDeleted = " & bDeleted & "," & _
                        "dteEditDate = GETDATE() ," & _
                        "nEditUser = " & glb_UserID & "," & _
                        "sKod = @sKod," & _
                        "sIsim = @sIsim," & _
                        "mFiyat = " & CommaToPoint(mFiyat) & "," & _
                        "sBarkod = @sBarkod," & _
                        "sAciklama1 = @sAciklama1," & _
                        "sAciklama2 = @sAciklama2," & _
                        "nPrintCount = " & nPrintCount & "," & _
                        "sBirimKod = @sBirimKod," & _
                        "sBirimIsim = @sBirimIsim," & _
                        "dtTarih = " & SQLDateTime(dtTarih) & "," & _
                        "mMiktar = " & CommaToPoint(mMiktar) & "," & _
                        "sFiyat = @sFiyat," & _
                        "mKdvOran = " & CommaToPoint(mKdvOran) & "," & _
                        "sRenkKod = @sRenkKod," & _
                        "sRenkAciklama = @sRenkAciklama," & _
                        "sBedenKod = @sBedenKod," & _
                        "sBedenAciklama = @sBedenAciklama," & _
                        "sBirimKod2 = @sBirimKod2," & _
                        "sBirimIsim2 = @sBirimIsim2 " & _
                        "WHERE nEtiketPrintID = " & nEtiketPrintID
                .ExecuteNonQuery()
            End With
        End If

        ' @@IDENTITY returns the last identity value generated in this session in any scope,
        ' including by triggers. After the UPDATE branch it reports whatever the session generated
        ' earlier. If it is NULL, Identity keeps its previous value.
        cmdDb.CommandText = "SELECT MAXID=@@IDENTITY"
        dr = cmdDb.ExecuteReader
        If dr.Read Then
            If Not IsDBNull(dr.Item("MAXID")) Then Identity = CLng(dr.Item("MAXID"))
        End If
        dr.Close()

        If Not bConnOpenedHere Then StopDBConn()
        Return True

errUpload:

        UploadToServer = False

        If Not dr Is Nothing Then dr.Close()

        If Not bConnOpenedHere Then StopDBConn()

        ' Of the error labels in this class, only this one shows the error to the user; the others
        ' return False silently.
        MsgBox("Hata:" & Err.Number & "-" & Err.Description)


    End Function

#End Region

#Region "Global Ýþlemleri"

    ''' <summary>
    ''' Copies server rows into the local table, using this instance's fields as the row buffer.
    ''' Full mode (both flags False) empties the local table and inserts every server row. Resume
    ''' mode (bKaldigiYerdenDevanEt True, bOnlyModified False) keeps local rows and inserts server
    ''' rows above the local maximum ID. Modified mode (bOnlyModified True) inserts or updates rows
    ''' edited since the newest local dteEditDate. It finishes by deleting local rows with bDeleted
    ''' = 1.
    ''' </summary>
    Function Download_All_FromServer(Optional ByVal bOnlyModified As Boolean = False, Optional ByVal bKaldigiYerdenDevanEt As Boolean = False) As Boolean

        On Error GoTo errDownload

        Dim cmdDb As New SqlClient.SqlCommand
        Dim dr As SqlClient.SqlDataReader
        Dim bConnOpenedHere As Boolean = False

        ' In VB, Dim with As New over several names gives each variable its own new instance.
        Dim cmdLocal, cmdLocal2 As New SqlCeCommand
        Dim drLocal, drLocal2 As SqlCeDataReader
        Dim bRecordExist As Boolean

        Download_All_FromServer = False

        'Uzak veritabanina baglan
        If dbConn.State <> ConnectionState.Open Then
            If Not StartDBConn() Then
                MsgBox("Uzak sunucu bağlantısı yapılamadı!", MsgBoxStyle.Information)
                Exit Function
            End If
            bConnOpenedHere = True
        Else
        End If

        ' Only one of the two local preparation branches runs, and each one may extend sFilter
        ' before the server query is built.
        If Not bOnlyModified Then
            With cmdLocal
                .Connection = dbConnCE
                If Not bKaldigiYerdenDevanEt Then
                    'lokal veritabanini temizle
                    .CommandText = "DELETE FROM tbEtiketPrint"
                    .ExecuteNonQuery()
                Else
                    'millerin sira numarasini al
                    .CommandText = " SELECT MAX(nEtiketPrintID) as MAX_ID FROM tbEtiketPrint WHERE 1=1 "
                    drLocal = .ExecuteReader
                    If drLocal.Read Then
                        sFilter = sFilter & " AND nEtiketPrintID >  " & IfDBNull(drLocal.Item("MAX_ID"), 0)
                    End If
                    drLocal.Close()
                    drLocal.Dispose()

                End If
                .Dispose()
            End With
        Else
            With cmdLocal2

                'max Edit dateini al
                .Connection = dbConnCE
                ' Only non-deleted local rows count toward the newest edit date. Because the
                ' condition uses >= rather than >, rows edited at exactly that instant are fetched
                ' again and updated in place. When no such local row exists, no condition is added
                ' and every server row is processed.
                .CommandText = "SELECT MAX(dteEditDate) as MAX_EditDate FROM tbEtiketPrint WHERE bDeleted = 0 "

                drLocal2 = .ExecuteReader
                If drLocal2.Read Then
                    If Not IsDBNull(drLocal2.Item("MAX_EditDate")) Then
                        sFilter = sFilter & " AND dteEditDate>=" & SQLDateTime(Convert.ToDateTime(drLocal2.Item("MAX_EditDate"))) & " "
                    End If
                End If
                drLocal2.Close()
                drLocal2.Dispose()
                .Dispose()

            End With
        End If

        cmdDb.Connection = dbConn
        cmdDb.CommandText = "SELECT " & _
                            "nEtiketPrintID, bDeleted,dteCreateDate,nCreateUser,dteEditDate,nEditUser,sKod,sIsim, " & _
                            "sRenk,sBeden,mFiyat,sBarkod,sAciklama1,sAciklama2, nPrintCount, " & _
                            "sBirimKod,sBirimIsim,dtTarih,mMiktar,sFiyat,mKdvOran,sRenkKod,sRenkAciklama,sBedenKod,sBedenAciklama,sBirimKod2,sBirimIsim2 " & _
                            " FROM tbEtiketPrint WITH (NOLOCK) WHERE 1=1 " & _
                            sFilter
        ' Rows are ordered by nEtiketPrintID outside modified mode, so an interrupted download
        ' leaves the local maximum ID at the last row written, and the next resume continues from
        ' there.
        If bOnlyModified Then
            cmdDb.CommandText = cmdDb.CommandText & " ORDER BY dteEditDate "
        Else
            cmdDb.CommandText = cmdDb.CommandText & "  ORDER BY nEtiketPrintID "
        End If
        dr = cmdDb.ExecuteReader


        ' Every field is overwritten for each row, and string columns also have single quotes
        ' replaced by spaces here. bTransfer is not read and keeps its earlier value.
        While dr.Read

            nEtiketPrintID = Convert.ToInt64(IfDBNull(dr.Item("nEtiketPrintID"), 0))
            bDeleted = Convert.ToInt64(IfDBNull(dr.Item("bDeleted"), 0))
            dteCreateDate = Convert.ToDateTime(IfDBNull(dr.Item("dteCreateDate"), DateSerial(1900, 1, 1)))
            nCreateUser = Convert.ToInt64(IfDBNull(dr.Item("nCreateUser"), 0))
            dteEditDate = Convert.ToDateTime(IfDBNull(dr.Item("dteEditDate"), DateSerial(1900, 1, 1)))
            nEditUser = Convert.ToInt64(IfDBNull(dr.Item("nEditUser"), 0))
            sKod = Replace(Convert.ToString(IfDBNull(dr.Item("sKod"), "")), "'", " ")
            sIsim = Replace(Convert.ToString(IfDBNull(dr.Item("sIsim"), "")), "'", " ")
            mFiyat = Convert.ToDouble(IfDBNull(dr.Item("mFiyat"), 0))
            sBarkod = Replace(Convert.ToString(IfDBNull(dr.Item("sBarkod"), "")), "'", " ")
            sAciklama1 = Replace(Convert.ToString(IfDBNull(dr.Item("sAciklama1"), "")), "'", " ")
            sAciklama2 = Replace(Convert.ToString(IfDBNull(dr.Item("sAciklama2"), "")), "'", " ")
            nPrintCount = Convert.ToInt64(IfDBNull(dr.Item("nPrintCount"), 0))
            sBirimKod = Replace(Convert.ToString(IfDBNull(dr.Item("sBirimKod"), "")), "'", " ")
            sBirimIsim = Replace(Convert.ToString(IfDBNull(dr.Item("sBirimIsim"), "")), "'", " ")
            dtTarih = Convert.ToDateTime(IfDBNull(dr.Item("dtTarih"), DateSerial(1900, 1, 1)))
            mMiktar = Convert.ToDouble(IfDBNull(dr.Item("mMiktar"), 0))
            sFiyat = Replace(Convert.ToString(IfDBNull(dr.Item("sFiyat"), "")), "'", " ")
            mKdvOran = Convert.ToDouble(IfDBNull(dr.Item("mKdvOran"), 0))
            sRenkKod = Replace(Convert.ToString(IfDBNull(dr.Item("sRenkKod"), "")), "'", " ")
            sRenkAciklama = Replace(Convert.ToString(IfDBNull(dr.Item("sRenkAciklama"), "")), "'", " ")
            sBedenKod = Replace(Convert.ToString(IfDBNull(dr.Item("sBedenKod"), "")), "'", " ")
            sBedenAciklama = Replace(Convert.ToString(IfDBNull(dr.Item("sBedenAciklama"), "")), "'", " ")
            sBirimKod2 = Replace(Convert.ToString(IfDBNull(dr.Item("sBirimKod2"), "")), "'", " ")
            sBirimIsim2 = Replace(Convert.ToString(IfDBNull(dr.Item("sBirimIsim2"), "")), "'", " ")


            ' Rows are inserted directly when no filter was built (full mode, or modified mode
            ' with no qualifying local rows, provided sFilter was empty on entry) and in resume
            ' mode, where every fetched ID is above the local maximum. Otherwise the ID is first
            ' looked up locally.
            If sFilter = "" Or (bKaldigiYerdenDevanEt And Not bOnlyModified) Then
                ' A failed insert jumps to errDownload, which abandons the remaining rows and
                ' returns False.
                If Not Insert_Local() Then GoTo errDownload
            Else
                ' bRecordExist starts True and becomes False when the local lookup finds the ID,
                ' so True here means the row is absent and must be inserted.
                bRecordExist = True


                'once lokalde var mi diye kontrol et
                cmdLocal = New SqlCeCommand
                cmdLocal.Connection = dbConnCE
                cmdLocal.CommandText = "SELECT nEtiketPrintID FROM tbEtiketPrint WHERE nEtiketPrintID=" & nEtiketPrintID
                drLocal = cmdLocal.ExecuteReader
                If drLocal.Read Then
                    bRecordExist = False
                End If
                drLocal.Close()
                drLocal.Dispose()
                cmdLocal.Dispose()

                'insert or update, lokalde yoksa insert et
                If bRecordExist Then
                    If Not Insert_Local() Then GoTo errDownload
                Else
                    ' The return value of Update_Local is not checked. An exception it throws
                    ' reaches errDownload through On Error.
                    Call Update_Local()
                End If

            End If

            ' Lets the UI process pending messages between rows, so the form stays responsive
            ' during a long download.
            Application.DoEvents()
        End While

        dr.Close()
        'islenmis olanlari silelim
        cmdLocal = New SqlCeCommand
        cmdLocal.Connection = dbConnCE
        cmdLocal.CommandText = "DELETE FROM tbEtiketPrint WHERE bDeleted =1"
        cmdLocal.ExecuteNonQuery()
        cmdLocal.Dispose()

        Download_All_FromServer = True

        If bConnOpenedHere Then
            StopDBConn()
        End If

        Exit Function

' Reached by runtime errors and by a failed Insert_Local. It closes whichever readers exist,
' closes dbConn only if this call opened it, and returns False without a message. Local changes
' made before the error, including the full-mode DELETE, stay in place.
errDownload:

        If Not IsNothing(dr) Then dr.Close()
        If Not IsNothing(drLocal2) Then drLocal2.Close()
        If Not IsNothing(drLocal) Then drLocal.Close()
        If bConnOpenedHere Then StopDBConn()

    End Function

    ''' <summary>
    ''' Drops the local table if INFORMATION_SCHEMA.TABLES lists it, and does nothing when dbConnCE
    ''' is not open. The next New called with bNoControl False then recreates the table.
    ''' </summary>
    Sub DropTable()

        If dbConnCE.State <> ConnectionState.Open Then Exit Sub

        Dim cmdDb As New SqlCeCommand
        Dim dr As SqlCeDataReader
        Dim bExist As Boolean

        bExist = False

        With cmdDb
            .Connection = dbConnCE
            .CommandText = "SELECT * " & _
                            "FROM INFORMATION_SCHEMA.TABLES " & _
                            "WHERE TABLE_NAME ='tbEtiketPrint'"
            dr = .ExecuteReader
            If dr.Read Then bExist = True
            dr.Close()
            dr.Dispose()
            .Dispose()
        End With

        If bExist Then
            cmdDb = New SqlCeCommand
            With cmdDb
                .Connection = dbConnCE
                .CommandText = "DROP TABLE tbEtiketPrint"
                .ExecuteNonQuery()
                .Dispose()
            End With


        End If

    End Sub

#End Region

#Region " CONSTRUCTOR/DESTRUCTOR METHODS "

    ''' <summary>
    ''' Sets every field to an empty default (0, an empty string, or the DateSerial placeholder).
    ''' Unless bNoControl is True, it then makes sure the local table exists by querying
    ''' INFORMATION_SCHEMA and calling CreateTable_Local.
    ''' </summary>
    Sub New(Optional ByVal bNoControl As Boolean = False)

        ' Initialize variables
        nEtiketPrintID = 0
        bDeleted = 0
        dteCreateDate = DateSerial(1900, 1, 1)
        nCreateUser = glb_UserID
        dteEditDate = DateSerial(1900, 1, 1)
        nEditUser = 0
        sKod = ""
        sIsim = ""
        mFiyat = 0
        sBarkod = ""
        sAciklama1 = ""
        sAciklama2 = ""
        nPrintCount = 0
        sBirimKod = ""
        sBirimIsim = ""
        sBirimKod2 = ""
        sBirimIsim2 = ""
        dtTarih = DateSerial(1900, 1, 1)
        mMiktar = 0
        sFiyat = ""
        mKdvOran = 0
        sRenkKod = ""
        sBedenKod = ""
        sRenkAciklama = ""
        sBedenAciklama = ""

        Identity = 0 'transfer için
        sFilter = ""

        ' Everything below touches the database. It is skipped when bNoControl is set or dbConnCE
        ' is closed, and in both cases the table is not created.
        If bNoControl Then Exit Sub


        If dbConnCE.State <> ConnectionState.Open Then Exit Sub
        Dim cmdDb As New SqlCeCommand
        Dim dr As SqlCeDataReader
        Dim bExist As Boolean

        bExist = False

        With cmdDb
            .Connection = dbConnCE
            .CommandText = "SELECT * " & _
                            "FROM INFORMATION_SCHEMA.TABLES " & _
                            "WHERE TABLE_NAME ='tbEtiketPrint'"
            dr = .ExecuteReader
            If dr.Read Then bExist = True
            dr.Close()
            dr.Dispose()
            .Dispose()
        End With

        ' The table is checked by name only, not by its column layout, so an existing table with
        ' older columns is kept.
        If Not bExist Then CreateTable_Local()

    End Sub

    'Local Identity
    Private Property pIdentity() As Long
        Get
            ' Returns the Identity field set by UploadToServer.
            Return Me.Identity
        End Get
        Set(ByVal value As Long)

        End Set
    End Property

#End Region


End Class
