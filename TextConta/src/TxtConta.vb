Namespace TextConta
    ''' <summary>
    ''' Caja de código de cuenta del plan de cuentas. Mask dice cómo se escribe el código: cada "#"
    ''' es una cifra y cualquier otro carácter separa dos niveles, que se muestran con ".". Con la
    ''' máscara "#&amp;##&amp;##&amp;##&amp;###", SetText("1010101001") muestra "1.01.01.01.001" y
    ''' Cuenta da "1010101001", el NUMPLANCUENTA que buscan los formularios.
    ''' </summary>
    Public Class TxtConta
        Inherits System.Windows.Forms.TextBox

        Private mascara As String = ""

        ''' <summary>La máscara del código: "#" una cifra, otro carácter un corte de nivel.</summary>
        Public Property Mask() As String
            Get
                Return mascara
            End Get
            Set(ByVal value As String)
                mascara = If(value, "")
            End Set
        End Property

        ''' <summary>Nivel del plan de cuentas que pide la caja (lo fija el diseñador).</summary>
        Public Property NivelCuenta() As Integer

        ''' <summary>True vacía la caja (False no hace nada).</summary>
        Public WriteOnly Property Reset() As Boolean
            Set(ByVal value As Boolean)
                If value Then Text = ""
            End Set
        End Property

        ''' <summary>Anchos de los niveles de la máscara: "#&amp;##&amp;###" da 1, 2, 3.</summary>
        Private Function Niveles() As List(Of Integer)
            Dim anchos As New List(Of Integer)
            Dim ancho As Integer = 0
            For Each c As Char In mascara
                If c = "#"c Then
                    ancho += 1
                ElseIf ancho > 0 Then
                    anchos.Add(ancho) : ancho = 0
                End If
            Next
            If ancho > 0 Then anchos.Add(ancho)
            Return anchos
        End Function

        ''' <summary>
        ''' Las cifras del código. Escrito con puntos, cada nivel se completa con ceros a la
        ''' izquierda ("1.1.1" da "10101"). "0", "sin cuenta" para los formularios, si la caja está
        ''' vacía; "" si el texto no cabe en la máscara o tiene otra cosa que cifras y puntos.
        ''' Asignarla es lo mismo que SetText.
        ''' </summary>
        Public Property Cuenta() As String
            Get
                Dim texto As String = Text.Trim
                If texto = "" Then Return "0"
                Dim anchos As List(Of Integer) = Niveles()
                Dim partes() As String = texto.Split("."c)
                For Each p As String In partes
                    If p = "" OrElse Not p.All(AddressOf Char.IsDigit) Then Return ""
                Next
                If anchos.Count = 0 Then Return String.Concat(partes)
                If partes.Length = 1 Then
                    ' Sin puntos: las cifras tal cual, si caben.
                    If texto.Length > anchos.Sum() Then Return ""
                    Return texto
                End If
                If partes.Length > anchos.Count Then Return ""
                Dim cifras As New System.Text.StringBuilder
                For i As Integer = 0 To partes.Length - 1
                    If partes(i).Length > anchos(i) Then Return ""
                    cifras.Append(partes(i).PadLeft(anchos(i), "0"c))
                Next
                Return cifras.ToString
            End Get
            Set(ByVal value As String)
                SetText(value)
            End Set
        End Property

        ''' <summary>
        ''' Muestra un código dado en cifras (p. ej. NUMPLANCUENTA) con los puntos de la máscara:
        ''' "101" da "1.01". Lo que no son cifras se descarta; Nothing vacía la caja.
        ''' </summary>
        Public Sub SetText(ByVal numero As Object)
            Dim texto0 As String = If(numero Is Nothing OrElse IsDBNull(numero), "", CStr(numero))
            Dim cifras As String = New String(texto0.Where(AddressOf Char.IsDigit).ToArray)
            Dim texto As New System.Text.StringBuilder
            Dim desde As Integer = 0
            For Each ancho As Integer In Niveles()
                If desde >= cifras.Length Then Exit For
                If desde > 0 Then texto.Append("."c)
                texto.Append(cifras.Substring(desde, Math.Min(ancho, cifras.Length - desde)))
                desde += ancho
            Next
            If desde < cifras.Length Then
                ' Más cifras de las que caben en la máscara (o sin máscara): van sin cortar.
                If texto.Length > 0 Then texto.Append("."c)
                texto.Append(cifras.Substring(desde))
            End If
            Text = texto.ToString
        End Sub

        ''' <summary>Al dejar la caja, un código que cabe en la máscara queda escrito con sus puntos.</summary>
        Protected Overrides Sub OnValidated(ByVal e As EventArgs)
            Dim cifras As String = Cuenta
            If cifras <> "" And Text.Trim <> "" Then SetText(cifras)
            MyBase.OnValidated(e)
        End Sub

        ''' <summary>Tras los manejadores del formulario, sólo pasan cifras y ".".</summary>
        Protected Overrides Sub OnKeyPress(ByVal e As KeyPressEventArgs)
            MyBase.OnKeyPress(e)
            If e.Handled OrElse Char.IsControl(e.KeyChar) OrElse Char.IsDigit(e.KeyChar) OrElse e.KeyChar = "."c Then Exit Sub
            e.Handled = True
        End Sub
    End Class
End Namespace
