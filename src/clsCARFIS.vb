' Mirrors rows of a record table between a local SQL Server Compact table, tbCARFIS, and a server
' table, CARFIS. The class's public fields hold one row at a time. The local methods create the
' table and insert, update, delete and select its rows by CARFISREFNO. Select_Online reads one
' server row into the fields, UploadToServer runs a server INSERT built from them, and InsertQuery
' returns the same statement as text. Download_All_FromServer loads each server row into the
' fields, then deletes that key locally and calls Insert_Local. All SQL is built by joining
' strings from the fields, with text passed through SQLQuote and dates and amounts through the
' shared SQLDateTime and CommaToPoint helpers, over the shared dbConnCE and dbConn connections.
Option Strict Off
Option Explicit On

Imports System.Data.SqlServerCe
Imports System.Data.SqlClient

''' <summary>
''' Each instance is a single-row buffer. Callers set CARFISREFNO and any other fields before a
''' call, and the select and download methods overwrite the fields in place. An instance reused
''' across calls therefore carries over every value the last load did not replace.
''' </summary>
Public Class clsCARFIS

    ''' <summary>
    ''' Row key that every WHERE clause in this class filters on; set it before Select_Local,
    ''' Select_Online, Update_Local or Delete_Local.
    ''' </summary>
    Public CARFISREFNO As Long
    ''' <summary>
    ''' Date fields start at 1 January 1900 in the constructor, and server NULL dates are mapped to
    ''' the same value.
    ''' </summary>
    Public CARFISTAR As Date
    Public CARFISTIPI As Long
    Public CARFISKAYONC As Long
    Public CARFISOZELFIS As Long
    Public CARFISKAYNAK As Long
    Public CARFISKARREFNO As Long
    Public CARFISMUHREFNO As Long
    Public CARFISCARKOD As String
    Public CARFISCARUNVAN As String
    Public CARFISCARKARSIKOD As String
    Public CARFISCARKARSIUNVAN As String
    Public CARFISOZKOD1 As String
    Public CARFISOZKOD2 As String
    Public CARFISOZKOD3 As String
    Public CARFISACIKLAMA1 As String
    Public CARFISACIKLAMA2 As String
    Public CARFISACIKLAMA3 As String
    Public CARFISEVRAKNO1 As String
    Public CARFISEVRAKNO2 As String
    Public CARFISEVRAKNO3 As String
    Public CARFISDOVTAR As Date
    ''' <summary>
    ''' Amount fields are Double, stored in FLOAT columns, and written into SQL through CommaToPoint
    ''' rather than by plain concatenation.
    ''' </summary>
    Public CARFISBORCTOP As Double
    Public CARFISALACAKTOP As Double
    Public CARFISDOVBORCTOP As Double
    Public CARFISDOVALACAKTOP As Double
    Public CARFISHAZKOD As String
    Public CARFISHAZTAR As Date
    Public CARFISHAZNOT As String
    Public CARFISKONTKOD As String
    Public CARFISKONTTAR As Date
    Public CARFISKONTNOT As String
    Public CARFISONAYKOD As String
    Public CARFISONAYTAR As Date
    Public CARFISONAYNOT As String
    Public CARFISMASMER As String
    Public CARFISTOPREFNO As Long
    ''' <summary>
    ''' The constructor sets this to 6, but only when it runs its table check.
    ''' </summary>
    Public CARFISSEVNO As Long
    Public CARFISISYKOD As String

    ''' <summary>
    ''' Written by Insert_Local and Update_Local and read back by Select_Local; the server queries
    ''' in this class neither send nor return it.
    ''' </summary>
    Public bTransfer As Long
    ''' <summary>
    ''' No insert or update in this class writes this column, so local rows get its column default;
    ''' the bOnlyModified path of Download_All_FromServer queries its maximum.
    ''' </summary>
    Public dteEditDate As Date

    ''' <summary>
    ''' Trims the value, then doubles each apostrophe so it can sit inside a single-quoted SQL
    ''' literal; for example "  rock'n " becomes rock''n. A value of only spaces becomes the empty
    ''' string.
    ''' </summary>
    Private Function SQLQuote(ByVal sValue As String) As String
        Return Replace(Trim(sValue), "'", "''")
    End Function

    ''' <summary>
    ''' Creates tbCARFIS with an identity MID key, one column per field, and bTransfer and
    ''' dteEditDate. The constructor calls it only when INFORMATION_SCHEMA shows no such table; run
    ''' against an existing table, ExecuteNonQuery raises an error. Long fields map to INT and
    ''' Double fields to FLOAT, and text widths are fixed here: 10 for OZKOD, 15 for EVRAKNO, 40 or
    ''' 80 elsewhere.
    ''' </summary>
    Public Function CreateTable_Local()

        Dim myCmd As New SqlCeCommand
        With myCmd
            .Connection = dbConnCE
            .CommandText = "CREATE TABLE tbCARFIS(MID INT IDENTITY(1,1) PRIMARY KEY " _
            & ",CARFISREFNO INT DEFAULT 0  " _
            & ",CARFISTAR DATETIME DEFAULT 0 " _
            & ",CARFISTIPI INT DEFAULT 0 " _
            & ",CARFISKAYONC INT DEFAULT 0 " _
            & ",CARFISOZELFIS INT DEFAULT 0 " _
            & ",CARFISKAYNAK INT DEFAULT 0 " _
            & ",CARFISKARREFNO INT DEFAULT 0 " _
            & ",CARFISMUHREFNO INT DEFAULT 0  " _
            & ",CARFISCARKOD nVARCHAR(40)  DEFAULT '',CARFISCARUNVAN nVARCHAR(80)  DEFAULT '',CARFISCARKARSIKOD nVARCHAR(40)  DEFAULT '',CARFISCARKARSIUNVAN nVARCHAR(80)  DEFAULT '',CARFISOZKOD1 nVARCHAR(10)  DEFAULT '',CARFISOZKOD2 nVARCHAR(10)  DEFAULT '',CARFISOZKOD3 nVARCHAR(10)  DEFAULT '' " _
            & ",CARFISACIKLAMA1 nVARCHAR(80)  DEFAULT '',CARFISACIKLAMA2 nVARCHAR(80)  DEFAULT '',CARFISACIKLAMA3 nVARCHAR(80)  DEFAULT '',CARFISEVRAKNO1 nVARCHAR(15)  DEFAULT '',CARFISEVRAKNO2 nVARCHAR(15)  DEFAULT '',CARFISEVRAKNO3 nVARCHAR(15)  DEFAULT '',CARFISDOVTAR DATETIME DEFAULT 0  " _
            & ",CARFISBORCTOP FLOAT DEFAULT 0 " _
            & ",CARFISALACAKTOP FLOAT DEFAULT 0 " _
            & ",CARFISDOVBORCTOP FLOAT DEFAULT 0 " _
            & ",CARFISDOVALACAKTOP FLOAT DEFAULT 0 " _
            & ",CARFISHAZKOD nVARCHAR(40)  DEFAULT '',CARFISHAZTAR DATETIME DEFAULT 0 " _
            & ",CARFISHAZNOT nVARCHAR(80)  DEFAULT '' " _
            & ",CARFISKONTKOD nVARCHAR(40)  DEFAULT '',CARFISKONTTAR DATETIME DEFAULT 0 " _
            & ",CARFISKONTNOT nVARCHAR(80)  DEFAULT '',CARFISONAYKOD nVARCHAR(40)  DEFAULT '',CARFISONAYTAR DATETIME DEFAULT 0 " _
            & ",CARFISONAYNOT nVARCHAR(80)  DEFAULT '',CARFISMASMER nVARCHAR(40)  DEFAULT '' " _
            & ",CARFISTOPREFNO INT DEFAULT 0 " _
            & ",CARFISSEVNO INT DEFAULT 0 " _
            & ",CARFISISYKOD nVARCHAR(40)  DEFAULT '',bTransfer INT DEFAULT 0,dteEditDate DATETIME DEFAULT 0)"
            .ExecuteNonQuery()
            .Dispose()
        End With

    End Function

    ''' <summary>
    ''' Adds one local row from the current field values. MID comes from the identity column, and
    ''' dteEditDate is not listed, so it takes its default. There is no duplicate check: two calls
    ''' with the same CARFISREFNO yield two rows, which is why Download_All_FromServer deletes by
    ''' key before each call.
    ''' </summary>
    Public Function Insert_Local()

        Dim myCmd As New SqlCeCommand
        With myCmd
            .Connection = dbConnCE

            ' Text values are wrapped in single quotes after SQLQuote. Integers and the results of
            ' SQLDateTime and CommaToPoint are joined in unquoted, so those helpers must return
            ' text that is already a valid SQL literal.
            .CommandText = "INSERT INTO tbCARFIS " _
             & "(CARFISREFNO, CARFISTAR,CARFISTIPI,CARFISKAYONC,CARFISOZELFIS,CARFISKAYNAK,CARFISKARREFNO,CARFISMUHREFNO, CARFISCARKOD,CARFISCARUNVAN,CARFISCARKARSIKOD,CARFISCARKARSIUNVAN,CARFISOZKOD1,CARFISOZKOD2,CARFISOZKOD3, CARFISACIKLAMA1,CARFISACIKLAMA2,CARFISACIKLAMA3,CARFISEVRAKNO1,CARFISEVRAKNO2,CARFISEVRAKNO3,CARFISDOVTAR, CARFISBORCTOP,CARFISALACAKTOP,CARFISDOVBORCTOP,CARFISDOVALACAKTOP,CARFISHAZKOD,CARFISHAZTAR,CARFISHAZNOT, CARFISKONTKOD,CARFISKONTTAR,CARFISKONTNOT,CARFISONAYKOD,CARFISONAYTAR,CARFISONAYNOT,CARFISMASMER, CARFISTOPREFNO,CARFISSEVNO,CARFISISYKOD,bTransfer) VALUES (" _
             & CARFISREFNO & ", " & SQLDateTime(CARFISTAR) & "," & CARFISTIPI & "," & CARFISKAYONC & "," & CARFISOZELFIS & "," & CARFISKAYNAK & "," & CARFISKARREFNO & "," & CARFISMUHREFNO & ", " _
             & "'" & SQLQuote(CARFISCARKOD) & "','" & SQLQuote(CARFISCARUNVAN) & "','" & SQLQuote(CARFISCARKARSIKOD) & "','" & SQLQuote(CARFISCARKARSIUNVAN) & "','" & SQLQuote(CARFISOZKOD1) & "','" & SQLQuote(CARFISOZKOD2) & "','" & SQLQuote(CARFISOZKOD3) & "', " _
             & "'" & SQLQuote(CARFISACIKLAMA1) & "','" & SQLQuote(CARFISACIKLAMA2) & "','" & SQLQuote(CARFISACIKLAMA3) & "','" & SQLQuote(CARFISEVRAKNO1) & "','" & SQLQuote(CARFISEVRAKNO2) & "','" & SQLQuote(CARFISEVRAKNO3) & "'," & SQLDateTime(CARFISDOVTAR) & ", " _
             & "" & CommaToPoint(CARFISBORCTOP) & "," & CommaToPoint(CARFISALACAKTOP) & "," & CommaToPoint(CARFISDOVBORCTOP) & "," & CommaToPoint(CARFISDOVALACAKTOP) & ",'" & SQLQuote(CARFISHAZKOD) & "'," & SQLDateTime(CARFISHAZTAR) & ",'" & SQLQuote(CARFISHAZNOT) & "', " _
             & "'" & SQLQuote(CARFISKONTKOD) & "'," & SQLDateTime(CARFISKONTTAR) & ",'" & SQLQuote(CARFISKONTNOT) & "','" & SQLQuote(CARFISONAYKOD) & "'," & SQLDateTime(CARFISONAYTAR) & ",'" & SQLQuote(CARFISONAYNOT) & "','" & SQLQuote(CARFISMASMER) & "', " _
             & "" & CARFISTOPREFNO & "," & CARFISSEVNO & ",'" & SQLQuote(CARFISISYKOD) & "'," & bTransfer & ")"
            .ExecuteNonQuery()
            .Dispose()
        End With

    End Function

    ''' <summary>
    ''' Rewrites every column except MID and dteEditDate on all local rows whose CARFISREFNO equals
    ''' the field. The same field is both a new value and the WHERE filter, so this cannot change a
    ''' row's key. Setting CARFISREFNO to 20 and calling it touches rows keyed 20, not the row first
    ''' loaded. A key with no matching row updates nothing and raises no error.
    ''' </summary>
    Public Function Update_Local()

        Dim myCmd As New SqlCeCommand
        With myCmd
            .Connection = dbConnCE
            ' The column order and formatting here follow Insert_Local, so a column added to one
            ' statement needs adding to the other and to Select_Local.
            .CommandText = "UPDATE tbCARFIS SET CARFISREFNO = " & CARFISREFNO & ",CARFISTAR = " & SQLDateTime(CARFISTAR) & ",CARFISTIPI = " & CARFISTIPI & ",CARFISKAYONC = " & CARFISKAYONC & ",CARFISOZELFIS = " & CARFISOZELFIS & ",CARFISKAYNAK = " & CARFISKAYNAK & ",CARFISKARREFNO = " & CARFISKARREFNO & ",CARFISMUHREFNO = " & CARFISMUHREFNO & "" _
            & ",CARFISCARKOD = '" & SQLQuote(CARFISCARKOD) & "',CARFISCARUNVAN = '" & SQLQuote(CARFISCARUNVAN) & "',CARFISCARKARSIKOD = '" & SQLQuote(CARFISCARKARSIKOD) & "',CARFISCARKARSIUNVAN = '" & SQLQuote(CARFISCARKARSIUNVAN) & "',CARFISOZKOD1 = '" & SQLQuote(CARFISOZKOD1) & "',CARFISOZKOD2 = '" & SQLQuote(CARFISOZKOD2) & "',CARFISOZKOD3 = '" & SQLQuote(CARFISOZKOD3) & "'" _
            & ",CARFISACIKLAMA1 = '" & SQLQuote(CARFISACIKLAMA1) & "',CARFISACIKLAMA2 = '" & SQLQuote(CARFISACIKLAMA2) & "',CARFISACIKLAMA3 = '" & SQLQuote(CARFISACIKLAMA3) & "',CARFISEVRAKNO1 = '" & SQLQuote(CARFISEVRAKNO1) & "',CARFISEVRAKNO2 = '" & SQLQuote(CARFISEVRAKNO2) & "',CARFISEVRAKNO3 = '" & SQLQuote(CARFISEVRAKNO3) & "',CARFISDOVTAR = " & SQLDateTime(CARFISDOVTAR) & "" _
            & ",CARFISBORCTOP = " & CommaToPoint(CARFISBORCTOP) & ",CARFISALACAKTOP = " & CommaToPoint(CARFISALACAKTOP) & ",CARFISDOVBORCTOP = " & CommaToPoint(CARFISDOVBORCTOP) & ",CARFISDOVALACAKTOP = " & CommaToPoint(CARFISDOVALACAKTOP) & ",CARFISHAZKOD = '" & SQLQuote(CARFISHAZKOD) & "',CARFISHAZTAR = " & SQLDateTime(CARFISHAZTAR) & ",CARFISHAZNOT = '" & SQLQuote(CARFISHAZNOT) & "'" _
            & ",CARFISKONTKOD = '" & SQLQuote(CARFISKONTKOD) & "',CARFISKONTTAR = " & SQLDateTime(CARFISKONTTAR) & ",CARFISKONTNOT = '" & SQLQuote(CARFISKONTNOT) & "',CARFISONAYKOD = '" & SQLQuote(CARFISONAYKOD) & "',CARFISONAYTAR = " & SQLDateTime(CARFISONAYTAR) & ",CARFISONAYNOT = '" & SQLQuote(CARFISONAYNOT) & "',CARFISMASMER = '" & SQLQuote(CARFISMASMER) & "'" _
            & ",CARFISTOPREFNO = " & CARFISTOPREFNO & ",CARFISSEVNO = " & CARFISSEVNO & ",CARFISISYKOD = '" & SQLQuote(CARFISISYKOD) & "' ,bTransfer = " & bTransfer _
            & " WHERE CARFISREFNO = " & CARFISREFNO
            .ExecuteNonQuery()
            .Dispose()
        End With

    End Function

    ''' <summary>
    ''' Removes every local row whose CARFISREFNO equals the field. The fields are left as they
    ''' were, so a following Insert_Local would re-create the row.
    ''' </summary>
    Public Sub Delete_Local()

        Dim myCmd As New SqlCeCommand
        With myCmd
            .Connection = dbConnCE
            .CommandText = "DELETE FROM tbCARFIS WHERE CARFISREFNO = " & CARFISREFNO
            .ExecuteNonQuery()
            .Dispose()
        End With

    End Sub

    ''' <summary>
    ''' Loads the local row keyed by CARFISREFNO into the fields. It returns False only when
    ''' dbConnCE is not open. True means the query ran, not that a row was found; when nothing
    ''' matches, every field keeps its previous value.
    ''' </summary>
    Public Function Select_Local() As Boolean

        Dim myCmd As New SqlCeCommand
        Dim myRD As SqlCeDataReader

        Select_Local = False

        ' Exits before building the command, so no field is touched and the result stays False.
        If dbConnCE.State <> ConnectionState.Open Then Exit Function

        With myCmd
            .Connection = dbConnCE
            .CommandText = "SELECT * FROM tbCARFIS WHERE CARFISREFNO = " & CARFISREFNO
            myRD = .ExecuteReader()

            ' Only the first matching row is read, even if the key is duplicated. Values are
            ' assigned straight from the reader with no DBNull handling, unlike the server reads
            ' below, and dteEditDate is not read back.
            If myRD.Read Then
                CARFISREFNO = myRD("CARFISREFNO")
                CARFISTAR = myRD("CARFISTAR")
                CARFISTIPI = myRD("CARFISTIPI")
                CARFISKAYONC = myRD("CARFISKAYONC")
                CARFISOZELFIS = myRD("CARFISOZELFIS")
                CARFISKAYNAK = myRD("CARFISKAYNAK")
                CARFISKARREFNO = myRD("CARFISKARREFNO")
                CARFISMUHREFNO = myRD("CARFISMUHREFNO")
                CARFISCARKOD = myRD("CARFISCARKOD")
                CARFISCARUNVAN = myRD("CARFISCARUNVAN")
                CARFISCARKARSIKOD = myRD("CARFISCARKARSIKOD")
                CARFISCARKARSIUNVAN = myRD("CARFISCARKARSIUNVAN")
                CARFISOZKOD1 = myRD("CARFISOZKOD1")
                CARFISOZKOD2 = myRD("CARFISOZKOD2")
                CARFISOZKOD3 = myRD("CARFISOZKOD3")
                CARFISACIKLAMA1 = myRD("CARFISACIKLAMA1")
                CARFISACIKLAMA2 = myRD("CARFISACIKLAMA2")
                CARFISACIKLAMA3 = myRD("CARFISACIKLAMA3")
                CARFISEVRAKNO1 = myRD("CARFISEVRAKNO1")
                CARFISEVRAKNO2 = myRD("CARFISEVRAKNO2")
                CARFISEVRAKNO3 = myRD("CARFISEVRAKNO3")
                CARFISDOVTAR = myRD("CARFISDOVTAR")
                CARFISBORCTOP = myRD("CARFISBORCTOP")
                CARFISALACAKTOP = myRD("CARFISALACAKTOP")
                CARFISDOVBORCTOP = myRD("CARFISDOVBORCTOP")
                CARFISDOVALACAKTOP = myRD("CARFISDOVALACAKTOP")
                CARFISHAZKOD = myRD("CARFISHAZKOD")
                CARFISHAZTAR = myRD("CARFISHAZTAR")
                CARFISHAZNOT = myRD("CARFISHAZNOT")
                CARFISKONTKOD = myRD("CARFISKONTKOD")
                CARFISKONTTAR = myRD("CARFISKONTTAR")
                CARFISKONTNOT = myRD("CARFISKONTNOT")
                CARFISONAYKOD = myRD("CARFISONAYKOD")
                CARFISONAYTAR = myRD("CARFISONAYTAR")
                CARFISONAYNOT = myRD("CARFISONAYNOT")
                CARFISMASMER = myRD("CARFISMASMER")
                CARFISTOPREFNO = myRD("CARFISTOPREFNO")
                CARFISSEVNO = myRD("CARFISSEVNO")
                CARFISISYKOD = myRD("CARFISISYKOD")

                bTransfer = myRD("bTransfer")
            End If

            ' The reader is closed before the command is disposed, because the command still owns
            ' the reader's execution until it closes.
            myRD.Close()
            myRD.Dispose()

            .Dispose()
            Select_Local = True
        End With

    End Function

    ''' <summary>
    ''' Loads the server CARFIS row keyed by CARFISREFNO into the fields, opening the server
    ''' connection with StartDBConn and closing it with StopDBConn afterwards. If the connection
    ''' fails, it shows a message and returns False. As with Select_Local, True does not mean a row
    ''' was found. bTransfer and dteEditDate are not in the server query and keep their values.
    ''' </summary>
    Public Function Select_Online() As Boolean
        Dim bEndDBConn As Boolean

        Dim myCmd As New SqlClient.SqlCommand
        Dim myRD As SqlClient.SqlDataReader

        Select_Online = False
        bEndDBConn = False

        ' StartDBConn is called whatever the current state of dbConn, whereas UploadToServer
        ' checks the state first.
        If Not StartDBConn() Then
            MsgBox("Uzak sunucu bağlantısı yapılamadı!")
            Exit Function
        End If
        ' Set only after a successful connect, so the StopDBConn call below runs only when this
        ' method opened the connection.
        bEndDBConn = True

        With myCmd
            .Connection = dbConn
            .CommandText = "SELECT CARFISREFNO, CARFISTAR,CARFISTIPI,CARFISKAYONC,CARFISOZELFIS,CARFISKAYNAK,CARFISKARREFNO,CARFISMUHREFNO, CARFISCARKOD,CARFISCARUNVAN,CARFISCARKARSIKOD,CARFISCARKARSIUNVAN,CARFISOZKOD1,CARFISOZKOD2,CARFISOZKOD3, CARFISACIKLAMA1,CARFISACIKLAMA2,CARFISACIKLAMA3,CARFISEVRAKNO1,CARFISEVRAKNO2,CARFISEVRAKNO3,CARFISDOVTAR, CARFISBORCTOP,CARFISALACAKTOP,CARFISDOVBORCTOP,CARFISDOVALACAKTOP,CARFISHAZKOD,CARFISHAZTAR,CARFISHAZNOT, CARFISKONTKOD,CARFISKONTTAR,CARFISKONTNOT,CARFISONAYKOD,CARFISONAYTAR,CARFISONAYNOT,CARFISMASMER, CARFISTOPREFNO,CARFISSEVNO,CARFISISYKOD FROM CARFIS WHERE CARFISREFNO = " & CARFISREFNO
            myRD = .ExecuteReader()
            If myRD.Read Then
                ' NULL columns become the defaults the constructor uses: 0 for numbers, the empty
                ' string for text and 1 January 1900 for dates. Any field the server left empty
                ' therefore looks like a fresh instance's value.
                CARFISREFNO = IfDBNull(myRD("CARFISREFNO"), 0)
                CARFISTAR = IfDBNull(myRD("CARFISTAR"), DateSerial(1900, 1, 1))
                CARFISTIPI = IfDBNull(myRD("CARFISTIPI"), 0)
                CARFISKAYONC = IfDBNull(myRD("CARFISKAYONC"), 0)
                CARFISOZELFIS = IfDBNull(myRD("CARFISOZELFIS"), 0)
                CARFISKAYNAK = IfDBNull(myRD("CARFISKAYNAK"), 0)
                CARFISKARREFNO = IfDBNull(myRD("CARFISKARREFNO"), 0)
                CARFISMUHREFNO = IfDBNull(myRD("CARFISMUHREFNO"), 0)
                ' Apostrophes in server text are replaced by spaces, so a server value O'NEIL
                ' arrives as O NEIL. Later SQLQuote calls then find no apostrophe to double.
                CARFISCARKOD = Replace(IfDBNull(myRD("CARFISCARKOD"), ""), "'", " ")
                CARFISCARUNVAN = Replace(IfDBNull(myRD("CARFISCARUNVAN"), ""), "'", " ")
                CARFISCARKARSIKOD = Replace(IfDBNull(myRD("CARFISCARKARSIKOD"), ""), "'", " ")
                CARFISCARKARSIUNVAN = Replace(IfDBNull(myRD("CARFISCARKARSIUNVAN"), ""), "'", " ")
                CARFISOZKOD1 = Replace(IfDBNull(myRD("CARFISOZKOD1"), ""), "'", " ")
                CARFISOZKOD2 = Replace(IfDBNull(myRD("CARFISOZKOD2"), ""), "'", " ")
                CARFISOZKOD3 = Replace(IfDBNull(myRD("CARFISOZKOD3"), ""), "'", " ")
                CARFISACIKLAMA1 = Replace(IfDBNull(myRD("CARFISACIKLAMA1"), ""), "'", " ")
                CARFISACIKLAMA2 = Replace(IfDBNull(myRD("CARFISACIKLAMA2"), ""), "'", " ")
                CARFISACIKLAMA3 = Replace(IfDBNull(myRD("CARFISACIKLAMA3"), ""), "'", " ")
                CARFISEVRAKNO1 = Replace(IfDBNull(myRD("CARFISEVRAKNO1"), ""), "'", " ")
                CARFISEVRAKNO2 = Replace(IfDBNull(myRD("CARFISEVRAKNO2"), ""), "'", " ")
                CARFISEVRAKNO3 = Replace(IfDBNull(myRD("CARFISEVRAKNO3"), ""), "'", " ")
                CARFISDOVTAR = IfDBNull(myRD("CARFISDOVTAR"), DateSerial(1900, 1, 1))
                CARFISBORCTOP = IfDBNull(myRD("CARFISBORCTOP"), 0)
                CARFISALACAKTOP = IfDBNull(myRD("CARFISALACAKTOP"), 0)
                CARFISDOVBORCTOP = IfDBNull(myRD("CARFISDOVBORCTOP"), 0)
                CARFISDOVALACAKTOP = IfDBNull(myRD("CARFISDOVALACAKTOP"), 0)
                CARFISHAZKOD = Replace(IfDBNull(myRD("CARFISHAZKOD"), ""), "'", " ")
                CARFISHAZTAR = IfDBNull(myRD("CARFISHAZTAR"), DateSerial(1900, 1, 1))
                CARFISHAZNOT = Replace(IfDBNull(myRD("CARFISHAZNOT"), ""), "'", " ")
                CARFISKONTKOD = Replace(IfDBNull(myRD("CARFISKONTKOD"), ""), "'", " ")
                CARFISKONTTAR = IfDBNull(myRD("CARFISKONTTAR"), DateSerial(1900, 1, 1))
                CARFISKONTNOT = Replace(IfDBNull(myRD("CARFISKONTNOT"), ""), "'", " ")
                CARFISONAYKOD = Replace(IfDBNull(myRD("CARFISONAYKOD"), ""), "'", " ")
                CARFISONAYTAR = IfDBNull(myRD("CARFISONAYTAR"), DateSerial(1900, 1, 1))
                CARFISONAYNOT = Replace(IfDBNull(myRD("CARFISONAYNOT"), ""), "'", " ")
                CARFISMASMER = Replace(IfDBNull(myRD("CARFISMASMER"), ""), "'", " ")
                CARFISTOPREFNO = IfDBNull(myRD("CARFISTOPREFNO"), 0)
                CARFISSEVNO = IfDBNull(myRD("CARFISSEVNO"), 0)
                CARFISISYKOD = Replace(IfDBNull(myRD("CARFISISYKOD"), ""), "'", " ")
            End If
            ' The reader is closed before StopDBConn so the connection is not ended with an open
            ' reader on it.
            myRD.Close()
            Select_Online = True
            If bEndDBConn Then
                StopDBConn()
            End If
        End With
    End Function

    ''' <summary>
    ''' Sends the current fields to the server CARFIS table as one INSERT; bTransfer and dteEditDate
    ''' are not sent. It needs dbConnCE open, opens dbConn only if it was closed, and closes it
    ''' again only in that case. Any runtime error shows its number and description and returns
    ''' False.
    ''' </summary>
    Public Function UploadToServer() As Boolean
        On Error GoTo Err_Renamed

        Dim bEndDBConn As Boolean

        Dim myCmd As New SqlClient.SqlCommand

        UploadToServer = False


        ' The local connection is checked first, so an upload fails with a message without
        ' touching the server when dbConnCE is closed.
        If dbConnCE.State <> ConnectionState.Open Then
            MsgBox("Yerel veri tabanı bağlantısı yok!")
            Exit Function
        End If

        ' Here bEndDBConn is True when dbConn was already open before the call and must be left
        ' open. It is False when this method opens the connection and must stop it at the end.
        If dbConn.State <> ConnectionState.Open Then
            bEndDBConn = False
            If Not StartDBConn() Then
                MsgBox("Uzak sunucu bağlantısı yapılamadı!")
                Exit Function
            End If
        Else
            bEndDBConn = True
        End If

        myCmd.Connection = dbConn

        With myCmd
            ' Same column list and value formatting as InsertQuery; a change to one statement
            ' should be mirrored in the other.
            .CommandText = "INSERT INTO CARFIS " _
            & "(CARFISREFNO, CARFISTAR,CARFISTIPI,CARFISKAYONC,CARFISOZELFIS,CARFISKAYNAK,CARFISKARREFNO,CARFISMUHREFNO, CARFISCARKOD,CARFISCARUNVAN,CARFISCARKARSIKOD,CARFISCARKARSIUNVAN,CARFISOZKOD1,CARFISOZKOD2,CARFISOZKOD3, CARFISACIKLAMA1,CARFISACIKLAMA2,CARFISACIKLAMA3,CARFISEVRAKNO1,CARFISEVRAKNO2,CARFISEVRAKNO3,CARFISDOVTAR, CARFISBORCTOP,CARFISALACAKTOP,CARFISDOVBORCTOP,CARFISDOVALACAKTOP,CARFISHAZKOD,CARFISHAZTAR,CARFISHAZNOT, CARFISKONTKOD,CARFISKONTTAR,CARFISKONTNOT,CARFISONAYKOD,CARFISONAYTAR,CARFISONAYNOT,CARFISMASMER, CARFISTOPREFNO,CARFISSEVNO,CARFISISYKOD) VALUES (" _
            & CARFISREFNO & ", " & SQLDateTime(CARFISTAR) & "," & CARFISTIPI & "," & CARFISKAYONC & "," & CARFISOZELFIS & "," & CARFISKAYNAK & "," & CARFISKARREFNO & "," & CARFISMUHREFNO & ", " _
            & "'" & SQLQuote(CARFISCARKOD) & "','" & SQLQuote(CARFISCARUNVAN) & "','" & SQLQuote(CARFISCARKARSIKOD) & "','" & SQLQuote(CARFISCARKARSIUNVAN) & "','" & SQLQuote(CARFISOZKOD1) & "','" & SQLQuote(CARFISOZKOD2) & "','" & SQLQuote(CARFISOZKOD3) & "', " _
            & "'" & SQLQuote(CARFISACIKLAMA1) & "','" & SQLQuote(CARFISACIKLAMA2) & "','" & SQLQuote(CARFISACIKLAMA3) & "','" & SQLQuote(CARFISEVRAKNO1) & "','" & SQLQuote(CARFISEVRAKNO2) & "','" & SQLQuote(CARFISEVRAKNO3) & "'," & SQLDateTime(CARFISDOVTAR) & ", " _
            & "" & CommaToPoint(CARFISBORCTOP) & "," & CommaToPoint(CARFISALACAKTOP) & "," & CommaToPoint(CARFISDOVBORCTOP) & "," & CommaToPoint(CARFISDOVALACAKTOP) & ",'" & SQLQuote(CARFISHAZKOD) & "'," & SQLDateTime(CARFISHAZTAR) & ",'" & SQLQuote(CARFISHAZNOT) & "', " _
            & "'" & SQLQuote(CARFISKONTKOD) & "'," & SQLDateTime(CARFISKONTTAR) & ",'" & SQLQuote(CARFISKONTNOT) & "','" & SQLQuote(CARFISONAYKOD) & "'," & SQLDateTime(CARFISONAYTAR) & ",'" & SQLQuote(CARFISONAYNOT) & "','" & SQLQuote(CARFISMASMER) & "', " _
            & "" & CARFISTOPREFNO & "," & CARFISSEVNO & ",'" & SQLQuote(CARFISISYKOD) & "' )"
            .ExecuteNonQuery()
            .Dispose()

        End With

        ' Stops the connection only if this method opened it, so a caller's open connection stays
        ' open.
        If Not bEndDBConn Then
            StopDBConn()
        End If

        UploadToServer = True
        Exit Function

' Reached from any runtime error after the On Error line, including a failed connect or
' ExecuteNonQuery. It disposes the command, and stops dbConn only if this method opened it and it
' is still open.
Err_Renamed:
        UploadToServer = False
        myCmd.Dispose()
        If Not bEndDBConn AndAlso dbConn.State = ConnectionState.Open Then
            StopDBConn()
        End If
        MsgBox("Hata:" & Err.Number & "-" & Err.Description)
        Exit Function

    End Function

    ''' <summary>
    ''' Returns the server INSERT statement for the current fields as text without running it. If
    ''' building the string raises an error, a message box shows and the empty string set first is
    ''' returned.
    ''' </summary>
    Public Function InsertQuery() As String
        On Error GoTo Err_Renamed

        InsertQuery = ""

        InsertQuery = "INSERT INTO CARFIS " _
            & "(CARFISREFNO, CARFISTAR,CARFISTIPI,CARFISKAYONC,CARFISOZELFIS,CARFISKAYNAK,CARFISKARREFNO,CARFISMUHREFNO, CARFISCARKOD,CARFISCARUNVAN,CARFISCARKARSIKOD,CARFISCARKARSIUNVAN,CARFISOZKOD1,CARFISOZKOD2,CARFISOZKOD3, CARFISACIKLAMA1,CARFISACIKLAMA2,CARFISACIKLAMA3,CARFISEVRAKNO1,CARFISEVRAKNO2,CARFISEVRAKNO3,CARFISDOVTAR, CARFISBORCTOP,CARFISALACAKTOP,CARFISDOVBORCTOP,CARFISDOVALACAKTOP,CARFISHAZKOD,CARFISHAZTAR,CARFISHAZNOT, CARFISKONTKOD,CARFISKONTTAR,CARFISKONTNOT,CARFISONAYKOD,CARFISONAYTAR,CARFISONAYNOT,CARFISMASMER, CARFISTOPREFNO,CARFISSEVNO,CARFISISYKOD) VALUES (" _
            & CARFISREFNO & ", " & SQLDateTime(CARFISTAR) & "," & CARFISTIPI & "," & CARFISKAYONC & "," & CARFISOZELFIS & "," & CARFISKAYNAK & "," & CARFISKARREFNO & "," & CARFISMUHREFNO & ", " _
            & "'" & SQLQuote(CARFISCARKOD) & "','" & SQLQuote(CARFISCARUNVAN) & "','" & SQLQuote(CARFISCARKARSIKOD) & "','" & SQLQuote(CARFISCARKARSIUNVAN) & "','" & SQLQuote(CARFISOZKOD1) & "','" & SQLQuote(CARFISOZKOD2) & "','" & SQLQuote(CARFISOZKOD3) & "', " _
            & "'" & SQLQuote(CARFISACIKLAMA1) & "','" & SQLQuote(CARFISACIKLAMA2) & "','" & SQLQuote(CARFISACIKLAMA3) & "','" & SQLQuote(CARFISEVRAKNO1) & "','" & SQLQuote(CARFISEVRAKNO2) & "','" & SQLQuote(CARFISEVRAKNO3) & "'," & SQLDateTime(CARFISDOVTAR) & ", " _
            & "" & CommaToPoint(CARFISBORCTOP) & "," & CommaToPoint(CARFISALACAKTOP) & "," & CommaToPoint(CARFISDOVBORCTOP) & "," & CommaToPoint(CARFISDOVALACAKTOP) & ",'" & SQLQuote(CARFISHAZKOD) & "'," & SQLDateTime(CARFISHAZTAR) & ",'" & SQLQuote(CARFISHAZNOT) & "', " _
            & "'" & SQLQuote(CARFISKONTKOD) & "'," & SQLDateTime(CARFISKONTTAR) & ",'" & SQLQuote(CARFISKONTNOT) & "','" & SQLQuote(CARFISONAYKOD) & "'," & SQLDateTime(CARFISONAYTAR) & ",'" & SQLQuote(CARFISONAYNOT) & "','" & SQLQuote(CARFISMASMER) & "', " _
            & "" & CARFISTOPREFNO & "," & CARFISSEVNO & ",'" & SQLQuote(CARFISISYKOD) & "' )"

        Exit Function

