' Backs a multi-step entity setup wizard: it validates each wizard step against the form's
' controls and the database, fills the lookups and selection grids the wizard shows, and saves a
' new or existing entity across several tables. Validation is chosen by the sType text naming the
' step's button, and every failing check marks one control on the shared ErrorProvider and returns
' False. Saving runs the main-table stored procedure first, then passes the resulting entity code
' to the detail, share, history, investing-company, link-table and default-category steps. Queries
' are scoped by the global gCompanyCode, and gf_SaveRecord reads the grids' Select columns that
' gf_IntializeForm builds.
Option Explicit On

Imports System.Data.SqlClient
Imports System.Drawing
Imports System.Windows.Forms

''' <summary>
''' Inherits clsData. The base-class overrides below are left empty, and the working entry points
''' are the overloads that take the wizard's controls directly and hand back results through the
''' ErrorProvider or ByRef arguments.
''' </summary>
Public Class clsWSetupEntity
    Inherits clsData

    ''' <summary>
    ''' Security object read in the entity-info validation step, where its EntityAllow value caps
    ''' how many entities the current group may hold.
    ''' </summary>
    Dim pclsSecurity As New FMergeSecurity.clsSecurity

#Region " General Setting "

    ''' <summary>
    ''' These overrides have empty bodies, so each returns its type's default value: False for the
    ''' Boolean ones and Nothing for gf_RetrieveRecord. Nothing in this class calls them.
    ''' </summary>
    Public Overrides Function gf_DeleteRecord() As Boolean
    End Function

    Public Overrides Function gf_IntializeForm() As Boolean

    End Function

    Public Overrides Function gf_RetrieveRecord() As System.Data.DataSet
    End Function

    Public Overrides Function gf_SaveRecord() As Boolean

    End Function

    Public Overrides Function gf_Validate() As Boolean

    End Function

    'This code is copy to here from clsWGenEntitySetup Module purposely to avoid data/business layer mixup'
    Public Overloads Function gf_Validate(ByRef ErrorProvider As ErrorProvider, _
                                ByRef txtName As DrateTix.FMerge_TextBox, _
                                ByRef chkIsGroup As System.Windows.Forms.RadioButton, _
                                ByRef txtGroupName As DrateTix.FMerge_TextBox, _
                                ByRef EntityTypeBtn As System.Windows.Forms.RadioButton, _
                                ByRef txtTotalShare As DrateTix.FMerge_NumberBox, _
                                ByRef txtNoOfShare As DrateTix.FMerge_NumberBox, _
                                ByRef cboDefaultCustLoc As System.Windows.Forms.ComboBox, _
                                ByRef cboDefaultCustAssets As System.Windows.Forms.ComboBox, _
                                ByRef cboDefaultBusiness As System.Windows.Forms.ComboBox, _
                                ByRef cboCustomerLocation As System.Windows.Forms.ComboBox, _
                                ByRef cboCustomerAssets As System.Windows.Forms.ComboBox, _
                                ByRef cboBusinessSegment As System.Windows.Forms.ComboBox, _
                                ByRef sType As String, _
                                ByRef cboCurrency As DrateTix.FMerge_LookUp, _
                                ByRef cbogroup As DrateTix.FMerge_LookUp, _
                                ByRef grpEntityType As System.Windows.Forms.GroupBox, _
                                ByRef grpEntityInfo As System.Windows.Forms.GroupBox, _
                                ByRef txtParvalue As DrateTix.FMerge_NumberBox, _
                                ByRef txtEntityAssociateCost As DrateTix.FMerge_NumberBox, _
                                ByRef txtExchangeRate As DrateTix.FMerge_NumberBox, _
                                ByRef txtTotalInvestmentCost As DrateTix.FMerge_NumberBox, _
                                ByRef dtpStart As Windows.Forms.DateTimePicker, _
                                ByRef txtImmediateHolding As DrateTix.FMerge_NumberBox, _
                                ByRef txtIntermediateHolding As DrateTix.FMerge_NumberBox, _
                                ByRef txtUltimateHolding As DrateTix.FMerge_NumberBox, _
                                ByRef txtShortName As DrateTix.FMerge_TextBox, _
                                ByRef txtGroupShortName As DrateTix.FMerge_TextBox, _
                                ByRef txtEntityID As DrateTix.FMerge_TextBox) As Boolean

        ' Validates one wizard page, picked by sType, which holds the name of the button that was
        ' pressed. An sType matching none of the seven branches passes with True. Within a branch
        ' the checks run top to bottom, and the first failure sets an error on its control,
        ' sometimes moves focus there, and exits. Later checks therefore never see a field that
        ' failed an earlier one. The controls are passed ByRef but only read, apart from focus,
        ' ErrorProvider marks and panel visibility in the entity-type step.
        Dim sSQL, sCode As String
        Dim ds As DataSet

        ' Any exception in a step, such as a failed query or a date text that CDate cannot parse,
        ' is shown through gclsError and turns the result into False.
        Try

            ' Clearing first removes marks left by an earlier page, so a user who fixes a field
            ' and presses Next again sees only the current failure.
            ErrorProvider.Clear()
            gf_Validate = True
            Dim sBuffer As String

            If sType = "btnNextEntityInfo" Then
                ' The group may not reach its entity allowance. With EntityAllow at 10, a count of
                ' 10 existing entities refuses the new one (10 <= 10), while 9 lets it through.
                ' gf_RetrieveEntityCount reports the error and returns 0 when its query fails, and
                ' 0 passes this check.
                If pclsSecurity.EntityAllow <= CInt(Me.gf_RetrieveEntityCount) Then
                    ErrorProvider.SetError(txtName, clsError.resourcesError.GetString("EntityCount"))
                    txtName.Focus()

                    gf_Validate = False
                    Exit Function
                End If

                ' The entity ID must be non-blank, contain no space and be numeric. The blank test
                ' trims first, so an all-space ID is caught here rather than by the space test.
                ' For example, "12 3" fails on the space and "12A" fails on IsNumeric, while
                ' IsNumeric also accepts forms such as "1.5" or "-3".
                If txtEntityID.Text.Trim = "" Then
                    ErrorProvider.SetError(txtEntityID, clsError.resourcesError.GetString("InvalidEntityID"))
                    gf_Validate = False
                    Exit Function
                Else
                    sCode = txtEntityID.Text

                    If sCode.Contains(" ") Then
                        ErrorProvider.SetError(txtEntityID, clsError.resourcesError.GetString("CodeWithSpace"))
                        gf_Validate = False
                        Exit Function
                    ElseIf Not IsNumeric(sCode) Then
                        ErrorProvider.SetError(txtEntityID, clsError.resourcesError.GetString("MustNumeric"))
                        gf_Validate = False
                        Exit Function
                    End If
                End If

                ' The name is checked before the group lookup, so a form with both empty reports
                ' only the name. The group check here tests only that the lookup shows text; the
                ' entity-type page later asks for a resolved Description.
                If txtName.Text.Trim = "" Then
                    ErrorProvider.SetError(txtName, clsError.resourcesError.GetString("CoNameBlank"))
                    txtName.Focus()
                    gf_Validate = False
                    Exit Function
                ElseIf cbogroup.Text.Trim = "" Then
                    ErrorProvider.SetError(cbogroup, clsError.resourcesError.GetString("Invalidcbogroup"))
                    gf_Validate = False
                    Exit Function
                End If

                ' This is always true at this point, because a blank name has already exited. That
                ' guarantees at least one character, so Substring(0, 1) and the last-character
                ' reads below stay in range. The untrimmed Text is inspected, so " Alpha" fails
                ' SpaceInFrontCode and "Alpha " fails SpaceAtBackCode.
                If txtName.Text.Trim <> "" Then

                    sBuffer = txtName.Text.Substring(0, 1)

                    If sBuffer = " " Then
                        ErrorProvider.SetError(txtName, clsError.resourcesError.GetString("SpaceInFrontCode"))
                        gf_Validate = False
                        Exit Function
                    End If
                    sBuffer = txtName.Text.Substring(txtName.Text.Length - 1, 1)
                    If sBuffer = " " Then
                        ErrorProvider.SetError(txtName, clsError.resourcesError.GetString("SpaceAtBackCode"))
                        gf_Validate = False
                        Exit Function
                    End If

                    'Validate close brackets  
                    sBuffer = txtName.Text.Substring(txtName.Text.Length - 1, 1)
                    ' Names ending in a closing bracket are refused, and so are names ending in a
                    ' bracket followed by a dot. "Alpha (M)" fails on its last character; "Alpha
                    ' (M)." passes that test and then fails on its last two characters.
                    If sBuffer = ")" Then
                        ErrorProvider.SetError(txtName, clsError.resourcesError.GetString("EntityNameEndWithCloseBracket"))
                        txtName.Focus()
                        gf_Validate = False
                        Exit Function
                    Else
                        ' The length guard keeps Substring(Length - 2, 2) in range, so a
                        ' one-character name other than ")" skips the two-character test.
                        If txtName.Text.Length > 1 Then
                            'Validate close brackets  
                            sBuffer = txtName.Text.Substring(txtName.Text.Length - 2, 2)
                            If sBuffer = ")." Then
                                ErrorProvider.SetError(txtName, clsError.resourcesError.GetString("EntityNameEndWithCloseBracketAndDot"))
                                txtName.Focus()
                                gf_Validate = False
                                Exit Function
                            End If
                        End If
                    End If

                    'Validate comma(,)
                    sBuffer = txtName.Text
                    ' A comma anywhere in the name is refused, not only at the ends.
                    If sBuffer.Contains(",") Then
                        ErrorProvider.SetError(txtName, clsError.resourcesError.GetString("EntityNameWithComma"))
                        txtName.Focus()
                        gf_Validate = False
                        Exit Function
                    End If

                    ' Character screening comes after the position and comma rules, so a name that
                    ' breaks both kinds of rule reports only the earlier one.
                    If Not gf_ValidateEntityDesc(ErrorProvider, txtName) Then
                        gf_Validate = False
                        Exit Function
                    End If
                End If

                ' The short name gets the blank, leading-space, trailing-space and
                ' special-character rules, but not the bracket or comma rules applied to the full
                ' name. Reaching the Else means the trimmed text is non-empty, so the Substring
                ' calls have a character to read.
                If txtShortName.Text.Trim = "" Then
                    ErrorProvider.SetError(txtShortName, clsError.resourcesError.GetString("DefineData"))
                    txtShortName.Focus()
                    gf_Validate = False
                    Exit Function
                Else

                    sBuffer = txtShortName.Text.Substring(0, 1)

                    If sBuffer = " " Then
                        ErrorProvider.SetError(txtShortName, clsError.resourcesError.GetString("SpaceInFrontCode"))
                        gf_Validate = False
                        Exit Function
                    End If
                    sBuffer = txtShortName.Text.Substring(txtShortName.Text.Length - 1, 1)
                    If sBuffer = " " Then
                        ErrorProvider.SetError(txtShortName, clsError.resourcesError.GetString("SpaceAtBackCode"))
                        gf_Validate = False
                        Exit Function
                    End If

                    If Not gf_ValidateEntityDesc(ErrorProvider, txtShortName) Then
                        gf_Validate = False
                        Exit Function
                    End If
                End If

                ' These are duplicate checks against existing entities of this group: 1 looks up
                ' EntityFrontCode, 2 Description and 3 Short_Description. The Integer literal
                ' selects the Integer overload of gf_Validate, whereas the Boolean-literal calls
                ' in the group page reach the Boolean overload, which checks a different table.
                If Not gf_Validate(ErrorProvider, 1, txtEntityID) Then
                    gf_Validate = False
                    Exit Function
                End If
                If Not gf_Validate(ErrorProvider, 2, txtName) Then
                    gf_Validate = False
                    Exit Function
                End If
                If Not gf_Validate(ErrorProvider, 3, txtShortName) Then
                    gf_Validate = False
                    Exit Function
                End If


                ' A second round repeats the three lookups against M_EntityReference, so an ID,
                ' name or short name already used by a reference entity of the group is refused as
                ' well. Each helper clears the ErrorProvider before querying, which loses nothing
                ' here because every earlier check passed.
                If Not gf_ValidateEntityReference(ErrorProvider, 1, txtEntityID) Then
                    gf_Validate = False
                    Exit Function
                End If
                If Not gf_ValidateEntityReference(ErrorProvider, 2, txtName) Then
                    gf_Validate = False
                    Exit Function
                End If
                If Not gf_ValidateEntityReference(ErrorProvider, 3, txtShortName) Then
                    gf_Validate = False
                    Exit Function
                End If
            ElseIf sType = "btnNextIsGroup" Then
                ' The group name and group short name are checked only when the entity is marked
                ' as a group. With the radio button unchecked, the page passes without any test.
                If chkIsGroup.Checked = True Then
                    ' The blank test here uses the untrimmed text, so leading or trailing spaces
                    ' fall through to the position tests below. For example, " Beta" fails
                    ' SpaceInFrontCode.
                    If txtGroupName.Text = "" Then
                        ErrorProvider.SetError(txtGroupName, clsError.resourcesError.GetString("GroupNameBlank"))
                        txtGroupName.Focus()
                        gf_Validate = False
                        Exit Function
                    ElseIf txtGroupName.Text.Trim <> "" Then
                        sBuffer = txtGroupName.Text.Substring(0, 1)

                        If sBuffer = " " Then
                            ErrorProvider.SetError(txtGroupName, clsError.resourcesError.GetString("SpaceInFrontCode"))
                            gf_Validate = False
                            Exit Function
                        End If
                        sBuffer = txtGroupName.Text.Substring(txtGroupName.Text.Length - 1, 1)
                        If sBuffer = " " Then
                            ErrorProvider.SetError(txtGroupName, clsError.resourcesError.GetString("SpaceAtBackCode"))
                            gf_Validate = False
                            Exit Function
                        End If

                        If Not gf_ValidateEntityDesc(ErrorProvider, txtGroupName) Then
                            gf_Validate = False
                            Exit Function
                        End If


                    End If

                    ' The group short name follows the same sequence as the group name: blank,
                    ' leading space, trailing space, then special characters.
                    If txtGroupShortName.Text = "" Then
                        ErrorProvider.SetError(txtGroupShortName, clsError.resourcesError.GetString("DefineData"))
                        txtGroupShortName.Focus()
                        gf_Validate = False
                        Exit Function
                    ElseIf txtGroupShortName.Text.Trim <> "" Then
                        sBuffer = txtGroupShortName.Text.Substring(0, 1)

                        If sBuffer = " " Then
                            ErrorProvider.SetError(txtGroupShortName, clsError.resourcesError.GetString("SpaceInFrontCode"))
                            gf_Validate = False
                            Exit Function
                        End If
                        sBuffer = txtGroupShortName.Text.Substring(txtGroupShortName.Text.Length - 1, 1)
                        If sBuffer = " " Then
                            ErrorProvider.SetError(txtGroupShortName, clsError.resourcesError.GetString("SpaceAtBackCode"))
                            gf_Validate = False
                            Exit Function
                        End If

                        If Not gf_ValidateEntityDesc(ErrorProvider, txtGroupShortName) Then
                            gf_Validate = False
                            Exit Function
                        End If

                    End If


                    'If entity is group then validate
                    If Not gf_Validate(ErrorProvider, False, txtGroupName) Then
                        gf_Validate = False
                        Exit Function
                    End If
                    If Not gf_Validate(ErrorProvider, True, txtGroupShortName) Then
                        gf_Validate = False
                        Exit Function
                    End If

                End If

            ElseIf sType = "btnNextEntityType" Then
                ' A currency is required before anything else on the entity-type page.
                If cboCurrency.Text.Trim = "" Then
                    ErrorProvider.SetError(cboCurrency, clsError.resourcesError.GetString("CurBlank"))
                    gf_Validate = False
                    Exit Function
                End If

                'check whether an ultimate holding already exists
                If EntityTypeBtn.Text = "Ultimate Holding" Then

                    ' Only one ultimate holding may exist per group. The radio button's Tag holds
                    ' the type code, and any history row with that code for an entity of this
                    ' group refuses the choice. This failure is shown through gclsError as a
                    ' message box rather than as an ErrorProvider mark.
                    sSQL = "SELECT * FROM M_Entity_Main WITH (NOLOCK) " & _
                            "INNER JOIN Trx_Entity_History WITH (NOLOCK) " & _
                            "ON M_Entity_Main.Fin_Entity_Main_Code = Trx_Entity_History.Fin_Entity_Main_Code " & _
                            "WHERE Trx_Entity_History.EntityTypeCode ='" & EntityTypeBtn.Tag & "' AND " & _
                            "M_Entity_Main.Group_Code='" & gCompanyCode & "'"

                    ds = gf_ExecuteDataset(sSQL)
                    If ds.Tables(0).Rows.Count > 0 Then
                        gclsError.gf_ErrorHandler("EntityCode", MessageBoxButtons.OK, MessageBoxIcon.Error, False)
                        gf_Validate = False
                        Exit Function
                    End If
                End If

                ' For every type except Other Investment, a group must be chosen. On failure the
                ' code hides grpEntityType and shows grpEntityInfo docked to fill the form, then
                ' marks cbogroup.
                If EntityTypeBtn.Text <> "Other Investment" Then
                    If cbogroup.Text("Description") = "" Then
                        grpEntityType.Visible = False

                        With grpEntityInfo
                            .Visible = True
                            .Dock = DockStyle.Fill
                            .BackColor = Color.Transparent
                        End With

                        ErrorProvider.SetError(cbogroup, clsError.resourcesError.GetString("Invalidcbogroup"))
                        gf_Validate = False
                        Exit Function
                    End If
                End If
            ElseIf sType = "btnNextPercentage" Then
                ' Empty text counts as 0, so a blank box is refused. The checks run in order and
                ' stop at the first failure.
                If IsDBNumberNull(txtTotalShare.Text) <= 0 Then
                    ErrorProvider.SetError(txtTotalShare, clsError.resourcesError.GetString("InvalidTotSharedIssued"))
                    gf_Validate = False
                    Exit Function
                ElseIf IsDBNumberNull(txtNoOfShare.Text) <= 0 Then
                    ErrorProvider.SetError(txtNoOfShare, clsError.resourcesError.GetString("InvalidNoOfShare"))
                    gf_Validate = False
                    Exit Function
                ElseIf IsDBNumberNull(txtParvalue.Text) <= 0 Then
                    ErrorProvider.SetError(txtParvalue, clsError.resourcesError.GetString("InvalidParvalue"))
                    gf_Validate = False
                    Exit Function
                ElseIf CDbl(txtNoOfShare.Text) > CDbl(txtTotalShare.Text) Then
                    ErrorProvider.SetError(txtNoOfShare, clsError.resourcesError.GetString("InvalidNoOfShare2"))
                    gf_Validate = False
                    Exit Function
                ElseIf IsDBNumberNull(txtEntityAssociateCost.Text) <= 0 Then
                    ErrorProvider.SetError(txtEntityAssociateCost, clsError.resourcesError.GetString("InvalidtxtEntityAssociateCost"))
                    gf_Validate = False
                    Exit Function
                ElseIf IsDBNumberNull(txtExchangeRate.Text.Trim) <= 0 Then
                    ErrorProvider.SetError(txtExchangeRate, clsError.resourcesError.GetString("InvalidCostExchangeRate"))
                    txtExchangeRate.Focus()
                    gf_Validate = False
                    Exit Function
                ElseIf IsDBNumberNull(txtTotalInvestmentCost.Text.Trim) <= 0 Then
                    ErrorProvider.SetError(txtTotalInvestmentCost, clsError.resourcesError.GetString("InvalidTotalInvestmentCost"))
                    txtTotalInvestmentCost.Focus()
                    gf_Validate = False
                    Exit Function
                ElseIf IsDBNumberNull(txtNoOfShare.Text) > IsDBNumberNull(txtTotalShare.Text) Then
                    ErrorProvider.SetError(txtNoOfShare, clsError.resourcesError.GetString("InvalidNoOfShareAcquired"))
                    gf_Validate = False
                    Exit Function
                End If
            ElseIf sType = "btnDirectNext" Then
                ' Holdings are percentages. Immediate holding is tested only against the upper
                ' limit of 100, while intermediate and ultimate holdings must lie between -100 and
                ' 100 inclusive. So 120 fails, 100 and -100 pass, and -100.5 fails for the latter
                ' two.
                If IsDBNumberNull(txtImmediateHolding.Text) > 100 Then
                    ErrorProvider.SetError(txtImmediateHolding, clsError.resourcesError.GetString("InvalidPercentage"))
                    gf_Validate = False
                    Exit Function
                ElseIf IsDBNumberNull(txtIntermediateHolding.Text) > 100 Then
                    ErrorProvider.SetError(txtIntermediateHolding, clsError.resourcesError.GetString("InvalidPercentage"))
                    gf_Validate = False
                    Exit Function
                ElseIf IsDBNumberNull(txtIntermediateHolding.Text) < -100 Then
                    ErrorProvider.SetError(txtIntermediateHolding, clsError.resourcesError.GetString("InvalidPercentage"))
                    gf_Validate = False
                    Exit Function
                ElseIf IsDBNumberNull(txtUltimateHolding.Text) > 100 Then
                    ErrorProvider.SetError(txtUltimateHolding, clsError.resourcesError.GetString("InvalidPercentage"))
                    gf_Validate = False
                    Exit Function
                ElseIf IsDBNumberNull(txtUltimateHolding.Text) < -100 Then
                    ErrorProvider.SetError(txtUltimateHolding, clsError.resourcesError.GetString("InvalidPercentage"))
                    gf_Validate = False
                    Exit Function
                End If

            ElseIf sType = "btnNextPeriod" Then
                ' The transaction start date must clear two floors and then the year lock. It may
                ' not precede the latest open history date (EndDate null) of the entity chosen in
                ' the group lookup, nor the last period end of the group's earliest financial
                ' year.
                Dim dtFrom As String
                dtFrom = ""

                ' MAX without GROUP BY returns one row even when nothing matches, so Rows(0)
                ' exists whenever a table comes back. The entity code comes from the lookup's
                ' Fin_Entity_Main_Code column and is placed in the SQL unquoted, as a number.
                sSQL = "SELECT MAX(TrxDate) AS TrxDate FROM Trx_Entity_History WITH (NOLOCK) WHERE Fin_Entity_Main_Code = " & cbogroup.Text("Fin_Entity_Main_Code") & " AND EndDate Is NULL"
                ds = gf_ExecuteDataset(sSQL)
                If ds.Tables.Count > 0 Then dtFrom = Format(ds.Tables(0).Rows(0).Item("TrxDate"), "dd MMM yyyy")
                ' Both sides go through the "dd MMM yyyy" text form, which drops the time of day,
                ' so the comparison is by whole days. The same day passes whatever time the picker
                ' holds, and any earlier day fails.
                If CDate(dtFrom) > CDate(Format(dtpStart.Value, "dd MMM yyyy")) Then
                    ErrorProvider.SetError(dtpStart, "The Transaction date must not be earlier than '" & dtFrom & "'")
                    gf_Validate = False : Exit Function
                End If

                ' Check with Year End Day
                sSQL = "SELECT MAX(EndDate) FROM M_Period WITH (NOLOCK) " & _
                    "WHERE GroupCode = '" & gCompanyCode & "' AND       Fin_Year_Code = (SELECT Fin_Year_Code FROM M_Year WITH (NOLOCK) " & _
                    "                       WHERE GroupCode = '" & gCompanyCode & "' AND                              StartDate IN (SELECT MIN(StartDate) FROM M_Year WITH (NOLOCK) " & _
                    "                                           WHERE GroupCode = '" & gCompanyCode & "'))"
                ds = gf_ExecuteDataset(sSQL)
                With ds
                    If .Tables.Count > 0 Then
                        With .Tables(0)
                            If .Rows.Count > 0 Then dtFrom = Format(.Rows(0).Item(0), "dd MMM yyyy")
                        End With
                    End If
                End With
                ' This uses the same whole-day comparison as the first floor, and again the
                ' message is built from the date rather than taken from the resource file.
                If CDate(dtFrom) > CDate(Format(dtpStart.Value, "dd MMM yyyy")) Then ErrorProvider.SetError(dtpStart, "The Transaction date must not be earlier than '" & dtFrom & "'") : gf_Validate = False : Exit Function

                'Check locking period

                If Not gf_ValidateYearLock(ErrorProvider, dtpStart, False) Then
                    gf_Validate = False
                    Exit Function
                End If


            ElseIf sType = "btnNextDefault" Then
                ' The three selectors work the same way. When a selector reads "Default", its
                ' companion combo must have items and a selected text, because gf_SaveRecord then
                ' stores that combo's SelectedValue. Or does not short-circuit, so both conditions
                ' are evaluated, and both only read properties.
                If cboDefaultCustLoc.Text = "Default" Then
                    If cboCustomerLocation.Items.Count <= 0 Or cboCustomerLocation.Text = "" Then ErrorProvider.SetError(cboCustomerLocation, clsError.resourcesError.GetString("InvalidcustLoc")) : gf_Validate = False : Exit Function
                End If
                If cboDefaultCustAssets.Text = "Default" Then
                    If cboCustomerAssets.Items.Count <= 0 Or cboCustomerAssets.Text = "" Then ErrorProvider.SetError(cboCustomerAssets, clsError.resourcesError.GetString("InvalidcustAssets")) : gf_Validate = False : Exit Function
                End If
                If cboDefaultBusiness.Text = "Default" Then
                    If cboBusinessSegment.Items.Count <= 0 Or cboBusinessSegment.Text = "" Then ErrorProvider.SetError(cboBusinessSegment, clsError.resourcesError.GetString("InvalidBusiness")) : gf_Validate = False : Exit Function
                End If
            End If

        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, True)
            gf_Validate = False
        End Try

    End Function

    ''' <summary>
    ''' Screens a text box for a fixed set of characters and marks it if any is present. The name,
    ''' short name, group name and group short name rules all share it. An exception yields False
    ''' without a message or an error mark, and the callers still treat that as a failed check.
    ''' </summary>
    Private Function gf_ValidateEntityDesc(ByRef ErrorProvider As ErrorProvider, ByRef txtObj As DrateTix.FMerge_TextBox) As Boolean

        Try
            gf_ValidateEntityDesc = True

            Dim sBuffer As String
            sBuffer = txtObj.Text.Trim
            ' Each Chr call gives one character from its code, eleven in all. A single occurrence
            ' of any of them anywhere in the trimmed text refuses the value.
            If sBuffer.Contains(Chr(&H22)) Or sBuffer.Contains(Chr(&H3A)) Or sBuffer.Contains(Chr(&H3F)) Or sBuffer.Contains(Chr(&H7C)) Or sBuffer.Contains(Chr(&H5C)) Or sBuffer.Contains(Chr(&H2F)) Or sBuffer.Contains(Chr(&H3E)) Or sBuffer.Contains(Chr(&H3C)) Or sBuffer.Contains(Chr(&H2A)) Or sBuffer.Contains(Chr(&H7B)) Or sBuffer.Contains(Chr(&H7D)) Then
                ErrorProvider.SetError(txtObj, clsError.resourcesError.GetString("EntityGroupSpecialChar"))
                gf_ValidateEntityDesc = False
                Exit Function
            End If

        Catch ex As Exception
            gf_ValidateEntityDesc = False
        End Try


    End Function
