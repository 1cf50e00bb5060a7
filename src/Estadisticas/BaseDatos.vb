Imports System.Configuration
Imports Npgsql

Namespace Estadisticas
''' <summary>
''' Runs SQL against the database that the "Aulas" connection string of App.config names.
''' </summary>
Public Module BaseDatos
    ''' <summary>
    ''' Runs the SQL with its values as named parameters (such as @capacidad) and returns the rows it gives.
    ''' </summary>
    Public Function Consultar(ByVal sql As String, ByVal ParamArray parametros As NpgsqlParameter()) As DataTable
        Using conexion As New NpgsqlConnection(ConfigurationManager.ConnectionStrings("Aulas").ConnectionString),
              comando As New NpgsqlCommand(sql, conexion)
            comando.Parameters.AddRange(parametros)
            conexion.Open()
            Dim tabla As New DataTable()
            tabla.Load(comando.ExecuteReader())
            Return tabla
        End Using
    End Function
End Module
End Namespace
