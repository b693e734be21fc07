Imports System.Globalization

Namespace Fecha
    ''' <summary>
    ''' Caja de fecha. Toma una fecha dd/mm/aaaa (también d/m/aa o ddmmaaaa), la comprueba y la da
    ''' como FechaCadena "dd/MM/yyyy" y como FechaDate. Una fecha imposible deja FechaCadena vacía y
    ''' Mensaje con el texto del error, que los formularios pasan a Mensaje(...).
    ''' </summary>
    Public Class Fecha
        Inherits System.Windows.Forms.TextBox

        Private Shared ReadOnly Formatos() As String = {"d/M/yyyy", "d/M/yy", "ddMMyyyy"}
        ' Lo que SQL Server guarda en un DATETIME.
        Private Shared ReadOnly Minima As New Date(1753, 1, 1)
        Private fechaPorDefecto As Date = New Date(1900, 1, 1)

        ''' <summary>La fecha de la caja como "dd/MM/yyyy"; "" si está vacía o no es válida.</summary>
        Public ReadOnly Property FechaCadena() As String
            Get
                Dim f As Date
                If Leer(Text, f) Then Return f.ToString("dd/MM/yyyy", CultureInfo.InvariantCulture)
                Return ""
            End Get
        End Property

        ''' <summary>
        ''' La fecha de la caja; mientras no tenga una válida, la última asignada (el diseñador
        ''' asigna 01/01/1900).
        ''' </summary>
        Public Property FechaDate() As Date
            Get
                Dim f As Date
                If Leer(Text, f) Then Return f
                Return fechaPorDefecto
            End Get
            Set(ByVal value As Date)
                fechaPorDefecto = value
            End Set
        End Property

        ''' <summary>El error de la fecha escrita; "" si la caja está vacía o la fecha es válida.</summary>
        Public ReadOnly Property Mensaje() As String
            Get
                Dim f As Date
                If Text.Trim = "" OrElse Leer(Text, f) Then Return ""
                Return "La fecha " & Text.Trim & " no es válida. Ingrese una fecha dd/mm/aaaa."
            End Get
        End Property

        Private Shared Function Leer(ByVal texto As String, ByRef f As Date) As Boolean
            texto = texto.Trim
            If texto = "" Then Return False
            ' Primero día/mes/año; luego la forma de fecha de la cultura actual, que es la que da
            ' CStr(Today) o Today.ToShortDateString cuando el código escribe la caja.
            If Not Date.TryParseExact(texto, Formatos, CultureInfo.InvariantCulture, DateTimeStyles.None, f) AndAlso _
               Not Date.TryParseExact(texto, CultureInfo.CurrentCulture.DateTimeFormat.GetAllDateTimePatterns("d"), _
                                      CultureInfo.CurrentCulture, DateTimeStyles.None, f) Then Return False
            f = f.Date
            Return f >= Minima
        End Function

        ''' <summary>Al dejar la caja, una fecha válida queda escrita dd/mm/aaaa.</summary>
        Protected Overrides Sub OnValidated(ByVal e As EventArgs)
            Dim f As Date
            If Leer(Text, f) Then Text = f.ToString("dd/MM/yyyy", CultureInfo.InvariantCulture)
            MyBase.OnValidated(e)
        End Sub

        ''' <summary>Tras los manejadores del formulario, sólo pasan cifras y "/".</summary>
        Protected Overrides Sub OnKeyPress(ByVal e As KeyPressEventArgs)
            MyBase.OnKeyPress(e)
            If e.Handled OrElse Char.IsControl(e.KeyChar) OrElse Char.IsDigit(e.KeyChar) OrElse e.KeyChar = "/"c Then Exit Sub
            e.Handled = True
        End Sub
    End Class
End Namespace
