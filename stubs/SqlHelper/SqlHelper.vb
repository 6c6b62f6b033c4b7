' Stands in for SqlHelper (Microsoft.ApplicationBlocks.Data), the data-access helper that
' clsConnection and the business classes call. Only the overloads they call, each running its
' command over System.Data.SqlClient.
Imports System.Data
Imports System.Data.SqlClient

Namespace Microsoft.ApplicationBlocks.Data

    Public NotInheritable Class SqlHelper

        Private Sub New()
        End Sub

        Private Shared Function PrepareCommand(ByVal connection As SqlConnection, ByVal transaction As SqlTransaction, ByVal commandType As CommandType, ByVal commandText As String, ByVal commandParameters() As SqlParameter) As SqlCommand
            Dim command As New SqlCommand(commandText, connection)
            command.CommandType = commandType
            command.Transaction = transaction
            If commandParameters IsNot Nothing Then
                For Each p As SqlParameter In commandParameters
                    If p Is Nothing Then Continue For
                    ' A parameter object may be reused from call to call; it can belong to one
                    ' command only.
                    If p.Direction <> ParameterDirection.Output AndAlso p.Value Is Nothing Then p.Value = DBNull.Value
                    command.Parameters.Add(p)
                Next
            End If
            Return command
        End Function

        Private Shared Function Fill(ByVal command As SqlCommand) As DataSet
            Dim ds As New DataSet
            Using da As New SqlDataAdapter(command)
                da.Fill(ds)
            End Using
            command.Parameters.Clear()
            Return ds
        End Function

        Public Shared Function ExecuteDataset(ByVal connectionString As String, ByVal commandType As CommandType, ByVal commandText As String, ByVal ParamArray commandParameters() As SqlParameter) As DataSet
            Using connection As New SqlConnection(connectionString)
                connection.Open()
                Return Fill(PrepareCommand(connection, Nothing, commandType, commandText, commandParameters))
            End Using
        End Function

        Public Shared Function ExecuteDataset(ByVal transaction As SqlTransaction, ByVal commandType As CommandType, ByVal commandText As String, ByVal ParamArray commandParameters() As SqlParameter) As DataSet
            Return Fill(PrepareCommand(transaction.Connection, transaction, commandType, commandText, commandParameters))
        End Function

        ''' <summary>Runs the stored procedure spName with the parameters given.</summary>
        Public Shared Function ExecuteDataset(ByVal connectionString As String, ByVal spName As String, ByVal ParamArray commandParameters() As SqlParameter) As DataSet
            ' The library's overload that takes a procedure name takes plain values and looks up
            ' the procedure's parameters from the server to match them; here the SqlParameter
            ' objects go straight onto the command.
            Return ExecuteDataset(connectionString, CommandType.StoredProcedure, spName, commandParameters)
        End Function

        Public Shared Function ExecuteDataset(ByVal transaction As SqlTransaction, ByVal spName As String, ByVal ParamArray commandParameters() As SqlParameter) As DataSet
            Return ExecuteDataset(transaction, CommandType.StoredProcedure, spName, commandParameters)
        End Function

        Public Shared Function ExecuteNonQuery(ByVal connectionString As String, ByVal commandType As CommandType, ByVal commandText As String, ByVal ParamArray commandParameters() As SqlParameter) As Integer
            Using connection As New SqlConnection(connectionString)
                connection.Open()
                Dim command As SqlCommand = PrepareCommand(connection, Nothing, commandType, commandText, commandParameters)
                Dim rows As Integer = command.ExecuteNonQuery()
                command.Parameters.Clear()
                Return rows
            End Using
        End Function

        Public Shared Function ExecuteNonQuery(ByVal transaction As SqlTransaction, ByVal commandType As CommandType, ByVal commandText As String, ByVal ParamArray commandParameters() As SqlParameter) As Integer
            Dim command As SqlCommand = PrepareCommand(transaction.Connection, transaction, commandType, commandText, commandParameters)
            Dim rows As Integer = command.ExecuteNonQuery()
            command.Parameters.Clear()
            Return rows
        End Function

    End Class

End Namespace
