' A Windows Forms screen for entering and browsing customer loan requests. On load it builds its
' tables, wires events, sets captions and fonts, clears the fields and reads per-form preferences
' from ElriVo.xml beside the executable. It then starts on a blank new request, the last record,
' or a reload of the code list. The toolbar buttons switch between browse mode and edit mode, and
' the background is a diagonal gradient between two color pickers. On close, the window state,
' colors and startup choices are written back to the same XML file. The fields below hold the
' shared state these steps pass along.
#Region "Imports"

Imports System.Data.SqlClient
Imports System.Math
Imports System.IO
Imports System.Reflection
Imports System.Xml
Imports System.ComponentModel
Imports CrystalDecisions.CrystalReports.Engine
Imports CrystalDecisions.ReportSource
Imports CrystalDecisions.Shared
#End Region

Namespace Prestamos
Partial Public Class SolicitudPrestamoCliente_ALLAVEX
    Inherits System.Windows.Forms.Form

#Region " Código generado por el Diseñador de Windows Forms "
    ''' <summary>
    ''' Data-access object used here for the last request number (UltimoNumero) and for reloading
    ''' the code table (DsRecorrerCodigo).
    ''' </summary>
    Dim sentSolicitud As SentSolicitudPrestamoCliente.SolicitudPrestamoCliente
    ''' <summary>
    ''' When True, the next VerificarDatos call reloads dtCodigo and rebinds the controls, then sets
    ''' this back to False so the reload happens only once per request.
    ''' </summary>
    Dim CargarDatos As Boolean
    ''' <summary>
    ''' Texto creates dtCodigo empty and VerificarDatos replaces it. Limpiar empties dtCodeudor, so
    ''' MakeTableCodeudor must have created it before Limpiar first runs.
    ''' </summary>
    Dim dtCodigo, dtDescripcion, dtCodeudor As DataTable
    ''' <summary>
    ''' Color names captured by ColorChanged and written by _Closing under the keys &lt;form
    ''' name&gt;Color1 and &lt;form name&gt;Color2.
    ''' </summary>
    Dim Color1, Color2 As String


