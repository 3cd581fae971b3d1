' Stand-in for the host program's database helper: plain SqlClient calls on a connection string.
Namespace Melralin.Solutions.swdbhelper

    Public Class dbHelper

        ''' <summary>
        ''' Opens its own connection, which closes with the reader.
        ''' </summary>
        Public Shared Function ExecuteReader(ByVal connectionString As String, ByVal commandType As CommandType, _
                ByVal commandText As String, ByVal ParamArray commandParameters() As SqlParameter) As SqlDataReader
            Dim cn As New SqlConnection(connectionString)
            cn.Open()
            Try
                Return NewCommand(cn, commandType, commandText, commandParameters).ExecuteReader(CommandBehavior.CloseConnection)
            Catch
                cn.Close()
                Throw
            End Try
        End Function

        Public Shared Function ExecuteNonQuery(ByVal connectionString As String, ByVal commandType As CommandType, _
                ByVal commandText As String, ByVal ParamArray commandParameters() As SqlParameter) As Integer
            Using cn As New SqlConnection(connectionString)
                cn.Open()
                Return NewCommand(cn, commandType, commandText, commandParameters).ExecuteNonQuery()
            End Using
        End Function

        Private Shared Function NewCommand(ByVal cn As SqlConnection, ByVal commandType As CommandType, _
                ByVal commandText As String, ByVal commandParameters() As SqlParameter) As SqlCommand
            Dim cmd As New SqlCommand(commandText, cn)
            cmd.CommandType = commandType
            cmd.Parameters.AddRange(commandParameters)
            Return cmd
        End Function

    End Class

End Namespace
