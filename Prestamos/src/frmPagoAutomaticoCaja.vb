Imports System.Data.SqlClient
Imports System.ComponentModel
Imports SentPagoAutomaticoCajaaa
Imports System.Reflection
Imports System.Xml
Imports System.IO

Namespace Prestamos
Public Class frmPagoAutomaticoCaja

    Private Color1 As String
    Private Color2 As String
    Dim sentPagoAutomaticoCaja As New PagoAutomaticocajaa
    Dim CargarDatos As Boolean = True
    Dim sentFuncion As New Funcion.Funcion
    Dim canDecimales As Integer
    Dim UltimaFecha As String
    Dim i As Integer
    Dim dtDetalle As DataTable
    Dim newRow As DataRow
    Dim comprobanteFactura As String
    Dim comprobanteRecibo As String
    Dim nomImpresoraRecibo As String = ""
    Dim nomImpresora As String = ""

    Private Sub ColorChanged(ByVal sender As Object, ByVal e As EventArgs) Handles BottomRightColor.ColorChanged, TopLeftColor.ColorChanged
        Refresh()
        Color1 = TopLeftColor.Color.Name.ToString
        Color2 = BottomRightColor.Color.Name.ToString
    End Sub

    Protected Overrides Sub OnPaintBackground(ByVal e As System.Windows.Forms.PaintEventArgs)
        Dim brocha As Brush
        Try
            'Generate the brush (no need to have it as field)
            brocha = New System.Drawing.Drawing2D.LinearGradientBrush(ClientRectangle, _
                                    TopLeftColor.Color, _
                                    BottomRightColor.Color, _
                                    System.Drawing.Drawing2D.LinearGradientMode.ForwardDiagonal)
            'Fill the background
            e.Graphics.FillRectangle(brocha, ClientRectangle)
        Catch
        Finally
            If Not brocha Is Nothing Then brocha.Dispose()
        End Try
    End Sub

    Private Sub _Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Resize
        Refresh()
    End Sub

    Private Sub Configuraciones()
        Dim ArchivoXML As FileInfo
        Dim Configuraciones As XmlNode
        Dim Documento As XmlDocument = New XmlDocument
        Dim Location As String = Assembly.GetExecutingAssembly.Location
        Dim Directorio As String = Location
        Directorio = IO.Path.GetDirectoryName(Location)
        ArchivoXML = New FileInfo(Directorio & "\ElriVo.xml")
        Documento.Load(ArchivoXML.FullName)
        For Each Configuraciones In Documento("configuration")("Usuario")
            If Configuraciones.Name = "add" Then
                If Configuraciones.Attributes.GetNamedItem("key").Value = Name.ToString Then
                    If Configuraciones.Attributes.GetNamedItem("value").Value = "1" Then
                        WindowState = FormWindowState.Maximized
                    Else
                        WindowState = FormWindowState.Normal
                    End If
                End If
                If Configuraciones.Attributes.GetNamedItem("key").Value = Name.ToString & "Color1" Then
                    TopLeftColor.Color = Color.FromName(Configuraciones.Attributes.GetNamedItem("value").Value.ToString)
                End If
                If Configuraciones.Attributes.GetNamedItem("key").Value = Name.ToString & "Color2" Then
                    BottomRightColor.Color = Color.FromName(Configuraciones.Attributes.GetNamedItem("value").Value.ToString)
                End If
            End If
        Next
    End Sub

    Private Sub _Closing(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles MyBase.Closing
        Dim ArchivoXML As FileInfo
        Dim Configuraciones As XmlNode
        Dim Documento As XmlDocument = New XmlDocument
        Dim Location As String = Assembly.GetExecutingAssembly.Location
        Dim Directorio As String = Location
        Directorio = IO.Path.GetDirectoryName(Location)
        ArchivoXML = New FileInfo(Directorio & "\ElriVo.xml")
        Documento.Load(ArchivoXML.FullName)
        For Each Configuraciones In Documento("configuration")("Usuario")
            If Configuraciones.Name = "add" Then
                If Configuraciones.Attributes.GetNamedItem("key").Value = Name.ToString Then
                    If WindowState = FormWindowState.Maximized Then
                        Configuraciones.Attributes.GetNamedItem("value").Value = "1"
                    Else
                        Configuraciones.Attributes.GetNamedItem("value").Value = "0"
                    End If
                End If
                If Configuraciones.Attributes.GetNamedItem("key").Value = Name.ToString & "Color1" Then
                    Configuraciones.Attributes.GetNamedItem("value").Value = Color1
                End If
                If Configuraciones.Attributes.GetNamedItem("key").Value = Name.ToString & "Color2" Then
                    Configuraciones.Attributes.GetNamedItem("value").Value = Color2
                End If
            End If
        Next
        Documento.Save(ArchivoXML.FullName)
    End Sub

    Private Sub Salir(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyPressEventArgs)
        Dim a As Short

        a = Asc(e.KeyChar)
        If a = 27 Then
            If dgDetalle.Visible = True Then
                dgDetalle.Visible = False
            Else
                Me.Close()
            End If
        End If
    End Sub

    Public Sub Limpiar()
        txtDesdeSocio.Text = ""
        txtHastaSocio.Text = ""
        txtDesdeNivel.Text = ""
        txtHastaNivel.Text = ""
        txtTotalImporte.Text = ""
        txtPrimerNroRecibo.Text = ""
        TextBox1.Text = ""
        lblDesdeSocio.Text = ""
        lblHastaSocio.Text = ""
        lblDesdeNivel.Text = ""
        lblHastaNivel.Text = ""
        TxtMoneda18.TextoSQL(0) 'Total Importe
        txtFecha.ResetText()
        txtfechaproceso.ResetText()
        txtDesdeSocio.Focus()

        Fecha3.Text = Principal.funcion.ExecuteScalar(" SELECT " & vbNewLine & _
                    " ISNULL(CONVERT(VARCHAR(10), ULTIMOPAGO, 103),'') AS ULTIMOPAGO " & vbNewLine & _
                    " FROM PRESTAMOCONFIGURACION " & vbNewLine & _
                    " WHERE CODEMPRESA = " & Principal.EmpCodigo & " ")
        If Fecha3.Text = "" Then
            Fecha3.Text = Now.ToShortDateString
        End If
        Fecha3.ReadOnly = True
    End Sub

    Public Sub Texto()
        AddHandler Me.KeyPress, AddressOf Me.Salir
    End Sub

    Private Sub Aporte_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        dgDetalle.Visible = False
        MakeTableDetalle()
        Texto()
        Limpiar()
        AsignarEventos(Me)
        Configuraciones()
        Label9.Font = New System.Drawing.Font("Algerian", 27, Drawing.FontStyle.Bold)
    End Sub

    Private Sub MakeTableDetalle()

        dtDetalle = New DataTable("dtDetalle")
        dtDetalle.Clear()

        Dim dtColItenm As DataColumn = New DataColumn("LIN", GetType(Long)) 'Numeros de item.
        Dim dtColNroRecibo As DataColumn = New DataColumn("NROFACTURA", GetType(String)) 'Número de factura.
        Dim dtColNroRecibo2 As DataColumn = New DataColumn("NRORECIBO", GetType(String)) 'Número de recibo.
        Dim dtColSOCIO As DataColumn = New DataColumn("SOCIO", GetType(String)) 'Número de socio.
        Dim dtColAPELLIDO_Y_NOMBRE As DataColumn = New DataColumn("APELLIDO_Y_NOMBRE", GetType(String)) 'APELLIDO_Y_NOMBRE.
        Dim dtColCONCEPTO As DataColumn = New DataColumn("CONCEPTO", GetType(String)) 'CONCEPTO.
        Dim dtColDESCRIPCION As DataColumn = New DataColumn("DESCRIPCION", GetType(String)) 'DESCRIPCION.
        Dim dtColImporte As DataColumn = New DataColumn("IMPORTE", GetType(String)) 'Importe.
        Dim dtColNROPRES As DataColumn = New DataColumn("NROPRES", GetType(String)) 'NROPRES.
        Dim dtColCAPITAL As DataColumn = New DataColumn("CAPITAL", GetType(String)) 'CAPITAL.
        Dim dtColINTERES As DataColumn = New DataColumn("INTERES", GetType(String)) 'INTERES.
        Dim dtColSEGURO As DataColumn = New DataColumn("SEGURO", GetType(String)) 'SEGURO.
        Dim dtColOBSERVACION As DataColumn = New DataColumn("OBSERVACION", GetType(String)) 'OBSERVACION.
        Dim dtColCUOTA As DataColumn = New DataColumn("CUOTA", GetType(String)) 'CUOTA.
        Dim dtColCUOTAPLAZO As DataColumn = New DataColumn("CUOTA/PLAZO", GetType(String)) 'CUOTA.
        Dim dtColTIPO As DataColumn = New DataColumn("TIPOPRES", GetType(String)) 'TIPO.
        Dim dtColCODPRESTAMO As DataColumn = New DataColumn("CODPRESTAMO", GetType(String)) 'PRESTAMO.
        Dim dtColCODCLIENTE As DataColumn = New DataColumn("CODCLIENTE", GetType(String)) 'CODCLIENTE.
        Dim dtColCAPITAL1 As DataColumn = New DataColumn("CAPITAL1", GetType(String)) 'CAPITAL.

        dtDetalle.Columns.Add(dtColItenm)
        dtDetalle.Columns.Add(dtColNroRecibo)
        dtDetalle.Columns.Add(dtColSOCIO)
        dtDetalle.Columns.Add(dtColAPELLIDO_Y_NOMBRE)
        dtDetalle.Columns.Add(dtColCONCEPTO)
        dtDetalle.Columns.Add(dtColDESCRIPCION)
        dtDetalle.Columns.Add(dtColImporte)
        dtDetalle.Columns.Add(dtColNROPRES)
        dtDetalle.Columns.Add(dtColCAPITAL)
        dtDetalle.Columns.Add(dtColINTERES)
        dtDetalle.Columns.Add(dtColSEGURO)
        dtDetalle.Columns.Add(dtColOBSERVACION)
        dtDetalle.Columns.Add(dtColCUOTA)
        dtDetalle.Columns.Add(dtColCUOTAPLAZO)
        dtDetalle.Columns.Add(dtColTIPO)
        dtDetalle.Columns.Add(dtColCODPRESTAMO)
        dtDetalle.Columns.Add(dtColCODCLIENTE)
        dtDetalle.Columns.Add(dtColCAPITAL1)
        dtDetalle.Columns.Add(dtColNroRecibo2)

    End Sub

    Private Sub MakeStyleDetalle()
        Dim dvTableDetalle As New DataGridTableStyle
        Dim txtColumn As DataGridTextBoxColumn
        'Crea la tabla.DataGridTableStyle para detalle del Asiento.

        dvTableDetalle.MappingName = "dtDetalle"

        'Esta tabla tendra mas de un color.
        dvTableDetalle.AlternatingBackColor = Color.LightGray
        dvTableDetalle.AllowSorting = False
        dvTableDetalle.ReadOnly = True

        'LIN
        'Crea la primera columna del DataGridTextBoxColumn con el nombre del item.
        txtColumn = New DataGridTextBoxColumn
        txtColumn.MappingName = dtDetalle.Columns("LIN").ColumnName
        txtColumn.HeaderText = "Nº"
        txtColumn.Width = 30
        dvTableDetalle.GridColumnStyles.Add(txtColumn)

        'NROFACTURA
        txtColumn = New DataGridTextBoxColumn
        txtColumn.MappingName = dtDetalle.Columns("NROFACTURA").ColumnName
        txtColumn.HeaderText = "NroFactura"
        txtColumn.Width = 70
        dvTableDetalle.GridColumnStyles.Add(txtColumn)

        'NRORECIBO
        txtColumn = New DataGridTextBoxColumn
        txtColumn.MappingName = dtDetalle.Columns("NRORECIBO").ColumnName
        txtColumn.HeaderText = "NroRecibo"
        txtColumn.Width = 70
        dvTableDetalle.GridColumnStyles.Add(txtColumn)

        'SOCIO
        txtColumn = New DataGridTextBoxColumn
        txtColumn.MappingName = dtDetalle.Columns("SOCIO").ColumnName
        txtColumn.HeaderText = "Socio"
        txtColumn.Width = 60
        dvTableDetalle.GridColumnStyles.Add(txtColumn)

        'APELLIDO_Y_NOMBRE
        txtColumn = New DataGridTextBoxColumn
        txtColumn.MappingName = dtDetalle.Columns("APELLIDO_Y_NOMBRE").ColumnName
        txtColumn.HeaderText = "Apellido_Y_Nombre"
        txtColumn.Width = 150
        dvTableDetalle.GridColumnStyles.Add(txtColumn)

        'CONCEPTO
        txtColumn = New DataGridTextBoxColumn
        txtColumn.MappingName = dtDetalle.Columns("CONCEPTO").ColumnName
        txtColumn.HeaderText = "Concepto"
        txtColumn.Width = 80
        dvTableDetalle.GridColumnStyles.Add(txtColumn)

        'DESCRIPCION
        txtColumn = New DataGridTextBoxColumn
        txtColumn.MappingName = dtDetalle.Columns("DESCRIPCION").ColumnName
        txtColumn.HeaderText = "Descripcion"
        txtColumn.Width = 160
        dvTableDetalle.GridColumnStyles.Add(txtColumn)

        'IMPORTE
        txtColumn = New DataGridTextBoxColumn
        txtColumn.MappingName = dtDetalle.Columns("IMPORTE").ColumnName
        txtColumn.HeaderText = "Importe"
        txtColumn.Width = 80
        dvTableDetalle.GridColumnStyles.Add(txtColumn)

        'NROPRES
        txtColumn = New DataGridTextBoxColumn
        txtColumn.MappingName = dtDetalle.Columns("NROPRES").ColumnName
        txtColumn.HeaderText = "Nro.Pres."
        txtColumn.Width = 60
        dvTableDetalle.GridColumnStyles.Add(txtColumn)

        'CAPITAL
        txtColumn = New DataGridTextBoxColumn
        txtColumn.MappingName = dtDetalle.Columns("CAPITAL").ColumnName
        txtColumn.HeaderText = "Capital"
        txtColumn.Width = 60
        dvTableDetalle.GridColumnStyles.Add(txtColumn)

        'INTERES
        txtColumn = New DataGridTextBoxColumn
        txtColumn.MappingName = dtDetalle.Columns("INTERES").ColumnName
        txtColumn.HeaderText = "Interés"
        txtColumn.Width = 60
        dvTableDetalle.GridColumnStyles.Add(txtColumn)

        'SEGURO
        txtColumn = New DataGridTextBoxColumn
        txtColumn.MappingName = dtDetalle.Columns("SEGURO").ColumnName
        txtColumn.HeaderText = "Seguro"
        txtColumn.Width = 60
        dvTableDetalle.GridColumnStyles.Add(txtColumn)

        'OBSERVACION
        txtColumn = New DataGridTextBoxColumn
        txtColumn.MappingName = dtDetalle.Columns("OBSERVACION").ColumnName
        txtColumn.HeaderText = "Observacion"
        txtColumn.Width = 190
        dvTableDetalle.GridColumnStyles.Add(txtColumn)

        'CUOTA
        txtColumn = New DataGridTextBoxColumn
        txtColumn.MappingName = dtDetalle.Columns("CUOTA").ColumnName
        txtColumn.HeaderText = "Cuota"
        txtColumn.Width = 0
        dvTableDetalle.GridColumnStyles.Add(txtColumn)

        dvTableDetalle.SelectionBackColor = Color.PaleGreen
        dvTableDetalle.HeaderBackColor = BottomRightColor.Color

        dgDetalle.ReadOnly = True
        dgDetalle.TableStyles.Clear()
        dgDetalle.TableStyles.Add(dvTableDetalle)

    End Sub

    Private Sub Generar()
        'Selecciona el Valor
        Dim comprobante As String = Principal.funcion.ExecuteScalar("SELECT CODCOMPROBANTE FROM TIPOCOMPROBANTE WHERE CODCOMPROBANTE = 6")
        comprobanteFactura = Principal.funcion.Descripcion_Tabla("ISNULL(COMPROBANTEFACTURA, 0)", "PRESTAMOCONFIGURACION", "CODEMPRESA", Principal.EmpCodigo, Principal.EmpCodigo)
        comprobanteRecibo = Principal.funcion.Descripcion_Tabla("ISNULL(COMPROBANTERECIBO, 0)", "PRESTAMOCONFIGURACION", "CODEMPRESA", Principal.EmpCodigo, Principal.EmpCodigo)
        Dim numComprobante As String = Principal.funcion.Descripcion_Tabla("ULTIMO", "DETPC", "CODSUCURSAL = " & Principal.SucCodigo & " AND CODCOMPROBANTE = " & comprobante & " AND IP", Principal.IpMaquina, Principal.EmpCodigo)
        numComprobante = Val(numComprobante) + 1
        Dim numInterno As Long = 0
        numInterno = sentFuncion.Validar_Tabla("CODINGRESO", "PRESTAMOCAJAINGRESOCAB", "NUMINGRESO", numComprobante, Principal.EmpCodigo & " AND CODCOMPROBANTE = " & comprobante & " ")
        If numInterno <> 0 Then
            MsgBox("Comprobante ya Existe...!!!", 16, "Pagos")
            btnGrabarImprimir.Enabled = False
            Exit Sub
        Else
            btnGrabarImprimir.Enabled = True
            If (sentPagoAutomaticoCaja.Insertar(Principal.SucCodigo, Label19.Tag, Val(Label20.Tag), Principal.IpMaquina, Principal.NroSucursal, txtPrimerNroRecibo.Text, txtPrimerNroRecibo.Text, txtFecha.FechaCadena, dtDetalle, TxtMoneda18.TxtMonedaBase, (txtDesdeSocio.Tag), (txtHastaSocio.Tag), Principal.UsuCodigo, txtfechaproceso.FechaCadena, Principal.EmpCodigo, TextBox1.Text)) Then
                Principal.Mensaje("Registro Generó Correctamente", Nothing)
                If Val(dtDetalle.Rows.Count) > 0 Then
                    If MsgBox("¿Desea imprimir la Factura?", MsgBoxStyle.YesNo Or MsgBoxStyle.Question, "Ingreso") = MsgBoxResult.Yes Then
                        Dim codCabeceraFact As String
                        Dim codCabeceraFact1 As String
                        Dim txtNumFact As String
                        Dim txtNumFact1 As String
                        Dim _cbo As String = ""
                        Dim _cbo1 As String = ""
                        For i = 0 To dtDetalle.Rows.Count - 1
                            txtNumFact = dtDetalle.Rows(i).Item("NROFACTURA")
                            codCabeceraFact = Principal.funcion.ExecuteScalar(" SELECT " & vbNewLine & _
                                                                              " RTRIM(V.CODINGRESO) AS DESCRIPCION " & vbNewLine & _
                                                                              " FROM PRESTAMOVENTAS V " & vbNewLine & _
                                                                              " INNER JOIN PRESTAMOCAJAINGRESOCAB PC ON V.CODINGRESO = PC.CODINGRESO " & vbNewLine & _
                                                                              " WHERE RTRIM(NUMINGRESO) = '" & txtNumFact.Trim & "' AND V.CODEMPRESA = " & Principal.EmpCodigo & _
                                                                              " AND YEAR(PC.FECHAPROCESO) = YEAR(GETDATE())")
                            If codCabeceraFact Is Nothing Then

                            Else
                                If codCabeceraFact <> _cbo Then
                                    ImprimirComprobante(codCabeceraFact)
                                    _cbo = codCabeceraFact
                                End If
                            End If

                            txtNumFact1 = dtDetalle.Rows(i).Item("NRORECIBO")
                            codCabeceraFact1 = Principal.funcion.ExecuteScalar(" SELECT " & vbNewLine & _
                                                                              " RTRIM(V.CODINGRESO) AS DESCRIPCION " & vbNewLine & _
                                                                              " FROM PRESTAMOVENTAS V " & vbNewLine & _
                                                                              " INNER JOIN PRESTAMOCAJAINGRESOCAB PC ON V.CODINGRESO = PC.CODINGRESO " & vbNewLine & _
                                                                              " WHERE RTRIM(NUMINGRESO) = '" & txtNumFact1.Trim & "' AND V.CODEMPRESA = " & Principal.EmpCodigo & _
                                                                              " AND YEAR(PC.FECHAPROCESO) = YEAR(GETDATE())")
                            If codCabeceraFact1 Is Nothing Then

                            Else
                                If codCabeceraFact1 <> _cbo1 Then
                                    ImprimirComprobanteRecibo(codCabeceraFact1)
                                    _cbo1 = codCabeceraFact1
                                End If
                            End If
                        Next
                    End If
                End If

                dtDetalle.Rows.Clear()
                Limpiar()
                txtDesdeSocio.Focus()
            Else
                Principal.Mensaje("El registro no se ha Generado", Nothing)
                btnGrabarImprimir.Enabled = True
                Exit Sub
            End If
            btnGrabarImprimir.Enabled = True
        End If
    End Sub

    Private Sub ImprimirComprobante(ByVal txtPrimerNro As String)
        If nomImpresora = "" Then
            Try
                nomImpresora = Principal.funcion.Descripcion_Tabla("IMPRESORA", "DETPC", "CODSUCURSAL = " & Principal.SucCodigo & " AND CODCOMPROBANTE = " & comprobanteFactura & " AND IP", Principal.IpMaquina, Principal.EmpCodigo)
            Catch
            End Try
        End If
        If nomImpresora = "" Then
            Principal.Mensaje("No ha seleccionado una impresora", Nothing)
            Exit Sub
        Else
            Me.Impfactura(nomImpresora, txtPrimerNro)
        End If
    End Sub

    Private Sub ImprimirComprobanteRecibo(ByVal txtPrimerNro As String)
        If nomImpresoraRecibo = "" Then
            Try
                nomImpresoraRecibo = Principal.funcion.Descripcion_Tabla("IMPRESORA", "DETPC", "CODSUCURSAL = " & Principal.SucCodigo & " AND CODCOMPROBANTE = " & comprobanteRecibo & " AND IP", Principal.IpMaquina, Principal.EmpCodigo)
            Catch
            End Try
        End If
        If nomImpresoraRecibo = "" Then
            Principal.Mensaje("No ha seleccionado una impresora", Nothing)
            Exit Sub
        Else
            Me.ImpRecibo(nomImpresoraRecibo, txtPrimerNro)
        End If
    End Sub

    Public Sub Impfactura(ByVal nomImpresora As String, ByVal txtPrimerNro As String)
        Dim EntornoAplicacion As String
        Dim Sis As New Funcion.Sistema
        Dim Report As New TalnoTec.Informes

        EntornoAplicacion = Sis.AppPath(False)
        Try
            Dim ultCar As String = EntornoAplicacion.Substring(EntornoAplicacion.Length - 3, 3)
            If ultCar = "bin" Then
                EntornoAplicacion = EntornoAplicacion.Substring(0, EntornoAplicacion.Length - 4)
            End If
        Finally
        End Try
        reporte = New Reportes.impFacturaCaja
        EntornoAplicacion += "\DsBalance.xsd"
        reporte.SetDataSource(Report.impFacturaCajaIngreso(EntornoAplicacion, Principal.EmpCodigo, Principal.EmpDescripcion, Principal.SucCodigo, Principal.SucDescripcion, CType(txtPrimerNro, Long), canDecimales))
        reporte.PrintOptions.PrinterName = nomImpresora
        reporte.PrintToPrinter(1, False, 0, 0)
    End Sub

    Public Sub ImpRecibo(ByVal nomImpresora As String, ByVal txtPrimerNro As String)
        Dim EntornoAplicacion As String
        Dim Sis As New Funcion.Sistema
        Dim Report As New TalnoTec.Informes

        EntornoAplicacion = Sis.AppPath(False)
        Try
            Dim ultCar As String = EntornoAplicacion.Substring(EntornoAplicacion.Length - 3, 3)
            If ultCar = "bin" Then
                EntornoAplicacion = EntornoAplicacion.Substring(0, EntornoAplicacion.Length - 4)
            End If
        Finally
        End Try
        reporte = New Reportes.impReciboCaja
        EntornoAplicacion += "\DsBalance.xsd"
        reporte.SetDataSource(Report.impRecibo(EntornoAplicacion, Principal.EmpCodigo, Principal.EmpDescripcion, Principal.SucCodigo, Principal.SucDescripcion, CType(txtPrimerNro, Long), canDecimales))
        reporte.PrintOptions.PrinterName = nomImpresora
        reporte.PrintToPrinter(1, False, 0, 0)
    End Sub

    Private Sub TextBox2_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txtHastaSocio.KeyPress
        Dim a As Short
        a = Asc(e.KeyChar)

        If a = 13 Then
            txtFecha.Focus()
        End If
        If a = 42 Then
            Buscar_Tabla("PRESTAMOCLIENTE", "RTRIM(APELLIDO)+ ', '+ RTRIM(NOMBRE)", "CODCLIENTE", "NUMCLIENTE", "Buscar Socio", "", "", "", "", "", "", "", "", "", "", "", "")
            If Campo_clave_tablas <> "0" Then
                txtHastaSocio.Tag = Campo_clave_tablas
                txtHastaSocio.Text = Campo_numero_tablas
                lblHastaSocio.Text = Campo_descripcion_tablas
            End If
            e.Handled = True
        End If
        If a = 0 Then
            e.Handled = True
        End If
    End Sub

    Private Sub TextBox3_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txtDesdeNivel.KeyPress
        Dim a As Short
        a = Asc(e.KeyChar)

        If a = 13 Then
            txtHastaNivel.Focus()
        End If
        If a = 42 Then
            Buscar_Tabla("CARGO", "DESCARGO", "CODCARGO", "NUMCARGO", "Buscar Cargo", "", "", "", "", "", "", "", "", "", "", "", "")
            If Campo_clave_tablas <> "0" Then
                txtDesdeNivel.Tag = Campo_clave_tablas
                txtDesdeNivel.Text = Campo_numero_tablas
                lblDesdeNivel.Text = Campo_descripcion_tablas
            End If
            e.Handled = True
        End If
        If a = 0 Then
            e.Handled = True
        End If
    End Sub

    Private Sub TextBox4_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txtHastaNivel.KeyPress
        Dim a As Short
        a = Asc(e.KeyChar)

        If a = 13 Then
            txtPrimerNroRecibo.Focus()
        End If
        If a = 42 Then
            Buscar_Tabla("CARGO", "DESCARGO", "CODCARGO", "NUMCARGO", "Buscar Socio", "", "", "", "", "", "", "", "", "", "", "", "")
            If Campo_clave_tablas <> "0" Then
                txtHastaNivel.Tag = Campo_clave_tablas
                txtHastaNivel.Text = Campo_numero_tablas
                lblHastaNivel.Text = Campo_descripcion_tablas
            End If
            e.Handled = True
        End If
        If a = 0 Then
            e.Handled = True
        End If
    End Sub

    Private Sub TextBox2_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles txtHastaSocio.KeyDown
        Select Case e.KeyCode
            Case Keys.Up
                txtDesdeSocio.Focus()
            Case Keys.Down
                txtFecha.Focus()
        End Select
    End Sub

    Private Sub TextBox3_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles txtDesdeNivel.KeyDown
        Select Case e.KeyCode
            Case Keys.Up
                txtFecha.Focus()
            Case Keys.Down
                txtHastaNivel.Focus()
        End Select
    End Sub

    Private Sub TextBox4_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles txtHastaNivel.KeyDown
        Select Case e.KeyCode
            Case Keys.Up
                txtDesdeNivel.Focus()
            Case Keys.Down
                txtPrimerNroRecibo.Focus()
        End Select
    End Sub

    Private Sub TextBox1_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtDesdeSocio.Validated
        Principal.Mensaje(Principal.funcion.descripcion_rango(txtDesdeSocio, lblDesdeSocio, "NUMCLIENTE", "PRESTAMOCLIENTE", "RTRIM(APELLIDO)+ ', '+ RTRIM(NOMBRE)", Principal.EmpCodigo), Nothing)
        txtDesdeSocio.Tag = Principal.funcion.ExecuteScalar("select isnull(CODCLIENTE, 0) from PRESTAMOCLIENTE where NUMCLIENTE = '" & txtDesdeSocio.Text.Trim.Replace("'", "''") & "'")
    End Sub

    Private Sub TextBox2_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtHastaSocio.Validated
        Principal.Mensaje(Principal.funcion.descripcion_rango(txtHastaSocio, lblHastaSocio, "NUMCLIENTE", "PRESTAMOCLIENTE", "RTRIM(APELLIDO)+ ', '+ RTRIM(NOMBRE)", Principal.EmpCodigo), Nothing)
        txtHastaSocio.Tag = Principal.funcion.ExecuteScalar("select isnull(CODCLIENTE, 0) from PRESTAMOCLIENTE where NUMCLIENTE = '" & txtHastaSocio.Text.Trim.Replace("'", "''") & "'")
    End Sub

    Private Sub TextBox3_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtDesdeNivel.Validated
        Principal.Mensaje(Principal.funcion.descripcion_rango(txtDesdeNivel, lblDesdeNivel, "NUMCARGO", "CARGO", "DESCARGO", Principal.EmpCodigo), Nothing)
        txtDesdeNivel.Tag = Principal.funcion.ExecuteScalar("select isnull(CODCARGO, 0) from CARGO where NUMCARGO = '" & txtDesdeNivel.Text.Trim.Replace("'", "''") & "'")
    End Sub

    Private Sub TextBox4_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtHastaNivel.Validated
        Principal.Mensaje(Principal.funcion.descripcion_rango(txtHastaNivel, lblHastaNivel, "NUMCARGO", "CARGO", "DESCARGO", Principal.EmpCodigo), Nothing)
        txtHastaNivel.Tag = Principal.funcion.ExecuteScalar("select isnull(CODCARGO, 0) from CARGO where NUMCARGO = '" & txtHastaNivel.Text.Trim.Replace("'", "''") & "'")

        Dim numInterno As Long = 0
        Dim numInterno1 As Long = 0
        Dim comprobante As String = Principal.funcion.ExecuteScalar("SELECT CODCOMPROBANTE FROM TIPOCOMPROBANTE WHERE CODCOMPROBANTE = 6")
        Dim comprobante1 As String = Principal.funcion.ExecuteScalar("SELECT CODCOMPROBANTE FROM TIPOCOMPROBANTE WHERE CODCOMPROBANTE = 1")

        Dim strUltNumero As String = sentPagoAutomaticoCaja.UltimoNumero(Principal.SucCodigo, Principal.IpMaquina, comprobante, Principal.EmpCodigo)
        Dim strUltNumero1 As String = sentPagoAutomaticoCaja.UltimoNumero(Principal.SucCodigo, Principal.IpMaquina, comprobante1, Principal.EmpCodigo)

        If strUltNumero = "" Then
            Principal.Mensaje("Debe definir el rango de comprobante", WinPopup1)
            txtHastaNivel.Text = ""
            txtDesdeNivel.Text = ""
            txtHastaNivel.Focus()
            Exit Sub
        Else
            txtPrimerNroRecibo.Text = Val(strUltNumero) + 1
        End If

        If strUltNumero1 = "" Then
            Principal.Mensaje("Debe definir el rango de comprobante", WinPopup1)
            txtHastaNivel.Text = ""
            txtDesdeNivel.Text = ""
            txtHastaNivel.Focus()
            Exit Sub
        Else
            TextBox1.Text = Val(strUltNumero1) + 1
        End If

        numInterno = 0
        numInterno = sentFuncion.Validar_Tabla("CODINGRESO", "PRESTAMOCAJAINGRESOCAB", "NUMINGRESO", txtPrimerNroRecibo.Text, Principal.EmpCodigo & " AND CODCOMPROBANTE = " & comprobante & " ")
        If numInterno <> 0 Then
            MsgBox("Comprobante ya Existe..!!!", 16, "Pagos")
            txtPrimerNroRecibo.Focus()
        End If
        Dim serieComprobante As String = Principal.funcion.ExecuteScalar("SELECT ISNULL(MAX(SERIECOMPROBANTE), '') FROM DETPC WHERE IP = '" & Principal.IpMaquina & "' AND CODEMPRESA = " & Principal.EmpCodigo & " AND CODSUCURSAL = " & Principal.SucCodigo & " AND CODCOMPROBANTE = " & comprobante1)
        serieComprobante = Trim(serieComprobante)
        If serieComprobante = "" Then
            Principal.Mensaje("No se configuró la SERIECOMPROBANTE para el RECIBO en Rango de Comprobantes.", Nothing)
        End If
        numInterno1 = 0
        numInterno1 = sentFuncion.Validar_Tabla("CODINGRESO", "PRESTAMOCAJAINGRESOCAB", "NUMINGRESO", TextBox1.Text, Principal.EmpCodigo & " AND CODCOMPROBANTE = " & comprobante1 & " AND SERIECOMPROBANTE = '" & serieComprobante & "' ")
        If numInterno1 <> 0 Then
            MsgBox("Comprobante recibo ya Existe..!!!", 16, "Pagos")
            TextBox1.Focus()
        End If

    End Sub

    Private Sub cmdGenerar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnGrabarImprimir.Click
        If Validaciones() = True Then
            If Val(dtDetalle.Rows.Count) = 0 Then
                Principal.Mensaje("No se procesó ningún Registro", WinPopup1)
                btnProcesar.Focus()
                Exit Sub
            Else
                btnGrabarImprimir.Enabled = False
                If MsgBox("¿Desea generar los pagos?", MsgBoxStyle.YesNo Or MsgBoxStyle.Question, "Ingreso") = MsgBoxResult.Yes Then
                    Generar()
                Else
                    btnGrabarImprimir.Enabled = True
                End If
            End If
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
        dtDetalle.Rows.Clear()
        Limpiar()
        Me.Close()
    End Sub

    Public Function Validaciones() As Boolean
        If txtDesdeSocio.Text.Trim.Length = 0 OrElse Val(txtDesdeSocio.Text) = 0 Then
            Principal.Mensaje("Ingrese Desde Socio....", Nothing)
            txtDesdeSocio.Focus()
            Return False
        End If

        If txtHastaSocio.Text.Trim.Length = 0 OrElse Val(txtHastaSocio.Text) = 0 Then
            Principal.Mensaje("Ingrese Hasta Socio....", Nothing)
            txtHastaSocio.Focus()
            Return False
        End If

        If txtFecha.Text.Trim.Length = 0 Then
            Principal.Mensaje("Ingrese Fecha de movimiento....", Nothing)
            txtFecha.Focus()
            Return False
        End If

        If txtfechaproceso.Text.Trim.Length = 0 Then
            Principal.Mensaje("Ingrese Fecha de proceso....", Nothing)
            txtfechaproceso.Focus()
            Return False
        End If

        If txtDesdeNivel.Text.Trim.Length = 0 Or txtDesdeNivel.Tag = 0 Then
            Principal.Mensaje("Ingrese Desde Nivel....", Nothing)
            txtDesdeNivel.Focus()
            Return False
        End If

        If txtHastaNivel.Text.Trim.Length = 0 Or txtHastaNivel.Tag = 0 Then
            Principal.Mensaje("Ingrese Hasta Nivel....", Nothing)
            txtHastaNivel.Focus()
            Return False
        End If


        Return True
    End Function

    Private Sub TextBox5_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txtPrimerNroRecibo.KeyPress
        Dim a As Short
        a = Asc(e.KeyChar)
        If InStr(StringCadena, Chr(a)) = 0 Then
            a = 0
        Else
            If a = 13 Then
                TextBox1.Focus()
            End If
        End If
        If a = 0 Then
            e.Handled = True
        End If
    End Sub

    Private Sub TextBox5_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtPrimerNroRecibo.Validated
        Dim numInterno As Long = 0
        Dim comprobante As String = Principal.funcion.ExecuteScalar("SELECT CODCOMPROBANTE FROM TIPOCOMPROBANTE WHERE CODCOMPROBANTE = 6")

        numInterno = sentFuncion.Validar_Tabla("CODINGRESO", "PRESTAMOCAJAINGRESOCAB", "NUMINGRESO", txtPrimerNroRecibo.Text, Principal.EmpCodigo & " AND CODCOMPROBANTE = " & comprobante & " ")
        If numInterno <> 0 Then
            MsgBox("Comprobante ya Existe..!!!", 16, "Pagos")
            txtPrimerNroRecibo.Focus()
        End If

    End Sub


    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnProcesar.Click
        If Validaciones() = False Then
            dtDetalle.Rows.Clear()
            dgDetalle.TableStyles.Clear()
            dgDetalle.DataSource = Nothing
            Exit Sub
        End If
        Procesar()
    End Sub

    Private Sub Procesar()
        Try
            dtDetalle.Rows.Clear()
            MakeDatasetDetalle_Procesar(txtDesdeSocio.Text, txtHastaSocio.Text, CInt(txtDesdeNivel.Tag), CInt(txtHastaNivel.Tag), txtFecha.Text, txtPrimerNroRecibo.Text, TextBox1.Text)
            MakeStyleDetalle()
            If dtDetalle.Rows.Count <> 0 Then
                dgDetalle.DataSource = dtDetalle
                Dim cel As New DataGridCell(dtDetalle.Rows.Count - 1, 0)
                dgDetalle.CurrentCell = cel
            Else
                dgDetalle.TableStyles.Clear()
                dgDetalle.DataSource = Nothing
            End If
            Principal.Mensaje("Recibos generados...", Nothing)
            txtTotalImporte.Text = ""

        Catch ex As Exception
            MsgBox(ex.ToString)
        End Try
        dgDetalle.Visible = False
        btnDetallePagos.Focus()
    End Sub


    Private Sub MakeDatasetDetalle_Procesar(ByVal _codclienteDesde As String, ByVal _codclienteHasta As String, ByVal _codcargoDesde As Integer, ByVal _codcargoHasta As Integer, ByVal _fechaMovimiento As String, ByVal _DesdePrimerNumero As Integer, ByVal _DesdePrimerNumeroRecibo As Integer)
        Dim mes As String
        Dim ano As String

        Dim Abd As New BD.ABD
        Dim CnString As String = ""
        Dim Cn As New SqlClient.SqlConnection
        Dim Cm As New SqlClient.SqlCommand
        Dim dr As SqlClient.SqlDataReader
        Dim dtDetalle2 As New DataTable
        Dim fechamov As DateTime

        mes = DateTime.Parse(_fechaMovimiento).Month
        ano = DateTime.Parse(_fechaMovimiento).Year

        Dim ULTIMOPAGO As Long = 0

        Dim Newfecha2 As DateTime

        Dim _Importe As Decimal = 0

        If Not dtDetalle.Columns.Contains("IMPORTE_RECIBO") Then
            dtDetalle.Columns.Add("IMPORTE_RECIBO", GetType(Decimal))
        End If

        If Not dtDetalle.Columns.Contains("IMPORTE_FACTURA") Then
            dtDetalle.Columns.Add("IMPORTE_FACTURA", GetType(Decimal))
        End If

        Dim FechaProceso As Date = CDate(Fecha3.FechaCadena)

        Try
            Dim CodigoCliente As Integer
            Dim Moratorio As Decimal
            Dim _ct1 As String
            Dim cuotaNo As String
            Dim numCuota As Decimal
            Dim tipoPres As String
            Dim AmortiActual As Decimal
            Dim AmortiActual1 As Decimal
            Dim SalAmorti1Normal As Decimal
            Dim SalAmorti1Emer As Decimal
            Dim SaldoAmortiNormal As Decimal
            Dim SaldoAmortiEmer As Decimal
            Dim SaldoCapitalNormal As Decimal
            Dim SaldoCapitalEmer As Decimal
            Dim CapitalReal As Decimal
            Dim Amortirestante As Decimal
            Dim InteresReal As Decimal
            Dim SeguroReal As Decimal
            Dim IntMora As Decimal
            Dim IntSeg As Decimal
            Dim porcInteres As Decimal
            Dim porcSeguro As Decimal
            Dim numPrestamo As Decimal
            Dim codPrestamo As Integer
            Dim codTipoPrestamo As String
            Dim cantcuotasnormal1 As Integer
            Dim cantcuotasemer1 As Integer

            '22/04/2019 - se modifica la consulta
            CnString = " SELECT " & vbNewLine _
                    & " CL.CODCLIENTE, RTRIM(CL.NUMCLIENTE) AS NUMCLIENTE, LTRIM(RTRIM(CL.APELLIDO)+ ' ' + RTRIM(CL.NOMBRE)) AS CLIENTE, " & vbNewLine _
                    & " ISNULL((SELECT TOP 1 ISNULL(LTRIM(RTRIM(CAST((PD.NUMCUOTA)AS VARCHAR))+ '/' + RTRIM(CAST((PC.PLAZO) AS VARCHAR))), 0) AS CLIENTE " & vbNewLine _
                    & " FROM PRESTAMODETALLE PD INNER JOIN PRESTAMOCABECERA PC ON PD.CODPRESTAMO = PC.CODPRESTAMO WHERE PC.SALDOCAPITAL > 0 and  PD.SALDOAMORTI > 0 " _
                    & " AND PD.CODPRESTAMO IN (SELECT CODPRESTAMO FROM PRESTAMOCABECERA PC WHERE  PC.CODCLIENTE = CL.CODCLIENTE AND CODTIPOPRESTAMO = 1)) , 0) AS Cuota_Normal, " & vbNewLine _
                    & " ISNULL((SELECT TOP 1 ISNULL(LTRIM(RTRIM(CAST((PD.NUMCUOTA)AS VARCHAR))+ '/' + RTRIM(CAST((PC.PLAZO) AS VARCHAR))), 0) AS CLIENTE " & vbNewLine _
                    & " FROM PRESTAMODETALLE PD INNER JOIN PRESTAMOCABECERA PC ON PD.CODPRESTAMO = PC.CODPRESTAMO WHERE  PC.SALDOCAPITAL > 0 and PD.SALDOAMORTI > 0 " _
                    & " AND PD.CODPRESTAMO IN (SELECT CODPRESTAMO FROM PRESTAMOCABECERA PC WHERE  PC.CODCLIENTE = CL.CODCLIENTE AND CODTIPOPRESTAMO = 4)) , 0) AS Cuota_Emer, " & vbNewLine _
                    & " ISNULL((SELECT ISNULL(SUM(PD.SALDOINTERES), 0) FROM PRESTAMODETALLE PD WHERE SALDOAMORTI > 0 AND CAST(PD.FECHAVCTO AS DATE) = @FechaMovimiento " _
                    & " AND PD.CODPRESTAMO IN (SELECT CODPRESTAMO FROM PRESTAMOCABECERA PC WHERE  PC.CODCLIENTE = CL.CODCLIENTE AND CODTIPOPRESTAMO = 1) ) , 0) AS SALDOINTERES_NORMAL, " & vbNewLine _
                    & " ISNULL((SELECT ISNULL(SUM(PD.SALDOSEGURO), 0) FROM PRESTAMODETALLE PD WHERE SALDOAMORTI > 0 AND CAST(PD.FECHAVCTO AS DATE) = @FechaMovimiento AND " _
                    & " PD.CODPRESTAMO IN (SELECT CODPRESTAMO FROM PRESTAMOCABECERA PC WHERE  PC.CODCLIENTE = CL.CODCLIENTE AND CODTIPOPRESTAMO = 1) ) , 0) AS SALDOSEGURO_NORMAL, " & vbNewLine _
                    & " ISNULL((SELECT ISNULL(SUM(SALDOAMORTI), 0) FROM PRESTAMODETALLE PD WHERE SALDOAMORTI > 0 AND CAST(PD.FECHAVCTO AS DATE) = @FechaMovimiento AND " _
                    & " PD.CODPRESTAMO IN (SELECT CODPRESTAMO FROM PRESTAMOCABECERA PC WHERE  PC.CODCLIENTE = CL.CODCLIENTE AND CODTIPOPRESTAMO = 1) ) , 0) AS SALDOAMORTI_NORMAL, " & vbNewLine _
                    & " ISNULL((SELECT ISNULL(SUM(PD.SALDOINTERES), 0) FROM PRESTAMODETALLE PD WHERE SALDOAMORTI > 0 AND CAST(PD.FECHAVCTO AS DATE) = @FechaMovimiento AND " _
                    & " PD.CODPRESTAMO IN (SELECT CODPRESTAMO FROM PRESTAMOCABECERA PC WHERE  PC.CODCLIENTE = CL.CODCLIENTE AND CODTIPOPRESTAMO = 4) ) , 0) AS SALDOINTERES_Emer, " & vbNewLine _
                    & " ISNULL((SELECT ISNULL(SUM(PD.SALDOSEGURO), 0) FROM PRESTAMODETALLE PD WHERE SALDOAMORTI > 0 AND CAST(PD.FECHAVCTO AS DATE) = @FechaMovimiento AND " _
                    & " PD.CODPRESTAMO IN (SELECT CODPRESTAMO FROM PRESTAMOCABECERA PC WHERE  PC.CODCLIENTE = CL.CODCLIENTE AND CODTIPOPRESTAMO = 4) ) , 0) AS SALDOSEGURO_Emer, " & vbNewLine _
                    & " ISNULL((SELECT ISNULL(SUM(SALDOAMORTI), 0) FROM PRESTAMODETALLE PD WHERE SALDOAMORTI > 0 AND CAST(PD.FECHAVCTO AS DATE) = @FechaMovimiento AND " _
                    & " PD.CODPRESTAMO IN (SELECT CODPRESTAMO FROM PRESTAMOCABECERA PC WHERE  PC.CODCLIENTE = CL.CODCLIENTE AND CODTIPOPRESTAMO = 4) ) , 0) AS SALDOAMORTI_Emer, " & vbNewLine _
                    & " ISNULL((SELECT TOP 1 ISNULL(A.SALDO, 0) FROM APORTE A WHERE A.FECHAPAGO IS NULL AND A.CODCLIENTE = CL.CODCLIENTE AND CAST(FECHAMOVIMIENTO AS DATE) <= @FechaMovimiento ORDER BY A.FECHAMOVIMIENTO DESC), 0) AS APORTE " & vbNewLine _
                    & " FROM PRESTAMOCLIENTE CL " & vbNewLine _
                    & " INNER JOIN APORTE A ON CL.CODCLIENTE = A.CODCLIENTE " & vbNewLine _
                    & " WHERE CL.CODCARGO >= " & _codcargoDesde & " AND CL.CODCARGO <= " & _codcargoHasta _
                    & " " & vbNewLine _
                    & " AND CAST(CL.NUMCLIENTE AS NUMERIC) >= @DesdeSocio AND CAST(CL.NUMCLIENTE AS NUMERIC) <= @HastaSocio " & vbNewLine _
                    & " AND ACTIVO = 1 AND A.SALDO > 0 " & vbNewLine _
                    & " GROUP BY CL.CODCLIENTE, CL.NUMCLIENTE, CL.NOMBRE, CL.APELLIDO " & vbNewLine _
                    & " /*ORDER BY CODCLIENTE*/ --XY: se comenta este ORDER para ordenar por CodigoCliente " & vbNewLine _
                    & " /*ORDER BY NUMCLIENTE*/ --10/04/2019 - XY: se ordena por CodigoCliente " & vbNewLine _
                    & " ORDER BY CAST(CL.NUMCLIENTE AS NUMERIC) --26/04/2019 - XY: para ordenar por el código de forma ascendente"

            Dim j As Integer
            Dim k As Integer
            Abd.Abrir(Cn)

            Cm.Connection = Cn
            Cm.CommandTimeout = 999999999
            Cm.CommandText = CnString
            Cm.Parameters.AddWithValue("@FechaMovimiento", _fechaMovimiento)
            Cm.Parameters.AddWithValue("@DesdeSocio", _codclienteDesde)
            Cm.Parameters.AddWithValue("@HastaSocio", _codclienteHasta)
            dr = Cm.ExecuteReader()

            i = 1
            j = _DesdePrimerNumero
            k = _DesdePrimerNumeroRecibo
            While dr.Read
                If dr("APORTE") > 0 Then
                    newRow = dtDetalle.NewRow
                    'El aporte solo se registra en el detalle
                    newRow("LIN") = i
                    newRow("NROFACTURA") = ""
                    newRow("NRORECIBO") = ""
                    dtDetalle.Rows.Add(newRow)
                    dtDetalle.Rows(i - 1)("SOCIO") = dr("NUMCLIENTE")
                    dtDetalle.Rows(i - 1)("APELLIDO_Y_NOMBRE") = dr("CLIENTE")
                    dtDetalle.Rows(i - 1)("IMPORTE") = dr("APORTE")
                    dtDetalle.Rows(i - 1)("CONCEPTO") = "2"
                    dtDetalle.Rows(i - 1)("DESCRIPCION") = "APORTE"
                    dtDetalle.Rows(i - 1)("IMPORTE") = Math.Round(dr("APORTE"))
                    dtDetalle.Rows(i - 1)("IMPORTE_RECIBO") = Math.Round(CDec(dr("APORTE")))
                    dtDetalle.Rows(i - 1)("IMPORTE_FACTURA") = 0
                    dtDetalle.Rows(i - 1)("CAPITAL") = 0
                    dtDetalle.Rows(i - 1)("SEGURO") = 0
                    dtDetalle.Rows(i - 1)("INTERES") = 0
                    dtDetalle.Rows(i - 1)("NROPRES") = 0
                    dtDetalle.Rows(i - 1)("OBSERVACION") = Now.Year & " APORTE"
                    dtDetalle.Rows(i - 1)("CUOTA") = 0
                    dtDetalle.Rows(i - 1)("CUOTA/PLAZO") = 0
                    dtDetalle.Rows(i - 1)("TIPOPRES") = 0
                    dtDetalle.Rows(i - 1)("CODPRESTAMO") = 0
                    dtDetalle.Rows(i - 1)("CODCLIENTE") = dr("CODCLIENTE")
                    dtDetalle.Rows(i - 1)("CAPITAL1") = 0
                    i += 1
                End If

                Moratorio = 0
                _ct1 = ""
                cuotaNo = ""
                numCuota = 0
                tipoPres = ""
                SalAmorti1Normal = 0
                SaldoAmortiNormal = 0
                InteresReal = 0
                SeguroReal = 0
                porcInteres = 0
                porcSeguro = 0
                AmortiActual = 0
                SaldoCapitalNormal = 0
                AmortiActual1 = 0
                IntMora = 0
                IntSeg = 0
                numPrestamo = 0
                codPrestamo = 0
                SalAmorti1Emer = 0
                SaldoAmortiEmer = 0
                SaldoCapitalEmer = 0
                CodigoCliente = 0

                cantcuotasnormal1 = Principal.funcion.ExecuteScalar(" SELECT COUNT(CODPRESTAMO) from PRESTAMOCABECERA" & _
                                                      " WHERE SALDOCAPITAL > 0 AND CODCLIENTE = '" & dr("CODCLIENTE") & "'" & _
                                                      " AND CODTIPOPRESTAMO = '1'")

                'calculandoNormal

                If cantcuotasnormal1 >= 1 Then
                    dtDetalle2 = Principal.funcion.MakeTableCuotasNormal(_fechaMovimiento, dr("CODCLIENTE"))
                    _ct1 = ""
                    cuotaNo = ""
                    numCuota = 0
                    tipoPres = ""
                    SalAmorti1Normal = 0
                    SaldoAmortiNormal = 0
                    InteresReal = 0
                    SeguroReal = 0
                    porcInteres = 0
                    porcSeguro = 0
                    AmortiActual = 0
                    SaldoCapitalNormal = 0
                    AmortiActual1 = 0
                    numPrestamo = 0
                    codPrestamo = 0
                    codTipoPrestamo = ""
                    CapitalReal = 0
                    Amortirestante = 0
                    For d As Long = 0 To dtDetalle2.Rows.Count - 1
                        _ct1 = dtDetalle2.Rows(d).Item("PLAZO")
                        cuotaNo = dtDetalle2.Rows(d).Item("NUMCUOTA")
                        fechamov = dtDetalle2.Rows(d).Item("FECHAENTREGA")
                        AmortiActual = dtDetalle2.Rows(d).Item("SALDOAMORTI")
                        numPrestamo = dtDetalle2.Rows(d).Item("NUMPRESTAMO")

                        codPrestamo = dtDetalle2.Rows(d).Item("CODPRESTAMO")
                        codTipoPrestamo = dtDetalle2.Rows(d).Item("CODTIPOPRESTAMO")
                        CodigoCliente = dtDetalle2.Rows(d).Item("CODCLIENTE")

                        If CDbl(_ct1) >= 2 Then
                            'Verificamos la ultima fecha del pago del Capital
                            Me.UltimaFecha = Principal.funcion.ExecuteScalar("SELECT ISNULL(MAX(CONVERT(VARCHAR, PC.FECHAINGRESO, 103)), 0) AS FECHA " & vbNewLine _
                                    & " FROM PRESTAMOCAJAINGRESODET PD " & vbNewLine _
                                    & " INNER JOIN PRESTAMOCAJAINGRESOCAB PC ON PD.CODINGRESO = PC.CODINGRESO " & vbNewLine _
                                    & " WHERE  PD.CODCONCEPTO = 1 AND CODCLIENTE = " & CodigoCliente & " AND CODPRESTAMO = " & codPrestamo _
                                    & "  AND PC.FECHAINGRESO = " & vbNewLine _
                                    & " (SELECT MAX(PC2.FECHAINGRESO) " & vbNewLine _
                                    & " FROM PRESTAMOCAJAINGRESOCAB PC2 " & vbNewLine _
                                    & " INNER JOIN PRESTAMOCAJAINGRESODET PD2 ON PC2.CODINGRESO = PD2.CODINGRESO " & vbNewLine _
                                    & " WHERE PC2.CODCLIENTE = " & CodigoCliente & " AND PD2.CODPRESTAMO = " & codPrestamo _
                                    & "  AND CAST(PC2.FECHAINGRESO AS DATETIME) " & vbNewLine _
                                    & " <= CAST('" & _fechaMovimiento & "' AS datetime ))")
                            If UltimaFecha <> "0" Then
                                Newfecha2 = CDate(UltimaFecha)
                            Else
                                ULTIMOPAGO = 1
                                UltimaFecha = UltimaFecha
                            End If
                        End If

                        If CDbl(cuotaNo) = 1 And ULTIMOPAGO = 1 Then
                            Moratorio = DateDiff(DateInterval.Day, fechamov, CDate(_fechaMovimiento))
                        ElseIf CDbl(cuotaNo) = 1 And ULTIMOPAGO = 0 Then
                            Moratorio = DateDiff(DateInterval.Day, Newfecha2, CDate(_fechaMovimiento))
                        End If

                        If CDbl(cuotaNo) >= 2 Then
                            Moratorio = DateDiff(DateInterval.Day, Newfecha2, CDate(_fechaMovimiento))
                        End If


                        If CDate(_fechaMovimiento) <= FechaProceso Then
                            Moratorio = DateDiff(DateInterval.Day, FechaProceso, CDate(_fechaMovimiento))
                        Else
                            Moratorio = DateDiff(DateInterval.Day, FechaProceso, CDate(_fechaMovimiento))
                        End If

                        SaldoCapitalNormal = dtDetalle2.Rows(d).Item("SALDOCAPITAL")
                        AmortiActual1 = SaldoCapitalNormal

                        'Verificamos la cuota actual y ultima forma del calculo 
                        numCuota = dtDetalle2.Rows(d).Item("NUMCUOTA")
                        tipoPres = dtDetalle2.Rows(d).Item("CUOTA") & " "

                        'Obtiene los saldos de capital, interés, seguro actuales
                        SalAmorti1Normal = dtDetalle2.Rows(d).Item("SALDOAMORTI1")
                        SaldoAmortiNormal = dtDetalle2.Rows(d).Item("SALDOAMORTI")
                        porcInteres = dtDetalle2.Rows(d).Item("PORINTERES")
                        porcSeguro = dtDetalle2.Rows(d).Item("PORSEGURO")

                        CapitalReal = dtDetalle2.Rows(d).Item("AMORTI1")

                        '11/07/2006 
                        'Cambio realizado para los Débitos
                        Amortirestante = dtDetalle2.Rows(d).Item("SALDOAMORTI")

                        If CDbl(cuotaNo) = 2 Then
                            AmortiActual1 = AmortiActual1 - CapitalReal
                        End If
                        If CDbl(cuotaNo) >= 3 Then
                            AmortiActual1 = AmortiActual1 - (CapitalReal * (numCuota - 1))
                        End If

                        If CapitalReal <> Amortirestante And Amortirestante <> 0 Then
                            CapitalReal = CapitalReal - Amortirestante
                            AmortiActual1 = AmortiActual1 - CapitalReal
                        End If

                        InteresReal = 0
                        SeguroReal = 0

                        'Tipo de cálculo
                        If dr("SALDOINTERES_NORMAL") > 0 Or (UltimaFecha <> _fechaMovimiento) Then
                            InteresReal = AmortiActual1 * porcInteres / 100 / 30 * Moratorio
                        End If
                        'Tipo de cálculo
                        If dr("SALDOSEGURO_NORMAL") > 0 Or (UltimaFecha <> _fechaMovimiento) Then
                            SeguroReal = AmortiActual1 * porcSeguro / 100 / 30 * Moratorio
                        End If

                        IntMora = Math.Round(InteresReal * 10 / 100)
                        IntSeg = Math.Round(SeguroReal * 10 / 100)

                        InteresReal = Math.Round(InteresReal + (IntMora), Me.canDecimales)
                        SeguroReal = Math.Round(SeguroReal + (IntSeg), Me.canDecimales)

                        SaldoCapitalNormal = Math.Round(InteresReal + SeguroReal + SalAmorti1Normal)
                        newRow = dtDetalle.NewRow
                        newRow("LIN") = i
                        newRow("NROFACTURA") = j
                        newRow("NRORECIBO") = k
                        dtDetalle.Rows.Add(newRow)
                        dtDetalle.Rows(i - 1)("SOCIO") = dr("NUMCLIENTE")
                        dtDetalle.Rows(i - 1)("APELLIDO_Y_NOMBRE") = dr("CLIENTE")
                        dtDetalle.Rows(i - 1)("CONCEPTO") = "1"
                        dtDetalle.Rows(i - 1)("DESCRIPCION") = "PRESTAMO NORMAL"
                        dtDetalle.Rows(i - 1)("IMPORTE") = Math.Round(SaldoCapitalNormal)
                        dtDetalle.Rows(i - 1)("CAPITAL") = Math.Round(SalAmorti1Normal)
                        dtDetalle.Rows(i - 1)("SEGURO") = SeguroReal
                        dtDetalle.Rows(i - 1)("INTERES") = InteresReal

                        'Ajuste del IMPORTE DE FACTURA Y RECIBO
                        dtDetalle.Rows(i - 1)("IMPORTE_RECIBO") = Math.Round(SalAmorti1Normal)
                        dtDetalle.Rows(i - 1)("IMPORTE_FACTURA") = Math.Round(InteresReal + SeguroReal)
                        dtDetalle.Rows(i - 1)("NROPRES") = numPrestamo
                        dtDetalle.Rows(i - 1)("OBSERVACION") = Now.Year & " " & numPrestamo & " CUOTA " & tipoPres & " PRESTAMO NORMAL"
                        dtDetalle.Rows(i - 1)("CUOTA") = numCuota
                        dtDetalle.Rows(i - 1)("CUOTA/PLAZO") = tipoPres
                        dtDetalle.Rows(i - 1)("TIPOPRES") = codTipoPrestamo
                        dtDetalle.Rows(i - 1)("CODPRESTAMO") = codPrestamo
                        dtDetalle.Rows(i - 1)("CODCLIENTE") = CodigoCliente
                        dtDetalle.Rows(i - 1)("CAPITAL1") = Math.Round(SaldoAmortiNormal)
                        i += 1
                    Next
                End If

                'calculandoEmer
                cantcuotasemer1 = Principal.funcion.ExecuteScalar("SELECT COUNT(CODPRESTAMO) from PRESTAMOCABECERA" & _
                                                      " WHERE SALDOCAPITAL > 0 AND CODCLIENTE = '" & dr("CODCLIENTE") & "'" & _
                                                      " AND CODTIPOPRESTAMO = '4'")
                If cantcuotasemer1 >= 1 Then
                    dtDetalle2 = Principal.funcion.MakeTableCuotasEmer(_fechaMovimiento, dr("CODCLIENTE"))
                    _ct1 = ""
                    cuotaNo = ""
                    tipoPres = ""
                    SalAmorti1Emer = 0
                    SaldoAmortiEmer = 0
                    InteresReal = 0
                    SeguroReal = 0
                    porcInteres = 0
                    porcSeguro = 0
                    AmortiActual = 0
                    SaldoCapitalEmer = 0
                    AmortiActual1 = 0
                    numPrestamo = 0
                    codPrestamo = 0
                    codTipoPrestamo = ""
                    CapitalReal = 0
                    Amortirestante = 0
                    For d As Long = 0 To dtDetalle2.Rows.Count - 1
                        _ct1 = dtDetalle2.Rows(d).Item("PLAZO")
                        cuotaNo = dtDetalle2.Rows(d).Item("NUMCUOTA")
                        fechamov = dtDetalle2.Rows(d).Item("FECHAENTREGA")
                        AmortiActual = dtDetalle2.Rows(d).Item("SALDOAMORTI_E")
                        numPrestamo = dtDetalle2.Rows(d).Item("NUMPRESTAMO")

                        codPrestamo = dtDetalle2.Rows(d).Item("CODPRESTAMO")
                        codTipoPrestamo = dtDetalle2.Rows(d).Item("CODTIPOPRESTAMO")
                        CodigoCliente = dtDetalle2.Rows(d).Item("CODCLIENTE")

                        If CDbl(_ct1) >= 2 Then
                            'Verificamos la ultima fecha del pago del Capital
                            Me.UltimaFecha = Principal.funcion.ExecuteScalar("SELECT ISNULL(MAX(CONVERT(VARCHAR, PC.FECHAINGRESO, 103)), 0) AS FECHA " & vbNewLine _
                                    & " FROM PRESTAMOCAJAINGRESODET PD " & vbNewLine _
                                    & " INNER JOIN PRESTAMOCAJAINGRESOCAB PC ON PD.CODINGRESO = PC.CODINGRESO " & vbNewLine _
                                    & " WHERE  PD.CODCONCEPTO = 1 AND CODCLIENTE = " & CodigoCliente & " AND CODPRESTAMO = " & codPrestamo _
                                    & "  AND PC.FECHAINGRESO = " & vbNewLine _
                                    & " (SELECT MAX(PC2.FECHAINGRESO) " & vbNewLine _
                                    & " FROM PRESTAMOCAJAINGRESOCAB PC2 " & vbNewLine _
                                    & " INNER JOIN PRESTAMOCAJAINGRESODET PD2 ON PC2.CODINGRESO = PD2.CODINGRESO " & vbNewLine _
                                    & " WHERE PC2.CODCLIENTE = " & CodigoCliente & " AND PD2.CODPRESTAMO = " & codPrestamo _
                                    & "  AND CAST(PC2.FECHAINGRESO AS DATETIME) " & vbNewLine _
                                    & " <= CAST('" & _fechaMovimiento & "' AS datetime ))")

                            If Me.UltimaFecha <> "0" Then
                                Newfecha2 = CDate(Me.UltimaFecha)
                            Else
                                Me.UltimaFecha = Me.UltimaFecha
                            End If
                        End If

                        If CDbl(cuotaNo) = 1 Then
                            Moratorio = DateDiff(DateInterval.Day, fechamov, CDate(_fechaMovimiento))
                        End If


                        If CDbl(cuotaNo) >= 2 Then
                            Moratorio = DateDiff(DateInterval.Day, Newfecha2, CDate(_fechaMovimiento))
                        End If


                        If CDate(_fechaMovimiento) <= FechaProceso Then
                            Moratorio = DateDiff(DateInterval.Day, FechaProceso, CDate(_fechaMovimiento))
                        Else
                            Moratorio = DateDiff(DateInterval.Day, FechaProceso, CDate(_fechaMovimiento))
                        End If

                        SaldoCapitalEmer = dtDetalle2.Rows(d).Item("SALDOCAPITAL")
                        AmortiActual1 = SaldoCapitalEmer

                        'Verificamos la cuota actual y ultima forma del calculo 
                        tipoPres = dtDetalle2.Rows(d).Item("CUOTA") & " "
                        numCuota = dtDetalle2.Rows(d).Item("NUMCUOTA")

                        'Obtiene los saldos de capital, interés, seguro actuales
                        SalAmorti1Emer = dtDetalle2.Rows(d).Item("SALDOAMORTI_E1")
                        SaldoAmortiEmer = dtDetalle2.Rows(d).Item("SALDOAMORTI_E")
                        porcInteres = dtDetalle2.Rows(d).Item("PORINTERES")
                        porcSeguro = dtDetalle2.Rows(d).Item("PORSEGURO")
                        CapitalReal = dtDetalle2.Rows(d).Item("AMORTI1")

                        Amortirestante = dtDetalle2.Rows(d).Item("SALDOAMORTI_E")
                        '11/07/2006 
                        'Cambio realizado para los débitos
                        If CDbl(cuotaNo) = 2 Then
                            AmortiActual1 = AmortiActual1 - CapitalReal
                        End If
                        If CDbl(cuotaNo) >= 3 Then
                            AmortiActual1 = AmortiActual1 - (CapitalReal * (numCuota - 1))
                        End If

                        If CapitalReal <> Amortirestante And Amortirestante <> 0 Then
                            CapitalReal = CapitalReal - Amortirestante
                            AmortiActual1 = AmortiActual1 - CapitalReal
                        End If

                        InteresReal = 0
                        SeguroReal = 0
                        InteresReal += (AmortiActual1 * porcInteres / 100 / 30 * Moratorio)
                        SeguroReal += (AmortiActual1 * porcSeguro / 100 / 30 * Moratorio)

                        IntMora = Math.Round(InteresReal * 10 / 100)
                        IntSeg = Math.Round(SeguroReal * 10 / 100)

                        InteresReal = Math.Round(InteresReal + (IntMora), Me.canDecimales)
                        SeguroReal = Math.Round(SeguroReal + (IntSeg), Me.canDecimales)

                        SaldoCapitalEmer = Math.Round(InteresReal + SeguroReal + SalAmorti1Emer)
                        newRow = dtDetalle.NewRow
                        newRow("LIN") = i
                        newRow("NROFACTURA") = j
                        newRow("NRORECIBO") = k
                        dtDetalle.Rows.Add(newRow)
                        dtDetalle.Rows(i - 1)("SOCIO") = dr("NUMCLIENTE")
                        dtDetalle.Rows(i - 1)("APELLIDO_Y_NOMBRE") = dr("CLIENTE")
                        dtDetalle.Rows(i - 1)("CONCEPTO") = "1"
                        dtDetalle.Rows(i - 1)("DESCRIPCION") = "PRESTAMO DE EMERGENCIA"
                        dtDetalle.Rows(i - 1)("IMPORTE") = Math.Round(SaldoCapitalEmer)
                        dtDetalle.Rows(i - 1)("CAPITAL") = Math.Round(SalAmorti1Emer)
                        dtDetalle.Rows(i - 1)("INTERES") = InteresReal
                        dtDetalle.Rows(i - 1)("SEGURO") = SeguroReal
                        'Ingresos en RECIBO/FACTURA
                        dtDetalle.Rows(i - 1)("IMPORTE_RECIBO") = Math.Round(SalAmorti1Emer)
                        dtDetalle.Rows(i - 1)("IMPORTE_FACTURA") = Math.Round(InteresReal + SeguroReal)
                        dtDetalle.Rows(i - 1)("NROPRES") = numPrestamo
                        dtDetalle.Rows(i - 1)("OBSERVACION") = Now.Year & " " & numPrestamo & " CUOTA " & tipoPres & " PRESTAMO EMERGENCIA"
                        dtDetalle.Rows(i - 1)("CUOTA") = numCuota
                        dtDetalle.Rows(i - 1)("CUOTA/PLAZO") = tipoPres
                        dtDetalle.Rows(i - 1)("TIPOPRES") = codTipoPrestamo
                        dtDetalle.Rows(i - 1)("CODPRESTAMO") = codPrestamo
                        dtDetalle.Rows(i - 1)("CODCLIENTE") = CodigoCliente
                        dtDetalle.Rows(i - 1)("CAPITAL1") = Math.Round(SaldoAmortiEmer)
                        i += 1
                    Next
                End If
            End While


            Dim _nrofac As New Hashtable
            Dim _nrorec As New Hashtable

            j = _DesdePrimerNumero
            k = _DesdePrimerNumeroRecibo

            For Each _row As DataRow In dtDetalle.Rows
                Dim _codCliente As Long = _row("CODCLIENTE")
                Dim _importeFactura As Decimal = 0
                Dim _importeRecibo As Decimal = 0
                If Not IsDBNull(_row("IMPORTE_FACTURA")) Then
                    _importeFactura = _row("IMPORTE_FACTURA")
                End If
                If Not IsDBNull(_row("IMPORTE_RECIBO")) Then
                    _importeRecibo = _row("IMPORTE_RECIBO")
                End If
                _row("NROFACTURA") = ""
                _row("NRORECIBO") = ""
                'Numeracion de FACTURA
                If _importeFactura > 0 Then
                    If Not _nrofac.ContainsKey(_codCliente) Then
                        _nrofac.Add(_codCliente, j)
                        j += 1
                    End If
                    _row("NROFACTURA") = CInt(_nrofac(_codCliente))
                End If
                'Numeracion de RECIBO
                If _importeRecibo > 0 Then
                    If Not _nrorec.ContainsKey(_codCliente) Then
                        _nrorec.Add(_codCliente, k)
                        k += 1
                    End If
                    _row("NRORECIBO") = CInt(_nrorec(_codCliente))
                End If
            Next

            For n As Integer = 0 To dtDetalle.Rows.Count - 1
                _Importe = _Importe + CDec(dtDetalle.Rows(n).Item("IMPORTE"))
            Next

            TxtMoneda18.TextoSQL(_Importe)

        Catch ex As Exception
            ' Procesar shows the error; no partial table is left to save.
            dtDetalle.Rows.Clear()
            Throw
        Finally
            Abd.Cerrar(Cn)
        End Try
    End Sub

    Private Sub Button2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnDetallePagos.Click
        If dtDetalle.Rows.Count > 0 Then
            If dgDetalle.Visible = False Then
                dgDetalle.Visible = True
                dgDetalle.BringToFront()
                RadioButton1.Visible = True
                RadioButton1.BringToFront()
                btnGrabarImprimir.Focus()
            Else
                dgDetalle.Visible = False
            End If
        Else
            Principal.Mensaje("No se procesó ningún Registro", WinPopup1)
        End If
    End Sub

    Private Sub txtFecha_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles txtFecha.KeyDown
        Select Case e.KeyCode
            Case Keys.Up
                txtHastaSocio.Focus()
            Case Keys.Down
                txtfechaproceso.Focus()
        End Select
    End Sub

    Private Sub txtPrimerNroRecibo_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles txtPrimerNroRecibo.KeyDown
        Select Case e.KeyCode
            Case Keys.Up
                txtHastaNivel.Focus()
            Case Keys.Down
                TextBox1.Focus()
        End Select
    End Sub

    Private Sub txtFecha_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txtFecha.KeyPress
        Dim a As Short
        a = Asc(e.KeyChar)
        If a = 13 Then
            txtfechaproceso.Focus()
        End If
        If a = 0 Then
            e.Handled = True
        End If
    End Sub

    Private Sub txtfechaproceso_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles txtfechaproceso.KeyDown
        Select Case e.KeyCode
            Case Keys.Up
                txtFecha.Focus()
            Case Keys.Down
                txtDesdeNivel.Focus()
        End Select
    End Sub


    Private Sub txtfechaproceso_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txtfechaproceso.KeyPress
        Dim a As Short
        a = Asc(e.KeyChar)
        If a = 13 Then
            txtDesdeNivel.Focus()
        End If
        If a = 0 Then
            e.Handled = True
        End If
    End Sub

    Private Sub RadioButton1_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles RadioButton1.CheckedChanged
        If dgDetalle.Visible = True Then
            'SALIR DE LA BOTON No. 2
            dgDetalle.Visible = False
            dgDetalle.SendToBack()
            RadioButton1.SendToBack()
            RadioButton1.Checked = False
            RadioButton1.Visible = False
            btnGrabarImprimir.Focus()
        End If
    End Sub

    Private Sub txtPrimerNroRecibo_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtPrimerNroRecibo.TextChanged

    End Sub

    Private Sub txtHastaSocio_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtHastaSocio.TextChanged

    End Sub

    Private Sub Label9_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Label9.Click

    End Sub

    Private Sub TextBox1_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TextBox1.TextChanged

    End Sub

    Private Sub txtHastaNivel_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtHastaNivel.TextChanged

    End Sub

    Private Sub txtDesdeSocio_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtDesdeSocio.TextChanged

    End Sub

    Private Sub TextBox1_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TextBox1.KeyPress
        Dim a As Short
        a = Asc(e.KeyChar)
        If InStr(StringCadena, Chr(a)) = 0 Then
            a = 0
        Else
            If a = 13 Then
                btnProcesar.Focus()
            End If
        End If
        If a = 0 Then
            e.Handled = True
        End If
    End Sub

    Private Sub txtDesdeSocio_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles txtDesdeSocio.KeyDown
        Select Case e.KeyCode
            Case Keys.Up
                txtPrimerNroRecibo.Focus()
            Case Keys.Down
                txtHastaSocio.Focus()
        End Select
    End Sub

    Private Sub txtDesdeSocio_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txtDesdeSocio.KeyPress
        Dim a As Short
        a = Asc(e.KeyChar)

        If a = 13 Then
            txtHastaSocio.Focus()
        End If
        If a = 42 Then
            Buscar_Tabla("PRESTAMOCLIENTE", "RTRIM(APELLIDO)+ ', '+ RTRIM(NOMBRE)", "CODCLIENTE", "NUMCLIENTE", "Buscar Socio", "", "", "", "", "", "", "", "", "", "", "", "")
            If Campo_clave_tablas <> "0" Then
                txtDesdeSocio.Tag = Campo_clave_tablas
                txtDesdeSocio.Text = Campo_numero_tablas
                lblDesdeSocio.Text = Campo_descripcion_tablas
            End If
            e.Handled = True
        End If
        If a = 0 Then
            e.Handled = True
        End If
    End Sub

    Private Sub TextBox1_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TextBox1.KeyDown
        Select Case e.KeyCode
            Case Keys.Up
                txtPrimerNroRecibo.Focus()
            Case Keys.Down
                btnProcesar.Focus()
        End Select
    End Sub
End Class
End Namespace
