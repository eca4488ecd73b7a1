' Pushes locally changed lot, account, stock and barcode records from the SQL Server CE database
' (dbConnCE) to the remote server, renaming clashing keys first. Each Send function reads the keys
' of flagged rows, reloads each row through its class's Select_Local and calls UploadToServer. A
' successful upload changes bTransfer and writes it back locally, so rows whose upload fails keep
' their flag for a later call. For rows flagged 2, the key is first checked with a *VarMi function
' called with False and replaced by IncBelgeNo's result while taken. The new key is written to the
' main table and to each dependent table that exists locally, then the row is uploaded.
Imports System
Imports System.IO.Ports
Imports System.ComponentModel
Imports System.Data.SqlTypes
Imports System.Data.SqlClient
Imports System.Data.SqlServerCe

Imports CommDev

Imports System.Drawing
Imports System.Windows.Forms
Imports Microsoft.WindowsCE.Forms
Imports OpenNETCF.Net.NetworkInformation


Partial Module modZendaria

#Region "Other Functions"

    ''' <summary>
    ''' Uploads tbPARTI rows flagged 2 or 3 and returns True once the reader is exhausted; False
    ''' comes only from the error handler, after a message box.
    ''' </summary>
    Public Function SendPartiToServer() As Boolean
        On Error GoTo Err_Renamed
        Dim apt As New clsPARTI(True)
        Dim bKontrol As Boolean = False
        Dim cmdCE As New SqlCeCommand
        cmdCE.Connection = dbConnCE
        ' Only the key is read here; Select_Local loads the full row for each key, and the
        ' reloaded bTransfer decides the branch below.
        cmdCE.CommandText = "SELECT PARTIKOD FROM tbPARTI " & _
                            "WHERE (bTransfer = 2 OR bTransfer = 3) "
        Dim dr As SqlCeDataReader = cmdCE.ExecuteReader

        Do While dr.Read
            apt = New clsPARTI(True)
            apt.PARTIKOD = CStr(IfDBNull(dr.Item("PARTIKOD"), ""))
            apt.Select_Local()
            ' Flag 2 rows go through the clash check and possible rename before upload; flag 3
            ' rows are uploaded under their stored code.
            If apt.bTransfer = 2 Then
                Dim eskikod As String = apt.PARTIKOD
                Dim yenikod As String = apt.PARTIKOD
                ' Asks the server (PartiKodVarMi with bLocal False) whether the candidate exists
                ' and replaces it with IncBelgeNo's result while it does. The loop ends only when
                ' PartiKodVarMi returns False, which also happens when it cannot connect or hits
                ' an error, so the candidate in hand is then accepted. Example: if the stored code
                ' is taken and the first IncBelgeNo result is free, one pass changes yenikod and
                ' the rename block below runs.
                Do While True
                    If Not PartiKodVarMi(False, yenikod) Then
                        Exit Do
                    Else
                        yenikod = IncBelgeNo(yenikod, False, False)
                    End If
                Loop
                ' When the first check already reports the code free, nothing is renamed and the
                ' row is uploaded as is.
                If eskikod <> yenikod Then
                    eskikod = yenikod
                    cmdCE.CommandText = "UPDATE tbPARTI SET PARTIKOD = @yenikod WHERE PARTIKOD = @eskikod"
                    cmdCE.Parameters.AddWithValue("@yenikod", yenikod)
                    ' apt.PARTIKOD still holds the old code and serves as @eskikod in every rename
                    ' below; it is set to yenikod only after the last dependent table, so moving
                    ' that assignment earlier would make the later UPDATEs match nothing.
                    cmdCE.Parameters.AddWithValue("@eskikod", apt.PARTIKOD)
                    cmdCE.ExecuteNonQuery()
                    ' cmdCE is reused for each statement, so its parameters are cleared each time;
                    ' otherwise the next AddWithValue calls would add a second @yenikod and
                    ' @eskikod.
                    cmdCE.Parameters.Clear()


                    ' Each dependent table is updated only if INFORMATION_SCHEMA shows it in the
                    ' local database, so a missing table raises no error. bKontrol is reset after
                    ' each table so one table's result never carries over to the next.
                    cmdCE.CommandText = "SELECT COUNT(*) as X FROM INFORMATION_SCHEMA.TABLES WHERE TABLE_NAME ='tbFATHAR'"
                    If IfDBNull(cmdCE.ExecuteScalar, 0) > 0 Then
                        bKontrol = True
                    End If
                    If bKontrol Then
                        cmdCE.CommandText = "UPDATE tbFATHAR SET FATHARPARTINO = @yenikod WHERE FATHARPARTINO = @eskikod"
                        cmdCE.Parameters.AddWithValue("@yenikod", yenikod)
                        cmdCE.Parameters.AddWithValue("@eskikod", apt.PARTIKOD)
                        cmdCE.ExecuteNonQuery()
                        cmdCE.Parameters.Clear()
                    End If
                    bKontrol = False

                    cmdCE.CommandText = "SELECT  COUNT(*) as X  FROM INFORMATION_SCHEMA.TABLES WHERE TABLE_NAME ='tbSTKHAR'"
                    If IfDBNull(cmdCE.ExecuteScalar, 0) > 0 Then
                        bKontrol = True
                    End If
                    If bKontrol Then
                        cmdCE.CommandText = "UPDATE tbSTKHAR SET STKHARPARTINO = @yenikod WHERE STKHARPARTINO = @eskikod"
                        cmdCE.Parameters.AddWithValue("@yenikod", yenikod)
                        cmdCE.Parameters.AddWithValue("@eskikod", apt.PARTIKOD)
                        cmdCE.ExecuteNonQuery()
                        cmdCE.Parameters.Clear()
                    End If
                    bKontrol = False

                    cmdCE.CommandText = "SELECT  COUNT(*) as X  FROM INFORMATION_SCHEMA.TABLES WHERE TABLE_NAME ='tbSIPHAR'"
                    If IfDBNull(cmdCE.ExecuteScalar, 0) > 0 Then
                        bKontrol = True
                    End If
                    If bKontrol Then
                        cmdCE.CommandText = "UPDATE tbSIPHAR SET SIPHARPARTINO = @yenikod WHERE SIPHARPARTINO = @eskikod"
                        cmdCE.Parameters.AddWithValue("@yenikod", yenikod)
                        cmdCE.Parameters.AddWithValue("@eskikod", apt.PARTIKOD)
                        cmdCE.ExecuteNonQuery()
                        cmdCE.Parameters.Clear()
                    End If
                    bKontrol = False

                    cmdCE.CommandText = "SELECT  COUNT(*) as X  FROM INFORMATION_SCHEMA.TABLES WHERE TABLE_NAME ='tbIRSHAR'"
                    If IfDBNull(cmdCE.ExecuteScalar, 0) > 0 Then
                        bKontrol = True
                    End If
                    If bKontrol Then
                        cmdCE.CommandText = "UPDATE tbIRSHAR SET IRSHARPARTINO = @yenikod WHERE IRSHARPARTINO = @eskikod"
                        cmdCE.Parameters.AddWithValue("@yenikod", yenikod)
                        cmdCE.Parameters.AddWithValue("@eskikod", apt.PARTIKOD)
                        cmdCE.ExecuteNonQuery()
                        cmdCE.Parameters.Clear()
                    End If
                    bKontrol = False

                    apt.PARTIKOD = yenikod
                End If

                ' Upload comes after the rename so the server receives the free code. On success
                ' the flag becomes 0 and is saved locally; on failure the row keeps flag 2 and is
                ' checked again next time.
                If apt.UploadToServer Then
                    apt.bTransfer = 0
                    apt.Update_Local()
                End If
            Else
                ' Flag 3 rows skip the clash check and are uploaded under their current code.
                If apt.bTransfer = 3 Then
                    If apt.UploadToServer Then
                        apt.bTransfer = 0
                        apt.Update_Local()
                    End If
                End If
            End If
        Loop
        ' The reader is closed and disposed on the normal path; the error path below only closes
        ' it.
        dr.Close()
        dr.Dispose()

        Return True

