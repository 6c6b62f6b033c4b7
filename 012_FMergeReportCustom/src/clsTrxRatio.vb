' Backs a ratio-analysis report screen. It loads ratio report definitions into a grid where rows
' can be selected, sets up a pair of account-code lookups, and reads and saves ratio detail rows
' through stored procedures. It also checks the screen's inputs before they are used. The SQL text
' queries filter by the shared clsData.GroupId, and saves carry clsData.intLoginId. Validation
' messages go onto an ErrorProvider that the caller supplies, and each working method catches its
' own exceptions and reports failure as False, Nothing or an empty string instead of throwing.
Imports FMergeBusiness
Imports DrateTix
Imports System.Data.SqlClient

Public Class clsTrxRatio
    Inherits clsData


#Region "Functions"

    ''' <summary>
    ''' The parameterless overrides have empty bodies, so each returns its type's default value
    ''' (False or Nothing); the screen's work goes through the overloads below.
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


    ''' <summary>
    ''' Sends one ratio detail row to Finproc_Trx_Ratio_Detail_Update, stamped with the shared login
    ''' id. It returns True once the call completes, and any exception, from the database or from
    ''' converting a value, is swallowed and returned as False.
    ''' </summary>
    Public Overloads Function gf_SaveRecord(ByRef intReport As Integer, ByRef intRow As String, ByRef strGroup As String, ByRef strFromCode As String, ByRef strToCode As String) As Boolean

        Dim prmRatioReport As SqlParameter
        Dim prmRatioRow As SqlParameter
        Dim prmRatioGroup As SqlParameter
        Dim prmFromCOA As SqlParameter
        Dim prmToCOA As SqlParameter
        Dim prmLoginId As SqlParameter
        Dim strSPName As String
        Try
            strSPName = "Finproc_Trx_Ratio_Detail_Update"

            prmRatioReport = New SqlParameter("@Fin_RatioReport", SqlDbType.Int)
            prmRatioRow = New SqlParameter("@RatioRow", SqlDbType.Int)
            prmRatioGroup = New SqlParameter("@RatioGroup", SqlDbType.NVarChar)
            ' Only the from-code parameter is given an explicit size of 10 characters; the others
            ' take their size from the value assigned.
            prmFromCOA = New SqlParameter("@FromCOA", SqlDbType.NVarChar, 10)
            prmToCOA = New SqlParameter("@ToCOA", SqlDbType.NVarChar)
            prmLoginId = New SqlParameter("@LoginId", SqlDbType.NVarChar)

            prmRatioReport.Value = intReport
            prmRatioRow.Value = intRow
            prmRatioGroup.Value = strGroup
            prmFromCOA.Value = strFromCode
            prmToCOA.Value = strToCode
            prmLoginId.Value = clsData.intLoginId

            ' All six parameters are passed together to the shared connection helper; the
            ' procedure receives them by name.
            clsConnection.gf_ExecuteStoredProcedure(True, CommandType.StoredProcedure, strSPName, prmRatioReport, prmRatioRow, prmRatioGroup, prmFromCOA, prmToCOA, prmLoginId)
            Return True
        Catch ex As Exception
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Binds the grid to the Trx_Ratio_Main rows whose Ratio_Rpt_Group matches strParent for the
    ''' current group, sorted by sequence and then description. It hides every data column except
    ''' the description and appends a Select checkbox column and an Edit button column.
    ''' </summary>
    Public Overloads Function gf_IntializeForm(ByRef dgObject As DrateTix.FMerge_DataGridViewEntry, ByRef strParent As String) As Boolean
        Try
            Dim checkBoxCol As New DataGridViewCheckBoxColumn
            With checkBoxCol
                .HeaderText = "Select"
                .Name = "Select"
                .ThreeState = False
                .ReadOnly = False
            End With

            Dim btn As New DataGridViewButtonColumn
            With btn
                .HeaderText = "Edit"
                .Name = "Edit"
                .Text = "Edit"
                .UseColumnTextForButtonValue = True
                .DataPropertyName = "Edit"
            End With

            Dim strSQL As String
            Dim ds As DataSet

            ' Apostrophes in strParent are doubled so a value such as O'Neil stays inside its
            ' string literal.
            strSQL = "SELECT * FROM Trx_Ratio_Main WITH (NOLOCK) WHERE Ratio_Rpt_Group='" & Replace(strParent, "'", "''") & "' AND GroupCode='" & clsData.GroupId & "' ORDER BY Ratio_Rpt_Sequence,Ratio_Rpt_Description"


            ds = clsConnection.gf_ExecuteDataset(strSQL)
            With dgObject
                ' The DataSource must be set before the Columns lookups below, because the named
                ' data columns only exist once the table is bound.
                .DataSource = ds.Tables(0)

                .Columns("Fin_RatioReport").Visible = False
                .Columns("GroupCode").Visible = False
                .Columns("Ratio_Rpt_Code").Visible = False
                .Columns("Ratio_Rpt_Name").Visible = False
                .Columns("Ratio_Rpt_Sequence").Visible = False
                .Columns("Ratio_Rpt_Formula").Visible = False
                .Columns("Ratio_Rpt_Group").Visible = False
                .Columns("Ratio_Rpt_Type").Visible = False
                .Columns("LoginId").Visible = False
                .Columns("Fin_UpdateTimeStamp").Visible = False

                .Columns("Ratio_Rpt_Name").HeaderText = "Name"
                ' Name is given a header but stays hidden, so Description is the only visible data
                ' column.
                .Columns("Ratio_Rpt_Name").Visible = False

                .Columns("Ratio_Rpt_Description").HeaderText = "Description"
                .Columns("Ratio_Rpt_Description").Width = 130
                .Columns("Ratio_Rpt_Description").ReadOnly = True

                ' The checkbox and button columns are added after binding, so they appear to the
                ' right of the data columns. gf_Validate later reads the Select cells by this
                ' name.
                .Columns.Add(checkBoxCol)
                .Columns("Select").Width = 70

                .Columns.Add(btn)
                .Columns("Edit").Width = 20
            End With
            Return True


        Catch ex As Exception
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Gives both lookups the same level-four chart-of-accounts query for the current group,
    ''' returning COA_Code. cboFrom is configured first and cboTo copies each setting from it, so
    ''' the two lists always match.
    ''' </summary>
    Public Overloads Function gf_IntializeForm(ByRef cboFrom As DrateTix.FMerge_LookUp, ByRef cboTo As DrateTix.FMerge_LookUp) As Boolean
        Try
            With cboFrom
                .ConnectionString = clsConnection.strConnection

                ' The inner joins keep only level-four accounts that link through levels three,
                ' two and one.
                .SetQuerry = "SELECT " & _
                                "M_COA_LevelFour.Fin_COA_Code, " & _
                                "M_COA_LevelFour.COA_Code, " & _
                                "M_COA_LevelFour.Description " & _
                            "FROM " & _
                                "M_COA_LevelFour WITH (NOLOCK) " & _
                                    "INNER JOIN M_COA_LevelThree WITH (NOLOCK) ON " & _
                                        "     M_COA_LevelFour.Fin_COA_LevelThree_Code = M_COA_LevelThree.Fin_COA_LevelThree_Code " & _
                                    "     INNER JOIN M_COA_LevelTwo WITH (NOLOCK) ON " & _
                                        "     M_COA_LevelThree.Fin_COA_LevelTwo_Code = M_COA_LevelTwo.Fin_COA_LevelTwo_Code " & _
                                    "     INNER JOIN M_COA_LevelOne WITH (NOLOCK) ON " & _
                                        "     M_COA_LevelTwo.Fin_COA_LevelOne_Code = M_COA_LevelOne.Fin_COA_LevelOne_Code"
                ' The ORDER BY is carried inside the where clause so it follows the appended
                ' filter. Casting to NUMERIC sorts code 9 before code 10, while text order would
                ' put "10" first.
                .WhereClause = "WHERE M_COA_LevelFour.GroupCode = '" & clsData.GroupId & "' ORDER BY CAST(COA_Code as NUMERIC)"
                .ReturnValue = "COA_Code"
                .assemblyName = "ObreRix"
                .AddFormName = "M_COA_LevelFour"
            End With
            cboTo.ConnectionString = cboFrom.ConnectionString
            cboTo.SetQuerry = cboFrom.SetQuerry
            cboTo.WhereClause = cboFrom.WhereClause
            cboTo.ReturnValue = cboFrom.ReturnValue
            cboTo.assemblyName = cboFrom.assemblyName
            cboTo.AddFormName = cboFrom.AddFormName
            ' Text validation is switched off on both lookups only after the copy, so it is set on
            ' each one directly.
            cboFrom.AllowTextValidating = False
            cboTo.AllowTextValidating = False
            Return True

        Catch ex As Exception
        End Try
    End Function

    ''' <summary>
    ''' Returns the detail rows for one ratio report from Finproc_Trx_Ratio_Detail_Select, with the
    ''' row argument fixed at 0. It returns Nothing if the call throws.
    ''' </summary>
    Public Overloads Function gf_IntializeForm(ByRef intFinCode As Integer) As System.Data.DataSet

        Dim ds As DataSet
        Dim prmRatioReport As SqlParameter
        Dim prmRatioRow As SqlParameter
        Dim strSPName As String

        Try
            strSPName = "Finproc_Trx_Ratio_Detail_Select"

            prmRatioReport = New SqlParameter("@Fin_RatioReport", SqlDbType.Int)
            prmRatioRow = New SqlParameter("@RatioRow", SqlDbType.Int)

            prmRatioReport.Value = intFinCode
            prmRatioRow.Value = 0

            ds = clsConnection.gf_ExecuteStoredProcedureDataSet(CommandType.StoredProcedure, "Finproc_Trx_Ratio_Detail_Select", prmRatioReport, prmRatioRow)

            Return ds
        Catch ex As Exception
            Return Nothing
        End Try
    End Function

    ''' <summary>
    ''' Full screen check. The period check runs first, then it requires a group or an entity, then
    ''' a level. It stops at the first failure and flags that control on the ErrorProvider.
    ''' </summary>
    Public Overloads Function gf_Validate(ByRef ErrorProvider As ErrorProvider, ByRef cboFromPeriod As FMerge_LookUp, ByRef cboToPeriod As FMerge_LookUp, ByRef lblFromPeriod As Label, ByRef lblToPeriod As Label, ByRef cboGroup As FMerge_LookUp, ByRef cboEntity As FMerge_LookUp, ByRef cboLevel As FMerge_LookUp) As Boolean
        Try
            gf_Validate = True

            ErrorProvider.Clear()
            ' The private overload clears the ErrorProvider again and sets its own error, so only
            ' one message is shown at a time.
            If Not gf_Validate(ErrorProvider, cboFromPeriod, cboToPeriod, lblFromPeriod, lblToPeriod) Then
                gf_Validate = False
                GoTo exitproc
            End If

            ' The group is reported missing only when the entity is also blank; filling either one
            ' satisfies this rule.
            If cboGroup.Text.Trim = "" Then
                If cboEntity.Text.Trim = "" Then
                    ErrorProvider.SetError(cboGroup, clsError.resourcesError.GetString("InvalidGroup"))
                    gf_Validate = False
                    GoTo exitproc
                End If
            End If
            If cboLevel.Text.Trim = "" Then
                ErrorProvider.SetError(cboLevel, clsError.resourcesError.GetString("InvalidLevel"))
                gf_Validate = False
                GoTo exitproc
            End If


