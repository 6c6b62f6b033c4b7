' Declares an abstract base class with validate, save, delete, initialise and retrieve operations,
' plus shared helpers for WinForms screens. The helpers size and clear input controls from a
' table's columns, ask yes/no/cancel questions keyed on a Modified flag, check year locks and
' group access rights, and keep a small local XML file of per-form default directories. Shared
' fields hold session state such as the logged-in user, selected group and activation values; most
' properties are thin wrappers over those fields or over globalModule values. Database checks
' build SQL text with single quotes doubled and run it through clsConnection.gf_ExecuteDataset.
' Lock tests go to clsExtended, and messages go to gclsError or the clsError resource strings. The
' XML helpers share SaveFormDefaultValueDS, so gf_CreateLocalSaveFormDefaultValue or
' gf_LoadLocalSaveFormDS must fill it before gf_LoadLocalSaveFormDefaultDir or gf_SetDefaultDir
' read or write it.
Imports System.io
Imports DrateTix
Imports FMergeControl
Imports FMergeSecurity
Imports ICSharpCode.SharpZipLib.Zip
Imports VbPowerPack
Imports System.Data.SqlClient
Imports System.Text

''' <summary>
''' Being MustInherit, the class cannot be created directly; a subclass supplies the five
''' MustOverride record operations, while every Shared member below is reached through the class
''' name alone.
''' </summary>
Public MustInherit Class clsData

#Region "Declaration"

    ''GroupId of user's selected group
    Public Shared intGroupId As Integer
    ''LoginId of currently logined user
    Public Shared intLoginId As Integer
    ''GroupId of currently logined user
    Public Shared intUserGroupId As Integer
    ''Specify the year in the Financial page(Entering Page)
    Public Shared strTransactionYearType As String
    ''' <summary>
    ''' Backs CashFlowTransactionYearType. It is a separate field from strTransactionYearType, so
    ''' setting one year type leaves the other unchanged.
    ''' </summary>
    Public Shared strCashFlowTransactionYearType As String
	''' <summary>
	''' Returned by the read-only GroupName property, which has no setter, so the value can only be
	''' assigned through this public field.
	''' </summary>
	Public Shared gCompanyName As String

    Public Shared bIsNetwork As Boolean

    'Added on 20110615 [Upload to SQL]
    Public Shared sSQLIntanceName As String

    ''' <summary>
    ''' These four activation strings are exposed unchanged by the Activation properties below; no
    ''' member of this class checks or parses them.
    ''' </summary>
    Public Shared sActivationKey13Digit As String
    Public Shared sActivationTrial As String
    Public Shared sActivationSLPM As String
    Public Shared sActivationProdEdtion As String

    'Added on 20110307 [SLPM Customization]
    'True: Making payment
    'False: during trial
    Public Shared sActivationSLPMChangePerpetual As Boolean

    'Save Form Default Dir
    Public Shared lSaveFormDefaultValueDS As DataSet

    ''' <summary>
    ''' Backs ServerStandalone. gf_SetDefaultDir stores it in the Environment column and
    ''' gf_LoadLocalSaveFormDefaultDir filters on it, so a directory saved under one value is not
    ''' found under another.
    ''' </summary>
    Public Shared iServerStandalone As Integer

    ' Zero, as screens compare counts and start loops with it.
    Public Const gc_iZero As Integer = 0

    ''' <summary>
    ''' Clean has the value 0 and Dirty the value 1, and every alias below is declared equal to one
    ''' of them. A test against Modified.Dirty is therefore true for Yes, Changed, Update and the
    ''' rest alike; for example, passing Modified.Update to gf_CloseForm prompts exactly as Dirty
    ''' does.
    ''' </summary>
    Enum Modified
        Clean
        Dirty
        ' The other names screens give these two states.
        No = Clean : [False] = Clean : NotDirty = Clean : UnModified = Clean : NotModified = Clean : NoModified = Clean : UnChanged = Clean : UnChange = Clean : NoChanged = Clean : NoChange = Clean : NotChange = Clean : No_Change = Clean
        None = Clean : Saved = Clean : NoData = Clean : NoAction = Clean : NotModify = Clean : NotModifiy = Clean : UnModify = Clean : IsNotDirty = Clean : IsClean = Clean : IsUnMod = Clean : Not_Dirty = Clean : Not_Modified = Clean : _NotModify = Clean
        DIRTY_NO = Clean : blnFalse = Clean : blnNoChange = Clean : dtNoChange = Clean : eNo = Clean : gbSaved = Clean : modf_False = Clean : menuSave = Clean : NoForm = Clean : NoValue = Clean : clear = Clean : match = Clean
        Pristine = Clean : Original = Clean : Initialize = Clean : [Default] = Clean : [New] = Clean : NewRecord = Clean : Add = Clean : mbNew = Clean
        Yes = Dirty : [True] = Dirty : Y = Dirty : Modified = Dirty : Changed = Dirty : Change = Dirty : Modify = Dirty : IsChanged = Dirty : IsDirty = Dirty : HasModified = Dirty : ModifiedField = Dirty : Modifiedtrue = Dirty : _Modified = Dirty
        UnSaved = Dirty : NotSaved = Dirty : DirtyNotSaved = Dirty : TextChanged = Dirty : YesForm = Dirty : bIsModified = Dirty : blnTrue = Dirty : blnYesChange = Dirty : eYes = Dirty : gbDirty = Dirty : intDirty = Dirty : menuDirty = Dirty
        modf_True = Dirty : nomatch = Dirty : mbNEdit = Dirty : Update = Dirty : UpdateMod = Dirty
    End Enum

    'Added on 20101012
    Enum FormInitialize
        ''' <summary>
        ''' InitializeStart is 0 and InitializeEnd is 1; the aliases share those two values, so No
        ''' equals InitializeStart and Yes equals InitializeEnd.
        ''' </summary>
        InitializeStart
        InitializeEnd
        ' The other names screens give these two states.
        No = InitializeStart : [False] = InitializeStart : Yes = InitializeEnd : [True] = InitializeEnd
    End Enum

    ''' <summary>
    ''' Derived classes implement these record operations, with gf_RetrieveRecord returning its rows
    ''' as a DataSet; none of the shared helpers in this class calls them.
    ''' </summary>
    Public MustOverride Function gf_Validate() As Boolean
    Public MustOverride Function gf_SaveRecord() As Boolean
    Public MustOverride Function gf_DeleteRecord() As Boolean
    Public MustOverride Function gf_IntializeForm() As Boolean
    Public MustOverride Function gf_RetrieveRecord() As DataSet

#End Region

