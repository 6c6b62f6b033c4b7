' Keeps fixed worksheet names, helper objects and one DataSet of empty export tables for this
' setup. Its base-class overrides do nothing, while the overload of gf_Validate checks a location
' text box and a file name on a form, marking the first bad control through an ErrorProvider.
Partial Public Class clsAutomationDEETemptSetup
    Inherits FMergeBusiness.clsData

    Private pclsConvertingRuleSetupBatch As New clsConvertingRuleSetupBatch
    Private pclsAutomationCOA As New clsAutomationCOA
    Private pclsAutomationEntReference As New clsAutomationEntReference
    Private pclsAutomationNTFSSubGroupExportExcl As New clsAutomationNTFSSubGroupExportExcl

    'WS Name
    Dim strDataTableTypeError As String = "Error"

    Private strErrorWsNme As String = "ErrorList"
    Private strDEETemptSetupWSName As String = "DEnE_TemptSetup"
    Private strSourceFormatListWSName As String = "DEnE_Format_List"
    Private strSetupOption_ListWSName As String = "DEnE_SetupOption_List"
    Private strDEnEBudgetSetupWSName As String = "DEnE_BudgetSetup"
    Private strDEnESegmentSetupWSName As String = "DEnE_SegmentSetup"
    Private strBizSegmentWSName As String = "Biz_Segment"
    Private strCustSegmentWSName As String = "Cust_Segment"
    Private strAssetSegmentWSName As String = "Asset_Segment"
    Private strDEnENTFSSetupWSName As String = "DEnE_NTFSSetup"
    Private strNTFSTemplateListWSName As String = "NTFSTemplate_List"
    Private strDEnECFSetupWSName As String = "DEnE_CFSetup"
    Private strDEnEInterCoSetupWSName As String = "DEnE_InterCoSetup"
    Private strDEnEJrSetupWSName As String = "DEnE_JrSetup"

    Private lDSExport As DataSet = New DataSet("DsExport")

    ''' <summary>
    ''' Field initializers run in declaration order, so lDSExport must stay declared above these
    ''' lines or Tables.Add would be called on Nothing.
    ''' </summary>
    Private dtExportMain As DataTable = lDSExport.Tables.Add("dtExportMain")
    Private dtExportSourceFormat As DataTable = lDSExport.Tables.Add("dtExportSourceFormat")
    Private dtExportSetupOption As DataTable = lDSExport.Tables.Add("dtExportSetupOption")
    Private dtExportDEEBudget As DataTable = lDSExport.Tables.Add("dtExportDEEBudget")
    Private dtExportDEESegment As DataTable = lDSExport.Tables.Add("dtExportDEESegment")
    Private dtExportBizSegment As DataTable = lDSExport.Tables.Add("dtExportBizSegment")
    Private dtExportCustSegment As DataTable = lDSExport.Tables.Add("dtExportCustSegment")
    Private dtExportAssetsSegment As DataTable = lDSExport.Tables.Add("dtExportAssetsSegment")
    Private dtExportDEENTFS As DataTable = lDSExport.Tables.Add("dtExportDEENTFS")
    Private dtExportNotes As DataTable = lDSExport.Tables.Add("dtExportNotes")
    Private dtExportDEECF As DataTable = lDSExport.Tables.Add("dtExportDEECF")
    Private dtExportDEEInterCo As DataTable = lDSExport.Tables.Add("dtExportDEEInterCo")
    Private dtExportDEEJr As DataTable = lDSExport.Tables.Add("dtExportDEEJr")


    ''' <summary>
    ''' An empty Function body returns the Boolean default, so this and the other Boolean overrides
    ''' below always return False.
    ''' </summary>
    Public Overrides Function gf_DeleteRecord() As Boolean
    End Function

    Public Overrides Function gf_IntializeForm() As Boolean
    End Function

    ''' <summary>
    ''' Callers always get Nothing here, never a DataSet.
    ''' </summary>
    Public Overrides Function gf_RetrieveRecord() As System.Data.DataSet
        Return Nothing
    End Function

    Public Overrides Function gf_SaveRecord() As Boolean
    End Function

    Public Overrides Function gf_Validate() As Boolean
    End Function

    Public Overloads Function gf_Validate(ByRef ErrorProvider As System.Windows.Forms.ErrorProvider, ByRef txtDefaultLoc As DrateTix.FMerge_TextBox, ByRef blnImport As Boolean, ByRef chkDefaultName As System.Windows.Forms.CheckBox, ByRef txtFileName As DrateTix.FMerge_TextBox) As Boolean
        Try
            Dim blnValidate As Boolean = True
            ' Clearing first drops marks left by an earlier run, so only this run's error is
            ' shown.
            ErrorProvider.Clear()

            'Default File location
            If txtDefaultLoc.Text.Trim = "" Then
                ErrorProvider.SetError(txtDefaultLoc, FMergeBusiness.clsError.resourcesError.GetString("LocationBlank"))
                blnValidate = False
                ' Returning at the first failure means at most one control is marked per call,
                ' with the location checked before the file name.
                Return blnValidate
            End If

            'File name
            If Not blnImport Then
                ' A name is needed only without the default-name option: unchecked with "  " trims
                ' to "" and fails, while checked with a blank name passes.
                If chkDefaultName.Checked = False And txtFileName.Text.Trim = "" Then
                    ErrorProvider.SetError(txtFileName, FMergeBusiness.clsError.resourcesError.GetString("InvalidFileName"))
                    blnValidate = False
                    Return blnValidate
                End If
            End If


            Return blnValidate
        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, False)
            ' Any exception is handed to gf_ErrorHandler and then counts as a failed validation.
            Return False
        End Try
    End Function
End Class