' Reached through On Error from any step; dr is still Nothing if the failure came before
' ExecuteReader, hence the check.
Err_Renamed:
        If dr IsNot Nothing Then
            dr.Close()
        End If
        MsgBox("modZendaria" & Err.Number & " - " & Err.Description)
        Return False
    End Function

    ''' <summary>
    ''' Same flow as SendPartiToServer for tbCARKART, using CariKodVarMi and a longer list of
    ''' dependent tables, followed by a second pass that uploads flagged tbADRESLER rows.
    ''' </summary>
    Public Function SendCariToServer() As Boolean
        On Error GoTo Err_Renamed
        Dim cmd As New SqlCeCommand
        Dim bKontrol As Boolean = False
        Dim apt As clsCARKART
        Dim adrres As clsADRESLER
        cmd.Connection = dbConnCE
        cmd.CommandText = "SELECT CARKOD FROM tbCARKART " & _
                            "WHERE (bTransfer = 2 OR bTransfer = 3) "
        Dim dr As SqlCeDataReader = cmd.ExecuteReader

        Do While dr.Read
            apt = New clsCARKART(True)
            apt.CARKOD = CStr(IfDBNull(dr.Item("CARKOD"), ""))
            apt.Select_Local()
            If apt.bTransfer = 2 Then
                Dim eskikod As String = apt.CARKOD
                Dim yenikod As String = apt.CARKOD
                Do While True
                    If Not CariKodVarMi(False, yenikod) Then
                        Exit Do
                    Else
                        yenikod = IncBelgeNo(yenikod, False, False)
                    End If
                Loop
                If eskikod <> yenikod Then
                    eskikod = yenikod
                    cmd.CommandText = "UPDATE tbCARKART SET CARKOD = @yenikod WHERE CARKOD = @eskikod"
                    cmd.Parameters.AddWithValue("@yenikod", yenikod)
                    ' apt.CARKOD keeps the old code as @eskikod for every rename up to tbADRESLER
                    ' and is replaced only after them.
                    cmd.Parameters.AddWithValue("@eskikod", apt.CARKOD)
                    cmd.ExecuteNonQuery()
                    cmd.Parameters.Clear()

                    ' Every table in this sequence is checked for existence on its own; only the
                    ' ones present locally get their account code column rewritten.
                    cmd.CommandText = "SELECT COUNT(*) as X FROM INFORMATION_SCHEMA.TABLES WHERE TABLE_NAME ='tbFATFIS'"
                    If IfDBNull(cmd.ExecuteScalar, 0) > 0 Then
                        bKontrol = True
                    End If
                    If bKontrol Then
                        cmd.CommandText = "UPDATE tbFATFIS SET FATFISCARKOD = @yenikod WHERE FATFISCARKOD = @eskikod"
                        cmd.Parameters.AddWithValue("@yenikod", yenikod)
                        cmd.Parameters.AddWithValue("@eskikod", apt.CARKOD)
                        cmd.ExecuteNonQuery()
                        cmd.Parameters.Clear()
                    End If
                    bKontrol = False

                    cmd.CommandText = "SELECT  COUNT(*) as X  FROM INFORMATION_SCHEMA.TABLES WHERE TABLE_NAME ='tbFATHAR'"
                    If IfDBNull(cmd.ExecuteScalar, 0) > 0 Then
                        bKontrol = True
                    End If
                    If bKontrol Then
                        cmd.CommandText = "UPDATE tbFATHAR SET FATHARCARKOD = @yenikod WHERE FATHARCARKOD = @eskikod"
                        cmd.Parameters.AddWithValue("@yenikod", yenikod)
                        cmd.Parameters.AddWithValue("@eskikod", apt.CARKOD)
                        cmd.ExecuteNonQuery()
                        cmd.Parameters.Clear()
                    End If
                    bKontrol = False

                    cmd.CommandText = "SELECT  COUNT(*) as X  FROM INFORMATION_SCHEMA.TABLES WHERE TABLE_NAME ='tbSTKFIS'"
                    If IfDBNull(cmd.ExecuteScalar, 0) > 0 Then
                        bKontrol = True
                    End If
                    If bKontrol Then
                        cmd.CommandText = "UPDATE tbSTKFIS SET STKFISCARKOD = @yenikod WHERE STKFISCARKOD = @eskikod"
                        cmd.Parameters.AddWithValue("@yenikod", yenikod)
                        cmd.Parameters.AddWithValue("@eskikod", apt.CARKOD)
                        cmd.ExecuteNonQuery()
                        cmd.Parameters.Clear()
                    End If
                    bKontrol = False

                    cmd.CommandText = "SELECT  COUNT(*) as X  FROM INFORMATION_SCHEMA.TABLES WHERE TABLE_NAME ='tbSTKHAR'"
                    If IfDBNull(cmd.ExecuteScalar, 0) > 0 Then
                        bKontrol = True
                    End If
                    If bKontrol Then
                        cmd.CommandText = "UPDATE tbSTKHAR SET STKHARCARKOD = @yenikod WHERE STKHARCARKOD = @eskikod"
                        cmd.Parameters.AddWithValue("@yenikod", yenikod)
                        cmd.Parameters.AddWithValue("@eskikod", apt.CARKOD)
                        cmd.ExecuteNonQuery()
                        cmd.Parameters.Clear()
                    End If
                    bKontrol = False

                    cmd.CommandText = "SELECT  COUNT(*) as X  FROM INFORMATION_SCHEMA.TABLES WHERE TABLE_NAME ='tbSIPFIS'"
                    If IfDBNull(cmd.ExecuteScalar, 0) > 0 Then
                        bKontrol = True
                    End If
                    If bKontrol Then
                        cmd.CommandText = "UPDATE tbSIPFIS SET SIPFISCARKOD = @yenikod WHERE SIPFISCARKOD = @eskikod"
                        cmd.Parameters.AddWithValue("@yenikod", yenikod)
                        cmd.Parameters.AddWithValue("@eskikod", apt.CARKOD)
                        cmd.ExecuteNonQuery()
                        cmd.Parameters.Clear()
                    End If
                    bKontrol = False

                    cmd.CommandText = "SELECT  COUNT(*) as X  FROM INFORMATION_SCHEMA.TABLES WHERE TABLE_NAME ='tbSIPHAR'"
                    If IfDBNull(cmd.ExecuteScalar, 0) > 0 Then
                        bKontrol = True
                    End If
                    If bKontrol Then
                        cmd.CommandText = "UPDATE tbSIPHAR SET SIPHARCARKOD = @yenikod WHERE SIPHARCARKOD = @eskikod"
                        cmd.Parameters.AddWithValue("@yenikod", yenikod)
                        cmd.Parameters.AddWithValue("@eskikod", apt.CARKOD)
                        cmd.ExecuteNonQuery()
                        cmd.Parameters.Clear()
                    End If
                    bKontrol = False

                    cmd.CommandText = "SELECT  COUNT(*) as X  FROM INFORMATION_SCHEMA.TABLES WHERE TABLE_NAME ='tbIRSFIS'"
                    If IfDBNull(cmd.ExecuteScalar, 0) > 0 Then
                        bKontrol = True
                    End If
                    If bKontrol Then
                        cmd.CommandText = "UPDATE tbIRSFIS SET IRSFISCARKOD = @yenikod WHERE IRSFISCARKOD = @eskikod"
                        cmd.Parameters.AddWithValue("@yenikod", yenikod)
                        cmd.Parameters.AddWithValue("@eskikod", apt.CARKOD)
                        cmd.ExecuteNonQuery()
                        cmd.Parameters.Clear()
                    End If
                    bKontrol = False

                    cmd.CommandText = "SELECT  COUNT(*) as X  FROM INFORMATION_SCHEMA.TABLES WHERE TABLE_NAME ='tbIRSHAR'"
                    If IfDBNull(cmd.ExecuteScalar, 0) > 0 Then
                        bKontrol = True
                    End If
                    If bKontrol Then
                        cmd.CommandText = "UPDATE tbIRSHAR SET IRSHARCARKOD = @yenikod WHERE IRSHARCARKOD = @eskikod"
                        cmd.Parameters.AddWithValue("@yenikod", yenikod)
                        cmd.Parameters.AddWithValue("@eskikod", apt.CARKOD)
                        cmd.ExecuteNonQuery()
                        cmd.Parameters.Clear()
                    End If
                    bKontrol = False

                    ' Renaming ADRKOD1 here, before the address pass, means addresses of a renamed
                    ' account are read and uploaded under the new account code.
                    cmd.CommandText = "SELECT  COUNT(*) as X  FROM INFORMATION_SCHEMA.TABLES WHERE TABLE_NAME ='tbADRESLER'"
                    If IfDBNull(cmd.ExecuteScalar, 0) > 0 Then
                        bKontrol = True
                    End If
                    If bKontrol Then
                        cmd.CommandText = "UPDATE tbADRESLER SET ADRKOD1 = @yenikod WHERE ADRKOD1 = @eskikod"
                        cmd.Parameters.AddWithValue("@yenikod", yenikod)
                        cmd.Parameters.AddWithValue("@eskikod", apt.CARKOD)
                        cmd.ExecuteNonQuery()
                        cmd.Parameters.Clear()
                    End If
                    bKontrol = False

                    apt.CARKOD = yenikod
                End If

                If apt.UploadToServer Then
                    apt.bTransfer = 0
                    apt.Update_Local()
                End If
            Else
                If apt.bTransfer = 3 Then
                    If apt.UploadToServer Then
                        apt.bTransfer = 0
                        apt.Update_Local()
                    End If
                End If
            End If
        Loop
        dr.Close()
        dr.Dispose()

        ' Second pass over addresses on the same command, whose parameters were cleared after the
        ' last rename.
        cmd.Connection = dbConnCE
        cmd.CommandText = "SELECT ADRKOD1,ADRITEMNO FROM tbADRESLER " & _
                            "WHERE (bTransfer = 2 OR bTransfer = 3) "
        dr = cmd.ExecuteReader

        Do While dr.Read
            adrres = New clsADRESLER(True)
            adrres.ADRKOD1 = CStr(IfDBNull(dr.Item("ADRKOD1"), ""))
            ' ADRITEMNO falls back to 0 when null; both key parts are set before Select_Local
            ' loads the row.
            adrres.ADRITEMNO = CLng(IfDBNull(dr.Item("ADRITEMNO"), 0))
            adrres.Select_Local()
            ' Flags 2 and 3 are handled alike here: address rows get no clash check or rename,
            ' only upload and reset to 0.
            If adrres.bTransfer = 2 Or adrres.bTransfer = 3 Then
                If adrres.UploadToServer Then
                    adrres.bTransfer = 0
                    adrres.Update_Local()
                End If
            End If
        Loop
        dr.Close()
        dr.Dispose()

        cmd.Dispose()

        Return True

