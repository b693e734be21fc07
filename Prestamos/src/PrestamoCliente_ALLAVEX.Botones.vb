' Runs the loan form's window-level behaviour: its gradient background, its saved per-form
' settings, its two button states and its startup sequence. _Load builds the tables, sets
' captions, clears the fields and reads ElriVo.xml, then opens in one of three modes: a new
' record, the last record, or reloading the code list. Configuraciones reads and _Closing rewrites
' the same keys, each prefixed with the form's Name. The colour pickers feed OnPaintBackground
' and, through Color1 and Color2, the values saved on close. HabilitarBotones and
' DeshabilitarBotones switch between browsing and editing, and Nuevo and Modificar enter editing.
Option Strict Off
Option Explicit On
Imports System.Xml

Namespace Prestamos
Partial Public Class PrestamoCliente_ALLAVEX
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Both colour pickers share this handler; Refresh makes OnPaintBackground repaint at once with
    ''' the new gradient.
    ''' </summary>
    Private Sub ColorChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TopLeftColor.ColorChanged, BottomRightColor.ColorChanged
        'Actualizamos la ventana
        Me.Refresh()
        ' _Closing writes these names back to ElriVo.xml, and Configuraciones restores them with
        ' ColorDesdeNombre, which also reads the hex ARGB name of a custom colour.
        Color1 = TopLeftColor.Color.Name.ToString
        Color2 = BottomRightColor.Color.Name.ToString
    End Sub
    ''' <summary>
    ''' Instead of a plain background colour, the whole client area is filled with a diagonal
    ''' gradient that runs from TopLeftColor in the top-left corner to BottomRightColor in the
    ''' bottom-right corner. A new brush is built on each paint, so the gradient always matches the
    ''' current size.
    ''' </summary>
    Protected Overrides Sub OnPaintBackground(ByVal e As System.Windows.Forms.PaintEventArgs)

        'Creamos una brocha con el tamaño del formulario
        Dim brocha As Brush
        ' If creating or using the brush fails, the error is caught and ignored and the background
        ' is left unpainted; Finally still disposes a brush that was created.
        Try
            'Le pasamos los colores
            brocha = New System.Drawing.Drawing2D.LinearGradientBrush(Me.ClientRectangle, TopLeftColor.Color, BottomRightColor.Color, Drawing2D.LinearGradientMode.ForwardDiagonal)

            'Y la usamos para rellenar el formulario
            e.Graphics.FillRectangle(brocha, Me.ClientRectangle)
        Catch
        Finally
            If Not brocha Is Nothing Then brocha.Dispose()
        End Try

    End Sub
    ''' <summary>
    ''' The gradient is sized to ClientRectangle, so a resize needs a full Refresh, or stretched
    ''' parts keep the old gradient; the detail grid style is also rebuilt for the new size.
    ''' </summary>
    Private Sub _Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Resize
        MakeStyleDetalle()
        Refresh()
    End Sub
    ''' <summary>
    ''' Reads the ElriVo.xml file from the folder of the running assembly. Keys are matched against
    ''' the form's Name: for a form named X, "X" sets the window state, "XColor1" and "XColor2" set
    ''' the colours, and "XUltimo" and "XNuevo" set the two startup check boxes.
    ''' </summary>
    Private Sub Configuraciones()
        Dim Asm As System.Reflection.Assembly = System.Reflection.Assembly.GetExecutingAssembly()
        Dim fDatos As System.IO.FileInfo = New System.IO.FileInfo(System.IO.Path.GetDirectoryName(Asm.Location) & "\ElriVo.xml")
        Dim DataDoc As New XmlDocument()
        Dim xNodes As XmlNode
        DataDoc.Load(fDatos.FullName)

        ' Walks the child nodes of the Usuario element under the configuration root; any node that
        ' is not an "add" element is skipped.
        For Each xNodes In DataDoc("configuration")("Usuario")
            If xNodes.Name = "add" Then
                ' Each "add" node needs both key and value attributes; GetNamedItem gives Nothing
                ' for a missing attribute, and reading .Value on it throws. The Name prefix lets
                ' several forms share one file, each with its own keys.
                If xNodes.Attributes.GetNamedItem("key").Value = Me.Name.ToString Then
                    ' Only "1" maximizes the form; any other text, including "0", leaves it
                    ' Normal.
                    If xNodes.Attributes.GetNamedItem("value").Value = "1" Then
                        Me.WindowState = FormWindowState.Maximized
                    Else
                        Me.WindowState = FormWindowState.Normal
                    End If
                End If

                If xNodes.Attributes.GetNamedItem("key").Value = Me.Name.ToString & "Color1" Then
                    Me.TopLeftColor.Color = ColorDesdeNombre(xNodes.Attributes.GetNamedItem("value").Value.ToString)
                End If
                If xNodes.Attributes.GetNamedItem("key").Value = Me.Name.ToString & "Color2" Then
                    Me.BottomRightColor.Color = ColorDesdeNombre(xNodes.Attributes.GetNamedItem("value").Value.ToString)
                End If
                If xNodes.Attributes.GetNamedItem("key").Value = Me.Name.ToString & "Ultimo" Then
                    ' Val turns "1" into 1, which becomes True under Option Strict Off; "0" or
                    ' text that is not a number gives 0 and clears the box.
                    Me.CheckBox2.Checked = Val(xNodes.Attributes.GetNamedItem("value").Value)
                End If
                If xNodes.Attributes.GetNamedItem("key").Value = Me.Name.ToString & "Nuevo" Then
                    Me.CheckBox1.Checked = Val(xNodes.Attributes.GetNamedItem("value").Value)
                End If
            End If
        Next
    End Sub
    ''' <summary>
    ''' Only keys already present in ElriVo.xml are rewritten; none are added. A setting with no
    ''' entry in the file is never persisted.
    ''' </summary>
    Private Sub _Closing(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles Me.Closing
        Dim Asm As System.Reflection.Assembly = System.Reflection.Assembly.GetExecutingAssembly()
        Dim fDatos As System.IO.FileInfo = New System.IO.FileInfo(System.IO.Path.GetDirectoryName(Asm.Location) & "\ElriVo.xml")
        Dim DataDoc As New XmlDocument()
        Dim xNodes As XmlNode
        ' The file is loaded again from disk at close instead of reusing the document read at
        ' startup, so the document written back holds whatever is on disk at this moment.
        DataDoc.Load(fDatos.FullName)

        For Each xNodes In DataDoc("configuration")("Usuario")
            If xNodes.Name = "add" Then
                If xNodes.Attributes.GetNamedItem("key").Value = Me.Name.ToString Then
                    ' Only Maximized is saved as "1"; a form closed while minimized is saved as
                    ' "0" and reopens Normal.
                    If Me.WindowState = FormWindowState.Maximized Then
                        xNodes.Attributes.GetNamedItem("value").Value = "1"
                    Else
                        xNodes.Attributes.GetNamedItem("value").Value = "0"
                    End If
                End If

                If xNodes.Attributes.GetNamedItem("key").Value = Me.Name.ToString & "Color1" Then
                    xNodes.Attributes.GetNamedItem("value").Value = Color1
                End If
                If xNodes.Attributes.GetNamedItem("key").Value = Me.Name.ToString & "Color2" Then
                    xNodes.Attributes.GetNamedItem("value").Value = Color2
                End If
                If xNodes.Attributes.GetNamedItem("key").Value = Me.Name.ToString & "Ultimo" Then
                    If Me.CheckBox2.Checked Then
                        xNodes.Attributes.GetNamedItem("value").Value = "1"
                    Else
                        xNodes.Attributes.GetNamedItem("value").Value = "0"
                    End If
                End If
                If xNodes.Attributes.GetNamedItem("key").Value = Me.Name.ToString & "Nuevo" Then
                    If Me.CheckBox1.Checked Then
                        xNodes.Attributes.GetNamedItem("value").Value = "1"
                    Else
                        xNodes.Attributes.GetNamedItem("value").Value = "0"
                    End If
                End If
            End If
        Next

        ' Overwrites ElriVo.xml in place with the edited document.
        DataDoc.Save(fDatos.FullName)
    End Sub
    ''' <summary>
    ''' Browsing state: every button except Grabar and Cancelar is enabled. DeshabilitarBotones sets
    ''' each of these eleven buttons to the opposite value, so the two methods together always leave
    ''' exactly one of the two modes.
    ''' </summary>
    Private Sub HabilitarBotones()
        cmdNuevo.Enabled = True
        cmdGrabar.Enabled = False
        cmdModificar.Enabled = True
        cmdCancelar.Enabled = False
        cmdEliminar.Enabled = True
        cmdBuscar.Enabled = True
        cmdPrimero.Enabled = True
        cmdAnterior.Enabled = True
        cmdSiguiente.Enabled = True
        cmdUltimo.Enabled = True
        cmdImprimir.Enabled = True
    End Sub
    ''' <summary>
    ''' Editing state: only Grabar and Cancelar stay usable, so a pending edit can't be left by
    ''' moving, searching, deleting or printing.
    ''' </summary>
    Private Sub DeshabilitarBotones()
        cmdNuevo.Enabled = False
        cmdGrabar.Enabled = True
        cmdModificar.Enabled = False
        cmdCancelar.Enabled = True
        cmdEliminar.Enabled = False
        cmdBuscar.Enabled = False
        cmdPrimero.Enabled = False
        cmdAnterior.Enabled = False
        cmdSiguiente.Enabled = False
        cmdUltimo.Enabled = False
        cmdImprimir.Enabled = False
    End Sub
    ''' <summary>
    ''' Reloads the code list only while the CargarDatos flag is set, then clears the flag, so
    ''' repeated calls skip the database query until the flag is set again. The old table's rows are
    ''' emptied before the reference is replaced, so any binding still holding the old table shows
    ''' no stale rows.
    ''' </summary>
    Private Sub VerificarDatos()
        If CargarDatos Then
            dtCodigo.Rows.Clear()
            dtCodigo = Me.SentPrestamo.DsRecorrerCodigo(Principal.EmpCodigo)
            AsignarDataBinds()
            CargarDatos = False
        End If
    End Sub
    ''' <summary>
    ''' Blanks every entry field and total; txtPorcentaje gets 0 instead of an empty string.
    ''' </summary>
    Private Sub Limpiar()


        Me.lblInteresTOTAL.Text = ""
        Me.lblIVATOTAL.Text = ""
        Me.lblSaldoTOTAL.Text = ""
        Me.lblCuotaTOTAL.Text = ""

        Me.txtMontoSolicitado.Text = ""
        Me.txtGastoAdministrativo.Text = ""
        Me.txtPorcentajeAnual.Text = ""
        Me.txtPorcentaje.Text = 0
        Me.TxtSeguro.Text = ""
        Me.TextBox1.Text = ""
        Me.TextBox3.Text = ""
        Me.TextBox4.Text = ""
        Me.TextBox5.Text = ""
        Me.TextBox6.Text = ""

        ' The Tags of TextBox6 and TextBox2 hold codes next to the visible text (Nuevo puts the
        ' loan-state code in TextBox2.Tag), so they are reset to 0 along with the text.
        Me.TextBox6.Tag = 0
        Me.TextBox7.Text = ""
        Me.TextBox2.Tag = 0
        Me.TextBox2.Text = ""
        Me.TxtMoneda1.Text = ""
        Me.TxtMoneda2.Text = ""
        Me.TxtMoneda3.Text = ""
        Me.TxtMoneda4.Text = ""
        Me.TxtMoneda5.Text = ""
        Me.TxtMoneda6.Text = ""

        Me.TxtMoneda7.Text = ""
        Me.TxtMoneda8.Text = ""
        Me.TxtMoneda9.Text = ""
        Me.TxtMoneda10.Text = ""
        Me.TxtMoneda12.Text = ""
        Me.TxtMoneda11.Text = ""
        Me.TxtMoneda13.Text = ""
        Me.Label7.Text = ""
        Me.Label11.Text = ""
        Me.Label20.Text = ""
        Me.Label21.Text = ""
        ' Empties the detail rows, drops the grid's table styles and detaches its DataSource, so
        ' the grid stays empty until it is bound again.
        dtDetalle.Rows.Clear()
        dgDetalle.TableStyles.Clear()
        dgDetalle.DataSource = Nothing

        Fecha2.ResetText()
        Fecha3.ResetText()
    End Sub
    ''' <summary>
    ''' Creates the CODIGO, DESCRIPCION and SOLICITUD tables; _Load must call it before
    ''' VerificarDatos, which clears dtCodigo's rows. Also sets the captions, gives the rate and
    ''' exchange-rate fields 4 decimals, hides some amount fields, sets the tooltips and wires the
    ''' Escape key.
    ''' </summary>
    Private Sub Texto()
        dtCodigo = New DataTable("CODIGO")
        dtDescripcion = New DataTable("DESCRIPCION")
        dtSolicitud = New DataTable("SOLICITUD")

        Label1.Text = "Solicitud Nº*"
        Label4.Text = "Constante"
        Label5.Text = "Cliente"
        Label6.Text = "Capital"
        Label9.Text = "Plazo P/ Vencimiento"
        Label12.Text = "Préstamo Nº"
        Label13.Text = "Fecha de Entrega"
        Label14.Text = "Primer Vencimiento"
        Label15.Text = "Importe por Cuota"
        Label16.Text = "% Interés"
        Label17.Text = "Saldo"
        Label8.Text = "Moneda"
        Label18.Text = "Cotización"
        Label2.Text = "Interés Total"
        Label10.Text = "Relación"
        Label19.Text = "Estado*"
        Label22.Text = "Cuotas"
        Label23.Text = "Gastos Administrativos"
        Me.TxtMoneda3.TxtMonedaDecimales = 4
        Me.TxtMoneda10.TxtMonedaDecimales = 4
        Me.TxtMoneda18.TxtMonedaDecimales = 4
        Me.TxtMoneda11.TxtMonedaDecimales = 4
        Me.TxtMoneda13.TxtMonedaDecimales = 4
        Me.txtPorcentaje.TxtMonedaDecimales = 4

        Me.CheckBox1.Text = "Nuevo"
        Me.CheckBox2.Text = "Último"
        cmdGrabar.Text = "&Grabar"

        Me.Label1.Font = New Font("Microsoft Sans Serif", 12, FontStyle.Bold)
        Me.TextBox1.Font = New Font("Microsoft Sans Serif", 12, FontStyle.Bold)
        Me.TextBox1.ForeColor = Color.IndianRed

        Me.Label12.Font = New Font("Microsoft Sans Serif", 12, FontStyle.Bold)
        Me.TextBox6.Font = New Font("Microsoft Sans Serif", 12, FontStyle.Bold)
        Me.TextBox6.ForeColor = Color.IndianRed

        Me.Label24.Font = New Font("Microsoft Sans Serif", 11, FontStyle.Bold)
        Me.lblNroPagare.Font = New Font("Microsoft Sans Serif", 11, FontStyle.Bold)

        Me.Label31.Font = New Font("Microsoft Sans Serif", 8, FontStyle.Bold)
        Me.lblInteresTOTAL.Font = New Font("Microsoft Sans Serif", 8, FontStyle.Bold)
        Me.lblInteresTOTAL.ForeColor = Color.IndianRed

        Me.Label30.Font = New Font("Microsoft Sans Serif", 8, FontStyle.Bold)
        Me.lblIVATOTAL.Font = New Font("Microsoft Sans Serif", 8, FontStyle.Bold)
        Me.lblIVATOTAL.ForeColor = Color.IndianRed

        Me.Label29.Font = New Font("Microsoft Sans Serif", 8, FontStyle.Bold)
        Me.lblSaldoTOTAL.Font = New Font("Microsoft Sans Serif", 8, FontStyle.Bold)
        Me.lblSaldoTOTAL.ForeColor = Color.IndianRed

        Me.Label32.Font = New Font("Microsoft Sans Serif", 8, FontStyle.Bold)
        Me.lblCuotaTOTAL.Font = New Font("Microsoft Sans Serif", 8, FontStyle.Bold)
        Me.lblCuotaTOTAL.ForeColor = Color.IndianRed

        Me.TxtMoneda6.Visible = False
        Me.TxtMoneda7.Visible = False
        Me.TxtMoneda8.Visible = False
        Me.TxtMoneda9.Visible = False
        Me.TxtMoneda18.Visible = False

        Tool1.SetToolTip(Me.cmdNuevo, "Crea un registro nuevo")
        Tool1.SetToolTip(Me.cmdGrabar, "Graba los datos introducidos")
        Tool1.SetToolTip(Me.cmdCancelar, "Cancela la acción actual")
        Tool1.SetToolTip(Me.cmdEliminar, "Elimina un registro")
        Tool1.SetToolTip(Me.cmdPrimero, "Se ubica en el primer registro")
        Tool1.SetToolTip(Me.cmdAnterior, "Se ubica en el registro anterior al actual")
        Tool1.SetToolTip(Me.cmdSiguiente, "Se ubica en el siguiente registro al actual")
        Tool1.SetToolTip(Me.cmdUltimo, "Se ubica en el último registro")
        Tool1.SetToolTip(Me.cmdBuscar, "Busca registros")

        AddHandler Me.KeyPress, AddressOf Salir
    End Sub
    Private Sub Salir(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs)
        Dim KeyAscii As Short = CShort(Asc(e.KeyChar))
        ' Character 27 is Escape, which closes the form and so runs _Closing.
        If KeyAscii = 27 Then
            Me.Close()
        End If
    End Sub
    ''' <summary>
    ''' Decimal places come from two sources. TxtMoneda5 and TxtMoneda6 follow the company setting:
    ''' 0 when it is off, otherwise Principal.CANDECIMALESIMPORTE. The other amount fields follow
    ''' the DECIMALES column of the currency whose code is in TextBox7.Tag, so that Tag must be set
    ''' before the call.
    ''' </summary>
    Public Sub DecimalMoneda()

        If Not (Principal.funcion.DecimalPrincipal(Principal.EmpCodigo)) Then
            TxtMoneda5.TxtMonedaDecimales = 0
            TxtMoneda6.TxtMonedaDecimales = 0

        Else
            TxtMoneda5.TxtMonedaDecimales = Principal.CANDECIMALESIMPORTE
            TxtMoneda6.TxtMonedaDecimales = Principal.CANDECIMALESIMPORTE

        End If

        ' For example, a currency whose DECIMALES is "0" gives canDecimales 0 and whole-number
        ' amounts; any other value gives Principal.CANDECIMALESIMPORTE.
        If Principal.funcion.Descripcion_Tabla("DECIMALES", "MONEDA", "CODMONEDA", TextBox7.Tag, Principal.EmpCodigo) = "0" Then
            canDecimales = 0
        Else
            canDecimales = Principal.CANDECIMALESIMPORTE
        End If
        TxtMoneda1.TxtMonedaDecimales = canDecimales
        TxtMoneda2.TxtMonedaDecimales = canDecimales

        TxtMoneda4.TxtMonedaDecimales = canDecimales
        TxtMoneda7.TxtMonedaDecimales = canDecimales
        TxtMoneda8.TxtMonedaDecimales = canDecimales
        TxtMoneda9.TxtMonedaDecimales = canDecimales
        TxtMoneda12.TxtMonedaDecimales = canDecimales
        TxtMoneda13.TxtMonedaDecimales = canDecimales


    End Sub

    ''' <summary>
    ''' Order matters: the detail table exists before Limpiar clears it, and Texto creates dtCodigo
    ''' before VerificarDatos uses it. Configuraciones runs after Limpiar so the restored check
    ''' boxes aren't blanked. If "Nuevo" is checked it wins over "Último"; when neither is checked,
    ''' the code list is reloaded.
    ''' </summary>
    Private Sub _Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load

        MakeTableDetalle()
        Principal.AsignarEventos(Me)
        Texto()
        Limpiar()

        Configuraciones()
        HabilitarBotones()
        If CheckBox1.Checked Then
            Nuevo()
        Else
            If CheckBox2.Checked Then
                Ultimo()
            Else
                VerificarDatos()
            End If
        End If
    End Sub

    Private Sub cmdNuevo_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdNuevo.Click
        Nuevo()
    End Sub
    Private Sub cmdModificar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdModificar.Click
        Modificar()
    End Sub
    Private Sub cmdGrabar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdGrabar.Click
        Grabar()
    End Sub
    Private Sub cmdCancelar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdCancelar.Click
        Cancelar()
    End Sub
    Private Sub cmdEliminar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdEliminar.Click
        Eliminar()
    End Sub
    Private Sub cmdPrimero_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdPrimero.Click
        Primero()
    End Sub
    Private Sub cmdAnterior_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdAnterior.Click
        Anterior()
    End Sub
    Private Sub cmdSiguiente_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdSiguiente.Click
        Siguiente()
    End Sub
    Private Sub cmdUltimo_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdUltimo.Click
        Ultimo()
    End Sub
    Private Sub cmdBuscar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdBuscar.Click
        Buscar()
    End Sub
    ''' <summary>
    ''' Prints the promissory note first, then the two settlement reports, one after another.
    ''' </summary>
    Private Sub cmdImprimir_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdImprimir.Click

        infPagare2()

        Me.ImprimirLiquidacionALLAVEX()
        Me.ImprimirLiquidacionParaFirmar()
    End Sub

    ''' <summary>
    ''' Switches to editing, clears the form and proposes the next loan number. For example, if
    ''' UltimoNumero returns "57", TextBox6 shows 58; an empty result gives Val 0, so the first loan
    ''' is 1. The listed fields become read-only.
    ''' </summary>
    Private Sub Nuevo()
        Dim TextoSql As String
        Dim Numero As String
        Dim CodEstadoPrestamo As Long
        Dim CodComprobante As Long

        DeshabilitarBotones()
        Limpiar()
        TextoSql = Me.SentPrestamo.UltimoNumero(Principal.EmpCodigo)
        Me.TextBox6.Text = Val(TextoSql) + 1
        TextBox3.ReadOnly = True
        TextBox4.ReadOnly = True
        TextBox7.ReadOnly = True

        TxtMoneda1.ReadOnly = True
        TxtMoneda3.ReadOnly = True
        TxtMoneda5.ReadOnly = True
        TxtMoneda4.ReadOnly = True
        TxtMoneda12.ReadOnly = True
        TxtMoneda11.ReadOnly = True

        ' Looks up the loan state marked PREDETERMINADO = 1. A result of 0 means none was found,
        ' and the state fields stay as Limpiar left them.
        CodEstadoPrestamo = Principal.funcion.Validar_Tabla("CODESTADOPRESTAMO", "ESTADOPRESTAMO", "PREDETERMINADO", 1, Principal.EmpCodigo)
        If CodEstadoPrestamo <> 0 Then
            Me.TextBox2.Tag = CodEstadoPrestamo
            Me.TextBox2.Text = Principal.funcion.Descripcion_Tabla("NUMESTADOPRESTAMO", "ESTADOPRESTAMO", "CODESTADOPRESTAMO", CodEstadoPrestamo, Principal.EmpCodigo)
            Me.Label21.Text = Principal.funcion.Descripcion_Tabla("DESESTADOPRESTAMO", "ESTADOPRESTAMO", "CODESTADOPRESTAMO", CodEstadoPrestamo, Principal.EmpCodigo)
        End If

        ' Takes the voucher type whose description contains PAGAR anywhere, for example one that
        ' includes "PAGARÉ", limited to the current company.
        CodComprobante = Principal.funcion.ExecuteScalar(" SELECT CODCOMPROBANTE " & vbCrLf & _
                                               " FROM TIPOCOMPROBANTE " & vbCrLf & _
                                               " WHERE DESCOMPROBANTE LIKE '%PAGAR%' AND CODEMPRESA = " & Principal.EmpCodigo & " ")
        ' The last note number is counted per voucher type, machine IP, company and branch; the
        ' next one is that value plus one, with empty text counting as 0.
        Numero = Me.SentPrestamo.UltimoNumeroPagare(CodComprobante, Principal.IpMaquina, Principal.EmpCodigo, Principal.SucCodigo)
        lblNroPagare.Text = Val(Numero) + 1

        TxtMoneda10.TextoSQL(0)
        TextBox1.Focus()

    End Sub

    ''' <summary>
    ''' Enters the same editing state as Nuevo but keeps the loaded record; the "&amp;Grabar Mod."
    ''' caption marks that the save is a change to an existing loan, and focus moves to the state
    ''' field.
    ''' </summary>
    Private Sub Modificar()
        DeshabilitarBotones()
        cmdGrabar.Text = "&Grabar Mod."
        TextBox2.Focus()
    End Sub

End Class
End Namespace
