''' <summary>
''' Holds one row of the IRSHAR line table in public fields and copies it between a local SQL Server
''' CE table, tbIRSHAR, and a server table, IRSHAR. Every statement is SQL text built by joining
''' field values together, so each write sends whatever the fields hold at that moment. Reads
''' (Select_Local, Select_Online and each row of Download_All_FromServer) overwrite the fields, and
''' writes (Insert_Local, Update_Local, UploadToServer, InsertQuery) send them. The usual pattern is
''' to load or set the fields on one instance and then write from it. The constructor creates
''' tbIRSHAR when it is missing and the local connection is open. The connections dbConnCE and
''' dbConn, and the helpers SQLDateTime, CommaToPoint, IfDBNull, StartDBConn and StopDBConn, are
''' used here but defined outside the class.
''' </summary>
Public Class clsIRSHAR

    ' Table: IRSHAR
    ' Columns:
    ' [IRSHARREFNO] int (4, 0)
    ' [IRSHARTAR] datetime (8, 3)
    ' [IRSHARTIPI] int (4, 0)
    ' [IRSHARGCFLAG] int (4, 0)
    ' [IRSHARKAYONC] int (4, 0)
    ' [IRSHARIPTALFLAG] int (4, 0)
    ' [IRSHARKAYNAK] int (4, 0)
    ' [IRSHARIADE] int (4, 0)
    ' [IRSHARCARKOD] nvarchar (40, 0)
    ' [IRSHARSIRANO] int (4, 0)
    ' [IRSHARKODTIP] int (4, 0)
    ' [IRSHARSTKKOD] nvarchar (40, 0)
    ' [IRSHARSTKCINS] nvarchar (80, 0)
    ' [IRSHARSTKBRM] nvarchar (10, 0)
    ' [IRSHARDEPOKOD] nvarchar (40, 0)
    ' [IRSHARBARKOD] nvarchar (40, 0)
    ' [IRSHARMIKTAR] float (8, 3)
    ' [IRSHARFIYTIP] nvarchar (7, 0)
    ' [IRSHARFIYAT] float (8, 3)
    ' [IRSHARTUTAR] float (8, 3)
    ' [IRSHARDOVKOD] nvarchar (10, 0)
    ' [IRSHARDOVTUR] nvarchar (10, 0)
    ' [IRSHARDOVTUTAR] float (8, 3)
    ' [IRSHARACIKLAMA] nvarchar (80, 0)
    ' [IRSHARKDVYUZ] float (8, 3)
    ' [IRSHARISKYUZ1] float (8, 3)
    ' [IRSHARISKYUZ2] float (8, 3)
    ' [IRSHARISKYTUT1] float (8, 3)
    ' [IRSHARISKYTUT2] float (8, 3)
    ' [IRSHARTOPLAMIND] float (8, 3)
    ' [IRSHARKDVMATRAH] float (8, 3)
    ' [IRSHARKDVTUTAR] float (8, 3)
    ' [IRSHARTOPLAMTUT] float (8, 3)
    ' [IRSHARVADETAR] datetime (8, 3)
    ' [IRSHARPARTINO] nvarchar (40, 0)
    ' [IRSHARMASMER] nvarchar (40, 0)
    ' [IRSHARSERINO1] nvarchar (40, 0)
    ' [IRSHARSERINO2] nvarchar (40, 0)
    ' [IRSHARRB1] int (4, 0)
    ' [IRSHARRB2] int (4, 0)
    ' [IRSHARRB3] int (4, 0)
    ' [IRSHARRB4] int (4, 0)
    ' [IRSHARRB5] int (4, 0)
    ' [IRSHARTOPLAMMAS] float (8, 3)
    ' [IRSHARNETTUTAR] float (8, 3)
    ' [IRSHARNETFIYAT] float (8, 3)
    ' [IRSHARMALIYET] float (8, 3)
    ' [IRSHAROTVMATRAH] float (8, 3)
    ' [IRSHAROTVORAN] float (8, 3)
    ' [IRSHAROTVFIYAT] float (8, 3)
    ' [IRSHARTOPOTV] float (8, 3)
    ' [IRSHAROTVTUTAR] float (8, 3)
    ' [IRSHARDOVFIYAT] float (8, 3)
    ' [IRSHAREBTEN] float (8, 3)
    ' [IRSHAREBTBOY] float (8, 3)
    ' [IRSHAREBTYUK] float (8, 3)
    ' [IRSHAREBTHCM] float (8, 3)
    ' [IRSHAREBTAGR] float (8, 3)
    ' [IRSHARMIKTAR2] float (8, 3)
    ' [IRSHARMIKTAR3] float (8, 3)
    ' [IRSHARMIKTAR4] float (8, 3)
    ' [IRSHARMIKTAR5] float (8, 3)
    ' [IRSHARISKYUZ3] float (8, 3)
    ' [IRSHARISKYUZ4] float (8, 3)
    ' [IRSHARISKYUZ5] float (8, 3)
    ' [IRSHARISKYTUT3] float (8, 3)
    ' [IRSHARISKYTUT4] float (8, 3)
    ' [IRSHARISKYTUT5] float (8, 3)
    ' [IRSHARISKGTUT1] float (8, 3)
    ' [IRSHARISKGTUT2] float (8, 3)
    ' [IRSHARISKGTUT3] float (8, 3)
    ' [IRSHARISKGTUT4] float (8, 3)
    ' [IRSHARISKGTUT5] float (8, 3)
    ' [IRSHARDIGERIND] float (8, 3)
    ' [IRSHARACIKLAMA1] nvarchar (80, 0)
    ' [IRSHARACIKLAMA2] nvarchar (80, 0)
    ' [IRSHARACIKLAMA3] nvarchar (80, 0)
    ' [IRSHARSATKOD] nvarchar (40, 0)
    ' [IRSHARODEMEKOD] nvarchar (40, 0)
    ' [IRSHAROZKOD] nvarchar (10, 0)
    ' [dteEditDate] datetime (8, 3)

    Public IRSHARREFNO As Long
    ''' <summary>
    ''' The two Date fields, IRSHARTAR and IRSHARVADETAR, start at the constructor's fixed start
    ''' date. Reads from the server fall back to that same date when the column is null. Every write
    ''' passes them through SQLDateTime, so their text form in SQL depends on that helper.
    ''' </summary>
    Public IRSHARTAR As Date
    Public IRSHARTIPI As Long
    Public IRSHARGCFLAG As Long
    Public IRSHARKAYONC As Long
    Public IRSHARIPTALFLAG As Long
    Public IRSHARKAYNAK As Long
    Public IRSHARIADE As Long
    Public IRSHARCARKOD As String
    ''' <summary>
    ''' IRSHARSIRANO and IRSHARREFNO together form the key that Select_Local, Select_Online,
    ''' Update_Local and the per-row delete in Download_All_FromServer match on. One reference
    ''' number can therefore own several lines, one for each IRSHARSIRANO value. Delete_Local is the
    ''' exception: it matches on IRSHARREFNO alone.
    ''' </summary>
    Public IRSHARSIRANO As Long
    Public IRSHARKODTIP As Long
    Public IRSHARSTKKOD As String
    Public IRSHARSTKCINS As String
    Public IRSHARSTKBRM As String
    Public IRSHARDEPOKOD As String
    Public IRSHARBARKOD As String
    ''' <summary>
    ''' SQL float columns map to Double fields here, and INT columns map to Long. Every Double is
    ''' passed through CommaToPoint before it is joined into the statement text, both for local and
    ''' for server statements. Long values are joined as they are.
    ''' </summary>
    Public IRSHARMIKTAR As Double
    Public IRSHARFIYTIP As String
    Public IRSHARFIYAT As Double
    Public IRSHARTUTAR As Double
    Public IRSHARDOVKOD As String
    Public IRSHARDOVTUR As String
    Public IRSHARDOVTUTAR As Double
    Public IRSHARACIKLAMA As String
    Public IRSHARKDVYUZ As Double
    Public IRSHARISKYUZ1 As Double
    Public IRSHARISKYUZ2 As Double
    Public IRSHARISKYTUT1 As Double
    Public IRSHARISKYTUT2 As Double
    Public IRSHARTOPLAMIND As Double
    Public IRSHARKDVMATRAH As Double
    Public IRSHARKDVTUTAR As Double
    Public IRSHARTOPLAMTUT As Double
    Public IRSHARVADETAR As Date
    Public IRSHARPARTINO As String
    Public IRSHARMASMER As String
    Public IRSHARSERINO1 As String
    Public IRSHARSERINO2 As String
    Public IRSHARRB1 As Long
    Public IRSHARRB2 As Long
    Public IRSHARRB3 As Long
    Public IRSHARRB4 As Long
    Public IRSHARRB5 As Long
    Public IRSHARTOPLAMMAS As Double
    Public IRSHARNETTUTAR As Double
    Public IRSHARNETFIYAT As Double
    Public IRSHARMALIYET As Double
    Public IRSHAROTVMATRAH As Double
    Public IRSHAROTVORAN As Double
    Public IRSHAROTVFIYAT As Double
    Public IRSHARTOPOTV As Double
    Public IRSHAROTVTUTAR As Double
    Public IRSHARDOVFIYAT As Double
    Public IRSHAREBTEN As Double
    Public IRSHAREBTBOY As Double
    Public IRSHAREBTYUK As Double
    Public IRSHAREBTHCM As Double
    Public IRSHAREBTAGR As Double
    Public IRSHARMIKTAR2 As Double
    Public IRSHARMIKTAR3 As Double
    Public IRSHARMIKTAR4 As Double
    Public IRSHARMIKTAR5 As Double
    Public IRSHARISKYUZ3 As Double
    Public IRSHARISKYUZ4 As Double
    Public IRSHARISKYUZ5 As Double
    Public IRSHARISKYTUT3 As Double
    Public IRSHARISKYTUT4 As Double
    Public IRSHARISKYTUT5 As Double
    Public IRSHARISKGTUT1 As Double
    Public IRSHARISKGTUT2 As Double
    Public IRSHARISKGTUT3 As Double
    Public IRSHARISKGTUT4 As Double
    Public IRSHARISKGTUT5 As Double
    Public IRSHARDIGERIND As Double
    Public IRSHARACIKLAMA1 As String
    Public IRSHARACIKLAMA2 As String
    Public IRSHARACIKLAMA3 As String
    Public IRSHARSATKOD As String
    Public IRSHARODEMEKOD As String
    Public IRSHAROZKOD As String
    ''' <summary>
    ''' bTransfer exists only in the local table. Insert_Local and Update_Local write it, and
    ''' Select_Local reads it. No server statement selects or sends it, so Select_Online and
    ''' Download_All_FromServer leave it at whatever value the object already held, which is 0 after
    ''' the constructor.
    ''' </summary>
    Public bTransfer As Long
    ''' <summary>
    ''' dteEditDate is the cut-off for incremental downloads: Download_All_FromServer compares
    ''' server rows against the largest value stored locally. Insert_Local stores it and all three
    ''' readers load it. The server INSERT built by UploadToServer and InsertQuery does not include
    ''' it.
    ''' </summary>
    Public dteEditDate As Date

    ''' <summary>
    ''' Trims leading and trailing spaces and doubles every single quote, so the value stays inside
    ''' its '...' literal. For example, "  a'b " becomes "a''b". Each string field passes through it
    ''' before it is joined into SQL; numbers and dates do not.
    ''' </summary>
    Private Function SqlText(ByVal strValue As String) As String
        Return Trim(strValue).Replace("'", "''")
    End Function

    '## SQL SERVER CE OPERATIONS

    Public Function CreateTable_Local()

        ' Builds tbIRSHAR with one column for each field plus MID, bTransfer and dteEditDate. The
        ' constructor runs it only after finding the table missing. Nothing here catches errors,
        ' so running it against an existing table raises the database's error to the caller.
        Dim cmdDBCe As New SqlServerCe.SqlCeCommand

        With cmdDBCe
            .Connection = dbConnCE
            ' MID is an identity primary key and no unique constraint covers IRSHARREFNO with
            ' IRSHARSIRANO, so the same line can be stored twice. Download_All_FromServer deletes
            ' the matching row before each insert to keep one copy. A new column must be added
            ' here, in every INSERT and SELECT column list, in the UPDATE, in each reader block
            ' and in the constructor, keeping the same order.
            .CommandText = "CREATE TABLE tbIRSHAR(MID INT IDENTITY(1,1) PRIMARY KEY " & _