Err_Renamed:
        If dr IsNot Nothing Then
            dr.Close()
        End If
        MsgBox("modZendaria" & Err.Number & " - " & Err.Description)
        Return False
    End Function

    ''' <summary>
    ''' Uploads tbSTKBARKOD rows flagged 2 and, on success, sets them to 1 rather than 0. It opens
    ''' the remote connection with StartDBConn and calls StopDBConn on both the normal and the error
    ''' path; if the connection cannot be made it shows a message and returns False before reading
    ''' anything.
    ''' </summary>
    Public Function SendNewBarcodesToServer() As Boolean
        On Error GoTo Err_Renamed
        Dim bCreateConnection As Boolean = False
        Dim cmd As New SqlCommand
        Dim cmdCE As SqlCeCommand
        Dim stkBarTemp As New clsSTKBARKOD(True)
        If Not StartDBConn() Then
            MsgBox("Uzak sunucu bağlantısı kurulamadı!", MsgBoxStyle.Information)
            Return False
        Else
            bCreateConnection = True
        End If

        cmd.Connection = dbConn
        cmdCE = New SqlCeCommand
        cmdCE.Connection = dbConnCE
        ' Unlike the other passes, the row is not reloaded to test its flag; every barcode the
        ' query returns is uploaded.
        Dim varolanlar As Boolean = True
        cmdCE.CommandText = "SELECT STKBARKOD FROM tbSTKBARKOD " & _
                            "WHERE bTransfer = 2 "
        Dim dr As SqlCeDataReader = cmdCE.ExecuteReader
        Do While dr.Read()
            stkBarTemp = New clsSTKBARKOD(True)
            stkBarTemp.STKBARKOD = dr("STKBARKOD")
            stkBarTemp.Select_Local()
            If stkBarTemp.UploadToServer Then
                ' The WHERE also requires bTransfer = 2, so a row whose flag has changed to
                ' another value since it was read is left as it is.
                cmdCE.CommandText = "UPDATE tbSTKBARKOD " & _
                                    "SET bTransfer = 1 " & _
                                    "WHERE bTransfer = 2 " & _
                                    "AND STKBARKOD = @STKBARKOD"
                cmdCE.Parameters.AddWithValue("@STKBARKOD", stkBarTemp.STKBARKOD)
                cmdCE.ExecuteNonQuery()
                cmdCE.Parameters.Clear()
            End If
        Loop
        dr.Close()
        dr.Dispose()
        cmdCE.Dispose()
        If bCreateConnection Then
            StopDBConn()
        End If
        Return True

