' Fills the unit, dimension-1 and dimension-2 combo boxes of the item form, reading either from
' the local SQL CE database or from the remote SQL Server, and handles the form's OK and Cancel
' buttons. Each loader clears its combo first, then branches on bOnlineStokKart: 0 reads through
' dbConnCE, which must already be open, and any other value opens dbConn with StartDBConn and
' closes it again with StopDBConn. The per-stock loaders first read the RENKBEDEN rows linked to
' cSTKKART.STKKOD through STKBOYUT and fall back to every row of that dimension when none match,
' while the All loaders always read the full list. Every loader returns True on success and False
' after showing a message box, and its On Error handler closes any reader it opened and the remote
' connection it started.
Partial Public Class frmFisItem
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Fills cboSTKBIRIM with every STKBIRIMKOD in the unit table; there is no ORDER BY, so items
    ''' appear in whatever order the database returns them, and a code stored twice is listed twice.
    ''' </summary>
    Private Function LoadComboBirim() As Boolean
        Dim bUzakBaglantiAcik As Boolean
        ' From here on, any runtime error jumps to hata, including a failed ExecuteReader or CStr
        ' on a NULL column, which throws for DBNull; the combo then keeps whatever items were
        ' added before the failure.
        On Error GoTo hata
        Dim Command As SqlServerCe.SqlCeCommand
        Dim oCommand As SqlClient.SqlCommand
        Dim cSTKBIRIM As clsSTKBIRIM
        Dim bsonuc As Boolean = False
        Dim cmdOutput As SqlServerCe.SqlCeDataReader
        Dim ocmdOutput As SqlClient.SqlDataReader
        Dim sSQL As String = ""
        cSTKBIRIM = New clsSTKBIRIM(True)
        cboSTKBIRIM.Items.Clear()
        ' 0 selects the local SQL CE tables, whose names carry the tb prefix; any other value
        ' selects the server tables of the same name without the prefix.
        If bOnlineStokKart = 0 Then
            'yerel tablodan işlem yapılacak
            Command = New SqlServerCe.SqlCeCommand
            ' This method never opens or closes dbConnCE; it only refuses to run when the
            ' connection is not already open, returning False with cboSTKBIRIM left empty.
            If dbConnCE.State <> ConnectionState.Open Then
                ' bir hata varsa mesaj ver
                MsgBox("Yerel veri tabanı bağlantı hatası!", MsgBoxStyle.Information)
                'çıkış yap
                Return bsonuc
            End If
            With Command
                .Connection = dbConnCE
                'sql komutu içine kayıtlı bir sorguyu yaz
                .CommandText = "SELECT     STKBIRIMKOD FROM tbSTKBIRIM"
                ' sorguyu çalıştır ve verileri cmdoutput değişkeni içine yükle
                cmdOutput = .ExecuteReader()
            End With
            ' Each row becomes one plain-text item, so the combo holds only the code with no
            ' separate key.
            While cmdOutput.Read()
                ' Birim değerini al
                cboSTKBIRIM.Items.Add(CStr(cmdOutput("STKBIRIMKOD")))
            End While
            ' The reader is closed before the command is disposed, so nothing stays attached to
            ' the shared local connection.
            cmdOutput.Close()
            cmdOutput.Dispose()
            Command.Dispose()
        Else
            'sunucu tablosundan işlem yapılacak
            oCommand = New SqlClient.SqlCommand
            ' StartDBConn opens the shared remote connection dbConn; when it fails, the method
            ' returns before bUzakBaglantiAcik is set, so StopDBConn is not called for a
            ' connection that never opened.
            If StartDBConn() = False Then
                ' bir hata varsa mesaj ver
                MsgBox("Uzak sunucu bağlantısı yapılamadı!", MsgBoxStyle.Information)
                'çıkış yap
                Return bsonuc
            End If
            ' Set only after the connection opened, so the hata handler calls StopDBConn only when
            ' there is something to close.
            bUzakBaglantiAcik = True
            ' WITH (NOLOCK) reads without taking shared locks, so the list can include rows from
            ' transactions that have not yet committed.
            With oCommand
                .Connection = dbConn
                'sql komutu içine kayıtlı bir sorguyu yaz
                .CommandText = "SELECT     STKBIRIMKOD FROM STKBIRIM WITH (NOLOCK)"
                ' sorguyu çalıştır ve verileri cmdoutput değişkeni içine yükle
                ocmdOutput = .ExecuteReader()
            End With
            While ocmdOutput.Read()
                cboSTKBIRIM.Items.Add(CStr(ocmdOutput("STKBIRIMKOD")))
            End While
            ocmdOutput.Close()
            ' The reader is closed before StopDBConn, so the connection is released with no reader
            ' still open on it.
            If bUzakBaglantiAcik = True Then StopDBConn()
        End If
        Return True
