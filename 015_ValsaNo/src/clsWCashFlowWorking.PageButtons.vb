' Fills four data-entry grids of the cash flow wizard from stored procedures: transfer extras,
' non-cash items, NCI acquisition/disposal and NCI profit or loss. Each method clears its grid and
' fetches one DataSet. The first two fetch through gf_RetrieveRecord; the last two build
' SqlParameters from the lookup combos and GroupId and call gf_ExecuteStoredProcedureDataSet. Each
' then adds one grid row per row of the first table and copies fields across, keeping internal
' keys in cell Tag and display text in cell Value. The group-level flag chooses the label column
' and, for the first two grids, whether the entity-only currency columns are filled.
Option Strict Off
Option Explicit On

Imports VB = Microsoft.VisualBasic
Imports FMergeBusiness.clsData
Imports FMergeBusiness.clsConnection
Imports FMergeBusiness.clsMovement
Imports FMergeBusiness.clsExtended
Imports System.Data.SqlClient
Imports DrateTix
Imports DrateTix.clsExtend
Imports DrateTix.clsMain

Partial Public Class clsWCashFlowWorking
    Inherits FMergeBusiness.clsData

    '---------------------------------------------------------------------------------------
    ' Method  : gs_TransferExtraPageButtonClick
    ' Purpose : Procedure will populate the grid. (Add button)
    '---------------------------------------------------------------------------------------
    '
    Public Sub gs_TransferExtraPageButtonClick(ByRef cboGroup As DrateTix.FMerge_LookUp, _
                                                 ByRef cboEntity As DrateTix.FMerge_LookUp, _
                                                 ByRef cboPeriod As DrateTix.FMerge_LookUp, _
                                                 ByRef cboSubCategory As DrateTix.FMerge_LookUp, _
                                                 ByRef dgCFTrfExtra As DrateTix.FMerge_DataGridViewEntry, _
                                                 ByRef bIsGroupLevel As Boolean)

        Dim recordSet As DataSet
        Dim strSPName As String
        Dim strGroup As String
        Dim lngCounter As Integer
        ' Holds both the forex and the equity forex result of the current row in turn. It is reset
        ' to 0 before each call, so a call that leaves it untouched shows 0 rather than the
        ' previous figure.
        Dim dblForexAmt As Double
        Dim dblEquityForexAmt As Double

        ' Any error leaves the grid with the rows filled before the failure, and the error is
        ' shown to the user. The grid was cleared first, so a failed load never mixes old and
        ' new rows.
        Try

            'Clear Dgrid
            dgCFTrfExtra.Rows.Clear()

            'Set SP Name
            strSPName = "Movement_CashFlow_Wizard_Transfer_ExtraData"

            'Initialize RecordSet
            recordSet = New DataSet

            'Initiialize 
            strGroup = ""

            'Check if Grouplevel
            If bIsGroupLevel Then
                ' This one name selects both the grid column and the result-set column read for
                ' the row label. At group level the grid and the procedure result must each have a
                ' SubGroup column; at entity level each needs an Entity column.
                strGroup = "SubGroup"
            Else
                strGroup = "Entity"
            End If

            ' Runs the named procedure with the selection taken from the combos and the level
            ' flag. The DataSet passed in is expected to come back filled, since only its first
            ' table is read below.
            Call gf_RetrieveRecord(strSPName, cboGroup, cboEntity, cboPeriod, cboSubCategory, bIsGroupLevel, recordSet, True)

            With recordSet

                ' A result with no table, or an empty first table, leaves the grid empty after the
                ' clear above and shows no message.
                If .Tables.Count > 0 Then

                    'Check Recordcount
                    With .Tables(0)

                        If .Rows.Count > 0 Then

                            'Add Fixed Rows
                            dgCFTrfExtra.Rows.Add(.Rows.Count)

                            ' All rows were added in one call, so grid row i lines up with result
                            ' row i. This holds only because the grid was emptied before the Add.
                            For lngCounter = 0 To .Rows.Count - 1

                                'Display Entity
                                dgCFTrfExtra.Rows(lngCounter).Cells(strGroup).Value = .Rows(lngCounter).Item(strGroup)
                                ' The Tag keeps the internal entity key, which the forex calls
                                ' below read back, while the Value shows the name. Each debit and
                                ' credit code/description pair shares one Fin_COA_Code tag, so
                                ' either cell yields the same account key.
                                dgCFTrfExtra.Rows(lngCounter).Cells(strGroup).Tag = .Rows(lngCounter).Item("Fin_Entity_Main_Code")
                                dgCFTrfExtra.Rows(lngCounter).Cells("DrAccCode").Tag = .Rows(lngCounter).Item("DrFin_COA_Code")
                                dgCFTrfExtra.Rows(lngCounter).Cells("DrAccCode").Value = .Rows(lngCounter).Item("DrCode")
                                dgCFTrfExtra.Rows(lngCounter).Cells("DrAccDesc").Tag = .Rows(lngCounter).Item("DrFin_COA_Code")
                                dgCFTrfExtra.Rows(lngCounter).Cells("DrAccDesc").Value = .Rows(lngCounter).Item("DrDesc")
                                dgCFTrfExtra.Rows(lngCounter).Cells("CrAccCode").Tag = .Rows(lngCounter).Item("CrFin_COA_Code")
                                dgCFTrfExtra.Rows(lngCounter).Cells("CrAccCode").Value = .Rows(lngCounter).Item("CrCode")
                                dgCFTrfExtra.Rows(lngCounter).Cells("CrAccDesc").Tag = .Rows(lngCounter).Item("CrFin_COA_Code")
                                dgCFTrfExtra.Rows(lngCounter).Cells("CrAccDesc").Value = .Rows(lngCounter).Item("CrDesc")

                                'Display Amount
                                dgCFTrfExtra.Rows(lngCounter).Cells("Amount").Value = FormatNumber(.Rows(lngCounter)("Amount"), False)

                                ' Rate, local amount, forex and equity columns are written only at
                                ' entity level; at group level those cells stay blank.
                                If Not bIsGroupLevel Then

                                    'Display Rate
                                    dgCFTrfExtra.Rows(lngCounter).Cells("Rate").Value = gf_NumBoxFormatNumber(.Rows(lngCounter).Item("ExchangeRate"))

                                    'Display Local Amount
                                    dgCFTrfExtra.Rows(lngCounter).Cells("LocalAmount").Value = FormatNumber(.Rows(lngCounter)("LocalAmount"), False)

                                    'Compute forex 
                                    dblForexAmt = 0
                                    ' The amount and rate passed here are read back from the grid
                                    ' cells just written. The forex therefore starts from the
                                    ' amount after FormatNumber has dropped its decimals (1234.4
                                    ' becomes 1234), not from the raw stored value. The entity key
                                    ' also comes from the label cell's Tag set above, so that Tag
                                    ' must be written before this call.
                                    Call gs_ComputeForexDifference(dgCFTrfExtra.Rows(lngCounter).Cells(strGroup).Tag, _
                                                                   cboPeriod, _
                                                                   IsDBNumberNull(dgCFTrfExtra.Rows(lngCounter).Cells("Amount").Value), _
                                                                   IsDBNumberNull(dgCFTrfExtra.Rows(lngCounter).Cells("Rate").Value), _
                                                                   dblForexAmt, _
                                                                   cboSubCategory, True, dgCFTrfExtra, lngCounter)

                                    'Show Forex
                                    dgCFTrfExtra.Rows(lngCounter).Cells("Forex").Value = FormatNumber(dblForexAmt, False)

                                    'Move back to Local amount
                                    dgCFTrfExtra.Rows(lngCounter).Cells("LocalAmount").Selected = True

                                    'Display Equity Rate
                                    dgCFTrfExtra.Rows(lngCounter).Cells("EquityRate").Value = gf_NumBoxFormatNumber(.Rows(lngCounter).Item("EquityRate"))

                                    'Display Equity Amount
                                    dblEquityForexAmt = IsDBNumberNull(.Rows(lngCounter).Item("Amount")) * IsDBNumberNull(.Rows(lngCounter).Item("EquityRate"))
                                    ' Math.Round with no mode rounds to zero places and sends
                                    ' halves to the even neighbour. Amount 5 at EquityRate 0.5
                                    ' gives 2.5, stored as 2; 7 at 0.5 gives 3.5, stored as 4.
                                    ' Unlike the forex call, this product uses the raw stored
                                    ' Amount, not the displayed one.
                                    dblEquityForexAmt = Math.Round(dblEquityForexAmt, 0)
                                    dgCFTrfExtra.Rows(lngCounter).Cells("EquityAmount").Value = FormatNumber(dblEquityForexAmt, False)

                                    'Compute Equity forex 
                                    dblForexAmt = 0
                                    ' Follows the same pattern as the forex call but uses the
                                    ' equity rate just written. The argument order differs: the
                                    ' grid and row index come before the True flag here, whereas
                                    ' gs_ComputeForexDifference takes the flag before them.
                                    Call gs_ComputeEquityForexDifference(dgCFTrfExtra.Rows(lngCounter).Cells(strGroup).Tag, _
                                                                   cboPeriod, _
                                                                   IsDBNumberNull(dgCFTrfExtra.Rows(lngCounter).Cells("Amount").Value), _
                                                                   IsDBNumberNull(dgCFTrfExtra.Rows(lngCounter).Cells("EquityRate").Value), _
                                                                   dblForexAmt, _
                                                                   cboSubCategory, _
                                                                   dgCFTrfExtra, lngCounter, True)

                                    'Show Forex
                                    dgCFTrfExtra.Rows(lngCounter).Cells("EquityForex").Value = FormatNumber(dblForexAmt, False)

                                    'Select cell
                                    dgCFTrfExtra.Rows(lngCounter).Cells("EquityAmount").Selected = True

                                End If

                                'Display SType
                                dgCFTrfExtra.Rows(lngCounter).Cells("SType").Value = .Rows(lngCounter).Item("SType")

                            Next

                        End If

                    End With

                End If

            End With

        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex)

        End Try

    End Sub

    '---------------------------------------------------------------------------------------
    ' Method  : gs_NonCashPageButtonClick
    ' Purpose : Procedure will populate the Grid. 
    '---------------------------------------------------------------------------------------
    '
    Public Sub gs_NonCashPageButtonClick(ByRef cboGroup As DrateTix.FMerge_LookUp, _
                                            ByRef cboEntity As DrateTix.FMerge_LookUp, _
                                            ByRef cboPeriod As DrateTix.FMerge_LookUp, _
                                            ByRef cboSubCategory As DrateTix.FMerge_LookUp, _
                                            ByRef dgCFNonCash As DrateTix.FMerge_DataGridViewEntry, _
                                            ByRef bIsGroupLevel As Boolean)

        Dim recordSet As DataSet
        Dim strSPName As String
        Dim strGroup As String
        Dim lngCounter As Integer

        Try

            'Clear Dgrid
            dgCFNonCash.Rows.Clear()

            'Set SP Name
            strSPName = "Movement_CashFlow_Wizard_NonCash_Data"

            'Initialize RecordSet
            recordSet = New DataSet

            'Initialize
            strGroup = ""

            'Check if Grouplevel
            If bIsGroupLevel Then
                ' Same label-column rule as the transfer grid: SubGroup at group level, Entity
                ' otherwise.
                strGroup = "SubGroup"
            Else
                strGroup = "Entity"
            End If

            ' Uses the same retrieval path as the transfer grid; only the procedure name differs.
            Call gf_RetrieveRecord(strSPName, cboGroup, cboEntity, cboPeriod, cboSubCategory, bIsGroupLevel, recordSet, True)

            With recordSet

                If .Tables.Count > 0 Then

                    'Check Recordcount
                    With .Tables(0)

                        If .Rows.Count > 0 Then

                            'Add Fixed Rows
                            dgCFNonCash.Rows.Add(.Rows.Count)

                            For lngCounter = 0 To .Rows.Count - 1

                                'Display Entity
                                dgCFNonCash.Rows(lngCounter).Cells(strGroup).Value = .Rows(lngCounter).Item(strGroup)
                                dgCFNonCash.Rows(lngCounter).Cells(strGroup).Tag = .Rows(lngCounter).Item("Fin_Entity_Main_Code")
                                ' The account code and description cells share the Fin_COA_Code
                                ' tag. The description text comes from the Level4 column, not from
                                ' a Desc column.
                                dgCFNonCash.Rows(lngCounter).Cells("AccCode").Tag = .Rows(lngCounter).Item("Fin_COA_Code")
                                dgCFNonCash.Rows(lngCounter).Cells("AccCode").Value = .Rows(lngCounter).Item("COA_Code")
                                dgCFNonCash.Rows(lngCounter).Cells("AccDesc").Tag = .Rows(lngCounter).Item("Fin_COA_Code")
                                dgCFNonCash.Rows(lngCounter).Cells("AccDesc").Value = .Rows(lngCounter).Item("Level4")

                                'Display Amount
                                dgCFNonCash.Rows(lngCounter).Cells("Amount").Value = FormatNumber(.Rows(lngCounter)("Amount"), False)

                                ' At entity level the forex is shown as the procedure returns it
                                ' in AdjustedForex, rather than computed per row as in the
                                ' transfer grid.
                                If Not bIsGroupLevel Then

                                    'Display Forex
                                    dgCFNonCash.Rows(lngCounter).Cells("Forex").Value = FormatNumber(.Rows(lngCounter)("AdjustedForex"), False)

                                End If

                            Next

                        End If

                    End With

                End If

            End With

        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex)

        End Try

    End Sub

    '---------------------------------------------------------------------------------------
    ' Method  :  gs_NCIAcqDispPageButtonClick
    ' Purpose : Procedure will populate the Grid. 
    '---------------------------------------------------------------------------------------
    '
    Public Sub gs_NCIAcqDispPageButtonClick(ByRef cboGroup As DrateTix.FMerge_LookUp, _
                                           ByRef cboEntity As DrateTix.FMerge_LookUp, _
                                           ByRef cboPeriod As DrateTix.FMerge_LookUp, _
                                           ByRef cboSubCategory As DrateTix.FMerge_LookUp, _
                                           ByRef dgMIAcqDisp As DrateTix.FMerge_DataGridViewEntry, _
                                           ByRef bIsGroupLevel As Boolean)

        Dim recordSet As DataSet
        Dim strSPName As String
        Dim lngCounter As Integer
        Dim s_GroupCode As SqlParameter
        Dim s_GroupOnly As SqlParameter
        Dim s_ToFinPeriod As SqlParameter
        Dim s_IsGroupLevel As SqlParameter
        Dim s_fromOtherOption As SqlParameter
        Dim s_OptionType As SqlParameter
        Dim s_SubCode As SqlParameter
        Dim s_blnFormOther As SqlParameter
        Dim s_FinEntity As SqlParameter

        Try

            'Clear Dgrid
            dgMIAcqDisp.Rows.Clear()

            'Set SP Name
            strSPName = "Movement_CashFlow_Wizard_NCIAcqDisp_Data"

            'Initialize RecordSet
            recordSet = New DataSet

            ' Parameters are built here instead of through gf_RetrieveRecord. The group key goes
            ' under @FinGroup, whereas the NCI profit-or-loss method names it @GroupCode.
            s_GroupCode = New SqlParameter("@FinGroup", SqlDbType.Int)
            s_FinEntity = New SqlParameter("@FinEntity", SqlDbType.Int)
            s_ToFinPeriod = New SqlParameter("@FinToPeriod", SqlDbType.Int)
            s_GroupOnly = New SqlParameter("@bGroupOnly", SqlDbType.Bit)
            s_IsGroupLevel = New SqlParameter("@bIsGroupLevel", SqlDbType.Bit)
            s_SubCode = New SqlParameter("@FinSubCategoryCode", SqlDbType.Int)
            s_blnFormOther = New SqlParameter("@blnFormOther", SqlDbType.Bit)
            s_fromOtherOption = New SqlParameter("@fromOtherOption", SqlDbType.Int)
            s_OptionType = New SqlParameter("@OptionType", SqlDbType.Int)

            ' GroupId comes from this object, not from the combos passed in.
            s_GroupCode.Value = GroupId

            ' When the group combo has no entity key, the entity combo's key is sent and
            ' @bGroupOnly is True. Otherwise the group combo's key is sent with @bGroupOnly False.
            ' Either way @FinEntity is filled from exactly one of the two combos.
            If cboGroup.Text("Fin_Entity_Main_Code") = "" Then
                s_FinEntity.Value = cboEntity.Text("Fin_Entity_Main_Code")
                s_GroupOnly.Value = True
            Else
                s_FinEntity.Value = cboGroup.Text("Fin_Entity_Main_Code")
                s_GroupOnly.Value = False
            End If

            ' The period, level flag and subcategory go to the procedure as given; nothing here
            ' checks that a selection was made.
            s_ToFinPeriod.Value = cboPeriod.Text("Fin_Period_Code")

            s_IsGroupLevel.Value = bIsGroupLevel

            s_SubCode.Value = cboSubCategory.Text("Fin_SubCategoryCode")

            ' These three values are fixed and do not depend on any input to this method.
            s_blnFormOther.Value = False
            s_fromOtherOption.Value = 1000
            s_OptionType.Value = 0

            ' Replaces the empty DataSet created above with the one the call returns.
            recordSet = gf_ExecuteStoredProcedureDataSet(CommandType.StoredProcedure, strSPName, _
                                          s_GroupCode, _
                                          s_FinEntity, _
                                          s_ToFinPeriod, _
                                          s_GroupOnly, _
                                          s_IsGroupLevel, _
                                          s_SubCode, _
                                          s_blnFormOther, _
                                          s_fromOtherOption, _
                                          s_OptionType)

            With recordSet

                If .Tables.Count > 0 Then

                    'Check Recordcount
                    With .Tables(0)

                        If .Rows.Count > 0 Then

                            'Add Fixed Rows
                            dgMIAcqDisp.Rows.Add(.Rows.Count)

                            ' bIsGroupLevel reaches only the procedure here. No label column is
                            ' written, so each row gets just code, description and amount at
                            ' either level.
                            For lngCounter = 0 To .Rows.Count - 1

                                'Display Code
                                dgMIAcqDisp.Rows(lngCounter).Cells("Code").Tag = .Rows(lngCounter).Item("Fin_CashFlow_Extra_Code")
                                ' The Code and Description cells both keep Fin_CashFlow_Extra_Code
                                ' as their Tag. The key can be read from either cell, while the
                                ' Value shows the user-facing code or text.
                                dgMIAcqDisp.Rows(lngCounter).Cells("Code").Value = .Rows(lngCounter).Item("CashFlow_Extra_Code")

                                'Display Description
                                dgMIAcqDisp.Rows(lngCounter).Cells("Description").Tag = .Rows(lngCounter).Item("Fin_CashFlow_Extra_Code")
                                dgMIAcqDisp.Rows(lngCounter).Cells("Description").Value = .Rows(lngCounter).Item("Description")

                                'Display Amount
                                dgMIAcqDisp.Rows(lngCounter).Cells("Amount").Value = FormatNumber(.Rows(lngCounter)("Amount"), False)

                            Next

                        End If

                    End With

                End If

            End With

        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex)

        End Try

    End Sub

    '---------------------------------------------------------------------------------------
    ' Method  : gs_NCIPLPageButtonClick
    ' Purpose : Procedure will populate the Grid.
    '---------------------------------------------------------------------------------------
    '
    Public Sub gs_NCIPLPageButtonClick(ByRef cboGroup As DrateTix.FMerge_LookUp, _
                                            ByRef cboEntity As DrateTix.FMerge_LookUp, _
                                            ByRef cboPeriod As DrateTix.FMerge_LookUp, _
                                            ByRef cboMainCategory As DrateTix.FMerge_LookUp, _
                                            ByRef dgCFNCIPL As DrateTix.FMerge_DataGridViewEntry, _
                                            ByRef bIsGroupLevel As Boolean, _
                                            ByRef cboSubCategory As DrateTix.FMerge_LookUp)

        Dim recordSet As DataSet
        Dim strSPName As String
        Dim strGroup As String
        Dim lngCounter As Integer
        Dim s_GroupCode As SqlParameter
        Dim s_GroupOnly As SqlParameter
        Dim s_ToFinPeriod As SqlParameter
        Dim s_IsGroupLevel As SqlParameter
        Dim s_fromOtherOption As SqlParameter
        Dim s_OptionType As SqlParameter
        Dim s_SubCode As SqlParameter
        Dim s_MainCode As SqlParameter
        Dim s_blnFormOther As SqlParameter
        Dim s_FinEntity As SqlParameter

        Try

            'Clear Dgrid
            dgCFNCIPL.Rows.Clear()

            'Set SP Name
            strSPName = "Movement_CashFlow_Wizard_NCIPL_Data"

            'Initialize RecordSet
            recordSet = New DataSet

            'Initialize
            strGroup = ""

            'Check if Grouplevel
            If bIsGroupLevel Then
                ' Same label-column rule as the transfer and non-cash grids.
                strGroup = "SubGroup"
            Else
                strGroup = "Entity"
            End If

            ' Builds the same parameter set as the acquisition/disposal grid plus
            ' @MainCategoryCode. Here the group key is named @GroupCode instead of @FinGroup.
            s_GroupCode = New SqlParameter("@GroupCode", SqlDbType.Int)
            s_FinEntity = New SqlParameter("@FinEntity", SqlDbType.Int)
            s_ToFinPeriod = New SqlParameter("@FinToPeriod", SqlDbType.Int)
            s_GroupOnly = New SqlParameter("@bGroupOnly", SqlDbType.Bit)
            s_IsGroupLevel = New SqlParameter("@bIsGroupLevel", SqlDbType.Bit)
            s_MainCode = New SqlParameter("@MainCategoryCode", SqlDbType.Int)
            s_SubCode = New SqlParameter("@FinSubCategoryCode", SqlDbType.Int)
            s_blnFormOther = New SqlParameter("@blnFormOther", SqlDbType.Bit)
            s_fromOtherOption = New SqlParameter("@fromOtherOption", SqlDbType.Int)
            s_OptionType = New SqlParameter("@OptionType", SqlDbType.Int)

            s_GroupCode.Value = GroupId

            ' Makes the same entity choice as the acquisition/disposal method: the entity combo's
            ' key with @bGroupOnly True when the group combo has no key, otherwise the group
            ' combo's key with False.
            If cboGroup.Text("Fin_Entity_Main_Code") = "" Then
                s_FinEntity.Value = cboEntity.Text("Fin_Entity_Main_Code")
                s_GroupOnly.Value = True
            Else
                s_FinEntity.Value = cboGroup.Text("Fin_Entity_Main_Code")
                s_GroupOnly.Value = False
            End If

            s_ToFinPeriod.Value = cboPeriod.Text("Fin_Period_Code")

            s_IsGroupLevel.Value = bIsGroupLevel
            ' Main and subcategory keys are read from separate combos. In this method
            ' cboSubCategory is the last argument, unlike the other three.
            s_MainCode.Value = cboMainCategory.Text("MainCategoryCode")
            s_SubCode.Value = cboSubCategory.Text("Fin_SubCategoryCode")
            s_blnFormOther.Value = False
            s_fromOtherOption.Value = 1000
            s_OptionType.Value = 0

            recordSet = gf_ExecuteStoredProcedureDataSet(CommandType.StoredProcedure, strSPName, _
                                          s_GroupCode, _
                                          s_FinEntity, _
                                          s_ToFinPeriod, _
                                          s_GroupOnly, _
                                          s_IsGroupLevel, _
                                          s_MainCode, _
                                          s_SubCode, _
                                          s_blnFormOther, _
                                          s_fromOtherOption, _
                                          s_OptionType)

            With recordSet

                If .Tables.Count > 0 Then

                    'Check Recordcount
                    With .Tables(0)

                        If .Rows.Count > 0 Then

                            'Add Fixed Rows
                            dgCFNCIPL.Rows.Add(.Rows.Count)

                            ' Writes the label column chosen above plus code, description and
                            ' amount. No rate or forex cells are written here at either level.
                            For lngCounter = 0 To .Rows.Count - 1

                                'Display Entity
                                dgCFNCIPL.Rows(lngCounter).Cells(strGroup).Value = .Rows(lngCounter).Item(strGroup)
                                ' As in the transfer grid, the label cell's Tag carries the
                                ' internal entity key while its Value shows the name.
                                dgCFNCIPL.Rows(lngCounter).Cells(strGroup).Tag = .Rows(lngCounter).Item("Fin_Entity_Main_Code")

                                'Display Code
                                dgCFNCIPL.Rows(lngCounter).Cells("Code").Tag = .Rows(lngCounter).Item("Fin_CashFlow_Extra_Code")
                                dgCFNCIPL.Rows(lngCounter).Cells("Code").Value = .Rows(lngCounter).Item("CashFlow_Extra_Code")

                                'Display Description
                                dgCFNCIPL.Rows(lngCounter).Cells("Description").Tag = .Rows(lngCounter).Item("Fin_CashFlow_Extra_Code")
                                dgCFNCIPL.Rows(lngCounter).Cells("Description").Value = .Rows(lngCounter).Item("Description")

                                'Display Amount
                                dgCFNCIPL.Rows(lngCounter).Cells("Amount").Value = FormatNumber(.Rows(lngCounter)("Amount"), False)

                            Next

                        End If

                    End With

                End If

            End With

        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex)

        End Try

    End Sub

End Class