exitproc:
            Exit Function
        Catch ex As Exception
            gf_Validate = False
        End Try
    End Function

    ''' <summary>
    ''' Both periods must be chosen, and the to-period's start date must not come before the
    ''' from-period's start date. The error message is built from the two label captions, for
    ''' example "To period must be greater than or equal to from period".
    ''' </summary>
    Private Overloads Function gf_Validate(ByRef ErrorProvider As ErrorProvider, ByRef cboFromPeriod As FMerge_LookUp, ByRef cboToPeriod As FMerge_LookUp, ByRef lblFromPeriod As Label, ByRef lblToPeriod As Label) As Boolean
        Dim strFromDate As String
        Dim strToDate As String
        Dim strMsg As String

        Try
            gf_Validate = True

            ErrorProvider.Clear()
            If cboFromPeriod.Text.Trim = "" Then
                ErrorProvider.SetError(cboFromPeriod, clsError.resourcesError.GetString("InvalidPeriod"))
                gf_Validate = False
                GoTo exitproc
            End If

            If cboToPeriod.Text.Trim = "" Then
                ErrorProvider.SetError(cboToPeriod, clsError.resourcesError.GetString("InvalidPeriod"))
                gf_Validate = False
                GoTo exitproc
            End If

            ' Each period is turned into its start date from M_Period; an empty string means no
            ' matching row or a failed query.
            strFromDate = gf_RetrieveRecord(cboFromPeriod)
            strToDate = gf_RetrieveRecord(cboToPeriod)
            strMsg = lblToPeriod.Text & " must be greater than or equal to " & lblFromPeriod.Text.ToLower

            ' If either date lookup came back empty, the to-period is flagged with the same
            ' ordering message, so unknown periods also fail.
            If strFromDate <> "" And strToDate <> "" Then
                ' CDate parses the day-month-name-year text produced by style 106, so the
                ' comparison is by date and not by text.
                If CDate(strFromDate) > CDate(strToDate) Then
                    ErrorProvider.SetError(cboToPeriod, strMsg)
                    gf_Validate = False
                    GoTo exitproc
                End If
            Else
                ErrorProvider.SetError(cboToPeriod, strMsg)
                gf_Validate = False
                GoTo exitproc
            End If

exitproc:
            Exit Function
        Catch ex As Exception
            gf_Validate = False
        End Try
    End Function

    ''' <summary>
    ''' Passes when at least one grid row has its Select checkbox ticked, and otherwise flags the
    ''' grid with the InvalidReportFormat message.
    ''' </summary>
    Public Overloads Function gf_Validate(ByRef ErrorProvider As ErrorProvider, ByRef dgReportList As FMerge_DataGridViewEntry) As Boolean
        Dim I As Integer
        Dim intRowSelected As Integer

        Try
            gf_Validate = True
            ErrorProvider.Clear()

            intRowSelected = 0
            With dgReportList
                For I = 0 To .RowCount - 1
                    If .Rows(I).Cells("Select").Value = True Then
                        intRowSelected = intRowSelected + 1
                        ' The loop stops at the first ticked row, so the count only ever reaches 0
                        ' or 1 and serves as a yes/no flag.
                        Exit For
                    End If
                Next
            End With

            If intRowSelected = 0 Then
                ErrorProvider.SetError(dgReportList, clsError.resourcesError.GetString("InvalidReportFormat"))
                gf_Validate = False
                GoTo exitproc
            End If


exitproc:
            Exit Function
        Catch ex As Exception
            gf_Validate = False
        End Try
    End Function

    ''' <summary>
    ''' Looks up the start date of the lookup's Fin_Period_Code in M_Period for the current group.
    ''' CONVERT style 106 returns it as day, abbreviated month and year text, padded to 30
    ''' characters.
    ''' </summary>
    Private Overloads Function gf_RetrieveRecord(ByRef cboPeriod As DrateTix.FMerge_LookUp) As String
        Dim ds As New DataSet
        Dim strSQL As String

        Try
            gf_RetrieveRecord = ""

            strSQL = "SELECT " & _
                                    "CONVERT(CHAR(30), StartDate, 106) AS StartDate " & _
                                "FROM " & _
                                    "M_Period WITH (NOLOCK) " & _
                                "WHERE " & _
                                    "GroupCode = '" & GroupId & "' " & _
                                    "AND Fin_Period_Code = '" & Replace(cboPeriod.Text("Fin_Period_Code"), "'", "''") & "'"

            ds = clsConnection.gf_ExecuteDataset(strSQL)
            With ds
                ' If there are no tables or no rows, the result stays empty, and callers treat
                ' that as a failed lookup.
                If .Tables.Count > 0 Then
                    With .Tables(0)
                        If .Rows.Count > 0 Then
                            gf_RetrieveRecord = .Rows(0).Item("StartDate")
                        End If
                    End With
                End If
            End With

        Catch ex As Exception
            gf_RetrieveRecord = ""
        End Try
    End Function

    ''' <summary>
    ''' Asks whether the user's group may save the RatioAnalysis form. The earlier True is always
    ''' replaced by that answer, and an error is passed to the shared error handler and gives False.
    ''' </summary>
    Public Function gf_ValidateUserSecurities() As Boolean
        Try
            gf_ValidateUserSecurities = True

            gf_ValidateUserSecurities = gf_ValidateAllowSaveForm("RatioAnalysis", UserGroupId)

        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, False)

            gf_ValidateUserSecurities = False
        End Try
    End Function

#End Region


End Class
