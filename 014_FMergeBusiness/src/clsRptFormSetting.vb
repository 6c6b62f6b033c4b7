' Saves and restores report form selections in an XML file beside the executable. The data lives
' in the shared DataSet lDSRptSetting, which has a main table of single control values and a
' detail table of checked grid rows. gf_initializeDataSet must run first: it loads the file, or
' creates both tables and writes them out. The gs_Save_* methods replace a form's main rows in
' memory through the gs_Asign* helpers, and the file changes only when gf_SaveDataSet is called.
' On load, FormLoad_PreviousFormSetting selects rows with gf_FilterText, walks the form's control
' tree, matches controls by Name and sets their state back.
Imports Microsoft.VisualBasic

Imports FMergeControl
Imports DrateTix

Imports System.Security.AccessControl

Partial Public Class clsRptFormSetting

    ''' <summary>
    ''' Shared by every method here and Nothing until gf_initializeDataSet runs, so calls that reach
    ''' it before then fail and fall into their Catch blocks.
    ''' </summary>
    Public Shared lDSRptSetting As DataSet
    ''' <summary>
    ''' Built from Application.StartupPath, so the settings file sits in the executable's folder.
    ''' </summary>
    Public Shared sRptDSPath As String = Application.StartupPath & "\FMerge_Rpt_Config.XML"

#Region "Initialization"

    ''' <summary>
    ''' Returns True when the file was read or created, and False on any exception such as
    ''' unreadable XML; in that case lDSRptSetting keeps whatever was loaded before the failure.
    ''' </summary>
    Public Shared Function gf_initializeDataSet() As Boolean

        Try
            lDSRptSetting = New DataSet

            If System.IO.File.Exists(sRptDSPath) Then
                ' FileMode.Open only opens an existing file, which the Exists check has just
                ' confirmed; the Using block closes the stream before any later write to the same
                ' path.
                Using fsReadXml As New System.IO.FileStream(sRptDSPath, System.IO.FileMode.Open)

                    ' gf_SaveDataSet writes with XmlWriteMode.WriteSchema, so the schema read back
                    ' here restores the column types, including IsNetwork as Boolean.
                    lDSRptSetting.ReadXml(fsReadXml)
                End Using
            Else
                ' Both tables share IsNetwork, GroupCode and FormName, the three columns
                ' gf_FilterText matches on, so one filter string selects a form's rows in either
                ' table.
                Dim dtblMain As New DataTable
                Dim dtblDetailed As New DataTable
                With dtblMain
                    .TableName = "M_ReportSetting_Main"
                    .Columns.Add("IsNetwork", GetType(Boolean))
                    .Columns.Add("GroupCode", GetType(String))
                    .Columns.Add("FormName", GetType(String))
                    .Columns.Add("ControlName", GetType(String))
                    .Columns.Add("ConditionColumnName", GetType(String))
                    .Columns.Add("Value", GetType(String))
                End With
                With dtblDetailed
                    .TableName = "M_ReportSetting_Detail"
                    .Columns.Add("IsNetwork", GetType(Boolean))
                    .Columns.Add("GroupCode", GetType(String))
                    .Columns.Add("FormName", GetType(String))
                    .Columns.Add("ControlName", GetType(String))
                    .Columns.Add("ConditionColumnName", GetType(String))
                    .Columns.Add("ConditionColumnValue", GetType(String))
                    .Columns.Add("ImpactColumnName", GetType(String))
                End With

                With lDSRptSetting
                    .Tables.Add(dtblMain)
                    .Tables.Add(dtblDetailed)

                    ' Writes the empty schema at once, so the next start takes the ReadXml branch
                    ' instead of rebuilding the tables.
                    gf_SaveDataSet()
                End With

            End If

            Return True
        Catch ex As Exception
            Return False
        End Try

    End Function

    ''' <summary>
    ''' Overwrites the whole file with every table and its schema; exceptions from the write are
    ''' caught here and not passed on.
    ''' </summary>
    Public Shared Function gf_SaveDataSet() As Boolean
        Try
            lDSRptSetting.WriteXml(sRptDSPath, XmlWriteMode.WriteSchema)
        Catch ex As Exception

        End Try
    End Function

    ''' <summary>
    ''' Gives the passed check box a fixed caption and a 200 by 27 size.
    ''' </summary>
    Public Shared Function gf_initializeCheckBox(ByRef chkSave As FMerge_CheckBoxThm) As Boolean
        Try
            With chkSave
                .Text = "Save form selection upon closing"
                .Size = New System.Drawing.Size(200, 27)
            End With
        Catch ex As Exception

        End Try
    End Function

