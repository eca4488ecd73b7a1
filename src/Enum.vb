''' <summary>
''' Enumerations shared across the program for column kinds, record operations, sale and return
''' kinds, print templates, reports, module numbers and the fiche type numbers (FTNO) of each
''' module. Some enums take their values from others or repeat them: DataGridTextBoxColumnType
''' reuses eType members, and ModuleNumber gives the number 8 several names, so those members
''' compare equal. Members without explicit values start at zero and count up in declaration order,
''' while most enums here fix their numbers explicitly.
''' </summary>
Public Enum eType
    _STRING = 1
    _INTEGER = 2
    _DECIMAL = 3
    _DATETIME = 4
    _DECIMAL_PARA = 5
    _DECIMAL_MIKTAR = 6
End Enum
' Column kinds written to tbDataGridColumnLists.sType and read back as eType; the defaults of
' ListDesignFisDetay give quantities _DECIMAL_MIKTAR and prices _DECIMAL_PARA.
Public Enum DataGridTextBoxColumnType
    Currency = eType._DECIMAL_PARA
    [Decimal] = eType._DECIMAL_MIKTAR
End Enum
''' <summary>
''' Implicit values: Insert is 0, Update 1, Delete 2, so reordering the members changes any number
''' that was stored or compared.
''' </summary>
Public Enum IslemTipi
    Insert
    Update
    Delete
End Enum
''' <summary>
''' Values run from 0 for Pesin to 4 for Iptal purely by position.
''' </summary>
Public Enum eSatisTipi
    Pesin
    Vadeli
    Kredili
    Tahsilat
    Iptal
End Enum
Public Enum typNormalIade
    Normal
    Iade
End Enum
''' <summary>
''' Fixed numbers from 9001 to 9006, so each template keeps its number even if members are
''' reordered.
''' </summary>
Public Enum typYazdirmaSablonu
    KasaFisi = 9001
    CariDokum = 9002
    KoliEtiket = 9003
    Etiket = 9004
    GunSonuSatisDokum = 9005
    DepoStokDokum = 9006
End Enum

Public Enum typGirisCikisFlag
    Giris = 1
    Cikis = 2
End Enum

Public Enum FisTipi
    Fatura
    Irsaliye
    AmbarFis
    Siparis
End Enum
Public Enum typUrun
    NONE = 100
    DEMO = 101
    PDEMO = 102
    FULL = 101
End Enum
Public Enum NotifyCommand
    Connected
    SentData
    ReceivedData
    SocketError
End Enum
''' <summary>
''' Numbers run from 1 to 25. Most kinds come as an ...Alis member followed by its ...Satis member
''' one higher, for example DepoFisiAlis 4 and DepoFisiSatis 5. DevirFisi, SatisIadeFisi,
''' AlisIadeFisi, SayimFisi and OzelDevirFisi stand alone.
''' </summary>
Public Enum StokFisiFTNO
    DevirFisi = 1
    NormalFisAlis = 2
    NormalFisSatis = 3
    DepoFisiAlis = 4
    DepoFisiSatis = 5
    UretimFisiAlis = 6
    UretimFisiSatis = 7
    KonsinyeFisiAlis = 8
    KonsinyeFisiSatis = 9
    SatisIadeFisi = 10
    AlisIadeFisi = 11
    SayimFisi = 12
    SayimFarkiFisiAlis = 13
    SayimFarkiFisiSatis = 14
    OzelDevirFisi = 15
    OzelFisAlis = 16
    OzelFisSatis = 17
    PartiFisiAlis = 18
    PartiFisiSatis = 19
    RenkBedenFisiAlis = 20
    RenkBedenFisiSatis = 21
    SeriNoFisiAlis = 22
    SeriNoFisiSatis = 23
    DigerFisAlis = 24
    DigerFisSatis = 25
