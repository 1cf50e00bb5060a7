Namespace Estadisticas
''' <summary>
''' The booking form: a room, a date, the hours and the subject, saved for the signed-in teacher.
''' </summary>
Public Class FormReserva
    Inherits Form

    ''' <summary>
    ''' Set once from the constructor. GuardarReserva refuses to save when it is null or empty, so a
    ''' form opened without a teacher can only show an error.
    ''' </summary>
    Private ReadOnly CorreoUsuarioAutenticado As String
    ''' <summary>
    ''' Bound to the table ObtenerAulas returns: the list shows each room's nombre, while
    ''' SelectedValue gives the idaula that GuardarReserva passes to Reservar.
    ''' </summary>
    Private ReadOnly CBAula As New ComboBox With {.Name = "CBAula", .DropDownStyle = ComboBoxStyle.DropDownList, .DisplayMember = "nombre", .ValueMember = "idaula", .Width = 150}
    Private ReadOnly SelecFecha As New DateTimePicker With {.Name = "SelecFecha", .Format = DateTimePickerFormat.Short, .Width = 110}
    Private ReadOnly SelecHorIni As New ComboBox With {.Name = "SelecHorIni", .DropDownStyle = ComboBoxStyle.DropDownList, .Width = 70}
    Private ReadOnly SelecHorFin As New ComboBox With {.Name = "SelecHorFin", .DropDownStyle = ComboBoxStyle.DropDownList, .Width = 70}
    Private ReadOnly TBMateria As New TextBox With {.Name = "TBMateria", .Width = 150}

    Public Sub New(ByVal correo As String)
        CorreoUsuarioAutenticado = correo
        Dim reservar As New Button With {.Name = "BotonReservar", .Text = "Reservar"}
        Dim campos As New FlowLayoutPanel With {.Dock = DockStyle.Fill}
        campos.Controls.AddRange({CBAula, SelecFecha, SelecHorIni, SelecHorFin, New Label With {.Text = "Materia:", .AutoSize = True}, TBMateria, reservar})
        Controls.Add(campos)
        Text = "Reservar aula"
        Size = New Size(460, 130)
        ' The same hours as the rooms window, from 08:00 to 09:00 by default.
        For hora As Integer = 8 To 23
            ' Both lists get the same 16 entries, 08:00 to 23:00, as two-digit hours.
            SelecHorIni.Items.Add(hora.ToString("00") & ":00")
            SelecHorFin.Items.Add(hora.ToString("00") & ":00")
        Next
        SelecHorIni.SelectedIndex = 0
        SelecHorFin.SelectedIndex = 1
        ' The rooms are queried when the form is first shown, not in New, so a database failure
        ' shows a message box instead of throwing from the constructor.
        AddHandler Load, AddressOf CargarAulas
        AddHandler reservar.Click, AddressOf GuardarReserva
    End Sub

    Private Sub CargarAulas(ByVal sender As Object, ByVal e As EventArgs)
        Try
            CBAula.DataSource = New Aulas().ObtenerAulas()
        Catch ex As Exception
            MessageBox.Show("Error al cargar las aulas: " & ex.Message, "Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub

    ''' <summary>
    ''' Errors are shown, never rethrown. A missing selection makes SelectedItem.ToString() throw,
    ''' and a database error comes from Reservar; both end in the same error box. The success box
    ''' appears only after Reservar returns.
    ''' </summary>
    Private Sub GuardarReserva(ByVal sender As Object, ByVal e As EventArgs)
        Try
            If String.IsNullOrEmpty(CorreoUsuarioAutenticado) Then
                MessageBox.Show("No hay un usuario autenticado.", "Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
                Return
            End If
            Dim reservas As New Reservas With {.Correo_electronico = CorreoUsuarioAutenticado}
            ' SelectedValue is an Object, converted to the Integer idaula at the call. Value.Date
            ' drops the picker's time of day, so only the date is stored.
            reservas.Reservar(CBAula.SelectedValue, TBMateria.Text, SelecFecha.Value.Date, SelecHorIni.SelectedItem.ToString(), SelecHorFin.SelectedItem.ToString())
            MessageBox.Show("Reserva guardada.", "Información", MessageBoxButtons.OK, MessageBoxIcon.Information)
        Catch ex As Exception
            MessageBox.Show("Error al guardar la reserva: " & ex.Message, "Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub
End Class
End Namespace