",IRSHARREFNO INT DEFAULT 0  " & _
",IRSHARTAR DATETIME DEFAULT 0 " & _
",IRSHARTIPI INT DEFAULT 0 " & _
",IRSHARGCFLAG INT DEFAULT 0 " & _
",IRSHARKAYONC INT DEFAULT 0 " & _
",IRSHARIPTALFLAG INT DEFAULT 0 " & _
",IRSHARKAYNAK INT DEFAULT 0 " & _
",IRSHARIADE INT DEFAULT 0  " & _
",IRSHARCARKOD nVARCHAR(40)  DEFAULT ''" & _
",IRSHARSIRANO INT DEFAULT 0 " & _
",IRSHARKODTIP INT DEFAULT 0 " & _
",IRSHARSTKKOD nVARCHAR(40)  DEFAULT ''" & _
",IRSHARSTKCINS nVARCHAR(80)  DEFAULT ''" & _
",IRSHARSTKBRM nVARCHAR(10)  DEFAULT ''" & _
",IRSHARDEPOKOD nVARCHAR(40)  DEFAULT '' " & _
",IRSHARBARKOD nVARCHAR(40)  DEFAULT ''" & _
",IRSHARMIKTAR FLOAT DEFAULT 0 " & _
",IRSHARFIYTIP nVARCHAR(7)  DEFAULT ''" & _
",IRSHARFIYAT FLOAT DEFAULT 0 " & _
",IRSHARTUTAR FLOAT DEFAULT 0 " & _
",IRSHARDOVKOD nVARCHAR(10)  DEFAULT ''" & _
",IRSHARDOVTUR nVARCHAR(10)  DEFAULT '' " & _
",IRSHARDOVTUTAR FLOAT DEFAULT 0 " & _
",IRSHARACIKLAMA nVARCHAR(80)  DEFAULT ''" & _
",IRSHARKDVYUZ FLOAT DEFAULT 0 " & _
",IRSHARISKYUZ1 FLOAT DEFAULT 0 " & _
",IRSHARISKYUZ2 FLOAT DEFAULT 0 " & _
",IRSHARISKYTUT1 FLOAT DEFAULT 0 " & _
",IRSHARISKYTUT2 FLOAT DEFAULT 0  " & _
",IRSHARTOPLAMIND FLOAT DEFAULT 0 " & _
",IRSHARKDVMATRAH FLOAT DEFAULT 0 " & _
",IRSHARKDVTUTAR FLOAT DEFAULT 0 " & _
",IRSHARTOPLAMTUT FLOAT DEFAULT 0 " & _
",IRSHARVADETAR DATETIME DEFAULT 0 " & _
",IRSHARPARTINO nVARCHAR(40)  DEFAULT ''" & _
",IRSHARMASMER nVARCHAR(40)  DEFAULT '' " & _
",IRSHARSERINO1 nVARCHAR(40)  DEFAULT ''" & _
",IRSHARSERINO2 nVARCHAR(40)  DEFAULT ''" & _
",IRSHARRB1 INT DEFAULT 0 " & _
",IRSHARRB2 INT DEFAULT 0 " & _
",IRSHARRB3 INT DEFAULT 0 " & _
",IRSHARRB4 INT DEFAULT 0 " & _
",IRSHARRB5 INT DEFAULT 0  " & _
",IRSHARTOPLAMMAS FLOAT DEFAULT 0 " & _
",IRSHARNETTUTAR FLOAT DEFAULT 0 " & _
",IRSHARNETFIYAT FLOAT DEFAULT 0 " & _
",IRSHARMALIYET FLOAT DEFAULT 0 " & _
",IRSHAROTVMATRAH FLOAT DEFAULT 0 " & _
",IRSHAROTVORAN FLOAT DEFAULT 0 " & _
",IRSHAROTVFIYAT FLOAT DEFAULT 0  " & _
",IRSHARTOPOTV FLOAT DEFAULT 0 " & _
",IRSHAROTVTUTAR FLOAT DEFAULT 0 " & _
",IRSHARDOVFIYAT FLOAT DEFAULT 0 " & _
",IRSHAREBTEN FLOAT DEFAULT 0 " & _
",IRSHAREBTBOY FLOAT DEFAULT 0 " & _
",IRSHAREBTYUK FLOAT DEFAULT 0 " & _
",IRSHAREBTHCM FLOAT DEFAULT 0  " & _
",IRSHAREBTAGR FLOAT DEFAULT 0 " & _
",IRSHARMIKTAR2 FLOAT DEFAULT 0 " & _
",IRSHARMIKTAR3 FLOAT DEFAULT 0 " & _
",IRSHARMIKTAR4 FLOAT DEFAULT 0 " & _
",IRSHARMIKTAR5 FLOAT DEFAULT 0 " & _
",IRSHARISKYUZ3 FLOAT DEFAULT 0 " & _
",IRSHARISKYUZ4 FLOAT DEFAULT 0  " & _
",IRSHARISKYUZ5 FLOAT DEFAULT 0 " & _
",IRSHARISKYTUT3 FLOAT DEFAULT 0 " & _
",IRSHARISKYTUT4 FLOAT DEFAULT 0 " & _
",IRSHARISKYTUT5 FLOAT DEFAULT 0 " & _
",IRSHARISKGTUT1 FLOAT DEFAULT 0 " & _
",IRSHARISKGTUT2 FLOAT DEFAULT 0 " & _
",IRSHARISKGTUT3 FLOAT DEFAULT 0  " & _
",IRSHARISKGTUT4 FLOAT DEFAULT 0 " & _
",IRSHARISKGTUT5 FLOAT DEFAULT 0 " & _
",IRSHARDIGERIND FLOAT DEFAULT 0 " & _
",IRSHARACIKLAMA1 nVARCHAR(80)  DEFAULT ''" & _
",IRSHARACIKLAMA2 nVARCHAR(80)  DEFAULT ''" & _
",IRSHARACIKLAMA3 nVARCHAR(80)  DEFAULT ''" & _
",IRSHARSATKOD nVARCHAR(40)  DEFAULT '' " & _
",IRSHARODEMEKOD nVARCHAR(40) DEFAULT ''" & _
",IRSHAROZKOD nVARCHAR(10) DEFAULT ''" & _
",bTransfer INT DEFAULT 0,dteEditDate DATETIME DEFAULT 0)"
            ' The command is disposed as soon as the CREATE has run. dbConnCE stays open because
            ' it is shared with the other methods and managed outside this class.
            .ExecuteNonQuery()
            .Dispose()
        End With

    End Function

    Public Function Insert_Local()

        ' Inserts one row from the current field values. MID is not listed, so the identity column
        ' supplies it. bTransfer and dteEditDate are listed, unlike in the server INSERT. Nothing
        ' checks for an existing row with the same key, so calling this twice stores two copies.
        Dim cmdDBCe As New SqlServerCe.SqlCeCommand

        With cmdDBCe
            ' Unlike Select_Local, this method does not check whether dbConnCE is open first. A
            ' closed connection surfaces as an exception from ExecuteNonQuery.
            .Connection = dbConnCE

            ' The VALUES list must match the column list above position for position. Strings are
            ' quoted after SqlText, Doubles go through CommaToPoint, dates go through SQLDateTime
            ' and Longs are joined bare. For example, IRSHARREFNO 15 and IRSHARSIRANO 2 appear in
            ' the text as 15 and 2. Moving one entry shifts every value that follows it into the
            ' wrong column.
            .CommandText = "INSERT INTO tbIRSHAR (IRSHARREFNO, IRSHARTAR,IRSHARTIPI,IRSHARGCFLAG," & _
            "IRSHARKAYONC,IRSHARIPTALFLAG,IRSHARKAYNAK,IRSHARIADE, " & _
            "IRSHARCARKOD,IRSHARSIRANO,IRSHARKODTIP,IRSHARSTKKOD,IRSHARSTKCINS,IRSHARSTKBRM,IRSHARDEPOKOD, " & _
            "IRSHARBARKOD,IRSHARMIKTAR,IRSHARFIYTIP,IRSHARFIYAT,IRSHARTUTAR,IRSHARDOVKOD,IRSHARDOVTUR, " & _
            "IRSHARDOVTUTAR,IRSHARACIKLAMA,IRSHARKDVYUZ,IRSHARISKYUZ1,IRSHARISKYUZ2,IRSHARISKYTUT1,IRSHARISKYTUT2, " & _
            "IRSHARTOPLAMIND,IRSHARKDVMATRAH,IRSHARKDVTUTAR,IRSHARTOPLAMTUT,IRSHARVADETAR,IRSHARPARTINO,IRSHARMASMER, " & _
            "IRSHARSERINO1,IRSHARSERINO2,IRSHARRB1,IRSHARRB2,IRSHARRB3,IRSHARRB4,IRSHARRB5, " & _
            "IRSHARTOPLAMMAS,IRSHARNETTUTAR,IRSHARNETFIYAT,IRSHARMALIYET,IRSHAROTVMATRAH,IRSHAROTVORAN,IRSHAROTVFIYAT, " & _
            "IRSHARTOPOTV,IRSHAROTVTUTAR,IRSHARDOVFIYAT,IRSHAREBTEN,IRSHAREBTBOY,IRSHAREBTYUK,IRSHAREBTHCM, " & _
            "IRSHAREBTAGR,IRSHARMIKTAR2,IRSHARMIKTAR3,IRSHARMIKTAR4,IRSHARMIKTAR5,IRSHARISKYUZ3,IRSHARISKYUZ4, " & _
            "IRSHARISKYUZ5,IRSHARISKYTUT3,IRSHARISKYTUT4,IRSHARISKYTUT5,IRSHARISKGTUT1,IRSHARISKGTUT2,IRSHARISKGTUT3, " & _
            "IRSHARISKGTUT4,IRSHARISKGTUT5,IRSHARDIGERIND,IRSHARACIKLAMA1,IRSHARACIKLAMA2,IRSHARACIKLAMA3,IRSHARSATKOD, " & _
            "IRSHARODEMEKOD,IRSHAROZKOD,bTransfer,dteEditDate) VALUES (" & _
