Imports Npgsql

Namespace Estadisticas
''' <summary>
''' The bookings of the teacher whose e-mail is Correo_electronico.
''' </summary>
Public Class Reservas
    Public Property Correo_electronico As String

    Public Function VerReservas() As DataTable
        Return Consultar("SELECT r.idreserva, a.nombre AS aula, r.materia, r.fecha, r.horainicio, r.horafin, r.estado " &
                         "FROM reservas r JOIN aulas a ON a.idaula = r.idaula WHERE r.profesor = @correo ORDER BY r.fecha, r.horainicio",
                         New NpgsqlParameter("correo", Correo_electronico))
    End Function

    ''' <summary>
    ''' Saves this teacher's booking of the room for that date and hours (such as "08:00" to "09:00").
    ''' </summary>
    Public Sub Reservar(ByVal idaula As Integer, ByVal materia As String, ByVal fecha As Date, ByVal horaInicio As String, ByVal horaFin As String)
        Consultar("INSERT INTO reservas (idaula, profesor, materia, fecha, horainicio, horafin) " &
                  "VALUES (@idaula, @correo, @materia, CAST(@fecha AS date), CAST(@inicio AS time), CAST(@fin AS time))",
                  New NpgsqlParameter("idaula", idaula), New NpgsqlParameter("correo", Correo_electronico), New NpgsqlParameter("materia", materia),
                  New NpgsqlParameter("fecha", fecha), New NpgsqlParameter("inicio", horaInicio), New NpgsqlParameter("fin", horaFin))
    End Sub
End Class
End Namespace
