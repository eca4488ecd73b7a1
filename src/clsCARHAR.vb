' Keeps one record of the CARHAR shape in public fields and moves it, as SQL text built from those
' fields, between a local SQL Server CE table named tbCARHAR and a server table named CARHAR. The
' constructor makes sure the local table exists. The local methods insert, update, delete and load
' one record keyed by the pair CARHARREFNO plus CARHARSIRANO. The online methods load or upload
' one record, or refill the local table from every server row. The same fields serve as both input
' and output, so a caller sets the key fields before a select, update or delete and sets every
' field before an insert; the online methods close the server connection dbConn only when they
' opened it themselves.
Imports System.Data.SqlServerCe
Imports PrilaLio.modUtility

Public Class clsCARHAR

    '##############################################################################################
    '   Data
    '##############################################################################################

#Region "Data"

    ''' <summary>
    ''' Together with CARHARSIRANO, this forms the key that Update_Local, Delete_Local,
    ''' Select_Local, Select_Online and the per-row delete in Download_All_FromServer match in their
    ''' WHERE clauses.
    ''' </summary>
    Public CARHARREFNO As Long = 0
    ''' <summary>
    ''' DateSerial(1900, 1, 1) is the "no date" value for every date field in this class, and it is
    ''' also the IfDBNull fallback in the online loaders, so a null date read from the server ends
    ''' up with this same value.
    ''' </summary>
    Public CARHARTAR As Date = DateSerial(1900, 1, 1)
    Public CARHARTIPI As Long = 0
    Public CARHARKAYONC As Long = 0
    Public CARHAROZELFIS As Long = 0
    Public CARHARKAYNAK As Long = 0
    Public CARHARKARREFNO As Long = 0
    Public CARHARMUHREFNO As Long = 0
    Public CARHARCARKOD As String = ""
    Public CARHARCARUNVAN As String = ""
    Public CARHARCARKARSIKOD As String = ""
    Public CARHARCARKARSIUNVAN As String = ""
    ''' <summary>
    ''' This is the second half of the key pair. The select methods overwrite it with the value they
    ''' read, which equals the value they searched for.
    ''' </summary>
    Public CARHARSIRANO As Long = 0
    Public CARHARISTIPNO As Long = 0
    Public CARHARISTIPKOD As String = ""
    Public CARHAREVRAKNO As String = ""
    Public CARHARACIKLAMA As String = ""
    Public CARHARGCFLAG As Long = 0
    ''' <summary>
    ''' Double fields pass through CommaToPoint in every INSERT and UPDATE, while Long fields are
    ''' concatenated into the SQL text directly.
    ''' </summary>
    Public CARHARTUTAR As Double = 0
    Public CARHARDOVKOD As String = ""
    Public CARHARDOVTUR As String = ""
    Public CARHARDOVTUTAR As Double = 0
    Public CARHARVADETAR As Date = DateSerial(1900, 1, 1)
    Public CARHARVALORTAR As Date = DateSerial(1900, 1, 1)
    Public CARHAROZKOD As String = ""
    Public CARHARCSKENDI As Long = 0
    Public CARHARODENDI As Long = 0
    Public CARHARACIKLAMA1 As String = ""
    Public CARHARACIKLAMA2 As String = ""
    Public CARHARACIKLAMA3 As String = ""
    Public CARHARMUHKOD As String = ""
    Public CARHARMASMER As String = ""
    Public CARHARIADEFLAG As Long = 0
    Public CARHARKDVVADESI As Date = DateSerial(1900, 1, 1)
    Public CARHARKDVTUTAR As Double = 0
    Public CARHARTOPREFNO As Long = 0
    Public CARHAREKCHAR1 As String = ""
    Public CARHAREKCHAR2 As String = ""
    Public CARHAREKINT1 As Long = 0
    Public CARHAREKINT2 As Long = 0
    Public CARHAREKDATE1 As Date = DateSerial(1900, 1, 1)
    Public CARHAREKDATE2 As Date = DateSerial(1900, 1, 1)
    Public CARHAREKTUT1 As Double = 0
    Public CARHAREKTUT2 As Double = 0
    Public CARHAREKMIK1 As Double = 0
    Public CARHAREKMIK2 As Double = 0
    Public CARHAREKDOVTUT1 As Double = 0
    Public CARHAREKDOVTUT2 As Double = 0
    Public CARHAREKORAN1 As Double = 0
    Public CARHAREKORAN2 As Double = 0
    ''' <summary>
    ''' This field has no initializer, so it starts at 0. Insert_Local and Update_Local write it and
    ''' Select_Local reads it, but no server query selects or sends it, so Download_All_FromServer
    ''' inserts every row with whatever value the instance already holds.
    ''' </summary>
    Public bTransfer As Long
    ''' <summary>
    ''' This is set to 1900-01-01 only when the constructor runs to its end; after an early exit it
    ''' keeps the Date default. No insert or update here writes it, so new local rows take the
    ''' column default, and Select_Local does not load it.
    ''' </summary>
    Public dteEditDate As Date


