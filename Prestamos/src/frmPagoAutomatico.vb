' Builds an automatic payment batch for a range of socios and cargo levels, saves it, and can
' print each resulting invoice. The user enters the socio range, the movement and process dates
' and the level range, and validating the upper level fetches the next receipt number from
' sentPagoAutomatico. Procesar first checks that an active socio falls in both ranges.
' MakeDatasetDetalle_Procesar then fills dtDetalle from a four-part query, giving each socio one
' invoice number, and Generar saves dtDetalle through Insertar and prints through
' ImprimirComprobante and Impfactura. Window state and gradient colors load from ElriVo.xml and
' are written back to it, while Enter, the arrow keys and '*' move focus and open lookups.
Imports System.IO
Imports TalnoTec
Imports Funcion
Imports System.ComponentModel

Namespace Prestamos
Public Class frmPagoAutomatico

    ''' <summary>
    ''' Saves the batch in Generar and reports the last receipt number used, which
    ''' TextBox4_Validated turns into the next one.
    ''' </summary>
    Private sentPagoAutomatico As New SentPagoAutimatico.PagoAutomatico()
    ''' <summary>
    ''' Color names captured by ColorChanged. _Closing writes them under the form's Color1 and
    ''' Color2 keys, and both stay Nothing until a color change fires.
    ''' </summary>
    Dim Color1 As String
    Dim Color2 As String
    Dim sentAporte As New SentAporte.Aporte
    Dim CargarDatos As Boolean = True
    Dim sentFuncion As New Funcion.Funcion
    Dim canDecimales As Integer
    Dim ip As String
    Dim i As Integer
    ''' <summary>
    ''' Holds one row per charge in the current batch. MakeTableDetalle creates it empty,
    ''' MakeDatasetDetalle_Procesar refills it, and Generar passes it whole to Insertar and reads it
    ''' again to print.
    ''' </summary>
    Dim dtDetalle As DataTable
    ''' <summary>
    ''' Scratch row reused for each record MakeDatasetDetalle_Procesar reads.
    ''' </summary>
    Private newRow As DataRow
    ''' <summary>
    ''' Set by Generar from PRESTAMOCONFIGURACION before any print, then used by ImprimirComprobante
    ''' to narrow the printer lookup.
    ''' </summary>
    Dim comprobanteFactura As String
    ''' <summary>
    ''' Printer name cached across the prints of one Generar run and across later runs. Load clears
    ''' it, so the DETPC lookup runs once per load unless it came back empty.
    ''' </summary>
    Dim nomImpresora As String = ""