#End Region

#Region "Manipulation"

    ''' <summary>
    ''' bIsMain picks M_ReportSetting_Main when True and M_ReportSetting_Detail when False. With no
    ''' tables loaded the result is an empty new DataTable; if the named table is missing, IndexOf
    ''' gives -1, Tables(-1) throws and the Catch returns Nothing. The returned table is the live
    ''' one inside lDSRptSetting, so rows that callers add or delete change the shared DataSet.
    ''' </summary>
    Public Shared Function gf_retrieveDataSetTable(ByRef bIsMain As Boolean) As DataTable

        Try
            Dim dtblTable As New DataTable

            With lDSRptSetting
                If .Tables.Count > 0 Then
                    If bIsMain = True Then
                        dtblTable = .Tables(.Tables.IndexOf("M_ReportSetting_Main"))
                    Else
                        dtblTable = .Tables(.Tables.IndexOf("M_ReportSetting_Detail"))
                    End If
                End If

            End With

            Return dtblTable
        Catch ex As Exception
            Return Nothing
        End Try

    End Function

    ''' <summary>
    ''' Builds a DataTable.Select expression for the current network flag, company code and form.
    ''' For a form named frmTB the result has the shape IsNetwork = 'True' AND GroupCode =
    ''' '&lt;code&gt;' AND FormName = 'frmTB', with the Boolean turned into text by concatenation.
    ''' </summary>
    Public Shared Function gf_FilterText(ByRef sFormName As String) As String
        Try
            Return "IsNetwork = '" & bIsNetwork & "' AND GroupCode = '" & gCompanyCode & "' AND FormName = '" & sFormName & "'"

        Catch ex As Exception
            ' 1=0 is a condition no row meets, so a failure here makes Select return an empty
            ' array.
            Return "1=0"
        End Try
    End Function

    ''' <summary>
    ''' Marks every row matching this form's filter as deleted and leaves other forms' rows
    ''' untouched; an empty table or no match does nothing.
    ''' </summary>
    Public Shared Sub gs_DeleteExistingData(ByRef dtblObject As DataTable, ByRef sFormName As String)
        Try
            With dtblObject
                If .Rows.Count > 0 Then
                    Dim sFilterText As String = gf_FilterText(sFormName)
                    Dim drObject() As DataRow = .Select(sFilterText)

                    If drObject.Length > 0 Then
                        ' Walks the array from the end; Select has already fixed which rows are
                        ' affected, so each one is deleted once.
                        For rPtr = drObject.Length - 1 To 0 Step -1
                            drObject(rPtr).Delete()
                        Next
                    End If
                End If
            End With
        Catch ex As Exception

        End Try
    End Sub

#End Region

#Region "Form Load Functionality"

    ''' <summary>
    ''' Restores the main-table values first and the grid selections from the detail table only when
    ''' blnDetail is True; any exception in either step is swallowed and the form keeps its current
    ''' values.
    ''' </summary>
    Public Shared Sub FormLoad_PreviousFormSetting(ByRef inForm As Form, ByRef sFormName As String, ByRef blnDetail As Boolean)
        Try
            gf_FindFormControl(inForm, sFormName)
            If blnDetail = True Then gf_FindFormControlDGV(inForm, sFormName)
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' For each saved row of this form, searches the form for a control with the stored
    ''' ControlName. Only top-level controls that hold children go to the recursive overload, which
    ''' then checks their children by type.
    ''' </summary>
    Public Shared Sub gf_FindFormControl(ByRef inForm As Form, ByRef sFormName As String) ' to loop through the controls
        Try
            Dim dtblReportMain As New DataTable
            Dim dtblObject() As DataRow
            Dim sFilterText As String

            Dim sControlName As String, sConditionColumnName As String, sValue As String
            Dim ctrl As Control

            dtblReportMain = gf_retrieveDataSetTable(True)

            With dtblReportMain

                If .Rows.Count > 0 Then
                    sFilterText = gf_FilterText(sFormName)
                    dtblObject = .Select(sFilterText)

                    If dtblObject.Length > 0 Then
                        ' The control tree is walked once per saved row, so with r rows and c
                        ' controls the cost grows as r times c.
                        For rPtr = 0 To dtblObject.Length - 1
                            sControlName = IsDBStrNull(dtblObject(rPtr).Item("ControlName"))
                            sConditionColumnName = IsDBStrNull(dtblObject(rPtr).Item("ConditionColumnName"))
                            sValue = IsDBStrNull(dtblObject(rPtr).Item("Value"))

                            For Each ctrl In inForm.Controls
                                If ctrl.Controls.Count > 0 Then ' if it is a container
                                    gf_FindFormControl(ctrl, sControlName, sConditionColumnName, sValue)
                                End If
                            Next

                        Next
                    End If
                End If
            End With

        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Matches by Name inside one container and writes the stored text into the control. Check
    ''' boxes and radio buttons get CBool of the text, so a stored True or False restores their
    ''' state; any other text makes CBool throw, and the caller's Catch then ends the whole restore.
    ''' </summary>
    Private Shared Sub gf_FindFormControl(ByRef ctrl As Control, ByRef sControlName As String, ByRef sConditionColumnName As String, ByRef sControlValue As String) ' to loop through the controls
        Dim chk1 As System.Windows.Forms.CheckBox
        Dim rad As System.Windows.Forms.RadioButton
        Dim cbo As FMerge_LookUp
        Dim txt As FMerge_TextBox

        For Each ctrl In ctrl.Controls
            Select Case True
                Case TypeOf ctrl Is System.Windows.Forms.CheckBox
                    If ctrl.Name = sControlName Then
                        chk1 = ctrl
                        chk1.Checked = CBool(sControlValue)
                    End If
                Case TypeOf ctrl Is System.Windows.Forms.RadioButton
                    If ctrl.Name = sControlName Then
                        rad = ctrl
                        rad.Checked = CBool(sControlValue)
                    End If
                Case TypeOf ctrl Is FMerge_LookUp
                    If ctrl.Name = sControlName Then
                        cbo = ctrl
                        ' An empty stored value clears the lookup; otherwise ReturnID gets the
                        ' value together with the column name it was saved under by
                        ' gs_AsignFMerge_LookUpData.
                        If sControlValue = "" Then
                            cbo.Text = ""
                        Else
                            cbo.ReturnID(sControlValue, sConditionColumnName)
                        End If
                    End If
                Case TypeOf ctrl Is FMerge_TextBox
                    If ctrl.Name = sControlName Then
                        txt = ctrl
                        txt.Text = IsDBStrNull(sControlValue)
                    End If
                ' Controls of other types are searched only when they contain children, which
                ' reaches nested containers at any depth.
                Case Else
                    If ctrl.Controls.Count > 0 Then
                        gf_FindFormControl(ctrl, sControlName, sConditionColumnName, sControlValue)
                    End If

            End Select
        Next
    End Sub

    ''' <summary>
    ''' Reads ControlName, ConditionColumnName and ImpactColumnName from the first matching detail
    ''' row only, so all saved rows of a form apply to one grid; the full row array is passed down
    ''' for the value comparison.
    ''' </summary>
    Public Shared Sub gf_FindFormControlDGV(ByRef inForm As Form, ByRef sFormName As String) ' to loop through the controls

        Try
            Dim dtblReportDetail As New DataTable
            Dim dtblObject() As DataRow
            Dim sFilterText As String
            Dim sConditionColumnName As String, sImpactColumnName As String
            Dim ctrl As Control
            Dim sControlName As String

            dtblReportDetail = gf_retrieveDataSetTable(False)

            With dtblReportDetail ' retrieved from report detail
                If .Rows.Count > 0 Then
                    sFilterText = gf_FilterText(sFormName)
                    dtblObject = .Select(sFilterText)

                    If dtblObject.Length > 0 Then

                        sControlName = IsDBStrNull(dtblObject(0).Item("ControlName"))
                        sConditionColumnName = IsDBStrNull(dtblObject(0).Item("ConditionColumnName"))
                        sImpactColumnName = IsDBStrNull(dtblObject(0).Item("ImpactColumnName"))

                        For Each ctrl In inForm.Controls
                            If ctrl.Controls.Count > 0 Then ' if it is a container
                                gf_FindFormControlDGV(ctrl, sControlName, dtblObject, sConditionColumnName, sImpactColumnName)
                            End If
                        Next

                    End If
                End If
            End With

        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Searches one container recursively for the grid whose Name matches and hands it to the
    ''' overload that marks its rows.
    ''' </summary>
    Private Shared Sub gf_FindFormControlDGV(ByRef ctrl As Control, ByRef sControlName As String, ByRef drObject() As DataRow, ByRef sConditionColumnName As String, ByRef sImpactColumnName As String) ' to loop through the controls
        Dim dgControls As FMerge_DataGridViewEntry

        For Each ctrl In ctrl.Controls
            Select Case True
                Case TypeOf ctrl Is FMerge_DataGridViewEntry
                    If ctrl.Name = sControlName Then
                        dgControls = ctrl

                        gf_FindFormControlDGV(dgControls, drObject, sConditionColumnName, sImpactColumnName) ' for datagridview of impact
                        ctrl = dgControls
                    End If
                Case Else
                    If ctrl.Controls.Count > 0 Then gf_FindFormControlDGV(ctrl, sControlName, drObject, sConditionColumnName, sImpactColumnName)
            End Select
        Next
    End Sub

    ''' <summary>
    ''' Resets the impact column to False on every row, then sets it True on each row whose
    ''' condition cell equals a saved ConditionColumnValue. For saved values A and C and grid rows
    ''' A, B, C, the impact cells become True, False, True. A column name missing from the grid
    ''' throws, and the public caller swallows it.
    ''' </summary>
    Private Shared Sub gf_FindFormControlDGV(ByRef dgControls As FMerge_DataGridViewEntry, ByRef drObject() As DataRow, ByRef sConditionColumnName As String, ByRef sImpactColumnName As String) ' to loop through the controls

        With dgControls
            If .Rows.Count > 0 Then

                For iCountRow = 0 To .Rows.Count - 1
                    .Rows(iCountRow).Cells(sImpactColumnName).Value = False
                Next

                For iCountRow = 0 To .Rows.Count - 1
                    For iCountArray = 0 To drObject.Length - 1
                        If IsDBStrNull(.Rows(iCountRow).Cells(sConditionColumnName).Value) = IsDBStrNull(drObject(iCountArray).Item("ConditionColumnValue")) Then
                            .Rows(iCountRow).Cells(sImpactColumnName).Value = True
                        End If
                    Next
                Next
            End If
        End With


    End Sub

#End Region

#Region "Save Functionality"

    ''' <summary>
    ''' objControl is typed Object so that CheckBox and RadioButton, which have no common base with
    ''' a Checked member, can both be read through late binding. The Boolean goes into the String
    ''' column Value as True or False, which CBool turns back on load.
    ''' </summary>
    Private Shared Sub gs_AsignCheckBoxRadioButtonData(ByRef objControl As Object, ByRef dtblReportMain As DataTable, ByRef iRowIndex As Integer)
        Try
            With dtblReportMain
                .Rows(iRowIndex)("ControlName") = objControl.Name
                .Rows(iRowIndex)("ConditionColumnName") = ""
                .Rows(iRowIndex)("Value") = objControl.Checked
            End With
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' A blank lookup is stored as an empty string, which clears the control on load. Otherwise the
    ''' value is read with the column name, and that name goes into ConditionColumnName for ReturnID
    ''' to use later.
    ''' </summary>
    Private Shared Sub gs_AsignFMerge_LookUpData(ByRef objLookUp As Object, ByRef dtblReportMain As DataTable, ByRef iRowIndex As Integer, ByRef sConditionColumnName As String)
        Try
            With dtblReportMain
                .Rows(iRowIndex)("ControlName") = objLookUp.Name
                .Rows(iRowIndex)("ConditionColumnName") = sConditionColumnName

                If objLookUp.Text.Trim = "" Then
                    .Rows(iRowIndex)("Value") = ""
                Else
                    .Rows(iRowIndex)("Value") = objLookUp.Text(sConditionColumnName)
                End If
            End With
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Text boxes store no condition column; their Text, passed through IsDBStrNull, is written
    ''' back to Text on load.
    ''' </summary>
    Private Shared Sub gs_AsignFMerge_TextBoxData(ByRef objTxt As Object, ByRef dtblReportMain As DataTable, ByRef iRowIndex As Integer)
        Try
            With dtblReportMain
                .Rows(iRowIndex)("ControlName") = objTxt.Name
                .Rows(iRowIndex)("ConditionColumnName") = ""
                .Rows(iRowIndex)("Value") = IsDBStrNull(objTxt.Text)
            End With
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Appends one detail row per grid row whose impact cell is True and copies that row's
    ''' condition cell as ConditionColumnValue; existing detail rows for the form stay in place. The
    ''' key columns come from the same globals that gf_FilterText uses, so these rows are found
    ''' again on load.
    ''' </summary>
    Private Shared Sub gf_SaveDataTableDetail(ByRef objDGV As FMerge_DataGridViewEntry, ByRef sImpactColumnName As String, _
                                              ByRef dtblReportDetail As DataTable, ByRef sFormName As String, _
                                              ByRef sConditionColumnName As String)
        Try
            With objDGV
                If .Rows.Count > 0 Then

                    For iCount = 0 To .Rows.Count - 1
                        If .Rows(iCount).Cells(sImpactColumnName).Value = True Then
                            Dim iOuterLoop As Integer
                            dtblReportDetail.Rows.Add()
                            ' The row just added is the last one, so its index is the row count
                            ' minus one.
                            iOuterLoop = dtblReportDetail.Rows.Count - 1

                            dtblReportDetail.Rows(iOuterLoop)("IsNetwork") = bIsNetwork
                            dtblReportDetail.Rows(iOuterLoop)("GroupCode") = gCompanyCode
                            dtblReportDetail.Rows(iOuterLoop)("FormName") = sFormName
                            dtblReportDetail.Rows(iOuterLoop)("ControlName") = objDGV.Name
                            dtblReportDetail.Rows(iOuterLoop)("ConditionColumnName") = sConditionColumnName
                            dtblReportDetail.Rows(iOuterLoop)("ConditionColumnValue") = .Rows(iCount).Cells(sConditionColumnName).Value
                            dtblReportDetail.Rows(iOuterLoop)("ImpactColumnName") = sImpactColumnName

                        End If


                    Next

                End If
            End With
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Replaces this form's main rows with seven new ones in a fixed order: three radio buttons,
    ''' two entity lookups and two check boxes. Order does not matter on load, which matches by
    ''' ControlName. The table changes only in memory until gf_SaveDataSet is called, and any
    ''' exception here goes to gclsError.gf_ErrorHandler instead of being swallowed.
    ''' </summary>
    Public Shared Sub gs_Save_Rpt_NotesJournal_ErrorTrackV2(ByRef sFormName As String, _
                                                        ByRef rdYearToPeriod As RadioButton, ByRef rdYearToQuarter As RadioButton, ByRef rdYearToDate As RadioButton, _
                                                        ByRef cboGroup As FMerge_LookUp, ByRef cboEntity As FMerge_LookUp, _
                                                        ByRef chkAllGroupNEntity As CheckBox, ByRef chkAllEntity As CheckBox)

        Try
            Dim dtblReportMain As New DataTable
            Dim iOuterLoop As Integer = 0

            dtblReportMain = gf_retrieveDataSetTable(True)
            ' Clearing first keeps one row per control; without it each save would add another
            ' seven rows for the same form.
            gs_DeleteExistingData(dtblReportMain, sFormName)

            With dtblReportMain

                ' Each pass adds a row and fills the three key columns, then the Select Case lets
                ' a helper fill ControlName, ConditionColumnName and Value at the same index.
                For iCount = 1 To 7
                    .Rows.Add()
                    iOuterLoop = .Rows.Count - 1
                    .Rows(iOuterLoop)("IsNetwork") = bIsNetwork
                    .Rows(iOuterLoop)("GroupCode") = gCompanyCode
                    .Rows(iOuterLoop)("FormName") = sFormName

                    Select Case iCount
                        Case 1
                            gs_AsignCheckBoxRadioButtonData(rdYearToPeriod, dtblReportMain, iOuterLoop)
                        Case 2
                            gs_AsignCheckBoxRadioButtonData(rdYearToQuarter, dtblReportMain, iOuterLoop)
                        Case 3
                            gs_AsignCheckBoxRadioButtonData(rdYearToDate, dtblReportMain, iOuterLoop)
                        Case 4
                            gs_AsignFMerge_LookUpData(cboGroup, dtblReportMain, iOuterLoop, "Fin_Entity_Main_Code")
                        Case 5
                            gs_AsignFMerge_LookUpData(cboEntity, dtblReportMain, iOuterLoop, "Fin_Entity_Main_Code")
                        Case 6
                            gs_AsignCheckBoxRadioButtonData(chkAllGroupNEntity, dtblReportMain, iOuterLoop)
                        Case 7
                            gs_AsignCheckBoxRadioButtonData(chkAllEntity, dtblReportMain, iOuterLoop)
                    End Select
                Next

            End With

        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, True)
        End Try
    End Sub

    ''' <summary>
    ''' Follows the same delete-then-append pattern with three rows: the entity lookup, the level
    ''' lookup and the remove-zero check box, each reloaded later by matching its Name.
    ''' </summary>
    Public Shared Sub gs_Save_Rpt_Reports_TB(ByRef sFormName As String, _
                                                        ByRef cboEntity As FMerge_LookUp, _
                                                        ByRef cboLevel As FMerge_LookUp, ByRef chkRemoveZero As CheckBox, _
                                                        ByRef inForm As Form)
        Try
            Dim dtblReportMain As New DataTable
            Dim dtblReportDetail As New DataTable
            Dim iOuterLoop As Integer = 0

            dtblReportMain = gf_retrieveDataSetTable(True)
            gs_DeleteExistingData(dtblReportMain, sFormName)

            With dtblReportMain

                For iCount = 1 To 3
                    .Rows.Add()
                    iOuterLoop = .Rows.Count - 1
                    .Rows(iOuterLoop)("IsNetwork") = bIsNetwork
                    .Rows(iOuterLoop)("GroupCode") = gCompanyCode
                    .Rows(iOuterLoop)("FormName") = sFormName

                    Select Case iCount
                        Case 1
                            gs_AsignFMerge_LookUpData(cboEntity, dtblReportMain, iOuterLoop, "Fin_Entity_Main_Code")
                        Case 2
                            ' Each lookup records its own column name, so on load ReturnID
                            ' restores cboLevel by ParameterID rather than by the entity code.
                            gs_AsignFMerge_LookUpData(cboLevel, dtblReportMain, iOuterLoop, "ParameterID")
                        Case 3
                            gs_AsignCheckBoxRadioButtonData(chkRemoveZero, dtblReportMain, iOuterLoop)
                    End Select
                Next

            End With

        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, True)
        End Try
    End Sub

#End Region

End Class
