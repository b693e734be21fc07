Imports CrystalDecisions.Shared
Imports CrystalDecisions.CrystalReports.Engine

Namespace Prestamos
Public Class frmConsultarPagare

    Dim newRow1 As System.Data.DataRow
    Dim i As Int32
    Dim condicion As String
    Dim orden As String
    Dim Color1 As String
    Dim Color2 As String

    Private Sub ColorChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles TopLeftColor.ColorChanged, BottomRightColor.ColorChanged
        ' Forzamos el repintado del formulario
        Me.Refresh()
        ' _Closing saves these two fields, not the pickers, so they hold the names from the last
        ' ColorChanged. Color.Red gives "Red"; a colour without a name gives its ARGB in hex. Both
        ' are read back with ColorDesdeNombre on the next load.
        Color1 = TopLeftColor.Color.Name.ToString
        Color2 = BottomRightColor.Color.Name.ToString
    End Sub

    ''' <summary>
    ''' ForwardDiagonal runs the gradient from the top-left colour to the bottom-right one. A client
    ''' area with zero width or height makes the brush constructor throw, and the catch then leaves
    ''' the background unpainted.
    ''' </summary>
    Protected Overrides Sub OnPaintBackground(ByVal e As System.Windows.Forms.PaintEventArgs)
        Dim bkBrush As System.Drawing.Brush

        Try
            ' Creamos un brush de degradado de dos colores
            ' de la siguiente manera * el color definido de la esquina superior izquierda
            ' * el color definido en la esquina inferior derecha
            ' * el modo del degradado (en diagonal)
            Dim lgbBrush As New System.Drawing.Drawing2D.LinearGradientBrush( _
                Me.ClientRectangle, TopLeftColor.Color, _
                BottomRightColor.Color, _
                System.Drawing.Drawing2D.LinearGradientMode.ForwardDiagonal)

            ' Asignamos nuestro brush al brush de fondo
            bkBrush = lgbBrush

            ' Pintamos la superficie del formulario con el brush
            e.Graphics.FillRectangle(bkBrush, Me.ClientRectangle)
        Catch ex As Exception
            ' ups, no podemos rellenar con el brush
            ' probablemente por falta de recursos del sistema, así que no hacemos nada...
        Finally
            ' bkBrush stays Nothing when the constructor throws, so this check guards the Dispose.
            If Not bkBrush Is Nothing Then
                bkBrush.Dispose()
            End If
        End Try
    End Sub

    Private Sub _Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Resize
        ' Cada vez que el formulario cambie de tamaño forzamos a que se repinte, 
        ' de esta forma siempre se visualizará correctamente el degradado
        Me.Refresh()
    End Sub

    Private Sub Configuraciones()
        ' Recupera el archivo donde están los valores por defecto.
        Dim vensamblado As System.Reflection.Assembly = System.Reflection.Assembly.GetExecutingAssembly()
        ' Recupera la ruta donde está el ejecutable y su nombre
        Dim rutaejecutable As String = vensamblado.Location
        ' Crea un objeto FileInfo para leer datos. Se asume que el archivo de 
        ' configuración está en el mismo directorio que la aplicación
        Dim fichconfig As New System.IO.FileInfo( _
        System.IO.Path.GetDirectoryName(rutaejecutable) & _
        "\ElriVo.xml")

        ' Crea un objeto XmlDocument y carga datos
        Dim docconfig As New System.Xml.XmlDocument()
        docconfig.Load(fichconfig.FullName)

        ' Recupera los elementos usuario del archivo de configuración
        Dim nodo As System.Xml.XmlNode
        ' If "configuration" or "Usuario" is missing, the lookup gives Nothing and the For Each
        ' throws. Nothing is caught, so Load fails.
        Dim nododatos As System.Xml.XmlNode

        ' Recupera el nodo datos de este elemento
        nododatos = docconfig("configuration")("Usuario")

        ' Recorre todos los nodos hijos
        For Each nodo In nododatos
            ' Si es un nodo elemento, no un comentario o salto de línea
            If nodo.Name = "add" Then

                ' Comprueba el valor de la clave. Si es el elemento, recupera el valor
                If nodo.Attributes.GetNamedItem("key").Value = Me.Name.ToString Then
                    ' The key is the form name, "frmConsultarPagare". Any value other than "1"
                    ' opens the window normal.
                    If nodo.Attributes.GetNamedItem("value").Value = "1" Then
                        Me.WindowState = FormWindowState.Maximized
                    Else
                        Me.WindowState = FormWindowState.Normal
                    End If
                End If
                ' Colour keys are the form name plus a suffix, e.g. "frmConsultarPagareColor1".
                If nodo.Attributes.GetNamedItem("key").Value = Me.Name.ToString + "Color1" Then
                    Me.TopLeftColor.Color = ColorDesdeNombre(nodo.Attributes.GetNamedItem("value").Value.ToString)
                End If
                If nodo.Attributes.GetNamedItem("key").Value = Me.Name.ToString + "Color2" Then
                    Me.BottomRightColor.Color = ColorDesdeNombre(nodo.Attributes.GetNamedItem("value").Value.ToString)
                End If
            End If
        Next

    End Sub
    ''' <summary>
    ''' Only "add" entries already in the file are rewritten. Missing keys are never created, and
    ''' the file is saved over itself after the loop.
    ''' </summary>
    Private Sub _Closing(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles MyBase.Closing
        ' Recupera el archivo donde están los valores por defecto.
        Dim vensamblado As System.Reflection.Assembly = System.Reflection.Assembly.GetExecutingAssembly()
        ' Recupera la ruta donde está el ejecutable y su nombre
        Dim rutaejecutable As String = vensamblado.Location
        ' Crea un objeto FileInfo para leer datos. Se asume que el archivo de 
        ' configuración está en el mismo directorio que la aplicación
        Dim fichconfig As New System.IO.FileInfo( _
        System.IO.Path.GetDirectoryName(rutaejecutable) & _
        "\ElriVo.xml")

        ' Crea un objeto XmlDocument y carga datos
        Dim docconfig As New System.Xml.XmlDocument()
        docconfig.Load(fichconfig.FullName)

        ' Recupera los elementos usuario del archivo de configuración
        Dim nodo As System.Xml.XmlNode
        Dim nododatos As System.Xml.XmlNode

        ' Recupera el nodo datos de este elemento
        nododatos = docconfig("configuration")("Usuario")

        ' Recorre todos los nodos hijos
        For Each nodo In nododatos
            ' Si es un nodo elemento, no un comentario o salto de línea
            If nodo.Name = "add" Then

                ' Comprueba el valor de la clave. Si es el elemento, recupera el valor
                If nodo.Attributes.GetNamedItem("key").Value = Me.Name.ToString Then
                    ' A minimized window is stored as "0", the same as normal.
                    If Me.WindowState = FormWindowState.Maximized Then
                        nodo.Attributes.GetNamedItem("value").Value = "1"
                    Else
                        nodo.Attributes.GetNamedItem("value").Value = "0"
                    End If
                End If
                If nodo.Attributes.GetNamedItem("key").Value = Me.Name.ToString + "Color1" Then
                    nodo.Attributes.GetNamedItem("value").Value = Color1
                End If
                If nodo.Attributes.GetNamedItem("key").Value = Me.Name.ToString + "Color2" Then
                    nodo.Attributes.GetNamedItem("value").Value = Color2
                End If
            End If
        Next
        docconfig.Save(fichconfig.FullName)
    End Sub
    Private Sub Salir(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs)
        ' 27 is Escape. The form gets it before its controls because KeyPreview is True.
        Dim KeyAscii As Short = CShort(Asc(e.KeyChar))

        If KeyAscii = 27 Then
            Me.Close()
        End If
    End Sub
    Private Sub Texto()
        Me.Tool1.SetToolTip(cmdMostrar, "Muestra el Informe en Formato de Impresion")
        ' Load runs this once per form. A second call would attach Salir twice.
        AddHandler KeyPress, New KeyPressEventHandler(AddressOf Salir)
    End Sub

    Private Sub RangoComprobante_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        'CARGA EL TEXTO DE LOS TOOLTIPS
        Texto()

        ' The designer leaves placeholder texts in the label and the box, so both are cleared
        ' here.
        Me.lblNroPagare.Text = ""

        AsignarEventos(Me)
        Configuraciones()
        Me.txtNroPagare.Text = ""

        Me.txtNroPagare.Focus()
    End Sub

    Private Sub cmdMostrar_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdMostrar.Click
        Dim res As Boolean
        res = Validaciones()
        If res = True Then
            ArmarCondicion()
            infRangoProducto()
        End If
    End Sub
    Private Sub TextBox1_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txtNroPagare.KeyPress
        Dim KeyAscii As Short = CShort(Asc(e.KeyChar))

        ' Keys missing from StringCadena are zeroed here, so Enter moves focus and '*' opens the
        ' lookup only when that string contains them.
        If InStr(StringCadena, Chr(KeyAscii)) = 0 Then
            KeyAscii = 0
        Else
            If KeyAscii = 13 Then 'Tecla ENTER
                Me.cmdMostrar.Focus()
            End If
        End If

        ' 42 is '*'. It opens the note lookup instead of being typed, and is always swallowed
        ' afterwards.
        If KeyAscii = 42 Then
            Buscar_Tabla("PAGARE", "CONVERT(VARCHAR(10), FECHAEMISION, 103)", "CODPAGARE", "NUMPAGARE", "Buscar Pagaré", "", "", "", "", "", "", "", "", "", "", "", "")
            ' A zero key leaves the box, its Tag and the label unchanged.
            If Campo_clave_tablas <> 0 Then
                Me.txtNroPagare.Tag = Campo_clave_tablas
                Me.txtNroPagare.Text = Campo_numero_tablas
                Me.lblNroPagare.Text = Campo_descripcion_tablas
            End If
            KeyAscii = 0
        End If

        If KeyAscii = 0 Then
            e.Handled = True
        End If
    End Sub
    Private Sub TextBox1_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtNroPagare.Validated
        Dim codigo As String
        ' Quotes are doubled before they go into the SQL. The label reads number | date as
        ' dd/mm/yyyy (style 103) | client name, limited to the company in EmpCodigo.
        codigo = "SELECT RTRIM(NUMPAGARE) + ' |      ' + CONVERT(VARCHAR(10), P.FECHAEMISION, 103) + ' |      ' + RTRIM(S.NOMBRE) + ' ' + RTRIM(S.APELLIDO) AS DESCRIPCION FROM PAGARE P JOIN PRESTAMOCABECERA AC ON AC.CODPRESTAMO = P.CODPRESTAMO JOIN PRESTAMOCLIENTE S ON S.CODCLIENTE = AC.CODCLIENTE WHERE NUMPAGARE = '" & txtNroPagare.Text.Replace("'", "''") & "' AND P.CODEMPRESA = " & EmpCodigo.ToString
        lblNroPagare.Text = funcion.ExecuteScalar(codigo)
    End Sub

    Function Validaciones() As Boolean
        ' Only an empty box is rejected. A box of spaces passes, and the report then gets the
        ' trimmed empty number.
        If txtNroPagare.Text.Length = 0 Then
            Mensaje("Indique un número de pagaré....", Nothing)
            txtNroPagare.Focus()
            Validaciones = False
        Else
            Validaciones = True
        End If
    End Function

    Private Sub ArmarCondicion()
        condicion = ""
        condicion = condicion & " AND P.NUMPAGARE = '" & txtNroPagare.Text.Replace("'", "''") & "' "
    End Sub

    Private Sub infRangoProducto()
        ' Each click makes a new report and viewer, so repeated clicks open more windows.
        Ver = New VerInformes
        reporte = New Reportes.impPagare2
        reporte.SetDataSource(informe.infPagare(txtNroPagare.Text.Trim))
        Ver.MyCrystalReportViewer1.DisplayGroupTree = False
        Ver.MyCrystalReportViewer1.ReportSource = reporte
        Ver.WindowState = FormWindowState.Maximized
        Ver.Show()
    End Sub

    Private Sub txtNroPagare_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtNroPagare.TextChanged

    End Sub
End Class
End Namespace
