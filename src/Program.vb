Module Program
    ''' <summary>
    ''' Opens the rooms window for the teacher whose e-mail is the first argument (none leaves it empty).
    ''' </summary>
    Sub Main(ByVal args As String())
        Application.Run(New Estadisticas.VerHistorialEstadisticas With {.CorreoUsuarioAutenticado = If(args.Length > 0, args(0), "")})
    End Sub
End Module
