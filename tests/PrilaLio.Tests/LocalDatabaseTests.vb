''' <summary>The local database db.sdf through the program's own code, on the SQL CE stand-in (stubs/SqlServerCe).</summary>
Public Class LocalDatabaseTests
    Private Shared Sub NewDatabase()
        NewProgramFolder()
        Assert.True(CreateLocalDatabase())
    End Sub

    ''' <summary>A setting saved under another letter case updates the default row, as SQL CE compares text.</summary>
    <Fact>
    Public Sub SaveSettingUpdatesTheDefaultRowWhateverTheCase()
        Ui.Run(Sub()
                   NewDatabase()
                   Assert.Equal("1433", GetSetting("DBPort"))
                   Assert.True(SaveSetting("dbport", "1500"))
                   Assert.Equal("1500", GetSetting("DBPort"))
                   Assert.Empty(Messages)
               End Sub)
    End Sub

    ''' <summary>A data class writes, reads back and updates a row with a date, a number and Turkish text.</summary>
    <Fact>
    Public Sub DataClassReadsBackWhatItWrote()
        Ui.Run(Sub()
                   NewDatabase()
                   Dim lot As New clsPARTI()
                   lot.PARTIKOD = "LOT-ÇİĞ1"
                   lot.PARTIACIKLAMA = "Şeker ığdır üzümü öğle"
                   lot.PARTIBASTAR = New Date(2024, 3, 5, 14, 7, 9)
                   lot.PARTIKAYPROG = 42
                   lot.Insert_Local()

                   Dim back As New clsPARTI()
                   back.PARTIKOD = "lot-çiğ1"
                   Assert.True(back.Select_Local())
                   Assert.Equal("LOT-ÇİĞ1", back.PARTIKOD)
                   Assert.Equal("Şeker ığdır üzümü öğle", back.PARTIACIKLAMA)
                   Assert.Equal(New Date(2024, 3, 5, 14, 7, 9), back.PARTIBASTAR)
                   Assert.Equal(New Date(1900, 1, 1), back.PARTIBITTAR)
                   Assert.Equal(42L, back.PARTIKAYPROG)

                   back.PARTIKAYPROG = 7
                   back.PARTIBITTAR = New Date(2025, 12, 31, 23, 59, 59)
                   back.Update_Local()
                   Dim again As New clsPARTI()
                   again.PARTIKOD = "LOT-ÇİĞ1"
                   again.Select_Local()
                   Assert.Equal(7L, again.PARTIKAYPROG)
                   Assert.Equal(New Date(2025, 12, 31, 23, 59, 59), again.PARTIBITTAR)
                   Assert.Empty(Messages)
               End Sub)
    End Sub

    ''' <summary>The constructor's INFORMATION_SCHEMA check finds the table it created, so a second one keeps the rows.</summary>
    <Fact>
    Public Sub ClassConstructorCreatesItsTableOnlyOnce()
        Ui.Run(Sub()
                   NewDatabase()
                   Dim rate As New clsDOVHAR()
                   rate.DOVHARTAR = New Date(2024, 1, 5)
                   rate.DOVHARKOD = "USD"
                   rate.DOVHARTUR = "Döviz"
                   rate.DOVHARTUT = 32.25
                   rate.Insert_Local()

                   Dim back As New clsDOVHAR()
                   Assert.True(back.Select_Local(New Date(2024, 1, 5), "USD", "DÖVİZ"))
                   Assert.Equal(32.25, back.DOVHARTUT)
                   Assert.Empty(Messages)
               End Sub)
    End Sub

    ''' <summary>Compact and repair (DBServis) write a new db.sdf that keeps the rows and goes on numbering them.</summary>
    <Fact>
    Public Sub CompactAndRepairKeepTheRows()
        Ui.Run(Sub()
                   NewDatabase()
                   Assert.True(SaveSetting("PrinterIP", "127.0.0.1"))
                   For Each repair In {False, True}
                       dbConnCE.Close()
                       Assert.True(DBServis(repair))
                       Assert.False(File.Exists(sLocalDB & ".tmp"))
                       dbConnCE = ConnectSQLCe(sLocalDB)
                       Assert.Equal(ConnectionState.Open, dbConnCE.State)
                       Assert.Equal("127.0.0.1", GetSetting("PrinterIP"))
                       Assert.Equal("1.15", GetSetting("glb_Versiyon"))
                   Next
                   Assert.True(SaveSetting("glb_YeniAyar", "x"))
                   Assert.Equal("x", GetSetting("glb_YeniAyar"))
                   Assert.Empty(Messages)
               End Sub)
    End Sub

    ''' <summary>A db.sdf that is no database makes ConnectSQLCe give Nothing, which sends Main to the repair.</summary>
    <Fact>
    Public Sub ConnectingToABrokenFileGivesNothing()
        Ui.Run(Sub()
                   NewProgramFolder()
                   File.WriteAllText(sLocalDB, New String("x"c, 4096))
                   Assert.Null(ConnectSQLCe(sLocalDB))
                   Assert.False(DBServis(True))
                   Assert.True(File.Exists(sLocalDB))
                   Assert.Single(Messages)
               End Sub)
    End Sub

    ''' <summary>A database left at version 1.3 is brought to the last version: V1_1 alters every table while its
    ''' INFORMATION_SCHEMA reader is open, AddColumn adds the later columns.</summary>
    <Fact>
    Public Sub SchemaUpgradeFromAnOldVersionRunsThrough()
        Ui.Run(Sub()
                   NewDatabase()
                   glb_Versiyon = "1.3"
                   versiyon_kontrol()
                   Assert.Empty(Messages)
                   Assert.Equal("1.47", GetSetting("glb_Versiyon"))
               End Sub, 300)
    End Sub

    ''' <summary>Job 1: after the same upgrade the stock-row list layout (V1_19, V1_32, V1_35) holds each of its
    ''' ten columns once.</summary>
    <Fact>
    Public Sub SchemaUpgradeLeavesTheStockRowListWithEachColumnOnce()
        Ui.Run(Sub()
                   NewDatabase()
                   glb_Versiyon = "1.3"
                   versiyon_kontrol()
                   Assert.Equal(10, GetListIndexes(ListDesignStokSatir).Count)
               End Sub, 300)
    End Sub
End Class
