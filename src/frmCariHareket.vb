''' <summary>
''' Shows a modal statement of account movements for one account code, with the account's title, its
''' balance and a grid of its entries. FormShow stores the code, builds the grid style and the empty
''' table, loads the data, then opens the dialog. The shared table and code field link these steps
''' with the refresh and print buttons. Data comes from the local SQL Server CE database when
''' bOnlineCariKart is 0; otherwise a remote SQL Server connection is opened and closed around each
''' load. Each method catches its own errors and reports them in a message box instead of raising
''' them.
''' </summary>
Public Class frmCariHareket
    Inherits System.Windows.Forms.Form
#Region " Constructor ve Dispose "
    Public Result As MsgBoxResult

    Public Sub New()
        MyBase.New()
        ' Result starts as Cancel, so closing the dialog any other way also reports Cancel; no
        ' shown code sets another value.
        Result = MsgBoxResult.Cancel
        '
        'Bu çağrı Windows Form Tasarımcısı için gereklidir.
        '
        InitializeComponent()
        'Screen Width and Screen Height
        Me.Width = Screen.PrimaryScreen.WorkingArea.Width
        ' The form is sized to the primary screen's working area, so it fills the screen without
        ' covering the taskbar.
        Me.Height = Screen.PrimaryScreen.WorkingArea.Height
    End Sub
#End Region

#Region " DEĞİŞKENLER "
    ''' <summary>
    ''' Created by Initialize_DataGrid and reused for every reload; its name CARIDOKUM is what ties
    ''' it to the grid's table style.
    ''' </summary>
    Dim dt As DataTable
    ''' <summary>
    ''' Set by FormShow; every query, the code label and printing use this value.
    ''' </summary>
    Dim m_scari_kod As String

#End Region
#Region " GENEL "
    Public Sub FormShow(ByVal cari_kod As String)
        On Error GoTo hata
        m_scari_kod = cari_kod
        ' This must run before RefreshList because it creates dt; in the reverse order
        ' dt.Rows.Clear fails on Nothing and the error handler reports it.
        Initialize_DataGrid()
        RefreshList()
        Me.ShowDialog()

        Exit Sub