IRSHARREFNO & ", " & SQLDateTime(IRSHARTAR) & "," & _
IRSHARTIPI & "," & _
IRSHARGCFLAG & "," & _
IRSHARKAYONC & "," & _
IRSHARIPTALFLAG & "," & _
IRSHARKAYNAK & "," & _
IRSHARIADE & ", '" & _
SqlText(IRSHARCARKOD) & "'," & _
IRSHARSIRANO & "," & _
IRSHARKODTIP & ",'" & _
SqlText(IRSHARSTKKOD) & "','" & _
SqlText(IRSHARSTKCINS) & "','" & _
SqlText(IRSHARSTKBRM) & "','" & _
SqlText(IRSHARDEPOKOD) & "', '" & _
SqlText(IRSHARBARKOD) & "'," & _
CommaToPoint(IRSHARMIKTAR) & ",'" & _
SqlText(IRSHARFIYTIP) & "'," & _
CommaToPoint(IRSHARFIYAT) & "," & _
CommaToPoint(IRSHARTUTAR) & ",'" & _
SqlText(IRSHARDOVKOD) & "','" & _
SqlText(IRSHARDOVTUR) & "', " & _
CommaToPoint(IRSHARDOVTUTAR) & ",'" & _
SqlText(IRSHARACIKLAMA) & "'," & _
CommaToPoint(IRSHARKDVYUZ) & "," & _
CommaToPoint(IRSHARISKYUZ1) & "," & _
CommaToPoint(IRSHARISKYUZ2) & "," & _
CommaToPoint(IRSHARISKYTUT1) & "," & _
CommaToPoint(IRSHARISKYTUT2) & ", " & _
CommaToPoint(IRSHARTOPLAMIND) & "," & _
CommaToPoint(IRSHARKDVMATRAH) & "," & _
CommaToPoint(IRSHARKDVTUTAR) & "," & _
CommaToPoint(IRSHARTOPLAMTUT) & "," & _
SQLDateTime(IRSHARVADETAR) & ",'" & _
SqlText(IRSHARPARTINO) & "','" & _
SqlText(IRSHARMASMER) & "', '" & _
SqlText(IRSHARSERINO1) & "','" & _
SqlText(IRSHARSERINO2) & "'," & _
IRSHARRB1 & "," & _
IRSHARRB2 & "," & _
IRSHARRB3 & "," & _
IRSHARRB4 & "," & _
IRSHARRB5 & ", " & _
CommaToPoint(IRSHARTOPLAMMAS) & "," & _
CommaToPoint(IRSHARNETTUTAR) & "," & _
CommaToPoint(IRSHARNETFIYAT) & "," & _
CommaToPoint(IRSHARMALIYET) & "," & _
CommaToPoint(IRSHAROTVMATRAH) & "," & _
CommaToPoint(IRSHAROTVORAN) & "," & _
CommaToPoint(IRSHAROTVFIYAT) & ", " & _
CommaToPoint(IRSHARTOPOTV) & "," & _
CommaToPoint(IRSHAROTVTUTAR) & "," & _
CommaToPoint(IRSHARDOVFIYAT) & "," & _
CommaToPoint(IRSHAREBTEN) & "," & _
CommaToPoint(IRSHAREBTBOY) & "," & _
CommaToPoint(IRSHAREBTYUK) & "," & _
CommaToPoint(IRSHAREBTHCM) & ", " & _
CommaToPoint(IRSHAREBTAGR) & "," & _
CommaToPoint(IRSHARMIKTAR2) & "," & _
CommaToPoint(IRSHARMIKTAR3) & "," & _
CommaToPoint(IRSHARMIKTAR4) & "," & _
CommaToPoint(IRSHARMIKTAR5) & "," & _
CommaToPoint(IRSHARISKYUZ3) & "," & _
CommaToPoint(IRSHARISKYUZ4) & ", " & _
CommaToPoint(IRSHARISKYUZ5) & "," & _
CommaToPoint(IRSHARISKYTUT3) & "," & _
CommaToPoint(IRSHARISKYTUT4) & "," & _
CommaToPoint(IRSHARISKYTUT5) & "," & _
CommaToPoint(IRSHARISKGTUT1) & "," & _
CommaToPoint(IRSHARISKGTUT2) & "," & _
CommaToPoint(IRSHARISKGTUT3) & ", " & _
CommaToPoint(IRSHARISKGTUT4) & "," & _
CommaToPoint(IRSHARISKGTUT5) & "," & _
CommaToPoint(IRSHARDIGERIND) & ",'" & _
SqlText(IRSHARACIKLAMA1) & "','" & _
SqlText(IRSHARACIKLAMA2) & "','" & _
SqlText(IRSHARACIKLAMA3) & "','" & _
SqlText(IRSHARSATKOD) & "', '" & _
SqlText(IRSHARODEMEKOD) & "','" & _
SqlText(IRSHAROZKOD) & "'," & _
bTransfer & "," & _
SQLDateTime(dteEditDate) & ")"

            ' There is no error handler, so an exception from ExecuteNonQuery reaches the caller
            ' before Dispose runs.
            .ExecuteNonQuery()
            .Dispose()
        End With

    End Function

    ''' <summary>
    ''' Writes the current fields, including bTransfer, over the matching local row. The SET list
    ''' also assigns IRSHARREFNO and IRSHARSIRANO, but with the same values the WHERE clause matches
    ''' on, so the key itself never changes. If no row matches, nothing is inserted; new lines have
    ''' to go through Insert_Local.
    ''' </summary>
    Public Function Update_Local()

        Dim cmdDBCe As New SqlServerCe.SqlCeCommand

        With cmdDBCe
            ' The command uses the shared local connection without checking its state, as
            ' Insert_Local does.
            .Connection = dbConnCE

            ' Matches on IRSHARREFNO and IRSHARSIRANO, so only this line receives this object's
            ' values. dteEditDate is not in the SET list. Affecting zero rows is not reported.
            .CommandText = "UPDATE tbIRSHAR SET IRSHARREFNO = " & IRSHARREFNO & _
            ",IRSHARTAR = " & SQLDateTime(IRSHARTAR) & _
            ",IRSHARTIPI = " & IRSHARTIPI & _
            ",IRSHARGCFLAG = " & IRSHARGCFLAG & _
            ",IRSHARKAYONC = " & IRSHARKAYONC & _
            ",IRSHARIPTALFLAG = " & IRSHARIPTALFLAG & _
            ",IRSHARKAYNAK = " & IRSHARKAYNAK & _
            ",IRSHARIADE = " & IRSHARIADE & _
            ",IRSHARCARKOD = '" & SqlText(IRSHARCARKOD) & "'" & _
            ",IRSHARSIRANO = " & IRSHARSIRANO & _
            ",IRSHARKODTIP = " & IRSHARKODTIP & _
            ",IRSHARSTKKOD = '" & SqlText(IRSHARSTKKOD) & "'" & _
            ",IRSHARSTKCINS = '" & SqlText(IRSHARSTKCINS) & "'" & _
            ",IRSHARSTKBRM = '" & SqlText(IRSHARSTKBRM) & "'" & _
            ",IRSHARDEPOKOD = '" & SqlText(IRSHARDEPOKOD) & "'" & _
            ",IRSHARBARKOD = '" & SqlText(IRSHARBARKOD) & "'" & _
            ",IRSHARMIKTAR = " & CommaToPoint(IRSHARMIKTAR) & _
            ",IRSHARFIYTIP = '" & SqlText(IRSHARFIYTIP) & "'" & _
            ",IRSHARFIYAT = " & CommaToPoint(IRSHARFIYAT) & _
            ",IRSHARTUTAR = " & CommaToPoint(IRSHARTUTAR) & _
            ",IRSHARDOVKOD = '" & SqlText(IRSHARDOVKOD) & "'" & _
            ",IRSHARDOVTUR = '" & SqlText(IRSHARDOVTUR) & "'" & _
            ",IRSHARDOVTUTAR = " & CommaToPoint(IRSHARDOVTUTAR) & _
            ",IRSHARACIKLAMA = '" & SqlText(IRSHARACIKLAMA) & "'" & _
            ",IRSHARKDVYUZ = " & CommaToPoint(IRSHARKDVYUZ) & _
            ",IRSHARISKYUZ1 = " & CommaToPoint(IRSHARISKYUZ1) & _
            ",IRSHARISKYUZ2 = " & CommaToPoint(IRSHARISKYUZ2) & _
            ",IRSHARISKYTUT1 = " & CommaToPoint(IRSHARISKYTUT1) & _
            ",IRSHARISKYTUT2 = " & CommaToPoint(IRSHARISKYTUT2) & _
            ",IRSHARTOPLAMIND = " & CommaToPoint(IRSHARTOPLAMIND) & _
            ",IRSHARKDVMATRAH = " & CommaToPoint(IRSHARKDVMATRAH) & _
            ",IRSHARKDVTUTAR = " & CommaToPoint(IRSHARKDVTUTAR) & _
            ",IRSHARTOPLAMTUT = " & CommaToPoint(IRSHARTOPLAMTUT) & _
            ",IRSHARVADETAR = " & SQLDateTime(IRSHARVADETAR) & _
            ",IRSHARPARTINO = '" & SqlText(IRSHARPARTINO) & "'" & _
            ",IRSHARMASMER = '" & SqlText(IRSHARMASMER) & "'" & _
            ",IRSHARSERINO1 = '" & SqlText(IRSHARSERINO1) & "'" & _
            ",IRSHARSERINO2 = '" & SqlText(IRSHARSERINO2) & "'" & _
            ",IRSHARRB1 = " & IRSHARRB1 & _
            ",IRSHARRB2 = " & IRSHARRB2 & _
            ",IRSHARRB3 = " & IRSHARRB3 & _
            ",IRSHARRB4 = " & IRSHARRB4 & _
            ",IRSHARRB5 = " & IRSHARRB5 & _
            ",IRSHARTOPLAMMAS = " & CommaToPoint(IRSHARTOPLAMMAS) & _
            ",IRSHARNETTUTAR = " & CommaToPoint(IRSHARNETTUTAR) & _
            ",IRSHARNETFIYAT = " & CommaToPoint(IRSHARNETFIYAT) & _
            ",IRSHARMALIYET = " & CommaToPoint(IRSHARMALIYET) & _
            ",IRSHAROTVMATRAH = " & CommaToPoint(IRSHAROTVMATRAH) & _
            ",IRSHAROTVORAN = " & CommaToPoint(IRSHAROTVORAN) & _
            ",IRSHAROTVFIYAT = " & CommaToPoint(IRSHAROTVFIYAT) & _
            ",IRSHARTOPOTV = " & CommaToPoint(IRSHARTOPOTV) & _
            ",IRSHAROTVTUTAR = " & CommaToPoint(IRSHAROTVTUTAR) & _
            ",IRSHARDOVFIYAT = " & CommaToPoint(IRSHARDOVFIYAT) & _
            ",IRSHAREBTEN = " & CommaToPoint(IRSHAREBTEN) & _
            ",IRSHAREBTBOY = " & CommaToPoint(IRSHAREBTBOY) & _
            ",IRSHAREBTYUK = " & CommaToPoint(IRSHAREBTYUK) & _
            ",IRSHAREBTHCM = " & CommaToPoint(IRSHAREBTHCM) & _
            ",IRSHAREBTAGR = " & CommaToPoint(IRSHAREBTAGR) & _
            ",IRSHARMIKTAR2 = " & CommaToPoint(IRSHARMIKTAR2) & _
            ",IRSHARMIKTAR3 = " & CommaToPoint(IRSHARMIKTAR3) & _
            ",IRSHARMIKTAR4 = " & CommaToPoint(IRSHARMIKTAR4) & _
            ",IRSHARMIKTAR5 = " & CommaToPoint(IRSHARMIKTAR5) & _
            ",IRSHARISKYUZ3 = " & CommaToPoint(IRSHARISKYUZ3) & _
            ",IRSHARISKYUZ4 = " & CommaToPoint(IRSHARISKYUZ4) & _
            ",IRSHARISKYUZ5 = " & CommaToPoint(IRSHARISKYUZ5) & _
            ",IRSHARISKYTUT3 = " & CommaToPoint(IRSHARISKYTUT3) & _
            ",IRSHARISKYTUT4 = " & CommaToPoint(IRSHARISKYTUT4) & _
            ",IRSHARISKYTUT5 = " & CommaToPoint(IRSHARISKYTUT5) & _
            ",IRSHARISKGTUT1 = " & CommaToPoint(IRSHARISKGTUT1) & _
            ",IRSHARISKGTUT2 = " & CommaToPoint(IRSHARISKGTUT2) & _
            ",IRSHARISKGTUT3 = " & CommaToPoint(IRSHARISKGTUT3) & _
            ",IRSHARISKGTUT4 = " & CommaToPoint(IRSHARISKGTUT4) & _
            ",IRSHARISKGTUT5 = " & CommaToPoint(IRSHARISKGTUT5) & _
            ",IRSHARDIGERIND = " & CommaToPoint(IRSHARDIGERIND) & _
            ",IRSHARACIKLAMA1 = '" & SqlText(IRSHARACIKLAMA1) & "'" & _
            ",IRSHARACIKLAMA2 = '" & SqlText(IRSHARACIKLAMA2) & "'" & _
            ",IRSHARACIKLAMA3 = '" & SqlText(IRSHARACIKLAMA3) & "'" & _
            ",IRSHARSATKOD = '" & SqlText(IRSHARSATKOD) & "'" & _
            ",IRSHARODEMEKOD = '" & SqlText(IRSHARODEMEKOD) & "'" & _
            ",IRSHAROZKOD = '" & SqlText(IRSHAROZKOD) & "' " & _
            ",bTransfer = " & bTransfer & _
            " WHERE IRSHARREFNO = " & IRSHARREFNO & " AND IRSHARSIRANO = " & IRSHARSIRANO

            .ExecuteNonQuery()
            .Dispose()
        End With

    End Function


    ''' <summary>
    ''' Deletes every local row whose IRSHARREFNO matches, whatever its IRSHARSIRANO, so all lines
    ''' of that reference are removed together. The object's fields are not cleared, so a following
    ''' Insert_Local would put the current line back.
    ''' </summary>
    Public Sub Delete_Local()

        Dim cmdDBCe As New SqlServerCe.SqlCeCommand
        With cmdDBCe
            .Connection = dbConnCE
            ' IRSHARREFNO is a Long, so it is joined without quotes. A value of 0, the
            ' constructor's default, deletes the rows stored with reference 0.
            .CommandText = "DELETE FROM tbIRSHAR WHERE IRSHARREFNO = " & IRSHARREFNO
            .ExecuteNonQuery()
            .Dispose()
        End With

    End Sub

    ''' <summary>
    ''' Loads the local row that matches the current IRSHARREFNO and IRSHARSIRANO into this object.
    ''' Both fields must be set before the call, because they are the only inputs to the query.
    ''' </summary>
    Public Function Select_Local() As Boolean

        Dim cmdDBCe As New SqlServerCe.SqlCeCommand
        Dim drDBCe As SqlServerCe.SqlCeDataReader
        Dim bReturn As Boolean = False

        ' Exit Function leaves the result at the Boolean default, so a closed local connection
        ' returns False and runs no query.
        If dbConnCE.State <> ConnectionState.Open Then Exit Function

        With cmdDBCe
            .Connection = dbConnCE
            ' Both key values are numbers and are joined without quotes. The trailing "" adds
            ' nothing to the text.
            .CommandText = "SELECT * FROM tbIRSHAR WHERE IRSHARREFNO = " & IRSHARREFNO & " AND " & _
"IRSHARSIRANO = " & IRSHARSIRANO & _
""
            ' SELECT * returns columns by name, so the reads below do not depend on column order.
            ' MID comes back too but is not copied into any field.
            drDBCe = .ExecuteReader()

            ' Only the first matching row is read. If nothing matches, every field keeps its
            ' previous value.
            If drDBCe.Read Then

                ' Every column except dteEditDate is assigned without a DBNull check. Each value
                ' is converted implicitly from the reader's Object into the field's Long, Date,
                ' Double or String type.
                IRSHARREFNO = drDBCe("IRSHARREFNO")
                IRSHARTAR = drDBCe("IRSHARTAR")
                IRSHARTIPI = drDBCe("IRSHARTIPI")
                IRSHARGCFLAG = drDBCe("IRSHARGCFLAG")
                IRSHARKAYONC = drDBCe("IRSHARKAYONC")
                IRSHARIPTALFLAG = drDBCe("IRSHARIPTALFLAG")
                IRSHARKAYNAK = drDBCe("IRSHARKAYNAK")
                IRSHARIADE = drDBCe("IRSHARIADE")
                IRSHARCARKOD = drDBCe("IRSHARCARKOD")
                IRSHARSIRANO = drDBCe("IRSHARSIRANO")
                IRSHARKODTIP = drDBCe("IRSHARKODTIP")
                IRSHARSTKKOD = drDBCe("IRSHARSTKKOD")
                IRSHARSTKCINS = drDBCe("IRSHARSTKCINS")
                IRSHARSTKBRM = drDBCe("IRSHARSTKBRM")
                IRSHARDEPOKOD = drDBCe("IRSHARDEPOKOD")
                IRSHARBARKOD = drDBCe("IRSHARBARKOD")
                IRSHARMIKTAR = drDBCe("IRSHARMIKTAR")
                IRSHARFIYTIP = drDBCe("IRSHARFIYTIP")
                IRSHARFIYAT = drDBCe("IRSHARFIYAT")
                IRSHARTUTAR = drDBCe("IRSHARTUTAR")
                IRSHARDOVKOD = drDBCe("IRSHARDOVKOD")
                IRSHARDOVTUR = drDBCe("IRSHARDOVTUR")
                IRSHARDOVTUTAR = drDBCe("IRSHARDOVTUTAR")
                IRSHARACIKLAMA = drDBCe("IRSHARACIKLAMA")
                IRSHARKDVYUZ = drDBCe("IRSHARKDVYUZ")
                IRSHARISKYUZ1 = drDBCe("IRSHARISKYUZ1")
                IRSHARISKYUZ2 = drDBCe("IRSHARISKYUZ2")
                IRSHARISKYTUT1 = drDBCe("IRSHARISKYTUT1")
                IRSHARISKYTUT2 = drDBCe("IRSHARISKYTUT2")
                IRSHARTOPLAMIND = drDBCe("IRSHARTOPLAMIND")
                IRSHARKDVMATRAH = drDBCe("IRSHARKDVMATRAH")
                IRSHARKDVTUTAR = drDBCe("IRSHARKDVTUTAR")
                IRSHARTOPLAMTUT = drDBCe("IRSHARTOPLAMTUT")
                IRSHARVADETAR = drDBCe("IRSHARVADETAR")
                IRSHARPARTINO = drDBCe("IRSHARPARTINO")
                IRSHARMASMER = drDBCe("IRSHARMASMER")
                IRSHARSERINO1 = drDBCe("IRSHARSERINO1")
                IRSHARSERINO2 = drDBCe("IRSHARSERINO2")
                IRSHARRB1 = drDBCe("IRSHARRB1")
                IRSHARRB2 = drDBCe("IRSHARRB2")
                IRSHARRB3 = drDBCe("IRSHARRB3")
                IRSHARRB4 = drDBCe("IRSHARRB4")
                IRSHARRB5 = drDBCe("IRSHARRB5")
                IRSHARTOPLAMMAS = drDBCe("IRSHARTOPLAMMAS")
                IRSHARNETTUTAR = drDBCe("IRSHARNETTUTAR")
                IRSHARNETFIYAT = drDBCe("IRSHARNETFIYAT")
                IRSHARMALIYET = drDBCe("IRSHARMALIYET")
                IRSHAROTVMATRAH = drDBCe("IRSHAROTVMATRAH")
                IRSHAROTVORAN = drDBCe("IRSHAROTVORAN")
                IRSHAROTVFIYAT = drDBCe("IRSHAROTVFIYAT")
                IRSHARTOPOTV = drDBCe("IRSHARTOPOTV")
                IRSHAROTVTUTAR = drDBCe("IRSHAROTVTUTAR")
                IRSHARDOVFIYAT = drDBCe("IRSHARDOVFIYAT")
                IRSHAREBTEN = drDBCe("IRSHAREBTEN")
                IRSHAREBTBOY = drDBCe("IRSHAREBTBOY")
                IRSHAREBTYUK = drDBCe("IRSHAREBTYUK")
                IRSHAREBTHCM = drDBCe("IRSHAREBTHCM")
                IRSHAREBTAGR = drDBCe("IRSHAREBTAGR")
                IRSHARMIKTAR2 = drDBCe("IRSHARMIKTAR2")
                IRSHARMIKTAR3 = drDBCe("IRSHARMIKTAR3")
                IRSHARMIKTAR4 = drDBCe("IRSHARMIKTAR4")
                IRSHARMIKTAR5 = drDBCe("IRSHARMIKTAR5")
                IRSHARISKYUZ3 = drDBCe("IRSHARISKYUZ3")
                IRSHARISKYUZ4 = drDBCe("IRSHARISKYUZ4")
                IRSHARISKYUZ5 = drDBCe("IRSHARISKYUZ5")
                IRSHARISKYTUT3 = drDBCe("IRSHARISKYTUT3")
                IRSHARISKYTUT4 = drDBCe("IRSHARISKYTUT4")
                IRSHARISKYTUT5 = drDBCe("IRSHARISKYTUT5")
                IRSHARISKGTUT1 = drDBCe("IRSHARISKGTUT1")
                IRSHARISKGTUT2 = drDBCe("IRSHARISKGTUT2")
                IRSHARISKGTUT3 = drDBCe("IRSHARISKGTUT3")
                IRSHARISKGTUT4 = drDBCe("IRSHARISKGTUT4")
                IRSHARISKGTUT5 = drDBCe("IRSHARISKGTUT5")
                IRSHARDIGERIND = drDBCe("IRSHARDIGERIND")
                IRSHARACIKLAMA1 = drDBCe("IRSHARACIKLAMA1")
                IRSHARACIKLAMA2 = drDBCe("IRSHARACIKLAMA2")
                IRSHARACIKLAMA3 = drDBCe("IRSHARACIKLAMA3")
                IRSHARSATKOD = drDBCe("IRSHARSATKOD")
                IRSHARODEMEKOD = drDBCe("IRSHARODEMEKOD")
                IRSHAROZKOD = drDBCe("IRSHAROZKOD")
                ' Only dteEditDate goes through IfDBNull, using the same fallback date that
                ' Select_Online and Download_All_FromServer use for a null edit date.
                Me.dteEditDate = IfDBNull(drDBCe.Item("dteEditDate"), DateSerial(1899, 12, 30))
                Me.bTransfer = drDBCe("bTransfer")

            End If

            ' The reader is closed and disposed before the command, and dbConnCE is left open for
            ' later calls.
            drDBCe.Close()
            drDBCe.Dispose()
            .Dispose()

            ' bReturn becomes True once the query has run, whether or not a row matched. True
            ' therefore means the query ran, not that a row was found; a caller that must know can
            ' compare the fields with what it expected.
            bReturn = True

        End With

        Return (bReturn)

    End Function

    '## SQL SERVER OPERATIONS

    Public Function Select_Online() As Boolean

        ' Loads the server row that matches the current IRSHARREFNO and IRSHARSIRANO into the
        ' fields. It uses the shared dbConn, which StartDBConn must open first.
        Dim cmdDB As New SqlClient.SqlCommand
        Dim drDB As SqlClient.SqlDataReader
        Dim bStartDBConnect As Boolean
        Dim bReturn As Boolean = False

        bStartDBConnect = False

        ' If StartDBConn reports failure, a message box is shown and the function returns its
        ' default False. No query runs and no field changes.
        If Not StartDBConn() Then
            MsgBox("Uzak sunucu bağlantısı yapılamadı!")
            Exit Function
        End If

        bStartDBConnect = True

        ' dbConn is the shared server connection that StartDBConn prepared. The command is never
        ' disposed here.
        cmdDB.Connection = dbConn

        ' The column list includes dteEditDate but not bTransfer, so the local-only flag keeps its
        ' current value. The keys are joined as bare numbers, matching their INT columns.
        cmdDB.CommandText = "SELECT IRSHARREFNO, IRSHARTAR,IRSHARTIPI,IRSHARGCFLAG," & _
            "IRSHARKAYONC,IRSHARIPTALFLAG,IRSHARKAYNAK,IRSHARIADE, " & _
            "IRSHARCARKOD,IRSHARSIRANO,IRSHARKODTIP,IRSHARSTKKOD,IRSHARSTKCINS,IRSHARSTKBRM,IRSHARDEPOKOD, " & _
            "IRSHARBARKOD,IRSHARMIKTAR,IRSHARFIYTIP,IRSHARFIYAT,IRSHARTUTAR,IRSHARDOVKOD,IRSHARDOVTUR, " & _
            "IRSHARDOVTUTAR,IRSHARACIKLAMA,IRSHARKDVYUZ,IRSHARISKYUZ1,IRSHARISKYUZ2,IRSHARISKYTUT1,IRSHARISKYTUT2, " & _
            "IRSHARTOPLAMIND,IRSHARKDVMATRAH,IRSHARKDVTUTAR,IRSHARTOPLAMTUT,IRSHARVADETAR,IRSHARPARTINO,IRSHARMASMER, " & _
            "IRSHARSERINO1,IRSHARSERINO2,IRSHARRB1,IRSHARRB2,IRSHARRB3,IRSHARRB4,IRSHARRB5, " & _
            "IRSHARTOPLAMMAS,IRSHARNETTUTAR,IRSHARNETFIYAT,IRSHARMALIYET,IRSHAROTVMATRAH,IRSHAROTVORAN,IRSHAROTVFIYAT, " & _
            "IRSHARTOPOTV,IRSHAROTVTUTAR,IRSHARDOVFIYAT,IRSHAREBTEN,IRSHAREBTBOY,IRSHAREBTYUK,IRSHAREBTHCM, " & _
            "IRSHAREBTAGR,IRSHARMIKTAR2,IRSHARMIKTAR3,IRSHARMIKTAR4,IRSHARMIKTAR5,IRSHARISKYUZ3,IRSHARISKYUZ4, " & _
            "IRSHARISKYUZ5,IRSHARISKYTUT3,IRSHARISKYTUT4,IRSHARISKYTUT5,IRSHARISKGTUT1,IRSHARISKGTUT2,IRSHARISKGTUT3, " & _
            "IRSHARISKGTUT4,IRSHARISKGTUT5,IRSHARDIGERIND,IRSHARACIKLAMA1,IRSHARACIKLAMA2,IRSHARACIKLAMA3,IRSHARSATKOD, " & _
            "IRSHARODEMEKOD,IRSHAROZKOD,dteEditDate FROM IRSHAR WHERE IRSHARREFNO = " & IRSHARREFNO & " AND " & _
"IRSHARSIRANO = " & IRSHARSIRANO & _
""
        ' A server error raised here or while reading is not caught and reaches the caller.
        drDB = cmdDB.ExecuteReader()

        ' As in Select_Local, only the first matching row is copied, and a miss leaves the fields
        ' unchanged.
        If drDB.Read Then

            ' Every column passes through IfDBNull with a fallback: 0 for numbers, an empty string
            ' for text, and the fixed start date for IRSHARTAR and IRSHARVADETAR.
            Me.IRSHARREFNO = IfDBNull(drDB.Item("IRSHARREFNO"), 0)
            Me.IRSHARTAR = IfDBNull(drDB.Item("IRSHARTAR"), DateSerial(1900, 1, 1))
            Me.IRSHARTIPI = IfDBNull(drDB.Item("IRSHARTIPI"), 0)
            Me.IRSHARGCFLAG = IfDBNull(drDB.Item("IRSHARGCFLAG"), 0)
            Me.IRSHARKAYONC = IfDBNull(drDB.Item("IRSHARKAYONC"), 0)
            Me.IRSHARIPTALFLAG = IfDBNull(drDB.Item("IRSHARIPTALFLAG"), 0)
            Me.IRSHARKAYNAK = IfDBNull(drDB.Item("IRSHARKAYNAK"), 0)
            Me.IRSHARIADE = IfDBNull(drDB.Item("IRSHARIADE"), 0)
            ' Text columns also have each single quote replaced by a space, so "x'y" arrives as "x
            ' y". The stored text changes on the next write back, and SqlText then has no quotes
            ' left to double.
            Me.IRSHARCARKOD = Replace(IfDBNull(drDB.Item("IRSHARCARKOD"), ""), "'", " ")
            Me.IRSHARSIRANO = IfDBNull(drDB.Item("IRSHARSIRANO"), 0)
            Me.IRSHARKODTIP = IfDBNull(drDB.Item("IRSHARKODTIP"), 0)
            Me.IRSHARSTKKOD = Replace(IfDBNull(drDB.Item("IRSHARSTKKOD"), ""), "'", " ")
            Me.IRSHARSTKCINS = Replace(IfDBNull(drDB.Item("IRSHARSTKCINS"), ""), "'", " ")
            Me.IRSHARSTKBRM = Replace(IfDBNull(drDB.Item("IRSHARSTKBRM"), ""), "'", " ")
            Me.IRSHARDEPOKOD = Replace(IfDBNull(drDB.Item("IRSHARDEPOKOD"), ""), "'", " ")
            Me.IRSHARBARKOD = Replace(IfDBNull(drDB.Item("IRSHARBARKOD"), ""), "'", " ")
            Me.IRSHARMIKTAR = IfDBNull(drDB.Item("IRSHARMIKTAR"), 0)
            Me.IRSHARFIYTIP = Replace(IfDBNull(drDB.Item("IRSHARFIYTIP"), ""), "'", " ")
            Me.IRSHARFIYAT = IfDBNull(drDB.Item("IRSHARFIYAT"), 0)
            Me.IRSHARTUTAR = IfDBNull(drDB.Item("IRSHARTUTAR"), 0)
            Me.IRSHARDOVKOD = Replace(IfDBNull(drDB.Item("IRSHARDOVKOD"), ""), "'", " ")
            Me.IRSHARDOVTUR = Replace(IfDBNull(drDB.Item("IRSHARDOVTUR"), ""), "'", " ")
            Me.IRSHARDOVTUTAR = IfDBNull(drDB.Item("IRSHARDOVTUTAR"), 0)
            Me.IRSHARACIKLAMA = Replace(IfDBNull(drDB.Item("IRSHARACIKLAMA"), ""), "'", " ")
            Me.IRSHARKDVYUZ = IfDBNull(drDB.Item("IRSHARKDVYUZ"), 0)
            Me.IRSHARISKYUZ1 = IfDBNull(drDB.Item("IRSHARISKYUZ1"), 0)
            Me.IRSHARISKYUZ2 = IfDBNull(drDB.Item("IRSHARISKYUZ2"), 0)
            Me.IRSHARISKYTUT1 = IfDBNull(drDB.Item("IRSHARISKYTUT1"), 0)
            Me.IRSHARISKYTUT2 = IfDBNull(drDB.Item("IRSHARISKYTUT2"), 0)
            Me.IRSHARTOPLAMIND = IfDBNull(drDB.Item("IRSHARTOPLAMIND"), 0)
            Me.IRSHARKDVMATRAH = IfDBNull(drDB.Item("IRSHARKDVMATRAH"), 0)
            Me.IRSHARKDVTUTAR = IfDBNull(drDB.Item("IRSHARKDVTUTAR"), 0)
            Me.IRSHARTOPLAMTUT = IfDBNull(drDB.Item("IRSHARTOPLAMTUT"), 0)
            Me.IRSHARVADETAR = IfDBNull(drDB.Item("IRSHARVADETAR"), DateSerial(1900, 1, 1))
            Me.IRSHARPARTINO = Replace(IfDBNull(drDB.Item("IRSHARPARTINO"), ""), "'", " ")
            Me.IRSHARMASMER = Replace(IfDBNull(drDB.Item("IRSHARMASMER"), ""), "'", " ")
            Me.IRSHARSERINO1 = Replace(IfDBNull(drDB.Item("IRSHARSERINO1"), ""), "'", " ")
            Me.IRSHARSERINO2 = Replace(IfDBNull(drDB.Item("IRSHARSERINO2"), ""), "'", " ")
            Me.IRSHARRB1 = IfDBNull(drDB.Item("IRSHARRB1"), 0)
            Me.IRSHARRB2 = IfDBNull(drDB.Item("IRSHARRB2"), 0)
            Me.IRSHARRB3 = IfDBNull(drDB.Item("IRSHARRB3"), 0)
            Me.IRSHARRB4 = IfDBNull(drDB.Item("IRSHARRB4"), 0)
            Me.IRSHARRB5 = IfDBNull(drDB.Item("IRSHARRB5"), 0)
            Me.IRSHARTOPLAMMAS = IfDBNull(drDB.Item("IRSHARTOPLAMMAS"), 0)
            Me.IRSHARNETTUTAR = IfDBNull(drDB.Item("IRSHARNETTUTAR"), 0)
            Me.IRSHARNETFIYAT = IfDBNull(drDB.Item("IRSHARNETFIYAT"), 0)
            Me.IRSHARMALIYET = IfDBNull(drDB.Item("IRSHARMALIYET"), 0)
            Me.IRSHAROTVMATRAH = IfDBNull(drDB.Item("IRSHAROTVMATRAH"), 0)
            Me.IRSHAROTVORAN = IfDBNull(drDB.Item("IRSHAROTVORAN"), 0)
            Me.IRSHAROTVFIYAT = IfDBNull(drDB.Item("IRSHAROTVFIYAT"), 0)
            Me.IRSHARTOPOTV = IfDBNull(drDB.Item("IRSHARTOPOTV"), 0)
            Me.IRSHAROTVTUTAR = IfDBNull(drDB.Item("IRSHAROTVTUTAR"), 0)
            Me.IRSHARDOVFIYAT = IfDBNull(drDB.Item("IRSHARDOVFIYAT"), 0)
            Me.IRSHAREBTEN = IfDBNull(drDB.Item("IRSHAREBTEN"), 0)
            Me.IRSHAREBTBOY = IfDBNull(drDB.Item("IRSHAREBTBOY"), 0)
            Me.IRSHAREBTYUK = IfDBNull(drDB.Item("IRSHAREBTYUK"), 0)
            Me.IRSHAREBTHCM = IfDBNull(drDB.Item("IRSHAREBTHCM"), 0)
            Me.IRSHAREBTAGR = IfDBNull(drDB.Item("IRSHAREBTAGR"), 0)
            Me.IRSHARMIKTAR2 = IfDBNull(drDB.Item("IRSHARMIKTAR2"), 0)
            Me.IRSHARMIKTAR3 = IfDBNull(drDB.Item("IRSHARMIKTAR3"), 0)
            Me.IRSHARMIKTAR4 = IfDBNull(drDB.Item("IRSHARMIKTAR4"), 0)
            Me.IRSHARMIKTAR5 = IfDBNull(drDB.Item("IRSHARMIKTAR5"), 0)
            Me.IRSHARISKYUZ3 = IfDBNull(drDB.Item("IRSHARISKYUZ3"), 0)
            Me.IRSHARISKYUZ4 = IfDBNull(drDB.Item("IRSHARISKYUZ4"), 0)
            Me.IRSHARISKYUZ5 = IfDBNull(drDB.Item("IRSHARISKYUZ5"), 0)
            Me.IRSHARISKYTUT3 = IfDBNull(drDB.Item("IRSHARISKYTUT3"), 0)
            Me.IRSHARISKYTUT4 = IfDBNull(drDB.Item("IRSHARISKYTUT4"), 0)
            Me.IRSHARISKYTUT5 = IfDBNull(drDB.Item("IRSHARISKYTUT5"), 0)
            Me.IRSHARISKGTUT1 = IfDBNull(drDB.Item("IRSHARISKGTUT1"), 0)
            Me.IRSHARISKGTUT2 = IfDBNull(drDB.Item("IRSHARISKGTUT2"), 0)
            Me.IRSHARISKGTUT3 = IfDBNull(drDB.Item("IRSHARISKGTUT3"), 0)
            Me.IRSHARISKGTUT4 = IfDBNull(drDB.Item("IRSHARISKGTUT4"), 0)
            Me.IRSHARISKGTUT5 = IfDBNull(drDB.Item("IRSHARISKGTUT5"), 0)
            Me.IRSHARDIGERIND = IfDBNull(drDB.Item("IRSHARDIGERIND"), 0)
            Me.IRSHARACIKLAMA1 = Replace(IfDBNull(drDB.Item("IRSHARACIKLAMA1"), ""), "'", " ")
            Me.IRSHARACIKLAMA2 = Replace(IfDBNull(drDB.Item("IRSHARACIKLAMA2"), ""), "'", " ")
            Me.IRSHARACIKLAMA3 = Replace(IfDBNull(drDB.Item("IRSHARACIKLAMA3"), ""), "'", " ")
            Me.IRSHARSATKOD = Replace(IfDBNull(drDB.Item("IRSHARSATKOD"), ""), "'", " ")
            Me.IRSHARODEMEKOD = Replace(IfDBNull(drDB.Item("IRSHARODEMEKOD"), ""), "'", " ")
            Me.IRSHAROZKOD = Replace(IfDBNull(drDB.Item("IRSHAROZKOD"), ""), "'", " ")
            ' The fallback for a null dteEditDate is a different fixed date from the one used for
            ' IRSHARTAR and IRSHARVADETAR.
            Me.dteEditDate = IfDBNull(drDB.Item("dteEditDate"), DateSerial(1899, 12, 30))

        End If

        ' The reader must be closed before dbConn can run another command.
        drDB.Close()

        ' True means the query completed; a missing row still gives True and leaves the fields
        ' unchanged.
        bReturn = True

        If Not bStartDBConnect Then StopDBConn()

        Return (bReturn)

    End Function

    ''' <summary>
    ''' Sends the current fields to the server IRSHAR table as a new row. It returns True after the
    ''' insert runs. If any error occurs, it shows the error number and description in a message box
    ''' and returns False.
    ''' </summary>
    Public Function UploadToServer() As Boolean

        ' The old-style handler sends every runtime error after this point, including a failing
        ' ExecuteNonQuery, to err_ instead of up to the caller.
        On Error GoTo err_

        Dim bStartDBConnect As Boolean
        Dim cmdDB As New SqlClient.SqlCommand
        Dim bReturn As Boolean = False

        ' The local connection must be open even though the INSERT only uses dbConn. When it is
        ' closed, a message box is shown and the default False is returned.
        If dbConnCE.State <> ConnectionState.Open Then
            MsgBox("Yerel veri tabanı bağlantısı yok!")
            Exit Function
        End If

        bStartDBConnect = False

        ' A failed server connection ends the call with a message and False, before any SQL is
        ' built.
        If Not StartDBConn() Then
            MsgBox("Uzak sunucu bağlantısı yapılamadı!")
            Exit Function
        End If

        bStartDBConnect = True

        cmdDB.Connection = dbConn

        With cmdDB
            ' The VALUES are in the same order and use the same quoting as Insert_Local, but
            ' bTransfer and dteEditDate are absent, so this statement does not set them on the
            ' server. Nothing checks whether the key already exists there; a repeated call sends
            ' the same row again, and whether that fails depends on the server table.
            .CommandText = "INSERT INTO IRSHAR (IRSHARREFNO, IRSHARTAR,IRSHARTIPI,IRSHARGCFLAG," & _
            "IRSHARKAYONC,IRSHARIPTALFLAG,IRSHARKAYNAK,IRSHARIADE, " & _
            "IRSHARCARKOD,IRSHARSIRANO,IRSHARKODTIP,IRSHARSTKKOD,IRSHARSTKCINS,IRSHARSTKBRM,IRSHARDEPOKOD, " & _
            "IRSHARBARKOD,IRSHARMIKTAR,IRSHARFIYTIP,IRSHARFIYAT,IRSHARTUTAR,IRSHARDOVKOD,IRSHARDOVTUR, " & _
            "IRSHARDOVTUTAR,IRSHARACIKLAMA,IRSHARKDVYUZ,IRSHARISKYUZ1,IRSHARISKYUZ2,IRSHARISKYTUT1,IRSHARISKYTUT2, " & _
            "IRSHARTOPLAMIND,IRSHARKDVMATRAH,IRSHARKDVTUTAR,IRSHARTOPLAMTUT,IRSHARVADETAR,IRSHARPARTINO,IRSHARMASMER, " & _
            "IRSHARSERINO1,IRSHARSERINO2,IRSHARRB1,IRSHARRB2,IRSHARRB3,IRSHARRB4,IRSHARRB5, " & _
            "IRSHARTOPLAMMAS,IRSHARNETTUTAR,IRSHARNETFIYAT,IRSHARMALIYET,IRSHAROTVMATRAH,IRSHAROTVORAN,IRSHAROTVFIYAT, " & _
            "IRSHARTOPOTV,IRSHAROTVTUTAR,IRSHARDOVFIYAT,IRSHAREBTEN,IRSHAREBTBOY,IRSHAREBTYUK,IRSHAREBTHCM, " & _
            "IRSHAREBTAGR,IRSHARMIKTAR2,IRSHARMIKTAR3,IRSHARMIKTAR4,IRSHARMIKTAR5,IRSHARISKYUZ3,IRSHARISKYUZ4, " & _
            "IRSHARISKYUZ5,IRSHARISKYTUT3,IRSHARISKYTUT4,IRSHARISKYTUT5,IRSHARISKGTUT1,IRSHARISKGTUT2,IRSHARISKGTUT3, " & _
            "IRSHARISKGTUT4,IRSHARISKGTUT5,IRSHARDIGERIND,IRSHARACIKLAMA1,IRSHARACIKLAMA2,IRSHARACIKLAMA3,IRSHARSATKOD, " & _
            "IRSHARODEMEKOD,IRSHAROZKOD) VALUES (" & _
