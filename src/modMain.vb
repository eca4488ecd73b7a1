' Starts the program on a Windows CE device and holds the module-wide settings that the rest of
' the program reads and writes. Main derives every file path from the running executable, warns
' about missing helper DLLs, then opens the local SQL Server CE database or creates it when the
' file is absent. It then reads the init XML, runs the demo check, loads settings, rolls the
' working year and rebuilds the alternative register and upgrade addresses. Finally it runs the
' version check, shows the main menu and closes the local connection once that returns. The order
' matters: paths must exist before any file is touched, and the addresses are rebuilt only after
' init and settings have been read.
Option Explicit On 

Imports System
Imports System.Data
Imports System.IO
Imports System.xml 'xml ile ilgili komutların kullanılabilmesi için eklendi.
Imports System.Windows.Forms
Imports System.Data.SqlClient
Imports System.Data.SqlServerCe
Imports System.Runtime.InteropServices
Imports OpenNETCF.Net

Module modMain
    '/////// Global Değişkenler
    Public sProgramPath As String
    Public sProgramName As String
    ''' <summary>
    ''' Server connection; Main only sets this reference to Nothing at shutdown.
    ''' </summary>
    Public dbConn As New SqlConnection
    ''' <summary>
    ''' Local database connection; Main replaces this instance with whatever ConnectSQLCe returns.
    ''' </summary>
    Public dbConnCE As New SqlServerCe.SqlCeConnection
    ''' <summary>
    ''' sProgramPath is still Nothing when module fields are initialised, so this yields just
    ''' "db.sdf"; Main reassigns it with the full path.
    ''' </summary>
    Public sLocalDB As String = sProgramPath & "db.sdf"

    '////////////////////////////////////////////////////////////////////////////////////
    '  Key Variabler
    '////////////////////////////////////////////////////////////////////////////////////
    Public sStartCariKod As String = ""
    Public sEndCariKod As String = ""
    Public sStartStokKod As String = ""
    Public sEndStokKod As String = ""
    Public sStartBarkod As String = ""
    Public nBarkodLength As Long = 0
    ''' <summary>
    ''' These Byte fields act as 0/1 switches; the values here are only defaults.
    ''' </summary>
    Public bOnlineCariKart As Byte = 0
    Public bOnlineStokKart As Byte = 0
    Public bOnlineSiparisSevk As Byte = 0
    Public bInputPanelAlpha As Byte = 1
    Public bSendDeviceInfo As Byte = 1

    '----------------------------------------------------------------------------------------------
    '   !!!!! BİR DEĞER DB DEN TABLESINDEN OLUŞUYORSA LOAD SETTINGDE DE OLUŞTURMAYI SAKIN UNUTMA..!!
    Public sDeviceName As String = ""
    Public sPelletorDB As String = ""
    Public sZENDARIA_MASTER As String = "ZENDARIA_MASTER"
    Public sRegisterInformation As String = "http://www.vendor.example/register/register_information.xml"
    ''' <summary>
    ''' Built when the module is initialised from the value glb_sUpgradeUrl has at that moment; Main
    ''' rebuilds it after the settings are read.
    ''' </summary>
    Public sRegisterInformationAlternatif As String = "http://" & glb_sUpgradeUrl & "/register/register_information.xml"
    Public sRegisterInformationAlternatif2 As String = "http://10.0.0.9/register/register_information.xml"

    Public glb_Versiyon As String = "1.0"
    Public glb_Versiyon_Server As String = "1.0"

    '/////// Upgrade Variables
    Public sUpgradeProgram As String = "PrilaLio"
    ''' <summary>
    ''' Same as sLocalDB: it starts without a directory, and Main sets the full path.
    ''' </summary>
    Public sUpgradeDosya As String = sProgramPath & "Upgrade.xml"
    Public sUpgradeURL As String = "http://www.vendor.example/updates/MobileUpdates/update_information2005.xml"
    ''' <summary>
    ''' Captured at module initialisation like the register alternative, and rebuilt by Main with
    ''' the same host value.
    ''' </summary>
    Public sUpgradeURLAlternatif As String = "http://" & glb_sUpgradeUrl & "/updates/MobileUpdates/update_information2005.xml"
    Public sUpgradeEXEAdi As String
    Public sProgVersiyon As String = "01.02.24-2005"

    Public sServer As String
    Public sDatabase As String
    Public sDBUserName As String
    Public sDBPassword As String
    Public nDBPortNo As Long

    Public sUserName As String
    Public sPassword As String

    Public sPrinterPort As String   ' Printer seri port
    Public nPrinterType As Long     ' Printer tipi

    '/////// Program Path/Name Variables
    Public sProgramFullPathInit As String
    Public sProgramFullPathInitAlternatif As String