Err_Renamed:
        MsgBox("Hata:" & Err.Number & "-" & Err.Description)
    End Function

    ''' <summary>
    ''' Copies server CARFIS rows into tbCARFIS. With bOnlyModified False it empties tbCARFIS first;
    ''' with True it keeps the existing rows and reads the local MAX(dteEditDate). Each server row
    ''' is loaded into the fields, its key is deleted locally and Insert_Local adds it again. The
    ''' instance is left holding the last row read. It returns False with a message only when the
    ''' server connection fails.
    ''' </summary>
    Public Function Download_All_FromServer(Optional ByVal bOnlyModified As Boolean = False) As Boolean
        Dim bEndDBConn As Boolean

        Dim myCmd As New SqlClient.SqlCommand
        Dim myCmdCE As SqlCeCommand
        Dim myRD As SqlClient.SqlDataReader
        Dim myRDCE As SqlCeDataReader

        Download_All_FromServer = False
        bEndDBConn = False


        If Not StartDBConn() Then
            MsgBox("Uzak sunucu bağlantısı yapılamadı!")
            Exit Function
        End If
        bEndDBConn = True

        ' A full download clears the whole local table, so local rows that are not on the server
        ' are lost too.
        If Not bOnlyModified Then
            myCmdCE = New SqlCeCommand
            With myCmdCE
                .Connection = dbConnCE
                .CommandText = "DELETE FROM tbCARFIS"
                .ExecuteNonQuery()
                .Dispose()
            End With
        Else
            myCmdCE = New SqlCeCommand
            With myCmdCE
                .Connection = dbConnCE
                .CommandText = "SELECT MAX(dteEditDate) as MAX_EDITDATE FROM tbCARFIS"
                myRDCE = .ExecuteReader()
                If myRDCE.Read Then
                End If
                myRDCE.Close()
                myRDCE.Dispose()

                .Dispose()
            End With
        End If

        Dim sMODIFIED As String

        myCmd.Connection = dbConn
        With myCmd
            ' WHERE 1=1 lets sMODIFIED append further conditions that each start with AND.
            .CommandText = "SELECT CARFISREFNO, CARFISTAR,CARFISTIPI,CARFISKAYONC,CARFISOZELFIS,CARFISKAYNAK,CARFISKARREFNO,CARFISMUHREFNO, CARFISCARKOD,CARFISCARUNVAN,CARFISCARKARSIKOD,CARFISCARKARSIUNVAN,CARFISOZKOD1,CARFISOZKOD2,CARFISOZKOD3, CARFISACIKLAMA1,CARFISACIKLAMA2,CARFISACIKLAMA3,CARFISEVRAKNO1,CARFISEVRAKNO2,CARFISEVRAKNO3,CARFISDOVTAR, CARFISBORCTOP,CARFISALACAKTOP,CARFISDOVBORCTOP,CARFISDOVALACAKTOP,CARFISHAZKOD,CARFISHAZTAR,CARFISHAZNOT, CARFISKONTKOD,CARFISKONTTAR,CARFISKONTNOT,CARFISONAYKOD,CARFISONAYTAR,CARFISONAYNOT,CARFISMASMER, CARFISTOPREFNO,CARFISSEVNO,CARFISISYKOD FROM CARFIS WHERE 1=1 " & sMODIFIED & " "
            myRD = .ExecuteReader()
            ' Each server row goes through the same NULL defaults and apostrophe replacement as
            ' Select_Online before it is written locally.
            While myRD.Read
                CARFISREFNO = IfDBNull(myRD("CARFISREFNO"), 0)
                CARFISTAR = IfDBNull(myRD("CARFISTAR"), DateSerial(1900, 1, 1))
                CARFISTIPI = IfDBNull(myRD("CARFISTIPI"), 0)
                CARFISKAYONC = IfDBNull(myRD("CARFISKAYONC"), 0)
                CARFISOZELFIS = IfDBNull(myRD("CARFISOZELFIS"), 0)
                CARFISKAYNAK = IfDBNull(myRD("CARFISKAYNAK"), 0)
                CARFISKARREFNO = IfDBNull(myRD("CARFISKARREFNO"), 0)
                CARFISMUHREFNO = IfDBNull(myRD("CARFISMUHREFNO"), 0)
                CARFISCARKOD = Replace(IfDBNull(myRD("CARFISCARKOD"), ""), "'", " ")
                CARFISCARUNVAN = Replace(IfDBNull(myRD("CARFISCARUNVAN"), ""), "'", " ")
                CARFISCARKARSIKOD = Replace(IfDBNull(myRD("CARFISCARKARSIKOD"), ""), "'", " ")
                CARFISCARKARSIUNVAN = Replace(IfDBNull(myRD("CARFISCARKARSIUNVAN"), ""), "'", " ")
                CARFISOZKOD1 = Replace(IfDBNull(myRD("CARFISOZKOD1"), ""), "'", " ")
                CARFISOZKOD2 = Replace(IfDBNull(myRD("CARFISOZKOD2"), ""), "'", " ")
                CARFISOZKOD3 = Replace(IfDBNull(myRD("CARFISOZKOD3"), ""), "'", " ")
                CARFISACIKLAMA1 = Replace(IfDBNull(myRD("CARFISACIKLAMA1"), ""), "'", " ")
                CARFISACIKLAMA2 = Replace(IfDBNull(myRD("CARFISACIKLAMA2"), ""), "'", " ")
                CARFISACIKLAMA3 = Replace(IfDBNull(myRD("CARFISACIKLAMA3"), ""), "'", " ")
                CARFISEVRAKNO1 = Replace(IfDBNull(myRD("CARFISEVRAKNO1"), ""), "'", " ")
                CARFISEVRAKNO2 = Replace(IfDBNull(myRD("CARFISEVRAKNO2"), ""), "'", " ")
                CARFISEVRAKNO3 = Replace(IfDBNull(myRD("CARFISEVRAKNO3"), ""), "'", " ")
                CARFISDOVTAR = IfDBNull(myRD("CARFISDOVTAR"), DateSerial(1900, 1, 1))
                CARFISBORCTOP = IfDBNull(myRD("CARFISBORCTOP"), 0)
                CARFISALACAKTOP = IfDBNull(myRD("CARFISALACAKTOP"), 0)
                CARFISDOVBORCTOP = IfDBNull(myRD("CARFISDOVBORCTOP"), 0)
                CARFISDOVALACAKTOP = IfDBNull(myRD("CARFISDOVALACAKTOP"), 0)
                CARFISHAZKOD = Replace(IfDBNull(myRD("CARFISHAZKOD"), ""), "'", " ")
                CARFISHAZTAR = IfDBNull(myRD("CARFISHAZTAR"), DateSerial(1900, 1, 1))
                CARFISHAZNOT = Replace(IfDBNull(myRD("CARFISHAZNOT"), ""), "'", " ")
                CARFISKONTKOD = Replace(IfDBNull(myRD("CARFISKONTKOD"), ""), "'", " ")
                CARFISKONTTAR = IfDBNull(myRD("CARFISKONTTAR"), DateSerial(1900, 1, 1))
                CARFISKONTNOT = Replace(IfDBNull(myRD("CARFISKONTNOT"), ""), "'", " ")
                CARFISONAYKOD = Replace(IfDBNull(myRD("CARFISONAYKOD"), ""), "'", " ")
                CARFISONAYTAR = IfDBNull(myRD("CARFISONAYTAR"), DateSerial(1900, 1, 1))
                CARFISONAYNOT = Replace(IfDBNull(myRD("CARFISONAYNOT"), ""), "'", " ")
                CARFISMASMER = Replace(IfDBNull(myRD("CARFISMASMER"), ""), "'", " ")
                CARFISTOPREFNO = IfDBNull(myRD("CARFISTOPREFNO"), 0)
                CARFISSEVNO = IfDBNull(myRD("CARFISSEVNO"), 0)
                CARFISISYKOD = Replace(IfDBNull(myRD("CARFISISYKOD"), ""), "'", " ")

                ' Deleting by key before Insert_Local keeps one local row per CARFISREFNO even
                ' when the row already exists, as in the bOnlyModified path where the table was
                ' not emptied.
                myCmdCE = New SqlCeCommand
                myCmdCE.Connection = dbConnCE
                myCmdCE.CommandText = "DELETE FROM tbCARFIS WHERE CARFISREFNO ='" & myRD("CARFISREFNO") & "'"
                myCmdCE.ExecuteNonQuery()
                myCmdCE.Dispose()

                ' Insert_Local writes the fields just loaded plus whatever bTransfer currently
                ' holds on this instance, since the server query does not return that column.
                Insert_Local()

            End While

            myRD.Close()

            ' Set before StopDBConn, so the result is True once all rows are copied, however the
            ' connection ends.
            Download_All_FromServer = True
            If bEndDBConn Then
                StopDBConn()
            End If
        End With

    End Function


    ''' <summary>
    ''' Sets every field to its empty default: 0, the empty string, or 1 January 1900. Unless
    ''' bNoControl is True or dbConnCE is closed, it then makes sure tbCARFIS exists by querying
    ''' INFORMATION_SCHEMA.TABLES and calling CreateTable_Local when no row comes back.
    ''' </summary>
    Public Sub New(Optional ByVal bNoControl As Boolean = False)
        CARFISREFNO = 0
        CARFISTAR = DateSerial(1900, 1, 1)
        CARFISTIPI = 0
        CARFISKAYONC = 0
        CARFISOZELFIS = 0
        CARFISKAYNAK = 0
        CARFISKARREFNO = 0
        CARFISMUHREFNO = 0
        CARFISCARKOD = ""
        CARFISCARUNVAN = ""
        CARFISCARKARSIKOD = ""
        CARFISCARKARSIUNVAN = ""
        CARFISOZKOD1 = ""
        CARFISOZKOD2 = ""
        CARFISOZKOD3 = ""
        CARFISACIKLAMA1 = ""
        CARFISACIKLAMA2 = ""
        CARFISACIKLAMA3 = ""
        CARFISEVRAKNO1 = ""
        CARFISEVRAKNO2 = ""
        CARFISEVRAKNO3 = ""
        CARFISDOVTAR = DateSerial(1900, 1, 1)
        CARFISBORCTOP = 0
        CARFISALACAKTOP = 0
        CARFISDOVBORCTOP = 0
        CARFISDOVALACAKTOP = 0
        CARFISHAZKOD = ""
        CARFISHAZTAR = DateSerial(1900, 1, 1)
        CARFISHAZNOT = ""
        CARFISKONTKOD = ""
        CARFISKONTTAR = DateSerial(1900, 1, 1)
        CARFISKONTNOT = ""
        CARFISONAYKOD = ""
        CARFISONAYTAR = DateSerial(1900, 1, 1)
        CARFISONAYNOT = ""
        CARFISMASMER = ""
        CARFISTOPREFNO = 0
        CARFISSEVNO = 0
        CARFISISYKOD = ""

        ' Returning here also skips the two assignments at the end. An instance built with
        ' bNoControl True, or while dbConnCE is closed, keeps CARFISSEVNO at 0 and dteEditDate at
        ' the Date default rather than 1900-01-01.
        If bNoControl Then Exit Sub

        If dbConnCE.State <> ConnectionState.Open Then Exit Sub

        Dim myCmd As New SqlCeCommand
        Dim bIsThereTable As Boolean = False
        myCmd.Connection = dbConnCE
        ' A row in INFORMATION_SCHEMA.TABLES with this name counts as the table existing. Columns
        ' are not compared, so an existing tbCARFIS with a different layout is kept as it is.
        myCmd.CommandText = "SELECT * FROM INFORMATION_SCHEMA.TABLES WHERE TABLE_NAME ='tbCARFIS'"
        Dim myRD As SqlCeDataReader = myCmd.ExecuteReader
        If myRD.Read Then bIsThereTable = True
        myRD.Close()
        myRD.Dispose()

        myCmd.Dispose()
        ' The reader and command are already disposed here, so CreateTable_Local runs its own
        ' command on the same connection.
        If Not bIsThereTable Then CreateTable_Local()

        dteEditDate = DateSerial(1900, 1, 1)
        ' Only instances that passed the table check start with this value; it is written by every
        ' local and server insert built from the fields.
        CARFISSEVNO = 6
    End Sub


End Class
