Namespace Prestamos
Public Class Rangodeprestamo
#Region  "Variables"
    Dim i As Integer
    Dim tipo As Integer
    Dim condicion As String
    Dim orden As String
    Dim canDecimales As Long
    Dim Color1 As String
    Dim Color2 As String
#End Region

    Private Sub ColorChanged(ByVal sender As Object, ByVal e As EventArgs) Handles TopLeftColor.ColorChanged, BottomRightColor.ColorChanged
        ' Repaints at once so the gradient shows the new colour.
        Refresh()
        ' Color1 and Color2 are only assigned here. _Closing saves them exactly as they are.
        Color1 = TopLeftColor.Color.Name.ToString
        Color2 = BottomRightColor.Color.Name.ToString

    End Sub
    ''' <summary>
    ''' Paints a diagonal gradient from TopLeftColor to BottomRightColor over the whole client area.
    ''' A zero-size client area, as when the form is minimised, makes the LinearGradientBrush
    ''' constructor throw, and the empty Catch then skips painting instead of failing.
    ''' </summary>
    Protected Overrides Sub OnPaintBackground(ByVal e As PaintEventArgs)
        Dim br As Brush = Nothing
        Try
            br = New System.Drawing.Drawing2D.LinearGradientBrush _
               (ClientRectangle, TopLeftColor.Color, BottomRightColor.Color, Drawing2D.LinearGradientMode.ForwardDiagonal)
            e.Graphics.FillRectangle(br, ClientRectangle)
        Catch

        Finally

            If br IsNot Nothing Then br.Dispose()

        End Try
    End Sub
    ''' <summary>
    ''' A full repaint makes the gradient stretch over the new size instead of redrawing only the
    ''' newly exposed strip.
    ''' </summary>
    Private Sub _Resize(ByVal sender As Object, ByVal e As EventArgs) Handles Me.Resize
        Refresh()
    End Sub

    ''' <summary>
    ''' Reads ElriVo.xml from the executable's folder. The "add" entries under
    ''' configuration/Usuario are matched by the form's Name. For this form the keys are
    ''' "Rangodeprestamo" ("1" means maximised, anything else normal), "RangodeprestamoColor1" and
    ''' "RangodeprestamoColor2". A missing file,
    ''' node or attribute throws, and Load does not catch it.
    ''' </summary>
    Private Sub Configuraciones()

        'Declaro mi objetos de tipo Assembly y FileInfo
        Dim informacion As System.Reflection.Assembly
        Dim datos As System.IO.FileInfo
        'Obtengo la ubicación del archivo ejecutable
        informacion = System.Reflection.Assembly.GetExecutingAssembly
        'Obtenemos la ruta del archivo ejecutable
        Dim RutaDatos As String = informacion.Location
        Dim appPath As String = RutaDatos
        'Obtenemos el directorio específico donde se encuentra
        'nuestro archivo ejecutable
        appPath = System.IO.Path.GetDirectoryName(RutaDatos)
        'Creamos nuestro objeto FileInfo con el directorio y el nombre del archivo
        datos = New System.IO.FileInfo(appPath & "\ElriVo.xml")
        'Declaramos la variable doc, como XmlDocument
        Dim doc As Xml.XmlDocument = New Xml.XmlDocument()
        'Cargamos el archivo XML
        doc.Load(datos.FullName)
        'Declaramos una variable de tipo XMLNode, Como un nodo dentro de
        'la colección 'ChildNodes
        Dim nodo As Xml.XmlNode
        For Each nodo In doc.Item("configuration").Item("Usuario")
            'Si es un nodo add...
            If nodo.Name = "add" Then

                'Si contiene el atributo key...
                If nodo.Attributes.GetNamedItem("key").Value = Me.Name.ToString Then
                    If nodo.Attributes.GetNamedItem("value").Value = "1" Then
                        Me.WindowState = FormWindowState.Maximized


                    Else
                        Me.WindowState = FormWindowState.Normal

                    End If

                End If
                If nodo.Attributes.GetNamedItem("key").Value = Me.Name.ToString & "Color1" Then
                    TopLeftColor.Color = ColorDesdeNombre(nodo.Attributes.GetNamedItem("value").Value.ToString)

                End If

                If nodo.Attributes.GetNamedItem("key").Value = Me.Name.ToString & "Color2" Then
                    BottomRightColor.Color = ColorDesdeNombre(nodo.Attributes.GetNamedItem("value").Value.ToString)

                End If
            End If
        Next
    End Sub
    ''' <summary>
    ''' Writes the window state and colours back to ElriVo.xml. It only updates "add" entries that
    ''' already exist; a missing key is not created, so that setting is not saved. The whole file is
    ''' rewritten with doc.Save.
    ''' </summary>
    Private Sub _Closing(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles Me.Closing
        'Declaro mi objetos de tipo Assembly y FileInfo
        Dim informacion As System.Reflection.Assembly
        Dim datos As System.IO.FileInfo
        'Obtengo la ubicación del archivo ejecutable
        informacion = System.Reflection.Assembly.GetExecutingAssembly
        'Obtenemos la ruta del archivo ejecutable
        Dim RutaDatos As String = informacion.Location
        Dim appPath As String = RutaDatos
        'Obtenemos el directorio específico donde se encuentra
        'nuestro archivo ejecutable
        appPath = System.IO.Path.GetDirectoryName(RutaDatos)
        'Creamos nuestro objeto FileInfo con el directorio y el nombre del archivo
        datos = New System.IO.FileInfo(appPath & "\ElriVo.xml")
        'Declaramos la variable doc de tipo XmlDocument
        Dim doc As New Xml.XmlDocument()
        'Cargamos el archivo ElriVo.xml
        doc.Load(datos.FullName)
        'Declaramos la variable nodo de tipo XmlNode, como nodos en los
        'elementos de la colección ChildNodes
        Dim nodo As Xml.XmlNode

        For Each nodo In doc.Item("configuration").Item("Usuario")
            'Si es un nodo add
            If nodo.Name = "add" Then

                'Si tiene el atributo key...
                If nodo.Attributes.GetNamedItem("key").Value = Me.Name.ToString Then
                    If Me.WindowState = FormWindowState.Maximized Then
                        nodo.Attributes.GetNamedItem("value").Value = "1"

                    Else
                        nodo.Attributes.GetNamedItem("value").Value = "0"


                    End If
                End If
                If nodo.Attributes.GetNamedItem("key").Value = Me.Name.ToString & "Color1" Then
                    nodo.Attributes.GetNamedItem("value").Value = Color1

                End If

                If nodo.Attributes.GetNamedItem("key").Value = Me.Name.ToString & "Color2" Then
                    nodo.Attributes.GetNamedItem("value").Value = Color2

                End If
            End If
        Next
        'Guardamos el documento con el mismo nombre
        doc.Save(datos.FullName)

    End Sub
    Private Sub Salir(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs)
        Dim KeyAscii As Short = CShort(Asc(e.KeyChar))
        If KeyAscii = Keys.Escape Then Me.Close()
    End Sub

#Region "Funciones"
    ''' <summary>
    ''' Leaves the "from" date empty, meaning no lower bound, and sets the "to" date to today.
    ''' </summary>
    Private Sub Limpiar()
        Fecha1.ResetText()
        Fecha2.ResetText()

        FlatCheckBox1.Checked = True
        Fecha2.Text = Now.ToShortDateString
        Campo_clave_tablas = 0

    End Sub
    Private Sub Texto()
        Me.Label4.Text = "Desde Fecha"
        Me.Label5.Text = "Hasta Fecha"

        Me.FlatCheckBox1.Text = "Título en Todas las Páginas"


        Me.cmdMostrar.Text = "&Mostrar"
        Me.cmdLimpiar.Text = "&Limpiar"

        Me.Tool1.SetToolTip(Me.cmdMostrar, "Muestra el Informe en Formato de Impresion")

        Me.Tool1.SetToolTip(Me.cmdLimpiar, "Limpia la pantalla")
        ' With KeyPreview set, Esc closes the form from any focused control.
        AddHandler Me.KeyPress, AddressOf Salir


    End Sub

