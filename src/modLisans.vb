Imports System.IO
Imports System.Runtime.InteropServices
Imports System.Text

Partial Module modLisans
	''' <summary>
	''' Validates product keys, counts demo runs and ties a registration to one device. DemoCounter
	''' drives it: it decodes the register file with LoadRegisteredContent, and uses the backup copy
	''' when the key reads DEMO. For DEMO it bumps and saves the run count through
	''' SaveRegisterContent. For any other key it checks expiry and block lists, then
	''' GetUrunKoduToCompare, TrueKey and a match against GetDeviceID. GetDeviceID joins the HAL
	''' device ID from KernelIoControl with a MAC address that GetMacAdressByTwoWays reconciles
	''' against a sysfile on storage. UpgradeKontrol separately downloads a version list through
	''' WebDosyaKopyala and swaps the executable on disk.
	''' </summary>
	Public Declare Function KernelIoControl Lib "CoreDll.dll" (ByVal dwIoControlCode As Integer, ByVal lpInBuf As IntPtr, ByVal nInBufSize As Integer, ByVal lpOutBuf() As Byte, ByVal nOutBufSize As Integer, ByRef lpBytesReturned As Integer) As Boolean

	''' <summary>
	''' Win32 error codes that GetDeviceID compares against Marshal.GetLastWin32Error after a failed
	''' KernelIoControl call.
	''' </summary>
	Public Const ERROR_NOT_SUPPORTED As Integer = 50
	Public Const ERROR_INSUFFICIENT_BUFFER As Integer = 122
	Public METHOD_BUFFERED As Integer = 0
	Public FILE_ANY_ACCESS As Integer = 0
	Public FILE_DEVICE_HAL As Integer = &H101
	''' <summary>
	''' Built in the CTL_CODE layout: device type shifted left 16 bits (×65536), access shifted 14
	''' bits (×16384), function number shifted 2 bits, then the method. With these values the result
	''' is &amp;H1010000 Or &amp;H54, giving &amp;H01010054.
	''' </summary>
	Public IOCTL_HAL_GET_DEVICEID As Integer = (FILE_DEVICE_HAL * 65536) Or (FILE_ANY_ACCESS * 16384) Or (21 << 2) Or METHOD_BUFFERED

	Private Const URUN_FULL As String = "PROEPO"
	Private Const URUN_PDEMO As String = "PREPFD"

	''' <summary>
	''' DemoCounter overwrites this with the code decoded from the stored key, which is "" when the
	''' code is unrecognised.
	''' </summary>
	Public glb_UrunKodu As String = URUN_FULL
	Public glb_RunCount As Long = 0
	Public glb_bDemo As Boolean = False
	Public glb_AcceptLicense As Long = 0 ' 0->LisansSözleşmesiİmzalanmadı   1->DemoLisansSözleşmesiİmzalandı   2->TamSürümLisansSözleşmesiİmzalandı

	''' <summary>
	''' GetMacAdress refills both fields each time it runs.
	''' </summary>
	Private mAdapters As OpenNETCF.Net.AdapterCollection
	Private mAdapter As OpenNETCF.Net.Adapter

	''' <summary>
	''' The parameter is an Object, so both comparisons are late-bound string comparisons against
	''' the two product constants.
	''' </summary>
	Function IsKeyTrue(ByVal sUrunKod As Object) As Boolean
		Dim bTrueIsKey As Boolean = False

		If sUrunKod = URUN_FULL Or sUrunKod = URUN_PDEMO Then bTrueIsKey = True
		Return bTrueIsKey
	End Function

	''' <summary>
	''' Besides returning the code, this sets GLB_URUN as a side effect: the full code maps to
	''' typUrun.DEMO and the PDEMO code maps to typUrun.PDEMO. An unknown code yields "". TrueKey
	''' then fails, because a decoded code always has six characters.
	''' </summary>
	Private Function GetUrunKoduToCompare(ByVal sKey As String) As String
		Dim sKeyUrunKodu As String

		sKeyUrunKodu = modLisans.GetUrunKod(sKey)
		If sKeyUrunKodu = URUN_FULL Then
			GLB_URUN = typUrun.DEMO
			Return URUN_FULL
		ElseIf sKeyUrunKodu = URUN_PDEMO Then
			GLB_URUN = typUrun.PDEMO
			Return URUN_PDEMO
		Else
			GLB_URUN = typUrun.NONE
			Return ""
		End If
	End Function

	''' <summary>
	''' Accepts a 23-character key in four groups of five, split by dashes or spaces at positions 6,
	''' 12 and 18. It verifies the check letter and returns the six product-code characters
	''' scattered through the key. Returns "" on any format or checksum failure.
	''' </summary>
	Public Function GetUrunKod(ByVal sKey As String) As String
		On Error GoTo Hata

		GetUrunKod = ""
		sKey = Trim(UCase(sKey))
		' Length is checked before the separators are stripped. Trim only removes outer blanks, so
		' the three separators count toward the 23 characters.
		If Len(sKey) <> 23 Then Exit Function

		' Tire karakterlerinin yerlerini kontrol et
		If Mid(sKey, 6, 1) = "-" Or Mid(sKey, 6, 1) = " " Then
		Else
			Exit Function
		End If
		If Mid(sKey, 12, 1) = "-" Or Mid(sKey, 12, 1) = " " Then
		Else
			Exit Function
		End If
		If Mid(sKey, 18, 1) = "-" Or Mid(sKey, 18, 1) = " " Then
		Else
			Exit Function
		End If

		' Check Kodunu çöz
		Dim i As Long
		Dim sChar As String

		Dim sLoginKey As String = sKey

		' Both separator kinds are removed, leaving 20 characters. The check letter sits at
		' position 11 of this stripped form.
		sLoginKey = Replace(sLoginKey, "-", "")
		sLoginKey = Replace(sLoginKey, " ", "")

		Dim sActualKey As String = sLoginKey

		' Check kodunu hesapla
		sChar = Mid(sLoginKey, 11, 1)
		' Letters map A=1 … Z=26. Because sum Mod 26 can only be 0..25, only a check character
		' from '@' through 'Y' can ever match.
		Dim ichar As Long = Asc(sChar) - 64

		' Drops only position 11, keeping 1–10 and 12–20, so 19 characters feed the sum. Example:
		' if their ASCII values add to 1500, then 1500 Mod 26 = 18, so the check letter must be
		' 'R' (82 − 64).
		sLoginKey = Left(sLoginKey, 10) & Mid(sLoginKey, 12, Len(sLoginKey) - 11)

		Dim sum As Long
		For i = 1 To Len(sLoginKey)
			sum += Asc(Mid(sLoginKey, i, 1))
		Next

		If (sum Mod 26) <> ichar Then
			Exit Function
		End If

		' Ürün kodunu bul
		Dim sUrunKodu As String
		' The product code is read from stripped positions 18, 13, 10, 9, 7 and 4, in that order.
		' For a stripped key "ABCDEFGHIJKLMNOPQRST" it would be "RMJIGD".
		sUrunKodu = Mid(sActualKey, 18, 1)
		sUrunKodu = sUrunKodu & Mid(sActualKey, 13, 1)
		sUrunKodu = sUrunKodu & Mid(sActualKey, 10, 1)
		sUrunKodu = sUrunKodu & Mid(sActualKey, 9, 1)
		sUrunKodu = sUrunKodu & Mid(sActualKey, 7, 1)
		sUrunKodu = sUrunKodu & Mid(sActualKey, 4, 1)

		Return sUrunKodu

