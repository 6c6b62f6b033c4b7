#Region "Imports"

Imports System.Data.SqlClient
Imports FMergeBusiness
Imports FMergeBusiness.clsRoutines
Imports FMergeBusiness.clsExtended

#End Region

Public Class clsMXBRLLinkageCOA
    Inherits FMergeBusiness.clsData

#Region "Variables Definitions"
#End Region

#Region "ADO.NET Routines"

    Public Overrides Function gf_DeleteRecord() As Boolean
        'This function is not implementd in current class. Use gf_DeleteRecord method instead.
        ' DO NOT DELETE THE FUNCTION
    End Function

    Public Overrides Function gf_IntializeForm() As Boolean
        'This function is not implementd in current class. Use gf_IntializeForm() method instead.
        ' DO NOT DELETE THE FUNCTION
    End Function

    Public Overrides Function gf_RetrieveRecord() As DataSet
        'This function is not implementd in current class. Use gf_RetrieveRecord method instead.
        Return Nothing
        ' DO NOT DELETE THE FUNCTION
    End Function

    Public Overrides Function gf_SaveRecord() As Boolean
        'This function is not implementd in current class. Use gf_SaveRecord() method instead.
        ' DO NOT DELETE THE FUNCTION
    End Function

    Public Overrides Function gf_Validate() As Boolean
        'This function is not implementd in current class. Use gf_Validate() method instead.
        ' DO NOT DELETE THE FUNCTION
    End Function

    ''' <summary>
    ''' Initialize the form controls
    ''' </summary>
    ''' <param name="dgvSummary"> Summary Datagridview Control</param>
    ''' <param name="cboObreRixSource"> ObreRixSource LookUp Control</param>
    ''' <param name="cboCOAFrom"> COA From LookUp Control</param>
    ''' <param name="cboCOATo"> COA To LookUp Control</param>
    ''' <param name="cboXBRLSet"> XBRL Set LookUp Control</param>
    ''' <param name="cboNature"> Nature LookUp Control</param>
    ''' <param name="cboValueType"> ValueType LookUp Control</param>
    ''' <param name="dgvEntities"> Entity Datagridview</param>
    ''' <returns>True or False</returns>
    Public Overloads Function gf_IntializeForm(ByRef dgvSummary As DrateTix.FMerge_DataGridView_Ext, ByRef cboObreRixSource As DrateTix.FMerge_LookUp, ByRef cboCOAFrom As DrateTix.FMerge_LookUp, ByRef cboCOATo As DrateTix.FMerge_LookUp, ByRef cboXBRLSet As DrateTix.FMerge_LookUp, ByRef cboNature As DrateTix.FMerge_LookUp, ByRef cboValueType As DrateTix.FMerge_LookUp, ByRef dgvEntities As DrateTix.FMerge_DataGridViewEntry) As Boolean

        'To initialize form control
        Try

            Dim objDs As New DataSet
            Dim sSqlString As String

            'Define dataset sql string
            sSqlString = _
                "SELECT Fin_XBRL_LinkageCode, Code, A.Description, ObreRixSource" & _
                    ", B.Description AS ObreRix " & _
                "FROM M_XBRL_Linkage_Main A WITH (NOLOCK) INNER JOIN M_SystemParameter B WITH (NOLOCK) ON " & _
                    "ObreRixSource = ParameterID " & _
                "WHERE GroupCode = '" & clsData.GroupId & "' AND " & _
                    "ObreRixSource IN (1,2) AND ParameterType = 'XBRLType' " & _
                "ORDER BY ObreRixSource, Code"

            'Execute the sql string and return result as dataset
            objDs = clsConnection.gf_ExecuteDataset(sSqlString)

            With dgvSummary.dgvData
                .Columns.Clear()

                .AutoSize = False
                .AutoSizeColumnsMode = DataGridViewAutoSizeColumnsMode.None
                .AutoSizeRowsMode = DataGridViewAutoSizeRowsMode.None

                'Populate datasource into datagridview
                .DataSource = objDs.Tables(0)
                .Refresh()

                .Columns("Fin_XBRL_LinkageCode").Visible = False
                .Columns("ObreRixSource").Visible = False

                .Columns("Code").HeaderText = "XBRL Linkage Code"
                .Columns("Code").Width = Len(.Columns("Code").HeaderText) * 12
                .Columns("Description").HeaderText = "XBRL Linkage Description"
                .Columns("ObreRix").HeaderText = "ObreRix Source"

            End With

            'Set properties and datasource for ObreRixSource control
            With cboObreRixSource
                .ConnectionString = clsConnection.strConnection
                .SetQuerry = "SELECT ParameterID, Description FROM M_SystemParameter WITH (NOLOCK)"
                .WhereClause = "WHERE ParameterType = 'XBRLType' AND ParameterID IN (1, 2)"
                .OrderBy = "ORDER BY ParameterID "
                .ReturnValue = "Description"

            End With

            'Initialize Entity grid view
            gf_initializeEntities(dgvEntities)

            'Initialize form controls
            gf_IntializeForm(cboXBRLSet, cboNature, cboValueType)

        Catch objException As Exception
            gclsError.gf_ErrorHandler(objException)
        End Try

    End Function

    ''' <summary>
    ''' Initialize a form controls
    ''' </summary>
    ''' <param name="cboXBRLSet"> XBRLSet Lookup Control</param>
    ''' <param name="cboNature"> Nature Lookup Control</param>
    ''' <param name="cboValueType"> ValueType Lookup Control</param>
    ''' <returns>True or False</returns>
    Public Overloads Function gf_IntializeForm(ByRef cboXBRLSet As DrateTix.FMerge_LookUp, ByRef cboNature As DrateTix.FMerge_LookUp, ByRef cboValueType As DrateTix.FMerge_LookUp) As Boolean

        'To initialize form control
        Try

            'Set properties and datasource for XBRLSet control
            With cboXBRLSet
                .ConnectionString = clsConnection.strConnection
                .SetQuerry = "SELECT Fin_XBRL_Set_Code, Code, Description FROM M_XBRL_Set WITH (NOLOCK)"
                .WhereClause = "WHERE GroupCode = '" & clsData.GroupId & "'"
                .OrderBy = "ORDER BY Code"
                .ReturnValue = "Description"

            End With

            'Set properties and datasource for Nature control
            With cboNature
                .ConnectionString = clsConnection.strConnection
                .SetQuerry = "SELECT ParameterID, Description FROM M_SystemParameter WITH (NOLOCK)"
                .WhereClause = "WHERE ParameterType = 'Report_Custom_Nature'"
                .OrderBy = "ORDER BY ParameterID "
                .ReturnValue = "Description"

            End With

            'Set properties and datasource for ValueType control
            With cboValueType
                .ConnectionString = clsConnection.strConnection
                .SetQuerry = "SELECT ParameterID, Description FROM M_SystemParameter WITH (NOLOCK)"
                .WhereClause = "WHERE ParameterType = 'XBRLValueType'"
                .OrderBy = "ORDER BY ParameterID "
                .ReturnValue = "Description"

            End With

        Catch objException As Exception
            gclsError.gf_ErrorHandler(objException)
        End Try

    End Function

    ''' <summary>
    ''' Initialize the entites gridview
    ''' </summary>
    ''' <param name="dgvEntities">Entity Datagridview</param>
    ''' <returns>True or False</returns>
    Public Function gf_initializeEntities(ByRef dgvEntities As DrateTix.FMerge_DataGridViewEntry) As Boolean

        Try
            Dim objDs As New DataSet
            Dim sSqlString As String

            'Define the entity grid columns
            With dgvEntities
                .Rows.Clear()
                .Columns.Clear()

                .Columns.Insert(0, New DrateTix.FMerge_DataGridViewEntry.FMerge_TextBox)
                .Columns(0).HeaderText = "Group/Entity"
                .Columns(0).Name = "Entity"
                .Columns(0).Tag = "Fin_Entity_Main_Code"
                .Columns(0).Width = Len(.Columns(0).HeaderText) * 5
                .Columns(0).ReadOnly = True

                .Columns.Insert(1, New DataGridViewTextBoxColumn)
                .Columns(1).HeaderText = "Etype"
                .Columns(1).Width = Len(.Columns(1).HeaderText) * 8
                .Columns(1).Name = "Etype"
                .Columns(1).Visible = False

                .Columns.Insert(2, New DrateTix.FMerge_DataGridViewEntry.LookupColumn)
                .Columns(2).HeaderText = "XBRL Section"
                .Columns(2).Name = "Section"
                .Columns(2).Tag = "Fin_XBRL_Section_Code"
                .Columns(2).Width = Len(.Columns(2).HeaderText) * 36

                .Columns.Insert(3, New DrateTix.FMerge_DataGridViewEntry.LookupColumn)
                .Columns(3).HeaderText = "XBRL Item"
                .Columns(3).Name = "XBRLItem"
                .Columns(3).Tag = "Fin_XBRL_Item_Code"
                .Columns(3).Width = Len(.Columns(3).HeaderText) * 36
                .Columns(3).ReadOnly = True
                .Columns(3).DefaultCellStyle.BackColor = Color.Beige

                .Columns.Insert(4, New DataGridViewTextBoxColumn)
                .Columns(4).HeaderText = "Element Label"
                .Columns(4).Name = "ElementText"
                .Columns(4).Width = Len(.Columns(4).HeaderText) * 16
                .Columns(4).ReadOnly = True
                .Columns(4).DefaultCellStyle.BackColor = Color.Beige

                .AllowUserToAddRows = False
                .RowHeadersVisible = False
            End With

            'Define dataset sql string
            sSqlString = _
                ";WITH tblTmp(Fin_Entity_Main_Code, Description, Etype) AS " & _
                "    ( " & _
                "        SELECT A.Fin_Entity_Main_Code, B.Description, 1 AS Etype " & _
                "        FROM M_Entity_Main A WITH (NOLOCK) INNER JOIN M_Entity_Details B WITH (NOLOCK) ON " & _
                "             A.Fin_Entity_Main_Code = B.Fin_Entity_Main_Code " & _
                "        WHERE Group_Code = '" & clsData.GroupId & "' AND IsGroup = 1 " & _
                "        UNION ALL " & _
                "        SELECT Fin_Entity_Main_Code, Description, 2 AS Etype FROM M_Entity_Main WITH (NOLOCK) " & _
                "        WHERE Group_Code = '" & clsData.GroupId & "' " & _
                "    ) SELECT Fin_Entity_Main_Code, Description, Etype FROM tblTmp ORDER BY EType, Description"

            objDs = clsConnection.gf_ExecuteDataset(sSqlString)

            With objDs
                If .Tables.Count > 0 Then

                    With .Tables(0)
                        If .Rows.Count > 0 Then
                            dgvEntities.Rows.Add(.Rows.Count)
                            For i As Integer = 0 To .Rows.Count() - 1
                                dgvEntities.Rows(i).Cells("Entity").Value = .Rows(i).Item("Description")
                                dgvEntities.Rows(i).Cells("Entity").Tag = .Rows(i).Item("Fin_Entity_Main_Code")
                                dgvEntities.Rows(i).Cells("Etype").Value = .Rows(i).Item("Etype")
                            Next
                        End If
                    End With

                End If
            End With

        Catch objException As Exception
            gclsError.gf_ErrorHandler(objException)
        End Try

    End Function

    ''' <summary>
    ''' Initialize the COA lookupcontrols
    ''' </summary>
    ''' <param name="cboCOAFrom">COA From lookupcontrol</param>
    ''' <param name="cboCOATo">COA To lookupcontrol</param>
    ''' <param name="cboObreRixSource">ObreRixSource lookupcontrol</param>
    ''' <returns>True or False</returns>
    Public Function gf_IntializeCOALookUp(ByRef cboCOAFrom As DrateTix.FMerge_LookUp, ByRef cboCOATo As DrateTix.FMerge_LookUp, ByRef cboObreRixSource As DrateTix.FMerge_LookUp) As Boolean

        Try

            Dim sObreRixSourceCode As String
            Dim sWhere As String
            Dim sSetQuerry As String
            Dim sWhereClause As String
            Dim sOrderBy As String
            Dim sReturnValue As String

            sObreRixSourceCode = cboObreRixSource.Text("ParameterID")
            sWhere = ""
            'Find out which source of data are choosen
            If sObreRixSourceCode = "1" Then
                sWhere = " AND COA_LevelOne_Code < 60"
            Else
                'Reverse Take Up will take FAR accounting as a source of datas
                sWhere = " AND COA_LevelOne_Code >= 60"
            End If

            'Initialise variables for COA From lookupcontrol
            sSetQuerry = "SELECT Fin_COA_Code, COA_Code, Level4 AS Description FROM ListCOA WITH (NOLOCK) "
            sWhereClause = "WHERE GroupCode = '" & clsData.GroupId & "'" & sWhere
            sOrderBy = "ORDER BY COA_Code"
            sReturnValue = "Description"

            'Set properties and datasource for COA From lookupcontrol
            With cboCOAFrom
                .ConnectionString = clsConnection.strConnection
                .SetQuerry = sSetQuerry
                .WhereClause = sWhereClause
                .OrderBy = sOrderBy
                .ReturnValue = sReturnValue

            End With

            'Set properties and datasource for COA To lookupcontrol
            With cboCOATo
                .ConnectionString = clsConnection.strConnection
                .SetQuerry = sSetQuerry
                .WhereClause = sWhereClause
                .OrderBy = sOrderBy
                .ReturnValue = sReturnValue

            End With

        Catch objException As Exception
        End Try

    End Function

    ''' <summary>
    ''' Initialize XBRL Section lookupcontrol
    ''' </summary>
    ''' <param name="cboXBRLSection">XBRL Section lookupcontrol</param>
    ''' <param name="cboXBRLSet">XBRL Set lookupcontrol</param>
    ''' <param name="cboObreRixSource">ObreRixSource lookupcontrol</param>
    ''' <returns>True or False</returns>
    Public Function gf_IntializeSection(ByRef cboXBRLSection As DrateTix.FMerge_LookUp, ByRef cboXBRLSet As DrateTix.FMerge_LookUp, ByRef cboObreRixSource As DrateTix.FMerge_LookUp) As Boolean

        Try

            'Set properties and datasource for XBRL Section lookupcontrol
            With cboXBRLSection
                .ConnectionString = clsConnection.strConnection
                .SetQuerry = "SELECT A.Fin_XBRL_Section_Code, Code, Description, Fin_XBRL_Set_Code " & _
                    "FROM M_XBRL_SectionMain A WITH (NOLOCK) INNER JOIN M_XBRL_SectionDetail B WITH (NOLOCK) ON " & _
                    "     A.Fin_XBRL_Section_Code = B.Fin_XBRL_Section_Code"
                .WhereClause = "WHERE GroupCode = '" & clsData.GroupId & "' AND Fin_XBRL_Set_Code = '" & cboXBRLSet.Text("Fin_XBRL_Set_Code") & "' AND " & _
                    "      ObreRixSource = '" & cboObreRixSource.Text("ParameterID") & "'"
                .OrderBy = "ORDER BY Code"
                .ReturnValue = "Description"

            End With

        Catch objException As Exception
            gclsError.gf_ErrorHandler(objException)
        End Try

    End Function

    ''' <summary>
    ''' Initialize XBRL Item lookupcontrol
    ''' </summary>
    ''' <param name="cboXBRLItem">XBRL Item lookupcontrol</param>
    ''' <param name="cboXBRLSection">XBRL Section lookupcontrol</param>
    ''' <returns>True or False</returns>
    Public Function gf_IntializeItem(ByRef cboXBRLItem As DrateTix.FMerge_LookUp, ByRef cboXBRLSection As DrateTix.FMerge_LookUp) As Boolean

        Try
            'Set properties and datasource for XBRL item lookupcontrol
            With cboXBRLItem
                .ConnectionString = clsConnection.strConnection
                .SetQuerry = "SELECT Fin_XBRL_Item_Code, Code, Description FROM M_XBRL_Item WITH (NOLOCK)"
                .WhereClause = "WHERE GroupCode = '" & clsData.GroupId & "' AND " & _
                    "      Fin_XBRL_Section_Code = '" & cboXBRLSection.Text("Fin_XBRL_Section_Code") & "'"
                .OrderBy = "ORDER BY Code"
                .ReturnValue = "Description"

            End With

        Catch objException As Exception
            gclsError.gf_ErrorHandler(objException)
        End Try

    End Function

    ''' <summary>
    ''' Define valuetype lookupcontrol default value
    ''' </summary>
    ''' <param name="cboValueType">valuetype lookupcontrol</param>
    ''' <param name="cboXBRLItem">XBRL Item lookupcontrol</param>
    ''' <returns>True or False</returns>
    Public Function gf_IntializeValueTypeDefault(ByRef cboValueType As DrateTix.FMerge_LookUp, ByRef cboXBRLItem As DrateTix.FMerge_LookUp) As Boolean

        Try

            Dim objDs As New DataSet
            Dim sSqlString As String

            'Define dataset sql string
            sSqlString = "SELECT ValueType FROM M_XBRL_Item WITH (NOLOCK) WHERE GroupCode = '" & clsData.GroupId & "' AND Fin_XBRL_Item_Code = '" & _
                cboXBRLItem.Text("Fin_XBRL_Item_Code") & "'"

            'Execute the sql string and return result as dataset
            objDs = clsConnection.gf_ExecuteDataset(sSqlString)

            With objDs
                If .Tables.Count > 0 Then

                    With .Tables(0)
                        If .Rows.Count > 0 Then
                            cboValueType.ReturnID(.Rows(0).Item("ValueType"), "ParameterID")
                        End If
                    End With

                End If
            End With

        Catch objException As Exception
            gclsError.gf_ErrorHandler(objException)
        End Try

    End Function

    ''' <summary>
    ''' Show XBRL Section/Item options based on the clcked column and row
    ''' </summary>
    ''' <param name="dgEntities">Entity Datagridview</param>
    ''' <param name="iClickColumn">The clicked column index</param>
    ''' <param name="iClickRow">The clicked row index</param>
    ''' <param name="cboXBRLSet">XBRLSet lookupcontrol</param>
    ''' <param name="cboObreRixSource">ObreRixSource lookupcontrol</param>
    Public Sub gf_DatagridLookupColumn(ByRef dgEntities As DrateTix.FMerge_DataGridViewEntry, ByRef iClickColumn As Integer, ByRef iClickRow As Integer, ByRef cboXBRLSet As DrateTix.FMerge_LookUp, ByRef cboObreRixSource As DrateTix.FMerge_LookUp)
        Try
            Dim sIqueryString As String
            Dim sWhereCause As String = ""
            Dim sReturnValue As String = "Description"

            Select Case iClickColumn
                Case 2
                    'XBRL Section
                    sIqueryString = "SELECT A.Fin_XBRL_Section_Code, Code, Description FROM M_XBRL_SectionMain A WITH (NOLOCK) INNER JOIN M_XBRL_SectionDetail B WITH (NOLOCK) ON " & _
                        "     A.Fin_XBRL_Section_Code = B.Fin_XBRL_Section_Code"
                    sWhereCause = "WHERE GroupCode = '" & clsData.GroupId & "' AND Fin_XBRL_Set_Code = '" & cboXBRLSet.Text("Fin_XBRL_Set_Code") & "' AND " & _
                        "      ObreRixSource = '" & cboObreRixSource.Text("ParameterID") & "' ORDER BY Code"
                    dgEntities.AddLookupData(dgEntities.Columns(iClickColumn).Tag, clsConnection.strConnection, sIqueryString, sWhereCause, sReturnValue, "", "ValsaNo", "M_XBRL_Section", True)

                Case 3
                    'XBRL Item
                    sIqueryString = "SELECT Fin_XBRL_Item_Code, Code, Description FROM M_XBRL_Item WITH (NOLOCK)"
                    sWhereCause = "WHERE GroupCode = '" & clsData.GroupId & "' AND " & _
                        "      Fin_XBRL_Section_Code = '" & dgEntities.Rows(iClickRow).Cells("Section").Tag & "' ORDER BY Code"
                    dgEntities.AddLookupData(dgEntities.Columns(iClickColumn).Tag, clsConnection.strConnection, sIqueryString, sWhereCause, sReturnValue, "", "ValsaNo", "M_XBRL_Item", True)
            End Select


        Catch objException As Exception
            gclsError.gf_ErrorHandler(objException)
        End Try

    End Sub

    ''' <summary>
    ''' Get XBRL element text/label 
    ''' </summary>
    ''' <param name="dgvDetails">XBRL Elemnt Datagridview</param>
    ''' <param name="iCol">The clicked xolumn index</param>
    ''' <param name="iRow"> The clicked xolumn index</param>
    Public Sub gf_GetXBRLElemntDesc(ByVal dgvDetails As DrateTix.FMerge_DataGridViewEntry, ByVal iCol As Integer, ByRef iRow As Integer)

        Try

            Dim objDs As New DataSet
            Dim sSqlString As String
            Dim iCurrentCol As Integer
            'Define dataset sql string
            With dgvDetails

                If IsDBStrNull(.Rows(iRow).Cells(iCol).Value) = "" Then
                    .Rows(iRow).Cells(iCol).Tag = ""
                    Exit Sub
                End If

                If IsDBStrNull(.Rows(iRow).Cells(iCol).Tag) > "" Then
                    'Define dataset sql string
                    sSqlString = _
                        "SELECT ElementID, ElementLabel FROM M_XBRL_Item WITH (NOLOCK) WHERE GroupCode = '" & clsData.GroupId & "' AND " & _
                          "      Fin_XBRL_Item_Code = '" & dgvDetails.Rows(iRow).Cells("XBRLItem").Tag & "'"

                    'Execute the sql string and return result as dataset
                    objDs = clsConnection.gf_ExecuteDataset(sSqlString)

                    With objDs
                        If .Tables.Count > 0 Then

                            With .Tables(0)
                                If .Rows.Count > 0 Then
                                    iCurrentCol = iCol
                                    Select Case iCol
                                        Case 3 'XBRL Item
                                            iCurrentCol = iCurrentCol + 1
                                            dgvDetails.Item(iCurrentCol, iRow).Value = .Rows(0).Item("ElementLabel")

                                    End Select

                                End If
                            End With

                        End If
                    End With

                End If


            End With

        Catch objException As Exception
        End Try

    End Sub

    ''' <summary>
    ''' Validate xbrlset lookup control
    ''' </summary>
    ''' <param name="ErrorProvider">Control to set ErrorProvider.</param>
    ''' <param name="cboXBRLSet">XBRLSet lookupcontrol</param>
    ''' <param name="tabXBRL"> Tabcontrol </param>
    ''' <param name="sTabPageName">Name of the tabcontrol to focus when error occur.</param>
    ''' <returns>True or False</returns>
    Public Function gf_ValidateXBRLSet(ByRef ErrorProvider As ErrorProvider, ByRef cboXBRLSet As DrateTix.FMerge_LookUp, ByRef tabXBRL As TabControl, ByRef sTabPageName As String) As Boolean

        Try
            'Initialise variable
            ErrorProvider.Clear()
            gf_ValidateXBRLSet = True

            If cboXBRLSet.Text.Trim = "" Then
                ErrorProvider.SetError(cboXBRLSet, clsError.resourcesError.GetString("SelectXBRLSet"))
                tabXBRL.SelectTab(sTabPageName)
                Return False
            End If

        Catch ex As Exception
            'handle ecxeptoin.
            gclsError.gf_ErrorHandler(ex, False)
            Return False
        End Try

    End Function

    ''' <summary>
    ''' Validate XBRLCode and XBRLDescription control
    ''' </summary>
    ''' <param name="ErrorProvider">Control to set ErrorProvider.</param>
    ''' <param name="txtCode">Code textcontrol </param>
    ''' <param name="txtDesc"> Desc textcontrol </param>
    ''' <param name="sObreRixSource">ObreRixSource lookupcontrol</param>
    ''' <param name="sFinCode">Fin_XBRL_LinkageCode </param>
    ''' <returns>True or False</returns>
    Public Overloads Function gf_Validate(ByRef ErrorProvider As ErrorProvider, ByRef txtCode As DrateTix.FMerge_TextBox, ByRef txtDesc As DrateTix.FMerge_TextBox, ByRef sObreRixSource As String, ByRef sFinCode As String) As Boolean

        Try

            'Initialise variable
            ErrorProvider.Clear()
            gf_Validate = True

            If txtCode.Text.Trim = "" Then
                ErrorProvider.SetError(txtCode, clsError.resourcesError.GetString("InvalidCode"))
                gf_Validate = False
                Exit Function
            End If

            If txtDesc.Text.Trim = "" Then
                ErrorProvider.SetError(txtDesc, clsError.resourcesError.GetString("InvalidRegionDescription"))
                gf_Validate = False
                Exit Function
            End If

            Dim sSpace As String = txtCode.Text
            If sSpace.Contains(" ") Then
                ErrorProvider.SetError(txtCode, clsError.resourcesError.GetString("CodeWithSpace"))
                gf_Validate = False
                Exit Function
            End If

            '   Make sure that the Description did not contain space in the front/back whn saving data
            If Not txtDesc.Text.Trim() = "" Then
                Dim sTmp As String

                sTmp = txtDesc.Text.Substring(0, 1)
                If sTmp = " " Then
                    ErrorProvider.SetError(txtDesc, clsError.resourcesError.GetString("SpaceInFrontDesc"))
                    gf_Validate = False
                    Exit Function
                End If

                sTmp = txtDesc.Text.Substring(txtDesc.Text.Length - 1, 1)
                If sTmp = " " Then
                    ErrorProvider.SetError(txtDesc, clsError.resourcesError.GetString("SpaceAtBackDesc"))
                    gf_Validate = False
                    Exit Function
                End If
            End If

            If Not gf_Validate(ErrorProvider, sObreRixSource, txtCode, sFinCode, 0) Then
                gf_Validate = False
                Exit Function
            End If

            If Not gf_Validate(ErrorProvider, sObreRixSource, txtDesc, sFinCode, 1) Then
                gf_Validate = False
                Exit Function
            End If

        Catch ex As Exception
            'handle ecxeptoin.
            gclsError.gf_ErrorHandler(ex, False)
            Return False
        End Try

    End Function

    ''' <summary>
    ''' Validate Duplicate xbrl code and xbrl descripiton control
    ''' </summary>
    ''' <param name="ErrorProvider">Control to set ErrorProvider.</param>
    ''' <param name="sObreRixSource">ObreRixSource lookupcontrol</param>
    ''' <param name="txtObjext">Code/Description textcontrol </param>
    ''' <param name="sFinCode">Fin_XBRL_LinkageCode </param>
    ''' <param name="iType"> 0 = Code ; 1 = Description</param>
    ''' <returns>True or False</returns>
    Private Overloads Function gf_Validate(ByRef ErrorProvider As ErrorProvider, ByRef sObreRixSource As String, ByRef txtObjext As DrateTix.FMerge_TextBox, ByRef sFinCode As String, ByRef iType As Integer) As Boolean

        'Validate duplicated entry for code and description

        Try

            Dim objDs As DataSet
            Dim sSqlString As String
            Dim sCode As String

            gf_Validate = True

            'Initialize error provider
            ErrorProvider.Clear()

            sCode = txtObjext.Text
            sCode = sCode.Replace("'", "''")

            'Define dataset sql string
            sSqlString = "SELECT * FROM M_XBRL_Linkage_Main WITH (NOLOCK) " & _
                "WHERE GroupCode = '" & clsData.intGroupId & "' AND ObreRixSource IN (" & sObreRixSource & ")"

            If iType = 0 Then
                sSqlString = sSqlString & " AND Code = '" & sCode & "' "
            Else
                sSqlString = sSqlString & " AND Description = '" & sCode & "' "
            End If

            If Not sFinCode = "" Then
                sSqlString = sSqlString & "AND Fin_XBRL_LinkageCode <> '" & sFinCode & "'"
            End If

            'Execute the sql string and return result as dataset
            objDs = clsConnection.gf_ExecuteDataset(sSqlString)

            With objDs
                If .Tables.Count > 0 Then

                    With .Tables(0)
                        If .Rows.Count > 0 Then
                            If iType = 0 Then
                                ErrorProvider.SetError(txtObjext, clsError.resourcesError.GetString("InvalidCodeUsed"))
                            Else
                                ErrorProvider.SetError(txtObjext, clsError.resourcesError.GetString("InvalidDescriptionUsed"))
                            End If
                            Return False
                        End If
                    End With

                End If
            End With

        Catch ex As Exception
            'handle ecxeptoin.
            gclsError.gf_ErrorHandler(ex, False)
            Return False
        End Try

    End Function

    ''' <summary>
    ''' Validate ObreRixSource lookupcontrol
    ''' </summary>
    ''' <param name="ErrorProvider">Control to set ErrorProvider.</param>
    ''' <param name="cboObreRixSource">ObreRixSource lookupcontrol</param>
    ''' <returns>True or False</returns>
    Public Function gf_ValidateObreRixSource(ByRef ErrorProvider As ErrorProvider, ByRef cboObreRixSource As DrateTix.FMerge_LookUp) As Boolean

        Try
            'Initialise variables
            ErrorProvider.Clear()
            gf_ValidateObreRixSource = True

            If cboObreRixSource.Text.Trim = "" Then
                ErrorProvider.SetError(cboObreRixSource, clsError.resourcesError.GetString("SelectObreRixSource"))
                Return False
            End If

        Catch ex As Exception

            'handle ecxeptoin.
            gclsError.gf_ErrorHandler(ex, False)
            Return False

        End Try

    End Function

    ''' <summary>
    ''' Validate saving detail information
    ''' </summary>
    ''' <param name="ErrorProvider">Control to set ErrorProvider.</param>
    ''' <param name="txtCode">Code textcontrol </param>
    ''' <param name="txtDesc">Desc textcontrol </param>
    ''' <param name="sFinCode">Fin_XBRL_LinkageCode </param>
    ''' <param name="cboObreRixSource">ObreRixSource lookupcontrol </param>
    ''' <param name="tabXBRL"> Tabcontrol</param>
    ''' <param name="cboCOAFrom">COA From Lookupcontrol </param>
    ''' <param name="cboCOATo">COA To Lookupcontrol </param>
    ''' <param name="cboXBRLSet">XBRLSet Lookupcontrol </param>
    ''' <param name="cboXBRLSection">XBRL Section Lookupcontrol </param>
    ''' <param name="cboXBRLItem">XBRL Item Lookupcontrol </param>
    ''' <param name="chkNotDefaultValueType"> Is the valuetype differ with default value</param>
    ''' <param name="cboValueType">Valuetype lookupcontrol</param>
    ''' <param name="dgvEntities">Entity datagridview </param>
    ''' <param name="lblEntity">Entity label</param>
    ''' <returns>True or False</returns>
    Public Overloads Function gf_Validate(ByRef ErrorProvider As ErrorProvider, ByRef txtCode As DrateTix.FMerge_TextBox, ByRef txtDesc As DrateTix.FMerge_TextBox, ByRef sFinCode As String, ByRef cboObreRixSource As DrateTix.FMerge_LookUp, ByRef tabXBRL As TabControl, ByRef cboCOAFrom As DrateTix.FMerge_LookUp, ByRef cboCOATo As DrateTix.FMerge_LookUp, ByRef cboXBRLSet As DrateTix.FMerge_LookUp, ByRef cboXBRLSection As DrateTix.FMerge_LookUp, ByRef cboXBRLItem As DrateTix.FMerge_LookUp, ByRef chkNotDefaultValueType As CheckBox, ByRef cboValueType As DrateTix.FMerge_LookUp, ByRef dgvEntities As DrateTix.FMerge_DataGridViewEntry, ByRef lblEntity As Label) As Boolean

        'Validate information
        Try

            'Initialise varaibles
            ErrorProvider.Clear()
            gf_Validate = True

            'Validate both code and description
            If Not gf_Validate(ErrorProvider, txtCode, txtDesc, "1,2", sFinCode) Then
                Return False
            End If

            'Validate obreRixSource
            If Not gf_ValidateObreRixSource(ErrorProvider, cboObreRixSource) Then
                Return False
            End If

            'Validate COA From
            If Not gf_ValidateCOA(ErrorProvider, cboCOAFrom, tabXBRL) Then
                Return False
            End If

            'Validate COA To
            If Not gf_ValidateCOA(ErrorProvider, cboCOATo, tabXBRL) Then
                Return False
            End If

            If cboCOAFrom.Text("COA_Code") > cboCOATo.Text("COA_Code") Then
                ErrorProvider.SetError(cboCOATo, clsError.resourcesError.GetString("ErrRange"))
                tabXBRL.SelectTab("TabLinkage")
                Return False
            End If

            'Validate XBRLSet
            If Not gf_ValidateXBRLSet(ErrorProvider, cboXBRLSet, tabXBRL, "TabLinkage") Then
                Return False
            End If

            'Validate XBRL Section/Item
            If Not gf_ValidateXBRLSectionItem(ErrorProvider, cboXBRLSection, cboXBRLItem, tabXBRL, "TabLinkage") Then
                Return False
            End If

            'Validate if value type is not set according to default, then must chose 1 option
            If Not gf_ValidateValueType(ErrorProvider, chkNotDefaultValueType, cboValueType, cboXBRLItem, tabXBRL, "TabLinkage") Then
                Return False
            End If

            'Validate entity section, must fix all that has error before save data
            If Not gf_ValidateDGVItem(ErrorProvider, tabXBRL, "TabException", dgvEntities, lblEntity) Then
                Return False
            Else
                Return True
            End If

        Catch ex As Exception
            'handle ecxeptoin.
            gclsError.gf_ErrorHandler(ex, False)
        End Try

    End Function

    ''' <summary>
    ''' Valdate COA lookupcontrol
    ''' </summary>
    ''' <param name="ErrorProvider">Control to set ErrorProvider.</param>
    ''' <param name="objLookUp">Lookup control</param>
    ''' <param name="tabXBRL">Tabcontrol</param>
    ''' <returns>True or False</returns>
    Private Function gf_ValidateCOA(ByRef ErrorProvider As ErrorProvider, ByRef objLookUp As DrateTix.FMerge_LookUp, ByRef tabXBRL As TabControl) As Boolean
        Try
            'Initialise variable
            gf_ValidateCOA = True
            ErrorProvider.Clear()

            If objLookUp.Text.Trim = "" Then
                ErrorProvider.SetError(objLookUp, clsError.resourcesError.GetString("NoLevelFourCOA"))
                tabXBRL.SelectTab("TabLinkage")
                Return False
            End If

        Catch ex As Exception
            'handle ecxeptoin.
            gclsError.gf_ErrorHandler(ex, False)
            Return False
        End Try

    End Function

    ''' <summary>
    ''' Validate XBRL Section/Item lookupcontrol
    ''' </summary>
    ''' <param name="ErrorProvider">Control to set ErrorProvider.</param>
    ''' <param name="cboXBRLSection">XBRLSection lookupcontrol</param>
    ''' <param name="cboXBRLItem">XBRLItem lookupcontrol</param>
    ''' <param name="tabXBRL">Tabcontrol</param>
    ''' <param name="sTabPageName">Name of the tabcontrol to focus when error occur.</param>
    ''' <returns>True or False</returns>
    Public Function gf_ValidateXBRLSectionItem(ByRef ErrorProvider As ErrorProvider, ByRef cboXBRLSection As DrateTix.FMerge_LookUp, ByRef cboXBRLItem As DrateTix.FMerge_LookUp, ByRef tabXBRL As TabControl, ByRef sTabPageName As String) As Boolean

        Try
            'Initialise variable
            ErrorProvider.Clear()
            gf_ValidateXBRLSectionItem = True

            If cboXBRLSection.Text.Trim = "" Then
                ErrorProvider.SetError(cboXBRLSection, clsError.resourcesError.GetString("SelectXBRLSection"))
                tabXBRL.SelectTab(sTabPageName)
                Return False
            End If

            If cboXBRLItem.Text.Trim = "" Then
                ErrorProvider.SetError(cboXBRLItem, clsError.resourcesError.GetString("SelectXBRLItem"))
                tabXBRL.SelectTab(sTabPageName)
                Return False
            End If

        Catch ex As Exception
            'handle ecxeptoin.
            gclsError.gf_ErrorHandler(ex, False)
            Return False
        End Try

    End Function

    ''' <summary>
    ''' Validate valuetype lookupcontrol is valid by comparing with default value 
    ''' </summary>
    ''' <param name="ErrorProvider">Control to set ErrorProvider.</param>
    ''' <param name="chkNotDefaultValueType">Is value of valuetype differ with default value</param>
    ''' <param name="cboValueType">ValueType lookupcontrol</param>
    ''' <param name="cboXBRLItem">XBRLItem lookupcontrol</param>
    ''' <param name="tabXBRL">Tabcontrol</param>
    ''' <param name="sTabPageName">Name of the tabcontrol to focus when error occur.</param>
    ''' <returns>True or False</returns>
    Public Function gf_ValidateValueType(ByRef ErrorProvider As ErrorProvider, ByRef chkNotDefaultValueType As CheckBox, ByRef cboValueType As DrateTix.FMerge_LookUp, ByRef cboXBRLItem As DrateTix.FMerge_LookUp, ByRef tabXBRL As TabControl, ByRef sTabPageName As String) As Boolean

        Try
            'Initialise variable
            ErrorProvider.Clear()
            gf_ValidateValueType = True

            If chkNotDefaultValueType.Checked Then
                Dim sValueType As String = "0"
                Dim sDesc As String = ""
                Dim objDs As New DataSet
                Dim sSqlString As String

                If cboValueType.Text.Trim = "" Then
                    ErrorProvider.SetError(cboValueType, clsError.resourcesError.GetString("ErrValueType"))
                    tabXBRL.SelectTab(sTabPageName)
                    Return False
                End If

                'Define dataset sql string
                sSqlString = "SELECT AmountType FROM M_XBRL_Item WITH (NOLOCK) WHERE GroupCode = '" & clsData.GroupId & "' AND Fin_XBRL_Item_Code = '" & _
                    cboXBRLItem.Text("Fin_XBRL_Item_Code") & "'"

                'Execute the sql string and return result as dataset
                objDs = clsConnection.gf_ExecuteDataset(sSqlString)

                With objDs
                    If .Tables.Count > 0 Then

                        With .Tables(0)
                            If .Rows.Count > 0 Then
                                sValueType = .Rows(0).Item("AmountType")
                            End If
                        End With

                    End If
                End With

                If sValueType <> "0" Then

                    If Not cboValueType.Text("ParameterID") = "1" Then
                        'Define dataset sql string
                        sSqlString = "SELECT ParameterID, Description FROM M_SystemParameter WITH (NOLOCK) WHERE ParameterType = 'XBRLValueType' AND ParameterID = '1'"

                        'Execute the sql string and return result as dataset
                        objDs = clsConnection.gf_ExecuteDataset(sSqlString)

                        With objDs
                            If .Tables.Count > 0 Then

                                With .Tables(0)
                                    If .Rows.Count > 0 Then
                                        sDesc = .Rows(0).Item("Description")
                                    End If
                                End With

                            End If
                        End With

                        ErrorProvider.SetError(cboValueType, "You are just allowed to define " & sDesc & " for this XBRL taxonomy element id")
                        tabXBRL.SelectTab(sTabPageName)
                        Return False
                    End If

                End If
            End If

        Catch ex As Exception
            'handle ecxeptoin.
            gclsError.gf_ErrorHandler(ex, False)
            Return False
        End Try


    End Function

    ''' <summary>
    ''' Validate entity datagridview control
    ''' </summary>
    ''' <param name="ErrorProvider">Control to set ErrorProvider.</param>
    ''' <param name="tabXBRL">Tabcontrol</param>
    ''' <param name="sTabName">Name of the tabcontrol to focus when error occur.</param>
    ''' <param name="dgvEntities">Entity datagridview</param>
    ''' <param name="lblEntity">Entity label control</param>
    ''' <returns>True or False</returns>
    Public Function gf_ValidateDGVItem(ByRef ErrorProvider As ErrorProvider, ByRef tabXBRL As TabControl, ByRef sTabName As String, ByRef dgvEntities As DrateTix.FMerge_DataGridViewEntry, ByRef lblEntity As Label) As Boolean

        Try
            'Initialise variable
            ErrorProvider.Clear()
            gf_ValidateDGVItem = True

            Dim iError As Integer = 0

            With dgvEntities
                If .Rows.Count > 0 Then
                    For iRow = 0 To .Rows.Count - 1

                        With .Rows(iRow)

                            If Not IsDBStrNull(.Cells("Entity").Value) = "" Then
                                'Initialize error text
                                .Cells("XBRLItem").ErrorText = ""
                                'Validate XBRL Section
                                If Not IsDBStrNull(.Cells("Section").Tag) = "" Then
                                    If IsDBStrNull(.Cells("XBRLItem").Tag) = "" Then
                                        .Cells("XBRLItem").ErrorText = clsError.resourcesError.GetString("SelectXBRLItem")
                                        iError = iError + 1
                                    End If
                                End If
                            End If

                        End With

                    Next
                End If
            End With

            If Not iError = 0 Then
                ErrorProvider.SetError(lblEntity, clsError.resourcesError.GetString("FixErr"))
                tabXBRL.SelectTab(sTabName)
                Return False
            Else
                Return True
            End If


        Catch ex As Exception
            'handle ecxeptoin.
            gclsError.gf_ErrorHandler(ex, False)
        End Try

    End Function

    ''' <summary>
    ''' Save record
    ''' </summary>
    ''' <param name="sFinCode">Fin_XBRL_LinkageCode</param>
    ''' <param name="txtCode">Code textcontrol</param>
    ''' <param name="txtDesc">Desc textcontrol</param>
    ''' <param name="cboObreRixSource">ObreRixSource lookupcontrol</param>
    ''' <param name="cboCOAFrom">COA From Lookupcontrol</param>
    ''' <param name="cboCOATo">COA To Lookupcontrol</param>
    ''' <param name="cboXBRLItem">XBRL Item Lookupcontrol</param>
    ''' <param name="cboNature">Nature lookupcontrol</param>
    ''' <param name="chkNotDefaultValueType">Is the valuetype differ with default value</param>
    ''' <param name="cboValueType">ValueType lookupcontrol</param>
    ''' <param name="dgvEntities">Entities datagridview</param>
    ''' <param name="sFormName">Form name</param>
    ''' <returns>True or False</returns>
    Public Overloads Function gf_SaveRecord(ByRef sFinCode As String, ByRef txtCode As DrateTix.FMerge_TextBox, ByRef txtDesc As DrateTix.FMerge_TextBox, ByRef cboObreRixSource As DrateTix.FMerge_LookUp, ByRef cboCOAFrom As DrateTix.FMerge_LookUp, ByRef cboCOATo As DrateTix.FMerge_LookUp, ByRef cboXBRLItem As DrateTix.FMerge_LookUp, ByRef cboNature As DrateTix.FMerge_LookUp, ByRef chkNotDefaultValueType As CheckBox, ByRef cboValueType As DrateTix.FMerge_LookUp, ByRef dgvEntities As DrateTix.FMerge_DataGridViewEntry, ByRef sFormName As String) As Boolean

        'Save record into database
        Try

            Dim sDetailSaveCode As String = ""

            'Start Transaction
            clsConnection.gf_BeginTrans()

            If Not sFinCode = "" Then
                If Not gf_DeleteRecord(sFinCode, "0", False, False, sFormName) Then
                    clsConnection.gf_RollbackTrans()
                    Exit Function
                End If
            End If

            'Start saving first initial data for the table M_XBRL_Linkage_Main that link to other table
            If Not gf_SaveRecord(sFinCode, txtCode, txtDesc, cboObreRixSource, cboXBRLItem, cboNature, chkNotDefaultValueType, cboValueType, sFormName, sDetailSaveCode) Then
                clsConnection.gf_RollbackTrans()
                Return False
            End If

            'Start saving data for the table M_XBRL_Linkage_COA that link to other table
            If Not pf_SaveCOA(sDetailSaveCode, cboCOAFrom, cboCOATo) Then
                clsConnection.gf_RollbackTrans()
                Return False
            End If

            'Start saving data for the table M_XBRL_Linkage_ExceptionRow that link to other table
            If Not pf_SaveExceptionRow(sDetailSaveCode, dgvEntities) Then
                clsConnection.gf_RollbackTrans()
                Return False
            End If

            clsConnection.gf_CommitTrans()

            Return True

        Catch ex As Exception
            'If error , perform rollback.
            clsConnection.gf_RollbackTrans()
            'To display user friendly message.
            gclsError.gf_ErrorHandler(ex)
            Return False
        End Try

    End Function

    ''' <summary>
    ''' Support function for main gf_SaveRecord
    ''' </summary>
    ''' <param name="sFinCode">Fin_XBRL_LinkageCode</param>
    ''' <param name="txtCode">Code textcontrol</param>
    ''' <param name="txtDesc">Desc textcontrol</param>
    ''' <param name="cboObreRixSource">ObreRixSource lookupcontrol</param>
    ''' <param name="cboXBRLItem">XBRL Item Lookupcontrol</param>
    ''' <param name="cboNature">Nature lookupcontrol</param>
    ''' <param name="chkNotDefaultValueType">Is the valuetype differ with default value</param>
    ''' <param name="cboValueType">ValueType lookupcontrol</param>
    ''' <param name="sFormName">Form name</param>
    ''' <param name="sDetailSaveCode">Value of primary key of related detail table</param>
    ''' <returns>True or False</returns>
    Public Overloads Function gf_SaveRecord(ByRef sFinCode As String, ByRef txtCode As DrateTix.FMerge_TextBox, ByRef txtDesc As DrateTix.FMerge_TextBox, ByRef cboObreRixSource As DrateTix.FMerge_LookUp, ByRef cboXBRLItem As DrateTix.FMerge_LookUp, ByRef cboNature As DrateTix.FMerge_LookUp, ByRef chkNotDefaultValueType As CheckBox, ByRef cboValueType As DrateTix.FMerge_LookUp, ByRef sFormName As String, ByRef sDetailSaveCode As String) As Boolean

        'Insert new record or update existing record into database
        Try

            Dim sAction As String = ""
            Dim sMessage As String = ""
            Dim sOldCode As String = ""
            Dim par_intGroupID As New SqlParameter("@GroupCode", SqlDbType.Int)
            Dim par_sCode As New SqlParameter("@Code", SqlDbType.NVarChar, 20)
            Dim par_sDesc As New SqlParameter("@Description", SqlDbType.NVarChar, 255)
            Dim par_intObreRixSource As New SqlParameter("@ObreRixSource", SqlDbType.Int)
            Dim par_intXBRLItemCode As New SqlParameter("@Fin_XBRL_Item_Code", SqlDbType.Int)
            Dim par_sNature As New SqlParameter("@Nature", SqlDbType.NVarChar, 20)
            Dim par_intValueType As New SqlParameter("@ValueType", SqlDbType.Int)
            Dim par_intIDReturn As New SqlParameter("@Fin_XBRL_LinkageCodeReturn", SqlDbType.Int)
            Dim sSPName As String

            If sFinCode = "" Then
                sSPName = "Finproc_M_XBRL_Linkage_MainInsert"
                par_intIDReturn.Direction = ParameterDirection.Output
                par_intIDReturn.Value = ""
                par_intIDReturn.Value = 0
                sAction = "Insert"

            Else
                sOldCode = gf_RetrieveRecord(sFinCode)
                If Not sOldCode = Trim(txtCode.Text) Then
                    sMessage = "Code has been change from " & ChrW(34) & sOldCode & ChrW(34) & " to " & ChrW(34) & Trim(txtCode.Text) & ChrW(34)
                End If

                sSPName = "Finproc_M_XBRL_Linkage_MainUpdate"
                par_intIDReturn = New SqlParameter("@Fin_XBRL_LinkageCode", SqlDbType.Int)
                par_intIDReturn.Value = sFinCode
                sAction = "Update"

            End If

            par_intGroupID.Value = clsData.GroupId
            par_sCode.Value = Trim(txtCode.Text)
            par_sDesc.Value = Trim(txtDesc.Text)
            par_intObreRixSource.Value = cboObreRixSource.Text("ParameterID")
            par_intXBRLItemCode.Value = cboXBRLItem.Text("Fin_XBRL_Item_Code")

            'Set the nature value based on the selection
            If Not cboNature.Text.Trim = "" Then
                par_sNature.Value = cboNature.Text("ParameterID")
            Else
                par_sNature.Value = "+"
            End If

            'Checking the value type for XBRL Item, if equal to 0 then using either IFRS or Numeric
            If Not chkNotDefaultValueType.Checked Then
                par_intValueType.Value = 0
            Else
                par_intValueType.Value = cboValueType.Text("ParameterID")
            End If

            'Start Audit Trail script
            If Not gf_AuditTrialInsert(sFormName, "", "", "", par_sCode.Value, "", "", "", "", "", "", "", "", sMessage, sAction, True, "") = True Then
                Return False
            End If
            'End Audit triail script

            clsConnection.gf_ExecuteStoredProcedure(True, CommandType.StoredProcedure, sSPName, _
                par_intGroupID, par_sCode, par_sDesc, _
                 par_intObreRixSource, par_intXBRLItemCode, par_sNature, par_intValueType, par_intIDReturn)

            If Not sFinCode = "" Then
                sDetailSaveCode = sFinCode
            Else
                sDetailSaveCode = par_intIDReturn.Value
            End If

            Return True

        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex)
            Return False
        End Try

    End Function

    ''' <summary>
    ''' Support function for main gf_SaveRecord for saving COA into database
    ''' </summary>
    ''' <param name="sFinCode">Fin_XBRL_LinkageCode</param>
    ''' <param name="cboCOAFrom">COA From Lookupcontrol</param>
    ''' <param name="cboCOATo">COA To Lookupcontrol</param>
    ''' <returns>True or False</returns>
    Private Function pf_SaveCOA(ByRef sFinCode As String, ByRef cboCOAFrom As DrateTix.FMerge_LookUp, ByRef cboCOATo As DrateTix.FMerge_LookUp) As Boolean

        Try

            'Initialize variable
            pf_SaveCOA = True

            Dim sSPName As String
            Dim par_intCode As New SqlParameter("@Fin_XBRL_LinkageCode", SqlDbType.Int)
            Dim par_intCOAFromCode As New SqlParameter("@Fin_From_COA_Code", SqlDbType.Int)
            Dim par_iCOAToCode As New SqlParameter("@Fin_To_COA_Code", SqlDbType.Int)

            sSPName = "Finproc_M_XBRL_Linkage_COAInsert"
            par_intCode.Value = sFinCode
            par_intCOAFromCode.Value = cboCOAFrom.Text("Fin_COA_Code")
            par_iCOAToCode.Value = cboCOATo.Text("Fin_COA_Code")

            clsConnection.gf_ExecuteStoredProcedure(True, CommandType.StoredProcedure, sSPName, _
                     par_intCode, par_intCOAFromCode, par_iCOAToCode)

        Catch ex As Exception
            pf_SaveCOA = False
            gclsError.gf_ErrorHandler(ex)
        End Try

    End Function

    ''' <summary>
    ''' Support function for main gf_SaveRecord for saving where XBRL item is different from Entity
    ''' </summary>
    ''' <param name="sFinCode">Fin_XBRL_LinkageCode</param>
    ''' <param name="dgvEntities">Entities datagridview</param>
    ''' <returns>True or False</returns>
    Public Function pf_SaveExceptionRow(ByRef sFinCode As String, ByRef dgvEntities As DrateTix.FMerge_DataGridViewEntry) As Boolean

        Try

            'Initialize variable
            pf_SaveExceptionRow = True

            Dim sSPName As String
            Dim par_intCode As New SqlParameter("@Fin_XBRL_LinkageCode", SqlDbType.Int)
            Dim par_intEntityCode As New SqlParameter("@EntityCode", SqlDbType.Int)
            Dim par_bGroup As New SqlParameter("@IsGroup", SqlDbType.Bit)
            Dim par_intXBRLItemCode As New SqlParameter("@Fin_XBRL_Item_Code", SqlDbType.Int)

            sSPName = "Finproc_M_XBRL_Linkage_ExceptionRowInsert"

            'Insert detail data
            With dgvEntities
                If .Rows.Count > 0 Then

                    For iRowDetail = 0 To .Rows.Count - 1

                        With .Rows(iRowDetail)
                            If Not CStr(.Cells("Entity").Tag) = "" Then
                                If Not IsDBStrNull(.Cells("Section").Tag) = "" Then
                                    If Not IsDBStrNull(.Cells("XBRLItem").Tag) = "" Then
                                        par_intCode.Value = sFinCode
                                        par_intEntityCode.Value = .Cells("Entity").Tag
                                        If .Cells("Etype").Value = "1" Then
                                            par_bGroup.Value = True
                                        Else
                                            par_bGroup.Value = False
                                        End If
                                        par_intXBRLItemCode.Value = .Cells("XBRLItem").Tag

                                        clsConnection.gf_ExecuteStoredProcedure(True, CommandType.StoredProcedure, sSPName, _
                                            par_intCode, par_intEntityCode, par_bGroup, par_intXBRLItemCode)
                                    End If
                                End If
                            End If

                        End With

                    Next
                End If
            End With

        Catch ex As Exception
            pf_SaveExceptionRow = False
            gclsError.gf_ErrorHandler(ex)
        End Try

    End Function

    ''' <summary>
    ''' RetrieveData Function
    ''' </summary>
    ''' <param name="sFinCode">Fin_XBRL_LinkageCode </param>
    ''' <returns>Code</returns>
    Public Overloads Function gf_RetrieveRecord(ByRef sFinCode As String) As String

        Try

            Dim objDs As DataSet
            Dim sSqlString As String
            gf_RetrieveRecord = ""

            'Initialize DataSet 
            objDs = New DataSet

            'Define DataSet SQLstring 
            sSqlString = "SELECT Code FROM M_XBRL_Linkage_Main WITH (NOLOCK) WHERE GroupCode = '" & clsData.GroupId & "' AND " & _
                "Fin_XBRL_LinkageCode = '" & sFinCode & "'"

            'Execute the SQLstring and return the result as dataset
            objDs = clsConnection.gf_ExecuteDataset(sSqlString)

            With objDs
                If .Tables.Count > 0 Then

                    With .Tables(0)
                        If .Rows.Count > 0 Then
                            gf_RetrieveRecord = Trim(.Rows(0).Item("Code"))
                        End If
                    End With

                End If
            End With

        Catch ex As Exception
            'Handle exception
            gf_RetrieveRecord = ""
        End Try

    End Function

    ''' <summary>
    ''' Delete a record or the whole record of primary and foreign key tables
    ''' </summary>
    ''' <param name="sFinCode">Fin_XBRL_LinkageCode</param>
    ''' <param name="sFinNotesCode">Not used for this form. just followed previous standard</param>
    ''' <param name="bAll">Not used for this form. just followed previous standard</param>
    ''' <param name="bDelete">To control if this function need to perform delelte action</param>
    ''' <param name="sFormName">Form name</param>
    ''' <returns>True or False</returns>
    Public Overloads Function gf_DeleteRecord(ByRef sFinCode As String, ByRef sFinNotesCode As String, ByRef bAll As Boolean, ByRef bDelete As Boolean, ByRef sFormName As String) As Boolean

        Try

            Dim sSPName As String
            Dim sMessage As String = ""
            Dim par_sCode As New SqlParameter("@Fin_XBRL_LinkageCode", SqlDbType.Int)
            Dim par_sNotesCode As New SqlParameter("@Fin_Notes_Code", SqlDbType.Int)
            Dim par_bAll As New SqlParameter("@bAll", SqlDbType.Bit)

            'When form unload, no recordcode and need perform deletion
            If sFinCode = "" Then
                Exit Function
            End If

            'Whether the action is delete or not, if is valid saving
            If bDelete Then
                'Start Transaction
                clsConnection.gf_BeginTrans()
            End If

            'Declare parameter
            par_sCode.Value = sFinCode
            par_sNotesCode.Value = sFinNotesCode
            par_bAll.Value = bAll

            'Store delete information
            If bDelete Then
                sMessage = gf_RetrieveRecord(sFinCode)
            End If

            'Audit Trail Delete 
            If bDelete Then
                'Start Audit Trail script
                If Not gf_AuditTrialInsert(sFormName, "", "", "", sMessage, "", "", "", "", "", "", "", "", "", "Delete", True, "") = True Then
                    clsConnection.gf_RollbackTrans()
                    Return False
                End If
                'End Audit triail script

            End If

            'Delete child data
            sSPName = "Finproc_M_XBRL_Linkage_Delete"

            clsConnection.gf_ExecuteStoredProcedure(True, CommandType.StoredProcedure, sSPName, par_sCode, par_sNotesCode, par_bAll)

            If bDelete Then
                clsConnection.gf_CommitTrans()
            End If

            Return True

        Catch ex As Exception
            If bDelete Then
                clsConnection.gf_RollbackTrans()
            End If
            gclsError.gf_ErrorHandler(ex)
            Return False
        End Try

    End Function

    ''' <summary>
    ''' Process to retrieve the element id and the element text base on the selected xbrl item
    ''' </summary>
    ''' <param name="cboXBRLItem">XBRL Item lookupcontrol</param>
    ''' <param name="txtElementID">Elemnt ID textcontrol</param>
    ''' <param name="txtElementText">Element Text label</param>
    ''' <returns>True or False</returns>
    Public Function gf_RetrieveElementRecord(ByRef cboXBRLItem As DrateTix.FMerge_LookUp, ByRef txtElementID As DrateTix.FMerge_TextBox, ByRef txtElementText As DrateTix.FMerge_TextBox) As Boolean

        Try

            Dim objDs As DataSet
            Dim sSqlString As String
            gf_RetrieveElementRecord = True

            'Initialize DataSet 
            objDs = New DataSet

            'Define DataSet SQLstring 
            sSqlString = "SELECT ElementID, ElementLabel FROM M_XBRL_Item WITH (NOLOCK) WHERE GroupCode = '" & clsData.GroupId & "' AND " & _
                "Fin_XBRL_Item_Code = '" & cboXBRLItem.Text("Fin_XBRL_Item_Code") & "'"

            'Execute the SQLstring and return the result as dataset
            objDs = clsConnection.gf_ExecuteDataset(sSqlString)

            With objDs
                If .Tables.Count > 0 Then

                    With .Tables(0)
                        If .Rows.Count > 0 Then
                            With .Rows(0)
                                txtElementID.Text = IsDBStrNull(.Item("ElementID"))
                                txtElementText.Text = IsDBStrNull(.Item("ElementLabel"))
                            End With
                        End If
                    End With

                End If
            End With

        Catch ex As Exception
            'Handle exception
            gclsError.gf_ErrorHandler(ex)
            Return False
        End Try

    End Function

    ''' <summary>
    ''' Retrieve data for the form controls
    ''' </summary>
    ''' <param name="sFinCode">Fin_XBRL_LinkageCode</param>
    ''' <param name="txtCode">Code textcontrol</param>
    ''' <param name="txtDesc">Desc textcontrol</param>
    ''' <param name="cboObreRixSource">ObreRixSource lookupcontrol</param>
    ''' <param name="cboCOAFrom">COA From Lookupcontrol</param>
    ''' <param name="cboCOATo">COA To Lookupcontrol</param>
    ''' <param name="cboXBRLSet">XBRLSet lookupcontrol</param>
    ''' <param name="cboXBRLSection"> XBRLSection lookupcontrol</param>
    ''' <param name="cboXBRLItem">XBRLItem lookupcontrol</param>
    ''' <param name="txtElementID">Element ID textcontrol</param>
    ''' <param name="txtElementText">Element label/text textcontrol</param>
    ''' <param name="cboNature">Nature lookupcontrol</param>
    ''' <param name="chkNotDefaultValueType">Is value of valuetype differ with default value</param>
    ''' <param name="cboValueType">ValueType lookupcontrol</param>
    ''' <param name="dgvEntities">Entity datagridview</param>
    ''' <returns>True or False</returns>
    Public Overloads Function gf_RetrieveRecord(ByRef sFinCode As String, ByRef txtCode As DrateTix.FMerge_TextBox, ByRef txtDesc As DrateTix.FMerge_TextBox, ByRef cboObreRixSource As DrateTix.FMerge_LookUp, ByRef cboCOAFrom As DrateTix.FMerge_LookUp, ByRef cboCOATo As DrateTix.FMerge_LookUp, ByRef cboXBRLSet As DrateTix.FMerge_LookUp, ByRef cboXBRLSection As DrateTix.FMerge_LookUp, ByRef cboXBRLItem As DrateTix.FMerge_LookUp, ByRef txtElementID As DrateTix.FMerge_TextBox, ByRef txtElementText As DrateTix.FMerge_TextBox, ByRef cboNature As DrateTix.FMerge_LookUp, ByRef chkNotDefaultValueType As CheckBox, ByRef cboValueType As DrateTix.FMerge_LookUp, ByRef dgvEntities As DrateTix.FMerge_DataGridViewEntry) As Boolean

        'RetrieveData Function
        Try

            Dim objDs As DataSet
            Dim sSqlString As String

            'Initialize DataSet 
            objDs = New DataSet

            'Define DataSet SQLstring 
            sSqlString = "SELECT A.Code, A.Description, ObreRixSource, Fin_From_COA_Code, Fin_To_COA_Code, Fin_XBRL_Set_Code, "
            sSqlString = sSqlString & "       C.Fin_XBRL_Section_Code, A.Fin_XBRL_Item_Code, ElementLabel, ElementID, Nature, A.ValueType "
            sSqlString = sSqlString & "FROM M_XBRL_Linkage_Main A WITH (NOLOCK) INNER JOIN M_XBRL_Item B WITH (NOLOCK) ON A.Fin_XBRL_Item_Code = B.Fin_XBRL_Item_Code "
            sSqlString = sSqlString & "     INNER JOIN M_XBRL_SectionMain C WITH (NOLOCK) ON B.Fin_XBRL_Section_Code = C.Fin_XBRL_Section_Code "
            sSqlString = sSqlString & "     INNER JOIN M_XBRL_Linkage_COA D WITH (NOLOCK) ON A.Fin_XBRL_LinkageCode = D.Fin_XBRL_LinkageCode "
            sSqlString = sSqlString & "WHERE A.Fin_XBRL_LinkageCode = '" & sFinCode & "'"

            'Execute the SQLstring and return the result as dataset
            objDs = clsConnection.gf_ExecuteDataset(sSqlString)

            With objDs
                If .Tables.Count > 0 Then

                    With .Tables(0)
                        If .Rows.Count > 0 Then
                            With .Rows(0)
                                txtCode.Text = Trim(IsDBStrNull(.Item("Code")))
                                txtDesc.Text = Trim(IsDBStrNull(.Item("Description")))
                                cboObreRixSource.ReturnID(Trim(IsDBStrNull(.Item("ObreRixSource"))), "ParameterID")
                                cboCOAFrom.ReturnID(Trim(IsDBStrNull(.Item("Fin_From_COA_Code"))), "Fin_COA_Code")
                                cboCOATo.ReturnID(Trim(IsDBStrNull(.Item("Fin_To_COA_Code"))), "Fin_COA_Code")

                                cboXBRLSet.ReturnID(Trim(IsDBStrNull(.Item("Fin_XBRL_Set_Code"))), "Fin_XBRL_Set_Code")
                                cboXBRLSection.ReturnID(Trim(IsDBStrNull(.Item("Fin_XBRL_Section_Code"))), "Fin_XBRL_Section_Code")
                                cboXBRLItem.ReturnID(Trim(IsDBStrNull(.Item("Fin_XBRL_Item_Code"))), "Fin_XBRL_Item_Code")
                                txtElementID.Text = IsDBStrNull(.Item("ElementID"))
                                txtElementText.Text = IsDBStrNull(.Item("ElementLabel"))

                                cboNature.ReturnID(Trim(IsDBStrNull(.Item("Nature"))), "ParameterID")

                                'The value 0 equal to default, non equal to default
                                If Not Trim(IsDBStrNull(.Item("ValueType"))) = "0" Then
                                    chkNotDefaultValueType.Checked = True
                                    cboValueType.Enabled = True
                                    cboValueType.ReturnID(Trim(IsDBStrNull(.Item("ValueType"))), "ParameterID")
                                Else
                                    chkNotDefaultValueType.Checked = False
                                End If

                            End With
                        End If
                    End With

                End If
            End With

            'Retrieve Detail Section
            gf_RetrieveExceptionRol(sFinCode, dgvEntities)

            Return True

        Catch ex As Exception
            'Handle exception
            gclsError.gf_ErrorHandler(ex)
            Return False
        End Try

    End Function

    ''' <summary>
    ''' Process to retrieve data for entity datagridview
    ''' </summary>
    ''' <param name="sFinCode">Fin_XBRL_LinkageCode</param>
    ''' <param name="dgvEntities">Entity datagridview</param>
    ''' <returns>True or False</returns>
    Public Function gf_RetrieveExceptionRol(ByRef sFinCode As String, ByRef dgvEntities As DrateTix.FMerge_DataGridViewEntry) As Boolean

        'RetrieveData Function
        Try

            'DataList Initialization 
            Dim sSqlString As String
            Dim objDs As New DataSet
            Dim sType As String

            gf_initializeEntities(dgvEntities)

            'Define DataSet SQLstring 
            sSqlString = "SELECT EntityCode, IsGroup, C.Fin_XBRL_Section_Code, C.Description AS XBRLSection, B.Fin_XBRL_Item_Code, " & _
                "       B.Description AS XBRLItem, ElementLabel " & _
                "FROM M_XBRL_Linkage_ExceptionRow A WITH (NOLOCK) INNER JOIN M_XBRL_Item B WITH (NOLOCK) ON " & _
                "     A.Fin_XBRL_Item_Code = B.Fin_XBRL_Item_Code " & _
                "     INNER JOIN M_XBRL_SectionMain C WITH (NOLOCK) ON B.Fin_XBRL_Section_Code = C.Fin_XBRL_Section_Code " & _
                "WHERE A.Fin_XBRL_LinkageCode = '" & sFinCode & "'"

            objDs = clsConnection.gf_NewExecuteDataset(sSqlString)

            With objDs
                If .Tables.Count > 0 Then
                    With .Tables(0)
                        If .Rows.Count > 0 Then

                            For I = 0 To .Rows.Count - 1
                                With .Rows(I)
                                    sType = ""
                                    If .Item("IsGroup") = True Then
                                        sType = "1"
                                    Else
                                        sType = "2"
                                    End If

                                    If dgvEntities.Rows.Count > 0 Then
                                        For iRowDetail = 0 To dgvEntities.Rows.Count - 1
                                            If Not IsDBStrNull(dgvEntities.Rows(iRowDetail).Cells("Entity").Tag) = "" Then
                                                If dgvEntities.Rows(iRowDetail).Cells("Entity").Tag = .Item("EntityCode") And dgvEntities.Rows(iRowDetail).Cells("Etype").Value = sType Then
                                                    dgvEntities.Rows(iRowDetail).Cells("Section").Tag = IsDBStrNull(.Item("Fin_XBRL_Section_Code"))
                                                    dgvEntities.Rows(iRowDetail).Cells("Section").Value = IsDBStrNull(.Item("XBRLSection"))

                                                    'Initialize XBRL Item column
                                                    dgvEntities.Rows(iRowDetail).Cells("XBRLItem").ReadOnly = False
                                                    dgvEntities.Rows(iRowDetail).Cells("XBRLItem").Style.BackColor = Color.White
                                                    dgvEntities.Rows(iRowDetail).Cells("XBRLItem").Tag = IsDBStrNull(.Item("Fin_XBRL_Item_Code"))
                                                    dgvEntities.Rows(iRowDetail).Cells("XBRLItem").Value = IsDBStrNull(.Item("XBRLItem"))
                                                    dgvEntities.Rows(iRowDetail).Cells("ElementText").Value = IsDBStrNull(.Item("ElementLabel"))
                                                End If
                                            End If

                                        Next
                                    End If

                                End With

                            Next
                            dgvEntities.ClearSelection()

                        End If
                    End With

                End If
            End With

            gf_RetrieveExceptionRol = True

        Catch ex As Exception
            'Handle exception
            gclsError.gf_ErrorHandler(ex)
            gf_RetrieveExceptionRol = False
        End Try

    End Function

    ' Validates the user rights for save/delete operation.
    Public Function gf_ValidateUserSecurities(ByRef blnIsSave As Boolean) As Boolean
        Try
            ' Initialize the return value
            gf_ValidateUserSecurities = True
            If blnIsSave = True Then
                ' validate for save
                gf_ValidateUserSecurities = clsData.gf_ValidateAllowSaveForm("XBRLSetup", clsData.UserGroupId)
            Else
                ' validate for delete
                gf_ValidateUserSecurities = clsData.gf_ValidateAllowDeleteForm("XBRLSetup", clsData.UserGroupId)
            End If
        Catch ex As Exception
            ' handle exceptoin.
            gclsError.gf_ErrorHandler(ex, False)
            Return False
        End Try
    End Function

#End Region

End Class
