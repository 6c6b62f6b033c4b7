' Edits the display options of one template row, held in a DataTable that the caller passes in and
' keeps using, since a DataTable is a reference type. The constructor stores the row index, the
' sub-transaction code and that table. Load fills the four lookups and finds the table row whose
' Fin_Notes_SubTranx_Code matches the code. It copies that row's values into the controls, locks
' most controls for the first six rows, and closes the form if viewing is not permitted. Save and
' Close writes the control values back into the matching row, or appends a new row, so the caller
' sees the change in its own table.
Imports FMergeBusiness
Imports System.Windows.Forms
Imports System.Drawing.Drawing2D
Imports System.Data.SqlClient
Imports System.Data.DataTable

Public Class M_NTFSTemplateSetupRowOption
    Dim pclsWNTATemplateSetup As New clsWNTATemplateSetup
    ''' <summary>
    ''' Zero-based position of the row being edited; Load uses it only to decide which controls may
    ''' be changed.
    ''' </summary>
    Dim iRowIndex As Integer
    ''' <summary>
    ''' Key matched against Fin_Notes_SubTranx_Code, both when loading and when saving.
    ''' </summary>
    Dim sFinNotesSubTranxCode As String
    ''' <summary>
    ''' The caller's table; edits here change it in place, and this form does not write to a
    ''' database itself.
    ''' </summary>
    Dim dtblRowOption As DataTable


    Public Sub New(ByRef objRowIndex As Integer, ByRef objFinNotesSubTranxCode As String, ByRef objDtblRowOption As DataTable)

        ' This call is required by the designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        iRowIndex = objRowIndex
        sFinNotesSubTranxCode = objFinNotesSubTranxCode
        dtblRowOption = objDtblRowOption
    End Sub
    Private Sub M_TemplateSetupRowOption_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' Runs before the stored values are applied below, which select entries in these lookups
        ' by ParameterID.
        Call pclsWNTATemplateSetup.gf_IntializeFormV2(cboFontStyle, cboRowStyle, cboRateOption, cboVisibleOption)

        '------------------------------------------------------------------------------
        'Load row option 
        '------------------------------------------------------------------------------
        If dtblRowOption.Rows.Count > 0 Then
            Dim drwTemplate() As DataRow
            ' Only the first match is used; any further rows with the same code are ignored by
            ' both Load and Save.
            drwTemplate = dtblRowOption.Select("Fin_Notes_SubTranx_Code = '" & sFinNotesSubTranxCode & "'")

            If drwTemplate.Length > 0 Then ' filter Row options
                ' Columns with an empty value are skipped, so the lookup keeps whatever
                ' initialization set.
                If IsDBStrNull(drwTemplate(0)("FontStyle")) <> "" Then
                    cboFontStyle.ReturnID(drwTemplate(0)("FontStyle"), "ParameterID")
                End If
                If IsDBStrNull(drwTemplate(0)("RowStyle")) <> "" Then
                    cboRowStyle.ReturnID(drwTemplate(0)("RowStyle"), "ParameterID")
                End If
                If IsDBStrNull(drwTemplate(0)("RateOption")) <> "" Then
                    cboRateOption.ReturnID(drwTemplate(0)("RateOption"), "ParameterID")
                End If
                If IsDBStrNull(drwTemplate(0)("VisibleTag")) <> "" Then
                    cboVisibleOption.ReturnID(drwTemplate(0)("VisibleTag"), "ParameterID")
                End If
                If IsDBStrNull(drwTemplate(0)("ApplicableToMainTranx")) <> "" Then
                    ' Only the exact text "Yes" ticks the box; any other value leaves it unticked.
                    If drwTemplate(0)("ApplicableToMainTranx") = "Yes" Then
                        chkApplicableMainTranx.Checked = True
                    End If
                End If
            End If
        End If
        ' Example: iRowIndex 5 gives 6, which is less than 7, so the row is locked; iRowIndex 6
        ' gives 7 and all controls are enabled. Locked rows can change only the rate option.
        If iRowIndex + 1 < 7 Then ' Only first 6 row
            cboFontStyle.Enabled = False
            cboRowStyle.Enabled = False
            cboRateOption.Enabled = True
            cboVisibleOption.Enabled = False
            ' Overrides any VisibleTag loaded above, so a locked row always shows visibility "1".
            cboVisibleOption.ReturnID("1", "ParameterID")
            chkApplicableMainTranx.Enabled = False
        Else
            cboFontStyle.Enabled = True
            cboRowStyle.Enabled = True
            cboRateOption.Enabled = True
            cboVisibleOption.Enabled = True
            chkApplicableMainTranx.Enabled = True
        End If

        '----------------------------------------------------------------------------------------------
        '---Set the allow view form
        '----------------------------------------------------------------------------------------------
        Dim bAllowOpenForm As Boolean
        ' Permission is checked against this fixed form code, not against the row's
        ' sub-transaction code.
        Dim sFinNotesSubTranx_Code As String = "NTFSSetup"
        Dim sUserGroupId As String = CStr(clsData.UserGroupId)

        bAllowOpenForm = clsData.gf_ValidateAllowViewForm(sFinNotesSubTranx_Code, sUserGroupId, False)
        ' The group id is written back from the local string after the call; CInt throws if that
        ' string is not numeric.
        clsData.UserGroupId = CInt(sUserGroupId)

        If Not bAllowOpenForm Then
            ' This close runs after the controls have already been filled.
            Me.Close()
        End If
    End Sub

#Region "--Lookup Styles---"
    Private Sub cboFontStyle_DataCompleteBinding(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewBindingCompleteEventArgs) Handles cboFontStyle.DataCompleteBinding
        Call gf_cboDataBindingComplete(cboFontStyle)
    End Sub

    Private Sub cboRowStyle_DataCompleteBinding(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewBindingCompleteEventArgs) Handles cboRowStyle.DataCompleteBinding
        Call gf_cboDataBindingComplete(cboRowStyle)

    End Sub

    Private Sub cboRateOption_DataCompleteBinding(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewBindingCompleteEventArgs) Handles cboRateOption.DataCompleteBinding
        Call gf_cboDataBindingComplete(cboRateOption)
    End Sub
    Private Sub cboVisibleOption_DataCompleteBinding(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewBindingCompleteEventArgs) Handles cboVisibleOption.DataCompleteBinding
        Call gf_cboDataBindingComplete(cboVisibleOption)

    End Sub

    ''' <summary>
    ''' Shared by all four binding handlers; it hides the ParameterID column in each lookup's grid
    ''' so users see only the display columns.
    ''' </summary>
    Private Sub gf_cboDataBindingComplete(ByRef cboObj As DrateTix.FMerge_LookUp)

        'set ParameterID  branch id invisible
        With cboObj.frmLookUpDGV.dgvLookUp
            .Columns("ParameterID").Visible = False
        End With

    End Sub
#End Region

#Region "Toolbar Event - Save and Close"
    'Save and Close
    Private Sub tlbBsForm_ToolBarbtnSaveNClose_Click() Handles tlbBsForm.ToolBarbtnSaveNClose_Click
        Dim bAllowSaveForm As Boolean
        Dim sFinNotesSubTranx_Code As String = "NTFSSetup"
        Dim sUserGroupId As String = CStr(clsData.UserGroupId)

        ' If saving is not allowed, nothing is written and the form stays open.
        bAllowSaveForm = clsData.gf_ValidateAllowSaveForm(sFinNotesSubTranx_Code, sUserGroupId)
        clsData.UserGroupId = CInt(sUserGroupId)

        If bAllowSaveForm Then
            Dim drwTemplate() As DataRow
            Dim drwFilters As DataRow
            ' Uses the same filter as Load; if no row matches, the else branch inserts one.
            drwTemplate = dtblRowOption.Select("Fin_Notes_SubTranx_Code = '" & sFinNotesSubTranxCode & "'")
            If drwTemplate.Length > 0 Then ' Edit Row option
                If cboFontStyle.Text.Trim <> "" Then
                    ' An empty selection stores an empty string instead of a ParameterID.
                    drwTemplate(0)("FontStyle") = cboFontStyle.Text("ParameterID")
                Else
                    drwTemplate(0)("FontStyle") = ""
                End If
                If cboRowStyle.Text.Trim <> "" Then
                    drwTemplate(0)("RowStyle") = cboRowStyle.Text("ParameterID")
                Else
                    drwTemplate(0)("RowStyle") = ""
                End If
                If cboRateOption.Text.Trim <> "" Then
                    drwTemplate(0)("RateOption") = cboRateOption.Text("ParameterID")
                Else
                    drwTemplate(0)("RateOption") = ""
                End If
                If cboVisibleOption.Text.Trim <> "" Then
                    drwTemplate(0)("VisibleTag") = cboVisibleOption.Text("ParameterID")
                Else
                    ' An empty visibility selection defaults to 1, the same value Load forces for
                    ' the first six rows.
                    drwTemplate(0)("VisibleTag") = 1
                End If
                ' Stored as "Yes" or "No" text, the form that Load reads back.
                If chkApplicableMainTranx.Checked = True Then
                    drwTemplate(0)("ApplicableToMainTranx") = "Yes"
                Else
                    drwTemplate(0)("ApplicableToMainTranx") = "No"
                End If
            Else
                ' A new row gets the code plus the same defaulting rules as the edit branch; any
                ' other columns keep the table's defaults.
                drwFilters = dtblRowOption.NewRow
                With drwFilters
                    .Item("Fin_Notes_SubTranx_Code") = sFinNotesSubTranxCode
                    If cboFontStyle.Text.Trim <> "" Then
                        .Item("FontStyle") = cboFontStyle.Text("ParameterID")
                    Else
                        .Item("FontStyle") = ""
                    End If
                    If cboRowStyle.Text.Trim <> "" Then
                        .Item("RowStyle") = cboRowStyle.Text("ParameterID")
                    Else
                        .Item("RowStyle") = ""
                    End If
                    If cboRateOption.Text.Trim <> "" Then
                        .Item("RateOption") = cboRateOption.Text("ParameterID")
                    Else
                        .Item("RateOption") = ""
                    End If
                    If cboVisibleOption.Text.Trim <> "" Then
                        .Item("VisibleTag") = cboVisibleOption.Text("ParameterID")
                    Else
                        .Item("VisibleTag") = 1
                    End If
                    If chkApplicableMainTranx.Checked = True Then
                        .Item("ApplicableToMainTranx") = "Yes"
                    Else
                        .Item("ApplicableToMainTranx") = "No"
                    End If
                End With
                ' The row is only added to the in-memory table; persisting it is left to whoever
                ' owns dtblRowOption.
                dtblRowOption.Rows.Add(drwFilters)
            End If
            ' The form closes only after a permitted save.
            Me.Close()
        End If
    End Sub
#End Region
#Region "Toolbar Event - Close"
    'Close
    Private Sub tlbBsForm_ToolBarbtnClose_Click() Handles tlbBsForm.ToolBarbtnClose_Click
        ' Closes without saving; dtblRowOption is changed only by Save and Close.
        Me.Close()
    End Sub
#End Region

End Class
