' Shows a modal list of price types and lets the user pick one. FormSelect builds the grid style,
' fills the shared table dt through RefreshList, then shows the form. RefreshList reads from the
' local database or the remote server, depending on bOnlineCariKart. It can narrow the rows with
' glb_sFisAcilistaFiyatTipiKisitListesi. Sec copies the picked row into cSTKFIYTIP and sets Result
' to OK. The bListing flag stops the form from closing while a fill is running.
Option Strict Off
Option Explicit On

Imports System.Data.SqlClient
Imports System.Data.SqlServerCe
Imports System.Windows.Forms
Imports System.Windows.Forms.DataGrid
Imports System.Data
Imports OpenNETCF.Net
Imports CommDev
Imports DataGridCustomColumns.ControlLibrary
Public Class frmFiyatTipSelect
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Result stays Cancel unless Sec completes, so the caller should read it after FormSelect
    ''' returns.
    ''' </summary>
    Public Result As MsgBoxResult = MsgBoxResult.Cancel
    ''' <summary>
    ''' Sec replaces this with a new instance that holds the trimmed values of the chosen row.
    ''' </summary>
    Public cSTKFIYTIP As New clsSTKFIYTIP(False)

    Dim dt As DataTable
    Dim bListing As Boolean

    ''' <summary>
    ''' The table style must exist before RefreshList binds dt. ShowDialog blocks until the form
    ''' closes.
    ''' </summary>
    Public Sub FormSelect()
        Call Initialize_DataGrid()
        Call RefreshList()
        Me.ShowDialog()
    End Sub

    Private Sub Initialize_DataGrid()
        On Error GoTo ehInitialize_DataGrid

        Dim myColumn As clsDataGridColumns
        Dim aryColumns As New ArrayList

        ' The table name is also the key of the table style added below, which is how the grid
        ' matches the style to dt once it is bound.
        dt = New DataTable("FIYATTIP")

        With dt.Columns
            myColumn = New clsDataGridColumns
            With myColumn
                .MappingName = "STKFTFIYACK"
                .HeaderText = "Fiyat açıklama"
                .Type = eType._STRING
                .Width = 80
            End With
            aryColumns.Add(myColumn)
            myColumn = New clsDataGridColumns
            With myColumn
                .MappingName = "STKFTFIYADI"
                .HeaderText = "Fiyat tipi"
                .Type = eType._STRING
                .Width = 70
            End With
            aryColumns.Add(myColumn)
            myColumn = New clsDataGridColumns
            With myColumn
                .MappingName = "STKFTFIYNO"
                .HeaderText = "Fiyat No"
                .Type = eType._STRING
                .Width = 60
            End With
            aryColumns.Add(myColumn)

        End With

        Me.dgList.TableStyles.Add(DataGridColumnsFormat(Me.dt.TableName, aryColumns))
        Me.dgList.RowHeadersVisible = False

        Exit Sub
ehInitialize_DataGrid:
        MsgBox("HATA: Initialize_DataGrid" & Err.Number & " - " & Err.Description)
    End Sub

    Private Sub RefreshList()
        On Error GoTo ehRefreshList

        Dim sSQL As String
        Dim sWHERE As String
        Dim ix As Integer
        Dim sFIL As String = ""
        Dim AryFiyatTipKisit As ArrayList

        bListing = True
        ' Clearing the rows keeps the same table object, so the style keyed by its name still
        ' applies.
        dt.Rows.Clear()

        'SATIR FİLTRESİ
        If Trim(glb_sFisAcilistaFiyatTipiKisitListesi) <> "" Then
            AryFiyatTipKisit = New ArrayList
            AryFiyatTipKisit.AddRange(Split(glb_sFisAcilistaFiyatTipiKisitListesi, ","))
            For ix = 0 To AryFiyatTipKisit.Count - 1
                sWHERE = sWHERE & "'" & Replace(CStr(AryFiyatTipKisit(ix)), "'", "''") & "'"
                If AryFiyatTipKisit.Count - 1 <> ix Then
                    sWHERE &= ","
                End If
            Next
            sFIL &= " AND STKFTFIYNO IN (" & sWHERE & ")"
        End If


        ' A value of 0 reads tbSTKFIYTIP over the already open dbConnCE. Any other value reads
        ' STKFIYTIP over a connection opened here by StartDBConn.
        If bOnlineCariKart = 0 Then

            If dbConnCE.State <> ConnectionState.Open Then
                MsgBox("Yerel veri tabanı bağlantı hatası!", MsgBoxStyle.Information)
                GoTo EndFunction
            End If

            ' "1=1" lets sFIL, which is empty or starts with " AND", be appended in either case.
            sSQL = "SELECT     STKFTFIYADI, STKFTFIYACK, STKFTFIYNO FROM tbSTKFIYTIP WHERE     1=1 " & sFIL

            Dim dtAdpt As New SqlCeDataAdapter(sSQL, dbConnCE)
            dtAdpt.Fill(dt)

        Else

            Dim bConnOpened As Boolean = False
            If StartDBConn() = False Then
                MsgBox("Uzak sunucu bağlantısı yapılamadı!", MsgBoxStyle.Information)
                GoTo EndFunction
            Else
                bConnOpened = True
            End If

            sSQL = "SELECT     STKFTFIYADI, STKFTFIYACK, STKFTFIYNO FROM STKFIYTIP WHERE     1=1 " & sFIL

            Dim dtAdpt As New SqlClient.SqlDataAdapter(sSQL, dbConn)
            dtAdpt.Fill(dt)

            ' The remote connection is closed again after the fill.
            If bConnOpened = True Then
                StopDBConn()
            End If
        End If

        dgList.DataSource = dt

' Both the normal path and the early exits for connection failures land here, so bListing is
' always reset. The error handler resets it too.
EndFunction:

        bListing = False
        Exit Sub
ehRefreshList:
        bListing = False
        MsgBox("Hata:" & Err.Number & "-" & Err.Description)
    End Sub

    Private Sub btnVazgec_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnVazgec.Click
        Result = MsgBoxResult.Cancel
        Me.Close()
    End Sub

    Private Sub btnKlavye_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnKlavye.Click
        ' Toggling the soft keyboard panel ignores any error it raises.
        On Error Resume Next
        InputPanel1.Enabled = Not (InputPanel1.Enabled)
    End Sub

    Private Sub btnSec_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSec.Click
        Call Sec()
    End Sub

    Private Sub Sec()
        Dim RowNdx As Long
        Dim dtb As New DataTable
        Dim Row As DataRow

        With dgList
            ' With no visible rows, nothing is selected and the form stays open with Result
            ' unchanged.
            If .VisibleRowCount > 0 Then
                RowNdx = .CurrentCell.RowNumber
                dtb = .DataSource
                ' The grid's current row number is used directly as an index into the bound
                ' DataTable.
                Row = dtb.Rows(RowNdx)

                cSTKFIYTIP = New clsSTKFIYTIP(True)
                cSTKFIYTIP.STKFTFIYNO = Trim(Row.Item("STKFTFIYNO"))
                cSTKFIYTIP.STKFTFIYADI = Trim(Row.Item("STKFTFIYADI"))
                cSTKFIYTIP.STKFTFIYACK = Trim(Row.Item("STKFTFIYACK"))
                Result = MsgBoxResult.OK
                Me.Close()
            End If

        End With
    End Sub

    Private Sub frmFiyatTipSelect_Closing(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles MyBase.Closing
        ' This rejects any close while RefreshList is filling, including one from a button.
        If bListing Then
            MsgBox("İşlem devam ediyor. Formdan çıkamazsınız.", MsgBoxStyle.Information)
            e.Cancel = True
        Else
        End If
    End Sub
End Class
