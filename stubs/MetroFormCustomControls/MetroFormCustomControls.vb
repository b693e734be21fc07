' Stand-in for MetroFormCustomControls, an outside library that can't be had. Only what the
' forms use: CustomButton, a flat self-drawn Button that takes OnHoverBackground/OnHoverFont/
' OnHoverForeColor while the mouse is over it, CustomControl1, a Label framed in BorderColor,
' and RJMessageBox, a message box (shown here with the standard one).
Namespace MetroFormCustomControls
    Public Class CustomButton
        Inherits System.Windows.Forms.Button

        Public Property OnHoverBackground() As Color = Color.Empty
        Public Property OnHoverFont() As Font
        Public Property OnHoverForeColor() As Color = Color.Empty

        Private fondo As Color
        Private letra As Font
        Private tinta As Color
        Private encima As Boolean

        Protected Overrides Sub OnMouseEnter(ByVal e As EventArgs)
            If Not encima Then
                encima = True
                fondo = BackColor : letra = Font : tinta = ForeColor
                If Not OnHoverBackground.IsEmpty Then BackColor = OnHoverBackground
                If OnHoverFont IsNot Nothing Then Font = OnHoverFont
                If Not OnHoverForeColor.IsEmpty Then ForeColor = OnHoverForeColor
            End If
            MyBase.OnMouseEnter(e)
        End Sub

        Protected Overrides Sub OnMouseLeave(ByVal e As EventArgs)
            If encima Then
                encima = False
                BackColor = fondo : Font = letra : ForeColor = tinta
            End If
            MyBase.OnMouseLeave(e)
        End Sub

        ''' <summary>
        ''' Se dibuja a sí mismo, plano: fondo, marco y texto centrado sin recortar (el texto de
        ''' un Button de Mono desaparece cuando su letra no cabe en el alto).
        ''' </summary>
        Protected Overrides Sub OnPaint(ByVal e As PaintEventArgs)
            MyBase.OnPaintBackground(e)
            Using p As New Pen(If(Focused, ForeColor, SystemColors.ControlDark))
                e.Graphics.DrawRectangle(p, 0, 0, Width - 1, Height - 1)
            End Using
            TextRenderer.DrawText(e.Graphics, Text, Font, ClientRectangle, If(Enabled, ForeColor, SystemColors.GrayText), _
                                  TextFormatFlags.HorizontalCenter Or TextFormatFlags.VerticalCenter Or TextFormatFlags.SingleLine Or TextFormatFlags.NoClipping)
        End Sub
    End Class

    Public Class CustomControl1
        Inherits System.Windows.Forms.Label

        Private borde As Color = Color.Empty

        ''' <summary>Color del marco; Color.Empty no dibuja marco.</summary>
        Public Property BorderColor() As Color
            Get
                Return borde
            End Get
            Set(ByVal value As Color)
                borde = value
                Invalidate()
            End Set
        End Property

        Protected Overrides Sub OnPaint(ByVal e As PaintEventArgs)
            MyBase.OnPaint(e)
            If borde.IsEmpty Then Exit Sub
            Using p As New Pen(borde)
                e.Graphics.DrawRectangle(p, 0, 0, Width - 1, Height - 1)
            End Using
        End Sub
    End Class

    Public NotInheritable Class RJMessageBox
        Private Sub New()
        End Sub

        Public Shared Function Show(ByVal texto As String) As DialogResult
            Return MessageBox.Show(texto)
        End Function

        Public Shared Function Show(ByVal texto As String, ByVal icono As MessageBoxIcon, ByVal titulo As String) As DialogResult
            Return MessageBox.Show(texto, titulo, MessageBoxButtons.OK, icono)
        End Function

        Public Shared Function Show(ByVal texto As String, ByVal titulo As String, ByVal botones As MessageBoxButtons, ByVal icono As MessageBoxIcon) As DialogResult
            Return MessageBox.Show(texto, titulo, botones, icono)
        End Function
    End Class
End Namespace