IRSHARREFNO & ", " & SQLDateTime(IRSHARTAR) & "," & _
IRSHARTIPI & "," & _
IRSHARGCFLAG & "," & _
IRSHARKAYONC & "," & _
IRSHARIPTALFLAG & "," & _
IRSHARKAYNAK & "," & _
IRSHARIADE & ", '" & _
SqlText(IRSHARCARKOD) & "'," & _
IRSHARSIRANO & "," & _
IRSHARKODTIP & ",'" & _
SqlText(IRSHARSTKKOD) & "','" & _
SqlText(IRSHARSTKCINS) & "','" & _
SqlText(IRSHARSTKBRM) & "','" & _
SqlText(IRSHARDEPOKOD) & "', '" & _
SqlText(IRSHARBARKOD) & "'," & _
CommaToPoint(IRSHARMIKTAR) & ",'" & _
SqlText(IRSHARFIYTIP) & "'," & _
CommaToPoint(IRSHARFIYAT) & "," & _
CommaToPoint(IRSHARTUTAR) & ",'" & _
SqlText(IRSHARDOVKOD) & "','" & _
SqlText(IRSHARDOVTUR) & "', " & _
CommaToPoint(IRSHARDOVTUTAR) & ",'" & _
SqlText(IRSHARACIKLAMA) & "'," & _
CommaToPoint(IRSHARKDVYUZ) & "," & _
CommaToPoint(IRSHARISKYUZ1) & "," & _
CommaToPoint(IRSHARISKYUZ2) & "," & _
CommaToPoint(IRSHARISKYTUT1) & "," & _
CommaToPoint(IRSHARISKYTUT2) & ", " & _
CommaToPoint(IRSHARTOPLAMIND) & "," & _
CommaToPoint(IRSHARKDVMATRAH) & "," & _
CommaToPoint(IRSHARKDVTUTAR) & "," & _
CommaToPoint(IRSHARTOPLAMTUT) & "," & _
SQLDateTime(IRSHARVADETAR) & ",'" & _
SqlText(IRSHARPARTINO) & "','" & _
SqlText(IRSHARMASMER) & "', '" & _
SqlText(IRSHARSERINO1) & "','" & _
SqlText(IRSHARSERINO2) & "'," & _
IRSHARRB1 & "," & _
IRSHARRB2 & "," & _
IRSHARRB3 & "," & _
IRSHARRB4 & "," & _
IRSHARRB5 & ", " & _
CommaToPoint(IRSHARTOPLAMMAS) & "," & _
CommaToPoint(IRSHARNETTUTAR) & "," & _
CommaToPoint(IRSHARNETFIYAT) & "," & _
CommaToPoint(IRSHARMALIYET) & "," & _
CommaToPoint(IRSHAROTVMATRAH) & "," & _
CommaToPoint(IRSHAROTVORAN) & "," & _
CommaToPoint(IRSHAROTVFIYAT) & ", " & _
CommaToPoint(IRSHARTOPOTV) & "," & _
CommaToPoint(IRSHAROTVTUTAR) & "," & _
CommaToPoint(IRSHARDOVFIYAT) & "," & _
CommaToPoint(IRSHAREBTEN) & "," & _
CommaToPoint(IRSHAREBTBOY) & "," & _
CommaToPoint(IRSHAREBTYUK) & "," & _
CommaToPoint(IRSHAREBTHCM) & ", " & _
CommaToPoint(IRSHAREBTAGR) & "," & _
CommaToPoint(IRSHARMIKTAR2) & "," & _
CommaToPoint(IRSHARMIKTAR3) & "," & _
CommaToPoint(IRSHARMIKTAR4) & "," & _
CommaToPoint(IRSHARMIKTAR5) & "," & _
CommaToPoint(IRSHARISKYUZ3) & "," & _
CommaToPoint(IRSHARISKYUZ4) & ", " & _
CommaToPoint(IRSHARISKYUZ5) & "," & _
CommaToPoint(IRSHARISKYTUT3) & "," & _
CommaToPoint(IRSHARISKYTUT4) & "," & _
CommaToPoint(IRSHARISKYTUT5) & "," & _
CommaToPoint(IRSHARISKGTUT1) & "," & _
CommaToPoint(IRSHARISKGTUT2) & "," & _
CommaToPoint(IRSHARISKGTUT3) & ", " & _
CommaToPoint(IRSHARISKGTUT4) & "," & _
CommaToPoint(IRSHARISKGTUT5) & "," & _
CommaToPoint(IRSHARDIGERIND) & ",'" & _
SqlText(IRSHARACIKLAMA1) & "','" & _
SqlText(IRSHARACIKLAMA2) & "','" & _
SqlText(IRSHARACIKLAMA3) & "','" & _
SqlText(IRSHARSATKOD) & "', '" & _
SqlText(IRSHARODEMEKOD) & "','" & _
SqlText(IRSHAROZKOD) & "' )"
            ' If the INSERT raises an error, control jumps straight to err_ and the Return below
            ' is skipped.
            .ExecuteNonQuery()
        End With

        If Not bStartDBConnect Then StopDBConn()

        ' Returning here leaves the function before the err_ label, so a successful run never
        ' reaches the error block.
        Return (True)