#Region " Configuracion Inicial "

    ''' <summary>
    ''' Colors are kept by name so that Configuraciones can restore them with ColorDesdeNombre.
    ''' </summary>
    Private Sub ColorChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles TopLeftColor.ColorChanged, BottomRightColor.ColorChanged
        ' Repaints at once so OnPaintBackground draws the gradient with the new color, then
        ' records both names for _Closing.
        Me.Refresh()
        Color1 = TopLeftColor.Color.Name.ToString
        Color2 = BottomRightColor.Color.Name.ToString
    End Sub

    ''' <summary>
    ''' Fills the whole client area with a diagonal gradient from TopLeftColor to BottomRightColor.
    ''' A zero-size client area, as when the form is minimized, makes the LinearGradientBrush
    ''' constructor throw, and the empty Catch then skips painting for that pass.
    ''' </summary>
    Protected Overrides Sub OnPaintBackground(ByVal e As PaintEventArgs)
        Dim brush As System.Drawing.Brush
        Try
            brush = New System.Drawing.Drawing2D.LinearGradientBrush(Me.ClientRectangle, Me.TopLeftColor.Color, Me.BottomRightColor.Color, System.Drawing.Drawing2D.LinearGradientMode.ForwardDiagonal)
            e.Graphics.FillRectangle(brush, Me.ClientRectangle)
        Catch
        Finally
            ' brush is still Nothing when its constructor threw, so disposal is guarded.
            If Not brush Is Nothing Then
                brush.Dispose()
            End If
        End Try
    End Sub

    ''' <summary>
    ''' The gradient is sized to ClientRectangle, so a resize must repaint the whole form and not
    ''' only the newly exposed strip.
    ''' </summary>
    Private Sub _Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Resize
        Me.Refresh()
    End Sub

    ''' <summary>
    ''' Reads ElriVo.xml from beside the executable, and doc.Load throws if the file is missing.
    ''' Entries under configuration/Usuario are keyed by form name: the bare name holds "1" for
    ''' maximized, and the name plus "Color1" or "Color2" holds the gradient colors.
    ''' </summary>
    Private Sub Configuraciones()
        Dim _Assembly As System.Reflection.Assembly = System.Reflection.Assembly.GetExecutingAssembly()
        Dim _Path As String = _Assembly.Location
        Dim _Dir As String = Path.GetDirectoryName(_Path)
        Dim file As New FileInfo(_Dir + "\ElriVo.xml")
        Dim doc As New System.Xml.XmlDocument()
        Dim uiElements As System.Xml.XmlNode
        Dim uiElement As System.Xml.XmlNode
        doc.Load(file.FullName)
        uiElements = doc("configuration")("Usuario")
        For Each uiElement In uiElements
            If uiElement.Name = "add" Then
                If uiElement.Attributes.GetNamedItem("key").Value = Me.Name.ToString Then
                    ' Any value other than "1", including "0", restores the Normal state.
                    If uiElement.Attributes.GetNamedItem("value").Value = "1" Then
                        Me.WindowState = System.Windows.Forms.FormWindowState.Maximized
                    Else
                        Me.WindowState = System.Windows.Forms.FormWindowState.Normal
                    End If
                End If
                If uiElement.Attributes.GetNamedItem("key").Value = Me.Name.ToString & "Color1" Then
                    ' Colors come back by the names ColorChanged stored, and they become the
                    ' colors OnPaintBackground paints with.
                    Me.TopLeftColor.Color = ColorDesdeNombre(uiElement.Attributes.GetNamedItem("value").Value.ToString)
                End If
                If uiElement.Attributes.GetNamedItem("key").Value = Me.Name.ToString & "Color2" Then
                    Me.BottomRightColor.Color = ColorDesdeNombre(uiElement.Attributes.GetNamedItem("value").Value.ToString)
                End If
            End If
        Next
    End Sub

    ''' <summary>
    ''' Writes the current window state and the recorded colors back into the same add entries
    ''' Configuraciones reads, then saves the file. Only entries already present are updated and no
    ''' key is created, and a missing ElriVo.xml makes doc.Load throw during closing.
    ''' </summary>
    Private Sub _Closing(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles MyBase.Closing
        Dim _Assembly As System.Reflection.Assembly = System.Reflection.Assembly.GetExecutingAssembly()
        Dim _Path As String = _Assembly.Location
        Dim _Dir As String = Path.GetDirectoryName(_Path)
        Dim file As New FileInfo(_Dir + "\ElriVo.xml")
        Dim doc As New System.Xml.XmlDocument()
        Dim uiElements As System.Xml.XmlNode
        Dim uiElement As System.Xml.XmlNode
        doc.Load(file.FullName)
        uiElements = doc("configuration")("Usuario")
        For Each uiElement In uiElements
            If uiElement.Name = "add" Then
                If uiElement.Attributes.GetNamedItem("key").Value = Me.Name.ToString Then
                    ' Stores "1" for Maximized and "0" otherwise, which is the flag
                    ' Configuraciones reads on the next load. A minimized form is therefore saved
                    ' as "0".
                    If Me.WindowState = System.Windows.Forms.FormWindowState.Maximized Then
                        uiElement.Attributes.GetNamedItem("value").Value = "1"
                    Else
                        uiElement.Attributes.GetNamedItem("value").Value = "0"
                    End If
                End If
                If uiElement.Attributes.GetNamedItem("key").Value = Me.Name.ToString & "Color1" Then
                    uiElement.Attributes.GetNamedItem("value").Value = Color1
                End If
                If uiElement.Attributes.GetNamedItem("key").Value = Me.Name.ToString & "Color2" Then
                    uiElement.Attributes.GetNamedItem("value").Value = Color2
                End If
            End If
        Next
        doc.Save(file.FullName)
    End Sub

    ''' <summary>
    ''' Attached to the form's KeyPress in Texto. Character code 27 is Escape, which closes the
    ''' form.
    ''' </summary>
    Private Sub Salir(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs)
        Dim Kascii As Short = Asc(e.KeyChar)
        If Kascii = 27 Then
            Me.Close()
        End If
    End Sub

    ''' <summary>
    ''' Resets the entry fields, the labels and the total before the first batch. The Tag values
    ''' holding resolved socio and cargo codes are not cleared here; only the Validated handlers and
    ''' the '*' lookups rewrite them.
    ''' </summary>
    Public Sub Limpiar()
        txtDesdeSocio.Text = "" : txtHastaSocio.Text = "" : txtDesdeNivel.Text = "" : txtHastaNivel.Text = ""
        txtTotalImporte.Text = "" : txtPrimerNroRecibo.Text = ""
        TxtMoneda18.TextoSQL(0)
        lblDesdeSocio.Text = "" : lblHastaSocio.Text = "" : lblDesdeNivel.Text = "" : lblHastaNivel.Text = ""
        txtFecha.ResetText()
        txtfechaproceso.ResetText()
        txtDesdeSocio.Focus()
    End Sub

    ''' <summary>
    ''' Applies canDecimales to the total box, the same value Impfactura passes to the invoice
    ''' report, and hooks Escape handling onto the form.
    ''' </summary>
    Public Sub Texto()
        TxtMoneda18.TxtMonedaDecimales = canDecimales
        AddHandler Me.KeyPress, AddressOf Me.Salir
    End Sub

#End Region

    ''' <summary>
    ''' Order matters here. dtDetalle is created before any handler can clear or fill it, and
    ''' Configuraciones runs after AsignarEventos so the stored window state and colors are applied
    ''' last.
    ''' </summary>
    Private Sub Aporte_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        dgDetalle.Visible = False
        MakeTableDetalle()
        Texto()
        Limpiar()
        Call AsignarEventos(Me)
        Configuraciones()
        Me.Label9.Font = New Font("Algerian", 27, FontStyle.Bold)
        ' Clears the printer cache so the first print after each load looks the printer up again.
        nomImpresora = ""
    End Sub

    ''' <summary>
    ''' Creates the empty batch table with fifteen columns. LIN is the only numeric column; every
    ''' other value, IMPORTE included, is held as a string and converted back when
    ''' MakeDatasetDetalle_Procesar sums the total.
    ''' </summary>
    Private Sub MakeTableDetalle()
        Dim LIN As DataColumn
        Dim NROFACTURA As DataColumn
        Dim SOCIO As DataColumn
        Dim APELLIDO_Y_NOMBRE As DataColumn
        Dim CONCEPTO As DataColumn
        Dim DESCRIPCION As DataColumn
        Dim IMPORTE As DataColumn
        Dim NROORDEN As DataColumn
        Dim SEGURO As DataColumn

        Dim CODEVENTO As DataColumn
        Dim OBSERVACION As DataColumn
        Dim CODCLIENTE As DataColumn
        Dim NROCUOTA As DataColumn
        Dim CODPROVEEDOR As DataColumn
        Dim NUMEROEVENTO As DataColumn

        ' The name "dtDetalle" must equal the MappingName in MakeStyleDetalle, or the grid falls
        ' back to showing every column unstyled.
        dtDetalle = New DataTable("dtDetalle")

        With dtDetalle
            .Clear()

            LIN = New DataColumn("LIN", GetType(System.Int64))
            NROFACTURA = New DataColumn("NROFACTURA", GetType(System.String))
            SOCIO = New DataColumn("SOCIO", GetType(System.String))
            APELLIDO_Y_NOMBRE = New DataColumn("APELLIDO_Y_NOMBRE", GetType(System.String))
            CONCEPTO = New DataColumn("CONCEPTO", GetType(System.String))
            DESCRIPCION = New DataColumn("DESCRIPCION", GetType(System.String))
            IMPORTE = New DataColumn("IMPORTE", GetType(System.String))
            NROORDEN = New DataColumn("NROORDEN", GetType(System.String))
            SEGURO = New DataColumn("SEGURO", GetType(System.String))

            CODEVENTO = New DataColumn("CODEVENTO", GetType(System.String))
            OBSERVACION = New DataColumn("OBSERVACION", GetType(System.String))
            ' CODCLIENTE keeps the internal client key, while SOCIO holds the visible client
            ' number. The grid style omits this column and the three after it, but Insertar still
            ' receives them inside dtDetalle.
            CODCLIENTE = New DataColumn("CODCLIENTE", GetType(System.String))
            NROCUOTA = New DataColumn("NROCUOTA", GetType(System.String))
            CODPROVEEDOR = New DataColumn("CODPROVEEDOR", GetType(System.String))
            NUMEROEVENTO = New DataColumn("NUMEROEVENTO", GetType(System.String))

            .Columns.Add(LIN)
            .Columns.Add(NROFACTURA)
            .Columns.Add(SOCIO)
            .Columns.Add(APELLIDO_Y_NOMBRE)
            .Columns.Add(CONCEPTO)
            .Columns.Add(DESCRIPCION)
            .Columns.Add(IMPORTE)
            .Columns.Add(NROORDEN)
            .Columns.Add(SEGURO)

            .Columns.Add(CODEVENTO)
            .Columns.Add(OBSERVACION)
            .Columns.Add(CODCLIENTE)
            .Columns.Add(NROCUOTA)
            .Columns.Add(CODPROVEEDOR)
            .Columns.Add(NUMEROEVENTO)
        End With
    End Sub

    ''' <summary>
    ''' Builds a read-only, unsortable table style that shows eleven of the fifteen columns at fixed
    ''' widths, with alternating gray rows and a header tinted with the lower-right gradient color.
    ''' TableStyles is cleared before the add because the collection refuses a second style with the
    ''' same MappingName on a repeated Procesar run.
    ''' </summary>
    Private Sub MakeStyleDetalle()
        Dim mTableStyle As DataGridTableStyle
        Dim mColumnStyle As DataGridTextBoxColumn
        mTableStyle = New DataGridTableStyle
        mTableStyle.MappingName = "dtDetalle"
        mTableStyle.AlternatingBackColor = Color.LightGray
        mTableStyle.AllowSorting = False
        mTableStyle.ReadOnly = True

        mColumnStyle = New DataGridTextBoxColumn ' LINEA NUMERO
        mColumnStyle.MappingName = "LIN"
        mColumnStyle.HeaderText = "Nº"
        mColumnStyle.Width = 30
        mTableStyle.GridColumnStyles.Add(mColumnStyle)

        mColumnStyle = New DataGridTextBoxColumn
        mColumnStyle.MappingName = "NROFACTURA"
        mColumnStyle.HeaderText = "NroFactura"
        mColumnStyle.Width = 70
        mTableStyle.GridColumnStyles.Add(mColumnStyle)

        mColumnStyle = New DataGridTextBoxColumn
        mColumnStyle.MappingName = "SOCIO"
        mColumnStyle.HeaderText = "Socio"
        mColumnStyle.Width = 60
        mTableStyle.GridColumnStyles.Add(mColumnStyle)

        mColumnStyle = New DataGridTextBoxColumn
        mColumnStyle.MappingName = "APELLIDO_Y_NOMBRE"
        mColumnStyle.HeaderText = "Apellido_Y_Nombre"
        mColumnStyle.Width = 150
        mTableStyle.GridColumnStyles.Add(mColumnStyle)

        mColumnStyle = New DataGridTextBoxColumn
        mColumnStyle.MappingName = "CONCEPTO"
        mColumnStyle.HeaderText = "Concepto"
        mColumnStyle.Width = 80
        mTableStyle.GridColumnStyles.Add(mColumnStyle)

        mColumnStyle = New DataGridTextBoxColumn
        mColumnStyle.MappingName = "DESCRIPCION"
        mColumnStyle.HeaderText = "Descripcion"
        mColumnStyle.Width = 130
        mTableStyle.GridColumnStyles.Add(mColumnStyle)

        mColumnStyle = New DataGridTextBoxColumn
        mColumnStyle.MappingName = "IMPORTE"
        mColumnStyle.HeaderText = "Importe"
        mColumnStyle.Width = 80
        mTableStyle.GridColumnStyles.Add(mColumnStyle)

        mColumnStyle = New DataGridTextBoxColumn
        mColumnStyle.MappingName = "NROORDEN"
        mColumnStyle.HeaderText = "Nro.Orden"
        mColumnStyle.Width = 60
        mTableStyle.GridColumnStyles.Add(mColumnStyle)

        mColumnStyle = New DataGridTextBoxColumn
        mColumnStyle.MappingName = "SEGURO"
        mColumnStyle.HeaderText = "Seguro"
        mColumnStyle.Width = 50
        mTableStyle.GridColumnStyles.Add(mColumnStyle)

        mColumnStyle = New DataGridTextBoxColumn
        mColumnStyle.MappingName = "CODEVENTO"
        mColumnStyle.HeaderText = "Evento"
        mColumnStyle.Width = 50
        mTableStyle.GridColumnStyles.Add(mColumnStyle)

        mColumnStyle = New DataGridTextBoxColumn
        mColumnStyle.MappingName = "OBSERVACION"
        mColumnStyle.HeaderText = "Observacion"
        mColumnStyle.Width = 190
        mTableStyle.GridColumnStyles.Add(mColumnStyle)

        mTableStyle.SelectionBackColor = Color.PaleGreen
        mTableStyle.HeaderBackColor = BottomRightColor.Color
        dgDetalle.ReadOnly = True
        dgDetalle.TableStyles.Clear()
        dgDetalle.TableStyles.Add(mTableStyle)
    End Sub

    ''' <summary>
    ''' Saves the processed batch and then offers to print its invoices. Insertar receives the first
    ''' receipt number as both integer and text, both dates as FechaCadena, the whole dtDetalle, the
    ''' base value of the total, the socio range Tags, the user and the company, and it returns
    ''' whether the save worked. Printing runs only after a successful save, with rows present and a
    ''' Yes answer.
    ''' </summary>
    Private Sub Generar()
        Dim CODCOMPROBANTE As String

        CODCOMPROBANTE = funcion.ExecuteScalar("SELECT CODCOMPROBANTE FROM TIPOCOMPROBANTE WHERE CODCOMPROBANTE = 6")
        ' comprobanteFactura must be set before ImprimirComprobante runs, since the printer lookup
        ' filters on it. A NULL COMPROBANTEFACTURA comes back as 0.
        comprobanteFactura = funcion.Descripcion_Tabla("ISNULL(COMPROBANTEFACTURA, 0)", "PRESTAMOCONFIGURACION", "CODEMPRESA", CStr(EmpCodigo), EmpCodigo)
        Dim ultimoNro As String
        If sentPagoAutomatico.Insertar(SucCodigo, CLng(Label19.Tag), CLng(Val(Label20.Tag)), IpMaquina, NroSucursal, CInt(txtPrimerNroRecibo.Text), txtPrimerNroRecibo.Text, txtFecha.FechaCadena, dtDetalle, CInt(TxtMoneda18.TxtMonedaBase), txtDesdeSocio.Tag, txtHastaSocio.Tag, UsuCodigo, txtfechaproceso.FechaCadena, EmpCodigo) Then
            Mensaje("Registro Genero Correctamente", Nothing)
            If Val(dtDetalle.Rows.Count) > 0 Then
                ' Style 36 gives Yes/No buttons with a question icon, and 6 is the Yes result.
                If MsgBox("¿Desea imprimir la Factura?", 36, "Ingreso") = 6 Then
                    Dim txtNroFactura As String
                    Dim txtNroFacturaAux As String
                    ' Rows of one socio share a NROFACTURA, so several consecutive rows map to the
                    ' same stored receipt.
                    For i = 0 To dtDetalle.Rows.Count - 1
                        txtNroFactura = dtDetalle.Rows(i)("NROFACTURA")

                        ' This lookup matches only receipts for the current company whose FECHAPROCESO
                        ' falls in the current year by the server clock.
                        ultimoNro = funcion.ExecuteScalar("SELECT  RTRIM(V.CODINGRESO) AS DESCRIPCION FROM PRESTAMOVENTAS V  INNER JOIN PRESTAMOCAJAINGRESOCAB PC ON V.CODINGRESO = PC.CODINGRESO  WHERE RTRIM(NUMINGRESO) = '" + txtNroFactura.Trim + "' AND V.CODEMPRESA = " & EmpCodigo & " AND YEAR(PC.FECHAPROCESO) = YEAR(GETDATE())")
                        ' Prints a receipt only when it differs from the one just printed. For
                        ' example, rows with NROFACTURA 100, 100, 101 that resolve to codes A, A,
                        ' B print A once and then B. Rows are ordered by client, so rows that
                        ' share an invoice are adjacent.
                        If ultimoNro <> txtNroFacturaAux Then
                            ImprimirComprobante(ultimoNro)
                            txtNroFacturaAux = ultimoNro
                        End If
                    Next
                End If
            End If
        Else
            ' On a failed save the grid visibility is left as it was and nothing prints.
            Mensaje("El registro no se ha Generado", Nothing)
            Exit Sub
        End If
        ' Hiding the grid here means cmdGenerar_Click, which toggles visibility right after, shows
        ' the saved batch.
        dgDetalle.Visible = False
    End Sub

    ''' <summary>
    ''' Resolves the printer once and prints the given stored receipt. The branch and
    ''' comprobanteFactura conditions are joined into the key argument ahead of IP, with IpMaquina
    ''' as the key value. Any lookup error is swallowed and leaves the name empty.
    ''' </summary>
    Private Sub ImprimirComprobante(ByVal txtPrimerNro As String)

        If nomImpresora = "" Then
            Try
                nomImpresora = funcion.Descripcion_Tabla("IMPRESORA", "DETPC", "CODSUCURSAL = " & SucCodigo & " AND CODCOMPROBANTE = " & comprobanteFactura & " AND IP", IpMaquina, EmpCodigo)
            Catch
            End Try
        End If
        ' An empty name, from a missing row or a swallowed error, stops this print with a message.
        ' The loop in Generar still moves on to the next receipt and repeats the lookup.
        If nomImpresora = "" Then
            Mensaje("No ha seleccionado una impresora", Nothing)
            Exit Sub
        End If
        Call Impfactura(nomImpresora, txtPrimerNro)
    End Sub

    ''' <summary>
    ''' Loads the invoice report and fills it through ObjSInforme with the company, branch, receipt
    ''' code and decimal count. It then sends the report to the named printer.
    ''' </summary>
    Public Sub Impfactura(ByVal nomImpresora As String, ByVal txtPrimerNro As String)
        Dim strCarpeta As String
        Dim ObjSInforme As TalnoTec.Informes
        Dim _Sist As New Funcion.Sistema
        ObjSInforme = New TalnoTec.Informes()
        strCarpeta = _Sist.AppPath(False)
        Dim _bin As String
        Try
            ' When the application path ends in "bin", the last four characters are cut to reach
            ' the parent folder. For example, "D:\Sis\bin" becomes "D:\Sis", and the schema path
            ' then becomes "D:\Sis\DsBalance.xsd".
            _bin = strCarpeta.Substring(strCarpeta.Length - 3, 3)
            If _bin = "bin" Then
                strCarpeta = strCarpeta.Substring(0, strCarpeta.Length - 4)
            End If
        Finally
        End Try
        reporte = New Reportes.impFacturaCaja
        strCarpeta = strCarpeta & "\DsBalance.xsd"
        ' CLng needs the receipt code to be numeric, so a non-numeric value from the lookup in
        ' Generar throws here.
        reporte.SetDataSource(ObjSInforme.impFacturaCajaIngreso(strCarpeta, EmpCodigo, EmpDescripcion, SucCodigo, SucDescripcion, CLng(txtPrimerNro), canDecimales))
        reporte.PrintOptions.PrinterName = nomImpresora
        ' Prints one uncollated copy; a start and end page of 0 ask for every page.
        reporte.PrintToPrinter(1, False, 0, 0)
    End Sub

    ''' <summary>
    ''' The socio and level fields share one key scheme: Enter (13) moves focus to the next field,
    ''' '*' (42) opens a lookup and swallows the character, and a NUL character is swallowed. Enter
    ''' moves from here to the upper socio bound.
    ''' </summary>
    Private Sub TextBox1_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txtDesdeSocio.KeyPress
        Dim Kascii As Short = Asc(e.KeyChar)
        If Kascii = 13 Then
            txtHastaSocio.Focus()
        End If
        If Kascii = 42 Then
            ' Buscar_Tabla runs a search over PRESTAMOCLIENTE, and the pick is read back from
            ' Campo_clave_tablas, Campo_numero_tablas and Campo_descripcion_tablas.
            Buscar_Tabla("PRESTAMOCLIENTE", "RTRIM(APELLIDO)+ ', '+ RTRIM(NOMBRE)", "CODCLIENTE", "NUMCLIENTE", "Buscar Socio", "", "", "", "", "", "", "", "", "", "", "", "")
            ' A key of "0" means nothing was chosen, so the field keeps its current value.
            If Not Campo_clave_tablas = "0" Then
                txtDesdeSocio.Tag = Campo_clave_tablas
                txtDesdeSocio.Text = Campo_numero_tablas
                lblDesdeSocio.Text = Campo_descripcion_tablas
            End If
            e.Handled = True
        End If
        If Kascii = 0 Then
            e.Handled = True
        End If
    End Sub

    ''' <summary>
    ''' Same scheme for the upper socio bound; Enter continues to the movement date.
    ''' </summary>
    Private Sub TextBox2_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txtHastaSocio.KeyPress
        Dim Kascii As Short = Asc(e.KeyChar)
        If Kascii = 13 Then
            txtFecha.Focus()
        End If
        If Kascii = 42 Then
            Buscar_Tabla("PRESTAMOCLIENTE", "RTRIM(APELLIDO)+ ', '+ RTRIM(NOMBRE)", "CODCLIENTE", "NUMCLIENTE", "Buscar Socio", "", "", "", "", "", "", "", "", "", "", "", "")
            If Not Campo_clave_tablas = "0" Then
                txtHastaSocio.Tag = Campo_clave_tablas
                txtHastaSocio.Text = Campo_numero_tablas
                lblHastaSocio.Text = Campo_descripcion_tablas
            End If
            e.Handled = True
        End If
        If Kascii = 0 Then
            e.Handled = True
        End If
    End Sub
    ''' <summary>
    ''' Lower level bound, looked up in CARGO by NUMCARGO; Enter moves to the upper level bound.
    ''' </summary>
    Private Sub TextBox3_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txtDesdeNivel.KeyPress
        Dim Kascii As Short = Asc(e.KeyChar)

        If Kascii = 13 Then
            txtHastaNivel.Focus()
        End If

        If Kascii = 42 Then
            Buscar_Tabla("CARGO", "DESCARGO", "CODCARGO", "NUMCARGO", "Buscar Cargo", "", "", "", "", "", "", "", "", "", "", "", "")
            If Not Campo_clave_tablas = "0" Then
                txtDesdeNivel.Tag = Campo_clave_tablas
                txtDesdeNivel.Text = Campo_numero_tablas
                lblDesdeNivel.Text = Campo_descripcion_tablas
            End If

            e.Handled = True
        End If
        If Kascii = 0 Then
            e.Handled = True
        End If
    End Sub

    ''' <summary>
    ''' Upper level bound; Enter moves to the first receipt number field.
    ''' </summary>
    Private Sub TextBox4_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txtHastaNivel.KeyPress
        Dim Kascii As Short = Asc(e.KeyChar)

        If Kascii = 13 Then
            txtPrimerNroRecibo.Focus()
        End If

        If Kascii = 42 Then
            Buscar_Tabla("CARGO", "DESCARGO", "CODCARGO", "NUMCARGO", "Buscar Socio", "", "", "", "", "", "", "", "", "", "", "", "")
            If Not Campo_clave_tablas = "0" Then
                txtHastaNivel.Tag = Campo_clave_tablas
                txtHastaNivel.Text = Campo_numero_tablas
                lblHastaNivel.Text = Campo_descripcion_tablas
            End If
            e.Handled = True
        End If
        If Kascii = 0 Then
            e.Handled = True
        End If
    End Sub

    ''' <summary>
    ''' Arrow keys walk the same field order as Enter. Up from the first field wraps to the receipt
    ''' number field, and Down goes to the upper socio bound.
    ''' </summary>
    Private Sub TextBox1_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles txtDesdeSocio.KeyDown

        Select Case e.KeyCode
            Case Keys.Up : txtPrimerNroRecibo.Focus()
            Case Keys.Down : txtHastaSocio.Focus()
        End Select
    End Sub
    Private Sub TextBox2_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles txtHastaSocio.KeyDown
        Select Case e.KeyCode
            Case Keys.Up : txtDesdeSocio.Focus()
            Case Keys.Down : txtFecha.Focus()
        End Select
    End Sub

    Private Sub TextBox3_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles txtDesdeNivel.KeyDown
        Select Case e.KeyCode
            Case Keys.Up : txtFecha.Focus()
            Case Keys.Down : txtHastaNivel.Focus()
        End Select
    End Sub

    Private Sub TextBox4_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles txtHastaNivel.KeyDown
        Select Case e.KeyCode
            Case Keys.Up : txtDesdeNivel.Focus()
            Case Keys.Down : txtPrimerNroRecibo.Focus()
        End Select
    End Sub

    ''' <summary>
    ''' On leaving the field, descripcion_rango fills the label and returns a message for Mensaje.
    ''' The Tag is then rewritten with the CODCLIENTE matching the typed number, with single quotes
    ''' doubled so a typed quote stays inside the SQL literal.
    ''' </summary>
    Private Sub TextBox1_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtDesdeSocio.Validated
        Mensaje(funcion.descripcion_rango(txtDesdeSocio, lblDesdeSocio, "NUMCLIENTE", "PRESTAMOCLIENTE", "RTRIM(APELLIDO)+ ', '+ RTRIM(NOMBRE)", EmpCodigo), Nothing)
        txtDesdeSocio.Tag = funcion.ExecuteScalar("select isnull(CODCLIENTE, 0) from PRESTAMOCLIENTE where NUMCLIENTE = '" + txtDesdeSocio.Text.Trim.Replace("'", "''") + "'")
    End Sub

    Private Sub TextBox2_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtHastaSocio.Validated
        Mensaje(funcion.descripcion_rango(txtHastaSocio, lblHastaSocio, "NUMCLIENTE", "PRESTAMOCLIENTE", "RTRIM(APELLIDO)+ ', '+ RTRIM(NOMBRE)", EmpCodigo), Nothing)
        txtHastaSocio.Tag = funcion.ExecuteScalar("select isnull(CODCLIENTE, 0) from PRESTAMOCLIENTE where NUMCLIENTE = '" + txtHastaSocio.Text.Trim.Replace("'", "''") + "'")
    End Sub

    ''' <summary>
    ''' Level fields resolve CODCARGO from CARGO the same way, and Validaciones then checks the
    ''' resulting Tag.
    ''' </summary>
    Private Sub TextBox3_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtDesdeNivel.Validated
        Mensaje(funcion.descripcion_rango(txtDesdeNivel, lblDesdeNivel, "NUMCARGO", "CARGO", "DESCARGO", EmpCodigo), Nothing)
        txtDesdeNivel.Tag = funcion.ExecuteScalar("select isnull(CODCARGO, 0) from CARGO where NUMCARGO = '" + txtDesdeNivel.Text.Trim.Replace("'", "''") + "'")
    End Sub

    ''' <summary>
    ''' Besides resolving the upper level code, this proposes the first receipt number. It is one
    ''' past the last number sentPagoAutomatico reports for this branch, machine IP, voucher type 6
    ''' and company.
    ''' </summary>
    Private Sub TextBox4_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtHastaNivel.Validated
        Mensaje(funcion.descripcion_rango(txtHastaNivel, lblHastaNivel, "NUMCARGO", "CARGO", "DESCARGO", EmpCodigo), Nothing)
        txtHastaNivel.Tag = funcion.ExecuteScalar("select isnull(CODCARGO, 0) from CARGO where NUMCARGO = '" + txtHastaNivel.Text.Trim.Replace("'", "''") + "'")

        Dim CODCOMPROBANTE As String
        Dim _ultimo As String
        CODCOMPROBANTE = funcion.ExecuteScalar("SELECT CODCOMPROBANTE FROM TIPOCOMPROBANTE WHERE CODCOMPROBANTE = 6")
        _ultimo = sentPagoAutomatico.UltimoNumero(SucCodigo, IpMaquina, CLng(CODCOMPROBANTE), EmpCodigo)
        ' An empty result is reported as an undefined receipt range. Both level fields are cleared
        ' and focus returns to the upper bound, so no receipt number is proposed.
        If _ultimo = "" Then
            Mensaje("Debe definir el rango de comprobante", WinPopup1)
            txtHastaNivel.Text = ""
            txtDesdeNivel.Text = ""
            txtHastaNivel.Focus()
            Exit Sub
        End If
        ' A last number of "1520" proposes 1521. Val reads only leading digits, so "1520A" also
        ' gives 1521.
        txtPrimerNroRecibo.Text = Val(_ultimo) + 1
    End Sub

    ''' <summary>
    ''' Saves only when Validaciones passes, but the toggle below runs either way. After a
    ''' successful Generar, which hides the grid, the grid becomes visible with the batch; in every
    ''' other case it simply flips.
    ''' </summary>
    Private Sub cmdGenerar_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnGrabarImprimir.Click
        If Validaciones() = True Then
            Call Generar()
        End If
        If dgDetalle.Visible = False Then
            dgDetalle.Visible = True
            dgDetalle.BringToFront()
            btnSalir.Focus()
        Else
            dgDetalle.Visible = False
        End If
    End Sub

    Private Sub cmdSALIR_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnSalir.Click
        Me.Close()
    End Sub

    ''' <summary>
    ''' Checks the fields in screen order, focuses the first one that is missing, and returns False
    ''' at the first failure.
    ''' </summary>
    Public Function Validaciones() As Boolean
        ' Comparing the text with 0 converts it to a number, so "0" and "00" both count as
        ' missing.
        If txtDesdeSocio.Text.Trim.Length = 0 OrElse txtDesdeSocio.Text = 0 Then
            Mensaje("Ingrese Desde Socio....", Nothing)
            txtDesdeSocio.Focus()
            Return False
        End If

        If txtHastaSocio.Text.Trim.Length = 0 OrElse txtHastaSocio.Text = 0 Then
            Mensaje("Ingrese Hasta Socio....", Nothing)
            txtHastaSocio.Focus()
            Return False
        End If
        If txtFecha.Text.Trim.Length = 0 Then
            Mensaje("Ingrese Fecha de movimiento....", Nothing)
            txtFecha.Focus()
            Return False
        End If
        If txtfechaproceso.Text.Trim.Length = 0 Then
            Mensaje("Ingrese Fecha de proceso....", Nothing)
            txtfechaproceso.Focus()
            Return False
        End If

        ' Level fields are also checked through the Tag set in the Validated handlers, so a number
        ' that resolved to code 0 is refused.
        If txtDesdeNivel.Text.Trim.Length = 0 Or txtDesdeNivel.Tag = 0 Then
            Mensaje("Ingrese Desde Nivel....", Nothing)
            txtDesdeNivel.Focus()
            Return False
        End If

        If txtHastaNivel.Text.Trim.Length = 0 Or txtHastaNivel.Tag = 0 Then
            Mensaje("Ingrese Hasta Nivel....", Nothing)
            txtHastaNivel.Focus()
            Return False
        End If

        Return True
    End Function

    Private Sub TextBox3_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtDesdeNivel.TextChanged

    End Sub

    ''' <summary>
    ''' Only characters found in StringCadena reach the field; anything else is turned into 0 and
    ''' swallowed. Enter, when StringCadena allows it, moves focus to btnProcesar.
    ''' </summary>
    Private Sub TextBox5_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txtPrimerNroRecibo.KeyPress
        Dim Kascii As Short = Asc(e.KeyChar)

        If InStr(StringCadena, Chr(Kascii)) = 0 Then
            Kascii = 0
        Else
            If Kascii = 13 Then
                btnProcesar.Focus()
            End If
        End If
        If Kascii = 0 Then
            e.Handled = True
        End If
    End Sub

    Private Sub TextBox5_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtPrimerNroRecibo.Validated

    End Sub

    Private Sub Label9_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Label9.Click

    End Sub

    ''' <summary>
    ''' A failed validation empties dtDetalle and detaches the grid, so no earlier batch remains to
    ''' be shown or saved.
    ''' </summary>
    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnProcesar.Click
        If Validaciones() = False Then
            dtDetalle.Rows.Clear()
            dgDetalle.TableStyles.Clear()
            dgDetalle.DataSource = Nothing
            Exit Sub
        End If

        Procesar()
    End Sub

    ''' <summary>
    ''' Rebuilds the batch for the entered ranges and shows the total, leaving the grid hidden until
    ''' btnDetallePagos opens it.
    ''' </summary>
    Private Sub Procesar()
        ' Gate query: it selects the CODCLIENTE of active clients in both ranges, and a zero
        ' result ends the method quietly with the previous batch untouched. The level bounds are
        ' compared with PRESTAMOCLIENTE.CODCARGO as typed, not through the Tags.
        Dim CANT As Integer = funcion.ExecuteScalar(" select isnull(CODCLIENTE, 0) " & vbCrLf & _
                                                    " from PRESTAMOCLIENTE " & vbCrLf & _
                                                    " where " & vbCrLf & _
                                                    " cast(NUMCLIENTE as numeric) between " & Val(txtDesdeSocio.Text) & " and " & Val(txtHastaSocio.Text) & " " & vbCrLf & _
                                                    " and cast(CODCARGO as numeric) between " & Val(txtDesdeNivel.Text) & " and " & Val(txtHastaNivel.Text) & _
                                                    " and ACTIVO = 1 ")
        If CANT = 0 Then
            Exit Sub
        End If
        Try
            dtDetalle.Rows.Clear()
            ' Clearing first keeps row indexes aligned with Linea in MakeDatasetDetalle_Procesar.
            ' The bounds are passed as the typed numbers, so CInt throws on non-numeric text and
            ' the Catch shows the error.
            Call MakeDatasetDetalle_Procesar(CInt(txtDesdeSocio.Text), CInt(txtHastaSocio.Text), CInt(txtDesdeNivel.Text), CInt(txtHastaNivel.Text), txtFecha.Text, CInt(txtPrimerNroRecibo.Text))
            MakeStyleDetalle()

            If dtDetalle.Rows.Count <> 0 Then
                dgDetalle.DataSource = dtDetalle
                ' Puts the cursor on the last row, column 0.
                Dim currentCell As New DataGridCell(CInt(dtDetalle.Rows.Count - 1), 0)
                dgDetalle.CurrentCell = currentCell
            Else
                dgDetalle.TableStyles.Clear()
                dgDetalle.DataSource = Nothing
            End If

            Mensaje("Factura Procesadas...", Nothing)
        Catch ex As Exception
            MsgBox(ex.ToString)
        End Try
        dgDetalle.Visible = False
        btnDetallePagos.Focus()
    End Sub

    ''' <summary>
    ''' Reads every charge due for active clients whose NUMCLIENTE and CODCARGO fall in the given
    ''' bounds, writes one dtDetalle row per charge with an invoice number, and shows the summed
    ''' total. The movement date sets the month and year filters. Both reads share one connection
    ''' opened through AbaseDato and closed in Finally, and any error shows in a message box and
    ''' keeps the rows added so far.
    ''' </summary>
    Private Sub MakeDatasetDetalle_Procesar(ByVal _codclienteDesde As Integer, ByVal _codclienteHasta As Integer, ByVal _codcargoDesde As Integer, ByVal _codcargoHasta As Integer, ByVal _fechaMovimiento As String, ByVal _DesdePrimerNumero As Integer)
        Dim AbaseDato As New BD.ABD
        Dim ConexionSqlServer As New SqlClient.SqlConnection
        Dim Comando As New SqlClient.SqlCommand
        Dim LectorConsulta As SqlClient.SqlDataReader
        Dim Linea As Integer, NumeroFactura As Integer, Cont As Integer
        Dim Importe As Decimal
        Dim SQL As String = ""
        Dim SQLDetalle As String = ""
        Dim Total As Decimal = 0
        Dim pr_cantidad_cuota As Decimal, total_OD As Decimal, CuotaPagada As Decimal
        Dim TPV As Decimal
        Dim Socio_Aux As String
        ' Date.Parse uses the current culture, so txtFecha.Text must be in a form that culture
        ' accepts.
        Dim Mes As String = Date.Parse(_fechaMovimiento).Month
        Dim Anio As String = Date.Parse(_fechaMovimiento).Year
        Dim cadNumClientes As String = ""
        SQL = "  SELECT CODCLIENTE " & vbCrLf & _
             " FROM PRESTAMOCLIENTE " & vbCrLf & _
             " WHERE " & vbCrLf & _
             " CAST(NUMCLIENTE AS NUMERIC) BETWEEN " & _codclienteDesde & " AND " & _codclienteHasta & " " & vbCrLf & _
             " AND CAST(CODCARGO AS NUMERIC) BETWEEN " & _codcargoDesde & " AND " & _codcargoHasta & " AND ACTIVO = 1 "
        Try
            AbaseDato.Abrir(ConexionSqlServer)
            Comando.Connection = ConexionSqlServer
            Comando.CommandText = SQL
            LectorConsulta = Comando.ExecuteReader()
            Linea = 1
            ' Invoice numbering starts at the first receipt number entered and grows by one per
            ' client.
            NumeroFactura = _DesdePrimerNumero
            While LectorConsulta.Read
                If Not LectorConsulta.HasRows Then Exit While
                cadNumClientes = cadNumClientes & LectorConsulta.Item("CODCLIENTE") & ", "
            End While
            LectorConsulta.Close()
            ' Removes the trailing ", " from the list, so "12, 15, " becomes "12, 15".
            cadNumClientes = cadNumClientes.Substring(0, cadNumClientes.Length - 2)
            '*** ORDEN DE COMPRA ***
            SQLDetalle = " " & vbCrLf & _
                            " SELECT O.CODCLIENTE AS SOCIO, /*C.NUMCLIENTE*/ CAST(C.NUMCLIENTE AS NUMERIC) AS NUMCLIENTE, rtrim(c.APELLIDO) + ', ' + rtrim(c.NOMBRE) as APELLIDO_Y_NOMBRE " & vbCrLf & _
                            " , 4 as CONCEPTO, 'ORDEN DE COMPRA' as DESCRIPCION " & vbCrLf & _
                            " , CAST(SALDOCUOTA AS NUMERIC) AS IMPORTE" & vbCrLf & _
                            " , ISNULL(O.NROORDEN, 0) AS NROORDEN, 0 AS SEGURO, " & vbCrLf & _
                            " 'O.C Cuota ' + CAST(O.CUOTA AS varchar) + '/' + CAST((U.CANTCUOTA) AS varchar) + ' ' + CAST(O.NROORDEN AS varchar) + ' ' + P.APELLIDO  AS OBSERVACION, " & vbCrLf & _
                            " CAST(0 AS VARCHAR) as CODEVENTO, ISNULL(O.CUOTA, 0) AS NROCUOTA, ISNULL(O.CODPROVEEDOR, 0) AS CODPROVEEDOR, CAST(0 AS VARCHAR)  AS NUMEROEVENTO " & vbCrLf & _
                            " FROM ORDENUTILIZADADET O " & vbCrLf & _
                            " INNER JOIN PRESTAMOCLIENTE C ON C.CODCLIENTE = O.CODCLIENTE " & vbCrLf & _
                            " INNER JOIN PROVEEDOR P ON O.CODPROVEEDOR = P.CODPROVEEDOR " & vbCrLf & _
                            " INNER JOIN ORDENUTILIZADA U ON U.NROORDEN = O.NROORDEN " & vbCrLf & _
                            " WHERE SALDOCUOTA > 0 AND C.ACTIVO = 1 " & vbCrLf & _
                            " AND U.ELIMINADO = 0 and cast(CODCARGO as numeric) between " & _codcargoDesde & " and " & _codcargoHasta & "  " & vbCrLf & _
                            " --AND O.CODCLIENTE IN (" & cadNumClientes & ") " & vbCrLf & _
                            " AND CAST(C.NUMCLIENTE AS NUMERIC) BETWEEN " & _codclienteDesde & " AND " & _codclienteHasta & " " & vbCrLf & _
                            " AND MONTH(O.FECHAVENCIMIENTO) <= " & Mes & " " & vbCrLf & _
                            " AND  YEAR(O.FECHAVENCIMIENTO) = " & Anio & " " & vbCrLf & _
                            " " & vbCrLf & _
                            " UNION ALL " & vbCrLf & _
                            " " & vbCrLf & _
                            " SELECT C.CODCLIENTE AS SOCIO, /*C.NUMCLIENTE*/ CAST(C.NUMCLIENTE AS NUMERIC) AS NUMCLIENTE, rtrim(c.APELLIDO) + ', ' + rtrim(c.NOMBRE) as APELLIDO_Y_NOMBRE " & vbCrLf & _
                            " , 6 as CONCEPTO, 'CUOTA SOCIAL' as DESCRIPCION " & vbCrLf & _
                            " , CAST(C.CUOTASOCIAL AS NUMERIC) AS IMPORTE" & vbCrLf & _
                            " , 0 AS NROORDEN, 0 AS SEGURO, 'CUOTA SOCIAL' AS OBSERVACION, CAST(0 AS VARCHAR) as CODEVENTO   " & vbCrLf & _
                            " , CAST(0 AS VARCHAR)  AS NROCUOTA, CAST(0 AS VARCHAR)  AS CODPROVEEDOR, CAST(0 AS VARCHAR)  AS NUMEROEVENTO " & vbCrLf & _
                            " FROM PRESTAMOCLIENTE C " & vbCrLf & _
                            " WHERE C.ACTIVO = 1 " & vbCrLf & _
                            " AND cast(CODCARGO as numeric) between " & _codcargoDesde & " and " & _codcargoHasta & " " & vbCrLf & _
                            " --AND C.CODCLIENTE IN (" & cadNumClientes & ") " & vbCrLf & _
                            " AND CAST(C.NUMCLIENTE AS NUMERIC) BETWEEN " & _codclienteDesde & " AND " & _codclienteHasta & " " & vbCrLf & _
                            " " & vbCrLf & _
                            " UNION ALL " & vbCrLf & _
                            " " & vbCrLf & _
                            " SELECT S.CODCLIENTE as SOCIO, /*C.NUMCLIENTE*/ CAST(C.NUMCLIENTE AS NUMERIC) AS NUMCLIENTE, rtrim(c.APELLIDO) + ', ' + rtrim(c.NOMBRE) as APELLIDO_Y_NOMBRE " & vbCrLf & _
                            " , 5 as CONCEPTO, 'SEGUROS' as DESCRIPCION " & vbCrLf & _
                            " , CAST(S.MONCUO AS NUMERIC) AS IMPORTE " & vbCrLf & _
                            " , 0 AS NROORDEN, SE.NUMSEGURO AS SEGURO,  cast(Year(getdate()) as varchar) + SE.DESSEGURO AS OBSERVACION, CAST(0 AS VARCHAR) as CODEVENTO   " & vbCrLf & _
                            " , CAST(0 AS VARCHAR)  AS NROCUOTA, CAST(0 AS VARCHAR)  AS CODPROVEEDOR, CAST(0 AS VARCHAR)  AS NUMEROEVENTO " & vbCrLf & _
                            " FROM SEGUROCOBRO S " & vbCrLf & _
                            " INNER JOIN SEGURO SE ON SE.CODSEGURO = S.CODSEGURO " & vbCrLf & _
                            " INNER JOIN PRESTAMOCLIENTE C ON C.CODCLIENTE = S.CODCLIENTE  " & vbCrLf & _
                            " WHERE S.MONCUO > 0 AND C.ACTIVO = 1 " & vbCrLf & _
                            " and cast(CODCARGO as numeric) between " & _codcargoDesde & " and " & _codcargoHasta & " " & vbCrLf & _
                            " --AND S.CODCLIENTE IN (" & cadNumClientes & ") " & vbCrLf & _
                            " AND CAST(C.NUMCLIENTE AS NUMERIC) BETWEEN " & _codclienteDesde & " AND " & _codclienteHasta & " " & vbCrLf & _
                            " AND (CAST('" & _fechaMovimiento & "' AS DATETIME) between FECENT and FECVEN) " & vbCrLf & _
                            " " & vbCrLf & _
                            " UNION ALL " & vbCrLf & _
                            " " & vbCrLf & _
                            " SELECT ES.CODCLIENTE as SOCIO, /*C.NUMCLIENTE*/ CAST(C.NUMCLIENTE AS NUMERIC) AS NUMCLIENTE, rtrim(c.APELLIDO) + ', ' + rtrim(c.NOMBRE) as APELLIDO_Y_NOMBRE " & vbCrLf & _
                            " , 7 as CONCEPTO, 'EVENTO SOCIAL' as DESCRIPCION " & vbCrLf & _
                            " , CAST(ES.SALDO AS NUMERIC) AS IMPORTE " & vbCrLf & _
                            " , 0 AS NROORDEN, 0 AS SEGURO, cast(Year(getdate()) as varchar) + SE.DESEVENTO AS OBSERVACION, ISNULL(SE.CODEVENTO, 0) AS CODEVENTO  " & vbCrLf & _
                            " , CAST(0 AS VARCHAR)  AS NROCUOTA, CAST(0 AS VARCHAR)  AS CODPROVEEDOR, ISNULL(ES.NUMERO, 0) AS NUMEROEVENTO " & vbCrLf & _
                            " FROM EVENTOSOCIALCOBRO ES " & vbCrLf & _
                            " INNER JOIN EVENTOSOCIAL SE ON SE.CODEVENTO = ES.CODEVENTO " & vbCrLf & _
                            " INNER JOIN PRESTAMOCLIENTE C ON C.CODCLIENTE = ES.CODCLIENTE  " & vbCrLf & _
                            " WHERE ES.SALDO > 0 And C.ACTIVO = 1 " & vbCrLf & _
                            " and cast(CODCARGO as numeric) between " & _codcargoDesde & " and " & _codcargoHasta & " " & vbCrLf & _
                            " --AND ES.CODCLIENTE IN (" & cadNumClientes & ") " & vbCrLf & _
                            " AND CAST(C.NUMCLIENTE AS NUMERIC) BETWEEN " & _codclienteDesde & " AND " & _codclienteHasta & " " & vbCrLf & _
                            " AND MONTH(FECHAMOVIMIENTO) = " & Mes & " " & vbCrLf & _
                            " AND  YEAR(FECHAMOVIMIENTO) = " & Anio & " " & vbCrLf & _
                            " " & vbCrLf & _
                            " --ORDER BY SOCIO, CONCEPTO " & vbCrLf & _
                            " ORDER BY NUMCLIENTE, CONCEPTO --26/04/2019 -MR: se ordena por el código de Socio "
            ' Amounts are cast to NUMERIC, which in SQL Server has scale 0, so each IMPORTE is a
            ' whole number: 150.60 is read as 151. Insurance and event observations start with the
            ' server's current year, not the movement year.
            Comando.CommandText = SQLDetalle
            LectorConsulta = Comando.ExecuteReader()
            While LectorConsulta.Read
                ' A new invoice number starts whenever the client number differs from the previous
                ' row. With a first number of 100 and rows for clients 7, 7, 9, the NROFACTURA
                ' values are 100, 100, 101; this depends on the ORDER BY keeping each client's
                ' rows together.
                If Linea = 1 Then
                    Socio_Aux = LectorConsulta.Item("NUMCLIENTE")
                Else
                    If LectorConsulta.Item("NUMCLIENTE") <> Socio_Aux Then
                        NumeroFactura = NumeroFactura + 1
                    End If
                End If
                ' The row is added before its fields are filled by index Linea - 1. That index
                ' matches only because dtDetalle was cleared before this method and Linea starts
                ' at 1.
                newRow = dtDetalle.NewRow
                newRow("LIN") = Linea
                newRow("NROFACTURA") = NumeroFactura
                dtDetalle.Rows.Add(newRow)
                dtDetalle.Rows(Linea - 1).Item("SOCIO") = LectorConsulta.Item("NUMCLIENTE")
                dtDetalle.Rows(Linea - 1).Item("APELLIDO_Y_NOMBRE") = LectorConsulta.Item("APELLIDO_Y_NOMBRE")
                dtDetalle.Rows(Linea - 1).Item("CONCEPTO") = LectorConsulta.Item("CONCEPTO")
                dtDetalle.Rows(Linea - 1).Item("DESCRIPCION") = LectorConsulta.Item("DESCRIPCION")
                dtDetalle.Rows(Linea - 1).Item("IMPORTE") = LectorConsulta.Item("IMPORTE")
                dtDetalle.Rows(Linea - 1).Item("NROORDEN") = LectorConsulta.Item("NROORDEN")
                dtDetalle.Rows(Linea - 1).Item("SEGURO") = LectorConsulta.Item("SEGURO")
                dtDetalle.Rows(Linea - 1).Item("CODEVENTO") = LectorConsulta.Item("CODEVENTO")
                dtDetalle.Rows(Linea - 1).Item("OBSERVACION") = LectorConsulta.Item("OBSERVACION")
                ' The query's SOCIO alias carries the internal client key, stored here as
                ' CODCLIENTE, while NUMCLIENTE went to the visible SOCIO column.
                dtDetalle.Rows(Linea - 1).Item("CODCLIENTE") = LectorConsulta.Item("SOCIO")
                dtDetalle.Rows(Linea - 1).Item("NROCUOTA") = LectorConsulta.Item("NROCUOTA")
                dtDetalle.Rows(Linea - 1).Item("CODPROVEEDOR") = LectorConsulta.Item("CODPROVEEDOR")
                dtDetalle.Rows(Linea - 1).Item("NUMEROEVENTO") = LectorConsulta.Item("NUMEROEVENTO")
                Linea = Linea + 1
                Socio_Aux = LectorConsulta.Item("NUMCLIENTE")
            End While
            ' Sums the string IMPORTE values through implicit conversion. The total goes to
            ' TxtMoneda18, whose base value Generar passes to Insertar.
            For Cont = 0 To dtDetalle.Rows.Count - 1
                Total = Total + dtDetalle.Rows(Cont).Item("IMPORTE")
            Next
            TxtMoneda18.TextoSQL(Total)
        Catch ex As Exception
            MsgBox(ex.ToString)
        Finally
            ' Runs on success and on error, so the connection is closed either way.
            AbaseDato.Cerrar(ConexionSqlServer)
        End Try
    End Sub

    ''' <summary>
    ''' Shows or hides the batch grid; with no processed rows it only shows a message.
    ''' </summary>
    Private Sub Button2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnDetallePagos.Click
        If dtDetalle.Rows.Count > 0 Then

            If dgDetalle.Visible = False Then
                dgDetalle.Visible = True
                dgDetalle.BringToFront()
                btnGrabarImprimir.Focus()
            Else
                dgDetalle.Visible = False
            End If
        Else
            Mensaje("No se procesó ningún Registro", WinPopup1)
        End If
    End Sub

    ''' <summary>
    ''' In the arrow order, the movement date sits between the upper socio bound and the process
    ''' date.
    ''' </summary>
    Private Sub txtFecha_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles txtFecha.KeyDown
        Select Case e.KeyCode
            Case Keys.Up : txtHastaSocio.Focus()
            Case Keys.Down : txtfechaproceso.Focus()
        End Select
    End Sub

    Private Sub txtHastaNivel_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtHastaNivel.TextChanged

    End Sub

    ''' <summary>
    ''' Up returns to the upper level bound, and Down moves to btnProcesar.
    ''' </summary>
    Private Sub txtPrimerNroRecibo_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles txtPrimerNroRecibo.KeyDown
        Select Case e.KeyCode
            Case Keys.Up : txtHastaNivel.Focus()
            Case Keys.Down : Me.btnProcesar.Focus()
        End Select
    End Sub

    ''' <summary>
    ''' Enter moves from the movement date to the process date; date fields have no '*' lookup.
    ''' </summary>
    Private Sub txtFecha_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txtFecha.KeyPress
        Dim Kascii As Short = Asc(e.KeyChar)
        If Kascii = 13 Then
            txtfechaproceso.Focus()
        End If
        If Kascii = 0 Then
            e.Handled = True
        End If
    End Sub

    Private Sub txtTotalImporte_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtTotalImporte.TextChanged

    End Sub

    Private Sub txtPrimerNroRecibo_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtPrimerNroRecibo.TextChanged

    End Sub

    ''' <summary>
    ''' On the buttons, characters outside StringCadena are swallowed, and Enter moves focus along
    ''' the chain: btnProcesar to btnDetallePagos, then btnGrabarImprimir.
    ''' </summary>
    Private Sub btnProcesar_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles btnProcesar.KeyPress
        Dim Kascii As Short = Asc(e.KeyChar)

        If InStr(StringCadena, Chr(Kascii)) = 0 Then
            Kascii = 0
        Else
            If Kascii = 13 Then
                btnDetallePagos.Focus()
            End If
        End If
        If Kascii = 0 Then
            e.Handled = True
        End If
    End Sub

    ''' <summary>
    ''' Arrow keys continue the same order across the buttons.
    ''' </summary>
    Private Sub btnProcesar_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles btnProcesar.KeyDown
        Select Case e.KeyCode
            Case Keys.Up : txtPrimerNroRecibo.Focus()
            Case Keys.Down : btnDetallePagos.Focus()
        End Select
    End Sub

    Private Sub btnDetallePagos_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles btnDetallePagos.KeyDown
        Select Case e.KeyCode
            Case Keys.Up : btnProcesar.Focus()
            Case Keys.Down : btnGrabarImprimir.Focus()
        End Select
    End Sub

    Private Sub btnDetallePagos_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles btnDetallePagos.KeyPress
        Dim Kascii As Short = Asc(e.KeyChar)

        If InStr(StringCadena, Chr(Kascii)) = 0 Then
            Kascii = 0
        Else
            If Kascii = 13 Then
                btnGrabarImprimir.Focus()
            End If
        End If
        If Kascii = 0 Then
            e.Handled = True
        End If
    End Sub

    ''' <summary>
    ''' Enter here wraps focus back to the lower socio bound, closing the loop.
    ''' </summary>
    Private Sub btnGrabarImprimir_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles btnGrabarImprimir.KeyPress
        Dim Kascii As Short = Asc(e.KeyChar)

        If InStr(StringCadena, Chr(Kascii)) = 0 Then
            Kascii = 0
        Else
            If Kascii = 13 Then
                txtDesdeSocio.Focus()
            End If
        End If
        If Kascii = 0 Then
            e.Handled = True
        End If
    End Sub

    ''' <summary>
    ''' Down wraps to the lower socio bound, and Up returns to btnDetallePagos.
    ''' </summary>
    Private Sub btnGrabarImprimir_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles btnGrabarImprimir.KeyDown
        Select Case e.KeyCode
            Case Keys.Up : btnDetallePagos.Focus()
            Case Keys.Down : txtDesdeSocio.Focus()
        End Select
    End Sub

    Private Sub btnDetallePagos_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnDetallePagos.Validated

    End Sub

    Private Sub txtDesdeSocio_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtDesdeSocio.TextChanged

    End Sub


    Private Sub txtfechaprocesar_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtfechaproceso.TextChanged

    End Sub

    ''' <summary>
    ''' In the arrow order, the process date sits between the movement date and the lower level
    ''' bound.
    ''' </summary>
    Private Sub txtfechaprocesar_KeyDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles txtfechaproceso.KeyDown
        Select Case e.KeyCode
            Case Keys.Up : txtFecha.Focus()
            Case Keys.Down : txtDesdeNivel.Focus()
        End Select
    End Sub

    ''' <summary>
    ''' Enter moves from the process date to the lower level bound.
    ''' </summary>
    Private Sub txtfechaprocesar_KeyPress(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txtfechaproceso.KeyPress
        Dim Kascii As Short = Asc(e.KeyChar)
        If Kascii = 13 Then
            txtDesdeNivel.Focus()
        End If
        If Kascii = 0 Then
            e.Handled = True
        End If
    End Sub

    Private Sub txtFecha_TextChanged(sender As System.Object, e As System.EventArgs) Handles txtFecha.TextChanged

    End Sub

End Class
End Namespace
