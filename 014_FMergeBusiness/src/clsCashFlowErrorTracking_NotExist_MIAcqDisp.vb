' Fills a two-column read-only grid of codes and NCI, acquisition and disposal item descriptions
' from the Movement_CashFlowErrorTracking_MIAcqDisp stored procedure. gf_RetrieveTrans resolves
' the selection to an entity list. It either expands a chosen group through
' Finproc_Trx_Entity_Hierachy or uses the single chosen entity. It then sends that list with the
' company, the period and the group or entity code. gf_Validate checks that a period and a group
' or entity are present.
Option Strict Off
Option Explicit On
Imports DrateTix
Public Class clsCashFlowErrorTracking_NotExist_MIAcqDisp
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
    ''' Rebuilds the grid with a code column and a description column, both read-only; nothing
    ''' happens when the grid is Nothing.
    ''' </summary>
    Public Overloads Function gf_IntializeForm(ByRef dgvResult As DrateTix.FMerge_DataGridViewEntry) As Boolean
        If Not dgvResult Is Nothing Then
            With dgvResult
                If .Rows.Count > 0 Then .Rows.Clear()
                If .Columns.Count > 0 Then .Columns.Clear()

                .Columns.Insert(0, New FMerge_DataGridViewEntry.FMerge_TextBox)
                .Columns(0).HeaderText = "Code"
                .Columns(0).ReadOnly = True

                .Columns.Insert(1, New FMerge_DataGridViewEntry.FMerge_TextBox)
                .Columns(1).HeaderText = "NCI/Acquisition/Disposal Item Description"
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
        params6 = New SqlClient.SqlParameter("@SubGroupCode", SqlDbType.Int)
        params7 = New SqlClient.SqlParameter("@EntityCode", SqlDbType.Int)
        params8 = New SqlClient.SqlParameter("@IsGroup", SqlDbType.Bit)
        ' variables
        Dim EntityParams As New SqlClient.SqlParameter("@InClause", SqlDbType.VarChar, 1000)

        Dim strEntityList As String = ""
        Dim ds As DataSet
        Dim sProcName As String = "Movement_CashFlowErrorTracking_MIAcqDisp"

        ' INSTANTIALIZE DATASET
        ds = New DataSet

        ' INITIALIZE PARAMETERS VALUE
        params1.Value = gCompanyCode
        params4.Value = cboPeriod.Text("Fin_Period_Code")

        ' 1 time enttry - LOOP THE ENTITIES THAT IN THE GROUP FROM TREE HAVE BEEN SELECTED
        If cboGroup.Text <> "" Then
            params6.Value = cboGroup.Text("Fin_Entity_Main_Code")
            params7.Value = 0
            params2.Value = Nothing
            params3.Value = cboGroup.Text("Fin_Entity_Main_Code")
            params5.Value = 0

            ds = clsConnection.gf_ExecuteStoredProcedureDataSet(CommandType.StoredProcedure, "Finproc_Trx_Entity_Hierachy", _
                                                     params1, params2, params3, params4, params5)
            ' Tables and rows are checked before reading, so a hierarchy result with no table or
            ' no rows leaves the list empty. No -1 padding is added, so a single entity 15 stays
            ' "15".
            With ds
                If .Tables.Count > 0 Then
                    With .Tables(0)
                        If .Rows.Count > 0 Then
                            For i As Integer = 0 To .Rows.Count - 1
                                ' Only the last row skips the comma, so EntityIDs 3 and 8 give
                                ' "3,8".
                                If i = .Rows.Count - 1 Then
                                    strEntityList = strEntityList & clsExtended.IsDBNumberNull(.Rows(i)("EntityID"))
                                Else
                                    strEntityList = strEntityList & clsExtended.IsDBNumberNull(.Rows(i)("EntityID")) & ","
                                End If
                            Next
                        End If
                    End With
                End If
            End With
        Else
            ' Without a group, the entity code is both @EntityCode and the whole @InClause list.
            params6.Value = 0
            params7.Value = cboEntity.Text("Fin_Entity_Main_Code")
            strEntityList = cboEntity.Text("Fin_Entity_Main_Code")
        End If

        ' @IsGroup is sent as a Boolean that is True exactly when the group text is non-blank
        ' after trimming.
        If cboGroup.Text.Trim = "" Then
            params8.Value = False
        Else
            params8.Value = True
        End If

        EntityParams.Value = strEntityList

        ' The hierarchy call's own parameters (params2, params3, params5) are not passed here;
        ' only company, codes, period, group flag and entity list go to the final procedure.
        Return clsConnection.gf_ExecuteStoredProcedureDataSet(CommandType.StoredProcedure, sProcName, _
                                                           params1, params6, params7, params4, params8, EntityParams)


    End Function
    ''' <summary>
    ''' The period is checked first, then group and entity together. The first failure sets one
    ''' ErrorProvider message and returns False, and True comes back only when both checks pass.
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