#Region "Property"

    ''' <summary>
    ''' Shared wrapper over the public field intGroupId, so a write through either route gives the
    ''' same value; the local default-directory table also uses it as its GroupCode key.
    ''' </summary>
    Shared Property GroupId() As Integer
        Get
            Return intGroupId
        End Get
        Set(ByVal Value As Integer)
            intGroupId = Value
        End Set
    End Property

    ''' <summary>
    ''' Read-only view of gCompanyName; the value has to be set on the field itself.
    ''' </summary>
    Shared ReadOnly Property GroupName() As String
        Get
            Return gCompanyName
        End Get
    End Property

    Shared Property LoginId() As Integer
        Get
            Return intLoginId
        End Get
        Set(ByVal Value As Integer)
            intLoginId = Value
        End Set
    End Property

    Shared Property UserGroupId() As Integer
        Get
            Return intUserGroupId
        End Get
        Set(ByVal Value As Integer)
            intUserGroupId = Value
        End Set
    End Property

    ''Year of user's selected based
    Shared Property TransactionYearType() As String
        Get
            Return strTransactionYearType
        End Get
        Set(ByVal Value As String)
            strTransactionYearType = Value
        End Set
    End Property

    Shared Property CashFlowTransactionYearType() As String
        Get
            Return strCashFlowTransactionYearType
        End Get
        Set(ByVal Value As String)
            strCashFlowTransactionYearType = Value
        End Set
    End Property

    ''' <summary>
    ''' Reads gCurrentYear, the same value the parameterless gf_ValidateYearLock places in its
    ''' FiscalYear filter.
    ''' </summary>
    Shared ReadOnly Property CurrentYear() As String
        Get
            Return gCurrentYear
        End Get
    End Property

    Shared ReadOnly Property CurrentQuarter() As String
        Get
            Return gCurrentQuarter
        End Get
    End Property

    ''' <summary>
    ''' Reads gCurrentPeriod, which the parameterless gf_ValidateYearLock uses as its FiscalPeriod
    ''' filter.
    ''' </summary>
    Shared ReadOnly Property CurrentPeriod() As String
        Get
            Return gCurrentPeriod
        End Get
    End Property

    ''' <summary>
    ''' Pass-through to the matching globalModule value; this and the next properties only read, so
    ''' any change must be made in globalModule.
    ''' </summary>
    Shared ReadOnly Property gExDiff() As String
        Get
            Return (globalModule.gExDiff)
        End Get
    End Property

    Shared ReadOnly Property gRetainedEarning() As String
        Get
            Return (globalModule.gRetainedEarning)
        End Get
    End Property

    Shared ReadOnly Property gDispRealised() As String
        Get
            Return (globalModule.gDispRealised)
        End Get
    End Property

    Shared ReadOnly Property gCurrentPL() As String
        Get
            Return (globalModule.gCurrentPL)
        End Get
    End Property

    'Added on 20101201
    Shared ReadOnly Property gCurrentPLPreAcq() As String
        Get
            Return (CurrentPLPreAcq)
        End Get
    End Property

    Shared ReadOnly Property gLoginName() As String
        Get
            Return (globalModule.gLoginName)
        End Get
    End Property

    Shared Property ActivationKey13Digit() As String
        Get
            Return sActivationKey13Digit
        End Get
        Set(ByVal value As String)
            sActivationKey13Digit = value
        End Set
    End Property

    Shared Property ActivationTrial() As String
        Get
            Return sActivationTrial
        End Get
        Set(ByVal Value As String)
            sActivationTrial = Value
        End Set
    End Property

    Shared Property ActivationSLPM() As String
        Get
            Return sActivationSLPM
        End Get
        Set(ByVal Value As String)
            sActivationSLPM = Value
        End Set
    End Property

    'Added on 20110307 [SLPM Customization]
    Shared Property ActivationsSLPMChangePerpetual() As Boolean
        Get
            Return sActivationSLPMChangePerpetual
        End Get
        Set(ByVal value As Boolean)
            sActivationSLPMChangePerpetual = value
        End Set
    End Property

    Shared Property ActivationProdEdition() As String
        Get
            Return sActivationProdEdtion
        End Get
        Set(ByVal Value As String)
            sActivationProdEdtion = Value
        End Set
    End Property

    'Added on 20090804
    Shared Property SaveFormDefaultValueDS() As DataSet
        Get
            Return lSaveFormDefaultValueDS
        End Get
        Set(ByVal value As DataSet)
            lSaveFormDefaultValueDS = value
        End Set
    End Property

    ''' <summary>
    ''' Integer mode value that the default-directory filter writes as quoted text; for example, 1
    ''' becomes Environment = '1'.
    ''' </summary>
    Shared Property ServerStandalone() As Integer
        Get
            Return iServerStandalone
        End Get
        Set(ByVal value As Integer)
            iServerStandalone = value
        End Set
    End Property

#End Region


#Region "Function"

    ''' <summary>
    ''' Sets each tagged input control's MaxLength from the column its Tag names in inTable, hides
    ''' the Help button on top-level toolstrips, then titles the form from M_Menu. An empty inTable
    ''' skips the sizing and does only the toolstrip and caption steps.
    ''' </summary>
    Public Sub gf_SetMaxlength(ByVal inForm As Form, Optional ByVal inTable As String = "", Optional ByVal inSql As String = Nothing)
        Dim sql As String
        Dim dTemp As DataSet
        Dim ctrl As Control
        Dim toolbar As ToolStrip
        Dim txtCtrl As TextBoxBase
        Dim mskCtrl As MaskedTextBox
        Dim lkpthm As FMergeControl.FMerge_TextboxThm
        Dim tBox As Boolean

        If inTable <> "" Then
            ' Comparing a String with Nothing treats Nothing as an empty string, so both a missing
            ' and an empty inSql fall back to the generated query.
            If inSql <> Nothing Then
                sql = inSql
            Else
                ' WHERE 1=2 matches no rows, but the result still carries the table's columns, so
                ' only the schema comes back to read lengths from.
                sql = "SELECT * FROM " & inTable & " WITH (NOLOCK) WHERE 1=2"
            End If

            dTemp = clsConnection.gf_ExecuteDataset(sql)

            For Each ctrl In inForm.Controls
                ' A control with children is either an FMerge_TextboxThm, sized directly from its
                ' Tag, or a container handed to the private overload, which walks its children
                ' with the same dataset.
                If ctrl.Controls.Count > 0 Then
                    If TypeOf ctrl Is FMergeControl.FMerge_TextboxThm Then
                        ' Tag is an Object; an untagged control holds Nothing, which compares
                        ' equal to an empty string here, so it is skipped.
                        If ctrl.Tag <> "" Then
                            lkpthm = CType(ctrl, FMergeControl.FMerge_TextboxThm)
                            ' Columns.Item returns Nothing for a Tag that names no column, so the
                            ' MaxLength read then throws; in this public overload that exception
                            ' reaches the caller.
                            lkpthm.MaxLength = dTemp.Tables(0).Columns.Item(ctrl.Tag).MaxLength
                        End If
                    Else
                        ' The extra parentheses make (ctrl) an expression, so the ByRef parameter
                        ' receives a temporary, and the private overload's reassignment of its
                        ' parameter cannot change this loop's ctrl.
                        gf_SetMaxlength((ctrl), dTemp)
                    End If
                Else
                    If ctrl.Tag <> "" Then
                        tBox = True
                        ' Select Case on True runs the first Case whose expression is True, so the
                        ' type tests act as an ordered If/ElseIf chain; a control matching none of
                        ' them is left alone.
                        Select Case tBox
                            Case TypeOf ctrl Is FMergeControl.Fmerge_TextBox
                                txtCtrl = CType(ctrl, TextBoxBase)
                                txtCtrl.MaxLength = dTemp.Tables(0).Columns.Item(txtCtrl.Tag).MaxLength
                            Case TypeOf ctrl Is DrateTix.fmerge_textbox
                                txtCtrl = CType(ctrl, TextBoxBase)
                                txtCtrl.MaxLength = dTemp.Tables(0).Columns.Item(txtCtrl.Tag).MaxLength
                            Case TypeOf ctrl Is DrateTix.FMerge_numberbox
                                txtCtrl = CType(ctrl, TextBoxBase)
                                ' Number boxes ignore the column their Tag names and take the
                                ' fixed MaxLenNumberBox value instead.
                                txtCtrl.MaxLength = MaxLenNumberBox

                            Case TypeOf ctrl Is DrateTix.FMerge_numberbox_ext
                                txtCtrl = CType(ctrl, TextBoxBase)
                                txtCtrl.MaxLength = MaxLenNumberBox
                            Case TypeOf ctrl Is MaskedTextBox
                                mskCtrl = CType(ctrl, MaskedTextBox)
                                mskCtrl.MaxLength = dTemp.Tables(0).Columns.Item(mskCtrl.Tag).MaxLength
                            Case TypeOf ctrl Is FMergeControl.FMerge_TextboxThm
                                txtCtrl = CType(ctrl, TextBoxBase)
                                txtCtrl.MaxLength = dTemp.Tables(0).Columns.Item(txtCtrl.Tag).MaxLength
                            Case ctrl.Controls.Count > 0
                                gf_SetMaxlength((ctrl), dTemp)
                        End Select

                    Else
                        If ctrl.Controls.Count > 0 Then
                            gf_SetMaxlength((ctrl), dTemp)
                        End If
                    End If
                End If


                ' Runs for every top-level control, tagged or not. Each ToolStrip directly on the
                ' form needs an item keyed HelpToolStripButton, because Items returns Nothing
                ' otherwise and reading Visible then throws.
                If TypeOf ctrl Is ToolStrip Then
                    toolbar = CType(ctrl, ToolStrip)
                    If toolbar.Items("HelpToolStripButton").Visible = True Then
                        toolbar.Items("HelpToolStripButton").Visible = False
                    End If
                ElseIf TypeOf ctrl Is FMergeControl.FMerge_ToolStrip Then
                    toolbar = CType(ctrl, ToolStrip)
                    If toolbar.Items("HelpToolStripButton").Visible = True Then
                        toolbar.Items("HelpToolStripButton").Visible = False
                    End If
                End If
            Next

            ' Looks up the caption by the row whose Code equals the form's Name; doubling quotes
            ' keeps a name such as frm'A inside the literal as 'frm''A'.
            sql = "SELECT Description FROM M_Menu WHERE Code= '" & Replace(inForm.Name, "'", "''") & "'"
            ' The schema dataset is disposed before the variable is reused for the caption query.
            dTemp.Dispose()
            dTemp = clsConnection.gf_ExecuteDataset(sql)
            Dim table As DataTable = dTemp.Tables(0)

            ' With no matching menu row, the form keeps the caption it already had.
            If table.Rows.Count > 0 Then
                inForm.Text = table.Rows(0).Item("Description")
            End If
            table = Nothing
        Else
            ' Without a table name no control is sized; only top-level toolstrips are handled, and
            ' the caption comes from the same M_Menu query as above.
            For Each ctrl In inForm.Controls

                If TypeOf ctrl Is ToolStrip Then
                    toolbar = CType(ctrl, ToolStrip)
                    If toolbar.Items("HelpToolStripButton").Visible = True Then
                        toolbar.Items("HelpToolStripButton").Visible = False
                    End If
                End If
            Next

            sql = "SELECT Description FROM M_Menu WHERE Code= '" & Replace(inForm.Name, "'", "''") & "'"
            dTemp = clsConnection.gf_ExecuteDataset(sql)
            Dim table As DataTable = dTemp.Tables(0)

            If table.Rows.Count > 0 Then
                inForm.Text = table.Rows(0).Item("Description")
            End If
            table = Nothing
        End If
    End Sub

    ''' <summary>
    ''' GF_SetMaxLength
    ''' </summary>
    ''' <param name="inCtrl">textbox, datetimepicker</param>
    ''' <param name="inDataset">Dataset</param>
    ''' <remarks></remarks>
    Private Sub gf_SetMaxlength(ByRef inCtrl As Control, ByRef inDataset As DataSet)
        ' Each recursion level has its own Try, so an exception such as a Tag naming no column
        ' stops only that container's remaining children. The enclosing level then carries on with
        ' its next control, and boxes already sized keep their new MaxLength.
        Try
            Dim txtCtrl As TextBoxBase
            Dim mskCtrl As MaskedTextBox
            Dim lkpthm As FMergeControl.FMerge_TextboxThm
            ' The parameter itself serves as the loop variable; the collection after In is
            ' evaluated once, from the container passed in, before the first reassignment.
            For Each inCtrl In inCtrl.Controls
                If inCtrl.Controls.Count > 0 Then
                    If TypeOf inCtrl Is FMergeControl.FMerge_TextboxThm Then
                        If inCtrl.Tag <> "" Then
                            lkpthm = CType(inCtrl, FMergeControl.FMerge_TextboxThm)
                            lkpthm.MaxLength = inDataset.Tables(0).Columns.Item(inCtrl.Tag).MaxLength
                        End If
                    Else
                        gf_SetMaxlength(inCtrl, inDataset)
                    End If
                Else
                    If inCtrl.Tag <> "" Then
                        Dim bToolTip As Boolean = True
                        Select Case bToolTip
                            Case TypeOf inCtrl Is FMergeControl.Fmerge_TextBox
                                txtCtrl = CType(inCtrl, TextBoxBase)
                                txtCtrl.MaxLength = inDataset.Tables(0).Columns.Item(txtCtrl.Tag).MaxLength
                            Case TypeOf inCtrl Is DrateTix.fmerge_textbox
                                txtCtrl = CType(inCtrl, TextBoxBase)
                                txtCtrl.MaxLength = inDataset.Tables(0).Columns.Item(txtCtrl.Tag).MaxLength
                            Case TypeOf inCtrl Is DrateTix.FMerge_numberbox
                                txtCtrl = CType(inCtrl, TextBoxBase)
                                txtCtrl.MaxLength = MaxLenNumberBox

                            Case TypeOf inCtrl Is DrateTix.FMerge_numberbox_ext
                                txtCtrl = CType(inCtrl, TextBoxBase)
                                txtCtrl.MaxLength = MaxLenNumberBox
                            Case TypeOf inCtrl Is FMergeControl.FMerge_TextboxThm
                                lkpthm = CType(inCtrl, FMergeControl.FMerge_TextboxThm)
                                lkpthm.MaxLength = inDataset.Tables(0).Columns.Item(inCtrl.Tag).MaxLength
                            Case TypeOf inCtrl Is MaskedTextBox
                                mskCtrl = CType(inCtrl, MaskedTextBox)
                                mskCtrl.MaxLength = inDataset.Tables(0).Columns.Item(mskCtrl.Tag).MaxLength
                            Case inCtrl.Controls.Count > 0
                                gf_SetMaxlength(inCtrl, inDataset)
                        End Select
                    Else
                        If inCtrl.Controls.Count > 0 Then
                            gf_SetMaxlength(inCtrl, inDataset)
                        End If
                    End If
                End If

            Next
        Catch ex As Exception
        End Try
    End Sub


    ''' <summary>
    ''' All controls reset
    ''' </summary>
    ''' <param name="inForm"></param>
    ''' <remarks></remarks>
    Public Function gf_ClearForm(ByRef inForm As Form) As Boolean
        Dim ctrl As Control
        Dim lkpCtrl As DrateTix.FMerge_LookUp
        Dim chk As Object
        For Each ctrl In inForm.Controls
            Dim bToolTip As Boolean = True
            ' The first matching Case wins, so a control of one of the listed types is reset but
            ' never searched for children; only other controls that have children are recursed
            ' into.
            Select Case bToolTip
                Case TypeOf ctrl Is DrateTix.fmerge_textbox
                    ctrl.Text = ""
                Case TypeOf ctrl Is DrateTix.FMerge_numberbox
                    ctrl.Text = "0"
                Case TypeOf ctrl Is DrateTix.FMerge_LookUp
                    lkpCtrl = CType(ctrl, DrateTix.FMerge_LookUp)
                    lkpCtrl.Text = ""
                Case TypeOf ctrl Is MaskedTextBox
                    ctrl.Text = ""
                Case TypeOf ctrl Is CheckBox
                    ' chk is declared Object, so the following Checked assignment is resolved at
                    ' run time by late binding rather than through the CheckBox type.
                    chk = CType(ctrl, CheckBox)
                    chk.checked = False
                Case ctrl.Controls.Count > 0
                    ' ctrl is typed Control here, so overload resolution picks the private Sub
                    ' taking a Control rather than this Function taking a Form.
                    gf_ClearForm(ctrl)
            End Select

        Next
        gf_ClearForm = True
    End Function

    ''' <summary>
    ''' All controls reset
    ''' </summary>
    ''' <param name="ctrl"></param>
    ''' <remarks></remarks>
    Private Sub gf_ClearForm(ByRef ctrl As Control)
        Dim c As Control
        Dim lkpCtrl As DrateTix.FMerge_LookUp
        Dim chk As Object

        For Each c In ctrl.Controls
            Dim bToolTip As Boolean = True
            Select Case bToolTip
                Case TypeOf c Is DrateTix.fmerge_textbox
                    c.Text = ""
                Case TypeOf c Is DrateTix.FMerge_numberbox
                    c.Text = "0"
                Case TypeOf c Is DrateTix.FMerge_LookUp
                    lkpCtrl = CType(c, DrateTix.FMerge_LookUp)
                    lkpCtrl.Text = ""
                Case TypeOf c Is MaskedTextBox
                    c.Text = ""
                Case TypeOf c Is CheckBox
                    chk = CType(c, CheckBox)
                    chk.checked = False

                Case c.Controls.Count > 0
                    gf_ClearForm(c)
            End Select
        Next

    End Sub

    ''' <summary>
    ''' Close and Dispose Form
    ''' </summary>
    ''' <param name="inForm"></param>
    ''' <param name="blnDirty"></param>
    ''' <remarks></remarks>
    Shared Function gf_CloseForm(ByVal inForm As Form, ByVal blnDirty As Modified) As DialogResult
        Dim intResult As DialogResult
        Dim ctrl, c As Control
        Dim tab As TabControl
        Dim pn As Panel
        Dim bTab As Boolean
        For Each ctrl In inForm.Controls
            ' Finds the first TabControl directly inside a top-level BlendPanel. The Cancel branch
            ' selects its second page when one is found with at least two.
            If TypeOf ctrl Is BlendPanel Then
                c = ctrl
                ' c starts as the panel and is then reused as the loop variable over the panel's
                ' own children, so only direct children of a BlendPanel are checked, not deeper
                ' nesting.
                For Each c In c.Controls
                    bTab = True
                    Select Case bTab
                        Case TypeOf c Is TabControl
                            tab = CType(c, TabControl)
                            ' Exit For leaves only the inner loop, so the outer loop keeps going,
                            ' and a TabControl in a later BlendPanel replaces the one already held
                            ' in tab.
                            Exit For
                    End Select
                Next
            End If
        Next
        ' Any exception is swallowed and the function ends without a Return, so the caller then
        ' receives DialogResult.None.
        Try
            If blnDirty = Modified.Dirty Then
                intResult = MessageBox.Show("Save the changes?", "", MessageBoxButtons.YesNoCancel, MessageBoxIcon.Information)
                Select Case intResult
                    ' No discards the edits by disposing the form. Yes does nothing here and is
                    ' only returned, leaving any save to the caller.
                    Case DialogResult.No
                        inForm.Dispose()
                    Case DialogResult.Cancel
                        ' Cancel keeps the form open by showing and repainting it.
                        inForm.Show()
                        inForm.Refresh()
                        If tab IsNot Nothing AndAlso tab.TabPages.Count > 1 Then tab.SelectedIndex = 1
                End Select
            Else
                ' A clean form is closed without a prompt, and intResult stays at its default,
                ' DialogResult.None.
                inForm.Close()
                If Not pn Is Nothing Then
                    If pn.Controls.Count <> 1 Then
                        pn.Controls(inForm.Name).Dispose()
                        pn.Refresh()
                    End If
                End If
            End If
            ' The cursor is set back to the default arrow after any of the branches above, before
            ' returning the answer.
            inForm.Cursor = Cursors.Default
            Return intResult
        Catch ex As Exception
        End Try
    End Function


    ''' <summary>
    ''' Variant with no form: it returns Yes or No for a Dirty flag and None for Clean, leaving all
    ''' closing to the caller.
    ''' </summary>
    Shared Function gf_CloseForm(ByVal blnDirty As Modified) As DialogResult
        Dim intResult As DialogResult
        Try
            If blnDirty = Modified.Dirty Then
                intResult = MessageBox.Show("Save the changes?", "", MessageBoxButtons.YesNo, MessageBoxIcon.Information)
            End If
            Return intResult
        Catch ex As Exception
        End Try
    End Function
    ''Added on 20101004 [Not allow to access Member Interest Form]
    Shared Function gf_RetrictMI(ByRef strMsg As String) As DialogResult
        Dim intResult As DialogResult
        Try
            intResult = MessageBox.Show(strMsg, "", MessageBoxButtons.YesNo, MessageBoxIcon.Information)
            Return intResult
        Catch ex As Exception
        End Try
    End Function

    ''' <summary>
    ''' Same prompt as the form overload of gf_CloseForm but with no action on a form; a Clean flag
    ''' returns None at once, without showing a box.
    ''' </summary>
    Shared Function gf_NavigateRecord(ByVal blnDirty As Modified) As DialogResult
        Dim intResult As DialogResult
        Try
            If blnDirty = Modified.Dirty Then
                intResult = MessageBox.Show("Save the changes?", "", MessageBoxButtons.YesNoCancel, MessageBoxIcon.Information)
            End If
            Return intResult
        Catch ex As Exception
        End Try
    End Function