#End Region

#Region " Private "

    ''' <summary>
    ''' Checks whether another entity of the current group already uses the text, in the column
    ''' picked by iType: 1 for EntityFrontCode, 2 for Description, and any other value for
    ''' Short_Description. Single quotes are doubled before the text goes into the SQL literal, so
    ''' A'B is sent as A''B and matches a stored A'B.
    ''' </summary>
    Private Overloads Function gf_Validate(ByRef ErrorProvider As ErrorProvider, ByRef iType As Integer, ByRef txtObj As DrateTix.FMerge_TextBox) As Boolean
        Try
            ErrorProvider.Clear()
            gf_Validate = True
            Dim sSearch As String = ""
            Dim sError As String = ""
            Dim sSQL As String
            Dim sKey As String
            Dim ds As New DataSet

            sKey = IsDBStrNull(txtObj.Text)
            sKey = sKey.Replace("'", "''")

            If iType = 1 Then ' Entity Code
                sSearch = "EntityFrontCode"
            ElseIf iType = 2 Then ' Entity Name
                sSearch = "Description"
            Else ' Short Name
                sSearch = "Short_Description"
            End If

            ' Matching is exact on the stored column; whether letter case matters depends on the
            ' database's collation, not on this code.
            sSQL = "SELECT * FROM M_Entity_Main WITH (NOLOCK) " & _
                      "WHERE Group_Code = '" & gCompanyCode & "' AND " & sSearch & " = '" & sKey & "'"

            ds = gf_ExecuteDataset(sSQL)
            With ds
                If .Tables.Count > 0 Then

                    With .Tables(0)
                        ' Any matching row counts as a duplicate. The resource key is chosen per
                        ' column, so the message names the field that clashed.
                        If .Rows.Count > 0 Then
                            'This function is to customize the error message. 
                            'Previously when user key 'Entity' in any of the DGV.
                            'The system will pop up error message "Search String '' is not found."
                            'So we redefine the meesage to be more user friendly.
                            If iType = 1 Then ' Code
                                sError = "RedundantName"
                            ElseIf iType = 2 Then ' Name
                                sError = "redundantDescription"
                            Else ' Short Name
                                sError = "redundantShortDescription"
                            End If

                            ErrorProvider.SetError(txtObj, clsError.resourcesError.GetString(sError))
                            gf_Validate = False
                            Exit Function
                        End If
                    End With

                End If
            End With
        Catch ex As Exception
            ' A query failure returns False without a message or error mark, which still stops the
            ' caller's page.
            gf_Validate = False
        End Try
    End Function

    ''' <summary>
    ''' Runs the same duplicate test as the Integer gf_Validate overload, but against
    ''' M_EntityReference, whose code column is Code and whose group column is GroupCode. The error
    ''' keys are shared with that overload, so the user sees the same message whichever table holds
    ''' the clash.
    ''' </summary>
    Private Function gf_ValidateEntityReference(ByRef ErrorProvider As ErrorProvider, ByRef iType As Integer, ByRef txtObj As DrateTix.FMerge_TextBox) As Boolean
        Try
            ErrorProvider.Clear()
            gf_ValidateEntityReference = True
            Dim sSearch As String = ""
            Dim sError As String = ""
            Dim sSQL As String
            Dim sKey As String
            Dim ds As New DataSet

            sKey = IsDBStrNull(txtObj.Text)
            sKey = sKey.Replace("'", "''")

            If iType = 1 Then ' Entity Code
                sSearch = "Code"
            ElseIf iType = 2 Then ' Entity Name
                sSearch = "Description"
            Else ' Short Name
                sSearch = "Short_Description"
            End If

            sSQL = "SELECT * FROM M_EntityReference WITH (NOLOCK) " & _
                        "WHERE GroupCode = '" & gCompanyCode & "' AND " & sSearch & " = '" & sKey & "'"

            ds = gf_ExecuteDataset(sSQL)
            With ds
                If .Tables.Count > 0 Then

                    With .Tables(0)
                        If .Rows.Count > 0 Then
                            'This function is to customize the error message. 
                            'Previously when user key 'Entity' in any of the DGV.
                            'The system will pop up error message "Search String '' is not found."
                            'So we redefine the meesage to be more user friendly.
                            If iType = 1 Then ' Code
                                sError = "RedundantName"
                            ElseIf iType = 2 Then ' Name
                                sError = "redundantDescription"
                            Else ' Short Name
                                sError = "redundantShortDescription"
                            End If

                            ErrorProvider.SetError(txtObj, clsError.resourcesError.GetString(sError))
                            gf_ValidateEntityReference = False
                            Exit Function
                        End If
                    End With

                End If
            End With
        Catch ex As Exception
            gf_ValidateEntityReference = False
        End Try
    End Function

    ''' <summary>
    ''' Checks group names in M_Entity_Details, limited through the IN subquery to rows whose entity
    ''' belongs to the current group. Unlike the Integer overload, it does not clear the
    ''' ErrorProvider, it moves focus to the box on a clash, and it reports exceptions through
    ''' gclsError before returning False.
    ''' </summary>
    Private Overloads Function gf_Validate(ByRef ErrorProvider As ErrorProvider, ByRef blnIsShortDesc As Boolean, ByRef objTextBox As DrateTix.FMerge_TextBox) As Boolean
        Dim sSQL, sKey, sColumn, sMsg As String

        Dim ds As New DataSet

        Try

            gf_Validate = True
            sSQL = ""
            sColumn = ""

            ' Quotes are doubled as in the Integer overload, but the text is taken as typed,
            ' without IsDBStrNull or trimming.
            sKey = objTextBox.Text
            sKey = sKey.Replace("'", "''")

            If blnIsShortDesc Then
                sColumn = "Short_Description"
            Else
                sColumn = "Description"
            End If


            sSQL = "SELECT * FROM M_Entity_Details WITH (NOLOCK) WHERE " & sColumn & " ='" & sKey & "' AND " & _
                    "      Fin_Entity_Main_Code IN (SELECT Fin_Entity_Main_Code FROM M_Entity_Main WITH (NOLOCK) " & _
                    "                               WHERE Group_Code = '" & gCompanyCode & "')"

            ds = gf_ExecuteDataset(sSQL)
            With ds
                If .Tables.Count > 0 Then

                    With .Tables(0)
                        If .Rows.Count > 0 Then
                            sMsg = ""

                            If Not blnIsShortDesc Then
                                sMsg = clsError.resourcesError.GetString("NameRedundant")
                            Else
                                sMsg = clsError.resourcesError.GetString("ShortNameRedundant")
                            End If
                            ErrorProvider.SetError(objTextBox, sMsg)
                            objTextBox.Focus()
                            gf_Validate = False : Exit Function

                        End If
                    End With
                End If
            End With

        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, False)
            gf_Validate = False
        End Try

    End Function

