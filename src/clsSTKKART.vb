Imports System.Data.SqlServerCe
Imports System.Data.SqlClient
''' <summary>
''' Holds one stock-card row as public fields and moves it between the local SQL Server CE table
''' tbSTKKART (through dbConnCE) and the server table STKKART (through dbConn, opened by StartDBConn
''' and closed by StopDBConn). Every lookup, update and delete locates rows by STKKOD, so that field
''' must be set before calling Select_Local, Select_Online, Update_Local, Delete_Local or
''' UploadToServer. The fields also serve as the working buffer: the select and download methods
''' overwrite them, and the write methods splice their current values into SQL text.
''' </summary>
Public Class clsSTKKART
    ''' <summary>
    ''' Key used in the WHERE clause of every lookup, update and delete in this class. The insert
    ''' and update statements store it trimmed, and the local column holds up to 40 characters.
    ''' </summary>
    Public STKKOD As String

    Public STKCINSI As String
    Public STKBIRIM As String

    Public STKBAKIYE As Double
    ''' <summary>
    ''' Written into an INT column locally, so only values within the Int32 range can be stored
    ''' there.
    ''' </summary>
    Public STKGENKDVNO As Long

    Public STKOTVORAN As Double
    Public STKOTVTUTAR As Double

    Public STKREZGIRSIPMIK As Double
    Public STKREZGIRSIPTUT As Double
    Public STKREZCIKSIPMIK As Double
    Public STKREZCIKSIPTUT As Double
    Public STKREZGIRURTMIK As Double
    Public STKREZGIRURTTUT As Double
    Public STKREZCIKURTMIK As Double

    ''' <summary>
    ''' The STKBIRIM2, STKBIRIM3 and STKBIRIM5 strings sit next to their CAR and BOL pairs, while
    ''' the pair numbered 4 has its STKBIRIM4 string declared further down. Declaration order does
    ''' not matter to the SQL, because every statement names its columns explicitly.
    ''' </summary>
    Public STKBIRIM2 As String

    Public STKBRM2CAR As Double
    Public STKBRM2BOL As Double

    Public STKBIRIM3 As String
    Public STKBRM3CAR As Double
    Public STKBRM3BOL As Double

    Public STKBRM4CAR As Double
    Public STKBRM4BOL As Double

    Public STKBIRIM5 As String

    Public STKBRM5CAR As Double
    Public STKBRM5BOL As Double
    Public STKGRUPKOD As String

    Public STKOZKOD1 As String
    Public STKOZKOD2 As String
    Public STKOZKOD3 As String
    Public STKOZKOD4 As String
    Public STKOZKOD5 As String
    Public STKCINSI2 As String
    Public STKCINSI3 As String
    Public STKBIRIM4 As String
    Public STKBAKIYE2 As Double

    Public STKBAKIYE3 As Double
    Public STKBAKIYE4 As Double
    Public STKBAKIYE5 As Double

    Public STKACIK1 As String
    Public STKACIK2 As String
    Public STKACIK3 As String
    Public STKACIK4 As String
    Public STKACIK5 As String
    Public STKSEVNO As Long
    ''' <summary>
    ''' Kept only locally. Insert_Local and Update_Local write it and Select_Local reads it, but the
    ''' server statements neither send nor read it.
    ''' </summary>
    Public bTransfer As Long
    ''' <summary>
    ''' Insert_Local writes it to the local table through SQLDateTime, and Download_All_FromServer
    ''' fills it from the server's change table. Update_Local leaves the column unchanged and
    ''' Select_Local does not read it back. The newest local value becomes the lower bound of the
    ''' modified-only download.
    ''' </summary>
    Public dteEditDate As Date

    Public STKGENISK1 As Double
    Public STKGENISK2 As Double
    Public STKGENISK3 As Double

    Public STKCALFLAG As Integer
    Public STKINDKONT As Integer
    Public STKFIYDEGALFLAG As Integer
    Public STKFIYDEGSATFLAG As Integer
    Public STKIADEALFLAG As Integer
    Public STKIADESATFLAG As Integer

    ''' <summary>
    ''' Extra SQL text appended verbatim after "WHERE 1=1" in both the count and row queries of
    ''' Download_All_FromServer. It must therefore be empty or start with " AND ", and any column it
    ''' names has to resolve within the STKKART/tbCHANGE_STKKART join. The constructor does not set
    ''' it, and an unset string adds nothing when concatenated.
    ''' </summary>
    Public sFilterX As String

    ''' <summary>
    ''' Doubles every single quote so the value can sit inside a '...' SQL literal; for example A'B
    ''' becomes A''B.
    ''' </summary>
    Private Function SqlText(ByVal sValue As String) As String
        Return Replace(sValue, "'", "''")
    End Function

    ''' <summary>
    ''' Creates tbSTKKART with an identity MID as primary key and a default for every other column.
    ''' STKKOD has no unique constraint, so the table can hold several rows with one code, and
    ''' Update_Local and Delete_Local then act on all of them. CREATE TABLE fails on an existing
    ''' table, so the constructor checks INFORMATION_SCHEMA before calling this. Returns Nothing;
    ''' only the side effect matters.
    ''' </summary>
    Public Function CreateTable_Local()
        Dim sqlTableCMD As New SqlCeCommand
        With sqlTableCMD
            .Connection = dbConnCE
            .CommandText = "CREATE TABLE tbSTKKART(MID INT IDENTITY(1,1) PRIMARY KEY ,STKKOD nVARCHAR(40)  DEFAULT '' ,STKCINSI nVARCHAR(80)  DEFAULT '',STKBIRIM nVARCHAR(10)  DEFAULT '',STKBAKIYE FLOAT DEFAULT 0 ,STKGENKDVNO INT DEFAULT 0 ,STKOTVORAN FLOAT DEFAULT 0 ,STKOTVTUTAR FLOAT DEFAULT 0 ,STKREZGIRSIPMIK FLOAT DEFAULT 0  ,STKREZGIRSIPTUT FLOAT DEFAULT 0 ,STKREZCIKSIPMIK FLOAT DEFAULT 0 ,STKREZCIKSIPTUT FLOAT DEFAULT 0 ,STKREZGIRURTMIK FLOAT DEFAULT 0 ,STKREZGIRURTTUT FLOAT DEFAULT 0 ,STKREZCIKURTMIK FLOAT DEFAULT 0 ,STKBIRIM2 nVARCHAR(10)  DEFAULT '' ,STKBRM2CAR FLOAT DEFAULT 0 ,STKBRM2BOL FLOAT DEFAULT 0 ,STKBIRIM3 nVARCHAR(10)  DEFAULT '',STKBRM3CAR FLOAT DEFAULT 0 ,STKBRM3BOL FLOAT DEFAULT 0 ,STKBRM4CAR FLOAT DEFAULT 0 ,STKBRM4BOL FLOAT DEFAULT 0  ,STKBIRIM5 nVARCHAR(10)  DEFAULT '',STKBRM5CAR FLOAT DEFAULT 0 ,STKBRM5BOL FLOAT DEFAULT 0 ,STKGRUPKOD nVARCHAR(40)  DEFAULT '',STKOZKOD1 nVARCHAR(10)  DEFAULT '',STKOZKOD2 nVARCHAR(10)  DEFAULT '',STKOZKOD3 nVARCHAR(10)  DEFAULT '' ,STKOZKOD4 nVARCHAR(10)  DEFAULT '',STKOZKOD5 nVARCHAR(10)  DEFAULT '',STKCINSI2 nVARCHAR(80)  DEFAULT '',STKCINSI3 nVARCHAR(80)  DEFAULT '',STKBIRIM4 nVARCHAR(10)  DEFAULT '',STKBAKIYE2 FLOAT DEFAULT 0,STKBAKIYE3 FLOAT DEFAULT 0,STKBAKIYE4 FLOAT DEFAULT 0,STKBAKIYE5 FLOAT DEFAULT 0 ,STKACIK1 nVARCHAR(80)  DEFAULT '' ,STKACIK2 nVARCHAR(80)  DEFAULT '',STKACIK3 nVARCHAR(80)  DEFAULT '',STKACIK4 nVARCHAR(80)  DEFAULT '',STKACIK5 nVARCHAR(80)  DEFAULT '',STKSEVNO INT DEFAULT 0 ,bTransfer INT DEFAULT 0,dteEditDate DATETIME DEFAULT 0,STKGENISK1 FLOAT DEFAULT 0 , STKGENISK2 FLOAT DEFAULT 0 , STKGENISK3 FLOAT DEFAULT 0 , STKCALFLAG INT DEFAULT 0 , STKINDKONT INT DEFAULT 0 , STKFIYDEGALFLAG INT DEFAULT 0 , STKFIYDEGSATFLAG INT DEFAULT 0 , STKIADEALFLAG INT DEFAULT 0 , STKIADESATFLAG  INT DEFAULT 0 )"
            .ExecuteNonQuery()
            .Dispose()
        End With
        Return Nothing
    End Function

    ''' <summary>
    ''' Adds one local row from the current fields, leaving MID to the identity column. The column
    ''' list and the VALUES list are parallel, with STKBAKIYE3 to STKBAKIYE5 last in both, so a new
    ''' column must go at the same position in each. Strings are trimmed, quote-doubled and wrapped
    ''' in quotes. Double fields go through CommaToPoint, Long and Integer fields are concatenated
    ''' bare, and dteEditDate goes through SQLDateTime with no surrounding quotes.
    ''' Download_All_FromServer calls this once per downloaded row.
    ''' </summary>
    Public Function Insert_Local()
        Dim sqlInsertCMD As New SqlCeCommand
        With sqlInsertCMD
            .Connection = dbConnCE
            .CommandText = "INSERT INTO tbSTKKART " & _
            "(STKKOD, STKCINSI,STKBIRIM,STKBAKIYE,STKGENKDVNO,STKOTVORAN,STKOTVTUTAR,STKREZGIRSIPMIK, " & _
            "STKREZGIRSIPTUT,STKREZCIKSIPMIK,STKREZCIKSIPTUT,STKREZGIRURTMIK,STKREZGIRURTTUT,STKREZCIKURTMIK,STKBIRIM2, " & _
            "STKBRM2CAR,STKBRM2BOL,STKBIRIM3,STKBRM3CAR,STKBRM3BOL,STKBRM4CAR,STKBRM4BOL, " & _
            "STKBIRIM5,STKBRM5CAR,STKBRM5BOL,STKGRUPKOD,STKOZKOD1,STKOZKOD2,STKOZKOD3, " & _
            "STKOZKOD4,STKOZKOD5,STKCINSI2,STKCINSI3,STKBIRIM4,STKBAKIYE2,STKACIK1, " & _
            "STKACIK2,STKACIK3,STKACIK4,STKACIK5,STKSEVNO,bTransfer,dteEditDate, " & _
            "STKGENISK1, STKGENISK2, STKGENISK3, STKCALFLAG, STKINDKONT, STKFIYDEGALFLAG, STKFIYDEGSATFLAG, STKIADEALFLAG, STKIADESATFLAG,STKBAKIYE3,STKBAKIYE4,STKBAKIYE5) " & _
            "VALUES (" & _
            "'" & SqlText(Trim(STKKOD)) & "', '" & SqlText(Trim(STKCINSI)) & "','" & SqlText(Trim(STKBIRIM)) & "'," & CommaToPoint(STKBAKIYE) & "," & STKGENKDVNO & "," & CommaToPoint(STKOTVORAN) & "," & CommaToPoint(STKOTVTUTAR) & "," & CommaToPoint(STKREZGIRSIPMIK) & ", " & _
            "" & CommaToPoint(STKREZGIRSIPTUT) & "," & CommaToPoint(STKREZCIKSIPMIK) & "," & CommaToPoint(STKREZCIKSIPTUT) & "," & CommaToPoint(STKREZGIRURTMIK) & "," & CommaToPoint(STKREZGIRURTTUT) & "," & CommaToPoint(STKREZCIKURTMIK) & ",'" & SqlText(Trim(STKBIRIM2)) & "', " & _
            "" & CommaToPoint(STKBRM2CAR) & "," & CommaToPoint(STKBRM2BOL) & ",'" & SqlText(Trim(STKBIRIM3)) & "'," & CommaToPoint(STKBRM3CAR) & "," & CommaToPoint(STKBRM3BOL) & "," & CommaToPoint(STKBRM4CAR) & "," & CommaToPoint(STKBRM4BOL) & ", " & _
            "'" & SqlText(Trim(STKBIRIM5)) & "'," & CommaToPoint(STKBRM5CAR) & "," & CommaToPoint(STKBRM5BOL) & ",'" & SqlText(Trim(STKGRUPKOD)) & "','" & SqlText(Trim(STKOZKOD1)) & "','" & SqlText(Trim(STKOZKOD2)) & "','" & SqlText(Trim(STKOZKOD3)) & "', " & _
            "'" & SqlText(Trim(STKOZKOD4)) & "','" & SqlText(Trim(STKOZKOD5)) & "','" & SqlText(Trim(STKCINSI2)) & "','" & SqlText(Trim(STKCINSI3)) & "','" & SqlText(Trim(STKBIRIM4)) & "'," & CommaToPoint(STKBAKIYE2) & ",'" & SqlText(Trim(STKACIK1)) & "', " & _
            "'" & SqlText(Trim(STKACIK2)) & "','" & SqlText(Trim(STKACIK3)) & "','" & SqlText(Trim(STKACIK4)) & "','" & SqlText(Trim(STKACIK5)) & "'," & STKSEVNO & "," & bTransfer & "," & SQLDateTime(dteEditDate) & "," & _
                        "" & CommaToPoint(STKGENISK1) & "," & CommaToPoint(STKGENISK2) & "," & CommaToPoint(STKGENISK3) & "," & STKCALFLAG & "," & STKINDKONT & "," & STKFIYDEGALFLAG & "," & STKFIYDEGSATFLAG & "," & STKIADEALFLAG & "," & STKIADESATFLAG & "," & CommaToPoint(STKBAKIYE3) & "," & CommaToPoint(STKBAKIYE4) & "," & CommaToPoint(STKBAKIYE5) & ")"
            ' No error handling here: a statement the engine rejects raises an exception straight
            ' to the caller.
            .ExecuteNonQuery()
            .Dispose()
        End With
        Return Nothing
    End Function

    ''' <summary>
    ''' Rewrites every local column except MID and dteEditDate from the current fields, bTransfer
    ''' included, on all rows whose STKKOD matches. The SET clause writes the trimmed code, while
    ''' the WHERE uses STKKOD as held with quotes doubled. ExecuteNonQuery's row count is discarded,
    ''' so a code with no local row changes nothing and raises no error.
    ''' </summary>
    Public Function Update_Local()
        Dim sqlUpdateCMD As New SqlCeCommand
        With sqlUpdateCMD
            .Connection = dbConnCE
            .CommandText = "UPDATE tbSTKKART " & _
            "SET " & _
            "STKKOD = '" & SqlText(Trim(STKKOD)) & "'," & _
            "STKCINSI = '" & SqlText(Trim(STKCINSI)) & "'," & _
            "STKBIRIM = '" & SqlText(Trim(STKBIRIM)) & "'," & _
            "STKBAKIYE = " & CommaToPoint(STKBAKIYE) & "," & _
            "STKGENKDVNO = " & STKGENKDVNO & "," & _
            "STKOTVORAN = " & CommaToPoint(STKOTVORAN) & "," & _
            "STKOTVTUTAR = " & CommaToPoint(STKOTVTUTAR) & "," & _
            "STKREZGIRSIPMIK = " & CommaToPoint(STKREZGIRSIPMIK) & "," & _
            "STKREZGIRSIPTUT = " & CommaToPoint(STKREZGIRSIPTUT) & "," & _
            "STKREZCIKSIPMIK = " & CommaToPoint(STKREZCIKSIPMIK) & "," & _
            "STKREZCIKSIPTUT = " & CommaToPoint(STKREZCIKSIPTUT) & "," & _
            "STKREZGIRURTMIK = " & CommaToPoint(STKREZGIRURTMIK) & "," & _
            "STKREZGIRURTTUT = " & CommaToPoint(STKREZGIRURTTUT) & "," & _
            "STKREZCIKURTMIK = " & CommaToPoint(STKREZCIKURTMIK) & "," & _
            "STKBIRIM2 = '" & SqlText(Trim(STKBIRIM2)) & "'," & _
            "STKBRM2CAR = " & CommaToPoint(STKBRM2CAR) & "," & _
            "STKBRM2BOL = " & CommaToPoint(STKBRM2BOL) & "," & _
            "STKBIRIM3 = '" & SqlText(Trim(STKBIRIM3)) & "'," & _
            "STKBRM3CAR = " & CommaToPoint(STKBRM3CAR) & "," & _
            "STKBRM3BOL = " & CommaToPoint(STKBRM3BOL) & "," & _
            "STKBRM4CAR = " & CommaToPoint(STKBRM4CAR) & "," & _
            "STKBRM4BOL = " & CommaToPoint(STKBRM4BOL) & "," & _
            "STKBIRIM5 = '" & SqlText(Trim(STKBIRIM5)) & "'," & _
            "STKBRM5CAR = " & CommaToPoint(STKBRM5CAR) & "," & _
            "STKBRM5BOL = " & CommaToPoint(STKBRM5BOL) & "," & _
            "STKGRUPKOD = '" & SqlText(Trim(STKGRUPKOD)) & "'," & _
            "STKOZKOD1 = '" & SqlText(Trim(STKOZKOD1)) & "'," & _
            "STKOZKOD2 = '" & SqlText(Trim(STKOZKOD2)) & "'," & _
            "STKOZKOD3 = '" & SqlText(Trim(STKOZKOD3)) & "'," & _
            "STKOZKOD4 = '" & SqlText(Trim(STKOZKOD4)) & "'," & _
            "STKOZKOD5 = '" & SqlText(Trim(STKOZKOD5)) & "'," & _
            "STKCINSI2 = '" & SqlText(Trim(STKCINSI2)) & "'," & _
            "STKCINSI3 = '" & SqlText(Trim(STKCINSI3)) & "'," & _
            "STKBIRIM4 = '" & SqlText(Trim(STKBIRIM4)) & "'," & _
            "STKBAKIYE2 = " & CommaToPoint(STKBAKIYE2) & "," & _
            "STKACIK1 = '" & SqlText(Trim(STKACIK1)) & "'," & _
            "STKACIK2 = '" & SqlText(Trim(STKACIK2)) & "'," & _
            "STKACIK3 = '" & SqlText(Trim(STKACIK3)) & "'," & _
            "STKACIK4 = '" & SqlText(Trim(STKACIK4)) & "'," & _
            "STKACIK5 = '" & SqlText(Trim(STKACIK5)) & "'," & _
                        "STKSEVNO = " & STKSEVNO & "," & _
                        "STKGENISK1 = " & CommaToPoint(STKGENISK1) & "," & _
                        "STKGENISK2 = " & CommaToPoint(STKGENISK2) & "," & _
                        "STKGENISK3 = " & CommaToPoint(STKGENISK3) & "," & _
                        "STKCALFLAG = " & STKCALFLAG & "," & _
                        "STKINDKONT = " & STKINDKONT & "," & _
                        "STKFIYDEGALFLAG = " & STKFIYDEGALFLAG & "," & _
                        "STKFIYDEGSATFLAG = " & STKFIYDEGSATFLAG & "," & _
                        "STKIADEALFLAG = " & STKIADEALFLAG & "," & _
                        "STKIADESATFLAG = " & STKIADESATFLAG & "," & _
                        "STKBAKIYE3 = " & CommaToPoint(STKBAKIYE3) & "," & _
                        "STKBAKIYE4 = " & CommaToPoint(STKBAKIYE4) & "," & _
                        "STKBAKIYE5 = " & CommaToPoint(STKBAKIYE5) & ", bTransfer = " & bTransfer & _
                        " WHERE STKKOD = '" & SqlText(STKKOD) & "'"
            .ExecuteNonQuery()
            .Dispose()

        End With
        Return Nothing
    End Function

    ''' <summary>
    ''' Removes every local row whose STKKOD equals the current field. A code with no matching row
    ''' is not treated as an error.
    ''' </summary>
    Public Sub Delete_Local()
        Dim sqlDeleteCMD As New SqlCeCommand
        With sqlDeleteCMD
            .Connection = dbConnCE
            .CommandText = "DELETE FROM tbSTKKART WHERE STKKOD = '" & SqlText(STKKOD) & "'"
            .ExecuteNonQuery()
            .Dispose()

        End With

    End Sub

    ''' <summary>
    ''' Returns False only when dbConnCE is not open. Once the query runs it returns True whether or
    ''' not a row was found, so True means the lookup ran, not that the code exists. On a hit the
    ''' first matching row overwrites the fields; on a miss they keep their previous values. Values
    ''' are assigned straight from the reader, without the IfDBNull wrapping the server reads use,
    ''' and dteEditDate is not read.
    ''' </summary>
    Public Function Select_Local() As Boolean
        Dim sqlSelectCMD As New SqlCeCommand
        Dim sqlDR As SqlCeDataReader
        Dim bFound As Boolean = False

        Select_Local = False
        ' With a closed local connection the method returns False at once and leaves every field
        ' as it was.
        If dbConnCE.State <> ConnectionState.Open Then

            Exit Function

        End If

        With sqlSelectCMD
            .Connection = dbConnCE

            .CommandText = "SELECT * FROM tbSTKKART WHERE STKKOD = '" & SqlText(STKKOD) & "'"
            sqlDR = .ExecuteReader
            ' Only the first row is read, so any further rows with the same code are ignored.
            If sqlDR.Read Then
                STKKOD = sqlDR.Item("STKKOD")

                STKCINSI = sqlDR.Item("STKCINSI")
                STKBIRIM = sqlDR.Item("STKBIRIM")

                STKBAKIYE = sqlDR.Item("STKBAKIYE")
                STKGENKDVNO = sqlDR.Item("STKGENKDVNO")

                STKOTVORAN = sqlDR.Item("STKOTVORAN")
                STKOTVTUTAR = sqlDR.Item("STKOTVTUTAR")

                STKREZGIRSIPMIK = sqlDR.Item("STKREZGIRSIPMIK")
                STKREZGIRSIPTUT = sqlDR.Item("STKREZGIRSIPTUT")
                STKREZCIKSIPMIK = sqlDR.Item("STKREZCIKSIPMIK")
                STKREZCIKSIPTUT = sqlDR.Item("STKREZCIKSIPTUT")
                STKREZGIRURTMIK = sqlDR.Item("STKREZGIRURTMIK")
                STKREZGIRURTTUT = sqlDR.Item("STKREZGIRURTTUT")
                STKREZCIKURTMIK = sqlDR.Item("STKREZCIKURTMIK")

                STKBIRIM2 = sqlDR.Item("STKBIRIM2")
                STKBRM2CAR = sqlDR.Item("STKBRM2CAR")
                STKBRM2BOL = sqlDR.Item("STKBRM2BOL")

                STKBIRIM3 = sqlDR.Item("STKBIRIM3")
                STKBRM3CAR = sqlDR.Item("STKBRM3CAR")
                STKBRM3BOL = sqlDR.Item("STKBRM3BOL")

                STKBRM4CAR = sqlDR.Item("STKBRM4CAR")
                STKBRM4BOL = sqlDR.Item("STKBRM4BOL")

                STKBIRIM5 = sqlDR.Item("STKBIRIM5")
                STKBRM5CAR = sqlDR.Item("STKBRM5CAR")
                STKBRM5BOL = sqlDR.Item("STKBRM5BOL")
                STKGRUPKOD = sqlDR.Item("STKGRUPKOD")

                STKOZKOD1 = sqlDR.Item("STKOZKOD1")
                STKOZKOD2 = sqlDR.Item("STKOZKOD2")
                STKOZKOD3 = sqlDR.Item("STKOZKOD3")
                STKOZKOD4 = sqlDR.Item("STKOZKOD4")
                STKOZKOD5 = sqlDR.Item("STKOZKOD5")
                STKCINSI2 = sqlDR.Item("STKCINSI2")
                STKCINSI3 = sqlDR.Item("STKCINSI3")
                STKBIRIM4 = sqlDR.Item("STKBIRIM4")
                STKBAKIYE2 = sqlDR.Item("STKBAKIYE2")

                STKACIK1 = sqlDR.Item("STKACIK1")
                STKACIK2 = sqlDR.Item("STKACIK2")
                STKACIK3 = sqlDR.Item("STKACIK3")
                STKACIK4 = sqlDR.Item("STKACIK4")
                STKACIK5 = sqlDR.Item("STKACIK5")
                STKSEVNO = sqlDR.Item("STKSEVNO")
                bTransfer = sqlDR.Item("bTransfer")
                STKGENISK1 = sqlDR.Item("STKGENISK1")
                STKGENISK2 = sqlDR.Item("STKGENISK2")
                STKGENISK3 = sqlDR.Item("STKGENISK3")

                STKCALFLAG = sqlDR.Item("STKCALFLAG")
                STKINDKONT = sqlDR.Item("STKINDKONT")
                STKFIYDEGALFLAG = sqlDR.Item("STKFIYDEGALFLAG")
                STKFIYDEGSATFLAG = sqlDR.Item("STKFIYDEGSATFLAG")
                STKIADEALFLAG = sqlDR.Item("STKIADEALFLAG")
                STKIADESATFLAG = sqlDR.Item("STKIADESATFLAG")

                STKBAKIYE3 = sqlDR.Item("STKBAKIYE3")
                STKBAKIYE4 = sqlDR.Item("STKBAKIYE4")
                STKBAKIYE5 = sqlDR.Item("STKBAKIYE5")
            End If
            sqlDR.Close()
            sqlDR.Dispose()
            .Dispose()
            ' Set after the reader is closed, whether or not Read returned a row.
            Select_Local = True
        End With


    End Function

    ''' <summary>
    ''' Performs the same lookup against the server table STKKART, opening the remote connection for
    ''' this call and closing it with StopDBConn afterwards. If StartDBConn fails, it shows a
    ''' message and returns False before any query runs. Otherwise it returns True whether or not
    ''' the code exists, and on a miss the fields are left untouched. bTransfer and dteEditDate are
    ''' neither selected nor changed.
    ''' </summary>
    Public Function Select_Online() As Boolean
        Dim sqlSelectCMD As New SqlClient.SqlCommand
        Dim sqlDR As SqlClient.SqlDataReader
        Dim bFound As Boolean = False
        Select_Online = False

        Dim bConnFlag As Boolean
        bConnFlag = False

        If StartDBConn() = False Then
            MsgBox("Uzak sunucu bağlantısı yapılamadı!")
            Exit Function
        End If
        ' bConnFlag is set only once the connection has opened, so the StopDBConn call further
        ' down only closes a connection this call opened.
        bConnFlag = True

        With sqlSelectCMD
            .Connection = dbConn

            .CommandText = "SELECT STKKOD, STKCINSI,STKBIRIM,STKBAKIYE,STKGENKDVNO,STKOTVORAN,STKOTVTUTAR,STKREZGIRSIPMIK, " & _
                "STKREZGIRSIPTUT,STKREZCIKSIPMIK,STKREZCIKSIPTUT,STKREZGIRURTMIK,STKREZGIRURTTUT,STKREZCIKURTMIK,STKBIRIM2, " & _
                "STKBRM2CAR,STKBRM2BOL,STKBIRIM3,STKBRM3CAR,STKBRM3BOL,STKBRM4CAR,STKBRM4BOL, " & _
                "STKBIRIM5,STKBRM5CAR,STKBRM5BOL,STKGRUPKOD,STKOZKOD1,STKOZKOD2,STKOZKOD3, " & _
                "STKOZKOD4,STKOZKOD5,STKCINSI2,STKCINSI3,STKBIRIM4,STKBAKIYE2,STKACIK1, " & _
                "STKACIK2,STKACIK3,STKACIK4,STKACIK5,STKSEVNO,STKGENISK1,STKGENISK2,STKGENISK3,STKCALFLAG,STKINDKONT,STKFIYDEGALFLAG,STKFIYDEGSATFLAG,STKIADEALFLAG,STKIADESATFLAG,STKBAKIYE3,STKBAKIYE4,STKBAKIYE5 " & _
                "FROM STKKART  WHERE STKKOD = '" & SqlText(STKKOD) & "'"
            sqlDR = .ExecuteReader
            If sqlDR.Read Then
                ' Each string column goes through IfDBNull with "" as its fallback, and then every
                ' apostrophe becomes a space, so A'B arrives as A B. Numeric columns use 0 as
                ' their fallback. Download_All_FromServer repeats this pattern for each row.
                STKKOD = Replace(IfDBNull(sqlDR.Item("STKKOD"), ""), "'", " ")

                STKCINSI = Replace(IfDBNull(sqlDR.Item("STKCINSI"), ""), "'", " ")
                STKBIRIM = Replace(IfDBNull(sqlDR.Item("STKBIRIM"), ""), "'", " ")

                STKBAKIYE = IfDBNull(sqlDR.Item("STKBAKIYE"), 0)
                STKGENKDVNO = IfDBNull(sqlDR.Item("STKGENKDVNO"), 0)

                STKOTVORAN = IfDBNull(sqlDR.Item("STKOTVORAN"), 0)
                STKOTVTUTAR = IfDBNull(sqlDR.Item("STKOTVTUTAR"), 0)

                STKREZGIRSIPMIK = IfDBNull(sqlDR.Item("STKREZGIRSIPMIK"), 0)
                STKREZGIRSIPTUT = IfDBNull(sqlDR.Item("STKREZGIRSIPTUT"), 0)
                STKREZCIKSIPMIK = IfDBNull(sqlDR.Item("STKREZCIKSIPMIK"), 0)
                STKREZCIKSIPTUT = IfDBNull(sqlDR.Item("STKREZCIKSIPTUT"), 0)
                STKREZGIRURTMIK = IfDBNull(sqlDR.Item("STKREZGIRURTMIK"), 0)
                STKREZGIRURTTUT = IfDBNull(sqlDR.Item("STKREZGIRURTTUT"), 0)
                STKREZCIKURTMIK = IfDBNull(sqlDR.Item("STKREZCIKURTMIK"), 0)

                STKBIRIM2 = Replace(IfDBNull(sqlDR.Item("STKBIRIM2"), ""), "'", " ")
                STKBRM2CAR = IfDBNull(sqlDR.Item("STKBRM2CAR"), 0)
                STKBRM2BOL = IfDBNull(sqlDR.Item("STKBRM2BOL"), 0)

                STKBIRIM3 = Replace(IfDBNull(sqlDR.Item("STKBIRIM3"), ""), "'", " ")
                STKBRM3CAR = IfDBNull(sqlDR.Item("STKBRM3CAR"), 0)
                STKBRM3BOL = IfDBNull(sqlDR.Item("STKBRM3BOL"), 0)

                STKBRM4CAR = IfDBNull(sqlDR.Item("STKBRM4CAR"), 0)
                STKBRM4BOL = IfDBNull(sqlDR.Item("STKBRM4BOL"), 0)

                STKBIRIM5 = Replace(IfDBNull(sqlDR.Item("STKBIRIM5"), ""), "'", " ")
                STKBRM5CAR = IfDBNull(sqlDR.Item("STKBRM5CAR"), 0)
                STKBRM5BOL = IfDBNull(sqlDR.Item("STKBRM5BOL"), 0)
                STKGRUPKOD = Replace(IfDBNull(sqlDR.Item("STKGRUPKOD"), ""), "'", " ")

                STKOZKOD1 = Replace(IfDBNull(sqlDR.Item("STKOZKOD1"), ""), "'", " ")
                STKOZKOD2 = Replace(IfDBNull(sqlDR.Item("STKOZKOD2"), ""), "'", " ")
                STKOZKOD3 = Replace(IfDBNull(sqlDR.Item("STKOZKOD3"), ""), "'", " ")
                STKOZKOD4 = Replace(IfDBNull(sqlDR.Item("STKOZKOD4"), ""), "'", " ")
                STKOZKOD5 = Replace(IfDBNull(sqlDR.Item("STKOZKOD5"), ""), "'", " ")
                STKCINSI2 = Replace(IfDBNull(sqlDR.Item("STKCINSI2"), ""), "'", " ")
                STKCINSI3 = Replace(IfDBNull(sqlDR.Item("STKCINSI3"), ""), "'", " ")
                STKBIRIM4 = Replace(IfDBNull(sqlDR.Item("STKBIRIM4"), ""), "'", " ")
                STKBAKIYE2 = IfDBNull(sqlDR.Item("STKBAKIYE2"), 0)

                STKACIK1 = Replace(IfDBNull(sqlDR.Item("STKACIK1"), ""), "'", " ")
                STKACIK2 = Replace(IfDBNull(sqlDR.Item("STKACIK2"), ""), "'", " ")
                STKACIK3 = Replace(IfDBNull(sqlDR.Item("STKACIK3"), ""), "'", " ")
                STKACIK4 = Replace(IfDBNull(sqlDR.Item("STKACIK4"), ""), "'", " ")
                STKACIK5 = Replace(IfDBNull(sqlDR.Item("STKACIK5"), ""), "'", " ")
                STKSEVNO = IfDBNull(sqlDR.Item("STKSEVNO"), 0)

                STKGENISK1 = IfDBNull(sqlDR.Item("STKGENISK1"), 0)
                STKGENISK2 = IfDBNull(sqlDR.Item("STKGENISK2"), 0)
                STKGENISK3 = IfDBNull(sqlDR.Item("STKGENISK3"), 0)
                STKCALFLAG = IfDBNull(sqlDR.Item("STKCALFLAG"), 0)
                STKINDKONT = IfDBNull(sqlDR.Item("STKINDKONT"), 0)
                STKFIYDEGALFLAG = IfDBNull(sqlDR.Item("STKFIYDEGALFLAG"), 0)
                STKFIYDEGSATFLAG = IfDBNull(sqlDR.Item("STKFIYDEGSATFLAG"), 0)
                STKIADEALFLAG = IfDBNull(sqlDR.Item("STKIADEALFLAG"), 0)
                STKIADESATFLAG = IfDBNull(sqlDR.Item("STKIADESATFLAG"), 0)

                STKBAKIYE3 = IfDBNull(sqlDR.Item("STKBAKIYE3"), 0)
                STKBAKIYE4 = IfDBNull(sqlDR.Item("STKBAKIYE4"), 0)
                STKBAKIYE5 = IfDBNull(sqlDR.Item("STKBAKIYE5"), 0)
            End If
            sqlDR.Close()
            Select_Online = True
            If bConnFlag Then
                StopDBConn()
            End If
        End With
    End Function

    ''' <summary>
    ''' Pushes the current fields to the server table STKKART as either an insert or an update,
    ''' depending on whether a row with this STKKOD already exists there. It first requires dbConnCE
    ''' to be open and then StartDBConn to succeed; if either check fails, it shows a message and
    ''' returns False. MID, bTransfer and dteEditDate are not sent. It returns True on success, and
    ''' any runtime error after the handler is set lands on L0.
    ''' </summary>
    Public Function UploadToServer() As Boolean
        ' From here on, any error, including a rejected insert or update, jumps to L0 with its
        ' details in Err.
        On Error GoTo L0
        Dim bConnFlag As Boolean
        Dim bInsertFlag As Boolean
        Dim sqlSelectCMD As New SqlClient.SqlCommand
        Dim sqlDR As SqlClient.SqlDataReader

        UploadToServer = False
        If dbConnCE.State <> ConnectionState.Open Then
            MsgBox("Yerel veri tabanı bağlantısı yok!")
            Exit Function
        End If

        bConnFlag = False
        If StartDBConn() = False Then
            MsgBox("Uzak sunucu bağlantısı yapılamadı!")
            Exit Function
        End If
        bConnFlag = True

        With sqlSelectCMD
            .Connection = dbConn
            .Connection = dbConn

            ' One row is enough to decide existence: bInsertFlag starts True and turns False if
            ' Read returns a row. The reader is closed before the same command object is reused
            ' with new text for the write.
            .CommandText = "SELECT TOP 1 STKKOD FROM STKKART  WHERE STKKOD = '" & SqlText(STKKOD) & "'"
            sqlDR = .ExecuteReader
            bInsertFlag = True
            If sqlDR.Read Then
                bInsertFlag = False
            End If
            sqlDR.Close()
        End With
        If bInsertFlag = True Then
            With sqlSelectCMD
                ' The column and VALUES lists mirror Insert_Local without bTransfer and
                ' dteEditDate. Any server column not listed receives whatever default the server
                ' table defines.
                .CommandText = "INSERT INTO STKKART " & _
                  "(STKKOD, STKCINSI,STKBIRIM,STKBAKIYE,STKGENKDVNO,STKOTVORAN,STKOTVTUTAR,STKREZGIRSIPMIK, " & _
                  "STKREZGIRSIPTUT,STKREZCIKSIPMIK,STKREZCIKSIPTUT,STKREZGIRURTMIK,STKREZGIRURTTUT,STKREZCIKURTMIK,STKBIRIM2, " & _
                  "STKBRM2CAR,STKBRM2BOL,STKBIRIM3,STKBRM3CAR,STKBRM3BOL,STKBRM4CAR,STKBRM4BOL, " & _
                  "STKBIRIM5,STKBRM5CAR,STKBRM5BOL,STKGRUPKOD,STKOZKOD1,STKOZKOD2,STKOZKOD3, " & _
                  "STKOZKOD4,STKOZKOD5,STKCINSI2,STKCINSI3,STKBIRIM4,STKBAKIYE2,STKACIK1, " & _
                  "STKACIK2,STKACIK3,STKACIK4,STKACIK5,STKSEVNO, " & _
                  "STKGENISK1,STKGENISK2,STKGENISK3,STKCALFLAG,STKINDKONT,STKFIYDEGALFLAG,STKFIYDEGSATFLAG,STKIADEALFLAG,STKIADESATFLAG,STKBAKIYE3,STKBAKIYE4,STKBAKIYE5) " & _
                  "VALUES (" & _
                  "'" & SqlText(Trim(STKKOD)) & "', '" & SqlText(Trim(STKCINSI)) & "','" & SqlText(Trim(STKBIRIM)) & "'," & CommaToPoint(STKBAKIYE) & "," & STKGENKDVNO & "," & CommaToPoint(STKOTVORAN) & "," & CommaToPoint(STKOTVTUTAR) & "," & CommaToPoint(STKREZGIRSIPMIK) & ", " & _
                  "" & CommaToPoint(STKREZGIRSIPTUT) & "," & CommaToPoint(STKREZCIKSIPMIK) & "," & CommaToPoint(STKREZCIKSIPTUT) & "," & CommaToPoint(STKREZGIRURTMIK) & "," & CommaToPoint(STKREZGIRURTTUT) & "," & CommaToPoint(STKREZCIKURTMIK) & ",'" & SqlText(Trim(STKBIRIM2)) & "', " & _
                  "" & CommaToPoint(STKBRM2CAR) & "," & CommaToPoint(STKBRM2BOL) & ",'" & SqlText(Trim(STKBIRIM3)) & "'," & CommaToPoint(STKBRM3CAR) & "," & CommaToPoint(STKBRM3BOL) & "," & CommaToPoint(STKBRM4CAR) & "," & CommaToPoint(STKBRM4BOL) & ", " & _
                  "'" & SqlText(Trim(STKBIRIM5)) & "'," & CommaToPoint(STKBRM5CAR) & "," & CommaToPoint(STKBRM5BOL) & ",'" & SqlText(Trim(STKGRUPKOD)) & "','" & SqlText(Trim(STKOZKOD1)) & "','" & SqlText(Trim(STKOZKOD2)) & "','" & SqlText(Trim(STKOZKOD3)) & "', " & _
                  "'" & SqlText(Trim(STKOZKOD4)) & "','" & SqlText(Trim(STKOZKOD5)) & "','" & SqlText(Trim(STKCINSI2)) & "','" & SqlText(Trim(STKCINSI3)) & "','" & SqlText(Trim(STKBIRIM4)) & "'," & CommaToPoint(STKBAKIYE2) & ",'" & SqlText(Trim(STKACIK1)) & "', " & _
                  "'" & SqlText(Trim(STKACIK2)) & "','" & SqlText(Trim(STKACIK3)) & "','" & SqlText(Trim(STKACIK4)) & "','" & SqlText(Trim(STKACIK5)) & "'," & STKSEVNO & " , " & CommaToPoint(STKGENISK1) & ", " & CommaToPoint(STKGENISK2) & ", " & CommaToPoint(STKGENISK3) & ", " & STKCALFLAG & ", " & STKINDKONT & ", " & STKFIYDEGALFLAG & ", " & STKFIYDEGSATFLAG & ", " & STKIADEALFLAG & ", " & STKIADESATFLAG & "," & CommaToPoint(STKBAKIYE3) & "," & CommaToPoint(STKBAKIYE4) & "," & CommaToPoint(STKBAKIYE5) & ")"
                .ExecuteNonQuery()
                .Dispose()
            End With
        Else
            With sqlSelectCMD
                ' Overwrites every listed server column, STKKOD included, on rows matching the
                ' code, and leaves the other server columns as they were. The server's STKBAKIYE5
                ' is the last SET item, with no trailing comma before WHERE.
                .CommandText = "UPDATE STKKART " & _
                "SET " & _
                "STKKOD = '" & SqlText(Trim(STKKOD)) & "'," & _
                "STKCINSI = '" & SqlText(Trim(STKCINSI)) & "'," & _
                "STKBIRIM = '" & SqlText(Trim(STKBIRIM)) & "'," & _
                "STKBAKIYE = " & CommaToPoint(STKBAKIYE) & "," & _
                "STKGENKDVNO = " & STKGENKDVNO & "," & _
                "STKOTVORAN = " & CommaToPoint(STKOTVORAN) & "," & _
                "STKOTVTUTAR = " & CommaToPoint(STKOTVTUTAR) & "," & _
                "STKREZGIRSIPMIK = " & CommaToPoint(STKREZGIRSIPMIK) & "," & _
                "STKREZGIRSIPTUT = " & CommaToPoint(STKREZGIRSIPTUT) & "," & _
                "STKREZCIKSIPMIK = " & CommaToPoint(STKREZCIKSIPMIK) & "," & _
                "STKREZCIKSIPTUT = " & CommaToPoint(STKREZCIKSIPTUT) & "," & _
                "STKREZGIRURTMIK = " & CommaToPoint(STKREZGIRURTMIK) & "," & _
                "STKREZGIRURTTUT = " & CommaToPoint(STKREZGIRURTTUT) & "," & _
                "STKREZCIKURTMIK = " & CommaToPoint(STKREZCIKURTMIK) & "," & _
                "STKBIRIM2 = '" & SqlText(Trim(STKBIRIM2)) & "'," & _
                "STKBRM2CAR = " & CommaToPoint(STKBRM2CAR) & "," & _
                "STKBRM2BOL = " & CommaToPoint(STKBRM2BOL) & "," & _
                "STKBIRIM3 = '" & SqlText(Trim(STKBIRIM3)) & "'," & _
                "STKBRM3CAR = " & CommaToPoint(STKBRM3CAR) & "," & _
                "STKBRM3BOL = " & CommaToPoint(STKBRM3BOL) & "," & _
                "STKBRM4CAR = " & CommaToPoint(STKBRM4CAR) & "," & _
                "STKBRM4BOL = " & CommaToPoint(STKBRM4BOL) & "," & _
                "STKBIRIM5 = '" & SqlText(Trim(STKBIRIM5)) & "'," & _
                "STKBRM5CAR = " & CommaToPoint(STKBRM5CAR) & "," & _
                "STKBRM5BOL = " & CommaToPoint(STKBRM5BOL) & "," & _
                "STKGRUPKOD = '" & SqlText(Trim(STKGRUPKOD)) & "'," & _
                "STKOZKOD1 = '" & SqlText(Trim(STKOZKOD1)) & "'," & _
                "STKOZKOD2 = '" & SqlText(Trim(STKOZKOD2)) & "'," & _
                "STKOZKOD3 = '" & SqlText(Trim(STKOZKOD3)) & "'," & _
                "STKOZKOD4 = '" & SqlText(Trim(STKOZKOD4)) & "'," & _
                "STKOZKOD5 = '" & SqlText(Trim(STKOZKOD5)) & "'," & _
                "STKCINSI2 = '" & SqlText(Trim(STKCINSI2)) & "'," & _
                "STKCINSI3 = '" & SqlText(Trim(STKCINSI3)) & "'," & _
                "STKBIRIM4 = '" & SqlText(Trim(STKBIRIM4)) & "'," & _
                "STKBAKIYE2 = " & CommaToPoint(STKBAKIYE2) & "," & _
                "STKACIK1 = '" & SqlText(Trim(STKACIK1)) & "'," & _
                "STKACIK2 = '" & SqlText(Trim(STKACIK2)) & "'," & _
                "STKACIK3 = '" & SqlText(Trim(STKACIK3)) & "'," & _
                "STKACIK4 = '" & SqlText(Trim(STKACIK4)) & "'," & _
                "STKACIK5 = '" & SqlText(Trim(STKACIK5)) & "'," & _
                "STKSEVNO = " & STKSEVNO & "," & _
                "STKGENISK1 = " & CommaToPoint(STKGENISK1) & "," & _
                            "STKGENISK2 = " & CommaToPoint(STKGENISK2) & "," & _
                            "STKGENISK3 = " & CommaToPoint(STKGENISK3) & "," & _
                            "STKCALFLAG = " & STKCALFLAG & "," & _
                            "STKINDKONT = " & STKINDKONT & "," & _
                            "STKFIYDEGALFLAG = " & STKFIYDEGALFLAG & "," & _
                            "STKFIYDEGSATFLAG = " & STKFIYDEGSATFLAG & "," & _
                            "STKIADEALFLAG = " & STKIADEALFLAG & "," & _
                            "STKIADESATFLAG = " & STKIADESATFLAG & "," & _
                            "STKBAKIYE3 = " & CommaToPoint(STKBAKIYE3) & "," & _
                            "STKBAKIYE4 = " & CommaToPoint(STKBAKIYE4) & "," & _
                            "STKBAKIYE5 = " & CommaToPoint(STKBAKIYE5) & _
                " WHERE STKKOD = '" & SqlText(STKKOD) & "'"
                .ExecuteNonQuery()
                .Dispose()
            End With
        End If
        ' The remote connection is closed before returning. Return True leaves here, so the L0
        ' block below runs only after an error.
        If bConnFlag Then
            StopDBConn()
        End If
        Return True
' On the error path the result becomes False and the error number and description are shown. The
' remote connection is closed only if StartDBConn had succeeded, which bConnFlag records.
L0:
        UploadToServer = False
        MsgBox("Hata:" & Err.Number & "-" & Err.Description)
        If bConnFlag Then StopDBConn()
    End Function
    ''' <summary>
    ''' Copies server stock rows into tbSTKKART by loading each row into the fields and calling
    ''' Insert_Local. With bOnlyModified False it reads all STKKART rows, or with
    ''' bKaldigiYerdenDevanEt True only codes above the largest local code. With bOnlyModified True
    ''' it reads only codes that have a tbCHANGE_STKKART entry dated at or after the newest local
    ''' dteEditDate, deleting each local copy before reinserting it. It returns True when the loop
    ''' finishes, and False if the connection fails or a local delete throws.
    ''' </summary>
    Public Function Download_All_FromServer(Optional ByVal bOnlyModified As Boolean = False, Optional ByVal bKaldigiYerdenDevanEt As Boolean = False) As Boolean
        Dim bConnFlag As Boolean
        Dim sWhere1 As String
        Dim sWhere2 As String
        Dim sSQLSTR As String
        Dim sqlSelectCMD As New SqlClient.SqlCommand
        Dim sqlSelectLocalCMD As SqlCeCommand
        Dim sqlDR As SqlClient.SqlDataReader
        Dim sqlDRLocal As SqlCeDataReader

        Dim sqlDA As SqlClient.SqlDataAdapter

        Download_All_FromServer = False

        bConnFlag = False
        If StartDBConn() = False Then
            MsgBox("Uzak sunucu bağlantısı yapılamadı!")
            Exit Function
        End If
        bConnFlag = True
        ' In full mode no local rows are deleted. A code already present locally is therefore
        ' added again as a new row, unless the resume filter excludes it.
        If bOnlyModified = False Then
            sqlSelectLocalCMD = New SqlCeCommand
            sqlSelectLocalCMD.Connection = dbConnCE
            If bKaldigiYerdenDevanEt = True Then
                ' An aggregate query returns one row even on an empty table, so Read succeeds and
                ' an empty table gives a NULL maximum, for which "" is the fallback. For example,
                ' a local maximum of "A100" makes the server return only codes that sort after
                ' "A100". Because the full query orders by STKKOD, an interrupted run picks up
                ' after the last code it inserted.
                sqlSelectLocalCMD.CommandText = "SELECT MAX(STKKOD) as MAX_STKKOD FROM tbSTKKART WHERE 1=1 "
                sqlDRLocal = sqlSelectLocalCMD.ExecuteReader
                If sqlDRLocal.Read Then
                    sWhere1 = "AND STKKART.STKKOD > @MAX_STKKOD"
                    ' The parameter is added to sqlSelectCMD, which runs both the COUNT and the
                    ' row query below, so both apply the same filter.
                    sqlSelectCMD.Parameters.Add("@MAX_STKKOD", SqlDbType.NVarChar).Value = CStr(IfDBNull(sqlDRLocal.Item("MAX_STKKOD"), ""))
                End If
                sqlDRLocal.Close()
                sqlDRLocal.Dispose()
            End If
            sqlSelectLocalCMD.Dispose()
        Else
            sqlSelectLocalCMD = New SqlCeCommand
            sqlSelectLocalCMD.Connection = dbConnCE
            ' In modified mode the newest local dteEditDate becomes the lower bound. The
            ' comparison is >=, so changes stamped at exactly that moment are fetched again, and
            ' the delete before each insert keeps them from being duplicated. An empty local table
            ' gives NULL, which is replaced by DateSerial(1899, 12, 30) before formatting.
            sqlSelectLocalCMD.CommandText = "SELECT MAX(dteEditDate) as MAX_EDITDATE FROM tbSTKKART"
            sqlDRLocal = sqlSelectLocalCMD.ExecuteReader
            If sqlDRLocal.Read Then
                sWhere1 = " AND dteEditDate >= " & SQLDateTime(IfDBNull(sqlDRLocal.Item("MAX_EDITDATE"), DateSerial(1899, 12, 30))) & ""
            End If
            sqlDRLocal.Close()
            sqlDRLocal.Dispose()
            sqlSelectLocalCMD.Dispose()
        End If

        With sqlSelectCMD
            .Connection = dbConn
            ' Counts the rows the main query will return, using the same join type and filters,
            ' and stores the count as the progress total. The join yields one row per matching
            ' change entry, so the count and the loop both count joined rows.
            ' glb_ProsesActiveRecord is reset to 0 and increases by one per row read.
            .CommandText = "SELECT COUNT(*) ToplamKayit  FROM STKKART " & CStr(IIf(bOnlyModified = True, "INNER", "LEFT OUTER")) & " JOIN  tbCHANGE_STKKART ON tbCHANGE_STKKART.STKKOD =STKKART.STKKOD WHERE 1=1 " & sWhere1 & sFilterX & sWhere2 & ""
            glb_ProsesMaxRecord = IfDBNull(.ExecuteScalar, 0)
            glb_ProsesActiveRecord = 0
            If bOnlyModified = True Then
                ' The INNER JOIN keeps only codes present in tbCHANGE_STKKART. Rows come ordered
                ' by change date and then code, and dteEditDate is taken from the change table.
                sSQLSTR = "SELECT      STKKART.STKKOD, STKKART.STKCINSI, STKKART.STKBIRIM, STKKART.STKBAKIYE, STKKART.STKGENKDVNO, STKKART.STKOTVORAN, " & _
     "     STKKART.STKOTVTUTAR, STKKART.STKREZGIRSIPMIK, STKKART.STKREZGIRSIPTUT, STKKART.STKREZCIKSIPMIK, STKKART.STKREZCIKSIPTUT, " & _
     "     STKKART.STKREZGIRURTMIK, STKKART.STKREZGIRURTTUT, STKKART.STKREZCIKURTMIK, STKKART.STKBIRIM2, STKKART.STKBRM2CAR, " & _
     "      STKKART.STKBRM2BOL, STKKART.STKBIRIM3, STKKART.STKBRM3CAR, STKKART.STKBRM3BOL, STKKART.STKBRM4CAR, STKKART.STKBRM4BOL, " & _
     "      STKKART.STKBIRIM5, STKKART.STKBRM5CAR, STKKART.STKBRM5BOL, STKKART.STKGRUPKOD, STKKART.STKOZKOD1, STKKART.STKOZKOD2, " & _
     "      STKKART.STKOZKOD3, STKKART.STKOZKOD4, STKKART.STKOZKOD5, STKKART.STKCINSI2, STKKART.STKCINSI3, STKKART.STKBIRIM4, " & _
     "      STKKART.STKBAKIYE2, STKKART.STKACIK1, STKKART.STKACIK2, STKKART.STKACIK3, STKKART.STKACIK4, STKKART.STKACIK5, " & _
                  "  STKKART.STKSEVNO,STKKART.STKGENISK1, STKKART.STKGENISK2, STKKART.STKGENISK3, STKKART.STKCALFLAG, STKKART.STKINDKONT, " & _
                  " STKKART.STKFIYDEGALFLAG, STKKART.STKFIYDEGSATFLAG, STKKART.STKIADEALFLAG, STKKART.STKIADESATFLAG,STKKART.STKBAKIYE3,STKKART.STKBAKIYE4,STKKART.STKBAKIYE5  ,tbCHANGE_STKKART.dteEditDate FROM STKKART INNER JOIN  tbCHANGE_STKKART ON tbCHANGE_STKKART.STKKOD =STKKART.STKKOD WHERE 1=1 " & sWhere1 & sFilterX & sWhere2 & " ORDER BY tbCHANGE_STKKART.dteEditDate,STKKART.STKKOD"
            Else
                ' The LEFT OUTER JOIN keeps every server code, and ISNULL gives codes without a
                ' change entry a fixed dteEditDate. Rows are ordered by STKKOD, which the resume
                ' filter's MAX(STKKOD) depends on to know where the last run stopped.
                sSQLSTR = "SELECT      STKKART.STKKOD, STKKART.STKCINSI, STKKART.STKBIRIM, STKKART.STKBAKIYE, STKKART.STKGENKDVNO, STKKART.STKOTVORAN, " & _
     "     STKKART.STKOTVTUTAR, STKKART.STKREZGIRSIPMIK, STKKART.STKREZGIRSIPTUT, STKKART.STKREZCIKSIPMIK, STKKART.STKREZCIKSIPTUT, " & _
     "     STKKART.STKREZGIRURTMIK, STKKART.STKREZGIRURTTUT, STKKART.STKREZCIKURTMIK, STKKART.STKBIRIM2, STKKART.STKBRM2CAR, " & _
     "      STKKART.STKBRM2BOL, STKKART.STKBIRIM3, STKKART.STKBRM3CAR, STKKART.STKBRM3BOL, STKKART.STKBRM4CAR, STKKART.STKBRM4BOL, " & _
     "      STKKART.STKBIRIM5, STKKART.STKBRM5CAR, STKKART.STKBRM5BOL, STKKART.STKGRUPKOD, STKKART.STKOZKOD1, STKKART.STKOZKOD2, " & _
     "      STKKART.STKOZKOD3, STKKART.STKOZKOD4, STKKART.STKOZKOD5, STKKART.STKCINSI2, STKKART.STKCINSI3, STKKART.STKBIRIM4, " & _
     "      STKKART.STKBAKIYE2, STKKART.STKACIK1, STKKART.STKACIK2, STKKART.STKACIK3, STKKART.STKACIK4, STKKART.STKACIK5, " & _
                  "  STKKART.STKSEVNO,STKKART.STKGENISK1, STKKART.STKGENISK2, STKKART.STKGENISK3, STKKART.STKCALFLAG, STKKART.STKINDKONT, " & _
                  "STKKART.STKFIYDEGALFLAG, STKKART.STKFIYDEGSATFLAG, STKKART.STKIADEALFLAG, STKKART.STKIADESATFLAG  ,ISNULL(tbCHANGE_STKKART.dteEditDate, CONVERT(datetime, '1900.01.01', 102)) as dteEditDate,STKKART.STKBAKIYE3,STKKART.STKBAKIYE4,STKKART.STKBAKIYE5  FROM STKKART LEFT OUTER JOIN  tbCHANGE_STKKART ON tbCHANGE_STKKART.STKKOD =STKKART.STKKOD WHERE 1=1 " & sWhere1 & sFilterX & sWhere2 & " ORDER BY STKKART.STKKOD"
            End If
            .CommandText = sSQLSTR
            sqlDR = .ExecuteReader
            While sqlDR.Read
                glb_ProsesActiveRecord += 1

                ' Each row overwrites the fields in place, so after the loop this object holds the
                ' last downloaded row.
                STKKOD = Replace(IfDBNull(sqlDR.Item("STKKOD"), ""), "'", " ")
                STKCINSI = Replace(IfDBNull(sqlDR.Item("STKCINSI"), ""), "'", " ")
                STKBIRIM = Replace(IfDBNull(sqlDR.Item("STKBIRIM"), ""), "'", " ")

                STKBAKIYE = IfDBNull(sqlDR.Item("STKBAKIYE"), 0)
                STKGENKDVNO = IfDBNull(sqlDR.Item("STKGENKDVNO"), 0)

                STKOTVORAN = IfDBNull(sqlDR.Item("STKOTVORAN"), 0)
                STKOTVTUTAR = IfDBNull(sqlDR.Item("STKOTVTUTAR"), 0)

                STKREZGIRSIPMIK = IfDBNull(sqlDR.Item("STKREZGIRSIPMIK"), 0)
                STKREZGIRSIPTUT = IfDBNull(sqlDR.Item("STKREZGIRSIPTUT"), 0)
                STKREZCIKSIPMIK = IfDBNull(sqlDR.Item("STKREZCIKSIPMIK"), 0)
                STKREZCIKSIPTUT = IfDBNull(sqlDR.Item("STKREZCIKSIPTUT"), 0)
                STKREZGIRURTMIK = IfDBNull(sqlDR.Item("STKREZGIRURTMIK"), 0)
                STKREZGIRURTTUT = IfDBNull(sqlDR.Item("STKREZGIRURTTUT"), 0)
                STKREZCIKURTMIK = IfDBNull(sqlDR.Item("STKREZCIKURTMIK"), 0)

                STKBIRIM2 = Replace(IfDBNull(sqlDR.Item("STKBIRIM2"), ""), "'", " ")
                STKBRM2CAR = IfDBNull(sqlDR.Item("STKBRM2CAR"), 0)
                STKBRM2BOL = IfDBNull(sqlDR.Item("STKBRM2BOL"), 0)

                STKBIRIM3 = Replace(IfDBNull(sqlDR.Item("STKBIRIM3"), ""), "'", " ")
                STKBRM3CAR = IfDBNull(sqlDR.Item("STKBRM3CAR"), 0)
                STKBRM3BOL = IfDBNull(sqlDR.Item("STKBRM3BOL"), 0)

                STKBRM4CAR = IfDBNull(sqlDR.Item("STKBRM4CAR"), 0)
                STKBRM4BOL = IfDBNull(sqlDR.Item("STKBRM4BOL"), 0)

                STKBIRIM5 = Replace(IfDBNull(sqlDR.Item("STKBIRIM5"), ""), "'", " ")
                STKBRM5CAR = IfDBNull(sqlDR.Item("STKBRM5CAR"), 0)
                STKBRM5BOL = IfDBNull(sqlDR.Item("STKBRM5BOL"), 0)
                STKGRUPKOD = Replace(IfDBNull(sqlDR.Item("STKGRUPKOD"), ""), "'", " ")

                STKOZKOD1 = Replace(IfDBNull(sqlDR.Item("STKOZKOD1"), ""), "'", " ")
                STKOZKOD2 = Replace(IfDBNull(sqlDR.Item("STKOZKOD2"), ""), "'", " ")
                STKOZKOD3 = Replace(IfDBNull(sqlDR.Item("STKOZKOD3"), ""), "'", " ")
                STKOZKOD4 = Replace(IfDBNull(sqlDR.Item("STKOZKOD4"), ""), "'", " ")
                STKOZKOD5 = Replace(IfDBNull(sqlDR.Item("STKOZKOD5"), ""), "'", " ")
                STKCINSI2 = Replace(IfDBNull(sqlDR.Item("STKCINSI2"), ""), "'", " ")
                STKCINSI3 = Replace(IfDBNull(sqlDR.Item("STKCINSI3"), ""), "'", " ")
                STKBIRIM4 = Replace(IfDBNull(sqlDR.Item("STKBIRIM4"), ""), "'", " ")
                STKBAKIYE2 = IfDBNull(sqlDR.Item("STKBAKIYE2"), 0)

                STKACIK1 = Replace(IfDBNull(sqlDR.Item("STKACIK1"), ""), "'", " ")
                STKACIK2 = Replace(IfDBNull(sqlDR.Item("STKACIK2"), ""), "'", " ")
                STKACIK3 = Replace(IfDBNull(sqlDR.Item("STKACIK3"), ""), "'", " ")
                STKACIK4 = Replace(IfDBNull(sqlDR.Item("STKACIK4"), ""), "'", " ")
                STKACIK5 = Replace(IfDBNull(sqlDR.Item("STKACIK5"), ""), "'", " ")
                STKSEVNO = IfDBNull(sqlDR.Item("STKSEVNO"), 0)

                ' This fallback date matches the one the constructor sets.
                dteEditDate = IfDBNull(sqlDR.Item("dteEditDate"), DateSerial(1900, 1, 1))

                STKGENISK1 = IfDBNull(sqlDR.Item("STKGENISK1"), 0)
                STKGENISK2 = IfDBNull(sqlDR.Item("STKGENISK2"), 0)
                STKGENISK3 = IfDBNull(sqlDR.Item("STKGENISK3"), 0)
                STKCALFLAG = IfDBNull(sqlDR.Item("STKCALFLAG"), 0)
                STKINDKONT = IfDBNull(sqlDR.Item("STKINDKONT"), 0)
                STKFIYDEGALFLAG = IfDBNull(sqlDR.Item("STKFIYDEGALFLAG"), 0)
                STKFIYDEGSATFLAG = IfDBNull(sqlDR.Item("STKFIYDEGSATFLAG"), 0)
                STKIADEALFLAG = IfDBNull(sqlDR.Item("STKIADEALFLAG"), 0)
                STKIADESATFLAG = IfDBNull(sqlDR.Item("STKIADESATFLAG"), 0)

                STKBAKIYE3 = IfDBNull(sqlDR.Item("STKBAKIYE3"), 0)
                STKBAKIYE4 = IfDBNull(sqlDR.Item("STKBAKIYE4"), 0)
                STKBAKIYE5 = IfDBNull(sqlDR.Item("STKBAKIYE5"), 0)

                ' In modified mode the existing local copy is removed first, keyed on the same
                ' apostrophe-replaced code that Insert_Local will write. The reinsert then
                ' replaces the old row rather than adding a second one.
                If bOnlyModified = True Then
                    Try
                        sqlSelectLocalCMD = New SqlCeCommand
                        sqlSelectLocalCMD.Connection = dbConnCE
                        sqlSelectLocalCMD.CommandText = "DELETE FROM tbSTKKART WHERE STKKOD ='" & Replace(IfDBNull(sqlDR.Item("STKKOD"), ""), "'", " ") & "'"
                        sqlSelectLocalCMD.ExecuteNonQuery()
                    Catch sqlExp As System.Data.SqlServerCe.SqlCeException
                        MsgBox(sqlExp.Message)
                        sqlSelectLocalCMD.Dispose()
                        sqlDR.Close()
                        sqlSelectCMD.Dispose()
                        GoTo L1
                    Finally
                        sqlSelectLocalCMD.Dispose()
                    End Try
                End If
                ' Writes the current fields as a new local row. DoEvents then lets the UI process
                ' pending messages, such as progress repaints, between rows.
                Insert_Local()
                Application.DoEvents()
            End While
            sqlDR.Close()
        End With
        sqlSelectCMD.Dispose()
        ' Reached only after every row has been read. L1 below is shared with the delete-failure
        ' path, so both paths close the remote connection.
        Download_All_FromServer = True
L1:
        If bConnFlag Then
            StopDBConn()
        End If
    End Function

    ''' <summary>
    ''' Resets every field to an empty string, zero or the fixed date, leaving sFilterX unset.
    ''' Unless bNoControl is True, it then checks INFORMATION_SCHEMA for tbSTKKART on an open
    ''' dbConnCE and creates the table if it is missing. A plain New therefore leaves the local
    ''' table ready for the other methods. If the connection is closed, the check is skipped
    ''' silently.
    ''' </summary>
    Public Sub New(Optional ByVal bNoControl As Boolean = False)
        STKKOD = ""

        STKCINSI = ""
        STKBIRIM = ""

        STKBAKIYE = 0
        STKGENKDVNO = 0

        STKOTVORAN = 0
        STKOTVTUTAR = 0

        STKREZGIRSIPMIK = 0
        STKREZGIRSIPTUT = 0
        STKREZCIKSIPMIK = 0
        STKREZCIKSIPTUT = 0
        STKREZGIRURTMIK = 0
        STKREZGIRURTTUT = 0
        STKREZCIKURTMIK = 0

        STKBIRIM2 = ""

        STKBRM2CAR = 0
        STKBRM2BOL = 0

        STKBIRIM3 = ""
        STKBRM3CAR = 0
        STKBRM3BOL = 0

        STKBRM4CAR = 0
        STKBRM4BOL = 0

        STKBIRIM5 = ""
        STKBRM5CAR = 0
        STKBRM5BOL = 0
        STKGRUPKOD = ""

        STKOZKOD1 = ""
        STKOZKOD2 = ""
        STKOZKOD3 = ""
        STKOZKOD4 = ""
        STKOZKOD5 = ""
        STKCINSI2 = ""
        STKCINSI3 = ""
        STKBIRIM4 = ""
        STKBAKIYE2 = 0


        STKBAKIYE3 = 0
        STKBAKIYE4 = 0
        STKBAKIYE5 = 0
        STKACIK1 = ""
        STKACIK2 = ""
        STKACIK3 = ""
        STKACIK4 = ""

        STKACIK5 = ""
        STKSEVNO = 0
        dteEditDate = DateSerial(1900, 1, 1)

        STKGENISK1 = 0
        STKGENISK2 = 0
        STKGENISK3 = 0

        STKCALFLAG = 0
        STKINDKONT = 0
        STKFIYDEGALFLAG = 0
        STKFIYDEGSATFLAG = 0
        STKIADEALFLAG = 0
        STKIADESATFLAG = 0
        If bNoControl = True Then
            Exit Sub
        End If
        If dbConnCE.State <> ConnectionState.Open Then
            Exit Sub
        End If
        Dim sqlSelectCMD As New SqlCeCommand
        Dim bFound As Boolean
        Dim sqlDR As SqlCeDataReader
        bFound = False
        With sqlSelectCMD
            .Connection = dbConnCE
            ' Any returned row means the table exists; the columns themselves are not inspected,
            ' so an existing table with a different layout is left as it is.
            .CommandText = "SELECT * FROM INFORMATION_SCHEMA.TABLES WHERE TABLE_NAME ='tbSTKKART'"
            sqlDR = .ExecuteReader
            If sqlDR.Read Then
                bFound = True
            End If
            sqlDR.Close()
            sqlDR.Dispose()
            .Dispose()
        End With
        If bFound = False Then
            CreateTable_Local()
        End If
    End Sub
    ''' <summary>
    ''' Drops tbSTKKART if the local connection is open and the table exists, and does nothing
    ''' otherwise. The existence check avoids the error DROP TABLE raises for a missing table. A
    ''' later New without bNoControl recreates the table empty.
    ''' </summary>
    Public Sub DropTable()
        If dbConnCE.State <> ConnectionState.Open Then
            Exit Sub
        End If
        Dim sqlSelectCMD As New SqlCeCommand
        Dim bFound As Boolean
        Dim sqlDR As SqlCeDataReader
        bFound = False
        With sqlSelectCMD
            .Connection = dbConnCE
            .CommandText = "SELECT * FROM INFORMATION_SCHEMA.TABLES WHERE TABLE_NAME ='tbSTKKART'"
            sqlDR = .ExecuteReader
            If sqlDR.Read Then
                bFound = True
            End If
            sqlDR.Close()
            sqlDR.Dispose()
            .Dispose()
        End With
        If bFound = True Then
            ' A new command object is created because the one used for the check was disposed.
            sqlSelectCMD = New SqlCeCommand
            With sqlSelectCMD
                .Connection = dbConnCE
                .CommandText = "DROP TABLE tbSTKKART"
                .ExecuteNonQuery()
                .Dispose()
            End With
        End If
    End Sub
End Class
