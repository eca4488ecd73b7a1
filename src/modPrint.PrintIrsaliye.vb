' Runs a query for one document reference, optionally lets the user pick a report layout, then
' passes the open reader to a print-preview form that previews or prints it, showing any error in
' a message box.
Option Strict Off
Option Explicit On

Imports System.Data.SqlServerCe

Partial Module modPrint

#Region "PrintIrsaliye"
    Public Sub PrintIrsaliye(ByVal FATFISREFNO As Long)
        On Error GoTo hata
        Dim CMD As New SqlCeCommand
        Dim dr As SqlCeDataReader
        Dim printPre As frmPrintPreview
        Dim isPreview As Boolean = False
        CMD.Connection = dbConnCE
        CMD.CommandText = GetRptIrsaliyeQuery(FATFISREFNO)
        ' An empty query means there is nothing to print, so the command is disposed and the sub
        ' returns before any form opens.
        If String.IsNullOrEmpty(CMD.CommandText) Then
            CMD.Dispose()
            Exit Sub
        End If
        If glb_bRptIrsaliyeSorulsun = 1 Then
            With New frmPrintDesigners
                .FormShow(FisTipi.Irsaliye)
                ' Only an OK result replaces the global report name; otherwise the previously set
                ' layout is used.
                If .Result = MsgBoxResult.Ok Then
                    glb_RptIrsaliye = .ReportName
                End If
                .Dispose()
            End With
        End If
        dr = CMD.ExecuteReader
        printPre = New frmPrintPreview
        With printPre
            ' Only a flag value of 1 selects preview; any other value prints directly.
            If glb_bPrintPreview = 1 Then
                isPreview = True
            Else
                isPreview = False
            End If
            .FormPrint(glb_RptIrsaliye, dr, True, False, isPreview)
            .Dispose()
        End With
        dr.Close()
        dr.Dispose()
        CMD.Dispose()
        Exit Sub
hata:
        ' The reader or form may still be Nothing if the failure came before they were created.
        If Not dr Is Nothing Then
            dr.Close()
        End If
        If Not printPre Is Nothing Then printPre.Dispose()
        CMD.Dispose()
        MsgBox("(PrintIrsaliye) Hata:" & Err.Number & "-" & Err.Description)
    End Sub
#End Region

End Module
