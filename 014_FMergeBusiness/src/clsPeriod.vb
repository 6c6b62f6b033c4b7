' Reads one named column of the M_Period row for a financial period code and returns its value as
' a string, or an empty string when nothing is found or an error occurs. The column name is
' bracket-quoted by QuoteColumnName before going into the SELECT, while the period code is
' concatenated as a number.
Option Explicit On
Imports FMerge.System
Imports System.Data
Imports System.Data.SqlClient

Public Class clsPeriod
    Inherits clsData

#Region "Class level core functions"
    ''' <summary>
    ''' With empty bodies, these overrides return False or Nothing.
    ''' </summary>
    Public Overrides Function gf_SaveRecord() As Boolean

    End Function

    Public Overrides Function gf_RetrieveRecord() As DataSet

    End Function

    Public Overrides Function gf_Validate() As Boolean

    End Function

    Public Overrides Function gf_DeleteRecord() As Boolean

    End Function

    Public Overrides Function gf_IntializeForm() As Boolean

    End Function
#End Region

#Region "User Defined Function"
    ''' <summary>
    ''' Retrieve the record based on the period
    ''' </summary>
    ''' <param name="iPeriod"></param>
    ''' <returns>value</returns>
    ''' <remarks></remarks>
    Public Overloads Function gf_RetrieveRecord(ByRef iPeriod As Integer, ByRef strColumn As String) As Object

        Dim strSQL As String
        Dim ds As DataSet
        Dim dt As DataTable

        Try
            ' Empty string is the default result when no table or no row comes back.
            gf_RetrieveRecord = ""
            strSQL = "SELECT " & QuoteColumnName(strColumn) & "  FROM M_Period WITH (NOLOCK) WHERE Fin_Period_Code = " & iPeriod & ""
            ds = clsConnection.gf_ExecuteDataset(strSQL)
            With ds
                If .Tables.Count > 0 Then
                    dt = .Tables(0)
                    If dt.Rows.Count > 0 Then
                        ' Only the first column of the first row is read.
                        gf_RetrieveRecord = dt.Rows(0).Item(0).ToString()
                    End If
                End If
            End With
        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, True)
            gf_RetrieveRecord = ""
        End Try
    End Function

    Private Shared Function QuoteColumnName(ByVal strColumn As String) As String
        Dim strName As String = strColumn.Trim()
        ' An already bracketed name is unwrapped first, so " [a]]b] " becomes "a]b" and then
        ' "[a]]b]" rather than being quoted twice.
        If strName.Length >= 2 AndAlso strName.StartsWith("[") AndAlso strName.EndsWith("]") Then
            strName = strName.Substring(1, strName.Length - 2).Replace("]]", "]")
        End If
        Return "[" & strName.Replace("]", "]]") & "]"
    End Function

#End Region

End Class