' This block is reached only through On Error. Exit Function returns the function's own result,
' still at its Boolean default of False.
err_:
        bReturn = False
        MsgBox("Hata:" & Err.Number & "-" & Err.Description)
        Exit Function

    End Function

    ''' <summary>
    ''' Builds the same server INSERT as UploadToServer and returns it as text without running it.
    ''' No connection is opened or checked, so it works without a database.
    ''' </summary>
    Public Function InsertQuery() As String

        Dim strReturn As String = ""

        ' The handler covers the whole concatenation, including the calls to SqlText, CommaToPoint
        ' and SQLDateTime.
        On Error GoTo err_

        ' strReturn is assigned only after the whole expression has been built. If any helper
        ' raises an error partway through, strReturn is still the empty string.
        strReturn = "INSERT INTO IRSHAR (IRSHARREFNO, IRSHARTAR,IRSHARTIPI,IRSHARGCFLAG," & _
            "IRSHARKAYONC,IRSHARIPTALFLAG,IRSHARKAYNAK,IRSHARIADE, " & _
            "IRSHARCARKOD,IRSHARSIRANO,IRSHARKODTIP,IRSHARSTKKOD,IRSHARSTKCINS,IRSHARSTKBRM,IRSHARDEPOKOD, " & _
            "IRSHARBARKOD,IRSHARMIKTAR,IRSHARFIYTIP,IRSHARFIYAT,IRSHARTUTAR,IRSHARDOVKOD,IRSHARDOVTUR, " & _
            "IRSHARDOVTUTAR,IRSHARACIKLAMA,IRSHARKDVYUZ,IRSHARISKYUZ1,IRSHARISKYUZ2,IRSHARISKYTUT1,IRSHARISKYTUT2, " & _
            "IRSHARTOPLAMIND,IRSHARKDVMATRAH,IRSHARKDVTUTAR,IRSHARTOPLAMTUT,IRSHARVADETAR,IRSHARPARTINO,IRSHARMASMER, " & _
            "IRSHARSERINO1,IRSHARSERINO2,IRSHARRB1,IRSHARRB2,IRSHARRB3,IRSHARRB4,IRSHARRB5, " & _
            "IRSHARTOPLAMMAS,IRSHARNETTUTAR,IRSHARNETFIYAT,IRSHARMALIYET,IRSHAROTVMATRAH,IRSHAROTVORAN,IRSHAROTVFIYAT, " & _
            "IRSHARTOPOTV,IRSHAROTVTUTAR,IRSHARDOVFIYAT,IRSHAREBTEN,IRSHAREBTBOY,IRSHAREBTYUK,IRSHAREBTHCM, " & _
            "IRSHAREBTAGR,IRSHARMIKTAR2,IRSHARMIKTAR3,IRSHARMIKTAR4,IRSHARMIKTAR5,IRSHARISKYUZ3,IRSHARISKYUZ4, " & _
            "IRSHARISKYUZ5,IRSHARISKYTUT3,IRSHARISKYTUT4,IRSHARISKYTUT5,IRSHARISKGTUT1,IRSHARISKGTUT2,IRSHARISKGTUT3, " & _
            "IRSHARISKGTUT4,IRSHARISKGTUT5,IRSHARDIGERIND,IRSHARACIKLAMA1,IRSHARACIKLAMA2,IRSHARACIKLAMA3,IRSHARSATKOD, " & _
            "IRSHARODEMEKOD,IRSHAROZKOD) VALUES (" & _