#Region " Windows API Functions"
    '/////////////////////////////////////////////////////////////////////////////////
    '
    ' Windows API Functions
    '
    '/////////////////////////////////////////////////////////////////////////////////
    Public Declare Function PlaySound Lib "coredll.dll" (ByVal szSound As String, _
    ByVal hMod As IntPtr, ByVal flags As Integer) As Boolean
#End Region

#Region " Main Sub"
    '/////////////////////////////////////////////////////////////////////////////////
    '
    ' Main Sub
    '
    '/////////////////////////////////////////////////////////////////////////////////
    Public Sub Main()
        ' Any runtime error jumps to ErrorHandler, which only shows the number and description;
        ' Main then ends without calling Application.Exit.
        On Error GoTo ErrorHandler
        '/////// Program Name / Path
        sProgramPath = Path.GetDirectoryName(System.Reflection.Assembly.GetExecutingAssembly.GetModules()(0).FullyQualifiedName) & "\"
        sProgramName = System.Reflection.Assembly.GetCallingAssembly.GetName.Name
        sProgramFullPath = sProgramPath & sProgramName
        ' The init file read later is this name plus ".XML", e.g. PrilaLio_init.XML.
        sProgramFullPathInit = sProgramPath & sProgramName & "_init"
        sProgramFullPathInitAlternatif = sProgramPath & "zendaria_init"
        sLocalDB = sProgramPath & "db.sdf"
        sUpgradeEXEAdi = sProgramPath & sProgramName
        sUpgradeDosya = sProgramPath & "Upgrade.xml"
        ' Missing DLLs only produce a warning; startup carries on.
        DllDosyalariVarMi()
' Retry target. There is no retry counter, so this repeats for as long as ConnectSQLCe returns
' Nothing and DBServis(True) returns True.
Upgrade_SubMain:
        ' A missing database file is rebuilt from scratch, and the user is reminded to run an
        ' update because the new database holds no data.
        If Not File.Exists(sLocalDB) Then
            CreateLocalDatabase()   ' Create Local Database
            MsgBox("Yerel veri tabanı yeniden oluşturuldu. Güncelleme yapmayı unutmayınız.", 64)
        Else
            '/// Connect Local Database
            dbConnCE = ConnectSQLCe(sLocalDB)
            ' A Nothing connection is first passed to DBServis. Only when that returns False is
            ' the situation reported as a second running instance, and the program quits.
            If IsNothing(dbConnCE) Then
                If DBServis(True) Then
                    GoTo Upgrade_SubMain
                Else
                    MsgBox("Programı birden fazla çalıştırmak istiyorsunuz. Lütfen sadece çift tıklayınız.", 64)
                    Application.Exit()
                    Exit Sub
                End If
            Else
                ' A connection object that came back but is not open is also treated as a second
                ' instance, with no call to DBServis.
                If (dbConnCE.State <> ConnectionState.Open) Then
                    MsgBox("Programı birden fazla çalıştırmak istiyorsunuz. Lütfen sadece çift tıklayınız.", 64)
                    Application.Exit()
                    Exit Sub
                End If
            End If
        End If
        '/// Load Init Settings
        Call ReadInitXml()

        '/// Demo Sayısını hesapla
        If DemoCounter(True, True) = False Then
            ' A False result from DemoCounter only shows a warning that updates are blocked until
            ' the terminal is registered; startup still continues.
            MsgBox("Demo kullanımınız dolmuştur. Terminal kayıt olana kadar güncelleme işlemi yapılamayacaktır.", 64)
        End If

        ' A failed LoadSettings likewise only warns, so the program runs on whatever values the
        ' globals already hold.
        If LoadSettings() = False Then MsgBox("Ayarlar yüklenirken hata oluştu!", 64)
        '/// calismayili guncelle
        Call CalismaYiliGuncelle()

        '/// Upgrade alternatif adres ver.
        sRegisterInformationAlternatif = "http://" & glb_sUpgradeUrl & "/register/register_information.xml"
        ' Rebuilt here, after ReadInitXml and LoadSettings, so the current glb_sUpgradeUrl
        ' replaces the value captured when the module was initialised.
        sUpgradeURLAlternatif = "http://" & glb_sUpgradeUrl & "/updates/MobileUpdates/update_information2005.xml"

        Call PrilaLio.versiyon_kontrol()

        '/////// Show Main Form
        Dim frmMainMenu As New frmMainMenu
        ' Everything below runs only after FormShow returns, so this call determines how long the
        ' program stays up.
        frmMainMenu.FormShow()
        frmMainMenu.Dispose()

        '/////// Close Local Connection
        If Not IsNothing(dbConnCE) Then
            ' The local connection is closed only if Main holds a non-Nothing reference.
            dbConnCE.Close()
            dbConn = Nothing
        End If

        Application.Exit()
        Exit Sub