End Enum
Public Enum KasaFisiFTNO
    KasaAcilisFisi = 1
    KasaTahsilatFisiNakit = 2
    KasaOdemeFisiNakit = 3
    KasaMuhtelifIslemlerFisi = 4
    KasalarArasiVirmanFisiKarsiFis = 5
    KasaSerbestMeslekGelirMakbuzFisi = 6
    KasaSerbestMeslekGiderMakbuzFisi = 7
    KasaOzelAcilisFisi = 8
    KasaOzelIslemlerFisi = 9
    KasaDigerIslemlerFisi = 10

End Enum
Public Enum IrsaliyeFTNO
    AlisIrsaliyesi = 1
    AlisIadeIrsaliyesi = 2
    YurtIciSatisIrsaliyesi = 3
    YurtIciSatisIadeIrsaliyesi = 4
    YurtDisiSatisIrsaliyesi = 5
    YurtDisiSatisIadeIrsaliyesi = 6
    KonsinyeGirisIrsaliyesi = 7
    KonsinyeGirisIadeIrsaliyesi = 8
    KonsinyeCikisIrsaliyesi = 9
    KonsinyeCikisIadeIrsaliyesi = 10
End Enum
Public Enum FaturaFTNO
    AlisFaturasi = 1
    AlisIadeFaturasi = 2
    YurtIciSatisFaturasi = 3
    YurtIciSatisIadeFaturasi = 4
    YurtDisiSatisFaturasi = 5
    YurtDisiSatisIadeFaturasi = 6
    UretimeCikisFaturasi = 7
    UretimdenGelisFaturasi = 8
    GiderFaturasi = 9
    GelirFaturasi = 10
End Enum
''' <summary>
''' Opening and closing fiches alternate: each ...AcmaFisi has an odd number and its ...KapamaFisi
''' the next even one, for example KonsinyeAlisSiparisAcmaFisi 7 and KonsinyeAlisSiparisKapamaFisi
''' 8.
''' </summary>
Public Enum SiparisFTNO
    AlisSiparisAcmaFisi = 1
    AlisSiparisKapamaFisi = 2
    YurtIciSatisSiparisAcmaFisi = 3
    YurtIciSatisSiparisKapamaFisi = 4
    YurtDisiSatisSiparisAcmaFisi = 5
    YurtDisiSatisSiparisKapamaFisi = 6
    KonsinyeAlisSiparisAcmaFisi = 7
    KonsinyeAlisSiparisKapamaFisi = 8
    KonsinyeSatisSiparisAcmaFisi = 9
    KonsinyeSatisSiparisKapamaFisi = 10
    UretimeGirisSiparisAcmaFisi = 11
    UretimeGirisSiparisKapamaFisi = 12
    UretimdenCikisSiparisAcmaFisi = 13
    UretimdenCikisSiparisKapamaFisi = 14
End Enum
Public Enum Raporlar
    GunSonuSatis = 1
    NakitTahsilat = 2
    KrediKartiTahsilat = 3
    GunSonu = 4
    NakitVeKrediKartiTahsilat = 5
    DepoStokDurum = 6
End Enum
Public Enum DigerFTNO
    SendToserverAll = 1
    ClearAll = 2
    StokSorgu = 3
End Enum
Public Enum PartiKayProg
    Stok = 1
    Cari = 2
End Enum
''' <summary>
''' Module numbers are not consecutive (1, 3, 5, 6, 8, 17, 38, 999), so they cannot be used as
''' counted indexes.
''' </summary>
Public Enum ModuleNumber
    StokFisleri = 1
    Faturalar = 3
    CekSenet = 5 ' GetModulName: 5 = "Cek/Senet"
    Irsaliyeler = 6
    ' Module 8 under the spellings its callers use: shortcut codes 800-899 (NewFiche,
    ' LoadShortcutCaptions, SetShortcutName) and the frmFis lists in NewFiche and frmFisTipSelect.Sec.
    SiparisFisleri = 8
    OdemeTahsilat = 8
    TahsilatOdeme = 8
    VarisIrsaliy = 8
    Siparisler = 17
    KasaFisi = 38
    DigerIslemler = 999
End Enum
