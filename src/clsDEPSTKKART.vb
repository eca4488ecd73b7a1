Imports PrilaLio.modUtility
''' <summary>
''' Holds one row of tbDEPSTKKART, identified by the pair DEPSTKSTKKOD and DEPSTKDEPOKOD, and moves
''' it between the local SQL Server CE database (dbConnCE) and the server table DEPSTKKART (dbConn).
''' Every read, update, delete and existence check matches on both codes together. No method here
''' matches on MID.
''' </summary>
Public Class clsDEPSTKKART
    ''' <summary>
    ''' First half of the row key. Update_Local, Delete_Local, Select_Local, Select_Online and
    ''' UploadToServer all compare it together with DEPSTKDEPOKOD. A Nothing value is sent as an
    ''' empty string.
    ''' </summary>
    Public DEPSTKSTKKOD As String
    ''' <summary>
    ''' Second half of the row key. A row is found only when both this code and DEPSTKSTKKOD match.
    ''' </summary>
    Public DEPSTKDEPOKOD As String
    Public DEPSTKOZKOD1 As String
    Public DEPSTKOZKOD2 As String
    Public DEPSTKOZKOD3 As String
    Public DEPSTKOZKOD4 As String
    Public DEPSTKOZKOD5 As String
    Public DEPSTKACIK1 As String
    Public DEPSTKACIK2 As String
    Public DEPSTKACIK3 As String
    Public DEPSTKACIK4 As String
    Public DEPSTKACIK5 As String
    ''' <summary>
    ''' The Double fields are stored in FLOAT columns. They are not sent as parameters: each one is
    ''' written into the SQL text through CommaToPoint.
    ''' </summary>
    Public DEPSTKBAKIYE As Double
    Public DEPSTKBAKIYE2 As Double
    Public DEPSTKBAKIYE3 As Double
    Public DEPSTKBAKIYE4 As Double
    Public DEPSTKBAKIYE5 As Double
    Public DEPSTKYAOFIYAT As Double
    Public DEPSTKKRITIKSEVIYE As Double
    Public DEPSTKOPTIMALSEVIYE As Double
    Public DEPSTKBOLKODU As String
    Public DEPSTKREYKODU As String
    Public DEPSTKRAFKODU As String
    ''' <summary>
    ''' Held as Long although the column is INT. It is concatenated into the SQL text as a plain
    ''' integer, so no decimal separator is involved.
    ''' </summary>
    Public DEPSTKCALFLAG As Long
    Public DEPSTKOZELBAKIYE As Double
    Public DEPSTKOZELBAKIYE2 As Double
    Public DEPSTKOZELBAKIYE3 As Double
    Public DEPSTKOZELBAKIYE4 As Double
    Public DEPSTKOZELBAKIYE5 As Double
    Public DEPSTKREZGIRSIPMIK As Double
    Public DEPSTKREZGIRSIPTUT As Double
    Public DEPSTKREZCIKSIPMIK As Double
    Public DEPSTKREZCIKSIPTUT As Double
    Public DEPSTKREZGIRURTMIK As Double
    Public DEPSTKREZGIRURTTUT As Double
    Public DEPSTKREZCIKURTMIK As Double
    Public DEPSTKREZCIKURTTUT As Double
    
    ''' <summary>
    ''' Written to the local table by Insert_Local and Update_Local only. Neither server query in
    ''' UploadToServer reads or writes it. Download_All_FromServer leaves it unchanged, so each
    ''' downloaded row gets whatever value the instance holds, which is 0 for a fresh instance.
    ''' </summary>
    Public bTransfer As Long
    ''' <summary>
    ''' Written locally only by Insert_Local, through SQLDateTime. Update_Local does not change it,
    ''' and it is never sent to the server.
    ''' </summary>
    Public dteEditDate As Date
    ''' <summary>
    ''' Appended to the server queries in Download_All_FromServer right after "WHERE 1=1". It must
    ''' therefore be empty or begin with a condition such as " AND ...". An empty value selects
    ''' every server row.
    ''' </summary>
    Public sFilterX As String
    ''' <summary>
    ''' Creates the local table with an identity MID as primary key. The key pair is not declared
    ''' unique, so the table can hold duplicate pairs; Update_Local and Delete_Local then act on all
    ''' of them, and Select_Local reads whichever row comes first. Called from the constructor only
    ''' when the table is missing.
    ''' </summary>
    Public Function CreateTable_Local()
        Dim cmd As New SqlServerCe.SqlCeCommand
        With cmd
            .Connection = dbConnCE
            ' Text columns hold 40, 10 or 80 characters, numeric columns default to 0 and text
            ' columns default to ''. The defaults apply only to columns that an INSERT leaves out,
            ' and Insert_Local lists every column except MID.
            .CommandText = "CREATE TABLE tbDEPSTKKART(MID INT IDENTITY(1,1) PRIMARY KEY ,DEPSTKSTKKOD nVARCHAR(40)  DEFAULT '' ,DEPSTKDEPOKOD nVARCHAR(40)  DEFAULT '',DEPSTKOZKOD1 nVARCHAR(10)  DEFAULT '',DEPSTKOZKOD2 nVARCHAR(10)  DEFAULT '',DEPSTKOZKOD3 nVARCHAR(10)  DEFAULT '',DEPSTKOZKOD4 nVARCHAR(10)  DEFAULT '',DEPSTKOZKOD5 nVARCHAR(10)  DEFAULT '',DEPSTKACIK1 nVARCHAR(80)  DEFAULT '' ,DEPSTKACIK2 nVARCHAR(80)  DEFAULT '',DEPSTKACIK3 nVARCHAR(80)  DEFAULT '',DEPSTKACIK4 nVARCHAR(80)  DEFAULT '',DEPSTKACIK5 nVARCHAR(80)  DEFAULT '',DEPSTKBAKIYE FLOAT DEFAULT 0 ,DEPSTKBAKIYE2 FLOAT DEFAULT 0 ,DEPSTKBAKIYE3 FLOAT DEFAULT 0  ,DEPSTKBAKIYE4 FLOAT DEFAULT 0 ,DEPSTKBAKIYE5 FLOAT DEFAULT 0 ,DEPSTKYAOFIYAT FLOAT DEFAULT 0 ,DEPSTKKRITIKSEVIYE FLOAT DEFAULT 0 ,DEPSTKOPTIMALSEVIYE FLOAT DEFAULT 0 ,DEPSTKBOLKODU nVARCHAR(40)  DEFAULT '',DEPSTKREYKODU nVARCHAR(40)  DEFAULT '' ,DEPSTKRAFKODU nVARCHAR(40)  DEFAULT '',DEPSTKCALFLAG INT DEFAULT 0 ,DEPSTKOZELBAKIYE FLOAT DEFAULT 0 ,DEPSTKOZELBAKIYE2 FLOAT DEFAULT 0 ,DEPSTKOZELBAKIYE3 FLOAT DEFAULT 0 ,DEPSTKOZELBAKIYE4 FLOAT DEFAULT 0 ,DEPSTKOZELBAKIYE5 FLOAT DEFAULT 0  ,DEPSTKREZGIRSIPMIK FLOAT DEFAULT 0 ,DEPSTKREZGIRSIPTUT FLOAT DEFAULT 0 ,DEPSTKREZCIKSIPMIK FLOAT DEFAULT 0 ,DEPSTKREZCIKSIPTUT FLOAT DEFAULT 0 ,DEPSTKREZGIRURTMIK FLOAT DEFAULT 0 ,DEPSTKREZGIRURTTUT FLOAT DEFAULT 0 ,DEPSTKREZCIKURTMIK FLOAT DEFAULT 0  ,DEPSTKREZCIKURTTUT FLOAT DEFAULT 0 ,bTransfer INT DEFAULT 0,dteEditDate DATETIME DEFAULT 0)"
            .ExecuteNonQuery()
            .Dispose()
        End With

    End Function

    ''' <summary>
    ''' Inserts the current fields as a new local row without checking whether the key pair is
    ''' already present. Download_All_FromServer relies on the table having been emptied beforehand.
    ''' </summary>
    Public Function Insert_Local()

        Dim cmd As New SqlServerCe.SqlCeCommand
        With cmd
            .Connection = dbConnCE
            ' The 39 columns in the list pair by position with the values that follow. A column
            ' added to one list must be added to the other at the same spot. Text goes in as @
            ' parameters; numbers, the flag, bTransfer and the date are literal text.
            .CommandText = "INSERT INTO tbDEPSTKKART (DEPSTKSTKKOD, DEPSTKDEPOKOD," & _
            "DEPSTKOZKOD1,DEPSTKOZKOD2,DEPSTKOZKOD3,DEPSTKOZKOD4,DEPSTKOZKOD5,DEPSTKACIK1, DEPSTKACIK2," & _
            "DEPSTKACIK3,DEPSTKACIK4,DEPSTKACIK5," & _
            "DEPSTKBAKIYE,DEPSTKBAKIYE2,DEPSTKBAKIYE3, DEPSTKBAKIYE4,DEPSTKBAKIYE5," & _
            "DEPSTKYAOFIYAT,DEPSTKKRITIKSEVIYE,DEPSTKOPTIMALSEVIYE,DEPSTKBOLKODU,DEPSTKREYKODU," & _
            " DEPSTKRAFKODU,DEPSTKCALFLAG," & _
            "DEPSTKOZELBAKIYE,DEPSTKOZELBAKIYE2,DEPSTKOZELBAKIYE3,DEPSTKOZELBAKIYE4,DEPSTKOZELBAKIYE5," & _
            " DEPSTKREZGIRSIPMIK,DEPSTKREZGIRSIPTUT,DEPSTKREZCIKSIPMIK,DEPSTKREZCIKSIPTUT,DEPSTKREZGIRURTMIK,DEPSTKREZGIRURTTUT,DEPSTKREZCIKURTMIK," & _
            " DEPSTKREZCIKURTTUT" & _
            ",bTransfer,dteEditDate)" & _
            " VALUES (@DEPSTKSTKKOD, @DEPSTKDEPOKOD," & _
            "@DEPSTKOZKOD1,@DEPSTKOZKOD2,@DEPSTKOZKOD3,@DEPSTKOZKOD4,@DEPSTKOZKOD5,@DEPSTKACIK1, @DEPSTKACIK2," & _
            "@DEPSTKACIK3,@DEPSTKACIK4,@DEPSTKACIK5," & _
            "" + CommaToPoint(Me.DEPSTKBAKIYE) + "," + CommaToPoint(Me.DEPSTKBAKIYE2) + "," + CommaToPoint(Me.DEPSTKBAKIYE3) + ", " + CommaToPoint(Me.DEPSTKBAKIYE4) + "," + CommaToPoint(Me.DEPSTKBAKIYE5) + "," & _
            "" + CommaToPoint(Me.DEPSTKYAOFIYAT) + "," + CommaToPoint(Me.DEPSTKKRITIKSEVIYE) + "," + CommaToPoint(Me.DEPSTKOPTIMALSEVIYE) + ",@DEPSTKBOLKODU,@DEPSTKREYKODU," & _
            " @DEPSTKRAFKODU," & Me.DEPSTKCALFLAG & "," & _
            "" + CommaToPoint(Me.DEPSTKOZELBAKIYE) + "," + CommaToPoint(Me.DEPSTKOZELBAKIYE2) + "," + CommaToPoint(Me.DEPSTKOZELBAKIYE3) + "," + CommaToPoint(Me.DEPSTKOZELBAKIYE4) + "," + CommaToPoint(Me.DEPSTKOZELBAKIYE5) + "," & _
            " " + CommaToPoint(Me.DEPSTKREZGIRSIPMIK) + "," + CommaToPoint(Me.DEPSTKREZGIRSIPTUT) + "," + CommaToPoint(Me.DEPSTKREZCIKSIPMIK) + "," + CommaToPoint(Me.DEPSTKREZCIKSIPTUT) + "," + CommaToPoint(Me.DEPSTKREZGIRURTMIK) + "," + CommaToPoint(Me.DEPSTKREZGIRURTTUT) + "," + CommaToPoint(Me.DEPSTKREZCIKURTMIK) + "," & _
            " " + CommaToPoint(Me.DEPSTKREZCIKURTTUT) + "" & _
            "," & Me.bTransfer & "," & SQLDateTime(Me.dteEditDate) & ")"
            ' Adds the fifteen text parameters named in the VALUES clause. It must run before
            ' ExecuteNonQuery, or the placeholders have no values.
            AddTextParameters(cmd)
            .ExecuteNonQuery()
            .Dispose()
        End With

    End Function

    ''' <summary>
    ''' Overwrites every column except MID and dteEditDate in each local row whose key pair equals
    ''' the current fields. When no row matches, nothing is written and no row is inserted.
    ''' </summary>
    Public Function Update_Local()
        Dim cmd As New SqlServerCe.SqlCeCommand
        With cmd
            .Connection = dbConnCE
            ' The SET part also rewrites both key columns, from the trimmed parameters. The WHERE
            ' part uses the separate @STKKOD and @DEPOKOD values, which are not trimmed.
            .CommandText = "UPDATE tbDEPSTKKART SET DEPSTKSTKKOD = @DEPSTKSTKKOD,DEPSTKDEPOKOD = @DEPSTKDEPOKOD,DEPSTKOZKOD1 = @DEPSTKOZKOD1,DEPSTKOZKOD2 = @DEPSTKOZKOD2,DEPSTKOZKOD3 = @DEPSTKOZKOD3,DEPSTKOZKOD4 = @DEPSTKOZKOD4,DEPSTKOZKOD5 = @DEPSTKOZKOD5,DEPSTKACIK1 = @DEPSTKACIK1,DEPSTKACIK2 = @DEPSTKACIK2,DEPSTKACIK3 = @DEPSTKACIK3,DEPSTKACIK4 = @DEPSTKACIK4,DEPSTKACIK5 = @DEPSTKACIK5,DEPSTKBAKIYE = " + CommaToPoint(Me.DEPSTKBAKIYE) + ",DEPSTKBAKIYE2 = " + CommaToPoint(Me.DEPSTKBAKIYE2) + ",DEPSTKBAKIYE3 = " + CommaToPoint(Me.DEPSTKBAKIYE3) + ",DEPSTKBAKIYE4 = " + CommaToPoint(Me.DEPSTKBAKIYE4) + ",DEPSTKBAKIYE5 = " + CommaToPoint(Me.DEPSTKBAKIYE5) + ",DEPSTKYAOFIYAT = " + CommaToPoint(Me.DEPSTKYAOFIYAT) + ",DEPSTKKRITIKSEVIYE = " + CommaToPoint(Me.DEPSTKKRITIKSEVIYE) + ",DEPSTKOPTIMALSEVIYE = " + CommaToPoint(Me.DEPSTKOPTIMALSEVIYE) + ",DEPSTKBOLKODU = @DEPSTKBOLKODU,DEPSTKREYKODU = @DEPSTKREYKODU,DEPSTKRAFKODU = @DEPSTKRAFKODU,DEPSTKCALFLAG = " & Me.DEPSTKCALFLAG & ",DEPSTKOZELBAKIYE = " + CommaToPoint(Me.DEPSTKOZELBAKIYE) + ",DEPSTKOZELBAKIYE2 = " + CommaToPoint(Me.DEPSTKOZELBAKIYE2) + ",DEPSTKOZELBAKIYE3 = " + CommaToPoint(Me.DEPSTKOZELBAKIYE3) + ",DEPSTKOZELBAKIYE4 = " + CommaToPoint(Me.DEPSTKOZELBAKIYE4) + ",DEPSTKOZELBAKIYE5 = " + CommaToPoint(Me.DEPSTKOZELBAKIYE5) + ",DEPSTKREZGIRSIPMIK = " + CommaToPoint(Me.DEPSTKREZGIRSIPMIK) + ",DEPSTKREZGIRSIPTUT = " + CommaToPoint(Me.DEPSTKREZGIRSIPTUT) + ",DEPSTKREZCIKSIPMIK = " + CommaToPoint(Me.DEPSTKREZCIKSIPMIK) + ",DEPSTKREZCIKSIPTUT = " + CommaToPoint(Me.DEPSTKREZCIKSIPTUT) + ",DEPSTKREZGIRURTMIK = " + CommaToPoint(Me.DEPSTKREZGIRURTMIK) + ",DEPSTKREZGIRURTTUT = " + CommaToPoint(Me.DEPSTKREZGIRURTTUT) + ",DEPSTKREZCIKURTMIK = " + CommaToPoint(Me.DEPSTKREZCIKURTMIK) + ",DEPSTKREZCIKURTTUT = " + CommaToPoint(Me.DEPSTKREZCIKURTTUT) & _
            " ,bTransfer = " & Me.bTransfer & _
            " WHERE DEPSTKSTKKOD = @STKKOD AND DEPSTKDEPOKOD = @DEPOKOD "
            ' If() turns a Nothing key into "", so a missing code matches rows stored with an
            ' empty code, rather than leaving the parameter without a value.
            .Parameters.AddWithValue("@STKKOD", If(DEPSTKSTKKOD, ""))
            .Parameters.AddWithValue("@DEPOKOD", If(DEPSTKDEPOKOD, ""))
            ' The WHERE parameters were added first and the text parameters follow. The names
            ' never overlap, so each placeholder finds exactly one value.
            AddTextParameters(cmd)
            .ExecuteNonQuery()
            .Dispose()
        End With
    End Function

    ''' <summary>
    ''' Removes every local row with the current key pair. Zero matches is not an error.
    ''' </summary>
    Public Sub Delete_Local()
        Dim cmd As New SqlServerCe.SqlCeCommand
        With cmd
            .Connection = dbConnCE
            .CommandText = "DELETE FROM tbDEPSTKKART WHERE DEPSTKSTKKOD = @STKKOD  AND DEPSTKDEPOKOD = @DEPOKOD"
            .Parameters.AddWithValue("@STKKOD", If(DEPSTKSTKKOD, ""))
            .Parameters.AddWithValue("@DEPOKOD", If(DEPSTKDEPOKOD, ""))
            .ExecuteNonQuery()
            .Dispose()
        End With
    End Sub

    ''' <summary>
    ''' Loads the local row for the current key pair into the fields. It returns False only when the
    ''' local connection is not open, and True whether or not a row was found. When no row matches,
    ''' the fields keep their previous values, so a caller cannot tell found from not found by the
    ''' result alone.
    ''' </summary>
    Public Function Select_Local() As Boolean
        Dim cmd As New SqlServerCe.SqlCeCommand
        Dim dataReader As SqlServerCe.SqlCeDataReader
        Dim bSuccess As Boolean = False

        ' Leaves early with bSuccess still False, and with no command or reader created, when the
        ' local database is not open.
        If dbConnCE.State <> ConnectionState.Open Then
            Exit Function
        End If
        With cmd
            .Connection = dbConnCE
            .CommandText = "SELECT * FROM tbDEPSTKKART WHERE DEPSTKSTKKOD = @STKKOD AND DEPSTKDEPOKOD = @DEPOKOD"
            .Parameters.AddWithValue("@STKKOD", If(DEPSTKSTKKOD, ""))
            .Parameters.AddWithValue("@DEPOKOD", If(Me.DEPSTKDEPOKOD, ""))
            dataReader = cmd.ExecuteReader()

            If dataReader.Read() Then
                ' Values are assigned straight from the reader, with no DBNull check except for
                ' dteEditDate.
                Me.DEPSTKSTKKOD = dataReader.Item("DEPSTKSTKKOD")
                Me.DEPSTKDEPOKOD = dataReader.Item("DEPSTKDEPOKOD")
                Me.DEPSTKOZKOD1 = dataReader.Item("DEPSTKOZKOD1")
                Me.DEPSTKOZKOD2 = dataReader.Item("DEPSTKOZKOD2")
                Me.DEPSTKOZKOD3 = dataReader.Item("DEPSTKOZKOD3")
                Me.DEPSTKOZKOD4 = dataReader.Item("DEPSTKOZKOD4")
                Me.DEPSTKOZKOD5 = dataReader.Item("DEPSTKOZKOD5")
                Me.DEPSTKACIK1 = dataReader.Item("DEPSTKACIK1")
                Me.DEPSTKACIK2 = dataReader.Item("DEPSTKACIK2")
                Me.DEPSTKACIK3 = dataReader.Item("DEPSTKACIK3")
                Me.DEPSTKACIK4 = dataReader.Item("DEPSTKACIK4")
                Me.DEPSTKACIK5 = dataReader.Item("DEPSTKACIK5")
                Me.DEPSTKBAKIYE = dataReader.Item("DEPSTKBAKIYE")
                Me.DEPSTKBAKIYE2 = dataReader.Item("DEPSTKBAKIYE2")
                Me.DEPSTKBAKIYE3 = dataReader.Item("DEPSTKBAKIYE3")
                Me.DEPSTKBAKIYE4 = dataReader.Item("DEPSTKBAKIYE4")
                Me.DEPSTKBAKIYE5 = dataReader.Item("DEPSTKBAKIYE5")
                Me.DEPSTKYAOFIYAT = dataReader.Item("DEPSTKYAOFIYAT")
                Me.DEPSTKKRITIKSEVIYE = dataReader.Item("DEPSTKKRITIKSEVIYE")
                Me.DEPSTKOPTIMALSEVIYE = dataReader.Item("DEPSTKOPTIMALSEVIYE")
                Me.DEPSTKBOLKODU = dataReader.Item("DEPSTKBOLKODU")
                Me.DEPSTKREYKODU = dataReader.Item("DEPSTKREYKODU")
                Me.DEPSTKRAFKODU = dataReader.Item("DEPSTKRAFKODU")
                ' The INT column widens into the Long field.
                Me.DEPSTKCALFLAG = dataReader.Item("DEPSTKCALFLAG")

                Me.DEPSTKOZELBAKIYE = dataReader.Item("DEPSTKOZELBAKIYE")
                Me.DEPSTKOZELBAKIYE2 = dataReader.Item("DEPSTKOZELBAKIYE2")
                Me.DEPSTKOZELBAKIYE3 = dataReader.Item("DEPSTKOZELBAKIYE3")
                Me.DEPSTKOZELBAKIYE4 = dataReader.Item("DEPSTKOZELBAKIYE4")
                Me.DEPSTKOZELBAKIYE5 = dataReader.Item("DEPSTKOZELBAKIYE5")
                Me.DEPSTKREZGIRSIPMIK = dataReader.Item("DEPSTKREZGIRSIPMIK")
                Me.DEPSTKREZGIRSIPTUT = dataReader.Item("DEPSTKREZGIRSIPTUT")
                Me.DEPSTKREZCIKSIPMIK = dataReader.Item("DEPSTKREZCIKSIPMIK")
                Me.DEPSTKREZCIKSIPTUT = dataReader.Item("DEPSTKREZCIKSIPTUT")
                Me.DEPSTKREZGIRURTMIK = dataReader.Item("DEPSTKREZGIRURTMIK")
                Me.DEPSTKREZGIRURTTUT = dataReader.Item("DEPSTKREZGIRURTTUT")
                Me.DEPSTKREZCIKURTMIK = dataReader.Item("DEPSTKREZCIKURTMIK")
                Me.DEPSTKREZCIKURTTUT = dataReader.Item("DEPSTKREZCIKURTTUT")
                ' A NULL edit date is replaced by the same DateSerial value that
                ' Download_All_FromServer stamps on downloaded rows. NULL therefore reads back the
                ' same as a freshly downloaded row.
                Me.dteEditDate = IfDBNull(dataReader.Item("dteEditDate"), DateSerial(1899, 12, 30))
                ' bTransfer is read last. Its NULL is not handled here either.
                Me.bTransfer = dataReader.Item("bTransfer")
            End If

            ' The reader is closed before the command is disposed and before returning, so later
            ' commands can use the shared local connection.
            dataReader.Close()
            dataReader.Dispose()
            cmd.Dispose()
            bSuccess = True
        End With
        Return bSuccess
    End Function

    ''' <summary>
    ''' Reads the server row for the current key pair into the fields, without touching the local
    ''' table. It returns False when the server connection cannot be started, and otherwise True,
    ''' even when no row matched.
    ''' </summary>
    Public Function Select_Online() As Boolean
        Dim cmd As New SqlClient.SqlCommand
        Dim dataReader As SqlClient.SqlDataReader
        Dim bSuccess As Boolean = False
        Dim bOK As Boolean

        bOK = False
        ' StartDBConn opens the shared server connection. On failure the user sees a message and
        ' the function returns its default False.
        If StartDBConn() = False Then
            MsgBox("Uzak sunucu bağlantısı yapılamadı!")
            Exit Function
        End If

        With cmd
            .Connection = dbConn

            ' The 37 data columns only. bTransfer and dteEditDate are not read from the server.
            .CommandText = "SELECT DEPSTKSTKKOD, DEPSTKDEPOKOD," & _
            "DEPSTKOZKOD1,DEPSTKOZKOD2,DEPSTKOZKOD3,DEPSTKOZKOD4,DEPSTKOZKOD5,DEPSTKACIK1, DEPSTKACIK2," & _
            "DEPSTKACIK3,DEPSTKACIK4,DEPSTKACIK5," & _
            "DEPSTKBAKIYE,DEPSTKBAKIYE2,DEPSTKBAKIYE3, DEPSTKBAKIYE4,DEPSTKBAKIYE5," & _
            "DEPSTKYAOFIYAT,DEPSTKKRITIKSEVIYE,DEPSTKOPTIMALSEVIYE,DEPSTKBOLKODU,DEPSTKREYKODU," & _
            " DEPSTKRAFKODU,DEPSTKCALFLAG," & _
            "DEPSTKOZELBAKIYE,DEPSTKOZELBAKIYE2,DEPSTKOZELBAKIYE3,DEPSTKOZELBAKIYE4,DEPSTKOZELBAKIYE5," & _
            " DEPSTKREZGIRSIPMIK,DEPSTKREZGIRSIPTUT,DEPSTKREZCIKSIPMIK,DEPSTKREZCIKSIPTUT,DEPSTKREZGIRURTMIK,DEPSTKREZGIRURTTUT,DEPSTKREZCIKURTMIK," & _
            " DEPSTKREZCIKURTTUT FROM DEPSTKKART WHERE DEPSTKSTKKOD = @STKKOD  AND DEPSTKDEPOKOD = @DEPOKOD"
            .Parameters.AddWithValue("@STKKOD", If(Me.DEPSTKSTKKOD, ""))
            .Parameters.AddWithValue("@DEPOKOD", If(Me.DEPSTKDEPOKOD, ""))

            dataReader = cmd.ExecuteReader

            If dataReader.Read() Then
                ' NULL text becomes "", and every apostrophe becomes a space. For example, "AB'C"
                ' is stored as "AB C". The same replacement is used in Download_All_FromServer.
                Me.DEPSTKSTKKOD = Replace(IfDBNull(dataReader.Item("DEPSTKSTKKOD"), ""), "'", " ")
                Me.DEPSTKDEPOKOD = Replace(IfDBNull(dataReader.Item("DEPSTKDEPOKOD"), ""), "'", " ")
                Me.DEPSTKOZKOD1 = Replace(IfDBNull(dataReader.Item("DEPSTKOZKOD1"), ""), "'", " ")
                Me.DEPSTKOZKOD2 = Replace(IfDBNull(dataReader.Item("DEPSTKOZKOD2"), ""), "'", " ")
                Me.DEPSTKOZKOD3 = Replace(IfDBNull(dataReader.Item("DEPSTKOZKOD3"), ""), "'", " ")
                Me.DEPSTKOZKOD4 = Replace(IfDBNull(dataReader.Item("DEPSTKOZKOD4"), ""), "'", " ")
                Me.DEPSTKOZKOD5 = Replace(IfDBNull(dataReader.Item("DEPSTKOZKOD5"), ""), "'", " ")
                Me.DEPSTKACIK1 = Replace(IfDBNull(dataReader.Item("DEPSTKACIK1"), ""), "'", " ")
                Me.DEPSTKACIK2 = Replace(IfDBNull(dataReader.Item("DEPSTKACIK2"), ""), "'", " ")
                Me.DEPSTKACIK3 = Replace(IfDBNull(dataReader.Item("DEPSTKACIK3"), ""), "'", " ")
                Me.DEPSTKACIK4 = Replace(IfDBNull(dataReader.Item("DEPSTKACIK4"), ""), "'", " ")
                Me.DEPSTKACIK5 = Replace(IfDBNull(dataReader.Item("DEPSTKACIK5"), ""), "'", " ")
                ' NULL numbers become 0.
                Me.DEPSTKBAKIYE = IfDBNull(dataReader.Item("DEPSTKBAKIYE"), 0)
                Me.DEPSTKBAKIYE2 = IfDBNull(dataReader.Item("DEPSTKBAKIYE2"), 0)
                Me.DEPSTKBAKIYE3 = IfDBNull(dataReader.Item("DEPSTKBAKIYE3"), 0)
                Me.DEPSTKBAKIYE4 = IfDBNull(dataReader.Item("DEPSTKBAKIYE4"), 0)
                Me.DEPSTKBAKIYE5 = IfDBNull(dataReader.Item("DEPSTKBAKIYE5"), 0)
                Me.DEPSTKYAOFIYAT = IfDBNull(dataReader.Item("DEPSTKYAOFIYAT"), 0)
                Me.DEPSTKKRITIKSEVIYE = IfDBNull(dataReader.Item("DEPSTKKRITIKSEVIYE"), 0)
                Me.DEPSTKOPTIMALSEVIYE = IfDBNull(dataReader.Item("DEPSTKOPTIMALSEVIYE"), 0)
                Me.DEPSTKBOLKODU = Replace(IfDBNull(dataReader.Item("DEPSTKBOLKODU"), ""), "'", " ")
                Me.DEPSTKREYKODU = Replace(IfDBNull(dataReader.Item("DEPSTKREYKODU"), ""), "'", " ")
                Me.DEPSTKRAFKODU = Replace(IfDBNull(dataReader.Item("DEPSTKRAFKODU"), ""), "'", " ")
                Me.DEPSTKCALFLAG = IfDBNull(dataReader.Item("DEPSTKCALFLAG"), 0)
                Me.DEPSTKOZELBAKIYE = IfDBNull(dataReader.Item("DEPSTKOZELBAKIYE"), 0)
                Me.DEPSTKOZELBAKIYE2 = IfDBNull(dataReader.Item("DEPSTKOZELBAKIYE2"), 0)
                Me.DEPSTKOZELBAKIYE3 = IfDBNull(dataReader.Item("DEPSTKOZELBAKIYE3"), 0)
                Me.DEPSTKOZELBAKIYE4 = IfDBNull(dataReader.Item("DEPSTKOZELBAKIYE4"), 0)
                Me.DEPSTKOZELBAKIYE5 = IfDBNull(dataReader.Item("DEPSTKOZELBAKIYE5"), 0)
                Me.DEPSTKREZGIRSIPMIK = IfDBNull(dataReader.Item("DEPSTKREZGIRSIPMIK"), 0)
                Me.DEPSTKREZGIRSIPTUT = IfDBNull(dataReader.Item("DEPSTKREZGIRSIPTUT"), 0)
                Me.DEPSTKREZCIKSIPMIK = IfDBNull(dataReader.Item("DEPSTKREZCIKSIPMIK"), 0)
                Me.DEPSTKREZCIKSIPTUT = IfDBNull(dataReader.Item("DEPSTKREZCIKSIPTUT"), 0)
                Me.DEPSTKREZGIRURTMIK = IfDBNull(dataReader.Item("DEPSTKREZGIRURTMIK"), 0)
                Me.DEPSTKREZGIRURTTUT = IfDBNull(dataReader.Item("DEPSTKREZGIRURTTUT"), 0)
                Me.DEPSTKREZCIKURTMIK = IfDBNull(dataReader.Item("DEPSTKREZCIKURTMIK"), 0)
                Me.DEPSTKREZCIKURTTUT = IfDBNull(dataReader.Item("DEPSTKREZCIKURTTUT"), 0)
                Me.dteEditDate = DateSerial(199, 1, 1)
            End If

            dataReader.Close()
            bSuccess = True
            ' bOK is set only to False in the shown code, so the server connection is stopped
            ' whenever this line is reached.
            If bOK = False Then StopDBConn()
        End With
        Return bSuccess
    End Function


    ''' <summary>
    ''' Copies the current fields to the server. It first looks for a row with the same key pair,
    ''' then sends an UPDATE when one exists and an INSERT when none does. It returns True on
    ''' success, and False when either connection is unavailable or any statement raises an error.
    ''' </summary>
    Public Function UploadToServer() As Boolean
        ' Any runtime error from here on jumps to Err_Renamed, which shows the error number and
        ' description and returns False.
        On Error GoTo Err_Renamed

        Dim cmd As New SqlClient.SqlCommand
        Dim dataReader As SqlClient.SqlDataReader
        Dim bOK As Boolean
        Dim bNew As Boolean

        ' The local connection is not used below, but an unopened one still stops the upload with
        ' a message.
        If dbConnCE.State <> ConnectionState.Open Then
            MsgBox("Yerel veri tabanı bağlantısı yok!")
            Exit Function
        End If

        bOK = False
        If StartDBConn() = False Then
            MsgBox("Uzak sunucu bağlantısı yapılamadı!")
            Exit Function
        End If

        With cmd
            .Connection = dbConn
            ' Existence probe. Reading one matching key column is enough to decide between INSERT
            ' and UPDATE.
            .CommandText = "SELECT TOP 1 DEPSTKSTKKOD FROM DEPSTKKART " & _
            " WHERE DEPSTKSTKKOD = @STKKOD  AND DEPSTKDEPOKOD = @DEPOKOD"
            .Parameters.AddWithValue("@STKKOD", If(Me.DEPSTKSTKKOD, ""))
            .Parameters.AddWithValue("@DEPOKOD", If(Me.DEPSTKDEPOKOD, ""))
            dataReader = cmd.ExecuteReader
            bNew = True
            ' bNew stays True only when the probe returned no row.
            If dataReader.Read() Then
                bNew = False
            End If
            ' The reader must be closed before the same connection can run the INSERT or UPDATE
            ' through this command.
            dataReader.Close()
            ' The same command object is reused, so @STKKOD and @DEPOKOD stay in its parameter
            ' collection next to the fifteen text parameters added here. The UPDATE's WHERE clause
            ' depends on them still being there.
            AddTextParameters(cmd)
            If bNew = True Then
                With cmd
                    ' Sends 37 columns, without bTransfer and dteEditDate, so those server columns
                    ' get whatever the server table supplies for omitted columns.
                    .CommandText = "INSERT INTO DEPSTKKART (DEPSTKSTKKOD, DEPSTKDEPOKOD," & _
                    "DEPSTKOZKOD1,DEPSTKOZKOD2,DEPSTKOZKOD3,DEPSTKOZKOD4,DEPSTKOZKOD5,DEPSTKACIK1, DEPSTKACIK2," & _
                    "DEPSTKACIK3,DEPSTKACIK4,DEPSTKACIK5," & _
                    "DEPSTKBAKIYE,DEPSTKBAKIYE2,DEPSTKBAKIYE3, DEPSTKBAKIYE4,DEPSTKBAKIYE5," & _
                    "DEPSTKYAOFIYAT,DEPSTKKRITIKSEVIYE,DEPSTKOPTIMALSEVIYE,DEPSTKBOLKODU,DEPSTKREYKODU," & _
                    " DEPSTKRAFKODU,DEPSTKCALFLAG," & _
                    "DEPSTKOZELBAKIYE,DEPSTKOZELBAKIYE2,DEPSTKOZELBAKIYE3,DEPSTKOZELBAKIYE4,DEPSTKOZELBAKIYE5," & _
                    " DEPSTKREZGIRSIPMIK,DEPSTKREZGIRSIPTUT,DEPSTKREZCIKSIPMIK,DEPSTKREZCIKSIPTUT,DEPSTKREZGIRURTMIK,DEPSTKREZGIRURTTUT,DEPSTKREZCIKURTMIK," & _
                    " DEPSTKREZCIKURTTUT" & _
                    ") VALUES (@DEPSTKSTKKOD, @DEPSTKDEPOKOD," & _
                    "@DEPSTKOZKOD1,@DEPSTKOZKOD2,@DEPSTKOZKOD3,@DEPSTKOZKOD4,@DEPSTKOZKOD5,@DEPSTKACIK1, @DEPSTKACIK2," & _
                    "@DEPSTKACIK3,@DEPSTKACIK4,@DEPSTKACIK5," & _
                    "" + CommaToPoint(Me.DEPSTKBAKIYE) + "," + CommaToPoint(Me.DEPSTKBAKIYE2) + "," + CommaToPoint(Me.DEPSTKBAKIYE3) + ", " + CommaToPoint(Me.DEPSTKBAKIYE4) + "," + CommaToPoint(Me.DEPSTKBAKIYE5) + "," & _
                    "" + CommaToPoint(Me.DEPSTKYAOFIYAT) + "," + CommaToPoint(Me.DEPSTKKRITIKSEVIYE) + "," + CommaToPoint(Me.DEPSTKOPTIMALSEVIYE) + ",@DEPSTKBOLKODU,@DEPSTKREYKODU," & _
                    " @DEPSTKRAFKODU," & Me.DEPSTKCALFLAG & "," & _
                    "" + CommaToPoint(Me.DEPSTKOZELBAKIYE) + "," + CommaToPoint(Me.DEPSTKOZELBAKIYE2) + "," + CommaToPoint(Me.DEPSTKOZELBAKIYE3) + "," + CommaToPoint(Me.DEPSTKOZELBAKIYE4) + "," + CommaToPoint(Me.DEPSTKOZELBAKIYE5) + "," & _
                    " " + CommaToPoint(Me.DEPSTKREZGIRSIPMIK) + "," + CommaToPoint(Me.DEPSTKREZGIRSIPTUT) + "," + CommaToPoint(Me.DEPSTKREZCIKSIPMIK) + "," + CommaToPoint(Me.DEPSTKREZCIKSIPTUT) + "," + CommaToPoint(Me.DEPSTKREZGIRURTMIK) + "," + CommaToPoint(Me.DEPSTKREZGIRURTTUT) + "," + CommaToPoint(Me.DEPSTKREZCIKURTMIK) + "," & _
                    " " + CommaToPoint(Me.DEPSTKREZCIKURTTUT) + " )"
                    .ExecuteNonQuery()
                End With
            Else
                With cmd
                    ' Overwrites every data column, including both key columns, in each server row
                    ' that matches @STKKOD and @DEPOKOD.
                    .CommandText = "UPDATE DEPSTKKART SET DEPSTKSTKKOD = @DEPSTKSTKKOD,DEPSTKDEPOKOD = @DEPSTKDEPOKOD,DEPSTKOZKOD1 = @DEPSTKOZKOD1,DEPSTKOZKOD2 = @DEPSTKOZKOD2,DEPSTKOZKOD3 = @DEPSTKOZKOD3,DEPSTKOZKOD4 = @DEPSTKOZKOD4,DEPSTKOZKOD5 = @DEPSTKOZKOD5,DEPSTKACIK1 = @DEPSTKACIK1,DEPSTKACIK2 = @DEPSTKACIK2,DEPSTKACIK3 = @DEPSTKACIK3,DEPSTKACIK4 = @DEPSTKACIK4,DEPSTKACIK5 = @DEPSTKACIK5,DEPSTKBAKIYE = " + CommaToPoint(Me.DEPSTKBAKIYE) + ",DEPSTKBAKIYE2 = " + CommaToPoint(Me.DEPSTKBAKIYE2) + ",DEPSTKBAKIYE3 = " + CommaToPoint(Me.DEPSTKBAKIYE3) + ",DEPSTKBAKIYE4 = " + CommaToPoint(Me.DEPSTKBAKIYE4) + ",DEPSTKBAKIYE5 = " + CommaToPoint(Me.DEPSTKBAKIYE5) + ",DEPSTKYAOFIYAT = " + CommaToPoint(Me.DEPSTKYAOFIYAT) + ",DEPSTKKRITIKSEVIYE = " + CommaToPoint(Me.DEPSTKKRITIKSEVIYE) + ",DEPSTKOPTIMALSEVIYE = " + CommaToPoint(Me.DEPSTKOPTIMALSEVIYE) + ",DEPSTKBOLKODU = @DEPSTKBOLKODU,DEPSTKREYKODU = @DEPSTKREYKODU,DEPSTKRAFKODU = @DEPSTKRAFKODU,DEPSTKCALFLAG = " & Me.DEPSTKCALFLAG & ",DEPSTKOZELBAKIYE = " + CommaToPoint(Me.DEPSTKOZELBAKIYE) + ",DEPSTKOZELBAKIYE2 = " + CommaToPoint(Me.DEPSTKOZELBAKIYE2) + ",DEPSTKOZELBAKIYE3 = " + CommaToPoint(Me.DEPSTKOZELBAKIYE3) + ",DEPSTKOZELBAKIYE4 = " + CommaToPoint(Me.DEPSTKOZELBAKIYE4) + ",DEPSTKOZELBAKIYE5 = " + CommaToPoint(Me.DEPSTKOZELBAKIYE5) + ",DEPSTKREZGIRSIPMIK = " + CommaToPoint(Me.DEPSTKREZGIRSIPMIK) + ",DEPSTKREZGIRSIPTUT = " + CommaToPoint(Me.DEPSTKREZGIRSIPTUT) + ",DEPSTKREZCIKSIPMIK = " + CommaToPoint(Me.DEPSTKREZCIKSIPMIK) + ",DEPSTKREZCIKSIPTUT = " + CommaToPoint(Me.DEPSTKREZCIKSIPTUT) + ",DEPSTKREZGIRURTMIK = " + CommaToPoint(Me.DEPSTKREZGIRURTMIK) + ",DEPSTKREZGIRURTTUT = " + CommaToPoint(Me.DEPSTKREZGIRURTTUT) + ",DEPSTKREZCIKURTMIK = " + CommaToPoint(Me.DEPSTKREZCIKURTMIK) + ",DEPSTKREZCIKURTTUT = " + CommaToPoint(Me.DEPSTKREZCIKURTTUT) + " WHERE DEPSTKSTKKOD = @STKKOD  AND DEPSTKDEPOKOD = @DEPOKOD"
                    .ExecuteNonQuery()
                End With
            End If
            ' Releases the server connection after either branch.
            If bOK = False Then StopDBConn()
        End With

        ' Returns before the error label, so the handler below runs only after a jump from an
        ' error.
        Return True
Err_Renamed:
        UploadToServer = False
        MsgBox("Hata:" & Err.Number & "-" & Err.Description)
        Exit Function
    End Function

    ''' <summary>
    ''' Replaces the local table with the server rows selected by sFilterX, one Insert_Local per
    ''' row. It returns False only when the server connection cannot be started. Afterwards the
    ''' instance fields hold the last row downloaded.
    ''' </summary>
    Public Function Download_All_FromServer(Optional ByVal bOnlyModified As Boolean = False) As Boolean
        bOnlyModified = False

        Dim cmd As New SqlClient.SqlCommand
        Dim cmdLocal As SqlServerCe.SqlCeCommand
        Dim dataReader As SqlClient.SqlDataReader
        Dim dataReaderLocal As SqlServerCe.SqlCeDataReader
        Dim bSuccess As Boolean = False
        Dim bOK As Boolean
        bOK = False
        Dim sCEEditDate As String

        ' The server connection is checked before anything local is deleted. A failed connection
        ' therefore leaves the existing local rows in place.
        If StartDBConn() = False Then
            MsgBox("Uzak sunucu bağlantısı yapılamadı!")
            Exit Function
        End If
        ' With bOnlyModified False, all local rows are deleted first. The loop below can then
        ' insert without checking for duplicate key pairs.
        If bOnlyModified = False Then
            cmdLocal = New SqlServerCe.SqlCeCommand
            With cmdLocal
                .Connection = dbConnCE
                .CommandText = "DELETE FROM tbDEPSTKKART"
                .ExecuteNonQuery()
                .Dispose()
            End With
        Else
            cmdLocal = New SqlServerCe.SqlCeCommand
            With cmdLocal
                .Connection = dbConnCE
                .CommandText = "SELECT MAX(dteEditDate) as MAX_EDITDATE" & _
                " FROM tbDEPSTKKART"
                dataReaderLocal = .ExecuteReader()
                If dataReaderLocal.Read() Then
                    sCEEditDate = " AND dteEditDate>= " & SQLDateTime(IfDBNull(dataReaderLocal.Item("MAX_EDITDATE"), DateSerial(1899, 12, 30))) & " "
                End If
                .Dispose()
            End With
        End If
        With cmd
            .Connection = dbConn
            ' Counts the rows that the same filter will return, so that glb_ProsesMaxRecord holds
            ' the total before the loop starts. For example, 250 matching rows give a maximum of
            ' 250, and glb_ProsesActiveRecord climbs from 1 to 250.
            .CommandText = "SELECT COUNT(*) ToplamKayit FROM DEPSTKKART WHERE 1=1 " & sFilterX & "  "
            dataReader = .ExecuteReader
            ' Both progress counters are global and are reset on every call. Any code that shows
            ' progress reads them while DoEvents yields in the loop.
            glb_ProsesMaxRecord = 0
            glb_ProsesActiveRecord = 0
            If dataReader.Read() Then
                glb_ProsesMaxRecord = IfDBNull(dataReader.Item("ToplamKayit"), 0)
            End If
            ' The count reader must be closed before the same command runs the data query on the
            ' same connection.
            dataReader.Close()

            ' sCEEditDate is assigned only in the branch that reads the local maximum edit date.
            ' When it is still empty, the plain filtered select is used.
            If sCEEditDate = "" Then
                .CommandText = "SELECT DEPSTKSTKKOD, DEPSTKDEPOKOD," & _
                "DEPSTKOZKOD1,DEPSTKOZKOD2,DEPSTKOZKOD3,DEPSTKOZKOD4,DEPSTKOZKOD5,DEPSTKACIK1, DEPSTKACIK2," & _
                "DEPSTKACIK3,DEPSTKACIK4,DEPSTKACIK5," & _
                "DEPSTKBAKIYE,DEPSTKBAKIYE2,DEPSTKBAKIYE3, DEPSTKBAKIYE4,DEPSTKBAKIYE5," & _
                "DEPSTKYAOFIYAT,DEPSTKKRITIKSEVIYE,DEPSTKOPTIMALSEVIYE,DEPSTKBOLKODU,DEPSTKREYKODU," & _
                " DEPSTKRAFKODU,DEPSTKCALFLAG," & _
                "DEPSTKOZELBAKIYE,DEPSTKOZELBAKIYE2,DEPSTKOZELBAKIYE3,DEPSTKOZELBAKIYE4,DEPSTKOZELBAKIYE5," & _
                " DEPSTKREZGIRSIPMIK,DEPSTKREZGIRSIPTUT,DEPSTKREZCIKSIPMIK,DEPSTKREZCIKSIPTUT,DEPSTKREZGIRURTMIK,DEPSTKREZGIRURTTUT,DEPSTKREZCIKURTMIK," & _
                " DEPSTKREZCIKURTTUT" & _
                " FROM DEPSTKKART WHERE 1=1 " & sFilterX & ""
            Else
                .CommandText = "SELECT DEPSTKSTKKOD, DEPSTKDEPOKOD," & _
                "DEPSTKOZKOD1,DEPSTKOZKOD2,DEPSTKOZKOD3,DEPSTKOZKOD4,DEPSTKOZKOD5,DEPSTKACIK1, DEPSTKACIK2," & _
                "DEPSTKACIK3,DEPSTKACIK4,DEPSTKACIK5," & _
                "DEPSTKBAKIYE,DEPSTKBAKIYE2,DEPSTKBAKIYE3, DEPSTKBAKIYE4,DEPSTKBAKIYE5," & _
                "DEPSTKYAOFIYAT,DEPSTKKRITIKSEVIYE,DEPSTKOPTIMALSEVIYE,DEPSTKBOLKODU,DEPSTKREYKODU," & _
                " DEPSTKRAFKODU,DEPSTKCALFLAG," & _
                "DEPSTKOZELBAKIYE,DEPSTKOZELBAKIYE2,DEPSTKOZELBAKIYE3,DEPSTKOZELBAKIYE4,DEPSTKOZELBAKIYE5," & _
                " DEPSTKREZGIRSIPMIK,DEPSTKREZGIRSIPTUT,DEPSTKREZCIKSIPMIK,DEPSTKREZCIKSIPTUT,DEPSTKREZGIRURTMIK,DEPSTKREZGIRURTTUT,DEPSTKREZCIKURTMIK," & _
                " DEPSTKREZCIKURTTUT" & _
                ",  tbCHANGE_DEPSTKKART.dteEditDate FROM DEPSTKKART" & _
                " INNER JOIN  tbCHANGE_DEPSTKKART ON tbCHANGE_DEPSTKKART.DEPSTKSTKKOD=DEPSTKKART.DEPSTKSTKKOD AND tbCHANGE_DEPSTKKART.DEPSTKDEPOKOD=DEPSTKKART.DEPSTKDEPOKOD" & _
                " WHERE 1=1 " & sCEEditDate & " " & sFilterX & ""
            End If
            dataReader = .ExecuteReader
            ' One pass per server row: fill the fields, insert locally, let the UI catch up. The
            ' server reader stays open throughout while Insert_Local writes through the separate
            ' local connection.
            Do While dataReader.Read()
                ' Counted before the insert, so the counter also includes a row whose insert
                ' fails.
                glb_ProsesActiveRecord = glb_ProsesActiveRecord + 1
                ' Same conversion as in Select_Online: NULL becomes "" or 0, and apostrophes
                ' become spaces.
                Me.DEPSTKSTKKOD = Replace(IfDBNull(dataReader.Item("DEPSTKSTKKOD"), ""), "'", " ")
                Me.DEPSTKDEPOKOD = Replace(IfDBNull(dataReader.Item("DEPSTKDEPOKOD"), ""), "'", " ")
                Me.DEPSTKOZKOD1 = Replace(IfDBNull(dataReader.Item("DEPSTKOZKOD1"), ""), "'", " ")
                Me.DEPSTKOZKOD2 = Replace(IfDBNull(dataReader.Item("DEPSTKOZKOD2"), ""), "'", " ")
                Me.DEPSTKOZKOD3 = Replace(IfDBNull(dataReader.Item("DEPSTKOZKOD3"), ""), "'", " ")
                Me.DEPSTKOZKOD4 = Replace(IfDBNull(dataReader.Item("DEPSTKOZKOD4"), ""), "'", " ")
                Me.DEPSTKOZKOD5 = Replace(IfDBNull(dataReader.Item("DEPSTKOZKOD5"), ""), "'", " ")
                Me.DEPSTKACIK1 = Replace(IfDBNull(dataReader.Item("DEPSTKACIK1"), ""), "'", " ")
                Me.DEPSTKACIK2 = Replace(IfDBNull(dataReader.Item("DEPSTKACIK2"), ""), "'", " ")
                Me.DEPSTKACIK3 = Replace(IfDBNull(dataReader.Item("DEPSTKACIK3"), ""), "'", " ")
                Me.DEPSTKACIK4 = Replace(IfDBNull(dataReader.Item("DEPSTKACIK4"), ""), "'", " ")
                Me.DEPSTKACIK5 = Replace(IfDBNull(dataReader.Item("DEPSTKACIK5"), ""), "'", " ")
                Me.DEPSTKBAKIYE = IfDBNull(dataReader.Item("DEPSTKBAKIYE"), 0)
                Me.DEPSTKBAKIYE2 = IfDBNull(dataReader.Item("DEPSTKBAKIYE2"), 0)
                Me.DEPSTKBAKIYE3 = IfDBNull(dataReader.Item("DEPSTKBAKIYE3"), 0)
                Me.DEPSTKBAKIYE4 = IfDBNull(dataReader.Item("DEPSTKBAKIYE4"), 0)
                Me.DEPSTKBAKIYE5 = IfDBNull(dataReader.Item("DEPSTKBAKIYE5"), 0)
                Me.DEPSTKYAOFIYAT = IfDBNull(dataReader.Item("DEPSTKYAOFIYAT"), 0)
                Me.DEPSTKKRITIKSEVIYE = IfDBNull(dataReader.Item("DEPSTKKRITIKSEVIYE"), 0)
                Me.DEPSTKOPTIMALSEVIYE = IfDBNull(dataReader.Item("DEPSTKOPTIMALSEVIYE"), 0)
                Me.DEPSTKBOLKODU = Replace(IfDBNull(dataReader.Item("DEPSTKBOLKODU"), ""), "'", " ")
                Me.DEPSTKREYKODU = Replace(IfDBNull(dataReader.Item("DEPSTKREYKODU"), ""), "'", " ")
                Me.DEPSTKRAFKODU = Replace(IfDBNull(dataReader.Item("DEPSTKRAFKODU"), ""), "'", " ")
                Me.DEPSTKCALFLAG = IfDBNull(dataReader.Item("DEPSTKCALFLAG"), 0)
                Me.DEPSTKOZELBAKIYE = IfDBNull(dataReader.Item("DEPSTKOZELBAKIYE"), 0)
                Me.DEPSTKOZELBAKIYE2 = IfDBNull(dataReader.Item("DEPSTKOZELBAKIYE2"), 0)
                Me.DEPSTKOZELBAKIYE3 = IfDBNull(dataReader.Item("DEPSTKOZELBAKIYE3"), 0)
                Me.DEPSTKOZELBAKIYE4 = IfDBNull(dataReader.Item("DEPSTKOZELBAKIYE4"), 0)
                Me.DEPSTKOZELBAKIYE5 = IfDBNull(dataReader.Item("DEPSTKOZELBAKIYE5"), 0)
                Me.DEPSTKREZGIRSIPMIK = IfDBNull(dataReader.Item("DEPSTKREZGIRSIPMIK"), 0)
                Me.DEPSTKREZGIRSIPTUT = IfDBNull(dataReader.Item("DEPSTKREZGIRSIPTUT"), 0)
                Me.DEPSTKREZCIKSIPMIK = IfDBNull(dataReader.Item("DEPSTKREZCIKSIPMIK"), 0)
                Me.DEPSTKREZCIKSIPTUT = IfDBNull(dataReader.Item("DEPSTKREZCIKSIPTUT"), 0)
                Me.DEPSTKREZGIRURTMIK = IfDBNull(dataReader.Item("DEPSTKREZGIRURTMIK"), 0)
                Me.DEPSTKREZGIRURTTUT = IfDBNull(dataReader.Item("DEPSTKREZGIRURTTUT"), 0)
                Me.DEPSTKREZCIKURTMIK = IfDBNull(dataReader.Item("DEPSTKREZCIKURTMIK"), 0)
                Me.DEPSTKREZCIKURTTUT = IfDBNull(dataReader.Item("DEPSTKREZCIKURTTUT"), 0)
                ' Every downloaded row gets this fixed edit date. Select_Local uses the same value
                ' for a NULL date, so downloaded rows read back the same way.
                Me.dteEditDate = DateSerial(1899, 12, 30)
                If bOnlyModified = True Then
                    cmdLocal = New SqlServerCe.SqlCeCommand
                    With cmdLocal
                        .Connection = dbConnCE
                        .CommandText = "DELETE FROM tbDEPSTKKART WHERE DEPSTKKOD ='" & Replace(IfDBNull(dataReader.Item("DEPSTKKOD"), ""), "'", " ") & "' AND DEPSTKDEPOKOD ='" & Replace(IfDBNull(dataReader.Item("DEPSTKDEPOKOD"), ""), "'", " ") & "' "
                        .ExecuteNonQuery()
                        .Dispose()
                    End With
                End If
                ' Writes the fields just loaded. The text values are trimmed on the way in by
                ' AddTextParameters.
                Insert_Local()
                ' Processes pending window messages after each row, so the UI can repaint, for
                ' example to show the progress counters, during a long download.
                Application.DoEvents()
            Loop
            dataReader.Close()
            bSuccess = True
            ' bOK is never set to True in the shown code, so the server connection is released
            ' after the loop.
            If bOK = False Then StopDBConn()
        End With
        Return bSuccess
    End Function

    ''' <summary>
    ''' Sets every text field to "" and every number to 0, so that a later Insert_Local or
    ''' Update_Local never writes Nothing from an untouched field. With bNoControl False and the
    ''' local database open, it also creates tbDEPSTKKART if the table is missing.
    ''' </summary>
    Sub New(Optional ByVal bNoControl As Boolean = False)
        Me.DEPSTKSTKKOD = ""
        Me.DEPSTKDEPOKOD = ""
        Me.DEPSTKOZKOD1 = ""
        Me.DEPSTKOZKOD2 = ""
        Me.DEPSTKOZKOD3 = ""
        Me.DEPSTKOZKOD4 = ""
        Me.DEPSTKOZKOD5 = ""
        Me.DEPSTKACIK1 = ""
        Me.DEPSTKACIK2 = ""
        Me.DEPSTKACIK3 = ""
        Me.DEPSTKACIK4 = ""
        Me.DEPSTKACIK5 = ""
        Me.DEPSTKBAKIYE = 0
        Me.DEPSTKBAKIYE2 = 0
        Me.DEPSTKBAKIYE3 = 0
        Me.DEPSTKBAKIYE4 = 0
        Me.DEPSTKBAKIYE5 = 0
        Me.DEPSTKYAOFIYAT = 0
        Me.DEPSTKKRITIKSEVIYE = 0
        Me.DEPSTKOPTIMALSEVIYE = 0
        Me.DEPSTKBOLKODU = ""
        Me.DEPSTKREYKODU = ""
        Me.DEPSTKRAFKODU = ""
        Me.DEPSTKCALFLAG = 0
        Me.DEPSTKOZELBAKIYE = 0
        Me.DEPSTKOZELBAKIYE2 = 0
        Me.DEPSTKOZELBAKIYE3 = 0
        Me.DEPSTKOZELBAKIYE4 = 0
        Me.DEPSTKOZELBAKIYE5 = 0
        Me.DEPSTKREZGIRSIPMIK = 0
        Me.DEPSTKREZGIRSIPTUT = 0
        Me.DEPSTKREZCIKSIPMIK = 0
        Me.DEPSTKREZCIKSIPTUT = 0
        Me.DEPSTKREZGIRURTMIK = 0
        Me.DEPSTKREZGIRURTTUT = 0
        Me.DEPSTKREZCIKURTMIK = 0
        Me.DEPSTKREZCIKURTTUT = 0
        ' With bNoControl True, only the field defaults are set; the database is not touched and
        ' dteEditDate keeps the Date type's default.
        If bNoControl = True Then Exit Sub

        ' Without an open local connection the table check is skipped, and dteEditDate also keeps
        ' its default.
        If dbConnCE.State <> ConnectionState.Open Then
            Return
        End If

        Dim cmd As New SqlServerCe.SqlCeCommand
        Dim bTableExist As Boolean
        Dim dataReader As SqlServerCe.SqlCeDataReader
        bTableExist = False
        With cmd
            .Connection = dbConnCE
            ' Any row returned by INFORMATION_SCHEMA.TABLES for this name counts as proof that the
            ' table exists.
            .CommandText = "SELECT * FROM INFORMATION_SCHEMA.TABLES WHERE TABLE_NAME ='tbDEPSTKKART'"
            dataReader = cmd.ExecuteReader()

            If dataReader.Read() Then
                bTableExist = True
            End If
            ' Closes the reader before CreateTable_Local runs its own command on the same
            ' connection.
            dataReader.Close()
            dataReader.Dispose()
            .Dispose()
        End With
        If bTableExist = False Then
            CreateTable_Local()
        End If
        ' Set only when the local connection was open.
        Me.dteEditDate = DateSerial(1900, 1, 1)
    End Sub

    ''' <summary>
    ''' The text fields as the parameters of the insert and update statements, trimmed. The
    ''' IDbCommand signature lets the same code fill both SqlCeCommand and SqlCommand.
    ''' </summary>
    Private Sub AddTextParameters(ByVal dbComm As IDbCommand)
        ' Trim drops leading and trailing spaces, so " A1 " is stored as "A1". Trim of Nothing
        ' returns "", so an unset field is written as an empty string.
        AddParameter(dbComm, "@DEPSTKSTKKOD", Trim(Me.DEPSTKSTKKOD))
        AddParameter(dbComm, "@DEPSTKDEPOKOD", Trim(Me.DEPSTKDEPOKOD))
        AddParameter(dbComm, "@DEPSTKOZKOD1", Trim(Me.DEPSTKOZKOD1))
        AddParameter(dbComm, "@DEPSTKOZKOD2", Trim(Me.DEPSTKOZKOD2))
        AddParameter(dbComm, "@DEPSTKOZKOD3", Trim(Me.DEPSTKOZKOD3))
        AddParameter(dbComm, "@DEPSTKOZKOD4", Trim(Me.DEPSTKOZKOD4))
        AddParameter(dbComm, "@DEPSTKOZKOD5", Trim(Me.DEPSTKOZKOD5))
        AddParameter(dbComm, "@DEPSTKACIK1", Trim(Me.DEPSTKACIK1))
        AddParameter(dbComm, "@DEPSTKACIK2", Trim(Me.DEPSTKACIK2))
        AddParameter(dbComm, "@DEPSTKACIK3", Trim(Me.DEPSTKACIK3))
        AddParameter(dbComm, "@DEPSTKACIK4", Trim(Me.DEPSTKACIK4))
        AddParameter(dbComm, "@DEPSTKACIK5", Trim(Me.DEPSTKACIK5))
        AddParameter(dbComm, "@DEPSTKBOLKODU", Trim(Me.DEPSTKBOLKODU))
        AddParameter(dbComm, "@DEPSTKREYKODU", Trim(Me.DEPSTKREYKODU))
        AddParameter(dbComm, "@DEPSTKRAFKODU", Trim(Me.DEPSTKRAFKODU))
    End Sub

    ''' <summary>
    ''' Builds the parameter through the command's own CreateParameter, so it has the provider's
    ''' parameter type, and leaves the type to be inferred from the value. Parameters are appended
    ''' without removing earlier ones, so calling AddTextParameters twice on one command would give
    ''' duplicate names.
    ''' </summary>
    Private Sub AddParameter(ByVal dbComm As IDbCommand, ByVal sName As String, ByVal oValue As Object)
        Dim dbParam As IDbDataParameter = dbComm.CreateParameter()
        dbParam.ParameterName = sName
        dbParam.Value = oValue
        dbComm.Parameters.Add(dbParam)
    End Sub
End Class
