' Loads one SIPFIS row, chosen by the current SIPFISREFNO, into the matching fields of clsSIPFIS.
' It reuses the shared dbConn when that connection is already open; otherwise it opens one with
' StartDBConn and closes it again with StopDBConn at the end. So a connection opened by the caller
' stays open, and one opened here never outlives the call. SIPFISREFNO must hold the wanted key
' before the call, because its value is joined directly into the SQL text. Every column is passed
' through IfDBNull with a fallback of 0, an empty string or 1 January 1900, and text columns also
' have their apostrophes replaced.
Imports System.Data.SqlClient

Partial Public Class clsSIPFIS
    Public Function Select_Online() As Boolean
        ' DConn records whether the connection was open on entry. True means the caller owns the
        ' connection, so the cleanup at the end must leave it open.
        Dim DConn As Boolean
        Dim cmd As New SqlCommand
        Dim rstPol As SqlDataReader
        Dim boolOp As Boolean
        ' boolOp stays False until the reader has been closed. The early exit below never touches
        ' it, so the function returns False in that case.
        boolOp = False

        ' Only a connection that is not Open triggers a new StartDBConn call. This keeps an
        ' already open connection from being opened twice.
        If dbConn.State <> ConnectionState.Open Then
            DConn = False
            If StartDBConn() = False Then
                ' The user is told the remote server could not be reached. Exit Function then
                ' returns the Boolean default, False, with no command run.
                MsgBox("Uzak sunucu bağlantısı yapılamadı!", MsgBoxStyle.Information)
                Exit Function
            End If
        Else
            DConn = True
        End If

        ' The command runs on the shared dbConn, whether it was opened here or by the caller.
        cmd.Connection = dbConn

        ' The WHERE clause uses the string form of SIPFISREFNO as it stands, with no quotes added.
        ' A reference number of 1024 gives "... WHERE SIPFISREFNO = 1024".
        cmd.CommandText = "SELECT " & _
            "SIPFISREFNO, SIPFISTAR,SIPFISTIPI,SIPFISGCFLAG,SIPFISAKFLAG,SIPFISKAYONC,SIPFISKAYNAK," & _
            "SIPFISIRSREFNO, SIPFISIRSTAR,SIPFISIRSFLAG,SIPFISFATREFNO,SIPFISFATTAR,SIPFISFATFLAG," & _
            "SIPFISREZERVFLAG,SIPFISKARSILAFLAG, SIPFISKESINFLAG,SIPFISBASFLAG,SIPFISKDVDAHILFLAG," & _
            "SIPFISTERMINTAR,SIPFISTERMINSAAT,SIPFISGECERTAR,SIPFISGECERSAAT, " & _
            "SIPFISKESINTAR,SIPFISKESINSAAT,SIPFISTESLIMTAR,SIPFISTESLIMFLAG,SIPFISVADETAR,SIPFISANADEPO,SIPFISPARTIKOD, " & _
            "SIPFISODEMEKOD,SIPFISSATKOD,SIPFISMASMER,SIPFISCARKOD,SIPFISCARUNVAN,SIPFISEVRAKNO1,SIPFISEVRAKNO2, " & _
            "SIPFISEVRAKNO3,SIPFISOZKOD1,SIPFISOZKOD2,SIPFISOZKOD3,SIPFISACIKLAMA1,SIPFISACIKLAMA2,SIPFISACIKLAMA3, " & _
            "SIPFISHAZKOD,SIPFISHAZTAR,SIPFISHAZNOT,SIPFISKONTKOD,SIPFISKONTTAR,SIPFISKONTNOT,SIPFISONAYKOD, " & _
            "SIPFISONAYTAR,SIPFISONAYNOT,SIPFISKDVORANI,SIPFISKDVVADETAR,SIPFISMALTOP,SIPFISKALINDYTOP,SIPFISKALINDTTOP, " & _
            "SIPFISSATINDTOP,SIPFISGENINDTOP,SIPFISSATMASTOP,SIPFISGENMASTOP,SIPFISBRUTTOPLAM,SIPFISKDVMATRAHI,SIPFISKDVTUTARI, " & _
            "SIPFISARATOPLAM,SIPFISKDVALTIINDTOP,SIPFISKDVALTIEKTOP,SIPFISGENTOPLAM,SIPFISDOVTAR,SIPFISDOVKOD,SIPFISDOVTUR, " & _
            "SIPFISDOVKUR,SIPFISGENDOVTOP,SIPFISSEVNO,SIPFISISYKOD,SIPFISOTVFLAG,SIPFISOTVKDVBLOKAJ,SIPFISTOPOTV, " & _
            "SIPFISTOPOTUT,SIPFISADRESNO,SIPFISADRES1,SIPFISADRES2,SIPFISADRES3,SIPFISPOSTAKOD,SIPFISULKE, " & _
            "SIPFISIL,SIPFISILCE,SIPFISVERDAIRE,SIPFISVERHESNO,SIPFISKAPALIFLAG FROM SIPFIS WHERE SIPFISREFNO = " & SIPFISREFNO
        ' The reader holds the connection busy until it is closed further down.
        rstPol = cmd.ExecuteReader

        ' Read is called once, so at most one row is used. If no row matches, every field,
        ' SIPFISREFNO included, keeps the value it had before the call.
        If rstPol.Read() Then
            ' SIPFISREFNO is overwritten with the stored key. Numeric columns use 0 as their
            ' IfDBNull fallback.
            SIPFISREFNO = IfDBNull(rstPol("SIPFISREFNO"), 0)
            ' Date columns use DateSerial(1900, 1, 1), 1 January 1900, as their fallback. Code
            ' reading these fields should treat that date as "no value".
            SIPFISTAR = IfDBNull(rstPol("SIPFISTAR"), DateSerial(1900, 1, 1))
            SIPFISTIPI = IfDBNull(rstPol("SIPFISTIPI"), 0)
            SIPFISGCFLAG = IfDBNull(rstPol("SIPFISGCFLAG"), 0)
            SIPFISAKFLAG = IfDBNull(rstPol("SIPFISAKFLAG"), 0)
            SIPFISKAYONC = IfDBNull(rstPol("SIPFISKAYONC"), 0)
            SIPFISKAYNAK = IfDBNull(rstPol("SIPFISKAYNAK"), 0)
            SIPFISIRSREFNO = IfDBNull(rstPol("SIPFISIRSREFNO"), 0)
            SIPFISIRSTAR = IfDBNull(rstPol("SIPFISIRSTAR"), DateSerial(1900, 1, 1))
            SIPFISIRSFLAG = IfDBNull(rstPol("SIPFISIRSFLAG"), 0)
            SIPFISFATREFNO = IfDBNull(rstPol("SIPFISFATREFNO"), 0)
            SIPFISFATTAR = IfDBNull(rstPol("SIPFISFATTAR"), DateSerial(1900, 1, 1))
            SIPFISFATFLAG = IfDBNull(rstPol("SIPFISFATFLAG"), 0)
            SIPFISREZERVFLAG = IfDBNull(rstPol("SIPFISREZERVFLAG"), 0)
            SIPFISKARSILAFLAG = IfDBNull(rstPol("SIPFISKARSILAFLAG"), 0)
            SIPFISKESINFLAG = IfDBNull(rstPol("SIPFISKESINFLAG"), 0)
            SIPFISBASFLAG = IfDBNull(rstPol("SIPFISBASFLAG"), 0)
            SIPFISKDVDAHILFLAG = IfDBNull(rstPol("SIPFISKDVDAHILFLAG"), 0)
            SIPFISTERMINTAR = IfDBNull(rstPol("SIPFISTERMINTAR"), DateSerial(1900, 1, 1))
            ' Text columns fall back to an empty string, then Replace turns each apostrophe into a
            ' space. For example, "O'Neil" becomes "O Neil", so the length is unchanged but the
            ' stored text is not copied exactly.
            SIPFISTERMINSAAT = Replace(IfDBNull(rstPol("SIPFISTERMINSAAT"), ""), "'", " ")
            SIPFISGECERTAR = IfDBNull(rstPol("SIPFISGECERTAR"), DateSerial(1900, 1, 1))
            SIPFISGECERSAAT = Replace(IfDBNull(rstPol("SIPFISGECERSAAT"), ""), "'", " ")
            SIPFISKESINTAR = IfDBNull(rstPol("SIPFISKESINTAR"), DateSerial(1900, 1, 1))
            SIPFISKESINSAAT = Replace(IfDBNull(rstPol("SIPFISKESINSAAT"), ""), "'", " ")
            SIPFISTESLIMTAR = IfDBNull(rstPol("SIPFISTESLIMTAR"), DateSerial(1900, 1, 1))
            SIPFISTESLIMFLAG = IfDBNull(rstPol("SIPFISTESLIMFLAG"), 0)
            SIPFISVADETAR = IfDBNull(rstPol("SIPFISVADETAR"), DateSerial(1900, 1, 1))
            SIPFISANADEPO = Replace(IfDBNull(rstPol("SIPFISANADEPO"), ""), "'", " ")
            SIPFISPARTIKOD = Replace(IfDBNull(rstPol("SIPFISPARTIKOD"), ""), "'", " ")
            SIPFISODEMEKOD = Replace(IfDBNull(rstPol("SIPFISODEMEKOD"), ""), "'", " ")
            SIPFISSATKOD = Replace(IfDBNull(rstPol("SIPFISSATKOD"), ""), "'", " ")
            SIPFISMASMER = Replace(IfDBNull(rstPol("SIPFISMASMER"), ""), "'", " ")
            SIPFISCARKOD = Replace(IfDBNull(rstPol("SIPFISCARKOD"), ""), "'", " ")
            SIPFISCARUNVAN = Replace(IfDBNull(rstPol("SIPFISCARUNVAN"), ""), "'", " ")
            SIPFISEVRAKNO1 = Replace(IfDBNull(rstPol("SIPFISEVRAKNO1"), ""), "'", " ")
            SIPFISEVRAKNO2 = Replace(IfDBNull(rstPol("SIPFISEVRAKNO2"), ""), "'", " ")
            SIPFISEVRAKNO3 = Replace(IfDBNull(rstPol("SIPFISEVRAKNO3"), ""), "'", " ")
            SIPFISOZKOD1 = Replace(IfDBNull(rstPol("SIPFISOZKOD1"), ""), "'", " ")
            SIPFISOZKOD2 = Replace(IfDBNull(rstPol("SIPFISOZKOD2"), ""), "'", " ")
            SIPFISOZKOD3 = Replace(IfDBNull(rstPol("SIPFISOZKOD3"), ""), "'", " ")
            SIPFISACIKLAMA1 = Replace(IfDBNull(rstPol("SIPFISACIKLAMA1"), ""), "'", " ")
            SIPFISACIKLAMA2 = Replace(IfDBNull(rstPol("SIPFISACIKLAMA2"), ""), "'", " ")
            SIPFISACIKLAMA3 = Replace(IfDBNull(rstPol("SIPFISACIKLAMA3"), ""), "'", " ")
            SIPFISHAZKOD = Replace(IfDBNull(rstPol("SIPFISHAZKOD"), ""), "'", " ")
            SIPFISHAZTAR = IfDBNull(rstPol("SIPFISHAZTAR"), DateSerial(1900, 1, 1))
            SIPFISHAZNOT = Replace(IfDBNull(rstPol("SIPFISHAZNOT"), ""), "'", " ")
            SIPFISKONTKOD = Replace(IfDBNull(rstPol("SIPFISKONTKOD"), ""), "'", " ")
            SIPFISKONTTAR = IfDBNull(rstPol("SIPFISKONTTAR"), DateSerial(1900, 1, 1))
            SIPFISKONTNOT = Replace(IfDBNull(rstPol("SIPFISKONTNOT"), ""), "'", " ")
            SIPFISONAYKOD = Replace(IfDBNull(rstPol("SIPFISONAYKOD"), ""), "'", " ")
            SIPFISONAYTAR = IfDBNull(rstPol("SIPFISONAYTAR"), DateSerial(1900, 1, 1))
            SIPFISONAYNOT = Replace(IfDBNull(rstPol("SIPFISONAYNOT"), ""), "'", " ")
            ' Rates, amounts and totals are read as stored, with 0 as the fallback. Nothing is
            ' recalculated here.
            SIPFISKDVORANI = IfDBNull(rstPol("SIPFISKDVORANI"), 0)
            SIPFISKDVVADETAR = IfDBNull(rstPol("SIPFISKDVVADETAR"), DateSerial(1900, 1, 1))
            SIPFISMALTOP = IfDBNull(rstPol("SIPFISMALTOP"), 0)
            SIPFISKALINDYTOP = IfDBNull(rstPol("SIPFISKALINDYTOP"), 0)
            SIPFISKALINDTTOP = IfDBNull(rstPol("SIPFISKALINDTTOP"), 0)
            SIPFISSATINDTOP = IfDBNull(rstPol("SIPFISSATINDTOP"), 0)
            SIPFISGENINDTOP = IfDBNull(rstPol("SIPFISGENINDTOP"), 0)
            SIPFISSATMASTOP = IfDBNull(rstPol("SIPFISSATMASTOP"), 0)
            SIPFISGENMASTOP = IfDBNull(rstPol("SIPFISGENMASTOP"), 0)
            SIPFISBRUTTOPLAM = IfDBNull(rstPol("SIPFISBRUTTOPLAM"), 0)
            SIPFISKDVMATRAHI = IfDBNull(rstPol("SIPFISKDVMATRAHI"), 0)
            SIPFISKDVTUTARI = IfDBNull(rstPol("SIPFISKDVTUTARI"), 0)
            SIPFISARATOPLAM = IfDBNull(rstPol("SIPFISARATOPLAM"), 0)
            SIPFISKDVALTIINDTOP = IfDBNull(rstPol("SIPFISKDVALTIINDTOP"), 0)
            SIPFISKDVALTIEKTOP = IfDBNull(rstPol("SIPFISKDVALTIEKTOP"), 0)
            SIPFISGENTOPLAM = IfDBNull(rstPol("SIPFISGENTOPLAM"), 0)
            SIPFISDOVTAR = IfDBNull(rstPol("SIPFISDOVTAR"), DateSerial(1900, 1, 1))
            SIPFISDOVKOD = Replace(IfDBNull(rstPol("SIPFISDOVKOD"), ""), "'", " ")
            SIPFISDOVTUR = Replace(IfDBNull(rstPol("SIPFISDOVTUR"), ""), "'", " ")
            ' The exchange rate falls back to 0 like the other numeric columns. Any later division
            ' by SIPFISDOVKUR must allow for that.
            SIPFISDOVKUR = IfDBNull(rstPol("SIPFISDOVKUR"), 0)
            SIPFISGENDOVTOP = IfDBNull(rstPol("SIPFISGENDOVTOP"), 0)
            SIPFISSEVNO = IfDBNull(rstPol("SIPFISSEVNO"), 0)
            SIPFISISYKOD = Replace(IfDBNull(rstPol("SIPFISISYKOD"), ""), "'", " ")
            SIPFISOTVFLAG = IfDBNull(rstPol("SIPFISOTVFLAG"), 0)
            SIPFISOTVKDVBLOKAJ = IfDBNull(rstPol("SIPFISOTVKDVBLOKAJ"), 0)
            SIPFISTOPOTV = IfDBNull(rstPol("SIPFISTOPOTV"), 0)
            SIPFISTOPOTUT = IfDBNull(rstPol("SIPFISTOPOTUT"), 0)
            SIPFISADRESNO = IfDBNull(rstPol("SIPFISADRESNO"), 0)
            SIPFISADRES1 = Replace(IfDBNull(rstPol("SIPFISADRES1"), ""), "'", " ")
            SIPFISADRES2 = Replace(IfDBNull(rstPol("SIPFISADRES2"), ""), "'", " ")
            SIPFISADRES3 = Replace(IfDBNull(rstPol("SIPFISADRES3"), ""), "'", " ")
            SIPFISPOSTAKOD = Replace(IfDBNull(rstPol("SIPFISPOSTAKOD"), ""), "'", " ")
            SIPFISULKE = Replace(IfDBNull(rstPol("SIPFISULKE"), ""), "'", " ")
            SIPFISIL = Replace(IfDBNull(rstPol("SIPFISIL"), ""), "'", " ")
            SIPFISILCE = Replace(IfDBNull(rstPol("SIPFISILCE"), ""), "'", " ")
            SIPFISVERDAIRE = Replace(IfDBNull(rstPol("SIPFISVERDAIRE"), ""), "'", " ")
            SIPFISVERHESNO = Replace(IfDBNull(rstPol("SIPFISVERHESNO"), ""), "'", " ")
            ' SIPFISKAPALIFLAG is the last column read. It takes 0 when the database holds null.
            SIPFISKAPALIFLAG = IfDBNull(rstPol("SIPFISKAPALIFLAG"), 0)
            ' dteEditDate is reset to 1 January 1900 only when a row was found. A failed lookup
            ' leaves its earlier value in place.
            dteEditDate = DateSerial(1900, 1, 1)
        End If

        ' The reader must be closed before StopDBConn runs. A SqlConnection without multiple
        ' active result sets also cannot serve another command while this reader is open.
        rstPol.Close()
        ' The result is True whenever the query ran, even if no row matched. Callers cannot use it
        ' to tell a found record from a missing one.
        boolOp = True
        ' The connection is closed only when this call opened it, as recorded in DConn.
        If DConn = False Then
            StopDBConn()
        End If
        ' An exception from ExecuteReader or a column read skips this line and the cleanup above
        ' it. In that case the reader and any connection opened here stay open.
        Return boolOp
    End Function


End Class
