Imports System.Net
Imports System.IO

''' <summary>
''' The form's public field Result starts as Cancel and becomes Ok only after the server accepts a
''' registration in cmdRegister_Click, so a caller can read it after the dialog closes to learn
''' whether activation succeeded.
''' </summary>
Public Class frmRegister
	Public Result As MsgBoxResult = MsgBoxResult.Cancel

	Public Sub New()
		MyBase.New()

		'This call is required by the Windows Form Designer.
		InitializeComponent()

		' The accepted-license flag decides which tabs the user can reach. When it is 1, the other
		' two tabs are shown and the accept button is disabled. Any other value hides them and
		' leaves only the license page with an active accept button. cmdAccept_Click switches the
		' form to the first state.
		If glb_AcceptLicense = 1 Then
			TabPage2.Visible = True
			TabPage3.Visible = True
			cmdAccept.Enabled = False
		Else
			TabPage2.Visible = False
			TabPage3.Visible = False
			cmdAccept.Enabled = True
		End If

		' This built-in agreement text is only a default, because FormShow replaces it whenever
		' the global license-text setting is non-empty.
		With txtLicenseText
			.Text = ""
			.Text += "YAZILIM KULLANMA LİSANSI VE GARANTİ SÖZLEŞMESİ" & vbCrLf
			.Text += vbCrLf & vbCrLf
			.Text += "1.Bu sözleşme ile MÜŞTERİ tarafından, ismi ve özellikleri ambalaj üzerinde ve dokümantasyonda belirtilen PelleTor "
			.Text += "Ürünü'nün 'Kullanma Lisansı' alınmıştır. KULLANMA LİSANSI kullanıcıya, satın alınan kullanıcı sayısı kadar bilgisayarda/cihazda daimi olarak kullanama ve yedek alma amacıyla kullanma hakkı verir. Kullanıcı her ne şartla olursa olsun, satın alınan kullanıcı sayısından daha fazla bilgisayarın/cihazın sabit disk veya disket/CD-ROM sürücüsüne kuramaz birden fazla kopyasını aynı sabit diskte farklı işlemler için kullanamaz. Münhasır olmayan kullanım lisans dışında kalan tüm diğer fikir haklar PelleTor' a ait olup bu sözleşme kapsamı dışındadır."
			.Text += vbCrLf & vbCrLf
			.Text += "2.Kullanma Lisansı; yazılımın bilgisayara/cihaza yüklenmesi, çalıştırılması, kullanılması, görüntülenmesi, depolanması ve yedeğinin alınması haklarını kapsar."
			.Text += vbCrLf & vbCrLf
			.Text += "3.Yazılımın ve dokümantasyonun telif hakları, Fikri ve Sanat eserleri Kanunu ve Türk Ceza Kanunu hükümleri ile korum altına alınmıştır. Kullanma Lisansı hakkı dışında kalan hukuka aykırı kopya eylemi işlemleri 6 yıla kadar hapis ve çok yüksek miktarda ağır para cezası ile yaptırıma bağlanmıştır"
			.Text += vbCrLf & vbCrLf
			.Text += "4.PelleTor, bu yazılımın dokümantasyonuyla uyum içinde olması ve matbu ve/veya manyetik ortamda sağlanan dokümantasyonunda tanımlanan işlevleri en iyi şeklide yerine getirmesi için gerekli azami özeni göstermektedir. PelleTor, bu yazılımın kusursuz, hatasız, mükemmel olduğu ve kullanıcının özel ihtiyaçlarını tamamen karşılayacağı şeklinde bir iddia ve taahhütte bulunmaz."
			.Text += vbCrLf & vbCrLf
			.Text += "5.PelleTor, donanım ve işletim sistemi arızasından, bilgisayar ağı(network) tasarım ve bağlantı hatalarından, voltaj dalgalanması ve elektrik kesilmesinden, virüs bulaşmasından ve benzeri çevresel faktörler ve kullanıcı hatalarından kaynaklanan bilgi ve yazılım kayıplarından sorumlu tutulamaz. PelleTor, manyetik ortamda saklanan bilgileri garanti etmez. Yazılımların kullanılması ile oluşan bilgilerin düzenli olarak yedeğinin alınmasından kullanıcı sorumludur."
			.Text += vbCrLf & vbCrLf
			.Text += "6.MÜŞTERİ, kullanma Lisansı aldığı yazılımı, dokümantasyonunda belirtilen asgari teknik özelliklere sahip bir donanım üzerinde kullanacağını ve gerekli bu donanımı kendisinin temin edeceğini, PelleTor’ ın yazılım-donanım uyuşmazlığı ile ilgili hiçbir maddi ve hukuki sorumluluğunun bulunmadığını, PelleTor’ ın sorumluluklarının Kullanma Lisansı verilmesi ile sınırlı olduğunu beyaz, kabul ve taahhüt eder."
			.Text += vbCrLf & vbCrLf
			.Text += "7.PelleTor, yazılım ürünlerinin hukuka aykırı işlerde veya kanuna aykırı olarak kullanılması dâhil her türlü kullanım nedeni ile ortaya çıkabilecek maddi, manevi ve hukuki, mali sonuçlardan ve dolaylı zararlardan hiçbir biçimde sorumlu değildir.  Her durumda, bu yazılımın kullanılması ile ilgili olarak öne sürülecek taleplerde PelleTor’ ın mali sorumluluğu, MÜŞTERİ’ nin ödemiş olduğu 'yazılım lisans bedeli' ile sınırlıdır."
			.Text += vbCrLf & vbCrLf
			.Text += "8.Arızalı çıkan yazılımlar, kayıtlı olduğu disket/CD-ROM ve yazılı doküman, teslim tarihinden itibaren yasal süre içinde iade edildiği takdirde yenisi ile değiştirilir, bedeli karşılığında iade alınır veya arızalı malzemenin fiyatı satış fiyatından düşülür. MÜŞTERİ bu hakkını, faturası ile birlikte yazılımı satın aldığı PelleTor Yetkili Satıcısı’ na başvurarak kullanır. Müşteri, yasal süreden sonra ayıplı mal itirazında bulunamaz. Bu istisnanın dışında, ÜRÜN ANAHTARI KULLANILAN yazılımları iade edilemez veya yenisi ile değiştirilemez."
			.Text += vbCrLf & vbCrLf
			.Text += "9.PelleTor önceden haber vermeden yazılım ve dokümantasyonda değişiklik yapabilir. Kullanıcı dilerse bedelini ödeyerek bu yeni sürümden de yararlanabilir. PelleTor bu taktirde, eski sürümlerden (versiyon) biri ile girilmiş veya elde edilmiş bilgilerin yeni sürüm(versiyon) ile de kullanabileceği taahhüdünü vermez, ancak geleneksel olarak bir önceki sürümle girilmiş veya elde edilmiş bilgilerin yeni sürüme aktarılabilmesi için gereken araçları sağlar. Yazılımın yeni versiyon veya sürümleri piyasaya çıktıktan sonra 2(iki) yıl süreyle PelleTor tarafından desteklenmeye devam edilir. Bu süre sonunda eski sürüm üretimden kaldırılır."
			.Text += vbCrLf & vbCrLf
			.Text += "10.Yazılımla ilgili garanti bu sözleşmede açıklananlarla sınırlı olup, iki yıl sürelidir."
			.Text += vbCrLf & vbCrLf
			.Text += "11.Bu sözleşmeden doğan hak ve yükümlülükler, hiçbir şekilde üçüncü bir gerçek veya tüzel kişiye devredilemez, kiralanamaz veya bedelli, bedelsiz kullanımına, yararına sunulamaz."
			.Text += vbCrLf & vbCrLf
			.Text += "12.PelleTor, MÜŞTERİ adını ve/veya logosunu, işaret ve amblemlerini, markasını, ticari markasını görsel ya da yazılı medya aracılığı ile tanıtım ve referans olarak kullanabilir, kendi tanıtım broşür ve kitapçıklarında, internet sitesinde yer verebilir. Bunun dışında karşı tarafın yazılı izni olmadan başka hiçbir nedenle kullanamaz."
			.Text += vbCrLf & vbCrLf
			.Text += "13.Anlaşmazlık durumunda İstanbul icra daireleri ve İstanbul Fikri ve Sınaî Haklar Mahkemeleri yetkilidir ve anlaşmazlıklarda Türk Hukuku uygulanır. "
			.Text += vbCrLf
		End With
	End Sub

	''' <summary>
	''' Checks the stored registration and fills the key, customer and dealer fields, then shows the
	''' dialog. If the stored device ID differs from this device, or a stored non-DEMO key fails
	''' validation, it shows a message and returns without ever opening the dialog.
	''' </summary>
	Sub FormShow()
		On Error GoTo HataUyar
		Dim Key As String
		Dim DeviceID As String
		Dim nlprint As Long
		Dim Bayi As String
		Dim Musteri As String

		lblDeviceID.Text = GetDeviceID()

		' The key, device ID, customer and dealer checked below are the locals passed here. Key
		' must not come back as Nothing, or Trim raises and the error handler reports it instead
		' of showing the form.
		LoadRegisteredContent(Key, DeviceID, nlprint, Musteri, Bayi, "")

		Key = Key.Trim

		' An empty stored key means the device was never registered, so the text box is preset to
		' DEMO and no device comparison is made.
		If Key <> "" Then
			If DeviceID <> GetDeviceID() Then
				MsgBox("Başka cihazın register dosyasını kullanamazsınız!", MsgBoxStyle.Information)
				Exit Sub
			Else
				' DEMO is exempt from key validation here and in every other place that validates
				' keys in this form.
				If Key <> "DEMO" Then
					If Not IsKeyTrue(GetUrunKod(Key)) Then
						MsgBox("Hatalı anahtar girişi!", MsgBoxStyle.Information)
						Exit Sub
					End If
				End If

				' Setting txtKey.Text fires txtKey_TextChanged, which enables the register button
				' for a valid key. Locking the button must therefore come after this assignment,
				' or the handler would re-enable it.
				txtKey.Text = Key
				lblMusteri.Text = Musteri
				lblBayi.Text = Bayi

				' Only a real registered key locks the text box and the button. A DEMO
				' registration stays editable so a real key can be entered later.
				If Key <> "DEMO" Then
					txtKey.ReadOnly = True
					cmdRegister.Enabled = False
				End If
			End If
		Else
			txtKey.Text = "DEMO"
		End If

		' PelleTor ya ait program içi parametreleri göster

		If glb_sProgramAdi <> "" Then
			lblProgramAdi.Text = glb_sProgramAdi
		End If

		If glb_sFirmaWebSiteAdi <> "" Then
			lblFirmaWebSiteAdi.Text = glb_sFirmaWebSiteAdi
		End If

		If glb_sFirmaUnvani <> "" Then
			lblFirmaUnvani.Text = glb_sFirmaUnvani
		End If

		If glb_sFirmaLisansSozlesmesi <> "" Then
			txtLicenseText.Text = glb_sFirmaLisansSozlesmesi
		End If

		If glb_sFirmaLogoYolu <> "" Then
			' The logo path is the program path with the configured relative path appended
			' directly, and no separator is added. A missing file is skipped silently and the
			' designer image is kept.
			Dim sImagePath As String = sProgramPath & glb_sFirmaLogoYolu
			If System.IO.File.Exists(sImagePath) Then
				Dim img As Image = New Bitmap(sImagePath)
				Me.PictureBox1.Image = img
			End If
		End If

		Me.ShowDialog()
		Exit Sub

