' Fills a two-column read-only grid of main and sub categories from the
' Movement_CashFlowErrorTracking stored procedure for one period and either a group or a single
' entity. gf_RetrieveTrans turns the selection into a comma-separated entity list. A chosen group
' is expanded through the Finproc_Trx_Entity_Hierachy procedure, while a lone entity is used as it
' stands. The list is then passed with the company, period and codes to the final procedure.
' gf_Validate applies the period and group-or-entity rule that a search needs.
Option Strict Off
Option Explicit On
Imports DrateTix
Public Class clsCashFlowErrorTracking_NotExist
    Inherits clsData

#Region "Usual functions"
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

#Region "New Function - Available only on this Class"
    ''' <summary>
    ''' Resets the grid to two read-only text columns headed Main Category and Sub Category; nothing
    ''' happens when the grid is Nothing.
    ''' </summary>
    Public Overloads Function gf_IntializeForm(ByRef dgvResult As DrateTix.FMerge_DataGridViewEntry) As Boolean
        If Not dgvResult Is Nothing Then
            With dgvResult
                If .Rows.Count > 0 Then .Rows.Clear()
                If .Columns.Count > 0 Then .Columns.Clear()

                .Columns.Insert(0, New FMerge_DataGridViewEntry.FMerge_TextBox)
                .Columns(0).HeaderText = "Main Category"
                .Columns(0).ReadOnly = True

                .Columns.Insert(1, New FMerge_DataGridViewEntry.FMerge_TextBox)
                .Columns(1).HeaderText = "Sub Category"
                .Columns(1).ReadOnly = True

            End With
        End If

    End Function
    Public Function gf_RetrieveTrans(ByRef cboPeriod As DrateTix.FMerge_LookUp, ByRef cboGroup As DrateTix.FMerge_LookUp, ByRef cboEntity As DrateTix.FMerge_LookUp, ByRef cboSubCat As DrateTix.FMerge_LookUp, ByRef ChkAll As CheckBox) As DataSet
        Dim params1, params2, params3, params4, params5, params6, params7, params8 As SqlClient.SqlParameter

        ' INPUT PARAMETERS
        params1 = New SqlClient.SqlParameter("@FinGroup", SqlDbType.Int)
        params2 = New SqlClient.SqlParameter("@FinParent", SqlDbType.Int)
        params3 = New SqlClient.SqlParameter("@FinEntity", SqlDbType.Int)
        params4 = New SqlClient.SqlParameter("@FinToPeriod", SqlDbType.Int)
        params5 = New SqlClient.SqlParameter("@Nested", SqlDbType.Bit)
        params8 = New SqlClient.SqlParameter("@IsGroup", SqlDbType.Bit)
        params6 = New SqlClient.SqlParameter("@SubGroupCode", SqlDbType.Int)
        params7 = New SqlClient.SqlParameter("@EntityCode", SqlDbType.Int)
        ' variables
        Dim EntityParams As New SqlClient.SqlParameter("@InClause", SqlDbType.VarChar, 1000)

        Dim strEntityList As String = ""
        Dim ds As DataSet
        Dim sProcName As String = "Movement_CashFlowErrorTracking"

        ' INSTANTIALIZE DATASET
        ds = New DataSet

        ' INITIALIZE PARAMETERS VALUE
        params1.Value = gCompanyCode
        params4.Value = cboPeriod.Text("Fin_Period_Code")

        ' 1 time enttry
        If cboGroup.Text <> "" Then
            params2.Value = Nothing
            params3.Value = cboGroup.Text("Fin_Entity_Main_Code")
            params5.Value = 0
            params8.Value = 1

            ' The group code is sent as @FinEntity, with @FinParent set to Nothing and @Nested set
            ' to 0.
            ds = clsConnection.gf_ExecuteStoredProcedureDataSet(CommandType.StoredProcedure, "Finproc_Trx_Entity_Hierachy", _
                                                     params1, params2, params3, params4, params5)
            ' Reads ds.Tables(0) directly, so the hierarchy procedure must return at least one
            ' table.
            For i As Integer = 0 To ds.Tables(0).Rows.Count - 1
                ' Only the last row skips the trailing comma, so rows 12, 15 and 20 give
                ' "12,15,20".
                If i = ds.Tables(0).Rows.Count - 1 Then
                    strEntityList = strEntityList & clsExtended.IsDBNumberNull(ds.Tables(0).Rows(i)("EntityID"))
                Else
                    strEntityList = strEntityList & clsExtended.IsDBNumberNull(ds.Tables(0).Rows(i)("EntityID")) & ","
                End If
            Next
            ' A list without a comma is padded with -1, so a single entity 15 becomes "15,-1" and
            ' an empty result becomes ",-1".
            If strEntityList.Contains(",") = False Then
                strEntityList = strEntityList & ",-1"
            End If
        Else
            params8.Value = 0
            strEntityList = cboEntity.Text("Fin_Entity_Main_Code")
        End If

        ' Both lookup codes are sent whichever branch ran, so @SubGroupCode and @EntityCode always
        ' reflect the current lookups.
        params6.Value = cboGroup.Text("Fin_Entity_Main_Code")
        params7.Value = cboEntity.Text("Fin_Entity_Main_Code")

        EntityParams.Value = strEntityList
        Return clsConnection.gf_ExecuteStoredProcedureDataSet(CommandType.StoredProcedure, sProcName, _
                                                           params1, params4, params6, params7, params8, EntityParams)


    End Function
    ''' <summary>
    ''' A blank period fails first, then a blank group together with a blank entity. Each failure
    ''' sets one ErrorProvider message on the offending lookup and returns False at once.
    ''' </summary>
    Public Overloads Function gf_Validate(ByRef ErrorProvider As ErrorProvider, ByRef cboPeriod As DrateTix.FMerge_LookUp, ByRef cboGroup As DrateTix.FMerge_LookUp, ByRef cboEntity As DrateTix.FMerge_LookUp) As Boolean
        Dim ReturnValue As Boolean = True


        If cboPeriod.Text.Trim = "" Then
            ErrorProvider.SetError(cboPeriod, clsError.resourcesError.GetString("InvalidCFPeriod"))
            ReturnValue = False
            Return ReturnValue
        End If

        If cboGroup.Text.Trim = "" And cboEntity.Text.Trim = "" Then
            ErrorProvider.SetError(cboGroup, clsError.resourcesError.GetString("InvalidCFGroup"))
            ReturnValue = False
            Return ReturnValue
        End If

        Return ReturnValue
    End Function
#End Region

End Class
