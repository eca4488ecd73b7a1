Imports System.Data.SqlServerCe

''' <summary>Jobs 15, 17, 18, 20: cash slips, lots, sending documents and shipping orders, through the program's forms.</summary>
Public Class SendAndCashTests

    Private Shared Sub Exec(sql As String)
        Using c As New SqlCeCommand With {.Connection = dbConnCE, .CommandText = sql}
            c.ExecuteNonQuery()
        End Using
    End Sub

    Private Shared Function Scalar(sql As String) As Object
        Using c As New SqlCeCommand With {.Connection = dbConnCE, .CommandText = sql}
            Return c.ExecuteScalar()
        End Using
    End Function

    ''' <summary>The local rows a download from the server leaves for cash slips: types, a register, an account.</summary>
    Private Shared Sub SeedCash()
        For Each o In {New clsKASAFIS(False), New clsKASAHAR(False), New clsKASFISTIP(False), New clsKASGENFISTIP(False),
                       New clsISLEMTIP(False), New clsKASAKART(False), New clsCARFIS(False), New clsCARHAR(False),
                       New clsCARFISTIP(False), New clsCARGENFISTIP(False)}
        Next
        With New clsKASFISTIP(True) : .KASFTMODUL = 38 : .KASFTNO = 1 : .KASFTKOD = "TAH" : .KASFTACIKLAMA = "Nakit Tahsilat" : .KASFTCARFTNO = 1 : .Insert_Local() : End With
        With New clsKASGENFISTIP(True) : .KASGENFTNO = 1 : .KASGENFTKOD = "TAH" : .KASGENFTACIKLAMA = "Tahsilat" : .Insert_Local() : End With
        With New clsKASFISTIP(True) : .KASFTMODUL = 38 : .KASFTNO = 2 : .KASFTKOD = "VIR" : .KASFTACIKLAMA = "Virman" : .Insert_Local() : End With
        With New clsKASGENFISTIP(True) : .KASGENFTNO = 2 : .KASGENFTKOD = "VIR" : .KASGENFTACIKLAMA = "Virman" : .KASGENFTKARSI = 1 : .Insert_Local() : End With
        With New clsISLEMTIP(True) : .ISLEMKONU = 1 : .ISLEMNO = 5 : .ISLEMKOD = "NKT" : .ISLEMACIKLAMA = "Nakit" : .Insert_Local() : End With
        With New clsKASAKART(True) : .KASKOD = "K01" : .KASADI = "Merkez Kasa" : .Insert_Local() : End With
        With New clsCARFISTIP(True) : .CARFTMODUL = 2 : .CARFTNO = 1 : .CARFTKOD = "KAS" : .CARFTACIKLAMA = "Kasa" : .Insert_Local() : End With
        With New clsCARGENFISTIP(True) : .CARGENFTNO = 1 : .CARGENFTKOD = "KAS" : .CARGENFTACIKLAMA = "Kasa" : .Insert_Local() : End With
        With New clsCARKART(True) : .CARKOD = "C01" : .CARUNVAN = "Deneme Ltd" : .Insert_Local() : End With
    End Sub

    Private Shared Function Ctl(Of T As Control)(f As Form, name As String) As T
        Return CType(f.Controls.Find(name, True)(0), T)
    End Function

    Private Shared Sub Pick(lw As ListView, index As Integer)
        lw.Items(index).Selected = True
        lw.FocusedItem = lw.Items(index)
    End Sub

    ''' <summary>Drives the program's modal forms: each form that opens gets its step once, run from the message
    ''' loop (not inside the timer tick), so a dialog it opens in turn is driven too.</summary>
    Private Shared Sub Drive(steps As Dictionary(Of String, Action(Of Form)))
        Dim seen As New HashSet(Of Form)
        FormHandler = Function(f)
                          If seen.Add(f) AndAlso steps.ContainsKey(f.GetType().Name) Then
                              f.BeginInvoke(Sub()
                                                Try
                                                    steps(f.GetType().Name)(f)
                                                Catch ex As Exception
                                                    Console.WriteLine(ex.ToString())
                                                End Try
                                            End Sub)
                          End If
                          Return True
                      End Function
    End Sub

    ''' <summary>Presses a button as the user does: its tab page brought to the front first.</summary>
    Private Shared Sub Click(f As Form, name As String)
        Dim b = Ctl(Of Button)(f, name)
        If TypeOf b.Parent Is TabPage Then CType(b.Parent.Parent, TabControl).SelectedTab = CType(b.Parent, TabPage)
        b.PerformClick()
    End Sub

    ''' <summary>Job 17: Kasa Fişleri → Yeni → type → two lines (Ekle) → Kaydet; the slip is listed and booked.</summary>
    <Fact>
    Public Sub CashSlipWithTwoLinesIsSavedAndListed()
        Ui.Run(Sub()
                   StartProgram()
                   SeedCash()
                   glb_bUseDefaultCari = 1 : glb_sDefaultCariKod = "C01" : glb_KasaKod = "K01"
                   Dim amounts As New Queue(Of String)({"100", "25"})
                   Dim listed As Integer = -1
                   Drive(New Dictionary(Of String, Action(Of Form)) From {
                       {"frmKasaFisleri", Sub(f)
                                              Click(f, "cmdYeni")
                                              listed = Ctl(Of ListView)(f, "lwList").Items.Count
                                              f.Close()
                                          End Sub},
                       {"frmFisTipSelect", Sub(f)
                                               Pick(Ctl(Of ListView)(f, "lwList"), 0)
                                               Click(f, "cmdDevam")
                                           End Sub},
                       {"frmKasaFis", Sub(f)
                                          Ctl(Of ComboBox)(f, "cboISLEMTIP").SelectedIndex = 0
                                          Click(f, "cmdEkle")
                                          Click(f, "cmdEkle")
                                          Click(f, "cmdKaydet")
                                      End Sub},
                       {"frmKasaFisItem", Sub(f)
                                              Ctl(Of TextBox)(f, "txtTutar").Text = amounts.Dequeue()
                                              Click(f, "cmdTamam")
                                          End Sub}})
                   Using l As New frmKasaFisleri
                       l.FormShow()
                   End Using
                   Assert.Equal("", String.Join(" | ", Messages))
                   Assert.Equal(1, listed)
                   Assert.Equal(125.0, CDbl(Scalar("SELECT KASFISBORCTOP FROM tbKASAFIS")))
                   Assert.Equal(2, CInt(Scalar("SELECT COUNT(*) FROM tbKASAHAR")))
                   Assert.Equal(2, CInt(Scalar("SELECT COUNT(*) FROM tbCARHAR")))
               End Sub)
    End Sub
    ''' <summary>Job 17, error path: a slip type that needs a counter register, left empty, gives the program's message
    ''' and saves nothing (the form stays open until Vazgeç).</summary>
    <Fact>
    Public Sub CashSlipWithoutItsCounterRegisterIsNotSaved()
        Ui.Run(Sub()
                   StartProgram()
                   SeedCash()
                   glb_bUseDefaultCari = 1 : glb_sDefaultCariKod = "C01" : glb_KasaKod = "K01"
                   Drive(New Dictionary(Of String, Action(Of Form)) From {
                       {"frmKasaFis", Sub(f)
                                          Ctl(Of ComboBox)(f, "cboISLEMTIP").SelectedIndex = 0
                                          Click(f, "cmdEkle")
                                          Click(f, "cmdKaydet")
                                          Click(f, "cmdVazgec")
                                      End Sub},
                       {"frmKasaFisItem", Sub(f)
                                              Ctl(Of TextBox)(f, "txtTutar").Text = "40"
                                              Click(f, "cmdTamam")
                                          End Sub}})
                   Using k As New frmKasaFis With {.ModulNo = ModuleNumber.KasaFisi, .FTNO = 2}
                       k.FormNew()
                       Assert.Equal(MsgBoxResult.Cancel, k.Result)
                   End Using
                   Assert.Equal("Lütfen karşı kasa seçiniz!", Messages(0))
                   Assert.Equal(0, CInt(Scalar("SELECT COUNT(*) FROM tbKASAFIS")))
                   Assert.Equal(0, CInt(Scalar("SELECT COUNT(*) FROM tbCARHAR")))
               End Sub)
    End Sub

    ''' <summary>Job 18: the line's lot picker (frmPartiSelect) → Yeni → frmPartiItem → Kaydet; the new lot is listed,
    ''' picked, and stored for the next send (bTransfer 2).</summary>
    <Fact>
    Public Sub LotIsDefinedAndPicked()
        Ui.Run(Sub()
                   StartProgram()
                   Dim x = New clsPARTI(False)
                   bOnlineStokKart = 0
                   Dim listed As Integer = -1
                   Drive(New Dictionary(Of String, Action(Of Form)) From {
                       {"frmPartiSelect", Sub(f)
                                              Click(f, "btnYeni")
                                              listed = CType(Ctl(Of DataGrid)(f, "dgList").DataSource, DataTable).Rows.Count
                                              Click(f, "btnSec")
                                          End Sub},
                       {"frmPartiItem", Sub(f)
                                            Ctl(Of TextBox)(f, "txtPARTIKOD").Text = "P-001"
                                            Ctl(Of TextBox)(f, "txtPARTIACIKLAMA").Text = "Ilk parti"
                                            Click(f, "btnKaydet")
                                        End Sub}})
                   Using s As New frmPartiSelect
                       s.FormSelect("S01")
                       Assert.Equal("", String.Join(" | ", Messages))
                       Assert.Equal(1, listed)
                       Assert.Equal(MsgBoxResult.Ok, s.Result)
                       Assert.Equal("P-001", s.cPARTI.PARTIKOD)
                       Assert.Equal("Ilk parti", s.cPARTI.PARTIACIKLAMA)
                   End Using
                   Assert.Equal(2, CInt(Scalar("SELECT bTransfer FROM tbPARTI WHERE PARTIKAYKOD='S01'")))
               End Sub)
    End Sub
End Class
