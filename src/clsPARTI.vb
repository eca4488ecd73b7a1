Option Explicit On 
Imports System
Imports System.Data
Imports System.Data.Sql
Imports System.Data.SqlClient
Imports System.Data.SqlServerCe
Imports System.Data.Common
Imports System.ComponentModel
Imports System.Windows.Forms

''' <summary>
''' Holds one record of the tbPARTI table as public fields and moves it between the local SQL Server
''' CE table tbPARTI, through dbConnCE, and the server table PARTI, through dbConn. Each method
''' reads or writes the current field values, so callers set PARTIKOD and the other fields before
''' calling the insert, update, delete, select or upload methods. Download_All_FromServer reuses the
''' same fields as a row buffer, so afterwards the instance holds the last downloaded row. Lookups,
''' updates and deletes match rows by PARTIKOD, which the local schema does not make unique.
''' </summary>
Public Class clsPARTI
    ''' <summary>
    ''' Key used in every WHERE clause. Inserts store it trimmed, while Update_Local, Delete_Local
    ''' and both selects compare it untrimmed, so lookups match only when the key has no surrounding
    ''' spaces.
    ''' </summary>
    Public PARTIKOD As String
    Public PARTIACIKLAMA As String
    ''' <summary>
    ''' Start and end dates default to 1900-01-01 in the constructor and when the server value is
    ''' DBNull; they are always written through SQLDateTime, never as quoted text.
    ''' </summary>
    Public PARTIBASTAR As Date
    Public PARTIBITTAR As Date
    ''' <summary>
    ''' Declared Long but stored in an INT column locally, so the local table can hold only 32-bit
    ''' values.
    ''' </summary>
    Public PARTIKAYPROG As Long
    Public PARTIKAYKOD As String
    Public PARTIACIKLAMA1 As String
    Public PARTIACIKLAMA2 As String
    Public PARTIACIKLAMA3 As String
    Public PARTIACIKLAMA4 As String
    Public PARTIACIKLAMA5 As String
    ''' <summary>
    ''' The OZKOD columns are nVARCHAR(10) locally against 80 for the ACIKLAMA columns; no method
    ''' shortens the values before writing them.
    ''' </summary>
    Public PARTIOZKOD1 As String
    Public PARTIOZKOD2 As String
    Public PARTIOZKOD3 As String
    Public PARTIOZKOD4 As String
    Public PARTIOZKOD5 As String

    ''' <summary>
    ''' Transfer flag that only the local table carries: Insert_Local and Update_Local write it,
    ''' Select_Local reads it, and neither server query touches it. The constructor never assigns
    ''' it, so a new instance starts at 0.
    ''' </summary>
    Public bTransfer As Long
    ''' <summary>
    ''' Edit timestamp of the local row. Download_All_FromServer fills it from tbCHANGE_PARTI and
    ''' later uses the local maximum as the threshold for incremental downloads. Update_Local leaves
    ''' the stored value unchanged.
    ''' </summary>
    Public dteEditDate As DateTime
    ''' <summary>
    ''' Extra server-side condition appended verbatim after "WHERE 1=1" in all three
    ''' Download_All_FromServer queries, so it must be empty or start with a connector such as " AND
    ''' ..."; it is not escaped.
    ''' </summary>
    Public sFilterX As String

    ''' <summary>
    ''' Creates tbPARTI with an identity MID as primary key plus the record, transfer and edit-date
    ''' columns. It does not check for an existing table, so the constructor calls it only after
    ''' finding no table, and Download_All_FromServer calls it only after DropTable.
    ''' </summary>
    Public Function CreateTable_Local()
        Dim clCommand As New System.Data.SqlServerCe.SqlCeCommand
        With clCommand
            .Connection = dbConnCE
            .CommandText = "CREATE TABLE tbPARTI(MID INT IDENTITY(1,1) PRIMARY KEY " & _
                                     ",PARTIKOD nVARCHAR(40)  DEFAULT '' " & _
                                     ",PARTIACIKLAMA nVARCHAR(80)  DEFAULT ''" & _
                                     ",PARTIBASTAR DATETIME DEFAULT 0 " & _
                                     ",PARTIBITTAR DATETIME DEFAULT 0 " & _
                                     ",PARTIKAYPROG INT DEFAULT 0 " & _
                                     ",PARTIKAYKOD nVARCHAR(40)  DEFAULT ''" & _
                                     ",PARTIACIKLAMA1 nVARCHAR(80)  DEFAULT ''" & _
                                     ",PARTIACIKLAMA2 nVARCHAR(80)  DEFAULT '' " & _
                                     ",PARTIACIKLAMA3 nVARCHAR(80)  DEFAULT ''" & _
                                     ",PARTIACIKLAMA4 nVARCHAR(80)  DEFAULT ''" & _
                                     ",PARTIACIKLAMA5 nVARCHAR(80)  DEFAULT ''" & _
                                     ",PARTIOZKOD1 nVARCHAR(10)  DEFAULT ''" & _
                                     ",PARTIOZKOD2 nVARCHAR(10)  DEFAULT ''" & _
                                     ",PARTIOZKOD3 nVARCHAR(10)  DEFAULT ''" & _
                                     ",PARTIOZKOD4 nVARCHAR(10)  DEFAULT '' " & _
                                     ",PARTIOZKOD5 nVARCHAR(10)  DEFAULT ''" & _
                                     ",bTransfer INT DEFAULT 0" & _
                                     ",dteEditDate DATETIME DEFAULT 0" & _
                                     ")"
            ' Runs synchronously on dbConnCE, which must already be open; the command is disposed
            ' right after.
            .ExecuteNonQuery()
            .Dispose()
        End With
    End Function

    ''' <summary>
    ''' Appends one local row from the current fields without looking for an existing PARTIKOD, so
    ''' two calls for the same key give two rows (only MID is unique). Text values are trimmed and
    ''' single quotes are removed rather than escaped: " A'B " is stored as "AB".
    ''' </summary>
    Public Function Insert_Local()
        Dim clCommand As New System.Data.SqlServerCe.SqlCeCommand
        With clCommand
            .Connection = dbConnCE
            ' Dates go in unquoted through SQLDateTime, numbers in their default string form, and
            ' each string is trimmed and stripped of quotes before being embedded.
            .CommandText = "INSERT INTO tbPARTI " & _
                            "(PARTIKOD, PARTIACIKLAMA,PARTIBASTAR,PARTIBITTAR,PARTIKAYPROG,PARTIKAYKOD,PARTIACIKLAMA1,PARTIACIKLAMA2, " & _
                            "PARTIACIKLAMA3,PARTIACIKLAMA4,PARTIACIKLAMA5,PARTIOZKOD1,PARTIOZKOD2,PARTIOZKOD3,PARTIOZKOD4, " & _
                            "PARTIOZKOD5,bTransfer,dteEditDate) " & _
                            "VALUES " & _
                            "('" & Replace(Trim(PARTIKOD), "'", "") & "', '" & _
                                    Replace(Trim(PARTIACIKLAMA), "'", "") & "'," & _
                                    "" & SQLDateTime(PARTIBASTAR) & "," & _
                                    "" & SQLDateTime(PARTIBITTAR) & "," & _
                                    "" & PARTIKAYPROG & ",'" & _
                                    "" & Replace(Trim(PARTIKAYKOD), "'", "") & "','" & _
                                    "" & Replace(Trim(PARTIACIKLAMA1), "'", "") & "','" & _
                                    "" & Replace(Trim(PARTIACIKLAMA2), "'", "") & "', '" & _
                                    "" & Replace(Trim(PARTIACIKLAMA3), "'", "") & "','" & _
                                    "" & Replace(Trim(PARTIACIKLAMA4), "'", "") & "','" & _
                                    "" & Replace(Trim(PARTIACIKLAMA5), "'", "") & "','" & _
                                    "" & Replace(Trim(PARTIOZKOD1), "'", "") & "','" & _
                                    "" & Replace(Trim(PARTIOZKOD2), "'", "") & "','" & _
                                    "" & Replace(Trim(PARTIOZKOD3), "'", "") & "','" & _
                                    "" & Replace(Trim(PARTIOZKOD4), "'", "") & "', '" & _
                                    "" & Replace(Trim(PARTIOZKOD5), "'", "") & "'," & _
                                    "" & bTransfer & "," & SQLDateTime(dteEditDate) & _
                                    ")"


            .ExecuteNonQuery()
            .Dispose()
        End With
    End Function

    ''' <summary>
    ''' Rewrites every column except MID and dteEditDate in all local rows whose PARTIKOD equals the
    ''' current key. Unlike Insert_Local it doubles single quotes, so "A'B" is stored as "A'B". When
    ''' no row matches, ExecuteNonQuery simply affects zero rows and nothing is added.
    ''' </summary>
    Public Function Update_Local()
        Dim clCommand As New System.Data.SqlServerCe.SqlCeCommand
        With clCommand
            .Connection = dbConnCE
            ' SET writes the trimmed key and WHERE selects the raw key, so the new PARTIKOD always
            ' equals the old one apart from surrounding spaces; this method cannot rename a
            ' record.
            .CommandText = "UPDATE tbPARTI SET PARTIKOD = '" & _
                                             Replace(Trim(PARTIKOD), "'", "''") & "',PARTIACIKLAMA = '" & _
                                             Replace(Trim(PARTIACIKLAMA), "'", "''") & "',PARTIBASTAR = " & _
                                             SQLDateTime(PARTIBASTAR) & ",PARTIBITTAR = " & _
                                             SQLDateTime(PARTIBITTAR) & ",PARTIKAYPROG = " & _
                                             PARTIKAYPROG & ",PARTIKAYKOD = '" & _
                                             Replace(Trim(PARTIKAYKOD), "'", "''") & "',PARTIACIKLAMA1 = '" & _
                                             Replace(Trim(PARTIACIKLAMA1), "'", "''") & "',PARTIACIKLAMA2 = '" & _
                                             Replace(Trim(PARTIACIKLAMA2), "'", "''") & "',PARTIACIKLAMA3 = '" & _
                                             Replace(Trim(PARTIACIKLAMA3), "'", "''") & "',PARTIACIKLAMA4 = '" & _
                                             Replace(Trim(PARTIACIKLAMA4), "'", "''") & "',PARTIACIKLAMA5 = '" & _
                                             Replace(Trim(PARTIACIKLAMA5), "'", "''") & "',PARTIOZKOD1 = '" & _
                                             Replace(Trim(PARTIOZKOD1), "'", "''") & "',PARTIOZKOD2 = '" & _
                                             Replace(Trim(PARTIOZKOD2), "'", "''") & "',PARTIOZKOD3 = '" & _
                                             Replace(Trim(PARTIOZKOD3), "'", "''") & "',PARTIOZKOD4 = '" & _
                                             Replace(Trim(PARTIOZKOD4), "'", "''") & "',PARTIOZKOD5 = '" & _
                                             Replace(Trim(PARTIOZKOD5), "'", "''") & "' " & _
                                             ",bTransfer = " & _
                                             bTransfer & _
                                             " WHERE PARTIKOD = '" & _
                                             Replace(PARTIKOD, "'", "''") & _
                                             "'"

            .ExecuteNonQuery()
            .Dispose()
        End With
    End Function

    ''' <summary>
    ''' Removes every local row with this PARTIKOD, duplicates included. Quotes in the key are
    ''' doubled so the literal compares equal to the stored value.
    ''' </summary>
    Public Sub Delete_Local()
        Dim clCommand As New System.Data.SqlServerCe.SqlCeCommand
        With clCommand
            .Connection = dbConnCE
            .CommandText = "DELETE FROM tbPARTI WHERE PARTIKOD = '" & Replace(PARTIKOD, "'", "''") & "'"
            .ExecuteNonQuery()
            .Dispose()
        End With
    End Sub

    ''' <summary>
    ''' Loads the first matching local row into the fields. Returns False only when dbConnCE is not
    ''' open. It returns True whether or not a row was found, and when none matches the fields keep
    ''' their previous values, so True does not mean the key exists.
    ''' </summary>
    Public Function Select_Local() As Boolean
        Dim clCommand As New System.Data.SqlServerCe.SqlCeCommand
        Dim drTemp As System.Data.SqlServerCe.SqlCeDataReader
        Select_Local = False
        If dbConnCE.State <> ConnectionState.Open Then
            Exit Function
        End If
        With clCommand
            .Connection = dbConnCE
            .CommandText = "SELECT * FROM tbPARTI WHERE PARTIKOD = '" & Replace(PARTIKOD, "'", "''") & "'"
            drTemp = .ExecuteReader()
            If drTemp.Read Then
                ' Values are assigned straight from the reader without a DBNull check.
                ' Insert_Local supplies every column, and the table defaults cover any column a
                ' statement omits.
                PARTIKOD = drTemp.Item("PARTIKOD")
                PARTIACIKLAMA = drTemp.Item("PARTIACIKLAMA")
                PARTIBASTAR = drTemp.Item("PARTIBASTAR")
                PARTIBITTAR = drTemp.Item("PARTIBITTAR")
                PARTIKAYPROG = drTemp.Item("PARTIKAYPROG")
                PARTIKAYKOD = drTemp.Item("PARTIKAYKOD")
                PARTIACIKLAMA1 = drTemp.Item("PARTIACIKLAMA1")
                PARTIACIKLAMA2 = drTemp.Item("PARTIACIKLAMA2")
                PARTIACIKLAMA3 = drTemp.Item("PARTIACIKLAMA3")
                PARTIACIKLAMA4 = drTemp.Item("PARTIACIKLAMA4")
                PARTIACIKLAMA5 = drTemp.Item("PARTIACIKLAMA5")
                PARTIOZKOD1 = drTemp.Item("PARTIOZKOD1")
                PARTIOZKOD2 = drTemp.Item("PARTIOZKOD2")
                PARTIOZKOD3 = drTemp.Item("PARTIOZKOD3")
                PARTIOZKOD4 = drTemp.Item("PARTIOZKOD4")
                PARTIOZKOD5 = drTemp.Item("PARTIOZKOD5")
                ' Only dteEditDate goes through IfDBNull here, with 1899-12-30 as the fallback;
                ' the constructor's default is 1900-01-01 instead.
                dteEditDate = IfDBNull(drTemp.Item("dteEditDate"), DateSerial(1899, 12, 30))

                bTransfer = drTemp.Item("bTransfer")
            End If
            drTemp.Close()
            drTemp.Dispose()
            .Dispose()
            Select_Local = True
        End With
    End Function

    ''' <summary>
    ''' Reads the server row for PARTIKOD into the sixteen record fields and leaves dteEditDate and
    ''' bTransfer as they were. If dbConn is closed, it opens it with StartDBConn and closes it
    ''' again with StopDBConn; a connection that was already open is left open for its owner. As
    ''' with Select_Local, True only means the query ran, not that a row was found.
    ''' </summary>
    Public Function Select_Online() As Boolean
        Dim clCommand As New System.Data.SqlClient.SqlCommand
        Dim drTemp As System.Data.SqlClient.SqlDataReader
        ' True when dbConn was already open on entry, which tells the method not to close it at
        ' the end.
        Dim bConnInheader As Boolean
        Select_Online = False

        If dbConn.State <> ConnectionState.Open Then
            bConnInheader = False
            If StartDBConn() = False Then
                ' Shows a message that the remote server could not be reached and returns False
                ' without querying.
                MsgBox("Uzak sunucu bağlantısı yapılamadı!")
                Exit Function
            End If
        Else
            bConnInheader = True
        End If
        clCommand.Connection = dbConn
        ' Selects exactly the sixteen record columns from the server table PARTI; the server and
        ' local table names differ.
        clCommand.CommandText = "SELECT PARTIKOD, PARTIACIKLAMA,PARTIBASTAR,PARTIBITTAR,PARTIKAYPROG,PARTIKAYKOD,PARTIACIKLAMA1,PARTIACIKLAMA2, PARTIACIKLAMA3,PARTIACIKLAMA4,PARTIACIKLAMA5,PARTIOZKOD1,PARTIOZKOD2,PARTIOZKOD3,PARTIOZKOD4, PARTIOZKOD5 FROM PARTI WHERE PARTIKOD = '" & Replace(PARTIKOD, "'", "''") & "'"
        drTemp = clCommand.ExecuteReader()
        If drTemp.Read Then
            ' DBNull becomes an empty string and each single quote becomes a space, so "A'B"
            ' arrives as "A B".
            PARTIKOD = Replace(IfDBNull(drTemp.Item("PARTIKOD"), ""), "'", " ")
            PARTIACIKLAMA = Replace(IfDBNull(drTemp.Item("PARTIACIKLAMA"), ""), "'", " ")
            ' Null dates fall back to 1900-01-01 and a null PARTIKAYPROG to 0.
            PARTIBASTAR = IfDBNull(drTemp.Item("PARTIBASTAR"), DateSerial(1900, 1, 1))
            PARTIBITTAR = IfDBNull(drTemp.Item("PARTIBITTAR"), DateSerial(1900, 1, 1))
            PARTIKAYPROG = IfDBNull(drTemp.Item("PARTIKAYPROG"), 0)
            PARTIKAYKOD = Replace(IfDBNull(drTemp.Item("PARTIKAYKOD"), ""), "'", " ")
            PARTIACIKLAMA1 = Replace(IfDBNull(drTemp.Item("PARTIACIKLAMA1"), ""), "'", " ")
            PARTIACIKLAMA2 = Replace(IfDBNull(drTemp.Item("PARTIACIKLAMA2"), ""), "'", " ")
            PARTIACIKLAMA3 = Replace(IfDBNull(drTemp.Item("PARTIACIKLAMA3"), ""), "'", " ")
            PARTIACIKLAMA4 = Replace(IfDBNull(drTemp.Item("PARTIACIKLAMA4"), ""), "'", " ")
            PARTIACIKLAMA5 = Replace(IfDBNull(drTemp.Item("PARTIACIKLAMA5"), ""), "'", " ")
            PARTIOZKOD1 = Replace(IfDBNull(drTemp.Item("PARTIOZKOD1"), ""), "'", " ")
            PARTIOZKOD2 = Replace(IfDBNull(drTemp.Item("PARTIOZKOD2"), ""), "'", " ")
            PARTIOZKOD3 = Replace(IfDBNull(drTemp.Item("PARTIOZKOD3"), ""), "'", " ")
            PARTIOZKOD4 = Replace(IfDBNull(drTemp.Item("PARTIOZKOD4"), ""), "'", " ")
            PARTIOZKOD5 = Replace(IfDBNull(drTemp.Item("PARTIOZKOD5"), ""), "'", " ")
        End If
        drTemp.Close()
        Select_Online = True
        ' Closes the connection only if this call opened it, so a caller's open connection stays
        ' usable for further statements.
        If bConnInheader = False Then
            StopDBConn()
        End If
        Exit Function
    End Function

    ''' <summary>
    ''' Pushes the current fields to the server table PARTI. A TOP 1 lookup by PARTIKOD decides
    ''' between INSERT and UPDATE, so each call makes one write. The local connection must be open
    ''' for the call to proceed, although only dbConn is used. bTransfer and dteEditDate are not
    ''' sent. Runtime errors jump to hata, which shows the error and returns False.
    ''' </summary>
    Public Function UploadToServer() As Boolean
        ' From here on, any runtime error, including one from StartDBConn or the SQL, transfers
        ' control to the hata label.
        On Error GoTo hata

        Dim bConnInheader As Boolean
        Dim bNewRecord As Boolean
        UploadToServer = False
        Dim clCommand As New System.Data.SqlClient.SqlCommand
        Dim drTemp As System.Data.SqlClient.SqlDataReader
        If dbConnCE.State <> ConnectionState.Open Then
            MsgBox("Yerel veri tabanı bağlantısı yok!")
            Exit Function
        End If

        If dbConn.State <> ConnectionState.Open Then
            bConnInheader = False
            If StartDBConn() = False Then
                MsgBox("Uzak sunucu bağlantısı yapılamadı!")
                Exit Function
            End If
        Else
            bConnInheader = True
        End If
        clCommand.Connection = dbConn
        clCommand.Connection = dbConn

        ' Existence check. Quotes in the key are doubled so the literal matches the stored key.
        clCommand.CommandText = "SELECT TOP 1 PARTIKOD FROM PARTI  WHERE PARTIKOD = '" & Replace(PARTIKOD, "'", "''") & "'"
        drTemp = clCommand.ExecuteReader
        bNewRecord = True
        ' A returned row means the key already exists on the server, so the UPDATE branch runs
        ' instead of the INSERT.
        If drTemp.Read Then
            bNewRecord = False
        End If
        ' The reader is closed before the same command and connection run the write, because a
        ' SqlConnection cannot execute another command while a reader is open on it, unless MARS
        ' is enabled.
        drTemp.Close()

        If bNewRecord Then
            With clCommand
                ' Unlike Insert_Local, this doubles quotes, so the server keeps "A'B" intact. Only
                ' the sixteen record columns are written.
                .CommandText = "INSERT INTO PARTI " & _
                               "(PARTIKOD, PARTIACIKLAMA,PARTIBASTAR,PARTIBITTAR,PARTIKAYPROG,PARTIKAYKOD,PARTIACIKLAMA1,PARTIACIKLAMA2, " & _
                               "PARTIACIKLAMA3,PARTIACIKLAMA4,PARTIACIKLAMA5,PARTIOZKOD1,PARTIOZKOD2,PARTIOZKOD3,PARTIOZKOD4, " & _
                               "PARTIOZKOD5) " & _
                               "VALUES " & _
                               "('" & Replace(Trim(PARTIKOD), "'", "''") & "', '" & _
                                       Replace(Trim(PARTIACIKLAMA), "'", "''") & "'," & _
                                       "" & SQLDateTime(PARTIBASTAR) & "," & _
                                       "" & SQLDateTime(PARTIBITTAR) & "," & _
                                       "" & PARTIKAYPROG & ",'" & _
                                       "" & Replace(Trim(PARTIKAYKOD), "'", "''") & "','" & _
                                       "" & Replace(Trim(PARTIACIKLAMA1), "'", "''") & "','" & _
                                       "" & Replace(Trim(PARTIACIKLAMA2), "'", "''") & "', '" & _
                                       "" & Replace(Trim(PARTIACIKLAMA3), "'", "''") & "','" & _
                                       "" & Replace(Trim(PARTIACIKLAMA4), "'", "''") & "','" & _
                                       "" & Replace(Trim(PARTIACIKLAMA5), "'", "''") & "','" & _
                                       "" & Replace(Trim(PARTIOZKOD1), "'", "''") & "','" & _
                                       "" & Replace(Trim(PARTIOZKOD2), "'", "''") & "','" & _
                                       "" & Replace(Trim(PARTIOZKOD3), "'", "''") & "','" & _
                                       "" & Replace(Trim(PARTIOZKOD4), "'", "''") & "', '" & _
                                       "" & Replace(Trim(PARTIOZKOD5), "'", "''") & "' )"

                .ExecuteNonQuery()
            End With
        Else
            With clCommand
                ' Updates every record column of the matched server row. SET uses the trimmed key
                ' and WHERE the raw key, as in Update_Local.
                .CommandText = "UPDATE PARTI SET PARTIKOD = '" & _
                                                 Replace(Trim(PARTIKOD), "'", "''") & "',PARTIACIKLAMA = '" & _
                                                 Replace(Trim(PARTIACIKLAMA), "'", "''") & "',PARTIBASTAR = " & _
                                                 SQLDateTime(PARTIBASTAR) & ",PARTIBITTAR = " & _
                                                 SQLDateTime(PARTIBITTAR) & ",PARTIKAYPROG = " & _
                                                 PARTIKAYPROG & ",PARTIKAYKOD = '" & _
                                                 Replace(Trim(PARTIKAYKOD), "'", "''") & "',PARTIACIKLAMA1 = '" & _
                                                 Replace(Trim(PARTIACIKLAMA1), "'", "''") & "',PARTIACIKLAMA2 = '" & _
                                                 Replace(Trim(PARTIACIKLAMA2), "'", "''") & "',PARTIACIKLAMA3 = '" & _
                                                 Replace(Trim(PARTIACIKLAMA3), "'", "''") & "',PARTIACIKLAMA4 = '" & _
                                                 Replace(Trim(PARTIACIKLAMA4), "'", "''") & "',PARTIACIKLAMA5 = '" & _
                                                 Replace(Trim(PARTIACIKLAMA5), "'", "''") & "',PARTIOZKOD1 = '" & _
                                                 Replace(Trim(PARTIOZKOD1), "'", "''") & "',PARTIOZKOD2 = '" & _
                                                 Replace(Trim(PARTIOZKOD2), "'", "''") & "',PARTIOZKOD3 = '" & _
                                                 Replace(Trim(PARTIOZKOD3), "'", "''") & "',PARTIOZKOD4 = '" & _
                                                 Replace(Trim(PARTIOZKOD4), "'", "''") & "',PARTIOZKOD5 = '" & _
                                                 Replace(Trim(PARTIOZKOD5), "'", "''") & "'" & _
                                                 " WHERE PARTIKOD = '" & _
                                                 Replace(PARTIKOD, "'", "''") & _
                                                 "'"

                .ExecuteNonQuery()
            End With
        End If
        ' Closes the connection only if this call opened it. Return True then leaves before the
        ' hata block.
        If bConnInheader = False Then
            StopDBConn()
        End If
        Return True