Err_Renamed:
        ' The connection is closed first, then the reader, before the message box.
        If bCreateConnection Then
            StopDBConn()
        End If
        If dr IsNot Nothing Then
            dr.Close()
        End If
        MsgBox("(SendNewBarcodesToServer) Hata:" & Err.Number & "-" & Err.Description)
        Return False
    End Function


    ''' <summary>
    ''' Handles tbSTKKART rows flagged 2 only: each code is checked with StokKodVarMi(False, ...)
    ''' and renamed in tbSTKKART and the existing dependent tables, including tbSTKBARKOD, before
    ''' upload. A second pass then uploads flagged barcodes and resets them to 0.
    ''' </summary>
    Public Function SendStokToServer() As Boolean
        On Error GoTo Err_Renamed
        Dim bKontrol As Boolean = False
        Dim cmd As New SqlCeCommand
        Dim aps As clsSTKBARKOD
        Dim apt As clsSTKKART
        cmd.Connection = dbConnCE
        cmd.CommandText = "SELECT STKKOD FROM tbSTKKART " & _
                            "WHERE (bTransfer = 2) "
        Dim dr As SqlCeDataReader = cmd.ExecuteReader

        Do While dr.Read
            apt = New clsSTKKART(True)
            apt.STKKOD = CStr(IfDBNull(dr.Item("STKKOD"), ""))
            apt.Select_Local()
            ' Stock rows have no flag 3 branch; a row whose reloaded flag is not 2 is skipped.
            If apt.bTransfer = 2 Then
                Dim eskikod As String = apt.STKKOD
                Dim yenikod As String = apt.STKKOD
                Do While True
                    If Not StokKodVarMi(False, yenikod) Then
                        Exit Do
                    Else
                        yenikod = IncBelgeNo(yenikod, False, False)
                    End If
                Loop
                ' As in the other passes, apt.STKKOD stays the old code until every dependent
                ' table has been rewritten.
                If eskikod <> yenikod Then
                    eskikod = yenikod
                    cmd.CommandText = "UPDATE tbSTKKART SET STKKOD = @yenikod WHERE STKKOD = @eskikod"
                    cmd.Parameters.AddWithValue("@yenikod", yenikod)
                    cmd.Parameters.AddWithValue("@eskikod", apt.STKKOD)
                    cmd.ExecuteNonQuery()
                    cmd.Parameters.Clear()

                    cmd.CommandText = "SELECT  COUNT(*) as X  FROM INFORMATION_SCHEMA.TABLES WHERE TABLE_NAME ='tbFATHAR'"
                    If IfDBNull(cmd.ExecuteScalar, 0) > 0 Then
                        bKontrol = True
                    End If
                    If bKontrol Then
                        cmd.CommandText = "UPDATE tbFATHAR SET FATHARSTKKOD = @yenikod WHERE FATHARSTKKOD = @eskikod"
                        cmd.Parameters.AddWithValue("@yenikod", yenikod)
                        cmd.Parameters.AddWithValue("@eskikod", apt.STKKOD)
                        cmd.ExecuteNonQuery()
                        cmd.Parameters.Clear()
                    End If
                    bKontrol = False


                    cmd.CommandText = "SELECT  COUNT(*) as X  FROM INFORMATION_SCHEMA.TABLES WHERE TABLE_NAME ='tbSTKHAR'"
                    If IfDBNull(cmd.ExecuteScalar, 0) > 0 Then
                        bKontrol = True
                    End If
                    If bKontrol Then
                        cmd.CommandText = "UPDATE tbSTKHAR SET STKHARSTKKOD = @yenikod WHERE STKHARSTKKOD = @eskikod"
                        cmd.Parameters.AddWithValue("@yenikod", yenikod)
                        cmd.Parameters.AddWithValue("@eskikod", apt.STKKOD)
                        cmd.ExecuteNonQuery()
                        cmd.Parameters.Clear()
                    End If
                    bKontrol = False

                    cmd.CommandText = "SELECT  COUNT(*) as X  FROM INFORMATION_SCHEMA.TABLES WHERE TABLE_NAME ='tbSIPHAR'"
                    If IfDBNull(cmd.ExecuteScalar, 0) > 0 Then
                        bKontrol = True
                    End If
                    If bKontrol Then
                        cmd.CommandText = "UPDATE tbSIPHAR SET SIPHARSTKKOD = @yenikod WHERE SIPHARSTKKOD = @eskikod"
                        cmd.Parameters.AddWithValue("@yenikod", yenikod)
                        cmd.Parameters.AddWithValue("@eskikod", apt.STKKOD)
                        cmd.ExecuteNonQuery()
                        cmd.Parameters.Clear()
                    End If
                    bKontrol = False

                    cmd.CommandText = "SELECT  COUNT(*) as X  FROM INFORMATION_SCHEMA.TABLES WHERE TABLE_NAME ='tbIRSHAR'"
                    If IfDBNull(cmd.ExecuteScalar, 0) > 0 Then
                        bKontrol = True
                    End If
                    If bKontrol Then
                        cmd.CommandText = "UPDATE tbIRSHAR SET IRSHARSTKKOD = @yenikod WHERE IRSHARSTKKOD = @eskikod"
                        cmd.Parameters.AddWithValue("@yenikod", yenikod)
                        cmd.Parameters.AddWithValue("@eskikod", apt.STKKOD)
                        cmd.ExecuteNonQuery()
                        cmd.Parameters.Clear()
                    End If
                    bKontrol = False

                    cmd.CommandText = "SELECT  COUNT(*) as X  FROM INFORMATION_SCHEMA.TABLES WHERE TABLE_NAME ='tbSTKBARKOD'"
                    If IfDBNull(cmd.ExecuteScalar, 0) > 0 Then
                        bKontrol = True
                    End If
                    ' Barcode rows get the new stock code here so that the barcode pass below
                    ' uploads them pointing at it.
                    If bKontrol Then
                        cmd.CommandText = "UPDATE tbSTKBARKOD SET STKBARSTKKOD = @yenikod WHERE STKBARSTKKOD = @eskikod"
                        cmd.Parameters.AddWithValue("@yenikod", yenikod)
                        cmd.Parameters.AddWithValue("@eskikod", apt.STKKOD)
                        cmd.ExecuteNonQuery()
                        cmd.Parameters.Clear()
                    End If
                    bKontrol = False

                    apt.STKKOD = yenikod
                End If

                If apt.UploadToServer Then
                    apt.bTransfer = 0
                    apt.Update_Local()
                End If
            End If
        Loop
        dr.Close()
        dr.Dispose()

        cmd.Connection = dbConnCE
        ' The query returns only flag 2 rows; the 2-or-3 test below is applied to the value
        ' Select_Local reloads for each barcode.
        cmd.CommandText = "SELECT STKBARKOD FROM tbSTKBARKOD " & _
                            "WHERE (bTransfer = 2) "

        dr = cmd.ExecuteReader
        Do While dr.Read
            aps = New clsSTKBARKOD(True)
            aps.STKBARKOD = CStr(IfDBNull(dr.Item("STKBARKOD"), ""))
            aps.Select_Local()
            If aps.bTransfer = 2 Or aps.bTransfer = 3 Then
                If aps.UploadToServer Then
                    aps.bTransfer = 0
                    aps.Update_Local()
                End If
            End If
        Loop
        dr.Close()
        dr.Dispose()

        cmd.Dispose()

        Return True

Err_Renamed:
        If dr IsNot Nothing Then
            dr.Close()
        End If
        MsgBox("modZendaria" & Err.Number & " - " & Err.Description)
        Return False
    End Function

    ''' <summary>
    ''' Returns True when a lot with the trimmed code exists: in local tbPARTI when bLocal is True,
    ''' otherwise in the server's PARTI table. The result keeps its default False when the count is
    ''' 0, when the remote connection cannot be opened, or when an error occurs; the last two also
    ''' show a message box.
    ''' </summary>
    Public Function PartiKodVarMi(ByVal bLocal As Boolean, ByVal sPartiKod As String) As Boolean
        On Error GoTo Err_Renamed
        Dim cmdCE As New SqlCeCommand
        Dim cmd As New SqlCommand
        If bLocal Then
            cmdCE = New SqlCeCommand
            cmdCE.Connection = dbConnCE
            cmdCE.CommandText = "SELECT COUNT(*) as ToplamKayit FROM tbPARTI WHERE PARTIKOD = @PARTIKOD"
            ' Trim means a code with leading or trailing spaces matches the same lot as the bare
            ' code.
            cmdCE.Parameters.AddWithValue("@PARTIKOD", Trim(sPartiKod))
            If IfDBNull(cmdCE.ExecuteScalar, 0) > 0 Then
                PartiKodVarMi = True
            End If
            cmdCE.Dispose()
        Else
            cmd = New SqlCommand
            ' The remote branch opens its own connection here and closes it after the count on the
            ' normal path.
            If Not StartDBConn() Then
                MsgBox("Uzak sunucu bağlantısı kurulamadı!", MsgBoxStyle.Information)
                Exit Function
            End If
            Dim bCreateConnection As Boolean = True
            cmd.Connection = dbConn
            ' The server table is named PARTI, while the local one is tbPARTI.
            cmd.CommandText = "SELECT COUNT(*) as ToplamKayit FROM PARTI WHERE PARTIKOD = @PARTIKOD"
            cmd.Parameters.AddWithValue("@PARTIKOD", Trim(sPartiKod))
            If IfDBNull(cmd.ExecuteScalar, 0) > 0 Then
                PartiKodVarMi = True
            End If
            If bCreateConnection Then
                StopDBConn()
            End If
        End If
        Exit Function

Err_Renamed:
        ' No assignment happens on this path, so callers receive False after an error and treat
        ' the code as free.
        MsgBox("HATA(PartiKodVarMi): modZendaria" & Err.Number & " - " & Err.Description)
    End Function

#End Region

End Module
