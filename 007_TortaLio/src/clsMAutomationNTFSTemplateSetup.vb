' Holds the setup for exporting and importing note templates, built on the shared clsData base.
' Field initializers create the helper objects, the fixed worksheet names and one DataSet whose
' tables are registered when the instance is built. The form calls the gf_IntializeForm overload
' to point a template lookup at the notes setup query for the current group. It then calls the
' gf_Validate overload to check the path, file name and template choices before any transfer.
Imports DralaNorBusiness
Imports DralaNorControl
Imports DrateTix
Imports RalviRel
Imports Microsoft.Office.Interop
Imports Microsoft.Office.Interop.Excel
Imports System.Windows.Forms

Partial Public Class clsMAutomationNTFSTemplateSetup
    Inherits clsData
    Private pclsAutomationCOA As New RalviRel.clsAutomationCOA
    Private pclsWNTFSTemplateSetup As New clsWNTFSTemplateSetup
    Private pclsWNTATemplateSetup As New clsWNTATemplateSetup

    ''' <summary>
    ''' Fixed names kept in one place so code elsewhere in this partial class uses the same
    ''' spelling.
    ''' </summary>
    Private strErrorWsNme As String = "ErrorList"
    Private strTemplateWsName As String = "NTA_Template"
    Private strDesignWsName As String = "NTA_Design"
    Private strAccountWsName As String = "AccountLink"
    Private strDynForexWsName As String = "Dynamic_Forex_Diff"
    Private strColForexWsName As String = "Column_Forex_Diff"
    Private strDynFormulaName As String = "Dynamic_Total"
    Private strRowFormulaName As String = "Row_Total"
    Private strColFormulaName As String = "Column_Total"
    Private strUserInputWsName As String = "UserInput"
    Private strUserInput_Min_MaxWsName As String = "UserInput_Min_Max"
    Private strNTFSSubCatWsName As String = "NTFS_SubCat"
    Private strNTFSSubTranxWsName As String = "NTFS_SubTranx"
    Private strOptionWsName As String = "Option"
    Private strCOAWsName As String = "COA"

    ''' <summary>
    ''' Must be declared before the tables below, because field initializers run in declaration
    ''' order and each Tables.Add needs this DataSet to exist. Table names must stay unique, since
    ''' Add throws on a duplicate name.
    ''' </summary>
    Private lDSExport As New DataSet("DsExport")
    Private dtExportTemplate As DataTable = lDSExport.Tables.Add("dtExportTemplate")
    Private dtExportMain As DataTable = lDSExport.Tables.Add("dtExportMain")
    Private dtExportAccount As DataTable = lDSExport.Tables.Add("dtExportAccount")
    Private dtExportDynamicForex As DataTable = lDSExport.Tables.Add("dtExportDynamicForex")
    Private dtExportColForex As DataTable = lDSExport.Tables.Add("dtExportColForex")
    Private dtExportDynamicFormula As DataTable = lDSExport.Tables.Add("dtExportDynamicFormula")
    Private dtExportRowFormula As DataTable = lDSExport.Tables.Add("dtExportRowFormula")
    Private dtExportColFormula As DataTable = lDSExport.Tables.Add("dtExportColFormula")
    Private dtExportUserInput As DataTable = lDSExport.Tables.Add("dtExportUserInput")
    Private dtExportUIMinMax As DataTable = lDSExport.Tables.Add("dtExportUIMinMax")
    Private dtExportNTFSSubCat As DataTable = lDSExport.Tables.Add("dtExportNTFSSubCat")
    Private dtExportNTFSSubTranx As DataTable = lDSExport.Tables.Add("dtExportNTFSSubTranx")
    Private dtExportOption As DataTable = lDSExport.Tables.Add("dtExportOption")

    Private dtExportCOA As DataTable = lDSExport.Tables.Add("dtExportCOA")


#Region "One time use"
    ''' <summary>
    ''' The base class requires these overrides. Their empty bodies return the type default: False
    ''' for Boolean and Nothing for DataSet.
    ''' </summary>
    Public Overrides Function gf_DeleteRecord() As Boolean


    End Function

    Public Overrides Function gf_IntializeForm() As Boolean

    End Function


    Public Overrides Function gf_RetrieveRecord() As DataSet

    End Function

    Public Overrides Function gf_SaveRecord() As Boolean

    End Function

    Public Overrides Function gf_Validate() As Boolean

    End Function
#End Region

#Region "Validate"
    ''' <summary>
    ''' Configures the lookup with a connection, a query, a group filter, an order and the column to
    ''' return. It does not load rows itself. The result is never assigned, so callers get False,
    ''' and any exception is discarded.
    ''' </summary>
    Public Overloads Function gf_IntializeForm(ByRef cboTemplate As FMerge_LookUp) As Boolean
        Try
            With cboTemplate
                .ConnectionString = clsConnection.strConnection
                .SetQuerry = "SELECT Fin_Notes_Code, Notes_Main_Code, Notes_Main_Description " & _
                    "FROM M_NotesV2_Setup_Main WITH (NOLOCK)"
                .WhereClause = "WHERE GroupCode = '" & clsData.GroupId & "'"

                .OrderBy = "ORDER BY Notes_Main_Code"
                .ReturnValue = "Notes_Main_Description"

            End With
        Catch ex As Exception

        End Try

    End Function

    ''' <summary>
    ''' Runs checks in a fixed order and flags only the first failing control. Exit Function stops
    ''' at that failure, so at most one error icon is shown.
    ''' </summary>
    Public Overloads Function gf_Validate(ByRef ErrorProvider As System.Windows.Forms.ErrorProvider, ByRef txtDefaultLoc As DrateTix.FMerge_TextBox, _
                                ByRef blnImport As Boolean, ByRef chkDefaultName As System.Windows.Forms.CheckBox, ByRef txtFileName As DrateTix.FMerge_TextBox, _
                                ByRef cboTemplate As FMerge_LookUp) As Boolean

        Try
            gf_Validate = True
            ' Clears icons left from an earlier call, so a fixed field no longer shows its old
            ' error.
            ErrorProvider.Clear()

            If txtDefaultLoc.Text.Trim = "" Then
                ErrorProvider.SetError(txtDefaultLoc, clsError.resourcesError.GetString("LocationBlank"))
                gf_Validate = False
                Exit Function
            End If

            ' On import, only the location is required.
            If Not blnImport Then     'Export Only
                
                ' For example, if the box is unchecked and the file name is "   ", trimming leaves
                ' "". The error is set on txtFileName and the result is False.
                If chkDefaultName.Checked = False And txtFileName.Text.Trim = "" Then
                    ErrorProvider.SetError(txtFileName, clsError.resourcesError.GetString("InvalidFileName"))
                    gf_Validate = False
                    Exit Function
                End If

                
                If cboTemplate.Text.Trim = "" Then
                    ErrorProvider.SetError(cboTemplate, clsError.resourcesError.GetString("InvalidJournalTemplateCode"))
                    gf_Validate = False
                    Exit Function
                End If
            End If

        Catch ex As Exception
            ' Any exception marks the input invalid and passes it to the shared error handler.
            gf_Validate = False
            gclsError.gf_ErrorHandler(ex, False)
        End Try
    End Function
#End Region


End Class
