Namespace Estadisticas
''' <summary>
''' Rooms and the user's bookings share one grid. The controls are typed as Object, so member calls
''' bind at run time, and a misspelled member fails only when that line runs.
''' </summary>
Public Class VerHistorialEstadisticas

    Private ReadOnly BotonReserva As Object
    Private ReadOnly SelecHorIni As Object
    Private ReadOnly SelecFecha As Object
    Private SelecHorFin As Object
    Private Proyec As Object
    Private TBMotivo As Object

    ''' <summary>
    ''' The caller must set this before VerReservas runs. Null or empty stops the bookings lookup
    ''' with an error message.
    ''' </summary>
    Public Property CorreoUsuarioAutenticado As String

    Public Property DgvAulasDisponibles As Object
    Public Property CBCapacidad As Object

    ' Carga inicial
    Private Sub CargarFormulario(ByVal sender As Object, ByVal e As EventArgs)
        ' Any load failure is shown in a message box, so the form still opens.
        Try
            ' Deshabilitar el botón de reserva inicialmente
            BotonReserva.Enabled = False
            ' Configurar la apariencia del DataGridView de estadísticas
            ConfigurarDataGridView()
            CargarHorarios()
            CargarCapacidades()
            CargarProyector()
            ' Cargar datos en el DataGridView de estadísticas
            Dim estadisticas = New Aulas()
            DgvAulasDisponibles.DataSource = estadisticas.ObtenerAulas()
        Catch ex As Exception
            MessageBox.Show("Error al cargar el formulario: " & ex.Message, "Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub

    ' Configurar la apariencia del DataGridView de estadísticas
    Private Sub ConfigurarDataGridView()
        With DgvAulasDisponibles
            .BackgroundColor = Color.FromArgb(46, 51, 76) ' Color de fondo del DataGridView
            .ForeColor = Color.White ' Color de texto

            ' Configurar el estilo de las filas
            .DefaultCellStyle.BackColor = Color.FromArgb(30, 30, 30) ' Color de fondo de las celdas
            .DefaultCellStyle.ForeColor = Color.White ' Color de texto en las celdas
            .DefaultCellStyle.SelectionBackColor = Color.FromArgb(0, 120, 215) ' Color de fondo de la selección
            .DefaultCellStyle.SelectionForeColor = Color.White ' Color de texto de la selección

            ' Configurar el estilo alternativo de filas
            .AlternatingRowsDefaultCellStyle.BackColor = Color.FromArgb(50, 50, 50) ' Color de fondo alternativo

            ' Configurar el estilo de las columnas y encabezados
            .ColumnHeadersDefaultCellStyle.BackColor = Color.FromArgb(40, 40, 40) ' Color de fondo de los encabezados
            .ColumnHeadersDefaultCellStyle.ForeColor = Color.White ' Color de texto de los encabezados
            .ColumnHeadersDefaultCellStyle.Font = New Font("Segoe UI", 10, FontStyle.Bold) ' Fuente de los encabezados
            ' Without this, visual styles override the header colours set above.
            .EnableHeadersVisualStyles = False ' Desactivar los estilos visuales predeterminados de los encabezados

            ' Configurar otras opciones
            .GridColor = Color.FromArgb(70, 70, 70) ' Color de las líneas de la cuadrícula
            .RowHeadersVisible = False ' Ocultar encabezados de filas si no son necesarios
            .SelectionMode = DataGridViewSelectionMode.FullRowSelect ' Seleccionar toda la fila
            ' Columns share the grid width, so no horizontal scrollbar appears.
            .AutoSizeColumnsMode = DataGridViewAutoSizeColumnsMode.Fill ' Ajustar el tamaño de las columnas
        End With
    End Sub

    ' Traducir los nombres de las columnas en el DataGridView de estadísticas
    Private Sub TraducirColumnas(ByVal sender As Object, ByVal e As DataGridViewBindingCompleteEventArgs)
        ' Diccionario para mapear nombres genéricos a nombres traducidos
        Dim translations As New Dictionary(Of String, String) From {
            {"idaula", "IdAula"},
            {"idaulas", "IdAulas"},
            {"numero", "Número"},
            {"nombre", "Nombre"},
            {"capacidad", "Capacidad"},
            {"modulo", "Módulo"},
            {"proyector", "Proyector"},
            {"disponibilidad", "Disponibilidad"},
            {"idreserva", "IdReserva"},
            {"profesor", "Profesor"},
            {"materia", "Materia"},
            {"fecha", "Fecha"},
            {"horainicio", "Hora Inicio"},
            {"horafin", "Hora Fin"},
            {"aula", "Aula"},
            {"estado", "Estado"}
        }

        ' Ocultar columnas innecesarias
        If DgvAulasDisponibles.Columns.Contains("idaula") Then
            ' Hidden columns stay bound and still get a translated header from the loop below.
            DgvAulasDisponibles.Columns("idaula").Visible = False
        End If

        If DgvAulasDisponibles.Columns.Contains("idaulas") Then
            DgvAulasDisponibles.Columns("idaulas").Visible = False
        End If

        If DgvAulasDisponibles.Columns.Contains("idreserva") Then
            DgvAulasDisponibles.Columns("idreserva").Visible = False
        End If

        ' Traducir las cabeceras visibles
        For Each column As DataGridViewColumn In DgvAulasDisponibles.Columns
            ' Names are lower-cased before lookup, so "IdAula" and "idaula" both match. Names not
            ' in the dictionary keep their header.
            If translations.ContainsKey(column.Name.ToLower()) Then
                column.HeaderText = translations(column.Name.ToLower())
            End If
        Next
    End Sub
    ' Autorrelleno
    Private Sub CargarHorarios()
        ' Limpiar los ComboBox antes de agregar nuevas opciones
        SelecHorIni.Items.Clear()
        SelecHorFin.Items.Clear()

        ' Agregar opciones para los horarios desde las 08:00 hasta las 23:00 horas
        For hora As Integer = 8 To 23
            ' Formatear las horas para que sean en formato de dos dígitos (e.g., "08:00", "09:00")
            Dim horaStr As String = hora.ToString("00") & ":00"
            ' Both lists hold the same 16 entries, and index i is hour 8 + i. For example, index 1
            ' is "09:00".
            SelecHorIni.Items.Add(horaStr)
            SelecHorFin.Items.Add(horaStr)
        Next

        ' Selección de horas por defecto
        If SelecHorIni.Items.Count > 0 Then
            ' The loop always adds 16 items, so index 1 in the end list always exists.
            SelecHorIni.SelectedIndex = 0 ' Establecer 08:00 como la hora de inicio por defecto
        End If
        If SelecHorFin.Items.Count > 0 Then
            ' The default end time is one hour after the default start.
            SelecHorFin.SelectedIndex = 1 ' Establecer 09:00 como la hora de fin por defecto
        End If
    End Sub
    ' Autorrelleno
    Private Sub CargarCapacidades()
        ' Limpiar los ComboBox antes de agregar nuevas opciones
        CBCapacidad.Items.Clear()
        ' Agregar opciones de capacidad
        CBCapacidad.Items.Add("15 alumnos")
        CBCapacidad.Items.Add("20 alumnos")
        CBCapacidad.Items.Add("25 alumnos")
        CBCapacidad.Items.Add("30 alumnos")
        CBCapacidad.Items.Add("60 alumnos")
        CBCapacidad.Items.Add("100 alumnos")


        ' Establecer el formato del ComboBox para que solo se permita seleccionar entre las opciones
        CBCapacidad.DropDownStyle = ComboBoxStyle.DropDownList

        ' Establecer un valor por defecto para el combo de capacidad
        CBCapacidad.SelectedIndex = 0 ' Seleccionar la primera opción (15 alumnos) por defecto
    End Sub
    ' Autorrellenar
    Private Sub CargarProyector()
        ' Añadir opciones de proyector al ComboBox
        Proyec.Items.Clear()  ' Limpiar opciones previas si es necesario
        ' "Sí" must stay first, because SelectedIndex 0 below makes it the default.
        Proyec.Items.Add("Sí")
        Proyec.Items.Add("No")

        ' Establecer la propiedad para que no permita texto libre
        Proyec.DropDownStyle = ComboBoxStyle.DropDownList

        ' Establecer el valor por defecto
        Proyec.SelectedIndex = 0  ' Por defecto, seleccionar "Sí"
    End Sub
    ' Buscar Disponibilidad
    Private Sub BuscarDisponibilidad(ByVal sender As Object, ByVal e As EventArgs)
        Try
            ' Recoger los valores de los filtros de búsqueda
            Dim capacidad As String = CBCapacidad.SelectedItem.ToString()
            ' The labels must keep the "<number> <word>" form. For example, "15 alumnos" splits to
            ' "15" and parses to 15. Any other form makes Integer.Parse throw, which the Catch
            ' reports as a search error.
            Dim numeroCapacidad As Integer = Integer.Parse(capacidad.Split(" "c)(0))  ' Extrae el número de la cadena

            ' This keeps the shown text "Sí" or "No", which is echoed in the no-results message.
            Dim proyector As String = Proyec.SelectedItem.ToString()

            ' .Date drops the time part, so only the calendar day is used.
            Dim fecha As Date = SelecFecha.Value.Date  ' Tomar solo la fecha seleccionada (sin la hora)

            Dim estadisticas = New Aulas()
            Dim aulasDisponibles As DataTable = estadisticas.BuscarDisponibles(fecha, SelecHorIni.SelectedItem.ToString(), SelecHorFin.SelectedItem.ToString(), numeroCapacidad, proyector)
            DgvAulasDisponibles.DataSource = aulasDisponibles

            ' Habilitar el botón de reserva si hay resultados
            BotonReserva.Enabled = (aulasDisponibles.Rows.Count > 0)

            ' Mostrar mensaje si no se encontraron aulas disponibles
            If aulasDisponibles.Rows.Count = 0 Then
                ' The message repeats each filter so the teacher can see what was searched. The
                ' date is written as yyyy-MM-dd.
                Dim mensaje As String = "No hay aulas disponibles para el horario seleccionado." & vbCrLf & "Fecha: " & fecha.ToString("yyyy-MM-dd") & vbCrLf &
                                        "Capacidad: " & numeroCapacidad & " alumnos" & vbCrLf & "Proyector: " & proyector
                MessageBox.Show(mensaje, "Información", MessageBoxButtons.OK, MessageBoxIcon.Information)
                ' When nothing matches, the grid goes back to the full room list instead of
                ' staying empty.
                DgvAulasDisponibles.DataSource = estadisticas.ObtenerAulas()
            End If
        Catch ex As Exception
            MessageBox.Show("Error al buscar aulas: " & ex.Message, "Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub
    ' Abrir Formulario de Reserva
    Private Sub AbrirReserva(ByVal sender As Object, ByVal e As EventArgs)
        ' Abrir el formulario de reserva
        Dim frm = New FormReserva(CorreoUsuarioAutenticado)
        frm.Show()
    End Sub


    Private Sub VerReservas(sender As Object, e As EventArgs)
        Try
            ' Verificar si hay un usuario autenticado
            If String.IsNullOrEmpty(CorreoUsuarioAutenticado) Then
                MessageBox.Show("No hay un usuario autenticado.", "Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
                Return
            End If

            ' Crear una instancia del objeto que obtiene las reservas
            Dim reservasObj = New Reservas()
            ' Bookings are looked up by the signed-in user's email.
            reservasObj.Correo_electronico = CorreoUsuarioAutenticado

            ' Obtener las reservas del usuario autenticado
            Dim reservasUsuario As DataTable = reservasObj.VerReservas()

            ' Mostrar las reservas en el DataGridView
            DgvAulasDisponibles.DataSource = reservasUsuario

            ' Verificar si el usuario no tiene reservas
            If reservasUsuario.Rows.Count = 0 Then
                ' The empty table is bound before this message, so earlier rows don't remain on
                ' screen.
                MessageBox.Show("No tienes reservas registradas.", "Información", MessageBoxButtons.OK, MessageBoxIcon.Information)
            End If
        Catch ex As Exception
            MessageBox.Show("Error al obtener las reservas: " & ex.Message, "Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub

End Class
End Namespace