Hata:
		MsgBox("Hata:" & Err.Number & "-" & Err.Description)
		GetUrunKod = ""
	End Function

	''' <summary>
	''' Returns True only when a newer executable was actually downloaded and put in place. Finding
	''' a newer version that the user declines still returns False.
	''' </summary>
	Public Function UpgradeKontrol() As Boolean
		On Error GoTo Hata

		Dim ds As New DataSet
		Dim sYeniProgramKaynak As String
		Dim dt As DataTable
		Dim i As Long
		Dim Yanit As MsgBoxResult
		Dim bYeniVersiyonYuklendi As Boolean = False

		UpgradeKontrol = False

		Dim frmMesaj As New frmMesaj
		frmMesaj.LoadForm(sUpgradeProgram)

		' Removes the executable that the previous upgrade renamed to .DEL. File.Delete does not
		' raise when the file is absent.
		File.Delete(sUpgradeEXEAdi & ".DEL")

		frmMesaj.MesajGoster("Versiyon bilgileri çekiliyor...")
		' The alternate URL is tried only after the primary download fails. If both fail, the
		' function returns False before any XML is read.
		If (WebDosyaKopyala(sUpgradeURL, sUpgradeDosya)) = False Then
			If (WebDosyaKopyala(sUpgradeURLAlternatif, sUpgradeDosya)) = False Then
				MsgBox("Sunucu bağlantısı başarısız! Daha sonra tekrar deneyiniz! İnternet bağlantınız olmayabilir veya yükleme sunucusu meşgul olabilir !")
				frmMesaj.Dispose()
				Exit Function
			End If
		End If

		ds.ReadXml(sUpgradeDosya)

		dt = ds.Tables("Program")

		' The first row with this program's name and a greater Versiyon wins, and its Kaynak
		' becomes the download source.
		For i = 0 To dt.Rows.Count - 1
			If dt.Rows(i).Item("Program_ismi") = sUpgradeProgram Then
				If dt.Rows(i).Item("Versiyon") > sProgVersiyon Then
					UpgradeKontrol = True
					sYeniProgramKaynak = dt.Rows(i).Item("Kaynak")
					Exit For
				End If
			End If
		Next
		ds = Nothing
		' The downloaded version list is temporary and is removed once parsed.
		File.Delete(sUpgradeDosya)

		If UpgradeKontrol = True Then
			Yanit = MsgBox("Yeni versiyon bulundu. Güncelleme yapmadan önce sisteminizi yedekleyiniz! Yeni versiyon yüklensin mi?", MsgBoxStyle.YesNo)
			If Yanit = MsgBoxResult.Yes Then
				frmMesaj.MesajGoster("Program versiyonu yükseltiliyor...")
				If WebDosyaKopyala(sYeniProgramKaynak, sUpgradeEXEAdi & ".NEW", "Program versiyonu yükseltiliyor...", frmMesaj) = True Then
					' Order matters: the running executable is moved aside first, then the new
					' file takes its name. The .DEL copy is cleaned up at the start of the next
					' upgrade check.
					File.Move(sUpgradeEXEAdi & ".exe", sUpgradeEXEAdi & ".DEL")
					File.Move(sUpgradeEXEAdi & ".NEW", sUpgradeEXEAdi & ".exe")
					MsgBox("Programın versiyonu yükseltildi. Lütfen programı yeniden başlatın.", MsgBoxStyle.Information)
					bYeniVersiyonYuklendi = True
				Else
					MsgBox("Program çekilemedi")
				End If
			End If
		End If

		frmMesaj.Dispose()

		' UpgradeKontrol served as the "newer version found" flag above. Here it is replaced by
		' whether the install succeeded.
		UpgradeKontrol = bYeniVersiyonYuklendi
		Exit Function
