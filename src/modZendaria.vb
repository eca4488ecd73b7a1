' Copies open orders from the remote SQL Server into the local SQL Server CE tables, sends local
' waybills and invoices back to the server, and fills combo boxes with special codes from the
' local table. The two order functions each build a SQL fragment that starts with AND, and
' SiparisSevkIndirStatik appends it to its fixed WHERE clause. SiparisSevkIndirStatik first
' deletes the rows an earlier download left (bTransfer = -1), then copies order headers, order
' lines and selected totals, flagging each copied row -1. The send functions need dbConnCE already
' open, open the remote link with StartDBConn, and pass each unsent local MID to an insert routine
' before calling StopDBConn.
Partial Module modZendaria

#Region "SİPARİŞ SEVKİYAT"
    Public Function SiparisSevkIndirTenSiparis(ByVal SIPFISREFNO As Int64) As Boolean
        On Error GoTo ERR_
        Dim sFilter As String
        SiparisSevkIndirTenSiparis = False
        ' The depot condition is added only when the flag is 1 and a depot is set. Single quotes
        ' are doubled so the code stays one SQL literal, so O'K becomes 'O''K'.
        If glb_bSadeceSeciliDepoSiparisleriGelsin = 1 And glb_DepoKod <> "" Then sFilter = sFilter & " AND [SIPFIS].[SIPFISANADEPO] = '" & Replace(glb_DepoKod, "'", "''") & "'"
        sFilter = sFilter & " AND [SIPFIS].[SIPFISREFNO] = " & SIPFISREFNO
        ' The result is True only when the download succeeds. Errors inside SiparisSevkIndirStatik
        ' are reported there and come back here as False.
        If SiparisSevkIndirStatik(sFilter) Then SiparisSevkIndirTenSiparis = True
        Exit Function
ERR_:
        ' The function returns the False set at the start.
        MsgBox("(SiparisSevkIndirTenSiparis) HATA: " & Err.Number & Err.Description)
    End Function
    Public Function SiparisSevkIndirCariyeBagliTumSiparisler(ByVal CARKOD As String, ByVal SIPFISANADEPO As String, ByVal SIPFISGCFLAG As Int64, ByVal SIPFISADRESNO As Int64) As Boolean
        On Error GoTo ERR_
        Dim sFilter As String
        SiparisSevkIndirCariyeBagliTumSiparisler = False
        ' Here the depot comes from the argument rather than the global one. sFilter is still
        ' empty at this point, so it is assigned, not appended.
        If glb_bSadeceSeciliDepoSiparisleriGelsin = 1 And SIPFISANADEPO <> "" Then sFilter = "AND  [SIPFIS].[SIPFISANADEPO] = '" & Replace(SIPFISANADEPO, "'", "''") & "'"
        ' An address number of 0 means no address condition.
        If SIPFISADRESNO <> 0 Then sFilter = sFilter & " AND [SIPFIS].[SIPFISADRESNO] = " & SIPFISADRESNO
        ' Customer and flag are always applied. For example, CARKOD "120" with flag 1 adds " AND
        ' [SIPFIS].[SIPFISCARKOD] = '120' AND [SIPFIS].[SIPFISGCFLAG] = 1".
        sFilter = sFilter & " AND [SIPFIS].[SIPFISCARKOD] = '" & Replace(CARKOD, "'", "''") & "' AND [SIPFIS].[SIPFISGCFLAG] = " & SIPFISGCFLAG & ""
        If SiparisSevkIndirStatik(sFilter) Then SiparisSevkIndirCariyeBagliTumSiparisler = True
        Exit Function
