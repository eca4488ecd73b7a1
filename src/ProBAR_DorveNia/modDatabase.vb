Imports PrilaLio
Imports System.Data.SqlClient
Imports System.Data.SqlServerCe


Namespace Global.ProBAR_DorveNia
Partial Module modDatabase

#Region "Normal Functions"

    Public Function CompactDatabase() As Boolean
        On Error GoTo hata
        Dim engine As SqlCeEngine
        Dim sPath As String
        Dim sTarget As String

        sPath = sLocalDB
        sTarget = sLocalDB & ".tmp"
        engine = New SqlCeEngine("Data Source = " & sPath)
        CompactDatabase = False
        ' A leftover .tmp file is removed first, because compacting into an existing file fails.
        If System.IO.File.Exists(sTarget) = True Then
            System.IO.File.Delete(sTarget)
        End If
        ' Compacting needs the database file free, so the shared connection is closed first, and
        ' the loop waits until it reports Closed.
        dbConnCE.Close()
        Do Until dbConnCE.State = ConnectionState.Closed
            System.Windows.Forms.Application.DoEvents()
        Loop
        engine.Compact("Data Source = " & sTarget)
        engine.Dispose()
        System.IO.File.Delete(sPath)
        System.IO.File.Move(sTarget, sPath)
        ' The global connection is reopened on the compacted file.
        dbConnCE = ConnectSQLCe(sLocalDB)
        Return True
hata:
        CompactDatabase = False
        MsgBox("Database compact işlemi sırasında hata oluştu. " & Err.Number & "-" & Err.Description)
    End Function

    Public Function LoadSettings() As Boolean

        On Error GoTo HATA_VAR
        Dim SQL As String
        Dim cmdVariants As New SqlCeCommand
        Dim drReader As SqlCeDataReader
        Dim sVar1 As String
        Dim sVal1 As String
        Dim bOK As Boolean

        bOK = False
        ' Returns False without a message when the connection is not open.
        If dbConnCE.State <> ConnectionState.Open Then
            Return bOK
        End If

        With cmdVariants
            .Connection = dbConnCE
            .CommandText = "SELECT * FROM tbVariants "
        End With
        drReader = cmdVariants.ExecuteReader()
        While drReader.Read()
            ' Column 1 holds the setting name and column 2 its value.
            sVar1 = Trim(drReader.GetString(1))
            sVal1 = Trim(drReader.GetString(2))
            SetProperty(sVar1, sVal1)
        End While
        drReader.Close()
        ' bDisIP equal to 1 selects DBServerName2.
        If bDisIP = 1 Then
            sServer = DBServerName2
        Else
            sServer = DBServerName
        End If
        OndalikAyrac = WhatToUseDecimalPointer()
        bOK = True
        Return bOK
HATA_VAR:
        LoadSettings = False
        If Not (drReader Is Nothing) Then drReader.Close()
        MsgBox("LoadSettings!Hata oluştu!" & vbNewLine & Err.Number & ":" & Err.Description)
    End Function

#End Region


#Region "Class Functions"

#End Region


End Module
End Namespace
