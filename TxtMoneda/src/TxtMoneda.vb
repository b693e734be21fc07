Imports System.Globalization

Namespace TxtMoneda
    ''' <summary>
    ''' Caja de importes. Muestra el importe con separador de miles y TxtMonedaDecimales
    ''' decimales (en la cultura actual) y guarda el mismo importe como número SQL en
    ''' TxtMonedaBase: con 2 decimales, 1234,5 se ve "1,234.50" (o "1.234,50") y da "1234.50".
    ''' </summary>
    Public Class TxtMoneda
        Inherits System.Windows.Forms.TextBox

        Private decimales As Integer
        Private base As String = "0"

        Public Sub New()
            MyBase.New()
            AddHandler DataBindings.CollectionChanged, AddressOf Enlazar
        End Sub

        Public Sub New(ByVal container As System.ComponentModel.IContainer)
            Me.New()
            container.Add(Me)
        End Sub

        ''' <summary>Decimales del importe; Nothing o un valor negativo es 0.</summary>
        Public Property TxtMonedaDecimales() As Integer
            Get
                Return decimales
            End Get
            Set(ByVal value As Integer)
                decimales = Math.Max(0, Math.Min(value, 10))
                Seguir()
            End Set
        End Property

        ''' <summary>
        ''' El importe como texto de número SQL (punto decimal, sin separador de miles). Sigue
        ''' al texto de la caja y a sus decimales: vacía o no numérica da "0"; "172.304,00" con 0
        ''' decimales da "172304".
        ''' </summary>
        Public Property TxtMonedaBase() As String
            Get
                Return base
            End Get
            Set(ByVal value As String)
                base = value
            End Set
        End Property

        ''' <summary>
        ''' Pone un importe en la caja: número, o texto escrito en la cultura actual (lo que da
        ''' Text o CStr). Se muestra redondeado a sus decimales y TxtMonedaBase recibe su texto SQL.
        ''' Nothing, DBNull o "" valen 0.
        ''' </summary>
        Public Sub TextoSQL(ByVal valor As Object)
            Poner(valor)
        End Sub

        ''' <summary>Muestra el importe valor con su formato; TxtMonedaBase lo sigue.</summary>
        Public Sub TextoText(ByVal valor As Object)
            Poner(valor)
        End Sub

        Private Sub Poner(ByVal valor As Object)
            Dim importe As Decimal
            ' Un valor que no es un importe deja la caja como está.
            If Leer(valor, importe) Then Text = Formatear(importe, decimales)
        End Sub

        ''' <summary>El importe redondeado y escrito con separador de miles en la cultura actual.</summary>
        Private Shared Function Formatear(ByVal importe As Decimal, ByVal decimales As Integer) As String
            Return Redondear(importe, decimales).ToString("N" & decimales, CultureInfo.CurrentCulture)
        End Function

        ''' <summary>El importe redondeado como número SQL: "1234.50".</summary>
        Private Shared Function TextoNumeroSQL(ByVal importe As Decimal, ByVal decimales As Integer) As String
            Return Redondear(importe, decimales).ToString("F" & decimales, CultureInfo.InvariantCulture)
        End Function

        Private Shared Function Redondear(ByVal importe As Decimal, ByVal decimales As Integer) As Decimal
            Return Math.Round(importe, decimales, MidpointRounding.AwayFromZero)
        End Function

        Private Shared Function Leer(ByVal valor As Object, ByRef importe As Decimal) As Boolean
            importe = 0
            If valor Is Nothing OrElse IsDBNull(valor) Then Return True
            If TypeOf valor Is String Then
                Dim s As String = CStr(valor).Trim
                If s = "" Then Return True
                Return Decimal.TryParse(s, NumberStyles.Number, CultureInfo.CurrentCulture, importe)
            End If
            Try
                importe = Convert.ToDecimal(valor, CultureInfo.CurrentCulture)
                Return True
            Catch ex As Exception
                Return False
            End Try
        End Function

        Protected Overrides Sub OnTextChanged(ByVal e As EventArgs)
            Seguir()
            MyBase.OnTextChanged(e)
        End Sub

        Private Sub Seguir()
            Dim importe As Decimal
            If Text.Trim <> "" AndAlso Leer(Text, importe) Then
                base = TextoNumeroSQL(importe, decimales)
            Else
                base = "0"
            End If
        End Sub

        ''' <summary>
        ''' Un enlace de Text devuelve a su origen el importe que la caja muestra ("3.000.000,00",
        ''' "1.5"), leído como la caja lo lee: el conversor del tipo no toma separadores de miles.
        ''' </summary>
        Private Sub Enlazar(ByVal sender As Object, ByVal e As System.ComponentModel.CollectionChangeEventArgs)
            Dim enlace As Binding = TryCast(e.Element, Binding)
            If e.Action = System.ComponentModel.CollectionChangeAction.Add AndAlso enlace IsNot Nothing AndAlso enlace.PropertyName = "Text" Then AddHandler enlace.Parse, AddressOf Devolver
        End Sub

        Private Sub Devolver(ByVal sender As Object, ByVal e As ConvertEventArgs)
            Dim importe As Decimal
            If e.DesiredType IsNot GetType(String) AndAlso Leer(e.Value, importe) Then e.Value = Convert.ChangeType(importe, e.DesiredType)
        End Sub

        ''' <summary>Al dejar la caja, un importe escrito queda con su formato.</summary>
        Protected Overrides Sub OnValidated(ByVal e As EventArgs)
            Dim importe As Decimal
            If Text.Trim <> "" AndAlso Leer(Text, importe) Then Text = Formatear(importe, decimales)
            MyBase.OnValidated(e)
        End Sub

        ''' <summary>Tras los manejadores del formulario, sólo pasan cifras, signo y separadores.</summary>
        Protected Overrides Sub OnKeyPress(ByVal e As KeyPressEventArgs)
            MyBase.OnKeyPress(e)
            If e.Handled OrElse Char.IsControl(e.KeyChar) OrElse Char.IsDigit(e.KeyChar) Then Exit Sub
            Dim nf As NumberFormatInfo = CultureInfo.CurrentCulture.NumberFormat
            Dim c As String = e.KeyChar.ToString
            If c = "-" OrElse c = nf.NumberDecimalSeparator OrElse c = nf.NumberGroupSeparator Then Exit Sub
            e.Handled = True
        End Sub
    End Class
End Namespace
