' Stand-in for the SqlHelper data access class that DbHelper calls, which is outside code
' not to be had here: only the three members DbHelper uses, working through SqlClient.
Namespace SSL.Harvest.Framework.Data
    Public Class SqlHelper
        ''' <summary>
        ''' Runs the procedure with the values as its parameters, in their order.
        ''' </summary>
        Public Shared Function ExecuteDataset(ByVal connectionString As String, ByVal spName As String, ByVal ParamArray parameterValues() As Object) As DataSet
            Using connection As New SqlConnection(connectionString)
                Return Fill(ProcedureCommand(spName, parameterValues, connection, Nothing))
            End Using
        End Function

        Public Shared Function ExecuteDataset(ByVal connectionString As String, ByVal commandType As CommandType, ByVal commandText As String) As DataSet
            Using connection As New SqlConnection(connectionString)
                Return Fill(New SqlCommand(commandText, connection) With {.CommandType = commandType})
            End Using
        End Function

        Public Shared Function ExecuteNonQuery(ByVal transaction As SqlTransaction, ByVal spName As String, ByVal ParamArray parameterValues() As Object) As Integer
            Return ProcedureCommand(spName, parameterValues, transaction.Connection, transaction).ExecuteNonQuery()
        End Function

        Private Shared Function Fill(ByVal command As SqlCommand) As DataSet
            Dim ds As New DataSet
            Dim adapter As New SqlDataAdapter(command)
            adapter.Fill(ds)
            Return ds
        End Function

        ' The values go by position as @p0, @p1, ... of an EXEC, since parameters without a
        ' name would be renamed by the client.
        Private Shared Function ProcedureCommand(ByVal spName As String, ByVal parameterValues() As Object, ByVal connection As SqlConnection, ByVal transaction As SqlTransaction) As SqlCommand
            Dim command As New SqlCommand("", connection, transaction)
            Dim names(parameterValues.Length - 1) As String
            For i As Integer = 0 To parameterValues.Length - 1
                names(i) = "@p" & i
                command.Parameters.AddWithValue(names(i), If(parameterValues(i), DBNull.Value))
            Next
            command.CommandText = "EXEC " & spName & " " & String.Join(", ", names)
            Return command
        End Function
    End Class
End Namespace
