Namespace Cylaza.Mediware.CAS.Core

    ''' <summary>
    ''' Opens connections to the pharmacy database named in Web.config and fills tables.
    ''' </summary>
    Friend Module Database

        ''' <summary>
        ''' Each call returns a new open connection, and the caller must dispose it.
        ''' </summary>
        Friend Function OpenConnection() As NpgsqlConnection
            Dim connection As New NpgsqlConnection(ConfigurationManager.ConnectionStrings("Pharmacy").ConnectionString)
            connection.Open()
            Return connection
        End Function

        Friend Function GetTable(ByVal sql As String, ByVal ParamArray parameters() As NpgsqlParameter) As DataTable
            Dim table As New DataTable
            ' Both Using blocks dispose the connection and the command once Fill returns, so the
            ' caller gets a detached table. An empty ParamArray adds no parameters.
            Using connection As NpgsqlConnection = OpenConnection(), command As New NpgsqlCommand(sql, connection)
                command.Parameters.AddRange(parameters)
                Using adapter As New NpgsqlDataAdapter(command)
                    adapter.Fill(table)
                End Using
            End Using
            Return table
        End Function

    End Module

End Namespace