#End Region

    ''' <summary>
    ''' Passing bNoControl = True skips both the schema query and the table creation and leaves all
    ''' fields at their initializers.
    ''' </summary>
    Sub New(Optional ByVal bNoControl As Boolean = False)

        If bNoControl Then Exit Sub
        ' When the local connection is closed, construction still succeeds, but the table is
        ' neither checked nor created.
        If dbConnCE.State <> ConnectionState.Open Then Exit Sub


        Dim sqlCmd As New SqlCeCommand
        Dim dtrSQL As SqlCeDataReader

        Dim tableCount As Boolean = False

        sqlCmd.Connection = dbConnCE
        ' INFORMATION_SCHEMA.TABLES returns one row per matching table, so reading any row means
        ' tbCARHAR already exists; the row's content is never used.
        sqlCmd.CommandText = "SELECT * FROM INFORMATION_SCHEMA.TABLES WHERE TABLE_NAME ='tbCARHAR'"

        dtrSQL = sqlCmd.ExecuteReader

        If dtrSQL.Read Then
            tableCount = True
        End If

        dtrSQL.Close()
        dtrSQL.Dispose()
        sqlCmd.Dispose()

        ' The table is created only when the lookup found no row, so constructing many instances
        ' does not try to create it again once it exists.
        If tableCount = False Then
            CreateTable_Local()
        End If

        dteEditDate = DateSerial(1900, 1, 1)

    End Sub

    ''' <summary>
    ''' Every string value spliced into SQL goes through here. It removes leading and trailing
    ''' spaces and doubles each single quote so the value stays inside its quoted literal; for
    ''' example " a'b " becomes "a''b".
    ''' </summary>
    Private Function SqlText(ByVal value As String) As String
        Return Trim(value).Replace("'", "''")
    End Function

    '##############################################################################################
    '   SQL Server Local (SQL Server CE)
    '##############################################################################################

#Region "Local SQLServer"

    ''' <summary>
    ''' This is declared without a return type and has no Return, so it returns Nothing, and its
    ''' only effect is the DDL it runs. MID is the identity primary key and the only uniqueness
    ''' rule, so several rows may share the CARHARREFNO and CARHARSIRANO pair that the other methods
    ''' treat as a key.
    ''' </summary>
    Function CreateTable_Local()

        Dim sqlCmd As New SqlCeCommand

        With sqlCmd
            .Connection = dbConnCE


            ' Long fields map to INT, Double to FLOAT, Date to DATETIME and String to nVARCHAR
            ' with a fixed length. A value longer than its column, for example 16 characters in
            ' CARHAREVRAKNO (15), does not fit, and the same holds for a Long outside the INT
            ' range.
            .CommandText = "CREATE TABLE tbCARHAR(MID INT IDENTITY(1,1) PRIMARY KEY ,CARHARREFNO INT DEFAULT 0 " & _
                    " ,CARHARTAR DATETIME DEFAULT 0 " & _
                    ",CARHARTIPI INT DEFAULT 0 " & _
                    ",CARHARKAYONC INT DEFAULT 0 " & _
                    ",CARHAROZELFIS INT DEFAULT 0 " & _
                    ",CARHARKAYNAK INT DEFAULT 0 " & _
                    ",CARHARKARREFNO INT DEFAULT 0 " & _
                    ",CARHARMUHREFNO INT DEFAULT 0 " & _
                    " ,CARHARCARKOD nVARCHAR(40) " & _
                    " DEFAULT ''" & _
                    ",CARHARCARUNVAN nVARCHAR(80) " & _
                    " DEFAULT ''" & _
                    ",CARHARCARKARSIKOD nVARCHAR(40) " & _
                    " DEFAULT ''" & _
                    ",CARHARCARKARSIUNVAN nVARCHAR(80) " & _
                    " DEFAULT ''" & _
                    ",CARHARSIRANO INT DEFAULT 0 " & _
                    ",CARHARISTIPNO INT DEFAULT 0 " & _
                    ",CARHARISTIPKOD nVARCHAR(10) " & _
                    " DEFAULT '' " & _
                    ",CARHAREVRAKNO nVARCHAR(15) " & _
                    " DEFAULT ''" & _
                    ",CARHARACIKLAMA nVARCHAR(80) " & _
                    " DEFAULT ''" & _
                    ",CARHARGCFLAG INT DEFAULT 0 " & _
                    ",CARHARTUTAR FLOAT DEFAULT 0 " & _
                    ",CARHARDOVKOD nVARCHAR(10) " & _
                    " DEFAULT ''" & _
                    ",CARHARDOVTUR nVARCHAR(10) " & _
                    " DEFAULT ''" & _
                    ",CARHARDOVTUTAR FLOAT DEFAULT 0 " & _
                    " ,CARHARVADETAR DATETIME DEFAULT 0 " & _
                    ",CARHARVALORTAR DATETIME DEFAULT 0 " & _
                    ",CARHAROZKOD nVARCHAR(10) " & _
                    " DEFAULT ''" & _
                    ",CARHARCSKENDI INT DEFAULT 0 " & _
                    ",CARHARODENDI INT DEFAULT 0 " & _
                    ",CARHARACIKLAMA1 nVARCHAR(80) " & _
                    " DEFAULT ''" & _
                    ",CARHARACIKLAMA2 nVARCHAR(80) " & _
                    " DEFAULT '' " & _
                    ",CARHARACIKLAMA3 nVARCHAR(80) " & _
                    " DEFAULT ''" & _
                    ",CARHARMUHKOD nVARCHAR(40) " & _
                    " DEFAULT ''" & _
                    ",CARHARMASMER nVARCHAR(40) " & _
                    " DEFAULT ''" & _
                    ",CARHARIADEFLAG INT DEFAULT 0 " & _
                    ",CARHARKDVVADESI DATETIME DEFAULT 0 " & _
                    ",CARHARKDVTUTAR FLOAT DEFAULT 0 " & _
                    ",CARHARTOPREFNO INT DEFAULT 0 " & _
                    " ,CARHAREKCHAR1 nVARCHAR(80) " & _
                    " DEFAULT ''" & _
                    ",CARHAREKCHAR2 nVARCHAR(80) " & _
                    " DEFAULT ''" & _
                    ",CARHAREKINT1 INT DEFAULT 0 " & _
                    ",CARHAREKINT2 INT DEFAULT 0 " & _
                    ",CARHAREKDATE1 DATETIME DEFAULT 0 " & _
                    ",CARHAREKDATE2 DATETIME DEFAULT 0" & _
                    " ,CARHAREKTUT1 FLOAT DEFAULT 0 " & _
                    " ,CARHAREKTUT2 FLOAT DEFAULT 0 " & _
                    ",CARHAREKMIK1 FLOAT DEFAULT 0 " & _
                    ",CARHAREKMIK2 FLOAT DEFAULT 0 " & _
                    ",CARHAREKDOVTUT1 FLOAT DEFAULT 0 " & _
                    ",CARHAREKDOVTUT2 FLOAT DEFAULT 0 " & _
                    ",CARHAREKORAN1 FLOAT DEFAULT 0 " & _
                    ",CARHAREKORAN2 FLOAT DEFAULT 0 " & _
                    " ,bTransfer INT DEFAULT 0,dteEditDate DATETIME DEFAULT 0)"

            ' This runs the DDL immediately. CREATE TABLE on an existing name raises an error,
            ' which is why the constructor checks INFORMATION_SCHEMA before calling this.
            .ExecuteNonQuery()

            .Dispose()

        End With

    End Function

    ''' <summary>
    ''' Writes the current fields as a new tbCARHAR row, even when a row with the same key pair
    ''' already exists; Download_All_FromServer deletes matching rows before calling this. Longs are
    ''' concatenated as text, Doubles go through CommaToPoint, dates through SQLDateTime, and
    ''' strings through SqlText inside single quotes. MID comes from the identity column, and
    ''' dteEditDate takes its column default.
    ''' </summary>
    Function Insert_Local()
        Dim sqlCmd As New SqlCeCommand

        With sqlCmd
            .Connection = dbConnCE


            '   INSERT QUERY
            .CommandText = "INSERT INTO tbCARHAR (" & _
                            "CARHARREFNO, CARHARTAR,CARHARTIPI,CARHARKAYONC,CARHAROZELFIS,CARHARKAYNAK,CARHARKARREFNO,CARHARMUHREFNO, " & _
                            "CARHARCARKOD,CARHARCARUNVAN,CARHARCARKARSIKOD,CARHARCARKARSIUNVAN,CARHARSIRANO,CARHARISTIPNO,CARHARISTIPKOD, " & _
                            "CARHAREVRAKNO,CARHARACIKLAMA,CARHARGCFLAG,CARHARTUTAR,CARHARDOVKOD,CARHARDOVTUR,CARHARDOVTUTAR, " & _
                            "CARHARVADETAR,CARHARVALORTAR,CARHAROZKOD,CARHARCSKENDI,CARHARODENDI,CARHARACIKLAMA1,CARHARACIKLAMA2, " & _
                            "CARHARACIKLAMA3,CARHARMUHKOD,CARHARMASMER,CARHARIADEFLAG,CARHARKDVVADESI,CARHARKDVTUTAR,CARHARTOPREFNO, " & _
                            "CARHAREKCHAR1,CARHAREKCHAR2,CARHAREKINT1,CARHAREKINT2,CARHAREKDATE1,CARHAREKDATE2,CARHAREKTUT1, " & _
                            "CARHAREKTUT2,CARHAREKMIK1,CARHAREKMIK2,CARHAREKDOVTUT1,CARHAREKDOVTUT2,CARHAREKORAN1,CARHAREKORAN2 ,bTransfer) " & _
                            "VALUES (" & _
                                      CARHARREFNO & ", " & SQLDateTime(CARHARTAR) & "," & CARHARTIPI & "," & CARHARKAYONC & "," & CARHAROZELFIS & "," & CARHARKAYNAK & "," & _
                                      CARHARKARREFNO & "," & CARHARMUHREFNO & ", " & _
                                      "'" & SqlText(CARHARCARKOD) & "','" & SqlText(CARHARCARUNVAN) & "','" & SqlText(CARHARCARKARSIKOD) & "','" & SqlText(CARHARCARKARSIUNVAN) & "'," & CARHARSIRANO & "," & CARHARISTIPNO & ",'" & SqlText(CARHARISTIPKOD) & "', " & _
                                      "'" & SqlText(CARHAREVRAKNO) & "','" & SqlText(CARHARACIKLAMA) & "'," & CARHARGCFLAG & "," & CommaToPoint(CARHARTUTAR) & ",'" & SqlText(CARHARDOVKOD) & "','" & SqlText(CARHARDOVTUR) & "'," & CommaToPoint(CARHARDOVTUTAR) & ", " & _
                                       SQLDateTime(CARHARVADETAR) & "," & SQLDateTime(CARHARVALORTAR) & ",'" & SqlText(CARHAROZKOD) & "'," & CARHARCSKENDI & "," & CARHARODENDI & ",'" & SqlText(CARHARACIKLAMA1) & "','" & SqlText(CARHARACIKLAMA2) & "', " & _
                                      "'" & SqlText(CARHARACIKLAMA3) & "','" & SqlText(CARHARMUHKOD) & "','" & SqlText(CARHARMASMER) & "'," & CARHARIADEFLAG & "," & SQLDateTime(CARHARKDVVADESI) & "," & CommaToPoint(CARHARKDVTUTAR) & "," & CARHARTOPREFNO & ", " & _
                                      "'" & SqlText(CARHAREKCHAR1) & "','" & SqlText(CARHAREKCHAR2) & "'," & CARHAREKINT1 & "," & CARHAREKINT2 & "," & SQLDateTime(CARHAREKDATE1) & "," & SQLDateTime(CARHAREKDATE2) & "," & CommaToPoint(CARHAREKTUT1) & ", " & _
                                       CommaToPoint(CARHAREKTUT2) & "," & CommaToPoint(CARHAREKMIK1) & "," & CommaToPoint(CARHAREKMIK2) & "," & CommaToPoint(CARHAREKDOVTUT1) & "," & CommaToPoint(CARHAREKDOVTUT2) & "," & CommaToPoint(CARHAREKORAN1) & "," & CommaToPoint(CARHAREKORAN2) & " ," & _
                                       bTransfer & ")"


            ' No error handler is set in this method, so a failure such as an over-length string
            ' propagates to the caller.
            .ExecuteNonQuery()
            .Dispose()
        End With

    End Function


    ''' <summary>
    ''' Overwrites every column except MID and dteEditDate, in every local row whose CARHARREFNO and
    ''' CARHARSIRANO equal the instance's, including the key columns themselves. When no row
    ''' matches, nothing changes and no error is raised, so this never falls back to an insert.
    ''' </summary>
    Function Update_Local()
        Dim sqlCmd As New SqlCeCommand

        With sqlCmd
            .Connection = dbConnCE

            '   UPDATE QUERY
            .CommandText = "UPDATE tbCARHAR SET CARHARREFNO = " & CARHARREFNO & ",CARHARTAR = " & SQLDateTime(CARHARTAR) & ",CARHARTIPI = " & CARHARTIPI & ",CARHARKAYONC = " & CARHARKAYONC & ",CARHAROZELFIS = " & CARHAROZELFIS & ",CARHARKAYNAK = " & CARHARKAYNAK & ",CARHARKARREFNO = " & CARHARKARREFNO & ",CARHARMUHREFNO = " & CARHARMUHREFNO & ",CARHARCARKOD = '" & SqlText(CARHARCARKOD) & "',CARHARCARUNVAN = '" & SqlText(CARHARCARUNVAN) & "',CARHARCARKARSIKOD = '" & SqlText(CARHARCARKARSIKOD) & "',CARHARCARKARSIUNVAN = '" & SqlText(CARHARCARKARSIUNVAN) & "',CARHARSIRANO = " & CARHARSIRANO & ",CARHARISTIPNO = " & CARHARISTIPNO & ",CARHARISTIPKOD = '" & SqlText(CARHARISTIPKOD) & "',CARHAREVRAKNO = '" & SqlText(CARHAREVRAKNO) & "',CARHARACIKLAMA = '" & SqlText(CARHARACIKLAMA) & "',CARHARGCFLAG = " & CARHARGCFLAG & ",CARHARTUTAR = " & CommaToPoint(CARHARTUTAR) & ",CARHARDOVKOD = '" & SqlText(CARHARDOVKOD) & "',CARHARDOVTUR = '" & SqlText(CARHARDOVTUR) & "',CARHARDOVTUTAR = " & CommaToPoint(CARHARDOVTUTAR) & ",CARHARVADETAR = " & SQLDateTime(CARHARVADETAR) & ",CARHARVALORTAR = " & SQLDateTime(CARHARVALORTAR) & ",CARHAROZKOD = '" & SqlText(CARHAROZKOD) & "',CARHARCSKENDI = " & CARHARCSKENDI & ",CARHARODENDI = " & CARHARODENDI & ",CARHARACIKLAMA1 = '" & SqlText(CARHARACIKLAMA1) & "',CARHARACIKLAMA2 = '" & SqlText(CARHARACIKLAMA2) & "',CARHARACIKLAMA3 = '" & SqlText(CARHARACIKLAMA3) & "',CARHARMUHKOD = '" & SqlText(CARHARMUHKOD) & "',CARHARMASMER = '" & SqlText(CARHARMASMER) & "',CARHARIADEFLAG = " & CARHARIADEFLAG & ",CARHARKDVVADESI = " & SQLDateTime(CARHARKDVVADESI) & ",CARHARKDVTUTAR = " & CommaToPoint(CARHARKDVTUTAR) & ",CARHARTOPREFNO = " & CARHARTOPREFNO & ",CARHAREKCHAR1 = '" & SqlText(CARHAREKCHAR1) & "',CARHAREKCHAR2 = '" & SqlText(CARHAREKCHAR2) & "',CARHAREKINT1 = " & CARHAREKINT1 & ",CARHAREKINT2 = " & CARHAREKINT2 & ",CARHAREKDATE1 = " & SQLDateTime(CARHAREKDATE1) & ",CARHAREKDATE2 = " & SQLDateTime(CARHAREKDATE2) & ",CARHAREKTUT1 = " & CommaToPoint(CARHAREKTUT1) & ",CARHAREKTUT2 = " & CommaToPoint(CARHAREKTUT2) & ",CARHAREKMIK1 = " & CommaToPoint(CARHAREKMIK1) & ",CARHAREKMIK2 = " & CommaToPoint(CARHAREKMIK2) & ",CARHAREKDOVTUT1 = " & CommaToPoint(CARHAREKDOVTUT1) & ",CARHAREKDOVTUT2 = " & CommaToPoint(CARHAREKDOVTUT2) & ",CARHAREKORAN1 = " & CommaToPoint(CARHAREKORAN1) & ",CARHAREKORAN2 = " & CommaToPoint(CARHAREKORAN2) & " ,bTransfer = " & bTransfer & " WHERE CARHARREFNO = " & CARHARREFNO & "AND CARHARSIRANO=" & CARHARSIRANO

            .ExecuteNonQuery()
            .Dispose()
        End With
    End Function

    ''' <summary>
    ''' Removes every local row with the current CARHARREFNO and CARHARSIRANO. Because the pair is
    ''' not unique in tbCARHAR, this can remove more than one row, and a pair that matches nothing
    ''' is ignored silently.
    ''' </summary>
    Sub Delete_Local()
        Dim sqlCmd As New SqlCeCommand

        With sqlCmd
            .Connection = dbConnCE

            .CommandText = "DELETE FROM tbCARHAR WHERE CARHARREFNO = " & CARHARREFNO & "AND CARHARSIRANO=" & CARHARSIRANO

            .ExecuteNonQuery()

            .Dispose()
        End With
    End Sub

    ''' <summary>
    ''' Loads the first local row matching the key pair into the fields. It returns False only when
    ''' the local connection is closed and True whether or not a row was found; on a miss every
    ''' field keeps its previous value, so the result cannot tell a hit from a miss.
    ''' </summary>
    Function Select_Local() As Boolean
        Dim sqlCmd As New SqlCeCommand
        Dim dtrSQL As SqlCeDataReader
        ' The result starts as False so that the early exit below reports failure.
        Select_Local = False
        If dbConnCE.State <> ConnectionState.Open Then Exit Function

        With sqlCmd
            .Connection = dbConnCE

            .CommandText = "SELECT * FROM tbCARHAR WHERE CARHARREFNO = " & CARHARREFNO & "AND CARHARSIRANO=" & CARHARSIRANO

            dtrSQL = .ExecuteReader()

            If dtrSQL.Read Then
                ' Values are assigned straight from the reader without DBNull checks, relying on
                ' the column defaults; a NULL stored in any column would make its assignment
                ' throw. These implicit Object-to-Long, Double and Date conversions compile only
                ' with Option Strict Off.
                CARHARREFNO = dtrSQL("CARHARREFNO")
                CARHARTAR = dtrSQL("CARHARTAR")
                CARHARTIPI = dtrSQL("CARHARTIPI")
                CARHARKAYONC = dtrSQL("CARHARKAYONC")
                CARHAROZELFIS = dtrSQL("CARHAROZELFIS")
                CARHARKAYNAK = dtrSQL("CARHARKAYNAK")
                CARHARKARREFNO = dtrSQL("CARHARKARREFNO")
                CARHARMUHREFNO = dtrSQL("CARHARMUHREFNO")
                CARHARCARKOD = dtrSQL("CARHARCARKOD")
                CARHARCARUNVAN = dtrSQL("CARHARCARUNVAN")
                CARHARCARKARSIKOD = dtrSQL("CARHARCARKARSIKOD")
                CARHARCARKARSIUNVAN = dtrSQL("CARHARCARKARSIUNVAN")
                CARHARSIRANO = dtrSQL("CARHARSIRANO")
                CARHARISTIPNO = dtrSQL("CARHARISTIPNO")
                CARHARISTIPKOD = dtrSQL("CARHARISTIPKOD")
                CARHAREVRAKNO = dtrSQL("CARHAREVRAKNO")
                CARHARACIKLAMA = dtrSQL("CARHARACIKLAMA")
                CARHARGCFLAG = dtrSQL("CARHARGCFLAG")
                CARHARTUTAR = dtrSQL("CARHARTUTAR")
                CARHARDOVKOD = dtrSQL("CARHARDOVKOD")
                CARHARDOVTUR = dtrSQL("CARHARDOVTUR")
                CARHARDOVTUTAR = dtrSQL("CARHARDOVTUTAR")
                CARHARVADETAR = dtrSQL("CARHARVADETAR")
                CARHARVALORTAR = dtrSQL("CARHARVALORTAR")
                CARHAROZKOD = dtrSQL("CARHAROZKOD")
                CARHARCSKENDI = dtrSQL("CARHARCSKENDI")
                CARHARODENDI = dtrSQL("CARHARODENDI")
                CARHARACIKLAMA1 = dtrSQL("CARHARACIKLAMA1")
                CARHARACIKLAMA2 = dtrSQL("CARHARACIKLAMA2")
                CARHARACIKLAMA3 = dtrSQL("CARHARACIKLAMA3")
                CARHARMUHKOD = dtrSQL("CARHARMUHKOD")
                CARHARMASMER = dtrSQL("CARHARMASMER")
                CARHARIADEFLAG = dtrSQL("CARHARIADEFLAG")
                CARHARKDVVADESI = dtrSQL("CARHARKDVVADESI")
                CARHARKDVTUTAR = dtrSQL("CARHARKDVTUTAR")
                CARHARTOPREFNO = dtrSQL("CARHARTOPREFNO")
                CARHAREKCHAR1 = dtrSQL("CARHAREKCHAR1")
                CARHAREKCHAR2 = dtrSQL("CARHAREKCHAR2")
                CARHAREKINT1 = dtrSQL("CARHAREKINT1")
                CARHAREKINT2 = dtrSQL("CARHAREKINT2")
                CARHAREKDATE1 = dtrSQL("CARHAREKDATE1")
                CARHAREKDATE2 = dtrSQL("CARHAREKDATE2")
                CARHAREKTUT1 = dtrSQL("CARHAREKTUT1")
                CARHAREKTUT2 = dtrSQL("CARHAREKTUT2")
                CARHAREKMIK1 = dtrSQL("CARHAREKMIK1")
                CARHAREKMIK2 = dtrSQL("CARHAREKMIK2")
                CARHAREKDOVTUT1 = dtrSQL("CARHAREKDOVTUT1")
                CARHAREKDOVTUT2 = dtrSQL("CARHAREKDOVTUT2")
                CARHAREKORAN1 = dtrSQL("CARHAREKORAN1")
                CARHAREKORAN2 = dtrSQL("CARHAREKORAN2")
                bTransfer = dtrSQL("bTransfer")
            End If

            dtrSQL.Close()
            dtrSQL.Dispose()
            sqlCmd.Dispose()
            ' This is set after the reader is released. Reaching this line means the query ran,
            ' not that a row was found.
            Select_Local = True
        End With
    End Function

#End Region

    '##############################################################################################
    '   SQL Server Online 
    '##############################################################################################

#Region "Online SQLServer"

    ''' <summary>
    ''' Loads the first server CARHAR row matching the key pair into the fields. It returns False
    ''' with a message box when dbConn cannot be opened; otherwise it returns True, even when
    ''' nothing matched, and leaves the fields unchanged in that case.
    ''' </summary>
    Function Select_Online() As Boolean
        Dim sqlCmd As New SqlClient.SqlCommand
        Dim dtrSQL As SqlClient.SqlDataReader
        Dim localConnFirst As Boolean
        Select_Online = False
        ' localConnFirst records whether the caller already had dbConn open, so that this method
        ' closes only a connection it opened itself.
        If dbConn.State <> ConnectionState.Open Then
            localConnFirst = False
            If StartDBConn() = False Then
                MsgBox("Uzak sunucu bağlantısı yapılamadı!")
                Exit Function
            End If
        Else
            localConnFirst = True
        End If

        With sqlCmd
            .Connection = dbConn

            ' The columns are listed explicitly; bTransfer is not selected, so it keeps its
            ' current value after the load.
            .CommandText = "SELECT CARHARREFNO, CARHARTAR,CARHARTIPI,CARHARKAYONC,CARHAROZELFIS,CARHARKAYNAK,CARHARKARREFNO,CARHARMUHREFNO, CARHARCARKOD,CARHARCARUNVAN,CARHARCARKARSIKOD,CARHARCARKARSIUNVAN,CARHARSIRANO,CARHARISTIPNO,CARHARISTIPKOD, CARHAREVRAKNO,CARHARACIKLAMA,CARHARGCFLAG,CARHARTUTAR,CARHARDOVKOD,CARHARDOVTUR,CARHARDOVTUTAR, CARHARVADETAR,CARHARVALORTAR,CARHAROZKOD,CARHARCSKENDI,CARHARODENDI,CARHARACIKLAMA1,CARHARACIKLAMA2, CARHARACIKLAMA3,CARHARMUHKOD,CARHARMASMER,CARHARIADEFLAG,CARHARKDVVADESI,CARHARKDVTUTAR,CARHARTOPREFNO, CARHAREKCHAR1,CARHAREKCHAR2,CARHAREKINT1,CARHAREKINT2,CARHAREKDATE1,CARHAREKDATE2,CARHAREKTUT1, CARHAREKTUT2,CARHAREKMIK1,CARHAREKMIK2,CARHAREKDOVTUT1,CARHAREKDOVTUT2,CARHAREKORAN1,CARHAREKORAN2  " & _
                "FROM CARHAR WHERE CARHARREFNO = " & CARHARREFNO & "AND CARHARSIRANO=" & CARHARSIRANO

            dtrSQL = .ExecuteReader()

            If dtrSQL.Read Then
                ' Every column passes through IfDBNull with a fallback that matches its type: 0
                ' for numbers, an empty string for text, and 1900-01-01 for dates, the same values
                ' as the field initializers.
                CARHARREFNO = IfDBNull(dtrSQL("CARHARREFNO"), 0)
                CARHARTAR = IfDBNull(dtrSQL("CARHARTAR"), DateSerial(1900, 1, 1))
                CARHARTIPI = IfDBNull(dtrSQL("CARHARTIPI"), 0)
                CARHARKAYONC = IfDBNull(dtrSQL("CARHARKAYONC"), 0)
                CARHAROZELFIS = IfDBNull(dtrSQL("CARHAROZELFIS"), 0)
                CARHARKAYNAK = IfDBNull(dtrSQL("CARHARKAYNAK"), 0)
                CARHARKARREFNO = IfDBNull(dtrSQL("CARHARKARREFNO"), 0)
                CARHARMUHREFNO = IfDBNull(dtrSQL("CARHARMUHREFNO"), 0)
                ' Single quotes in server text are replaced with spaces before the value reaches
                ' the field. For example, a server value "a'b " is held as "a b " and later
                ' written by Insert_Local, after SqlText trims it, as "a b".
                CARHARCARKOD = Replace(IfDBNull(dtrSQL("CARHARCARKOD"), ""), "'", " ")
                CARHARCARUNVAN = Replace(IfDBNull(dtrSQL("CARHARCARUNVAN"), ""), "'", " ")
                CARHARCARKARSIKOD = Replace(IfDBNull(dtrSQL("CARHARCARKARSIKOD"), ""), "'", " ")
                CARHARCARKARSIUNVAN = Replace(IfDBNull(dtrSQL("CARHARCARKARSIUNVAN"), ""), "'", " ")
                CARHARSIRANO = IfDBNull(dtrSQL("CARHARSIRANO"), 0)
                CARHARISTIPNO = IfDBNull(dtrSQL("CARHARISTIPNO"), 0)
                CARHARISTIPKOD = Replace(IfDBNull(dtrSQL("CARHARISTIPKOD"), ""), "'", " ")
                CARHAREVRAKNO = Replace(IfDBNull(dtrSQL("CARHAREVRAKNO"), ""), "'", " ")
                CARHARACIKLAMA = Replace(IfDBNull(dtrSQL("CARHARACIKLAMA"), ""), "'", " ")
                CARHARGCFLAG = IfDBNull(dtrSQL("CARHARGCFLAG"), 0)
                CARHARTUTAR = IfDBNull(dtrSQL("CARHARTUTAR"), 0)
                CARHARDOVKOD = Replace(IfDBNull(dtrSQL("CARHARDOVKOD"), ""), "'", " ")
                CARHARDOVTUR = Replace(IfDBNull(dtrSQL("CARHARDOVTUR"), ""), "'", " ")
                CARHARDOVTUTAR = IfDBNull(dtrSQL("CARHARDOVTUTAR"), 0)
                CARHARVADETAR = IfDBNull(dtrSQL("CARHARVADETAR"), DateSerial(1900, 1, 1))
                CARHARVALORTAR = IfDBNull(dtrSQL("CARHARVALORTAR"), DateSerial(1900, 1, 1))
                CARHAROZKOD = Replace(IfDBNull(dtrSQL("CARHAROZKOD"), ""), "'", " ")
                CARHARCSKENDI = IfDBNull(dtrSQL("CARHARCSKENDI"), 0)
                CARHARODENDI = IfDBNull(dtrSQL("CARHARODENDI"), 0)
                CARHARACIKLAMA1 = Replace(IfDBNull(dtrSQL("CARHARACIKLAMA1"), ""), "'", " ")
                CARHARACIKLAMA2 = Replace(IfDBNull(dtrSQL("CARHARACIKLAMA2"), ""), "'", " ")
                CARHARACIKLAMA3 = Replace(IfDBNull(dtrSQL("CARHARACIKLAMA3"), ""), "'", " ")
                CARHARMUHKOD = Replace(IfDBNull(dtrSQL("CARHARMUHKOD"), ""), "'", " ")
                CARHARMASMER = Replace(IfDBNull(dtrSQL("CARHARMASMER"), ""), "'", " ")
                CARHARIADEFLAG = IfDBNull(dtrSQL("CARHARIADEFLAG"), 0)
                CARHARKDVVADESI = IfDBNull(dtrSQL("CARHARKDVVADESI"), DateSerial(1900, 1, 1))
                CARHARKDVTUTAR = IfDBNull(dtrSQL("CARHARKDVTUTAR"), 0)
                CARHARTOPREFNO = IfDBNull(dtrSQL("CARHARTOPREFNO"), 0)
                CARHAREKCHAR1 = Replace(IfDBNull(dtrSQL("CARHAREKCHAR1"), ""), "'", " ")
                CARHAREKCHAR2 = Replace(IfDBNull(dtrSQL("CARHAREKCHAR2"), ""), "'", " ")
                CARHAREKINT1 = IfDBNull(dtrSQL("CARHAREKINT1"), 0)
                CARHAREKINT2 = IfDBNull(dtrSQL("CARHAREKINT2"), 0)
                CARHAREKDATE1 = IfDBNull(dtrSQL("CARHAREKDATE1"), DateSerial(1900, 1, 1))
                CARHAREKDATE2 = IfDBNull(dtrSQL("CARHAREKDATE2"), DateSerial(1900, 1, 1))
                CARHAREKTUT1 = IfDBNull(dtrSQL("CARHAREKTUT1"), 0)
                CARHAREKTUT2 = IfDBNull(dtrSQL("CARHAREKTUT2"), 0)
                CARHAREKMIK1 = IfDBNull(dtrSQL("CARHAREKMIK1"), 0)
                CARHAREKMIK2 = IfDBNull(dtrSQL("CARHAREKMIK2"), 0)
                CARHAREKDOVTUT1 = IfDBNull(dtrSQL("CARHAREKDOVTUT1"), 0)
                CARHAREKDOVTUT2 = IfDBNull(dtrSQL("CARHAREKDOVTUT2"), 0)
                CARHAREKORAN1 = IfDBNull(dtrSQL("CARHAREKORAN1"), 0)
                CARHAREKORAN2 = IfDBNull(dtrSQL("CARHAREKORAN2"), 0)
            End If

            dtrSQL.Close()

            Select_Online = True
            If localConnFirst = False Then
                StopDBConn()
            End If


        End With
    End Function

    ''' <summary>
    ''' Inserts the current fields as a new row of the server CARHAR table and returns True. It
    ''' returns False after a message box when a connection check fails or any statement raises an
    ''' error. dbConnCE must be open, even though only the server is written.
    ''' </summary>
    Function UploadToServer() As Boolean
        ' From here on, any runtime error jumps to vaERR, which covers both opening the connection
        ' and running the INSERT.
        On Error GoTo vaERR
        Dim localConnFirst As Boolean
        UploadToServer = False

        Dim sqlCmd As New SqlClient.SqlCommand

        ' This check comes first, before any server work, so with no local connection the method
        ' exits with a message and never touches dbConn.
        If dbConnCE.State <> ConnectionState.Open Then
            MsgBox("Yerel veri tabanı bağlantısı yok!")
            Exit Function
        End If

        If dbConn.State <> ConnectionState.Open Then
            localConnFirst = False
            If StartDBConn() = False Then
                MsgBox("Uzak sunucu bağlantısı yapılamadı!")
                Exit Function
            End If
        Else
            localConnFirst = True
        End If

        sqlCmd.Connection = dbConn


        With sqlCmd
            ' This uses the same column list and value formatting as Insert_Local, but targets the
            ' server table and omits bTransfer. InsertQuery builds identical text, so both must
            ' change together when a column is added.
            .CommandText = "INSERT INTO CARHAR (" & _
                            "CARHARREFNO, CARHARTAR,CARHARTIPI,CARHARKAYONC,CARHAROZELFIS,CARHARKAYNAK,CARHARKARREFNO,CARHARMUHREFNO, " & _
                            "CARHARCARKOD,CARHARCARUNVAN,CARHARCARKARSIKOD,CARHARCARKARSIUNVAN,CARHARSIRANO,CARHARISTIPNO,CARHARISTIPKOD, " & _
                            "CARHAREVRAKNO,CARHARACIKLAMA,CARHARGCFLAG,CARHARTUTAR,CARHARDOVKOD,CARHARDOVTUR,CARHARDOVTUTAR, " & _
                            "CARHARVADETAR,CARHARVALORTAR,CARHAROZKOD,CARHARCSKENDI,CARHARODENDI,CARHARACIKLAMA1,CARHARACIKLAMA2, " & _
                            "CARHARACIKLAMA3,CARHARMUHKOD,CARHARMASMER,CARHARIADEFLAG,CARHARKDVVADESI,CARHARKDVTUTAR,CARHARTOPREFNO, " & _
                            "CARHAREKCHAR1,CARHAREKCHAR2,CARHAREKINT1,CARHAREKINT2,CARHAREKDATE1,CARHAREKDATE2,CARHAREKTUT1, " & _
                            "CARHAREKTUT2,CARHAREKMIK1,CARHAREKMIK2,CARHAREKDOVTUT1,CARHAREKDOVTUT2,CARHAREKORAN1,CARHAREKORAN2 ) " & _
                            "VALUES (" & _
                                      CARHARREFNO & ", " & SQLDateTime(CARHARTAR) & "," & CARHARTIPI & "," & CARHARKAYONC & "," & CARHAROZELFIS & "," & CARHARKAYNAK & "," & _
                                      CARHARKARREFNO & "," & CARHARMUHREFNO & ", " & _
                                      "'" & SqlText(CARHARCARKOD) & "','" & SqlText(CARHARCARUNVAN) & "','" & SqlText(CARHARCARKARSIKOD) & "','" & SqlText(CARHARCARKARSIUNVAN) & "'," & CARHARSIRANO & "," & CARHARISTIPNO & ",'" & SqlText(CARHARISTIPKOD) & "', " & _
                                      "'" & SqlText(CARHAREVRAKNO) & "','" & SqlText(CARHARACIKLAMA) & "'," & CARHARGCFLAG & "," & CommaToPoint(CARHARTUTAR) & ",'" & SqlText(CARHARDOVKOD) & "','" & SqlText(CARHARDOVTUR) & "'," & CommaToPoint(CARHARDOVTUTAR) & ", " & _
                                       SQLDateTime(CARHARVADETAR) & "," & SQLDateTime(CARHARVALORTAR) & ",'" & SqlText(CARHAROZKOD) & "'," & CARHARCSKENDI & "," & CARHARODENDI & ",'" & SqlText(CARHARACIKLAMA1) & "','" & SqlText(CARHARACIKLAMA2) & "', " & _
                                      "'" & SqlText(CARHARACIKLAMA3) & "','" & SqlText(CARHARMUHKOD) & "','" & SqlText(CARHARMASMER) & "'," & CARHARIADEFLAG & "," & SQLDateTime(CARHARKDVVADESI) & "," & CommaToPoint(CARHARKDVTUTAR) & "," & CARHARTOPREFNO & ", " & _
                                      "'" & SqlText(CARHAREKCHAR1) & "','" & SqlText(CARHAREKCHAR2) & "'," & CARHAREKINT1 & "," & CARHAREKINT2 & "," & SQLDateTime(CARHAREKDATE1) & "," & SQLDateTime(CARHAREKDATE2) & "," & CommaToPoint(CARHAREKTUT1) & ", " & _
                                       CommaToPoint(CARHAREKTUT2) & "," & CommaToPoint(CARHAREKMIK1) & "," & CommaToPoint(CARHAREKMIK2) & "," & CommaToPoint(CARHAREKDOVTUT1) & "," & CommaToPoint(CARHAREKDOVTUT2) & "," & CommaToPoint(CARHAREKORAN1) & "," & CommaToPoint(CARHAREKORAN2) & "  )"


            ' This executes on dbConn; if it fails, control goes to vaERR, which closes a
            ' connection opened here and reports Err.Number and Err.Description.
            .ExecuteNonQuery()

        End With


        ' On a normal exit, the method closes only a connection it opened and then uses Return
        ' True so the handler below is not run.
        If localConnFirst = False Then
            StopDBConn()
        End If
        Return True
' This is reached only through On Error. The State check skips StopDBConn when dbConn never
' reached the open state, for example when opening it was what failed.
vaERR:
        UploadToServer = False
        If localConnFirst = False And dbConn.State = ConnectionState.Open Then
            StopDBConn()
        End If
        MsgBox("Hata:" & Err.Number & "-" & Err.Description)
    End Function


    ''' <summary>
    ''' Returns, without executing it, the same server INSERT text that UploadToServer runs for the
    ''' current fields. If building the text raises an error, a message box shows it and the result
    ''' is the empty string assigned at the start.
    ''' </summary>
    Function InsertQuery() As String
        On Error GoTo vaERR
        InsertQuery = ""
        Return "INSERT INTO CARHAR (" & _
    "CARHARREFNO, CARHARTAR,CARHARTIPI,CARHARKAYONC,CARHAROZELFIS,CARHARKAYNAK,CARHARKARREFNO,CARHARMUHREFNO, " & _
    "CARHARCARKOD,CARHARCARUNVAN,CARHARCARKARSIKOD,CARHARCARKARSIUNVAN,CARHARSIRANO,CARHARISTIPNO,CARHARISTIPKOD, " & _
    "CARHAREVRAKNO,CARHARACIKLAMA,CARHARGCFLAG,CARHARTUTAR,CARHARDOVKOD,CARHARDOVTUR,CARHARDOVTUTAR, " & _
    "CARHARVADETAR,CARHARVALORTAR,CARHAROZKOD,CARHARCSKENDI,CARHARODENDI,CARHARACIKLAMA1,CARHARACIKLAMA2, " & _
    "CARHARACIKLAMA3,CARHARMUHKOD,CARHARMASMER,CARHARIADEFLAG,CARHARKDVVADESI,CARHARKDVTUTAR,CARHARTOPREFNO, " & _
    "CARHAREKCHAR1,CARHAREKCHAR2,CARHAREKINT1,CARHAREKINT2,CARHAREKDATE1,CARHAREKDATE2,CARHAREKTUT1, " & _
    "CARHAREKTUT2,CARHAREKMIK1,CARHAREKMIK2,CARHAREKDOVTUT1,CARHAREKDOVTUT2,CARHAREKORAN1,CARHAREKORAN2 ) " & _
    "VALUES (" & _
              CARHARREFNO & ", " & SQLDateTime(CARHARTAR) & "," & CARHARTIPI & "," & CARHARKAYONC & "," & CARHAROZELFIS & "," & CARHARKAYNAK & "," & _
              CARHARKARREFNO & "," & CARHARMUHREFNO & ", " & _
              "'" & SqlText(CARHARCARKOD) & "','" & SqlText(CARHARCARUNVAN) & "','" & SqlText(CARHARCARKARSIKOD) & "','" & SqlText(CARHARCARKARSIUNVAN) & "'," & CARHARSIRANO & "," & CARHARISTIPNO & ",'" & SqlText(CARHARISTIPKOD) & "', " & _
              "'" & SqlText(CARHAREVRAKNO) & "','" & SqlText(CARHARACIKLAMA) & "'," & CARHARGCFLAG & "," & CommaToPoint(CARHARTUTAR) & ",'" & SqlText(CARHARDOVKOD) & "','" & SqlText(CARHARDOVTUR) & "'," & CommaToPoint(CARHARDOVTUTAR) & ", " & _
               SQLDateTime(CARHARVADETAR) & "," & SQLDateTime(CARHARVALORTAR) & ",'" & SqlText(CARHAROZKOD) & "'," & CARHARCSKENDI & "," & CARHARODENDI & ",'" & SqlText(CARHARACIKLAMA1) & "','" & SqlText(CARHARACIKLAMA2) & "', " & _
              "'" & SqlText(CARHARACIKLAMA3) & "','" & SqlText(CARHARMUHKOD) & "','" & SqlText(CARHARMASMER) & "'," & CARHARIADEFLAG & "," & SQLDateTime(CARHARKDVVADESI) & "," & CommaToPoint(CARHARKDVTUTAR) & "," & CARHARTOPREFNO & ", " & _
              "'" & SqlText(CARHAREKCHAR1) & "','" & SqlText(CARHAREKCHAR2) & "'," & CARHAREKINT1 & "," & CARHAREKINT2 & "," & SQLDateTime(CARHAREKDATE1) & "," & SQLDateTime(CARHAREKDATE2) & "," & CommaToPoint(CARHAREKTUT1) & ", " & _
               CommaToPoint(CARHAREKTUT2) & "," & CommaToPoint(CARHAREKMIK1) & "," & CommaToPoint(CARHAREKMIK2) & "," & CommaToPoint(CARHAREKDOVTUT1) & "," & CommaToPoint(CARHAREKDOVTUT2) & "," & CommaToPoint(CARHAREKORAN1) & "," & CommaToPoint(CARHAREKORAN2) & "  )"

