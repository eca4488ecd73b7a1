' Sets every field of a new clsSIPHAR to a default value (zero for numbers, empty string for text,
' 1 January 1900 for dates). Unless the caller opts out, it then looks for a table named tbSIPHAR
' on the shared SQL Server Compact connection dbConnCE and calls CreateTable_Local when no such
' table is found. The lookup depends on dbConnCE having been opened before construction. If the
' connection is not open, the object only receives its defaults.
Imports System.Data.SqlClient
Imports System.Data.SqlServerCe
Imports OpenNETCF.Net.NetworkInformation
Imports OpenNETCF.Net

Partial Public Class clsSIPHAR

    ''' <summary>
    ''' Passing True for bNoControl makes the constructor set defaults only and skip all database
    ''' work.
    ''' </summary>
    Public Sub New(Optional ByVal bNoControl As Boolean = False)
        ' DateSerial(1900, 1, 1) is the default for every date field here, so an unset date holds
        ' a real value rather than Nothing.
        SIPHARTAR = DateSerial(1900, 1, 1)
        SIPHARREFNO = 0
        SIPHARTIPI = 0
        SIPHARGCFLAG = 0
        SIPHARAKFLAG = 0
        SIPHARKAYONC = 0
        SIPHARKAYNAK = 0
        SIPHARCARKOD = ""
        SIPHAREVRAKNO = ""
        SIPHARSIRANO = 0
        SIPHARKODTIP = 0
        SIPHARSTKKOD = ""
        SIPHARSTKCINS = ""
        SIPHARSTKBRM = ""
        SIPHARDEPOKOD = ""
        SIPHARBARKOD = ""
        SIPHAROZDESKOD = ""
        SIPHARBENZERKOD = ""
        SIPHARMIKTAR = 0
        SIPHARMIKTAR2 = 0
        SIPHARMIKTAR3 = 0
        SIPHARMIKTAR4 = 0
        SIPHARMIKTAR5 = 0
        SIPHARFIYTIP = ""
        SIPHARFIYAT = 0
        SIPHARTUTAR = 0
        SIPHARDOVKOD = ""
        SIPHARDOVTUR = ""
        SIPHARDOVTUTAR = 0
        SIPHAROZKOD = ""
        SIPHARACIKLAMA = ""
        SIPHARKDVYUZ = 0
        SIPHARISKYUZ1 = 0
        SIPHARISKYUZ2 = 0
        SIPHARISKYUZ3 = 0
        SIPHARISKYUZ4 = 0
        SIPHARISKYUZ5 = 0
        SIPHARISKYTUT1 = 0
        SIPHARISKYTUT2 = 0
        SIPHARISKYTUT3 = 0
        SIPHARISKYTUT4 = 0
        SIPHARISKYTUT5 = 0
        SIPHARISKGTUT1 = 0
        SIPHARISKGTUT2 = 0
        SIPHARISKGTUT3 = 0
        SIPHARISKGTUT4 = 0
        SIPHARISKGTUT5 = 0
        SIPHARDIGERIND = 0
        SIPHARTOPLAMIND = 0
        SIPHARKDVMATRAH = 0
        SIPHARKDVTUTAR = 0
        SIPHARTOPLAMTUT = 0
        SIPHARVADETAR = DateSerial(1900, 1, 1)
        SIPHARACIKLAMA1 = ""
        SIPHARACIKLAMA2 = ""
        SIPHARACIKLAMA3 = ""
        SIPHARPARTINO = ""
        SIPHARMASMER = ""
        SIPHARSERINO1 = ""
        SIPHARSERINO2 = ""
        SIPHARRB1 = 0
        SIPHARRB2 = 0
        SIPHARRB3 = 0
        SIPHARRB4 = 0
        SIPHARRB5 = 0
        SIPHARSATKOD = ""
        SIPHARODEMEKOD = ""
        SIPHARTOPLAMMAS = 0
        SIPHARNETTUTAR = 0
        SIPHARNETFIYAT = 0
        SIPHARTERMINTAR = DateSerial(1900, 1, 1)
        SIPHARREZERVFLAG = 0
        SIPHARKARSILAFLAG = 0
        SIPHARTAKIPNO = ""
        SIPHARTESFLAG = 0
        SIPHARTESSONTAR = DateSerial(1900, 1, 1)
        SIPHARTESMIKTAR = 0
        SIPHARTESMIKTAR2 = 0
        SIPHARTESMIKTAR3 = 0
        SIPHARTESMIKTAR4 = 0
        SIPHARTESMIKTAR5 = 0
        SIPHARKALMIKTAR = 0
        SIPHARKALMIKTAR2 = 0
        SIPHARKALMIKTAR3 = 0
        SIPHARKALMIKTAR4 = 0
        SIPHARKALMIKTAR5 = 0
        SIPHAROTVMATRAH = 0
        SIPHAROTVORAN = 0
        SIPHAROTVFIYAT = 0
        SIPHARTOPOTV = 0
        SIPHAROTVTUTAR = 0
        SIPHARDOVFIYAT = 0
        SIPHAREBTEN = 0
        SIPHAREBTBOY = 0
        SIPHAREBTYUK = 0
        SIPHAREBTHCM = 0
        SIPHAREBTAGR = 0
        SIPHAREKCHAR1 = ""
        SIPHAREKCHAR2 = ""
        SIPHAREKINT1 = 0
        SIPHAREKINT2 = 0
        SIPHAREKDATE1 = DateSerial(1900, 1, 1)
        SIPHAREKDATE2 = DateSerial(1900, 1, 1)
        SIPHAREKTUT1 = 0
        SIPHAREKTUT2 = 0
        SIPHAREKMIK1 = 0
        SIPHAREKMIK2 = 0
        SIPHAREKDOVTUT1 = 0
        SIPHAREKDOVTUT2 = 0
        SIPHAREKORAN1 = 0
        SIPHAREKORAN2 = 0
        ' The exit comes after all field assignments, so the fields are defaulted whether or not
        ' the table check runs.
        If bNoControl Then Exit Sub

        'If tbSIPHAR table Not exist in local DB then try to create ..
        If dbConnCE.State <> ConnectionState.Open Then Exit Sub
        Dim cmTmp As New SqlCeCommand
        Dim bFound As Boolean = False
        cmTmp.Connection = dbConnCE
        ' INFORMATION_SCHEMA.TABLES returns one row per matching table, so any row read means
        ' tbSIPHAR already exists. The table name is fixed in the text and no parameters are used.
        cmTmp.CommandText = "SELECT * FROM INFORMATION_SCHEMA.TABLES" _
                        & " WHERE TABLE_NAME ='tbSIPHAR'"
        Dim dRd As SqlCeDataReader = cmTmp.ExecuteReader()
        If dRd.Read() Then
            bFound = True
        End If
        ' The reader is closed and disposed before CreateTable_Local runs, so no open reader is
        ' left on dbConnCE.
        dRd.Close()
        dRd.Dispose()
        cmTmp.Dispose()
        If bFound = True Then Exit Sub

        ' Reached only when the connection was open and no matching row was returned.
        Call CreateTable_Local()
    End Sub

End Class
