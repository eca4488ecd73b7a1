' Mirrors one record in two stores: the local SQL Server CE table tbKASAFIS and the server table
' KASAFIS, with the public fields as the state every method reads or fills. Each method builds its
' SQL by joining the current field values into the text. Strings go through SQLText, and dates and
' doubles go through the shared SQLDateTime and CommaToPoint helpers, so callers set the fields
' first and then call a method. The local connection dbConnCE must already be open. The server
' methods open dbConn through StartDBConn when needed and close it only if they opened it.
' Download_All_FromServer loads each server row into these same fields and passes it to
' Insert_Local, so after a download the object holds the last row read.
Option Strict Off
Option Explicit On
''' <summary>
''' The methods match rows on different keys. Update_Local, Delete_Local, Select_Online and the
''' download's clearing step match on KASFISTAR. Select_Local and the download's edit-stamp update
''' match on KASFISREFNO.
''' </summary>
Public Class clsKASAFIS
	
	''' <summary>
	''' The constructor gives this field DateSerial(1900, 1, 1) as its empty value. Update_Local and
	''' Delete_Local match on it, so every local row that shares a value is changed or removed
	''' together.
	''' </summary>
	Public KASFISTAR As Date
	''' <summary>
	''' Select_Local finds a local row by this field, and the download uses it to stamp dteEditDate.
	''' The local table's own primary key is the identity column MID, so nothing stops two rows from
	''' sharing this value.
	''' </summary>
	Public KASFISREFNO As Long
	Public KASFISTIPI As Long
	Public KASFISKAYONC As Long
	Public KASFISOZELFIS As Long
	Public KASFISKAYNAK As Long
	Public KASFISGCFLAG As Long
	Public KASFISKARREFNO As Long
	Public KASFISMUHREFNO As Long
	Public KASFISKASKOD As String
	Public KASFISKASADI As String
	Public KASFISKASKARSIKOD As String
	Public KASFISKASKARSIADI As String
	Public KASFISOZKOD1 As String
	Public KASFISOZKOD2 As String
	Public KASFISOZKOD3 As String
	Public KASFISACIKLAMA1 As String
	Public KASFISACIKLAMA2 As String
	Public KASFISACIKLAMA3 As String
	Public KASFISEVRAKNO1 As String
	Public KASFISEVRAKNO2 As String
	Public KASFISEVRAKNO3 As String
	Public KASFISDOVTAR As Date
	''' <summary>
	''' The four totals are Double in memory and FLOAT in the local table. They enter the SQL text
	''' through CommaToPoint rather than by plain concatenation.
	''' </summary>
	Public KASFISBORCTOP As Double
	Public KASFISALACAKTOP As Double
	Public KASFISDOVBORCTOP As Double
	Public KASFISDOVALACAKTOP As Double
	Public KASFISHAZKOD As String
	Public KASFISHAZTAR As Date
	Public KASFISHAZNOT As String
	Public KASFISKONTKOD As String
	Public KASFISKONTTAR As Date
	Public KASFISKONTNOT As String
	Public KASFISONAYKOD As String
	Public KASFISONAYTAR As Date
	Public KASFISONAYNOT As String
	Public KASFISMASMER As String
	Public KASFISTOPCARREFNO As Long
	Public KASFISTOPREFNO As Long
	Public KASFISSEVNO As Long
	Public KASFISISYKOD As String
	
	''' <summary>
	''' This field stays local. Insert_Local and Update_Local write it and Select_Local reads it
	''' back. No server SELECT or server INSERT includes it, and the constructor leaves it at the
	''' Long default of 0.
	''' </summary>
	Public bTransfer As Long
	
	''' <summary>
	''' No method here reads this field from a table or writes it to one. The constructor sets it
	''' only in its last step. The download writes the table column directly, using the server's
	''' value.
	''' </summary>
	Public dteEditDate As Date

    ''' <summary>
    ''' Trims the value and doubles every single quote so it can sit inside a quoted SQL literal.
    ''' For example, "  a'b " becomes a''b. Every stored string therefore also loses its leading and
    ''' trailing spaces.
    ''' </summary>
    Private Function SQLText(ByVal strValue As String) As String
        Return Replace(Trim(strValue), "'", "''")
    End Function

    ''' <summary>
    ''' Creates tbKASAFIS on dbConnCE, which must already be open. The constructor calls it only
    ''' after INFORMATION_SCHEMA shows the table is missing, because creating a table that already
    ''' exists makes ExecuteNonQuery throw. It has no return type, so under Option Strict Off it
    ''' returns Nothing.
    ''' </summary>
    Public Function CreateTable_Local()
        Dim SQLCE As New SqlServerCe.SqlCeCommand

        With SQLCE
            .Connection = dbConnCE
            ' No other method sets or reads MID. The column names equal the field names, which
            ' Select_Local relies on when it reads by name. The widths cap the stored strings, for
            ' example 40 characters for KASFISKASKOD and 15 for each KASFISEVRAKNO column.
            .CommandText = "CREATE TABLE tbKASAFIS(" & _
                        "MID INT IDENTITY(1,1) PRIMARY KEY ," & _
                        "KASFISTAR DATETIME DEFAULT 0 " & _
                        " ,KASFISREFNO INT DEFAULT 0 " & _
                        ",KASFISTIPI INT DEFAULT 0 " & _
                        ",KASFISKAYONC INT DEFAULT 0 " & _
                        ",KASFISOZELFIS INT DEFAULT 0 " & _
                        ",KASFISKAYNAK INT DEFAULT 0 " & _
                        ",KASFISGCFLAG INT DEFAULT 0 " & _
                        ",KASFISKARREFNO INT DEFAULT 0 " & _
                        " ,KASFISMUHREFNO INT DEFAULT 0 " & _
                        ",KASFISKASKOD nVARCHAR(40) " & _
                        " DEFAULT ''" & _
                        ",KASFISKASADI nVARCHAR(80) " & _
                        " DEFAULT ''" & _
                        ",KASFISKASKARSIKOD nVARCHAR(40) " & _
                        " DEFAULT ''" & _
                        ",KASFISKASKARSIADI nVARCHAR(80) " & _
                        " DEFAULT ''" & _
                        ",KASFISOZKOD1 nVARCHAR(10) " & _
                        " DEFAULT ''" & _
                        ",KASFISOZKOD2 nVARCHAR(10) " & _
                        " DEFAULT ''" & _
                        " ,KASFISOZKOD3 nVARCHAR(10) " & _
                        " DEFAULT ''" & _
                        ",KASFISACIKLAMA1 nVARCHAR(80) " & _
                        " DEFAULT ''" & _
                        ",KASFISACIKLAMA2 nVARCHAR(80) " & _
                        " DEFAULT ''" & _
                        ",KASFISACIKLAMA3 nVARCHAR(80) " & _
                        " DEFAULT ''" & _
                        ",KASFISEVRAKNO1 nVARCHAR(15) " & _
                        " DEFAULT ''" & _
                        ",KASFISEVRAKNO2 nVARCHAR(15) " & _
                        " DEFAULT ''" & _
                        ",KASFISEVRAKNO3 nVARCHAR(15) " & _
                        " DEFAULT ''" & _
                        " ,KASFISDOVTAR DATETIME DEFAULT 0 " & _
                        ",KASFISBORCTOP FLOAT DEFAULT 0 " & _
                        ",KASFISALACAKTOP FLOAT DEFAULT 0 " & _
                        ",KASFISDOVBORCTOP FLOAT DEFAULT 0 " & _
                        ",KASFISDOVALACAKTOP FLOAT DEFAULT 0 " & _
                        ",KASFISHAZKOD nVARCHAR(40) " & _
                        " DEFAULT ''" & _
                        ",KASFISHAZTAR DATETIME DEFAULT 0 " & _
                        " ,KASFISHAZNOT nVARCHAR(80) " & _
                        " DEFAULT ''" & _
                        ",KASFISKONTKOD nVARCHAR(40) " & _
                        " DEFAULT ''" & _
                        ",KASFISKONTTAR DATETIME DEFAULT 0" & _
                        " ,KASFISKONTNOT nVARCHAR(80) " & _
                        " DEFAULT ''" & _
                        ",KASFISONAYKOD nVARCHAR(40) " & _
                        " DEFAULT ''" & _
                        ",KASFISONAYTAR DATETIME DEFAULT 0" & _
                        " ,KASFISONAYNOT nVARCHAR(80) " & _
                        " DEFAULT ''" & _
                        " ,KASFISMASMER nVARCHAR(40) " & _
                        " DEFAULT ''" & _
                        ",KASFISTOPCARREFNO INT DEFAULT 0" & _
                        " ,KASFISTOPREFNO INT DEFAULT 0" & _
                        " ,KASFISSEVNO INT DEFAULT 0" & _
                        " ,KASFISISYKOD nVARCHAR(40) " & _
                        " DEFAULT ''" & _
                        ",bTransfer INT DEFAULT 0" & _
                        ",dteEditDate DATETIME DEFAULT 0" & _
                        ")"

            ' Errors are not caught in this method, so an exception from ExecuteNonQuery goes
            ' straight to the caller.
            .ExecuteNonQuery()
            .Dispose()
        End With
    End Function


    ''' <summary>
    ''' Adds one local row from the current fields. The identity fills MID, and dteEditDate is not
    ''' in the column list, so it takes its column default. A row inserted here has no real edit
    ''' stamp until something updates it, as Download_All_FromServer does right after calling this.
    ''' </summary>
    Public Function Insert_Local()
        Dim SQLCE As New SqlServerCe.SqlCeCommand
        With SQLCE
            .Connection = dbConnCE
            ' The values must follow the column list exactly. Long fields are joined as bare
            ' numbers and strings are quoted after SQLText. A new column needs an entry at the
            ' same position in both lists.
            .CommandText = "INSERT INTO tbKASAFIS (KASFISTAR, KASFISREFNO,KASFISTIPI,KASFISKAYONC,KASFISOZELFIS,KASFISKAYNAK,KASFISGCFLAG,KASFISKARREFNO, KASFISMUHREFNO,KASFISKASKOD,KASFISKASADI,KASFISKASKARSIKOD,KASFISKASKARSIADI,KASFISOZKOD1,KASFISOZKOD2, KASFISOZKOD3,KASFISACIKLAMA1,KASFISACIKLAMA2,KASFISACIKLAMA3,KASFISEVRAKNO1,KASFISEVRAKNO2,KASFISEVRAKNO3, KASFISDOVTAR,KASFISBORCTOP,KASFISALACAKTOP,KASFISDOVBORCTOP,KASFISDOVALACAKTOP,KASFISHAZKOD,KASFISHAZTAR, KASFISHAZNOT,KASFISKONTKOD,KASFISKONTTAR,KASFISKONTNOT,KASFISONAYKOD,KASFISONAYTAR,KASFISONAYNOT, KASFISMASMER,KASFISTOPCARREFNO,KASFISTOPREFNO,KASFISSEVNO,KASFISISYKOD,bTransfer) VALUES (" & SQLDateTime(KASFISTAR) & ", " & KASFISREFNO & "," & KASFISTIPI & "," & KASFISKAYONC & "," & KASFISOZELFIS & "," & KASFISKAYNAK & "," & KASFISGCFLAG & "," & KASFISKARREFNO & ", " & KASFISMUHREFNO & ",'" & SQLText(KASFISKASKOD) & "','" & SQLText(KASFISKASADI) & "','" & SQLText(KASFISKASKARSIKOD) & "','" & SQLText(KASFISKASKARSIADI) & "','" & SQLText(KASFISOZKOD1) & "','" & SQLText(KASFISOZKOD2) & "', '" & SQLText(KASFISOZKOD3) & "','" & SQLText(KASFISACIKLAMA1) & "','" & SQLText(KASFISACIKLAMA2) & "','" & SQLText(KASFISACIKLAMA3) & "','" & SQLText(KASFISEVRAKNO1) & "','" & SQLText(KASFISEVRAKNO2) & "','" & SQLText(KASFISEVRAKNO3) & "', " & SQLDateTime(KASFISDOVTAR) & "," & CommaToPoint(KASFISBORCTOP) & "," & CommaToPoint(KASFISALACAKTOP) & "," & CommaToPoint(KASFISDOVBORCTOP) & "," & CommaToPoint(KASFISDOVALACAKTOP) & ",'" & SQLText(KASFISHAZKOD) & "'," & SQLDateTime(KASFISHAZTAR) & ", '" & SQLText(KASFISHAZNOT) & "','" & SQLText(KASFISKONTKOD) & "'," & SQLDateTime(KASFISKONTTAR) & ",'" & SQLText(KASFISKONTNOT) & "','" & SQLText(KASFISONAYKOD) & "'," & SQLDateTime(KASFISONAYTAR) & ",'" & SQLText(KASFISONAYNOT) & "', '" & SQLText(KASFISMASMER) & "'," & KASFISTOPCARREFNO & "," & KASFISTOPREFNO & "," & KASFISSEVNO & ",'" & SQLText(KASFISISYKOD) & "'," & bTransfer & ")"

            .ExecuteNonQuery()
            .Dispose()
        End With
    End Function


    ''' <summary>
    ''' Rewrites the local rows whose KASFISTAR equals the field, copying every field except
    ''' dteEditDate, which keeps its stored value.
    ''' </summary>
    Public Function Update_Local()
        Dim SQLCE As New SqlServerCe.SqlCeCommand
        With SQLCE
            .Connection = dbConnCE
            ' The WHERE clause uses the same KASFISTAR that SET writes, so this method cannot
            ' change the key itself. If several rows share that date, all of them end up with
            ' identical values. When no row matches, nothing reports it.
            .CommandText = "UPDATE tbKASAFIS SET KASFISTAR = " & SQLDateTime(KASFISTAR) & _
                ",KASFISREFNO = " & KASFISREFNO & _
                ",KASFISTIPI = " & KASFISTIPI & _
                ",KASFISKAYONC = " & KASFISKAYONC & _
                ",KASFISOZELFIS = " & KASFISOZELFIS & _
                ",KASFISKAYNAK = " & KASFISKAYNAK & _
                ",KASFISGCFLAG = " & KASFISGCFLAG & _
                ",KASFISKARREFNO = " & KASFISKARREFNO & _
                ",KASFISMUHREFNO = " & KASFISMUHREFNO & _
                ",KASFISKASKOD = '" & SQLText(KASFISKASKOD) & "'" & _
                ",KASFISKASADI = '" & SQLText(KASFISKASADI) & "'" & _
                ",KASFISKASKARSIKOD = '" & SQLText(KASFISKASKARSIKOD) & "'" & _
                ",KASFISKASKARSIADI = '" & SQLText(KASFISKASKARSIADI) & "'" & _
                ",KASFISOZKOD1 = '" & SQLText(KASFISOZKOD1) & "'" & _
                ",KASFISOZKOD2 = '" & SQLText(KASFISOZKOD2) & "'" & _
                ",KASFISOZKOD3 = '" & SQLText(KASFISOZKOD3) & "'" & _
                ",KASFISACIKLAMA1 = '" & SQLText(KASFISACIKLAMA1) & "'" & _
                ",KASFISACIKLAMA2 = '" & SQLText(KASFISACIKLAMA2) & "'" & _
                ",KASFISACIKLAMA3 = '" & SQLText(KASFISACIKLAMA3) & "'" & _
                ",KASFISEVRAKNO1 = '" & SQLText(KASFISEVRAKNO1) & "'" & _
                ",KASFISEVRAKNO2 = '" & SQLText(KASFISEVRAKNO2) & "'" & _
                ",KASFISEVRAKNO3 = '" & SQLText(KASFISEVRAKNO3) & "'" & _
                ",KASFISDOVTAR = " & SQLDateTime(KASFISDOVTAR) & _
                ",KASFISBORCTOP = " & CommaToPoint(KASFISBORCTOP) & _
                ",KASFISALACAKTOP = " & CommaToPoint(KASFISALACAKTOP) & _
                ",KASFISDOVBORCTOP = " & CommaToPoint(KASFISDOVBORCTOP) & _
                ",KASFISDOVALACAKTOP = " & CommaToPoint(KASFISDOVALACAKTOP) & _
                ",KASFISHAZKOD = '" & SQLText(KASFISHAZKOD) & "'" & _
                ",KASFISHAZTAR = " & SQLDateTime(KASFISHAZTAR) & _
                ",KASFISHAZNOT = '" & SQLText(KASFISHAZNOT) & "'" & _
                ",KASFISKONTKOD = '" & SQLText(KASFISKONTKOD) & "'" & _
                ",KASFISKONTTAR = " & SQLDateTime(KASFISKONTTAR) & _
                ",KASFISKONTNOT = '" & SQLText(KASFISKONTNOT) & "'" & _
                ",KASFISONAYKOD = '" & SQLText(KASFISONAYKOD) & "'" & _
                ",KASFISONAYTAR = " & SQLDateTime(KASFISONAYTAR) & _
                ",KASFISONAYNOT = '" & SQLText(KASFISONAYNOT) & "'" & _
                ",KASFISMASMER = '" & SQLText(KASFISMASMER) & "'" & _
                ",KASFISTOPCARREFNO = " & KASFISTOPCARREFNO & _
                ",KASFISTOPREFNO = " & KASFISTOPREFNO & _
                ",KASFISSEVNO = " & KASFISSEVNO & _
                ",KASFISISYKOD = '" & SQLText(KASFISISYKOD) & "'" & _
                " ,bTransfer = " & bTransfer & _
                " WHERE KASFISTAR = " & SQLDateTime(KASFISTAR)
            ' The affected-row count that ExecuteNonQuery returns is discarded.
            .ExecuteNonQuery()
            .Dispose()
        End With
    End Function

    ''' <summary>
    ''' Removes every local row whose KASFISTAR equals the field, not just one. KASFISREFNO and the
    ''' other fields play no part.
    ''' </summary>
    Public Sub Delete_Local()
        Dim SQLCE As New SqlServerCe.SqlCeCommand
        With SQLCE
            .Connection = dbConnCE
            .CommandText = "DELETE FROM tbKASAFIS WHERE KASFISTAR = " & SQLDateTime(KASFISTAR)
            .ExecuteNonQuery()
            .Dispose()
        End With
    End Sub

    ''' <summary>
    ''' Loads the first local row whose KASFISREFNO matches the field into this object. The result
    ''' only tells whether the query ran. It is False when dbConnCE is not open and True otherwise,
    ''' even when no row matched; in that case every field keeps its previous value.
    ''' </summary>
    Public Function Select_Local() As Boolean
        Dim SQLCE As New SqlServerCe.SqlCeCommand
        Dim SQLCE_Reader As SqlServerCe.SqlCeDataReader
        ' This is set before the connection check, so the closed-connection path returns False.
        Select_Local = False

        ' The first branch is empty, so with a closed connection the function returns False
        ' without any message.
        If dbConnCE.State <> ConnectionState.Open Then

        Else
            With SQLCE
                .Connection = dbConnCE
                ' There is no ORDER BY, so when several rows share a KASFISREFNO this query does
                ' not fix which one comes first.
                .CommandText = "SELECT * FROM tbKASAFIS WHERE KASFISREFNO = " & KASFISREFNO
                SQLCE_Reader = .ExecuteReader()
                If SQLCE_Reader.Read() = True Then
                    ' Values go straight from the reader into the fields, relying on Option Strict
                    ' Off for the conversions. Unlike the server readers, there is no DBNull
                    ' fallback here, and dteEditDate is not loaded.
                    KASFISTAR = SQLCE_Reader("KASFISTAR")
                    KASFISREFNO = SQLCE_Reader("KASFISREFNO")
                    KASFISTIPI = SQLCE_Reader("KASFISTIPI")
                    KASFISKAYONC = SQLCE_Reader("KASFISKAYONC")
                    KASFISOZELFIS = SQLCE_Reader("KASFISOZELFIS")
                    KASFISKAYNAK = SQLCE_Reader("KASFISKAYNAK")
                    KASFISGCFLAG = SQLCE_Reader("KASFISGCFLAG")
                    KASFISKARREFNO = SQLCE_Reader("KASFISKARREFNO")
                    KASFISMUHREFNO = SQLCE_Reader("KASFISMUHREFNO")
                    KASFISKASKOD = SQLCE_Reader("KASFISKASKOD")
                    KASFISKASADI = SQLCE_Reader("KASFISKASADI")
                    KASFISKASKARSIKOD = SQLCE_Reader("KASFISKASKARSIKOD")
                    KASFISKASKARSIADI = SQLCE_Reader("KASFISKASKARSIADI")
                    KASFISOZKOD1 = SQLCE_Reader("KASFISOZKOD1")
                    KASFISOZKOD2 = SQLCE_Reader("KASFISOZKOD2")
                    KASFISOZKOD3 = SQLCE_Reader("KASFISOZKOD3")
                    KASFISACIKLAMA1 = SQLCE_Reader("KASFISACIKLAMA1")
                    KASFISACIKLAMA2 = SQLCE_Reader("KASFISACIKLAMA2")
                    KASFISACIKLAMA3 = SQLCE_Reader("KASFISACIKLAMA3")
                    KASFISEVRAKNO1 = SQLCE_Reader("KASFISEVRAKNO1")
                    KASFISEVRAKNO2 = SQLCE_Reader("KASFISEVRAKNO2")
                    KASFISEVRAKNO3 = SQLCE_Reader("KASFISEVRAKNO3")
                    KASFISDOVTAR = SQLCE_Reader("KASFISDOVTAR")
                    KASFISBORCTOP = SQLCE_Reader("KASFISBORCTOP")
                    KASFISALACAKTOP = SQLCE_Reader("KASFISALACAKTOP")
                    KASFISDOVBORCTOP = SQLCE_Reader("KASFISDOVBORCTOP")
                    KASFISDOVALACAKTOP = SQLCE_Reader("KASFISDOVALACAKTOP")
                    KASFISHAZKOD = SQLCE_Reader("KASFISHAZKOD")
                    KASFISHAZTAR = SQLCE_Reader("KASFISHAZTAR")
                    KASFISHAZNOT = SQLCE_Reader("KASFISHAZNOT")
                    KASFISKONTKOD = SQLCE_Reader("KASFISKONTKOD")
                    KASFISKONTTAR = SQLCE_Reader("KASFISKONTTAR")
                    KASFISKONTNOT = SQLCE_Reader("KASFISKONTNOT")
                    KASFISONAYKOD = SQLCE_Reader("KASFISONAYKOD")
                    KASFISONAYTAR = SQLCE_Reader("KASFISONAYTAR")
                    KASFISONAYNOT = SQLCE_Reader("KASFISONAYNOT")
                    KASFISMASMER = SQLCE_Reader("KASFISMASMER")
                    KASFISTOPCARREFNO = SQLCE_Reader("KASFISTOPCARREFNO")
                    KASFISTOPREFNO = SQLCE_Reader("KASFISTOPREFNO")
                    KASFISSEVNO = SQLCE_Reader("KASFISSEVNO")
                    KASFISISYKOD = SQLCE_Reader("KASFISISYKOD")
                    bTransfer = SQLCE_Reader("bTransfer")
                End If

                ' The reader is closed before the command is disposed. The local connection stays
                ' open for later calls.
                SQLCE_Reader.Close()
                SQLCE_Reader.Dispose()
                .Dispose()
                ' This is set only after the reader and command have been released.
                Select_Local = True
            End With
        End If
    End Function

    ''' <summary>
    ''' Reads the server row whose KASFISTAR matches the field into this object. NULLs become the
    ''' constructor's empty values and apostrophes in strings become spaces. It returns False only
    ''' when the connection cannot be opened. A query that finds no row still returns True, with the
    ''' fields unchanged.
    ''' </summary>
    Public Function Select_Online() As Boolean
        Select_Online = False
        Dim SQLDB_Connection As Boolean
        Dim SQLDB As New SqlClient.SqlCommand
        Dim SQLDB_Reader As SqlClient.SqlDataReader

        ' SQLDB_Connection records whether dbConn was already open, so the function closes only a
        ' connection it opened itself.
        If dbConn.State <> ConnectionState.Open Then
            SQLDB_Connection = False
            If StartDBConn() = False Then
                MsgBox("Uzak sunucu bağlantısı yapılamadı!")
                Exit Function
            End If
        Else
            SQLDB_Connection = True
        End If

        With SQLDB
            .Connection = dbConn
            ' bTransfer and dteEditDate are not in the column list, so this read leaves those two
            ' fields as they were.
            .CommandText = "SELECT KASFISTAR, KASFISREFNO,KASFISTIPI,KASFISKAYONC,KASFISOZELFIS,KASFISKAYNAK,KASFISGCFLAG,KASFISKARREFNO, KASFISMUHREFNO,KASFISKASKOD,KASFISKASADI,KASFISKASKARSIKOD,KASFISKASKARSIADI,KASFISOZKOD1,KASFISOZKOD2, KASFISOZKOD3,KASFISACIKLAMA1,KASFISACIKLAMA2,KASFISACIKLAMA3,KASFISEVRAKNO1,KASFISEVRAKNO2,KASFISEVRAKNO3, KASFISDOVTAR,KASFISBORCTOP,KASFISALACAKTOP,KASFISDOVBORCTOP,KASFISDOVALACAKTOP,KASFISHAZKOD,KASFISHAZTAR, KASFISHAZNOT,KASFISKONTKOD,KASFISKONTTAR,KASFISKONTNOT,KASFISONAYKOD,KASFISONAYTAR,KASFISONAYNOT, KASFISMASMER,KASFISTOPCARREFNO,KASFISTOPREFNO,KASFISSEVNO,KASFISISYKOD" & _
            " FROM KASAFIS WHERE KASFISTAR = " & SQLDateTime(KASFISTAR)


            SQLDB_Reader = .ExecuteReader()

            If SQLDB_Reader.Read() = True Then
                ' IfDBNull supplies the fallback for a NULL column: DateSerial(1900, 1, 1) for
                ' dates, 0 for numbers and an empty string for text. These match the constructor's
                ' defaults.
                KASFISTAR = IfDBNull(SQLDB_Reader("KASFISTAR"), DateSerial(1900, 1, 1))
                KASFISREFNO = IfDBNull(SQLDB_Reader("KASFISREFNO"), 0)
                KASFISTIPI = IfDBNull(SQLDB_Reader("KASFISTIPI"), 0)
                KASFISKAYONC = IfDBNull(SQLDB_Reader("KASFISKAYONC"), 0)
                KASFISOZELFIS = IfDBNull(SQLDB_Reader("KASFISOZELFIS"), 0)
                KASFISKAYNAK = IfDBNull(SQLDB_Reader("KASFISKAYNAK"), 0)
                KASFISGCFLAG = IfDBNull(SQLDB_Reader("KASFISGCFLAG"), 0)
                KASFISKARREFNO = IfDBNull(SQLDB_Reader("KASFISKARREFNO"), 0)
                KASFISMUHREFNO = IfDBNull(SQLDB_Reader("KASFISMUHREFNO"), 0)
                ' Apostrophes become spaces. A server value a'b is held as "a b", and any later
                ' write stores it without the quote.
                KASFISKASKOD = Replace(IfDBNull(SQLDB_Reader("KASFISKASKOD"), ""), "'", " ")
                KASFISKASADI = Replace(IfDBNull(SQLDB_Reader("KASFISKASADI"), ""), "'", " ")
                KASFISKASKARSIKOD = Replace(IfDBNull(SQLDB_Reader("KASFISKASKARSIKOD"), ""), "'", " ")
                KASFISKASKARSIADI = Replace(IfDBNull(SQLDB_Reader("KASFISKASKARSIADI"), ""), "'", " ")
                KASFISOZKOD1 = Replace(IfDBNull(SQLDB_Reader("KASFISOZKOD1"), ""), "'", " ")
                KASFISOZKOD2 = Replace(IfDBNull(SQLDB_Reader("KASFISOZKOD2"), ""), "'", " ")
                KASFISOZKOD3 = Replace(IfDBNull(SQLDB_Reader("KASFISOZKOD3"), ""), "'", " ")
                KASFISACIKLAMA1 = Replace(IfDBNull(SQLDB_Reader("KASFISACIKLAMA1"), ""), "'", " ")
                KASFISACIKLAMA2 = Replace(IfDBNull(SQLDB_Reader("KASFISACIKLAMA2"), ""), "'", " ")
                KASFISACIKLAMA3 = Replace(IfDBNull(SQLDB_Reader("KASFISACIKLAMA3"), ""), "'", " ")
                KASFISEVRAKNO1 = Replace(IfDBNull(SQLDB_Reader("KASFISEVRAKNO1"), ""), "'", " ")
                KASFISEVRAKNO2 = Replace(IfDBNull(SQLDB_Reader("KASFISEVRAKNO2"), ""), "'", " ")
                KASFISEVRAKNO3 = Replace(IfDBNull(SQLDB_Reader("KASFISEVRAKNO3"), ""), "'", " ")
                KASFISDOVTAR = IfDBNull(SQLDB_Reader("KASFISDOVTAR"), DateSerial(1900, 1, 1))
                KASFISBORCTOP = IfDBNull(SQLDB_Reader("KASFISBORCTOP"), 0)
                KASFISALACAKTOP = IfDBNull(SQLDB_Reader("KASFISALACAKTOP"), 0)
                KASFISDOVBORCTOP = IfDBNull(SQLDB_Reader("KASFISDOVBORCTOP"), 0)
                KASFISDOVALACAKTOP = IfDBNull(SQLDB_Reader("KASFISDOVALACAKTOP"), 0)
                KASFISHAZKOD = Replace(IfDBNull(SQLDB_Reader("KASFISHAZKOD"), ""), "'", " ")
                KASFISHAZTAR = IfDBNull(SQLDB_Reader("KASFISHAZTAR"), DateSerial(1900, 1, 1))
                KASFISHAZNOT = Replace(IfDBNull(SQLDB_Reader("KASFISHAZNOT"), ""), "'", " ")
                KASFISKONTKOD = Replace(IfDBNull(SQLDB_Reader("KASFISKONTKOD"), ""), "'", " ")
                KASFISKONTTAR = IfDBNull(SQLDB_Reader("KASFISKONTTAR"), DateSerial(1900, 1, 1))
                KASFISKONTNOT = Replace(IfDBNull(SQLDB_Reader("KASFISKONTNOT"), ""), "'", " ")
                KASFISONAYKOD = Replace(IfDBNull(SQLDB_Reader("KASFISONAYKOD"), ""), "'", " ")
                KASFISONAYTAR = IfDBNull(SQLDB_Reader("KASFISONAYTAR"), DateSerial(1900, 1, 1))
                KASFISONAYNOT = Replace(IfDBNull(SQLDB_Reader("KASFISONAYNOT"), ""), "'", " ")
                KASFISMASMER = Replace(IfDBNull(SQLDB_Reader("KASFISMASMER"), ""), "'", " ")
                KASFISTOPCARREFNO = IfDBNull(SQLDB_Reader("KASFISTOPCARREFNO"), 0)
                KASFISTOPREFNO = IfDBNull(SQLDB_Reader("KASFISTOPREFNO"), 0)
                KASFISSEVNO = IfDBNull(SQLDB_Reader("KASFISSEVNO"), 0)
                KASFISISYKOD = Replace(IfDBNull(SQLDB_Reader("KASFISISYKOD"), ""), "'", " ")
            End If
            ' The reader is closed before StopDBConn, so the connection is never shut while a
            ' reader is still open on it.
            SQLDB_Reader.Close()

            Select_Online = True
            If SQLDB_Connection = False Then
                StopDBConn()
            End If
        End With

    End Function


    ''' <summary>
    ''' Sends the current fields to the server table as one new row and returns True once the INSERT
    ''' completes. It requires an open local connection even though it writes only to the server. It
    ''' opens dbConn itself when needed.
    ''' </summary>
    Public Function UploadToServer() As Boolean
        ' From here on, any runtime error jumps to hata. The handler returns False and shows the
        ' error number and description instead of throwing.
        On Error GoTo hata
        UploadToServer = False
        Dim SQLDB_Connection As Boolean

        Dim SQLDB As New SqlClient.SqlCommand

        If dbConnCE.State <> ConnectionState.Open Then
            MsgBox("Yerel veri tabanı bağlantısı yok!")
            Exit Function
        End If

        If dbConn.State <> ConnectionState.Open Then
            SQLDB_Connection = False
            If StartDBConn() = False Then
                MsgBox("Uzak sunucu bağlantısı yapılamadı.")
                Exit Function
            End If
        Else
            SQLDB_Connection = True
        End If

        SQLDB.Connection = dbConn

        With SQLDB
            ' The server row gets the same values that Insert_Local writes locally, except
            ' bTransfer and dteEditDate, which are not sent. The statement text is the same one
            ' InsertQuery returns.
            .CommandText = "INSERT INTO KASAFIS (KASFISTAR, KASFISREFNO,KASFISTIPI,KASFISKAYONC,KASFISOZELFIS,KASFISKAYNAK,KASFISGCFLAG,KASFISKARREFNO, KASFISMUHREFNO,KASFISKASKOD,KASFISKASADI,KASFISKASKARSIKOD,KASFISKASKARSIADI,KASFISOZKOD1,KASFISOZKOD2, KASFISOZKOD3,KASFISACIKLAMA1,KASFISACIKLAMA2,KASFISACIKLAMA3,KASFISEVRAKNO1,KASFISEVRAKNO2,KASFISEVRAKNO3, KASFISDOVTAR,KASFISBORCTOP,KASFISALACAKTOP,KASFISDOVBORCTOP,KASFISDOVALACAKTOP,KASFISHAZKOD,KASFISHAZTAR, KASFISHAZNOT,KASFISKONTKOD,KASFISKONTTAR,KASFISKONTNOT,KASFISONAYKOD,KASFISONAYTAR,KASFISONAYNOT, KASFISMASMER,KASFISTOPCARREFNO,KASFISTOPREFNO,KASFISSEVNO,KASFISISYKOD) VALUES (" & SQLDateTime(KASFISTAR) & ", " & KASFISREFNO & "," & KASFISTIPI & "," & KASFISKAYONC & "," & KASFISOZELFIS & "," & KASFISKAYNAK & "," & KASFISGCFLAG & "," & KASFISKARREFNO & ", " & KASFISMUHREFNO & ",'" & SQLText(KASFISKASKOD) & "','" & SQLText(KASFISKASADI) & "','" & SQLText(KASFISKASKARSIKOD) & "','" & SQLText(KASFISKASKARSIADI) & "','" & SQLText(KASFISOZKOD1) & "','" & SQLText(KASFISOZKOD2) & "', '" & SQLText(KASFISOZKOD3) & "','" & SQLText(KASFISACIKLAMA1) & "','" & SQLText(KASFISACIKLAMA2) & "','" & SQLText(KASFISACIKLAMA3) & "','" & SQLText(KASFISEVRAKNO1) & "','" & SQLText(KASFISEVRAKNO2) & "','" & SQLText(KASFISEVRAKNO3) & "', " & SQLDateTime(KASFISDOVTAR) & "," & CommaToPoint(KASFISBORCTOP) & "," & CommaToPoint(KASFISALACAKTOP) & "," & CommaToPoint(KASFISDOVBORCTOP) & "," & CommaToPoint(KASFISDOVALACAKTOP) & ",'" & SQLText(KASFISHAZKOD) & "'," & SQLDateTime(KASFISHAZTAR) & ", '" & SQLText(KASFISHAZNOT) & "','" & SQLText(KASFISKONTKOD) & "'," & SQLDateTime(KASFISKONTTAR) & ",'" & SQLText(KASFISKONTNOT) & "','" & SQLText(KASFISONAYKOD) & "'," & SQLDateTime(KASFISONAYTAR) & ",'" & SQLText(KASFISONAYNOT) & "', '" & SQLText(KASFISMASMER) & "'," & KASFISTOPCARREFNO & "," & KASFISTOPREFNO & "," & KASFISSEVNO & ",'" & SQLText(KASFISISYKOD) & "' )"

            .ExecuteNonQuery()
            .Dispose()
        End With

        If SQLDB_Connection = False Then
            StopDBConn()
        End If


        ' This line is reached only when the INSERT and the cleanup ran without error. Exit
        ' Function keeps execution from falling into the handler.
        UploadToServer = True
        Exit Function
hata:
        UploadToServer = False
        ' The server connection is closed only when this function opened it. The state check also
        ' covers a failure that happened before the connection was open, when there is nothing to
        ' close.
        If SQLDB_Connection = False AndAlso dbConn.State = ConnectionState.Open Then
            StopDBConn()
        End If
        MsgBox("Hata:" & Err.Number & "-" & Err.Description)
    End Function

    ''' <summary>
    ''' Returns the server INSERT statement for the current fields without running it, so a caller
    ''' can execute it on its own or collect several. Building the string is the only step that can
    ''' fail here.
    ''' </summary>
    Public Function InsertQuery() As String
        On Error GoTo hata
        ' Each string is quoted after SQLText, so the returned text can run as it is. Dates and
        ' doubles pass through SQLDateTime and CommaToPoint, as in the other writers.
        InsertQuery = "INSERT INTO KASAFIS (KASFISTAR, KASFISREFNO,KASFISTIPI,KASFISKAYONC,KASFISOZELFIS,KASFISKAYNAK,KASFISGCFLAG,KASFISKARREFNO, KASFISMUHREFNO,KASFISKASKOD,KASFISKASADI,KASFISKASKARSIKOD,KASFISKASKARSIADI,KASFISOZKOD1,KASFISOZKOD2, KASFISOZKOD3,KASFISACIKLAMA1,KASFISACIKLAMA2,KASFISACIKLAMA3,KASFISEVRAKNO1,KASFISEVRAKNO2,KASFISEVRAKNO3, KASFISDOVTAR,KASFISBORCTOP,KASFISALACAKTOP,KASFISDOVBORCTOP,KASFISDOVALACAKTOP,KASFISHAZKOD,KASFISHAZTAR, KASFISHAZNOT,KASFISKONTKOD,KASFISKONTTAR,KASFISKONTNOT,KASFISONAYKOD,KASFISONAYTAR,KASFISONAYNOT, KASFISMASMER,KASFISTOPCARREFNO,KASFISTOPREFNO,KASFISSEVNO,KASFISISYKOD) VALUES (" & SQLDateTime(KASFISTAR) & ", " & KASFISREFNO & "," & KASFISTIPI & "," & KASFISKAYONC & "," & KASFISOZELFIS & "," & KASFISKAYNAK & "," & KASFISGCFLAG & "," & KASFISKARREFNO & ", " & KASFISMUHREFNO & ",'" & SQLText(KASFISKASKOD) & "','" & SQLText(KASFISKASADI) & "','" & SQLText(KASFISKASKARSIKOD) & "','" & SQLText(KASFISKASKARSIADI) & "','" & SQLText(KASFISOZKOD1) & "','" & SQLText(KASFISOZKOD2) & "', '" & SQLText(KASFISOZKOD3) & "','" & SQLText(KASFISACIKLAMA1) & "','" & SQLText(KASFISACIKLAMA2) & "','" & SQLText(KASFISACIKLAMA3) & "','" & SQLText(KASFISEVRAKNO1) & "','" & SQLText(KASFISEVRAKNO2) & "','" & SQLText(KASFISEVRAKNO3) & "', " & SQLDateTime(KASFISDOVTAR) & "," & CommaToPoint(KASFISBORCTOP) & "," & CommaToPoint(KASFISALACAKTOP) & "," & CommaToPoint(KASFISDOVBORCTOP) & "," & CommaToPoint(KASFISDOVALACAKTOP) & ",'" & SQLText(KASFISHAZKOD) & "'," & SQLDateTime(KASFISHAZTAR) & ", '" & SQLText(KASFISHAZNOT) & "','" & SQLText(KASFISKONTKOD) & "'," & SQLDateTime(KASFISKONTTAR) & ",'" & SQLText(KASFISKONTNOT) & "','" & SQLText(KASFISONAYKOD) & "'," & SQLDateTime(KASFISONAYTAR) & ",'" & SQLText(KASFISONAYNOT) & "', '" & SQLText(KASFISMASMER) & "'," & KASFISTOPCARREFNO & "," & KASFISTOPREFNO & "," & KASFISSEVNO & ",'" & SQLText(KASFISISYKOD) & "' )"
        Exit Function