#End Region

#Region " Entity setup form "

    ''' <summary>
    ''' Prepares the setup wizard's controls. It sets short-name length limits, configures the group
    ''' and currency lookups, preselects the group's default currency, binds the three selection
    ''' grids and resets the three Default selectors to their first item. gf_SaveRecord reads the
    ''' Select, Fin_CountryCode and Fin_IndustriesCode columns created here, so this must run before
    ''' a save.
    ''' </summary>
    Public Overloads Function gf_IntializeForm(ByRef cbogroup As DrateTix.FMerge_LookUp, _
                                   ByRef dgvRegion As DrateTix.FMerge_DataGridView, _
                                   ByRef dgvCountry As DrateTix.FMerge_DataGridView, _
                                   ByRef dgvBusinessType As DrateTix.FMerge_DataGridView, _
                                   ByRef cboDefaultCustLoc As System.Windows.Forms.ComboBox, _
                                   ByRef cboDefaultCustAssets As System.Windows.Forms.ComboBox, _
                                   ByRef cboDefaultBusiness As System.Windows.Forms.ComboBox, _
                                   ByRef cboCurrency As DrateTix.FMerge_LookUp, _
                                   ByRef txtGroupShortName As DrateTix.FMerge_TextBox, _
                                   ByRef txtShortName As DrateTix.FMerge_TextBox) As Boolean
        Dim ds As DataSet
        Dim sSQL As String
        Dim newColumn As System.Windows.Forms.DataGridViewCheckBoxColumn

        Try
            txtGroupShortName.MaxLength = MaxLenEntityGroupShortName
            txtShortName.MaxLength = MaxLenEntityCompanyShortName

            ' The group lookup lists entities of the current group whose details row has IsGroup
            ' set, sorted by name. Its displayed value is Description, and other columns such as
            ' Fin_Entity_Main_Code are read elsewhere in this class through Text(columnName).
            With cbogroup
                .ConnectionString = strConnection
                .SetQuerry = "SELECT M_Entity_Main.Fin_Entity_Main_Code, M_Entity_Main.Description FROM M_Entity_Main WITH (NOLOCK) Inner Join M_Entity_Details WITH (NOLOCK)  ON M_Entity_Main.Fin_Entity_Main_Code = M_Entity_Details.Fin_Entity_Main_Code "
                .WhereClause = "Where Group_Code = '" & gCompanyCode & "' AND IsGroup='True'"
                .OrderBy = "ORDER BY M_Entity_Main.Description"
                .ReturnValue = "Description"
            End With

            With cboCurrency
                .ConnectionString = strConnection
                .SetQuerry = "SELECT Fin_CurrencyCode,CurrencyCode,Description FROM M_Currency WITH (NOLOCK) "
                .WhereClause = "WHERE GroupCode='" & gCompanyCode & "'"
                .ReturnValue = "Description"
            End With
            ' The group's default currency code comes from M_GroupProfile. When a profile row
            ' exists, that code is handed to the lookup's ReturnID together with the column name
            ' Fin_CurrencyCode; otherwise the currency lookup is left as it was.
            ds = gf_ExecuteDataset("SELECT Fin_CurrencyCode From M_GroupProfile WITH (NOLOCK) WHERE GroupCode='" & gCompanyCode & "'")
            If ds.Tables(0).Rows.Count > 0 Then cboCurrency.Text = cboCurrency.ReturnID(ds.Tables(0).Rows(0).Item("Fin_CurrencyCode"), "Fin_CurrencyCode")

            ' Clearing the columns before rebinding keeps repeated initialisation from stacking
            ' extra Select columns, since one is added after each bind.
            dgvRegion.Columns.Clear()
            ds.Dispose()
            ' Customer-location choices are the countries linked to the group's regions of type
            ' CL, plus the M_Country entry whose CountryCode is DS, sorted by name. The leading
            ' semicolon ends any prior statement, which SQL Server requires before WITH. UNION ALL
            ' keeps a country listed twice if it comes from both parts.
            sSQL = ";WITH " & _
                    "tblTemp(Fin_CountryCode, Description) AS " & _
                    "    ( " & _
                    "        SELECT C.Fin_CountryCode, C.Description " & _
                    "        FROM M_Region A WITH (NOLOCK) INNER JOIN M_Region_Details B WITH (NOLOCK) ON A.Fin_RegionCode=B.Fin_RegionCode  " & _
                    "             INNER JOIN M_Country C WITH (NOLOCK) ON C.Fin_CountryCode=B.Fin_CountryCode " & _
                    "        WHERE GroupCode = '" & gCompanyCode & "' AND A.Type = 'CL' " & _
                    "        UNION ALL " & _
                    "        SELECT Fin_CountryCode, Description FROM M_Country WITH (NOLOCK) WHERE CountryCode = 'DS' " & _
                    "   ) SELECT * FROM tblTemp ORDER BY Description"
            ds = gf_NewExecuteDataset(sSQL)
            dgvRegion.DataSource = ds.Tables(0)
            dgvRegion.Refresh()

            ' The Select check box is added after binding, so it appears as the last column. It is
            ' two-state and editable, and each ticked row becomes one link row when the entity is
            ' saved.
            With dgvRegion
                newColumn = New System.Windows.Forms.DataGridViewCheckBoxColumn
                newColumn.HeaderText = "Select"
                newColumn.Name = "Select"
                newColumn.ThreeState = False
                newColumn.ReadOnly = False
                .Columns.Add(newColumn)
            End With

            dgvCountry.Columns.Clear()
            ds.Dispose()
            ' This builds the same kind of list from regions of type CA for the assets grid.
            ' gf_SaveRecord saves this grid to M_Entity_Details_Country_Assets and the CL grid to
            ' M_Entity_Details_Country_Location.
            sSQL = ";WITH " & _
                    "tblTemp(Fin_CountryCode, Description) AS " & _
                    "    ( " & _
                    "        SELECT C.Fin_CountryCode, C.Description " & _
                    "        FROM M_Region A WITH (NOLOCK) INNER JOIN M_Region_Details B WITH (NOLOCK) ON A.Fin_RegionCode=B.Fin_RegionCode  " & _
                    "             INNER JOIN M_Country C WITH (NOLOCK) ON C.Fin_CountryCode=B.Fin_CountryCode " & _
                    "        WHERE GroupCode = '" & gCompanyCode & "' AND A.Type = 'CA' " & _
                    "        UNION ALL " & _
                    "        SELECT Fin_CountryCode, Description FROM M_Country WITH (NOLOCK) WHERE CountryCode = 'DS' " & _
                    "   ) SELECT * FROM tblTemp ORDER BY Description"
            ds = gf_NewExecuteDataset(sSQL)
            dgvCountry.DataSource = ds.Tables(0)
            dgvCountry.Refresh()

            With dgvCountry
                newColumn = New System.Windows.Forms.DataGridViewCheckBoxColumn
                newColumn.HeaderText = "Select"
                newColumn.Name = "Select"
                newColumn.ThreeState = False
                newColumn.ReadOnly = False
                .Columns.Add(newColumn)
            End With

            dgvBusinessType.Columns.Clear()
            ds.Dispose()
            ' Business segments are the group's industries minus the codes UNA, UNC and ADJ, which
            ' therefore can never be selected for an entity.
            sSQL = "SELECT Fin_IndustriesCode, Description FROM M_Industries WITH (NOLOCK) WHERE GroupCode='" & gCompanyCode & "' AND IndustriesCode NOT IN ('UNA', 'UNC', 'ADJ') ORDER BY Description"
            ds = gf_ExecuteDataset(sSQL)
            dgvBusinessType.DataSource = ds.Tables(0)
            dgvBusinessType.Refresh()

            With dgvBusinessType
                newColumn = New System.Windows.Forms.DataGridViewCheckBoxColumn
                newColumn.HeaderText = "Select"
                newColumn.Name = "Select"
                newColumn.ThreeState = False
                newColumn.ReadOnly = False
                .Columns.Add(newColumn)
            End With

            ' The grids are editable overall, but their data columns are read-only and the code
            ' columns hidden. The Select box is thus the only cell a user can change, while the
            ' hidden codes stay available to the save.
            dgvRegion.ReadOnly = False
            dgvCountry.ReadOnly = False
            dgvBusinessType.ReadOnly = False
            dgvRegion.Columns("Fin_CountryCode").Visible = False
            dgvRegion.Columns("Description").ReadOnly = True
            dgvCountry.Columns("Fin_CountryCode").Visible = False
            dgvCountry.Columns("Description").ReadOnly = True

            dgvBusinessType.Columns("Fin_IndustriesCode").Visible = False
            dgvBusinessType.Columns("Description").ReadOnly = True

            ' Setting SelectedIndex to 0 needs the selectors to already hold items; on an empty
            ' list the assignment throws and the Catch below reports it.
            cboDefaultCustLoc.SelectedIndex = 0
            cboDefaultCustAssets.SelectedIndex = 0
            cboDefaultBusiness.SelectedIndex = 0
        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, True)
        End Try

    End Function

    ''' <summary>
    ''' Saves the entity from the wizard. An empty sFinEntityMainCode means a new entity: the main
    ''' insert procedure returns the new code through an output parameter, and every later step uses
    ''' that code. A non-empty code runs the update procedure instead, and the steps that insert
    ''' share-issued and holding-history rows then write nothing. The steps run in a fixed order
    ''' because each dependent table needs the main row's code.
    ''' </summary>
    Public Overloads Function gf_SaveRecord(ByRef sFinEntityMainCode As String, _
                                ByRef Name As String, _
                                ByRef GroupName As String, _
                                ByRef ShortName As String, _
                                ByRef GroupShortName As String, _
                                ByRef cbogroup As DrateTix.FMerge_LookUp, _
                                ByRef IsGroup As Boolean, _
                                ByRef EntityTypeBtn As System.Windows.Forms.RadioButton, _
                                ByRef txtTotalShare As String, _
                                ByRef txtNoofShare As String, _
                                ByRef dtpStart As Date, _
                                ByRef dgvRegion As DrateTix.FMerge_DataGridView, _
                                ByRef dgvCountry As DrateTix.FMerge_DataGridView, _
                                ByRef dgvBusinessType As DrateTix.FMerge_DataGridView, _
                                ByRef cboDefaultCustLoc As System.Windows.Forms.ComboBox, _
                                ByRef cboDefaultCustAssets As System.Windows.Forms.ComboBox, _
                                ByRef cboDefaultBusiness As System.Windows.Forms.ComboBox, _
                                ByRef cboCustomerLocation As System.Windows.Forms.ComboBox, _
                                ByRef cboCustomerAssets As System.Windows.Forms.ComboBox, _
                                ByRef cboBusinessSegment As System.Windows.Forms.ComboBox, _
                                ByRef ProgressBarSetup As ProgressBar, _
                                ByRef lblStatus As System.Windows.Forms.Label, _
                                ByRef cboCurrency As DrateTix.FMerge_LookUp, _
                                ByRef txtParvalue As String, _
                                ByRef txtEntityAssociateCost As DrateTix.FMerge_NumberBox, _
                                ByRef txtExchangeRate As DrateTix.FMerge_NumberBox, _
                                ByRef txtTotalInvestmentCost As DrateTix.FMerge_NumberBox, _
                                ByRef txtImmediateHolding As DrateTix.FMerge_NumberBox, _
                                ByVal txtIntermediateHolding As DrateTix.FMerge_NumberBox, _
                                ByRef txtUltimateHolding As DrateTix.FMerge_NumberBox, _
                                ByRef bShowDetail As Boolean, _
                                ByRef rbtnMovement As System.Windows.Forms.RadioButton, _
                                ByRef rbtnYTDRate As System.Windows.Forms.RadioButton, _
                                ByRef txtEntityID As DrateTix.FMerge_TextBox, _
                                ByRef txtCompRegNo As DrateTix.FMerge_TextBox, _
                                ByRef dtpActualAcqDate As Windows.Forms.DateTimePicker) As Boolean

        Dim paramFinEntityMainCode As SqlClient.SqlParameter
        Dim paramGroupCode As SqlClient.SqlParameter
        Dim paramDescription As SqlClient.SqlParameter
        Dim paramShortDescription As SqlClient.SqlParameter
        Dim paramIsGroup As SqlClient.SqlParameter
        Dim paramFinCurrencyCode As SqlClient.SqlParameter
        Dim paramParValue As SqlClient.SqlParameter
        Dim paramCustomerLocation As SqlClient.SqlParameter
        Dim paramCustomerAssets As SqlClient.SqlParameter
        Dim paramBusinessSegment As SqlClient.SqlParameter
        Dim paramSubGroupFrontCode As SqlClient.SqlParameter
        Dim paramLoginId As SqlClient.SqlParameter
        Dim paramImmediateHolding As SqlClient.SqlParameter
        Dim paramIntermediateHolding As SqlClient.SqlParameter
        Dim paramUltimateHolding As SqlClient.SqlParameter
        Dim paramShowDetail As SqlClient.SqlParameter
        Dim paramWeightedPLCompute As SqlClient.SqlParameter
        Dim paramEntityFrontCode As SqlClient.SqlParameter
        Dim paramDefaultSegmentJEAsso As SqlClient.SqlParameter
        Dim paramAssoSegmentSOFP As SqlClient.SqlParameter
        Dim paramAssoSegmentSOPL As SqlClient.SqlParameter
        Dim paramFinEntityMainCodeReturn As SqlClient.SqlParameter
        Dim paramCompRegNo As SqlClient.SqlParameter

        Dim sSQL As String
        Dim paramActualAcqDate As SqlClient.SqlParameter

        Try
            ' Every step advances the bar by 3 except the investing-company step, which adds 1.
            ' The group-details step adds its 3 only for group entities.
            ProgressBarSetup.Maximum = 28
            lblStatus.Text = "Creating New Entity ...."
            ' DoEvents lets the status label repaint during the synchronous save, and it also lets
            ' the form process other queued input in the meantime.
            Application.DoEvents()
            'Entity Main Table

            paramFinEntityMainCode = New SqlClient.SqlParameter("@Fin_Entity_Main_Code", SqlDbType.Int)
            paramGroupCode = New SqlClient.SqlParameter("@Group_Code", SqlDbType.Int)
            paramDescription = New SqlClient.SqlParameter("@Description", SqlDbType.NVarChar, 100)
            paramShortDescription = New SqlClient.SqlParameter("@Short_Description", SqlDbType.NVarChar, 100)
            paramIsGroup = New SqlClient.SqlParameter("@IsGroup", SqlDbType.Bit)
            paramFinCurrencyCode = New SqlClient.SqlParameter("@Fin_CurrencyCode", SqlDbType.Int)
            paramParValue = New SqlClient.SqlParameter("@ParValue", SqlDbType.Decimal)
            paramCustomerLocation = New SqlClient.SqlParameter("@CustomerLocation", SqlDbType.Int)
            paramCustomerAssets = New SqlClient.SqlParameter("@CustomerAssets", SqlDbType.Int)
            paramBusinessSegment = New SqlClient.SqlParameter("@BusinessSegment", SqlDbType.Int)
            paramImmediateHolding = New SqlClient.SqlParameter("@ImmediateHolding", SqlDbType.Decimal)
            paramIntermediateHolding = New SqlClient.SqlParameter("@IntermediateHolding", SqlDbType.Decimal)
            paramUltimateHolding = New SqlClient.SqlParameter("@UltimateHolding", SqlDbType.Decimal)
            paramLoginId = New SqlClient.SqlParameter("@LoginId", SqlDbType.Int)
            paramShowDetail = New SqlClient.SqlParameter("@ShowDetail", SqlDbType.Bit)
            paramWeightedPLCompute = New SqlClient.SqlParameter("@WeightedPLCompute", SqlDbType.Bit)

            paramEntityFrontCode = New SqlClient.SqlParameter("@EntityFrontCode", SqlDbType.NVarChar, 20)
            paramDefaultSegmentJEAsso = New SqlClient.SqlParameter("@DefaultSegmentJEAsso", SqlDbType.Bit)
            paramAssoSegmentSOFP = New SqlClient.SqlParameter("@AssoSegmentSOFP", SqlDbType.Int)
            paramAssoSegmentSOPL = New SqlClient.SqlParameter("@AssoSegmentSOPL", SqlDbType.Int)
            paramCompRegNo = New SqlClient.SqlParameter("@CompRegNo", SqlDbType.NVarChar, 100)
            paramActualAcqDate = New SqlClient.SqlParameter("@ActualAcqDate", SqlDbType.DateTime)
            paramFinEntityMainCodeReturn = New SqlClient.SqlParameter("@Fin_Entity_Main_CodeReturn", SqlDbType.Int)

            ' The output parameter is passed only on insert: the IIf in the call below puts it
            ' last for a new entity and Nothing for an update.
            If sFinEntityMainCode = "" Then
                sSQL = "Finproc_M_Entity_MainInsert"
                paramFinEntityMainCodeReturn.Direction = ParameterDirection.Output
                paramFinEntityMainCodeReturn.Value = ""
                paramFinEntityMainCode.Value = 0
            Else
                sSQL = "Finproc_M_Entity_MainUpdate"
                paramFinEntityMainCode.Value = sFinEntityMainCode
            End If

            ' The group and user come from the globals gCompanyCode and gLoginId. The currency
            ' code comes from the lookup's Fin_CurrencyCode column, and the par value passes
            ' through IsDBNumberNull.
            paramGroupCode.Value = gCompanyCode
            paramDescription.Value = Name
            paramShortDescription.Value = ShortName
            paramIsGroup.Value = IsGroup
            paramFinCurrencyCode.Value = cboCurrency.Text("Fin_CurrencyCode")
            paramParValue.Value = IsDBNumberNull(txtParvalue)
            paramLoginId.Value = gLoginId
            paramShowDetail.Value = bShowDetail

            ' WeightedPLCompute is False for the movement option and True for the YTD rate option,
            ' set from whichever radio button is checked.
            If rbtnMovement.Checked = True Then paramWeightedPLCompute.Value = False
            If rbtnYTDRate.Checked = True Then paramWeightedPLCompute.Value = True

            ' When a selector reads Default, the matching combo's SelectedValue is stored; any
            ' other choice stores 0. The Default-page validation requires a selection in the
            ' Default case.
            If cboDefaultCustLoc.Text = "Default" Then
                paramCustomerLocation.Value = cboCustomerLocation.SelectedValue
            Else
                paramCustomerLocation.Value = 0
            End If

            If cboDefaultCustAssets.Text = "Default" Then
                paramCustomerAssets.Value = cboCustomerAssets.SelectedValue
            Else
                paramCustomerAssets.Value = 0
            End If

            If cboDefaultBusiness.Text = "Default" Then
                paramBusinessSegment.Value = cboBusinessSegment.SelectedValue
            Else
                paramBusinessSegment.Value = 0
            End If

            paramImmediateHolding.Value = IsDBNumberNull(txtImmediateHolding.Text)
            paramIntermediateHolding.Value = IsDBNumberNull(txtIntermediateHolding.Text)
            paramUltimateHolding.Value = IsDBNumberNull(txtUltimateHolding.Text)

            paramEntityFrontCode.Value = txtEntityID.Text.Trim
            ' These three values are fixed for every entity saved here: no default segment
            ' journal, and segment code 1 for both SOFP and SOPL. The string "1" is converted to
            ' the Int parameter type.
            paramDefaultSegmentJEAsso.Value = False
            paramAssoSegmentSOFP.Value = "1"
            paramAssoSegmentSOPL.Value = "1"
            paramCompRegNo.Value = IsDBStrNull(txtCompRegNo.Text)

            ' The acquisition date is sent as "dd MMM yyyy" text, which drops the time of day.
            ' Because the parameter type is DateTime, that text is parsed back to a date.
            paramActualAcqDate.Value = Format(dtpActualAcqDate.Value, "dd MMM yyyy")

            ProgressBarSetup.Increment(3)

            gf_ExecuteStoredProcedure(CommandType.StoredProcedure, sSQL, paramFinEntityMainCode, paramGroupCode, paramDescription, paramShortDescription, paramIsGroup, paramFinCurrencyCode, paramParValue, paramCustomerLocation, paramCustomerAssets, paramBusinessSegment, paramLoginId, paramImmediateHolding, paramIntermediateHolding, paramUltimateHolding, paramShowDetail, paramWeightedPLCompute, paramEntityFrontCode, paramDefaultSegmentJEAsso, paramAssoSegmentSOFP, paramAssoSegmentSOPL, paramCompRegNo, paramActualAcqDate, IIf(sFinEntityMainCode = "", paramFinEntityMainCodeReturn, Nothing))

            lblStatus.Text = "Creating New Entity Details ...."
            Application.DoEvents()

            'Entity Details Table

            If IsGroup = True Then
                ' Group entities get a details row carrying the group name, the group short name
                ' and the entity ID as SubGroupFrontCode. The code and description parameter
                ' objects from the main call are reused with new values.
                paramSubGroupFrontCode = New SqlClient.SqlParameter("@SubGroupFrontCode", SqlDbType.NVarChar, 20)

                If sFinEntityMainCode = "" Then
                    sSQL = "Finproc_M_Entity_DetailsInsert"
                    paramFinEntityMainCode.Value = paramFinEntityMainCodeReturn.Value
                ElseIf gf_CheckingM_Entity_Details(sFinEntityMainCode) = False Then
                    sSQL = "Finproc_M_Entity_DetailsUpdate"
                    paramFinEntityMainCode.Value = sFinEntityMainCode
                Else
                    sSQL = "Finproc_M_Entity_DetailsInsert"
                    paramFinEntityMainCode.Value = sFinEntityMainCode
                End If

                paramDescription.Value = GroupName
                paramShortDescription.Value = GroupShortName
                paramSubGroupFrontCode.Value = txtEntityID.Text.Trim

                gf_ExecuteStoredProcedure(CommandType.StoredProcedure, sSQL, paramFinEntityMainCode, paramDescription, paramShortDescription, paramSubGroupFrontCode)

                ProgressBarSetup.Increment(3)
            Else
                ' A non-group entity keeps no details row. Any existing row for this code is
                ' deleted, so an entity switched from group to non-group loses its group name and
                ' short name.
                sSQL = "DELETE FROM M_Entity_Details WHERE Fin_Entity_Main_Code='" & sFinEntityMainCode & "'"
                gf_ExecuteDataset(sSQL)
            End If

            'Entity Total Share Issued Table
            lblStatus.Text = "Creating New Entity Total Share Issued ...."
            Application.DoEvents()
            ' Each later step gets the effective entity code: the returned output value for a new
            ' entity, or the passed code otherwise. IIf evaluates both branches, and here both are
            ' plain values.
            Call InsertTrx_Entity_TotalShareIssued(sFinEntityMainCode, IIf(sFinEntityMainCode = "", paramFinEntityMainCodeReturn.Value, sFinEntityMainCode), txtTotalShare, dtpStart)
            ProgressBarSetup.Increment(3)

            lblStatus.Text = "Creating New Entity Immediate Holding Company ...."
            Application.DoEvents()
            ' Writes the immediate-holding history row that the period page later reads through
            ' its EndDate Is NULL query.
            Call InsertTrx_Entity_History(sFinEntityMainCode, IIf(sFinEntityMainCode = "", paramFinEntityMainCodeReturn.Value, sFinEntityMainCode), EntityTypeBtn, cbogroup, txtTotalShare, txtNoofShare, dtpStart)
            ProgressBarSetup.Increment(3)

            lblStatus.Text = "Creating New Entity Investing Company ...."
            Application.DoEvents()
            ' This step has its own error handling, so a failure here is reported but does not
            ' stop the link-table and default-category steps that follow.
            Call InsertTrx_Investing_Company(sFinEntityMainCode, IIf(sFinEntityMainCode = "", paramFinEntityMainCodeReturn.Value, sFinEntityMainCode), EntityTypeBtn, cbogroup, txtTotalShare, txtNoofShare, dtpStart, txtEntityAssociateCost, txtExchangeRate, txtTotalInvestmentCost, dtpActualAcqDate)
            ProgressBarSetup.Increment(1)

            'Entity Details Country Assets Table
            lblStatus.Text = "Creating New Entity Customer Location ...."
            Application.DoEvents()
            ' The assets grid and the region grid are saved to separate tables. Each helper first
            ' deletes the entity's existing link rows, so saving replaces the ticked set rather
            ' than adding to it.
            Call InsertM_Entity_Details_Country_Assets(dgvCountry, IIf(sFinEntityMainCode = "", paramFinEntityMainCodeReturn.Value, sFinEntityMainCode))
            ProgressBarSetup.Increment(3)

            'Entity Details Country Location Table
            lblStatus.Text = "Creating New Entity Assets Location ...."
            Application.DoEvents()
            Call InsertM_Entity_Details_Country_Location(dgvRegion, IIf(sFinEntityMainCode = "", paramFinEntityMainCodeReturn.Value, sFinEntityMainCode))
            ProgressBarSetup.Increment(3)

            'Entity Details Industries Table
            lblStatus.Text = "Creating New Entity Business Segment ...."
            Application.DoEvents()
            Call InsertM_Entity_Details_Industries(dgvBusinessType, IIf(sFinEntityMainCode = "", paramFinEntityMainCodeReturn.Value, sFinEntityMainCode))
            ProgressBarSetup.Increment(3)

            'Add Default Account JVs and Advance Intercompany Account into New Entity Advance Intercompany Setup Table
            Call gf_Insert_AdvInterCo_Stock_EntityJV(IIf(sFinEntityMainCode = "", paramFinEntityMainCodeReturn.Value, sFinEntityMainCode), False)

            'Add Default DCF Categories into New Entity
            Call gf_Insert_DCF_Category_Entity(IIf(sFinEntityMainCode = "", paramFinEntityMainCodeReturn.Value, sFinEntityMainCode), False)
            ' Group entities receive the DCF categories a second time with the IsGroup flag set,
            ' so they hold both a non-group and a group set.
            If IsGroup = True Then Call gf_Insert_DCF_Category_Entity(IIf(sFinEntityMainCode = "", paramFinEntityMainCodeReturn.Value, sFinEntityMainCode), True)

        Catch ex As Exception
            ' A failure ends the remaining steps and is reported through gclsError. Rows written
            ' by earlier procedure calls are not removed here.
            gclsError.gf_ErrorHandler(ex, True)
        End Try

    End Function

    ''' <summary>
    ''' Records the initial total shares issued, only for a new entity; for an existing one nothing
    ''' is written. CDbl throws on text that is not numeric, and with no Try here the exception
    ''' reaches gf_SaveRecord's Catch, stopping the remaining steps.
    ''' </summary>
    Private Sub InsertTrx_Entity_TotalShareIssued(ByRef sFinEntityMainCode As String, ByRef paramFinEntityMainCodeReturn As String, ByRef txtTotalShare As String, ByRef dtpStart As DateTime)
        Dim paramFinEntityMainCode As New SqlClient.SqlParameter("@Fin_Entity_Main_Code", SqlDbType.Int)
        Dim paramTotalShareIssued As New SqlClient.SqlParameter("@TotalShareIssued", SqlDbType.Decimal)
        Dim paramTrxDate As New SqlClient.SqlParameter("@TrxDate", SqlDbType.DateTime)
        Dim paramLoginId As New SqlClient.SqlParameter("@LoginId", SqlDbType.Int)

        If sFinEntityMainCode = "" Then
            Dim sSQL As String = "Finproc_Trx_Entity_TotalShareIssuedInsert"
            paramFinEntityMainCode.Value = paramFinEntityMainCodeReturn
            paramTotalShareIssued.Value = CDbl(txtTotalShare)
            paramTrxDate.Value = dtpStart
            paramLoginId.Value = gLoginId
            gf_ExecuteStoredProcedure(CommandType.StoredProcedure, sSQL, paramFinEntityMainCode, paramTotalShareIssued, paramTrxDate, paramLoginId)
        End If
    End Sub
    ''' <summary>
    ''' Writes the first holding-history row for a new entity, using the type code from the radio
    ''' button's Tag and the holding company from the group lookup's Fin_Entity_Main_Code.
    ''' NoOfSharePurchased is fixed at 0 and EndDate is null, which leaves the record open. As with
    ''' the share-issued step, an existing entity gets nothing, and exceptions go to the caller.
    ''' </summary>
    Private Sub InsertTrx_Entity_History(ByRef sFinEntityMainCode As String, ByRef paramFinEntityMainCodeReturn As String, ByRef cmbEntityType As RadioButton, ByRef cboInvestingCompanyName As DrateTix.FMerge_LookUp, ByRef txtTotalShare As String, ByRef txtNoofShare As String, ByRef dtpStart As DateTime)
        Dim paramFinEntityMainCode As New SqlClient.SqlParameter("@Fin_Entity_Main_Code", SqlDbType.Int)
        Dim paramEntityTypeCode As New SqlClient.SqlParameter("@EntityTypeCode", SqlDbType.Int)
        Dim paramImmediateHoldingCompanyCode As New SqlClient.SqlParameter("@Imediate_Holding_Company_Code", SqlDbType.Int)
        Dim paramTotalShareIssued As New SqlClient.SqlParameter("@NoOfSharePurchased", SqlDbType.Decimal)
        Dim parmTrxDate As New SqlClient.SqlParameter("@TrxDate", SqlDbType.DateTime)
        Dim paramEndDate As New SqlClient.SqlParameter("@EndDate", SqlDbType.DateTime)
        Dim paramLoginId As New SqlClient.SqlParameter("@LoginId", SqlDbType.Int)

        If sFinEntityMainCode = "" Then
            Dim sSQL As String = "Finproc_M_Entity_ImmediateHoldingInsert"
            paramFinEntityMainCode.Value = paramFinEntityMainCodeReturn
            paramEntityTypeCode.Value = cmbEntityType.Tag
            paramImmediateHoldingCompanyCode.Value = cboInvestingCompanyName.Text("Fin_Entity_Main_Code")
            paramTotalShareIssued.Value = 0.0
            ' TrxDate is sent as "dd/MMM/yyyy" text, so only the day is kept.
            parmTrxDate.Value = Format(dtpStart, "dd/MMM/yyyy")
            paramEndDate.Value = DBNull.Value
            paramLoginId.Value = gLoginId
            gf_ExecuteStoredProcedure(CommandType.StoredProcedure, sSQL, paramFinEntityMainCode, paramEntityTypeCode, paramImmediateHoldingCompanyCode, paramTotalShareIssued, parmTrxDate, paramEndDate, paramLoginId)
        End If

    End Sub

    ''' <summary>
    ''' Records the investing company's share purchase, with its cost, exchange rate and foreign
    ''' investment cost. The stored-procedure name and output parameter are set only for a new
    ''' entity, while the value conversions and the call run on both paths. Errors are caught and
    ''' reported here, so gf_SaveRecord continues after them.
    ''' </summary>
    Public Sub InsertTrx_Investing_Company(ByRef sFinEntityMainCode As String, ByRef paramFinEntityMainCodeReturn As String, _
                                           ByRef cmbEntityType As RadioButton, ByRef cboInvestingCompanyName As DrateTix.FMerge_LookUp, _
                                           ByRef txtTotalShare As String, ByRef txtNoofShare As String, ByRef dtpStart As DateTime, ByRef txtEntityAssociateCost As DrateTix.FMerge_NumberBox, ByRef txtExchangeRate As DrateTix.FMerge_NumberBox, _
                                           ByRef txtTotalInvestmentCost As DrateTix.FMerge_NumberBox, ByRef dtpActualTrxDate As Windows.Forms.DateTimePicker)

        Dim paramInvestingCompanyCode As New SqlClient.SqlParameter("@InvestingCompanyCode", SqlDbType.Int)
        Dim paramFinEntityMainCode As New SqlClient.SqlParameter("@Fin_Entity_Main_Code", SqlDbType.Int)
        Dim paramInvestingCompany As New SqlClient.SqlParameter("@Investing_Company", SqlDbType.Int)
        Dim paramNoOfSharePurchased As New SqlClient.SqlParameter("@NoOfSharePurchased", SqlDbType.Decimal)
        Dim parmTrxDate As New SqlClient.SqlParameter("@TrxDate", SqlDbType.DateTime)
        Dim paramInvestingCompanyCodeReturn As New SqlClient.SqlParameter("@InvestingCompanyCodeReturn", SqlDbType.Int)
        Dim paramTotalShareIssued As New SqlClient.SqlParameter("@TotalShareIssued", SqlDbType.Decimal)
        Dim paramEntityAssociateCost As New SqlClient.SqlParameter("@EntityAssociateCost", SqlDbType.Decimal)
        Dim paramExchangeRate As New SqlClient.SqlParameter("@ExchangeRate", SqlDbType.Decimal)
        Dim paramTotalInvestmentCost As New SqlClient.SqlParameter("@ForexInvestmentCost", SqlDbType.Decimal)
        Dim paramLoginId As New SqlClient.SqlParameter("@LoginId", SqlDbType.Int)
        Dim paramActualTrxDate As New SqlClient.SqlParameter("@ActualTrxDate", SqlDbType.DateTime)

        Try

            Dim sSQL As String = ""

            If sFinEntityMainCode = "" Then
                sSQL = "Finproc_Trx_Entity_HistoryInsert"
                paramInvestingCompanyCodeReturn.Direction = ParameterDirection.Output
                paramInvestingCompanyCodeReturn.Value = ""
                paramInvestingCompanyCode.Value = 0
            End If

            paramFinEntityMainCode.Value = paramFinEntityMainCodeReturn
            ' With no group chosen in the lookup, the entity is recorded as its own investing
            ' company; otherwise the lookup's Fin_Entity_Main_Code is used.
            If cboInvestingCompanyName.Text = "" Then
                paramInvestingCompany.Value = paramFinEntityMainCodeReturn
            Else
                paramInvestingCompany.Value = cboInvestingCompanyName.Text("Fin_Entity_Main_Code")
            End If
            ' CDbl converts the share counts and the three cost boxes. A non-numeric value throws
            ' into the Catch below, and no row is written.
            paramNoOfSharePurchased.Value = CDbl(txtNoofShare)
            paramTotalShareIssued.Value = CDbl(txtTotalShare)
            parmTrxDate.Value = dtpStart

            paramEntityAssociateCost.Value = CDbl(txtEntityAssociateCost.Text)
            paramExchangeRate.Value = CDbl(txtExchangeRate.Text)
            paramTotalInvestmentCost.Value = CDbl(txtTotalInvestmentCost.Text)
            paramLoginId.Value = gLoginId
            ' The actual transaction date is sent as day-only text, like the acquisition date in
            ' the main insert.
            paramActualTrxDate.Value = Format(dtpActualTrxDate.Value, "dd MMM yyyy")

            gf_ExecuteStoredProcedure(CommandType.StoredProcedure, sSQL, paramInvestingCompanyCode, paramFinEntityMainCode, paramInvestingCompany, paramNoOfSharePurchased, paramTotalShareIssued, parmTrxDate, paramEntityAssociateCost, paramExchangeRate, paramTotalInvestmentCost, paramLoginId, paramActualTrxDate, IIf(sFinEntityMainCode = "", paramInvestingCompanyCodeReturn, Nothing))
        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, True)
        End Try

    End Sub

    ''' <summary>
    ''' Replaces the entity's customer-asset countries with those ticked in the grid. It runs one
    ''' DELETE for all existing rows, then one insert call per row whose Select cell is True, so
    ''' three ticked countries give three calls.
    ''' </summary>
    Private Sub InsertM_Entity_Details_Country_Assets(ByRef dgvCountry As DrateTix.FMerge_DataGridView, ByRef paramFinEntityMainCodeReturn As String)
        Dim paramFinEntityMainCode As New SqlClient.SqlParameter("@Fin_Entity_Main_Code", SqlDbType.Int)
        Dim paramFinCountryCode As New SqlClient.SqlParameter("@Fin_CountryCode", SqlDbType.Int)

        Dim sSQL As String = "DELETE FROM M_Entity_Details_Country_Assets WHERE Fin_Entity_Main_Code='" _
        & paramFinEntityMainCodeReturn & "'"

        gf_ExecuteDataset(sSQL)

        ' In Visual Basic an empty string equals Nothing, so an empty code leaves the parameter
        ' without a value.
        If paramFinEntityMainCodeReturn <> Nothing Then paramFinEntityMainCode.Value = paramFinEntityMainCodeReturn

        sSQL = "Finproc_M_Entity_Details_Country_AssetsInsert"

        Dim i As Integer
        For i = 0 To dgvCountry.Rows.Count - 1
            ' Only rows whose Select cell holds True are sent, and the hidden Fin_CountryCode
            ' column supplies the country.
            If dgvCountry.Rows(i).Cells("Select").Value = True Then
                paramFinCountryCode.Value = dgvCountry.Rows(i).Cells("Fin_CountryCode").Value
                gf_ExecuteStoredProcedure(CommandType.StoredProcedure, sSQL, paramFinEntityMainCode, paramFinCountryCode)
            End If
        Next
    End Sub

    ''' <summary>
    ''' Uses the same replace pattern for customer-location countries, reading the region grid built
    ''' from type CL regions.
    ''' </summary>
    Private Sub InsertM_Entity_Details_Country_Location(ByRef dgvRegion As DrateTix.FMerge_DataGridView, ByRef paramFinEntityMainCodeReturn As String)
        Dim paramFinEntityMainCode As New SqlClient.SqlParameter("@Fin_Entity_Main_Code", SqlDbType.Int)
        Dim paramFinCountryCode As New SqlClient.SqlParameter("@Fin_CountryCode", SqlDbType.Int)

        Dim sSQL As String = "DELETE FROM M_Entity_Details_Country_Location WHERE Fin_Entity_Main_Code='" _
        & paramFinEntityMainCodeReturn & "'"

        gf_ExecuteDataset(sSQL)

        If paramFinEntityMainCodeReturn <> Nothing Then paramFinEntityMainCode.Value = paramFinEntityMainCodeReturn

        sSQL = "Finproc_M_Entity_Details_Country_LocationInsert"

        Dim i As Integer
        For i = 0 To dgvRegion.Rows.Count - 1
            If dgvRegion.Rows(i).Cells("Select").Value = True Then
                paramFinCountryCode.Value = dgvRegion.Rows(i).Cells("Fin_CountryCode").Value
                gf_ExecuteStoredProcedure(CommandType.StoredProcedure, sSQL, paramFinEntityMainCode, paramFinCountryCode)
            End If
        Next
    End Sub

    ''' <summary>
    ''' Uses the same replace pattern for business segments, taking Fin_IndustriesCode from each
    ''' ticked row of the business-type grid.
    ''' </summary>
    Private Sub InsertM_Entity_Details_Industries(ByRef dgvBusinessType As DrateTix.FMerge_DataGridView, ByRef paramFinEntityMainCodeReturn As String)
        Dim paramFinEntityMainCode As New SqlClient.SqlParameter("@Fin_Entity_Main_Code", SqlDbType.Int)
        Dim paramFinIndustriesCode As New SqlClient.SqlParameter("@Fin_IndustriesCode", SqlDbType.Int)

        Dim sSQL As String = "DELETE FROM M_Entity_Details_Industries WHERE Fin_Entity_Main_Code='" _
        & paramFinEntityMainCodeReturn & "'"

        gf_ExecuteDataset(sSQL)

        If paramFinEntityMainCodeReturn <> Nothing Then paramFinEntityMainCode.Value = paramFinEntityMainCodeReturn

        sSQL = "Finproc_M_Entity_Details_IndustriesInsert"

        Dim i As Integer
        For i = 0 To dgvBusinessType.Rows.Count - 1
            If dgvBusinessType.Rows(i).Cells("Select").Value = True Then
                paramFinIndustriesCode.Value = dgvBusinessType.Rows(i).Cells("Fin_IndustriesCode").Value
                gf_ExecuteStoredProcedure(CommandType.StoredProcedure, sSQL, paramFinEntityMainCode, paramFinIndustriesCode)
            End If
        Next

    End Sub

    'Add Default Account JVs and Advance Intercompany Account into New Entity Advance Intercompany Setup Table
    Public Sub gf_Insert_AdvInterCo_Stock_EntityJV(ByRef sFinEntityMainCode As String, ByRef blnIsReferenceEntity As Boolean)
        ' For every advance intercompany stock code of the group, creates a default entity link
        ' and a default JV link. blnIsReferenceEntity decides which column carries the code: False
        ' puts it in EntityCode with EntityReferenceCode 0, and True does the reverse. If the
        ' group has no stock codes, nothing is written. An error is reported and ends the loop.
        Dim ds As DataSet
        Dim paramAdvInterCoStockCode, paramFinEntityMainCode, paramIsDefault, paramEntityReferenceCode As SqlClient.SqlParameter
        Dim paramEntityReturnCode, paramJVReturnCode As SqlClient.SqlParameter
        Dim sAdvInterCoStockCode, sSQL As String
        Dim i As Integer
        Try
            ds = New DataSet
            sSQL = "SELECT Fin_Adv_StockCode FROM M_AdvInterCo_Stock_Main WITH (NOLOCK) WHERE GroupCode = '" & gCompanyCode & "'"
            ds = gf_ExecuteDataset(sSQL)
            With ds
                If .Tables.Count > 0 Then
                    With .Tables(0)
                        If .Rows.Count > 0 Then
                            paramAdvInterCoStockCode = New SqlClient.SqlParameter("@Fin_Adv_StockCode", SqlDbType.Int)
                            paramFinEntityMainCode = New SqlClient.SqlParameter("@EntityCode", SqlDbType.Int)
                            paramIsDefault = New SqlClient.SqlParameter("@IsDefault", SqlDbType.Bit)
                            paramEntityReferenceCode = New SqlClient.SqlParameter("@EntityReferenceCode", SqlDbType.Int)
                            ' The parameter objects are created once and reused for both
                            ' procedures on every iteration, with only their values changed.
                            paramEntityReturnCode = New SqlClient.SqlParameter("Fin_StockEntityCodeReturn", SqlDbType.Int)
                            paramJVReturnCode = New SqlClient.SqlParameter("@Fin_StockJVCodeReturn", SqlDbType.Int)
                            For i = 0 To .Rows.Count - 1
                                sAdvInterCoStockCode = .Rows(i).Item("Fin_Adv_StockCode")
                                paramAdvInterCoStockCode.Value = sAdvInterCoStockCode

                                'Insert Advance Intercompany Entity
                                If blnIsReferenceEntity = False Then
                                    paramFinEntityMainCode.Value = sFinEntityMainCode : paramEntityReferenceCode.Value = 0
                                Else
                                    paramFinEntityMainCode.Value = 0 : paramEntityReferenceCode.Value = sFinEntityMainCode
                                End If
                                paramIsDefault.Value = True

                                ' Each output parameter is reset to 0 before its call, so no value
                                ' returned for the previous stock code is sent back in.
                                paramEntityReturnCode.Direction = ParameterDirection.Output : paramEntityReturnCode.Value = 0
                                sSQL = "Finproc_M_AdvInterco_Stock_EntityInsert"
                                gf_ExecuteStoredProcedure(CommandType.StoredProcedure, sSQL, paramAdvInterCoStockCode, paramFinEntityMainCode, paramIsDefault, paramEntityReferenceCode, paramEntityReturnCode)

                                'Insert Advance Intercompany Stock JV
                                paramJVReturnCode.Direction = ParameterDirection.Output : paramJVReturnCode.Value = 0
                                sSQL = "Finproc_M_AdvInterco_Stock_JVInsert"
                                gf_ExecuteStoredProcedure(CommandType.StoredProcedure, sSQL, paramAdvInterCoStockCode, paramFinEntityMainCode, paramIsDefault, paramEntityReferenceCode, paramJVReturnCode)
                            Next
                        End If
                    End With
                End If
            End With
        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, True)
        End Try
    End Sub

    ''' <summary>
    ''' For every DCF category of the group, creates a default link for the entity, flagged by
    ''' blnIsGroup. gf_SaveRecord calls it with False for each entity and again with True for group
    ''' entities, giving a group one link of each kind per category. An empty category list writes
    ''' nothing.
    ''' </summary>
    Public Sub gf_Insert_DCF_Category_Entity(ByRef sFinEntityMainCode As String, ByRef blnIsGroup As Boolean)
        Dim ds As New DataSet
        Dim paramDCF_Category_Code, paramFinEntityMainCode, paramIsGroup, paramIsDefault, paramEntityReturnCode As SqlClient.SqlParameter
        Dim sDCF_Category_Code, sSQL As String
        Dim i As Integer

        Try
            ds = New DataSet
            sSQL = "SELECT Fin_DCF_Category_Code FROM M_DCF_Category_Main WITH (NOLOCK) WHERE GroupCode = '" & gCompanyCode & "'"
            ds = gf_ExecuteDataset(sSQL)

            With ds
                If .Tables.Count > 0 Then
                    With .Tables(0)
                        If .Rows.Count > 0 Then
                            paramDCF_Category_Code = New SqlClient.SqlParameter("@Fin_DCF_Category_Code", SqlDbType.Int)
                            paramFinEntityMainCode = New SqlClient.SqlParameter("@EntityCode", SqlDbType.Int)
                            paramIsGroup = New SqlClient.SqlParameter("@IsGroup", SqlDbType.Bit)
                            paramIsDefault = New SqlClient.SqlParameter("@IsDefault", SqlDbType.Bit)
                            paramEntityReturnCode = New SqlClient.SqlParameter("Fin_DCF_Entity_ReturnCode", SqlDbType.Int)
                            For i = 0 To .Rows.Count - 1
                                sDCF_Category_Code = .Rows(i).Item("Fin_DCF_Category_Code")
                                paramDCF_Category_Code.Value = sDCF_Category_Code

                                ' IsDefault is set to True for every category link written here.
                                paramFinEntityMainCode.Value = sFinEntityMainCode : paramIsGroup.Value = blnIsGroup : paramIsDefault.Value = True
                                paramEntityReturnCode.Direction = ParameterDirection.Output : paramEntityReturnCode.Value = 0
                                sSQL = "Finproc_M_DCF_Category_EntityInsert"
                                gf_ExecuteStoredProcedure(CommandType.StoredProcedure, sSQL, paramDCF_Category_Code, paramFinEntityMainCode, paramIsGroup, paramIsDefault, paramEntityReturnCode)
                            Next
                        End If
                    End With
                End If
            End With
        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, True)
        End Try
    End Sub

    ''' <summary>
    ''' Returns True when no M_Entity_Details row exists for the code and False when one does, and
    ''' gf_SaveRecord relies on that reading. There is no Try, so a query failure goes to the
    ''' caller's handler.
    ''' </summary>
    Public Function gf_CheckingM_Entity_Details(ByRef iInt As Integer) As Boolean
        Dim ds As DataSet
        Dim sSQL As String
        gf_CheckingM_Entity_Details = True
        sSQL = "SELECT * FROM M_Entity_Details WITH (NOLOCK) WHERE Fin_Entity_Main_Code='" & iInt & "'"
        ds = gf_ExecuteDataset(sSQL)
        If ds.Tables(0).Rows.Count > 0 Then gf_CheckingM_Entity_Details = False
        gf_CheckingM_Entity_Details = gf_CheckingM_Entity_Details
    End Function

    ''' <summary>
    ''' Counts the group's entities for the allowance check on the entity-info page. COUNT without
    ''' GROUP BY returns one row, so the Else branch runs only if that row is missing. A failure is
    ''' reported and yields 0.
    ''' </summary>
    Public Function gf_RetrieveEntityCount() As Double
        Dim ds As DataSet
        Dim sSQL As String
        Try

            sSQL = "SELECT COUNT(Fin_Entity_Main_Code) FROM M_Entity_Main WHERE Group_Code='" & gCompanyCode & "'"
            ds = gf_ExecuteDataset(sSQL)
            If ds.Tables(0).Rows.Count > 0 Then
                gf_RetrieveEntityCount = CInt(ds.Tables(0).Rows(0).Item(0))
            Else
                gf_RetrieveEntityCount = 0
            End If

        Catch ex As Exception
            gf_RetrieveEntityCount = 0
            gclsError.gf_ErrorHandler(ex, True)
        End Try
    End Function

    ''' <summary>
    ''' Writes into sDate the TrxDate, as text, of the first history row with EntityTypeCode 5 in
    ''' entity-code order for the current group. With no match, sDate keeps its incoming value. The
    ''' function returns True unless the query throws.
    ''' </summary>
    Public Overloads Function gf_RetrieveRecord(ByRef sDate As String) As Boolean

        Dim ds As DataSet
        Dim sSQL As String

        Try
            gf_RetrieveRecord = True

            'If I'm using the convert date i cant load the data else the data will be load       
            sSQL = "SELECT CONVERT(CHAR(20), TrxDate, 106) " & _
                "FROM Trx_Entity_History WITH (NOLOCK) " & _
                "INNER JOIN M_Entity_Main WITH (NOLOCK) ON " & _
                "     Trx_Entity_History.Fin_Entity_Main_Code = M_Entity_Main.Fin_Entity_Main_Code " & _
                "WHERE Group_Code = '" & gCompanyCode & "' AND EntityTypeCode = 5 " & _
                "ORDER BY Trx_Entity_History.Fin_Entity_Main_Code"
            ' CONVERT style 106 gives "dd mon yyyy", and the CHAR(20) target pads the result with
            ' trailing spaces, which sDate then carries.
            ds = gf_ExecuteDataset(sSQL)
            With ds
                If .Tables.Count > 0 Then
                    With .Tables(0)
                        If .Rows.Count > 0 Then
                            sDate = .Rows(0).Item(0)
                        End If
                    End With
                End If
            End With

        Catch ex As Exception
            gf_RetrieveRecord = False
            gclsError.gf_ErrorHandler(ex, True)
        End Try

    End Function


#End Region

End Class
