Imports Estadisticas
Imports Npgsql

' The tests share one database, so they run one at a time.
<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>
''' Every test uses the live database named by the "Aulas" connection string. xUnit makes a new
''' instance for each test and calls Dispose after it, so each test's rows are gone before the next
''' test starts.
''' </summary>
Public Class AulasTests
    Implements IDisposable

    ''' <summary>
    ''' One fixed day shared by all tests, so a booking made in setup and the search that should see
    ''' it compare on the same date.
    ''' </summary>
    Private Shared ReadOnly Dia As New Date(2031, 3, 3)

    ' Removes the rooms and bookings that the test added.
    Public Sub Dispose() Implements IDisposable.Dispose
        ' Bookings go first because the subquery finds the test rooms by name, which works only
        ' while those rooms still exist. It also catches other teachers' bookings in test rooms.
        ' The e-mail pattern covers every test teacher, including NuevaReserva's default.
        Consultar("DELETE FROM reservas WHERE profesor LIKE '%@prueba.test' OR idaula IN (SELECT idaula FROM aulas WHERE nombre LIKE 'Prueba%')")
        Consultar("DELETE FROM aulas WHERE nombre LIKE 'Prueba%'")
    End Sub

    ''' <summary>
    ''' Number 999 and module 'P' are filler. The name must start with "Prueba" for Dispose to
    ''' delete the room. RETURNING makes the insert give back one row, and Rows(0)(0) is the new
    ''' room's id.
    ''' </summary>
    Private Shared Function NuevaAula(nombre As String, capacidad As Integer, proyector As Boolean, Optional disponible As Boolean = True) As Integer
        Return Consultar("INSERT INTO aulas (numero, nombre, capacidad, modulo, proyector, disponibilidad) " &
                         "VALUES (999, @nombre, @capacidad, 'P', @proyector, @disponible) RETURNING idaula",
                         New NpgsqlParameter("nombre", nombre), New NpgsqlParameter("capacidad", capacidad),
                         New NpgsqlParameter("proyector", proyector), New NpgsqlParameter("disponible", disponible)).Rows(0)(0)
    End Function

    Private Shared Sub NuevaReserva(idaula As Integer, fecha As Date, inicio As String, fin As String, Optional correo As String = "otro@prueba.test")
        Dim reservas As New Reservas With {.Correo_electronico = correo}
        reservas.Reservar(idaula, "Física", fecha, inicio, fin)
    End Sub

    Private Shared Function IdAulas(tabla As DataTable) As List(Of Integer)
        ' Reduces a result to its room ids so the tests check membership by id, unaffected by
        ' other rooms already in the database.
        Return tabla.AsEnumerable().Select(Function(fila) fila.Field(Of Integer)("idaula")).ToList()
    End Function

    ''' <summary>
    ''' The True argument searches nested containers too, such as FormReserva's FlowLayoutPanel.
    ''' Indexing (0) throws when no control has that name. The result is an Object, so callers read
    ''' and set its members by late binding.
    ''' </summary>
    Private Shared Function Control(ventana As Form, nombre As String) As Object
        Return ventana.Controls.Find(nombre, True)(0)
    End Function

    ' Runs the action, closing each message box it opens, and returns their captions.
    Private Shared Function Dialogos(accion As Action) As List(Of String)
        Dim titulos As New List(Of String)
        ' A forms Timer ticks on the UI thread, so it fires only while a modal loop inside accion
        ' pumps messages; closing each dialog lets that modal call return. Disposing the timer
        ' when accion ends stops it from catching later dialogs.
        Using reloj As New Timer With {.Interval = 100}
            AddHandler reloj.Tick, Sub()
                                       ' ToList takes a copy first, because closing a form changes
                                       ' Application.OpenForms while it is being read.
                                       For Each dialogo In Application.OpenForms.OfType(Of Form)().Where(Function(f) f.Modal).ToList()
                                           titulos.Add(dialogo.Text)
                                           dialogo.Close()
                                       Next
                                   End Sub
            reloj.Start()
            accion()
        End Using
        Return titulos
    End Function

    ' Opens the window as Sub Main does.
    Private Shared Function AbrirVentana(correo As String) As VerHistorialEstadisticas
        Dim ventana As New VerHistorialEstadisticas With {.CorreoUsuarioAutenticado = correo}
        ' Show raises the window's Load handlers; an empty list means they opened no dialog.
        Assert.Empty(Dialogos(AddressOf ventana.Show))
        Return ventana
    End Function

    <Fact>
    Public Sub VentanaMuestraLasAulasConLosFiltrosPorDefecto()
        Using ventana = AbrirVentana("ana@prueba.test")
            Dim grid As DataGridView = ventana.DgvAulasDisponibles
            Dim visibles = grid.Columns.Cast(Of DataGridViewColumn)().Where(Function(c) c.Visible).Select(Function(c) c.HeaderText)

            ' With the default filters, the grid must hold exactly as many rows as the plain room
            ' listing.
            Assert.Equal(New Aulas().ObtenerAulas().Rows.Count, grid.Rows.Count)
            Assert.False(grid.Columns("idaula").Visible)
            Assert.Equal(New String() {"Número", "Nombre", "Capacidad", "Módulo", "Proyector", "Disponibilidad"}, visibles)
            Assert.Equal("15 alumnos", ventana.CBCapacidad.SelectedItem)
            ' Control returns an Object, so SelectedItem here is resolved at run time.
            Assert.Equal("Sí", Control(ventana, "Proyec").SelectedItem)
            Assert.Equal("08:00", Control(ventana, "SelecHorIni").SelectedItem)
            Assert.Equal("09:00", Control(ventana, "SelecHorFin").SelectedItem)
            ' The reserve button starts disabled; the next test shows a search enables it.
            Assert.False(Control(ventana, "BotonReserva").Enabled)
        End Using
    End Sub

    <Fact>
    Public Sub BuscarMuestraLasAulasLibresQueCumplenLosFiltros()
        ' Capacity exactly 60, with a projector, available and unbooked, so it passes every filter
        ' below at the boundary of the capacity test.
        Dim libre = NuevaAula("Prueba libre", 60, True)
        Using ventana = AbrirVentana("ana@prueba.test")
            ventana.CBCapacidad.SelectedItem = "60 alumnos"
            Control(ventana, "SelecFecha").Value = Dia
            Control(ventana, "SelecHorIni").SelectedItem = "10:00"
            Control(ventana, "SelecHorFin").SelectedItem = "12:00"

            ' The search must finish without any dialog, error boxes included.
            Assert.Empty(Dialogos(Sub() Control(ventana, "BotonBuscar").PerformClick()))
            Dim filas As DataTable = ventana.DgvAulasDisponibles.DataSource
            Assert.Contains(libre, IdAulas(filas))
            ' Checks every returned row, not only the test room. The projector column is read as a
            ' Boolean.
            Assert.All(filas.AsEnumerable(), Sub(fila) Assert.True(fila("capacidad") >= 60 AndAlso fila("proyector")))
            Assert.True(Control(ventana, "BotonReserva").Enabled)

            Assert.Empty(Dialogos(Sub() Control(ventana, "BotonReserva").PerformClick()))
            ' Single fails if no FormReserva, or more than one, is open. Using closes it so it
            ' cannot leak into later tests.
            Using formulario = Application.OpenForms.OfType(Of FormReserva)().Single()
                Assert.True(formulario.Visible)
            End Using
        End Using
    End Sub

    <Fact>
    Public Sub BusquedaDejaFueraLasAulasQueNoSirvenEseDiaYHora()
        Dim pequena = NuevaAula("Prueba pequeña", 20, True)
        Dim sinProyector = NuevaAula("Prueba sin proyector", 30, False)
        Dim noDisponible = NuevaAula("Prueba no disponible", 30, True, False)
        Dim ocupada = NuevaAula("Prueba ocupada", 30, True)
        Dim otraHora = NuevaAula("Prueba otra hora", 30, True)
        Dim otroDia = NuevaAula("Prueba otro día", 30, True)
        ' Tracing the overlap check for an 11:00–12:00 search: here 10:00 < 12:00 and 12:00 >
        ' 11:00, so this room is excluded.
        NuevaReserva(ocupada, Dia, "10:00", "12:00")
        ' Here 12:00 < 12:00 is false, so a booking that only touches the search's end does not
        ' clash, and the room stays free.
        NuevaReserva(otraHora, Dia, "12:00", "13:00")
        ' Same hours on the next day do not count, because the booking's date must equal the
        ' searched date.
        NuevaReserva(otroDia, Dia.AddDays(1), "10:00", "12:00")

        ' Capacity 25 rules out the 20-seat room, and "Sí" becomes a true projector filter.
        Dim conProyector = IdAulas(New Aulas().BuscarDisponibles(Dia, "11:00", "12:00", 25, "Sí"))
        Assert.Contains(otraHora, conProyector)
        Assert.Contains(otroDia, conProyector)
        Assert.DoesNotContain(pequena, conProyector)
        Assert.DoesNotContain(sinProyector, conProyector)
        Assert.DoesNotContain(noDisponible, conProyector)
        Assert.DoesNotContain(ocupada, conProyector)

        ' "No" becomes false, so only rooms without a projector qualify, whatever their bookings.
        Dim sinProyectorLibres = IdAulas(New Aulas().BuscarDisponibles(Dia, "11:00", "12:00", 25, "No"))
        Assert.Contains(sinProyector, sinProyectorLibres)
        Assert.DoesNotContain(otraHora, sinProyectorLibres)
    End Sub

    <Fact>
    Public Sub MisReservasMuestraSoloLasDelProfesor()
        Dim aula = NuevaAula("Prueba reservas", 30, True)
        NuevaReserva(aula, Dia, "10:00", "11:00", "ana@prueba.test")
        ' Same room and day, but made by the default teacher, so it must stay out of ana's list.
        NuevaReserva(aula, Dia, "12:00", "13:00")
        Using ventana = AbrirVentana("ana@prueba.test")
            Assert.Empty(Dialogos(Sub() Control(ventana, "BotonMisReservas").PerformClick()))
            Dim filas As DataTable = ventana.DgvAulasDisponibles.DataSource

            Assert.Equal(1, filas.Rows.Count)
            ' A date column comes back as a Date at midnight equal to Dia, and a time column comes
            ' back as a TimeSpan.
            Assert.Equal(New Object() {"Prueba reservas", Dia, New TimeSpan(10, 0, 0)}, {filas.Rows(0)("aula"), filas.Rows(0)("fecha"), filas.Rows(0)("horainicio")})
            Assert.Equal("Hora Inicio", ventana.DgvAulasDisponibles.Columns("horainicio").HeaderText)
        End Using
    End Sub

    <Fact>
    Public Sub FormularioGuardaLaReservaYElAulaDejaDeEstarLibre()
        Dim aula = NuevaAula("Prueba formulario", 30, True)
        ' Built directly rather than from the window; Show loads the room list, and no dialog
        ' means it loaded.
        Using formulario As New FormReserva("ana@prueba.test")
            Assert.Empty(Dialogos(AddressOf formulario.Show))
            ' The room is matched through the combo's ValueMember, idaula.
            Control(formulario, "CBAula").SelectedValue = aula
            Control(formulario, "SelecFecha").Value = Dia
            Control(formulario, "SelecHorIni").SelectedItem = "10:00"
            Control(formulario, "SelecHorFin").SelectedItem = "12:00"
            Control(formulario, "TBMateria").Text = "Historia"
            ' Exactly one dialog, the success box; a failed save would show "Error" instead.
            Assert.Equal({"Información"}, Dialogos(Sub() Control(formulario, "BotonReservar").PerformClick()))
        End Using

        ' Rows(0) is this booking only because Dispose removed ana's bookings from earlier tests.
        Dim reserva = New Reservas With {.Correo_electronico = "ana@prueba.test"}.VerReservas().Rows(0)
        Assert.Equal(New Object() {"Prueba formulario", "Historia", Dia, New TimeSpan(10, 0, 0), New TimeSpan(12, 0, 0)},
                     {reserva("aula"), reserva("materia"), reserva("fecha"), reserva("horainicio"), reserva("horafin")})
        ' The saved 10:00–12:00 booking overlaps 11:00–12:00. Capacity 15 is below the room's 30,
        ' so only the booking can exclude it.
        Assert.DoesNotContain(aula, IdAulas(New Aulas().BuscarDisponibles(Dia, "11:00", "12:00", 15, "Sí")))
    End Sub

    <Fact>
    Public Sub SinProfesorNoHayReservasQueVerNiGuardar()
        ' An unknown teacher gets an empty table, not an error.
        Assert.Empty(New Reservas With {.Correo_electronico = "nadie@prueba.test"}.VerReservas().Rows)
        Using ventana = AbrirVentana("")
            ' The empty e-mail from AbrirVentana leads to exactly one "Error" dialog.
            Assert.Equal({"Error"}, Dialogos(Sub() Control(ventana, "BotonMisReservas").PerformClick()))
        End Using
        Using formulario As New FormReserva("")
            Assert.Empty(Dialogos(AddressOf formulario.Show))
            ' GuardarReserva checks the e-mail before touching the database, so the only dialog is
            ' its "Error" box.
            Assert.Equal({"Error"}, Dialogos(Sub() Control(formulario, "BotonReservar").PerformClick()))
        End Using
    End Sub
End Class