ERR_:
        MsgBox("(SiparisSevkIndirCariyeBagliTumSiparisler) HATA: " & Err.Number & Err.Description)
    End Function
    ''' <summary>
    ''' sFilter must be empty or start with AND, because it is pasted straight after the fixed
    ''' conditions. Returns True only when every step finishes.
    ''' </summary>
    Public Function SiparisSevkIndirStatik(ByVal sFilter As String) As Boolean
        On Error GoTo ERR_
        Dim ceCmd As New SqlServerCe.SqlCeCommand, SQLcmd As New SqlClient.SqlCommand, SQLdr As SqlClient.SqlDataReader
        Dim oSIPFIS As clsSIPFIS, oSIPHAR As clsSIPHAR, oSIPFISTOPLAM As clsSIPFISTOPLAM, lCtrSIPFIS As Int64, lCtrSIPHAR As Int64
        Dim arSIPFIS, arSIPHAR, arSIPFISTOPLAM As ArrayList
        Dim bDB As Boolean
        SiparisSevkIndirStatik = False
        oSIPFIS = New clsSIPFIS(True)
        oSIPHAR = New clsSIPHAR(True)
        oSIPFISTOPLAM = New clsSIPFISTOPLAM(True)
        arSIPFIS = New ArrayList
        arSIPHAR = New ArrayList
        arSIPFISTOPLAM = New ArrayList
        ' A failed remote connection returns False before any local row is deleted.
        If StartDBConn() = False Then
            MsgBox("Uzak sunucu bağlantısı kurulamadı!", MsgBoxStyle.Information)
            Exit Function
        End If
        ' bDB tells the error handler whether StopDBConn is needed.
        bDB = True
        SQLcmd.Connection = dbConn
        ceCmd.Connection = dbConnCE
        With ceCmd
            ' Lines are deleted first because the subquery finds them through headers still
            ' flagged -1 in tbSIPFIS. Deleting the headers first would leave those lines behind.
            ' Only rows flagged -1 by an earlier download are removed.
            .CommandText = "DELETE FROM tbSIPHAR WHERE bTransfer = -1  AND SIPHARREFNO IN (SELECT SIPFISREFNO FROM tbSIPFIS WHERE bTransfer = -1)"
            .ExecuteNonQuery()
            .CommandText = "DELETE FROM tbSIPFIS WHERE bTransfer = -1 "
            .ExecuteNonQuery()
            .CommandText = "DELETE FROM tbSIPFISTOPLAM WHERE bTransfer = -1 "
            .ExecuteNonQuery()
        End With
        SQLcmd = New SqlClient.SqlCommand
        SQLcmd.Connection = dbConn
        ' Only reference numbers are read here. Each header is loaded one at a time in the loop
        ' below.
        SQLcmd.CommandText = "SELECT " _
           & " [SIPFISREFNO] " _
           & " FROM         [SIPFIS] WITH (NOLOCK) " _
           & " WHERE     ([SIPFISKAYNAK] = 17) AND ([SIPFISKAYONC] = 1) AND ([SIPFISAKFLAG] = 1) AND ([SIPFISTESLIMFLAG] = 0)  " _
           & sFilter _
           & " ORDER BY [SIPFISREFNO]"
        SQLdr = SQLcmd.ExecuteReader
        While SQLdr.Read
            oSIPFIS = New clsSIPFIS(True)
            oSIPFIS.SIPFISREFNO = IfDBNull(SQLdr("SIPFISREFNO"), 0)
            arSIPFIS.Add(oSIPFIS)
        End While
        ' All references are collected and the reader is closed before the loop. The loop then
        ' runs more queries on the same SqlCommand and connection, which cannot start while this
        ' reader is open.
        SQLdr.Close()
        For lCtrSIPFIS = 0 To arSIPFIS.Count - 1
            With CType(arSIPFIS(lCtrSIPFIS), clsSIPFIS)
                ' Select_Online is called with only SIPFISREFNO set. The header is then flagged -1
                ' so the next download's delete pass can find it.
                .Select_Online()
                .bTransfer = -1
                .Insert_Local()
                '
                arSIPHAR = New ArrayList
                ' Only lines with SIPHARTESFLAG 0 are copied, in line-number order. As with
                ' headers, only the keys are read, and each line is loaded through Select_Online.
                SQLcmd.CommandText = "SELECT [SIPHARREFNO],[SIPHARSIRANO] FROM [SIPHAR] WITH (NOLOCK) WHERE [SIPHARTESFLAG] = 0 AND [SIPHARREFNO] = " & .SIPFISREFNO & " ORDER BY [SIPHARSIRANO]"
                SQLdr = SQLcmd.ExecuteReader
                While SQLdr.Read
                    oSIPHAR = New clsSIPHAR(True)
                    oSIPHAR.SIPHARREFNO = IfDBNull(SQLdr("SIPHARREFNO"), 0)
                    oSIPHAR.SIPHARSIRANO = IfDBNull(SQLdr("SIPHARSIRANO"), 0)
                    arSIPHAR.Add(oSIPHAR)
                End While
                SQLdr.Close()
                For lCtrSIPHAR = 0 To arSIPHAR.Count - 1
                    With CType(arSIPHAR(lCtrSIPHAR), clsSIPHAR)
                        .Select_Online()
                        .bTransfer = -1
                        .Insert_Local()
                    End With
                Next
                arSIPFISTOPLAM = New ArrayList
                ' Only total rows with SPTKONU 31 to 35 are copied. They are built directly from
                ' the reader rather than loaded through Select_Online. Insert_Local runs while the
                ' reader is open.
                SQLcmd.CommandText = "SELECT [SPTKONU],[SPTORAN] FROM [SIPFISTOPLAM] WITH (NOLOCK) WHERE [SPTREFNO] = " & .SIPFISREFNO & " AND ([SPTKONU]=31 or [SPTKONU]=32 or [SPTKONU]=33 or [SPTKONU]=34 or [SPTKONU]=35) ORDER BY SPTKONU "
                SQLdr = SQLcmd.ExecuteReader
                While SQLdr.Read
                    oSIPFISTOPLAM = New clsSIPFISTOPLAM(True)
                    oSIPFISTOPLAM.SPTREFNO = .SIPFISREFNO
                    oSIPFISTOPLAM.SPTKONU = IfDBNull(SQLdr("SPTKONU"), 0)
                    oSIPFISTOPLAM.SPTORAN = IfDBNull(SQLdr("SPTORAN"), 0)
                    oSIPFISTOPLAM.bTransfer = -1
                    oSIPFISTOPLAM.Insert_Local()
                End While
                SQLdr.Close()
            End With
        Next
        SiparisSevkIndirStatik = True
        If bDB Then StopDBConn()
        Exit Function
