Imports System.Configuration
Imports Npgsql

Namespace Cylaza.Mediware.CAS.Core
    ' Runs a query on the portal's PostgreSQL database (connection string "PortalDb" in Web.config).
    Public Class DataAccess
        ''' <summary>
        ''' Returns the rows of any SQL with named parameters; with none given, the query runs as it
        ''' is. Each call uses a new connection, which Fill opens and closes itself. When no row
        ''' matches, the result is an empty table, not Nothing.
        ''' </summary>
        Public Function GetDataTable(ByVal sql As String, ByVal ParamArray parameters As NpgsqlParameter()) As DataTable
            Dim table As New DataTable
            Using connection As New NpgsqlConnection(ConfigurationManager.ConnectionStrings("PortalDb").ConnectionString)
                Using command As New NpgsqlCommand(sql, connection)
                    command.Parameters.AddRange(parameters)
                    Using adapter As New NpgsqlDataAdapter(command)
                        adapter.Fill(table)
                    End Using
                End Using
            End Using
            Return table
        End Function
    End Class
End Namespace
