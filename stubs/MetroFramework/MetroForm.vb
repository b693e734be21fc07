' Stand-in for MetroFramework.Forms.MetroForm, an outside base form that can't be had. It is a
' plain Form (its subclasses override Dispose/OnPaintBackground and handle Load/Resize/Closing)
' with the one member of its own that the forms set: Resizable.
Namespace MetroFramework.Forms
    Public Class MetroForm
        Inherits System.Windows.Forms.Form

        Private redimensionable As Boolean = True

        ''' <summary>False deja el tamaño fijo (borde simple, sin maximizar por el borde).</summary>
        Public Property Resizable() As Boolean
            Get
                Return redimensionable
            End Get
            Set(ByVal value As Boolean)
                redimensionable = value
                FormBorderStyle = If(value, FormBorderStyle.Sizable, FormBorderStyle.FixedSingle)
            End Set
        End Property
    End Class
End Namespace