ErrorHandler:

        MsgBox("(SubMain) Hata:" & Err.Number & "-" & Err.Description)

    End Sub

    ''' <summary>
    ''' Moves the stored working year forward only in January, and only when the stored year is
    ''' exactly one less than the current year. For example, Y-1 in January of Y becomes Y and is
    ''' saved; Y-2, or any month after January, leaves it unchanged.
    ''' </summary>
    Public Function CalismaYiliGuncelle()
        If glb_nCalismaYili = Now.Year - 1 And Now.Month = 1 Then
            glb_nCalismaYili = Now.Year
            SaveSetting("glb_nCalismaYili", glb_nCalismaYili)
        End If
    End Function
#End Region

#Region " Init Read Functions"
    '/////////////////////////////////////////////////////////////////////////////////
    '
    ' Read Init XML
    '
    '/////////////////////////////////////////////////////////////////////////////////
    Private Sub ReadInitXml()
        ' Errors while reading or parsing the XML show a message and end the sub, leaving any
        ' globals already assigned from earlier rows in place.
        On Error GoTo ErrorHandler

        Dim dTable As New DataTable()
        Dim dRow As DataRow
        Dim values As String
        Dim values1 As String
        Dim i As Integer
        Dim dosya_sayisi As Boolean

        ' Allows exactly one retry, using the zendaria_init file name, when the first init file is
        ' missing.
        dosya_sayisi = True ' başta dosya okunmaya çalışılır.
while_1:
        ' The path is kept without an extension, so ".XML" is appended for both the existence
        ' check and the read.
        If (File.Exists(sProgramFullPathInit & ".XML")) Then
            '// Open xml settings file
            dTable = ReadXmlFromFile(sProgramFullPathInit & ".XML")
            '// Read Variables to Settings
            If dTable.Rows.Count > 0 Then
                For i = 0 To dTable.Rows.Count - 1
                    dRow = dTable.Rows(i)
                    ' Each row is a Variant/Value pair: Variant names the global to set, and Value
                    ' is its new text.
                    values1 = dRow("Variant").ToString
                    values = dRow("Value").ToString
                    ' Rows with an empty Value are skipped, so a blank entry never clears a
                    ' global. Variant names not matched below are ignored, and when a name
                    ' repeats, the later row wins.
                    If values <> "" Then
                        If values1 = "glb_sProgramAdi" Then
                            glb_sProgramAdi = values

                        ElseIf values1 = "glb_sFirmaUnvani" Then
                            glb_sFirmaUnvani = values

                        ElseIf values1 = "glb_sFirmaWebSiteAdi" Then
                            glb_sFirmaWebSiteAdi = values

                        ElseIf values1 = "glb_sFirmaLisansSozlesmesi" Then
                            glb_sFirmaLisansSozlesmesi = values

                        ElseIf values1 = "glb_sFirmaLogoYolu" Then
                            glb_sFirmaLogoYolu = values
                            '//====================================================================================================
                            '// * Resim Path Yolları *
                            '//====================================================================================================
                        ElseIf values1 = "glb_sResimSayfa1" Then
                            glb_sResimSayfa1 = values
                        ElseIf values1 = "glb_sResimSayfa2" Then
                            glb_sResimSayfa2 = values
                        ElseIf values1 = "glb_sResimKisaYollar" Then
                            glb_sResimKisaYollar = values
                        ElseIf values1 = "glb_sResimYerelAyarlar" Then
                            glb_sResimYerelAyarlar = values
                        ElseIf values1 = "glb_sResimGuncelle" Then
                            glb_sResimGuncelle = values
                        ElseIf values1 = "glb_sResimInternetAc" Then
                            glb_sResimInternetAc = values
                        ElseIf values1 = "glb_sResimAraclar" Then
                            glb_sResimAraclar = values
                        ElseIf values1 = "glb_sResimProgramHakkinda" Then
                            glb_sResimProgramHakkinda = values
                        ElseIf values1 = "glb_sResimIsSonu" Then
                            glb_sResimIsSonu = values
                        ElseIf values1 = "glb_sResimCariIslemler" Then
                            glb_sResimCariIslemler = values
                        ElseIf values1 = "glb_sResimAmbarFisleri" Then
                            glb_sResimAmbarFisleri = values
                        ElseIf values1 = "glb_sResimMasraf" Then
                            glb_sResimMasraf = values
                        ElseIf values1 = "glb_sResimBaglantiyiTestEt" Then
                            glb_sResimBaglantiyiTestEt = values
                        ElseIf values1 = "glb_sResimFaturalar" Then
                            glb_sResimFaturalar = values
                        ElseIf values1 = "glb_sResimSiparisler" Then
                            glb_sResimSiparisler = values
                        ElseIf values1 = "glb_sResimIrsaliyeler" Then
                            glb_sResimIrsaliyeler = values
                        ElseIf values1 = "glb_sResimKasaFisleri" Then
                            glb_sResimKasaFisleri = values
                        ElseIf values1 = "glb_sResimCariKartlar" Then
                            glb_sResimCariKartlar = values
                        ElseIf values1 = "glb_sResimAnaMenu" Then
                            glb_sResimAnaMenu = values
                        ElseIf values1 = "glb_sResimTumunuGonder" Then
                            glb_sResimTumunuGonder = values
                        ElseIf values1 = "glb_sResimTumunuTemizle" Then
                            glb_sResimTumunuTemizle = values
                        ElseIf values1 = "glb_sResimRaporlar" Then
                            glb_sResimRaporlar = values
                        ElseIf values1 = "glb_sResimEtiket" Then
                            glb_sResimEtiket = values
                        ElseIf values1 = "glb_sResimStokFiyatSorgu" Then
                            glb_sResimStokFiyatSorgu = values
                        ElseIf values1 = "glb_sResimAyarlar" Then
                            glb_sResimAyarlar = values
                        End If

                    End If
                Next
            End If
            ' The table is disposed only on the branch where the file existed and was read.
            dTable.Dispose()
        Else
            ' The alternative path replaces sProgramFullPathInit for good, so later uses of that
            ' variable point to zendaria_init. If that file is also missing, the sub exits without
            ' reading anything and shows no message.
            sProgramFullPathInit = sProgramFullPathInitAlternatif
            ' On the second pass the flag is already False, so a missing alternative file ends the
            ' loop instead of retrying.
            If dosya_sayisi = True Then
                dosya_sayisi = False
                GoTo while_1
            End If
        End If
        Exit Sub
ErrorHandler:
        MsgBox("(ReadInitXml) Hata:" & Err.Number & "-" & Err.Description)
    End Sub
#End Region
    ''' <summary>
    ''' Checks the helper DLLs expected beside the executable and reports all missing ones together
    ''' in one message.
    ''' </summary>
    Private Sub DllDosyalariVarMi()
        Dim str As String = ""

        If Not IO.File.Exists(sProgramPath & "CommDev.dll") Then
            ' Each missing name is added followed by ";" and CR LF, so the message lists one DLL
            ' per line.
            str = str & "CommDev.dll;" & Chr(13) & Chr(10)
        End If
        If Not IO.File.Exists(sProgramPath & "OpenNETCF.dll") Then
            str = str & "OpenNETCF.dll;" & Chr(13) & Chr(10)
        End If
        If Not IO.File.Exists(sProgramPath & "OpenNETCF.Net.dll") Then
            str = str & "OpenNETCF.Net.dll;" & Chr(13) & Chr(10)
        End If
        If Not IO.File.Exists(sProgramPath & "prbbutton2.dll") Then
            str = str & "prbbutton2.dll;" & Chr(13) & Chr(10)
        End If
        If Not IO.File.Exists(sProgramPath & "DataGridCustomColumns.dll") Then
            str = str & "DataGridCustomColumns.dll;" & Chr(13) & Chr(10)
        End If
        ' The user is only warned that the program may not work properly; nothing stops startup.
        If str <> "" Then MsgBox(str & " dosyası mevcut değil. Programın çalışmasında sorun yaşayabilirsiniz!", 64)
    End Sub

End Module
