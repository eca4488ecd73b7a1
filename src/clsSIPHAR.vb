Option Strict Off
Option Explicit On
Imports System.Data.SqlClient
Imports System.Data.SqlServerCe

Partial Public Class clsSIPHAR
	
	''' <summary>
	''' One tbSIPHAR row held in memory. Each public field has a column of the same name. Adding a
	''' field means changing the CREATE TABLE text, the INSERT column list and the VALUES list
	''' together.
	''' </summary>
	Public SIPHARTAR As Date
	''' <summary>
	''' Long fields are stored in INT columns, so their values must fit in 32 bits for the insert to
	''' succeed.
	''' </summary>
	Public SIPHARREFNO As Long
	''' <summary>
	''' Each Long field is written with CStr as an unquoted number in the VALUES list, so a value of
	''' 7 is sent as 7. A new object sends 0, which is the same value the INT column would default
	''' to.
	''' </summary>
	Public SIPHARTIPI As Long
	Public SIPHARGCFLAG As Long
	Public SIPHARAKFLAG As Long
	Public SIPHARKAYONC As Long
	Public SIPHARKAYNAK As Long
	''' <summary>
	''' Each String field goes into an nVARCHAR column of fixed width. This one and most code fields
	''' are 40 wide. The width counts the stored text after Trim, not the SQL literal. For example,
	''' a value of " A'B " is trimmed to A'B, sent as 'A''B', and stored as three characters, so
	''' quote doubling never uses up column width.
	''' </summary>
	Public SIPHARCARKOD As String
	''' <summary>
	''' SIPHAREVRAKNO has a column only 15 characters wide, against 40 for the code fields around
	''' it. A trimmed value longer than that does not fit the column, and nothing in this class
	''' shortens it first.
	''' </summary>
	Public SIPHAREVRAKNO As String
	Public SIPHARSIRANO As Long
	Public SIPHARKODTIP As Long
	''' <summary>
	''' SIPHARSTKKOD is 40 wide, SIPHARSTKCINS is 80 and SIPHARSTKBRM is only 10. These widths are
	''' set only in the CREATE TABLE text, so storing wider values means changing that text as well
	''' as what callers put in the field.
	''' </summary>
	Public SIPHARSTKKOD As String
	Public SIPHARSTKCINS As String
	Public SIPHARSTKBRM As String
	Public SIPHARDEPOKOD As String
	Public SIPHARBARKOD As String
	Public SIPHAROZDESKOD As String
	Public SIPHARBENZERKOD As String
	''' <summary>
	''' Double fields reach FLOAT columns through CommaToPoint and are placed in the SQL text
	''' without quotes. Whatever CommaToPoint returns must therefore read to the engine as one
	''' numeric literal. A separator that the engine took as a list comma would shift every later
	''' value by one column.
	''' </summary>
	Public SIPHARMIKTAR As Double
	Public SIPHARMIKTAR2 As Double
	Public SIPHARMIKTAR3 As Double
	Public SIPHARMIKTAR4 As Double
	Public SIPHARMIKTAR5 As Double
	''' <summary>
	''' SIPHARFIYTIP has the narrowest text column in the table, at seven characters.
	''' </summary>
	Public SIPHARFIYTIP As String
	Public SIPHARFIYAT As Double
	Public SIPHARTUTAR As Double
	''' <summary>
	''' SIPHARDOVKOD and SIPHARDOVTUR, like SIPHAROZKOD and SIPHARSTKBRM, have ten-character
	''' columns.
	''' </summary>
	Public SIPHARDOVKOD As String
	Public SIPHARDOVTUR As String
	Public SIPHARDOVTUTAR As Double
	Public SIPHAROZKOD As String
	''' <summary>
	''' SIPHARACIKLAMA and the three numbered SIPHARACIKLAMA fields below each take up to 80
	''' characters after trimming.
	''' </summary>
	Public SIPHARACIKLAMA As String
	Public SIPHARKDVYUZ As Double
	Public SIPHARISKYUZ1 As Double
	Public SIPHARISKYUZ2 As Double
	Public SIPHARISKYUZ3 As Double
	Public SIPHARISKYUZ4 As Double
	Public SIPHARISKYUZ5 As Double
	Public SIPHARISKYTUT1 As Double
	Public SIPHARISKYTUT2 As Double
	Public SIPHARISKYTUT3 As Double
	Public SIPHARISKYTUT4 As Double
	Public SIPHARISKYTUT5 As Double
	Public SIPHARISKGTUT1 As Double
	Public SIPHARISKGTUT2 As Double
	Public SIPHARISKGTUT3 As Double
	Public SIPHARISKGTUT4 As Double
	Public SIPHARISKGTUT5 As Double
	Public SIPHARDIGERIND As Double
	Public SIPHARTOPLAMIND As Double
	Public SIPHARKDVMATRAH As Double
	Public SIPHARKDVTUTAR As Double
	Public SIPHARTOPLAMTUT As Double
	''' <summary>
	''' Date fields go through SQLDateTime into DATETIME columns. Every Date field is in the INSERT
	''' list, so a field the caller never sets is still sent, carrying the Date default. The DEFAULT
	''' 0 on these columns therefore never applies to rows added by Insert_Local.
	''' </summary>
	Public SIPHARVADETAR As Date
	Public SIPHARACIKLAMA1 As String
	Public SIPHARACIKLAMA2 As String
	Public SIPHARACIKLAMA3 As String
	Public SIPHARPARTINO As String
	Public SIPHARMASMER As String
	Public SIPHARSERINO1 As String
	Public SIPHARSERINO2 As String
	''' <summary>
	''' SIPHARRB1 to SIPHARRB5 are Long fields stored in INT columns. They are written with CStr
	''' like the other whole-number fields, so the 32-bit limit applies to each of them.
	''' </summary>
	Public SIPHARRB1 As Long
	Public SIPHARRB2 As Long
	Public SIPHARRB3 As Long
	Public SIPHARRB4 As Long
	Public SIPHARRB5 As Long
	Public SIPHARSATKOD As String
	Public SIPHARODEMEKOD As String
	Public SIPHARTOPLAMMAS As Double
	Public SIPHARNETTUTAR As Double
	Public SIPHARNETFIYAT As Double
	Public SIPHARTERMINTAR As Date
	Public SIPHARREZERVFLAG As Long
	Public SIPHARKARSILAFLAG As Long
	''' <summary>
	''' SIPHARTAKIPNO has a column only 15 characters wide, the same as SIPHAREVRAKNO.
	''' </summary>
	Public SIPHARTAKIPNO As String
	Public SIPHARTESFLAG As Long
	''' <summary>
	''' SIPHARTESSONTAR is one of the Date fields sent through SQLDateTime. It follows the same rule
	''' as SIPHARVADETAR: an unset value is still written, not left to the column default.
	''' </summary>
	Public SIPHARTESSONTAR As Date
	Public SIPHARTESMIKTAR As Double
	Public SIPHARTESMIKTAR2 As Double
	Public SIPHARTESMIKTAR3 As Double
	Public SIPHARTESMIKTAR4 As Double
	Public SIPHARTESMIKTAR5 As Double
	''' <summary>
	''' The SIPHARKALMIKTAR fields, like the SIPHARTESMIKTAR fields above them, are separate stored
	''' values. Neither Insert_Local nor the table derives one group from another, so callers must
	''' fill in each one they need.
	''' </summary>
	Public SIPHARKALMIKTAR As Double
	Public SIPHARKALMIKTAR2 As Double
	Public SIPHARKALMIKTAR3 As Double
	Public SIPHARKALMIKTAR4 As Double
	Public SIPHARKALMIKTAR5 As Double
	Public SIPHAROTVMATRAH As Double
	Public SIPHAROTVORAN As Double
	Public SIPHAROTVFIYAT As Double
	Public SIPHARTOPOTV As Double
	Public SIPHAROTVTUTAR As Double
	Public SIPHARDOVFIYAT As Double
	Public SIPHAREBTEN As Double
	Public SIPHAREBTBOY As Double
	Public SIPHAREBTYUK As Double
	Public SIPHAREBTHCM As Double
	Public SIPHAREBTAGR As Double
	''' <summary>
	''' SIPHAREKCHAR1 and SIPHAREKCHAR2 take up to 80 characters. The SIPHAREK fields after them
	''' follow the same Long, Date and Double handling as the fields earlier in the class.
	''' </summary>
	Public SIPHAREKCHAR1 As String
	Public SIPHAREKCHAR2 As String
	Public SIPHAREKINT1 As Long
	Public SIPHAREKINT2 As Long
	Public SIPHAREKDATE1 As Date
	Public SIPHAREKDATE2 As Date
	Public SIPHAREKTUT1 As Double
	Public SIPHAREKTUT2 As Double
	Public SIPHAREKMIK1 As Double
	Public SIPHAREKMIK2 As Double
	Public SIPHAREKDOVTUT1 As Double
	Public SIPHAREKDOVTUT2 As Double
	Public SIPHAREKORAN1 As Double
	Public SIPHAREKORAN2 As Double
    ''' <summary>
    ''' Written to the table exactly as set by the caller. A new object starts at 0, which matches
    ''' the column default.
    ''' </summary>
    Public bTransfer As Long
    ''' <summary>
    ''' Runs CREATE TABLE with no check for an existing table. A second call on the same database
    ''' throws from ExecuteNonQuery. The function never assigns a return value, so it returns
    ''' Nothing, and failures show only as exceptions.
    ''' </summary>
    Public Function CreateTable_Local() As Object
        ' The command is created with no connection and is bound to dbConnCE below. All further
        ' work on this object happens inside the With block, and Finally releases it, so nothing
        ' outlives the call.
        Dim dbCom As New SqlCeCommand

        With dbCom
            ' CreateTable_Local and Insert_Local both use dbConnCE. The table is created in
            ' whatever database that connection points to, and inserts work only while they go
            ' through a connection to that same database.
            .Connection = dbConnCE
            ' MID is an identity key filled in by the engine. That is why the class has no field
            ' for it and Insert_Local leaves it out.
            .CommandText = "CREATE TABLE tbSIPHAR(MID INT IDENTITY(1,1) PRIMARY KEY ,SIPHARTAR DATETIME DEFAULT 0 " & _
                " ,SIPHARREFNO INT DEFAULT 0 ,SIPHARTIPI INT DEFAULT 0 ,SIPHARGCFLAG INT DEFAULT 0 ,SIPHARAKFLAG INT DEFAULT 0 " & _
                ",SIPHARKAYONC INT DEFAULT 0 ,SIPHARKAYNAK INT DEFAULT 0 ,SIPHARCARKOD nVARCHAR(40)  DEFAULT '' " & _
                ",SIPHAREVRAKNO nVARCHAR(15)  DEFAULT ''" & _
                ",SIPHARSIRANO INT DEFAULT 0 ,SIPHARKODTIP INT DEFAULT 0 ,SIPHARSTKKOD nVARCHAR(40)  DEFAULT ''" & _
                ",SIPHARSTKCINS nVARCHAR(80)  DEFAULT '',SIPHARSTKBRM nVARCHAR(10)  DEFAULT ''" & _
                ",SIPHARDEPOKOD nVARCHAR(40)  DEFAULT '' ,SIPHARBARKOD nVARCHAR(40)  DEFAULT ''" & _
                ",SIPHAROZDESKOD nVARCHAR(40)  DEFAULT '',SIPHARBENZERKOD nVARCHAR(40)  DEFAULT ''" & _
                ",SIPHARMIKTAR FLOAT DEFAULT 0 ,SIPHARMIKTAR2 FLOAT DEFAULT 0 ,SIPHARMIKTAR3 FLOAT DEFAULT 0 " & _
                ",SIPHARMIKTAR4 FLOAT DEFAULT 0  ,SIPHARMIKTAR5 FLOAT DEFAULT 0 ,SIPHARFIYTIP nVARCHAR(7)  DEFAULT ''" & _
                ",SIPHARFIYAT FLOAT DEFAULT 0 ,SIPHARTUTAR FLOAT DEFAULT 0 ,SIPHARDOVKOD nVARCHAR(10)  DEFAULT ''" & _
                ",SIPHARDOVTUR nVARCHAR(10)  DEFAULT ''" & _
                ",SIPHARDOVTUTAR FLOAT DEFAULT 0  ,SIPHAROZKOD nVARCHAR(10)  DEFAULT '',SIPHARACIKLAMA nVARCHAR(80)  DEFAULT ''" & _
                ",SIPHARKDVYUZ FLOAT DEFAULT 0 ,SIPHARISKYUZ1 FLOAT DEFAULT 0 ,SIPHARISKYUZ2 FLOAT DEFAULT 0 " & _
                ",SIPHARISKYUZ3 FLOAT DEFAULT 0 ,SIPHARISKYUZ4 FLOAT DEFAULT 0  ,SIPHARISKYUZ5 FLOAT DEFAULT 0 " & _
                ",SIPHARISKYTUT1 FLOAT DEFAULT 0 ,SIPHARISKYTUT2 FLOAT DEFAULT 0 ,SIPHARISKYTUT3 FLOAT DEFAULT 0 " & _
                ",SIPHARISKYTUT4 FLOAT DEFAULT 0 ,SIPHARISKYTUT5 FLOAT DEFAULT 0 ,SIPHARISKGTUT1 FLOAT DEFAULT 0 " & _
                " ,SIPHARISKGTUT2 FLOAT DEFAULT 0 ,SIPHARISKGTUT3 FLOAT DEFAULT 0 ,SIPHARISKGTUT4 FLOAT DEFAULT 0 " & _
                ",SIPHARISKGTUT5 FLOAT DEFAULT 0 ,SIPHARDIGERIND FLOAT DEFAULT 0 ,SIPHARTOPLAMIND FLOAT DEFAULT 0 " & _
                ",SIPHARKDVMATRAH FLOAT DEFAULT 0  ,SIPHARKDVTUTAR FLOAT DEFAULT 0 ,SIPHARTOPLAMTUT FLOAT DEFAULT 0 " & _
                ",SIPHARVADETAR DATETIME DEFAULT 0 ,SIPHARACIKLAMA1 nVARCHAR(80)  DEFAULT ''" & _
                ",SIPHARACIKLAMA2 nVARCHAR(80)  DEFAULT '',SIPHARACIKLAMA3 nVARCHAR(80)  DEFAULT ''" & _
                ",SIPHARPARTINO nVARCHAR(40)  DEFAULT '' ,SIPHARMASMER nVARCHAR(40)  DEFAULT ''" & _
                ",SIPHARSERINO1 nVARCHAR(40)  DEFAULT '',SIPHARSERINO2 nVARCHAR(40)  DEFAULT ''" & _
                ",SIPHARRB1 INT DEFAULT 0 ,SIPHARRB2 INT DEFAULT 0 ,SIPHARRB3 INT DEFAULT 0 " & _
                ",SIPHARRB4 INT DEFAULT 0  ,SIPHARRB5 INT DEFAULT 0 " & _
                ",SIPHARSATKOD nVARCHAR(40)  DEFAULT '',SIPHARODEMEKOD nVARCHAR(40)  DEFAULT ''" & _
                ",SIPHARTOPLAMMAS FLOAT DEFAULT 0 ,SIPHARNETTUTAR FLOAT DEFAULT 0 ,SIPHARNETFIYAT FLOAT DEFAULT 0 " & _
                ",SIPHARTERMINTAR DATETIME DEFAULT 0  ,SIPHARREZERVFLAG INT DEFAULT 0 ,SIPHARKARSILAFLAG INT DEFAULT 0 " & _
                ",SIPHARTAKIPNO nVARCHAR(15)  DEFAULT '',SIPHARTESFLAG INT DEFAULT 0 ,SIPHARTESSONTAR DATETIME DEFAULT 0 " & _
                ",SIPHARTESMIKTAR FLOAT DEFAULT 0 ,SIPHARTESMIKTAR2 FLOAT DEFAULT 0  ,SIPHARTESMIKTAR3 FLOAT DEFAULT 0 " & _
                ",SIPHARTESMIKTAR4 FLOAT DEFAULT 0 ,SIPHARTESMIKTAR5 FLOAT DEFAULT 0 ,SIPHARKALMIKTAR FLOAT DEFAULT 0 " & _
                ",SIPHARKALMIKTAR2 FLOAT DEFAULT 0 ,SIPHARKALMIKTAR3 FLOAT DEFAULT 0 ,SIPHARKALMIKTAR4 FLOAT DEFAULT 0 " & _
                " ,SIPHARKALMIKTAR5 FLOAT DEFAULT 0 ,SIPHAROTVMATRAH FLOAT DEFAULT 0 ,SIPHAROTVORAN FLOAT DEFAULT 0 " & _
                ",SIPHAROTVFIYAT FLOAT DEFAULT 0 ,SIPHARTOPOTV FLOAT DEFAULT 0 ,SIPHAROTVTUTAR FLOAT DEFAULT 0 " & _
                ",SIPHARDOVFIYAT FLOAT DEFAULT 0  ,SIPHAREBTEN FLOAT DEFAULT 0 ,SIPHAREBTBOY FLOAT DEFAULT 0 " & _
                ",SIPHAREBTYUK FLOAT DEFAULT 0 ,SIPHAREBTHCM FLOAT DEFAULT 0 ,SIPHAREBTAGR FLOAT DEFAULT 0 " & _
                ",SIPHAREKCHAR1 nVARCHAR(80)  DEFAULT '',SIPHAREKCHAR2 nVARCHAR(80)  DEFAULT '' " & _
                ",SIPHAREKINT1 INT DEFAULT 0 ,SIPHAREKINT2 INT DEFAULT 0 ,SIPHAREKDATE1 DATETIME DEFAULT 0 " & _
                ",SIPHAREKDATE2 DATETIME DEFAULT 0 ,SIPHAREKTUT1 FLOAT DEFAULT 0 ,SIPHAREKTUT2 FLOAT DEFAULT 0 " & _
                ",SIPHAREKMIK1 FLOAT DEFAULT 0  ,SIPHAREKMIK2 FLOAT DEFAULT 0 ,SIPHAREKDOVTUT1 FLOAT DEFAULT 0 " & _
                ",SIPHAREKDOVTUT2 FLOAT DEFAULT 0 " & _
                ",SIPHAREKORAN1 FLOAT DEFAULT 0 ,SIPHAREKORAN2 FLOAT DEFAULT 0 " & _
                ",bTransfer INT DEFAULT 0" & _
                ",dteEditDate DATETIME DEFAULT 0" & _
                ")"
            ' The Finally disposes the command whether ExecuteNonQuery succeeds or throws. An
            ' engine error is not caught here, so it still reaches the caller after the command
            ' has been released.
            Try
                .ExecuteNonQuery()
            Finally
                ' Once disposed, the command is not reused. Each call to this function builds and
                ' runs its own command.
                .Dispose()
            End Try
        End With

    End Function

    ''' <summary>
    ''' Adds a new row on every call and does no duplicate check, so saving the same object twice
    ''' gives two rows with different MID values. tbSIPHAR must already exist. The function returns
    ''' Nothing.
    ''' </summary>
    Public Function Insert_Local() As Object
        ' A fresh command is built on every call, so two calls share only dbConnCE and no command
        ' text or state.
        Dim dbCom As New SqlCeCommand

        ' The INSERT below pairs its column list with its VALUES list by position, not by name.
        ' For example, SIPHARCARKOD is eighth in both lists, after SIPHARTAR and six Long fields.
        ' Adding, moving or removing an entry in one list without the same change in the other
        ' shifts every later value into the wrong column. That can fail on a type mismatch, or
        ' store data silently in the wrong place when the types happen to agree.
        With dbCom
            ' dbConnCE must already be open. The command is only attached to it here and does not
            ' open it.
            .Connection = dbConnCE
            ' Text values are trimmed and each single quote is doubled, so a quote inside a value
            ' stays within its SQL literal. A string field left as Nothing is stored as ''.
            ' Leading and trailing spaces are never stored.
            .CommandText = "INSERT INTO tbSIPHAR " & _
                "(SIPHARTAR, SIPHARREFNO,SIPHARTIPI,SIPHARGCFLAG,SIPHARAKFLAG,SIPHARKAYONC,SIPHARKAYNAK,SIPHARCARKOD," & _
                " SIPHAREVRAKNO,SIPHARSIRANO,SIPHARKODTIP,SIPHARSTKKOD,SIPHARSTKCINS,SIPHARSTKBRM,SIPHARDEPOKOD," & _
                " SIPHARBARKOD,SIPHAROZDESKOD,SIPHARBENZERKOD,SIPHARMIKTAR,SIPHARMIKTAR2,SIPHARMIKTAR3,SIPHARMIKTAR4," & _
                " SIPHARMIKTAR5,SIPHARFIYTIP,SIPHARFIYAT,SIPHARTUTAR,SIPHARDOVKOD,SIPHARDOVTUR,SIPHARDOVTUTAR," & _
                " SIPHAROZKOD,SIPHARACIKLAMA,SIPHARKDVYUZ,SIPHARISKYUZ1,SIPHARISKYUZ2,SIPHARISKYUZ3,SIPHARISKYUZ4," & _
                " SIPHARISKYUZ5,SIPHARISKYTUT1,SIPHARISKYTUT2,SIPHARISKYTUT3,SIPHARISKYTUT4,SIPHARISKYTUT5,SIPHARISKGTUT1," & _
                " SIPHARISKGTUT2,SIPHARISKGTUT3,SIPHARISKGTUT4,SIPHARISKGTUT5,SIPHARDIGERIND,SIPHARTOPLAMIND,SIPHARKDVMATRAH," & _
                " SIPHARKDVTUTAR,SIPHARTOPLAMTUT,SIPHARVADETAR,SIPHARACIKLAMA1,SIPHARACIKLAMA2,SIPHARACIKLAMA3,SIPHARPARTINO," & _
                " SIPHARMASMER,SIPHARSERINO1,SIPHARSERINO2,SIPHARRB1,SIPHARRB2,SIPHARRB3,SIPHARRB4," & _
                " SIPHARRB5,SIPHARSATKOD,SIPHARODEMEKOD,SIPHARTOPLAMMAS,SIPHARNETTUTAR,SIPHARNETFIYAT,SIPHARTERMINTAR," & _
                " SIPHARREZERVFLAG,SIPHARKARSILAFLAG,SIPHARTAKIPNO,SIPHARTESFLAG,SIPHARTESSONTAR,SIPHARTESMIKTAR,SIPHARTESMIKTAR2," & _
                " SIPHARTESMIKTAR3,SIPHARTESMIKTAR4,SIPHARTESMIKTAR5,SIPHARKALMIKTAR,SIPHARKALMIKTAR2,SIPHARKALMIKTAR3,SIPHARKALMIKTAR4," & _
                " SIPHARKALMIKTAR5,SIPHAROTVMATRAH,SIPHAROTVORAN,SIPHAROTVFIYAT,SIPHARTOPOTV,SIPHAROTVTUTAR,SIPHARDOVFIYAT," & _
                " SIPHAREBTEN,SIPHAREBTBOY,SIPHAREBTYUK,SIPHAREBTHCM,SIPHAREBTAGR,SIPHAREKCHAR1,SIPHAREKCHAR2," & _
                " SIPHAREKINT1,SIPHAREKINT2,SIPHAREKDATE1,SIPHAREKDATE2,SIPHAREKTUT1,SIPHAREKTUT2,SIPHAREKMIK1," & _
                " SIPHAREKMIK2,SIPHAREKDOVTUT1,SIPHAREKDOVTUT2,SIPHAREKORAN1,SIPHAREKORAN2,bTransfer) " & _
                "VALUES (" & SQLDateTime(SIPHARTAR) & ", " & CStr(SIPHARREFNO) & "," & CStr(SIPHARTIPI) & "," & CStr(SIPHARGCFLAG) & "," & CStr(SIPHARAKFLAG) & "," & CStr(SIPHARKAYONC) & "," & CStr(SIPHARKAYNAK) & ",'" & Replace(Trim(SIPHARCARKOD), "'", "''") & "', '" & Replace(Trim(SIPHAREVRAKNO), "'", "''") & "'," & CStr(SIPHARSIRANO) & "," & CStr(SIPHARKODTIP) & ",'" & Replace(Trim(SIPHARSTKKOD), "'", "''") & "','" & Replace(Trim(SIPHARSTKCINS), "'", "''") & "','" & Replace(Trim(SIPHARSTKBRM), "'", "''") & "','" & Replace(Trim(SIPHARDEPOKOD), "'", "''") & "', '" & Replace(Trim(SIPHARBARKOD), "'", "''") & "','" & Replace(Trim(SIPHAROZDESKOD), "'", "''") & "','" & Replace(Trim(SIPHARBENZERKOD), "'", "''") & "'," & CommaToPoint(SIPHARMIKTAR) & "," & CommaToPoint(SIPHARMIKTAR2) & "," & CommaToPoint(SIPHARMIKTAR3) & "," & CommaToPoint(SIPHARMIKTAR4) & ", " & CommaToPoint(SIPHARMIKTAR5) & ",'" & Replace(Trim(SIPHARFIYTIP), "'", "''") & "'," & CommaToPoint(SIPHARFIYAT) & "," & CommaToPoint(SIPHARTUTAR) & ",'" & Replace(Trim(SIPHARDOVKOD), "'", "''") & "','" & Replace(Trim(SIPHARDOVTUR), "'", "''") & "'," & CommaToPoint(SIPHARDOVTUTAR) & ", '" & Replace(Trim(SIPHAROZKOD), "'", "''") & "','" & Replace(Trim(SIPHARACIKLAMA), "'", "''") & "'," & CommaToPoint(SIPHARKDVYUZ) & "," & CommaToPoint(SIPHARISKYUZ1) & "," & CommaToPoint(SIPHARISKYUZ2) & "," & CommaToPoint(SIPHARISKYUZ3) & "," & CommaToPoint(SIPHARISKYUZ4) & ", " & CommaToPoint(SIPHARISKYUZ5) & "," & CommaToPoint(SIPHARISKYTUT1) & "," & CommaToPoint(SIPHARISKYTUT2) & "," & CommaToPoint(SIPHARISKYTUT3) & "," & CommaToPoint(SIPHARISKYTUT4) & "," & CommaToPoint(SIPHARISKYTUT5) & "," & CommaToPoint(SIPHARISKGTUT1) & ", " & CommaToPoint(SIPHARISKGTUT2) & "," & CommaToPoint(SIPHARISKGTUT3) & "," & CommaToPoint(SIPHARISKGTUT4) & "," & CommaToPoint(SIPHARISKGTUT5) & "," & CommaToPoint(SIPHARDIGERIND) & "," & CommaToPoint(SIPHARTOPLAMIND) & "," & CommaToPoint(SIPHARKDVMATRAH) & ", " & CommaToPoint(SIPHARKDVTUTAR) & "," & CommaToPoint(SIPHARTOPLAMTUT) & "," & SQLDateTime(SIPHARVADETAR) & ",'" & Replace(Trim(SIPHARACIKLAMA1), "'", "''") & "','" & Replace(Trim(SIPHARACIKLAMA2), "'", "''") & "','" & Replace(Trim(SIPHARACIKLAMA3), "'", "''") & "','" & Replace(Trim(SIPHARPARTINO), "'", "''") & "', '" & Replace(Trim(SIPHARMASMER), "'", "''") & "','" & Replace(Trim(SIPHARSERINO1), "'", "''") & "','" & Replace(Trim(SIPHARSERINO2), "'", "''") & "'," & CStr(SIPHARRB1) & "," & CStr(SIPHARRB2) & "," & CStr(SIPHARRB3) & "," & CStr(SIPHARRB4) & ", " & CStr(SIPHARRB5) & ",'" & Replace(Trim(SIPHARSATKOD), "'", "''") & "','" & Replace(Trim(SIPHARODEMEKOD), "'", "''") & "'," & CommaToPoint(SIPHARTOPLAMMAS) & "," & CommaToPoint(SIPHARNETTUTAR) & "," & CommaToPoint(SIPHARNETFIYAT) & "," & SQLDateTime(SIPHARTERMINTAR) & ", " & CStr(SIPHARREZERVFLAG) & "," & CStr(SIPHARKARSILAFLAG) & ",'" & Replace(Trim(SIPHARTAKIPNO), "'", "''") & "'," & CStr(SIPHARTESFLAG) & "," & SQLDateTime(SIPHARTESSONTAR) & "," & CommaToPoint(SIPHARTESMIKTAR) & "," & CommaToPoint(SIPHARTESMIKTAR2) & ", " & CommaToPoint(SIPHARTESMIKTAR3) & "," & CommaToPoint(SIPHARTESMIKTAR4) & "," & CommaToPoint(SIPHARTESMIKTAR5) & "," & CommaToPoint(SIPHARKALMIKTAR) & "," & CommaToPoint(SIPHARKALMIKTAR2) & "," & CommaToPoint(SIPHARKALMIKTAR3) & "," & CommaToPoint(SIPHARKALMIKTAR4) & ", " & CommaToPoint(SIPHARKALMIKTAR5) & "," & CommaToPoint(SIPHAROTVMATRAH) & "," & CommaToPoint(SIPHAROTVORAN) & "," & CommaToPoint(SIPHAROTVFIYAT) & "," & CommaToPoint(SIPHARTOPOTV) & "," & CommaToPoint(SIPHAROTVTUTAR) & "," & CommaToPoint(SIPHARDOVFIYAT) & ", " & CommaToPoint(SIPHAREBTEN) & "," & CommaToPoint(SIPHAREBTBOY) & "," & CommaToPoint(SIPHAREBTYUK) & "," & CommaToPoint(SIPHAREBTHCM) & "," & CommaToPoint(SIPHAREBTAGR) & ",'" & Replace(Trim(SIPHAREKCHAR1), "'", "''") & "','" & Replace(Trim(SIPHAREKCHAR2), "'", "''") & "', " & CStr(SIPHAREKINT1) & "," & CStr(SIPHAREKINT2) & "," & SQLDateTime(SIPHAREKDATE1) & "," & SQLDateTime(SIPHAREKDATE2) & "," & CommaToPoint(SIPHAREKTUT1) & "," & CommaToPoint(SIPHAREKTUT2) & "," & CommaToPoint(SIPHAREKMIK1) & ", " & CommaToPoint(SIPHAREKMIK2) & "," & CommaToPoint(SIPHAREKDOVTUT1) & "," & CommaToPoint(SIPHAREKDOVTUT2) & "," & CommaToPoint(SIPHAREKORAN1) & "," & CommaToPoint(SIPHAREKORAN2) & "," & CStr(bTransfer) & ")"

            ' MID and dteEditDate are the only table columns left out of the INSERT. MID receives
            ' the next identity value, and dteEditDate always takes its column default, because
            ' the class has no field for it. The row count from ExecuteNonQuery is discarded, so
            ' callers cannot tell from the return value whether a row was written. Success shows
            ' only as the absence of an exception.
            Try
                ' A missing tbSIPHAR table, or a Long value outside the INT range, shows up here
                ' as an exception from the engine. Finally then disposes the command, and the
                ' exception passes on to the caller unchanged.
                .ExecuteNonQuery()
            Finally
                ' Only the command is disposed. dbConnCE is left open for the next command.
                .Dispose()
            End Try
        End With

    End Function


End Class
