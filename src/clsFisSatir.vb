''' <summary>
''' Holds the values of one document line as public fields with no methods, so every value is set
''' and every total is computed by the code that uses it.
''' </summary>
Public Class clsFisSatir
    Public SIRANO As Long
    ''' <summary>
    ''' String fields start as Nothing, not as an empty string, so code that reads them before
    ''' assigning them must allow for Nothing.
    ''' </summary>
    Public STKKOD As String
    Public STKCINSI As String
    Public STKBIRIM As String
    Public STKBIRIM2 As String
    Public STKBIRIM3 As String
    Public STKBIRIM4 As String
    Public STKBIRIM5 As String
    Public STKBARKOD As String
    Public ACIKLAMA1 As String
    Public ACIKLAMA2 As String
    Public ACIKLAMA3 As String
    Public FIYAT As Double
    Public DOVIZLIFIYAT As Double
    Public DOVIZTURU As String
    Public DOVIZKODU As String
    Public MIKTAR As Double
    Public MIKTAR2 As Double
    Public MIKTAR3 As Double
    Public MIKTAR4 As Double
    Public MIKTAR5 As Double
    Public TUTAR As Double
    Public KDVYUZ As Double
    Public KDVTUTAR As Double
    Public OTVORAN As Double
    Public OTVTUTAR As Double
    Public INDIRIMYUZ1 As Double
    Public INDIRIMYUZ2 As Double
    Public INDIRIMYUZ3 As Double
    Public INDIRIMYUZ4 As Double
    Public INDIRIMYUZ5 As Double
    Public INDIRIMTUTAR1 As Double
    Public INDIRIMTUTAR2 As Double
    Public INDIRIMTUTAR3 As Double
    Public INDIRIMTUTAR4 As Double
    Public INDIRIMTUTAR5 As Double
    Public SERINO1 As String
    Public SERINO2 As String
    Public TOPLAMIND As Double
    Public TOPLAMMASRAF As Double
    Public KDVMATRAH As Double
    Public TOPLAMTUT As Double
    Public NETTUTAR As Double
    Public NETFIYAT As Double
    Public TSATIRMASRAF As Double
    Public TSATIRINDIRIM As Double
    Public GENELINDIRIM As Double
    Public OZELKOD As String
    ''' <summary>
    ''' RB1, RB2, KDVDAHILFLAG and StokBakiye have no declared type, so they are Object and start as
    ''' Nothing, unlike the numeric fields, which start at 0.
    ''' </summary>
    Public RB1
    Public RB2
    Public KDVDAHILFLAG
    Public sRenk As String
    Public sBeden As String
    Public StokMiktar As Double
    Public SiparisMiktarAlis As Double
    Public SiparisMiktarSatis As Double
    Public StokBakiye
    ''' <summary>
    ''' The initializer sets 0, which is the value a Long field would have without it.
    ''' </summary>
    Public bDeleted As Long = 0
    Public SipMiktar As Double
    Public SIPHARFIYTIP As String
    Public SIPHARTAKIPNO As String
    ''' <summary>
    ''' This is the only Integer among the SIPHAR fields; the two beside it are Strings.
    ''' </summary>
    Public SIPHARREFNO As Integer
    Public TARIH As Date
    Public PARTIKOD As String
End Class
