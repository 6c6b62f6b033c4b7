' Fills in the exchange rate and local-currency value for each row of the intercompany stock
' grids, and writes the grids to an Excel file. The rate refresh walks one grid at a time. Rows
' whose rate was keyed manually keep it. Other rows take the form's average rate, the immediate
' holding entity's PL rate for the period, or a counterparty rate read from the row's Entity tag.
' The export handler runs checks and prompts in a set order before it hands off to
' gs_ExportDetail, which builds a data table and drives the business object's Excel routines. A
' splash thread shows a loading indicator while this runs.
Imports FMergeBusiness
Imports DrateTix
Imports FMergeControl.clsEnums.gENU_FormStatus
Imports System.Data.OleDb
Imports RalviRel.clsTranslate
Imports Microsoft.Office.Interop

Partial Public Class Trx_AdvInterco_Stock_Entry
    Inherits DrateTix.bsForm

#Region " Standard Form event "


    ''' <summary>
    ''' The grid is passed ByRef, but only its rows are changed. The Name comparison with
    ''' dgvUnrealisedProfit picks between two rate paths and two value columns, so the same routine
    ''' serves the selling, purchase and unrealised-profit grids.
    ''' </summary>
    Private Sub ps_RefreshDGVRateDetail(ByRef objDataGrid As FMerge_DataGridViewEntry)
        With objDataGrid
            If .Rows.Count > 0 Then
                Dim sLocalCur As String
                Dim numRate As FMerge_NumberBox
                Dim sEntityCode As String
                Dim sImmHoldeCur As String
                Dim decImmHoldeRate As FMerge_NumberBox
                Dim arrValue() As String

                For i As Integer = 0 To .Rows.Count - 1
                    ' Rows flagged ManualRate are skipped completely, so neither their Rate nor
                    ' their LocalValue is recalculated.
                    If Not CBool(.Rows(i).Cells("ManualRate").Value) Then
                        ' Not binds after the comparison, so this reads as "Stock tag is not
                        ' empty". Rows with no stock chosen are left alone.
                        If Not IsDBStrNull(.Rows(i).Cells("Stock").Tag) = "" Then
                            If objDataGrid.Name <> dgvUnrealisedProfit.Name Then
                                ' When the selected entity's RefEntity column is "No", every row
                                ' uses the average rate typed on the form, whatever its currency.
                                If cboEntity.Text("RefEntity") = "No" Then
                                    .Rows(i).Cells("Rate").Value = gf_NumBoxFormatNumber(IsDBNumberNull(numAddAvrRate.Text))
                                Else
                                    sLocalCur = IsDBStrNull(.Rows(i).Cells("EntityCurrency").Tag)
                                    If sLocalCur <> "" Then
                                        ' An EntityCurrency tag of "1" takes the average rate as
                                        ' well. Any other non-empty tag fetches the PL rate of the
                                        ' immediate holding entity for the selected period. An
                                        ' empty tag gives a rate of 0.
                                        If sLocalCur = "1" Then
                                            .Rows(i).Cells("Rate").Value = gf_NumBoxFormatNumber(IsDBNumberNull(numAddAvrRate.Text))
                                        Else
                                            sImmHoldeCur = cboImmediateHolding.Text("Fin_Entity_Main_Code")
                                            ' A throwaway number box receives the retrieved rate,
                                            ' because gf_RetrieveCurrency writes its result into a
                                            ' control. The box is disposed once the value has been
                                            ' copied into the cell.
                                            decImmHoldeRate = New FMerge_NumberBox

                                            gf_RetrieveCurrency(sImmHoldeCur, decImmHoldeRate, cboPeriod, "PL")
                                            .Rows(i).Cells("Rate").Value = gf_NumBoxFormatNumber(IsDBNumberNull(decImmHoldeRate.Text))
                                            decImmHoldeRate.Dispose()

                                        End If
                                    Else
                                        .Rows(i).Cells("Rate").Value = 0
                                    End If
                                End If
                            Else
                                ' In the unrealised-profit grid, rows with no Entity tag keep
                                ' whatever Rate and LocalValue they already hold.
                                If IsDBStrNull(.Rows(i).Cells("Entity").Tag) <> "" Then
                                    Try
                                        ' Seller-side rows follow the same average-rate or
                                        ' holding-rate rules as the other grids. Buyer rows take
                                        ' the rate of the counterparty entity instead.
                                        If Not CBool(.Rows(i).Cells("IsBuyer").Value) Then
                                            If cboEntity.Text("RefEntity") = "No" Then
                                                .Rows(i).Cells("Rate").Value = gf_NumBoxFormatNumber(IsDBNumberNull(numAddAvrRate.Text))
                                            Else
                                                sEntityCode = IsDBStrNull(.Rows(i).Cells("EntityCurrency").Tag)
                                                If sEntityCode <> "" Then
                                                    If sEntityCode = "1" Then
                                                        .Rows(i).Cells("Rate").Value = gf_NumBoxFormatNumber(IsDBNumberNull(numAddAvrRate.Text))
                                                    Else
                                                        sImmHoldeCur = cboImmediateHolding.Text("Fin_Entity_Main_Code")
                                                        decImmHoldeRate = New FMerge_NumberBox

                                                        gf_RetrieveCurrency(sImmHoldeCur, decImmHoldeRate, cboPeriod, "PL")
                                                        .Rows(i).Cells("Rate").Value = gf_NumBoxFormatNumber(IsDBNumberNull(decImmHoldeRate.Text))
                                                        decImmHoldeRate.Dispose()
                                                    End If
                                                Else
                                                    .Rows(i).Cells("Rate").Value = 0
                                                End If
                                            End If
                                        Else
                                            If IsDBStrNull(.Rows(i).Cells("Entity").Tag) <> "" Then
                                                ' The Entity tag is split on "|". Element 0 is
                                                ' passed as the entity code, and element 1 chooses
                                                ' which retrieval routine runs. A tag with no "|"
                                                ' makes arrValue(1) throw, and the Catch below then
                                                ' sets the rate to 0.
                                                arrValue = Split(Trim(.Rows(i).Cells("Entity").Tag), "|")
                                                If arrValue.Length > 0 Then
                                                    numRate = New FMerge_NumberBox
                                                    ' "No" in the second part uses gf_RetrieveCurrency.
                                                    ' Any other value uses gf_RetrieveRefEntityCurrency.
                                                    ' Both return the PL rate for the selected period.
                                                    If arrValue(1) = "No" Then
                                                        gf_RetrieveCurrency(arrValue(0), numRate, cboPeriod, "PL")
                                                        .Rows(i).Cells("Rate").Value = gf_NumBoxFormatNumber(IsDBNumberNull(numRate.Text))

                                                    Else
                                                        gf_RetrieveRefEntityCurrency(arrValue(0), numRate, cboPeriod, "PL")
                                                        .Rows(i).Cells("Rate").Value = gf_NumBoxFormatNumber(IsDBNumberNull(numRate.Text))
                                                    End If
                                                    numRate.Dispose()
                                                Else
                                                    .Rows(i).Cells("Rate").Value = 0
                                                End If
                                            Else
                                                .Rows(i).Cells("Rate").Value = 0
                                            End If
                                        End If
                                    Catch ex As Exception
                                        ' Any failure while resolving the rate leaves the row with
                                        ' a rate of 0. The LocalValue below then becomes 0 too,
                                        ' instead of the error reaching the user.
                                        .Rows(i).Cells("Rate").Value = 0
                                    End Try
                                End If
                            End If

                            ' LocalValue is recalculated from the freshly set Rate. For example,
                            ' Value 1,000 at Rate 3.2 gives 3,200. The unrealised-profit grid
                            ' multiplies UnrealProfit instead of Value.
                            If objDataGrid.Name <> dgvUnrealisedProfit.Name Then
                                .Rows(i).Cells("LocalValue").Value = FormatNumber(IsDBNumberNull(.Rows(i).Cells("Value").Value) * IsDBNumberNull(.Rows(i).Cells("Rate").Value), False)
                            Else
                                .Rows(i).Cells("LocalValue").Value = FormatNumber(IsDBNumberNull(.Rows(i).Cells("UnrealProfit").Value) * IsDBNumberNull(.Rows(i).Cells("Rate").Value), False)
                            End If
                        End If
                    End If
                Next
            End If
        End With
    End Sub

    ''' <summary>
    ''' The export proceeds only when every check passes in turn: batch-process security, a folder
    ''' that is chosen and not empty, the OK confirmation, form validation, a non-empty and valid
    ''' file name, and an existing folder. Failing any of them ends the handler after the cursor and
    ''' indicator are reset.
    ''' </summary>
    Private Sub ImgBtnExport_Click(ByVal sender As Object) Handles ImgBtnExport.Click
        Dim oSplashThread As System.Threading.Thread = Nothing

        'call function for export

        oSplashThread = New System.Threading.Thread(AddressOf BackgroundProcessBar)


        Dim ldlgDiaResult As DialogResult

        Dim sDefaultFileName As String
        Dim sFileName As String
        Dim sFilePath As String
        Try

            Me.Cursor = Cursors.WaitCursor
            ' The splash thread is a background thread, so it cannot keep the process alive if the
            ' form closes while the indicator is still showing.
            oSplashThread.Priority = System.Threading.ThreadPriority.Highest
            oSplashThread.IsBackground = True
            oSplashThread.Start()

            sDefaultFileName = ""

            ''8Jan Control the process will proceed only when user click ok after select the file path
            If pclsTrxAdvIntercoStockEntry.gf_ValidateBatchProcessUserSecurities Then
                ' SelectedPath > "" does a string comparison, so this guards against a dialog that
                ' returns OK with no folder.
                If FolderBrowserDialog.ShowDialog(Me) = Windows.Forms.DialogResult.OK AndAlso FolderBrowserDialog.SelectedPath > "" Then

                    sFilePath = FolderBrowserDialog.SelectedPath
                    ldlgDiaResult = gclsError.gf_ErrorHandler("Do you want to export?", MessageBoxButtons.OKCancel, MessageBoxIcon.Information, True)

                    If ldlgDiaResult = Windows.Forms.DialogResult.OK Then
                        '1Feb If  filename empty or validation failed, exit the sub
                        If pclsTrxAdvIntercoStockEntry.gf_Validate(ErrorProvider, sFinCode, cboEntity, cboPeriod, tabAdvanceInterco, _
                                                                dgvSelling, lblSelling, _
                                                               dgvPurchase, lblPurchase, _
                                                               dgvUnrealisedProfit, lblUnrealProfit, True, cboImmediateHolding) Then


                            ' The default name is built from the chosen entity and period and
                            ' offered as the starting text of the InputBox.
                            sDefaultFileName = pclsTrxAdvIntercoStockEntry.gf_ExportDefaultFileName(cboEntity, cboPeriod)

                            ' InputBox returns an empty string when the user presses Cancel, so a
                            ' cancel reaches the same "please enter the file name" message as a
                            ' blank entry.
                            sFileName = InputBox("Please enter desired file name", "save As", sDefaultFileName)

                            '4Jan If filename empty or validation failed, exit the sub

                            If sFileName <> "" Then
                                If gf_ValidateExportFileName(sFileName) Then
                                    If CheckFolderExists(sFilePath) Then
                                        'check whether the file already exists
                                        If System.IO.File.Exists(sFilePath & "\" & sFileName & ".xls") Then
                                            ldlgDiaResult = gclsError.gf_DialogResult("OverWriteExcel")

                                            If ldlgDiaResult = Windows.Forms.DialogResult.Yes Then
                                                gs_ExportDetail(sFilePath, sFileName)

                                            Else
                                                ' Declining the overwrite only shows a notice.
                                                ' Nothing is written and the existing file is kept.
                                                gclsError.gf_ErrorHandler("NoOverWriteExcel", MessageBoxButtons.OK, MessageBoxIcon.Information, False)
                                            End If
                                        Else
                                            gs_ExportDetail(sFilePath, sFileName)
                                        End If

                                    End If
                                Else
                                    gclsError.gf_ErrorHandler("ExportFileNameErr", MessageBoxButtons.OK, MessageBoxIcon.Warning, False)
                                End If


                            Else
                                gclsError.gf_ErrorHandler("Export fail, Please enter the file name", MessageBoxButtons.OK, MessageBoxIcon.Information, True)
                            End If
                        End If
                    End If
                End If
            End If

            ' The cursor and the loading circle are reset on every exit path, including early
            ' returns from the checks. The Catch below repeats this so that an exception does not
            ' leave the wait cursor showing.
            Me.Cursor = Cursors.Default
            Application.DoEvents()
            SplashFrom.LoadingCircle1.Active = False
        Catch ex As Exception
            ' Any exception from the dialogs, validation or export is reported through gclsError
            ' after the UI has been restored.
            Me.Cursor = Cursors.Default
            Application.DoEvents()
            SplashFrom.LoadingCircle1.Active = False
            gclsError.gf_ErrorHandler(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Both parameters are ByRef but are only read and then passed on to gf_ExportToExcel.
    ''' </summary>
    Private Sub gs_ExportDetail(ByRef sExportPath As String, ByRef sExportFileName As String)
        '* Data must be in Datagridview (like :load)
        With pclsTrxAdvIntercoStockEntry

            ' The data table is built before Excel is initialised, so gf_InitializeExcel and
            ' gf_ExportToExcel work from the grid contents as they stand at this moment.
            .gf_BuildDatatable()

            '28Jan added controls parameter for grey out excel sheet
            If .gf_InitializeExcel(dgvSelling, dgvPurchase, dgvUnrealisedProfit) Then


                ' The grids go to gf_InitializeExcel so that it can grey out cells in the sheet.
                ' The entity and period combos supply the header data for gf_ExportToExcel.
                .gf_ExportToExcel(cboEntity, cboPeriod, sExportPath, sExportFileName)

            Else
                ' A failed Excel initialisation skips the export entirely and only shows an
                ' "Export fail" message.
                gclsError.gf_ErrorHandler("Export fail", MessageBoxButtons.OK, MessageBoxIcon.Information, True)
            End If


        End With
    End Sub

#End Region ' Standard Form event 
End Class