#End Region

    ''' <summary>
    ''' Refresh repaints the gradient with the new picker colors. Color.Name gives a known color's
    ''' name, or its ARGB value in hex for an unnamed color.
    ''' </summary>
    Private Sub ColorChanged(ByVal sender As Object, ByVal e As EventArgs) Handles TopLeftColor.ColorChanged, BottomRightColor.ColorChanged
        Me.Refresh()
        Color1 = TopLeftColor.Color.Name.ToString
        Color2 = BottomRightColor.Color.Name.ToString
    End Sub
    ''' <summary>
    ''' Replaces the default background with a gradient from TopLeftColor to BottomRightColor along
    ''' the forward diagonal. The base method is not called, so only the gradient is painted. Any
    ''' exception is swallowed so painting never breaks the form; an empty client rectangle, for
    ''' example when minimized, makes the brush constructor throw.
    ''' </summary>
    Protected Overrides Sub OnPaintBackground(ByVal e As System.Windows.Forms.PaintEventArgs)
        Dim db As System.Drawing.Drawing2D.LinearGradientBrush
        Try
            db = New System.Drawing.Drawing2D.LinearGradientBrush(Me.ClientRectangle, TopLeftColor.Color, BottomRightColor.Color, System.Drawing.Drawing2D.LinearGradientMode.ForwardDiagonal)
            e.Graphics.FillRectangle(db, Me.ClientRectangle)

        Catch
        Finally
            ' db is still Nothing when the brush constructor threw, hence the check before
            ' Dispose.
            If Not db Is Nothing Then db.Dispose()
        End Try
    End Sub
    ''' <summary>
    ''' Refresh makes the gradient stretch over the new client size. Any exception from restyling
    ''' the co-debtor grid is ignored so resizing cannot fail.
    ''' </summary>
    Private Sub _Resize(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Resize
        Me.Refresh()
        Try
            Me.MakeStyleCodeudor()
        Catch ex As Exception
        End Try
    End Sub
    ''' <summary>
    ''' Reads ElriVo.xml and scans each "add" node under configuration/Usuario. Keys are the form's
    ''' Name alone (window state) or the Name plus "Color1", "Color2", "Ultimo" or "Nuevo". Keys for
    ''' other forms in the same file are ignored.
    ''' </summary>
    Private Sub Configuraciones()
        Dim FichXml As FileInfo
        Dim node As XmlNode
        ' The path is built from the executing assembly's folder, not the current working
        ' directory.
        FichXml = New FileInfo(Path.GetDirectoryName([Assembly].GetExecutingAssembly.Location) + "\ElriVo.xml")

        Dim Doc As New XmlDocument()
        Doc.Load(FichXml.FullName)
        'hago referencia al nodo "configuration" y "Usuario" que estana cargados en Doc 
        For Each node In Doc("configuration")("Usuario")

            If node.Name = "add" Then
                If node.Attributes.GetNamedItem("key").Value = Me.Name.ToString Then
                    ' Only the exact value "1" maximizes the window; any other value gives a
                    ' normal window.
                    If node.Attributes.GetNamedItem("value").Value = "1" Then
                        Me.WindowState = FormWindowState.Maximized
                    Else
                        Me.WindowState = FormWindowState.Normal
                    End If
                End If

                If node.Attributes.GetNamedItem("key").Value = Me.Name.ToString + "Color1" Then
                    TopLeftColor.Color = ColorDesdeNombre(node.Attributes.GetNamedItem("value").Value.ToString)
                End If
                If node.Attributes.GetNamedItem("key").Value = Me.Name.ToString + "Color2" Then
                    BottomRightColor.Color = ColorDesdeNombre(node.Attributes.GetNamedItem("value").Value.ToString)
                End If
                If node.Attributes.GetNamedItem("key").Value = Me.Name.ToString + "Ultimo" Then
                    ' Val("1") is 1, which converts to True. "0" or a non-numeric text gives 0,
                    ' which converts to False.
                    CheckBox2.Checked = Val(node.Attributes.GetNamedItem("value").Value)
                End If
                If node.Attributes.GetNamedItem("key").Value = Me.Name.ToString + "Nuevo" Then
                    CheckBox1.Checked = Val(node.Attributes.GetNamedItem("value").Value)
                End If
            End If
        Next

    End Sub
    ''' <summary>
    ''' Mirror of Configuraciones: it reloads the same file, overwrites the value of each matching
    ''' key already present, then saves. Keys that are not already in the file are never added.
    ''' </summary>
    Private Sub _Closing(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles Me.Closing

        Dim Fich As FileInfo
        Dim node As XmlNode
        Fich = New FileInfo(Path.GetDirectoryName([Assembly].GetExecutingAssembly.Location) + "\ElriVo.xml")

        Dim Doc As New XmlDocument()
        Doc.Load(Fich.FullName)
        'hago referencia al nodo "configuration" y "Usuario" que estana cargados en Doc 
        For Each node In Doc("configuration")("Usuario")
            If node.Name = "add" Then
                If node.Attributes.GetNamedItem("key").Value = Me.Name.ToString Then
                    ' A minimized window is stored as "0", so the form reopens in normal state.
                    If Me.WindowState = FormWindowState.Maximized Then
                        node.Attributes.GetNamedItem("value").Value = "1"
                    Else
                        node.Attributes.GetNamedItem("value").Value = "0"
                    End If
                End If
                If node.Attributes.GetNamedItem("key").Value = Me.Name.ToString + "Color1" Then
                    ' Stores the name last captured by ColorChanged; Configuraciones reads it back
                    ' through ColorDesdeNombre.
                    node.Attributes.GetNamedItem("value").Value = Color1
                End If
                If node.Attributes.GetNamedItem("key").Value = Me.Name.ToString + "Color2" Then
                    node.Attributes.GetNamedItem("value").Value = Color2
                End If
                If node.Attributes.GetNamedItem("key").Value = Me.Name.ToString + "Ultimo" Then
                    If CheckBox2.Checked Then
                        node.Attributes.GetNamedItem("value").Value = "1"
                    Else
                        node.Attributes.GetNamedItem("value").Value = "0"
                    End If
                End If
                If node.Attributes.GetNamedItem("key").Value = Me.Name.ToString + "Nuevo" Then
                    If CheckBox1.Checked Then
                        node.Attributes.GetNamedItem("value").Value = "1"
                    Else
                        node.Attributes.GetNamedItem("value").Value = "0"
                    End If
                End If

            End If
        Next
        ' Saved once after the loop, so all updated values are written in a single pass.
        Doc.Save(Fich.FullName)
    End Sub
    ''' <summary>
    ''' Attached to the form's KeyPress in Texto. The Escape character code 27 equals the
    ''' Keys.Escape value, so the comparison closes the form on Escape.
    ''' </summary>
    Private Sub Salir(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs)
        Dim KeyAscii As Short = CShort(Asc(e.KeyChar))
        If KeyAscii = Keys.Escape Then
            Me.Close()
        End If

    End Sub
    ''' <summary>
    ''' Browse mode: every button except Grabar and Cancelar. DeshabilitarBotones sets the exact
    ''' inverse, so the two modes never enable the same buttons.
    ''' </summary>
    Private Sub HabilitarBotones()
        Me.cmdNuevo.Enabled = True
        Me.cmdModificar.Enabled = True
        Me.cmdGrabar.Enabled = False
        Me.cmdCancelar.Enabled = False
        Me.cmdEliminar.Enabled = True
        Me.cmdBuscar.Enabled = True
        Me.cmdPrimero.Enabled = True
        Me.cmdAnterior.Enabled = True
        Me.cmdSiguiente.Enabled = True
        Me.cmdUltimo.Enabled = True
    End Sub
    ''' <summary>
    ''' Edit mode, entered by Nuevo and Modificar: only saving or cancelling is possible until
    ''' browse mode is restored.
    ''' </summary>
    Private Sub DeshabilitarBotones()
        Me.cmdNuevo.Enabled = False
        Me.cmdModificar.Enabled = False
        Me.cmdGrabar.Enabled = True
        Me.cmdCancelar.Enabled = True
        Me.cmdEliminar.Enabled = False
        Me.cmdBuscar.Enabled = False
        Me.cmdPrimero.Enabled = False
        Me.cmdAnterior.Enabled = False
        Me.cmdSiguiente.Enabled = False
        Me.cmdUltimo.Enabled = False
    End Sub
    ''' <summary>
    ''' Rows are cleared before the table reference is replaced. AsignarDataBinds then binds the
    ''' controls to the freshly loaded table. dtCodigo must already exist, which Texto guarantees
    ''' during _Load.
    ''' </summary>
    Private Sub VerificarDatos()
        If CargarDatos = True Then
            dtCodigo.Rows.Clear()
            dtCodigo = sentSolicitud.DsRecorrerCodigo(EmpCodigo)
            Me.AsignarDataBinds()
            CargarDatos = False

        End If
    End Sub
    ''' <summary>
    ''' Resets every input and result field. Tags hold record codes, with 0 meaning none selected,
    ''' while Text holds what is displayed. TextBox1.Tag carries the request code that Modificar
    ''' checks.
    ''' </summary>
    Private Sub Limpiar()

        Me.txtGastosAdministrativos.Text = 0
        Me.txtPorcentaje.Text = ""
        Me.TxtSeguro.Text = 0
        Me.lblPorcentaje.Text = ""
        Me.lblSaldo.Text = ""
        Me.lblInteres.Text = ""
        Me.lblCuota.Text = ""
        Me.lblSaldoTOTAL.Text = ""
        Me.lblInteresTOTAL.Text = ""
        Me.lblCuotaTOTAL.Text = ""
        Me.lblIVATOTAL.Text = ""

        Me.TextBox1.Tag = 0 'SOLICITUD
        Me.TextBox3.Tag = 0
        Me.TextBox8.Tag = 0
        Me.TextBox8.Text = ""
        Me.TextBox1.Text = ""
        Me.TextBox2.Text = ""
        Me.TextBox4.Tag = 0
        Me.TextBox4.Text = ""
        Me.TextBox6.Text = ""
        Me.TextBox6.Tag = 0
        Me.Label17.Text = ""
        Me.Fecha1.Text = ""
        Me.Fecha1.ResetText()

        Me.TextBox3.Text = ""
        Me.Label5.Text = ""
        Me.TxtMoneda1.Text = ""
        Me.TxtMoneda2.Text = ""
        Me.TextBox5.Text = ""
        Me.TxtMoneda6.Text = ""
        Me.Label11.Text = ""
        Me.Label7.Text = ""
        Me.TextBox7.Text = ""
        ' Selects the second combo entry. In _Load this runs after Texto, which fills the combo
        ' through CargarCombo.
        Me.ComboBox1.SelectedIndex = 1

        dtCodeudor.Rows.Clear() 'PARA VACIAR EL DATATABLE DEL CODEUDOR SI TIENE REGISTROS

        ' Unbinds the co-debtor grid and drops its styles; MakeStyleCodeudor, also called on every
        ' resize, reapplies them.
        dgCodeudor.DataSource = Nothing
        dgCodeudor.TableStyles.Clear()

    End Sub

    ''' <summary>
    ''' One-time setup called from _Load: creates the empty code and description tables, fills the
    ''' combo, and sets captions, fonts, colors and tooltips. It must run before VerificarDatos,
    ''' which clears dtCodigo.
    ''' </summary>
    Private Sub Texto()
        dtCodigo = New DataTable("CODIGO")
        dtDescripcion = New DataTable("DESCRIPCION")
        CargarCombo()
        Me.Label1.Text = "Solicitud Nº"
        Me.Label2.Text = "Fecha"
        Me.Label6.Text = "Cliente*"
        Me.Label8.Text = "Monto Solicitado"
        Me.Label10.Text = "Plazo p/ Vencimiento"
        Me.Label12.Text = "Moneda"
        Me.Label13.Text = "Cotización"
        Me.Label14.Text = "Relación"
        Me.Label3.Text = "Observación"
        Me.Label4.Text = "Codeudor*"
        Me.Label16.Text = "Tipo de Préstamo*"
        ' Chr(13) & Chr(10) breaks the help text into three lines, one each for the *, + and F1
        ' keys.
        Me.Label15.Text = "* Para buscar un cliente o codeudor existente " & Chr(13) & _
        Chr(10) & "+ Para agregar un nuevo cliente o codeudor, o modificar datos  " & _
        Chr(13) & Chr(10) & " F1 Para visualizar los préstamos vigentes como socio y/o cliente "
        Me.Label18.Text = "Cuotas"
        Me.TxtMoneda3.Visible = False
        ' Four decimals for the exchange-rate and percentage boxes.
        Me.TxtMoneda2.TxtMonedaDecimales = 4
        Me.txtPorcentaje.TxtMonedaDecimales = 4
        Me.LinkAgregar.BackColor = BottomRightColor.Color
        Me.LinkEliminar.BackColor = BottomRightColor.Color


        Me.Label15.Font = New Font("Microsoft Sans Serif", 8, FontStyle.Regular)
        Me.Label15.ForeColor = Color.Gray
        Me.Label1.Font = New Font("Microsoft Sans Serif", 12, FontStyle.Bold)

        Me.TextBox1.Font = New Font("Microsoft Sans Serif", 12, FontStyle.Bold)
        Me.TextBox1.ForeColor = Color.IndianRed
        Me.Label9.Font = New Font("Microsoft Sans Serif", 8, FontStyle.Bold)
        Me.lblPorcentaje.Font = New Font("Microsoft Sans Serif", 8, FontStyle.Bold)
        Me.lblPorcentaje.ForeColor = Color.IndianRed

        Me.Label20.Font = New Font("Microsoft Sans Serif", 8, FontStyle.Regular)
        Me.Label20.ForeColor = Color.Gray
        Me.lblInteres.Font = New Font("Microsoft Sans Serif", 8, FontStyle.Regular)
        Me.lblInteres.ForeColor = Color.Gray

        Me.Label21.Font = New Font("Microsoft Sans Serif", 8, FontStyle.Regular)
        Me.Label21.ForeColor = Color.Gray
        Me.lblSaldo.Font = New Font("Microsoft Sans Serif", 8, FontStyle.Regular)
        Me.lblSaldo.ForeColor = Color.Gray

        Me.Label22.Font = New Font("Microsoft Sans Serif", 8, FontStyle.Regular)
        Me.Label22.ForeColor = Color.Gray
        Me.lblCuota.Font = New Font("Microsoft Sans Serif", 8, FontStyle.Regular)
        Me.lblCuota.ForeColor = Color.Gray

        Me.Label25.Font = New Font("Microsoft Sans Serif", 8, FontStyle.Regular)
        Me.Label25.ForeColor = Color.Gray
        Me.lblIVA.Font = New Font("Microsoft Sans Serif", 8, FontStyle.Regular)
        Me.lblIVA.ForeColor = Color.Gray

        Me.Label28.Font = New Font("Microsoft Sans Serif", 8, FontStyle.Bold)
        Me.lblInteresTOTAL.Font = New Font("Microsoft Sans Serif", 8, FontStyle.Bold)
        Me.lblInteresTOTAL.ForeColor = Color.IndianRed
        Me.Label30.Font = New Font("Microsoft Sans Serif", 8, FontStyle.Bold)
        Me.lblIVATOTAL.Font = New Font("Microsoft Sans Serif", 8, FontStyle.Bold)
        Me.lblIVATOTAL.ForeColor = Color.IndianRed

        Me.Label26.Font = New Font("Microsoft Sans Serif", 8, FontStyle.Bold)
        Me.lblSaldoTOTAL.Font = New Font("Microsoft Sans Serif", 8, FontStyle.Bold)
        Me.lblSaldoTOTAL.ForeColor = Color.IndianRed

        Me.Label32.Font = New Font("Microsoft Sans Serif", 8, FontStyle.Bold)
        Me.lblCuotaTOTAL.Font = New Font("Microsoft Sans Serif", 8, FontStyle.Bold)
        Me.lblCuotaTOTAL.ForeColor = Color.IndianRed

        Me.Label19.Font = New Font("Microsoft Sans Serif", 8, FontStyle.Bold)

        Me.Label27.Font = New Font("Microsoft Sans Serif", 8, FontStyle.Regular)
        Me.Label27.ForeColor = Color.Gray
        Me.lblSeguro.Font = New Font("Microsoft Sans Serif", 8, FontStyle.Regular)
        Me.lblSeguro.ForeColor = Color.Gray

        Me.cmdNuevo.Text = "&Nuevo"
        Me.cmdModificar.Text = "&Modificar"
        Me.cmdGrabar.Text = "&Grabar"
        Me.cmdCancelar.Text = "&Cancelar"
        Me.cmdEliminar.Text = "&Eliminar"
        Me.cmdBuscar.Text = "&Buscar"
        Me.cmdPrimero.Text = "&Primero"
        Me.cmdAnterior.Text = "&Anterior"
        Me.cmdSiguiente.Text = "&Siguiente"
        Me.cmdUltimo.Text = "&Ultimo"
        Me.CheckBox1.Text = "Nuevo"
        Me.CheckBox2.Text = "Último"
        Me.Tool1.SetToolTip(cmdNuevo, "Crea un registro nuevo")
        Me.Tool1.SetToolTip(cmdModificar, "Modifica un registro")
        Me.Tool1.SetToolTip(cmdGrabar, "Graba los datos introducidos")
        Me.Tool1.SetToolTip(cmdCancelar, "Cancela la acción actual")
        Me.Tool1.SetToolTip(cmdEliminar, "Elimina un registro")
        Me.Tool1.SetToolTip(cmdPrimero, "Se ubica en el primer registro")
        Me.Tool1.SetToolTip(cmdAnterior, "Se ubica en el registro anterior al actual")
        Me.Tool1.SetToolTip(cmdSiguiente, "Se ubica en el siguiente registro al actual")
        Me.Tool1.SetToolTip(cmdUltimo, "Se ubica en el último registro")
        Me.Tool1.SetToolTip(cmdBuscar, "Busca registros")
        ' Texto runs once per load, so this handler is attached once; calling Texto again would
        ' make Escape fire Salir twice.
        AddHandler Me.KeyPress, New System.Windows.Forms.KeyPressEventHandler(AddressOf Salir)


    End Sub
    ''' <summary>
    ''' The order matters. Tables exist before Limpiar clears them, captions and combo exist before
    ''' Limpiar selects an index, and Configuraciones sets the checkboxes before they choose the
    ''' start-up action. If both boxes are checked, Nuevo wins over Ultimo.
    ''' </summary>
    Private Sub _Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        MakeTableDetalle()
        MakeTableCodeudor()
        AsignarEventos(Me)
        Texto()
        Limpiar()
        Configuraciones()
        HabilitarBotones()
        If Me.CheckBox1.Checked Then
            Me.Nuevo()
        ElseIf CheckBox2.Checked Then
            Me.Ultimo()
        Else
            Me.VerificarDatos()
        End If
        Me.cmdNuevo.Focus()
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
    ''' Prepares a new request. The number is the last stored number plus one: "41" gives 42, and an
    ''' empty or non-numeric result gives Val = 0, so 1. The date is today, and the default currency
    ''' and loan type are filled in.
    ''' </summary>
    Private Sub Nuevo() 'LIMPIA LOS CONTROLES PARA QUE EL USUARIO INDIQUE NUEVOS VALORES 
        Me.DeshabilitarBotones()
        Me.Limpiar()
        Dim sUltimo As String

        Dim iCodigo As Long
        sUltimo = sentSolicitud.UltimoNumero(EmpCodigo)
        Me.TextBox1.Text = Val(sUltimo) + 1
        Me.Fecha1.Text = Now.ToShortDateString
        MonedaPredeterminada()

        ' The number and the two fields filled by lookups stay read-only while the request is
        ' being edited.
        Me.TextBox1.ReadOnly = True
        Me.TextBox8.ReadOnly = True
        Me.TxtMoneda6.ReadOnly = True


        ' A returned code of 0 leaves the loan type blank. Otherwise the Tag keeps the code and
        ' the two text fields show NUMTIPOPRESTAMO and DESTIPOPRESTAMO looked up for that code.
        iCodigo = funcion.Validar_Tabla("CODTIPOPRESTAMO", "TIPOPRESTAMO", "PREDETERMINADO", 1, EmpCodigo)
        If iCodigo = 0 Then
        Else
            Me.TextBox6.Tag = iCodigo
            Me.TextBox6.Text = funcion.Descripcion_Tabla("NUMTIPOPRESTAMO", "TIPOPRESTAMO", "CODTIPOPRESTAMO", iCodigo, EmpCodigo)
            Me.Label17.Text = funcion.Descripcion_Tabla("DESTIPOPRESTAMO", "TIPOPRESTAMO", "CODTIPOPRESTAMO", iCodigo, EmpCodigo)
        End If
        Me.Fecha1.Focus()

    End Sub
    ''' <summary>
    ''' Refuses to edit a request already used by a loan that is not deleted. Otherwise it enters
    ''' edit mode with the same read-only fields as Nuevo.
    ''' </summary>
    Private Sub Modificar() 'PERMITE GUARDAR LOS CAMBIOS EFECTUADOS SOBRE LOS DATOS
        ' The filter is built by string concatenation. With Tag 15 the lookup matches ELIMINADO =
        ' 0 AND CODSOLICITUD = 15, and ISNULL turns a null loan code into 0. An empty Tag gives
        ' Val = 0, which matches no request.
        Dim iCodigo As Long = Val(funcion.Descripcion_Tabla("ISNULL(CODPRESTAMO,0)", "PRESTAMOCABECERA", " ELIMINADO = 0  AND CODSOLICITUD", " " & Val(Me.TextBox1.Tag) & " ", EmpCodigo))
        If Val(iCodigo) <> 0 Then
            Principal.Mensaje("Esta solicitud forma parte de un préstamo y no puede ser modificado!", Nothing)
            Me.cmdNuevo.Focus()
        Else
            Me.TextBox1.ReadOnly = True
            Me.TextBox8.ReadOnly = True
            Me.TxtMoneda6.ReadOnly = True

            Me.DeshabilitarBotones()
            ' The changed caption marks that saving will update the current request rather than
            ' insert a new one. Nuevo's Limpiar does not reset it.
            Me.cmdGrabar.Text = "&Grabar Mod."
            Me.TextBox6.Focus()
        End If
    End Sub


    ''' <summary>
    ''' Startup options persisted under the keys "Nuevo" (CheckBox1) and "Ultimo" (CheckBox2); _Load
    ''' reads them to choose the first record shown.
    ''' </summary>
    Friend WithEvents CheckBox1 As vbWindowsUI.FlatCheckBox
    Friend WithEvents CheckBox2 As vbWindowsUI.FlatCheckBox
    Friend WithEvents Label13 As System.Windows.Forms.Label
    Friend WithEvents TxtMoneda6 As TxtMoneda.TxtMoneda
    Friend WithEvents TextBox8 As System.Windows.Forms.TextBox
    Friend WithEvents Label12 As System.Windows.Forms.Label
    ''' <summary>
    ''' Hidden in Texto.
    ''' </summary>
    Friend WithEvents TxtMoneda3 As TxtMoneda.TxtMoneda
    Friend WithEvents TextBox5 As System.Windows.Forms.TextBox
    Friend WithEvents Label10 As System.Windows.Forms.Label
    Friend WithEvents TxtMoneda1 As TxtMoneda.TxtMoneda
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents TextBox3 As System.Windows.Forms.TextBox
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents Fecha1 As Fecha.Fecha
    Friend WithEvents TextBox1 As System.Windows.Forms.TextBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label1 As System.Windows.Forms.Label
    ''' <summary>
    ''' Source of the two gradient colors, which ColorChanged records and _Closing persists.
    ''' </summary>
    Friend WithEvents BottomRightColor As LaMarvin.Windows.Forms.ColorPicker
    Friend WithEvents TopLeftColor As LaMarvin.Windows.Forms.ColorPicker
    Friend WithEvents cmdEliminar As System.Windows.Forms.Button
    Friend WithEvents cmdCancelar As System.Windows.Forms.Button
    Friend WithEvents cmdModificar As System.Windows.Forms.Button
    Friend WithEvents cmdNuevo As System.Windows.Forms.Button
    Friend WithEvents cmdGrabar As System.Windows.Forms.Button
    Friend WithEvents cmdBuscar As System.Windows.Forms.Button
    Friend WithEvents cmdUltimo As System.Windows.Forms.Button
    Friend WithEvents cmdSiguiente As System.Windows.Forms.Button
    Friend WithEvents cmdAnterior As System.Windows.Forms.Button
    Friend WithEvents cmdPrimero As System.Windows.Forms.Button


End Class
End Namespace
