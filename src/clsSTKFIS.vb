' Mirrors one row of the local tbSTKFIS table in a SQL Server Compact database and of the remote
' STKFIS table on SQL Server, and moves rows between the two. An instance holds the row in its
' public fields. Every method either builds SQL text from those fields or fills them from a
' reader, so the instance is the buffer that data flows through: Select_Online or the download
' loop fills the fields, then Insert_Local or UploadToServer writes them out. Rows are matched by
' STKFISREFNO, never by the local identity column MID. The local methods expect the shared
' dbConnCE to be open already, while the remote methods call StartDBConn for dbConn. Constructing
' an instance while dbConnCE is open creates tbSTKFIS if it is missing, and the other local
' methods depend on that table existing.
Imports System.Data.SqlClient
Imports System.Data.SqlServerCe
Imports PrilaLio.modDefinitions
Imports PrilaLio.modUtility

''' <summary>
''' Field values persist between calls, so one instance can be filled by one method and written by
''' another, and after a download it still holds the last row read.
''' </summary>
Public Class clsSTKFIS
    'Local Tablosunu oluşturur
    Public Function CreateTable_Local()

        ' Runs a fixed CREATE TABLE on dbConnCE, which fails if tbSTKFIS already exists; that is
        ' why the constructor checks INFORMATION_SCHEMA.TABLES before calling it. MID is the only
        ' key, and STKFISREFNO has no unique constraint. The table can therefore hold several rows
        ' with one reference number, and every method keyed on STKFISREFNO acts on all of them.
        Dim Myconn As New SqlCeCommand
        With Myconn
            .Connection = dbConnCE
            ' Column types pair with the fields below: INT with Long, FLOAT with Double, DATETIME
            ' with Date and nVARCHAR with String. bTransfer and dteEditDate exist here but are not
            ' among the remote columns this class writes. The nVARCHAR widths of 10, 15, 40 and 80
            ' bound what the string fields can hold once stored.
            .CommandText = "CREATE TABLE tbSTKFIS(MID INT IDENTITY(1,1) PRIMARY KEY ," & _
                "STKFISREFNO INT DEFAULT 0  " & _
                ",STKFISTAR DATETIME DEFAULT 0 " & _
                ",STKFISTIPI INT DEFAULT 0 " & _
                ",STKFISGCFLAG INT DEFAULT 0 " & _
                ",STKFISKAYONC INT DEFAULT 0 " & _
                ",STKFISDEPO INT DEFAULT 0 " & _
                ",STKFISOZELFIS INT DEFAULT 0 " & _
                ",STKFISIADE INT DEFAULT 0  " & _
                ",STKFISKAYNAK INT DEFAULT 0 " & _
                ",STKFISCARKOD nVARCHAR(40)  DEFAULT ''" & _
                ",STKFISREFNO2 INT DEFAULT 0 " & _
                ",STKFISANADEPO nVARCHAR(40)  DEFAULT ''" & _
                ",STKFISKARDEPO nVARCHAR(40)  DEFAULT ''" & _
                ",STKFISOZKOD1 nVARCHAR(10)  DEFAULT ''" & _
                ",STKFISACIKLAMA1 nVARCHAR(80)  DEFAULT '' " & _
                ",STKFISEVRAKNO1 nVARCHAR(15)  DEFAULT ''" & _
                ",STKFISEVRAKNO2 nVARCHAR(15)  DEFAULT ''" & _
                ",STKFISEVRAKNO3 nVARCHAR(15)  DEFAULT ''" & _
                ",STKFISDOVTAR DATETIME DEFAULT 0 " & _
                ",STKFISPARTIKOD nVARCHAR(40)  DEFAULT ''" & _
                ",STKFISMASMER nVARCHAR(40)  DEFAULT ''" & _
                ",STKFISTOPBTUT FLOAT DEFAULT 0  " & _
                ",STKFISTOPISK FLOAT DEFAULT 0 " & _
                ",STKFISTOPNTUT FLOAT DEFAULT 0 " & _
                ",STKFISTOPKDV FLOAT DEFAULT 0 " & _
                ",STKFISTOPKTUT FLOAT DEFAULT 0 " & _
                ",STKFISSEVNO INT DEFAULT 0 " & _
                ",STKFISISYKOD nVARCHAR(40)  DEFAULT ''" & _
                ",STKFISOTVFLAG INT DEFAULT 0  " & _
                ",STKFISTOPOTV FLOAT DEFAULT 0 " & _
                ",STKFISTOPOTUT FLOAT DEFAULT 0 " & _
                ",STKFISOZKOD2 nVARCHAR(10)  DEFAULT ''" & _
                ",STKFISOZKOD3 nVARCHAR(10)  DEFAULT ''" & _
                ",STKFISACIKLAMA2 nVARCHAR(80)  DEFAULT ''" & _
                ",STKFISACIKLAMA3 nVARCHAR(80)  DEFAULT ''" & _
                ",bTransfer INT DEFAULT 0" & _
                ",dteEditDate DATETIME DEFAULT 0" & _
                ")"

            ' Disposing the command does not close dbConnCE, which stays open for the caller.
            .ExecuteNonQuery()
            .Dispose()
        End With
    End Function

    ''' <summary>
    ''' One public field per mapped column, named exactly as the column, so each SQL text and reader
    ''' lookup in this class uses the same name for the field and the column.
    ''' </summary>
    Public STKFISREFNO As Long
    Public STKFISTAR As Date
    Public STKFISTIPI As Long
    Public STKFISGCFLAG As Long
    Public STKFISKAYONC As Long
    Public STKFISDEPO As Long
    Public STKFISOZELFIS As Long
    Public STKFISIADE As Long
    Public STKFISKAYNAK As Long
    Public STKFISCARKOD As String
    Public STKFISREFNO2 As Long
    Public STKFISANADEPO As String
    Public STKFISKARDEPO As String
    Public STKFISOZKOD1 As String
    Public STKFISACIKLAMA1 As String
    Public STKFISEVRAKNO1 As String
    Public STKFISEVRAKNO2 As String
    Public STKFISEVRAKNO3 As String
    Public STKFISDOVTAR As Date
    Public STKFISPARTIKOD As String
    Public STKFISMASMER As String
    Public STKFISTOPBTUT As Double
    Public STKFISTOPISK As Double
    Public STKFISTOPNTUT As Double
    Public STKFISTOPKDV As Double
    Public STKFISTOPKTUT As Double
    Public STKFISSEVNO As Long
    Public STKFISISYKOD As String
    Public STKFISOTVFLAG As Long
    Public STKFISTOPOTV As Double
    Public STKFISTOPOTUT As Double
    Public STKFISOZKOD2 As String
    Public STKFISOZKOD3 As String
    Public STKFISACIKLAMA2 As String
    Public STKFISACIKLAMA3 As String

    ''' <summary>
    ''' Written by Insert_Local and Update_Local and read back by Select_Local, but no remote query
    ''' uses it. The constructor does not reset it, so a new instance starts at the Long default of
    ''' 0.
    ''' </summary>
    Public bTransfer As Long

    ''' <summary>
    ''' Set to 1900-01-01 by the constructor. No method of this class writes this field to either
    ''' database or reads a value back into it.
    ''' </summary>
    Public dteEditDate As Date


    'Local veritabanına bir kayıt ekler
    Public Function Insert_Local()
        ' Builds a literal INSERT from the current field values and runs it on dbConnCE, which
        ' must already be open. MID is filled by IDENTITY, and dteEditDate is left out so it takes
        ' its column default. Each string is trimmed and every single quote doubled to keep it
        ' inside its literal: a field holding " a'b " is written as 'a''b'. Doubles pass through
        ' CommaToPoint and dates through SQLDateTime, so the SQL text depends on what those
        ' helpers return. No check is made for an existing row with the same STKFISREFNO.
        Dim MyCmd As New SqlCeCommand
        With MyCmd
            .Connection = dbConnCE
            ' The column list and the VALUES list must keep the same order. Adding a column means
            ' editing both here and in the matching lists of Update_Local, Select_Local,
            ' UploadToServer and InsertQuery.
            .CommandText = "INSERT INTO tbSTKFIS (STKFISREFNO, STKFISTAR," & _
                "STKFISTIPI,STKFISGCFLAG,STKFISKAYONC,STKFISDEPO,STKFISOZELFIS,STKFISIADE," & _
                " STKFISKAYNAK,STKFISCARKOD,STKFISREFNO2,STKFISANADEPO,STKFISKARDEPO,STKFISOZKOD1,STKFISACIKLAMA1," & _
                " STKFISEVRAKNO1,STKFISEVRAKNO2,STKFISEVRAKNO3,STKFISDOVTAR,STKFISPARTIKOD,STKFISMASMER,STKFISTOPBTUT," & _
                " STKFISTOPISK,STKFISTOPNTUT,STKFISTOPKDV,STKFISTOPKTUT,STKFISSEVNO,STKFISISYKOD,STKFISOTVFLAG," & _
                " STKFISTOPOTV,STKFISTOPOTUT,STKFISOZKOD2,STKFISOZKOD3,STKFISACIKLAMA2,STKFISACIKLAMA3,bTransfer) VALUES (" & _
                STKFISREFNO & ", " & SQLDateTime(STKFISTAR) & "," & _
                STKFISTIPI & "," & _
                STKFISGCFLAG & "," & _
                STKFISKAYONC & "," & _
                STKFISDEPO & "," & _
                STKFISOZELFIS & "," & _
                STKFISIADE & ", " & _
                STKFISKAYNAK & ",'" & _
                Trim(STKFISCARKOD).Replace("'", "''") & "'," & _
                STKFISREFNO2 & ",'" & _
                Trim(STKFISANADEPO).Replace("'", "''") & "','" & _
                Trim(STKFISKARDEPO).Replace("'", "''") & "','" & _
                Trim(STKFISOZKOD1).Replace("'", "''") & "','" & _
                Trim(STKFISACIKLAMA1).Replace("'", "''") & "', '" & _
                Trim(STKFISEVRAKNO1).Replace("'", "''") & "','" & _
                Trim(STKFISEVRAKNO2).Replace("'", "''") & "','" & _
                Trim(STKFISEVRAKNO3).Replace("'", "''") & "'," & _
                SQLDateTime(STKFISDOVTAR) & ",'" & _
                Trim(STKFISPARTIKOD).Replace("'", "''") & "','" & _
                Trim(STKFISMASMER).Replace("'", "''") & "'," & _
                CommaToPoint(STKFISTOPBTUT) & ", " & _
                CommaToPoint(STKFISTOPISK) & "," & _
                CommaToPoint(STKFISTOPNTUT) & "," & _
                CommaToPoint(STKFISTOPKDV) & "," & _
                CommaToPoint(STKFISTOPKTUT) & "," & _
                STKFISSEVNO & ",'" & _
                Trim(STKFISISYKOD).Replace("'", "''") & "'," & _
                STKFISOTVFLAG & ", " & _
                CommaToPoint(STKFISTOPOTV) & "," & _
                CommaToPoint(STKFISTOPOTUT) & ",'" & _
                Trim(STKFISOZKOD2).Replace("'", "''") & "','" & _
                Trim(STKFISOZKOD3).Replace("'", "''") & "','" & _
                Trim(STKFISACIKLAMA2).Replace("'", "''") & "','" & _
                Trim(STKFISACIKLAMA3).Replace("'", "''") & "'," & _
                bTransfer & ")"
            .ExecuteNonQuery()
            .Dispose()
        End With
    End Function

    'Local veritibanında kayıt günceller
    Public Function Update_Local()
        ' Overwrites every mapped column, bTransfer included but not dteEditDate or MID, in all
        ' rows whose STKFISREFNO equals the field. STKFISREFNO is both set and matched with the
        ' same value, so this method cannot renumber a row; to do that, delete the row and insert
        ' it again. If no row matches, nothing is written and no row is added.
        Dim MyCmd As New SqlCeCommand
        With MyCmd
            .Connection = dbConnCE
            .CommandText = "UPDATE tbSTKFIS SET STKFISREFNO = " & _
                STKFISREFNO & ",STKFISTAR = " & SQLDateTime(STKFISTAR) & ",STKFISTIPI = " & _
                STKFISTIPI & ",STKFISGCFLAG = " & _
                STKFISGCFLAG & ",STKFISKAYONC = " & _
                STKFISKAYONC & ",STKFISDEPO = " & _
                STKFISDEPO & ",STKFISOZELFIS = " & _
                STKFISOZELFIS & ",STKFISIADE = " & _
                STKFISIADE & ",STKFISKAYNAK = " & _
                STKFISKAYNAK & ",STKFISCARKOD = '" & _
                Trim(STKFISCARKOD).Replace("'", "''") & "',STKFISREFNO2 = " & _
                STKFISREFNO2 & ",STKFISANADEPO = '" & _
                Trim(STKFISANADEPO).Replace("'", "''") & "',STKFISKARDEPO = '" & _
                Trim(STKFISKARDEPO).Replace("'", "''") & "',STKFISOZKOD1 = '" & _
                Trim(STKFISOZKOD1).Replace("'", "''") & "',STKFISACIKLAMA1 = '" & _
                Trim(STKFISACIKLAMA1).Replace("'", "''") & "',STKFISEVRAKNO1 = '" & _
                Trim(STKFISEVRAKNO1).Replace("'", "''") & "',STKFISEVRAKNO2 = '" & _
                Trim(STKFISEVRAKNO2).Replace("'", "''") & "',STKFISEVRAKNO3 = '" & _
                Trim(STKFISEVRAKNO3).Replace("'", "''") & "',STKFISDOVTAR = " & _
                SQLDateTime(STKFISDOVTAR) & ",STKFISPARTIKOD = '" & _
                Trim(STKFISPARTIKOD).Replace("'", "''") & "',STKFISMASMER = '" & _
                Trim(STKFISMASMER).Replace("'", "''") & "',STKFISTOPBTUT = " & _
                CommaToPoint(STKFISTOPBTUT) & ",STKFISTOPISK = " & _
                CommaToPoint(STKFISTOPISK) & ",STKFISTOPNTUT = " & _
                CommaToPoint(STKFISTOPNTUT) & ",STKFISTOPKDV = " & _
                CommaToPoint(STKFISTOPKDV) & ",STKFISTOPKTUT = " & _
                CommaToPoint(STKFISTOPKTUT) & ",STKFISSEVNO = " & _
                STKFISSEVNO & ",STKFISISYKOD = '" & _
                Trim(STKFISISYKOD).Replace("'", "''") & "',STKFISOTVFLAG = " & _
                STKFISOTVFLAG & ",STKFISTOPOTV = " & _
                CommaToPoint(STKFISTOPOTV) & ",STKFISTOPOTUT = " & _
                CommaToPoint(STKFISTOPOTUT) & ",STKFISOZKOD2 = '" & _
                Trim(STKFISOZKOD2).Replace("'", "''") & "',STKFISOZKOD3 = '" & _
                Trim(STKFISOZKOD3).Replace("'", "''") & "',STKFISACIKLAMA2 = '" & _
                Trim(STKFISACIKLAMA2).Replace("'", "''") & "',STKFISACIKLAMA3 = '" & _
                Trim(STKFISACIKLAMA3).Replace("'", "''") & "' ,bTransfer = " & _
                bTransfer & _
                " WHERE STKFISREFNO = " & STKFISREFNO
            .ExecuteNonQuery()
            .Dispose()
        End With
    End Function

    'Local veritabanından kayıt siler
    Public Sub Delete_Local()
        ' Removes every local row with the current STKFISREFNO; zero matches raises no error. The
        ' fields are left as they were, so calling Insert_Local right afterwards puts the same
        ' values back.
        Dim MyCmd As New SqlCeCommand
        With MyCmd
            .Connection = dbConnCE
            .CommandText = "DELETE FROM tbSTKFIS WHERE STKFISREFNO = " & STKFISREFNO
            .ExecuteNonQuery()
            .Dispose()
        End With
    End Sub

    'Local verigabanındaki bir kayıt bilgilerini okur
    Public Function Select_Local() As Boolean
        ' Looks up rows by the STKFISREFNO already set on the instance and copies one of them into
        ' the fields. The result is False only when dbConnCE is not open. It is True whether or
        ' not a row was found, and on a miss the fields keep their previous values. MID and
        ' dteEditDate are not read.
        Dim MyCmd As New SqlCeCommand
        Dim MyReader As SqlCeDataReader
        Dim bRet As Boolean = False

        ' Exit Function here returns the Boolean default, False, before any command runs.
        If dbConnCE.State <> ConnectionState.Open Then
            Exit Function
        End If
        With MyCmd
            .Connection = dbConnCE
            .CommandText = "SELECT * FROM tbSTKFIS WHERE STKFISREFNO = " & STKFISREFNO

            MyReader = .ExecuteReader

            ' Values are assigned straight from the reader through implicit conversion, without
            ' the IfDBNull fallbacks that Select_Online uses. When several rows share the
            ' reference number, only the first one read is copied.
            If MyReader.Read Then
                STKFISREFNO = MyReader("STKFISREFNO")
                STKFISTAR = MyReader("STKFISTAR")
                STKFISTIPI = MyReader("STKFISTIPI")
                STKFISGCFLAG = MyReader("STKFISGCFLAG")
                STKFISKAYONC = MyReader("STKFISKAYONC")
                STKFISDEPO = MyReader("STKFISDEPO")
                STKFISOZELFIS = MyReader("STKFISOZELFIS")
                STKFISIADE = MyReader("STKFISIADE")
                STKFISKAYNAK = MyReader("STKFISKAYNAK")
                STKFISCARKOD = MyReader("STKFISCARKOD")
                STKFISREFNO2 = MyReader("STKFISREFNO2")
                STKFISANADEPO = MyReader("STKFISANADEPO")
                STKFISKARDEPO = MyReader("STKFISKARDEPO")
                STKFISOZKOD1 = MyReader("STKFISOZKOD1")
                STKFISACIKLAMA1 = MyReader("STKFISACIKLAMA1")
                STKFISEVRAKNO1 = MyReader("STKFISEVRAKNO1")
                STKFISEVRAKNO2 = MyReader("STKFISEVRAKNO2")
                STKFISEVRAKNO3 = MyReader("STKFISEVRAKNO3")
                STKFISDOVTAR = MyReader("STKFISDOVTAR")
                STKFISPARTIKOD = MyReader("STKFISPARTIKOD")
                STKFISMASMER = MyReader("STKFISMASMER")
                STKFISTOPBTUT = MyReader("STKFISTOPBTUT")
                STKFISTOPISK = MyReader("STKFISTOPISK")
                STKFISTOPNTUT = MyReader("STKFISTOPNTUT")
                STKFISTOPKDV = MyReader("STKFISTOPKDV")
                STKFISTOPKTUT = MyReader("STKFISTOPKTUT")
                STKFISSEVNO = MyReader("STKFISSEVNO")
                STKFISISYKOD = MyReader("STKFISISYKOD")
                STKFISOTVFLAG = MyReader("STKFISOTVFLAG")
                STKFISTOPOTV = MyReader("STKFISTOPOTV")
                STKFISTOPOTUT = MyReader("STKFISTOPOTUT")
                STKFISOZKOD2 = MyReader("STKFISOZKOD2")
                STKFISOZKOD3 = MyReader("STKFISOZKOD3")
                STKFISACIKLAMA2 = MyReader("STKFISACIKLAMA2")
                STKFISACIKLAMA3 = MyReader("STKFISACIKLAMA3")
                bTransfer = MyReader("bTransfer")
            End If
            MyReader.Close()
            MyReader.Dispose()
            .Dispose()
            bRet = True
        End With
        Select_Local = bRet
    End Function

    'Online veritabanındaki bir kaydın bilgilerini okur
    Public Function Select_Online() As Boolean
        ' Reads the remote STKFIS row with the current STKFISREFNO into the fields. If StartDBConn
        ' returns False, a message box is shown and False is returned. As in Select_Local, True is
        ' returned even when no row matches. bTransfer is not in the remote query and keeps its
        ' value.
        Dim MyCmd As New SqlClient.SqlCommand
        Dim MyReader As SqlDataReader
        Dim bRet As Boolean = False
        Dim bExternalConn As Boolean

        ' bExternalConn records whether dbConn was already open on entry. Only when it was not
        ' does the method call StartDBConn here and StopDBConn after the read, so a connection the
        ' caller opened is left as it was.
        If dbConn.State <> ConnectionState.Open Then
            bExternalConn = False
            If StartDBConn() = False Then
                MsgBox("Uzak sunucu bağlantısı yapılamadı!")
                Exit Function
            End If
        Else
            bExternalConn = True
        End If


        With MyCmd
            .Connection = dbConn
            .CommandText = "SELECT STKFISREFNO, STKFISTAR," & _
                "STKFISTIPI,STKFISGCFLAG,STKFISKAYONC,STKFISDEPO,STKFISOZELFIS,STKFISIADE," & _
                " STKFISKAYNAK,STKFISCARKOD,STKFISREFNO2,STKFISANADEPO,STKFISKARDEPO,STKFISOZKOD1,STKFISACIKLAMA1," & _
                " STKFISEVRAKNO1,STKFISEVRAKNO2,STKFISEVRAKNO3,STKFISDOVTAR,STKFISPARTIKOD,STKFISMASMER,STKFISTOPBTUT," & _
                " STKFISTOPISK,STKFISTOPNTUT,STKFISTOPKDV,STKFISTOPKTUT,STKFISSEVNO,STKFISISYKOD,STKFISOTVFLAG," & _
                " STKFISTOPOTV,STKFISTOPOTUT,STKFISOZKOD2,STKFISOZKOD3,STKFISACIKLAMA2,STKFISACIKLAMA3 FROM STKFIS WHERE STKFISREFNO = " & STKFISREFNO

            MyReader = .ExecuteReader

            If MyReader.Read Then
                ' NULL columns become 0, an empty string or 1900-01-01, the same defaults the
                ' constructor sets. In strings each single quote is replaced by a space rather
                ' than doubled. A remote value A'B therefore lands in the field as A B, and any
                ' later write stores it that way.
                STKFISREFNO = IfDBNull(MyReader("STKFISREFNO"), 0)
                STKFISTAR = IfDBNull(MyReader("STKFISTAR"), DateSerial(1900, 1, 1))
                STKFISTIPI = IfDBNull(MyReader("STKFISTIPI"), 0)
                STKFISGCFLAG = IfDBNull(MyReader("STKFISGCFLAG"), 0)
                STKFISKAYONC = IfDBNull(MyReader("STKFISKAYONC"), 0)
                STKFISDEPO = IfDBNull(MyReader("STKFISDEPO"), 0)
                STKFISOZELFIS = IfDBNull(MyReader("STKFISOZELFIS"), 0)
                STKFISIADE = IfDBNull(MyReader("STKFISIADE"), 0)
                STKFISKAYNAK = IfDBNull(MyReader("STKFISKAYNAK"), 0)
                STKFISCARKOD = Replace(IfDBNull(MyReader("STKFISCARKOD"), ""), "'", " ")
                STKFISREFNO2 = IfDBNull(MyReader("STKFISREFNO2"), 0)
                STKFISANADEPO = Replace(IfDBNull(MyReader("STKFISANADEPO"), ""), "'", " ")
                STKFISKARDEPO = Replace(IfDBNull(MyReader("STKFISKARDEPO"), ""), "'", " ")
                STKFISOZKOD1 = Replace(IfDBNull(MyReader("STKFISOZKOD1"), ""), "'", " ")
                STKFISACIKLAMA1 = Replace(IfDBNull(MyReader("STKFISACIKLAMA1"), ""), "'", " ")
                STKFISEVRAKNO1 = Replace(IfDBNull(MyReader("STKFISEVRAKNO1"), ""), "'", " ")
                STKFISEVRAKNO2 = Replace(IfDBNull(MyReader("STKFISEVRAKNO2"), ""), "'", " ")
                STKFISEVRAKNO3 = Replace(IfDBNull(MyReader("STKFISEVRAKNO3"), ""), "'", " ")
                STKFISDOVTAR = IfDBNull(MyReader("STKFISDOVTAR"), DateSerial(1900, 1, 1))
                STKFISPARTIKOD = Replace(IfDBNull(MyReader("STKFISPARTIKOD"), ""), "'", " ")
                STKFISMASMER = Replace(IfDBNull(MyReader("STKFISMASMER"), ""), "'", " ")
                STKFISTOPBTUT = IfDBNull(MyReader("STKFISTOPBTUT"), 0)
                STKFISTOPISK = IfDBNull(MyReader("STKFISTOPISK"), 0)
                STKFISTOPNTUT = IfDBNull(MyReader("STKFISTOPNTUT"), 0)
                STKFISTOPKDV = IfDBNull(MyReader("STKFISTOPKDV"), 0)
                STKFISTOPKTUT = IfDBNull(MyReader("STKFISTOPKTUT"), 0)
                STKFISSEVNO = IfDBNull(MyReader("STKFISSEVNO"), 0)
                STKFISISYKOD = Replace(IfDBNull(MyReader("STKFISISYKOD"), ""), "'", " ")
                STKFISOTVFLAG = IfDBNull(MyReader("STKFISOTVFLAG"), 0)
                STKFISTOPOTV = IfDBNull(MyReader("STKFISTOPOTV"), 0)
                STKFISTOPOTUT = IfDBNull(MyReader("STKFISTOPOTUT"), 0)
                STKFISOZKOD2 = Replace(IfDBNull(MyReader("STKFISOZKOD2"), ""), "'", " ")
                STKFISOZKOD3 = Replace(IfDBNull(MyReader("STKFISOZKOD3"), ""), "'", " ")
                STKFISACIKLAMA2 = Replace(IfDBNull(MyReader("STKFISACIKLAMA2"), ""), "'", " ")
                STKFISACIKLAMA3 = Replace(IfDBNull(MyReader("STKFISACIKLAMA3"), ""), "'", " ")
            End If
            MyReader.Close()
            bRet = True

            If bExternalConn = False Then
                StopDBConn()
            End If
        End With
LABEL_ERR:
        Select_Online = bRet
    End Function

    'Kaydı online sunucuya yükler
    Public Function UploadToServer() As Boolean
        ' Sends the current field values to the remote STKFIS table as a new row. It first
        ' requires dbConnCE to be open, though nothing local is queried, then calls StartDBConn.
        ' Any run-time error after this line, a failed INSERT included, jumps to LABEL_ERR, which
        ' shows the error number and description and returns False. Success returns True.
        ' bTransfer and dteEditDate are not sent.
        On Error GoTo LABEL_ERR

        Dim bRet As Boolean = False
        Dim bExternalConn As Boolean

        Dim MyCmd As New SqlClient.SqlCommand

        'Local veritabanı açık değilse fonksiyondan çık
        If dbConnCE.State <> ConnectionState.Open Then
            MsgBox("Yerel veri tabanı bağlantısı yok!")
            Exit Function
        End If

        'Online db bağlantısı yapılamazsa çık
        bExternalConn = False
        If StartDBConn() = False Then
            MsgBox("Uzak sunucu bağlantısı yapılamadı!")
            Exit Function
        End If
        bExternalConn = True
        MyCmd.Connection = dbConn
        With MyCmd
            ' The values are formatted exactly as in Insert_Local, with trimming, quote doubling,
            ' CommaToPoint and SQLDateTime, but bTransfer is left out of both lists.
            .CommandText = "INSERT INTO STKFIS (STKFISREFNO, STKFISTAR," & _
                "STKFISTIPI,STKFISGCFLAG,STKFISKAYONC,STKFISDEPO,STKFISOZELFIS,STKFISIADE," & _
                " STKFISKAYNAK,STKFISCARKOD,STKFISREFNO2,STKFISANADEPO,STKFISKARDEPO,STKFISOZKOD1,STKFISACIKLAMA1," & _
                " STKFISEVRAKNO1,STKFISEVRAKNO2,STKFISEVRAKNO3,STKFISDOVTAR,STKFISPARTIKOD,STKFISMASMER,STKFISTOPBTUT," & _
                " STKFISTOPISK,STKFISTOPNTUT,STKFISTOPKDV,STKFISTOPKTUT,STKFISSEVNO,STKFISISYKOD,STKFISOTVFLAG," & _
                " STKFISTOPOTV,STKFISTOPOTUT,STKFISOZKOD2,STKFISOZKOD3,STKFISACIKLAMA2,STKFISACIKLAMA3) VALUES (" & _
                STKFISREFNO & ", " & SQLDateTime(STKFISTAR) & "," & _
                STKFISTIPI & "," & _
                STKFISGCFLAG & "," & _
                STKFISKAYONC & "," & _
                STKFISDEPO & "," & _
                STKFISOZELFIS & "," & _
                STKFISIADE & ", " & _
                STKFISKAYNAK & ",'" & _
                Trim(STKFISCARKOD).Replace("'", "''") & "'," & _
                STKFISREFNO2 & ",'" & _
                Trim(STKFISANADEPO).Replace("'", "''") & "','" & _
                Trim(STKFISKARDEPO).Replace("'", "''") & "','" & _
                Trim(STKFISOZKOD1).Replace("'", "''") & "','" & _
                Trim(STKFISACIKLAMA1).Replace("'", "''") & "', '" & _
                Trim(STKFISEVRAKNO1).Replace("'", "''") & "','" & _
                Trim(STKFISEVRAKNO2).Replace("'", "''") & "','" & _
                Trim(STKFISEVRAKNO3).Replace("'", "''") & "'," & _
                SQLDateTime(STKFISDOVTAR) & ",'" & _
                Trim(STKFISPARTIKOD).Replace("'", "''") & "','" & _
                Trim(STKFISMASMER).Replace("'", "''") & "'," & _
                CommaToPoint(STKFISTOPBTUT) & ", " & _
                CommaToPoint(STKFISTOPISK) & "," & _
                CommaToPoint(STKFISTOPNTUT) & "," & _
                CommaToPoint(STKFISTOPKDV) & "," & _
                CommaToPoint(STKFISTOPKTUT) & "," & _
                STKFISSEVNO & ",'" & _
                Trim(STKFISISYKOD).Replace("'", "''") & "'," & _
                STKFISOTVFLAG & ", " & _
                CommaToPoint(STKFISTOPOTV) & "," & _
                CommaToPoint(STKFISTOPOTUT) & ",'" & _
                Trim(STKFISOZKOD2).Replace("'", "''") & "','" & _
                Trim(STKFISOZKOD3).Replace("'", "''") & "','" & _
                Trim(STKFISACIKLAMA2).Replace("'", "''") & "','" & _
                Trim(STKFISACIKLAMA3).Replace("'", "''") & "' )"
            ' A plain INSERT with no existing-row check or update, so uploading the same instance
            ' twice sends two INSERTs with the same STKFISREFNO.
            .ExecuteNonQuery()
        End With

        If bExternalConn = False Then
            StopDBConn()
        End If
        UploadToServer = True
        Exit Function

' Reached only through On Error. Err still describes the failing statement when the message box
' reads its number and description.
LABEL_ERR:

        bRet = False
        MsgBox("Hata:" & Err().Number & "-" & Err().Description)
        UploadToServer = bRet
    End Function

    ''' <summary>
    ''' Returns the same remote INSERT text that UploadToServer runs, without executing it and
    ''' without needing a connection. The whole statement is built in one assignment. If building it
    ''' raises an error, the message box is shown and the return is the value strQuery held before
    ''' that assignment, never a partial statement.
    ''' </summary>
    Public Function InsertQuery() As String
        On Error GoTo LABEL_ERR

        Dim strQuery As String = ""

        strQuery = "INSERT INTO STKFIS (STKFISREFNO, STKFISTAR," & _
            "STKFISTIPI,STKFISGCFLAG,STKFISKAYONC,STKFISDEPO,STKFISOZELFIS,STKFISIADE," & _
            " STKFISKAYNAK,STKFISCARKOD,STKFISREFNO2,STKFISANADEPO,STKFISKARDEPO,STKFISOZKOD1,STKFISACIKLAMA1," & _
            " STKFISEVRAKNO1,STKFISEVRAKNO2,STKFISEVRAKNO3,STKFISDOVTAR,STKFISPARTIKOD,STKFISMASMER,STKFISTOPBTUT," & _
            " STKFISTOPISK,STKFISTOPNTUT,STKFISTOPKDV,STKFISTOPKTUT,STKFISSEVNO,STKFISISYKOD,STKFISOTVFLAG," & _
            " STKFISTOPOTV,STKFISTOPOTUT,STKFISOZKOD2,STKFISOZKOD3,STKFISACIKLAMA2,STKFISACIKLAMA3) VALUES (" & _
            STKFISREFNO & ", " & SQLDateTime(STKFISTAR) & "," & _
            STKFISTIPI & "," & _
            STKFISGCFLAG & "," & _
            STKFISKAYONC & "," & _
            STKFISDEPO & "," & _
            STKFISOZELFIS & "," & _
            STKFISIADE & ", " & _
            STKFISKAYNAK & ",'" & _
            Trim(STKFISCARKOD).Replace("'", "''") & "'," & _
            STKFISREFNO2 & ",'" & _
            Trim(STKFISANADEPO).Replace("'", "''") & "','" & _
            Trim(STKFISKARDEPO).Replace("'", "''") & "','" & _
            Trim(STKFISOZKOD1).Replace("'", "''") & "','" & _
            Trim(STKFISACIKLAMA1).Replace("'", "''") & "', '" & _
            Trim(STKFISEVRAKNO1).Replace("'", "''") & "','" & _
            Trim(STKFISEVRAKNO2).Replace("'", "''") & "','" & _
            Trim(STKFISEVRAKNO3).Replace("'", "''") & "'," & _
            SQLDateTime(STKFISDOVTAR) & ",'" & _
            Trim(STKFISPARTIKOD).Replace("'", "''") & "','" & _
            Trim(STKFISMASMER).Replace("'", "''") & "'," & _
            CommaToPoint(STKFISTOPBTUT) & ", " & _
            CommaToPoint(STKFISTOPISK) & "," & _
            CommaToPoint(STKFISTOPNTUT) & "," & _
            CommaToPoint(STKFISTOPKDV) & "," & _
            CommaToPoint(STKFISTOPKTUT) & "," & _
            STKFISSEVNO & ",'" & _
            Trim(STKFISISYKOD).Replace("'", "''") & "'," & _
            STKFISOTVFLAG & ", " & _
            CommaToPoint(STKFISTOPOTV) & "," & _
            CommaToPoint(STKFISTOPOTUT) & ",'" & _
            Trim(STKFISOZKOD2).Replace("'", "''") & "','" & _
            Trim(STKFISOZKOD3).Replace("'", "''") & "','" & _
            Trim(STKFISACIKLAMA2).Replace("'", "''") & "','" & _
            Trim(STKFISACIKLAMA3).Replace("'", "''") & "')"

        InsertQuery = strQuery

        Exit Function

LABEL_ERR:
        MsgBox("Hata:" & Err().Number & "-" & Err().Description)
        InsertQuery = strQuery
    End Function

    'Online sunucudaki verilerin tümünü local veritabanına yükler
    Public Function Download_All_FromServer(Optional ByVal bOnlyModified As Boolean = False) As Boolean

        ' Copies remote STKFIS rows into tbSTKFIS one at a time through this instance's fields.
        ' For each remote row, the fields are filled, local rows with that STKFISREFNO are
        ' deleted, and Insert_Local writes the fields back, so a re-run replaces rows instead of
        ' duplicating them. It returns False with a message if StartDBConn fails; otherwise it
        ' returns True once the reader is exhausted.
        Dim MyCmd As New SqlClient.SqlCommand
        Dim MyCmdLocal As SqlCeCommand

        Dim MyReader As SqlDataReader
        Dim MyReaderLocal As SqlCeDataReader

        Dim bExternalConn As Boolean
        Dim strCriteria As String

        Dim bRet As Boolean = False

        bExternalConn = False
        If StartDBConn() = False Then
            MsgBox("Uzak sunucu bağlantısı yapılamadı!")
            Exit Function
        End If
        bExternalConn = True

        'Bütün kayıtlar silinir
        If bOnlyModified = False Then
            MyCmdLocal = New SqlCeCommand
            With MyCmdLocal
                .Connection = dbConnCE
                .CommandText = "DELETE FROM tbSTKFIS"
                .ExecuteNonQuery()
                .Dispose()
            End With
        Else
            'Son indirme tarihi bulunur
            MyCmdLocal = New SqlCeCommand
            With MyCmdLocal
                .Connection = dbConnCE
                .CommandText = "SELECT MAX(dteEditDate) as MAX_EDITDATE FROM tbSTKFIS"
                MyReaderLocal = .ExecuteReader()
                If MyReaderLocal.Read() Then
                End If
                MyReaderLocal.Close()
                MyReaderLocal.Dispose()
                .Dispose()
            End With
        End If

        With MyCmd
            .Connection = dbConn
            ' The WHERE 1=1 prefix lets strCriteria be appended unchanged, whether or not it adds
            ' conditions. Both the count and the row query use the same criteria, so the progress
            ' total matches the number of rows read.
            .CommandText = "SELECT COUNT(*) ToplamKayit FROM STKFIS WHERE 1=1 " & strCriteria & ""

            MyReader = .ExecuteReader

            ' Shared progress counters: the maximum comes from the COUNT and the active count
            ' rises by one per inserted row. With 10 remote rows they read 10 and 0 before the
            ' loop and 10 and 10 after it.
            glb_ProsesMaxRecord = 0
            glb_ProsesActiveRecord = 0
            If MyReader.Read Then
                glb_ProsesMaxRecord = IfDBNull(MyReader("ToplamKayit"), 0)
            End If
            MyReader.Close()

            .CommandText = "SELECT STKFISREFNO, STKFISTAR," & _
                "STKFISTIPI,STKFISGCFLAG,STKFISKAYONC,STKFISDEPO,STKFISOZELFIS,STKFISIADE," & _
                " STKFISKAYNAK,STKFISCARKOD,STKFISREFNO2,STKFISANADEPO,STKFISKARDEPO,STKFISOZKOD1,STKFISACIKLAMA1," & _
                " STKFISEVRAKNO1,STKFISEVRAKNO2,STKFISEVRAKNO3,STKFISDOVTAR,STKFISPARTIKOD,STKFISMASMER,STKFISTOPBTUT," & _
                " STKFISTOPISK,STKFISTOPNTUT,STKFISTOPKDV,STKFISTOPKTUT,STKFISSEVNO,STKFISISYKOD,STKFISOTVFLAG," & _
                " STKFISTOPOTV,STKFISTOPOTUT,STKFISOZKOD2,STKFISOZKOD3,STKFISACIKLAMA2,STKFISACIKLAMA3,dteEditDate FROM STKFIS WHERE 1=1 " & strCriteria & " "

            ' The count reader was closed before this call. Without multiple active result sets,
            ' SqlClient allows only one open reader per connection.
            MyReader = .ExecuteReader

            While MyReader.Read

                ' These assignments follow Select_Online, with the same NULL defaults and
                ' quote-to-space rule. dteEditDate is selected but not copied into its field, and
                ' bTransfer is not touched, so Insert_Local writes the current bTransfer into
                ' every row.
                STKFISREFNO = IfDBNull(MyReader("STKFISREFNO"), 0)
                STKFISTAR = IfDBNull(MyReader("STKFISTAR"), DateSerial(1900, 1, 1))
                STKFISTIPI = IfDBNull(MyReader("STKFISTIPI"), 0)
                STKFISGCFLAG = IfDBNull(MyReader("STKFISGCFLAG"), 0)
                STKFISKAYONC = IfDBNull(MyReader("STKFISKAYONC"), 0)
                STKFISDEPO = IfDBNull(MyReader("STKFISDEPO"), 0)
                STKFISOZELFIS = IfDBNull(MyReader("STKFISOZELFIS"), 0)
                STKFISIADE = IfDBNull(MyReader("STKFISIADE"), 0)
                STKFISKAYNAK = IfDBNull(MyReader("STKFISKAYNAK"), 0)
                STKFISCARKOD = Replace(IfDBNull(MyReader("STKFISCARKOD"), ""), "'", " ")
                STKFISREFNO2 = IfDBNull(MyReader("STKFISREFNO2"), 0)
                STKFISANADEPO = Replace(IfDBNull(MyReader("STKFISANADEPO"), ""), "'", " ")
                STKFISKARDEPO = Replace(IfDBNull(MyReader("STKFISKARDEPO"), ""), "'", " ")
                STKFISOZKOD1 = Replace(IfDBNull(MyReader("STKFISOZKOD1"), ""), "'", " ")
                STKFISACIKLAMA1 = Replace(IfDBNull(MyReader("STKFISACIKLAMA1"), ""), "'", " ")
                STKFISEVRAKNO1 = Replace(IfDBNull(MyReader("STKFISEVRAKNO1"), ""), "'", " ")
                STKFISEVRAKNO2 = Replace(IfDBNull(MyReader("STKFISEVRAKNO2"), ""), "'", " ")
                STKFISEVRAKNO3 = Replace(IfDBNull(MyReader("STKFISEVRAKNO3"), ""), "'", " ")
                STKFISDOVTAR = IfDBNull(MyReader("STKFISDOVTAR"), DateSerial(1900, 1, 1))
                STKFISPARTIKOD = Replace(IfDBNull(MyReader("STKFISPARTIKOD"), ""), "'", " ")
                STKFISMASMER = Replace(IfDBNull(MyReader("STKFISMASMER"), ""), "'", " ")
                STKFISTOPBTUT = IfDBNull(MyReader("STKFISTOPBTUT"), 0)
                STKFISTOPISK = IfDBNull(MyReader("STKFISTOPISK"), 0)
                STKFISTOPNTUT = IfDBNull(MyReader("STKFISTOPNTUT"), 0)
                STKFISTOPKDV = IfDBNull(MyReader("STKFISTOPKDV"), 0)
                STKFISTOPKTUT = IfDBNull(MyReader("STKFISTOPKTUT"), 0)
                STKFISSEVNO = IfDBNull(MyReader("STKFISSEVNO"), 0)
                STKFISISYKOD = Replace(IfDBNull(MyReader("STKFISISYKOD"), ""), "'", " ")
                STKFISOTVFLAG = IfDBNull(MyReader("STKFISOTVFLAG"), 0)
                STKFISTOPOTV = IfDBNull(MyReader("STKFISTOPOTV"), 0)
                STKFISTOPOTUT = IfDBNull(MyReader("STKFISTOPOTUT"), 0)
                STKFISOZKOD2 = Replace(IfDBNull(MyReader("STKFISOZKOD2"), ""), "'", " ")
                STKFISOZKOD3 = Replace(IfDBNull(MyReader("STKFISOZKOD3"), ""), "'", " ")
                STKFISACIKLAMA2 = Replace(IfDBNull(MyReader("STKFISACIKLAMA2"), ""), "'", " ")
                STKFISACIKLAMA3 = Replace(IfDBNull(MyReader("STKFISACIKLAMA3"), ""), "'", " ")

                'Kayıt varsa  önce siler
                MyCmdLocal = New SqlCeCommand
                ' The delete runs on dbConnCE while the remote reader stays open on dbConn. These
                ' are separate connections, so the open reader does not block the local command.
                With MyCmdLocal
                    .Connection = dbConnCE
                    .CommandText = "DELETE FROM tbSTKFIS WHERE STKFISREFNO ='" & MyReader("STKFISREFNO") & "'"
                    .ExecuteNonQuery()
                    .Dispose()
                End With

                'Local veritabanına kaydı ekler
                Insert_Local()
                ' DoEvents lets the UI handle pending messages between rows, so a progress display
                ' can refresh during a long download. Other event handlers may also run while this
                ' instance is mid-loop.
                Application.DoEvents()

                glb_ProsesActiveRecord = glb_ProsesActiveRecord + 1
            End While

            MyReader.Close()

            bRet = True

            If bExternalConn = False Then
                StopDBConn()
            End If
        End With

        Download_All_FromServer = bRet
    End Function

    ''' <summary>
    ''' Resets every mapped field except bTransfer to 0, an empty string or 1900-01-01. Passing
    ''' bNoControl True stops there. Otherwise, when dbConnCE is open, the table check runs and
    ''' CreateTable_Local is called if tbSTKFIS is absent. When the connection is closed, no check
    ''' is made and no error is raised.
    ''' </summary>
    Public Sub New(Optional ByVal bNoControl As Boolean = False)
        STKFISREFNO = 0
        STKFISTAR = DateSerial(1900, 1, 1)
        STKFISTIPI = 0
        STKFISGCFLAG = 0
        STKFISKAYONC = 0
        STKFISDEPO = 0
        STKFISOZELFIS = 0
        STKFISIADE = 0
        STKFISKAYNAK = 0
        STKFISCARKOD = ""
        STKFISREFNO2 = 0
        STKFISANADEPO = ""
        STKFISKARDEPO = ""
        STKFISOZKOD1 = ""
        STKFISACIKLAMA1 = ""
        STKFISEVRAKNO1 = ""
        STKFISEVRAKNO2 = ""
        STKFISEVRAKNO3 = ""
        STKFISDOVTAR = DateSerial(1900, 1, 1)
        STKFISPARTIKOD = ""
        STKFISMASMER = ""
        STKFISTOPBTUT = 0
        STKFISTOPISK = 0
        STKFISTOPNTUT = 0
        STKFISTOPKDV = 0
        STKFISTOPKTUT = 0
        STKFISSEVNO = 0
        STKFISISYKOD = ""
        STKFISOTVFLAG = 0
        STKFISTOPOTV = 0
        STKFISTOPOTUT = 0
        STKFISOZKOD2 = ""
        STKFISOZKOD3 = ""
        STKFISACIKLAMA2 = ""
        STKFISACIKLAMA3 = ""
        dteEditDate = DateSerial(1900, 1, 1)

        If bNoControl = True Then
            Exit Sub
        End If

        If dbConnCE.State <> ConnectionState.Open Then
            Exit Sub
        End If

        Dim MyCmd As New SqlCeCommand
        Dim MyReader As SqlCeDataReader
        Dim bExist As Boolean

        bExist = False
        With MyCmd
            .Connection = dbConnCE
            ' Only the presence of a returned row matters. The reader is closed and the command
            ' disposed before CreateTable_Local runs its own command on the same connection.
            .CommandText = "SELECT * FROM INFORMATION_SCHEMA.TABLES WHERE TABLE_NAME ='tbSTKFIS'"
            MyReader = .ExecuteReader
            If MyReader.Read Then
                bExist = True
            End If
            MyReader.Close()
            MyReader.Dispose()
            .Dispose()
        End With
        If bExist = False Then
            CreateTable_Local()
        End If

        dteEditDate = DateSerial(1900, 1, 1)
    End Sub

End Class