' Error exit: closes whichever reader exists, closes the remote connection if this call opened it,
' shows the error number and text, and returns False.
hata:
        'hata olursa kapat
        If TypeOf cmdOutput Is Object Then cmdOutput.Close()
        ' TypeOf x Is Object is False when x is Nothing, so only a reader that was actually
        ' assigned gets closed; the branch that was not taken leaves its reader Nothing.
        If TypeOf ocmdOutput Is Object Then ocmdOutput.Close()
        If bUzakBaglantiAcik = True Then StopDBConn()
        'hata mesajı ver
        MsgBox("Hata:" & Err.Number & "-" & Err.Description)
        Return bsonuc
    End Function

    ''' <summary>
    ''' Fills cboRENK with the dimension-1 entries (RBBOYUT = 1) linked to the current stock code
    ''' through STKBOYUT.STKBOYBOYUT1, or with every dimension-1 entry when the stock has none
    ''' linked.
    ''' </summary>
    Private Function LoadComboRenk() As Boolean
        On Error GoTo hata
        Dim bUzakBaglantiAcik, bLine As Boolean
        Dim Command As SqlServerCe.SqlCeCommand
        Dim oCommand As SqlClient.SqlCommand
        Dim cRENKBEDEN As clsRENKBEDEN
        Dim cSTKBOYUT As clsSTKBOYUT
        Dim bsonuc As Boolean = False
        Dim cmdOutput As SqlServerCe.SqlCeDataReader
        Dim ocmdOutput As SqlClient.SqlDataReader
        Dim sSQL As String = ""
        cRENKBEDEN = New clsRENKBEDEN(True)
        cSTKBOYUT = New clsSTKBOYUT(True)
        ' bLine records whether the stock-specific query returned at least one row; it decides
        ' whether the full-list fallback runs.
        bLine = False
        cboRENK.Items.Clear()
        If bOnlineStokKart = 0 Then
            'yerel tablodan işlem yapılacak
            Command = New SqlServerCe.SqlCeCommand
            ' As in LoadComboBirim, the local connection must already be open; nothing is queried
            ' otherwise.
            If dbConnCE.State <> ConnectionState.Open Then
                ' bir hata varsa mesaj ver
                MsgBox("Yerel veri tabanı bağlantı hatası!", MsgBoxStyle.Information)
                'çıkış yap
                Return bsonuc
            End If
            With Command
                .Connection = dbConnCE
                ' Stok Kodu İçin Bir Renk Grubu Varsa Getir Yoksa Tüm Renkleri Getir
                .CommandText = "SELECT     tbRENKBEDEN.RBNO, tbRENKBEDEN.RBKOD, tbRENKBEDEN.RBACIKLAMA FROM         tbSTKBOYUT INNER JOIN " & _
                                  "                      tbRENKBEDEN ON tbSTKBOYUT.STKBOYBOYUT1 = tbRENKBEDEN.RBNO WHERE     (tbSTKBOYUT.STKBOYSTOKKOD = " & _
                                  "@STKKOD) AND (tbRENKBEDEN.RBBOYUT = 1) ORDER BY tbRENKBEDEN.RBKOD"
                ' The stock code is trimmed before binding, so leading or trailing spaces in
                ' cSTKKART.STKKOD do not prevent a match; cSTKKART must be set before this runs.
                .Parameters.Add(New SqlServerCe.SqlCeParameter("@STKKOD", Trim(cSTKKART.STKKOD)))
                ' sorguyu çalıştır ve verileri cmdoutput değişkeni içine yükle
                cmdOutput = .ExecuteReader()
            End With
            ' Each item is built as RBNO-RBKOD RBACIKLAMA; for example RBNO 12, RBKOD A1 and
            ' RBACIKLAMA Blue give the text 12-A1 Blue, so the number is whatever precedes the
            ' first hyphen.
            While cmdOutput.Read()
                bLine = True
                cboRENK.Items.Add(CStr(cmdOutput("RBNO")) & "-" & CStr(cmdOutput("RBKOD")) & " " & CStr(cmdOutput("RBACIKLAMA")))
            End While
            'bu sorgudan veri cikmadiysa tum renkleri listele
            cmdOutput.Close()
            ' The first reader is closed and disposed before the same command is executed again
            ' for the fallback.
            cmdOutput.Dispose()
            ' Example: a stock code with no STKBOYUT rows yields no rows, bLine stays False and
            ' the full dimension-1 list is loaded instead; one matching row is enough to skip the
            ' fallback.
            If bLine = False Then
                With Command
                    .Connection = dbConnCE
                    ' The fallback text has no @STKKOD, so the parameter added for the first query
                    ' is removed from the reused command.
                    .Parameters.Clear()
                    .CommandText = "SELECT     RBNO, RBKOD, RBACIKLAMA FROM         tbRENKBEDEN WHERE     (RBBOYUT = 1) ORDER BY RBKOD"
                    cmdOutput = .ExecuteReader()
                End With
                While cmdOutput.Read()
                    bLine = True
                    cboRENK.Items.Add(CStr(cmdOutput("RBNO")) & "-" & CStr(cmdOutput("RBKOD")) & " " & CStr(cmdOutput("RBACIKLAMA")))
                End While
                cmdOutput.Close()
                cmdOutput.Dispose()
            End If
            ' The command is disposed once, after both the stock-specific query and the optional
            ' fallback have used it.
            Command.Dispose()
        Else
            'sunucudan yapilacak islemler
            'sunucu tablosundan işlem yapılacak
            oCommand = New SqlClient.SqlCommand
            ' bUzakBaglantiAcik tells the error handler whether StartDBConn succeeded. StopDBConn is only
            ' called for a connection that was actually opened here.
            bUzakBaglantiAcik = False
            If StartDBConn() = False Then
                ' bir hata varsa mesaj ver
                MsgBox("Uzak sunucu bağlantısı yapılamadı!", MsgBoxStyle.Information)
                'çıkış yap
                Return bsonuc
            End If
            bUzakBaglantiAcik = True
            With oCommand
                .Connection = dbConn
                ' Stok Kodu İçin Bir Renk Grubu Varsa Getir Yoksa Tüm Renkleri Getir
                .CommandText = "SELECT     RENKBEDEN.RBNO, RENKBEDEN.RBKOD, RENKBEDEN.RBACIKLAMA FROM         STKBOYUT INNER JOIN " & _
                                  "                      RENKBEDEN ON STKBOYUT.STKBOYBOYUT1 = RENKBEDEN.RBNO WHERE     (STKBOYUT.STKBOYSTOKKOD = " & _
                                  "@STKKOD) AND (RENKBEDEN.RBBOYUT = 1) ORDER BY RENKBEDEN.RBKOD"
                ' Same trimmed stock-code parameter as the local branch, bound as a SqlClient
                ' parameter for the server query.
                .Parameters.Add(New SqlClient.SqlParameter("@STKKOD", Trim(cSTKKART.STKKOD)))
                ' sorguyu çalıştır ve verileri cmdoutput değişkeni içine yükle
                ocmdOutput = .ExecuteReader()
            End With
            While ocmdOutput.Read()
                ' Renk bu stok kodu için tanimli
                bLine = True
                cboRENK.Items.Add(CStr(ocmdOutput("RBNO")) & "-" & CStr(ocmdOutput("RBKOD")) & " " & CStr(ocmdOutput("RBACIKLAMA")))
            End While
            'bu sorgudan veri cikmadiysa tum renkleri listele
            ocmdOutput.Close()
            ' The first reader is closed above because a SqlConnection allows only one open reader
            ' at a time unless multiple active result sets are enabled; executing the fallback
            ' with it still open would throw.
            If bLine = False Then
                With oCommand
                    .Connection = dbConn
                    ' Server fallback: every dimension-1 entry ordered by RBKOD, produced in the
                    ' same item format as the stock-specific rows.
                    .CommandText = "SELECT     RBNO, RBKOD, RBACIKLAMA FROM         RENKBEDEN WHERE     (RBBOYUT = 1) ORDER BY RBKOD"
                    ocmdOutput = .ExecuteReader()
                End With
                While ocmdOutput.Read()
                    cboRENK.Items.Add(CStr(ocmdOutput("RBNO")) & "-" & CStr(ocmdOutput("RBKOD")) & " " & CStr(ocmdOutput("RBACIKLAMA")))
                End While
                ocmdOutput.Close()
            End If
            ' Normal exit closes the remote connection only after both readers are closed.
            If bUzakBaglantiAcik = True Then StopDBConn()
        End If
        Return True
' Same cleanup as the other loaders; bUzakBaglantiAcik is False when StartDBConn failed, so the
' connection is left alone in that case.
hata:
        'hata olursa kapat
        If TypeOf cmdOutput Is Object Then cmdOutput.Close()
        If TypeOf ocmdOutput Is Object Then ocmdOutput.Close()
        If bUzakBaglantiAcik = True Then StopDBConn()
        'hata mesajı ver
        MsgBox("Hata:" & Err.Number & "-" & Err.Description)
        Return bsonuc
    End Function
    ''' <summary>
    ''' Same flow as LoadComboRenk for dimension 2: rows linked through STKBOYBOYUT2 with RBBOYUT =
    ''' 2 go into cboBEDEN, falling back to every RBBOYUT = 2 entry when the stock has none linked.
    ''' </summary>
    Private Function LoadComboBeden() As Boolean
        On Error GoTo hata
        Dim bUzakBaglantiAcik, bLine As Boolean
        Dim Command As SqlServerCe.SqlCeCommand
        Dim oCommand As SqlClient.SqlCommand
        Dim cRENKBEDEN As clsRENKBEDEN
        Dim cSTKBOYUT As clsSTKBOYUT
        Dim bsonuc As Boolean = False
        Dim cmdOutput As SqlServerCe.SqlCeDataReader
        Dim ocmdOutput As SqlClient.SqlDataReader
        Dim sSQL As String = ""
        cRENKBEDEN = New clsRENKBEDEN(True)
        cSTKBOYUT = New clsSTKBOYUT(True)
        bLine = False
        ' Clearing first means repeated calls never accumulate items; on an early return or an
        ' error the combo stays empty or partly filled.
        cboBEDEN.Items.Clear()
        If bOnlineStokKart = 0 Then
            'yerel tablodan işlem yapılacak
            Command = New SqlServerCe.SqlCeCommand
            If dbConnCE.State <> ConnectionState.Open Then
                ' bir hata varsa mesaj ver
                MsgBox("Yerel veri tabanı bağlantı hatası!", MsgBoxStyle.Information)
                'çıkış yap
                Return bsonuc
            End If
            With Command
                .Connection = dbConnCE
                ' Stok Kodu İçin Bir Renk Grubu Varsa Getir Yoksa Tüm Renkleri Getir
                .CommandText = "SELECT     tbRENKBEDEN.RBNO, tbRENKBEDEN.RBKOD, tbRENKBEDEN.RBACIKLAMA FROM         tbSTKBOYUT INNER JOIN " & _
                                  "                      tbRENKBEDEN ON tbSTKBOYUT.STKBOYBOYUT2 = tbRENKBEDEN.RBNO WHERE     (tbSTKBOYUT.STKBOYSTOKKOD = " & _
                                  "@STKKOD) AND (tbRENKBEDEN.RBBOYUT = 2) ORDER BY tbRENKBEDEN.RBKOD"
                ' Binds the trimmed stock code; cSTKKART must already hold the item's stock code.
                .Parameters.Add(New SqlServerCe.SqlCeParameter("@STKKOD", Trim(cSTKKART.STKKOD)))
                ' sorguyu çalıştır ve verileri cmdoutput değişkeni içine yükle
                cmdOutput = .ExecuteReader()
            End With
            While cmdOutput.Read()
                bLine = True
                ' Items use the same RBNO-RBKOD RBACIKLAMA text as cboRENK, so both combos can be
                ' read the same way.
                cboBEDEN.Items.Add(CStr(cmdOutput("RBNO")) & "-" & CStr(cmdOutput("RBKOD")) & " " & CStr(cmdOutput("RBACIKLAMA")))
            End While
            'bu sorgudan veri cikmadiysa tum renkleri listele
            cmdOutput.Close()
            cmdOutput.Dispose()
            ' The fallback runs only when the linked query returned no rows; a NULL column in the
            ' first query jumps to hata instead and the fallback is never reached.
            If bLine = False Then
                With Command
                    .Connection = dbConnCE
                    ' Removes @STKKOD, which the fallback text does not use, from the reused local
                    ' command.
                    .Parameters.Clear()
                    .CommandText = "SELECT     RBNO, RBKOD, RBACIKLAMA FROM         tbRENKBEDEN WHERE     (RBBOYUT = 2) ORDER BY RBKOD"
                    cmdOutput = .ExecuteReader()
                End With
                While cmdOutput.Read()
                    cboBEDEN.Items.Add(CStr(cmdOutput("RBNO")) & "-" & CStr(cmdOutput("RBKOD")) & " " & CStr(cmdOutput("RBACIKLAMA")))
                End While
                cmdOutput.Close()
                cmdOutput.Dispose()
            End If
            Command.Dispose()
        Else
            'sunucudan yapilacak islemler
            'sunucu tablosundan işlem yapılacak
            oCommand = New SqlClient.SqlCommand
            ' Reset before StartDBConn so the handler skips StopDBConn when the open fails.
            bUzakBaglantiAcik = False
            If StartDBConn() = False Then
                ' bir hata varsa mesaj ver
                MsgBox("Uzak sunucu bağlantısı yapılamadı!", MsgBoxStyle.Information)
                'çıkış yap
                Return bsonuc
            End If
            bUzakBaglantiAcik = True
            With oCommand
                .Connection = dbConn
                ' Stok Kodu İçin Bir Renk Grubu Varsa Getir Yoksa Tüm Renkleri Getir
                .CommandText = "SELECT     RENKBEDEN.RBNO, RENKBEDEN.RBKOD, RENKBEDEN.RBACIKLAMA FROM         STKBOYUT INNER JOIN " & _
                                  "                      RENKBEDEN ON STKBOYUT.STKBOYBOYUT2 = RENKBEDEN.RBNO WHERE     (STKBOYUT.STKBOYSTOKKOD = " & _
                                  "@STKKOD) AND (RENKBEDEN.RBBOYUT = 2) ORDER BY RENKBEDEN.RBKOD"
                .Parameters.Add(New SqlClient.SqlParameter("@STKKOD", Trim(cSTKKART.STKKOD)))
                ' sorguyu çalıştır ve verileri cmdoutput değişkeni içine yükle
                ocmdOutput = .ExecuteReader()
            End With
            While ocmdOutput.Read()
                ' Renk bu stok kodu için tanimli
                bLine = True
                cboBEDEN.Items.Add(CStr(ocmdOutput("RBNO")) & "-" & CStr(ocmdOutput("RBKOD")) & " " & CStr(ocmdOutput("RBACIKLAMA")))
            End While
            'bu sorgudan veri cikmadiysa tum renkleri listele
            ocmdOutput.Close()
            ' The first server reader is already closed, so the same connection can run the
            ' fallback query.
            If bLine = False Then
                With oCommand
                    .Connection = dbConn
                    .CommandText = "SELECT     RBNO, RBKOD, RBACIKLAMA FROM         RENKBEDEN WHERE     (RBBOYUT = 2) ORDER BY RBKOD"
                    ocmdOutput = .ExecuteReader()
                End With
                While ocmdOutput.Read()
                    cboBEDEN.Items.Add(CStr(ocmdOutput("RBNO")) & "-" & CStr(ocmdOutput("RBKOD")) & " " & CStr(ocmdOutput("RBACIKLAMA")))
                End While
                ocmdOutput.Close()
            End If
            ' Closes the connection this call opened, after every reader on it has been closed.
            If bUzakBaglantiAcik = True Then StopDBConn()
        End If
        Return True
hata:
        'hata olursa kapat
        If TypeOf cmdOutput Is Object Then cmdOutput.Close()
        If TypeOf ocmdOutput Is Object Then ocmdOutput.Close()
        If bUzakBaglantiAcik = True Then StopDBConn()
        'hata mesajı ver
        MsgBox("Hata:" & Err.Number & "-" & Err.Description)
        Return bsonuc
    End Function
    ''' <summary>
    ''' Fills cboRENK with every dimension-1 entry (RBBOYUT = 1) ordered by RBKOD, ignoring the
    ''' current stock code, so cSTKKART is not needed here.
    ''' </summary>
    Private Function LoadComboRenkAll() As Boolean
        On Error GoTo hata
        Dim bUzakBaglantiAcik As Boolean
        Dim Command As SqlServerCe.SqlCeCommand
        Dim oCommand As SqlClient.SqlCommand
        Dim cRENKBEDEN As clsRENKBEDEN
        Dim cSTKBOYUT As clsSTKBOYUT
        Dim bsonuc As Boolean = False
        Dim cmdOutput As SqlServerCe.SqlCeDataReader
        Dim ocmdOutput As SqlClient.SqlDataReader
        Dim sSQL As String = ""
        cRENKBEDEN = New clsRENKBEDEN(True)
        cSTKBOYUT = New clsSTKBOYUT(True)
        ' Clears the same combo that LoadComboRenk fills, so whichever loader runs last decides
        ' the list.
        cboRENK.Items.Clear()
        If bOnlineStokKart = 0 Then
            'yerel tablodan işlem yapılacak
            Command = New SqlServerCe.SqlCeCommand
            If dbConnCE.State <> ConnectionState.Open Then
                ' bir hata varsa mesaj ver
                MsgBox("Yerel veri tabanı bağlantı hatası!", MsgBoxStyle.Information)
                'çıkış yap
                Return bsonuc
            End If
            With Command
                .Connection = dbConnCE
                .CommandText = "SELECT     tbRENKBEDEN.RBNO, tbRENKBEDEN.RBKOD, tbRENKBEDEN.RBACIKLAMA FROM         tbRENKBEDEN WHERE " & _
                "    (tbRENKBEDEN.RBBOYUT = 1) ORDER BY tbRENKBEDEN.RBKOD"
                ' No parameters are used; the only filter is the fixed RBBOYUT value in the text.
                cmdOutput = .ExecuteReader()
            End With
            While cmdOutput.Read()
                cboRENK.Items.Add(CStr(cmdOutput("RBNO")) & "-" & CStr(cmdOutput("RBKOD")) & " " & CStr(cmdOutput("RBACIKLAMA")))
            End While
            cmdOutput.Close()
            cmdOutput.Dispose()
            Command.Dispose()
        Else
            'sunucudan yapilacak islemler
            'sunucu tablosundan işlem yapılacak
            oCommand = New SqlClient.SqlCommand
            ' Reset before the open attempt, as in the other server branches.
            bUzakBaglantiAcik = False
            If StartDBConn() = False Then
                ' bir hata varsa mesaj ver
                MsgBox("Uzak sunucu bağlantısı yapılamadı!", MsgBoxStyle.Information)
                'çıkış yap
                Return bsonuc
            End If
            bUzakBaglantiAcik = True
            With oCommand
                .Connection = dbConn
                .CommandText = "SELECT     RENKBEDEN.RBNO, RENKBEDEN.RBKOD, RENKBEDEN.RBACIKLAMA FROM         RENKBEDEN WHERE     (RENKBEDEN.RBBOYUT = 1) ORDER BY RENKBEDEN.RBKOD"
                ocmdOutput = .ExecuteReader()
            End With
            While ocmdOutput.Read()
                cboRENK.Items.Add(CStr(ocmdOutput("RBNO")) & "-" & CStr(ocmdOutput("RBKOD")) & " " & CStr(ocmdOutput("RBACIKLAMA")))
            End While
            ocmdOutput.Close()
            ' Closes the remote connection after the single reader is closed.
            If bUzakBaglantiAcik = True Then StopDBConn()
        End If
        Return True
' Error exit with the same cleanup and False result as the other loaders.
hata:
        'hata olursa kapat
        If TypeOf cmdOutput Is Object Then cmdOutput.Close()
        If TypeOf ocmdOutput Is Object Then ocmdOutput.Close()
        If bUzakBaglantiAcik = True Then StopDBConn()
        'hata mesajı ver
        MsgBox("Hata:" & Err.Number & "-" & Err.Description)
        Return bsonuc
    End Function

    ''' <summary>
    ''' Fills cboBEDEN with every dimension-2 entry (RBBOYUT = 2) ordered by RBKOD, independent of
    ''' the stock code; it replaces whatever LoadComboBeden put there.
    ''' </summary>
    Private Function LoadComboBedenAll() As Boolean
        On Error GoTo hata
        Dim bUzakBaglantiAcik As Boolean
        Dim Command As SqlServerCe.SqlCeCommand
        Dim oCommand As SqlClient.SqlCommand
        Dim cRENKBEDEN As clsRENKBEDEN
        Dim cSTKBOYUT As clsSTKBOYUT
        Dim bsonuc As Boolean = False
        Dim cmdOutput As SqlServerCe.SqlCeDataReader
        Dim ocmdOutput As SqlClient.SqlDataReader
        Dim sSQL As String = ""
        cRENKBEDEN = New clsRENKBEDEN(True)
        cSTKBOYUT = New clsSTKBOYUT(True)
        ' Items are cleared even when the later connection check fails, so a False result leaves
        ' cboBEDEN empty.
        cboBEDEN.Items.Clear()
        If bOnlineStokKart = 0 Then
            'yerel tablodan işlem yapılacak
            Command = New SqlServerCe.SqlCeCommand
            If dbConnCE.State <> ConnectionState.Open Then
                ' bir hata varsa mesaj ver
                MsgBox("Yerel veri tabanı bağlantı hatası!", MsgBoxStyle.Information)
                'çıkış yap
                Return bsonuc
            End If
            With Command
                .Connection = dbConnCE
                .CommandText = "SELECT     tbRENKBEDEN.RBNO, tbRENKBEDEN.RBKOD, tbRENKBEDEN.RBACIKLAMA FROM         tbRENKBEDEN WHERE " & _
                "    (tbRENKBEDEN.RBBOYUT = 2) ORDER BY tbRENKBEDEN.RBKOD"
                ' Executes on the open local connection; an exception here or in the loop goes to
                ' hata.
                cmdOutput = .ExecuteReader()
            End With
            While cmdOutput.Read()
                cboBEDEN.Items.Add(CStr(cmdOutput("RBNO")) & "-" & CStr(cmdOutput("RBKOD")) & " " & CStr(cmdOutput("RBACIKLAMA")))
            End While
            cmdOutput.Close()
            cmdOutput.Dispose()
            Command.Dispose()
        Else
            'sunucudan yapilacak islemler
            'sunucu tablosundan işlem yapılacak
            oCommand = New SqlClient.SqlCommand
            ' Marks the remote connection as not yet opened by this call.
            bUzakBaglantiAcik = False
            If StartDBConn() = False Then
                ' bir hata varsa mesaj ver
                MsgBox("Uzak sunucu bağlantısı yapılamadı!", MsgBoxStyle.Information)
                'çıkış yap
                Return bsonuc
            End If
            ' From here an error makes hata call StopDBConn.
            bUzakBaglantiAcik = True
            With oCommand
                .Connection = dbConn
                .CommandText = "SELECT     RENKBEDEN.RBNO, RENKBEDEN.RBKOD, RENKBEDEN.RBACIKLAMA FROM         RENKBEDEN WHERE     (RENKBEDEN.RBBOYUT = 2) ORDER BY RENKBEDEN.RBKOD"
                ocmdOutput = .ExecuteReader()
            End With
            While ocmdOutput.Read()
                cboBEDEN.Items.Add(CStr(ocmdOutput("RBNO")) & "-" & CStr(ocmdOutput("RBKOD")) & " " & CStr(ocmdOutput("RBACIKLAMA")))
            End While
            ocmdOutput.Close()
            ' Normal exit closes the remote connection.
            If bUzakBaglantiAcik = True Then StopDBConn()
        End If
        Return True
' Closes whichever reader exists, stops the remote connection if opened here, reports the error
' and returns False.
hata:
        'hata olursa kapat
        If TypeOf cmdOutput Is Object Then cmdOutput.Close()
        If TypeOf ocmdOutput Is Object Then ocmdOutput.Close()
        If bUzakBaglantiAcik = True Then StopDBConn()
        'hata mesajı ver
        MsgBox("Hata:" & Err.Number & "-" & Err.Description)
        Return bsonuc
    End Function


    ''' <summary>
    ''' Records Cancel in Result before closing, so the form ends with a Cancel result without
    ''' calling Tamam.
    ''' </summary>
    Private Sub cmdVazgec_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnVazgec.Click
        Result = MsgBoxResult.Cancel
        Me.Close()
    End Sub

    ''' <summary>
    ''' Tamam decides whether the form may close; when it returns False, Result is left unchanged
    ''' and the form stays open so the entry can be corrected.
    ''' </summary>
    Private Sub cmdTamam_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnTamam.Click
        If Tamam() = True Then
            Result = MsgBoxResult.Ok
            Me.Close()
        End If

    End Sub

End Class