#End Region


#Region "Form"

    ''' <summary>
    ''' Opens the form as an MDI child of mdiForm. The form's Tag is set to its Name, and KeyPreview
    ''' lets the form's key events fire before those of the focused control.
    ''' </summary>
    Shared Sub ShowForm(ByVal frmName As Form, ByVal mdiForm As Form)
        frmName.Tag = frmName.Name
        frmName.MdiParent = mdiForm
        frmName.MaximizeBox = False
        frmName.KeyPreview = True
        frmName.Show()
        frmName.StartPosition = FormStartPosition.Manual
        frmName.BringToFront()
    End Sub

    ''' <summary>
    ''' Opens the form as a top-level window. StartPosition is set to CenterScreen before Show
    ''' because a form reads its start position when it is first shown.
    ''' </summary>
    Shared Sub ShowForm(ByVal frmName As Form)
        frmName.Tag = frmName.Name
        frmName.MaximizeBox = True
        frmName.KeyPreview = True
        'Upddated on 20101004 [sets the starting position of the form at runtime]
        frmName.StartPosition = FormStartPosition.CenterScreen
        frmName.Show()
        frmName.MaximizeBox = True
        frmName.BringToFront()
    End Sub

#End Region


#Region "Message"

    ''' <summary>
    ''' Ask Confirm Delete
    ''' </summary>
    ''' <param name="blnDirty"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Shared Function gf_DeleteInfo(ByVal blnDirty As Modified, Optional ByVal bDeleteDb As Boolean = False) As DialogResult
        Dim intResult As DialogResult
        Dim msg As String
        Try
            If Not bDeleteDb Then
                If blnDirty = Modified.Dirty Then
                    msg = "Do you want to delete this information?"
                    intResult = MessageBox.Show(msg, "", MessageBoxButtons.YesNoCancel, MessageBoxIcon.Information)
                End If
            Else
                If blnDirty = Modified.Dirty Then
                    msg = "Delete group profile will remove all data including group structure, journals, trial balance." + vbCrLf + "Are you sure you want to delete this group ?"
                    intResult = MessageBox.Show(msg, "", MessageBoxButtons.YesNoCancel, MessageBoxIcon.Information)
                End If
            End If

            Return intResult
        Catch ex As Exception
        End Try

    End Function

    ''' <summary>
    ''' Transaction-record counterpart of gf_DeleteInfo: it returns Yes, No or Cancel for Dirty and
    ''' None for Clean.
    ''' </summary>
    Shared Function gf_DeleteTrans(ByVal blnDirty As Modified) As DialogResult
        Dim intResult As DialogResult
        Try
            If blnDirty = Modified.Dirty Then
                Dim msg As String = "Do you want to delete this transaction record?"
                intResult = MessageBox.Show(msg, "", MessageBoxButtons.YesNoCancel, MessageBoxIcon.Information)
            End If
            Return intResult
        Catch ex As Exception
        End Try
    End Function

    ''' <summary>
    ''' For Dirty, shows an OK-only notice and returns OK; for Clean it returns None, so the caller
    ''' can tell from the result whether the notice was shown.
    ''' </summary>
    Shared Function gf_CheckInfo(ByVal blnDirty As Modified) As DialogResult
        Dim intResult As DialogResult
        Try
            If blnDirty = Modified.Dirty Then
                intResult = MessageBox.Show("New record,unable to delete.", "", MessageBoxButtons.OK, MessageBoxIcon.Information)
            End If
            Return intResult
        Catch ex As Exception
        End Try
    End Function

    ''' <summary>
    ''' Unconditional OK-only notice; it returns OK, or None if showing the box throws.
    ''' </summary>
    Shared Function gf_ListingReportProcess() As DialogResult
        Dim intResult As DialogResult
        Try

            intResult = MessageBox.Show("Please select the report.", "", MessageBoxButtons.OK, MessageBoxIcon.Information)
            Return intResult
        Catch ex As Exception
        End Try
    End Function

    ''' <summary>
    ''' Added on 20080728 [When user create a group meanwhile the group template is not available]
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Shared Function gf_CashFlowTemplatePrompt() As DialogResult
        Dim intResult As DialogResult
        Dim msg As String
        msg = "No cash flow template detected, do you want to continue?"
        intResult = MessageBox.Show(msg, "", MessageBoxButtons.YesNo, MessageBoxIcon.Information)
        Return intResult
    End Function


    ''' <summary>
    ''' Yes means overwrite the existing cash flow records and No means view them in the error log,
    ''' as the text tells the user; the caller carries out the choice.
    ''' </summary>
    Shared Function gf_CashFlowTemplateAutomationPrompt() As DialogResult
        Dim intResult As DialogResult
        Dim msg As String
        msg = "System found out one or more cash flow transaction already exists in the system." & vbCrLf & _
        "Please click on ""Yes"" to overwrite the record(s) or click on ""No"" to view the duplicate cash flow transaction on Excel error log worksheet"
        intResult = MessageBox.Show(msg, "", MessageBoxButtons.YesNo, MessageBoxIcon.Information)
        Return intResult
    End Function

    ''' <summary>
    ''' Builds the question from the given name; for example, Report.xls gives "Report.xls already
    ''' exists. Do you want to replace it?", and Yes means replace.
    ''' </summary>
    Shared Function gf_ExportFilePrompt(ByRef sFileName As String) As DialogResult
        Dim intResult As DialogResult
        Dim msg As String
        msg = sFileName & " already exists. Do you want to replace it?"
        intResult = MessageBox.Show(msg, "", MessageBoxButtons.YesNo, MessageBoxIcon.Information)
        Return intResult
    End Function

    ''' <summary>
    ''' Uses OK and Cancel rather than Yes and No: OK proceeds with the restore or delete, and
    ''' Cancel stops.
    ''' </summary>
    Shared Function gf_ClearRestoreSettingInfo() As DialogResult
        Dim intResult As DialogResult
        Dim msg As String
        msg = "Warning: To ensure no other user is performing restoring/deleting group file at this moment before you click OK button to proceed. " & vbCrLf & _
        "  " & vbCrLf & _
        "If another user is restoring/deleting group file, the restore/deleting process will terminated. Are you sure you to want to continue?  Click Cancel to exit."
        intResult = MessageBox.Show(msg, "", MessageBoxButtons.OKCancel, MessageBoxIcon.Information)
        Return intResult
    End Function


    ''' <summary>
    ''' Added on 20081201
    ''' Most of the cases to implement this code is to delete the row in the form such as journal adjustment, cash flow adjustment, merge worksheet, top side (bottom worksheet)
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Shared Function gf_RemoveTrans() As DialogResult
        Dim intResult As DialogResult
        Try
            Dim msg As String
            msg = "Do you want to remove this transaction row?"
            intResult = MessageBox.Show(msg, "", MessageBoxButtons.YesNo, MessageBoxIcon.Warning)

            Return intResult
        Catch ex As Exception
        End Try
    End Function

    ''' <summary>
    ''' Added on 20081208
    ''' Most of the cases to implement this code is to delete the row in the form such as journal adjustment, cash flow adjustment, merge worksheet, top side (bottom worksheet)
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Shared Function gf_MsgPrompt(ByRef sMsg As String) As DialogResult
        Dim intResult As DialogResult
        Try
            intResult = MessageBox.Show(sMsg, "", MessageBoxButtons.OK, MessageBoxIcon.Warning)
            Return intResult
        Catch ex As Exception
        End Try
    End Function

    ''' <summary>
    ''' The user name appears twice in the text; OK continues with the kick-out and Cancel stops.
    ''' </summary>
    Shared Function gf_KickOutUserInfo(ByRef sUser As String) As DialogResult
        Dim intResult As DialogResult
        Dim msg As String
        msg = sUser & " is currently logged in. if you kick out " & sUser & ", he/she could lose unsaved works " & vbCrLf & _
        "  " & vbCrLf & _
        "Do you sure you to want to continue?  Click Cancel to exit."
        intResult = MessageBox.Show(msg, "", MessageBoxButtons.OKCancel, MessageBoxIcon.Information)
        Return intResult
    End Function

    ''' <summary>
    ''' Added on 20081201
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Shared Function gf_SOCIETemplateAutomationPrompt() As DialogResult
        Dim intResult As DialogResult
        Dim msg As String
        msg = "System found out one or more SOCIE sub category already exists in the system." & vbCrLf & _
        "Please click on ""Yes"" to overwrite the record(s) or click on ""No"" to view the duplicate SOCIE subcategory on excel error log worksheet"
        intResult = MessageBox.Show(msg, "", MessageBoxButtons.YesNo, MessageBoxIcon.Information)
        Return intResult
    End Function
