' Stand-in for LaMarvin.Windows.Forms.ColorPicker, an outside colour-picker control that can't
' be had. Only what the forms use: Color, TextDisplayed and ColorChanged. It draws a swatch of
' its colour (and the Text beside it when TextDisplayed) and a click opens the colour dialog.
Namespace LaMarvin.Windows.Forms
    Public Class ColorPicker
        Inherits System.Windows.Forms.Control

        ' Empty until a form sets it, so the designer's first colour raises ColorChanged (the forms keep its name then).
        Private colorActual As Color = Color.Empty
        Private mostrarTexto As Boolean = True

        Public Event ColorChanged As EventHandler

        Public Sub New()
            SetStyle(ControlStyles.ResizeRedraw Or ControlStyles.OptimizedDoubleBuffer Or ControlStyles.AllPaintingInWmPaint, True)
            Cursor = Cursors.Hand
        End Sub

        Public Property Color() As Color
            Get
                Return colorActual
            End Get
            Set(ByVal value As Color)
                If value = colorActual Then Exit Property
                colorActual = value
                Invalidate()
                RaiseEvent ColorChanged(Me, EventArgs.Empty)
            End Set
        End Property

        Public Property TextDisplayed() As Boolean
            Get
                Return mostrarTexto
            End Get
            Set(ByVal value As Boolean)
                mostrarTexto = value
                Invalidate()
            End Set
        End Property

        Protected Overrides Sub OnPaint(ByVal e As PaintEventArgs)
            Dim muestra As New Rectangle(0, 0, If(mostrarTexto, Math.Min(Height, Width), Width) - 1, Height - 1)
            Using b As New SolidBrush(colorActual)
                e.Graphics.FillRectangle(b, muestra)
            End Using
            e.Graphics.DrawRectangle(SystemPens.ControlDark, muestra)
            If mostrarTexto Then
                Dim zona As New Rectangle(muestra.Right + 3, 0, Width - muestra.Right - 3, Height)
                TextRenderer.DrawText(e.Graphics, Text, Font, zona, ForeColor, TextFormatFlags.VerticalCenter Or TextFormatFlags.Left)
            End If
            MyBase.OnPaint(e)
        End Sub

        Protected Overrides Sub OnClick(ByVal e As EventArgs)
            MyBase.OnClick(e)
            Using dlg As New ColorDialog
                dlg.Color = colorActual
                If dlg.ShowDialog(FindForm()) = DialogResult.OK Then Color = dlg.Color
            End Using
        End Sub
    End Class
End Namespace
