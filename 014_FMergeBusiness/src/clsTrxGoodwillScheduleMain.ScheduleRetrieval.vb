' Loads one saved goodwill schedule, identified by its numeric code, back into the controls of an
' entry form. It reads the main row from Trx_Goodwill_Main, then a detail row through the
' single-argument gf_RetrieveRecord overload, and for piecemeal associate disposals an OCI row as
' well. The goodwill type code read back from cboType selects which detail fields are shown and
' which gf_RetrieveSub*Record loader fills the result grids and trial-balance controls. Later
' steps overwrite some lookups set earlier, so the order of the steps decides what the user
' finally sees.
Option Strict Off
Option Explicit On

Imports DrateTix

Partial Public Class clsTrxGoodwillScheduleMain

    Inherits clsData

    ''' <summary>
    ''' Every control is passed in and filled in place. The function returns True once all
    ''' applicable steps finish, and False after any exception has been handed to gclsError. A
    ''' missing main or detail row is not an error; the affected controls just keep their earlier
    ''' values or show zero.
    ''' </summary>
    Public Overloads Function gf_RetrieveRecord(ByRef sFinGoodwillCode As Int32, ByRef dgResult As DrateTix.FMerge_DataGridViewEntry, _
                                      ByRef cboEntity As DrateTix.FMerge_LookUp, ByRef cboType As DrateTix.FMerge_LookUp, _
                                      ByRef txtLocalInvestment As DrateTix.FMerge_NumberBox, ByRef cboGoodwill As DrateTix.FMerge_LookUp, _
                                      ByRef cboMI As DrateTix.FMerge_LookUp, ByRef cboMIEx As DrateTix.FMerge_LookUp, ByRef cboEx As DrateTix.FMerge_LookUp, _
                                      ByRef cboInvAss As DrateTix.FMerge_LookUp, ByRef cboInvComp As DrateTix.FMerge_LookUp, ByRef cboPercentageShareHolding As DrateTix.FMerge_LookUp, ByRef cboPercentageInv As DrateTix.FMerge_LookUp, _
                                      ByRef txtRemarks As DrateTix.FMerge_TextBox, ByRef txtAggregateCode2 As DrateTix.FMerge_TextBox, _
                                      ByRef dtDate As System.Windows.Forms.DateTimePicker, ByRef txtControllingStakePremium As DrateTix.FMerge_NumberBox, _
                                      ByRef cboMIMeasuredFairValue As DrateTix.FMerge_LookUp, _
                                      ByRef chkEnable As System.Windows.Forms.CheckBox, ByRef rbtnOptionOne As System.Windows.Forms.RadioButton, ByRef rbtnOptionTwo As System.Windows.Forms.RadioButton, ByRef cboMIArising As DrateTix.FMerge_LookUp, ByRef txtGoodwillArising As DrateTix.FMerge_NumberBox, ByRef dgTB1 As DrateTix.FMerge_DataGridViewEntry, ByRef numTB1ClosingRate As DrateTix.FMerge_NumberBox, ByRef numTB1AvrRate As DrateTix.FMerge_NumberBox, ByRef numTB1TotalDebit As DrateTix.FMerge_NumberBox, ByRef numTB1TotalCredit As DrateTix.FMerge_NumberBox, ByRef dgTB2 As DrateTix.FMerge_DataGridViewEntry, ByRef numTB2ClosingRate As DrateTix.FMerge_NumberBox, ByRef numTB2AvrRate As DrateTix.FMerge_NumberBox, ByRef numTB2TotalDebit As DrateTix.FMerge_NumberBox, ByRef numTB2TotalCredit As DrateTix.FMerge_NumberBox, ByRef dgResult3 As DrateTix.FMerge_DataGridViewEntry, ByRef dgResult4 As DrateTix.FMerge_DataGridViewEntry, ByRef dgTB3 As DrateTix.FMerge_DataGridViewEntry, ByRef numTB3ClosingRate As DrateTix.FMerge_NumberBox, ByRef numTB3AvrRate As DrateTix.FMerge_NumberBox, ByRef numTB3TotalDebit As DrateTix.FMerge_NumberBox, ByRef numTB3TotalCredit As DrateTix.FMerge_NumberBox, ByRef numSharePurchase As DrateTix.FMerge_NumberBox, ByRef numShareDisposal As DrateTix.FMerge_NumberBox, ByRef cboInvestmentAssociatesJVEquity As DrateTix.FMerge_LookUp, ByRef cboGainLossAssociates As DrateTix.FMerge_LookUp, ByRef txtPiecemealDisposalProceed As DrateTix.FMerge_NumberBox, ByRef txtPiecemealCostofInvestment As DrateTix.FMerge_NumberBox, ByRef rbtnAssociates As System.Windows.Forms.RadioButton, ByRef rbtnJVEquity As System.Windows.Forms.RadioButton, ByRef dgResult5 As DrateTix.FMerge_DataGridViewEntry, ByRef dgResult6 As DrateTix.FMerge_DataGridViewEntry, ByRef dgResult7 As DrateTix.FMerge_DataGridViewEntry, ByRef numPMDispGoodwillImpairmentAmt As DrateTix.FMerge_NumberBox, ByRef cboPMDispGoodwill As DrateTix.FMerge_LookUp, ByRef dgResult8 As DrateTix.FMerge_DataGridViewEntry, ByRef cboResult5MI As DrateTix.FMerge_LookUp, ByRef numWriteOff As DrateTix.FMerge_NumberBox, ByRef numReserve As DrateTix.FMerge_NumberBox, ByRef cboWriteOff As DrateTix.FMerge_LookUp, ByRef cboReserve As DrateTix.FMerge_LookUp, ByRef cboOtherGoodwill As DrateTix.FMerge_LookUp, ByRef numOtherGoodwill As DrateTix.FMerge_NumberBox, ByRef txtOCIAggregateCode As DrateTix.FMerge_TextBox, ByRef cboWriteOffOCISub As DrateTix.FMerge_LookUp, ByRef numWriteOffTax As DrateTix.FMerge_NumberBox, ByRef cboReserveOCISub As DrateTix.FMerge_LookUp, ByRef numReserveTax As DrateTix.FMerge_NumberBox, ByRef cboOtherGoodwillOCISub As DrateTix.FMerge_LookUp, ByRef numOtherGoodwillTax As DrateTix.FMerge_NumberBox, ByRef numOCIPercentage As DrateTix.FMerge_NumberBox, ByRef chkOCINCIManualInput As System.Windows.Forms.CheckBox, ByRef numWriteOffNCI As DrateTix.FMerge_NumberBox, ByRef numReserveNCI As DrateTix.FMerge_NumberBox, ByRef numOtherGoodwillNCI As DrateTix.FMerge_NumberBox, ByRef txtResultOCI As DrateTix.FMerge_TextBox) As Boolean

        Try
            Dim strStatus As String = ""
            Dim GoodwillType As String = ""
            ' Both shareholding percentages are stored as fractions and default to 0 when no main
            ' row exists. The same values are later handed to the sub-record loaders.
            Dim ShareholdingPercent, AdditionalShareholdingPercent As Double
            Dim strEntityCode As String = "0"
            Dim strGWCode As String = "0"
            Dim sSQLCmd As String
            Dim objDs As DataSet
            Dim objDt As DataTable
            Dim objDR As DataRow
            ' These three amounts default to zero: one explicitly, the other two by the Double
            ' default. With no main row, the write-off, reserve and other-goodwill boxes still
            ' show a formatted 0.
            Dim dblGoodwillWrittenOff As Double = 0
            Dim dblGoodwillAmortised As Double
            Dim dblReserveConsolidation As Double
            ' The integer code is wrapped in quotes and compared as text. Only the first matching
            ' row is used.
            sSQLCmd = "SELECT * FROM Trx_Goodwill_Main WHERE Fin_GoodwillCode= '" & sFinGoodwillCode & "'"
            objDs = clsConnection.gf_ExecuteDataset(sSQLCmd)
            objDt = objDs.Tables(0)

            If objDt.Rows.Count > 0 Then
                objDR = objDt.Rows(0)
                ' Entity_Code is also kept in strEntityCode, because several sub-record loaders
                ' below take the entity code as an argument.
                cboEntity.ReturnID(IsDBStrNull(objDR("Entity_Code")), "Fin_Entity_Main_Code")
                strEntityCode = IsDBStrNull(objDR("Entity_Code"))
                cboType.Text = ""
                ' The type lookup chosen here is the sole source of GoodwillType. Every
                ' type-specific branch below depends on it.
                cboType.ReturnID(IsDBStrNull(objDR("Fin_GoodwillType")), "Code")
                ShareholdingPercent = IsDBNumberNull(objDR("ShareholdingPercent"))
                AdditionalShareholdingPercent = IsDBNumberNull(objDR("AdditionalShareholdingPercent"))
                txtLocalInvestment.Text = Format(IsDBNumberNull(objDR("Cost")), FinmergeIntegerFormat)
                ' The one GoodwillCOACode value seeds several account lookups at once. For some
                ' types, cboGoodwill is replaced later, either from the detail row or by restoring
                ' strGWCode.
                cboGoodwill.ReturnID(IsDBStrNull(objDR("GoodwillCOACode")), "Fin_COA_Code")
                strGWCode = IsDBStrNull(objDR("GoodwillCOACode"))
                cboMI.ReturnID(IsDBStrNull(objDR("GoodwillCOACode")), "Fin_COA_Code")
                cboResult5MI.ReturnID(IsDBStrNull(objDR("GoodwillCOACode")), "Fin_COA_Code")
                cboMIEx.ReturnID(IsDBStrNull(objDR("GoodwillCOACode")), "Fin_COA_Code")
                cboEx.ReturnID(IsDBStrNull(objDR("GoodwillCOACode")), "Fin_COA_Code")
                cboInvAss.ReturnID(IsDBStrNull(objDR("GoodwillCOACode")), "Fin_COA_Code")
                ' This lookup is matched on the journal code column against entity codes, not
                ' account codes.
                cboInvComp.ReturnID(IsDBStrNull(objDR("Fin_JournalCode")), "Fin_Entity_Main_Code")
                ' The stored fraction is shown as a percentage, e.g. 0.6 becomes 60. Option Strict
                ' Off lets the Double be assigned to Text directly.
                cboPercentageShareHolding.Text = ShareholdingPercent * 100
                cboPercentageInv.Text = AdditionalShareholdingPercent * 100
                txtRemarks.Text = IsDBStrNull(objDR("Remark"))
                txtAggregateCode2.Text = IsDBStrNull(objDR("AggregateCode"))
                ' The period code on the main row sets dtDate. That control is then passed to
                ' every sub-record loader in the Select Case below, so this call must come first.
                gf_RetrieveHistoricalDate(objDR("Fin_period_Code"), dtDate)
                cboInvestmentAssociatesJVEquity.ReturnID(IsDBStrNull(objDR("GoodwillCOACode")), "Fin_COA_Code")
                txtPiecemealDisposalProceed.Text = Format(IsDBNumberNull(objDR("DisposalProceed")), FinmergeIntegerFormat)
                ' The Cost column feeds both the local investment box and the piecemeal
                ' cost-of-investment box.
                txtPiecemealCostofInvestment.Text = Format(IsDBNumberNull(objDR("Cost")), FinmergeIntegerFormat)
                dblGoodwillWrittenOff = IsDBNumberNull(objDR("GoodwillWrittenOff"))
                dblGoodwillAmortised = IsDBNumberNull(objDR("GoodwillAmortised"))
                dblReserveConsolidation = IsDBNumberNull(objDR("ReserveConsolidation"))
            End If
            ' These boxes are set outside the If, so they always receive a value. numOtherGoodwill
            ' is overwritten again from the detail row when one exists.
            numWriteOff.Text = Format(dblGoodwillWrittenOff, FinmergeIntegerFormat)
            numReserve.Text = Format(dblGoodwillAmortised, FinmergeIntegerFormat)
            numOtherGoodwill.Text = Format(dblReserveConsolidation, FinmergeIntegerFormat)
            ' The type is read back from the combo's code column. The branches below match it only
            ' by exact string equality.
            GoodwillType = cboType.Text("code")
            ' The overload returns a DataSet. Its table count is checked before the first table is
            ' indexed.
            objDs = gf_RetrieveRecord(sFinGoodwillCode)
            If objDs.Tables.Count > 0 Then
                objDt = objDs.Tables(0)
                If objDt.Rows.Count > 0 Then
                    objDR = objDt.Rows(0)
                    txtControllingStakePremium.Text = Format(IsDBNumberNull(objDR("ControllingStakePremium")), FinmergeIntegerFormat)
                    If GoodwillType = "W_ComputationMinorityInterest" Then
                        cboMIMeasuredFairValue.ReturnID(objDR("Fin_NCI_COA_Code"), "Fin_COA_Code")
                    End If
                    ' For these two types, the detail row's goodwill account replaces the main-row
                    ' account set into cboGoodwill above.
                    If GoodwillType = "W_ComputationMinorityInterest" Or GoodwillType = "W_PiecemealAssociatedDisposal" Then
                        cboGoodwill.ReturnID(objDR("Fin_Goodwill_COA_Code"), "Fin_COA_Code")
                        cboGainLossAssociates.ReturnID(objDR("Fin_Goodwill_COA_Code"), "Fin_COA_Code")
                    End If
                    ' The flag columns are assigned without a null check. A DBNull here raises an
                    ' exception, which the Catch turns into a False result.
                    chkEnable.Checked = objDR("EnableInput")
                    rbtnOptionOne.Checked = objDR("OptionOne")
                    rbtnOptionTwo.Checked = objDR("OptionTwo")
                    ' The same OptionOne/OptionTwo columns drive both radio pairs. One pair is
                    ' used for option one/two schedules, the other for associate versus JV equity.
                    rbtnAssociates.Checked = objDR("OptionOne")
                    rbtnJVEquity.Checked = objDR("OptionTwo")
                    If GoodwillType = "W_PiecemealAcquisitionGoodwill" Then
                        ' This test reads the radio button set two lines above from OptionTwo, so
                        ' it reflects the stored record.
                        If rbtnOptionTwo.Checked = True Then
                            cboMIArising.ReturnID(objDR("Fin_NCI_COA_Code"), "Fin_COA_Code")
                        End If
                        If chkEnable.Checked = True Then
                            txtGoodwillArising.Text = Format(IsDBNumberNull(objDR("NCI_AmountTwo")), FinmergeIntegerFormat)
                        End If
                    End If
                    ' The share purchase box is filled from the ShareHeldDisposal column.
                    numSharePurchase.Text = Format(IsDBNumberNull(objDR("ShareHeldDisposal")), FinmergeIntegerFormat)
                    numShareDisposal.Text = Format(IsDBNumberNull(objDR("ShareDisposal")), FinmergeIntegerFormat)
                    If GoodwillType = "W_PiecemealMinorityInterestDisposal" Then
                        cboPMDispGoodwill.ReturnID(objDR("Fin_Goodwill_COA_Code"), "Fin_COA_Code")
                        numPMDispGoodwillImpairmentAmt.Text = Format(IsDBNumberNull(objDR("Goodwill_Amount")), FinmergeIntegerFormat)
                    End If
                    If GoodwillType = "W_PiecemealAssociatedDisposal" Then
                        cboWriteOff.ReturnID(objDR("Fin_WriteOff_COA_Code"), "Fin_COA_Code")
                        cboReserve.ReturnID(objDR("Fin_Reserve_COA_Code"), "Fin_COA_Code")
                        cboOtherGoodwill.ReturnID(objDR("Fin_OtherGoodwill_Code"), "Fin_COA_Code")
                    End If
                    ' When a detail row exists, OtherGoodwillAmount replaces the
                    ' ReserveConsolidation value shown earlier.
                    numOtherGoodwill.Text = Format(IsDBNumberNull(objDR("OtherGoodwillAmount")), FinmergeIntegerFormat)
                End If
            End If
            ' Only piecemeal associate disposals have an OCI record. For other types the OCI
            ' controls are left untouched.
            If GoodwillType = "W_PiecemealAssociatedDisposal" Then
                objDs = gf_RetrieveOCIRecord(sFinGoodwillCode)
                If objDs.Tables.Count > 0 Then
                    objDt = objDs.Tables(0)
                    If objDt.Rows.Count > 0 Then
                        objDR = objDt.Rows(0)
                        txtOCIAggregateCode.Text = IsDBStrNull(objDR("OCIAggregateCode"))
                        ' The OCI sub-category lookups match on Fin_OtherSubCategoryCode rather
                        ' than on account codes.
                        cboWriteOffOCISub.ReturnID(IsDBStrNull(objDR("Fin_WriteOff_OCI_Sub_Code")), "Fin_OtherSubCategoryCode")
                        numWriteOffTax.Text = Format(IsDBNumberNull(objDR("WriteOffOCITax")), FinmergeIntegerFormat)
                        cboReserveOCISub.ReturnID(IsDBStrNull(objDR("Fin_Reserve_OCI_Sub_Code")), "Fin_OtherSubCategoryCode")
                        numReserveTax.Text = Format(IsDBNumberNull(objDR("ReserveOCITax")), FinmergeIntegerFormat)
                        cboOtherGoodwillOCISub.ReturnID(IsDBStrNull(objDR("Fin_OtherGoodwill_OCI_Sub_Code")), "Fin_OtherSubCategoryCode")
                        numOtherGoodwillTax.Text = Format(IsDBNumberNull(objDR("OtherGoodwillOCITax")), FinmergeIntegerFormat)

                        Dim dblOCINCIShareholdingPercent As Double = 0
                        dblOCINCIShareholdingPercent = IsDBNumberNull(objDR("OCINCIShareholdingPercent"))
                        ' As with shareholding, the stored fraction is displayed ×100, e.g. 0.25
                        ' shows as 25.
                        numOCIPercentage.Text = dblOCINCIShareholdingPercent * 100
                        ' This manual-input flag has no null guard either. A DBNull ends the
                        ' retrieval through the Catch.
                        chkOCINCIManualInput.Checked = objDR("OCINCIManualInput")
                        numWriteOffNCI.Text = Format(IsDBNumberNull(objDR("WriteOffOCINCI")), FinmergeIntegerFormat)
                        numReserveNCI.Text = Format(IsDBNumberNull(objDR("ReserveOCINCI")), FinmergeIntegerFormat)
                        numOtherGoodwillNCI.Text = Format(IsDBNumberNull(objDR("OtherGoodwillOCINCI")), FinmergeIntegerFormat)
                    End If
                End If
            End If

            ' Each case picks the loader and the set of grids and trial-balance controls that
            ' belong to the schedule type. A type matching no case loads no sub-records, yet the
            ' function still returns True.
            Select Case GoodwillType
                Case "W_AcquisitionGoodwill"
                    '20170104: query cboType.text
                    sSQLCmd = "SELECT DISTINCT E.Description " & _
                              "FROM Trx_Goodwill_Main A WITH (NOLOCK) " & _
                              "INNER JOIN M_Period B WITH (NOLOCK) " & _
                              " ON A.Fin_Period_Code = B.Fin_Period_Code      " & _
                              "INNER JOIN M_Entity_Main C WITH (NOLOCK) " & _
                              "ON A.Entity_Code=C.Fin_Entity_Main_Code      " & _
                              "INNER JOIN Trx_Goodwill_Detail D WITH (NOLOCK) " & _
                              "ON D.Fin_GoodwillCode=A.Fin_GoodwillCode      " & _
                              "INNER JOIN M_SystemParameter E WITH (NOLOCK) " & _
                              "ON      E.ParameterID = A.Fin_GoodwillType " & _
                              "And E.ParameterType = D.Fin_GoodwillGroupType " & _
                              "WHERE A.GroupCode = '" & Replace(gCompanyCode, "'", "''") & "' AND C.Group_Code='" & Replace(gCompanyCode, "'", "''") & "' AND       " & _
                              "A.Fin_GoodwillCode='" & sFinGoodwillCode & "' AND A.Fin_GoodwillType IN ('W_AcquisitionGoodwill')"


                    ' The description is looked up per goodwill group type. Only the first row is
                    ' used, even though DISTINCT may return several.
                    objDs = clsConnection.gf_ExecuteDataset(sSQLCmd)
                    objDt = objDs.Tables(0)
                    If objDt.Rows.Count > 0 Then
                        objDR = objDt.Rows(0)
                        ' cboType is re-pointed by its ExtraDescription column, so the type combo
                        ' shows the group-specific description. GoodwillType was already captured
                        ' from the code column.
                        cboType.ReturnID(objDR("Description"), "ExtraDescription")
                    End If
                    ' This restores the main-row goodwill account, whatever lookup state
                    ' cboGoodwill holds at this point.
                    cboGoodwill.ReturnID(IsDBStrNull(strGWCode), "Fin_COA_Code")
                    gf_RetrieveSubRecord(sFinGoodwillCode, dgResult, dtDate, dgTB1, ShareholdingPercent, numTB1ClosingRate, numTB1AvrRate, numTB1TotalDebit, numTB1TotalCredit, GoodwillType)
                Case "W_AcquisitionGoodwill_PreSubsiShares"
                    gf_RetrieveSubRecord(sFinGoodwillCode, dgResult, dtDate, dgTB1, ShareholdingPercent, numTB1ClosingRate, numTB1AvrRate, numTB1TotalDebit, numTB1TotalCredit, GoodwillType)
                Case "W_PiecemealAcquisitionGoodwill"
                    gf_RetrieveSubRecord_PiecemealGW(sFinGoodwillCode, dgResult, dtDate, dgTB1, ShareholdingPercent, numTB1ClosingRate, numTB1AvrRate, numTB1TotalDebit, numTB1TotalCredit)
                Case "W_ComputationMinorityInterest", "W_AssociatedGoodwill", "W_AssociatedGoodwill_PMAcq"
                    gf_RetrieveSubRecord(sFinGoodwillCode, dgResult, dtDate, dgTB1, ShareholdingPercent, numTB1ClosingRate, numTB1AvrRate, numTB1TotalDebit, numTB1TotalCredit, GoodwillType)
                Case "W_ComputationMinorityInterestPL"
                    ' This type fills dgResult8 instead of dgResult and uses the AddAcq mode over
                    ' two trial balances.
                    gf_RetrieveSub2Record(sFinGoodwillCode, dgResult8, dtDate, dgTB1, dgTB2, ShareholdingPercent, numTB1ClosingRate, numTB1AvrRate, numTB2ClosingRate, numTB2AvrRate, numTB1TotalDebit, numTB1TotalCredit, numTB2TotalDebit, numTB2TotalCredit, "AddAcq", "TB", "W_ComputationMinorityInterestPL", 0D)

                Case "W_ComputationMIPnLForPMAcqTB"
                    ' This shares the two-trial-balance loader but passes the AddDisposal mode and
                    ' fills dgResult.
                    gf_RetrieveSub2Record(sFinGoodwillCode, dgResult, dtDate, dgTB1, dgTB2, ShareholdingPercent, numTB1ClosingRate, numTB1AvrRate, numTB2ClosingRate, numTB2AvrRate, numTB1TotalDebit, numTB1TotalCredit, numTB2TotalDebit, numTB2TotalCredit, "AddDisposal", "TB", "W_ComputationMIPnLForPMAcqTB", 0D)

                Case "W_MinorityInterestForexExchangeReserve"
                    ' The exchange reserve loader fills two result grids (dgResult3 and dgResult4)
                    ' and also needs the entity code.
                    gf_RetrieveSub4Record(sFinGoodwillCode, dgResult3, dgResult4, dtDate, dgTB1, dgTB2, ShareholdingPercent, strEntityCode, numTB1ClosingRate, numTB1AvrRate, numTB2ClosingRate, numTB2AvrRate, numTB1TotalDebit, numTB1TotalCredit, numTB2TotalDebit, numTB2TotalCredit)
                Case "W_PiecemealMinorityInterestDisposal", "W_PiecemealMIDisposalChangeStatus"
                    ' Both piecemeal minority-interest disposal variants share one loader, which
                    ' is told the exact type.
                    gf_RetrieveSub5Record(sFinGoodwillCode, dgResult, dtDate, dgTB1, ShareholdingPercent, strEntityCode, numTB1ClosingRate, numTB1AvrRate, numTB1TotalDebit, numTB1TotalCredit, GoodwillType)
                Case "W_MinorityInterestDisposal"
                    ' A single loader call covers this type, with two trial-balance grids and the
                    ' NewDisposal mode.
                    gf_RetrieveSub3Record(sFinGoodwillCode, dgResult, dtDate, dgTB1, dgTB2, ShareholdingPercent, strEntityCode, numTB1ClosingRate, numTB1AvrRate, numTB2ClosingRate, numTB2AvrRate, numTB1TotalDebit, numTB1TotalCredit, numTB2TotalDebit, numTB2TotalCredit, "NewDisposal")
                Case "W_ComputationMIExchangeReservePMAcqTB"
                    ' This is the only case that uses the third trial-balance grid and its rate
                    ' and total boxes.
                    gf_RetrieveSub7Record(sFinGoodwillCode, dgResult3, dgResult4, dtDate, dgTB1, dgTB2, dgTB3, ShareholdingPercent, strEntityCode, numTB1ClosingRate, numTB1AvrRate, numTB2ClosingRate, numTB2AvrRate, numTB3ClosingRate, numTB3AvrRate, numTB1TotalDebit, numTB1TotalCredit, numTB2TotalDebit, numTB2TotalCredit, numTB3TotalDebit, numTB3TotalCredit)
                Case "W_PiecemealAssociatedDisposal"
                    ' This loader fills three result grids and also gets the associate radio,
                    ' associate lookups and OCI result box, which were populated above.
                    gf_RetrieveSub8Record(sFinGoodwillCode, dgResult5, dgResult6, dgResult7, dtDate, dgTB1, dgTB2, ShareholdingPercent, strEntityCode, numTB1ClosingRate, numTB1AvrRate, numTB2ClosingRate, numTB2AvrRate, numTB1TotalDebit, numTB1TotalCredit, numTB2TotalDebit, numTB2TotalCredit, rbtnAssociates, cboGainLossAssociates, cboInvestmentAssociatesJVEquity, txtResultOCI)
            End Select
            gf_RetrieveRecord = True
        Catch ex As Exception
            ' The error handler is given the exception before False is returned to the caller.
            gclsError.gf_ErrorHandler(ex, True)
            gf_RetrieveRecord = False
        End Try
    End Function


End Class