vaERR:
        MsgBox("Hata:" & Err.Number & "-" & Err.Description)
    End Function

    ''' <summary>
    ''' Refills tbCARHAR from every row of the server CARHAR table and returns True after the last
    ''' row, or False with a message box when the server cannot be reached. Each server row is
    ''' loaded into this instance's fields and written with Insert_Local, so afterwards the fields
    ''' hold the last row downloaded, or their previous values if the server table was empty.
    ''' </summary>
    Function Download_All_FromServer(Optional ByVal bOnlyModified As Boolean = False) As Boolean
        Dim sqlCmd As New SqlClient.SqlCommand
        Dim localCmd As SqlCeCommand
        Dim dtrSQL As SqlClient.SqlDataReader
        Dim localDtrSQL As SqlCeDataReader

        Dim localConnFirst As Boolean

        Download_All_FromServer = False
        ' This is captured before StartDBConn, which here is called whether or not dbConn is
        ' already open, so a connection that was open on entry is left open at the end.
        localConnFirst = (dbConn.State = ConnectionState.Open)

        If Not StartDBConn() Then
            MsgBox("Uzak sunucu bağlantısı yapılamadı!")
            Exit Function
        End If

        ' Full mode empties the local table first, so rows that no longer exist on the server also
        ' disappear locally.
        If bOnlyModified = False Then
            'yöntem silip yeniden yaratma yöntemi
            localCmd = New SqlCeCommand
            localCmd.Connection = dbConnCE
            localCmd.CommandText = "DELETE FROM tbCARHAR"

            localCmd.ExecuteNonQuery()

            localCmd.Dispose()

        Else
            ' In this mode the local table is not emptied. The per-row delete in the loop replaces
            ' each row that comes down again, while local rows that are absent from the server
            ' remain.
            localCmd = New SqlCeCommand
            localCmd.Connection = dbConnCE


            'LAST EDIT DATE

            localCmd.CommandText = "SELECT MAX(dteEditDate) as MAX_EDITDATE FROM tbCARHAR"

            localDtrSQL = localCmd.ExecuteReader()


            If localDtrSQL.Read() Then
            End If

            localDtrSQL.Close()
            localDtrSQL.Dispose()
            localCmd.Dispose()
        End If

        With sqlCmd
            .Connection = dbConn

            ' WHERE 1=1 with nothing appended selects every server row in both modes, and
            ' bTransfer is not among the selected columns.
            .CommandText = "SELECT CARHARREFNO, CARHARTAR,CARHARTIPI,CARHARKAYONC,CARHAROZELFIS,CARHARKAYNAK,CARHARKARREFNO,CARHARMUHREFNO, CARHARCARKOD,CARHARCARUNVAN,CARHARCARKARSIKOD,CARHARCARKARSIUNVAN,CARHARSIRANO,CARHARISTIPNO,CARHARISTIPKOD, CARHAREVRAKNO,CARHARACIKLAMA,CARHARGCFLAG,CARHARTUTAR,CARHARDOVKOD,CARHARDOVTUR,CARHARDOVTUTAR, CARHARVADETAR,CARHARVALORTAR,CARHAROZKOD,CARHARCSKENDI,CARHARODENDI,CARHARACIKLAMA1,CARHARACIKLAMA2, CARHARACIKLAMA3,CARHARMUHKOD,CARHARMASMER,CARHARIADEFLAG,CARHARKDVVADESI,CARHARKDVTUTAR,CARHARTOPREFNO, CARHAREKCHAR1,CARHAREKCHAR2,CARHAREKINT1,CARHAREKINT2,CARHAREKDATE1,CARHAREKDATE2,CARHAREKTUT1, CARHAREKTUT2,CARHAREKMIK1,CARHAREKMIK2,CARHAREKDOVTUT1,CARHAREKDOVTUT2,CARHAREKORAN1,CARHAREKORAN2  FROM CARHAR WHERE 1=1 " & "" & " "

            dtrSQL = .ExecuteReader()

            ' The server reader stays open across iterations while each iteration runs its own
            ' commands on dbConnCE, which is a separate connection.
            While dtrSQL.Read()
                CARHARREFNO = IfDBNull(dtrSQL("CARHARREFNO"), 0)
                CARHARTAR = IfDBNull(dtrSQL("CARHARTAR"), DateSerial(1900, 1, 1))
                CARHARTIPI = IfDBNull(dtrSQL("CARHARTIPI"), 0)
                CARHARKAYONC = IfDBNull(dtrSQL("CARHARKAYONC"), 0)
                CARHAROZELFIS = IfDBNull(dtrSQL("CARHAROZELFIS"), 0)
                CARHARKAYNAK = IfDBNull(dtrSQL("CARHARKAYNAK"), 0)
                CARHARKARREFNO = IfDBNull(dtrSQL("CARHARKARREFNO"), 0)
                CARHARMUHREFNO = IfDBNull(dtrSQL("CARHARMUHREFNO"), 0)
                CARHARCARKOD = Replace(IfDBNull(dtrSQL("CARHARCARKOD"), ""), "'", " ")
                CARHARCARUNVAN = Replace(IfDBNull(dtrSQL("CARHARCARUNVAN"), ""), "'", " ")
                CARHARCARKARSIKOD = Replace(IfDBNull(dtrSQL("CARHARCARKARSIKOD"), ""), "'", " ")
                CARHARCARKARSIUNVAN = Replace(IfDBNull(dtrSQL("CARHARCARKARSIUNVAN"), ""), "'", " ")
                CARHARSIRANO = IfDBNull(dtrSQL("CARHARSIRANO"), 0)
                CARHARISTIPNO = IfDBNull(dtrSQL("CARHARISTIPNO"), 0)
                CARHARISTIPKOD = Replace(IfDBNull(dtrSQL("CARHARISTIPKOD"), ""), "'", " ")
                CARHAREVRAKNO = Replace(IfDBNull(dtrSQL("CARHAREVRAKNO"), ""), "'", " ")
                CARHARACIKLAMA = Replace(IfDBNull(dtrSQL("CARHARACIKLAMA"), ""), "'", " ")
                CARHARGCFLAG = IfDBNull(dtrSQL("CARHARGCFLAG"), 0)
                CARHARTUTAR = IfDBNull(dtrSQL("CARHARTUTAR"), 0)
                CARHARDOVKOD = Replace(IfDBNull(dtrSQL("CARHARDOVKOD"), ""), "'", " ")
                CARHARDOVTUR = Replace(IfDBNull(dtrSQL("CARHARDOVTUR"), ""), "'", " ")
                CARHARDOVTUTAR = IfDBNull(dtrSQL("CARHARDOVTUTAR"), 0)
                CARHARVADETAR = IfDBNull(dtrSQL("CARHARVADETAR"), DateSerial(1900, 1, 1))
                CARHARVALORTAR = IfDBNull(dtrSQL("CARHARVALORTAR"), DateSerial(1900, 1, 1))
                CARHAROZKOD = Replace(IfDBNull(dtrSQL("CARHAROZKOD"), ""), "'", " ")
                CARHARCSKENDI = IfDBNull(dtrSQL("CARHARCSKENDI"), 0)
                CARHARODENDI = IfDBNull(dtrSQL("CARHARODENDI"), 0)
                CARHARACIKLAMA1 = Replace(IfDBNull(dtrSQL("CARHARACIKLAMA1"), ""), "'", " ")
                CARHARACIKLAMA2 = Replace(IfDBNull(dtrSQL("CARHARACIKLAMA2"), ""), "'", " ")
                CARHARACIKLAMA3 = Replace(IfDBNull(dtrSQL("CARHARACIKLAMA3"), ""), "'", " ")
                CARHARMUHKOD = Replace(IfDBNull(dtrSQL("CARHARMUHKOD"), ""), "'", " ")
                CARHARMASMER = Replace(IfDBNull(dtrSQL("CARHARMASMER"), ""), "'", " ")
                CARHARIADEFLAG = IfDBNull(dtrSQL("CARHARIADEFLAG"), 0)
                CARHARKDVVADESI = IfDBNull(dtrSQL("CARHARKDVVADESI"), DateSerial(1900, 1, 1))
                CARHARKDVTUTAR = IfDBNull(dtrSQL("CARHARKDVTUTAR"), 0)
                CARHARTOPREFNO = IfDBNull(dtrSQL("CARHARTOPREFNO"), 0)
                CARHAREKCHAR1 = Replace(IfDBNull(dtrSQL("CARHAREKCHAR1"), ""), "'", " ")
                CARHAREKCHAR2 = Replace(IfDBNull(dtrSQL("CARHAREKCHAR2"), ""), "'", " ")
                CARHAREKINT1 = IfDBNull(dtrSQL("CARHAREKINT1"), 0)
                CARHAREKINT2 = IfDBNull(dtrSQL("CARHAREKINT2"), 0)
                CARHAREKDATE1 = IfDBNull(dtrSQL("CARHAREKDATE1"), DateSerial(1900, 1, 1))
                CARHAREKDATE2 = IfDBNull(dtrSQL("CARHAREKDATE2"), DateSerial(1900, 1, 1))
                CARHAREKTUT1 = IfDBNull(dtrSQL("CARHAREKTUT1"), 0)
                CARHAREKTUT2 = IfDBNull(dtrSQL("CARHAREKTUT2"), 0)
                CARHAREKMIK1 = IfDBNull(dtrSQL("CARHAREKMIK1"), 0)
                CARHAREKMIK2 = IfDBNull(dtrSQL("CARHAREKMIK2"), 0)
                CARHAREKDOVTUT1 = IfDBNull(dtrSQL("CARHAREKDOVTUT1"), 0)
                CARHAREKDOVTUT2 = IfDBNull(dtrSQL("CARHAREKDOVTUT2"), 0)
                CARHAREKORAN1 = IfDBNull(dtrSQL("CARHAREKORAN1"), 0)
                CARHAREKORAN2 = IfDBNull(dtrSQL("CARHAREKORAN2"), 0)
                ' Local rows carrying this server row's key pair are deleted before Insert_Local
                ' writes it, so a repeated download replaces them instead of adding duplicates.
                ' Because the pair is not unique locally, every matching row is removed.
                localCmd = New SqlCeCommand
                localCmd.Connection = dbConnCE

                localCmd.CommandText = "DELETE FROM tbCARHAR WHERE CARHARREFNO ='" & dtrSQL("CARHARREFNO") & "' AND CARHARSIRANO = " & IfDBNull(dtrSQL("CARHARSIRANO"), 0) & ""
                localCmd.ExecuteNonQuery()
                localCmd.Dispose()

                ' Insert_Local reads the fields just set, so it stores the quote-replaced and
                ' trimmed strings and the instance's unchanged bTransfer, and the new row gets a
                ' new MID.
                Insert_Local()

            End While

            dtrSQL.Close()

            ' This is set only after the whole result set has been read. There is no handler or
            ' transaction here, so an exception partway through propagates, and this method does
            ' not undo the rows already written to tbCARHAR.
            Download_All_FromServer = True

        End With


        ' Closes dbConn only if it was closed on entry, using the state captured before
        ' StartDBConn.
        If localConnFirst = False Then
            StopDBConn()
        End If
    End Function

#End Region

End Class
