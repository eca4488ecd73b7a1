' Builds a tbSIPFIS record object by loading neutral defaults into its fields: 1 January 1900 for
' dates, zero for numbers and empty strings for text. Unless told to skip checks, it then makes
' sure the table exists in the local SQL Server Compact database. That check runs only when the
' connection dbConnCE is already open. It queries INFORMATION_SCHEMA.TABLES and calls
' CreateTable_Local when no row comes back.
Partial Public Class clsSIPFIS


    ''' <summary>
    ''' Passing True for bNoControl returns right after the defaults are loaded, so no database work
    ''' is done. The default False goes on to the table check.
    ''' </summary>
    Public Sub New(Optional ByVal bNoControl As Boolean = False)
        MyBase.New()

        'load field initializers
        SIPFISREFNO = 0
        SIPFISTAR = DateSerial(1900, 1, 1)
        SIPFISTIPI = 0
        SIPFISGCFLAG = 0
        SIPFISAKFLAG = 0
        SIPFISKAYONC = 0
        SIPFISKAYNAK = 0
        SIPFISIRSREFNO = 0
        SIPFISIRSTAR = DateSerial(1900, 1, 1)
        SIPFISIRSFLAG = 0
        SIPFISFATREFNO = 0
        SIPFISFATTAR = DateSerial(1900, 1, 1)
        SIPFISFATFLAG = 0
        SIPFISREZERVFLAG = 0
        SIPFISKARSILAFLAG = 0
        SIPFISKESINFLAG = 0
        SIPFISBASFLAG = 0
        SIPFISKDVDAHILFLAG = 0
        SIPFISTERMINTAR = DateSerial(1900, 1, 1)
        SIPFISTERMINSAAT = ""
        SIPFISGECERTAR = DateSerial(1900, 1, 1)
        SIPFISGECERSAAT = ""
        SIPFISKESINTAR = DateSerial(1900, 1, 1)
        SIPFISKESINSAAT = ""
        SIPFISTESLIMTAR = DateSerial(1900, 1, 1)
        SIPFISTESLIMFLAG = 0
        SIPFISVADETAR = DateSerial(1900, 1, 1)
        SIPFISANADEPO = ""
        SIPFISPARTIKOD = ""
        SIPFISODEMEKOD = ""
        SIPFISSATKOD = ""
        SIPFISMASMER = ""
        SIPFISCARKOD = ""
        SIPFISCARUNVAN = ""
        SIPFISEVRAKNO1 = ""
        SIPFISEVRAKNO2 = ""
        SIPFISEVRAKNO3 = ""
        SIPFISOZKOD1 = ""
        SIPFISOZKOD2 = ""
        SIPFISOZKOD3 = ""
        SIPFISACIKLAMA1 = ""
        SIPFISACIKLAMA2 = ""
        SIPFISACIKLAMA3 = ""
        SIPFISHAZKOD = ""
        SIPFISHAZTAR = DateSerial(1900, 1, 1)
        SIPFISHAZNOT = ""
        SIPFISKONTKOD = ""
        SIPFISKONTTAR = DateSerial(1900, 1, 1)
        SIPFISKONTNOT = ""
        SIPFISONAYKOD = ""
        SIPFISONAYTAR = DateSerial(1900, 1, 1)
        SIPFISONAYNOT = ""
        SIPFISKDVORANI = 0.0
        SIPFISKDVVADETAR = DateSerial(1900, 1, 1)
        SIPFISMALTOP = 0.0
        SIPFISKALINDYTOP = 0.0
        SIPFISKALINDTTOP = 0.0
        SIPFISSATINDTOP = 0.0
        SIPFISGENINDTOP = 0.0
        SIPFISSATMASTOP = 0.0
        SIPFISGENMASTOP = 0.0
        SIPFISBRUTTOPLAM = 0.0
        SIPFISKDVMATRAHI = 0.0
        SIPFISKDVTUTARI = 0.0
        SIPFISARATOPLAM = 0.0
        SIPFISKDVALTIINDTOP = 0.0
        SIPFISKDVALTIEKTOP = 0.0
        SIPFISGENTOPLAM = 0.0
        SIPFISDOVTAR = DateSerial(1900, 1, 1)
        SIPFISDOVKOD = ""
        SIPFISDOVTUR = ""
        SIPFISDOVKUR = 0.0
        SIPFISGENDOVTOP = 0.0
        SIPFISSEVNO = 0
        SIPFISISYKOD = ""
        SIPFISOTVFLAG = 0
        SIPFISOTVKDVBLOKAJ = 0
        SIPFISTOPOTV = 0.0
        SIPFISTOPOTUT = 0.0
        SIPFISADRESNO = 0
        SIPFISADRES1 = ""
        SIPFISADRES2 = ""
        SIPFISADRES3 = ""
        SIPFISPOSTAKOD = ""
        SIPFISULKE = ""
        SIPFISIL = ""
        SIPFISILCE = ""
        SIPFISVERDAIRE = ""
        SIPFISVERHESNO = ""
        SIPFISKAPALIFLAG = 0

        If bNoControl = True Then Exit Sub

        ' A closed connection ends the constructor quietly, with no error, so the table may still
        ' be missing afterwards.
        If dbConnCE.State <> ConnectionState.Open Then Exit Sub

        Dim dbCmdCE As New SqlServerCe.SqlCeCommand
        Dim dtrCE As SqlServerCe.SqlCeDataReader
        Dim bflag As Boolean
        bflag = False

        dbCmdCE.Connection = dbConnCE
        ' Any row returned means the table exists, so reading one row is enough.
        dbCmdCE.CommandText = "SELECT * FROM INFORMATION_SCHEMA.TABLES WHERE TABLE_NAME ='tbSIPFIS'"
        dtrCE = dbCmdCE.ExecuteReader
        If dtrCE.Read Then
            bflag = True
        End If
        ' The reader and command are released before CreateTable_Local runs on the same
        ' connection.
        dtrCE.Close()
        dtrCE.Dispose()

        dbCmdCE.Dispose()

        If bflag = False Then
            CreateTable_Local()
        End If

        ' dteEditDate is set only on this path. If bNoControl is True or the connection is closed,
        ' it keeps whatever value it already had.
        dteEditDate = DateSerial(1900, 1, 1)

    End Sub

End Class
