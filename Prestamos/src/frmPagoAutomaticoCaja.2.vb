' Builds and records a batch of automatic cash-desk payments for loan members. The user enters a
' member-number range, a level (cargo) range, a movement date, a process date and a first receipt
' number. Procesar calls MakeDatasetDetalle_Procesar, which fills the form-level table dtDetalle
' with one contribution row and one row per due loan instalment for each member, gives each member
' a receipt number, and shows the grand total in TxtMoneda18. Generar passes dtDetalle to the
' Insertar method of sentPagoAutomaticoCaja and, if the user agrees, prints one invoice per stored
' income record. After a successful save dtDetalle is cleared, so Procesar must run again before
' the next save. Window state and gradient colours are read from an XML file beside the executable
' on load and written back on close.
Option Strict Off
Option Explicit On 
Imports Funcion.Funcion
Imports System.IO
Imports System.Xml
Imports TalnoTec.Informes
Imports System.Data.SqlClient

Namespace Prestamos
''' <summary>
''' Holds the state that the event handlers share. dtDetalle is created once on load, refilled by
''' each Procesar run and consumed by Generar. The Text and Tag of each range box carry the typed
''' number and the internal code found for it on validation.
''' </summary>
Public Class frmPagoAutomaticoCaja

    Public Sub New()
        MyBase.New()

        'El Diseñador de Windows Forms requiere esta llamada.
        InitializeComponent()

        'Agregar cualquier inicialización después de la llamada a InitializeComponent()

    End Sub

    ''' <summary>
    ''' Colour names captured only in ColorChanged and written to the XML file by _Closing.
    ''' </summary>
    Private Color1 As String
    Private Color2 As String
    ''' <summary>
    ''' Supplies UltimoNumero, used to propose the next receipt number, and Insertar, which stores
    ''' the whole dtDetalle batch in one call.
    ''' </summary>
    Dim sentPagoAutomaticoCaja As New SentPagoAutomaticoCajaaa.PagoAutomaticocajaa
    Dim CargarDatos As Boolean = True
    ''' <summary>
    ''' Separate helper instance used here only for the Validar_Tabla duplicate-receipt checks; the
    ''' other database calls go through funcion.
    ''' </summary>
    Dim sentFuncion As Funcion.Funcion = New Funcion.Funcion()
    ''' <summary>
    ''' Decimal places passed to Math.Round for the interest and insurance amounts and handed to the
    ''' invoice report.
    ''' </summary>
    Dim canDecimales As Integer
    ''' <summary>
    ''' Text of the last loan payment date found by the instalment loops, either dd/mm/yyyy or "0".
    ''' It is overwritten for each instalment of a loan with two or more instalments.
    ''' </summary>
    Dim UltimaFecha As String
    Dim i As Integer
    ''' <summary>
    ''' The table that is previewed and saved: created in MakeTableDetalle, cleared and refilled by
    ''' Procesar, and cleared again after a successful Generar.
    ''' </summary>
    Private dtDetalle As DataTable
    ''' <summary>
    ''' Reused for every row that MakeDatasetDetalle_Procesar appends; each row is filled through
    ''' dtDetalle.Rows(contfila - 1) once it has been added.
    ''' </summary>
    Private newRow As DataRow
    ''' <summary>
    ''' Voucher code read from PRESTAMOCONFIGURACION in Generar. ImprimirComprobante uses it to find
    ''' the printer, so it stays empty until Generar has run.
    ''' </summary>
    Private comprobanteFactura As String

    ''' <summary>
    ''' Refresh repaints the gradient with the new colours. The names are stored so that _Closing
    ''' can persist them by name, which Color.FromName in Configuraciones can read back.
    ''' </summary>
    Private Sub ColorChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BottomRightColor.ColorChanged, TopLeftColor.ColorChanged
        Me.Refresh()
        Color1 = Me.TopLeftColor.Color.Name.ToString
        Color2 = Me.BottomRightColor.Color.Name.ToString
    End Sub

    ''' <summary>
    ''' Paints the whole client area with a diagonal gradient from TopLeftColor to BottomRightColor
    ''' instead of the plain background.
    ''' </summary>
    Protected Overrides Sub OnPaintBackground(ByVal e As System.Windows.Forms.PaintEventArgs)
        Dim aBrush As Drawing.Brush
        Try
            ' The empty Catch swallows brush-creation errors, such as when the client area has
            ' zero size, so painting never raises an exception.
            aBrush = New Drawing2D.LinearGradientBrush(Me.ClientRectangle, Me.TopLeftColor.Color, Me.BottomRightColor.Color, Drawing2D.LinearGradientMode.ForwardDiagonal)
            e.Graphics.FillRectangle(aBrush, Me.ClientRectangle)
        Catch
        Finally
            ' The brush is disposed on every paint, because a new one is built for the current
            ' client rectangle each time.
            If Not aBrush Is Nothing Then
                aBrush.Dispose()
            End If
        End Try
    End Sub

    ''' <summary>
    ''' Forces a full repaint on resize; otherwise only the newly exposed strip would get the
    ''' gradient and it would no longer span the window.
    ''' </summary>
    Private Sub _Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Resize
        Me.Refresh()
    End Sub

    ''' <summary>
    ''' Reads ElriVo.xml next to the executable. The key equal to the form name maximizes the form
    ''' when its value is "1". The keys with Color1 and Color2 added to the form name set the
    ''' gradient colors by name. A missing file or a missing configuration/Usuario element raises an
    ''' exception.
    ''' </summary>
    Private Sub Configuraciones()
        Dim oAssembly As Reflection.Assembly = Reflection.Assembly.GetExecutingAssembly
        Dim Archivo As FileInfo 'Este Archivo Contiene las Configuraciones
        Dim Nodo As XmlNode
        Archivo = New FileInfo(System.IO.Path.GetDirectoryName(oAssembly.Location) & "\" & "ElriVo.xml")

        ' Create the XmlDocument.
        Dim Configuracion As XmlDocument = New XmlDocument()
        ' With no resolver, the document loads without fetching any external resources that the
        ' file might reference.
        Configuracion.XmlResolver = Nothing
        Configuracion.Load(Archivo.FullName)
        For Each Nodo In Configuracion("configuration")("Usuario")
            If Nodo.Name = "add" Then
                ' Every add element is tested against all three keys, so their order in the file
                ' does not matter, and a later duplicate key overrides an earlier one.
                If Nodo.Attributes.GetNamedItem("key").Value = Me.Name.ToString Then
                    If Nodo.Attributes.GetNamedItem("value").Value = "1" Then
                        Me.WindowState = FormWindowState.Maximized
                    Else
                        Me.WindowState = FormWindowState.Normal
                    End If
                End If
                If Nodo.Attributes.GetNamedItem("key").Value = Me.Name.ToString & "Color1" Then
                    Me.TopLeftColor.Color = Drawing.Color.FromName(Nodo.Attributes.GetNamedItem("value").Value.ToString)
                End If
                If Nodo.Attributes.GetNamedItem("key").Value = Me.Name.ToString & "Color2" Then
                    Me.BottomRightColor.Color = Drawing.Color.FromName(Nodo.Attributes.GetNamedItem("value").Value.ToString)
                End If
            End If
        Next
    End Sub

    ''' <summary>
    ''' Writes the same three keys that Configuraciones reads back into the XML file. A key missing
    ''' from the file is not created, so that setting is simply not persisted. A missing file or
    ''' element raises an exception here just as it does on load.
    ''' </summary>
    Private Sub _Closing(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles MyBase.Closing
        'Abre y Carga el Archivo XML
        Dim oAssembly As Reflection.Assembly = Reflection.Assembly.GetExecutingAssembly
        Dim Archivo As FileInfo
        Dim Nodo As XmlNode
        Archivo = New FileInfo(System.IO.Path.GetDirectoryName(oAssembly.Location) & "\" & "ElriVo.xml")

        'Actualiza el Archivo XML
        Dim Configuracion As XmlDocument = New XmlDocument()
        Configuracion.XmlResolver = Nothing
        Configuracion.Load(Archivo.FullName)

        For Each Nodo In Configuracion("configuration")("Usuario")
            If Nodo.Name = "add" Then
                If Nodo.Attributes.GetNamedItem("key").Value = Me.Name.ToString Then

                    ' Only Maximized is stored as "1"; Normal and Minimized are both stored as
                    ' "0", so the form reopens Normal after being closed while minimized.
                    If Me.WindowState = FormWindowState.Maximized Then
                        Nodo.Attributes.GetNamedItem("value").Value = "1"
                    Else
                        Nodo.Attributes.GetNamedItem("value").Value = "0"
                    End If
                End If
                If Nodo.Attributes.GetNamedItem("key").Value = Me.Name.ToString & "Color1" Then
                    Nodo.Attributes.GetNamedItem("value").Value = Color1
                End If
                If Nodo.Attributes.GetNamedItem("key").Value = Me.Name.ToString & "Color2" Then
                    Nodo.Attributes.GetNamedItem("value").Value = Color2
                End If
            End If
        Next
        ' The file is saved even when no key matched, which rewrites it unchanged.
        Configuracion.Save(Archivo.FullName)
    End Sub

    ''' <summary>
    ''' Escape (code 27) works in two steps: the first press hides the detail grid if it is showing,
    ''' and the next press closes the form.
    ''' </summary>
    Private Sub Salir(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs)
        Dim Tecla As Short = Asc(e.KeyChar)
        If Tecla = 27 Then
            If dgDetalle.Visible = True Then
                dgDetalle.Visible = False
            Else
                Me.Close()
            End If
        End If
    End Sub

    ''' <summary>
    ''' Resets every input and label to start a new batch and reloads the read-only last-payment
    ''' date from configuration.
    ''' </summary>
    Public Sub Limpiar()
        txtDesdeSocio.Text = ""
        txtHastaSocio.Text = ""
        txtDesdeNivel.Text = ""
        txtHastaNivel.Text = ""
        txtTotalImporte.Text = ""
        txtPrimerNroRecibo.Text = ""
        lblDesdeSocio.Text = ""
        lblHastaSocio.Text = ""
        lblDesdeNivel.Text = ""
        lblHastaNivel.Text = ""
        ' Zeroes the batch total shown in TxtMoneda18; MakeDatasetDetalle_Procesar sets it again
        ' after each run.
        TxtMoneda18.TextoSQL(0)
        txtFecha.ResetText()
        txtfechaproceso.ResetText()
        txtDesdeSocio.Focus()

        ' Style 103 returns the last payment date as dd/mm/yyyy. ISNULL turns a missing date into
        ' an empty string, which the next check replaces with today's date.
        Fecha3.Text = funcion.ExecuteScalar(" SELECT " & vbCrLf &
                                            " ISNULL(CONVERT(VARCHAR(10), ULTIMOPAGO, 103),'') AS ULTIMOPAGO " & vbCrLf &
                                            " FROM PRESTAMOCONFIGURACION " & vbCrLf &
                                            " WHERE CODEMPRESA = " & EmpCodigo & " ")

        If Fecha3.Text = "" Then
            Fecha3.Text = Now.ToShortDateString()
        End If
        ' Fecha3 becomes FechaUltimoPago in MakeDatasetDetalle_Procesar, the start point of the
        ' day count used for interest and insurance, so the user cannot edit it here.
        Fecha3.ReadOnly = True

    End Sub

    ''' <summary>
    ''' Attaches Salir to the form's own KeyPress event so that Escape is handled at form level.
    ''' </summary>
    Public Sub Texto()
        AddHandler KeyPress, AddressOf Salir
    End Sub

    ''' <summary>
    ''' The order matters. The detail table must exist before any button uses it, Limpiar needs the
    ''' database to fill Fecha3, and Configuraciones then applies the saved window state and
    ''' colours.
    ''' </summary>
    Private Sub Aporte_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        dgDetalle.Visible = False
        MakeTableDetalle()
        Texto()
        Limpiar()
        AsignarEventos(Me)
        Configuraciones()
        Label9.Font = New Font("Algerian", 27, FontStyle.Bold)
    End Sub

    ''' <summary>
    ''' Defines the columns of the batch table. The table name "dtDetalle" matches the MappingName
    ''' in MakeStyleDetalle, which is how the grid picks up that style. Amounts are held as strings
    ''' and converted with CDec when totalled.
    ''' </summary>
    Private Sub MakeTableDetalle()
        dtDetalle = New DataTable("dtDetalle")
        dtDetalle.Clear()

        Dim Col1 As DataColumn = New DataColumn("LIN", GetType(Long))
        Dim col2 As DataColumn = New DataColumn("NROFACTURA", GetType(String))
        Dim col3 As DataColumn = New DataColumn("SOCIO", GetType(String))
        Dim col4 As DataColumn = New DataColumn("APELLIDO_Y_NOMBRE", GetType(String))
        Dim col5 As DataColumn = New DataColumn("CONCEPTO", GetType(String))
        Dim col6 As DataColumn = New DataColumn("DESCRIPCION", GetType(String))
        Dim col7 As DataColumn = New DataColumn("IMPORTE", GetType(String))
        Dim col8 As DataColumn = New DataColumn("NROPRES", GetType(String))
        Dim col9 As DataColumn = New DataColumn("CAPITAL", GetType(String))
        Dim col10 As DataColumn = New DataColumn("INTERES", GetType(String))
        Dim col11 As DataColumn = New DataColumn("SEGURO", GetType(String))
        Dim col12 As DataColumn = New DataColumn("OBSERVACION", GetType(String))
        Dim col13 As DataColumn = New DataColumn("CUOTA", GetType(String))
        Dim col14 As DataColumn = New DataColumn("CUOTA/PLAZO", GetType(String))
        Dim col15 As DataColumn = New DataColumn("TIPOPRES", GetType(String))
        Dim col16 As DataColumn = New DataColumn("CODPRESTAMO", GetType(String))
        Dim col17 As DataColumn = New DataColumn("CODCLIENTE", GetType(String))
        Dim col18 As DataColumn = New DataColumn("CAPITAL1", GetType(String))

        ' Columns are added in a fixed order; rows are always filled by column name, so the order
        ' only affects the table's own column index.
        dtDetalle.Columns.Add(Col1)
        dtDetalle.Columns.Add(col2)
        dtDetalle.Columns.Add(col3)
        dtDetalle.Columns.Add(col4)
        dtDetalle.Columns.Add(col5)
        dtDetalle.Columns.Add(col6)
        dtDetalle.Columns.Add(col7)
        dtDetalle.Columns.Add(col8)
        dtDetalle.Columns.Add(col9)
        dtDetalle.Columns.Add(col10)
        dtDetalle.Columns.Add(col11)
        dtDetalle.Columns.Add(col12)
        dtDetalle.Columns.Add(col13)
        dtDetalle.Columns.Add(col14)
        dtDetalle.Columns.Add(col15)
        dtDetalle.Columns.Add(col16)
        dtDetalle.Columns.Add(col17)
        dtDetalle.Columns.Add(col18)

    End Sub
    ''' <summary>
    ''' Builds the grid style used to preview the batch. Only the columns listed here are shown, so
    ''' CUOTA/PLAZO, TIPOPRES, CODPRESTAMO, CODCLIENTE and CAPITAL1 stay hidden even though they are
    ''' saved.
    ''' </summary>
    Private Sub MakeStyleDetalle()
        Dim myTableStyle As New DataGridTableStyle
        Dim myTCol As DataGridTextBoxColumn

        myTableStyle.MappingName = "dtDetalle"
        myTableStyle.AlternatingBackColor = Color.LightGray
        myTableStyle.AllowSorting = False
        ' Sorting and editing are turned off, so the preview cannot reorder or alter rows. Generar
        ' relies on the rows of one receipt staying next to each other.
        myTableStyle.ReadOnly = True

        myTCol = New DataGridTextBoxColumn
        myTCol.MappingName = "LIN"
        myTCol.HeaderText = "Nº"
        myTCol.Width = 30
        myTableStyle.GridColumnStyles.Add(myTCol)

        myTCol = New DataGridTextBoxColumn
        myTCol.MappingName = "NROFACTURA"
        myTCol.HeaderText = "NroFactura"
        myTCol.Width = 70
        myTableStyle.GridColumnStyles.Add(myTCol)

        myTCol = New DataGridTextBoxColumn
        myTCol.MappingName = "SOCIO"
        myTCol.HeaderText = "Socio"
        myTCol.Width = 60
        myTableStyle.GridColumnStyles.Add(myTCol)

        myTCol = New DataGridTextBoxColumn
        myTCol.MappingName = "APELLIDO_Y_NOMBRE"
        myTCol.HeaderText = "Apellido_Y_Nombre"
        myTCol.Width = 150
        myTableStyle.GridColumnStyles.Add(myTCol)

        myTCol = New DataGridTextBoxColumn
        myTCol.MappingName = "CONCEPTO"
        myTCol.HeaderText = "Concepto"
        myTCol.Width = 80
        myTableStyle.GridColumnStyles.Add(myTCol)

        myTCol = New DataGridTextBoxColumn
        myTCol.MappingName = "DESCRIPCION"
        myTCol.HeaderText = "Descripcion"
        myTCol.Width = 160
        myTableStyle.GridColumnStyles.Add(myTCol)

        myTCol = New DataGridTextBoxColumn
        myTCol.MappingName = "IMPORTE"
        myTCol.HeaderText = "Importe"
        myTCol.Width = 80
        myTableStyle.GridColumnStyles.Add(myTCol)

        myTCol = New DataGridTextBoxColumn
        myTCol.MappingName = "NROPRES"
        myTCol.HeaderText = "Nro.Pres."
        myTCol.Width = 60
        myTableStyle.GridColumnStyles.Add(myTCol)

        myTCol = New DataGridTextBoxColumn
        myTCol.MappingName = "CAPITAL"
        myTCol.HeaderText = "Capital"
        myTCol.Width = 60
        myTableStyle.GridColumnStyles.Add(myTCol)

        myTCol = New DataGridTextBoxColumn
        myTCol.MappingName = "INTERES"
        myTCol.HeaderText = "Interés"
        myTCol.Width = 60
        myTableStyle.GridColumnStyles.Add(myTCol)

        myTCol = New DataGridTextBoxColumn
        myTCol.MappingName = "SEGURO"
        myTCol.HeaderText = "Seguro"
        myTCol.Width = 60
        myTableStyle.GridColumnStyles.Add(myTCol)

        myTCol = New DataGridTextBoxColumn
        myTCol.MappingName = "OBSERVACION"
        myTCol.HeaderText = "Observacion"
        myTCol.Width = 190
        myTableStyle.GridColumnStyles.Add(myTCol)

        myTCol = New DataGridTextBoxColumn
        myTCol.MappingName = "CUOTA"
        myTCol.HeaderText = "Cuota"
        ' Width 0 keeps CUOTA in the style but leaves it invisible in the grid.
        myTCol.Width = 0
        myTableStyle.GridColumnStyles.Add(myTCol)

        myTableStyle.SelectionBackColor = Drawing.Color.PaleGreen
        ' The header takes the current gradient end colour at the time of each Procesar run.
        myTableStyle.HeaderBackColor = Me.BottomRightColor.Color

        dgDetalle.ReadOnly = True
        ' Clearing first keeps exactly one style for "dtDetalle" when Procesar runs repeatedly.
        dgDetalle.TableStyles.Clear()
        dgDetalle.TableStyles.Add(myTableStyle)

    End Sub
    
    ''' <summary>
    ''' Saves the processed batch after checking that the next voucher number is still free, then
    ''' optionally prints each stored receipt. On a duplicate number or a failed insert the save
    ''' button is left disabled.
    ''' </summary>
    Private Sub Generar()
        Dim resp As String
        Dim txtCodMov As String
        Dim nroComp As String

        ' Looks up voucher type code 6; the returned text is concatenated into the DETPC and
        ' duplicate-check filters below.
        resp = funcion.ExecuteScalar("SELECT CODCOMPROBANTE FROM TIPOCOMPROBANTE WHERE CODCOMPROBANTE = 6")

        comprobanteFactura = funcion.Descripcion_Tabla("ISNULL(COMPROBANTEFACTURA, 0)", "PRESTAMOCONFIGURACION", "CODEMPRESA", EmpCodigo, EmpCodigo)

        ' Reads the last number used for this branch, voucher type and machine IP and adds one.
        ' For example, "57" becomes 58, and an empty result becomes 1 because Val("") is 0.
        txtCodMov = funcion.Descripcion_Tabla("ULTIMO", "DETPC", "CODSUCURSAL = " & SucCodigo & " AND CODCOMPROBANTE = " & resp & " AND IP", IpMaquina, EmpCodigo)
        txtCodMov = Val(txtCodMov) + 1

        'Validar que el Nro de Comprobante No Exista
        Dim CodMovUltimo As Long = 0
        ' A non-zero CODINGRESO means an income header with that number already exists for this
        ' company and voucher type, so the save is blocked.
        CodMovUltimo = sentFuncion.Validar_Tabla("CODINGRESO", "PRESTAMOCAJAINGRESOCAB", "NUMINGRESO", txtCodMov, EmpCodigo & " AND CODCOMPROBANTE = " & resp & " ")
        If CodMovUltimo <> 0 Then
            MsgBox("Comprobante ya Existe...!!!", 16, "Pagos")
            btnGrabarImprimir.Enabled = False
            Exit Sub
        Else
            btnGrabarImprimir.Enabled = True
        End If

        ' Insertar receives the first receipt number twice, both dates as text, the whole
        ' dtDetalle, the total from TxtMoneda18, the member codes from the socio Tags and the user
        ' and company codes. A False result leaves the button disabled as cmdGenerar_Click set it.
        If sentPagoAutomaticoCaja.Insertar(SucCodigo, Label19.Tag, Val(Label20.Tag), IpMaquina, NroSucursal, txtPrimerNroRecibo.Text, txtPrimerNroRecibo.Text, txtFecha.FechaCadena, dtDetalle, TxtMoneda18.TxtMonedaBase, txtDesdeSocio.Tag, txtHastaSocio.Tag, UsuCodigo, txtfechaproceso.FechaCadena, EmpCodigo) Then

            Mensaje("Registro Generó Correctamente", Nothing)
            Dim txtculimo As String
            Dim resp1 As String
            If Val(dtDetalle.Rows.Count) > 0 Then

                If MsgBox("¿Desea imprimir la Factura?", 36, "Ingreso") = MsgBoxResult.Yes Then
                    ' MakeDatasetDetalle_Procesar writes all rows of one member in a row with the
                    ' same NROFACTURA, so printing only when CODINGRESO changes prints each
                    ' receipt once. For example, rows numbered 121, 121, 122 produce two prints.
                    For i = 0 To dtDetalle.Rows.Count - 1
                        nroComp = dtDetalle.Rows(i).Item("NROFACTURA")
                        ' Maps the receipt number back to its stored income code, limited to
                        ' income headers whose process date falls in the current year.
                        resp1 = funcion.ExecuteScalar(" SELECT " & vbCrLf & _
                                                " RTRIM(V.CODINGRESO) AS DESCRIPCION " & vbCrLf & _
                                                " FROM PRESTAMOVENTAS V " & vbCrLf & _
                                                " INNER JOIN PRESTAMOCAJAINGRESOCAB PC ON V.CODINGRESO = PC.CODINGRESO " & vbCrLf & _
                                                " WHERE RTRIM(NUMINGRESO) = '" & nroComp.Trim & "' AND V.CODEMPRESA = " & EmpCodigo & " AND YEAR(PC.FECHAPROCESO) = YEAR(GETDATE())")
                        

                        If resp1 <> txtculimo Then
                            ImprimirComprobante(resp1)
                            txtculimo = resp1
                        End If
                    Next
                End If
            End If

            ' Clearing the rows means cmdGenerar_Click will refuse another save until Procesar
            ' rebuilds the batch.
            dtDetalle.Rows.Clear()

            Limpiar()
            txtDesdeSocio.Focus()
        Else

            Mensaje("El registro no se ha Generado", Nothing)
            Exit Sub
        End If
        ' Reached only after a successful insert; the duplicate and failure paths exit earlier
        ' with the button still disabled.
        btnGrabarImprimir.Enabled = True

    End Sub

    ''' <summary>
    ''' Finds the printer once and then prints the receipt with the given income code. The printer
    ''' name is kept after the first lookup, so later receipts reuse it without querying again.
    ''' </summary>
    Private Sub ImprimirComprobante(ByVal txtPrimerNro As String)
        If nomImpresora = "" Then
            Try
                ' Lookup errors are swallowed; an empty name then triggers the message below and
                ' nothing is printed.
                nomImpresora = funcion.Descripcion_Tabla("IMPRESORA", "DETPC", "CODSUCURSAL = " & SucCodigo & " AND CODCOMPROBANTE = " & comprobanteFactura & " AND IP", IpMaquina, EmpCodigo)
            Catch
            End Try
        End If
        If nomImpresora = "" Then
            Mensaje("No ha seleccionado una impresora", Nothing)
            Exit Sub
        End If
        Impfactura(nomImpresora, txtPrimerNro)
    End Sub

    ''' <summary>
    ''' Loads the receipt data for one income code into a new invoice report and sends it straight
    ''' to the named printer without a preview.
    ''' </summary>
    Public Sub Impfactura(ByVal nomImpresora As String, ByVal txtPrimerNro As String)
        Dim cadReport As String
        Dim Sistema As Funcion.Sistema = New Funcion.Sistema()
        Dim informe As TalnoTec.Informes = New TalnoTec.Informes
        cadReport = Sistema.AppPath(False)

        ' When the application path ends in "bin", the last four characters ("\bin") are cut off.
        ' For example, a path ending "App\bin" becomes one ending "App", the folder where
        ' DsBalance.xsd is then looked up.
        Dim Carpeta As String = cadReport.Substring(cadReport.Length - 3, 3)
        If Carpeta = "bin" Then
            cadReport = cadReport.Substring(0, cadReport.Length - 4)
        End If

        reporte = New Reportes.impFacturaCaja()
        cadReport = cadReport & "\DsBalance.xsd"
        ' impFacturaCajaIngreso builds the report data from the schema file, the company and
        ' branch, the income code and canDecimales.
        reporte.SetDataSource(informe.impFacturaCajaIngreso(cadReport, EmpCodigo, EmpDescripcion, SucCodigo, SucDescripcion, txtPrimerNro, canDecimales))
        reporte.PrintOptions.PrinterName = nomImpresora
        ' Prints one copy, uncollated, with start and end page both 0.
        reporte.PrintToPrinter(1, False, 0, 0)
        ' Closed once printed, as each invoice gets its own report.
        reporte.Close()
    End Sub

    ''' <summary>
    ''' Enter moves focus to txtHastaSocio. An asterisk opens the member lookup instead of being
    ''' typed.
    ''' </summary>
    Private Sub TextBox1_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txtDesdeSocio.KeyPress
        Dim tec As Short = Asc(e.KeyChar)
        If tec = Keys.Enter Then
            txtHastaSocio.Focus()
        End If
        'ASC 42 ->carácter especial *
        If tec = 42 Then
            ' Buscar_Tabla returns its choice through the Campo_clave_tablas, Campo_numero_tablas
            ' and Campo_descripcion_tablas variables. A key of "0" means nothing was picked, and
            ' the box is then left unchanged.
            Buscar_Tabla("PRESTAMOCLIENTE", "RTRIM(APELLIDO)+ ', '+ RTRIM(NOMBRE)", "CODCLIENTE", "NUMCLIENTE", "Buscar Socio", "", "", "", "", "", "", "", "", "", "", "", "")
            If Campo_clave_tablas <> "0" Then
                Me.txtDesdeSocio.Tag = Campo_clave_tablas
                Me.txtDesdeSocio.Text = Campo_numero_tablas
                Me.lblDesdeSocio.Text = Campo_descripcion_tablas
            End If
            ' Marks the asterisk as handled so it never reaches the text box.
            e.Handled = True
        End If
        ' A null character is also swallowed.
        If tec = 0 Then
            e.Handled = True 'controla las flechas del cursor
        End If
    End Sub

    ''' <summary>
    ''' Same lookup as txtDesdeSocio for the end of the member range; Enter moves focus to txtFecha.
    ''' </summary>
    Private Sub TextBox2_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txtHastaSocio.KeyPress
        Dim tec As Short = Asc(e.KeyChar)
        If tec = Keys.Enter Then
            txtFecha.Focus()
        End If
        'ASC 42 ->carácter especial *
        If tec = 42 Then
            Buscar_Tabla("PRESTAMOCLIENTE", "RTRIM(APELLIDO)+ ', '+ RTRIM(NOMBRE)", "CODCLIENTE", "NUMCLIENTE", "Buscar Socio", "", "", "", "", "", "", "", "", "", "", "", "")
            If Campo_clave_tablas <> "0" Then
                Me.txtHastaSocio.Tag = Campo_clave_tablas
                Me.txtHastaSocio.Text = Campo_numero_tablas
                Me.lblHastaSocio.Text = Campo_descripcion_tablas
            End If
            e.Handled = True
        End If
        If tec = 0 Then
            e.Handled = True 'controla las flechas del cursor
        End If
    End Sub

    ''' <summary>
    ''' Level lookup on the CARGO table for the start of the level range; the Tag receives CODCARGO,
    ''' which MakeDatasetDetalle_Procesar uses as the lower bound.
    ''' </summary>
    Private Sub TextBox3_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txtDesdeNivel.KeyPress
        Dim tec As Short = Asc(e.KeyChar)
        If tec = Keys.Enter Then
            txtHastaNivel.Focus()
        End If
        'ASC 42 ->carácter especial *
        If tec = 42 Then
            Buscar_Tabla("CARGO", "DESCARGO", "CODCARGO", "NUMCARGO", "Buscar Cargo", "", "", "", "", "", "", "", "", "", "", "", "")
            If Campo_clave_tablas <> "0" Then
                Me.txtDesdeNivel.Tag = Campo_clave_tablas
                Me.txtDesdeNivel.Text = Campo_numero_tablas
                Me.lblDesdeNivel.Text = Campo_descripcion_tablas
            End If
            e.Handled = True
        End If
        If tec = 0 Then
            e.Handled = True 'controla las flechas del cursor
        End If
    End Sub

    ''' <summary>
    ''' Level lookup for the end of the range; Enter moves focus to the first receipt number.
    ''' </summary>
    Private Sub TextBox4_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txtHastaNivel.KeyPress
        Dim tec As Short = Asc(e.KeyChar)
        If tec = Keys.Enter Then
            txtPrimerNroRecibo.Focus()
        End If
        'ASC 42 ->carácter especial *
        If tec = 42 Then
            Buscar_Tabla("CARGO", "DESCARGO", "CODCARGO", "NUMCARGO", "Buscar Socio", "", "", "", "", "", "", "", "", "", "", "", "")
            If Campo_clave_tablas <> "0" Then
                Me.txtHastaNivel.Tag = Campo_clave_tablas
                Me.txtHastaNivel.Text = Campo_numero_tablas
                Me.lblHastaNivel.Text = Campo_descripcion_tablas
            End If
            e.Handled = True
        End If
        If tec = 0 Then
            e.Handled = True 'controla las flechas del cursor
        End If
    End Sub

    ''' <summary>
    ''' Arrow navigation between fields: key code 38 is Up and 40 is Down. Up from the first field
    ''' wraps to txtPrimerNroRecibo.
    ''' </summary>
    Private Sub TextBox1_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles txtDesdeSocio.KeyDown
        Select Case (e.KeyCode)
            Case 38
                txtPrimerNroRecibo.Focus()
            Case 40
                txtHastaSocio.Focus()
        End Select
    End Sub

    ''' <summary>
    ''' Up goes back to txtDesdeSocio, Down goes on to txtFecha.
    ''' </summary>
    Private Sub TextBox2_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles txtHastaSocio.KeyDown
        Select Case (e.KeyCode)
            Case 38
                txtDesdeSocio.Focus()
            Case 40
                txtFecha.Focus()
        End Select
    End Sub

    ''' <summary>
    ''' Up goes to txtFecha, not txtfechaproceso, and Down goes to txtHastaNivel.
    ''' </summary>
    Private Sub TextBox3_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles txtDesdeNivel.KeyDown
        Select Case (e.KeyCode)
            Case 38
                txtFecha.Focus()
            Case 40
                txtHastaNivel.Focus()
        End Select
    End Sub

    ''' <summary>
    ''' Up returns to txtDesdeNivel, Down goes to the first receipt number.
    ''' </summary>
    Private Sub TextBox4_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles txtHastaNivel.KeyDown
        Select Case (e.KeyCode)
            Case 38
                txtDesdeNivel.Focus()
            Case 40
                txtPrimerNroRecibo.Focus()
        End Select
    End Sub

    ''' <summary>
    ''' Shows whatever message descripcion_rango returns and fills lblDesdeSocio, then stores the
    ''' member's internal CODCLIENTE in the Tag. Generar passes that Tag to Insertar.
    ''' </summary>
    Private Sub TextBox1_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtDesdeSocio.Validated
        Mensaje(funcion.descripcion_rango(txtDesdeSocio, lblDesdeSocio, "NUMCLIENTE", "PRESTAMOCLIENTE", "RTRIM(APELLIDO)+ ', '+ RTRIM(NOMBRE)", EmpCodigo), Nothing)
        ' Quotes in the typed number are doubled so that the text stays a single SQL string
        ' literal.
        txtDesdeSocio.Tag = funcion.ExecuteScalar("select isnull(CODCLIENTE, 0) from PRESTAMOCLIENTE where NUMCLIENTE = '" & Me.txtDesdeSocio.Text.Trim.Replace("'", "''") & "'")
    End Sub

    Private Sub TextBox2_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtHastaSocio.Validated
        Mensaje(funcion.descripcion_rango(txtHastaSocio, lblHastaSocio, "NUMCLIENTE", "PRESTAMOCLIENTE", "RTRIM(APELLIDO)+ ', '+ RTRIM(NOMBRE)", EmpCodigo), Nothing)
        txtHastaSocio.Tag = funcion.ExecuteScalar("select isnull(CODCLIENTE, 0) from PRESTAMOCLIENTE where NUMCLIENTE = '" & Me.txtHastaSocio.Text.Trim.Replace("'", "''") & "'")
    End Sub

    ''' <summary>
    ''' Stores CODCARGO in the Tag. Validaciones rejects a Tag of 0, and the main query filters
    ''' CL.CODCARGO between the two level Tags.
    ''' </summary>
    Private Sub TextBox3_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtDesdeNivel.Validated
        Mensaje(funcion.descripcion_rango(txtDesdeNivel, lblDesdeNivel, "NUMCARGO", "CARGO", "DESCARGO", EmpCodigo), Nothing)
        txtDesdeNivel.Tag = funcion.ExecuteScalar("select isnull(CODCARGO, 0) from CARGO where NUMCARGO = '" & Me.txtDesdeNivel.Text.Trim.Replace("'", "''") & "'")
    End Sub

    ''' <summary>
    ''' Besides resolving the level code, proposes the first receipt number as the last number used
    ''' plus one, then warns if that number already exists.
    ''' </summary>
    Private Sub TextBox4_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtHastaNivel.Validated
        Mensaje(funcion.descripcion_rango(txtHastaNivel, lblHastaNivel, "NUMCARGO", "CARGO", "DESCARGO", EmpCodigo), Nothing)
        txtHastaNivel.Tag = funcion.ExecuteScalar("select isnull(CODCARGO, 0) from CARGO where NUMCARGO = '" & Me.txtHastaNivel.Text.Trim.Replace("'", "''") & "'")
        Dim resp As String
        Dim txtCodMov As String

        resp = funcion.ExecuteScalar("SELECT CODCOMPROBANTE FROM TIPOCOMPROBANTE WHERE CODCOMPROBANTE = 6")

        ' UltimoNumero receives the branch, machine IP, voucher code and company; an empty result
        ' means no voucher range is set up for this machine.
        txtCodMov = sentPagoAutomaticoCaja.UltimoNumero(SucCodigo, IpMaquina, resp, EmpCodigo)

        ' Without a range both level boxes are cleared, so Validaciones blocks processing until a
        ' range exists.
        If txtCodMov = "" Then
            Mensaje("Debe definir el rango de comprobante", WinPopup1)
            txtHastaNivel.Text = ""
            txtDesdeNivel.Text = ""
            txtHastaNivel.Focus()
        Else
            ' For example, a last number of "120" proposes 121.
            txtPrimerNroRecibo.Text = Val(txtCodMov) + 1
        End If

        Dim CodMovUltimo As Long = 0
        ' Same duplicate check as Generar, so the user is warned before processing rather than
        ' only at save time.
        CodMovUltimo = sentFuncion.Validar_Tabla("CODINGRESO", "PRESTAMOCAJAINGRESOCAB", "NUMINGRESO", txtPrimerNroRecibo.Text, EmpCodigo & " AND CODCOMPROBANTE = " & resp & " ")
        If CodMovUltimo <> 0 Then
            MsgBox("Comprobante ya Existe..!!!", 16, "Pagos")
            txtPrimerNroRecibo.Focus()
        End If

    End Sub

    ''' <summary>
    ''' Saves only when validation passes and a processed batch exists. The button stays disabled
    ''' from here until Generar finishes successfully or the user answers No.
    ''' </summary>
    Private Sub cmdGenerar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnGrabarImprimir.Click

        If Validaciones() Then
            If Val(dtDetalle.Rows.Count) = 0 Then
                Mensaje("No se procesó ningún Registro", WinPopup1)
                btnProcesar.Focus()
                Exit Sub
            End If
            btnGrabarImprimir.Enabled = False

            If MsgBox("¿Desea generar los pagos?", 36, "Ingreso") = MsgBoxResult.Yes Then
                Generar()
            Else
                btnGrabarImprimir.Enabled = True
            End If
        End If
        ' Runs after every click, even when validation failed or the save was cancelled, and
        ' toggles the detail grid.
        If dgDetalle.Visible = False Then
            dgDetalle.Visible = True
            dgDetalle.BringToFront()
            btnSalir.Focus()
        Else
            dgDetalle.Visible = False
        End If

    End Sub

    ''' <summary>
    ''' Empties the batch and the inputs before closing; _Closing then saves the window settings.
    ''' </summary>
    Private Sub cmdSALIR_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSalir.Click
        dtDetalle.Rows.Clear()
        Limpiar()
        Me.Close()
    End Sub

    ''' <summary>
    ''' Checks the inputs in screen order and stops at the first failure, showing a message and
    ''' focusing a field. It returns True only when every check passes.
    ''' </summary>
    Function Validaciones() As Boolean
        ' OrElse keeps CDbl from running on an empty or non-numeric box.
        If txtDesdeSocio.Text.Trim.Length = 0 OrElse Not IsNumeric(txtDesdeSocio.Text) OrElse CDbl(txtDesdeSocio.Text) = 0 Then
            Mensaje("Ingrese Desde Socio....", Nothing)
            txtDesdeSocio.Focus()
            Return (False)
        End If
        If txtHastaSocio.Text.Trim.Length = 0 OrElse Not IsNumeric(txtHastaSocio.Text) OrElse CDbl(txtHastaSocio.Text) = 0 Then
            Mensaje("Ingrese Hasta Socio....", Nothing)
            txtHastaSocio.Focus()
            Return (False)
        End If
        ' Both dates are checked only for being non-empty. Their format is tested later, when
        ' DateTime.Parse runs in MakeDatasetDetalle_Procesar.
        If Me.txtFecha.Text.Trim.Length = 0 Then
            Mensaje("Ingrese Fecha de movimiento....", Nothing)
            txtFecha.Focus()
            Return (False)
        End If
        If Me.txtfechaproceso.Text.Trim.Length = 0 Then
            Mensaje("Ingrese Fecha de movimiento....", Nothing)
            txtFecha.Focus()
            Return (False)
        End If
        ' Or evaluates both sides. With Option Strict Off, a Tag holding the looked-up code is
        ' compared numerically with 0.
        If Me.txtDesdeNivel.Text.Trim.Length = 0 Or Me.txtDesdeNivel.Tag = 0 Then
            Mensaje("Ingrese Desde Nivel....", Nothing)
            txtDesdeNivel.Focus()
            Return (False)
        End If
        If Me.txtHastaNivel.Text.Trim.Length = 0 Or Me.txtHastaNivel.Tag = 0 Then
            Mensaje("Ingrese Hasta Nivel....", Nothing)
            txtHastaNivel.Focus()
            Return (False)
        End If

        Return (True)
    End Function

    ''' <summary>
    ''' Only characters found in StringCadena are accepted; any other key is swallowed. Enter, when
    ''' allowed, moves focus to btnProcesar.
    ''' </summary>
    Private Sub TextBox5_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txtPrimerNroRecibo.KeyPress
        Dim tec As Short = Asc(e.KeyChar)
        If InStr(StringCadena, Chr(tec)) = 0 Then
            tec = 0
        Else
            If tec = Keys.Enter Then
                btnProcesar.Focus()
            End If
        End If
        If tec = 0 Then
            e.Handled = True 'controla las flechas del cursor
        End If
    End Sub

    ''' <summary>
    ''' Warns when the typed first receipt number already exists for voucher type 6; focus returns
    ''' to the box but the value is not changed.
    ''' </summary>
    Private Sub TextBox5_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtPrimerNroRecibo.Validated
        Dim ultimoIngreso As String = funcion.ExecuteScalar("SELECT CODCOMPROBANTE FROM TIPOCOMPROBANTE WHERE CODCOMPROBANTE = 6")

        Dim CodMovUltimo As Long = 0

        CodMovUltimo = sentFuncion.Validar_Tabla("CODINGRESO", "PRESTAMOCAJAINGRESOCAB", "NUMINGRESO", txtPrimerNroRecibo.Text, EmpCodigo & " AND CODCOMPROBANTE = " & ultimoIngreso & " ")
        If CodMovUltimo <> 0 Then
            MsgBox("Comprobante ya Existe..!!!", 16, "Pagos")
            txtPrimerNroRecibo.Focus()
        End If
    End Sub

    ''' <summary>
    ''' A failed validation also removes any previous batch and unbinds the grid, so a stale preview
    ''' cannot be saved.
    ''' </summary>
    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnProcesar.Click
        If Validaciones() = False Then
            dtDetalle.Rows.Clear()
            dgDetalle.TableStyles.Clear()
            dgDetalle.DataSource = Nothing
        Else
            Procesar()
        End If
    End Sub

    ''' <summary>
    ''' Rebuilds the batch from scratch and binds it to the grid. Any error, including a bad date or
    ''' a non-numeric receipt number, is shown in a message box instead of being raised.
    ''' </summary>
    Private Sub Procesar()
        Try
            dtDetalle.Rows.Clear()
            ' The level Tags and the first receipt number are converted implicitly to Integer
            ' here; text that cannot be converted throws and is caught below.
            MakeDatasetDetalle_Procesar(Me.txtDesdeSocio.Text, Me.txtHastaSocio.Text, Me.txtDesdeNivel.Tag, _
                    Me.txtHastaNivel.Tag, txtFecha.Text, Me.txtPrimerNroRecibo.Text)
            MakeStyleDetalle()
            If dtDetalle.Rows.Count <> 0 Then
                dgDetalle.DataSource = dtDetalle
                ' Moves the grid's current cell to the first column of the last row.
                Dim nroFila As Integer = dtDetalle.Rows.Count - 1

                Dim MiCelda As DataGridCell

                MiCelda = New DataGridCell(nroFila, 0)
                dgDetalle.CurrentCell = MiCelda
            Else
                dgDetalle.TableStyles.Clear()
                dgDetalle.DataSource = Nothing
            End If
            ' The message appears even when no rows were produced; Button2_Click reports the empty
            ' case later.
            Mensaje("Recibos generados...", Nothing)
            Me.txtTotalImporte.Text = ""
        Catch ex As Exception
            MsgBox(ex.ToString)
        End Try
        ' The grid stays hidden after processing; btnDetallePagos shows it.
        dgDetalle.Visible = False
        btnDetallePagos.Focus()
    End Sub

    ''' <summary>
    ''' Fills dtDetalle with the payments due on the movement date. For each member in range, in
    ''' numeric member order, it adds a contribution row when one is owed, then one row per
    ''' normal-loan instalment and one per emergency-loan instalment, each with interest and
    ''' insurance for the elapsed days. It finally writes the sum of IMPORTE to TxtMoneda18. On any
    ''' error the rows are cleared and the exception is raised again.
    ''' </summary>
    Private Sub MakeDatasetDetalle_Procesar(ByVal _codclienteDesde As String, ByVal _codclienteHasta As String, ByVal _codcargoDesde As Integer, _
                                    ByVal _codcargoHasta As Integer, _
                                    ByVal _fechaMovimiento As String, ByVal _DesdePrimerNumero As Integer)
        Dim sentBDD As New BD.ABD
        Dim cnx As New SqlConnection
        Dim cmd As New SqlCommand
        Dim SQL As String
        Dim dtCuota As DataTable = New DataTable
        Dim Año As String
        Dim Mes As String
        Dim Plazo As String
        Dim Plazo_E As String
        Dim fecha As Date
        Dim fecha1 As Date
        Dim FECHAENTREGA As Date
        Dim fecha_NROCUOTA As Date
        Dim FechaUltimoPago As Date
        Dim codprestamo As Integer
        Dim codcliente As Integer
        Dim imp As Integer
        Dim TotalImporte As Decimal
        Dim TOTALPRES As Integer
        Dim TOTALPRES_E As Integer
        Dim DESCRIPCION As String
        Dim Cuota As String
        Dim Cuota_E As String
        Dim Dias_Normal As Decimal

        Dim SaldoCapital As Decimal
        Dim SaldoCapital1 As Decimal
        Dim SaldoCapital_E As Decimal
        Dim SaldoCapital1_E As Decimal
        Dim SALDOAMORTI As Decimal
        Dim SALDOAMORTI1 As Decimal
        Dim SALDOAMORTI_E As Decimal
        Dim SALDOAMORTI_E1 As Decimal
        Dim SALDOAMORTI_NORMAL As Decimal
        Dim SDOAMORTI As Decimal
        Dim SDOAMORTI_E As Decimal
        Dim SDOAMORTI_NORMAL As Decimal

        Dim txtPorcentajeInteres As Decimal
        Dim txtPorcentajeSeguro As Decimal
        Dim txtMontoInteres As Decimal
        Dim txtMontoSeguro As Decimal
        Dim txtInteres10 As Decimal
        Dim txtSeguro10 As Decimal
        Dim txtPorcentajeInteres_E As Decimal
        Dim txtPorcentajeSeguro_E As Decimal
        Dim txtMontoInteres_E As Decimal
        Dim txtMontoSeguro_E As Decimal
        Dim txtInteres10_E As Decimal
        Dim txtSeguro10_E As Decimal

        Dim NUMCUOTA As Decimal
        Dim NUMCUOTA_E As Decimal
        Dim TEXTOCUOTA As String
        Dim TEXTOCUOTA_E As String

        Dim NUMPRESTAMO As Decimal
        Dim CODTIPOPRESTAMO As String
        Dim CODTIPOPRESTAMO_E As String
        Dim primerpago As Long

        ' DateTime.Parse uses the current culture, so the movement date must be in the machine's
        ' date format or an exception is thrown.
        Mes = DateTime.Parse(_fechaMovimiento).Month
        Año = DateTime.Parse(_fechaMovimiento).Year
        primerpago = 0
        SQL = ""
        DESCRIPCION = ""
        TotalImporte = 0
        ' The read-only last-payment date from configuration; every day count below starts here.
        FechaUltimoPago = CDate(Fecha3.FechaCadena)

        ' One row per member: the INNER JOIN with APORTE repeats members and GROUP BY collapses
        ' them again. The subqueries return the first open instalment text for each loan type, the
        ' interest, insurance and amortisation due exactly on @FECHAMOVIMIENTO, and the balance of
        ' the latest unpaid contribution dated on or before it. Members must be active, have a
        ' positive contribution balance and fall within both ranges.
        SQL = " SELECT " & vbCrLf & _
                " CL.CODCLIENTE, RTRIM(CL.NUMCLIENTE) AS NUMCLIENTE, LTRIM(RTRIM(CL.APELLIDO)+ ' ' + RTRIM(CL.NOMBRE)) AS CLIENTE, " & vbCrLf & _
                " ISNULL((SELECT TOP 1 ISNULL(LTRIM(RTRIM(CAST((PD.NUMCUOTA)AS VARCHAR))+ '/' + RTRIM(CAST((PC.PLAZO) AS VARCHAR))), 0) AS CLIENTE " & vbCrLf & _
                " FROM PRESTAMODETALLE PD INNER JOIN PRESTAMOCABECERA PC ON PD.CODPRESTAMO = PC.CODPRESTAMO WHERE PC.SALDOCAPITAL > 0 and  PD.SALDOAMORTI > 0  AND PD.CODPRESTAMO IN (SELECT CODPRESTAMO FROM PRESTAMOCABECERA PC WHERE  PC.CODCLIENTE = CL.CODCLIENTE AND CODTIPOPRESTAMO = 1)) , 0) AS Cuota_Normal, " & vbCrLf & _
                " ISNULL((SELECT TOP 1 ISNULL(LTRIM(RTRIM(CAST((PD.NUMCUOTA)AS VARCHAR))+ '/' + RTRIM(CAST((PC.PLAZO) AS VARCHAR))), 0) AS CLIENTE " & vbCrLf & _
                " FROM PRESTAMODETALLE PD INNER JOIN PRESTAMOCABECERA PC ON PD.CODPRESTAMO = PC.CODPRESTAMO WHERE  PC.SALDOCAPITAL > 0 and PD.SALDOAMORTI > 0  AND PD.CODPRESTAMO IN (SELECT CODPRESTAMO FROM PRESTAMOCABECERA PC WHERE  PC.CODCLIENTE = CL.CODCLIENTE AND CODTIPOPRESTAMO = 4)) , 0) AS Cuota_Emer, " & vbCrLf & _
                " ISNULL((SELECT ISNULL(SUM(PD.SALDOINTERES), 0) FROM PRESTAMODETALLE PD WHERE SALDOAMORTI > 0 AND CAST(PD.FECHAVCTO AS DATE) = @FECHAMOVIMIENTO  AND PD.CODPRESTAMO IN (SELECT CODPRESTAMO FROM PRESTAMOCABECERA PC WHERE  PC.CODCLIENTE = CL.CODCLIENTE AND CODTIPOPRESTAMO = 1) ) , 0) AS SALDOINTERES_NORMAL, " & vbCrLf & _
                " ISNULL((SELECT ISNULL(SUM(PD.SALDOSEGURO), 0) FROM PRESTAMODETALLE PD WHERE SALDOAMORTI > 0 AND CAST(PD.FECHAVCTO AS DATE) = @FECHAMOVIMIENTO AND  PD.CODPRESTAMO IN (SELECT CODPRESTAMO FROM PRESTAMOCABECERA PC WHERE  PC.CODCLIENTE = CL.CODCLIENTE AND CODTIPOPRESTAMO = 1) ) , 0) AS SALDOSEGURO_NORMAL, " & vbCrLf & _
                " ISNULL((SELECT ISNULL(SUM(SALDOAMORTI), 0) FROM PRESTAMODETALLE PD WHERE SALDOAMORTI > 0 AND CAST(PD.FECHAVCTO AS DATE) = @FECHAMOVIMIENTO AND  PD.CODPRESTAMO IN (SELECT CODPRESTAMO FROM PRESTAMOCABECERA PC WHERE  PC.CODCLIENTE = CL.CODCLIENTE AND CODTIPOPRESTAMO = 1) ) , 0) AS SALDOAMORTI_NORMAL, " & vbCrLf & _
                " ISNULL((SELECT ISNULL(SUM(PD.SALDOINTERES), 0) FROM PRESTAMODETALLE PD WHERE SALDOAMORTI > 0 AND CAST(PD.FECHAVCTO AS DATE) = @FECHAMOVIMIENTO AND  PD.CODPRESTAMO IN (SELECT CODPRESTAMO FROM PRESTAMOCABECERA PC WHERE  PC.CODCLIENTE = CL.CODCLIENTE AND CODTIPOPRESTAMO = 4) ) , 0) AS SALDOINTERES_Emer, " & vbCrLf & _
                " ISNULL((SELECT ISNULL(SUM(PD.SALDOSEGURO), 0) FROM PRESTAMODETALLE PD WHERE SALDOAMORTI > 0 AND CAST(PD.FECHAVCTO AS DATE) = @FECHAMOVIMIENTO AND  PD.CODPRESTAMO IN (SELECT CODPRESTAMO FROM PRESTAMOCABECERA PC WHERE  PC.CODCLIENTE = CL.CODCLIENTE AND CODTIPOPRESTAMO = 4) ) , 0) AS SALDOSEGURO_Emer, " & vbCrLf & _
                " ISNULL((SELECT ISNULL(SUM(SALDOAMORTI), 0) FROM PRESTAMODETALLE PD WHERE SALDOAMORTI > 0 AND CAST(PD.FECHAVCTO AS DATE) = @FECHAMOVIMIENTO AND  PD.CODPRESTAMO IN (SELECT CODPRESTAMO FROM PRESTAMOCABECERA PC WHERE  PC.CODCLIENTE = CL.CODCLIENTE AND CODTIPOPRESTAMO = 4) ) , 0) AS SALDOAMORTI_Emer, " & vbCrLf & _
                " ISNULL((SELECT TOP 1 ISNULL(A.SALDO, 0) FROM APORTE A WHERE A.FECHAPAGO IS NULL AND A.CODCLIENTE = CL.CODCLIENTE AND CAST(FECHAMOVIMIENTO AS DATE) <= @FECHAMOVIMIENTO ORDER BY A.FECHAMOVIMIENTO DESC), 0) AS APORTE " & vbCrLf & _
                " FROM PRESTAMOCLIENTE CL " & vbCrLf & _
                " INNER JOIN APORTE A ON CL.CODCLIENTE = A.CODCLIENTE " & vbCrLf & _
                " WHERE CL.CODCARGO >= " & _codcargoDesde & " AND CL.CODCARGO <= " & _codcargoHasta & " " & vbCrLf & _
                " AND CAST(CL.NUMCLIENTE AS NUMERIC) >= @DESDESOCIO AND CAST(CL.NUMCLIENTE AS NUMERIC) <= @HASTASOCIO " & vbCrLf & _
                " AND ACTIVO = 1 AND A.SALDO > 0 " & vbCrLf & _
                " GROUP BY CL.CODCLIENTE, CL.NUMCLIENTE, CL.NOMBRE, CL.APELLIDO " & vbCrLf & _
                " /*ORDER BY CODCLIENTE*/ --JP: se comenta este ORDER para ordenar por CodigoCliente " & vbCrLf & _
                " /*ORDER BY NUMCLIENTE*/ --10/04/2019 - JP: se ordena por CodigoCliente " & vbCrLf & _
                " ORDER BY CAST(CL.NUMCLIENTE AS NUMERIC) --26/04/2019 - JP: para ordenar por el código de forma ascendente"


        Dim contfila As Integer
        Dim codcli As String
        Dim codclianterior As String
        Dim NumFactura As Integer
        Try
            sentBDD.Abrir(cnx)

            cmd.Connection = cnx
            ' CommandTimeout is in seconds, so this value effectively removes the limit for a long
            ' batch.
            cmd.CommandTimeout = 999999999
            cmd.CommandText = SQL
            ' The three values are bound as strings and converted by SQL Server, to a date and to
            ' NUMERIC, where the query uses them.
            cmd.Parameters.AddWithValue("@FECHAMOVIMIENTO", _fechaMovimiento)
            cmd.Parameters.AddWithValue("@DESDESOCIO", _codclienteDesde)
            cmd.Parameters.AddWithValue("@HASTASOCIO", _codclienteHasta)
            Dim dr As SqlDataReader = cmd.ExecuteReader
            ' contfila is both the LIN shown to the user and, minus one, the index of the row just
            ' added. This only holds because dtDetalle is cleared before each run.
            contfila = 1
            NumFactura = _DesdePrimerNumero
            Do While dr.Read
                ' Receipt numbers start at the first receipt number, and the first member read
                ' opens that number. For example, with a first number of 121, the first member's
                ' rows get 121 and the next member's rows get 122. The number advances on each
                ' change of member once any row exists, whether or not the new member adds rows.
                If contfila = 1 Then
                    codclianterior = dr.Item("NUMCLIENTE")
                Else
                    codcli = dr.Item("NUMCLIENTE")
                    If codcli <> codclianterior Then
                        NumFactura = NumFactura + 1
                    End If
                End If
                ' The contribution row carries no loan data: concept "2", with capital, interest,
                ' insurance, loan number and instalment all set to 0.
                If dr.Item("APORTE") > 0 Then
                    newRow = dtDetalle.NewRow
                    newRow.Item("LIN") = contfila
                    newRow.Item("NROFACTURA") = NumFactura
                    dtDetalle.Rows.Add(newRow)
                    dtDetalle.Rows(contfila - 1).Item("SOCIO") = dr.Item("NUMCLIENTE")
                    dtDetalle.Rows(contfila - 1).Item("APELLIDO_Y_NOMBRE") = dr.Item("CLIENTE")
                    dtDetalle.Rows(contfila - 1).Item("IMPORTE") = dr.Item("APORTE")
                    dtDetalle.Rows(contfila - 1).Item("CONCEPTO") = "2"
                    dtDetalle.Rows(contfila - 1).Item("DESCRIPCION") = "APORTE"
                    ' This rounded value overwrites the IMPORTE set three lines above, so the
                    ' stored amount is the whole-number contribution.
                    dtDetalle.Rows(contfila - 1).Item("IMPORTE") = Math.Round(dr.Item("APORTE"))
                    dtDetalle.Rows(contfila - 1).Item("CAPITAL") = 0
                    dtDetalle.Rows(contfila - 1).Item("SEGURO") = 0
                    dtDetalle.Rows(contfila - 1).Item("INTERES") = 0
                    dtDetalle.Rows(contfila - 1).Item("NROPRES") = 0
                    dtDetalle.Rows(contfila - 1).Item("OBSERVACION") = Now.Year & " APORTE"
                    dtDetalle.Rows(contfila - 1).Item("CUOTA") = 0
                    dtDetalle.Rows(contfila - 1).Item("CUOTA/PLAZO") = 0
                    dtDetalle.Rows(contfila - 1).Item("TIPOPRES") = 0
                    dtDetalle.Rows(contfila - 1).Item("CODPRESTAMO") = 0
                    dtDetalle.Rows(contfila - 1).Item("CODCLIENTE") = dr.Item("CODCLIENTE")
                    dtDetalle.Rows(contfila - 1).Item("CAPITAL1") = 0
                    contfila = contfila + 1
                End If

                ' Every loan working value is reset for each member, so figures from the previous
                ' member cannot leak into this one.
                Dias_Normal = 0
                fecha1 = CDate(_fechaMovimiento)
                Plazo = ""
                Cuota = ""
                NUMCUOTA = 0
                TEXTOCUOTA = ""
                SDOAMORTI_NORMAL = 0
                SALDOAMORTI_NORMAL = 0
                txtInteres10 = 0
                txtSeguro10 = 0
                txtPorcentajeInteres = 0
                txtPorcentajeSeguro = 0
                SALDOAMORTI = 0
                SaldoCapital = 0
                SaldoCapital1 = 0
                txtMontoInteres = 0
                txtMontoSeguro = 0
                NUMPRESTAMO = 0
                codprestamo = 0
                Plazo_E = ""
                Cuota_E = ""
                TEXTOCUOTA_E = ""
                NUMCUOTA_E = 0
                SALDOAMORTI_E1 = 0
                SALDOAMORTI_E = 0
                txtInteres10_E = 0
                txtSeguro10_E = 0
                txtPorcentajeInteres_E = 0
                txtPorcentajeSeguro_E = 0
                SDOAMORTI_E = 0
                SaldoCapital_E = 0
                SaldoCapital1_E = 0
                txtMontoInteres_E = 0
                txtMontoSeguro_E = 0
                codcliente = 0

                ' Counts the member's normal loans (type 1) that still have capital outstanding;
                ' with none, the normal-loan block is skipped.
                TOTALPRES = funcion.ExecuteScalar(" SELECT COUNT(CODPRESTAMO) from PRESTAMOCABECERA WHERE SALDOCAPITAL > 0 AND CODCLIENTE = '" & dr.Item("CODCLIENTE") & "' AND CODTIPOPRESTAMO = '1'")
                If TOTALPRES >= 1 Then
                    ' MakeTableCuotasNormal returns the instalment rows to charge for this member
                    ' on the movement date; each row becomes one detail row.
                    dtCuota = funcion.MakeTableCuotasNormal(_fechaMovimiento, dr.Item("CODCLIENTE"))
                    Plazo = ""
                    Cuota = ""
                    NUMCUOTA = 0
                    TEXTOCUOTA = ""
                    SDOAMORTI_NORMAL = 0
                    SALDOAMORTI_NORMAL = 0
                    txtInteres10 = 0
                    txtSeguro10 = 0
                    txtPorcentajeInteres = 0
                    txtPorcentajeSeguro = 0
                    SALDOAMORTI = 0
                    SaldoCapital = 0
                    SaldoCapital1 = 0
                    NUMPRESTAMO = 0
                    codprestamo = 0
                    CODTIPOPRESTAMO = ""
                    SALDOAMORTI1 = 0
                    SDOAMORTI = 0

                    For y As Long = 0 To dtCuota.Rows.Count - 1

                        Plazo = dtCuota.Rows(y)("PLAZO")
                        Cuota = dtCuota.Rows(y)("NUMCUOTA")
                        FECHAENTREGA = dtCuota.Rows(y)("FECHAENTREGA")
                        SALDOAMORTI = dtCuota.Rows(y)("SALDOAMORTI")
                        NUMPRESTAMO = dtCuota.Rows(y)("NUMPRESTAMO")
                        codprestamo = dtCuota.Rows(y)("CODPRESTAMO")
                        CODTIPOPRESTAMO = dtCuota.Rows(y)("CODTIPOPRESTAMO")
                        codcliente = dtCuota.Rows(y)("CODCLIENTE")

                        UltimaFecha = "0"
                        If Plazo >= 2 Then
                            ' The query returns the latest loan payment for this member and loan
                            ' on or before the movement date, as dd/mm/yyyy, or "0" when there is
                            ' none. UltimaFecha is a form field and is queried only here, for
                            ' loans of two or more instalments. For other loans it stays "0", as
                            ' when no payment is found.
                            UltimaFecha = funcion.ExecuteScalar("SELECT ISNULL(MAX(CONVERT(VARCHAR, PC.FECHAINGRESO, 103)), 0) AS FECHA " & vbCrLf & _
                                                " FROM PRESTAMOCAJAINGRESODET PD " & vbCrLf & _
                                                " INNER JOIN PRESTAMOCAJAINGRESOCAB PC ON PD.CODINGRESO = PC.CODINGRESO " & vbCrLf & _
                                                " WHERE  PD.CODCONCEPTO = 1 AND CODCLIENTE = " & codcliente & " AND CODPRESTAMO = " & codprestamo & "  AND PC.FECHAINGRESO = " & vbCrLf & _
                                                " (SELECT MAX(PC2.FECHAINGRESO) " & vbCrLf & _
                                                " FROM PRESTAMOCAJAINGRESOCAB PC2 " & vbCrLf & _
                                                " INNER JOIN PRESTAMOCAJAINGRESODET PD2 ON PC2.CODINGRESO = PD2.CODINGRESO " & vbCrLf & _
                                                " WHERE PC2.CODCLIENTE = " & codcliente & " AND PD2.CODPRESTAMO = " & codprestamo & "  AND CAST(PC2.FECHAINGRESO AS DATETIME) " & vbCrLf & _
                                                " <= CAST('" & _fechaMovimiento.Replace("'", "''") & "' AS datetime ))")
                            ' The dd/mm/yyyy text is converted to a Date implicitly under Option
                            ' Strict Off, using the current culture.
                            If UltimaFecha <> "0" Then
                                fecha = UltimaFecha
                            Else
                                primerpago = 1
                                UltimaFecha = UltimaFecha
                            End If
                        End If

                        '-SE VERIFICA SI ES EL PRIMER PAGO Y SE CALCULAN LOS DIAS DE MORA---
                        If Cuota = 1 And primerpago = 1 Then 'si es la primer cuota y es el primer pago

                            Dias_Normal = CDec(DateDiff(DateInterval.Day, FECHAENTREGA, fecha1))
                        ElseIf Cuota = 1 And primerpago = 0 Then 'si es la primer cuota y NO es el primer pago

                            Dias_Normal = CDec(DateDiff(DateInterval.Day, fecha, fecha1))
                        End If
                        If Cuota >= 2 Then 'si es la segunda cuota o mas

                            Dias_Normal = CDec(DateDiff(DateInterval.Day, fecha, fecha1))
                        End If

                        'SE VERIFICA SI LA FECHA ACTUAL ES MENOR A LA FECHA ULTIMO PAGO
                        '-CALCULAR DIAS DE MORA

                        If (fecha1 <= FechaUltimoPago) Then
                            ' Whichever branch runs, the Dias_Normal that reaches the formula
                            ' below is the number of days from FechaUltimoPago to the movement
                            ' date. It is negative when the movement date comes first. For
                            ' example, dates 30 days apart give 30.
                            Dias_Normal = CDec(DateDiff(DateInterval.Day, FechaUltimoPago, fecha1))
                        Else
                            Dias_Normal = CDec(DateDiff(DateInterval.Day, FechaUltimoPago, fecha1))
                        End If

                        ' SaldoCapital1 is the capital base for interest. It starts at the loan's
                        ' SALDOCAPITAL and is reduced below by the amortisation of the earlier
                        ' instalments.
                        SaldoCapital = dtCuota.Rows(y)("SALDOCAPITAL")
                        SaldoCapital1 = SaldoCapital
                        NUMCUOTA = dtCuota.Rows(y)("NUMCUOTA")
                        TEXTOCUOTA = dtCuota.Rows(y)("CUOTA") & " "
                        SDOAMORTI_NORMAL = dtCuota.Rows(y)("SALDOAMORTI1")
                        SALDOAMORTI_NORMAL = dtCuota.Rows(y)("SALDOAMORTI")
                        txtPorcentajeInteres = dtCuota.Rows(y)("PORINTERES")
                        txtPorcentajeSeguro = dtCuota.Rows(y)("PORSEGURO")
                        SALDOAMORTI1 = dtCuota.Rows(y)("AMORTI1")
                        SDOAMORTI = dtCuota.Rows(y)("SALDOAMORTI")

                        ' Instalment 2 removes one amortisation and instalment 3 or later removes
                        ' AMORTI1 times (NUMCUOTA - 1). For example, a capital of 1,200,000 with
                        ' AMORTI1 of 100,000 on instalment 4 gives 1,200,000 - 300,000 = 900,000.
                        If Cuota = 2 Then
                            SaldoCapital1 = SaldoCapital1 - SALDOAMORTI1
                        End If
                        If Cuota >= 3 Then
                            SaldoCapital1 = SaldoCapital1 - (SALDOAMORTI1 * (NUMCUOTA - 1))
                        End If
                        ' A partly paid instalment also removes its paid part. For example,
                        ' AMORTI1 of 100,000 with 40,000 still open removes another 60,000, so
                        ' 900,000 becomes 840,000. With nothing open (SDOAMORTI = 0) no adjustment
                        ' is made.
                        If SALDOAMORTI1 <> SDOAMORTI And SDOAMORTI <> 0 Then
                            SALDOAMORTI1 = SALDOAMORTI1 - SDOAMORTI
                            SaldoCapital1 = SaldoCapital1 - SALDOAMORTI1
                        End If
                        txtInteres10 = 0
                        txtSeguro10 = 0
                        ' Interest is charged when some interest is due on this date or when the
                        ' last payment text differs from the movement date text. The comparison is
                        ' between strings, so only an exact textual match skips the charge.
                        If (dr.Item("SALDOINTERES_NORMAL") > 0 Or UltimaFecha <> _fechaMovimiento) Then
                            ' Monthly rate spread over 30 days. For example, 840,000 at 2 percent
                            ' for 30 days gives 840,000 * 2 / 100 / 30 * 30 = 16,800.
                            txtInteres10 = ((((SaldoCapital1 * txtPorcentajeInteres) / 100) / 30) * Dias_Normal)
                        End If
                        If (dr.Item("SALDOSEGURO_NORMAL") > 0 Or UltimaFecha <> _fechaMovimiento) Then
                            txtSeguro10 = ((((SaldoCapital1 * txtPorcentajeSeguro) / 100) / 30) * Dias_Normal)
                        End If
                        ' A further 10 percent, rounded to a whole number, is added to interest
                        ' and insurance. For example, 16,800 gains 1,680 and becomes 18,480 once
                        ' rounded to canDecimales places.
                        txtMontoInteres = Math.Round((txtInteres10 * 10) / 100)
                        txtMontoSeguro = Math.Round((txtSeguro10 * 10) / 100)
                        txtInteres10 = Math.Round(txtInteres10 + txtMontoInteres, canDecimales)
                        txtSeguro10 = Math.Round(txtSeguro10 + txtMontoSeguro, canDecimales)

                        ' IMPORTE for the instalment is interest plus insurance plus the
                        ' instalment's open amortisation (SALDOAMORTI1 column), rounded. For
                        ' example, 18,480 + 0 + 40,000 = 58,480.
                        SaldoCapital = Math.Round(txtInteres10 + txtSeguro10 + SDOAMORTI_NORMAL)

                        newRow = dtDetalle.NewRow
                        newRow.Item("LIN") = contfila
                        newRow.Item("NROFACTURA") = NumFactura
                        dtDetalle.Rows.Add(newRow)
                        dtDetalle.Rows(contfila - 1).Item("SOCIO") = dr.Item("NUMCLIENTE")
                        dtDetalle.Rows(contfila - 1).Item("APELLIDO_Y_NOMBRE") = dr.Item("CLIENTE")
                        dtDetalle.Rows(contfila - 1).Item("CONCEPTO") = "1"
                        dtDetalle.Rows(contfila - 1).Item("DESCRIPCION") = "PRESTAMO NORMAL"
                        dtDetalle.Rows(contfila - 1).Item("IMPORTE") = Math.Round(SaldoCapital)
                        dtDetalle.Rows(contfila - 1).Item("CAPITAL") = Math.Round(SDOAMORTI_NORMAL)
                        dtDetalle.Rows(contfila - 1).Item("SEGURO") = txtSeguro10
                        dtDetalle.Rows(contfila - 1).Item("INTERES") = txtInteres10
                        dtDetalle.Rows(contfila - 1).Item("NROPRES") = NUMPRESTAMO
                        ' The observation combines the current year, the loan number and the
                        ' instalment text returned by the instalment table.
                        dtDetalle.Rows(contfila - 1).Item("OBSERVACION") = Now.Year & " " & NUMPRESTAMO & " CUOTA " & TEXTOCUOTA & " PRESTAMO NORMAL"
                        dtDetalle.Rows(contfila - 1).Item("CUOTA") = NUMCUOTA
                        dtDetalle.Rows(contfila - 1).Item("CUOTA/PLAZO") = TEXTOCUOTA
                        dtDetalle.Rows(contfila - 1).Item("TIPOPRES") = CODTIPOPRESTAMO
                        dtDetalle.Rows(contfila - 1).Item("CODPRESTAMO") = codprestamo
                        dtDetalle.Rows(contfila - 1).Item("CODCLIENTE") = codcliente
                        ' CAPITAL1 keeps the SALDOAMORTI column, while CAPITAL above holds the
                        ' SALDOAMORTI1 column used in IMPORTE.
                        dtDetalle.Rows(contfila - 1).Item("CAPITAL1") = Math.Round(SALDOAMORTI_NORMAL)
                        contfila = contfila + 1

                    Next
                End If

                ' Same pattern for emergency loans (type 4), which use their own instalment table
                ' and the _E working variables.
                TOTALPRES_E = funcion.ExecuteScalar("SELECT COUNT(CODPRESTAMO) from PRESTAMOCABECERA WHERE SALDOCAPITAL > 0 AND CODCLIENTE = '" & dr.Item("CODCLIENTE") & "' AND CODTIPOPRESTAMO = '4'")
                If TOTALPRES_E >= 1 Then
                    ' MakeTableCuotasEmer returns emergency instalments with SALDOAMORTI_E and
                    ' SALDOAMORTI_E1 columns in place of the normal table's amortisation columns.
                    dtCuota = funcion.MakeTableCuotasEmer(_fechaMovimiento, dr.Item("CODCLIENTE"))
                    Plazo_E = ""
                    Cuota_E = ""
                    TEXTOCUOTA_E = ""
                    NUMCUOTA_E = 0
                    SALDOAMORTI_E1 = 0
                    SALDOAMORTI_E = 0
                    txtInteres10_E = 0
                    txtSeguro10_E = 0
                    txtPorcentajeInteres_E = 0
                    txtPorcentajeSeguro_E = 0
                    SDOAMORTI_E = 0
                    SaldoCapital_E = 0
                    SaldoCapital1_E = 0
                    NUMPRESTAMO = 0
                    codprestamo = 0
                    CODTIPOPRESTAMO_E = ""
                    SALDOAMORTI1 = 0
                    SDOAMORTI = 0

                    For y As Long = 0 To dtCuota.Rows.Count - 1

                        Plazo_E = dtCuota.Rows(y)("PLAZO")
                        Cuota_E = dtCuota.Rows(y)("NUMCUOTA")
                        fecha_NROCUOTA = dtCuota.Rows(y)("FECHAENTREGA")
                        SDOAMORTI_E = dtCuota.Rows(y)("SALDOAMORTI_E")
                        NUMPRESTAMO = dtCuota.Rows(y)("NUMPRESTAMO")
                        codprestamo = dtCuota.Rows(y)("CODPRESTAMO")
                        CODTIPOPRESTAMO_E = dtCuota.Rows(y)("CODTIPOPRESTAMO")
                        codcliente = dtCuota.Rows(y)("CODCLIENTE")

                        If Plazo_E >= 2 Then
                            UltimaFecha = funcion.ExecuteScalar("SELECT ISNULL(MAX(CONVERT(VARCHAR, PC.FECHAINGRESO, 103)), 0) AS FECHA " & vbCrLf & _
                                                " FROM PRESTAMOCAJAINGRESODET PD " & vbCrLf & _
                                                " INNER JOIN PRESTAMOCAJAINGRESOCAB PC ON PD.CODINGRESO = PC.CODINGRESO " & vbCrLf & _
                                                " WHERE  PD.CODCONCEPTO = 1 AND CODCLIENTE = " & codcliente & " AND CODPRESTAMO = " & codprestamo & "  AND PC.FECHAINGRESO = " & vbCrLf & _
                                                " (SELECT MAX(PC2.FECHAINGRESO) " & vbCrLf & _
                                                " FROM PRESTAMOCAJAINGRESOCAB PC2 " & vbCrLf & _
                                                " INNER JOIN PRESTAMOCAJAINGRESODET PD2 ON PC2.CODINGRESO = PD2.CODINGRESO " & vbCrLf & _
                                                " WHERE PC2.CODCLIENTE = " & codcliente & " AND PD2.CODPRESTAMO = " & codprestamo & "  AND CAST(PC2.FECHAINGRESO AS DATETIME) " & vbCrLf & _
                                                " <= CAST('" & _fechaMovimiento.Replace("'", "''") & "' AS datetime ))")
                            If UltimaFecha <> "0" Then
                                fecha = UltimaFecha
                            Else
                                UltimaFecha = UltimaFecha
                            End If
                        End If
                        '-SE VERIFICA SI ES EL PRIMER PAGO Y SE CALCULAN LOS DIAS DE MORA---
                        If Cuota_E = 1 Then

                            Dias_Normal = CDec(DateDiff(DateInterval.Day, fecha_NROCUOTA, fecha1))
                        End If
                        If Cuota_E >= 2 Then 'si es la segunda cuota o mas

                            Dias_Normal = CDec(DateDiff(DateInterval.Day, fecha, fecha1))
                        End If

                        'SE VERIFICA SI LA FECHA ACTUAL ES MENOR A LA FECHA ULTIMO PAGO
                        '-CALCULAR DIAS DE MORA

                        If (fecha1 <= FechaUltimoPago) Then
                            ' As in the normal loop, the day count that is used runs from
                            ' FechaUltimoPago to the movement date.
                            Dias_Normal = CDec(DateDiff(DateInterval.Day, FechaUltimoPago, fecha1))
                        Else
                            Dias_Normal = CDec(DateDiff(DateInterval.Day, FechaUltimoPago, fecha1))
                        End If
                     
                        SaldoCapital_E = dtCuota.Rows(y)("SALDOCAPITAL")
                        SaldoCapital1_E = SaldoCapital_E
                        TEXTOCUOTA_E = dtCuota.Rows(y)("CUOTA") & " "
                        ' The instalment number is stored in NUMCUOTA, which the normal loop also
                        ' uses; it is re-read for each emergency row, so the values do not mix.
                        NUMCUOTA = dtCuota.Rows(y)("NUMCUOTA")
                        SALDOAMORTI_E1 = dtCuota.Rows(y)("SALDOAMORTI_E1")
                        SALDOAMORTI_E = dtCuota.Rows(y)("SALDOAMORTI_E")
                        txtPorcentajeInteres_E = dtCuota.Rows(y)("PORINTERES")
                        txtPorcentajeSeguro_E = dtCuota.Rows(y)("PORSEGURO")
                        SALDOAMORTI1 = dtCuota.Rows(y)("AMORTI1")
                        SDOAMORTI = dtCuota.Rows(y)("SALDOAMORTI_E")

                        ' The capital base is reduced for earlier and partly paid instalments with
                        ' the same rules and arithmetic as the normal loop.
                        If Cuota_E = 2 Then
                            SaldoCapital1_E = SaldoCapital1_E - SALDOAMORTI1
                        End If
                        If Cuota_E >= 3 Then
                            SaldoCapital1_E = SaldoCapital1_E - (SALDOAMORTI1 * (NUMCUOTA - 1))
                        End If
                        If SALDOAMORTI1 <> SDOAMORTI And SDOAMORTI <> 0 Then
                            SALDOAMORTI1 = SALDOAMORTI1 - SDOAMORTI
                            SaldoCapital1_E = SaldoCapital1_E - SALDOAMORTI1
                        End If
                        txtInteres10_E = 0
                        txtSeguro10_E = 0
                        ' Unlike the normal loop, interest and insurance are always computed here,
                        ' with no check for an amount due on the date.
                        txtInteres10_E = txtInteres10_E + ((((SaldoCapital1_E * txtPorcentajeInteres_E) / 100) / 30) * Dias_Normal)
                        txtSeguro10_E = txtSeguro10_E + ((((SaldoCapital1_E * txtPorcentajeSeguro_E) / 100) / 30) * Dias_Normal)

                        txtMontoInteres_E = Math.Round((txtInteres10_E * 10) / 100)
                        txtMontoSeguro_E = Math.Round((txtSeguro10_E * 10) / 100)

                        txtInteres10_E = Math.Round(txtInteres10_E + txtMontoInteres_E, canDecimales)
                        txtSeguro10_E = Math.Round(txtSeguro10_E + txtMontoSeguro_E, canDecimales)
                        ' IMPORTE is interest plus insurance plus SALDOAMORTI_E1, rounded, and the
                        ' same SALDOAMORTI_E1 goes to CAPITAL.
                        SaldoCapital_E = Math.Round(txtInteres10_E + txtSeguro10_E + SALDOAMORTI_E1)
                        newRow = dtDetalle.NewRow
                        newRow.Item("LIN") = contfila
                        newRow.Item("NROFACTURA") = NumFactura
                        dtDetalle.Rows.Add(newRow)
                        dtDetalle.Rows(contfila - 1).Item("SOCIO") = dr.Item("NUMCLIENTE")
                        dtDetalle.Rows(contfila - 1).Item("APELLIDO_Y_NOMBRE") = dr.Item("CLIENTE")
                        dtDetalle.Rows(contfila - 1).Item("CONCEPTO") = "1"
                        dtDetalle.Rows(contfila - 1).Item("DESCRIPCION") = "PRESTAMO DE EMERGENCIA"
                        dtDetalle.Rows(contfila - 1).Item("IMPORTE") = Math.Round(SaldoCapital_E)
                        dtDetalle.Rows(contfila - 1).Item("CAPITAL") = Math.Round(SALDOAMORTI_E1)
                        dtDetalle.Rows(contfila - 1).Item("INTERES") = txtInteres10_E
                        dtDetalle.Rows(contfila - 1).Item("SEGURO") = txtSeguro10_E
                        dtDetalle.Rows(contfila - 1).Item("NROPRES") = NUMPRESTAMO
                        dtDetalle.Rows(contfila - 1).Item("OBSERVACION") = Now.Year & " " & NUMPRESTAMO & " CUOTA " & TEXTOCUOTA_E & " PRESTAMO EMERGENCIA"
                        dtDetalle.Rows(contfila - 1).Item("CUOTA") = NUMCUOTA
                        dtDetalle.Rows(contfila - 1).Item("CUOTA/PLAZO") = TEXTOCUOTA_E
                        dtDetalle.Rows(contfila - 1).Item("TIPOPRES") = CODTIPOPRESTAMO_E
                        dtDetalle.Rows(contfila - 1).Item("CODPRESTAMO") = codprestamo
                        dtDetalle.Rows(contfila - 1).Item("CODCLIENTE") = codcliente
                        dtDetalle.Rows(contfila - 1).Item("CAPITAL1") = Math.Round(SALDOAMORTI_E)

                        contfila = contfila + 1
                    Next
                End If
                ' Remembered so that the next member read can tell whether the receipt number must
                ' advance.
                codclianterior = dr.Item("NUMCLIENTE")

            Loop

            ' Sums the IMPORTE text of every row, contributions and both loan types alike. CDec
            ' throws on a non-numeric value, and the Catch below then empties the batch.
            For imp = 0 To dtDetalle.Rows.Count - 1
                TotalImporte = TotalImporte + CDec(dtDetalle.Rows(imp).Item("IMPORTE"))
            Next
            Me.TxtMoneda18.TextoSQL(TotalImporte)

        Catch ex As Exception
            ' Leaving no partial batch behind means a failed run can never be saved; the exception
            ' is then raised to Procesar.
            dtDetalle.Rows.Clear()
            Throw
        Finally

            ' Runs on both success and failure, so the connection opened by Abrir is always handed
            ' back to Cerrar.
            sentBDD.Cerrar(cnx)
        End Try
    End Sub
    ''' <summary>
    ''' Toggles the preview grid and shows RadioButton1, which hides the grid again; with an empty
    ''' batch it only shows a message.
    ''' </summary>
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
            Mensaje("No se procesó ningún Registro", WinPopup1)
        End If
    End Sub


    ''' <summary>
    ''' Up returns to txtHastaSocio, Down moves to the process date.
    ''' </summary>
    Private Sub txtFecha_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles txtFecha.KeyDown
        Select Case (e.KeyCode)
            Case 38
                txtHastaSocio.Focus()
            Case 40
                txtfechaproceso.Focus()
        End Select
    End Sub


    ''' <summary>
    ''' Up returns to txtHastaNivel, Down moves to btnProcesar.
    ''' </summary>
    Private Sub txtPrimerNroRecibo_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles txtPrimerNroRecibo.KeyDown
        Select Case (e.KeyCode)
            Case 38
                txtHastaNivel.Focus()
            Case 40
                btnProcesar.Focus()
        End Select
    End Sub
    ''' <summary>
    ''' Enter (13) moves to the process date; a null character is swallowed.
    ''' </summary>
    Private Sub txtFecha_KeyPress(ByVal sender As Object, _
                                         ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txtFecha.KeyPress
        Dim tec As Short = Asc(e.KeyChar)

        If tec = 13 Then
            txtfechaproceso.Focus()
        End If

        If tec = 0 Then
            e.Handled = True 'controla las flechas del cursor
        End If
    End Sub

    ''' <summary>
    ''' Up returns to txtFecha, Down moves to txtDesdeNivel.
    ''' </summary>
    Private Sub txtfechaproceso_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles txtfechaproceso.KeyDown
        Select Case (e.KeyCode)
            Case 38
                txtFecha.Focus()
            Case 40
                txtDesdeNivel.Focus()
        End Select
    End Sub
    ''' <summary>
    ''' Enter (13) moves to txtDesdeNivel; a null character is swallowed.
    ''' </summary>
    Private Sub txtfechaproceso_KeyPress(ByVal sender As Object, _
                                         ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txtfechaproceso.KeyPress
        Dim tec As Short = Asc(e.KeyChar)

        If tec = 13 Then
            txtDesdeNivel.Focus()
        End If

        If tec = 0 Then
            e.Handled = True 'controla las flechas del cursor
        End If
    End Sub

    ''' <summary>
    ''' RadioButton1 serves as a close control for the preview: any change while the grid is visible
    ''' hides both controls.
    ''' </summary>
    Private Sub RadioButton1_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles RadioButton1.CheckedChanged
        If dgDetalle.Visible = True Then
            dgDetalle.Visible = False
            dgDetalle.SendToBack()
            RadioButton1.SendToBack()
            ' Unchecking raises this handler again, but the grid is already hidden by then, so
            ' that second call does nothing.
            RadioButton1.Checked = False
            RadioButton1.Visible = False
            btnGrabarImprimir.Focus()
        End If
    End Sub

    Private Sub txtPrimerNroRecibo_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtPrimerNroRecibo.TextChanged

    End Sub

    Private Sub txtHastaSocio_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtHastaSocio.TextChanged

    End Sub

    Private Sub Label9_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Label9.Click

    End Sub

    Private Sub txtHastaNivel_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtHastaNivel.TextChanged

    End Sub
End Class
End Namespace
