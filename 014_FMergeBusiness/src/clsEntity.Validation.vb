' Checks the entity maintenance form before a save or a delete and returns False at the first rule
' that fails, after marking the failing control in the ErrorProvider and switching TabDetails to
' the tab that holds it. For a save, the checks run in a fixed order: a license count for new
' entities, format rules on the ID and names, the other gf_Validate and gf_ValidateEntityReference
' overloads, group fields, type and currency, share and cost amounts, holding percentages, a
' database lookup, the Validation call, and finally default-segment settings. For a delete, it
' refuses some entity types and any entity that gf_CheckEntityUsed rejects. gf_ValidateEntityDesc
' is the shared special-character test that every name and short-name field goes through.
Imports System.Data.SqlClient
Imports DrateTix

Partial Public Class clsEntity
    Inherits clsData


#Region " GlobalValidation "
    ''' <summary>
    ''' The whole form arrives as ByRef controls, so a caller must pass every field even when only
    ''' one branch is used. sType chooses the branch: "Save" runs the full field rules, "Delete"
    ''' runs only the deletion guards, and any other value returns True with nothing checked. An
    ''' empty sFinEntityMainCode marks a new entity and turns on the insert-only rules.
    ''' </summary>
    Public Overloads Function gf_Validate(ByRef ErrorProvider As ErrorProvider, ByRef txtName As FMerge_TextBox, ByRef IsGroup As CheckBox, ByRef txtGroupName As FMerge_TextBox, ByRef cboEntityType As FMerge_LookUp, ByRef txtTotalShare As FMerge_NumberBox, ByRef txtNoOfShare As FMerge_NumberBox, ByRef sFinEntityMainCode As String, ByRef sType As String, ByRef cboDefaultCustLoc As ComboBox, ByRef cboDefaultCustAssets As ComboBox, ByRef cboDefaultBusiness As ComboBox, ByRef cboCustomerLocation As ComboBox, ByRef cboCustomerAssets As ComboBox, ByRef cboBusinessSegment As ComboBox, ByRef TabDetails As TabControl, ByRef cboCurrency As FMerge_LookUp, ByRef cbogroup As FMerge_LookUp, ByRef dtpstart As DateTimePicker, ByRef txtParvalue As FMerge_NumberBox, ByRef txtAssociateCost As FMerge_NumberBox, ByRef txtExchangeRate As FMerge_NumberBox, ByRef txtTotalInvestmentCost As FMerge_NumberBox, ByRef EntityHistoryCode As Integer, ByRef txtImmediateHolding As FMerge_NumberBox, ByRef txtIntermediateHolding As FMerge_NumberBox, ByRef txtUltimateHolding As FMerge_NumberBox, ByRef txtShortName As FMerge_TextBox, ByRef txtGroupShortName As FMerge_TextBox, ByRef txtEntityID As FMerge_TextBox, ByRef chkDefaualtSegmentJEAsso As CheckBox, ByRef cboAssoSOPF As FMerge_LookUp, ByRef cboSOPLAsso As FMerge_LookUp) As Boolean
        Dim ds As DataSet
        Try
            ' Old markers are cleared first. Each failing rule returns at once, so after a call at
            ' most one control carries an error.
            ErrorProvider.Clear()
            ' The result starts as True, so every path that reaches the end without a Return
            ' False, including the early Exit Function in the delete branch, reports success.
            gf_Validate = True

            ds = New DataSet


            If sType = "Save" Then
                If sFinEntityMainCode = "" Then
                    'check license only for insert

                    If gclsSecurity.EntityAllow <= CInt(gf_RetrieveEntityCount()) Then

                        TabDetails.SelectTab("TabpEntity")
                        ErrorProvider.SetError(txtName, clsError.resourcesError.GetString("EntityCount"))
                        txtName.Focus()
                        Return False
                    End If

                End If

                ' The ID must be non-blank, must contain no space anywhere, and must be numeric,
                ' tested in that order. The space test also catches leading and trailing blanks,
                ' which the Trim check above lets through.
                If txtEntityID.Text.Trim = "" Then
                    TabDetails.SelectTab("TabpEntity")
                    ErrorProvider.SetError(txtEntityID, clsError.resourcesError.GetString("InvalidEntityID"))
                    txtEntityID.Focus()
                    Return False

                End If

                Dim str As String = txtEntityID.Text
                If str.Contains(" ") Then
                    TabDetails.SelectTab("TabpEntity")
                    ErrorProvider.SetError(txtEntityID, clsError.resourcesError.GetString("CodeWithSpace"))
                    txtEntityID.Focus()
                    Return False

                End If
                'check number
                If Not IsNumeric(str) Then
                    TabDetails.SelectTab("TabpEntity")
                    ErrorProvider.SetError(txtEntityID, clsError.resourcesError.GetString("MustNumeric"))
                    txtEntityID.Focus()
                    Return False
                End If
                'blank check
                If txtName.Text.Trim = "" Then
                    TabDetails.SelectTab("TabpEntity")
                    ErrorProvider.SetError(txtName, clsError.resourcesError.GetString("CoNameBlank"))
                    txtName.Focus()
                    Return False

                End If

                If txtName.Text.Trim <> "" Then
                    Dim s As String = txtName.Text.Substring(0, 1)
                    'space at front is prohibited
                    If s = " " Then
                        TabDetails.SelectTab("TabpEntity")
                        ErrorProvider.SetError(txtName, clsError.resourcesError.GetString("SpaceInFrontCode"))
                        txtName.Focus()
                        Return False
                    End If

                    ' A trailing space is refused separately from a leading one so that each case
                    ' shows its own message. Spaces inside the name stay allowed.
                    s = txtName.Text.Substring(txtName.Text.Length - 1, 1)

                    'space inside Name is allowed
                    'but space at back is prohibited
                    If s = " " Then
                        TabDetails.SelectTab("TabpEntity")
                        ErrorProvider.SetError(txtName, clsError.resourcesError.GetString("SpaceAtBackCode"))
                        txtName.Focus()
                        Return False
                    End If

                    s = txtName.Text.Substring(txtName.Text.Length - 1, 1)
                    'Cannot end with ")"
                    If s = ")" Then
                        TabDetails.SelectTab("TabpEntity")
                        ErrorProvider.SetError(txtName, clsError.resourcesError.GetString("EntityNameEndWithCloseBracket"))
                        txtName.Focus()
                        Return False
                    End If

                    ' The two-character check needs the length guard because Substring(Length - 2,
                    ' 2) would throw on a one-character name. For example, the name "A" skips this
                    ' test, while "Co)." is refused.
                    If txtName.Text.Length > 1 Then
                        s = txtName.Text.Substring(txtName.Text.Length - 2, 2)
                        'Cannot end with ").
                        If s = ")." Then
                            TabDetails.SelectTab("TabpEntity")
                            ErrorProvider.SetError(txtName, clsError.resourcesError.GetString("EntityNameEndWithCloseBracketAndDot"))
                            txtName.Focus()
                            Return False
                        End If
                    End If


                    ' A comma anywhere in the full name is refused. The short name and the group
                    ' fields do not get this test.
                    Dim str1 As String = txtName.Text
                    If str1.Contains(",") Then
                        TabDetails.SelectTab("TabpEntity")
                        ErrorProvider.SetError(txtName, clsError.resourcesError.GetString("EntityNameWithComma"))
                        txtName.Focus()
                        Return False

                    End If


                    'check invalid char

                    If Not gf_ValidateEntityDesc(ErrorProvider, txtName) Then
                        TabDetails.SelectTab("TabpEntity")
                        Return False
                    End If

                End If

                ' The short name gets the same blank, leading-space, trailing-space and
                ' special-character rules as the name, but not the bracket or comma rules.
                If txtShortName.Text.Trim = "" Then
                    TabDetails.SelectTab("TabpEntity")
                    ErrorProvider.SetError(txtShortName, clsError.resourcesError.GetString("DefineData"))
                    txtShortName.Focus()
                    Return False

                End If

                If txtShortName.Text.Trim <> "" Then
                    Dim s As String = txtShortName.Text.Substring(0, 1)
                    'space at front is prohibited
                    If s = " " Then
                        TabDetails.SelectTab("TabpEntity")
                        ErrorProvider.SetError(txtShortName, clsError.resourcesError.GetString("SpaceInFrontCode"))
                        txtShortName.Focus()
                        Return False
                    End If

                    s = txtShortName.Text.Substring(txtShortName.Text.Length - 1, 1)

                    'space inside Name is allowed
                    'but space at back is prohibited
                    If s = " " Then
                        TabDetails.SelectTab("TabpEntity")
                        ErrorProvider.SetError(txtShortName, clsError.resourcesError.GetString("SpaceAtBackCode"))
                        txtShortName.Focus()
                        Return False
                    End If

                    If Not gf_ValidateEntityDesc(ErrorProvider, txtShortName) Then
                        TabDetails.SelectTab("TabpEntity")
                        Return False
                    End If

                End If
                'Call function to validate code
                If Not gf_Validate(ErrorProvider, 1, txtEntityID, TabDetails, sFinEntityMainCode) Then

                    Return False
                End If
                'Call function to validate Name 
                If Not gf_Validate(ErrorProvider, 2, txtName, TabDetails, sFinEntityMainCode) Then

                    Return False
                End If
                'Call function to validate shortname
                'Short name Validation
                If Not gf_Validate(ErrorProvider, 3, txtShortName, TabDetails, sFinEntityMainCode) Then

                    Return False
                End If

                'Call function to validate CODE
                If Not gf_ValidateEntityReference(ErrorProvider, 1, txtEntityID, TabDetails) Then

                    Return False
                End If
                'Call function to validate NAME 
                If Not gf_ValidateEntityReference(ErrorProvider, 2, txtName, TabDetails) Then

                    Return False
                End If
                'Call function to validateshortname
                If Not gf_ValidateEntityReference(ErrorProvider, 3, txtShortName, TabDetails) Then

                    Return False
                End If
                ' Group name and group short name are required, and format-checked, only when the
                ' group box is ticked. An unticked box skips every group rule, even if the group
                ' fields hold text.
                If IsGroup.Checked = True Then
                    If txtGroupName.Text.Trim = "" Then
                        TabDetails.SelectTab("TabpEntity")
                        ErrorProvider.SetError(txtGroupName, clsError.resourcesError.GetString("GroupNameBlank"))
                        txtGroupName.Focus()
                        Return False
                    End If

                    If txtGroupName.Text.Trim <> "" Then
                        Dim s As String = txtGroupName.Text.Substring(0, 1)
                        'space at front is prohibited
                        If s = " " Then
                            TabDetails.SelectTab("TabpEntity")
                            ErrorProvider.SetError(txtGroupName, clsError.resourcesError.GetString("SpaceInFrontCode"))
                            txtGroupName.Focus()
                            Return False
                        End If

                        s = txtGroupName.Text.Substring(txtGroupName.Text.Length - 1, 1)

                        'space inside Name is allowed
                        'but space at back is prohibited
                        If s = " " Then
                            TabDetails.SelectTab("TabpEntity")
                            ErrorProvider.SetError(txtGroupName, clsError.resourcesError.GetString("SpaceAtBackCode"))
                            txtGroupName.Focus()
                            Return False
                        End If
                        'check invalid char

                        If Not gf_ValidateEntityDesc(ErrorProvider, txtGroupName) Then
                            TabDetails.SelectTab("TabpEntity")
                            Return False
                        End If

                    End If

                    If txtGroupShortName.Text.Trim = "" Then
                        TabDetails.SelectTab("TabpEntity")
                        ErrorProvider.SetError(txtGroupShortName, clsError.resourcesError.GetString("DefineData"))
                        txtGroupShortName.Focus()
                        Return False
                    End If
                    If txtGroupShortName.Text.Trim <> "" Then
                        Dim s As String = txtGroupShortName.Text.Substring(0, 1)
                        'space at front is prohibited
                        If s = " " Then
                            TabDetails.SelectTab("TabpEntity")
                            ErrorProvider.SetError(txtGroupShortName, clsError.resourcesError.GetString("SpaceInFrontCode"))
                            txtGroupShortName.Focus()
                            Return False
                        End If

                        s = txtGroupShortName.Text.Substring(txtGroupShortName.Text.Length - 1, 1)

                        'space inside Name is allowed
                        'but space at back is prohibited
                        If s = " " Then
                            TabDetails.SelectTab("TabpEntity")
                            ErrorProvider.SetError(txtGroupShortName, clsError.resourcesError.GetString("SpaceAtBackCode"))
                            txtGroupShortName.Focus()
                            Return False
                        End If

                        If Not gf_ValidateEntityDesc(ErrorProvider, txtGroupShortName) Then
                            TabDetails.SelectTab("TabpEntity")
                            Return False
                        End If
                    End If

                    'Call function to validate group name
                    If Not gf_Validate(ErrorProvider, False, txtGroupName, TabDetails, sFinEntityMainCode) Then

                        Return False
                    End If
                    'Call function to validate group Short name
                    If Not gf_Validate(ErrorProvider, True, txtGroupShortName, TabDetails, sFinEntityMainCode) Then

                        Return False
                    End If
                End If

                ' The type and currency lookups only set an error and switch tabs; unlike the text
                ' fields, they do not take focus.
                If cboEntityType.Text.Trim() = "" Then
                    TabDetails.SelectTab("TabpEntity")
                    ErrorProvider.SetError(cboEntityType, clsError.resourcesError.GetString("EntityTypeBlank"))
                    Return False
                End If
                If cboCurrency.Text.Trim = "" Then
                    TabDetails.SelectTab("TabpEntity")
                    ErrorProvider.SetError(cboCurrency, clsError.resourcesError.GetString("CurBlank"))
                    Return False
                End If

                ' Entities whose type Description is anything other than "Ultimate Holding" must
                ' have a positive total of shares issued, a positive par value and a group.
                ' Ultimate Holding entities skip this whole block, including the
                ' acquired-versus-total comparison.
                If cboEntityType.Text("Description") <> "Ultimate Holding" Then

                    If clsExtended.IsDBNumberNull(txtTotalShare.Text) <= 0 Then
                        TabDetails.SelectTab("TabpEntity")
                        ErrorProvider.SetError(txtTotalShare, clsError.resourcesError.GetString("InvalidTotSharedIssued"))
                        Return False
                    End If

                    If clsExtended.IsDBNumberNull(txtParvalue.Text) <= 0 Then
                        TabDetails.SelectTab("TabpEntity")
                        ErrorProvider.SetError(txtParvalue, clsError.resourcesError.GetString("InvalidParvalue"))
                        Return False
                    End If


                    If cbogroup.Text("Description") = "" Then
                        TabDetails.SelectTab("TabpEntity")
                        ErrorProvider.SetError(cbogroup, clsError.resourcesError.GetString("Invalidcbogroup"))
                        Return False
                    End If

                    ' Only a new entity, with no main code yet, must carry positive acquired
                    ' shares, associate cost, exchange rate and total investment cost; an edit
                    ' skips these four checks. Empty text counts as 0, so a blank field is
                    ' refused.
                    If sFinEntityMainCode = "" Then
                        If clsExtended.IsDBNumberNull(txtNoOfShare.Text) <= 0 Then
                            TabDetails.SelectTab("TabpEntity")
                            ErrorProvider.SetError(txtNoOfShare, clsError.resourcesError.GetString("InvalidNoOfShare"))
                            Return False
                        End If

                        If clsExtended.IsDBNumberNull(txtAssociateCost.Text.Trim) <= 0 Then
                            TabDetails.SelectTab("TabpEntity")
                            ErrorProvider.SetError(txtAssociateCost, clsError.resourcesError.GetString("InvalidtxtEntityAssociateCost"))
                            txtAssociateCost.Focus()
                            Return False
                        End If

                        If clsExtended.IsDBNumberNull(txtExchangeRate.Text.Trim) <= 0 Then
                            TabDetails.SelectTab("TabpEntity")
                            ErrorProvider.SetError(txtExchangeRate, clsError.resourcesError.GetString("InvalidCostExchangeRate"))
                            txtExchangeRate.Focus()
                            Return False
                        End If

                        If clsExtended.IsDBNumberNull(txtTotalInvestmentCost.Text.Trim) <= 0 Then
                            TabDetails.SelectTab("TabpEntity")
                            ErrorProvider.SetError(txtTotalInvestmentCost, clsError.resourcesError.GetString("InvalidTotalInvestmentCost"))
                            txtTotalInvestmentCost.Focus()
                            Return False
                        End If
                    End If

                    ' This runs for edits as well as inserts. It refuses acquired shares above the
                    ' total issued: for example, 1200 acquired against 1000 issued is refused, and
                    ' 1000 against 1000 passes.
                    If clsExtended.IsDBNumberNull(txtNoOfShare.Text) > clsExtended.IsDBNumberNull(txtTotalShare.Text) Then
                        TabDetails.SelectTab("TabpEntity")
                        ErrorProvider.SetError(txtNoOfShare, clsError.resourcesError.GetString("InvalidNoOfShareAcquired"))
                        Return False
                    End If

                End If

                'Immediate Holding 
                If clsExtended.IsDBNumberNull(txtImmediateHolding.Text) > 100 Then
                    ErrorProvider.SetError(txtImmediateHolding, clsError.resourcesError.GetString("InvalidPercentage"))
                    Return False
                End If

                If clsExtended.IsDBNumberNull(txtIntermediateHolding.Text) > 100 Then
                    ErrorProvider.SetError(txtIntermediateHolding, clsError.resourcesError.GetString("InvalidPercentage"))
                    Return False
                End If

                If clsExtended.IsDBNumberNull(txtIntermediateHolding.Text) < -100 Then
                    ErrorProvider.SetError(txtIntermediateHolding, clsError.resourcesError.GetString("InvalidPercentage"))
                    Return False
                End If

                If clsExtended.IsDBNumberNull(txtUltimateHolding.Text) > 100 Then
                    ErrorProvider.SetError(txtUltimateHolding, clsError.resourcesError.GetString("InvalidPercentage"))
                    Return False
                End If

                If clsExtended.IsDBNumberNull(txtUltimateHolding.Text) < -100 Then
                    ErrorProvider.SetError(txtUltimateHolding, clsError.resourcesError.GetString("InvalidPercentage"))
                    Return False
                End If

                'check the ultimate holding CODE
                If sFinEntityMainCode = "" Then

                    ' This test applies only to a new entity of type "Ultimate Holding". The new
                    ' entity is refused if any existing entity in the current group (gCompanyCode)
                    ' already has a history row with the same type code.
                    If cboEntityType.Text("Description") = "Ultimate Holding" Then

                        ' The empty DataSet made at the start is released before the variable is
                        ' pointed at the query result.
                        ds.Dispose()

                        ' Single quotes in both values are doubled before they are joined into the
                        ' SQL text, so a quote inside a code cannot end the string literal early.
                        Dim sSQLQuery As String = "SELECT * FROM M_Entity_Main WITH (NOLOCK) INNER JOIN Trx_Entity_History WITH (NOLOCK) ON M_Entity_Main.Fin_Entity_Main_Code = Trx_Entity_History.Fin_Entity_Main_Code " & _
                                                    "WHERE Trx_Entity_History.EntityTypeCode ='" & Replace(cboEntityType.Text("EntityTypeCode"), "'", "''") & "' AND M_Entity_Main.Group_Code='" & Replace(gCompanyCode, "'", "''") & "'"

                        ds = clsConnection.gf_ExecuteDataset(sSQLQuery)

                        ' Any matching row, even one, blocks the save. This failure goes through
                        ' the error handler rather than the ErrorProvider, so no control is
                        ' marked.
                        If ds.Tables(0).Rows.Count > 0 Then

                            TabDetails.SelectTab("TabpEntity")
                            gclsError.gf_ErrorHandler("EntityCode", MessageBoxButtons.OK, MessageBoxIcon.Error, False)

                            Return False
                        End If

                    End If

                End If
                ' Validation receives the main code, group, start date and history code. It does
                ' its own reporting, so a False result is just passed on here.
                If Not Validation(ErrorProvider, sFinEntityMainCode, cbogroup, dtpstart, TabDetails, EntityHistoryCode) Then
                    Return False
                End If

                ' When a default selector reads "Default", its matching combo must have items and
                ' a chosen value. Because Or does not short-circuit, both sides are evaluated
                ' every time. Failures switch to the TabpSetDefault tab.
                If cboDefaultCustLoc.Text = "Default" Then
                    If cboCustomerLocation.Items.Count <= 0 Or cboCustomerLocation.Text = "" Then
                        TabDetails.SelectTab("TabpSetDefault")
                        ErrorProvider.SetError(cboCustomerLocation, clsError.resourcesError.GetString("InvalidcustLoc"))
                        Return False
                    End If
                End If

                If cboDefaultCustAssets.Text = "Default" Then
                    If cboCustomerAssets.Items.Count <= 0 Or cboCustomerAssets.Text = "" Then
                        TabDetails.SelectTab("TabpSetDefault")
                        ErrorProvider.SetError(cboCustomerAssets, clsError.resourcesError.GetString("InvalidcustAssets"))
                        Return False
                    End If
                End If

                If cboDefaultBusiness.Text = "Default" Then
                    If cboBusinessSegment.Items.Count <= 0 Or cboBusinessSegment.Text = "" Then
                        TabDetails.SelectTab("TabpSetDefault")
                        ErrorProvider.SetError(cboBusinessSegment, clsError.resourcesError.GetString("InvalidBusiness"))
                        Return False
                    End If
                End If

                ' When the default-segment box is ticked, both lookups on TabpAdvSetting must be
                ' filled, tested in order.
                If chkDefaualtSegmentJEAsso.Checked Then

                    If cboAssoSOPF.Text.Trim = "" Then
                        TabDetails.SelectTab("TabpAdvSetting")
                        ErrorProvider.SetError(cboAssoSOPF, clsError.resourcesError.GetString("DefineData"))
                        Return False
                    End If

                    If cboSOPLAsso.Text.Trim = "" Then
                        TabDetails.SelectTab("TabpAdvSetting")
                        ErrorProvider.SetError(cboSOPLAsso, clsError.resourcesError.GetString("DefineData"))
                        Return False
                    End If

                End If


            ElseIf sType = "Delete" Then

                ' There is nothing to guard for an entity that has never been saved, so this
                ' returns the True set at the start.
                If sFinEntityMainCode = "" Then
                    Exit Function
                End If

                ' A record whose type code is 5 cannot be deleted at all. This check comes before
                ' the usage test, so such a record never reaches gf_CheckEntityUsed.
                If cboEntityType.Text("EntityTypeCode") = 5 Then
                    gclsError.gf_ErrorHandler("InvalidUltimateHolding", MessageBoxButtons.OK, MessageBoxIcon.Error, False)

                    Return False
                End If

                ' A False result from gf_CheckEntityUsed blocks the delete. The message goes
                ' through the error handler, not the ErrorProvider.
                If gf_CheckEntityUsed(sFinEntityMainCode) = False Then
                    gclsError.gf_ErrorHandler("InValidEntityUsed", MessageBoxButtons.OK, MessageBoxIcon.Error, False)

                    Return False
                End If
            End If
            ' This is reached only when no rule failed, so the value is True.
            Return gf_Validate

        Catch ex As Exception
            ' Any exception, for example from the database query or a lookup read, is reported
            ' through the handler and treated as a failed validation, so a save never goes ahead
            ' after an error.
            gclsError.gf_ErrorHandler(ex, False)
            Return False
        End Try

    End Function


    ''' <summary>
    ''' Trims the control's text and refuses it if it contains any of the listed characters, marking
    ''' the control in the ErrorProvider. It does not focus the control or switch tabs; callers do
    ''' that. Because Or does not short-circuit, every Contains test runs. An exception returns
    ''' False without any message, which the callers treat the same as a rejected value.
    ''' </summary>
    Private Function gf_ValidateEntityDesc(ByRef ErrorProvider As ErrorProvider, ByRef txtObj As FMerge_TextBox) As Boolean
        Try
            gf_ValidateEntityDesc = True
            Dim str As String = txtObj.Text.Trim

            If str.Contains("""") Or _
               str.Contains(":") Or _
               str.Contains("?") Or _
               str.Contains("|") Or _
               str.Contains("\") Or _
               str.Contains("/") Or _
               str.Contains(">") Or _
               str.Contains("<") Or _
               str.Contains("*") Or _
               str.Contains("{") Or _
               str.Contains("}") Then

                ' Every one of the listed characters shares this single message, so it does not
                ' say which character was found.
                ErrorProvider.SetError(txtObj, clsError.resourcesError.GetString("EntityGroupSpecialChar"))

                Return False
            End If

        Catch ex As Exception

            Return False
        End Try
    End Function

#End Region


End Class
