' Drives a report screen for the proof of noncontrolling interest: it sets up a group lookup and a
' period lookup, checks that both have a selection, then runs a stored procedure and hands its
' DataSet to the report viewer. The calls are meant to run in order. gf_IntializeForm copies the
' global year type into pgTransactionYearType, gf_Validate gates the run, and gf_ProcessReport
' reads the selected codes from the same lookups and reuses that year type in the report subtitle.
Imports DrateTix
Imports System.Data.SqlClient
Imports System.Windows.Forms

Public Class clsInvTransProofOfNCI
    Inherits clsData

    Dim gclsReport As New MelbeTor.clsReportView
    ''' <summary>
    ''' Copied from gTransactionYearType during initialization and read back for the period label
    ''' and the report subtitle. Until initialization runs it is Nothing, which VB string
    ''' concatenation treats as empty.
    ''' </summary>
    Public pgTransactionYearType As String
    Dim pclsEntity As New clsEntity
#Region "CRUD method"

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

    Public Overloads Function gf_IntializeForm( _
                ByRef cboFromPeriod As FMerge_LookUp, _
                ByRef cboGroup As FMerge_LookUp, _
                ByRef lblFromPeriod As Windows.Forms.Label) As Boolean
        Try
            pgTransactionYearType = gTransactionYearType

            With cboGroup
                .ConnectionString = strConnection
                .SetQuerry = "SELECT M_Entity_Main.Fin_Entity_Main_Code,M_Entity_Details.Description " & _
                             " FROM M_Entity_Main WITH (NOLOCK) INNER JOIN M_Entity_Details WITH (NOLOCK) " & _
                             "ON M_Entity_Main.Fin_Entity_Main_Code = M_Entity_Details.Fin_Entity_Main_Code "
                ' Only entities of the current company flagged IsGroup are listed. ReturnValue is
                ' Description, while gf_ProcessReport reads the Fin_Entity_Main_Code column by
                ' name.
                .WhereClause = "Where M_Entity_Main.Group_Code='" & gCompanyCode & "' AND M_Entity_Main.IsGroup='True'"
                .OrderBy = "ORDER BY M_Entity_Details.Description"
                .ReturnValue = "Description"
            End With
            gf_retrieveLookUpPeriod(cboFromPeriod, "")
            lblFromPeriod.Text = pgTransactionYearType
            ' Comes after the connection, query, filter and order are set, so DefaultGroup works
            ' on the fully configured lookup.
            pclsEntity.DefaultGroup(cboGroup)
        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, True)
        End Try
    End Function

    Public Overloads Function gf_Validate(ByRef ErrorProvider As ErrorProvider, _
                                ByRef cboFromPeriod As FMerge_LookUp, _
                                ByRef cboGroup As FMerge_LookUp) As Boolean
        Try
            ' Clearing first drops marks left by an earlier attempt. The checks run period before
            ' group and stop at the first empty one, so at most one control is marked.
            ErrorProvider.Clear()
            gf_Validate = True

            If cboFromPeriod.Text.Trim = "" Then
                ErrorProvider.SetError(cboFromPeriod, resourcesError.GetString("InvalidPeriod"))
                gf_Validate = False
                Exit Function
            End If

            If cboGroup.Text.Trim = "" Then
                ErrorProvider.SetError(cboGroup, resourcesError.GetString("InvalidGroup"))
                gf_Validate = False
                Exit Function
            End If
        Catch ex As Exception

        End Try

    End Function

    Public Sub gf_ProcessReport( _
                ByRef MdiMain As Windows.Forms.Form, _
                ByRef Rpt_Container As MelbeTor.Rpt_Container, _
                ByRef cboFromPeriod As FMerge_LookUp, _
                ByRef cboGroup As FMerge_LookUp, _
                ByRef chkRemoveZero As Windows.Forms.CheckBox, _
                ByRef chkShowSubGroup As Windows.Forms.CheckBox)

        Try
            Dim DS As DataSet
            Dim strStoreProcedureName As String
            Dim strPathJrmxReport As String
            Dim strDataSetName As String
            Dim strReportHeader As String

            strStoreProcedureName = "Finproc_Rpt_InvTrans_ProofOfNCI"
            strPathJrmxReport = "Rpt_InvTrans_ProofOfNCI.rdlc"
            ' The trial balance reports use this same data set name; the RDLC template binds to
            ' its data source by this name.
            strDataSetName = "DS_Temp_Rpt_QuanliyingSummary"
            strReportHeader = "Adv Interco - Proof Of Noncontrolling Interest"

            Dim paraGroupCode As New SqlParameter("@GroupCode", SqlDbType.Int)
            Dim paraParent As New SqlParameter("@FinParent", SqlDbType.Int)
            Dim paraEntityCode As New SqlParameter("@EntityCode", SqlDbType.Int)
            Dim paraFromPeriod As New SqlParameter("@FinPeriodCode", SqlDbType.Int)
            Dim paraRemoveZero As New SqlParameter("@bRemoveZero", SqlDbType.Bit)
            Dim paraGroupOnly As New SqlParameter("@bGroupOnly", SqlDbType.Bit)
            Dim paraIncludeSubGroup As New SqlParameter("@bIncludeSubGroup", SqlDbType.Bit)

            paraGroupCode.Value = gCompanyCode
            paraParent.Value = Nothing
            ' The codes come from the lookups by column name rather than from the displayed
            ' description; the period code is read from the Fin_Period_Code column.
            paraEntityCode.Value = cboGroup.Text("Fin_Entity_Main_Code")
            ' Group-only is fixed off; only zero removal and subgroup inclusion follow the two
            ' check boxes.
            paraGroupOnly.Value = False
            paraFromPeriod.Value = cboFromPeriod.Text("Fin_Period_Code")
            paraRemoveZero.Value = chkRemoveZero.Checked
            paraIncludeSubGroup.Value = chkShowSubGroup.Checked

            DS = gf_ExecuteStoredProcedureDataSet(CommandType.StoredProcedure, _
                                                  strStoreProcedureName, _
                                                  paraGroupCode, _
                                                  paraParent, _
                                                  paraEntityCode, paraFromPeriod, paraRemoveZero, paraGroupOnly, paraIncludeSubGroup)


            ' The subtitle joins the year type and the period text with a space, so year type FY
            ' and period P03 give "FY P03". The leading True selects the gf_ExecuteReport overload
            ' that also takes the company name.
            ShowForm(gclsReport.gf_ExecuteReport(True, Rpt_Container, DS, strReportHeader, strDataSetName, strPathJrmxReport, gCompanyName, pgTransactionYearType & " " & cboFromPeriod.Text))

        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, True)
        End Try
    End Sub

End Class