IRSHARREFNO & ", " & SQLDateTime(IRSHARTAR) & "," & _
IRSHARTIPI & "," & _
IRSHARGCFLAG & "," & _
IRSHARKAYONC & "," & _
IRSHARIPTALFLAG & "," & _
IRSHARKAYNAK & "," & _
IRSHARIADE & ", '" & _
SqlText(IRSHARCARKOD) & "'," & _
IRSHARSIRANO & "," & _
IRSHARKODTIP & ",'" & _
SqlText(IRSHARSTKKOD) & "','" & _
SqlText(IRSHARSTKCINS) & "','" & _
SqlText(IRSHARSTKBRM) & "','" & _
SqlText(IRSHARDEPOKOD) & "', '" & _
SqlText(IRSHARBARKOD) & "'," & _
CommaToPoint(IRSHARMIKTAR) & ",'" & _
SqlText(IRSHARFIYTIP) & "'," & _
CommaToPoint(IRSHARFIYAT) & "," & _
CommaToPoint(IRSHARTUTAR) & ",'" & _
SqlText(IRSHARDOVKOD) & "','" & _
SqlText(IRSHARDOVTUR) & "', " & _
CommaToPoint(IRSHARDOVTUTAR) & ",'" & _
SqlText(IRSHARACIKLAMA) & "'," & _
CommaToPoint(IRSHARKDVYUZ) & "," & _
CommaToPoint(IRSHARISKYUZ1) & "," & _
CommaToPoint(IRSHARISKYUZ2) & "," & _
CommaToPoint(IRSHARISKYTUT1) & "," & _
CommaToPoint(IRSHARISKYTUT2) & ", " & _
CommaToPoint(IRSHARTOPLAMIND) & "," & _
CommaToPoint(IRSHARKDVMATRAH) & "," & _
CommaToPoint(IRSHARKDVTUTAR) & "," & _
CommaToPoint(IRSHARTOPLAMTUT) & "," & _
SQLDateTime(IRSHARVADETAR) & ",'" & _
SqlText(IRSHARPARTINO) & "','" & _
SqlText(IRSHARMASMER) & "', '" & _
SqlText(IRSHARSERINO1) & "','" & _
SqlText(IRSHARSERINO2) & "'," & _
IRSHARRB1 & "," & _
IRSHARRB2 & "," & _
IRSHARRB3 & "," & _
IRSHARRB4 & "," & _
IRSHARRB5 & ", " & _
CommaToPoint(IRSHARTOPLAMMAS) & "," & _
CommaToPoint(IRSHARNETTUTAR) & "," & _
CommaToPoint(IRSHARNETFIYAT) & "," & _
CommaToPoint(IRSHARMALIYET) & "," & _
CommaToPoint(IRSHAROTVMATRAH) & "," & _
CommaToPoint(IRSHAROTVORAN) & "," & _
CommaToPoint(IRSHAROTVFIYAT) & ", " & _
CommaToPoint(IRSHARTOPOTV) & "," & _
CommaToPoint(IRSHAROTVTUTAR) & "," & _
CommaToPoint(IRSHARDOVFIYAT) & "," & _
CommaToPoint(IRSHAREBTEN) & "," & _
CommaToPoint(IRSHAREBTBOY) & "," & _
CommaToPoint(IRSHAREBTYUK) & "," & _
CommaToPoint(IRSHAREBTHCM) & ", " & _
CommaToPoint(IRSHAREBTAGR) & "," & _
CommaToPoint(IRSHARMIKTAR2) & "," & _
CommaToPoint(IRSHARMIKTAR3) & "," & _
CommaToPoint(IRSHARMIKTAR4) & "," & _
CommaToPoint(IRSHARMIKTAR5) & "," & _
CommaToPoint(IRSHARISKYUZ3) & "," & _
CommaToPoint(IRSHARISKYUZ4) & ", " & _
CommaToPoint(IRSHARISKYUZ5) & "," & _
CommaToPoint(IRSHARISKYTUT3) & "," & _
CommaToPoint(IRSHARISKYTUT4) & "," & _
CommaToPoint(IRSHARISKYTUT5) & "," & _
CommaToPoint(IRSHARISKGTUT1) & "," & _
CommaToPoint(IRSHARISKGTUT2) & "," & _
CommaToPoint(IRSHARISKGTUT3) & ", " & _
CommaToPoint(IRSHARISKGTUT4) & "," & _
CommaToPoint(IRSHARISKGTUT5) & "," & _
CommaToPoint(IRSHARDIGERIND) & ",'" & _
SqlText(IRSHARACIKLAMA1) & "','" & _
SqlText(IRSHARACIKLAMA2) & "','" & _
SqlText(IRSHARACIKLAMA3) & "','" & _
SqlText(IRSHARSATKOD) & "', '" & _
SqlText(IRSHARODEMEKOD) & "','" & _
SqlText(IRSHAROZKOD) & "' )"

        Return (strReturn)