HataUyar:
		MsgBox("(FormShow) Hata:" & Err.Number() & "-" & Err.Description)
	End Sub

	Private Sub cmdKlavye_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdKlavye.Click
		' Errors from enabling the input panel are ignored, so the button simply does nothing
		' where the panel is unavailable.
		On Error Resume Next
		InputPanel1.Enabled = True
	End Sub

	Private Sub cmdKapat_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdKapat.Click
		Me.Close()
	End Sub

	''' <summary>
	''' Runs on every keystroke and on programmatic assignments. Register is enabled only for the
	''' exact text DEMO or a key whose product code passes IsKeyTrue, so partial or mistyped keys
	''' keep the button disabled.
	''' </summary>
	Private Sub txtKey_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtKey.TextChanged
		If txtKey.Text = "DEMO" Then
			cmdRegister.Enabled = True
		Else
			If IsKeyTrue(GetUrunKod(txtKey.Text)) Then
				cmdRegister.Enabled = True
			Else
				cmdRegister.Enabled = False
			End If
		End If
	End Sub

	''' <summary>
	''' The online activation follows this order: check the key and device, download the server
	''' list, and pick this program's register URL. It then calls that URL, preferring the primary
	''' URL over the alternative. Finally it parses the semicolon-separated reply and saves the
	''' registration locally.
	''' </summary>
	Private Sub cmdRegister_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdRegister.Click
		On Error GoTo HataUyar

		Dim sURL As String = ""
		Dim sAlternatifURL As String = ""
		Dim ds As New DataSet

		Dim boolProgramFound As Boolean = False
		Dim boolAlternatif As Boolean = False

		Dim dt As DataTable

		Dim iProgramID As Long
		Dim sKey As String
		Dim sDeviceID As String
		Dim iRetailingID As Long
		Dim sOwner As String
		Dim sGrant As String

		Dim sURLParametreler As String

		Dim objStream As Stream
		Dim objReader As StreamReader

		Dim req As HttpWebRequest
		Dim res As HttpWebResponse
		Dim content As String

		Dim sContent As String
		Dim sPart As String

		If txtKey.Text = "" Then
			Exit Sub
		End If

		sDeviceID = GetDeviceID()

		' An empty device ID stops activation before any network access, because the ID is sent to
		' the server and saved with the key.
		If sDeviceID = "" Then
			MsgBox("Etkinleştirme işlemini gerçekleştirebilmeniz için WIRELESS'inizi açınız!", MsgBoxStyle.Information)
			Exit Sub
		End If

		' Activation also stops when this storage check returns False, before the key is validated
		' or any download is made.
		If Not IfStorageExistsCreateFile() Then Exit Sub

		sKey = txtKey.Text

		If sKey <> "DEMO" Then
			If Not IsKeyTrue(GetUrunKod(sKey)) Then
				Exit Sub
			End If
		End If

		Dim sXMLRegisterInformation As String = "\windows\regu.xml"

		' The server list is downloaded to a fixed local path. VersiyonYukseltmeIzniVarMi uses the
		' same path, and both delete the file after reading.
		If Not WebDosyaKopyala(sRegisterInformation, sXMLRegisterInformation, "", Nothing) Then
			MsgBox("Kayıt sunucusuna bağlanılamadı! Internet ayarlarınızı kontrol edip tekrar deneyiniz.")
			Exit Sub
		End If

		On Error Resume Next ' lisans kaldırıldığından hatayı görmezden gel
		ds.ReadXml(sXMLRegisterInformation)

		' Only error 5 from ReadXml switches to the alternative list source. Any other failure is
		' ignored under Resume Next, and processing continues with whatever the data set holds.
		If (Err.Number = 5) Then ' Dizin hatasıysa alternatif üzerinden devam et
			If System.IO.File.Exists(sXMLRegisterInformation) Then
				System.IO.File.Delete(sXMLRegisterInformation)
			End If

			If Not WebDosyaKopyala(sRegisterInformationAlternatif, sXMLRegisterInformation, "", Nothing) Then
				MsgBox("Kayıt sunucusuna bağlanılamadı! Internet ayarlarınızı kontrol edip tekrar deneyiniz.", MsgBoxStyle.Information)
				Exit Sub
			End If
			ds.ReadXml(sXMLRegisterInformation)
		End If

		dt = ds.Tables.Item("Program")

		Dim iCounter As Long

		' Matching is case-insensitive, because both names go through UCaseENG, and the first
		' matching row wins. If no row matches, sURL stays empty and the check below stops
		' activation.
		For iCounter = 0 To dt.Rows.Count - 1
			If UCaseENG(dt.Rows(iCounter).Item("Program_ismi")) = UCaseENG(sUpgradeProgram) Then
				boolProgramFound = True
				sURL = dt.Rows(iCounter).Item("Register_Url")
				sAlternatifURL = dt.Rows(iCounter).Item("Alternatif_Register_Url")
				Exit For
			End If
		Next

		ds = Nothing
		System.IO.File.Delete(sXMLRegisterInformation)

		If sURL = "" Then
			MsgBox("Kayıt Url hatalı!")
			Exit Sub
		End If

Url5:
		' The key, device ID and product code are appended to the URL exactly as they are. Url5 is
		' re-entered once with the alternative URL when the primary URL fails.
		sURLParametreler = sURL & "?key=" & sKey & "&deviceid=" & sDeviceID & "&pcode=" & glb_UrunKodu
		req = HttpWebRequest.Create(sURLParametreler)

		' This is a probe request made under Resume Next. If it fails on the primary URL, the
		' empty branch falls through to Hata1, which switches to the alternative URL and loops
		' back. A successful probe, or any pass already on the alternative URL, goes straight to
		' Hata2.
		If Not boolAlternatif Then
			On Error Resume Next
			Dim res11 As WebResponse = req.GetResponse
			If Not Err.Number = 0 Then
				If Not boolAlternatif Then
				Else
					GoTo Hata2
				End If
			Else
				GoTo Hata2
			End If
		Else
			GoTo Hata2
		End If

Hata1:
		boolAlternatif = True
		sURL = sAlternatifURL
		GoTo Url5

Hata2:
		' From here on, network errors are reported through HataUyar instead of being ignored, and
		' the request is issued again to read its body.
		On Error GoTo HataUyar

		req = CType(HttpWebRequest.Create(sURLParametreler), HttpWebRequest)
		res = req.GetResponse()
		objStream = res.GetResponseStream()

		objReader = New StreamReader(objStream)
		content = objReader.ReadToEnd

		sContent = content
		objReader.Close()
		objStream.Close()
		res.Close()

		iProgramID = 0
		sGrant = ""
		sOwner = ""

		' The reply is split on semicolons. Field 0 is the status and field 1 is the message.
		' Fields 2 to 4 carry fixed-length prefixes that are stripped below. A reply with fewer
		' fields makes the indexing raise, and the error handler reports it.
		If Split(sContent.Trim, ";")(0) = "OK" Then
			sPart = Split(sContent.Trim, ";")(2)
			' Mid keeps everything after the first 11 characters. For example, a 15-character
			' field keeps characters 12 to 15, and they become the register ID only if they are
			' numeric. Otherwise the ID stays 0.
			If sPart.Length > 11 Then
				sPart = Mid(sPart, 12, sPart.Length - 11)
				If IsNumeric(sPart) Then
					iProgramID = CLng(sPart)
				End If
			End If

			' The same stripping is applied to the next two fields: the first 8 characters are
			' dropped for the grant, and the first 5 for the owner. A field too short for its
			' prefix leaves the value empty.
			sPart = Split(sContent.Trim, ";")(3)
			If sPart.Length > 8 Then
				sGrant = Mid(sPart, 9, sPart.Length - 8)
			End If

			sPart = Split(sContent.Trim, ";")(4)
			If sPart.Length > 5 Then
				sOwner = Mid(sPart, 6, sPart.Length - 5)
			End If

			txtMSG.Text = Split(sContent.Trim, ";")(1) & vbCrLf & "Register ID:" & iProgramID

			lblMusteri.Text = sGrant
			lblBayi.Text = sOwner

			iRetailingID = 0

			' The argument order matches LoadRegisteredContent in FormShow, so the grant is read
			' back as the customer and the owner as the dealer. The retailing slot is always saved
			' as 0.
			SaveRegisterContent(sKey, sDeviceID, iRetailingID, sGrant, sOwner, "")

			cmdRegister.Enabled = False
			Result = MsgBoxResult.Ok
		Else
			' An ERROR reply shows the server's message and re-enables the button for another
			' attempt. Any other reply from the primary URL jumps to Hata1 to retry on the
			' alternative URL. From the alternative URL, such a reply ends the handler with no
			' message.
			If Split(sContent.Trim, ";")(0) = "ERROR" Then
				txtMSG.Text = Split(sContent.Trim, ";")(1)
				cmdRegister.Enabled = True
			Else
				If Not boolAlternatif Then
					GoTo Hata1
				End If
			End If
		End If

		Exit Sub
HataUyar:
		MsgBox("(cmdRegister) Hata:" & Err.Number() & "-" & Err.Description)
	End Sub

	Private Sub cmdAccept_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdAccept.Click

		glb_AcceptLicense = 1
		' Persists acceptance under the same name as the global, and immediately shows the tabs
		' that the constructor hides until then.
		SaveSetting("glb_AcceptLicense", glb_AcceptLicense)
		TabPage2.Visible = True
		TabPage3.Visible = True
		cmdAccept.Enabled = False
	End Sub

	Private Sub cmdProgramUpgrade_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdProgramUpgrade.Click
		' The application exits only when the server grants the upgrade and UpgradeKontrol also
		' returns True. The database connection is closed first.
		If Not VersiyonYukseltmeIzniVarMi() Then
		Else
			If UpgradeKontrol() Then
				If Not dbConnCE Is Nothing Then
					dbConnCE.Close()
					dbConn = Nothing
				End If

				Application.Exit()
			End If
		End If
	End Sub

	''' <summary>
	''' Returns True only when the version-update server replies with status OK and the value 1.
	''' Every other outcome returns False, after a message in most cases: a failed key check, an
	''' unreachable list, a missing URL, a refusal, or an error.
	''' </summary>
	Private Function VersiyonYukseltmeIzniVarMi() As Boolean
		On Error GoTo HataUyar

		Dim sURL As String
		Dim sAlternatifURL As String
		Dim ds As DataSet

		Dim boolProgramFound As Boolean
		Dim boolAlternatif As Boolean

		Dim dt As DataTable

		Dim sKey As String
		Dim sDeviceID As String

		Dim sURLParametreler As String

		Dim objStream As Stream
		Dim objReader As StreamReader

		Dim req As HttpWebRequest
		Dim res As HttpWebResponse
		Dim content As String

		Dim sContent As String

		VersiyonYukseltmeIzniVarMi = False

		ds = New DataSet
		boolProgramFound = False
		boolAlternatif = False

		sDeviceID = GetDeviceID()
		sKey = txtKey.Text

		If sKey <> "DEMO" Then
			If Not IsKeyTrue(GetUrunKod(sKey)) Then
				Exit Function
			End If
		End If

		Dim sXMLSoftwareUpgradeRegisterInformation As String = "\windows\regu.xml"

		' Unlike cmdRegister_Click, this function falls back to the alternative list whenever the
		' primary download itself fails, not when ReadXml fails.
		If Not WebDosyaKopyala(sRegisterInformation, sXMLSoftwareUpgradeRegisterInformation, "", Nothing) Then
			If Not WebDosyaKopyala(sRegisterInformationAlternatif, sXMLSoftwareUpgradeRegisterInformation, "", Nothing) Then
				MsgBox("Kayıt sunucusuna bağlanılamadı! Internet ayarlarınızı kontrol edip tekrar deneyiniz.", MsgBoxStyle.Information)
				Exit Function
			End If
		End If

		ds.ReadXml(sXMLSoftwareUpgradeRegisterInformation)
		dt = ds.Tables.Item("Program")

		Dim iCounter As Integer

		For iCounter = 0 To dt.Rows.Count - 1
			If UCaseENG(dt.Rows(iCounter).Item("Program_ismi")) = UCaseENG(sUpgradeProgram) Then
				boolProgramFound = True
				sURL = dt.Rows(iCounter).Item("VersionUpdate_Url")
				sAlternatifURL = dt.Rows(iCounter).Item("Alternatif_VersionUpdate_Url")
				Exit For
			End If
		Next

		ds = Nothing
		System.IO.File.Delete(sXMLSoftwareUpgradeRegisterInformation)

		' sURL is never initialised, and Nothing compares equal to an empty string in Visual
		' Basic. So an unmatched program name also ends up at this message.
		If sURL = "" Then
			MsgBox("Kayıt Url hatalı!", MsgBoxStyle.Information)
			Exit Function
		End If

		Dim res1 As WebResponse

		' The loop runs at most twice. After a failed probe on the primary URL, it switches to the
		' alternative URL. The second pass exits at once without probing, and the real request
		' below reports any error from that URL.
		Do
			sURLParametreler = sURL & "?key=" & sKey & "&deviceid=" & sDeviceID & "&pcode=" & glb_UrunKodu

			req = HttpWebRequest.Create(sURLParametreler)

			If Not boolAlternatif Then
				On Error Resume Next

				res1 = req.GetResponse
				If Not Err.Number = 0 Then
					If Not boolAlternatif Then
						boolAlternatif = True
						sURL = sAlternatifURL
					Else
						Exit Do
					End If
				Else
					Exit Do
				End If
			Else
				Exit Do
			End If
		Loop

		On Error GoTo HataUyar

		req = CType(HttpWebRequest.Create(sURLParametreler), HttpWebRequest)
		res = req.GetResponse()
		objStream = res.GetResponseStream()

		objReader = New StreamReader(objStream)
		content = objReader.ReadToEnd

		sContent = content
		objReader.Close()
		objStream.Close()
		res.Close()

		Dim sVersion As String

		If Split(Trim(sContent), ";")(0) = "OK" Then
			sVersion = Split(Trim(sContent), ";")(1)

			' The value 1 grants the upgrade. Any other second field is treated as a message for
			' the user.
			If sVersion = "1" Then
				VersiyonYukseltmeIzniVarMi = True
			Else
				MsgBox(Split(Trim(sContent), ";")(1))
			End If

			Exit Function
		Else
			If Split(Trim(sContent), ";")(0) = "ERROR" Then
				MsgBox(Split(Trim(sContent), ";")(1))
			End If

			Exit Function
		End If