#End Region


#Region "Year Lock"

    ''' <summary>
    ''' Added On 20080822
    ''' Check if the selected period is locked or not 
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Shared Function gf_ValidateYearLock() As Boolean
        Try
            gf_ValidateYearLock = True
            ' Stays "0" when no row matches, and that value is what the lock test then receives.
            Dim sSelectedPeriodCode As String = "0"
            Dim dsTemp As New DataSet
            Dim sSQL As String = "SELECT Fin_Period_Code FROM M_Year WITH (NOLOCK) INNER JOIN M_Period WITH (NOLOCK) ON " & _
                                 "     M_Year.Fin_Year_Code = M_Period.Fin_Year_Code WHERE M_Year.GroupCode = '" & Replace(gCompanyCode, "'", "''") & "' AND " & _
                                 "      FiscalYear = '" & Replace(gCurrentYear, "'", "''") & "' AND FiscalPeriod = '" & Replace(gCurrentPeriod, "'", "''") & "'"
            dsTemp = clsConnection.gf_ExecuteDataset(sSQL)
            With dsTemp
                If .Tables.Count > 0 Then
                    With .Tables(0)
                        If .Rows.Count > 0 Then
                            ' Only the first row is used if the join returns several.
                            sSelectedPeriodCode = .Rows(0).Item("Fin_Period_Code")
                        End If
                    End With
                End If
            End With
            If clsExtended.gf_IsYearLock(sSelectedPeriodCode) Then
                ' The locked case shows the YearLockPeriod warning itself, so callers need only
                ' act on the False result.
                gclsError.gf_ErrorHandler("YearLockPeriod", MessageBoxButtons.OK, MessageBoxIcon.Warning, False)
                gf_ValidateYearLock = False
            End If
        Catch ex As Exception
            ' Any exception, such as a failed query, is reported and treated like a lock by
            ' returning False.
            gclsError.gf_ErrorHandler(ex, True)
            gf_ValidateYearLock = False
        End Try
    End Function

    ''' <summary>
    ''' Added on 20101014 : Adding param bIsNextYear
    ''' Added on 20080822 [Validate on lock date by code. use to call on WUC_DataLocator]
    ''' </summary>
    ''' <param name="dtpDate"></param>
    ''' <param name="bIsNextYear">split the msg between current year and next year</param>
    ''' <returns></returns>
    ''' <remarks>
    ''' Validates that the selected date is not in a locked period
    ''' </remarks>
    Shared Function gf_ValidateYearLock(ByRef dtpDate As DateTimePicker, Optional ByRef bIsNextYear As Boolean = False, Optional ByRef sReturnMsg As String = "") As Boolean
        Try
            gf_ValidateYearLock = True

            If clsExtended.gf_IsYearLock(clsExtended.gf_Period(dtpDate.Value)) Then

                If sReturnMsg = "" Then
                    'Changing the Msg to Invalid date (add B after)
                    'Added to check if the user is on next year...if on next year bypass 
                    'the 1st check and go to teh second check
                    If bIsNextYear = False Then
                        gclsError.gf_ErrorHandler("InvaliDate", MessageBoxButtons.OK, MessageBoxIcon.Warning, False)
                    Else
                        gclsError.gf_ErrorHandler("InvaliDateNextYear", MessageBoxButtons.OK, MessageBoxIcon.Warning, False)
                    End If
                Else
                    If bIsNextYear = False Then
                        sReturnMsg = clsError.resourcesError.GetString("InvaliDate")
                    Else
                        sReturnMsg = clsError.resourcesError.GetString("InvaliDateNextYear")
                    End If
                End If
                gf_ValidateYearLock = False
            End If
        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, True)
            gf_ValidateYearLock = False
        End Try
    End Function

    ''' <summary>
    ''' ErrorProvider variant: a locked date puts the InvaliDate or InvaliDateNextYear text on the
    ''' picker instead of showing a box. An open period sets no error and leaves any text set
    ''' earlier on the picker as it was.
    ''' </summary>
    Shared Function gf_ValidateYearLock(ByRef ErrorProvider As ErrorProvider, ByRef dtpDate As DateTimePicker, Optional ByRef bIsNextYear As Boolean = False) As Boolean
        Try
            gf_ValidateYearLock = True
            If clsExtended.gf_IsYearLock(clsExtended.gf_Period(dtpDate.Value)) Then
                If bIsNextYear = False Then
                    ErrorProvider.SetError(dtpDate, clsError.resourcesError.GetString("InvaliDate"))
                Else
                    ErrorProvider.SetError(dtpDate, clsError.resourcesError.GetString("InvaliDateNextYear"))
                End If

                gf_ValidateYearLock = False
            End If
        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, True)
            gf_ValidateYearLock = False
        End Try
    End Function

    ''' <summary>
    ''' Added on 20080822 [Validate on lock date by code. use to call on WUC_DataLocator]
    ''' </summary>
    ''' <param name="objObject"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    'Added on 20101014 : Funtion overload : if user on thenext year msg will be different
    Shared Function gf_ValidateYearLock(ByRef objObject As DrateTix.FMerge_LookUp, Optional ByRef bIsNextYear As Boolean = False) As Boolean
        Try
            gf_ValidateYearLock = True
            If clsExtended.gf_IsYearLock(objObject.Text("Fin_Period_Code")) Then

                If bIsNextYear = False Then
                    gclsError.gf_ErrorHandler("YearLockPeriod", MessageBoxButtons.OK, MessageBoxIcon.Warning, False)
                Else
                    gclsError.gf_ErrorHandler("YearLockPeriodNextYear", MessageBoxButtons.OK, MessageBoxIcon.Warning, False)
                End If
                gf_ValidateYearLock = False
            End If

        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, True)
            gf_ValidateYearLock = False
        End Try
    End Function

    ''' <summary>
    ''' Added on 20080822 [FMerge_LookUP]
    ''' </summary>
    ''' <param name="ErrorProvider"></param>
    ''' <param name="objObject"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Shared Function gf_ValidateYearLock(ByRef ErrorProvider As ErrorProvider, ByRef objObject As DrateTix.FMerge_LookUp) As Boolean
        Try
            gf_ValidateYearLock = True
            If clsExtended.gf_IsYearLock(objObject.Text("Fin_Period_Code")) Then
                ErrorProvider.SetError(objObject, clsError.resourcesError.GetString("YearLockPeriod"))
                gf_ValidateYearLock = False
            End If
        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, True)
            gf_ValidateYearLock = False
        End Try
    End Function

    ''' <summary>
    ''' Added on 20101014 : Adding param bIsNextYear
    ''' Added on 20080822 [Validate on lock date by code. Child form without LookUP control but using period code]
    ''' </summary>
    ''' <param name="sPeriodCode"></param>
    ''' <returns></returns>
    ''' <remarks>
    ''' Validates that the given period is not locked
    ''' </remarks>
    Shared Function gf_ValidateYearLock(ByRef sPeriodCode As String, Optional ByRef bIsNextYear As Boolean = False) As Boolean
        Try
            gf_ValidateYearLock = True
            If clsExtended.gf_IsYearLock(sPeriodCode) Then
                If bIsNextYear = False Then
                    gclsError.gf_ErrorHandler("YearLockPeriod", MessageBoxButtons.OK, MessageBoxIcon.Warning, False)
                Else
                    gclsError.gf_ErrorHandler("YearLockPeriodNextYear", MessageBoxButtons.OK, MessageBoxIcon.Warning, False)
                End If
                gf_ValidateYearLock = False
            End If
        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, True)
            gf_ValidateYearLock = False
        End Try
    End Function

    ''' <summary>
    ''' Added on 20080822
    ''' </summary>
    ''' <param name="sPeriodCode"></param>
    ''' <param name="bIsDelete"></param>
    ''' <param name="bIsDate">DataLocator_Year</param>
    ''' <param name="sMsg"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Shared Function gf_ValidateYearLockRecord(ByRef sPeriodCode As String, ByRef bIsDelete As Boolean, ByRef bIsDate As Boolean, ByRef sMsg As String) As Boolean
        Try
            gf_ValidateYearLockRecord = True
            If clsExtended.gf_IsYearLock(sPeriodCode) Then
                If bIsDelete Then
                    If bIsDate Then
                        sMsg = clsError.resourcesError.GetString("DeleteYearLockDate")
                    Else
                        sMsg = clsError.resourcesError.GetString("DeleteYearLockPeriod")
                    End If
                Else
                    If bIsDate Then
                        sMsg = clsError.resourcesError.GetString("EditYearLockDate")
                    Else
                        sMsg = clsError.resourcesError.GetString("EditYearLockPeriod")
                    End If
                End If
                gf_ValidateYearLockRecord = False
            End If
        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, True)
            gf_ValidateYearLockRecord = False
        End Try
    End Function


    ''' <summary>
    ''' Added on 20081023
    ''' </summary> 
    ''' <param name="ErrorProvider"></param>
    ''' <param name="objString"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Shared Function gf_ValidateYearLockYear(ByRef ErrorProvider As ErrorProvider, ByRef objString As String) As Boolean
        Try
            gf_ValidateYearLockYear = True
            If clsExtended.gf_IsYearLockCheckByYear(objString) Then
                gclsError.gf_ErrorHandler("YearLockYear", MessageBoxButtons.OK, MessageBoxIcon.Warning, False)
                gf_ValidateYearLockYear = False
            End If
        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, True)
            gf_ValidateYearLockYear = False
        End Try
    End Function

    ''' <summary>
    ''' Added on 20080922
    ''' </summary>
    ''' <param name="sOtherGroupFileCode"></param>
    ''' <param name="sPeriodCode"></param>
    ''' <param name="sMsg"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Shared Function gf_ValidateOtherGroupFileYearLock(ByRef sOtherGroupFileCode As String, ByRef sPeriodCode As String, ByRef sMsg As String) As Boolean
        Try
            gf_ValidateOtherGroupFileYearLock = True
            If clsExtended.gf_IsOtherGroupFileYearLock(sOtherGroupFileCode, sPeriodCode) Then
                sMsg = clsError.resourcesError.GetString("YearLockPeriod")
                gf_ValidateOtherGroupFileYearLock = False
            End If
        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, True)
            gf_ValidateOtherGroupFileYearLock = False
        End Try
    End Function


