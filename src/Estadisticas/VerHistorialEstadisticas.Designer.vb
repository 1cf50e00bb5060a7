Namespace Estadisticas
''' <summary>
''' The designer part of the window: it makes the controls that the fields name, lays them out and
''' wires their handlers.
''' </summary>
Partial Class VerHistorialEstadisticas
    Inherits Form

    Public Sub New()
        Dim grid As New DataGridView With {.Name = "DgvAulasDisponibles", .Dock = DockStyle.Fill, .ReadOnly = True, .AllowUserToAddRows = False}
        Dim filtros As New FlowLayoutPanel With {.Dock = DockStyle.Top, .AutoSize = True}
        Dim buscar As New Button With {.Name = "BotonBuscar", .Text = "Buscar"}
        Dim reservar As New Button With {.Name = "BotonReserva", .Text = "Reservar"}
        Dim misReservas As New Button With {.Name = "BotonMisReservas", .Text = "Mis reservas", .AutoSize = True}
        DgvAulasDisponibles = grid
        BotonReserva = reservar
        CBCapacidad = New ComboBox With {.Name = "CBCapacidad"}
        Proyec = New ComboBox With {.Name = "Proyec", .Width = 60}
        SelecFecha = New DateTimePicker With {.Name = "SelecFecha", .Format = DateTimePickerFormat.Short, .Width = 110}
        SelecHorIni = New ComboBox With {.Name = "SelecHorIni", .Width = 70, .DropDownStyle = ComboBoxStyle.DropDownList}
        SelecHorFin = New ComboBox With {.Name = "SelecHorFin", .Width = 70, .DropDownStyle = ComboBoxStyle.DropDownList}
        filtros.Controls.AddRange({CBCapacidad, Proyec, SelecFecha, SelecHorIni, SelecHorFin, buscar, reservar, misReservas})
        Controls.Add(grid)
        Controls.Add(filtros)
        Text = "Aulas"
        Size = New Size(900, 500)

        AddHandler Load, AddressOf CargarFormulario
        AddHandler grid.DataBindingComplete, AddressOf TraducirColumnas
        AddHandler buscar.Click, AddressOf BuscarDisponibilidad
        AddHandler reservar.Click, AddressOf AbrirReserva
        AddHandler misReservas.Click, AddressOf VerReservas
    End Sub
End Class
End Namespace