ERR_:
        ' Rows already inserted locally stay after an error. They carry -1, so the next download
        ' deletes them.
        If Not SQLdr Is Nothing Then SQLdr.Close()
        If bDB Then StopDBConn()
        MsgBox("(SiparisSevkIndirStatik) Hata:" & Err.Number & "-" & Err.Description)
    End Function
#End Region

#Region "GENERIC"
    ''' <summary>
    ''' Items are appended, so a box that is loaded again must be cleared first. The first item
    ''' always has ID 0 and acts as a "none chosen" entry. On error the box is returned as loaded.
    ''' </summary>
    Public Function LoadComboOZELKOD(ByVal cmb As ComboBox, ByVal OZKODMODUL As Int64, ByVal OZKODKONU As Int64) As ComboBox
        On Error GoTo ERR_
        Dim ceCmd As New SqlServerCe.SqlCeCommand, CEdr As SqlServerCe.SqlCeDataReader, cmbI As clsCombo
        cmbI = New clsCombo(0, "<Özel Kod " & OZKODKONU & ">")
        cmb.Items.Add(cmbI)
        With ceCmd
            ' Reads the local table only, filtered by module and topic.
            .CommandText = "SELECT OZKODITEMNO,OZKODKODU ,OZKODACIKLAMA FROM tbOZELKOD WHERE OZKODMODUL = " & OZKODMODUL & " AND OZKODKONU = " & OZKODKONU & ""
            .Connection = dbConnCE
            CEdr = .ExecuteReader
            While CEdr.Read
                ' The displayed text is code and description joined by a hyphen, so code A1 with
                ' description Red shows "A1-Red". nID and sKod keep the raw values for later
                ' lookup.
                cmbI = New clsCombo(CEdr("OZKODITEMNO"), CEdr("OZKODKODU") & "-" & CEdr("OZKODACIKLAMA"))
                cmbI.nID = CEdr("OZKODITEMNO")
                cmbI.sKod = CEdr("OZKODKODU")
                cmb.Items.Add(cmbI)
            End While
            CEdr.Close()
            CEdr.Dispose()
            .Dispose()
        End With
        ' Returning here keeps normal flow out of the error block below.
        Return cmb
