Partial Public Class FrmTotemTV

    ''' <summary>Filters of the visits query.</summary>
    Private NotInheritable Class eGridsFieldsName
        ''' <summary>
        ''' Both values are upper case with a trailing underscore, the same form as the column names
        ''' that the query returns.
        ''' </summary>
        Public Const Estados_ As String = "ESTADOS_"
        Public Const Zona_ As String = "ZONA_"
    End Class

    ''' <summary>Columns of the visits, their texts and the query's date filters.</summary>
    Private NotInheritable Class eLenguajes
        Public Const Consultando As String = "Consultando turnos..."
        Public Const FechaHora As String = "FECHAHORA"
        Public Const TurnoId As String = "TURNOID"
        Public Const SinTitulo As String = ""
        Public Const Descripcion As String = "DESCRIPCION"
        Public Const MensajeTV As String = "MENSAJETV"
        Public Const Visto As String = "VISTO"
        Public Const Id As String = "ID"
        Public Const Paciente As String = "PACIENTE"
        Public Const Consultorio As String = "CONSULTORIO"
        Public Const Mensaje As String = "MENSAJE"
        ''' <summary>
        ''' The value follows the standard language-region culture name form.
        ''' </summary>
        Public Const esAR As String = "es-ar"
        ''' <summary>
        ''' Starts with a comma and a space, so it goes straight after a preceding value.
        ''' </summary>
        Public Const siguiente As String = ", siguiente: "
        ''' <summary>
        ''' Unlike the upper-case column names above, these two are mixed case, so any
        ''' case-sensitive lookup must use them exactly as written.
        ''' </summary>
        Public Const FechaDesde As String = "FechaDesde"
        Public Const FechaHasta As String = "FechaHasta"
        Public Const ERRORTurnoEnvio As String = "No se pudo marcar el turno como llamado."
        Public Const Atencion As String = "Atención"
    End Class

    ''' <summary>
    ''' Holds a single name, ConsultaTotem, kept in the same constant-class form as above.
    ''' </summary>
    Private NotInheritable Class eLlamadasThreading
        Public Const ConsultaTotem As String = "ConsultaTotem"
    End Class

End Class
