' Reads, overwrites and deletes one row of the local SQL Server Compact table tbSIPFIS, using the
' instance field SIPFISREFNO as the key and the shared connection dbConnCE. Select_Local copies
' the matching row's columns into the instance fields, Update_Local writes those same fields back
' over the row with the same key, and Delete_Local removes it. SIPFISREFNO must therefore hold the
' wanted key before any call. Update_Local writes whatever every field currently holds, so fields
' not loaded or set beforehand overwrite the stored values. Each method builds its own command and
' disposes it before returning, and none of them opens or closes the connection.
Partial Public Class clsSIPFIS

    ''' <summary>
    ''' Sends one UPDATE that sets every column Select_Local reads except dteEditDate. The values
    ''' reach the SQL in three ways: numbers, flags and the key are concatenated directly, dates go
    ''' through SQLDateTime and decimal amounts through CommaToPoint, and text fields are sent as
    ''' trimmed parameters. If no row has the key, nothing changes and the method gives no sign of
    ''' it.
    ''' </summary>
    Function Update_Local()
        Dim SqlCmd As New SqlServerCe.SqlCeCommand

        With SqlCmd
            ' Update_Local does not check the connection state the way Select_Local does, so
            ' dbConnCE must already be open or ExecuteNonQuery throws.
            .Connection = dbConnCE
            ' SIPFISREFNO appears both in the SET list and in the WHERE clause, so the row keeps
            ' its key. The time-of-day columns (the SAAT ones) are parameters, while the matching
            ' date columns are concatenated through SQLDateTime. Each @name placeholder in this
            ' text is filled only by the AddWithValue call with the same name below, so a column
            ' added here as a parameter also needs its own AddWithValue.
            .CommandText = "UPDATE tbSIPFIS SET SIPFISREFNO = " & SIPFISREFNO & _
                ",SIPFISTAR = " & SQLDateTime(SIPFISTAR) & _
                ",SIPFISTIPI = " & SIPFISTIPI & _
                ",SIPFISGCFLAG = " & SIPFISGCFLAG & _
                ",SIPFISAKFLAG = " & SIPFISAKFLAG & _
                ",SIPFISKAYONC = " & SIPFISKAYONC & _
                ",SIPFISKAYNAK = " & SIPFISKAYNAK & _
                ",SIPFISIRSREFNO = " & SIPFISIRSREFNO & _
                ",SIPFISIRSTAR = " & SQLDateTime(SIPFISIRSTAR) & _
                ",SIPFISIRSFLAG = " & SIPFISIRSFLAG & _
                ",SIPFISFATREFNO = " & SIPFISFATREFNO & _
                ",SIPFISFATTAR = " & SQLDateTime(SIPFISFATTAR) & _
                ",SIPFISFATFLAG = " & SIPFISFATFLAG & _
                ",SIPFISREZERVFLAG = " & SIPFISREZERVFLAG & _
                ",SIPFISKARSILAFLAG = " & SIPFISKARSILAFLAG & _
                ",SIPFISKESINFLAG = " & SIPFISKESINFLAG & _
                ",SIPFISBASFLAG = " & SIPFISBASFLAG & _
                ",SIPFISKDVDAHILFLAG = " & SIPFISKDVDAHILFLAG & _
                ",SIPFISTERMINTAR = " & SQLDateTime(SIPFISTERMINTAR) & _
                ",SIPFISTERMINSAAT = @SIPFISTERMINSAAT" & _
                ",SIPFISGECERTAR = " & SQLDateTime(SIPFISGECERTAR) & _
                ",SIPFISGECERSAAT = @SIPFISGECERSAAT" & _
                ",SIPFISKESINTAR = " & SQLDateTime(SIPFISKESINTAR) & _
                ",SIPFISKESINSAAT = @SIPFISKESINSAAT" & _
                ",SIPFISTESLIMTAR = " & SQLDateTime(SIPFISTESLIMTAR) & _
                ",SIPFISTESLIMFLAG = " & SIPFISTESLIMFLAG & _
                ",SIPFISVADETAR = " & SQLDateTime(SIPFISVADETAR) & _
                ",SIPFISANADEPO = @SIPFISANADEPO" & _
                ",SIPFISPARTIKOD = @SIPFISPARTIKOD" & _
                ",SIPFISODEMEKOD = @SIPFISODEMEKOD" & _
                ",SIPFISSATKOD = @SIPFISSATKOD" & _
                ",SIPFISMASMER = @SIPFISMASMER" & _
                ",SIPFISCARKOD = @SIPFISCARKOD" & _
                ",SIPFISCARUNVAN = @SIPFISCARUNVAN" & _
                ",SIPFISEVRAKNO1 = @SIPFISEVRAKNO1" & _
                ",SIPFISEVRAKNO2 = @SIPFISEVRAKNO2" & _
                ",SIPFISEVRAKNO3 = @SIPFISEVRAKNO3" & _
                ",SIPFISOZKOD1 = @SIPFISOZKOD1" & _
                ",SIPFISOZKOD2 = @SIPFISOZKOD2" & _
                ",SIPFISOZKOD3 = @SIPFISOZKOD3" & _
                ",SIPFISACIKLAMA1 = @SIPFISACIKLAMA1" & _
                ",SIPFISACIKLAMA2 = @SIPFISACIKLAMA2" & _
                ",SIPFISACIKLAMA3 = @SIPFISACIKLAMA3" & _
                ",SIPFISHAZKOD = @SIPFISHAZKOD" & _
                ",SIPFISHAZTAR = " & SQLDateTime(SIPFISHAZTAR) & _
                ",SIPFISHAZNOT = @SIPFISHAZNOT" & _
                ",SIPFISKONTKOD = @SIPFISKONTKOD" & _
                ",SIPFISKONTTAR = " & SQLDateTime(SIPFISKONTTAR) & _
                ",SIPFISKONTNOT = @SIPFISKONTNOT" & _
                ",SIPFISONAYKOD = @SIPFISONAYKOD" & _
                ",SIPFISONAYTAR = " & SQLDateTime(SIPFISONAYTAR) & _
                ",SIPFISONAYNOT = @SIPFISONAYNOT" & _
                ",SIPFISKDVORANI = " & CommaToPoint(SIPFISKDVORANI) & _
                ",SIPFISKDVVADETAR = " & SQLDateTime(SIPFISKDVVADETAR) & _
                ",SIPFISMALTOP = " & CommaToPoint(SIPFISMALTOP) & _
                ",SIPFISKALINDYTOP = " & CommaToPoint(SIPFISKALINDYTOP) & _
                ",SIPFISKALINDTTOP = " & CommaToPoint(SIPFISKALINDTTOP) & _
                ",SIPFISSATINDTOP = " & CommaToPoint(SIPFISSATINDTOP) & _
                ",SIPFISGENINDTOP = " & CommaToPoint(SIPFISGENINDTOP) & _
                ",SIPFISSATMASTOP = " & CommaToPoint(SIPFISSATMASTOP) & _
                ",SIPFISGENMASTOP = " & CommaToPoint(SIPFISGENMASTOP) & _
                ",SIPFISBRUTTOPLAM = " & CommaToPoint(SIPFISBRUTTOPLAM) & _
                ",SIPFISKDVMATRAHI = " & CommaToPoint(SIPFISKDVMATRAHI) & _
                ",SIPFISKDVTUTARI = " & CommaToPoint(SIPFISKDVTUTARI) & _
                ",SIPFISARATOPLAM = " & CommaToPoint(SIPFISARATOPLAM) & _
                ",SIPFISKDVALTIINDTOP = " & CommaToPoint(SIPFISKDVALTIINDTOP) & _
                ",SIPFISKDVALTIEKTOP = " & CommaToPoint(SIPFISKDVALTIEKTOP) & _
                ",SIPFISGENTOPLAM = " & CommaToPoint(SIPFISGENTOPLAM) & _
                ",SIPFISDOVTAR = " & SQLDateTime(SIPFISDOVTAR) & _
                ",SIPFISDOVKOD = @SIPFISDOVKOD" & _
                ",SIPFISDOVTUR = @SIPFISDOVTUR" & _
                ",SIPFISDOVKUR = " & CommaToPoint(SIPFISDOVKUR) & _
                ",SIPFISGENDOVTOP = " & CommaToPoint(SIPFISGENDOVTOP) & _
                ",SIPFISSEVNO = " & SIPFISSEVNO & _
                ",SIPFISISYKOD = @SIPFISISYKOD" & _
                ",SIPFISOTVFLAG = " & SIPFISOTVFLAG & _
                ",SIPFISOTVKDVBLOKAJ = " & SIPFISOTVKDVBLOKAJ & _
                ",SIPFISTOPOTV = " & CommaToPoint(SIPFISTOPOTV) & _
                ",SIPFISTOPOTUT = " & CommaToPoint(SIPFISTOPOTUT) & _
                ",SIPFISADRESNO = " & SIPFISADRESNO & _
                ",SIPFISADRES1 = @SIPFISADRES1" & _
                ",SIPFISADRES2 = @SIPFISADRES2" & _
                ",SIPFISADRES3 = @SIPFISADRES3" & _
                ",SIPFISPOSTAKOD = @SIPFISPOSTAKOD" & _
                ",SIPFISULKE = @SIPFISULKE" & _
                ",SIPFISIL = @SIPFISIL" & _
                ",SIPFISILCE = @SIPFISILCE" & _
                ",SIPFISVERDAIRE = @SIPFISVERDAIRE" & _
                ",SIPFISVERHESNO = @SIPFISVERHESNO" & _
                ",SIPFISKAPALIFLAG = " & SIPFISKAPALIFLAG & _
                " ,bTransfer = " & bTransfer & _
                " WHERE SIPFISREFNO = " & SIPFISREFNO
            ' Every text value is trimmed before saving. For example, " A1 " read by Select_Local
            ' is saved back as "A1". A field left as Nothing becomes an empty string through Trim,
            ' so it is stored as empty text rather than NULL.
            .Parameters.AddWithValue("@SIPFISTERMINSAAT", Trim(SIPFISTERMINSAAT))
            .Parameters.AddWithValue("@SIPFISGECERSAAT", Trim(SIPFISGECERSAAT))
            .Parameters.AddWithValue("@SIPFISKESINSAAT", Trim(SIPFISKESINSAAT))
            .Parameters.AddWithValue("@SIPFISANADEPO", Trim(SIPFISANADEPO))
            .Parameters.AddWithValue("@SIPFISPARTIKOD", Trim(SIPFISPARTIKOD))
            .Parameters.AddWithValue("@SIPFISODEMEKOD", Trim(SIPFISODEMEKOD))
            .Parameters.AddWithValue("@SIPFISSATKOD", Trim(SIPFISSATKOD))
            .Parameters.AddWithValue("@SIPFISMASMER", Trim(SIPFISMASMER))
            .Parameters.AddWithValue("@SIPFISCARKOD", Trim(SIPFISCARKOD))
            .Parameters.AddWithValue("@SIPFISCARUNVAN", Trim(SIPFISCARUNVAN))
            .Parameters.AddWithValue("@SIPFISEVRAKNO1", Trim(SIPFISEVRAKNO1))
            .Parameters.AddWithValue("@SIPFISEVRAKNO2", Trim(SIPFISEVRAKNO2))
            .Parameters.AddWithValue("@SIPFISEVRAKNO3", Trim(SIPFISEVRAKNO3))
            .Parameters.AddWithValue("@SIPFISOZKOD1", Trim(SIPFISOZKOD1))
            .Parameters.AddWithValue("@SIPFISOZKOD2", Trim(SIPFISOZKOD2))
            .Parameters.AddWithValue("@SIPFISOZKOD3", Trim(SIPFISOZKOD3))
            .Parameters.AddWithValue("@SIPFISACIKLAMA1", Trim(SIPFISACIKLAMA1))
            .Parameters.AddWithValue("@SIPFISACIKLAMA2", Trim(SIPFISACIKLAMA2))
            .Parameters.AddWithValue("@SIPFISACIKLAMA3", Trim(SIPFISACIKLAMA3))
            .Parameters.AddWithValue("@SIPFISHAZKOD", Trim(SIPFISHAZKOD))
            .Parameters.AddWithValue("@SIPFISHAZNOT", Trim(SIPFISHAZNOT))
            .Parameters.AddWithValue("@SIPFISKONTKOD", Trim(SIPFISKONTKOD))
            .Parameters.AddWithValue("@SIPFISKONTNOT", Trim(SIPFISKONTNOT))
            .Parameters.AddWithValue("@SIPFISONAYKOD", Trim(SIPFISONAYKOD))
            .Parameters.AddWithValue("@SIPFISONAYNOT", Trim(SIPFISONAYNOT))
            ' The currency code and type are text and go through parameters, but the rate and the
            ' currency total beside them in the SET list are concatenated through CommaToPoint.
            .Parameters.AddWithValue("@SIPFISDOVKOD", Trim(SIPFISDOVKOD))
            .Parameters.AddWithValue("@SIPFISDOVTUR", Trim(SIPFISDOVTUR))
            .Parameters.AddWithValue("@SIPFISISYKOD", Trim(SIPFISISYKOD))
            ' The delivery address lines, like all the other text columns, are matched by
            ' parameter name and not by position in the SET list.
            .Parameters.AddWithValue("@SIPFISADRES1", Trim(SIPFISADRES1))
            .Parameters.AddWithValue("@SIPFISADRES2", Trim(SIPFISADRES2))
            .Parameters.AddWithValue("@SIPFISADRES3", Trim(SIPFISADRES3))
            .Parameters.AddWithValue("@SIPFISPOSTAKOD", Trim(SIPFISPOSTAKOD))
            .Parameters.AddWithValue("@SIPFISULKE", Trim(SIPFISULKE))
            .Parameters.AddWithValue("@SIPFISIL", Trim(SIPFISIL))
            .Parameters.AddWithValue("@SIPFISILCE", Trim(SIPFISILCE))
            .Parameters.AddWithValue("@SIPFISVERDAIRE", Trim(SIPFISVERDAIRE))
            .Parameters.AddWithValue("@SIPFISVERHESNO", Trim(SIPFISVERHESNO))
            ' The affected-row count returned by ExecuteNonQuery is discarded, so an unmatched key
            ' (zero rows) looks the same to the caller as a successful update.
            .ExecuteNonQuery()
            .Dispose()
        End With
        SqlCmd = Nothing

    End Function

    ''' <summary>
    ''' Removes every row whose SIPFISREFNO equals the field, with no MID filter even though
    ''' Select_Local accepts one. The instance fields keep their values, so a later Update_Local
    ''' with the same key matches no row.
    ''' </summary>
    Sub Delete_Local()
        Dim SqlCmd As New SqlServerCe.SqlCeCommand

        With SqlCmd
            .Connection = dbConnCE
            ' The key is placed unquoted in the text. For example, SIPFISREFNO 57 gives "DELETE
            ' FROM tbSIPFIS WHERE SIPFISREFNO = 57". Like Update_Local, this does not test the
            ' connection state first.
            .CommandText = "DELETE FROM tbSIPFIS WHERE SIPFISREFNO = " & SIPFISREFNO
            .ExecuteNonQuery()
            .Dispose()
        End With
        SqlCmd = Nothing
    End Sub

    ''' <summary>
    ''' Loads one order into the instance fields and returns whether a row was found. MID is an
    ''' optional extra filter that is used only when it is greater than zero. When no row matches,
    ''' every field keeps its previous value, so callers should check the result before trusting the
    ''' fields.
    ''' </summary>
    Function Select_Local(Optional ByVal MID As Long = 0) As Boolean
        Dim SqlCmd As New SqlServerCe.SqlCeCommand
        Dim SqlRead As SqlServerCe.SqlCeDataReader
        ' Starts False and is set True only after the last field has been copied.
        Dim dSelect_Local As Boolean = False

        ' When the connection is not open, nothing is queried and the fields are left untouched.
        If dbConnCE.State <> ConnectionState.Open Then Return dSelect_Local

        With SqlCmd
            .Connection = dbConnCE
            ' With SIPFISREFNO 57 and MID 3, the text becomes "SELECT * FROM tbSIPFIS WHERE
            ' SIPFISREFNO = 57 AND MID = 3". With MID left at 0, or set negative, the AND clause
            ' is not added.
            .CommandText = "SELECT * FROM tbSIPFIS WHERE SIPFISREFNO = " & SIPFISREFNO
            If MID > 0 Then
                .CommandText = .CommandText & " AND MID = " & MID
            End If
            ' The open reader keeps dbConnCE busy until it is closed after the copy below.
            SqlRead = .ExecuteReader()
        End With

        ' Read is called once, so if the key matches several rows (for example when MID is 0),
        ' only the first row returned is loaded. Without an ORDER BY, which row comes first is up
        ' to the engine.
        If SqlRead.Read() Then

            'Reference Number
            SIPFISREFNO = SqlRead("SIPFISREFNO")

            'Fis Tarihi
            SIPFISTAR = SqlRead("SIPFISTAR")

            'Siparis Tipi
            SIPFISTIPI = SqlRead("SIPFISTIPI")

            'Genel Cari Hesaba Gönderildi Flagi
            SIPFISGCFLAG = SqlRead("SIPFISGCFLAG")

            'Satış  Flagi
            SIPFISAKFLAG = SqlRead("SIPFISAKFLAG")

            'Kayıt Onayı
            SIPFISKAYONC = SqlRead("SIPFISKAYONC")

            'Kayıt Kaynağı
            SIPFISKAYNAK = SqlRead("SIPFISKAYNAK")

            'Irsaliye Reference Numarası
            SIPFISIRSREFNO = SqlRead("SIPFISIRSREFNO")

            'Irsaliye Tarihi
            SIPFISIRSTAR = SqlRead("SIPFISIRSTAR")

            'Irsaliye Kesildi Flagi
            SIPFISIRSFLAG = SqlRead("SIPFISIRSFLAG")

            'Fatura Reference Numarası
            SIPFISFATREFNO = SqlRead("SIPFISFATREFNO")

            'Fatura Tarihi
            SIPFISFATTAR = SqlRead("SIPFISFATTAR")

            'Fatura Kesildi Flagi
            SIPFISFATFLAG = SqlRead("SIPFISFATFLAG")

            'Rezerv Flagi
            SIPFISREZERVFLAG = SqlRead("SIPFISREZERVFLAG")

            'Karşılandı Flagi
            SIPFISKARSILAFLAG = SqlRead("SIPFISKARSILAFLAG")

            'Kesin Flagi
            SIPFISKESINFLAG = SqlRead("SIPFISKESINFLAG")

            'Temsilciye Basıldı Flagi
            SIPFISBASFLAG = SqlRead("SIPFISBASFLAG")

            'Kdv Dahil Flagi
            SIPFISKDVDAHILFLAG = SqlRead("SIPFISKDVDAHILFLAG")

            'Termin Tarihi
            SIPFISTERMINTAR = SqlRead("SIPFISTERMINTAR")

            'Termin Saati
            SIPFISTERMINSAAT = SqlRead("SIPFISTERMINSAAT")

            'Geçerlilik Tarihi
            SIPFISGECERTAR = SqlRead("SIPFISGECERTAR")

            'Geçerlilik Saati 
            SIPFISGECERSAAT = SqlRead("SIPFISGECERSAAT")

            'Kesin Sipariş Tarihi
            SIPFISKESINTAR = SqlRead("SIPFISKESINTAR")

            'Kesin Sipariş Saati
            SIPFISKESINSAAT = SqlRead("SIPFISKESINSAAT")

            'Teslim Tarihi
            SIPFISTESLIMTAR = SqlRead("SIPFISTESLIMTAR")

            'Teslim Flagi
            SIPFISTESLIMFLAG = SqlRead("SIPFISTESLIMFLAG")

            'Vade Tarihi
            SIPFISVADETAR = SqlRead("SIPFISVADETAR")

            'Ana Depo Kodu
            SIPFISANADEPO = SqlRead("SIPFISANADEPO")

            'Parti Kodu
            SIPFISPARTIKOD = SqlRead("SIPFISPARTIKOD")

            'Ödeme kodu 
            SIPFISODEMEKOD = SqlRead("SIPFISODEMEKOD")

            'Satici kodu 
            SIPFISSATKOD = SqlRead("SIPFISSATKOD")

            'Masraf Merkezi
            SIPFISMASMER = SqlRead("SIPFISMASMER")

            'Cari kodu 
            SIPFISCARKOD = SqlRead("SIPFISCARKOD")

            'Cari unvani 
            SIPFISCARUNVAN = SqlRead("SIPFISCARUNVAN")

            'Evrak Numarası 1      
            SIPFISEVRAKNO1 = SqlRead("SIPFISEVRAKNO1")

            'Evrak Numarası 2      
            SIPFISEVRAKNO2 = SqlRead("SIPFISEVRAKNO2")

            'Evrak Numarası 3      
            SIPFISEVRAKNO3 = SqlRead("SIPFISEVRAKNO3")

            'Ozel Kodu 1      
            SIPFISOZKOD1 = SqlRead("SIPFISOZKOD1")

            'Ozel Kodu 2      
            SIPFISOZKOD2 = SqlRead("SIPFISOZKOD2")

            'Ozel Kodu 3      
            SIPFISOZKOD3 = SqlRead("SIPFISOZKOD3")

            'Aciklama1 
            SIPFISACIKLAMA1 = SqlRead("SIPFISACIKLAMA1")

            'Aciklama2 
            SIPFISACIKLAMA2 = SqlRead("SIPFISACIKLAMA2")

            'Aciklama3 
            SIPFISACIKLAMA3 = SqlRead("SIPFISACIKLAMA3")

            'Hazirlayan kod
            SIPFISHAZKOD = SqlRead("SIPFISHAZKOD")

            'Hazirlayan Tarih
            SIPFISHAZTAR = SqlRead("SIPFISHAZTAR")

            'Hazirlayan notlari
            SIPFISHAZNOT = SqlRead("SIPFISHAZNOT")

            'Kontrol eden kod
            SIPFISKONTKOD = SqlRead("SIPFISKONTKOD")

            'Kontrol eden Tarih
            SIPFISKONTTAR = SqlRead("SIPFISKONTTAR")

            'Kontrol eden notlari
            SIPFISKONTNOT = SqlRead("SIPFISKONTNOT")

            'Onay veren kod
            SIPFISONAYKOD = SqlRead("SIPFISONAYKOD")

            'Onay veren Tarih
            SIPFISONAYTAR = SqlRead("SIPFISONAYTAR")

            'Onay veren notlari
            SIPFISONAYNOT = SqlRead("SIPFISONAYNOT")

            'Kdv Orani
            SIPFISKDVORANI = SqlRead("SIPFISKDVORANI")

            'Kdv Vade tarihi
            SIPFISKDVVADETAR = SqlRead("SIPFISKDVVADETAR")

            'Malzeme Toplami
            SIPFISMALTOP = SqlRead("SIPFISMALTOP")

            'Kalem Yuzde indirim toplami
            SIPFISKALINDYTOP = SqlRead("SIPFISKALINDYTOP")

            'Kalem Tutar indirim toplami
            SIPFISKALINDTTOP = SqlRead("SIPFISKALINDTTOP")

            'Satir indirim toplami
            SIPFISSATINDTOP = SqlRead("SIPFISSATINDTOP")

            'Genel indirim toplami
            SIPFISGENINDTOP = SqlRead("SIPFISGENINDTOP")

            'Satir masraflar toplami
            SIPFISSATMASTOP = SqlRead("SIPFISSATMASTOP")

            'Genel masraflar toplami
            SIPFISGENMASTOP = SqlRead("SIPFISGENMASTOP")

            'BrutToplam
            SIPFISBRUTTOPLAM = SqlRead("SIPFISBRUTTOPLAM")

            'Kdv tabi olacagi tutar toplami
            SIPFISKDVMATRAHI = SqlRead("SIPFISKDVMATRAHI")

            'Kdv tutar toplami
            SIPFISKDVTUTARI = SqlRead("SIPFISKDVTUTARI")

            'Ara toplam
            SIPFISARATOPLAM = SqlRead("SIPFISARATOPLAM")

            'Kdv den önceki genel indirim toplami
            SIPFISKDVALTIINDTOP = SqlRead("SIPFISKDVALTIINDTOP")

            'Kdv den önceki genel masraflar toplami
            SIPFISKDVALTIEKTOP = SqlRead("SIPFISKDVALTIEKTOP")

            'Genel toplam
            SIPFISGENTOPLAM = SqlRead("SIPFISGENTOPLAM")

            '2003 YENI ALANLAR
            SIPFISDOVTAR = SqlRead("SIPFISDOVTAR")                      'Siparis dovizi tarihi
            ' SIPFISDOVKOD and SIPFISDOVTUR are written back by Update_Local as trimmed
            ' parameters, so trailing spaces read here do not survive a save.
            SIPFISDOVKOD = SqlRead("SIPFISDOVKOD")                      'Siparis dovizi kodu 
            SIPFISDOVTUR = SqlRead("SIPFISDOVTUR")                      'Siparis dovizi turu 
            SIPFISDOVKUR = SqlRead("SIPFISDOVKUR")                      'Siparis dovizi degeri 
            SIPFISGENDOVTOP = SqlRead("SIPFISGENDOVTOP")                'Genel toplamin dovec karsiligi

            '2003 
            SIPFISSEVNO = SqlRead("SIPFISSEVNO")                        'Siparis Sevk Numarasi 
            SIPFISISYKOD = SqlRead("SIPFISISYKOD")                      'Siparis Isyeri Kodu 
            ' The two OTV flags are written back unquoted by Update_Local, while the two OTV
            ' amounts below go through CommaToPoint.
            SIPFISOTVFLAG = SqlRead("SIPFISOTVFLAG")                    'Siparis OTV Yapisi Flagi 
            SIPFISOTVKDVBLOKAJ = SqlRead("SIPFISOTVKDVBLOKAJ")          'Siparis OTV Kdv Blokaji Flagi 
            SIPFISTOPOTV = SqlRead("SIPFISTOPOTV")                      'Siparis toplam otv tutari 
            SIPFISTOPOTUT = SqlRead("SIPFISTOPOTUT")                    'Siparis toplami otv muaf tutar 

            'SIPARIS TESLIMAT ADRESI
            SIPFISADRESNO = SqlRead("SIPFISADRESNO")                    'Teslimat Adres Numarasi 
            ' The address block is read as stored, but Update_Local trims each line, so loading an
            ' order and saving it can shorten these values.
            SIPFISADRES1 = SqlRead("SIPFISADRES1")                      'Adres Satiri 1 
            SIPFISADRES2 = SqlRead("SIPFISADRES2")                      'Adres Satiri 2 
            SIPFISADRES3 = SqlRead("SIPFISADRES3")                      'Adres Satiri 3 
            SIPFISPOSTAKOD = SqlRead("SIPFISPOSTAKOD")                  'Posta Kodu 
            SIPFISULKE = SqlRead("SIPFISULKE")                          'Ulke 
            SIPFISIL = SqlRead("SIPFISIL")                              'Il 
            SIPFISILCE = SqlRead("SIPFISILCE")                          'Ilce 
            SIPFISVERDAIRE = SqlRead("SIPFISVERDAIRE")                  'Vergi Dairesi 
            SIPFISVERHESNO = SqlRead("SIPFISVERHESNO")                  'Vergi Hesap Numarasi 
            ' Written back unquoted by Update_Local just before bTransfer.
            SIPFISKAPALIFLAG = SqlRead("SIPFISKAPALIFLAG")
            ' This is the only column passed through IfDBNull, with the DateSerial value as the
            ' fallback for a NULL. Every other column is assigned as read, so those columns rely
            ' on their stored values converting to the field types. Update_Local never writes this
            ' column, so loading and saving an order leaves it unchanged.
            dteEditDate = IfDBNull(SqlRead("dteEditDate"), DateSerial(1899, 12, 30))
            ' Update_Local writes this flag back, so loading and then saving an order keeps its
            ' transfer state unless the caller changes the field.
            bTransfer = SqlRead("bTransfer")          'transfer flag Number
            ' If any earlier assignment throws, the exception leaves the method with the fields up
            ' to that point already overwritten, and this line is never reached.
            dSelect_Local = True

        End If

        ' The reader is closed first so that the connection is free for the next command on
        ' dbConnCE, then the reader and the command are disposed.
        SqlRead.Close()
        SqlRead.Dispose()
        SqlCmd.Dispose()

        ' True only when a row was read. A missing order, like a closed connection, gives False.
        Return dSelect_Local

    End Function

End Class