HataUyar:
		MsgBox("(VersiyonYukseltmeIzniVarMi) Hata:" & Err.Number() & "-" & Err.Description)
		Exit Function
	End Function

	Private Sub cmdTumunuIndir_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdTumunuIndir.Click

		' The full download opens only when DemoCounter returns True for these arguments. The
		' update form is disposed as soon as its FormShow returns.
		If Not DemoCounter(False, False) Then
			Exit Sub
		Else
			Dim oForm As New frmGuncelle
			oForm.FormShow(True)
			oForm.Dispose()
			oForm = Nothing
		End If
	End Sub

	Private Sub cmdImport_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdImport.Click

		ImportXML()
	End Sub

	Private Sub cmdExport_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdExport.Click

		ExportXML()
	End Sub

	''' <summary>
	''' Dumps every Variant/Value pair from tbVariants into an XML file named after the program
	''' path. ImportXML reads the same file back, so the two together move settings between
	''' installations.
	''' </summary>
	Private Sub ExportXML()
		On Error GoTo HataUyari

		Dim newDataSet As New DataSet
		Dim newDataTable As New DataTable
		Dim sSQLString As String
		Dim myDataAdapter As SqlServerCe.SqlCeDataAdapter

		sSQLString = "SELECT Variant,Value FROM tbVariants "

		myDataAdapter = New SqlServerCe.SqlCeDataAdapter(sSQLString, dbConnCE)
		myDataAdapter.Fill(newDataTable)
		newDataSet.Tables.Add(newDataTable)

		WriteXmlToFile(newDataSet, sProgramFullPath & ".XML")
		newDataTable.Dispose()
		newDataSet.Dispose()
		MsgBox("Export işlemi tamamlandı !", MsgBoxStyle.Information)
		Exit Sub

HataUyari:
		MsgBox("(ExportXML) Hata:" & Err.Number() & "-" & Err.Description)
	End Sub

	Private Sub ImportXML()
		On Error GoTo HataUyari

		Dim newDataTable As New DataTable
		Dim newDataRow As DataRow
		Dim sVariant As String
		Dim sValue As String
		Dim iCounter As Integer

		If System.IO.File.Exists(sProgramFullPath & ".XML") Then
			newDataTable = ReadXmlFromFile(sProgramFullPath & ".XML")

			' Each imported pair is applied to the running program through SetProperty and also
			' saved through SaveSetting. An empty file applies nothing but still reports the
			' import as complete.
			If newDataTable.Rows.Count > 0 Then
				For iCounter = 0 To newDataTable.Rows.Count - 1
					newDataRow = newDataTable.Rows(iCounter)
					sVariant = newDataRow.Item("Variant").ToString
					sValue = newDataRow.Item("Value").ToString
					SetProperty(sVariant, sValue)
					SaveSetting(sVariant, sValue)
				Next
			End If

			newDataTable.Dispose()
			MsgBox("Import işlemi tamamlandı !", MsgBoxStyle.Information)
		Else
			MsgBox("Dosya bulunamadı!", MsgBoxStyle.Information)
		End If

		Exit Sub

HataUyari:
		MsgBox("(ImportXML) Hata:" & Err.Number() & "-" & Err.Description)
	End Sub

End Class
