' Supports a journal import tool: it fills DataTables with group-scoped lookup lists, reworks an
' exported .xls template through Excel automation, defines the column layouts of the working
' tables, checks the user's permission and validates the location field on the form. Every lookup
' query is filtered by clsData.GroupId and run through clsConnection.gf_ExecuteDataset. The
' workbook step expects a file whose sheets are still named Sheet1 to Sheet7. It renames them to
' the journal sheet plus six lists: GroupList, EntityList, COA_L4, BusinessSegment,
' CustomerLocation and AssetsLocation. These names parallel the six query types 0 to 5.
#Region "Imports"

Imports System.Windows.Forms
Imports System.Data.OleDb
Imports System
Imports System.ComponentModel
Imports Microsoft.Office.Interop
Imports Microsoft.VisualBasic
Imports FMergeBusiness
Imports FMergeBusiness.clsData
Imports FMergeBusiness.clsExtended
Imports FMergeBusiness.clsError
Imports GlobalModule
Imports DrateTix

#End Region

Partial Public Class clsImportJournalTool
    Inherits FMergeBusiness.clsData

#Region "Variables and Objects"

#End Region

#Region "User define Function"

    ''' <summary>
    ''' Picks one query by intType (0 to 5), runs it, and appends the result's columns and rows to
    ''' objDatatable, every column typed as String. Returns True unless an exception occurs; in that
    ''' case the error is passed to gclsError.gf_ErrorHandler and False is returned. An intType
    ''' outside 0 to 5 matches no Case, so the query text stays empty.
    ''' </summary>
    Public Function gf_InitializeExportDataTable(ByRef objDatatable As DataTable, _
                                                  ByRef intType As Integer) As Boolean

        Try
            ' Set first so that any path finishing without an exception reports success.
            gf_InitializeExportDataTable = True

            Dim strSQLQuery As String = ""
            Dim dsForeignGroupList As New DataSet
            Select Case intType
                Case 0
                    ' Type 0 returns one description per entity-details row joined to its main
                    ' entity, sorted alphabetically.
                    strSQLQuery = "SELECT " & _
                                 "B.Description FROM M_Entity_Main A WITH (NOLOCK) " & _
                                 "INNER JOIN M_Entity_Details B WITH (NOLOCK) ON " & _
                                 "     A.Fin_Entity_Main_Code = B.Fin_Entity_Main_Code WHERE Group_Code = '" & clsData.GroupId & "' ORDER BY B.Description"

                Case 1
                    ' Type 1 reads only the main-entity descriptions, so each main entity appears
                    ' once rather than once per detail row.
                    strSQLQuery = "SELECT Description FROM M_Entity_Main WITH (NOLOCK) WHERE Group_Code = '" & clsData.GroupId & "' ORDER BY Description"
                Case 2
                    ' Type 2 is the only query returning two columns (code and description). It
                    ' drops the account set as the group's CurrentPL. The IS NOT NULL filter
                    ' matters because NOT IN against a list containing NULL matches no rows. The
                    ' numeric cast sorts code 10 after 9 instead of after 1.
                    strSQLQuery = "SELECT COA_Code, Description FROM M_COA_LevelFour WITH (NOLOCK) WHERE GroupCode = '" & clsData.GroupId & "' AND " & _
                                  "      Fin_COA_Code NOT IN (SELECT CurrentPL FROM M_GroupProfile WITH (NOLOCK) " & _
                                  "                       WHERE GroupCode = '" & clsData.GroupId & "' AND CurrentPL IS NOT NULL)	ORDER BY CAST(COA_Code AS NUMERIC(22,0))"
                Case 3
                    ' ROW_NUMBER numbers the ordinary industries 1, 2, 3… alphabetically, and ADJ,
                    ' UNA and UNC get the fixed IDs 9999990 to 9999992. Ordering by ID therefore
                    ' puts those three last, in that order. For example, industries B, A, C come
                    ' out as A, B, C, then ADJ, UNA, UNC. DS is excluded entirely. Only
                    ' Description is returned.
                    strSQLQuery = ";WITH tblTemp(ID, Description) AS " & _
                                  "    ( " & _
                                  "        SELECT ROW_NUMBER() OVER (ORDER BY Description) AS ID, Description " & _
                                  "        FROM M_Industries WITH (NOLOCK) " & _
                                  "        WHERE GroupCode = '" & clsData.GroupId & "' AND IndustriesCode NOT IN ('DS', 'UNA', 'UNC', 'ADJ') " & _
                                  "        UNION ALL " & _
                                  "        SELECT '9999990', Description FROM M_Industries WITH (NOLOCK) " & _
                                  "        WHERE GroupCode = '" & clsData.GroupId & "' AND IndustriesCode = 'ADJ' " & _
                                  "        UNION ALL " & _
                                  "        SELECT '9999991', Description FROM M_Industries WITH (NOLOCK) " & _
                                  "        WHERE GroupCode = '" & clsData.GroupId & "' AND IndustriesCode = 'UNA' " & _
                                  "        UNION ALL " & _
                                  "        SELECT '9999992', Description FROM M_Industries WITH (NOLOCK) " & _
                                  "        WHERE GroupCode = '" & clsData.GroupId & "' AND IndustriesCode = 'UNC' " & _
                                  "    ) SELECT Description FROM tblTemp ORDER BY ID"
                Case 4
                    ' Type 4 lists the distinct country descriptions from the group's entity
                    ' location rows, alphabetically. It then appends the adjustment, unallocated
                    ' and unclassified countries named in M_GroupProfile_Extra, using the same
                    ' fixed-ID trick as type 3 so they come last.
                    strSQLQuery = ";WITH tblTemp(ID, Description) AS " & _
                                  "    ( " & _
                                  "        SELECT ROW_NUMBER() OVER (ORDER BY Description) AS ID, Description " & _
                                  "        FROM (SELECT DISTINCT B.Description " & _
                                  "              FROM M_Entity_Details_Country_Location A WITH (NOLOCK) " & _
                                  "INNER JOIN M_Country B WITH (NOLOCK) ON " & _
                                  "                   B.Fin_CountryCode = A.Fin_CountryCode " & _
                                  "                   LEFT JOIN M_Entity_Main C WITH (NOLOCK) ON " & _
                                  "                   C.Fin_Entity_Main_Code = A.Fin_Entity_Main_Code And CustomerLocation = A.Fin_CountryCode " & _
                                  "                   LEFT JOIN M_Country D WITH (NOLOCK) ON D.Fin_CountryCode = CustomerLocation " & _
                                  "        WHERE Group_Code = '" & clsData.GroupId & "') A " & _
                                  "        UNION ALL " & _
                                  "        SELECT '9999990', Description FROM M_Country WITH (NOLOCK) " & _
                                  "        WHERE Fin_CountryCode IN (SELECT AdjustmentCountry FROM M_GroupProfile_Extra WITH (NOLOCK) " & _
                                  "                                  WHERE GroupCode = '" & clsData.GroupId & "') " & _
                                  "        UNION ALL " & _
                                  "        SELECT '9999991', Description FROM M_Country WITH (NOLOCK) " & _
                                  "        WHERE Fin_CountryCode IN (SELECT UnallocatedCountry FROM M_GroupProfile_Extra WITH (NOLOCK) " & _
                                  "                                  WHERE GroupCode = '" & clsData.GroupId & "') " & _
                                  "        UNION ALL " & _
                                  "        SELECT '9999992', Description FROM M_Country WITH (NOLOCK) " & _
                                  "        WHERE Fin_CountryCode IN (SELECT UnclassifiedCountry FROM M_GroupProfile_Extra WITH (NOLOCK) " & _
                                  "                                  WHERE GroupCode = '" & clsData.GroupId & "') " & _
                                  "    ) SELECT Description FROM tblTemp ORDER BY ID"

                Case 5
                    ' Type 5 has the same shape as type 4, but reads the asset-location table and
                    ' joins on CustomerAssets instead of CustomerLocation.
                    strSQLQuery = ";WITH tblTemp(ID, Description) AS " & _
                                 "    ( " & _
                                 "        SELECT ROW_NUMBER() OVER (ORDER BY Description) AS ID, Description " & _
                                 "        FROM (SELECT DISTINCT B.Description " & _
                                 "              FROM M_Entity_Details_Country_Assets A WITH (NOLOCK) " & _
                                 "INNER JOIN M_Country B WITH (NOLOCK) ON " & _
                                 "                   B.Fin_CountryCode = A.Fin_CountryCode " & _
                                 "                   LEFT JOIN M_Entity_Main C WITH (NOLOCK) ON " & _
                                 "                   C.Fin_Entity_Main_Code = A.Fin_Entity_Main_Code And CustomerAssets = A.Fin_CountryCode " & _
                                 "                   LEFT JOIN M_Country D WITH (NOLOCK) ON D.Fin_CountryCode = CustomerAssets " & _
                                 "        WHERE Group_Code = '" & clsData.GroupId & "') A " & _
                                 "        UNION ALL " & _
                                 "        SELECT '9999990', Description FROM M_Country WITH (NOLOCK) " & _
                                 "        WHERE Fin_CountryCode IN (SELECT AdjustmentCountry FROM M_GroupProfile_Extra WITH (NOLOCK) " & _
                                  "                                  WHERE GroupCode = '" & clsData.GroupId & "') " & _
                                  "        UNION ALL " & _
                                  "        SELECT '9999991', Description FROM M_Country WITH (NOLOCK) " & _
                                  "        WHERE Fin_CountryCode IN (SELECT UnallocatedCountry FROM M_GroupProfile_Extra WITH (NOLOCK) " & _
                                  "                                  WHERE GroupCode = '" & clsData.GroupId & "') " & _
                                  "        UNION ALL " & _
                                  "        SELECT '9999992', Description FROM M_Country WITH (NOLOCK) " & _
                                  "        WHERE Fin_CountryCode IN (SELECT UnclassifiedCountry  FROM M_GroupProfile_Extra WITH (NOLOCK) " & _
                                  "                                  WHERE GroupCode = '" & clsData.GroupId & "') " & _
                                  "    ) SELECT Description FROM tblTemp ORDER BY ID"

            End Select
            ' Only the first table of the returned DataSet is used; an empty DataSet leaves
            ' objDatatable unchanged and still returns True.
            dsForeignGroupList = clsConnection.gf_ExecuteDataset(strSQLQuery)
            With dsForeignGroupList
                If .Tables.Count > 0 Then
                    With .Tables(0)

                        If .Columns.Count > 0 Then
                            For iColumn As Integer = 0 To .Columns.Count - 1
                                ' Columns keep the query's names but are all added as String, so
                                ' numeric values such as COA_Code arrive as text. A column name
                                ' already present in objDatatable makes Add throw, which ends in
                                ' the Catch and a False result.
                                objDatatable.Columns.Add(.Columns(iColumn).ColumnName, Type.GetType("System.String"))
                            Next
                        End If

                        If .Rows.Count > 0 Then
                            For iRow As Integer = 0 To .Rows.Count - 1
                                Dim objNewRow As DataRow
                                objNewRow = objDatatable.NewRow
                                For iColumn As Integer = 0 To .Columns.Count - 1
                                    ' Values are copied by position. This lines up only when
                                    ' objDatatable had no columns before the call, since the
                                    ' columns were just added in the query's order.
                                    objNewRow(iColumn) = .Rows(iRow)(iColumn)
                                Next
                                objDatatable.Rows.Add(objNewRow)
                            Next
                        End If

                    End With
                End If
            End With

        Catch ex As Exception
            ' The error is reported through the shared handler, and False tells the caller that
            ' the table may be partly filled.
            gclsError.gf_ErrorHandler(ex, True)
            gf_InitializeExportDataTable = False
        End Try

    End Function

    ''' <summary>
    ''' Opens strExportPath\strFileName.xls in a new Excel instance, renames and formats its seven
    ''' sheets, saves it in place and closes Excel. On success it returns True. On any failure it
    ''' closes Excel without saving and rethrows, so the caller sees the original exception rather
    ''' than a False result.
    ''' </summary>
    Private Function gf_ChangeWorksheetName(ByRef strExportPath As String, ByRef strFileName As String) As Boolean
        Dim objExcel As New Excel.Application
        Dim objWB As Excel.Workbook
        Dim objWSItem As Excel.Worksheet
        Dim objWS As Excel.Worksheet
        Dim objWSGroup As Excel.Worksheet
        Dim objWSEntity As Excel.Worksheet
        Dim objWSCoaL4 As Excel.Worksheet
        Dim objWSIndustries As Excel.Worksheet
        Dim objWSCustomerLocation As Excel.Worksheet
        Dim objWSAssetsLocation As Excel.Worksheet
        Try
            ' The extension is appended here, so strFileName must be given without it.
            objWB = objExcel.Workbooks.Open(strExportPath & "\" & strFileName & ".xls")

            objWS = objWB.Sheets("Sheet1")
            With objWS
                .Name = strImportJournalWsName
                ' Column H uses Excel's text format from row 1. Columns J to L from row 2 get
                ' FinmergeIntegerFormat, leaving the header row as it was. Rows after 15000 get
                ' neither format.
                .Range("H1", "H15000").NumberFormat = "@"
                .Range("J2", "J15000").NumberFormat = FinmergeIntegerFormat
                .Range("K2", "L15000").NumberFormat = FinmergeIntegerFormat
            End With
            ' A freeze at D2 keeps row 1 and columns A to C in view while scrolling.
            Call clsExtended.gf_FreezePanel("D2", objWS, objExcel, objWB)

            objWSGroup = objWB.Sheets("Sheet2")
            ' Each list sheet loses its first row, so its data starts at A1. Renaming follows, and
            ' this needs the sheet to still carry its default name Sheet2 to Sheet7.
            objWSGroup.Range("A1", "A1").EntireRow.Delete()
            objWSGroup.Name = "GroupList"

            objWSEntity = objWB.Sheets("Sheet3")
            objWSEntity.Range("A1", "A1").EntireRow.Delete()
            objWSEntity.Name = "EntityList"

            objWSCoaL4 = objWB.Sheets("Sheet4")
            objWSCoaL4.Range("A1", "A1").EntireRow.Delete()
            objWSCoaL4.Name = "COA_L4"

            objWSIndustries = objWB.Sheets("Sheet5")
            objWSIndustries.Range("A1", "A1").EntireRow.Delete()
            objWSIndustries.Name = "BusinessSegment"

            objWSCustomerLocation = objWB.Sheets("Sheet6")
            objWSCustomerLocation.Range("A1", "A1").EntireRow.Delete()
            objWSCustomerLocation.Name = "CustomerLocation"

            objWSAssetsLocation = objWB.Sheets("Sheet7")
            objWSAssetsLocation.Range("A1", "A1").EntireRow.Delete()
            objWSAssetsLocation.Name = "AssetsLocation"

            Try
                ' DisplayGridlines is a property of the window and affects only the active sheet,
                ' so each worksheet is activated in turn before the setting is applied.
                For Each objWSItem In objWB.Worksheets
                    objWSItem.Activate()
                    objExcel.ActiveWindow.DisplayGridlines = True
                Next
            Catch ex As Exception
                ' The outer Catch closes Excel, without saving, and passes the error on.
                Throw
            End Try

            ' The journal sheet is selected before saving, so it is the active sheet when the file
            ' is next opened.
            objWS.Select()
            ' Alerts are turned off so that Excel prompts cannot block the automated save.
            objExcel.DisplayAlerts = False
            objWB.Save()
            gf_ChangeWorksheetName = True
            ' The result is set before Excel and the workbook are handed to gf_KillExcelProcess,
            ' which runs after the save.
            clsExtended.gf_KillExcelProcess(objExcel, objWB)

        Catch ex As Exception
            objExcel.DisplayAlerts = False
            ' Excel is shut down here as well, so a failed run leaves no instance behind; Throw
            ' then passes the error on unchanged.
            clsExtended.gf_KillExcelProcess(objExcel, objWB)
            Throw

        End Try

    End Function

    ''' <summary>
    ''' Adds String columns to tblObj according to sType. strDataTableTypeError gives the three
    ''' error-detail columns, and strDataTableTypeExcel gives the eighteen journal-line columns, in
    ''' order. Any other value adds nothing. Exceptions are caught and ignored; for example, a
    ''' duplicate column name ends the call silently with the earlier columns already added.
    ''' </summary>
    Public Sub gf_BuildDatatable(ByRef tblObj As DataTable, ByRef sType As String)
        Try
            With tblObj.Columns
                If sType = strDataTableTypeError Then
                    'Construct datatable that will hold error informaiton for each row
                    .Add("ColumnIndex", Type.GetType("System.String")) 'Index of Column in Excel row
                    .Add("RowCode", Type.GetType("System.String")) 'Code of row/column 
                    .Add("ErrorMsg", Type.GetType("System.String")) 'translated error message
                ElseIf sType = strDataTableTypeExcel Then
                    'Construct datatable that will hold excel information for each row
                    .Add("Journal_No", Type.GetType("System.String")) 'System generated Journal No
                    ' Group through AutoReversal2 follow Journal_No in this fixed order, so any
                    ' code that reads these columns by position depends on it.
                    .Add("Group", Type.GetType("System.String")) 'Group
                    .Add("Entity", Type.GetType("System.String")) 'Entity
                    .Add("Aggregate_Group", Type.GetType("System.String")) 'Aggregate_Group
                    .Add("Aggregate_Entity", Type.GetType("System.String")) 'Aggregate_Entity
                    .Add("AggregateCode2", Type.GetType("System.String")) 'AggregateCode2
                    .Add("ReversalReminder", Type.GetType("System.String")) 'ReversalReminder
                    .Add("AccCode", Type.GetType("System.String")) 'A/C Code
                    .Add("AccDesc", Type.GetType("System.String")) 'A/C Description
                    .Add("Debit", Type.GetType("System.String")) 'Debit
                    .Add("Credit", Type.GetType("System.String")) 'Credit
                    .Add("BizSeg", Type.GetType("System.String")) 'Business Segment
                    .Add("CustLoc", Type.GetType("System.String")) 'Customer Location
                    .Add("AssetsLoc", Type.GetType("System.String")) 'Assets Location
                    .Add("Remarks", Type.GetType("System.String")) 'Remarks
                    .Add("InterIntra", Type.GetType("System.String")) 'Inter/Intra
                    .Add("AutoReversal1", Type.GetType("System.String")) 'Auto Reversal 1
                    .Add("AutoReversal2", Type.GetType("System.String")) 'Auto Reversal 2
                End If
            End With
           
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Asks clsData.gf_ValidateAllowProcessForm whether the current user group may use the form
    ''' identified as JrEntryImpTool. An exception is reported and treated as no permission.
    ''' </summary>
    Public Function gf_ValidateBatchProcessUserSecurities() As Boolean
        Try
            gf_ValidateBatchProcessUserSecurities = True
            gf_ValidateBatchProcessUserSecurities = clsData.gf_ValidateAllowProcessForm("JrEntryImpTool", clsData.UserGroupId)
           
        Catch ex As Exception
            Call gclsError.gf_ErrorHandler(ex, False)
            gf_ValidateBatchProcessUserSecurities = False
        End Try
    End Function

    ''' <summary>
    ''' Checks the location box for the chosen mode and shows any problem through ErrorProvider on
    ''' txtLocation. A blank box fails first. In export mode the text must name an existing folder;
    ''' in import mode gf_DetermineIfFileExists must accept it as a file. Returns True only when
    ''' every check passes.
    ''' </summary>
    Public Overloads Function gf_Validate(ByRef ErrorProvider As System.Windows.Forms.ErrorProvider, _
                                ByRef rbtnExport As System.Windows.Forms.RadioButton, _
                                ByRef txtLocation As DrateTix.FMerge_TextBox, _
                                ByRef btnBrowse As System.Windows.Forms.Button) As Boolean
        Dim strError As String
        Try
            gf_Validate = True
            ' Clears the markers left by an earlier call, so a corrected field no longer shows an
            ' old error.
            ErrorProvider.Clear()
            strError = ""
            With txtLocation
                If .Text.Trim = "" Then
                    If rbtnExport.Checked = True Then
                        ' The message depends on the mode: export needs a folder location, while
                        ' import needs a file.
                        strError = resourcesError.GetString("LocationBlank")
                    Else
                        strError = resourcesError.GetString("InvalidFile")
                    End If

                    ErrorProvider.SetError(txtLocation, strError)
                    ' Focus moves to the box only on the blank check; the later checks set the
                    ' error without moving focus.
                    txtLocation.Focus()
                    gf_Validate = False
                    Exit Function

                End If
            End With

            '-------------------For Export------------------------'
            If rbtnExport.Checked = True Then
                ' The blank check trims the text, but the untrimmed text is passed here and to
                ' gf_DetermineIfFileExists.
                If CheckFolderExists(txtLocation.Text) = False Then
                    ErrorProvider.SetError(txtLocation, resourcesError.GetString("locationNotExists"))
                    gf_Validate = False
                    Exit Function
                End If

                '-------------------For Import------------------------'
            Else
                ' The ErrorProvider and browse button are handed to gf_DetermineIfFileExists,
                ' which takes part in showing the result; a False return ends validation with
                ' False.
                If gf_DetermineIfFileExists(txtLocation.Text, ErrorProvider, btnBrowse, "") = False Then gf_Validate = False : Exit Function

            End If

            Return gf_Validate

        Catch ex As Exception
            ' An unexpected exception is reported through the shared handler and counts as a
            ' failed validation.
            Call gclsError.gf_ErrorHandler(ex, False)
            gf_Validate = False
        End Try

    End Function

#End Region


End Class