Hata:
		MsgBox("(UpgradeKontrol) Hata:" & Err.Number & "-" & Err.Description)
		If frmMesaj IsNot Nothing Then frmMesaj.Dispose()
		UpgradeKontrol = bYeniVersiyonYuklendi
	End Function

	''' <summary>
	''' Streams the HTTP response into HedefDosya, creating or truncating it, in chunks of up to
	''' 10001 bytes (the array's bounds are 0..10000). Any exception yields False and may leave a
	''' partly written file.
	''' </summary>
	Public Function WebDosyaKopyala(ByVal Url As String, _
	ByVal HedefDosya As String, _
	Optional ByVal Mesaj As String = "", _
	Optional ByVal frmMesaj1 As frmMesaj = Nothing) As Boolean
		WebDosyaKopyala = False
		Dim response As System.Net.HttpWebResponse = Nothing
		Dim sChunks As System.IO.Stream = Nothing
		Dim fs As System.IO.FileStream = Nothing
		Try
			Dim request As System.Net.HttpWebRequest = System.Net.HttpWebRequest.Create(Url)
			response = request.GetResponse
			sChunks = response.GetResponseStream
			Dim bReadByte(10000) As Byte
			Dim nCount As Integer
			Dim nReadingChunkLen As Integer = bReadByte.Length
			fs = New System.IO.FileStream(HedefDosya, System.IO.FileMode.Create, System.IO.FileAccess.Write)
			Dim i As Integer = 0
			While True
				nCount = sChunks.Read(bReadByte, 0, nReadingChunkLen)
				If nCount = 0 Then
					Exit While
				End If
				fs.Write(bReadByte, 0, nCount)
				i += nCount
				' Shows the running byte total under the message. A non-empty Mesaj therefore
				' requires frmMesaj1 to be passed.
				If Mesaj <> "" Then frmMesaj1.MesajGoster(Mesaj + vbCrLf + CStr(i))
			End While
			sChunks.Close()
			fs.Close()
			response.Close()
			WebDosyaKopyala = True
		Catch ex As Exception
			WebDosyaKopyala = False
		Finally
			' Also runs after the explicit Close calls above. Closing these streams a second time
			' has no effect, and it covers the exception path.
			If fs IsNot Nothing Then fs.Close()
			If sChunks IsNot Nothing Then sChunks.Close()
			If response IsNot Nothing Then response.Close()
		End Try
	End Function

	''' <summary>
	''' Runs the same format and checksum checks as GetUrunKod. It then requires the six decoded
	''' characters to equal sUrunKodu, after both have been trimmed and uppercased.
	''' </summary>
	Public Function TrueKey(ByVal sKey As String, ByVal sUrunKodu As String) As Boolean
		On Error GoTo Hata

		'URUN KODLARI

		' Tüm Modüller : PROEPO
		' Sipariş Hazırlama (Picking -> Packing -> Sevkiyat Kayıt) Hareketleri : PREPPP
		' Sipariş Hazırlama (Picking -> Sevkiyat Kayıt) Hareketleri : PREPPS
		' Sevkiyat Kayıt Hareketleri : PREPSH
		' İthalat, Transfer, Ana Depo Girişi ve Sayım Hareketleri : PREPITS
		' Sayım Hareketleri : PREPSY
		' Demo Tam Başvuru Programları : PREPFD

		TrueKey = False

		' Uppercasing happens before the checksum, so lowercase letters in the check position
		' still map to 1..26.
		sKey = Trim(UCase(sKey))
		sUrunKodu = Trim(UCase(sUrunKodu))
		If Len(sKey) <> 23 Then
			Exit Function
		End If

		' Tire karakterlerinin yerlerini kontrol et
		If Mid(sKey, 6, 1) = "-" Or Mid(sKey, 6, 1) = " " Then
		Else
			Exit Function
		End If
		If Mid(sKey, 12, 1) = "-" Or Mid(sKey, 12, 1) = " " Then
		Else
			Exit Function
		End If
		If Mid(sKey, 18, 1) = "-" Or Mid(sKey, 18, 1) = " " Then
		Else
			Exit Function
		End If

		' Check Kodunu çöz
		Dim i As Long
		Dim sChar As String

		Dim sLoginKey As String = sKey

		sLoginKey = Replace(sLoginKey, "-", "")
		sLoginKey = Replace(sLoginKey, " ", "")

		Dim sActualKey As String = sLoginKey

		' Check kodunu hesapla
		sChar = Mid(sLoginKey, 11, 1)
		Dim ichar As Long = Asc(sChar) - 64

		sLoginKey = Left(sLoginKey, 10) & Mid(sLoginKey, 12, Len(sLoginKey) - 11)

		Dim sum As Long
		For i = 1 To Len(sLoginKey)
			sum = sum + Asc(Mid(sLoginKey, i, 1))
		Next

		If (sum Mod 26) <> ichar Then
			Exit Function
		End If

		' Ürün kodunu bul
		Dim sProductCodeControl As String
		sProductCodeControl = Mid(sActualKey, 18, 1)
		sProductCodeControl = sProductCodeControl & Mid(sActualKey, 13, 1)
		sProductCodeControl = sProductCodeControl & Mid(sActualKey, 10, 1)
		sProductCodeControl = sProductCodeControl & Mid(sActualKey, 9, 1)
		sProductCodeControl = sProductCodeControl & Mid(sActualKey, 7, 1)
		sProductCodeControl = sProductCodeControl & Mid(sActualKey, 4, 1)

		If sProductCodeControl <> sUrunKodu Then
			Exit Function
		End If

		TrueKey = True

		Exit Function

Hata:
		MsgBox("Hata:" & Err.Number & "-" & Err.Description)
		TrueKey = False
	End Function

	''' <summary>
	''' Returns the first line of key.mid in the program folder, or Nothing when the file does not
	''' exist.
	''' </summary>
	Public Function GetKey() As String
		On Error GoTo Hata

		If Not File.Exists(sProgramPath & "key.mid") Then Exit Function

		Dim oFile As StreamReader = File.OpenText(sProgramPath & "key.mid")
		GetKey = oFile.ReadLine
		oFile.Close()

		Exit Function
Hata:
		MsgBox("(GetKey) Hata:" & Err.Number & "-" & Err.Description)
	End Function

	Public Sub SetKey(ByVal sKey As String)
		On Error GoTo Hata

		' Deleting first makes AppendText start an empty file, so key.mid ends up holding only
		' this key and a line break.
		If File.Exists(sProgramPath & "key.mid") Then
			File.Delete(sProgramPath & "key.mid")
		End If

		Dim oFile As StreamWriter = File.AppendText(sProgramPath & "key.mid")
		oFile.WriteLine(sKey)
		oFile.Close()

		Exit Sub
Hata:
		MsgBox("(SetKey) Hata:" & Err.Number & "-" & Err.Description)
	End Sub

	''' <summary>
	''' Builds "presetID-uniqueID" as uppercase hex from the Windows CE DEVICE_ID block, then
	''' appends the reconciled MAC address with no separator. Preset bytes {1A,2B}, unique byte {03}
	''' and MAC "001122" give "1A2B-03001122". On Error Resume Next lets any failing step continue
	''' silently.
	''' </summary>
	Public Function GetDeviceID() As String
		On Error Resume Next

		Dim bFinished As Boolean = False
		Dim sMac As String
		Dim nPresetOffset As Integer
		Dim nPresetSize As Integer
		Dim nUniqueOffset As Integer
		Dim nUniqueSize As Integer
		Dim sStorage As String

		Dim outBuffer(19) As Byte
		Dim outBufferSize As Integer = outBuffer.Length
		Dim bytesReturned As Integer

		Dim i As Integer
		Dim sb As System.Text.StringBuilder

		' The first four bytes tell the kernel the buffer size. DEVICE_ID begins with its dwSize
		' field.
		BitConverter.GetBytes(outBufferSize).CopyTo(outBuffer, 0)

		While Not bFinished
			If KernelIoControl(IOCTL_HAL_GET_DEVICEID, IntPtr.Zero, 0, outBuffer, outBufferSize, bytesReturned) Then
				bFinished = True
			Else
				Dim error_num As Integer = Marshal.GetLastWin32Error()
				Select Case (error_num)
					Case ERROR_NOT_SUPPORTED
						bFinished = True
					' On a too-small buffer, the kernel has written the required size into the
					' first four bytes. The buffer is regrown and the call repeated. New Byte(n)
					' yields n+1 bytes.
					Case ERROR_INSUFFICIENT_BUFFER
						outBufferSize = BitConverter.ToInt32(outBuffer, 0)
						outBuffer = New Byte(outBufferSize) {}
						BitConverter.GetBytes(outBufferSize).CopyTo(outBuffer, 0)
					Case Else
						bFinished = True
				End Select
			End If
		End While

		' DEVICE_ID layout after dwSize: preset-ID offset, preset-ID length, platform-ID offset
		' and platform-ID length, each a 32-bit value, with offsets measured from the start of the
		' buffer.
		nPresetOffset = BitConverter.ToInt32(outBuffer, 4)
		nPresetSize = BitConverter.ToInt32(outBuffer, 8)
		nUniqueOffset = BitConverter.ToInt32(outBuffer, 12)
		nUniqueSize = BitConverter.ToInt32(outBuffer, 16)

		sb = New System.Text.StringBuilder
		For i = nPresetOffset To nPresetOffset + nPresetSize - 1
			sb.Append(String.Format("{0:X2}", outBuffer(i)))
		Next
		sb.Append("-")
		For i = nUniqueOffset To nUniqueOffset + nUniqueSize - 1
			sb.Append(String.Format("{0:X2}", outBuffer(i)))
		Next

		' A storage location is required because the MAC cross-check keeps its sysfile there.
		' Without one the function returns Nothing, which never equals a stored device ID.
		sStorage = modUtility.IsStorageExists()
		If sStorage = "" Then
			MsgBox("Etkinleştirme işlemini gerçekleştirmek için lütfen PelleTor ile görüşünüz!", MsgBoxStyle.Information)
			Return Nothing
		End If

		sMac = GetMacAdressByTwoWays(sStorage)
		If sMac = "" Then
			GetDeviceID = ""
			Exit Function
		End If

		GetDeviceID = sb.ToString + sMac

	End Function

	''' <summary>
	''' Returns True when the program may run. It loops showing the registration form until the
	''' stored data passes or the user cancels. An unexpected error returns True.
	''' </summary>
	Public Function DemoCounter(Optional ByVal bIncRunCount As Boolean = True, Optional ByVal bShowRegisterForm As Boolean = True) As Boolean
		On Error GoTo Hata

		Dim sSerialKey As String = ""
		Dim sDeviceId As String = ""
		Dim nRunCount As Long = 0
		Dim sMusteri As String = ""
		Dim sBayi As String = ""

		DemoCounter = False

		Do
			LoadRegisteredContent(sSerialKey, sDeviceId, nRunCount, sMusteri, sBayi)
			' A DEMO key in register.dat is replaced by whatever the backup file holds, because
			' SaveRegisterContent mirrors DEMO saves to that path.
			If sSerialKey = "DEMO" Then
				' Lisans anahtarı DEMO olarak gözükebilir
				' Ancak yedek dosya incelendiğinde anahtar varsa o alınacaktır

				If File.Exists("\Windows\regetb.bck") Then
					LoadRegisteredContent(sSerialKey, sDeviceId, nRunCount, sMusteri, sBayi, "\Windows\regetb.bck")
				End If
			End If
			If bIncRunCount = True Then
				nRunCount = nRunCount + 1
			End If

			glb_bDemo = False
			glb_RunCount = nRunCount

			If sSerialKey = "DEMO" Then
				glb_bDemo = True
				' With incrementing, the stored count after run n is n. Run 51 is the first where
				' 51 > 50, so 50 demo runs are allowed. The over-limit count is still saved before
				' the registration form is shown.
				If nRunCount > 50 Then
					DemoCounter = False
					SaveRegisterContent(sSerialKey, sDeviceId, nRunCount, sMusteri, sBayi)
					MsgBox("Demo kullanım sınırınız dolmuştur. Lütfen satın aldığınız ürün anahtarlarını kayıt ediniz.")
				Else
					SaveRegisterContent(sSerialKey, sDeviceId, nRunCount, sMusteri, sBayi)
					Return True
				End If
			ElseIf sSerialKey = "" Then
			Else
				If sSerialKey <> "" Then
					' Each failed check returns DemoCounter, which is still False here. All four
					' checks must pass to reach Return True.
					If Not KeyGecerliMi(sSerialKey) Then
						Return DemoCounter
					End If
					If Not DeviceIdGecerliMi(sDeviceId) Then
						Return DemoCounter
					End If
					' Also sets GLB_URUN. An unrecognised product code gives "" here, which makes
					' TrueKey fail on the next line.
					glb_UrunKodu = GetUrunKoduToCompare(sSerialKey)
					If TrueKey(sSerialKey, glb_UrunKodu) = False Then
						MsgBox("Ürün anahtarınız yanlış! Lütfen program satıcınız ile görüşünüz!", MsgBoxStyle.Information)
						Return DemoCounter
					End If
					' GetDeviceID is recomputed live from the HAL ID and MAC address. A register
					' file copied from another device carries a different ID.
					If sDeviceId <> modLisans.GetDeviceID Then
						MsgBox("Başka bir cihazın register dosyasını kullanmayınız!", MsgBoxStyle.Information)
						Return DemoCounter
					End If
				End If
				Return True
			End If

			If Not bShowRegisterForm Then
				Return False
			End If

			Dim cRegistration As New frmRegister
			With cRegistration
				.FormShow()
				' Any result other than Cancel repeats the loop. The register file is re-read and
				' every check runs again.
				If .Result = MsgBoxResult.Cancel Then
					.Dispose()
					Return False
				End If
			End With
		Loop While True

		Exit Function

Hata:
		DemoCounter = True
		MsgBox("(DemoCounter) Hata:" & Err.Number & "-" & Err.Description)
	End Function

	Private Function DeviceIdGecerliMi(ByVal sDeviceID As String) As Boolean
		DeviceIdGecerliMi = False

		If DeviceIdKaraListedeMi(sDeviceID) Then
			MsgBox("Your license key is blocked.The program will not work in this device. Please contact with your program provider!" + vbCrLf + vbCrLf + _
			"Programınızın lisans anahtarı bloklanmıştır.Program bu cihazda çalışmayacaktır. Lütfen programınızı sağlayan firma ile görüşünüz!", MsgBoxStyle.Information)
			Exit Function
		End If

		DeviceIdGecerliMi = True

	End Function

	''' <summary>
	''' Rejects expired or blocked keys. Keys within seven days of expiry only trigger a warning and
	''' still pass.
	''' </summary>
	Private Function KeyGecerliMi(ByVal sKey As String) As Boolean
		KeyGecerliMi = False

		Dim sonGecerlikTarihi As DateTime

		sonGecerlikTarihi = TarihKontrolluKeyIseSonKullanmaTarihiniGetir(sKey)

		If DateTime.Compare(sonGecerlikTarihi, DateTime.Now) <= 0 Then
			' Lisans, terminin sonuna geldiğini gösteriyor
			MsgBox("Your program license is expired. Please contact with your program provider!" + vbCrLf + vbCrLf + _
			"Programınızın lisans süresi dolmuştur. Lütfen programınızı sağlayan firma ile görüşünüz!", MsgBoxStyle.Information)

			' Deleting register.dat makes the next LoadRegisteredContent return an empty key.
			' DemoCounter then goes straight to the registration form.
			Dim KeyPath As String = modMain.sProgramPath + "register.dat"
			If File.Exists(KeyPath) Then
				File.Delete(KeyPath)
			End If
			Exit Function
		End If

		' Example: an expiry three days from now is after Now but before Now + 7 days. Only the
		' warning is shown.
		If DateTime.Compare(sonGecerlikTarihi, DateTime.Now.AddDays(7)) <= 0 Then
			' Lisans süresinin bitmesine 7 gün ve daha az kaldığını gösteriyor
			MsgBox("Your program license will be expired in few days. Please contact with your program provider!" + vbCrLf + vbCrLf + _
			"Programınızın lisans süresi dolmak üzere. Lütfen programınızı sağlayan firma ile görüşünüz!", MsgBoxStyle.Information)
		End If

		If KeyKaraListedeMi(sKey) Then
			MsgBox("Your license key is blocked. Please contact with your program provider!" + vbCrLf + vbCrLf + _
			"Programınızın lisans anahtarı bloklanmıştır. Lütfen programınızı sağlayan firma ile görüşünüz!", MsgBoxStyle.Information)
			Exit Function
		End If

		KeyGecerliMi = True

	End Function

	Private Function KeyKaraListedeMi(ByVal sKey As String) As Boolean
		KeyKaraListedeMi = False

	End Function

	''' <summary>
	''' Matches the uppercased ID exactly against fixed strings. Any difference in length or
	''' separators means the ID is not blocked.
	''' </summary>
	Private Function DeviceIdKaraListedeMi(ByVal sDeviceId As String) As Boolean
		DeviceIdKaraListedeMi = False

		If UCase(sDeviceId) = "570069006E0064006F00770073002000430045000000-5A594C4F4E49544532343333370000-17-23-0E-BD-83-00-00" Then
			DeviceIdKaraListedeMi = True
		ElseIf UCase(sDeviceId) = "570069006E0064006F00770073002000430045000000-5A594C4F4E49544532343333370000-17-23-10-9D-FB-00-00" Then
			DeviceIdKaraListedeMi = True
		ElseIf UCase(sDeviceId) = "570069006E0064006F00770073002000430045000000-5A594C4F4E49544532343333370000-17-23-0E-BC-9E-00-00" Then
			DeviceIdKaraListedeMi = True
		ElseIf UCase(sDeviceId) = "570069006E0064006F00770073002000430045000000-5A594C4F4E495445532343333370000-17-23-10-A6-75-00-00" Then
			DeviceIdKaraListedeMi = True
		ElseIf UCase(sDeviceId) = "570069006E0064006F00770073002000430045000000-5A594C4F49544532343333370000-17-23-0E-BC-9E-00-00" Then
			DeviceIdKaraListedeMi = True
		ElseIf UCase(sDeviceId) = "50006F0063006B0065007400500043000000-4D00" Then
			DeviceIdKaraListedeMi = True
		ElseIf UCase(sDeviceId) = "570069006E0064006F007700730043004500200035002E0030000000-00CC-52-AF-B8-9F-0D-00-00" Then
			DeviceIdKaraListedeMi = True
		ElseIf UCase(sDeviceId) = "50004C004100540046004F0052004D005F0054005900500045000000-010000-17-23-C0-ED-40-00-00" Then
			DeviceIdKaraListedeMi = True
		End If

	End Function

	''' <summary>
	''' Keys not listed get a far-future default, so they effectively never expire. Keys are
	''' compared uppercased with dashes, so a key stored with spaces as separators matches no entry.
	''' </summary>
	Private Function TarihKontrolluKeyIseSonKullanmaTarihiniGetir(ByVal sKey As String) As DateTime

		Dim sonGecerlikTarihi As DateTime = DateSerial(2050, 1, 1)

		If (UCase(sKey) = "53Z4A-H12PM-B0RHJ-01PM7") Then
			sonGecerlikTarihi = DateSerial(2011, 6, 1)
		ElseIf (UCase(sKey) = "346O7-GP3EO-Y0RLO-01PW9") Then
			sonGecerlikTarihi = DateSerial(2011, 6, 1)
		ElseIf (UCase(sKey) = "168OH-4PEEO-K0RNS-04PWD") Then
			sonGecerlikTarihi = DateSerial(2012, 6, 25)
		ElseIf (UCase(sKey) = "34HOC-KP0EO-G0R2O-01PPC") Then
			sonGecerlikTarihi = DateSerial(2013, 9, 1)
		ElseIf (UCase(sKey) = "34FDB-SFFPE-Y0R5W-01P4E") Then
			sonGecerlikTarihi = DateSerial(2013, 10, 10)
		ElseIf (UCase(sKey) = "34EDO-GFSPE-N0RA5-01PRY") Then
			sonGecerlikTarihi = DateSerial(2013, 11, 10)
		ElseIf (UCase(sKey) = "348D6-DF7PE-D0R44-01PWO") Then
			sonGecerlikTarihi = DateSerial(2013, 12, 10)
		ElseIf (UCase(sKey) = "34IDH-KFRPE-R0RGH-01PC9") Then
			sonGecerlikTarihi = DateSerial(2014, 1, 10)
		ElseIf (UCase(sKey) = "341DO-3F7PE-W0RHW-01P61") Then
			sonGecerlikTarihi = DateSerial(2014, 2, 10)
		ElseIf (UCase(sKey) = "34UDR-YF1PE-M0RDM-01P8T") Then
			sonGecerlikTarihi = DateSerial(2014, 3, 10)
		ElseIf (UCase(sKey) = "34XDQ-VF6PE-F0RVS-01P9J") Then
			sonGecerlikTarihi = DateSerial(2014, 4, 10)
		ElseIf (UCase(sKey) = "34YDB-PFFPE-X0R9O-01PVJ") Then
			sonGecerlikTarihi = DateSerial(2014, 5, 10)
		ElseIf (UCase(sKey) = "34KDH-2FSPE-U0RT8-01PL2") Then
			sonGecerlikTarihi = DateSerial(2014, 6, 10)
		ElseIf (UCase(sKey) = "34YDH-4F3PE-M0R2D-01P53") Then
			sonGecerlikTarihi = DateSerial(2014, 7, 10)
		ElseIf (UCase(sKey) = "344DQ-HF3PE-U0RGO-01PA1") Then
			sonGecerlikTarihi = DateSerial(2014, 8, 10)
		ElseIf (UCase(sKey) = "341D0-2FFPE-J0RF5-01PY6") Then
			sonGecerlikTarihi = DateSerial(2014, 9, 10)
		ElseIf (UCase(sKey) = "34VDD-2FSPE-M0RVW-01P6L") Then
			sonGecerlikTarihi = DateSerial(2014, 10, 10)
		ElseIf (UCase(sKey) = "34PDL-MF1PE-K0RU5-01PB2") Then
			sonGecerlikTarihi = DateSerial(2014, 11, 10)
		ElseIf (UCase(sKey) = "34EDU-JFQPE-K0R0D-01PZI") Then
			sonGecerlikTarihi = DateSerial(2014, 12, 10)
		ElseIf (UCase(sKey) = "34CDY-OFAPE-D0RT4-01PMD") Then
			sonGecerlikTarihi = DateSerial(2015, 1, 10)
		ElseIf (UCase(sKey) = "340D7-RF5PE-G0RBT-01PHH") Then
			sonGecerlikTarihi = DateSerial(2015, 2, 10)
		ElseIf (UCase(sKey) = "34VDW-8FGPE-L0RTL-01PWD") Then
			sonGecerlikTarihi = DateSerial(2015, 3, 10)
		ElseIf (UCase(sKey) = "34IDU-CFVPE-G0RSG-01PF1") Then
			sonGecerlikTarihi = DateSerial(2015, 4, 10)
		ElseIf (UCase(sKey) = "34NDE-SF6PE-D0RZG-01PNT") Then
			sonGecerlikTarihi = DateSerial(2015, 5, 10)
		ElseIf (UCase(sKey) = "34SDF-UF4PE-O0RG0-01PRK") Then
			sonGecerlikTarihi = DateSerial(2015, 6, 10)
		ElseIf (UCase(sKey) = "341DD-LFNPE-S0RXM-01P48") Then
			sonGecerlikTarihi = DateSerial(2015, 7, 10)
		ElseIf (UCase(sKey) = "347D3-2FMPE-Y0RB8-01PPY") Then
			sonGecerlikTarihi = DateSerial(2015, 8, 10)
		ElseIf (UCase(sKey) = "34XD8-XFCPE-A0R83-01P7A") Then
			sonGecerlikTarihi = DateSerial(2015, 9, 10)
		ElseIf (UCase(sKey) = "34ZDN-CFKPE-V0RJR-01P0U") Then
			sonGecerlikTarihi = DateSerial(2015, 10, 10)
		ElseIf (UCase(sKey) = "347DO-4FNPE-W0R81-01P6I") Then
			sonGecerlikTarihi = DateSerial(2015, 11, 10)
		ElseIf (UCase(sKey) = "34HDD-0FGPE-F0ROD-01PKL") Then
			sonGecerlikTarihi = DateSerial(2015, 12, 10)

		ElseIf (UCase(sKey) = "34LDD-JFZPE-I0RGM-01PKQ") Then
			sonGecerlikTarihi = DateSerial(2016, 3, 10)
		ElseIf (UCase(sKey) = "34ODH-KF5PE-P0RO9-01P8F") Then
			sonGecerlikTarihi = DateSerial(2016, 6, 10)
		ElseIf (UCase(sKey) = "34ODE-KFMPE-Q0RF5-01PPA") Then
			sonGecerlikTarihi = DateSerial(2016, 9, 10)
		ElseIf (UCase(sKey) = "34HDL-RF4PE-Q0R4R-01P13") Then
			sonGecerlikTarihi = DateSerial(2016, 12, 10)

		End If

		Return sonGecerlikTarihi

	End Function

	Public Function SaveRegisterContent(ByVal sKey As String, _
	ByVal sDeviceID As String, _
	ByVal nRunCount As Long, _
	ByVal sMusteri As String, _
	ByVal sBayi As String, _
	Optional ByVal sDefaultFileName As String = "") As Boolean

		On Error GoTo Hata

		Dim sourceByte As Byte
		Dim destByte() As Byte
		Dim i As Long
		Dim oFile As StreamWriter

		' The stored record is five semicolon-separated fields: key, device ID, run count,
		' customer and dealer. LoadRegisteredContent reads them back in this order.
		Dim sRegContent As String = sKey + ";" + sDeviceID + ";" + CStr(nRunCount) + ";" + sMusteri + ";" + sBayi
		' ReDim with the length gives one extra element. That trailing zero byte is encoded too: 0
		' Xor 56 = 56, plus 19 = 75, so the file ends "75,". The loader drops it as a zero.
		ReDim destByte(sRegContent.ToCharArray.Length)
		For i = 0 To sRegContent.ToCharArray.Length - 1
			' Convert.ToByte on a character above 255 raises an error. That sends control to the
			' handler, which returns False.
			destByte(i) = Convert.ToByte(sRegContent.Substring(i).ToCharArray()(0))
		Next

		Dim sDosyaYolu As String

		If sDefaultFileName = "" Then
			sDosyaYolu = sProgramPath + "register.dat"
		Else
			sDosyaYolu = sDefaultFileName
		End If

		SaveRegisterContent = False

		If File.Exists(sDosyaYolu) Then
			File.Delete(sDosyaYolu)
		End If
		oFile = File.CreateText(sDosyaYolu)

		' Kelimeleri Encode et
		Randomize()
		For i = 0 To destByte.Length - 1
			If CLng(Rnd(10)) Mod 2 = 0 Then
				sourceByte = sourceByte Or 128
			End If
			sourceByte = destByte(i)
			' Encoding is XOR 56 then plus 19, written as decimal followed by a comma. Example:
			' 'D' (68) Xor 56 = 124, plus 19 = 143, written "143,". For ASCII input the XOR result
			' stays below 128, so adding 19 fits in a Byte.
			sourceByte = sourceByte Xor 56
			sourceByte = sourceByte + 19
			oFile.Write(CStr(sourceByte))
			oFile.Write(",")
		Next

		oFile.Close()

		' The DEMO backup is what DemoCounter falls back to when the main file's key reads DEMO.
		If UCase(sKey) = "DEMO" Then
			' Kopya koruma yöntemi ile birlikte DEMO anahtarı işlemi
			' Yedek dosyaya da yaz.
			File.Copy(sDosyaYolu, "\Windows\regetb.bck", True)
		End If

		Return True

Hata:
		MsgBox("(SaveRegisterContent) Hata:" & Err.Number & "-" & Err.Description)
		SaveRegisterContent = False
	End Function

	''' <summary>
	''' All outputs are cleared first, so a missing, empty or unreadable file yields an empty key
	''' and a zero run count.
	''' </summary>
	Public Sub LoadRegisteredContent(ByRef sKey As String, ByRef sDeviceID As String, ByRef nRunCount As Long, ByRef sMusteri As String, ByRef sBayi As String, Optional ByVal sDefaultFileName As String = "")
		On Error GoTo Hata

		Dim sDecodeLine As String
		Dim sReadLine As String
		Dim sDecodedContent As String
		Dim strbuf As Byte
		Dim i As Long
		Dim reader As StreamReader

		sKey = ""
		sDeviceID = ""
		nRunCount = 0
		sMusteri = ""
		sBayi = ""

		Dim sDosyaYolu As String

		If sDefaultFileName = "" Then
			sDosyaYolu = sProgramPath + "register.dat"
		Else
			sDosyaYolu = sDefaultFileName
		End If

		If File.Exists(sDosyaYolu) = False Then
			Exit Sub
		End If

		reader = File.OpenText(sDosyaYolu)

		' dosyayı oku
		sDecodeLine = reader.ReadToEnd()
		reader.Close()

		If sDecodeLine = "" Then
			Exit Sub
		End If

		' A trailing comma guarantees Split ends with an empty element. That element stops the
		' loop instead of indexing past the array.
		If Mid(sDecodeLine, sDecodeLine.Length, 1) <> "," Then
			sDecodeLine = sDecodeLine + ","
		End If

		i = 0
		sDecodedContent = ""
		While Split(sDecodeLine, ",", , CompareMethod.Binary)(i) <> ""
			sReadLine = Split(sDecodeLine, ",", , CompareMethod.Binary)(i)

			If IsNumeric(sReadLine) Then
				strbuf = CByte(sReadLine)

				' Reverses the save encoding. Example: "143" minus 19 = 124, Xor 56 = 68, which is
				' 'D'. A token below 19 or above 255 overflows the Byte and jumps to the handler
				' with the outputs still empty.
				strbuf = strbuf - 19
				strbuf = strbuf Xor 56
				' Masking to seven bits makes the decode ignore any high bit set in a stored byte.
				strbuf = strbuf And &H7F

				' Zero results are skipped, which removes the padding byte SaveRegisterContent
				' appends. Non-numeric tokens are skipped one line earlier.
				If strbuf Then sDecodedContent = sDecodedContent + Chr(strbuf)
			End If

			i = i + 1
		End While

		If Mid(sDecodedContent, sDecodedContent.Length, 1) <> ";" Then
			sDecodedContent = sDecodedContent + ";"
		End If

		i = 0
		' Parsing stops at the first empty field. "DEMO;;3;A;B" yields only the key, and the run
		' count stays 0.
		While Split(sDecodedContent, ";", , CompareMethod.Binary)(i) <> ""
			If i = 0 Then
				sKey = Split(sDecodedContent, ";", , CompareMethod.Binary)(i)
			End If
			If i = 1 Then
				sDeviceID = Split(sDecodedContent, ";", , CompareMethod.Binary)(i)
			End If
			If i = 2 Then
				If IsNumeric(Split(sDecodedContent, ";", , CompareMethod.Binary)(i)) Then
					nRunCount = CLng(Split(sDecodedContent, ";", , CompareMethod.Binary)(i))
				End If
			End If
			If i = 3 Then
				sMusteri = Split(sDecodedContent, ";", , CompareMethod.Binary)(i)
			End If
			If i = 4 Then
				sBayi = Split(sDecodedContent, ";", , CompareMethod.Binary)(i)
			End If
			' Fields beyond the fifth are ignored.
			If i = 4 Then
				Exit Sub
			End If
			i = i + 1
		End While

		Exit Sub
Hata:
		MsgBox("(LoadRegisteredContent) Hata:" & Err.Number & "-" & Err.Description)
	End Sub

	''' <summary>
	''' Keeps sFilePart\sysfile holding the current MAC address as UTF-8 text. A file with a
	''' different content is deleted and rewritten. With no adapter, an existing file is left as is
	''' and nothing new is written.
	''' </summary>
	Public Function CreateFile(ByVal sFilePart As String) As Boolean
		Dim newFile As FileStream
		Dim fileAttr As FileInfo
		Dim bytesToWrite() As Byte
		CreateFile = False

		Const sKeyFile As String = "\sysfile"
		Dim SysFileName As String
		Dim sReadLine As String = ""
		Dim macAdress As String

		SysFileName = sFilePart + sKeyFile
		macAdress = GetMacAdress()
		If (File.Exists(SysFileName)) Then
			If (macAdress <> "") Then
				Dim reader As StreamReader = File.OpenText(SysFileName)
				sReadLine = reader.ReadToEnd
				reader.Close()
			End If
			If (macAdress <> sReadLine) Then
				File.Delete(SysFileName)
			End If
		End If

		If macAdress <> "" Then
			newFile = File.Create(SysFileName, 1024)
			bytesToWrite = New UTF8Encoding(True).GetBytes(macAdress)
			newFile.Write(bytesToWrite, 0, bytesToWrite.Length)
			newFile.Close()
			fileAttr = New FileInfo(SysFileName)
			fileAttr.Attributes = FileAttributes.Hidden
			fileAttr.Attributes = FileAttributes.Archive
		End If

		CreateFile = True
	End Function

	''' <summary>
	''' Prefers the live MAC address. The sysfile value is used only when no adapter is found. A
	''' live address that differs from the file deletes the file, and with no file the live value,
	''' possibly "", is returned.
	''' </summary>
	Public Function GetMacAdressByTwoWays(ByVal sFilePart As String) As String

		Const sKeyFile As String = "\sysfile"
		Dim SysFileName As String
		Dim MacFromFile As String = ""
		Dim MacFromFunc As String = ""
		Dim reader As StreamReader


		MacFromFunc = ""
		MacFromFile = ""

		SysFileName = sFilePart + sKeyFile

		MacFromFunc = GetMacAdress()

		If File.Exists(SysFileName) Then
			Try
				reader = File.OpenText(SysFileName)
				MacFromFile = reader.ReadToEnd()
			Catch ex As Exception
			Finally
				reader.Close()
			End Try

			If MacFromFunc = "" And MacFromFile = "" Then
				Return ""
			ElseIf MacFromFunc = "" And MacFromFile <> "" Then
				Return MacFromFile
			ElseIf MacFromFunc <> "" And MacFromFile = "" Then
				Return MacFromFunc
			ElseIf MacFromFunc <> "" And MacFromFile <> "" Then
				If MacFromFunc <> MacFromFile Then
					File.Delete(SysFileName)
				End If
				Return MacFromFunc
			End If
		End If

		Return MacFromFunc
	End Function

	' MAC address of the first network adapter as hex digits (as GetDeviceID writes bytes), "" when there is none.
	Public Function GetMacAdress() As String
		Dim sb As New StringBuilder
		' Only the first adapter the enumeration returns is used, so the result depends on adapter
		' order.
		mAdapters = OpenNETCF.Net.Networking.GetAdapters()
		If mAdapters.Count = 0 Then Return ""
		mAdapter = mAdapters(0)
		For Each b As Byte In mAdapter.MacAddress
			sb.Append(String.Format("{0:X2}", b))
		Next
		Return sb.ToString
	End Function

End Module
