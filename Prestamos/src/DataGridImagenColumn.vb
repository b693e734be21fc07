Imports System.Drawing
Imports System.Windows.Forms
Namespace Prestamos
    ' Columna de grilla que muestra una imagen guardada como bytes (columna image de la base), ajustada a la celda.
    Public Class DataGridImagenColumn
        Inherits DataGridColumnStyle

        Protected Overrides Sub Abort(ByVal rowNum As Integer)
        End Sub

        Protected Overrides Function Commit(ByVal dataSource As CurrencyManager, ByVal rowNum As Integer) As Boolean
            Return True
        End Function

        Protected Overloads Overrides Sub Edit(ByVal source As CurrencyManager, ByVal rowNum As Integer, ByVal bounds As Rectangle, ByVal [readOnly] As Boolean, ByVal displayText As String, ByVal cellIsVisible As Boolean)
        End Sub

        Protected Overrides Function GetMinimumHeight() As Integer
            Return 20
        End Function

        Protected Overrides Function GetPreferredHeight(ByVal g As Graphics, ByVal value As Object) As Integer
            Return 130
        End Function

        Protected Overrides Function GetPreferredSize(ByVal g As Graphics, ByVal value As Object) As Size
            Return New Size(Me.Width, 130)
        End Function

        Protected Overloads Overrides Sub Paint(ByVal g As Graphics, ByVal bounds As Rectangle, ByVal source As CurrencyManager, ByVal rowNum As Integer)
            Paint(g, bounds, source, rowNum, Brushes.White, Brushes.Black, False)
        End Sub

        Protected Overloads Overrides Sub Paint(ByVal g As Graphics, ByVal bounds As Rectangle, ByVal source As CurrencyManager, ByVal rowNum As Integer, ByVal alignToRight As Boolean)
            Paint(g, bounds, source, rowNum, Brushes.White, Brushes.Black, alignToRight)
        End Sub

        Protected Overloads Overrides Sub Paint(ByVal g As Graphics, ByVal bounds As Rectangle, ByVal source As CurrencyManager, ByVal rowNum As Integer, ByVal backBrush As Brush, ByVal foreBrush As Brush, ByVal alignToRight As Boolean)
            g.FillRectangle(backBrush, bounds)
            Dim datos As Byte() = TryCast(GetColumnValueAtRow(source, rowNum), Byte())
            If datos Is Nothing OrElse datos.Length = 0 Then Exit Sub
            Try
                Using ms As New IO.MemoryStream(datos), img As Image = Image.FromStream(ms)
                    ' escala la imagen para que entre entera en la celda
                    Dim escala As Double = Math.Min(bounds.Width / img.Width, bounds.Height / img.Height)
                    Dim ancho As Integer = CInt(img.Width * escala), alto As Integer = CInt(img.Height * escala)
                    g.DrawImage(img, bounds.X + (bounds.Width - ancho) \ 2, bounds.Y + (bounds.Height - alto) \ 2, ancho, alto)
                End Using
            Catch ex As ArgumentException
                ' bytes que no son una imagen: la celda queda vacia
            End Try
        End Sub
    End Class
End Namespace