#End Region

    ''' <summary>
    ''' Configuraciones runs last so the saved window state and colours override the designer
    ''' values.
    ''' </summary>
    Private Sub _Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Call Texto()
        Call Limpiar()
        Call AsignarEventos(Me)
        Call Configuraciones()

    End Sub
    Private Sub cmdMostrar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdMostrar.Click
        If Validaciones() Then
            Call ArmarCondicion()
            Call infPrestamosEntregadosCobros()

        End If
    End Sub

    Private Sub cmdLimpiar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdLimpiar.Click
        Limpiar()
    End Sub
    Private Sub Fecha1_KeyPress(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles Fecha1.KeyPress
        Dim KeyAscii As Short = CShort(Asc(e.KeyChar))
        If KeyAscii = Keys.Enter Then Fecha2.Focus()
        ' Pressing an asterisk shows the control's Mensaje.
        If KeyAscii = 42 Then
            Call Mensaje(Fecha1.Mensaje)

        End If
    End Sub
    Private Sub Fecha2_KeyPress(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles Fecha2.KeyPress
        Dim KeyAscii As Short = CShort(Asc(e.KeyChar))

        If KeyAscii = Keys.Enter Then cmdMostrar.Focus()
        If KeyAscii = 42 Then
            Call Mensaje(Fecha2.Mensaje)

        End If
    End Sub
    Private Sub TxtMoneda1_KeyPress(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyPressEventArgs)
        Dim KeyAscii As Short = CShort(Asc(e.KeyChar))
        If InStr(StringCadena, Chr(KeyAscii)) = 0 Then
            KeyAscii = 0
        Else
            If KeyAscii = Keys.Enter Then cmdMostrar.Focus()

        End If
        If KeyAscii = 0 Then
            e.Handled = True
        End If
    End Sub
    ''' <summary>
    ''' With only two date fields, both arrow keys move to the other one. Handled stops the
    ''' control's own handling of the key.
    ''' </summary>
    Private Sub Fecha1_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Fecha1.KeyDown

        Select Case e.KeyCode
            Case Keys.Up    'Si se presiona flecha hacia arriba
                Fecha2.Focus()
                e.Handled = True
            Case Keys.Down  'Si se presiona flecha hacia abajo
                Fecha2.Focus()
                e.Handled = True
        End Select
    End Sub


    Private Sub Fecha2_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Fecha2.KeyDown

        Select Case e.KeyCode
            Case Keys.Up    'Si se presiona flecha hacia arriba
                Fecha1.Focus()
                e.Handled = True
            Case Keys.Down  'Si se presiona flecha hacia abajo
                Fecha1.Focus()
                e.Handled = True
        End Select
    End Sub
    Private Sub Fecha1_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles Fecha1.Validated
        Mensaje(Fecha1.Mensaje)

    End Sub
    Private Sub Fecha2_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles Fecha2.Validated
        Mensaje(Fecha2.Mensaje)
        ' A blank "to" date is refilled with today, so the range defaults to ending today.
        If Fecha2.FechaCadena = "" Then
            Fecha2.Text = Now.ToShortDateString
        End If
    End Sub

#Region "Validaciones"
    ''' <summary>
    ''' The order of the dates is checked only when both are filled. A single bound or no bound
    ''' always passes, and equal dates are accepted.
    ''' </summary>
    Public Function Validaciones() As Boolean

        If Not Fecha1.FechaCadena = "" And Not Fecha2.FechaCadena = "" Then
            If Fecha2.FechaDate < Fecha1.FechaDate Then
                Call Mensaje("La Fecha Hasta debe ser mayor")
                Fecha2.Focus()
                Return False
            End If

        End If

        Return True
    End Function
#End Region

#Region ""
    ''' <summary>
    ''' Builds a filter on FECHAENTREGA for the report query. The three If conditions exclude each
    ''' other, so at most one appends. With both dates empty, condicion stays "" and no date filter
    ''' applies.
    ''' </summary>
    Private Sub ArmarCondicion()

        condicion = ""

        If Not Fecha1.FechaCadena = "" And Not Fecha2.FechaCadena = "" Then
            ' The upper bound uses 23:59:59 so deliveries made during the whole "to" day are
            ' included.
            condicion = condicion & " FECHAENTREGA  >= CAST('" & Fecha1.FechaCadena & " 00:00:00 ' AS DATETIME) " & _
            "AND FECHAENTREGA <= CAST('" & Fecha2.FechaCadena & " 23:59:59 ' AS DATETIME) "

        End If

        If Not Fecha1.FechaCadena = "" And Fecha2.FechaCadena = "" Then
            condicion = condicion & "  FECHAENTREGA >= CAST('" & Fecha1.FechaCadena & " 00:00:00 ' AS DATETIME) "
        End If

        If Fecha1.FechaCadena = "" And Not Fecha2.FechaCadena = "" Then
            condicion = condicion & " FECHAENTREGA <= CAST('" & Fecha2.FechaCadena & " 23:59:59 ' AS DATETIME) "
        End If

    End Sub
#End Region

#Region "Informes"
    Private Sub infPrestamosEntregadosCobros()
        Dim todos_hojas As Byte
        If FlatCheckBox1.Checked = True Then
            todos_hojas = 1
        Else
            todos_hojas = 0
        End If

        ' Each click creates a new viewer and report, so several report windows can be open at
        ' once. The viewer opens maximised, without the group tree, and does not block this form.
        ver = New VerInformes
        reporte = New Reportes.infRangoCobroPrestamosPersonales
        reporte.SetDataSource(informe.infPrestamosEstado(Fecha1.FechaCadena, Fecha2.FechaCadena, todos_hojas, condicion))

        ver.MyCrystalReportViewer1.DisplayGroupTree = False
        ver.MyCrystalReportViewer1.ReportSource = reporte

        ver.WindowState = FormWindowState.Maximized
        ver.Show()
    End Sub

#End Region

End Class
End Namespace
