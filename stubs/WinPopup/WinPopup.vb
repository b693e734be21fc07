' Stand-in for WinPopup.WinPopup, an outside popup-notifier control that can't be had. Only what
' the forms use: a box that shows WinPopupTitulo over WinPopupMensaje; WinPopupAutoShow = True
' shows it, WinPopupAutoHide hides it a few seconds later, fading out step by step every
' WinPopupGosthSpeed milliseconds when WinPopupGosth is set.
Namespace WinPopup
    Public Class WinPopup
        Inherits System.Windows.Forms.Control

        Private Const Espera As Integer = 4000
        Private Const Pasos As Integer = 10

        Private titulo As String = ""
        Private mensaje As String = ""
        Private autoMostrar As Boolean
        Private WithEvents reloj As New Timer
        Private paso As Integer
        Private fondo As Color
        Private tinta As Color

        Public Property WinPopupAutoHide() As Boolean
        Public Property WinPopupGosth() As Boolean
        Public Property WinPopupGosthSpeed() As Integer = 25

        Public Sub New()
            SetStyle(ControlStyles.ResizeRedraw Or ControlStyles.OptimizedDoubleBuffer Or ControlStyles.AllPaintingInWmPaint, True)
        End Sub

        Public Property WinPopupTitulo() As String
            Get
                Return titulo
            End Get
            Set(ByVal value As String)
                titulo = If(value, "")
                Invalidate()
            End Set
        End Property

        ''' <summary>El texto del aviso; con WinPopupAutoShow, cambiarlo lo muestra.</summary>
        Public Property WinPopupMensaje() As String
            Get
                Return mensaje
            End Get
            Set(ByVal value As String)
                mensaje = If(value, "")
                Invalidate()
                If autoMostrar Then Mostrar()
            End Set
        End Property

        ''' <summary>True muestra el aviso ahora y cada vez que cambie su mensaje.</summary>
        Public Property WinPopupAutoShow() As Boolean
            Get
                Return autoMostrar
            End Get
            Set(ByVal value As Boolean)
                autoMostrar = value
                If value Then Mostrar()
            End Set
        End Property

        Private Sub Mostrar()
            If mensaje = "" Then Exit Sub
            Restaurar()
            Visible = True
            BringToFront()
            If WinPopupAutoHide Then
                paso = 0
                reloj.Interval = Espera
                reloj.Start()
            End If
        End Sub

        Private Sub Restaurar()
            reloj.Stop()
            If paso > 0 Then BackColor = fondo : ForeColor = tinta
            paso = 0
        End Sub

        Private Sub reloj_Tick(ByVal sender As Object, ByVal e As EventArgs) Handles reloj.Tick
            If Not WinPopupGosth OrElse Parent Is Nothing Then
                Restaurar()
                Visible = False
                Exit Sub
            End If
            ' Desvanecer: cada paso acerca los colores a los del fondo del contenedor.
            If paso = 0 Then fondo = BackColor : tinta = ForeColor
            paso += 1
            If paso > Pasos Then
                Restaurar()
                Visible = False
                Exit Sub
            End If
            reloj.Interval = Math.Max(1, WinPopupGosthSpeed)
            BackColor = Mezcla(fondo, Parent.BackColor, paso / Pasos)
            ForeColor = Mezcla(tinta, Parent.BackColor, paso / Pasos)
        End Sub

        Private Shared Function Mezcla(ByVal a As Color, ByVal b As Color, ByVal t As Double) As Color
            Return Color.FromArgb(CInt(a.R + (CInt(b.R) - a.R) * t), CInt(a.G + (CInt(b.G) - a.G) * t), CInt(a.B + (CInt(b.B) - a.B) * t))
        End Function

        Protected Overrides Sub OnPaint(ByVal e As PaintEventArgs)
            MyBase.OnPaint(e)
            Dim alto As Integer = Font.Height + 6
            Using negrita As New Font(Font, FontStyle.Bold)
                TextRenderer.DrawText(e.Graphics, titulo, negrita, New Rectangle(4, 0, Width - 8, alto), ForeColor, TextFormatFlags.VerticalCenter Or TextFormatFlags.EndEllipsis)
            End Using
            Using p As New Pen(ForeColor)
                e.Graphics.DrawLine(p, 4, alto, Width - 5, alto)
                e.Graphics.DrawRectangle(p, 0, 0, Width - 1, Height - 1)
            End Using
            TextRenderer.DrawText(e.Graphics, mensaje, Font, New Rectangle(4, alto + 4, Width - 8, Height - alto - 8), ForeColor, TextFormatFlags.WordBreak)
        End Sub

        Protected Overrides Sub OnClick(ByVal e As EventArgs)
            MyBase.OnClick(e)
            Restaurar()
            Visible = False
        End Sub

        Protected Overrides Sub Dispose(ByVal disposing As Boolean)
            If disposing Then reloj.Dispose()
            MyBase.Dispose(disposing)
        End Sub
    End Class
End Namespace
