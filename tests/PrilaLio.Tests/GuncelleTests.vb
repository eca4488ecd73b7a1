''' <summary>Job 7: Güncelle (frmGuncelle) against the SQL Server stand-in, opened as the main menu opens it.</summary>
Public Class GuncelleTests
    ''' <summary>Rows of the ERP's card, stock, price, depot and master tables, put in through the stand-in.</summary>
    Friend Shared Sub PutServerRows(srv As ServerStandIn)
        srv.Exec("INSERT INTO STKKART (STKKOD, STKCINSI, STKBIRIM, STKCALFLAG) VALUES ('S1', 'Stok Bir', 'AD', 1);" &
                 "INSERT INTO STKBARKOD (STKBARKOD, STKBARSTKKOD, STKBARKATSAYI) VALUES ('8690001', 'S1', 1);" &
                 "INSERT INTO STKFIYAT (STKFIYSTKKOD, STKFIYNO, STKFIYTUTAR) VALUES ('S1', 1, 12.5);" &
                 "INSERT INTO CARKART (CARKOD, CARUNVAN, CARCALFLAG) VALUES ('C1', 'Cari Bir', 1);" &
                 "INSERT INTO DEPO (DEPKOD, DEPADI) VALUES ('01', 'Merkez');" &
                 "INSERT INTO ZENDARIA_MASTER..KDVKISIM (KDVKISNO, KDVKISORAN) VALUES (1, 18)")
    End Sub

    ''' <summary>Opens Güncelle as the main menu does after the licence check and clicks one of its buttons.</summary>
    Friend Shared State As String

    Friend Shared Sub ClickInGuncelle(click As Func(Of frmGuncelle, Button), Optional showTumKart As Boolean = True)
        Dim clicked = False
        FormHandler = Function(f)
                          Dim g = TryCast(f, frmGuncelle)
                          If g IsNot Nothing AndAlso Not clicked Then
                              clicked = True ' clicked after this tick, so the boxes it shows are answered
                              g.BeginInvoke(Sub()
                                                click(g).PerformClick()
                                                State = g.txtState.Text
                                                g.Close()
                                            End Sub)
                          End If
                          Return True
                      End Function
        With New frmGuncelle
            .FormShow(showTumKart)
            .Dispose()
        End With
        Assert.True(clicked)
    End Sub

    Private Shared Function LocalCount(sql As String) As Integer
        Using c As New SqlServerCe.SqlCeCommand With {.Connection = dbConnCE, .CommandText = sql}
            Return CInt(c.ExecuteScalar())
        End Using
    End Function

    <Fact>
    Public Sub FullDownloadFillsTheLocalCardStockPriceDepotTables()
        Ui.Run(Sub()
                   StartProgram()
                   Using srv As New ServerStandIn()
                       srv.PointProgramAtIt()
                       PutServerRows(srv)
                       ClickInGuncelle(Function(g) g.btnTumunuIndir)
                       Assert.Equal("", String.Join(" | ", Messages))
                       Assert.Equal("", srv.Errors)
                       Assert.Equal(1, LocalCount("SELECT COUNT(*) FROM tbSTKKART WHERE STKKOD = 'S1'"))
                       Assert.Equal(1, LocalCount("SELECT COUNT(*) FROM tbCARKART WHERE CARKOD = 'C1'"))
                       Assert.Equal(1, LocalCount("SELECT COUNT(*) FROM tbSTKBARKOD WHERE STKBARKOD = '8690001' AND STKBARSTKKOD = 'S1'"))
                       Assert.Equal(1, LocalCount("SELECT COUNT(*) FROM tbSTKFIYAT WHERE STKFIYSTKKOD = 'S1' AND STKFIYTUTAR = 12.5"))
                       Assert.Equal(1, LocalCount("SELECT COUNT(*) FROM tbDEPO WHERE DEPKOD = '01'"))
                       Assert.Equal(1, LocalCount("SELECT COUNT(*) FROM tbKDVKISIM WHERE KDVKISNO = 1 AND KDVKISORAN = 18"))
                       Assert.Equal("", modDatabase.GetSetting("DownServerTumKart", "x"))
                       Assert.Equal(1, srv.Exec("SELECT COUNT(*) FROM tbProBAR_Variants WHERE sVariant = 'ZENDARIA_DB_CHANGE_V8'"))
                   End Using
               End Sub, 300)
    End Sub

    ''' <summary>Issue 7: after the trigger set-up of a download, a stock card changed on the server (and one added)
    ''' comes down with Değişenleri İndir.</summary>
    <Fact>
    Public Sub ChangedOnlyDownloadBringsTheStockCardChangedOnTheServer()
        Ui.Run(Sub()
                   StartProgram()
                   Using srv As New ServerStandIn()
                       srv.PointProgramAtIt()
                       PutServerRows(srv)
                       ClickInGuncelle(Function(g) g.btnTumunuIndir)
                       srv.Exec("UPDATE STKKART SET STKCINSI = 'Stok Bir Yeni' WHERE STKKOD = 'S1';" &
                                "INSERT INTO STKKART (STKKOD, STKCINSI, STKBIRIM, STKCALFLAG) VALUES ('S2', 'Stok İki', 'AD', 1)")
                       Assert.Equal(2, srv.Exec("SELECT COUNT(*) FROM tbCHANGE_STKKART"))
                       ClickInGuncelle(Function(g) g.btnDegisenleriIndir, False)
                       Assert.Equal("", String.Join(" | ", Messages) & srv.Errors)
                       Assert.Contains("Güncelleme işlemi tamamlandı", State)
                       Assert.Equal(1, LocalCount("SELECT COUNT(*) FROM tbSTKKART WHERE STKKOD = 'S1' AND STKCINSI = 'Stok Bir Yeni'"))
                       Assert.Equal(1, LocalCount("SELECT COUNT(*) FROM tbSTKKART WHERE STKKOD = 'S2'"))
                       Assert.Equal(2, LocalCount("SELECT COUNT(*) FROM tbSTKKART"))
                   End Using
               End Sub, 300)
    End Sub

    ''' <summary>Database optimize compacts db.sdf in place: the downloaded rows stay.</summary>
    <Fact>
    Public Sub CompactKeepsTheDownloadedTables()
        Ui.Run(Sub()
                   StartProgram()
                   Using srv As New ServerStandIn()
                       srv.PointProgramAtIt()
                       PutServerRows(srv)
                       ClickInGuncelle(Function(g) g.btnTumunuIndir)
                   End Using
                   ClickInGuncelle(Function(g) g.btnDBCompact, False)
                   Assert.Empty(Messages)
                   Assert.Contains("Database başarı ile optimize edildi", State)
                   Assert.False(File.Exists(sProgramPath & "db_yedek.sdf"))
                   Assert.Equal(ConnectionState.Open, dbConnCE.State)
                   Assert.Equal(1, LocalCount("SELECT COUNT(*) FROM tbSTKKART WHERE STKKOD = 'S1'"))
                   Assert.Equal(1, LocalCount("SELECT COUNT(*) FROM tbCARKART WHERE CARKOD = 'C1'"))
                   Assert.Equal(1, LocalCount("SELECT COUNT(*) FROM tbSTKFIYAT WHERE STKFIYSTKKOD = 'S1'"))
                   Assert.Equal(1, LocalCount("SELECT COUNT(*) FROM tbDEPO WHERE DEPKOD = '01'"))
               End Sub, 300)
    End Sub
End Class
