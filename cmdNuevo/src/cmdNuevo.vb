Namespace cmdNuevo
    ''' <summary>
    ''' Botón de imagen: muestra su Image y responde a Click. Se ve hundido mientras se pulsa.
    ''' </summary>
    Public Class cmdNuevo
        Inherits System.Windows.Forms.PictureBox

        Private bordeSuelto As BorderStyle

        Public Sub New()
            MyBase.New()
            Cursor = Cursors.Hand
            SizeMode = PictureBoxSizeMode.CenterImage
        End Sub

        Public Sub New(ByVal container As System.ComponentModel.IContainer)
            Me.New()
            container.Add(Me)
        End Sub

        Protected Overrides Sub OnMouseDown(ByVal e As MouseEventArgs)
            bordeSuelto = BorderStyle
            BorderStyle = BorderStyle.Fixed3D
            MyBase.OnMouseDown(e)
        End Sub

        Protected Overrides Sub OnMouseUp(ByVal e As MouseEventArgs)
            BorderStyle = bordeSuelto
            MyBase.OnMouseUp(e)
        End Sub
    End Class
End Namespace