#End Region

#Region "Allow User To Access"
    ''' <summary>
    ''' Passes when M_New_GroupAccess has a row for the user group and privilege code with any of
    ''' the save, process, delete or view flags set. With no such row, the matching warning is shown
    ''' and False is returned; bIsReport switches the warning to the report wording.
    ''' </summary>
    Shared Function gf_ValidateAllowViewForm(ByRef sCode As String, ByRef sGroupId As String, Optional ByRef bIsReport As Boolean = False) As Boolean
        Try
            gf_ValidateAllowViewForm = True

            Dim dsTemp As New DataSet
            Dim sSQL As String = "SELECT * FROM M_New_GroupAccess WITH (NOLOCK) WHERE Fin_UserGroupCode = '" & Replace(sGroupId, "'", "''") & "' AND " & _
                                 "UserPrivilege_DetailCode = '" & Replace(sCode, "'", "''") & "' AND " & _
                                 "      (GA_Save = 1 OR GA_Process = 1 OR GA_Delete = 1 OR GA_View = 1)"
            dsTemp = clsConnection.gf_ExecuteDataset(sSQL)

            With dsTemp
                ' If the query returns no table at all, the result stays True; only an empty table
                ' counts as no access.
                If .Tables.Count > 0 Then
                    With .Tables(0)
                        If .Rows.Count = 0 Then
                            If Not bIsReport Then
                                gclsError.gf_ErrorHandler("UserViewPrivilege", MessageBoxButtons.OK, MessageBoxIcon.Warning, False)
                            Else
                                gclsError.gf_ErrorHandler("UserReportPrivilege", MessageBoxButtons.OK, MessageBoxIcon.Warning, False)
                            End If

                            gf_ValidateAllowViewForm = False
                        End If
                    End With
                End If
            End With
        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, True)
            gf_ValidateAllowViewForm = False
        End Try
    End Function

    ''' <summary>
    ''' Same lookup, but only GA_Save = 1 counts; for example, a group with just GA_View set can
    ''' open the screen yet fails here.
    ''' </summary>
    Shared Function gf_ValidateAllowSaveForm(ByRef sCode As String, ByRef sGroupId As String) As Boolean
        Try
            gf_ValidateAllowSaveForm = True

            Dim dsTemp As New DataSet
            Dim sSQL As String = "SELECT * FROM M_New_GroupAccess WITH (NOLOCK) WHERE Fin_UserGroupCode = '" & Replace(sGroupId, "'", "''") & "' AND " & _
                                 "UserPrivilege_DetailCode = '" & Replace(sCode, "'", "''") & "' AND " & _
                                 "GA_Save = 1"
            dsTemp = clsConnection.gf_ExecuteDataset(sSQL)

            With dsTemp
                If .Tables.Count > 0 Then
                    With .Tables(0)
                        If .Rows.Count = 0 Then
                            gclsError.gf_ErrorHandler("UserSavePrivilege", MessageBoxButtons.OK, MessageBoxIcon.Warning, False)
                            gf_ValidateAllowSaveForm = False
                        End If
                    End With
                End If
            End With
        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, True)
            gf_ValidateAllowSaveForm = False
        End Try
    End Function

    ''' <summary>
    ''' Delete right: passes only when GA_Delete = 1 for the group and code, and reports a miss with
    ''' UserDeletePrivilege.
    ''' </summary>
    Shared Function gf_ValidateAllowDeleteForm(ByRef sCode As String, ByRef sGroupId As String) As Boolean
        Try
            gf_ValidateAllowDeleteForm = True

            Dim dsTemp As New DataSet
            Dim sSQL As String = "SELECT * FROM M_New_GroupAccess WITH (NOLOCK) WHERE Fin_UserGroupCode = '" & Replace(sGroupId, "'", "''") & "' AND " & _
                                 "UserPrivilege_DetailCode = '" & Replace(sCode, "'", "''") & "' AND " & _
                                 "GA_Delete = 1"
            dsTemp = clsConnection.gf_ExecuteDataset(sSQL)

            With dsTemp
                If .Tables.Count > 0 Then
                    With .Tables(0)
                        If .Rows.Count = 0 Then
                            gclsError.gf_ErrorHandler("UserDeletePrivilege", MessageBoxButtons.OK, MessageBoxIcon.Warning, False)
                            gf_ValidateAllowDeleteForm = False
                        End If
                    End With
                End If
            End With
        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, True)
            gf_ValidateAllowDeleteForm = False
        End Try
    End Function

    ''' <summary>
    ''' Process right: passes only when GA_Process = 1, and reports a miss with
    ''' UserProcessPrivilege.
    ''' </summary>
    Shared Function gf_ValidateAllowProcessForm(ByRef sCode As String, ByRef sGroupId As String) As Boolean
        Try
            gf_ValidateAllowProcessForm = True

            Dim dsTemp As New DataSet
            Dim sSQL As String = "SELECT * FROM M_New_GroupAccess WITH (NOLOCK) WHERE Fin_UserGroupCode = '" & Replace(sGroupId, "'", "''") & "' AND " & _
                                 "UserPrivilege_DetailCode = '" & Replace(sCode, "'", "''") & "' AND " & _
                                 "GA_Process = 1"
            dsTemp = clsConnection.gf_ExecuteDataset(sSQL)

            With dsTemp
                If .Tables.Count > 0 Then
                    With .Tables(0)
                        If .Rows.Count = 0 Then
                            gclsError.gf_ErrorHandler("UserProcessPrivilege", MessageBoxButtons.OK, MessageBoxIcon.Warning, False)
                            gf_ValidateAllowProcessForm = False
                        End If
                    End With
                End If
            End With
        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, True)
            gf_ValidateAllowProcessForm = False
        End Try
    End Function


    ''' <summary>
    ''' Requires GA_View = 1 specifically and reports a miss with the report-privilege message.
    ''' </summary>
    Shared Function gf_ValidateViewOnlyForm(ByRef sCode As String, ByRef sGroupId As String) As Boolean
        Try
            gf_ValidateViewOnlyForm = True

            Dim dsTemp As New DataSet
            Dim sSQL As String = "SELECT * FROM M_New_GroupAccess WITH (NOLOCK) WHERE Fin_UserGroupCode = '" & Replace(sGroupId, "'", "''") & "' AND " & _
                                 "UserPrivilege_DetailCode = '" & Replace(sCode, "'", "''") & "' AND " & _
                                 "GA_View = 1"
            dsTemp = clsConnection.gf_ExecuteDataset(sSQL)

            With dsTemp
                If .Tables.Count > 0 Then
                    With .Tables(0)
                        If .Rows.Count = 0 Then
                            gclsError.gf_ErrorHandler("UserReportPrivilege", MessageBoxButtons.OK, MessageBoxIcon.Warning, False)
                            gf_ValidateViewOnlyForm = False
                        End If
                    End With
                End If
            End With
        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, True)
            gf_ValidateViewOnlyForm = False
        End Try
    End Function

    ''' <summary>
    ''' sGroupId is a String compared with the number 2, so it is converted to a number first: "2"
    ''' passes, "3" fails with the admin warning, and text that cannot be converted throws and is
    ''' caught, returning False.
    ''' </summary>
    Shared Function gf_ValidateJustAdminAllowViewForm(ByRef sGroupId As String) As Boolean
        Try
            gf_ValidateJustAdminAllowViewForm = True

            If sGroupId <> 2 Then
                gclsError.gf_ErrorHandler("AdminUserViewPrivilege", MessageBoxButtons.OK, MessageBoxIcon.Warning, False)
                gf_ValidateJustAdminAllowViewForm = False
            End If
        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, True)
            gf_ValidateJustAdminAllowViewForm = False
        End Try
    End Function

    ''' <summary>
    ''' Same group-id test as gf_ValidateJustAdminAllowViewForm, reporting a miss with the admin
    ''' process warning.
    ''' </summary>
    Shared Function gf_ValidateJustAdminAllowProcessForm(ByRef sGroupId As String) As Boolean
        Try
            gf_ValidateJustAdminAllowProcessForm = True
            If sGroupId <> 2 Then
                gclsError.gf_ErrorHandler("AdminUserProcessPrivilege", MessageBoxButtons.OK, MessageBoxIcon.Warning, False)
                gf_ValidateJustAdminAllowProcessForm = False
            End If
        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, True)
            gf_ValidateJustAdminAllowProcessForm = False
        End Try
    End Function

    ''' <summary>
    ''' Same group-id test, reporting a miss with the admin save warning.
    ''' </summary>
    Shared Function gf_ValidateJustAdminAllowSaveForm(ByRef sGroupId As String) As Boolean
        Try
            gf_ValidateJustAdminAllowSaveForm = True

            If sGroupId <> 2 Then
                gclsError.gf_ErrorHandler("AdminUserSavePrivilege", MessageBoxButtons.OK, MessageBoxIcon.Warning, False)
                gf_ValidateJustAdminAllowSaveForm = False
            End If
        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, True)
            gf_ValidateJustAdminAllowSaveForm = False
        End Try
    End Function

    ''' <summary>
    ''' Same group-id test, but a miss uses the ordinary UserDeletePrivilege key rather than an
    ''' admin-specific one.
    ''' </summary>
    Shared Function gf_ValidateJustAdminAllowDeleteForm(ByRef sGroupId As String) As Boolean
        Try
            gf_ValidateJustAdminAllowDeleteForm = True

            If sGroupId <> 2 Then
                gclsError.gf_ErrorHandler("UserDeletePrivilege", MessageBoxButtons.OK, MessageBoxIcon.Warning, False)
                gf_ValidateJustAdminAllowDeleteForm = False
            End If
        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, True)
            gf_ValidateJustAdminAllowDeleteForm = False
        End Try
    End Function