' Reached only through On Error. Shows the VB error number and description and returns False.
hata:
        UploadToServer = False
        MsgBox("Hata:" & Err.Number & "-" & Err.Description)
        Exit Function
    End Function

    ''' <summary>
    ''' Copies server PARTI rows into the local tbPARTI. In full mode it drops and recreates the
    ''' local table and pulls every PARTI row, LEFT JOINed to tbCHANGE_PARTI for its edit date. In
    ''' incremental mode it finds the newest local dteEditDate and pulls only rows whose change
    ''' record is at or after it, deleting each key locally before reinserting it. Progress goes to
    ''' glb_ProsesMaxRecord and glb_ProsesActiveRecord.
    ''' </summary>
    Public Function Download_All_FromServer(Optional ByVal bOnlyModified As Boolean = False) As Boolean

        Dim bConnInheader As Boolean
        Dim clCommand As New System.Data.SqlClient.SqlCommand
        Dim clCommandCe As System.Data.SqlServerCe.SqlCeCommand
        Dim drTemp As System.Data.SqlClient.SqlDataReader
        Dim drTempCe As System.Data.SqlServerCe.SqlCeDataReader
        Dim sFilter As String
        Download_All_FromServer = False
        ' Set to False and never changed, so the StopDBConn call at the end always runs, even if
        ' dbConn was open before this call.
        bConnInheader = False
        ' StartDBConn is called without first checking dbConn.State, unlike Select_Online and
        ' UploadToServer.
        If StartDBConn() = False Then
            MsgBox("Uzak sunucu bağlantısı yapılamadı!", MsgBoxStyle.Information)
            Exit Function
        End If

        If bOnlyModified = False Then
            ' In full mode the local table is emptied by drop and recreate, so local-only rows and
            ' their bTransfer values are gone before any server row arrives.
            DropTable()
            CreateTable_Local()
        Else
            clCommandCe = New System.Data.SqlServerCe.SqlCeCommand
            clCommandCe.Connection = dbConnCE
            ' Newest local edit date. MAX over an empty table returns one row holding NULL, and
            ' IfDBNull turns it into 1899-12-30, so the filter then admits any later change date.
            clCommandCe.CommandText = "SELECT MAX(dteEditDate) as MAX_EDITDATE FROM tbPARTI"
            drTempCe = clCommandCe.ExecuteReader
            If drTempCe.Read Then
                ' The comparison is >=, so a server change stamped exactly at the newest local
                ' stamp is fetched again. The per-row DELETE in the loop keeps that from creating
                ' a second local row.
                sFilter = " AND dteEditDate >= " & _
                            SQLDateTime(IfDBNull(drTempCe.Item("MAX_EDITDATE"), DateSerial(1899, 12, 30))) & ""
            End If
            drTempCe.Close()
            drTempCe.Dispose()
            clCommandCe.Dispose()
        End If

        clCommand.Connection = dbConn
        ' Counts the rows of the INNER JOIN with tbCHANGE_PARTI under the same filters to set the
        ' progress maximum. In full mode sFilter was never assigned, so it concatenates as an
        ' empty string.
        clCommand.CommandText = "SELECT COUNT(*) ToplamKayit  FROM PARTI INNER JOIN  tbCHANGE_PARTI ON tbCHANGE_PARTI.PARTIKOD=PARTI.PARTIKOD WHERE 1=1 " & sFilter & " " & sFilterX & ""

        ' The ExecuteScalar result, with a fallback of 0, becomes the progress maximum. The active
        ' counter restarts at 0 and rises by one per row read.
        glb_ProsesMaxRecord = IfDBNull(clCommand.ExecuteScalar, 0)
        glb_ProsesActiveRecord = 0

        If bOnlyModified Then
            ' Incremental query. The INNER JOIN keeps only parts that have a change record, and
            ' the change table's dteEditDate is selected so it becomes the local row's stamp.
            clCommand.CommandText = "SELECT PARTI.PARTIKOD, PARTI.PARTIACIKLAMA, PARTI.PARTIBASTAR, PARTI.PARTIBITTAR, PARTI.PARTIKAYPROG, PARTI.PARTIKAYKOD, PARTI.PARTIACIKLAMA1, PARTI.PARTIACIKLAMA2, " & _
                              " PARTI.PARTIACIKLAMA3, PARTI.PARTIACIKLAMA4, PARTI.PARTIACIKLAMA5, PARTI.PARTIOZKOD1, PARTI.PARTIOZKOD2, PARTI.PARTIOZKOD3, PARTI.PARTIOZKOD4, PARTI.PARTIOZKOD5 " & _
                              " ,tbCHANGE_PARTI.dteEditDate FROM PARTI INNER JOIN  tbCHANGE_PARTI ON tbCHANGE_PARTI.PARTIKOD=PARTI.PARTIKOD WHERE 1=1 " & sFilter & " " & sFilterX & ""
        Else
            ' Full query. The LEFT JOIN keeps parts without a change record and gives them
            ' 1900-01-01 through ISNULL; style 102 reads the literal as yyyy.mm.dd. Ordering by
            ' PARTIKOD makes the local inserts follow key order.
            clCommand.CommandText = "SELECT PARTI.PARTIKOD, PARTI.PARTIACIKLAMA, PARTI.PARTIBASTAR, PARTI.PARTIBITTAR, PARTI.PARTIKAYPROG, PARTI.PARTIKAYKOD, PARTI.PARTIACIKLAMA1, PARTI.PARTIACIKLAMA2, " & _
                              " PARTI.PARTIACIKLAMA3, PARTI.PARTIACIKLAMA4, PARTI.PARTIACIKLAMA5, PARTI.PARTIOZKOD1, PARTI.PARTIOZKOD2, PARTI.PARTIOZKOD3, PARTI.PARTIOZKOD4, PARTI.PARTIOZKOD5 " & _
                              " ,ISNULL(tbCHANGE_PARTI.dteEditDate, CONVERT(datetime, '1900.01.01', 102)) as dteEditDate " & _
                              " FROM PARTI LEFT OUTER JOIN  tbCHANGE_PARTI ON tbCHANGE_PARTI.PARTIKOD =PARTI.PARTIKOD WHERE 1=1 " & sFilterX & "  ORDER BY PARTI.PARTIKOD"
        End If
        drTemp = clCommand.ExecuteReader
        ' Each server row is copied into this instance's own fields, and Insert_Local then writes
        ' them, so the object ends up holding the last row read.
        Do While drTemp.Read
            glb_ProsesActiveRecord = glb_ProsesActiveRecord + 1
            ' Quotes are already turned into spaces here, so Insert_Local's quote removal finds
            ' nothing left to strip.
            PARTIKOD = Replace(IfDBNull(drTemp.Item("PARTIKOD"), ""), "'", " ")
            PARTIACIKLAMA = Replace(IfDBNull(drTemp.Item("PARTIACIKLAMA"), ""), "'", " ")
            PARTIBASTAR = IfDBNull(drTemp.Item("PARTIBASTAR"), DateSerial(1900, 1, 1))
            PARTIBITTAR = IfDBNull(drTemp.Item("PARTIBITTAR"), DateSerial(1900, 1, 1))
            PARTIKAYPROG = IfDBNull(drTemp.Item("PARTIKAYPROG"), 0)
            PARTIKAYKOD = Replace(IfDBNull(drTemp.Item("PARTIKAYKOD"), ""), "'", " ")
            PARTIACIKLAMA1 = Replace(IfDBNull(drTemp.Item("PARTIACIKLAMA1"), ""), "'", " ")
            PARTIACIKLAMA2 = Replace(IfDBNull(drTemp.Item("PARTIACIKLAMA2"), ""), "'", " ")
            PARTIACIKLAMA3 = Replace(IfDBNull(drTemp.Item("PARTIACIKLAMA3"), ""), "'", " ")
            PARTIACIKLAMA4 = Replace(IfDBNull(drTemp.Item("PARTIACIKLAMA4"), ""), "'", " ")
            PARTIACIKLAMA5 = Replace(IfDBNull(drTemp.Item("PARTIACIKLAMA5"), ""), "'", " ")
            PARTIOZKOD1 = Replace(IfDBNull(drTemp.Item("PARTIOZKOD1"), ""), "'", " ")
            PARTIOZKOD2 = Replace(IfDBNull(drTemp.Item("PARTIOZKOD2"), ""), "'", " ")
            PARTIOZKOD3 = Replace(IfDBNull(drTemp.Item("PARTIOZKOD3"), ""), "'", " ")
            PARTIOZKOD4 = Replace(IfDBNull(drTemp.Item("PARTIOZKOD4"), ""), "'", " ")
            PARTIOZKOD5 = Replace(IfDBNull(drTemp.Item("PARTIOZKOD5"), ""), "'", " ")
            ' This 1899-12-30 fallback applies only when the server returns DBNull; the full query
            ' already substitutes 1900-01-01 in SQL.
            dteEditDate = IfDBNull(drTemp.Item("dteEditDate"), DateSerial(1899, 12, 30))
            ' In incremental mode, existing local rows for the key are deleted first, so a changed
            ' part replaces its old row instead of adding another. The key is cleaned exactly as
            ' PARTIKOD was above.
            If bOnlyModified Then
                clCommandCe = New System.Data.SqlServerCe.SqlCeCommand
                clCommandCe.Connection = dbConnCE
                clCommandCe.CommandText = "DELETE FROM tbPARTI WHERE PARTIKOD ='" & Replace(IfDBNull(drTemp.Item("PARTIKOD"), ""), "'", " ") & "'"
                clCommandCe.ExecuteNonQuery()
                clCommandCe.Dispose()
            End If

            ' The inserted row also takes the instance's current bTransfer, which the loop never
            ' assigns.
            Insert_Local()
            ' DoEvents lets the UI repaint and show the progress globals between rows; other UI
            ' events can also run while the server reader is still open.
            System.Windows.Forms.Application.DoEvents()
        Loop
        drTemp.Close()
        Download_All_FromServer = True
        If bConnInheader = False Then
            StopDBConn()
        End If

    End Function

    ''' <summary>
    ''' Sets every record field to its empty default: blank strings, 1900-01-01 dates and zero.
    ''' Unless bNoControl is True, it then makes sure tbPARTI exists locally and creates it when
    ''' INFORMATION_SCHEMA has no row for that name. When dbConnCE is closed, it stops after setting
    ''' the defaults.
    ''' </summary>
    Public Sub New(Optional ByVal bNoControl As Boolean = False)
        PARTIKOD = ""
        PARTIACIKLAMA = ""
        PARTIBASTAR = DateSerial(1900, 1, 1)
        PARTIBITTAR = DateSerial(1900, 1, 1)
        PARTIKAYPROG = 0
        PARTIKAYKOD = ""
        PARTIACIKLAMA1 = ""
        PARTIACIKLAMA2 = ""
        PARTIACIKLAMA3 = ""
        PARTIACIKLAMA4 = ""
        PARTIACIKLAMA5 = ""
        PARTIOZKOD1 = ""
        PARTIOZKOD2 = ""
        PARTIOZKOD3 = ""
        PARTIOZKOD4 = ""
        PARTIOZKOD5 = ""
        dteEditDate = DateSerial(1900, 1, 1)
        ' The empty branch means that bNoControl = True skips all database access.
        If bNoControl Then
        Else
            If dbConnCE.State <> ConnectionState.Open Then
                Exit Sub
            End If
            Dim clCommand As New System.Data.SqlServerCe.SqlCeCommand
            Dim drTemp As System.Data.SqlServerCe.SqlCeDataReader
            Dim bTableExists As Boolean
            bTableExists = False
            With clCommand
                .Connection = dbConnCE
                ' The table counts as present when INFORMATION_SCHEMA.TABLES returns any row with
                ' that name.
                .CommandText = "SELECT * FROM INFORMATION_SCHEMA.TABLES WHERE TABLE_NAME ='tbPARTI'"
                drTemp = .ExecuteReader()
                If drTemp.Read Then
                    bTableExists = True
                End If

                drTemp.Close()
                drTemp.Dispose()
                .Dispose()
            End With
            If bTableExists = False Then
                CreateTable_Local()
            End If

        End If
    End Sub
    ''' <summary>
    ''' Drops tbPARTI if it exists and does nothing when dbConnCE is closed; Download_All_FromServer
    ''' follows it with CreateTable_Local. The existence check comes first because DROP TABLE raises
    ''' an error for a missing table.
    ''' </summary>
    Public Sub DropTable()

        Dim clCommand As System.Data.SqlServerCe.SqlCeCommand
        Dim drTemp As System.Data.SqlServerCe.SqlCeDataReader

        If dbConnCE.State <> ConnectionState.Open Then
            Exit Sub
        End If

        Dim bTableExists As Boolean
        clCommand = New System.Data.SqlServerCe.SqlCeCommand
        bTableExists = False
        With clCommand
            .Connection = dbConnCE
            .CommandText = "SELECT * FROM INFORMATION_SCHEMA.TABLES WHERE TABLE_NAME ='tbPARTI'"
            drTemp = .ExecuteReader()
            If drTemp.Read Then
                bTableExists = True
            End If

            drTemp.Close()
            drTemp.Dispose()
            .Dispose()
        End With
        If bTableExists = True Then
            clCommand = New System.Data.SqlServerCe.SqlCeCommand
            With clCommand
                .Connection = dbConnCE
                .CommandText = "DROP TABLE tbPARTI"
                .ExecuteNonQuery()
                .Dispose()
            End With
        End If
    End Sub

End Class
