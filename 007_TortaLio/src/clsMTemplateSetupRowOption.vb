' Configures four passed-in lookup controls so each queries the M_SystemParameter table for one
' parameter type and returns its Description field, all through the shared connection string; the
' overridden base record operations do nothing.
Imports System.Data
Imports System.Data.SqlClient
Imports FMergeBusiness
Imports DrateTix
Imports System.Windows.Forms

Public Class clsMTemplateSetupRowOption
    Inherits clsData

    Private gclsError As New clsError


    ''' <summary>
    ''' Like the other empty Boolean overrides here, this returns False, the Visual Basic default
    ''' for a function that has no Return.
    ''' </summary>
    Public Overrides Function gf_DeleteRecord() As Boolean

    End Function

    Public Overrides Function gf_IntializeForm() As Boolean

    End Function

    Public Overrides Function gf_RetrieveRecord() As System.Data.DataSet
        Return Nothing
    End Function

    Public Overrides Function gf_SaveRecord() As Boolean

    End Function

    Public Overrides Function gf_Validate() As Boolean

    End Function

    ''' <summary>
    ''' Returns True once all four controls are set; any exception is swallowed, and the function
    ''' then returns False by default.
    ''' </summary>
    Public Overloads Function gf_IntializeForm(ByRef cboFontStyle As FMerge_LookUp, ByRef cboRowStyle As FMerge_LookUp, ByRef cboRateOption As FMerge_LookUp, ByRef cboVisibleOption As FMerge_LookUp) As Boolean
        Dim strSQL As String
        Dim strField As String

        Try

            ' This base query is shared by all four lookups; each lookup adds its own WHERE
            ' filter, and only the row style list is sorted.
            strSQL = "SELECT ParameterID, Description FROM M_SystemParameter WITH (NOLOCK) "
            strField = "Description"

            With cboFontStyle
                .ConnectionString = clsConnection.strConnection
                .SetQuerry = strSQL
                .WhereClause = "WHERE ParameterType = 'Notes_Row_FontStyle'"
                .ReturnValue = strField
            End With

            With cboRowStyle
                .ConnectionString = clsConnection.strConnection
                .SetQuerry = strSQL
                .WhereClause = "WHERE ParameterType = 'Notes_Row_StyleOption'"
                .OrderBy = "ORDER BY Description"
                .ReturnValue = strField
            End With

            With cboRateOption
                .ConnectionString = clsConnection.strConnection
                .SetQuerry = strSQL
                .WhereClause = "WHERE ParameterType = 'Notes_Row_RateOption'"
                .ReturnValue = strField
            End With

            With cboVisibleOption
                .ConnectionString = clsConnection.strConnection
                .SetQuerry = strSQL
                .WhereClause = "WHERE ParameterType = 'Notes_Row_HiddenStyle'"
                .ReturnValue = strField
            End With

            Return True

        Catch ex As Exception

        End Try

    End Function


End Class
