Imports System.Drawing
Imports System.Windows.Forms
Namespace Prestamos
    ' Columna de texto de grilla que muestra el valor en varias lineas (ajusta el texto al ancho de la celda).
    Public Class DataGridTextMultiColumn
        Inherits DataGridTextBoxColumn

        Protected Overloads Overrides Sub Paint(ByVal g As Graphics, ByVal bounds As Rectangle, ByVal source As CurrencyManager, _
                ByVal rowNum As Integer, ByVal backBrush As Brush, ByVal foreBrush As Brush, ByVal alignToRight As Boolean)
            Dim valor As Object = GetColumnValueAtRow(source, rowNum)
            Dim texto As String = If(valor Is Nothing OrElse IsDBNull(valor), NullText, valor.ToString())
            g.FillRectangle(backBrush, bounds)
            Dim formato As New StringFormat
            If alignToRight Then formato.FormatFlags = StringFormatFlags.DirectionRightToLeft
            g.DrawString(texto, Me.DataGridTableStyle.DataGrid.Font, foreBrush, RectangleF.op_Implicit(bounds), formato)
        End Sub
    End Class
End Namespace
