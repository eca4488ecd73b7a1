' Builds a fresh SQL Server Compact table with one print row per line of a single stock slip, then
' returns the query a report uses to read it. The function drops and recreates tmpStokFisPrint on
' dbConnCE and reads the slip's line rows joined to their header. For each row it may resolve
' STKHARRB1 and STKHARRB2 to RBKOD/RBACIKLAMA pairs, either from RENKBEDEN on the remote dbConn or
' from tbRENKBEDEN locally, chosen by bOnlineStokKart. Each row is written with a concatenated
' INSERT while five quantity sums build up, and a final UPDATE stamps those sums onto every row.
' The table must be rebuilt this way before the returned SELECT is run.
Option Strict Off
Option Explicit On

Imports System.Data.SqlClient
Imports System.Data.SqlServerCe

Partial Module modPrint
    ''' <summary>
    ''' STKFISREFNO selects the slip and is spliced into the WHERE clause as a number. On success
    ''' the result is a SELECT over the rebuilt table. When the remote connection fails, or any
    ''' error reaches ErrHand, no Return runs and the caller receives Nothing, so callers have to
    ''' check the string before using it.
    ''' </summary>
    Public Function GetRptStokFisQuery(ByVal STKFISREFNO As Long) As String
        On Error GoTo ErrHand
        ' The same table name is used for the existence check, the DROP, the CREATE, every INSERT,
        ' the totals UPDATE and the returned SELECT, so changing it here changes all of them
        ' together.
        Dim sTable As String = "tmpStokFisPrint"
        Dim cmd As New SqlCommand
        Dim dr As SqlDataReader
        Dim sFrom, sWhere, RBKOD1, RBKOD2, RBACIKLAMA1, RBACIKLAMA2 As String
        ' Running sums of the five line quantity columns across all inserted rows. As Doubles they
        ' start at 0, so a slip with no lines leaves every total at 0.
        Dim fTOPLAMMIKTAR1, fTOPLAMMIKTAR2, fTOPLAMMIKTAR3, fTOPLAMMIKTAR4, fTOPLAMMIKTAR5 As Double

        Dim bTableExists As Boolean = False
        Dim bStartDBConn As Boolean = False

        ' Checks whether a table from an earlier print still exists; a row from
        ' INFORMATION_SCHEMA.TABLES with this name means it does. The reader and command are
        ' disposed before the DROP runs on the same connection.
        Dim t As New SqlCeCommand
        t.Connection = dbConnCE
        t.CommandText = "SELECT * FROM INFORMATION_SCHEMA.TABLES WHERE TABLE_NAME ='" & sTable & "'"
        Dim aReader = t.ExecuteReader

        If aReader.Read Then
            bTableExists = True
        End If
        aReader.Close()
        aReader.Dispose()
        t.Dispose()

        ' Dropping the table rather than deleting its rows means the CREATE below finds no table,
        ' so leftover rows and any older column layout are both discarded.
        If bTableExists Then
            t = New SqlCeCommand
            t.Connection = dbConnCE
            t.CommandText = "DROP TABLE " & sTable
            t.ExecuteNonQuery()
            t.Dispose()

        End If

        Dim cTable As New SqlCeCommand
        cTable.Connection = dbConnCE
        ' MID is an identity that starts at 1 and rises by 1 per INSERT, recording the order in
        ' which rows were inserted; the returned SELECT sorts by it. The INSERT below lists every
        ' column except MID and the five TOPLAMMIKTAR columns, so those take their defaults until
        ' the closing UPDATE.
        cTable.CommandText = "CREATE TABLE " & sTable & " (MID INT IDENTITY(1,1) PRIMARY KEY, " & ""
        cTable.CommandText = cTable.CommandText & " STKFISREFNO INT DEFAULT 0 ,"
        cTable.CommandText = cTable.CommandText & "STKFISEVRAKNO1 nVARCHAR(15) DEFAULT '',"
        cTable.CommandText = cTable.CommandText & "STKFISEVRAKNO2 nVARCHAR(15) DEFAULT '',"
        cTable.CommandText = cTable.CommandText & "STKFISEVRAKNO3 nVARCHAR(15) DEFAULT '',"
        cTable.CommandText = cTable.CommandText & " STKFISOZKOD1 nVARCHAR(10) DEFAULT '' ,"
        cTable.CommandText = cTable.CommandText & "STKFISOZKOD2 nVARCHAR(10) DEFAULT '' ,"
        cTable.CommandText = cTable.CommandText & "STKFISOZKOD3 nVARCHAR(10) DEFAULT '', "
        cTable.CommandText = cTable.CommandText & " STKFISACIKLAMA1 nVARCHAR(80) DEFAULT '' ,"
        cTable.CommandText = cTable.CommandText & "STKFISACIKLAMA2 nVARCHAR(80) DEFAULT '' ,"
        cTable.CommandText = cTable.CommandText & "STKFISACIKLAMA3 nVARCHAR(10) DEFAULT '', "
        cTable.CommandText = cTable.CommandText & " STKFISCARKOD nVARCHAR(40) DEFAULT '',"
        cTable.CommandText = cTable.CommandText & " STKFISANADEPO nVARCHAR(40) DEFAULT '',"
        cTable.CommandText = cTable.CommandText & " STKFISKARDEPO nVARCHAR(40) DEFAULT '', "
        cTable.CommandText = cTable.CommandText & " STKFISTAR DATETIME,"
        cTable.CommandText = cTable.CommandText & " STKFISTOPBTUT FLOAT DEFAULT 0,"
        cTable.CommandText = cTable.CommandText & " STKFISTOPISK  FLOAT DEFAULT 0,"
        cTable.CommandText = cTable.CommandText & " STKFISTOPNTUT  FLOAT DEFAULT 0,"
        cTable.CommandText = cTable.CommandText & " STKFISTOPKDV  FLOAT DEFAULT 0,"
        cTable.CommandText = cTable.CommandText & " STKFISTOPKTUT  FLOAT DEFAULT 0,"
        cTable.CommandText = cTable.CommandText & " STKFISTOPOTUT  FLOAT DEFAULT 0, "
        cTable.CommandText = cTable.CommandText & " STKHARTAR DATETIME,"
        cTable.CommandText = cTable.CommandText & "STKHARIADE INT DEFAULT 0,"
        cTable.CommandText = cTable.CommandText & "STKHARCARKOD  nVARCHAR(40) DEFAULT '',"
        cTable.CommandText = cTable.CommandText & "STKHARANADEPO  nVARCHAR(40) DEFAULT '' , "
        cTable.CommandText = cTable.CommandText & "STKHARKARDEPO nVARCHAR(40) DEFAULT '',"
        cTable.CommandText = cTable.CommandText & "STKHARSTKKOD nVARCHAR(40) DEFAULT '', "
        cTable.CommandText = cTable.CommandText & " STKHARSTKCINS nVARCHAR(80) DEFAULT '',"
        cTable.CommandText = cTable.CommandText & " STKHARSTKBRM nVARCHAR(10) DEFAULT '',"
        cTable.CommandText = cTable.CommandText & " STKHARBARKOD nVARCHAR(40) DEFAULT '',"
        cTable.CommandText = cTable.CommandText & " STKHARMIKTAR FLOAT DEFAULT 0, "
        cTable.CommandText = cTable.CommandText & " STKHARMIKTAR2 FLOAT DEFAULT 0,"
        cTable.CommandText = cTable.CommandText & " STKHARMIKTAR3 FLOAT DEFAULT 0,"
        cTable.CommandText = cTable.CommandText & " STKHARMIKTAR4 FLOAT DEFAULT 0,"
        cTable.CommandText = cTable.CommandText & " STKHARMIKTAR5 FLOAT DEFAULT 0,"
        cTable.CommandText = cTable.CommandText & " STKHARFIYAT FLOAT DEFAULT 0, "
        cTable.CommandText = cTable.CommandText & " STKHARTUTAR FLOAT DEFAULT 0,"
        cTable.CommandText = cTable.CommandText & " STKHARKDVYUZ FLOAT DEFAULT 0,"
        cTable.CommandText = cTable.CommandText & " STKHARISKYUZ1 FLOAT DEFAULT 0, "
        cTable.CommandText = cTable.CommandText & " STKHARISKYUZ2 FLOAT DEFAULT 0,"
        cTable.CommandText = cTable.CommandText & " STKHARISKYUZ3 FLOAT DEFAULT 0,"
        cTable.CommandText = cTable.CommandText & " STKHARISKYUZ4 FLOAT DEFAULT 0,"
        cTable.CommandText = cTable.CommandText & " STKHARISKYUZ5 FLOAT DEFAULT 0, "
        cTable.CommandText = cTable.CommandText & " STKHARISKYTUT1 FLOAT DEFAULT 0,"
        cTable.CommandText = cTable.CommandText & " STKHARISKYTUT2 FLOAT DEFAULT 0,"
        cTable.CommandText = cTable.CommandText & " STKHARISKYTUT3 FLOAT DEFAULT 0, "
        cTable.CommandText = cTable.CommandText & " STKHARISKYTUT4 FLOAT DEFAULT 0,"
        cTable.CommandText = cTable.CommandText & " STKHARISKYTUT5 FLOAT DEFAULT 0,"
        cTable.CommandText = cTable.CommandText & " STKHARISKGTUT1 FLOAT DEFAULT 0,"
        cTable.CommandText = cTable.CommandText & " STKHARISKGTUT2 FLOAT DEFAULT 0, "
        cTable.CommandText = cTable.CommandText & " STKHARISKGTUT3 FLOAT DEFAULT 0,"
        cTable.CommandText = cTable.CommandText & " STKHARISKGTUT4 FLOAT DEFAULT 0,"
        cTable.CommandText = cTable.CommandText & " STKHARISKGTUT5 FLOAT DEFAULT 0, "
        cTable.CommandText = cTable.CommandText & "  STKHARDIGERIND FLOAT DEFAULT 0,"
        cTable.CommandText = cTable.CommandText & " STKHARTOPLAMIND FLOAT DEFAULT 0,"
        cTable.CommandText = cTable.CommandText & " STKHARKDVMATRAH FLOAT DEFAULT 0,"
        cTable.CommandText = cTable.CommandText & " STKHARKDVTUTAR FLOAT DEFAULT 0, "
        cTable.CommandText = cTable.CommandText & " STKHARTOPLAMTUT FLOAT DEFAULT 0,"
        cTable.CommandText = cTable.CommandText & " STKHARACIKLAMA1 nVARCHAR(80) DEFAULT '',"
        cTable.CommandText = cTable.CommandText & " STKHARACIKLAMA2 nVARCHAR(80) DEFAULT '', "
        cTable.CommandText = cTable.CommandText & " STKHARACIKLAMA3 nVARCHAR(80) DEFAULT '',"
        cTable.CommandText = cTable.CommandText & " STKHARRB1 INT DEFAULT 0,"
        cTable.CommandText = cTable.CommandText & " STKHARRB2 INT DEFAULT 0,"
        cTable.CommandText = cTable.CommandText & " STKHARRB3 INT DEFAULT 0,"
        cTable.CommandText = cTable.CommandText & " STKHARRB4 INT DEFAULT 0,"
        cTable.CommandText = cTable.CommandText & " STKHARRB5 INT DEFAULT 0, "
        cTable.CommandText = cTable.CommandText & " STKHARSIRANO INT DEFAULT 0,"
        cTable.CommandText = cTable.CommandText & " STKHARNETTUTAR FLOAT DEFAULT 0,"
        cTable.CommandText = cTable.CommandText & " STKHARNETFIYAT FLOAT DEFAULT 0, "
        cTable.CommandText = cTable.CommandText & "  STKHARMALIYET FLOAT DEFAULT 0,"
        cTable.CommandText = cTable.CommandText & " STKHAROTVMATRAH FLOAT DEFAULT 0,"
        cTable.CommandText = cTable.CommandText & " STKHAROTVORAN FLOAT DEFAULT 0,"
        cTable.CommandText = cTable.CommandText & " STKHAROTVFIYAT FLOAT DEFAULT 0,"
        cTable.CommandText = cTable.CommandText & " STKHARTOPOTV FLOAT DEFAULT 0,"
        cTable.CommandText = cTable.CommandText & " STKHAROTVTUTAR  FLOAT DEFAULT 0,"
        ' These five columns stay at their default 0 during the inserts and are filled only by the
        ' UPDATE after the loop.
        cTable.CommandText = cTable.CommandText & "TOPLAMMIKTAR1 FLOAT DEFAULT 0,"
        cTable.CommandText = cTable.CommandText & " TOPLAMMIKTAR2 FLOAT DEFAULT 0,"
        cTable.CommandText = cTable.CommandText & " TOPLAMMIKTAR3 FLOAT DEFAULT 0,"
        cTable.CommandText = cTable.CommandText & " TOPLAMMIKTAR4 FLOAT DEFAULT 0,"
        cTable.CommandText = cTable.CommandText & " TOPLAMMIKTAR5 FLOAT DEFAULT 0,"
        ' RBKOD1/RBACIKLAMA1 and RBKOD2/RBACIKLAMA2 receive the lookup results for STKHARRB1 and
        ' STKHARRB2. No such columns exist for STKHARRB3 to STKHARRB5, which are copied only as
        ' numbers.
        cTable.CommandText = cTable.CommandText & " RBKOD1 nVARCHAR(10) DEFAULT '',"
        cTable.CommandText = cTable.CommandText & "RBACIKLAMA1 nVARCHAR(80) DEFAULT '',"
        cTable.CommandText = cTable.CommandText & "RBKOD2 nVARCHAR(10) DEFAULT '',"
        cTable.CommandText = cTable.CommandText & "RBACIKLAMA2 nVARCHAR(80) DEFAULT '')"
        ' After this CREATE, cTable is reused only as the INSERT command inside the loop, with its
        ' CommandText replaced for each row.
        cTable.ExecuteNonQuery()



        ' Lines join on STKHARREFNO = STKFISREFNO, so each returned row carries both line and
        ' header columns. A slip with no lines yields no rows, which leaves an empty table.
        sFrom = "SELECT * " & _
         " FROM     tbSTKHAR INNER JOIN tbSTKFIS ON tbSTKHAR.STKHARREFNO = tbSTKFIS.STKFISREFNO "
        ' STKFISREFNO is a Long, so it concatenates as plain digits; for example, 1042 gives WHERE
        ' (tbSTKFIS.STKFISREFNO = 1042).
        sWhere = " WHERE  (tbSTKFIS.STKFISREFNO = " & STKFISREFNO & ") ORDER BY tbSTKFIS.STKFISREFNO"

        Dim cmd3 As New SqlCeCommand
        cmd3.Connection = dbConnCE
        cmd3.CommandText = sFrom & sWhere
        Dim ceDR = cmd3.ExecuteReader
        ' Each line row produces one INSERT, and the quantity sums grow with every row.
        While ceDR.Read
            ' These are reset for each row so that lookup values from the previous line never
            ' carry into a line whose STKHARRB1 or STKHARRB2 is 0, null or has no match.
            RBKOD1 = "" : RBACIKLAMA1 = "" : RBKOD2 = "" : RBACIKLAMA2 = ""
            ' When bOnlineStokKart is 1 the lookups go to RENKBEDEN on the remote connection
            ' dbConn; otherwise they go to tbRENKBEDEN on the local dbConnCE.
            If bOnlineStokKart = 1 Then
                ' StartDBConn is called for every line row. If it fails, the open local reader and
                ' commands are released and the function exits with Nothing. Rows already inserted
                ' stay in the table, and the totals UPDATE does not run.
                If Not StartDBConn() Then
                    MsgBox("Uzak sunucu bağlantısı kurulamadı!", MsgBoxStyle.Information)
                    ceDR.Close() : ceDR.Dispose() : cmd3.Dispose() : cTable.Dispose()
                    Exit Function
                End If
                bStartDBConn = True
                ' A lookup runs only for a positive number. It finds the row by RBNO, using
                ' RBBOYUT = 1 for STKHARRB1; for example, STKHARRB1 = 7 reads the RBBOYUT 1 row
                ' whose RBNO is 7.
                If IfDBNull(ceDR("STKHARRB1"), 0) > 0 Then
                    cmd = New SqlCommand
                    cmd.Connection = dbConn
                    cmd.CommandText = "SELECT     RBKOD, RBACIKLAMA FROM         RENKBEDEN WHERE      (RBBOYUT = 1) " & _
                     " AND RBNO = " & IfDBNull(ceDR("STKHARRB1"), 0) & ""
                    dr = cmd.ExecuteReader
                    ' When no row matches, RBKOD1 and RBACIKLAMA1 keep the empty values set at
                    ' the start of this line.
                    If dr.Read Then
                        RBKOD1 = IfDBNull(dr("RBKOD"), "").ToString
                        RBACIKLAMA1 = IfDBNull(dr("RBACIKLAMA"), "").ToString
                    End If
                    dr.Close()
                End If
                ' This is the same lookup for the second number against RBBOYUT = 2. dr is closed
                ' before the next row opens another reader on dbConn.
                If IfDBNull(ceDR("STKHARRB2"), 0) > 0 Then
                    cmd = New SqlCommand
                    cmd.Connection = dbConn
                    cmd.CommandText = "SELECT     RBKOD, RBACIKLAMA FROM         RENKBEDEN WHERE     (RBBOYUT = 2) " & _
                     " AND RBNO = " & IfDBNull(ceDR("STKHARRB2"), 0) & ""
                    dr = cmd.ExecuteReader
                    If dr.Read Then
                        RBKOD2 = IfDBNull(dr("RBKOD"), "").ToString
                        RBACIKLAMA2 = IfDBNull(dr("RBACIKLAMA"), "").ToString
                    End If
                    dr.Close()
                End If
            Else
                ' On the local path, the filters on tbRENKBEDEN through dbConnCE are identical. A
                ' fresh command is created for each lookup, and its reader is closed and disposed
                ' after use.
                If IfDBNull(ceDR("STKHARRB1"), 0) > 0 Then
                    Dim cmd2 As New SqlCeCommand
                    cmd2.Connection = dbConnCE
                    cmd2.CommandText = "SELECT     tbRENKBEDEN.RBKOD, tbRENKBEDEN.RBACIKLAMA FROM         tbRENKBEDEN WHERE     (tbRENKBEDEN.RBBOYUT = 1) " & _
                     " AND tbRENKBEDEN.RBNO = " & IfDBNull(ceDR("STKHARRB1"), 0) & ""
                    Dim ceDRRb = cmd2.ExecuteReader
                    If ceDRRb.Read Then
                        RBKOD1 = IfDBNull(ceDRRb("RBKOD"), "").ToString
                        RBACIKLAMA1 = IfDBNull(ceDRRb("RBACIKLAMA"), "").ToString
                    End If
                    ceDRRb.Close() : ceDRRb.Dispose()
                End If
                If IfDBNull(ceDR("STKHARRB2"), 0) > 0 Then
                    Dim cmd2 As New SqlCeCommand
                    cmd2.Connection = dbConnCE
                    cmd2.CommandText = "SELECT     tbRENKBEDEN.RBKOD, tbRENKBEDEN.RBACIKLAMA FROM         tbRENKBEDEN WHERE      (tbRENKBEDEN.RBBOYUT = 2) " & _
                     " AND tbRENKBEDEN.RBNO = " & IfDBNull(ceDR("STKHARRB2"), 0) & ""
                    Dim ceDRRb = cmd2.ExecuteReader
                    If ceDRRb.Read Then
                        RBKOD2 = IfDBNull(ceDRRb("RBKOD"), "").ToString
                        RBACIKLAMA2 = IfDBNull(ceDRRb("RBACIKLAMA"), "").ToString
                    End If
                    ceDRRb.Close() : ceDRRb.Dispose()
                End If
            End If
            ' The column list and the VALUES text built below must keep the same order and count.
            ' Adding a column means adding it to CREATE TABLE, to this list and to the VALUES text
            ' at the matching position.
            cTable.CommandText = "INSERT INTO " & sTable & " " & _
           "(STKFISREFNO ,STKFISEVRAKNO1 ,STKFISEVRAKNO2 ,STKFISEVRAKNO3 , STKFISOZKOD1 ,STKFISOZKOD2 ,STKFISOZKOD3 , " & _
        " STKFISACIKLAMA1 ,STKFISACIKLAMA2 ,STKFISACIKLAMA3 , STKFISCARKOD , STKFISANADEPO , STKFISKARDEPO , " & _
         " STKFISTAR , STKFISTOPBTUT , STKFISTOPISK, STKFISTOPNTUT , STKFISTOPKDV , STKFISTOPKTUT  , STKFISTOPOTUT  , " & _
        " STKHARTAR ,STKHARIADE ,STKHARCARKOD ,STKHARANADEPO , STKHARKARDEPO ,STKHARSTKKOD, " & _
         " STKHARSTKCINS , STKHARSTKBRM, STKHARBARKOD, STKHARMIKTAR, " & _
         " STKHARMIKTAR2, STKHARMIKTAR3, STKHARMIKTAR4, STKHARMIKTAR5, STKHARFIYAT, " & _
         " STKHARTUTAR, STKHARKDVYUZ, STKHARISKYUZ1, " & _
         " STKHARISKYUZ2, STKHARISKYUZ3, STKHARISKYUZ4, STKHARISKYUZ5, " & _
         " STKHARISKYTUT1, STKHARISKYTUT2, STKHARISKYTUT3, " & _
         " STKHARISKYTUT4, STKHARISKYTUT5, STKHARISKGTUT1, STKHARISKGTUT2, " & _
         " STKHARISKGTUT3, STKHARISKGTUT4, STKHARISKGTUT5,  " & _
         " STKHARDIGERIND, STKHARTOPLAMIND, STKHARKDVMATRAH, STKHARKDVTUTAR, " & _
         " STKHARTOPLAMTUT, STKHARACIKLAMA1, STKHARACIKLAMA2, " & _
         " STKHARACIKLAMA3, STKHARRB1, STKHARRB2, STKHARRB3, STKHARRB4, STKHARRB5, " & _
         " STKHARSIRANO, STKHARNETTUTAR, STKHARNETFIYAT,  " & _
         " STKHARMALIYET, STKHAROTVMATRAH, STKHAROTVORAN, STKHAROTVFIYAT, STKHARTOPOTV, STKHAROTVTUTAR,RBKOD1,RBACIKLAMA1,RBKOD2,RBACIKLAMA2) "
            ' Text values are wrapped in quotes after Replace doubles each single quote, so a
            ' value like 12'li becomes '12''li' and cannot end the literal early. IfDBNull turns
            ' nulls into empty strings.
            cTable.CommandText = cTable.CommandText & " VALUES  (" & IfDBNull(ceDR("STKFISREFNO"), 0) & _
         ",'" & Replace(IfDBNull(ceDR("STKFISEVRAKNO1"), ""), "'", "''") & _
         "','" & Replace(IfDBNull(ceDR("STKFISEVRAKNO2"), ""), "'", "''") & _
         "','" & Replace(IfDBNull(ceDR("STKFISEVRAKNO3"), ""), "'", "''") & _
         "',"
            ' Only the first of each three STKFISOZKOD and STKFISACIKLAMA columns is copied from
            ' the source row; the second and third are written as the literal 'VERI YOK'.
            cTable.CommandText = cTable.CommandText & " '" & Replace(IfDBNull(ceDR("STKFISOZKOD1"), ""), "'", "''") & _
            "','VERI YOK','VERI YOK', "
            cTable.CommandText = cTable.CommandText & " '" & Replace(IfDBNull(ceDR("STKFISACIKLAMA1"), ""), "'", "''") & _
            "','VERI YOK','VERI YOK',"
            cTable.CommandText = cTable.CommandText & " '" & Replace(IfDBNull(ceDR("STKFISCARKOD"), ""), "'", "''") & _
            "','" & Replace(IfDBNull(ceDR("STKFISANADEPO"), ""), "'", "''") & _
            "','" & Replace(IfDBNull(ceDR("STKFISKARDEPO"), ""), "'", "''") & _
            "', "
            ' A null date falls back to 1 January 1900 through DateSerial before SQLDateTime
            ' builds its text. No quotes are added around it here, so SQLDateTime's output has to
            ' be a complete SQL date expression.
            cTable.CommandText = cTable.CommandText & " " & SQLDateTime(CDate(IfDBNull(ceDR("STKFISTAR"), DateSerial(1900, 1, 1))))
            ' Each amount is converted with CDbl, with null giving 0, and then passed through
            ' CommaToPoint before it is appended to the SQL text.
            cTable.CommandText = cTable.CommandText & "," & CommaToPoint(CDbl(IfDBNull(ceDR("STKFISTOPBTUT"), 0)))
            cTable.CommandText = cTable.CommandText & "," & CommaToPoint(CDbl(IfDBNull(ceDR("STKFISTOPISK"), 0)))
            cTable.CommandText = cTable.CommandText & "," & CommaToPoint(CDbl(IfDBNull(ceDR("STKFISTOPNTUT"), 0)))
            cTable.CommandText = cTable.CommandText & "," & CommaToPoint(CDbl(IfDBNull(ceDR("STKFISTOPKDV"), 0)))
            cTable.CommandText = cTable.CommandText & "," & " " & CommaToPoint(CDbl(IfDBNull(ceDR("STKFISTOPKTUT"), 0)))
            cTable.CommandText = cTable.CommandText & "," & CommaToPoint(CDbl(IfDBNull(ceDR("STKFISTOPOTUT"), 0)))
            cTable.CommandText = cTable.CommandText & ", " & " "
            cTable.CommandText = cTable.CommandText & SQLDateTime(CDate(IfDBNull(ceDR("STKHARTAR"), DateSerial(1900, 1, 1))))
            ' Integer columns such as STKHARIADE, the five STKHARRB numbers and STKHARSIRANO are
            ' appended directly, without CDbl or CommaToPoint.
            cTable.CommandText = cTable.CommandText & "," & IfDBNull(ceDR("STKHARIADE"), 0)
            cTable.CommandText = cTable.CommandText & ",'" & Replace(IfDBNull(ceDR("STKHARCARKOD"), ""), "'", "''") & _
            "','" & Replace(IfDBNull(ceDR("STKHARANADEPO"), ""), "'", "''") & _
            "','" & Replace(IfDBNull(ceDR("STKHARKARDEPO"), ""), "'", "''") & _
            "','" & Replace(IfDBNull(ceDR("STKHARSTKKOD"), ""), "'", "''") & _
            "', '"
            cTable.CommandText = cTable.CommandText & Replace(IfDBNull(ceDR("STKHARSTKCINS"), ""), "'", "''") & _
            "','" & Replace(IfDBNull(ceDR("STKHARSTKBRM"), ""), "'", "''") & _
            "','" & Replace(IfDBNull(ceDR("STKHARBARKOD"), ""), "'", "''") & _
            "', "
            cTable.CommandText = cTable.CommandText & " " & CommaToPoint(CDbl(IfDBNull(ceDR("STKHARMIKTAR"), 0)))
            cTable.CommandText = cTable.CommandText & ", " & " " & CommaToPoint(CDbl(IfDBNull(ceDR("STKHARMIKTAR2"), 0)))
            cTable.CommandText = cTable.CommandText & "," & CommaToPoint(CDbl(IfDBNull(ceDR("STKHARMIKTAR3"), 0)))
            cTable.CommandText = cTable.CommandText & "," & CommaToPoint(CDbl(IfDBNull(ceDR("STKHARMIKTAR4"), 0)))
            cTable.CommandText = cTable.CommandText & "," & CommaToPoint(CDbl(IfDBNull(ceDR("STKHARMIKTAR5"), 0)))
            cTable.CommandText = cTable.CommandText & "," & CommaToPoint(CDbl(IfDBNull(ceDR("STKHARFIYAT"), 0)))
            cTable.CommandText = cTable.CommandText & ", " & " " & CommaToPoint(CDbl(IfDBNull(ceDR("STKHARTUTAR"), 0)))
            cTable.CommandText = cTable.CommandText & "," & CommaToPoint(CDbl(IfDBNull(ceDR("STKHARKDVYUZ"), 0)))
            cTable.CommandText = cTable.CommandText & "," & CommaToPoint(CDbl(IfDBNull(ceDR("STKHARISKYUZ1"), 0)))
            cTable.CommandText = cTable.CommandText & ", " & " " & CommaToPoint(CDbl(IfDBNull(ceDR("STKHARISKYUZ2"), 0)))
            cTable.CommandText = cTable.CommandText & "," & CommaToPoint(CDbl(IfDBNull(ceDR("STKHARISKYUZ3"), 0)))
            cTable.CommandText = cTable.CommandText & "," & CommaToPoint(CDbl(IfDBNull(ceDR("STKHARISKYUZ4"), 0)))
            cTable.CommandText = cTable.CommandText & "," & CommaToPoint(CDbl(IfDBNull(ceDR("STKHARISKYUZ5"), 0)))
            cTable.CommandText = cTable.CommandText & ", " & " " & CommaToPoint(CDbl(IfDBNull(ceDR("STKHARISKYTUT1"), 0)))
            cTable.CommandText = cTable.CommandText & ", " & CommaToPoint(CDbl(IfDBNull(ceDR("STKHARISKYTUT2"), 0)))
            cTable.CommandText = cTable.CommandText & "," & CommaToPoint(CDbl(IfDBNull(ceDR("STKHARISKYTUT3"), 0)))
            cTable.CommandText = cTable.CommandText & ", " & " " & CommaToPoint(CDbl(IfDBNull(ceDR("STKHARISKYTUT4"), 0)))
            cTable.CommandText = cTable.CommandText & ", " & CommaToPoint(CDbl(IfDBNull(ceDR("STKHARISKYTUT5"), 0)))
            cTable.CommandText = cTable.CommandText & "," & CommaToPoint(CDbl(IfDBNull(ceDR("STKHARISKGTUT1"), 0)))
            cTable.CommandText = cTable.CommandText & "," & CommaToPoint(CDbl(IfDBNull(ceDR("STKHARISKGTUT2"), 0)))
            cTable.CommandText = cTable.CommandText & ", " & " " & CommaToPoint(CDbl(IfDBNull(ceDR("STKHARISKGTUT3"), 0)))
            cTable.CommandText = cTable.CommandText & ", " & CommaToPoint(CDbl(IfDBNull(ceDR("STKHARISKGTUT4"), 0)))
            cTable.CommandText = cTable.CommandText & "," & CommaToPoint(CDbl(IfDBNull(ceDR("STKHARISKGTUT5"), 0)))
            cTable.CommandText = cTable.CommandText & ",  " & " " & CommaToPoint(CDbl(IfDBNull(ceDR("STKHARDIGERIND"), 0)))
            cTable.CommandText = cTable.CommandText & ", " & CommaToPoint(CDbl(IfDBNull(ceDR("STKHARTOPLAMIND"), 0)))
            cTable.CommandText = cTable.CommandText & "," & CommaToPoint(CDbl(IfDBNull(ceDR("STKHARKDVMATRAH"), 0)))
            cTable.CommandText = cTable.CommandText & "," & CommaToPoint(CDbl(IfDBNull(ceDR("STKHARKDVTUTAR"), 0)))
            cTable.CommandText = cTable.CommandText & ", " & " " & CommaToPoint(CDbl(IfDBNull(ceDR("STKHARTOPLAMTUT"), 0)))
            cTable.CommandText = cTable.CommandText & ", '" & Replace(IfDBNull(ceDR("STKHARACIKLAMA1"), ""), "'", "''") & _
            "','" & Replace(IfDBNull(ceDR("STKHARACIKLAMA2"), ""), "'", "''") & _
            "', "
            ' All five STKHARRB numbers are copied as stored, including the three that get no
            ' lookup; a null becomes 0.
            cTable.CommandText = cTable.CommandText & " '" & Replace(IfDBNull(ceDR("STKHARACIKLAMA3"), ""), "'", "''") & _
            "', " & IfDBNull(ceDR("STKHARRB1"), 0) & _
            "," & IfDBNull(ceDR("STKHARRB2"), 0) & _
            "," & IfDBNull(ceDR("STKHARRB3"), 0) & _
            "," & IfDBNull(ceDR("STKHARRB4"), 0) & _
            "," & IfDBNull(ceDR("STKHARRB5"), 0) & _
            ", "
            cTable.CommandText = cTable.CommandText & " " & IfDBNull(ceDR("STKHARSIRANO"), 0)
            cTable.CommandText = cTable.CommandText & ", " & CommaToPoint(CDbl(IfDBNull(ceDR("STKHARNETTUTAR"), 0)))
            cTable.CommandText = cTable.CommandText & "," & CommaToPoint(CDbl(IfDBNull(ceDR("STKHARNETFIYAT"), 0)))
            cTable.CommandText = cTable.CommandText & ",  " & " " & CommaToPoint(CDbl(IfDBNull(ceDR("STKHARMALIYET"), 0)))
            cTable.CommandText = cTable.CommandText & ", " & CommaToPoint(CDbl(IfDBNull(ceDR("STKHAROTVMATRAH"), 0)))
            cTable.CommandText = cTable.CommandText & "," & CommaToPoint(CDbl(IfDBNull(ceDR("STKHAROTVORAN"), 0)))
            cTable.CommandText = cTable.CommandText & "," & CommaToPoint(CDbl(IfDBNull(ceDR("STKHAROTVFIYAT"), 0)))
            cTable.CommandText = cTable.CommandText & "," & CommaToPoint(CDbl(IfDBNull(ceDR("STKHARTOPOTV"), 0)))
            cTable.CommandText = cTable.CommandText & "," & CommaToPoint(CDbl(IfDBNull(ceDR("STKHAROTVTUTAR"), 0)))
            ' The lookup results are escaped like the other text. They are empty strings when no
            ' lookup ran or nothing matched.
            cTable.CommandText = cTable.CommandText & ",'" & Replace(RBKOD1, "'", "''") & _
            "','" & Replace(RBACIKLAMA1, "'", "''") & _
            "','" & Replace(RBKOD2, "'", "''") & _
            "','" & Replace(RBACIKLAMA2, "'", "''") & _
            "')"
            ' The sums use the raw reader values, with 0 for null. For example, two lines with
            ' STKHARMIKTAR 3 and 5 leave fTOPLAMMIKTAR1 at 8.
            fTOPLAMMIKTAR1 += IfDBNull(ceDR("STKHARMIKTAR"), 0)
            fTOPLAMMIKTAR2 += IfDBNull(ceDR("STKHARMIKTAR2"), 0)
            fTOPLAMMIKTAR3 += IfDBNull(ceDR("STKHARMIKTAR3"), 0)
            fTOPLAMMIKTAR4 += IfDBNull(ceDR("STKHARMIKTAR4"), 0)
            fTOPLAMMIKTAR5 += IfDBNull(ceDR("STKHARMIKTAR5"), 0)
            ' The INSERT runs after this line's quantities are added to the sums. If it raises an
            ' error, control jumps to ErrHand and no totals are written to the table.
            cTable.ExecuteNonQuery()

        End While
        ' The line reader is closed before cmd3 is given the UPDATE text, so the command no longer
        ' has an open reader when it runs again.
        ceDR.Close() : ceDR.Dispose()

        ' There is no WHERE clause, so every row of the table gets the same five totals, and the
        ' report can read slip-wide sums from any row. Continuing the example, both lines get
        ' TOPLAMMIKTAR1 = 8.
        cmd3.CommandText = "UPDATE " & sTable & " SET TOPLAMMIKTAR1 = " & CommaToPoint(fTOPLAMMIKTAR1) & _
        ",TOPLAMMIKTAR2 = " & CommaToPoint(fTOPLAMMIKTAR2) & _
        ",TOPLAMMIKTAR3 = " & CommaToPoint(fTOPLAMMIKTAR3) & _
        ",TOPLAMMIKTAR4 = " & CommaToPoint(fTOPLAMMIKTAR4) & _
        ",TOPLAMMIKTAR5 = " & CommaToPoint(fTOPLAMMIKTAR5) & ""
        cmd3.ExecuteNonQuery()
        cmd3.Dispose()

        ' Rows come back ordered by MID, which is the order in which the line reader returned them
        ' and they were inserted.
        Return "SELECT * FROM " & sTable & " ORDER BY MID"

' This is reached only through On Error, because the successful path leaves by the Return above.
ErrHand:
        ' Each reader is closed only if it was assigned; dr stays Nothing when no remote lookup
        ' ran.
        If Not ceDR Is Nothing Then ceDR.Close()
        If Not dr Is Nothing Then dr.Close()
        ' After the message the function ends without a Return, so the caller gets Nothing.
        MsgBox("GetRptStokFisQuery:" & Err.Number & " " & Err.Description)
    End Function

End Module