' After the message box, the empty string is returned, so a result of "" marks a failed build
' rather than a statement.
err_:

        MsgBox("Hata:" & Err.Number & "-" & Err.Description)
        Return (strReturn)

    End Function

    ''' <summary>
    ''' Copies server IRSHAR rows into tbIRSHAR. When bOnlyModified is False, it empties the local
    ''' table and copies every server row. When it is True, local rows stay and only server rows
    ''' whose dteEditDate is at or after the newest local dteEditDate are fetched and replaced.
    ''' </summary>
    Public Function Download_All_FromServer(Optional ByVal bOnlyModified As Boolean = False) As Boolean

        Dim bStartDBConnect As Boolean
        Dim cmdDB As New SqlClient.SqlCommand
        Dim cmdDBCe As SqlServerCe.SqlCeCommand
        Dim bReturn As Boolean = False
        Dim drDBCe As SqlServerCe.SqlCeDataReader

        bStartDBConnect = False

        ' If the server cannot be reached, a message box is shown and the default False is
        ' returned before the local table is touched, so a failed connection never triggers the
        ' full-mode wipe.
        If Not StartDBConn() Then
            MsgBox("Uzak sunucu bağlantısı yapılamadı!")
            Exit Function
        End If

        bStartDBConnect = True

        Dim dr As SqlClient.SqlDataReader

        Dim strModifiedQuery As String

        ' In full mode every local row is deleted before the server query runs. If the query or a
        ' later insert throws, the local table is left holding only the rows copied up to that
        ' point.
        If Not bOnlyModified Then

            cmdDBCe = New SqlServerCe.SqlCeCommand
            With cmdDBCe
                .Connection = dbConnCE
                .CommandText = "DELETE FROM tbIRSHAR"
                .ExecuteNonQuery()
                .Dispose()
            End With

        Else

            ' In incremental mode, the largest local dteEditDate becomes the lower bound of the
            ' server filter.
            cmdDBCe = New SqlServerCe.SqlCeCommand
            With cmdDBCe
                .Connection = dbConnCE
                .CommandText = "SELECT MAX(dteEditDate) as MAX_EDITDATE FROM tbIRSHAR"
                drDBCe = .ExecuteReader()
                If drDBCe.Read Then
                    ' An aggregate always returns one row, so Read succeeds. On an empty table MAX
                    ' is NULL, IfDBNull substitutes the fallback date, and every server row edited
                    ' since then qualifies. The comparison is >=, so rows stamped exactly at the
                    ' local maximum come back again; the per-row delete below stops them from
                    ' being duplicated.
                    strModifiedQuery = " AND dteEditDate>= " & SQLDateTime(IfDBNull(drDBCe.Item("MAX_EDITDATE"), DateSerial(1899, 12, 30))) & " "
                End If
                drDBCe.Close()
                drDBCe.Dispose()
                .Dispose()
            End With

        End If

        ' In full mode strModifiedQuery is never assigned. VB joins an unassigned String as empty
        ' text, so the filter below adds nothing.
        cmdDB.Connection = dbConn

        ' WHERE 1=1 gives the optional " AND dteEditDate>= ..." clause something to attach to, so
        ' the same text works with or without it. In incremental mode the tail reads "WHERE 1=1
        ' AND dteEditDate>= " followed by the SQLDateTime text of the local maximum.
        cmdDB.CommandText = "SELECT IRSHARREFNO, IRSHARTAR,IRSHARTIPI,IRSHARGCFLAG," & _
            "IRSHARKAYONC,IRSHARIPTALFLAG,IRSHARKAYNAK,IRSHARIADE, " & _
            "IRSHARCARKOD,IRSHARSIRANO,IRSHARKODTIP,IRSHARSTKKOD,IRSHARSTKCINS,IRSHARSTKBRM,IRSHARDEPOKOD, " & _
            "IRSHARBARKOD,IRSHARMIKTAR,IRSHARFIYTIP,IRSHARFIYAT,IRSHARTUTAR,IRSHARDOVKOD,IRSHARDOVTUR, " & _
            "IRSHARDOVTUTAR,IRSHARACIKLAMA,IRSHARKDVYUZ,IRSHARISKYUZ1,IRSHARISKYUZ2,IRSHARISKYTUT1,IRSHARISKYTUT2, " & _
            "IRSHARTOPLAMIND,IRSHARKDVMATRAH,IRSHARKDVTUTAR,IRSHARTOPLAMTUT,IRSHARVADETAR,IRSHARPARTINO,IRSHARMASMER, " & _
            "IRSHARSERINO1,IRSHARSERINO2,IRSHARRB1,IRSHARRB2,IRSHARRB3,IRSHARRB4,IRSHARRB5, " & _
            "IRSHARTOPLAMMAS,IRSHARNETTUTAR,IRSHARNETFIYAT,IRSHARMALIYET,IRSHAROTVMATRAH,IRSHAROTVORAN,IRSHAROTVFIYAT, " & _
            "IRSHARTOPOTV,IRSHAROTVTUTAR,IRSHARDOVFIYAT,IRSHAREBTEN,IRSHAREBTBOY,IRSHAREBTYUK,IRSHAREBTHCM, " & _
            "IRSHAREBTAGR,IRSHARMIKTAR2,IRSHARMIKTAR3,IRSHARMIKTAR4,IRSHARMIKTAR5,IRSHARISKYUZ3,IRSHARISKYUZ4, " & _
            "IRSHARISKYUZ5,IRSHARISKYTUT3,IRSHARISKYTUT4,IRSHARISKYTUT5,IRSHARISKGTUT1,IRSHARISKGTUT2,IRSHARISKGTUT3, " & _
            "IRSHARISKGTUT4,IRSHARISKGTUT5,IRSHARDIGERIND,IRSHARACIKLAMA1,IRSHARACIKLAMA2,IRSHARACIKLAMA3,IRSHARSATKOD, " & _
            "IRSHARODEMEKOD,IRSHAROZKOD,dteEditDate FROM IRSHAR WHERE 1=1 " & strModifiedQuery & " "

        ' One SqlDataReader stays open on dbConn for the whole loop. The delete and insert inside
        ' the loop run on dbConnCE, so they do not compete with it.
        dr = cmdDB.ExecuteReader()

        ' Each server row is copied into this object's own fields, which Insert_Local then reads.
        ' After the loop the object holds the last row downloaded, or its earlier values if the
        ' query returned nothing.
        While dr.Read

            ' The same IfDBNull fallbacks and quote-to-space replacement are used as in
            ' Select_Online, so downloaded text never contains a single quote.
            Me.IRSHARREFNO = IfDBNull(dr.Item("IRSHARREFNO"), 0)
            Me.IRSHARTAR = IfDBNull(dr.Item("IRSHARTAR"), DateSerial(1900, 1, 1))
            Me.IRSHARTIPI = IfDBNull(dr.Item("IRSHARTIPI"), 0)
            Me.IRSHARGCFLAG = IfDBNull(dr.Item("IRSHARGCFLAG"), 0)
            Me.IRSHARKAYONC = IfDBNull(dr.Item("IRSHARKAYONC"), 0)
            Me.IRSHARIPTALFLAG = IfDBNull(dr.Item("IRSHARIPTALFLAG"), 0)
            Me.IRSHARKAYNAK = IfDBNull(dr.Item("IRSHARKAYNAK"), 0)
            Me.IRSHARIADE = IfDBNull(dr.Item("IRSHARIADE"), 0)
            Me.IRSHARCARKOD = Replace(IfDBNull(dr.Item("IRSHARCARKOD"), ""), "'", " ")
            Me.IRSHARSIRANO = IfDBNull(dr.Item("IRSHARSIRANO"), 0)
            Me.IRSHARKODTIP = IfDBNull(dr.Item("IRSHARKODTIP"), 0)
            Me.IRSHARSTKKOD = Replace(IfDBNull(dr.Item("IRSHARSTKKOD"), ""), "'", " ")
            Me.IRSHARSTKCINS = Replace(IfDBNull(dr.Item("IRSHARSTKCINS"), ""), "'", " ")
            Me.IRSHARSTKBRM = Replace(IfDBNull(dr.Item("IRSHARSTKBRM"), ""), "'", " ")
            Me.IRSHARDEPOKOD = Replace(IfDBNull(dr.Item("IRSHARDEPOKOD"), ""), "'", " ")
            Me.IRSHARBARKOD = Replace(IfDBNull(dr.Item("IRSHARBARKOD"), ""), "'", " ")
            Me.IRSHARMIKTAR = IfDBNull(dr.Item("IRSHARMIKTAR"), 0)
            Me.IRSHARFIYTIP = Replace(IfDBNull(dr.Item("IRSHARFIYTIP"), ""), "'", " ")
            Me.IRSHARFIYAT = IfDBNull(dr.Item("IRSHARFIYAT"), 0)
            Me.IRSHARTUTAR = IfDBNull(dr.Item("IRSHARTUTAR"), 0)
            Me.IRSHARDOVKOD = Replace(IfDBNull(dr.Item("IRSHARDOVKOD"), ""), "'", " ")
            Me.IRSHARDOVTUR = Replace(IfDBNull(dr.Item("IRSHARDOVTUR"), ""), "'", " ")
            Me.IRSHARDOVTUTAR = IfDBNull(dr.Item("IRSHARDOVTUTAR"), 0)
            Me.IRSHARACIKLAMA = Replace(IfDBNull(dr.Item("IRSHARACIKLAMA"), ""), "'", " ")
            Me.IRSHARKDVYUZ = IfDBNull(dr.Item("IRSHARKDVYUZ"), 0)
            Me.IRSHARISKYUZ1 = IfDBNull(dr.Item("IRSHARISKYUZ1"), 0)
            Me.IRSHARISKYUZ2 = IfDBNull(dr.Item("IRSHARISKYUZ2"), 0)
            Me.IRSHARISKYTUT1 = IfDBNull(dr.Item("IRSHARISKYTUT1"), 0)
            Me.IRSHARISKYTUT2 = IfDBNull(dr.Item("IRSHARISKYTUT2"), 0)
            Me.IRSHARTOPLAMIND = IfDBNull(dr.Item("IRSHARTOPLAMIND"), 0)
            Me.IRSHARKDVMATRAH = IfDBNull(dr.Item("IRSHARKDVMATRAH"), 0)
            Me.IRSHARKDVTUTAR = IfDBNull(dr.Item("IRSHARKDVTUTAR"), 0)
            Me.IRSHARTOPLAMTUT = IfDBNull(dr.Item("IRSHARTOPLAMTUT"), 0)
            Me.IRSHARVADETAR = IfDBNull(dr.Item("IRSHARVADETAR"), DateSerial(1900, 1, 1))
            Me.IRSHARPARTINO = Replace(IfDBNull(dr.Item("IRSHARPARTINO"), ""), "'", " ")
            Me.IRSHARMASMER = Replace(IfDBNull(dr.Item("IRSHARMASMER"), ""), "'", " ")
            Me.IRSHARSERINO1 = Replace(IfDBNull(dr.Item("IRSHARSERINO1"), ""), "'", " ")
            Me.IRSHARSERINO2 = Replace(IfDBNull(dr.Item("IRSHARSERINO2"), ""), "'", " ")
            Me.IRSHARRB1 = IfDBNull(dr.Item("IRSHARRB1"), 0)
            Me.IRSHARRB2 = IfDBNull(dr.Item("IRSHARRB2"), 0)
            Me.IRSHARRB3 = IfDBNull(dr.Item("IRSHARRB3"), 0)
            Me.IRSHARRB4 = IfDBNull(dr.Item("IRSHARRB4"), 0)
            Me.IRSHARRB5 = IfDBNull(dr.Item("IRSHARRB5"), 0)
            Me.IRSHARTOPLAMMAS = IfDBNull(dr.Item("IRSHARTOPLAMMAS"), 0)
            Me.IRSHARNETTUTAR = IfDBNull(dr.Item("IRSHARNETTUTAR"), 0)
            Me.IRSHARNETFIYAT = IfDBNull(dr.Item("IRSHARNETFIYAT"), 0)
            Me.IRSHARMALIYET = IfDBNull(dr.Item("IRSHARMALIYET"), 0)
            Me.IRSHAROTVMATRAH = IfDBNull(dr.Item("IRSHAROTVMATRAH"), 0)
            Me.IRSHAROTVORAN = IfDBNull(dr.Item("IRSHAROTVORAN"), 0)
            Me.IRSHAROTVFIYAT = IfDBNull(dr.Item("IRSHAROTVFIYAT"), 0)
            Me.IRSHARTOPOTV = IfDBNull(dr.Item("IRSHARTOPOTV"), 0)
            Me.IRSHAROTVTUTAR = IfDBNull(dr.Item("IRSHAROTVTUTAR"), 0)
            Me.IRSHARDOVFIYAT = IfDBNull(dr.Item("IRSHARDOVFIYAT"), 0)
            Me.IRSHAREBTEN = IfDBNull(dr.Item("IRSHAREBTEN"), 0)
            Me.IRSHAREBTBOY = IfDBNull(dr.Item("IRSHAREBTBOY"), 0)
            Me.IRSHAREBTYUK = IfDBNull(dr.Item("IRSHAREBTYUK"), 0)
            Me.IRSHAREBTHCM = IfDBNull(dr.Item("IRSHAREBTHCM"), 0)
            Me.IRSHAREBTAGR = IfDBNull(dr.Item("IRSHAREBTAGR"), 0)
            Me.IRSHARMIKTAR2 = IfDBNull(dr.Item("IRSHARMIKTAR2"), 0)
            Me.IRSHARMIKTAR3 = IfDBNull(dr.Item("IRSHARMIKTAR3"), 0)
            Me.IRSHARMIKTAR4 = IfDBNull(dr.Item("IRSHARMIKTAR4"), 0)
            Me.IRSHARMIKTAR5 = IfDBNull(dr.Item("IRSHARMIKTAR5"), 0)
            Me.IRSHARISKYUZ3 = IfDBNull(dr.Item("IRSHARISKYUZ3"), 0)
            Me.IRSHARISKYUZ4 = IfDBNull(dr.Item("IRSHARISKYUZ4"), 0)
            Me.IRSHARISKYUZ5 = IfDBNull(dr.Item("IRSHARISKYUZ5"), 0)
            Me.IRSHARISKYTUT3 = IfDBNull(dr.Item("IRSHARISKYTUT3"), 0)
            Me.IRSHARISKYTUT4 = IfDBNull(dr.Item("IRSHARISKYTUT4"), 0)
            Me.IRSHARISKYTUT5 = IfDBNull(dr.Item("IRSHARISKYTUT5"), 0)
            Me.IRSHARISKGTUT1 = IfDBNull(dr.Item("IRSHARISKGTUT1"), 0)
            Me.IRSHARISKGTUT2 = IfDBNull(dr.Item("IRSHARISKGTUT2"), 0)
            Me.IRSHARISKGTUT3 = IfDBNull(dr.Item("IRSHARISKGTUT3"), 0)
            Me.IRSHARISKGTUT4 = IfDBNull(dr.Item("IRSHARISKGTUT4"), 0)
            Me.IRSHARISKGTUT5 = IfDBNull(dr.Item("IRSHARISKGTUT5"), 0)
            Me.IRSHARDIGERIND = IfDBNull(dr.Item("IRSHARDIGERIND"), 0)
            Me.IRSHARACIKLAMA1 = Replace(IfDBNull(dr.Item("IRSHARACIKLAMA1"), ""), "'", " ")
            Me.IRSHARACIKLAMA2 = Replace(IfDBNull(dr.Item("IRSHARACIKLAMA2"), ""), "'", " ")
            Me.IRSHARACIKLAMA3 = Replace(IfDBNull(dr.Item("IRSHARACIKLAMA3"), ""), "'", " ")
            Me.IRSHARSATKOD = Replace(IfDBNull(dr.Item("IRSHARSATKOD"), ""), "'", " ")
            Me.IRSHARODEMEKOD = Replace(IfDBNull(dr.Item("IRSHARODEMEKOD"), ""), "'", " ")
            Me.IRSHAROZKOD = Replace(IfDBNull(dr.Item("IRSHAROZKOD"), ""), "'", " ")
            ' The server's edit date is copied unchanged, so the local maximum read by the next
            ' incremental run matches the server's own stamps.
            Me.dteEditDate = IfDBNull(dr.Item("dteEditDate"), DateSerial(1899, 12, 30))

            'Silmek istersem
            cmdDBCe = New SqlServerCe.SqlCeCommand
            cmdDBCe.Connection = dbConnCE
            ' Clears the local row with this reference and line number so the Insert_Local call
            ' below replaces any old copy. Other lines of the same reference are kept. The insert
            ' stores the server's dteEditDate, which keeps the local MAX in step for the next
            ' incremental run.
            cmdDBCe.CommandText = "DELETE FROM tbIRSHAR WHERE IRSHARREFNO ='" & dr("IRSHARREFNO") & "' AND IRSHARSIRANO = " & Me.IRSHARSIRANO
            cmdDBCe.ExecuteNonQuery()
            ' A new local command is created and disposed for every row, in addition to the one
            ' Insert_Local creates.
            cmdDBCe.Dispose()

            'insert 
            Insert_Local()

        End While

        ' Once the reader is closed, dbConn can run other commands. Reaching this point means the
        ' loop finished, whatever the number of rows.
        dr.Close()

        ' True is set only after every row has been deleted and re-inserted. An exception inside
        ' the loop reaches the caller instead.
        bReturn = True

        If Not bStartDBConnect Then StopDBConn()

        Return (bReturn)

    End Function
    ''' <summary>
    ''' Resets every field to zero, an empty string or the fixed start date, so an instance never
    ''' holds Nothing in a String field. Passing bNoControl as True returns right after the reset,
    ''' so no local query runs and the table is not created.
    ''' </summary>
    Public Sub New(Optional ByVal bNoControl As Boolean = False)
        MyBase.New()

        IRSHARREFNO = 0
        ' IRSHARTAR and IRSHARVADETAR start at the same date that Select_Online and
        ' Download_All_FromServer use when those columns are null.
        IRSHARTAR = DateSerial(1900, 1, 1)
        IRSHARTIPI = 0
        IRSHARGCFLAG = 0
        IRSHARKAYONC = 0
        IRSHARIPTALFLAG = 0
        IRSHARKAYNAK = 0
        IRSHARIADE = 0
        IRSHARCARKOD = ""
        IRSHARSIRANO = 0
        IRSHARKODTIP = 0
        IRSHARSTKKOD = ""
        IRSHARSTKCINS = ""
        IRSHARSTKBRM = ""
        IRSHARDEPOKOD = ""
        IRSHARBARKOD = ""
        IRSHARMIKTAR = 0
        IRSHARFIYTIP = ""
        IRSHARFIYAT = 0
        IRSHARTUTAR = 0
        IRSHARDOVKOD = ""
        IRSHARDOVTUR = ""
        IRSHARDOVTUTAR = 0
        IRSHARACIKLAMA = ""
        IRSHARKDVYUZ = 0
        IRSHARISKYUZ1 = 0
        IRSHARISKYUZ2 = 0
        IRSHARISKYTUT1 = 0
        IRSHARISKYTUT2 = 0
        IRSHARTOPLAMIND = 0
        IRSHARKDVMATRAH = 0
        IRSHARKDVTUTAR = 0
        IRSHARTOPLAMTUT = 0
        IRSHARVADETAR = DateSerial(1900, 1, 1)
        IRSHARPARTINO = ""
        IRSHARMASMER = ""
        IRSHARSERINO1 = ""
        IRSHARSERINO2 = ""
        IRSHARRB1 = 0
        IRSHARRB2 = 0
        IRSHARRB3 = 0
        IRSHARRB4 = 0
        IRSHARRB5 = 0
        IRSHARTOPLAMMAS = 0
        IRSHARNETTUTAR = 0
        IRSHARNETFIYAT = 0
        IRSHARMALIYET = 0
        IRSHAROTVMATRAH = 0
        IRSHAROTVORAN = 0
        IRSHAROTVFIYAT = 0
        IRSHARTOPOTV = 0
        IRSHAROTVTUTAR = 0
        IRSHARDOVFIYAT = 0
        IRSHAREBTEN = 0
        IRSHAREBTBOY = 0
        IRSHAREBTYUK = 0
        IRSHAREBTHCM = 0
        IRSHAREBTAGR = 0
        IRSHARMIKTAR2 = 0
        IRSHARMIKTAR3 = 0
        IRSHARMIKTAR4 = 0
        IRSHARMIKTAR5 = 0
        IRSHARISKYUZ3 = 0
        IRSHARISKYUZ4 = 0
        IRSHARISKYUZ5 = 0
        IRSHARISKYTUT3 = 0
        IRSHARISKYTUT4 = 0
        IRSHARISKYTUT5 = 0
        IRSHARISKGTUT1 = 0
        IRSHARISKGTUT2 = 0
        IRSHARISKGTUT3 = 0
        IRSHARISKGTUT4 = 0
        IRSHARISKGTUT5 = 0
        IRSHARDIGERIND = 0
        IRSHARACIKLAMA1 = ""
        IRSHARACIKLAMA2 = ""
        IRSHARACIKLAMA3 = ""
        IRSHARSATKOD = ""
        IRSHARODEMEKOD = ""
        IRSHAROZKOD = ""
        ' dteEditDate starts at the fixed start date, not at the null fallback used by the
        ' readers.
        Me.dteEditDate = DateSerial(1900, 1, 1)

        If bNoControl Then
            Exit Sub
        End If

        ' If the local connection is closed, the check is skipped without a message and tbIRSHAR
        ' is not created. Local methods called later then fail if the table is missing.
        If dbConnCE.State <> ConnectionState.Open Then Exit Sub

        Dim drDBCe As SqlServerCe.SqlCeDataReader
        Dim bTableExist As Boolean
        Dim cmdDBCe As New SqlServerCe.SqlCeCommand

        bTableExist = False

        With cmdDBCe
            .Connection = dbConnCE
            ' The table name is compared as a literal string, so it must match the name used in
            ' CreateTable_Local. Any returned row counts as proof that the table exists.
            .CommandText = "SELECT * FROM INFORMATION_SCHEMA.TABLES WHERE TABLE_NAME ='tbIRSHAR'"
            drDBCe = .ExecuteReader()
            If drDBCe.Read Then
                bTableExist = True
            End If
            drDBCe.Close()
            drDBCe.Dispose()
            .Dispose()

        End With

        ' CreateTable_Local runs only when the query found nothing, so its CREATE TABLE is not
        ' sent against an existing table.
        If Not bTableExist Then
            CreateTable_Local()
        End If

        Me.dteEditDate = DateSerial(1900, 1, 1)

    End Sub

End Class
