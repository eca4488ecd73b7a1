' Prints a stock slip: it builds the query for the given reference, optionally lets the user pick
' a report layout, and passes a reader on the shared CE connection to the print preview form.
Imports System.Data.SqlServerCe

Partial Module modPrint

#Region "Transfer Listesi Yazdırma"

    Public Sub PrintStokFis(ByVal STKFISREFNO As Int64)
        On Error GoTo ErrHandle

        Dim bIsPrintPreView As Boolean
        Dim SSCECommand As New SqlCeCommand
        bIsPrintPreView = False
        SSCECommand.Connection = dbConnCE
        SSCECommand.CommandText = GetRptStokFisQuery(STKFISREFNO)
        ' An empty query means nothing to print, so it returns before any dialog opens.
        If String.IsNullOrEmpty(SSCECommand.CommandText) Then
            SSCECommand.Dispose()
            Exit Sub
        End If
        Dim OBJPPW As frmPrintPreview
        Dim SSCEDataReader As SqlCeDataReader

        If glb_bRptAmbarFisiSorulsun = 1 Then
            With New frmPrintDesigners
                .FormShow(FisTipi.AmbarFis)
                ' The choice is kept in the shared glb_RptAmbarFisi for later prints, and
                ' cancelling keeps the previous layout.
                If .Result = MsgBoxResult.Ok Then
                    glb_RptAmbarFisi = .ReportName
                End If
                .Dispose()
            End With
        End If
        SSCEDataReader = SSCECommand.ExecuteReader
        OBJPPW = New frmPrintPreview()
        With OBJPPW
            ' Only the value 1 shows a preview; any other value prints directly.
            If glb_bPrintPreview = 1 Then
                bIsPrintPreView = True
            Else
                bIsPrintPreView = False
            End If
            .FormPrint(glb_RptAmbarFisi, SSCEDataReader, True, False, bIsPrintPreView)
            .Dispose()
        End With
        SSCEDataReader.Close()
        SSCEDataReader.Dispose()
        SSCECommand.Dispose()


        Exit Sub
ErrHandle:
        ' Releases what was created before the failure and reports the error instead of raising
        ' it.
        If Not SSCEDataReader Is Nothing Then SSCEDataReader.Close()
        If Not OBJPPW Is Nothing Then OBJPPW.Dispose()
        SSCECommand.Dispose()
        MsgBox("(PrintFatura) Hata:" & Err.Number & "-" & Err.Description)
    End Sub

#End Region

End Module
