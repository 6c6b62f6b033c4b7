' Checks entity and entity-reference records for duplicate codes and descriptions within the
' current company. It also checks whether an entity's latest history row falls in a locked period,
' and saves an entity with its related rows. Each duplicate check builds a SELECT from a text box
' value and runs it through clsConnection. On any returned row it switches to the entity tab, puts
' a resource message on the box through the ErrorProvider, focuses the box and returns False.
' gf_SaveRecord writes an audit entry, runs the insert or update procedure for the main row,
' writes or deletes the details row, and then calls the child-row helpers keyed by the new or
' existing entity code.
Option Strict Off
Option Explicit On
Imports System.Data.SqlClient
Imports System.Windows.Forms
Partial Public Class clsEntity
    Inherits clsData

    ''' <summary>
    ''' Returns True when no other M_Entity_Main row in the current company holds the same value in
    ''' the field chosen by iType: 1 checks EntityFrontCode, 2 checks Description, and any other
    ''' value checks Short_Description. A non-empty sFinEntityMainCode excludes that row, so an
    ''' entity being edited does not clash with itself. An empty code checks against every row of
    ''' the company.
    ''' </summary>
    Private Overloads Function gf_Validate(ByRef ErrorProvider As ErrorProvider, ByRef iType As Integer, ByRef txtObj As DrateTix.FMerge_TextBox, _
                        ByRef TabDetails As TabControl, ByRef sFinEntityMainCode As String) As Boolean
        Dim sSql As String
        Dim sField As String = ""
        Dim sResxError As String = ""
        Dim ds As New DataSet
        Dim sText As String

        Try
            ' Clear removes every error on this provider, so only the outcome of this check is
            ' left showing.
            ErrorProvider.Clear()
            ' The result stays True unless a matching row is found or an exception is raised.
            gf_Validate = True

            sText = clsExtended.IsDBStrNull(CType(txtObj, TextBox).Text)
            ' Single quotes are doubled so the value stays inside its SQL string literal; for
            ' example, A'B becomes A''B and matches a stored A'B.
            sText = sText.Replace("'", "''")

            If iType = 1 Then
                sField = "EntityFrontCode"
            ElseIf iType = 2 Then
                sField = "Description"
            Else
                sField = "Short_Description"
            End If

            ' The column name is spliced into the SQL unquoted, but it can only be one of the
            ' three constants chosen above. Group_Code limits the search to gCompanyCode.
            sSql = "SELECT * FROM M_Entity_Main WITH (NOLOCK) WHERE Group_Code = '" & gCompanyCode & "' AND " _
                    & sField & " = '" & sText & "'"

            If sFinEntityMainCode <> "" Then
                sSql = sSql & " AND Fin_Entity_Main_Code<>'" & Replace(sFinEntityMainCode, "'", "''") & "'"
            End If

            ds = clsConnection.gf_ExecuteDataset(sSql)

            With ds
                If .Tables.Count > 0 Then
                    With .Tables(0)
                        ' Any returned row counts as a duplicate; the row's contents are never
                        ' read.
                        If .Rows.Count > 0 Then
                            ' The tab is selected first so the flagged box is visible when it
                            ' receives focus.
                            TabDetails.SelectTab("TabpEntity")
                            If iType = 1 Then
                                ' The resource key follows the same choice as the field; for
                                ' example, iType 2 searched Description and reports
                                ' redundantDescription.
                                sResxError = "RedundantName"
                            ElseIf iType = 2 Then
                                sResxError = "redundantDescription"
                            Else
                                sResxError = "redundantShortDescription"
                            End If
                            ErrorProvider.SetError(txtObj, clsError.resourcesError.GetString(sResxError))
                            txtObj.Focus()
                            Return False
                        End If
                    End With
                End If
            End With

        Catch ex As Exception
            ' Any exception is reported through the error handler and counts as a failed check.
            gclsError.gf_ErrorHandler(ex, True)
            Return False
        End Try

    End Function


    ''' <summary>
    ''' Applies the same duplicate check to M_EntityReference, filtered on its GroupCode column,
    ''' with iType 1 meaning Code, 2 meaning Description and any other value meaning
    ''' Short_Description. There is no code to exclude, so every matching row in the company fails
    ''' the check, whatever record is open.
    ''' </summary>
    Private Function gf_ValidateEntityReference(ByRef ErrorProvider As ErrorProvider, ByRef iType As Integer, ByRef txtObj As DrateTix.FMerge_TextBox, _
                      ByRef TabDetails As TabControl) As Boolean
        Dim sSql As String
        Dim sField As String = ""
        Dim sResxError As String = ""
        Dim ds As New DataSet
        Dim sText As String

        Try
            ErrorProvider.Clear()
            gf_ValidateEntityReference = True

            ' An empty box still runs the query, which then looks for rows whose field equals the
            ' value IsDBStrNull returns.
            sText = clsExtended.IsDBStrNull(CType(txtObj, TextBox).Text)
            sText = sText.Replace("'", "''")

            If iType = 1 Then
                sField = "Code"
            ElseIf iType = 2 Then
                sField = "Description"
            Else
                sField = "Short_Description"
            End If

            sSql = "SELECT * FROM M_EntityReference WITH (NOLOCK) WHERE GroupCode = '" & gCompanyCode & "' AND " _
                    & sField & " = '" & sText & "'"


            ds = clsConnection.gf_ExecuteDataset(sSql)

            With ds
                If .Tables.Count > 0 Then
                    With .Tables(0)
                        If .Rows.Count > 0 Then
                            TabDetails.SelectTab("TabpEntity")
                            If iType = 1 Then
                                sResxError = "RedundantName"
                            ElseIf iType = 2 Then
                                sResxError = "redundantDescription"
                            Else
                                sResxError = "redundantShortDescription"
                            End If
                            ErrorProvider.SetError(txtObj, clsError.resourcesError.GetString(sResxError))
                            txtObj.Focus()
                            Return False
                        End If
                    End With
                End If
            End With

        Catch ex As Exception
            ' Any exception is reported through the error handler and counts as a failed check.
            gclsError.gf_ErrorHandler(ex, True)
            Return False
        End Try

    End Function

    ''' <summary>
    ''' Overload chosen by the Boolean second argument. It checks detail rows instead of main rows:
    ''' True compares Short_Description and False compares Description. Unlike the other checks, it
    ''' does not clear the ErrorProvider first, and it takes the box text without passing it through
    ''' IsDBStrNull.
    ''' </summary>
    Private Overloads Function gf_Validate(ByRef ErrorProvider As ErrorProvider, ByRef blnIsShortDesc As Boolean, ByRef objTextBox As DrateTix.FMerge_TextBox, _
                              ByRef TabDetails As TabControl, ByRef sFinEntityMainCode As String) As Boolean


        Dim sSQL As String
        Dim sField As String = ""
        Dim sMsg As String = ""
        Dim dsCheck As New DataSet
        Dim stext As String


        Try
            gf_Validate = True


            sText = CType(objTextBox, TextBox).Text
            sText = sText.Replace("'", "''")

            If blnIsShortDesc = True Then
                sField = "Short_Description"
            Else
                sField = "Description"
            End If

            ' M_Entity_Details is filtered to the current company through its parent rows in
            ' M_Entity_Main, matched on Fin_Entity_Main_Code.
            sSql = "SELECT * FROM M_Entity_Details WITH (NOLOCK) WHERE " & sField & " ='" & sText & "' AND " & _
                  "      Fin_Entity_Main_Code IN (SELECT Fin_Entity_Main_Code FROM M_Entity_Main WITH (NOLOCK)  " & _
                  "                              WHERE Group_Code = '" & gCompanyCode & "')"

            ' Excluding by main code drops every details row that belongs to the entity being
            ' edited.
            If sFinEntityMainCode <> "" Then
                sSql = sSql & " AND Fin_Entity_Main_Code<>'" & Replace(sFinEntityMainCode, "'", "''") & "'"
            End If


            dsCheck = clsConnection.gf_ExecuteDataset(sSql)

            With dsCheck
                If .Tables.Count > 0 Then
                    With .Tables(0)
                        If .Rows.Count > 0 Then
                            TabDetails.SelectTab("TabpEntity")
                            sMsg = ""
                            ' A Description clash reports NameRedundant, and a Short_Description
                            ' clash reports ShortNameRedundant.
                            If blnIsShortDesc = False Then

                                sMsg = clsError.resourcesError.GetString("NameRedundant")


                            Else

                                sMsg = clsError.resourcesError.GetString("ShortNameRedundant")


                            End If
                            ErrorProvider.SetError(objTextBox, sMsg)

                            objTextBox.Focus()
                            Return False

                        End If
                    End With
                End If
            End With

        Catch ex As Exception
            ' Here the error handler gets False as its second argument, where the checks above
            ' pass True.
            gclsError.gf_ErrorHandler(ex, False)

            Return False
        End Try

    End Function

    ''' <summary>
    ''' Returns True at once, without a query, when sFinCode is empty. Otherwise it finds the period
    ''' of the entity's latest history row and passes it, with bIsDelete, to
    ''' gf_ValidateYearLockRecord. If that returns False, its message is set on dtpDate and the
    ''' result is False.
    ''' </summary>
    Public Function gf_validateRecord(ByRef ErrorProvider As ErrorProvider, ByRef sFinCode As String, ByRef bIsDelete As Boolean, _
                                      ByRef dtpDate As DateTimePicker) As Boolean

        Dim dsPeriod As New DataSet
        Dim strSQL As String
        Dim strAllowPeriod As String
        Dim strErrorMsg As String
        Try
            gf_validateRecord = True
            If sFinCode = "" Then
                Exit Function
            End If

            ' "0" is the period code passed on when the query returns no row.
            strAllowPeriod = "0"
            dsPeriod = New DataSet
            ' The history row must meet two conditions at once. Its EntityHistoryCode must be the
            ' highest among the entity's rows with EndDate IS NULL, and its TrxDate must be the
            ' entity's latest. If no single row meets both, no period is found. The period is
            ' matched where TrxDate lies between StartDate and EndDate of the same group.
            strSQL = "SELECT Fin_Period_Code" & _
                    " FROM Trx_Entity_History WITH (NOLOCK)" & _
                    " INNER JOIN M_Entity_Main WITH (NOLOCK) ON " & _
                    "     Trx_Entity_History.Fin_Entity_Main_Code = M_Entity_Main.Fin_Entity_Main_Code " & _
                    "     INNER JOIN M_Period WITH (NOLOCK) ON " & _
                    "     TrxDate >= StartDate AND TrxDate <= M_Period.EndDate AND GroupCode = Group_Code" & _
                    " WHERE" & _
                    " Trx_Entity_History.Fin_Entity_Main_Code = '" & Replace(sFinCode, "'", "''") & "' AND " & _
                    "      EntityHistoryCode= (SELECT MAX(EntityHistoryCode) FROM Trx_Entity_History WITH (NOLOCK) " & _
                    "                          WHERE Fin_Entity_Main_Code = M_Entity_Main.Fin_Entity_Main_Code AND EndDate IS NULL) AND " & _
                    "      TrxDate=(SELECT MAX(TrxDate) FROM Trx_Entity_History WITH (NOLOCK) " & _
                    "               WHERE Fin_Entity_Main_Code=M_Entity_Main.Fin_Entity_Main_Code)"
            dsPeriod = clsConnection.gf_ExecuteDataset(strSQL)

            With dsPeriod
                If .Tables.Count > 0 Then
                    With .Tables(0)
                        If .Rows.Count > 0 Then
                            ' Only the first returned row is used.
                            strAllowPeriod = .Rows(0).Item("Fin_Period_Code")
                        End If
                    End With
                End If
            End With
            ' gf_ValidateYearLockRecord takes strErrorMsg by reference and fills in the text to
            ' show.
            strErrorMsg = ""
            If gf_ValidateYearLockRecord(strAllowPeriod, bIsDelete, True, strErrorMsg) = False Then
                ErrorProvider.SetError(dtpDate, strErrorMsg)
                gf_validateRecord = False
                Exit Function
            End If
        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, False)
            Return False
        End Try

    End Function

    ''' <summary>
    ''' Saves one entity. An empty sFinEntityMainCode means insert and a non-empty one means update.
    ''' It returns True only after every step below has run. It returns False when the audit insert
    ''' fails or any exception is raised. Writes made before a failure are not undone here.
    ''' </summary>
    Public Overloads Function gf_SaveRecord(ByRef dgvSelectIndustry As DrateTix.FMerge_DataGridView, ByRef sFinEntityMainCode As String, _
        ByRef Name As String, ByRef GroupName As String, ByRef ShortName As String, ByRef GroupShortName As String, ByRef cbogroup As DrateTix.FMerge_LookUp, ByRef IsGroup As Boolean, _
                 ByRef cboEntityType As DrateTix.FMerge_LookUp, ByRef cboInvestingCompanyName As DrateTix.FMerge_LookUp, _
                 ByRef txtTotalShare As String, ByRef txtNoofShare As String, ByRef dtpStart As Date, _
                 ByRef dgvRegion As DrateTix.FMerge_DataGridView, _
                 ByRef dgvCountry As DrateTix.FMerge_DataGridView, _
                 ByRef dgvBusinessType As DrateTix.FMerge_DataGridView, _
                 ByRef cboDefaultCustLoc As ComboBox, _
                 ByRef cboDefaultCustAssets As ComboBox, _
                 ByRef cboDefaultBusiness As ComboBox, _
                 ByRef cboCustomerLocation As ComboBox, _
                 ByRef cboCustomerAssets As ComboBox, _
                 ByRef cboBusinessSegment As ComboBox, _
                 ByRef cboCurrency As DrateTix.FMerge_LookUp, _
                 ByRef txtParvalue As String, _
                 ByRef PrevDate As Date, _
                 ByRef txtAssociateCost As DrateTix.FMerge_NumberBox, _
                 ByRef txtExchangeRate As DrateTix.FMerge_NumberBox, _
                 ByRef txtTotalInvestmentCost As DrateTix.FMerge_NumberBox, _
                 ByRef txtImmediateHolding As DrateTix.FMerge_NumberBox, _
                 ByRef txtIntermediateHolding As DrateTix.FMerge_NumberBox, _
                 ByRef txtUltimateHolding As DrateTix.FMerge_NumberBox, _
                 ByRef bShowDetail As Boolean, _
                 ByRef rbtnMovement As RadioButton, _
                 ByRef rbtnYTDRate As RadioButton, _
                 ByRef sFormName As String, _
                 ByRef txtEntityID As DrateTix.FMerge_TextBox, _
                 ByRef chkDefaualtSegmentJEAsso As CheckBox, _
                 ByRef cboAssoSOPF As DrateTix.FMerge_LookUp, _
                 ByRef cboSOPLAsso As DrateTix.FMerge_LookUp, _
                 ByRef txtCompRegNo As DrateTix.FMerge_TextBox, _
                 ByRef dtpActualAcqDate As DateTimePicker) As Boolean
        Dim sStoreProcedure As String
        Dim sMsg As String
        Dim sMode As String = ""
        Dim sEntityID As String = ""
        Dim sEntityName As String = ""

        ' One parameter object per stored-procedure argument. Some of them, such as the main code
        ' and the descriptions, are given new values and reused for the details procedure further
        ' down.
        Dim sqlpFin_Entity_Main_Code As New SqlClient.SqlParameter("@Fin_Entity_Main_Code", SqlDbType.Int)
        Dim sqlpGroup_Code As New SqlClient.SqlParameter("@Group_Code", SqlDbType.Int)
        Dim sqlpDescription As New SqlParameter("@Description", SqlDbType.NVarChar, 100)
        Dim sqlpShort_Description As New SqlParameter("@Short_Description", SqlDbType.NVarChar, 100)
        Dim sqlpIsGroup As New SqlParameter("@IsGroup", SqlDbType.Bit)
        Dim sqlpFin_CurrencyCode As New SqlParameter("@Fin_CurrencyCode", SqlDbType.Int)
        Dim sqlpParValue As New SqlParameter("@ParValue", SqlDbType.Decimal)
        Dim sqlpCustomerLocation As New SqlParameter("@CustomerLocation", SqlDbType.Int)
        Dim sqlpCustomerAssets As New SqlParameter("@CustomerAssets", SqlDbType.Int)
        Dim sqlpBusinessSegment As New SqlParameter("@BusinessSegment", SqlDbType.Int)
        Dim sqlpImmediateHolding As New SqlParameter("@ImmediateHolding", SqlDbType.Decimal)
        Dim sqlpIntermediateHolding As New SqlParameter("@IntermediateHolding", SqlDbType.Decimal)
        Dim sqlpUltimateHolding As New SqlParameter("@UltimateHolding", SqlDbType.Decimal)
        Dim sqlpLoginId As New SqlParameter("@LoginId", SqlDbType.Int)
        Dim sqlpShowDetail As New SqlParameter("@ShowDetail", SqlDbType.Bit)
        Dim sqlpWeightedPLCompute As New SqlParameter("@WeightedPLCompute", SqlDbType.Bit)
        Dim sqlpEntityFrontCode As New SqlParameter("@EntityFrontCode", SqlDbType.NVarChar, 20)
        Dim sqlpDefaultSegmentJE As New SqlParameter("@DefaultSegmentJEAsso", SqlDbType.Bit)
        Dim sqlpAssoSOFP As New SqlParameter("@AssoSegmentSOFP", SqlDbType.Int)
        Dim sqlpAssoSOPL As New SqlParameter("@AssoSegmentSOPL", SqlDbType.Int)
        Dim sqlpCompRegNo As New SqlParameter("@CompRegNo", SqlDbType.NVarChar, 100)
        Dim sqlpActualAcqDate As New SqlParameter("@ActualAcqDate", SqlDbType.DateTime)
        ' Receives the new entity code on insert and is sent to the procedure only in that case.
        Dim sqlpFin_Entity_Main_CodeReturn As New SqlParameter("@Fin_Entity_Main_CodeReturn", SqlDbType.Int)
        Try
            sMode = ""
            sMsg = ""
            sEntityID = ""
            sEntityName = ""


            If sFinEntityMainCode = "" Then
                sStoreProcedure = "Finproc_M_Entity_MainInsert"

                ' The output value is read after the main procedure runs and is used as the entity
                ' code by every later step of an insert.
                sqlpFin_Entity_Main_CodeReturn.Direction = ParameterDirection.Output
                sqlpFin_Entity_Main_CodeReturn.Value = ""
                ' On insert the main code argument is sent as 0.
                sqlpFin_Entity_Main_Code.Value = 0
                sMode = "Insert"
            Else

                ' Fetches the stored entity ID and name, so the audit message can record what
                ' changed.
                gf_RetrieveExistingDesc(sFinEntityMainCode, sEntityID, sEntityName)

                ' Box text is trimmed before comparing; for example, stored ID E01 and box text "
                ' E02 " produce: Entity ID has been change from "E01" to "E02".
                If sEntityID <> CType(txtEntityID, TextBox).Text.Trim Then
                    sMsg = "Entity ID has been change from """ & sEntityID & """ to """ & CType(txtEntityID, TextBox).Text.Trim & """"

                End If

                ' A name change is appended on a new line, so when both ID and name change the
                ' audit message has two lines.
                If sEntityName <> Name Then
                    If sMsg <> "" Then
                        sMsg = sMsg & vbNewLine
                    End If
                    sMsg = sMsg & "Entity name has been change from """ & sEntityName & """ to """ & Name & """"

                End If

                sStoreProcedure = "Finproc_M_Entity_MainUpdate"
                sqlpFin_Entity_Main_Code.Value = sFinEntityMainCode
                sMode = "Update"
            End If

            sqlpGroup_Code.Value = gCompanyCode
            sqlpDescription.Value = Name
            sqlpShort_Description.Value = ShortName
            sqlpIsGroup.Value = IsGroup

            ' The lookup's Text is read with the column name Fin_CurrencyCode; the same pattern is
            ' used with ParameterID for the two segment lookups below.
            sqlpFin_CurrencyCode.Value = cboCurrency.Text("Fin_CurrencyCode")
            sqlpParValue.Value = clsExtended.IsDBNumberNull(txtParvalue)
            sqlpLoginId.Value = gLoginId
            sqlpShowDetail.Value = bShowDetail
            ' Movement sends False and YTD rate sends True for WeightedPLCompute.
            If rbtnMovement.Checked = True Then
                sqlpWeightedPLCompute.Value = False
            End If

            If rbtnYTDRate.Checked = True Then
                sqlpWeightedPLCompute.Value = True
            End If

            ' The specific customer location is sent only when the default selector reads
            ' "Default"; any other choice sends 0. The two blocks below follow the same rule.
            If cboDefaultCustLoc.Text = "Default" Then
                sqlpCustomerLocation.Value = cboCustomerLocation.SelectedValue
            Else
                sqlpCustomerLocation.Value = 0
            End If

            If cboDefaultCustAssets.Text = "Default" Then
                sqlpCustomerAssets.Value = cboCustomerAssets.SelectedValue
            Else
                sqlpCustomerAssets.Value = 0
            End If


            If cboDefaultBusiness.Text = "Default" Then
                sqlpBusinessSegment.Value = cboBusinessSegment.SelectedValue
            Else
                sqlpBusinessSegment.Value = 0
            End If

            ' Each holding box goes through IsDBNumberNull before it becomes a Decimal parameter.
            sqlpImmediateHolding.Value = clsExtended.IsDBNumberNull(CType(txtImmediateHolding, TextBox).Text)
            sqlpIntermediateHolding.Value = clsExtended.IsDBNumberNull(CType(txtIntermediateHolding, TextBox).Text)
            sqlpUltimateHolding.Value = clsExtended.IsDBNumberNull(CType(txtUltimateHolding, TextBox).Text)


            sqlpEntityFrontCode.Value = CType(txtEntityID, TextBox).Text.Trim

            sqlpDefaultSegmentJE.Value = chkDefaualtSegmentJEAsso.Checked
            sqlpAssoSOFP.Value = cboAssoSOPF.Text("ParameterID")
            sqlpAssoSOPL.Value = cboSOPLAsso.Text("ParameterID")
            sqlpCompRegNo.Value = clsExtended.IsDBStrNull(CType(txtCompRegNo, TextBox).Text)
            ' The acquisition date is formatted as day, month name and year, so the picker's time
            ' of day is dropped before it is assigned to the DateTime parameter.
            sqlpActualAcqDate.Value = Format(dtpActualAcqDate.Value, "dd MMM yyyy")

            ' The audit entry is written before any entity data. If it returns False, the method
            ' stops and no entity rows are written. On insert sMsg is empty.
            If clsExtended.gf_AuditTrialInsert(sFormName, "", "", "", sqlpEntityFrontCode.Value, "", "", "", _
                          sqlpDescription.Value, "", "", "", "", sMsg, sMode, False, "") = False Then
                Return False
            End If

            ' On insert, IIf adds the output parameter as the last argument; on update, the last
            ' argument is Nothing.
            clsConnection.gf_ExecuteStoredProcedure(CommandType.StoredProcedure, sStoreProcedure, sqlpFin_Entity_Main_Code, sqlpGroup_Code, sqlpDescription, _
             sqlpShort_Description, sqlpIsGroup, _
             sqlpFin_CurrencyCode, sqlpParValue, sqlpCustomerLocation, sqlpCustomerAssets, sqlpBusinessSegment, _
             sqlpImmediateHolding, sqlpIntermediateHolding, sqlpUltimateHolding, sqlpLoginId, _
              sqlpShowDetail, sqlpWeightedPLCompute, sqlpEntityFrontCode, sqlpDefaultSegmentJE, sqlpAssoSOFP, sqlpAssoSOPL, sqlpCompRegNo, sqlpActualAcqDate, _
              IIf(sFinEntityMainCode = "", sqlpFin_Entity_Main_CodeReturn, Nothing))

            ' Group entities get a details row built from GroupName, GroupShortName and the
            ' trimmed entity ID, sent through the reused parameter objects.
            If IsGroup Then
                Dim sqlpSubGroupFrontCode As New SqlClient.SqlParameter("@SubGroupFrontCode", SqlDbType.NVarChar, 20)
                If sFinEntityMainCode = "" Then
                    sStoreProcedure = "Finproc_M_Entity_DetailsInsert"
                    ' A new entity's details row is keyed by the code returned from the main
                    ' insert.
                    sqlpFin_Entity_Main_Code.Value = sqlpFin_Entity_Main_CodeReturn.Value
                Else
                    ' When gf_CheckingM_Entity_Details returns False the details row is updated,
                    ' and when it returns True a details row is inserted.
                    If gf_CheckingM_Entity_Details(sFinEntityMainCode) = False Then
                        sStoreProcedure = "Finproc_M_Entity_DetailsUpdate"
                        sqlpFin_Entity_Main_Code.Value = sFinEntityMainCode
                    Else
                        sStoreProcedure = "Finproc_M_Entity_DetailsInsert"
                        sqlpFin_Entity_Main_Code.Value = sFinEntityMainCode
                    End If
                End If
                sqlpDescription.Value = GroupName
                sqlpShort_Description.Value = GroupShortName
                sqlpSubGroupFrontCode.Value = CType(txtEntityID, TextBox).Text.Trim
                clsConnection.gf_ExecuteStoredProcedure(CommandType.StoredProcedure, sStoreProcedure, sqlpFin_Entity_Main_Code, sqlpDescription, _
                                     sqlpShort_Description, sqlpSubGroupFrontCode)
            Else
                Dim sSQL As String
                ' Entities that are not groups keep no details row, so any row for this code is
                ' deleted.
                sSQL = "DELETE FROM M_Entity_Details WHERE Fin_Entity_Main_Code='" & Replace(sFinEntityMainCode, "'", "''") & "'"
                clsConnection.gf_ExecuteDataset(sSQL)
            End If

            ' Each helper receives the original code (empty on insert) and the effective code,
            ' which is the returned code on insert and sFinEntityMainCode on update.
            InsertTrx_Entity_TotalShareIssued(sFinEntityMainCode, IIf(sFinEntityMainCode = "", sqlpFin_Entity_Main_CodeReturn.Value, sFinEntityMainCode), txtTotalShare, dtpStart, PrevDate)
            InsertTrx_Entity_History(sFinEntityMainCode, IIf(sFinEntityMainCode = "", sqlpFin_Entity_Main_CodeReturn.Value, sFinEntityMainCode), cboEntityType, cbogroup, txtTotalShare, txtNoofShare, dtpStart, PrevDate)
            InsertTrx_Investing_Company(sFinEntityMainCode, IIf(sFinEntityMainCode = "", sqlpFin_Entity_Main_CodeReturn.Value, sFinEntityMainCode), Nothing, cbogroup, txtTotalShare, txtNoofShare, dtpStart, txtAssociateCost, _
                                     PrevDate, txtExchangeRate, txtTotalInvestmentCost, dtpActualAcqDate)
            InsertM_Entity_Details_Country_Assets(dgvCountry, IIf(sFinEntityMainCode = "", sqlpFin_Entity_Main_CodeReturn.Value, sFinEntityMainCode))
            InsertM_Entity_Details_Country_Location(dgvRegion, IIf(sFinEntityMainCode = "", sqlpFin_Entity_Main_CodeReturn.Value, sFinEntityMainCode))
            InsertM_Entity_Details_Industries(dgvBusinessType, IIf(sFinEntityMainCode = "", sqlpFin_Entity_Main_CodeReturn.Value, sFinEntityMainCode))
            ' The three blocks below run only for a new entity. They save the share-percentage
            ' base record, the JV setup and the DCF categories, and a group entity gets a second
            ' DCF call with True.
            If sFinEntityMainCode = "" Then
                pclsMShareOfPercentageFormula.gf_SaveBasedRecord()
            End If

            If sFinEntityMainCode = "" Then
                pclsWSetupEntity.gf_Insert_AdvInterCo_Stock_EntityJV(IIf(sFinEntityMainCode = "", sqlpFin_Entity_Main_CodeReturn.Value, sFinEntityMainCode), False)
            End If

            If sFinEntityMainCode = "" Then
                pclsWSetupEntity.gf_Insert_DCF_Category_Entity(IIf(sFinEntityMainCode = "", sqlpFin_Entity_Main_CodeReturn.Value, sFinEntityMainCode), False)
                If IsGroup Then
                    pclsWSetupEntity.gf_Insert_DCF_Category_Entity(IIf(sFinEntityMainCode = "", sqlpFin_Entity_Main_CodeReturn.Value, sFinEntityMainCode), True)
                End If
            End If


            If sFinEntityMainCode <> "" Then
                ' Both dates go through Format and CDate, so they are compared by calendar day and
                ' a change in time of day alone is ignored. A changed start date on an update only
                ' shows an information message; the save still succeeds.
                If CDate(Format(dtpStart, "dd/MMM/yyyy")) <> CDate(Format(PrevDate, "dd/MMM/yyyy")) Then
                    gclsError.gf_ErrorHandler("ChangeTranxDateNoImpactShareIssueShareHist", MessageBoxButtons.OK, MessageBoxIcon.Information, False)
                End If
            End If

            ' Reached only when no step above raised an exception.
            gf_SaveRecord = True

        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, True)
            Return False
        End Try
    End Function

End Class
