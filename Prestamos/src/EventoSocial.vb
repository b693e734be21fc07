Namespace Prestamos
''' <summary>
''' Maintenance of the social events (EVENTOSOCIAL): number and description, through SentEventoSocial.EventoSocial; the screen is Concepto's.
''' </summary>
Public Class EventoSocial
    Inherits Concepto

    Public Sub New()
        Datos = New SentEventoSocial.EventoSocial
        Tabla = "EVENTOSOCIAL" : CampoCodigo = "CODEVENTO" : CampoNumero = "NUMEVENTO"
        CampoDescripcion = "DESEVENTO" : TituloBusqueda = "Buscar Evento Social"
        Name = "EventoSocial"
        Text = "Eventos Sociales"
    End Sub
End Class
End Namespace