hata:
        MsgBox("(FormShow) Hata:" & Err.Number & "-" & Err.Description)
    End Sub
    Private Sub RefreshList()
        Dim loc_cariunvan As String
        Dim loc_cariBakiye As Double
        Dim bOpenConnection As Boolean
        Dim loc_adp As SqlServerCe.SqlCeDataAdapter
        Dim loc_adp_sql As SqlClient.SqlDataAdapter
        Dim drd_ce As SqlServerCe.SqlCeDataReader
        Dim drd_sql As SqlClient.SqlDataReader


        On Error GoTo Hata

        Dim cmdCari As New SqlClient.SqlCommand
        Dim cmdCari_ce As New SqlServerCe.SqlCeCommand
        loc_cariBakiye = 0
        loc_cariunvan = ""
        ' Only the rows are removed; the columns made by the first Fill stay, so later fills add
        ' rows into the same columns.
        dt.Rows.Clear()

        If bOnlineCariKart = 0 Then
            cmdCari_ce.Connection = dbConnCE

            cmdCari_ce.CommandText = "SELECT CARUNVAN,CARBAKIYE FROM tbCARKART WHERE CARKOD = @CARKOD"
            cmdCari_ce.Parameters.AddWithValue("@CARKOD", m_scari_kod)
            drd_ce = cmdCari_ce.ExecuteReader

            ' If no card matches, the title stays empty and the balance stays 0.
            If drd_ce.Read Then
                loc_cariunvan = IfDBNull(drd_ce("CARUNVAN"), "")
                loc_cariBakiye = IfDBNull(drd_ce("CARBAKIYE"), 0)
            End If
            drd_ce.Close()
            drd_ce.Dispose()
            cmdCari_ce.Dispose()

            '''''''''HAREKETLER

            Dim strSQL As String
            ' The aliases must equal the MappingName values set in Initialize_DataGrid, or that
            ' grid column shows nothing. Local rows come in MID order and carry a stored running
            ' balance.
            strSQL = "SELECT Tarih as TARIH,FisTipKod as FISTIPKOD,EvrakNo as EVRAKNO," & _
                "Borc as BORC,Alacak as ALACAK,Bakiye as BAKIYE," & _
                "dtVade as CARHARVADETAR,Aciklama as CARHARACIKLAMA " & _
                "FROM tbCariHareket WHERE CariKod = @CARKOD " & _
                "ORDER BY MID"
            loc_adp = New SqlServerCe.SqlCeDataAdapter(strSQL, dbConnCE)
            loc_adp.SelectCommand.Parameters.AddWithValue("@CARKOD", m_scari_kod)
            loc_adp.Fill(dt)
        Else
            bOpenConnection = StartDBConn()
            ' When the remote connection fails, nothing is loaded: the labels keep their earlier
            ' text and the table stays empty.
            If bOpenConnection = False Then
                MsgBox("Uzak sunucu bağlantısı kurulamadı!", MsgBoxStyle.Information)
                Exit Sub
            End If
            cmdCari.Connection = dbConn

            cmdCari.CommandText = "SELECT CARUNVAN,CARBAKIYE FROM CARKART WHERE CARKOD = @CARKOD"
            cmdCari.Parameters.AddWithValue("@CARKOD", m_scari_kod)
            drd_sql = cmdCari.ExecuteReader

            If drd_sql.Read Then
                loc_cariunvan = IfDBNull(drd_sql("CARUNVAN"), "")
                loc_cariBakiye = IfDBNull(drd_sql("CARBAKIYE"), 0)
            End If
            ' The reader is closed before cmdCari runs again on the same connection.
            drd_sql.Close()

            ''''''''NAKLİ YEKÜN
            cmdCari.CommandText = " SELECT SUM(BORC) as BORC, SUM(ALACAK) as ALACAK FROM ( " & _
            " SELECT CASE CARHARGCFLAG WHEN 1 THEN CARHARTUTAR ELSE 0 END as BORC, " & _
            " CASE CARHARGCFLAG WHEN 1 THEN 0 ELSE CARHARTUTAR  END as ALACAK " & _
            " FROM CARHAR  WHERE CARHARCARKOD = @CARKOD " & _
            " UNION ALL SELECT -BORC, -ALACAK FROM ( " & _
            " SELECT TOP 100 CASE CARHARGCFLAG WHEN 1 THEN CARHARTUTAR ELSE 0 END as BORC, " & _
            " CASE CARHARGCFLAG WHEN 1 THEN 0 ELSE CARHARTUTAR  END as ALACAK FROM CARHAR " & _
            " WHERE CARHARCARKOD = @CARKOD " & _
            " ORDER BY CARHARTAR DESC, CARHARKAYONC DESC, CARHARREFNO DESC, CARHARSIRANO DESC) t) u"


            ' The nakli yekün is debit minus credit over every entry except the latest 100. For
            ' example, older debits of 5000 and credits of 3200 show 1800. The subtracted TOP subquery
            ' must keep the same ORDER BY as the list query below. If it does not, some entries
            ' are counted twice or left out. The @CARKOD parameter added above is still on cmdCari
            ' and serves both uses.
            drd_sql = cmdCari.ExecuteReader
            If drd_sql.Read Then
                lblNakliYekun.Text = "NAKLİ YEKÜN :" & Format(IfDBNull(drd_sql("BORC"), 0) - IfDBNull(drd_sql("ALACAK"), 0), PARA_FORMAT)
            End If
            drd_sql.Close()

            '*************Liste Ekran Doldurma
            Dim strSQL As String
            ' The inner query takes the latest 100 entries, newest first, and the outer ORDER BY
            ' puts them back oldest first, so the list follows the nakli yekün forward in time. A
            ' CARHARGCFLAG of 1 puts the amount in BORC and any other value puts it in ALACAK; for
            ' example, 250 with flag 1 gives BORC 250 and ALACAK 0.
            strSQL = " select CARHARTAR as TARIH,CARHARISTIPKOD as FISTIPKOD,EVRAKNO,BORC,ALACAK, " & _
                "CARHARVADETAR,CARHARACIKLAMA FROM ( " & _
                " SELECT TOP 100 CARHARTAR,CARHARACIKLAMA,CARHARKAYONC,CARHARREFNO,CARHARISTIPKOD,CARHAREVRAKNO as EVRAKNO," & _
                "CASE CARHARGCFLAG WHEN 1 THEN CARHARTUTAR ELSE 0 END as BORC, " & _
                " CASE CARHARGCFLAG WHEN 1 THEN 0 ELSE CARHARTUTAR  END as ALACAK, CARHARVADETAR " & _
                " FROM CARHAR " & _
                " WHERE CARHARCARKOD = @CARKOD " & _
                " ORDER BY CARHARTAR DESC, CARHARKAYONC DESC, CARHARREFNO DESC, CARHARSIRANO DESC " & _
                " ) ss " & _
                " ORDER BY CARHARTAR,CARHARKAYONC,CARHARREFNO "

            loc_adp_sql = New SqlClient.SqlDataAdapter(strSQL, dbConn)
            loc_adp_sql.SelectCommand.Parameters.AddWithValue("@CARKOD", m_scari_kod)
            loc_adp_sql.Fill(dt)
        End If


        ' Both data sources reach this point, so the labels are filled the same way whichever
        ' branch ran.
        lblCariKod.Text = m_scari_kod
        lblUnvan.Text = loc_cariunvan
        lblCariBakiye.Text = "Bakiye:" & Format(loc_cariBakiye, PARA_FORMAT)
        If Not dt Is Nothing Then
            dgList.DataSource = dt
        End If

        If bOnlineCariKart = 0 Then
            If Not loc_adp Is Nothing Then loc_adp.Dispose()
        Else
            If Not loc_adp_sql Is Nothing Then loc_adp_sql.Dispose()
            ' Only a connection that this call opened is stopped.
            If bOpenConnection = True Then
                StopDBConn()
            End If
        End If

        Exit Sub

Hata:
        ' The handler closes whichever readers exist and the remote connection if it was opened,
        ' then reports the error; the adapters are not disposed on this path.
        If Not drd_ce Is Nothing Then drd_ce.Close()
        If Not drd_sql Is Nothing Then drd_sql.Close()
        If bOpenConnection = True Then
            StopDBConn()
        End If
        MsgBox("(RefreshList) Hata:" & Err.Number & "-" & Err.Description)
    End Sub
    Private Sub Initialize_DataGrid()
        On Error GoTo Hata
        ' Each call makes a new table, and its name is passed to DataGridColumnsFormat below so
        ' that the table style applies to this table.
        dt = New DataTable("CARIDOKUM")

        Dim dc1 As Collections.ArrayList
        Dim dcm1 As clsDataGridColumns

        ' Each clsDataGridColumns entry pairs a query column alias with a header text, a value
        ' type and a width.
        dc1 = New Collections.ArrayList
        dcm1 = New clsDataGridColumns
        With dcm1
            .MappingName = "TARIH"
            .HeaderText = "Tarih"
            .Type = eType._DATETIME
            .Width = 100
        End With
        dc1.Add(dcm1)
        dcm1 = New clsDataGridColumns
        With dcm1
            .MappingName = "FISTIPKOD"
            .HeaderText = "Fiş Tipi Kodu"
            .Type = eType._STRING
            .Width = 120
        End With
        dc1.Add(dcm1)
        dcm1 = New clsDataGridColumns
        With dcm1
            .MappingName = "EVRAKNO"
            .HeaderText = "Evrak No"
            .Type = eType._STRING
            .Width = 80
        End With
        dc1.Add(dcm1)
        dcm1 = New clsDataGridColumns
        With dcm1
            .MappingName = "BORC"
            .HeaderText = "Borç"
            .Type = eType._DECIMAL
            .Width = 80
        End With
        dc1.Add(dcm1)
        dcm1 = New clsDataGridColumns
        With dcm1
            .MappingName = "ALACAK"
            .HeaderText = "Alacak"
            .Type = eType._DECIMAL
            .Width = 80
        End With
        dc1.Add(dcm1)
        dcm1 = New clsDataGridColumns
        With dcm1
            .MappingName = "BAKIYE"
            .HeaderText = "Bakiye"
            .Type = eType._DECIMAL
            .Width = 80
        End With
        dc1.Add(dcm1)
        dcm1 = New clsDataGridColumns
        With dcm1
            .MappingName = "CARHARVADETAR"
            .HeaderText = "Vade"
            .Type = eType._DATETIME
            .Width = 80
        End With
        dc1.Add(dcm1)
        dcm1 = New clsDataGridColumns
        With dcm1
            .MappingName = "CARHARACIKLAMA"
            .HeaderText = "Açıklama"
            .Type = eType._STRING
            .Width = 120
        End With
        dc1.Add(dcm1)
        ' The style is built from the table's name and the column list, so the grid formats only
        ' the columns named here.
        dgList.TableStyles.Add(DataGridColumnsFormat(dt.TableName, dc1))
        dgList.RowHeadersVisible = False
        Exit Sub
Hata:
        MsgBox("HATA: Initialize_DataGrid" & Err.Number & " - " & Err.Description)
    End Sub

    Private Sub cmdKapat_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdKapat.Click
        ' Cancel is set again before closing so that the caller sees Cancel after this button.
        Result = MsgBoxResult.Cancel
        Me.Close()
    End Sub
    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        ' Reloads both the header values and the entries for the same account code; the grid style
        ' is not rebuilt.
        RefreshList()
    End Sub

    Private Sub cmdYazdir_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdYazdir.Click
        ' Printing uses the stored account code, not the rows on screen.
        PrintCariDokum(m_scari_kod)
    End Sub
#End Region

End Class
