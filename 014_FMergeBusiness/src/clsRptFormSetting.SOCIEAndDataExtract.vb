' Saves report and form filter settings. Each method takes the controls of one screen and fetches
' a settings DataTable through gf_retrieveDataSetTable. It then runs gs_DeleteExistingData for the
' given form name and appends one row per control. Every new row is stamped with
' clsData.bIsNetwork, gCompanyCode and the form name before a helper copies the control's state
' into it: gs_AsignCheckBoxRadioButtonData for check boxes and radio buttons,
' gs_AsignFMerge_LookUpData for lookups (with a column name string) and gs_AsignFMerge_TextBoxData
' for the text box. A loop counter and Select Case fix the row order, and errors go to
' gclsError.gf_ErrorHandler.
Imports DrateTix
Imports System.Windows.Forms
Imports FMerge
Imports DrateTix.FMerge_LookUp

Partial Public Class clsRptFormSetting


    ''' <summary>
    ''' Writes four setting rows for the investment shareholding history form. Row order does not
    ''' follow parameter order: the two check boxes come first (rows 1 and 2), then cboGroup and
    ''' cboEntity, although cboGroup is the second parameter. None of the ByRef parameters is
    ''' reassigned here.
    ''' </summary>
    Public Shared Sub gs_Save_Rpt_InvestmentShareholdingHistory(ByRef sFormName As String, ByRef cboGroup As FMerge_LookUp, ByRef chkAllTransaction As CheckBox, ByRef chkAllEntities As CheckBox, ByRef cboEntity As FMerge_LookUp)
        Try
            Dim dsUsrSetting As New DataTable
            Dim iRecord As Integer = 0
            Dim ib_Remote As Boolean = True
            ' ib_Remote is passed as True in every method of this file. The returned table
            ' replaces the empty one created two lines above, so every later delete and add acts
            ' on the returned table.
            dsUsrSetting = gf_retrieveDataSetTable(ib_Remote)

            'Delete Existing 
            Call gs_DeleteExistingData(dsUsrSetting, sFormName)

            ' gs_DeleteExistingData runs with sFormName before any row is added, so the rows
            ' appended below cannot be among those it acts on.
            With dsUsrSetting
                ' One pass per control: j picks the control in the Select Case, and the case
                ' number sets the position of its row among the appended rows. Swapping case
                ' bodies reorders the saved rows with no other visible change.
                For j As Integer = 1 To 4
                    ' Rows.Add() with no arguments appends an empty row at the end of the
                    ' collection, which is why Rows.Count - 1 addresses it. With 10 rows already
                    ' present, the new row gets index 10.
                    .Rows.Add()
                    iRecord = .Rows.Count - 1 'Last Record
                    ' The three shared columns are filled before the helper runs, so each row
                    ' carries the network flag, the company code and the form name even if the
                    ' helper throws. The values are read again on every pass of the loop.
                    .Rows(iRecord).Item("IsNetwork") = clsData.bIsNetwork
                    .Rows(iRecord).Item("GroupCode") = gCompanyCode
                    .Rows(iRecord).Item("FormName") = sFormName

                    Select Case j
                        Case 1
                            ' Check boxes and radio buttons go through the same helper, which
                            ' takes only the control, the table and the row index.
                            Call gs_AsignCheckBoxRadioButtonData(chkAllTransaction, dsUsrSetting, iRecord)
                        Case 2
                            Call gs_AsignCheckBoxRadioButtonData(chkAllEntities, dsUsrSetting, iRecord)
                        Case 3
                            ' The lookup helper also gets a column name string. Group and entity
                            ' lookups both pass Fin_Entity_Main_Code, so their rows differ only in
                            ' position and in the control passed.
                            Call gs_AsignFMerge_LookUpData(cboGroup, dsUsrSetting, iRecord, "Fin_Entity_Main_Code")
                        Case 4
                            Call gs_AsignFMerge_LookUpData(cboEntity, dsUsrSetting, iRecord, "Fin_Entity_Main_Code")

                    End Select
                Next
            End With


        Catch ex As Exception
            ' Any exception from retrieval, deletion or a helper lands here. Rows appended before
            ' the failure stay in the table because nothing removes them. The handler is called
            ' with True as its second argument.
            gclsError.gf_ErrorHandler(ex, True)
        End Try
    End Sub


    ''' <summary>
    ''' Saves fifteen rows for the SOCIE report, in the same order as the parameters: three period
    ''' radio buttons (rows 1 to 3), four lookups (rows 4 to 7) and eight check boxes (rows 8 to
    ''' 15).
    ''' </summary>
    Public Shared Sub gs_Save_Rpt_Reports_SOCIE(ByRef sFormName As String, ByRef rdYearToPeriod As RadioButton, ByRef rdYearToQuarter As RadioButton, ByRef rdYearToDate As RadioButton, ByRef cboGroup As FMerge_LookUp, ByRef cboEntity As FMerge_LookUp, ByRef cboLevel As FMerge_LookUp, ByRef cboDetails As FMerge_LookUp, ByRef chkRemoveZero As CheckBox, ByRef chkShowDetail As CheckBox, ByRef chkOCIAbovePL As CheckBox, ByRef chkHideAdjBalBf As CheckBox, ByRef chkHidePYA As CheckBox, ByRef chkHideOCI As CheckBox, ByRef chkHideOwnerTranx As CheckBox, ByRef chkVariance As CheckBox)
        Try
            Dim dsUsrSetting As New DataTable
            Dim iRecord As Integer = 0
            Dim ib_Remote As Boolean = True
            dsUsrSetting = gf_retrieveDataSetTable(ib_Remote)

            'Delete Existing 
            Call gs_DeleteExistingData(dsUsrSetting, sFormName)

            With dsUsrSetting
                ' The upper bound must match the highest Case. A larger bound would append rows
                ' with only the three shared columns set, because Select Case would match nothing.
                ' A smaller bound would leave the last controls unsaved.
                For j As Integer = 1 To 15
                    .Rows.Add()
                    iRecord = .Rows.Count - 1 'Last Record
                    .Rows(iRecord).Item("IsNetwork") = clsData.bIsNetwork
                    .Rows(iRecord).Item("GroupCode") = gCompanyCode
                    .Rows(iRecord).Item("FormName") = sFormName

                    Select Case j
                        Case 1
                            ' Each of the three radio buttons is passed to the helper in its own
                            ' row, so three rows are written for the period choice rather than
                            ' one.
                            Call gs_AsignCheckBoxRadioButtonData(rdYearToPeriod, dsUsrSetting, iRecord)

                        Case 2
                            Call gs_AsignCheckBoxRadioButtonData(rdYearToQuarter, dsUsrSetting, iRecord)
                        Case 3
                            Call gs_AsignCheckBoxRadioButtonData(rdYearToDate, dsUsrSetting, iRecord)
                        Case 4
                            Call gs_AsignFMerge_LookUpData(cboGroup, dsUsrSetting, iRecord, "Fin_Entity_Main_Code")
                        Case 5
                            Call gs_AsignFMerge_LookUpData(cboEntity, dsUsrSetting, iRecord, "Fin_Entity_Main_Code")
                        Case 6
                            ' The level and detail lookups pass ParameterID instead of the entity
                            ' column name used by rows 4 and 5.
                            Call gs_AsignFMerge_LookUpData(cboLevel, dsUsrSetting, iRecord, "ParameterID")
                        Case 7
                            Call gs_AsignFMerge_LookUpData(cboDetails, dsUsrSetting, iRecord, "ParameterID")
                        Case 8
                            Call gs_AsignCheckBoxRadioButtonData(chkRemoveZero, dsUsrSetting, iRecord)
                        Case 9
                            Call gs_AsignCheckBoxRadioButtonData(chkShowDetail, dsUsrSetting, iRecord)
                        Case 10
                            Call gs_AsignCheckBoxRadioButtonData(chkOCIAbovePL, dsUsrSetting, iRecord)
                        Case 11
                            Call gs_AsignCheckBoxRadioButtonData(chkHideAdjBalBf, dsUsrSetting, iRecord)
                        Case 12
                            Call gs_AsignCheckBoxRadioButtonData(chkHidePYA, dsUsrSetting, iRecord)
                        Case 13
                            Call gs_AsignCheckBoxRadioButtonData(chkHideOCI, dsUsrSetting, iRecord)
                        Case 14
                            Call gs_AsignCheckBoxRadioButtonData(chkHideOwnerTranx, dsUsrSetting, iRecord)
                        Case 15
                            Call gs_AsignCheckBoxRadioButtonData(chkVariance, dsUsrSetting, iRecord)

                    End Select
                Next
            End With


        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, True)
        End Try
    End Sub





    ''' <summary>
    ''' Two rows, group then entity, both passed with the entity column name.
    ''' </summary>
    Public Shared Sub gs_Save_Rpt_Notess_CellET(ByRef sFormName As String, ByRef cboGroup As FMerge_LookUp, ByRef cboEntity As FMerge_LookUp)
        Try
            Dim dsUsrSetting As New DataTable
            Dim iRecord As Integer = 0
            Dim ib_Remote As Boolean = True
            dsUsrSetting = gf_retrieveDataSetTable(ib_Remote)

            'Delete Existing 
            Call gs_DeleteExistingData(dsUsrSetting, sFormName)

            With dsUsrSetting
                For j As Integer = 1 To 2
                    .Rows.Add()
                    iRecord = .Rows.Count - 1 'Last Record
                    .Rows(iRecord).Item("IsNetwork") = clsData.bIsNetwork
                    .Rows(iRecord).Item("GroupCode") = gCompanyCode
                    .Rows(iRecord).Item("FormName") = sFormName

                    Select Case j
                        Case 1
                            Call gs_AsignFMerge_LookUpData(cboGroup, dsUsrSetting, iRecord, "Fin_Entity_Main_Code")
                        Case 2
                            Call gs_AsignFMerge_LookUpData(cboEntity, dsUsrSetting, iRecord, "Fin_Entity_Main_Code")

                    End Select
                Next
            End With


        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, True)
        End Try
    End Sub



    ''' <summary>
    ''' Saves a single row holding the system data type lookup, passed with ParameterID.
    ''' </summary>
    Public Shared Sub gs_Save_Rpt_Reports_SysDataError(ByRef sFormName As String, ByRef cboSystemDataType As FMerge_LookUp)
        Try
            Dim dsUsrSetting As New DataTable
            Dim iRecord As Integer = 0
            Dim ib_Remote As Boolean = True
            dsUsrSetting = gf_retrieveDataSetTable(ib_Remote)

            'Delete Existing 
            Call gs_DeleteExistingData(dsUsrSetting, sFormName)

            With dsUsrSetting
                ' The loop runs exactly once but keeps the same shape as the other methods. Saving
                ' a second control would need a higher bound and a new Case.
                For j As Integer = 1 To 1
                    .Rows.Add()
                    iRecord = .Rows.Count - 1 'Last Record
                    .Rows(iRecord).Item("IsNetwork") = clsData.bIsNetwork
                    .Rows(iRecord).Item("GroupCode") = gCompanyCode
                    .Rows(iRecord).Item("FormName") = sFormName

                    Select Case j
                        Case 1
                            Call gs_AsignFMerge_LookUpData(cboSystemDataType, dsUsrSetting, iRecord, "ParameterID")

                    End Select
                Next
            End With


        Catch ex As Exception
            ' With only one row, a failure inside the lookup helper leaves that single stamped row
            ' in the table before the handler is called.
            gclsError.gf_ErrorHandler(ex, True)
        End Try
    End Sub






    ''' <summary>
    ''' Four rows: the type lookup passed with Fin_AdvIntercoAsso_Code, the show-all check box, then
    ''' the entity and level lookups. No group lookup is saved for this form.
    ''' </summary>
    Public Shared Sub gs_Save_Rpt_AdvIntercoAsso_UnrealProfit(ByRef sFormName As String, ByRef cboType As FMerge_LookUp, ByRef chkShowAll As CheckBox, ByRef cboEntity As FMerge_LookUp, ByRef cboLevel As FMerge_LookUp)
        Try
            Dim dsUsrSetting As New DataTable
            Dim iRecord As Integer = 0
            Dim ib_Remote As Boolean = True
            dsUsrSetting = gf_retrieveDataSetTable(ib_Remote)

            'Delete Existing 
            Call gs_DeleteExistingData(dsUsrSetting, sFormName)

            With dsUsrSetting
                For j As Integer = 1 To 4
                    .Rows.Add()
                    iRecord = .Rows.Count - 1 'Last Record
                    .Rows(iRecord).Item("IsNetwork") = clsData.bIsNetwork
                    .Rows(iRecord).Item("GroupCode") = gCompanyCode
                    .Rows(iRecord).Item("FormName") = sFormName

                    Select Case j
                        Case 1
                            Call gs_AsignFMerge_LookUpData(cboType, dsUsrSetting, iRecord, "Fin_AdvIntercoAsso_Code")
                        Case 2
                            Call gs_AsignCheckBoxRadioButtonData(chkShowAll, dsUsrSetting, iRecord)
                        Case 3
                            Call gs_AsignFMerge_LookUpData(cboEntity, dsUsrSetting, iRecord, "Fin_Entity_Main_Code")
                        Case 4
                            ' The level lookup uses ParameterID, as the level lookup in the SOCIE
                            ' method does.
                            Call gs_AsignFMerge_LookUpData(cboLevel, dsUsrSetting, iRecord, "ParameterID")


                    End Select
                Next
            End With


        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, True)
        End Try
    End Sub

    ''' <summary>
    ''' Four lookups, all passed with column names. The group and entity lookups use the entity code
    ''' name, and the main and sub category lookups each use their own category code name.
    ''' </summary>
    Public Shared Sub gs_Save_Rpt_CF_SubCat_AccBalance(ByRef sFormName As String, ByRef cboGroup As FMerge_LookUp, ByRef cboEntity As FMerge_LookUp, ByRef cboMainCategory As FMerge_LookUp, ByRef cboSubCategory As FMerge_LookUp)
        Try
            Dim dsUsrSetting As New DataTable
            Dim iRecord As Integer = 0
            Dim ib_Remote As Boolean = True
            dsUsrSetting = gf_retrieveDataSetTable(ib_Remote)

            'Delete Existing 
            Call gs_DeleteExistingData(dsUsrSetting, sFormName)

            With dsUsrSetting
                For j As Integer = 1 To 4
                    .Rows.Add()
                    iRecord = .Rows.Count - 1 'Last Record
                    .Rows(iRecord).Item("IsNetwork") = clsData.bIsNetwork
                    .Rows(iRecord).Item("GroupCode") = gCompanyCode
                    .Rows(iRecord).Item("FormName") = sFormName

                    Select Case j
                        Case 1
                            Call gs_AsignFMerge_LookUpData(cboGroup, dsUsrSetting, iRecord, "Fin_Entity_Main_Code")
                        Case 2
                            Call gs_AsignFMerge_LookUpData(cboEntity, dsUsrSetting, iRecord, "Fin_Entity_Main_Code")
                        Case 3
                            Call gs_AsignFMerge_LookUpData(cboMainCategory, dsUsrSetting, iRecord, "Fin_MainCategoryCode")
                        Case 4
                            Call gs_AsignFMerge_LookUpData(cboSubCategory, dsUsrSetting, iRecord, "Fin_SubCategoryCode")
                    End Select
                Next
            End With


        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, True)
        End Try
    End Sub

    ''' <summary>
    ''' Five rows: the three period radio buttons, then group and entity. These match rows 1 to 5 of
    ''' the SOCIE layout, with the same helpers and column names.
    ''' </summary>
    Public Shared Sub gs_Save_Rpt_CashFlow_ExtraListing(ByRef sFormName As String, ByRef rdYearToPeriod As RadioButton, ByRef rdYearToQuarter As RadioButton, ByRef rdYearToDate As RadioButton, ByRef cboGroup As FMerge_LookUp, ByRef cboEntity As FMerge_LookUp)
        Try
            Dim dsUsrSetting As New DataTable
            Dim iRecord As Integer = 0
            Dim ib_Remote As Boolean = True
            dsUsrSetting = gf_retrieveDataSetTable(ib_Remote)

            'Delete Existing 
            Call gs_DeleteExistingData(dsUsrSetting, sFormName)

            With dsUsrSetting
                For j As Integer = 1 To 5
                    .Rows.Add()
                    iRecord = .Rows.Count - 1 'Last Record
                    .Rows(iRecord).Item("IsNetwork") = clsData.bIsNetwork
                    .Rows(iRecord).Item("GroupCode") = gCompanyCode
                    .Rows(iRecord).Item("FormName") = sFormName

                    Select Case j
                        Case 1
                            Call gs_AsignCheckBoxRadioButtonData(rdYearToPeriod, dsUsrSetting, iRecord)
                        Case 2
                            Call gs_AsignCheckBoxRadioButtonData(rdYearToQuarter, dsUsrSetting, iRecord)
                        Case 3
                            Call gs_AsignCheckBoxRadioButtonData(rdYearToDate, dsUsrSetting, iRecord)
                        Case 4
                            Call gs_AsignFMerge_LookUpData(cboGroup, dsUsrSetting, iRecord, "Fin_Entity_Main_Code")
                        Case 5
                            Call gs_AsignFMerge_LookUpData(cboEntity, dsUsrSetting, iRecord, "Fin_Entity_Main_Code")
                    End Select
                Next
            End With
        Catch ex As Exception
            ' The Catch follows End With directly; the behaviour on failure is the same as in the
            ' other methods.
            gclsError.gf_ErrorHandler(ex, True)
        End Try
    End Sub


    ''' <summary>
    ''' Nine rows for the journal listing, in parameter order. They are an all-group check box, four
    ''' entity-code lookups (group, entity and their Agr counterparts), the view lookup, two check
    ''' boxes and finally the sort lookup.
    ''' </summary>
    Public Shared Sub gs_Save_Rpt_JournalListingBYCOA(ByRef sFormName As String, ByRef chkAllGroup As CheckBox, ByRef cboGroup As FMerge_LookUp, ByRef cboEntity As FMerge_LookUp, ByRef cboAgrGroup As FMerge_LookUp, ByRef cboAgrEntity As FMerge_LookUp, ByRef cboView As FMerge_LookUp, ByRef chkExcludeAutoReversal As CheckBox, ByRef chkChangePLDivtoRE As CheckBox, ByRef cboSortBy As FMerge_LookUp)
        Try
            Dim dsUsrSetting As New DataTable
            Dim iRecord As Integer = 0
            Dim ib_Remote As Boolean = True
            dsUsrSetting = gf_retrieveDataSetTable(ib_Remote)

            'Delete Existing 
            Call gs_DeleteExistingData(dsUsrSetting, sFormName)

            With dsUsrSetting
                For j As Integer = 1 To 9
                    .Rows.Add()
                    iRecord = .Rows.Count - 1 'Last Record
                    .Rows(iRecord).Item("IsNetwork") = clsData.bIsNetwork
                    .Rows(iRecord).Item("GroupCode") = gCompanyCode
                    .Rows(iRecord).Item("FormName") = sFormName

                    Select Case j
                        Case 1
                            ' The all-group check box takes row 1, ahead of the group lookup that
                            ' follows it in the parameter list.
                            Call gs_AsignCheckBoxRadioButtonData(chkAllGroup, dsUsrSetting, iRecord)

                        Case 2
                            Call gs_AsignFMerge_LookUpData(cboGroup, dsUsrSetting, iRecord, "Fin_Entity_Main_Code")
                        Case 3
                            Call gs_AsignFMerge_LookUpData(cboEntity, dsUsrSetting, iRecord, "Fin_Entity_Main_Code")
                        Case 4
                            Call gs_AsignFMerge_LookUpData(cboAgrGroup, dsUsrSetting, iRecord, "Fin_Entity_Main_Code")
                        Case 5
                            Call gs_AsignFMerge_LookUpData(cboAgrEntity, dsUsrSetting, iRecord, "Fin_Entity_Main_Code")
                        Case 6
                            Call gs_AsignFMerge_LookUpData(cboView, dsUsrSetting, iRecord, "ParameterID")
                        Case 7
                            Call gs_AsignCheckBoxRadioButtonData(chkExcludeAutoReversal, dsUsrSetting, iRecord)
                        Case 8
                            Call gs_AsignCheckBoxRadioButtonData(chkChangePLDivtoRE, dsUsrSetting, iRecord)
                        Case 9
                            ' cboSortBy is both the last parameter and the last row. Like cboView,
                            ' it passes ParameterID.
                            Call gs_AsignFMerge_LookUpData(cboSortBy, dsUsrSetting, iRecord, "ParameterID")
                    End Select
                Next
            End With


        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, True)
        End Try
    End Sub

    ''' <summary>
    ''' Five rows: group, entity, the type lookup with ParameterID, the show-all check box, then the
    ''' transaction category lookup.
    ''' </summary>
    Public Shared Sub gs_Save_Rpt_DCF_Cat_Formula(ByRef sFormName As String, ByRef cboGroup As FMerge_LookUp, ByRef cboEntity As FMerge_LookUp, ByRef cboType As FMerge_LookUp, ByRef chkShowAll As CheckBox, ByRef cboDCFTranxCat As FMerge_LookUp)
        Try
            Dim dsUsrSetting As New DataTable
            Dim iRecord As Integer = 0
            Dim ib_Remote As Boolean = True
            dsUsrSetting = gf_retrieveDataSetTable(ib_Remote)

            'Delete Existing 
            Call gs_DeleteExistingData(dsUsrSetting, sFormName)

            With dsUsrSetting
                For j As Integer = 1 To 5
                    .Rows.Add()
                    iRecord = .Rows.Count - 1 'Last Record
                    .Rows(iRecord).Item("IsNetwork") = clsData.bIsNetwork
                    .Rows(iRecord).Item("GroupCode") = gCompanyCode
                    .Rows(iRecord).Item("FormName") = sFormName

                    Select Case j
                        Case 1
                            Call gs_AsignFMerge_LookUpData(cboGroup, dsUsrSetting, iRecord, "Fin_Entity_Main_Code")
                        Case 2
                            Call gs_AsignFMerge_LookUpData(cboEntity, dsUsrSetting, iRecord, "Fin_Entity_Main_Code")
                        Case 3
                            Call gs_AsignFMerge_LookUpData(cboType, dsUsrSetting, iRecord, "ParameterID")

                        Case 4
                            Call gs_AsignCheckBoxRadioButtonData(chkShowAll, dsUsrSetting, iRecord)

                        Case 5
                            ' The category lookup passes Fin_Code, a column name no other method
                            ' in this file uses.
                            Call gs_AsignFMerge_LookUpData(cboDCFTranxCat, dsUsrSetting, iRecord, "Fin_Code")
                    End Select
                Next
            End With


        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, True)
        End Try
    End Sub


    ''' <summary>
    ''' Uses the same two-row, group-then-entity layout as gs_Save_Rpt_Notess_CellET, so only the
    ''' form name supplied by the caller and the control state separate their rows.
    ''' </summary>
    Public Shared Sub gs_Save_Rpt_DCF_ErrorTrack(ByRef sFormName As String, ByRef cboGroup As FMerge_LookUp, ByRef cboEntity As FMerge_LookUp)
        Try
            Dim dsUsrSetting As New DataTable
            Dim iRecord As Integer = 0
            Dim ib_Remote As Boolean = True
            dsUsrSetting = gf_retrieveDataSetTable(ib_Remote)

            'Delete Existing 
            Call gs_DeleteExistingData(dsUsrSetting, sFormName)

            With dsUsrSetting
                For j As Integer = 1 To 2
                    .Rows.Add()
                    iRecord = .Rows.Count - 1 'Last Record
                    .Rows(iRecord).Item("IsNetwork") = clsData.bIsNetwork
                    .Rows(iRecord).Item("GroupCode") = gCompanyCode
                    .Rows(iRecord).Item("FormName") = sFormName

                    Select Case j
                        Case 1
                            Call gs_AsignFMerge_LookUpData(cboGroup, dsUsrSetting, iRecord, "Fin_Entity_Main_Code")
                        Case 2
                            Call gs_AsignFMerge_LookUpData(cboEntity, dsUsrSetting, iRecord, "Fin_Entity_Main_Code")

                    End Select
                Next
            End With


        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, True)
        End Try
    End Sub


    ''' <summary>
    ''' Four rows for the consolidated data extract export: two entity lookups, the template pack
    ''' lookup with its own column name, and the export location text box.
    ''' </summary>
    Public Shared Sub gs_Save_Trx_DataExtractExport_Consol(ByRef sFormName As String, ByRef cboRptGrpEntity1 As FMerge_LookUp, ByRef cboRptGrpEntity2 As FMerge_LookUp, ByRef cboTemplatePack As FMerge_LookUp, ByRef txtExportLocation As FMerge_TextBox)
        Try
            Dim dsUsrSetting As New DataTable
            Dim iRecord As Integer = 0
            Dim ib_Remote As Boolean = True
            dsUsrSetting = gf_retrieveDataSetTable(ib_Remote)

            'Delete Existing 
            Call gs_DeleteExistingData(dsUsrSetting, sFormName)

            With dsUsrSetting
                ' The bound 4 equals the number of Case branches, so the text box row is always
                ' appended last.
                For j As Integer = 1 To 4
                    .Rows.Add()
                    iRecord = .Rows.Count - 1 'Last Record
                    .Rows(iRecord).Item("IsNetwork") = clsData.bIsNetwork
                    .Rows(iRecord).Item("GroupCode") = gCompanyCode
                    .Rows(iRecord).Item("FormName") = sFormName

                    Select Case j
                        Case 1
                            Call gs_AsignFMerge_LookUpData(cboRptGrpEntity1, dsUsrSetting, iRecord, "Fin_Entity_Main_Code")
                        Case 2
                            Call gs_AsignFMerge_LookUpData(cboRptGrpEntity2, dsUsrSetting, iRecord, "Fin_Entity_Main_Code")
                        Case 3
                            Call gs_AsignFMerge_LookUpData(cboTemplatePack, dsUsrSetting, iRecord, "Fin_DataExtractExport_TemptPack_Code")
                        Case 4
                            ' The text box goes through gs_AsignFMerge_TextBoxData, which, unlike
                            ' the lookup helper, takes no column name.
                            Call gs_AsignFMerge_TextBoxData(txtExportLocation, dsUsrSetting, iRecord)

                    End Select
                Next
            End With


        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, True)
        End Try
    End Sub
End Class
