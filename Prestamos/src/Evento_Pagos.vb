' Windows Forms screen that takes an optional date range, turns it into an SQL filter on
' P.FECHAMOVIMIENTO and opens the InfEventoSocial_Pagos report in a maximized viewer. On load it
' sets its captions, clears the inputs, attaches events and restores window state and gradient
' colors from ElriVo.xml beside the executable; on close it writes the same keys back. Color1 and
' Color2 carry the color names between ColorChanged and _Closing. The date fields, Enter, '*' and
' the arrow keys move focus in a cycle that ends on cmdMostrar.
Imports Fecha.Fecha
Imports Reportes
Imports System.IO
Imports System.Xml
Imports LaMarvin.Windows.Forms
Imports System.Drawing.Drawing2D

Namespace Prestamos
Public Class Evento_Pagos
    Private i As Integer
    ''' <summary>
    ''' tipo is never assigned in this class, so the report receives 0 unless a derived class sets
    ''' it; condicion is rebuilt by ArmarCondicion before each report.
    ''' </summary>
    Protected tipo As Integer
    Protected condicion As String
    Private orden As String
    Private canDecimales As Long
    ''' <summary>
    ''' Color names saved by _Closing; they are written only in ColorChanged, so they hold whatever
    ''' that handler last captured.
    ''' </summary>
    Private Color1, Color2 As String

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

    End Sub

    ''' <summary>
    ''' Repaints so the gradient uses the new colors, then records their names for _Closing to
    ''' persist.
    ''' </summary>
    Private Sub ColorChanged(ByVal sender As Object, _
                     ByVal e As System.EventArgs) Handles TopLeftColor.ColorChanged, _
                                                          BottomRightColor.ColorChanged
        ' Simply refresh the controls and get the color names...
        Me.Refresh()
        Color1 = TopLeftColor.Color.Name.ToString
        Color2 = BottomRightColor.Color.Name.ToString
    End Sub

    ''' <summary>
    ''' Paints a diagonal gradient from TopLeftColor to BottomRightColor over the whole client area
    ''' instead of a flat background; the brush is disposed in Finally whether or not filling fails.
    ''' </summary>
    Protected Overrides Sub OnPaintBackground(ByVal e As System.Windows.Forms.PaintEventArgs)
        ' Create a linear gradient brush...
        Dim Brush As System.Drawing.Brush
        Try
            Brush = New System.Drawing.Drawing2D.LinearGradientBrush(ClientRectangle, TopLeftColor.Color, BottomRightColor.Color, LinearGradientMode.ForwardDiagonal)

            ' Set the form's background...
            e.Graphics.FillRectangle(Brush, ClientRectangle)
        Catch
        Finally
            If Not Brush Is Nothing Then Brush.Dispose()
        End Try
    End Sub

    ''' <summary>
    ''' The gradient is sized to ClientRectangle, so a resize must trigger a full repaint or the old
    ''' gradient would be stretched or clipped.
    ''' </summary>
    Private Sub _Resize(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Resize
        Refresh()
    End Sub

    ''' <summary>
    ''' Reads ElriVo.xml beside the executable. A missing file, or a missing configuration/Usuario
    ''' element, raises an exception here.
    ''' </summary>
    Private Sub Configuraciones()
        Dim fichero = System.Reflection.Assembly.GetExecutingAssembly()
        Dim rutaEjecutable = fichero.location
        Dim rutaConf = System.IO.Path.GetDirectoryName(rutaEjecutable)
        Dim fic As FileInfo = New FileInfo(rutaConf + "\ElriVo.xml")
        Dim xmlDoc As New System.Xml.XmlDocument
        Dim temp As System.Xml.XmlNode
        xmlDoc.Load(fic.FullName)
        ' Only "add" children of configuration/Usuario are read; other nodes such as comments are
        ' skipped. Keys are matched against the form's Name, e.g. a form named X reads X, XColor1
        ' and XColor2.
        For Each temp In xmlDoc("configuration")("Usuario")
            If temp.Name = "add" Then                            'si el nodo es una clave...
                If temp.Attributes.GetNamedItem("key").Value = Me.Name.ToString Then
                    ' Any value other than "1" means a normal window.
                    If temp.Attributes.GetNamedItem("value").Value = "1" Then
                        Me.WindowState = FormWindowState.Maximized
                    Else
                        Me.WindowState = FormWindowState.Normal
                    End If
                End If
                If temp.Attributes.GetNamedItem("key").Value = Me.Name.ToString + "Color1" Then
                    Me.TopLeftColor.Color = System.Drawing.Color.FromName(temp.Attributes.GetNamedItem("value").Value.ToString)
                End If
                If temp.Attributes.GetNamedItem("key").Value = Me.Name.ToString + "Color2" Then
                    Me.BottomRightColor.Color = System.Drawing.Color.FromName(temp.Attributes.GetNamedItem("value").Value.ToString)
                End If
            End If
        Next
    End Sub

    ''' <summary>
    ''' Mirrors Configuraciones: the file is reloaded and only existing keys for this form are
    ''' overwritten, so nothing new is added and the file is saved even when no key matched.
    ''' </summary>
    Private Sub _Closing(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles MyBase.Closing
        Dim fichero = System.Reflection.Assembly.GetExecutingAssembly()
        Dim rutaEjecutable = fichero.location
        Dim rutaConf = System.IO.Path.GetDirectoryName(rutaEjecutable)
        Dim fic As FileInfo = New FileInfo(rutaConf + "\ElriVo.xml")
        Dim xmlDoc As New System.Xml.XmlDocument
        Dim temp As System.Xml.XmlNode
        xmlDoc.Load(fic.FullName)
        For Each temp In xmlDoc("configuration")("Usuario")
            If temp.Name = "add" Then                            'si el nodo es una clave...
                If temp.Attributes.GetNamedItem("key").Value = Me.Name.ToString Then
                    ' Maximized is stored as "1" and every other state, minimized included, as
                    ' "0".
                    If Me.WindowState = FormWindowState.Maximized Then
                        temp.Attributes.GetNamedItem("value").Value = "1"
                    Else
                        temp.Attributes.GetNamedItem("value").Value = "0"
                    End If
                End If

                If temp.Attributes.GetNamedItem("key").Value = Me.Name.ToString + "Color1" Then
                    temp.Attributes.GetNamedItem("value").Value = Me.Color1
                End If
                If temp.Attributes.GetNamedItem("key").Value = Me.Name.ToString + "Color2" Then
                    temp.Attributes.GetNamedItem("value").Value = Me.Color2
                End If
            End If
        Next
        xmlDoc.Save(fic.FullName)
    End Sub

    Private Sub Salir(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyPressEventArgs)
        ' Escape (27) closes the form, which runs _Closing and saves the settings; attached to the
        ' form's KeyPress in Texto.
        Select Case Asc(e.KeyChar)
            Case 27
                Me.Close()
        End Select
    End Sub

    Private Sub Limpiar()
        Fecha1.ResetText()
        Fecha2.ResetText()
        ' The "title on every page" option defaults to checked, which infExtractoCuenta passes as
        ' 1.
        FlatCheckBox1.Checked = True
        Fecha1.Focus()
    End Sub

    Private Sub Texto()

        Label4.Text = "Desde Fecha"
        Label5.Text = "Hasta Fecha"
        FlatCheckBox1.Text = "Título en Todas las Páginas"

        cmdMostrar.Text = "&Mostrar"
        cmdLimpiar.Text = "&Limpiar"

        Tool1.SetToolTip(Me.cmdMostrar, "Muestra el Informe en Formato de Impresion")
        Tool1.SetToolTip(Me.cmdLimpiar, "Limpia la pantalla")
        ' Added here rather than with Handles, so Texto must run once only or Salir would be
        ' attached twice.
        AddHandler KeyPress, AddressOf Salir
    End Sub

    ''' <summary>
    ''' Configuraciones runs after Limpiar and AsignarEventos, so the saved window state and colors
    ''' are applied last.
    ''' </summary>
    Private Sub _Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Texto()
        Limpiar()
        AsignarEventos(Me)
        Configuraciones()
        Label1.Font = New Font("Algerian", 27, FontStyle.Bold)
    End Sub

    Private Sub cmdMostrar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdMostrar.Click
        ' The filter is built only after the range passes validation, and the report reads
        ' condicion, so ArmarCondicion must precede infExtractoCuenta.
        If Validaciones() Then
            ArmarCondicion()
            infExtractoCuenta()
        End If
    End Sub

    Private Sub cmdLimpiar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdLimpiar.Click
        Limpiar()
    End Sub

    Private Sub Fecha1_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles Fecha1.KeyPress
        Select Case Asc(e.KeyChar)
            ' Enter (13) advances focus; '*' (42) shows the date control's own message.
            Case 13
                Fecha2.Focus()
            Case 42
                Mensaje(Fecha1.Mensaje, Nothing)
        End Select
    End Sub

    Private Sub Fecha2_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles Fecha2.KeyPress
        Select Case Asc(e.KeyChar)
            Case 13
                cmdMostrar.Focus()
            Case 42
                Mensaje(Fecha2.Mensaje, Nothing)
        End Select
    End Sub


    Private Sub Fecha1_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Fecha1.KeyDown
        ' Up and Down move through Fecha1, Fecha2 and cmdMostrar as a loop; Handled stops the
        ' control from treating the key itself.
        Select Case e.KeyCode
            Case Keys.Up
                cmdMostrar.Focus()
                e.Handled = True
            Case Keys.Down
                Fecha2.Focus()
                e.Handled = True
        End Select
    End Sub

    Private Sub Fecha2_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Fecha2.KeyDown
        Select Case e.KeyCode
            Case Keys.Up
                Fecha1.Focus()
                e.Handled = True
            Case Keys.Down
                cmdMostrar.Focus()
                e.Handled = True
        End Select
    End Sub

    Private Sub Fecha1_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles Fecha1.Validated
        Mensaje(Fecha1.Mensaje, Nothing)
    End Sub

    Private Sub Fecha2_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles Fecha2.Validated
        Mensaje(Fecha2.Mensaje, Nothing)
        ' Leaving the end date blank fills it with today's date, so an open-ended range usually
        ' closes at today.
        If Fecha2.FechaCadena = "" Then
            Fecha2.Text = Now.ToShortDateString
        End If
    End Sub

    Function Validaciones() As Boolean
        ' Only a fully specified, reversed range fails; equal dates, one empty field or both empty
        ' are accepted.
        If Fecha1.FechaCadena <> "" And Fecha2.FechaCadena <> "" Then
            If Fecha2.FechaDate < Fecha1.FechaDate Then
                Mensaje("La fecha debe ser mayor", Nothing)
                Fecha2.Focus()
                Return False
            End If
        End If
        Return True
    End Function

    Protected Overridable Sub ArmarCondicion()
        ' Reset first so a previous range never carries over; with both fields empty the filter
        ' stays "" and no date restriction is added.
        condicion = ""
        If Fecha1.FechaCadena <> "" And Fecha2.FechaCadena <> "" Then
            ' Each fragment starts with AND so it can be appended to an existing WHERE clause. The
            ' start is widened to 00:00:00 and the end to 23:59:59, so both boundary days are
            ' fully included; single quotes are doubled to keep the date text inside the SQL
            ' literal.
            condicion = condicion & " AND P.FECHAMOVIMIENTO  >= " & _
                        "CAST('" & Replace(Fecha1.FechaCadena, "'", "''") & " 00:00:00 ' AS DATETIME) AND" & _
                        " P.FECHAMOVIMIENTO <= " & _
                        "CAST('" & Replace(Fecha2.FechaCadena, "'", "''") & " 23:59:59 ' AS DATETIME) "

        End If

        ' Only one of these three branches can match, so at most one range clause is ever
        ' produced.
        If Fecha1.FechaCadena <> "" And Fecha2.FechaCadena = "" Then
            condicion = condicion & " AND P.FECHAMOVIMIENTO >= " & _
                        "CAST('" & Replace(Fecha1.FechaCadena, "'", "''") & " 00:00:00 ' AS DATETIME) "
        End If

        If Fecha1.FechaCadena = "" And Fecha2.FechaCadena <> "" Then
            condicion = condicion & " AND P.FECHAMOVIMIENTO <= " & _
                          "CAST('" & Replace(Fecha2.FechaCadena, "'", "''") & " 23:59:59 ' AS DATETIME) "
        End If

    End Sub

    Protected Overridable Sub infExtractoCuenta()
        ' The title option is passed to the data layer as 1 or 0 rather than as a Boolean.
        Dim checktitulo As Byte
        If Me.FlatCheckBox1.Checked Then
            checktitulo = 1
        Else
            checktitulo = 0
        End If

        ' A new viewer and report are created on each click, so several reports can be open at
        ' once.
        Ver = New VerInformes
        reporte = New Reportes.InfEventoSocial_Pagos
        ' Both raw date strings are passed alongside the built filter, so empty dates reach the
        ' data layer as empty strings.
        reporte.SetDataSource(informe.infEventoSocial_Pagos(Me.Fecha1.FechaCadena, Me.Fecha2.FechaCadena, checktitulo, condicion, tipo))
        Ver.MyCrystalReportViewer1.DisplayGroupTree = False
        Ver.MyCrystalReportViewer1.ReportSource = reporte
        Ver.WindowState = FormWindowState.Maximized
        Ver.Show()
    End Sub

End Class
End Namespace
