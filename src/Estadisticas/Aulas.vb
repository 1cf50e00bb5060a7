Imports Npgsql

Namespace Estadisticas
''' <summary>
''' The classrooms.
''' </summary>
Public Class Aulas
    Public Function ObtenerAulas() As DataTable
        Return Consultar("SELECT idaula, numero, nombre, capacidad, modulo, proyector, disponibilidad FROM aulas ORDER BY numero")
    End Function

    ''' <summary>
    ''' The available rooms of at least that capacity, with a projector when proyector is "Sí" and
    ''' without one when it is "No", that have no booking on that date overlapping the hours (such
    ''' as "08:00" to "09:00").
    ''' </summary>
    Public Function BuscarDisponibles(ByVal fecha As Date, ByVal horaInicio As String, ByVal horaFin As String,
                                      ByVal capacidad As Integer, ByVal proyector As String) As DataTable
        Return Consultar("SELECT a.idaula, a.numero, a.nombre, a.capacidad, a.modulo, a.proyector, a.disponibilidad FROM aulas a " &
                         "WHERE a.disponibilidad AND a.capacidad >= @capacidad AND a.proyector = @proyector AND NOT EXISTS " &
                         "(SELECT 1 FROM reservas r WHERE r.idaula = a.idaula AND r.fecha = CAST(@fecha AS date) " &
                         "AND r.horainicio < CAST(@fin AS time) AND r.horafin > CAST(@inicio AS time)) ORDER BY a.numero",
                         New NpgsqlParameter("capacidad", capacidad), New NpgsqlParameter("proyector", proyector = "Sí"),
                         New NpgsqlParameter("fecha", fecha), New NpgsqlParameter("inicio", horaInicio), New NpgsqlParameter("fin", horaFin))
    End Function
End Class
End Namespace