' On error the message is shown and the function returns Nothing, because the result is never
' assigned on this path.
hata:
        MsgBox("Hata:" & Err.Number & "-" & Err.Description)
    End Function

    ''' <summary>
    ''' Copies server rows into the local table. With bOnlyModified False, the local table is
    ''' emptied and every server row is fetched. With True, only server rows whose dteEditDate is at
    ''' or after the newest local stamp are fetched. Each fetched row is loaded into this object's
    ''' fields, written with Insert_Local and then given the server's edit stamp. The function
    ''' returns True once the loop finishes and has no error trap, so exceptions reach the caller.
    ''' </summary>
    Public Function Download_All_FromServer(Optional ByVal bOnlyModified As Boolean = False) As Boolean
        Dim SQLDB As New SqlClient.SqlCommand
        Dim SQLCE As SqlServerCe.SqlCeCommand
        Download_All_FromServer = False
        Dim SQLDB_Connection As Boolean
        Dim SQLDB_Reader As SqlClient.SqlDataReader
        Dim SQLCE_Reader As SqlServerCe.SqlCeDataReader
        Dim strDayConstraint As String
        ' This list holds the dates whose local rows have already been deleted in this run.
        ' Contains compares full Date values, including the time of day.
        Dim colClearedTar As New System.Collections.Generic.List(Of Date)

        SQLDB_Connection = False
        ' As in Select_Online, a connection that was already open stays open, and one opened here
        ' is closed at the end.
        If dbConn.State <> ConnectionState.Open Then
            If StartDBConn() = False Then
                MsgBox("Uzak sunucu bağlantısı yapılamadı!")
                Exit Function
            End If
        Else
            SQLDB_Connection = True
        End If


        ' A full download deletes every local row first, so a local row that is absent from the
        ' server does not survive it.
        If Not bOnlyModified Then
            SQLCE = New SqlServerCe.SqlCeCommand
            SQLCE.Connection = dbConnCE
            SQLCE.CommandText = "DELETE FROM tbKASAFIS"
            SQLCE.ExecuteNonQuery()
            SQLCE.Dispose()
        Else
            SQLCE = New SqlServerCe.SqlCeCommand
            SQLCE.Connection = dbConnCE
            ' The MAX over the local stamps sets the lower bound for the incremental query. On an
            ' empty table the query returns one row holding NULL, which IfDBNull turns into
            ' DateSerial(1899, 12, 30).
            SQLCE.CommandText = "SELECT MAX(dteEditDate) as MAX_EDITDATE FROM tbKASAFIS"
            SQLCE_Reader = SQLCE.ExecuteReader()
            If SQLCE_Reader.Read Then
                ' The comparison is >= rather than >, so rows stamped exactly at the local maximum
                ' are fetched again. The per-date delete in the loop clears their old copies
                ' before they are reinserted. Example: with a local maximum of 10:00 and server
                ' rows stamped 09:00, 10:00 and 11:00, only the last two are fetched.
                strDayConstraint = " AND dteEditDate>= " & _
                    SQLDateTime(IfDBNull(SQLCE_Reader("MAX_EDITDATE"), DateSerial(1899, 12, 30))) & " "
            End If
            SQLCE_Reader.Close()
            SQLCE_Reader.Dispose()
            SQLCE.Dispose()
        End If

        SQLDB.Connection = dbConn
        ' WHERE 1=1 lets the optional AND clause be appended as it is. In a full download
        ' strDayConstraint is Nothing, which joins as an empty string, so no filter applies.
        ' Unlike Select_Online, this column list also fetches dteEditDate.
        SQLDB.CommandText = "SELECT KASFISTAR, KASFISREFNO,KASFISTIPI,KASFISKAYONC,KASFISOZELFIS,KASFISKAYNAK,KASFISGCFLAG,KASFISKARREFNO, KASFISMUHREFNO,KASFISKASKOD,KASFISKASADI,KASFISKASKARSIKOD,KASFISKASKARSIADI,KASFISOZKOD1,KASFISOZKOD2, KASFISOZKOD3,KASFISACIKLAMA1,KASFISACIKLAMA2,KASFISACIKLAMA3,KASFISEVRAKNO1,KASFISEVRAKNO2,KASFISEVRAKNO3, KASFISDOVTAR,KASFISBORCTOP,KASFISALACAKTOP,KASFISDOVBORCTOP,KASFISDOVALACAKTOP,KASFISHAZKOD,KASFISHAZTAR, KASFISHAZNOT,KASFISKONTKOD,KASFISKONTTAR,KASFISKONTNOT,KASFISONAYKOD,KASFISONAYTAR,KASFISONAYNOT, KASFISMASMER,KASFISTOPCARREFNO,KASFISTOPREFNO,KASFISSEVNO,KASFISISYKOD,dteEditDate" & _
            " FROM KASAFIS WHERE 1=1 " & strDayConstraint & " "
        SQLDB_Reader = SQLDB.ExecuteReader()

        ' The server reader stays open for the whole loop. The local commands inside it run on
        ' dbConnCE, a separate connection.
        While SQLDB_Reader.Read()


            ' Each row overwrites the same fields that Select_Online fills, with the same NULL
            ' fallbacks and apostrophe replacement.
            KASFISTAR = IfDBNull(SQLDB_Reader("KASFISTAR"), DateSerial(1900, 1, 1))
            KASFISREFNO = IfDBNull(SQLDB_Reader("KASFISREFNO"), 0)
            KASFISTIPI = IfDBNull(SQLDB_Reader("KASFISTIPI"), 0)
            KASFISKAYONC = IfDBNull(SQLDB_Reader("KASFISKAYONC"), 0)
            KASFISOZELFIS = IfDBNull(SQLDB_Reader("KASFISOZELFIS"), 0)
            KASFISKAYNAK = IfDBNull(SQLDB_Reader("KASFISKAYNAK"), 0)
            KASFISGCFLAG = IfDBNull(SQLDB_Reader("KASFISGCFLAG"), 0)
            KASFISKARREFNO = IfDBNull(SQLDB_Reader("KASFISKARREFNO"), 0)
            KASFISMUHREFNO = IfDBNull(SQLDB_Reader("KASFISMUHREFNO"), 0)
            KASFISKASKOD = Replace(IfDBNull(SQLDB_Reader("KASFISKASKOD"), ""), "'", " ")
            KASFISKASADI = Replace(IfDBNull(SQLDB_Reader("KASFISKASADI"), ""), "'", " ")
            KASFISKASKARSIKOD = Replace(IfDBNull(SQLDB_Reader("KASFISKASKARSIKOD"), ""), "'", " ")
            KASFISKASKARSIADI = Replace(IfDBNull(SQLDB_Reader("KASFISKASKARSIADI"), ""), "'", " ")
            KASFISOZKOD1 = Replace(IfDBNull(SQLDB_Reader("KASFISOZKOD1"), ""), "'", " ")
            KASFISOZKOD2 = Replace(IfDBNull(SQLDB_Reader("KASFISOZKOD2"), ""), "'", " ")
            KASFISOZKOD3 = Replace(IfDBNull(SQLDB_Reader("KASFISOZKOD3"), ""), "'", " ")
            KASFISACIKLAMA1 = Replace(IfDBNull(SQLDB_Reader("KASFISACIKLAMA1"), ""), "'", " ")
            KASFISACIKLAMA2 = Replace(IfDBNull(SQLDB_Reader("KASFISACIKLAMA2"), ""), "'", " ")
            KASFISACIKLAMA3 = Replace(IfDBNull(SQLDB_Reader("KASFISACIKLAMA3"), ""), "'", " ")
            KASFISEVRAKNO1 = Replace(IfDBNull(SQLDB_Reader("KASFISEVRAKNO1"), ""), "'", " ")
            KASFISEVRAKNO2 = Replace(IfDBNull(SQLDB_Reader("KASFISEVRAKNO2"), ""), "'", " ")
            KASFISEVRAKNO3 = Replace(IfDBNull(SQLDB_Reader("KASFISEVRAKNO3"), ""), "'", " ")
            KASFISDOVTAR = IfDBNull(SQLDB_Reader("KASFISDOVTAR"), DateSerial(1900, 1, 1))
            KASFISBORCTOP = IfDBNull(SQLDB_Reader("KASFISBORCTOP"), 0)
            KASFISALACAKTOP = IfDBNull(SQLDB_Reader("KASFISALACAKTOP"), 0)
            KASFISDOVBORCTOP = IfDBNull(SQLDB_Reader("KASFISDOVBORCTOP"), 0)
            KASFISDOVALACAKTOP = IfDBNull(SQLDB_Reader("KASFISDOVALACAKTOP"), 0)
            KASFISHAZKOD = Replace(IfDBNull(SQLDB_Reader("KASFISHAZKOD"), ""), "'", " ")
            KASFISHAZTAR = IfDBNull(SQLDB_Reader("KASFISHAZTAR"), DateSerial(1900, 1, 1))
            KASFISHAZNOT = Replace(IfDBNull(SQLDB_Reader("KASFISHAZNOT"), ""), "'", " ")
            KASFISKONTKOD = Replace(IfDBNull(SQLDB_Reader("KASFISKONTKOD"), ""), "'", " ")
            KASFISKONTTAR = IfDBNull(SQLDB_Reader("KASFISKONTTAR"), DateSerial(1900, 1, 1))
            KASFISKONTNOT = Replace(IfDBNull(SQLDB_Reader("KASFISKONTNOT"), ""), "'", " ")
            KASFISONAYKOD = Replace(IfDBNull(SQLDB_Reader("KASFISONAYKOD"), ""), "'", " ")
            KASFISONAYTAR = IfDBNull(SQLDB_Reader("KASFISONAYTAR"), DateSerial(1900, 1, 1))
            KASFISONAYNOT = Replace(IfDBNull(SQLDB_Reader("KASFISONAYNOT"), ""), "'", " ")
            KASFISMASMER = Replace(IfDBNull(SQLDB_Reader("KASFISMASMER"), ""), "'", " ")
            KASFISTOPCARREFNO = IfDBNull(SQLDB_Reader("KASFISTOPCARREFNO"), 0)
            KASFISTOPREFNO = IfDBNull(SQLDB_Reader("KASFISTOPREFNO"), 0)
            KASFISSEVNO = IfDBNull(SQLDB_Reader("KASFISSEVNO"), 0)
            KASFISISYKOD = Replace(IfDBNull(SQLDB_Reader("KASFISISYKOD"), ""), "'", " ")


            ' Deleting the matching local KASFISTAR rows before the insert makes a repeated
            ' download replace rows instead of adding copies. The date is written as a SQLDateTime
            ' literal, and each date is cleared only once per download so vouchers sharing it stay.
            If Not colClearedTar.Contains(KASFISTAR) Then
                colClearedTar.Add(KASFISTAR)
                SQLCE = New SqlServerCe.SqlCeCommand
                SQLCE.Connection = dbConnCE
                SQLCE.CommandText = "DELETE FROM tbKASAFIS WHERE KASFISTAR = " & SQLDateTime(KASFISTAR)
                SQLCE.ExecuteNonQuery()
                SQLCE.Dispose()
            End If

            ' Insert_Local writes the fields just loaded. bTransfer is not read from the server,
            ' so every row gets the value this object currently holds. The server's edit stamp is
            ' then stored on the new row.
            Call Insert_Local()
            SQLCE = New SqlServerCe.SqlCeCommand
            SQLCE.Connection = dbConnCE
            ' The stamp is matched by KASFISREFNO rather than by MID. Every local row sharing this
            ' KASFISREFNO, including one inserted earlier in this run, receives the stamp of the
            ' row just read. A NULL server stamp is stored as DateSerial(1899, 12, 30), the same
            ' floor used for the incremental bound.
            SQLCE.CommandText = "UPDATE tbKASAFIS SET dteEditDate = @dteEditDate WHERE KASFISREFNO = @KASFISREFNO"
            SQLCE.Parameters.AddWithValue("@dteEditDate", IfDBNull(SQLDB_Reader("dteEditDate"), DateSerial(1899, 12, 30)))
            SQLCE.Parameters.AddWithValue("@KASFISREFNO", KASFISREFNO)
            SQLCE.ExecuteNonQuery()
            SQLCE.Dispose()

        End While

        ' The reader must be closed before StopDBConn runs or another command uses dbConn.
        SQLDB_Reader.Close()
        Download_All_FromServer = True

        If SQLDB_Connection = False Then
            StopDBConn()
        End If
    End Function

    ''' <summary>
    ''' Sets every field to its empty value. Then, unless bNoControl is True or dbConnCE is closed,
    ''' it makes sure tbKASAFIS exists locally.
    ''' </summary>
    Sub New(Optional ByVal bNoControl As Boolean = False)
        ' bTransfer is not reset here and starts at 0, the default of a new Long.
        KASFISTAR = DateSerial(1900, 1, 1)
        KASFISREFNO = 0
        KASFISTIPI = 0
        KASFISKAYONC = 0
        KASFISOZELFIS = 0
        KASFISKAYNAK = 0
        KASFISGCFLAG = 0
        KASFISKARREFNO = 0
        KASFISMUHREFNO = 0
        KASFISKASKOD = ""
        KASFISKASADI = ""
        KASFISKASKARSIKOD = ""
        KASFISKASKARSIADI = ""
        KASFISOZKOD1 = ""
        KASFISOZKOD2 = ""
        KASFISOZKOD3 = ""
        KASFISACIKLAMA1 = ""
        KASFISACIKLAMA2 = ""
        KASFISACIKLAMA3 = ""
        KASFISEVRAKNO1 = ""
        KASFISEVRAKNO2 = ""
        KASFISEVRAKNO3 = ""
        KASFISDOVTAR = DateSerial(1900, 1, 1)
        KASFISBORCTOP = 0
        KASFISALACAKTOP = 0
        KASFISDOVBORCTOP = 0
        KASFISDOVALACAKTOP = 0
        KASFISHAZKOD = ""
        KASFISHAZTAR = DateSerial(1900, 1, 1)
        KASFISHAZNOT = ""
        KASFISKONTKOD = ""
        KASFISKONTTAR = DateSerial(1900, 1, 1)
        KASFISKONTNOT = ""
        KASFISONAYKOD = ""
        KASFISONAYTAR = DateSerial(1900, 1, 1)
        KASFISONAYNOT = ""
        KASFISMASMER = ""
        KASFISTOPCARREFNO = 0
        KASFISTOPREFNO = 0
        KASFISSEVNO = 0
        KASFISISYKOD = ""

        Dim SQLCE As SqlServerCe.SqlCeCommand
        Dim SQLCE_DR As SqlServerCe.SqlCeDataReader
        Dim Exist As Boolean

        ' Both early exits leave dteEditDate at the Date default rather than DateSerial(1900, 1,
        ' 1), because that assignment is the last step.
        If bNoControl Then Exit Sub

        If dbConnCE.State <> ConnectionState.Open Then
            Exit Sub
        End If

        SQLCE = New SqlServerCe.SqlCeCommand
        Exist = False
        SQLCE.Connection = dbConnCE
        ' INFORMATION_SCHEMA.TABLES returns a row only when the table exists, so one successful
        ' Read is enough to decide.
        SQLCE.CommandText = "SELECT * FROM INFORMATION_SCHEMA.TABLES WHERE TABLE_NAME ='tbKASAFIS'"
        SQLCE_DR = SQLCE.ExecuteReader
        If SQLCE_DR.Read Then
            Exist = True
        End If
        SQLCE_DR.Close()
        SQLCE_DR.Dispose()
        SQLCE.Dispose()

        ' CreateTable_Local runs only for a missing table, so constructing further instances does
        ' not try to create it again.
        If Not Exist Then
            Me.CreateTable_Local()
        End If

        dteEditDate = DateSerial(1900, 1, 1)

    End Sub
End Class