ERR_:
        If Not CEdr Is Nothing Then
            CEdr.Close()
        End If
        MsgBox("HATA:()" & Err.Number & " - " & Err.Description)
        Return cmb
    End Function
    ''' <summary>
    ''' Returns the display text for a code in the same "code-description" form used by
    ''' LoadComboOZELKOD, taken from the first matching row. Returns Nothing when there is no match
    ''' or on error.
    ''' </summary>
    Public Function SetComboOZELKOD(ByVal cmb As ComboBox, ByVal OZKODMODUL As Int64, ByVal OZKODKONU As Int64, ByVal OZKODKODU As String) As String
        On Error GoTo ERR_
        Dim ceCmd As New SqlServerCe.SqlCeCommand, CEdr As SqlServerCe.SqlCeDataReader
        With ceCmd
            .CommandText = "SELECT OZKODITEMNO,OZKODKODU ,OZKODACIKLAMA FROM tbOZELKOD WHERE OZKODMODUL = " & OZKODMODUL & " AND OZKODKONU = " & OZKODKONU & " AND OZKODKODU = @OZKODKODU"
            ' A Nothing code is sent as an empty string so the parameter always has a value.
            .Parameters.AddWithValue("@OZKODKODU", If(OZKODKODU, ""))
            .Connection = dbConnCE
            CEdr = .ExecuteReader
            If CEdr.Read Then
                SetComboOZELKOD = CEdr("OZKODKODU") & "-" & CEdr("OZKODACIKLAMA")
            End If
            CEdr.Close()
            CEdr.Dispose()
            .Dispose()
        End With
        Exit Function
ERR_:
        If Not CEdr Is Nothing Then
            CEdr.Close()
        End If
        MsgBox("HATA:()" & Err.Number & " - " & Err.Description)
    End Function
#End Region

#Region "DATABASE OPERATIONS"
    Public Function Send_tbIRSFIS() As Boolean
        On Error GoTo ERR_
        Dim ceCmd As New SqlServerCe.SqlCeCommand, ceCmdSub As New SqlServerCe.SqlCeCommand, CEdr As SqlServerCe.SqlCeDataReader
        Dim lINSERT_IRSFIS As Int64
        Dim bDB As Boolean
        Send_tbIRSFIS = False
        ' The local connection is checked before the remote one is opened, so a missing local
        ' database never opens the remote link.
        If dbConnCE.State <> ConnectionState.Open Then
            MsgBox("Yerel veri tabanı bağlantısı yok!", MsgBoxStyle.Information)
            Exit Function
        End If
        bDB = False
        If StartDBConn() = False Then
            MsgBox("Uzak sunucu bağlantısı yapılamadı!", MsgBoxStyle.Information)
            Exit Function
        End If
        bDB = True
        With ceCmdSub
            .Connection = dbConnCE
        End With
        With ceCmd
            .Connection = dbConnCE
            ' Selects local waybills with bTransfer 0 from the waybill module.
            .CommandText = "SELECT MID FROM tbIRSFIS " & " WHERE bTransfer=" & 0 & " AND IRSFISKAYNAK=" & ModuleNumber.Irsaliyeler & " "
            CEdr = .ExecuteReader
            While CEdr.Read
                ' From here on, any failure jumps to ONCEKI_, which ends the whole run at the
                ' first failing record. Records after it are not tried.
                On Error GoTo ONCEKI_
                lINSERT_IRSFIS = 0
                lINSERT_IRSFIS = INSERT_IRSFIS(CEdr("MID"))
            End While
            CEdr.Close()
            CEdr.Dispose()
            .Dispose()
        End With
        If bDB Then StopDBConn()
        Send_tbIRSFIS = True
        Exit Function
ONCEKI_:
        Send_tbIRSFIS = False
        ' This handler is reached only after the remote connection was opened, so it closes that
        ' connection without checking bDB.
        StopDBConn()
        If Not CEdr Is Nothing Then
            CEdr.Close()
        End If
        MsgBox("RollBack:Send_tbIRSFIS: Hata:" & Err.Number & "-" & Err.Description)
        Exit Function
ERR_:
        If Not CEdr Is Nothing Then
            CEdr.Close()
        End If
        If bDB Then StopDBConn()
        MsgBox("Send_tbSTKFIS: Hata:" & Err.Number & "-" & Err.Description)
    End Function
    ''' <summary>
    ''' Follows the same flow as Send_tbIRSFIS, for invoices from the invoice module, passing each
    ''' MID to INSERT_FATFIS_SQL.
    ''' </summary>
    Public Function Send_tbFATFIS() As Boolean
        On Error GoTo ERR_
        Dim ceCmd As New SqlServerCe.SqlCeCommand, ceCmdSub As New SqlServerCe.SqlCeCommand, CEdr As SqlServerCe.SqlCeDataReader
        Dim lINSERT_FATFIS As String
        Dim bDB As Boolean
        Send_tbFATFIS = False
        If dbConnCE.State <> ConnectionState.Open Then
            MsgBox("Yerel veri tabanı bağlantısı yok!", MsgBoxStyle.Information)
            Exit Function
        End If
        bDB = False
        If StartDBConn() = False Then
            MsgBox("Uzak sunucu bağlantısı yapılamadı!", MsgBoxStyle.Information)
            Exit Function
        End If
        bDB = True
        With ceCmdSub
            .Connection = dbConnCE
        End With
        With ceCmd
            .Connection = dbConnCE
            .CommandText = "SELECT MID FROM tbFATFIS " & " WHERE bTransfer=" & 0 & " AND FATFISKAYNAK=" & ModuleNumber.Faturalar & ""
            CEdr = .ExecuteReader
            While CEdr.Read
                ' As in Send_tbIRSFIS, a failure on any record stops the run through ONCEKI_.
                On Error GoTo ONCEKI_
                lINSERT_FATFIS = ""
                lINSERT_FATFIS = INSERT_FATFIS_SQL(CEdr("MID"))
            End While
            CEdr.Close()
            CEdr.Dispose()
            .Dispose()
        End With
        If bDB Then StopDBConn()
        Send_tbFATFIS = True
        Exit Function
ONCEKI_:
        Send_tbFATFIS = False
        StopDBConn()
        If Not CEdr Is Nothing Then
            CEdr.Close()
        End If
        MsgBox("RollBack:Send_tbFATFIS: Hata:" & Err.Number & "-" & Err.Description)
        Exit Function
ERR_:
        If Not CEdr Is Nothing Then
            CEdr.Close()
        End If
        If bDB Then StopDBConn()
        MsgBox("Send_tbSTKFIS: Hata:" & Err.Number & "-" & Err.Description)
    End Function
#End Region

#Region "LIST DESIGN"
    Public Property ListDesignFisDetay() As Object
        Get
            ' The getter always returns this fixed layout name.
            Return "ListFisDetay_V1.0"
        End Get
        Set(ByVal value As Object)
            value = ListDesignFisDetay
        End Set
    End Property
#End Region
End Module