#End Region

#Region "Created Save Form Dir On Local Machine"

    ''' <summary>
    ''' Makes sure the local XML file of default directories exists beside the executable, loads it
    ''' into SaveFormDefaultValueDS, and brings its table up to the current set of columns.
    ''' </summary>
    Shared Function gf_CreateLocalSaveFormDefaultValue() As Boolean
        Try
            Dim sLocalXMLFile As String = Application.StartupPath & "\FMerge_FormDefaultValue.xml"
            gf_CreateLocalSaveFormDefaultValue = True

            ' On a first run this writes an empty FMerge_DefaultDir table with only GroupCode and
            ' DefaultDir. WriteSchema stores the table and column types, so the empty table still
            ' appears when the file is read back.
            If System.IO.File.Exists(sLocalXMLFile) = False Then
                Dim dsTemp As New DataSet
                Dim dtTemp As New DataTable("FMerge_DefaultDir")
                With dtTemp
                    .Columns.Add("GroupCode", GetType(String))
                    .Columns.Add("DefaultDir", GetType(String))
                End With
                dsTemp.Tables.Add(dtTemp)
                dsTemp.WriteXml(sLocalXMLFile, XmlWriteMode.WriteSchema)
            End If

            lSaveFormDefaultValueDS = New DataSet
            Dim fs As FileStream = New FileStream(sLocalXMLFile, FileMode.Open)

            ' Using closes the stream before any WriteXml below rewrites the same path, which
            ' could not be opened for writing while this stream held it.
            Using fs
                lSaveFormDefaultValueDS.ReadXml(fs)
            End Using

            Dim dt As New DataTable
            With SaveFormDefaultValueDS
                If .Tables.Count > 0 Then
                    ' IndexOf returns -1 when the file has no table of that name, and indexing
                    ' with -1 throws, so the function reports the error and returns False.
                    dt = .Tables(.Tables.IndexOf("FMerge_DefaultDir"))
                End If
            End With

            ''checking FormName
            With dt
                ' Files written before these columns existed are upgraded in place: each missing
                ' column is added and the file rewritten, so a file lacking all three is written
                ' three times.
                If Not .Columns.Contains("FormName") Then
                    .Columns.Add("FormName", GetType(String))
                    SaveFormDefaultValueDS.WriteXml(sLocalXMLFile, XmlWriteMode.WriteSchema)
                End If
            End With

            ''checking environment [Server/standalone]
            With dt
                If Not .Columns.Contains("Environment") Then
                    .Columns.Add("Environment", GetType(String))
                    SaveFormDefaultValueDS.WriteXml(sLocalXMLFile, XmlWriteMode.WriteSchema)
                End If
            End With

            ''checking VBProject
            With dt
                If Not .Columns.Contains("VBProject") Then
                    .Columns.Add("VBProject", GetType(String))
                    SaveFormDefaultValueDS.WriteXml(sLocalXMLFile, XmlWriteMode.WriteSchema)
                End If
            End With

        Catch ex As Exception
            gf_CreateLocalSaveFormDefaultValue = False
            gclsError.gf_ErrorHandler(ex, True)
        End Try
    End Function


    ''' <summary>
    ''' Reloads SaveFormDefaultValueDS from the file without creating or upgrading it; a missing
    ''' file is reported through gclsError and returns False.
    ''' </summary>
    Shared Function gf_LoadLocalSaveFormDS() As Boolean
        Try
            Dim sLocalXMLFile As String = Application.StartupPath & "\FMerge_FormDefaultValue.xml"
            gf_LoadLocalSaveFormDS = True

            lSaveFormDefaultValueDS = New DataSet
            Dim fs As FileStream = New FileStream(sLocalXMLFile, FileMode.Open)
            Using fs
                lSaveFormDefaultValueDS.ReadXml(fs)
            End Using

        Catch ex As Exception
            gf_LoadLocalSaveFormDS = False
            gclsError.gf_ErrorHandler(ex, True)
        End Try
    End Function
    ''' <summary>
    ''' Looks up the saved directory for the current GroupId, sFormName, ServerStandalone and
    ''' sVBProject and writes it to sConsoleDefaultDir. When none is found, it falls back to a fixed
    ''' folder on the system drive.
    ''' </summary>
    Shared Function gf_LoadLocalSaveFormDefaultDir(ByRef sFormName As String, ByRef sConsoleDefaultDir As String, ByRef sVBProject As String) As Boolean
        Try
            gf_LoadLocalSaveFormDefaultDir = True
            Dim dtX() As DataRow
            Dim dtTemp As New DataTable
            Dim sDefaultDir As String = ""

            With SaveFormDefaultValueDS
                If .Tables.Count > 0 Then
                    dtTemp = .Tables(.Tables.IndexOf("FMerge_DefaultDir"))
                End If
            End With

            With dtTemp
                If .Rows.Count > 0 Then
                    ' The integers GroupId and ServerStandalone go into the filter as quoted text
                    ' to match the string columns; for example, group 5 in mode 1 gives GroupCode
                    ' = '5' AND Environment = '1'.
                    dtX = .Select("GroupCode = '" & GroupId & "' AND " & _
                             "FormName = '" & Replace(sFormName, "'", "''") & "' AND " & _
                             "Environment = '" & ServerStandalone & "' AND " & _
                             "VBProject = '" & Replace(sVBProject, "'", "''") & "'")
                    If dtX.Length > 0 Then
                        ' Only the first match is used; gf_SetDefaultDir removes the first
                        ' matching row before adding its own.
                        sDefaultDir = dtX(0).Item("DefaultDir")
                    End If
                End If
            End With

            If clsExtended.IsDBStrNull(sDefaultDir) <> "" Then
                sConsoleDefaultDir = sDefaultDir
            Else
                ' The drive letter is the first character of the system directory, for example C
                ' from C:\Windows\System32, joined to a fixed path on that drive.
                Dim Sys_Dir As String = System.Environment.SystemDirectory
                Dim Sys_drive As Char = Sys_Dir(0)
                sConsoleDefaultDir = Sys_drive & ":\Finmerge\User\Export"
            End If

        Catch ex As Exception
            gf_LoadLocalSaveFormDefaultDir = False
            gclsError.gf_ErrorHandler(ex, True)
        End Try
    End Function

    ''' <summary>
    ''' Saves sNewDefaultDir as the directory for the current group, form, environment and project,
    ''' replacing an earlier entry, then rewrites the XML file. It returns True on success; on an
    ''' exception nothing is reported and the function returns its default, False.
    ''' </summary>
    Shared Function gf_SetDefaultDir(ByRef sNewDefaultDir As String, ByRef sFormName As String, ByRef sVBProject As String) As Boolean
        Try
            Dim sLocalXMLFile As String = Application.StartupPath & "\FMerge_FormDefaultValue.xml"
            Dim dtTemp As New DataTable

            With SaveFormDefaultValueDS
                If .Tables.Count > 0 Then
                    dtTemp = .Tables(.Tables.IndexOf("FMerge_DefaultDir"))
                End If
            End With

            ''Checking is there is old save dir
            With dtTemp
                If .Rows.Count > 0 Then
                    Dim drTempX() As DataRow
                    drTempX = .Select("GroupCode = '" & GroupId & "' AND " & _
                                            "FormName = '" & Replace(sFormName, "'", "''") & "' AND " & _
                                            "Environment = '" & ServerStandalone & "' AND " & _
                                            "VBProject = '" & Replace(sVBProject, "'", "''") & "'")
                    If drTempX.Length > 0 Then
                        ' Delete only marks the row as deleted. WriteXml writes current rows, so
                        ' the old entry is left out of the file, and later Select calls no longer
                        ' match it.
                        drTempX(0).Delete()
                    End If
                End If
            End With

            ''Add the new save dir
            Dim drTemp As DataRow
            ' NewRow takes the table's columns, so the file must already have FormName,
            ' Environment and VBProject, as gf_CreateLocalSaveFormDefaultValue ensures; otherwise
            ' setting them throws and the function returns False.
            drTemp = dtTemp.NewRow()

            With drTemp
                .Item("GroupCode") = GroupId
                .Item("DefaultDir") = sNewDefaultDir
                .Item("FormName") = sFormName
                .Item("Environment") = ServerStandalone
                .Item("VBProject") = sVBProject
            End With
            dtTemp.Rows.Add(drTemp)
            ' The whole dataset is rewritten with its schema, keeping the column types for the
            ' next load.
            SaveFormDefaultValueDS.WriteXml(sLocalXMLFile, XmlWriteMode.WriteSchema)
            gf_SetDefaultDir = True

        Catch ex As Exception

        End Try
    End Function
#End Region

End Class
