' Lists and prints the sale lines behind a range of cash receipts. The user picks a receipt range,
' an optional sale-date range and a concept group, which is a radio choice stored in
' GroupBox1.Tag. Procesar builds the date filter with ArmarCondicion, fills dtDetalle through
' MakeDatasetDetalle_Procesar and shows it in dgDetalle. cmdMostrar_Click then walks dtDetalle and
' calls ImprimirComprobante once for each new CODINGRESO; that method resolves a printer once and
' hands off to Impfactura. MakeTableDetalle must run at load before any processing, and the fields
' condicion, comprobanteFactura and nomImpresora carry state between these calls. Window state and
' gradient colours are read from ElriVo.xml at load and written back on closing.
Imports BD.ABD
Imports System.Data.SqlClient
Imports SentCajaIngreso

Namespace Prestamos
Public Class ImpresionPagos
    Inherits System.Windows.Forms.Form
    ''' <summary>
    ''' Used only by impresion, which replaces dtimpresion with the table it returns.
    ''' </summary>
    Dim SentCajaIngreso As New CajaIngreso
#Region " Windows Form Designer generated code "
    Dim i As Integer
    Dim tipo As Integer
    ''' <summary>
    ''' Rebuilt by ArmarCondicion on every Procesar and appended to the first query. In
    ''' MakeDatasetDetalle_Procesar it reaches the SQL through a parameter of the same name.
    ''' </summary>
    Dim condicion, condicionCliente, orden As String
    ''' <summary>
    ''' Passed to the report builder in Impfactura as the decimal count.
    ''' </summary>
    Dim canDecimales As Long
    ''' <summary>
    ''' Colour names captured by ColorChanged, which _Closing writes back to ElriVo.xml under the
    ''' form's Color1 and Color2 keys.
    ''' </summary>
    Dim Color1, Color2 As String
    ''' <summary>
    ''' Read again on every print click and spliced into the printer lookup in ImprimirComprobante.
    ''' </summary>
    Dim comprobanteFactura As String
    ''' <summary>
    ''' An empty string means no printer has been resolved yet. Once a lookup succeeds, the name is
    ''' kept for the life of the form, so later prints skip the query.
    ''' </summary>
    Dim nomImpresora As String = ""

    Public Sub New()
        MyBase.New()
        InitializeComponent()
    End Sub

#End Region

    ''' <summary>
    ''' Refresh repaints the gradient with the new picker colours. The names are kept so that
    ''' closing can save them.
    ''' </summary>
    Private Sub ColorChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles BottomRightColor.ColorChanged, TopLeftColor.ColorChanged
        ' Refresh the Background.
        Me.Refresh()
        ' Use the Name Attribute of the Color Property to Convert the Selected Color.
        Color1 = TopLeftColor.Color.Name.ToString
        Color2 = BottomRightColor.Color.Name.ToString

    End Sub
    Dim dtimpresion As New DataTable

    ''' <summary>
    ''' Fills the client area with a diagonal gradient that runs from the top-left picker colour to
    ''' the bottom-right one. Any exception while building the brush or filling is swallowed, which
    ''' leaves the background unpainted instead of failing the paint.
    ''' </summary>
    Protected Overrides Sub OnPaintBackground(ByVal e As System.Windows.Forms.PaintEventArgs)
        Dim b As System.Drawing.Brush
        Try
            ' Use the Color selected in the ColorPicker Controls to Paint the Forms Background.
            b = New System.Drawing.Drawing2D.LinearGradientBrush( _
            Me.ClientRectangle, _
            TopLeftColor.Color, _
            BottomRightColor.Color, _
            System.Drawing.Drawing2D.LinearGradientMode.ForwardDiagonal)
            ' Paint the Form's Background.
            e.Graphics.FillRectangle(b, Me.ClientRectangle)
        Catch
        Finally
            ' b is still Nothing when the brush constructor threw, hence the check before Dispose.
            If Not b Is Nothing Then b.Dispose()
        End Try
    End Sub
    ''' <summary>
    ''' The gradient is sized to ClientRectangle, so every resize must repaint the whole form.
    ''' </summary>
    Private Sub _Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Resize
        Me.Refresh()
    End Sub

    ''' <summary>
    ''' Reads window state and colours from ElriVo.xml next to the assembly. Under
    ''' configuration/Usuario, an add entry keyed by the form name with value "1" maximizes the
    ''' form. Keys with the suffixes Color1 and Color2 give the gradient colours by name. Load
    ''' throws if the file is missing.
    ''' </summary>
    Private Sub Configuraciones()
        Dim Ensamblado As System.Reflection.Assembly = System.Reflection.Assembly.GetExecutingAssembly()
        Dim Archivo As System.IO.FileInfo
        Dim Nodo As System.Xml.XmlNode
        Dim Direccion As String = Ensamblado.Location
        Dim Direccion2 As String = Direccion
        Dim Documento As System.Xml.XmlDocument
        Dim AttName As String

        Direccion2 = System.IO.Path.GetDirectoryName(Direccion)
        Archivo = New System.IO.FileInfo(Direccion2 & "\ElriVo.xml")
        Documento = New System.Xml.XmlDocument
        Documento.Load(Archivo.FullName)
        ' XmlNode.Item returns Nothing for a missing child element, so a file without
        ' configuration/Usuario throws here. An add element with no key attribute fails on the
        ' next GetNamedItem(...).Value.
        For Each Nodo In Documento.Item("configuration").Item("Usuario")
            If Nodo.Name = "add" Then
                AttName = Nodo.Attributes.GetNamedItem("key").Value
                If AttName = Me.Name.ToString Then
                    If Nodo.Attributes.GetNamedItem("value").Value = "1" Then
                        Me.WindowState = FormWindowState.Maximized
                    Else
                        Me.WindowState = FormWindowState.Normal
                    End If
                End If
                If AttName = Me.Name.ToString & "Color1" Then
                    Me.TopLeftColor.Color = Color.FromName(Nodo.Attributes.GetNamedItem("value").Value.ToString)
                End If
                If AttName = Me.Name.ToString & "Color2" Then
                    Me.BottomRightColor.Color = Color.FromName(Nodo.Attributes.GetNamedItem("value").Value.ToString)
                End If
            End If
        Next
    End Sub
    ''' <summary>
    ''' Mirrors Configuraciones: it reloads ElriVo.xml, rewrites the value of matching add entries
    ''' and saves the file. Only entries that already exist are updated; none are created, so a key
    ''' absent from the file is never persisted. Any state other than Maximized, including
    ''' Minimized, is saved as "0" and restores as Normal.
    ''' </summary>
    Private Sub _Closing(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles MyBase.Closing
        Dim Ensamblado As System.Reflection.Assembly = System.Reflection.Assembly.GetExecutingAssembly()
        Dim Archivo As System.IO.FileInfo
        Dim Nodo As System.Xml.XmlNode
        Dim Direccion As String = Ensamblado.Location
        Dim Direccion2 As String = Direccion
        Dim Documento As System.Xml.XmlDocument
        Dim AttName As String

        Direccion2 = System.IO.Path.GetDirectoryName(Direccion)
        Archivo = New System.IO.FileInfo(Direccion2 & "\ElriVo.xml")
        Documento = New System.Xml.XmlDocument
        Documento.Load(Archivo.FullName)
        For Each Nodo In Documento.Item("configuration").Item("Usuario")
            If Nodo.Name = "add" Then
                AttName = Nodo.Attributes.GetNamedItem("key").Value
                If AttName = Me.Name.ToString Then
                    If Me.WindowState = FormWindowState.Maximized Then
                        Nodo.Attributes.GetNamedItem("value").Value = "1"
                    Else
                        Nodo.Attributes.GetNamedItem("value").Value = "0"
                    End If
                End If
                If AttName = Me.Name.ToString & "Color1" Then
                    Nodo.Attributes.GetNamedItem("value").Value = Color1
                End If
                If AttName = Me.Name.ToString & "Color2" Then
                    Nodo.Attributes.GetNamedItem("value").Value = Color2
                End If
            End If
        Next
        ' Save rewrites the whole file. If Load above throws, the exception escapes the Closing
        ' handler before anything is saved.
        Documento.Save(Archivo.FullName)
    End Sub
    ''' <summary>
    ''' Attached to the form's KeyPress by Texto. ASCII 27 is Escape, which closes the form.
    ''' </summary>
    Private Sub Salir(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs)
        Dim KeyAscii As Short = Asc(e.KeyChar)
        If KeyAscii = 27 Then
            Me.Close()

        End If

    End Sub

    ''' <summary>
    ''' Resets the inputs to their starting state. dtDetalle keeps its rows, so a print after
    ''' clearing still uses the last processed listing.
    ''' </summary>
    Private Sub Limpiar()

        TextBox1.Text = ""
        ' The Tag must be cleared along with Text, because Procesar reads the receipt range from
        ' Tag.
        TextBox1.Tag = Nothing

        TextBox2.Text = ""
        TextBox2.Tag = Nothing

        Fecha1.ResetText()

        Fecha2.ResetText()

        Label6.Text = ""
        Label7.Text = ""

        dgDetalle.Visible = False

        FlatCheckBox1.Checked = True

        Fecha1.Focus()


        ' Checking Asociacion sets GroupBox1.Tag to 1 through _CheckedChanged. This only happens
        ' if it was not already checked, since CheckedChanged needs a change of state.
        Asociacion.Checked = True
    End Sub
    ''' <summary>
    ''' Called once from _Load. Calling it again would attach Salir a second time, and Escape would
    ''' then run it twice.
    ''' </summary>
    Private Sub Texto()
        Label4.Text = "Desde Fecha"
        Label5.Text = "Hasta Fecha"

        FlatCheckBox1.Text = "Título en Todas las Páginas"


        cmdMostrar.Text = "&Imprimir"
        cmdLimpiar.Text = "&Limpiar"

        Tool1.SetToolTip(cmdMostrar, "Muestra el Informe en Formato de Impresion")
        Tool1.SetToolTip(cmdLimpiar, "Limpia la pantalla")

        AddHandler Me.KeyPress, AddressOf Salir

    End Sub
    ''' <summary>
    ''' Order matters here. dtDetalle gets its columns before anything can process, and Limpiar runs
    ''' after Texto. Configuraciones runs last, so the saved window state and colours win over the
    ''' defaults.
    ''' </summary>
    Private Sub _Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' Inicializo Variables.

        dgDetalle.Visible = False

        MakeTableDetalle()

        Texto()
        Limpiar()
        AsignarEventos(Me)

        Configuraciones()
        Me.Label1.Font = New Font("Algerian", 27, FontStyle.Bold)
    End Sub
    ''' <summary>
    ''' Shared row variable filled by MakeDatasetDetalle_Procesar.
    ''' </summary>
    Dim newRow As DataRow
    ''' <summary>
    ''' These form-level ser, sqlc and cmd are shadowed by locals of the same names inside
    ''' MakeDatasetDetalle_Procesar.
    ''' </summary>
    Dim ser As BD.ABD
    Dim sqlc As SqlConnection
    Dim cmd As SqlCommand
    Dim myTrans As SqlTransaction
    Dim sql, sql2 As String
    Dim da As SqlDataAdapter
    Private Sub Procesar()

        ' The range uses the Tags, which hold CODINGRESO, and not the number shown in Text. An
        ' unset Tag becomes 0 when passed as Long, and an unset upper bound leaves the range open.
        ' Limpiar resets both Text and Tag.
        ArmarCondicion(Me.TextBox1.Tag, Me.TextBox2.Tag)

        Dim hastaIngreso As Long = Me.TextBox2.Tag
        ' Example: TextBox1.Tag = 120 and TextBox2 cleared give BETWEEN 120 AND
        ' 9223372036854775807.
        If hastaIngreso = 0 Then hastaIngreso = Long.MaxValue

        Try
            ' Must come before the fill. MakeDatasetDetalle_Procesar adds each row and then writes
            ' through Rows(int - 1) with int restarting at 1, so leftover rows would be the ones
            ' overwritten.
            Me.dtDetalle.Rows.Clear()
            ' GroupBox1.Tag arrives as the tipo string, and Select Case converts it back to
            ' compare with 1 to 4.
            MakeDatasetDetalle_Procesar(Me.TextBox1.Tag, hastaIngreso, Fecha1.FechaCadena, Fecha2.FechaCadena, condicion, Me.GroupBox1.Tag)
            MakeStyleDetalle()

            If Me.dtDetalle.Rows.Count <> 0 Then
                Me.dgDetalle.DataSource = Me.dtDetalle
                ' Puts the grid cursor on the last line.
                Dim cell As New System.Windows.Forms.DataGridCell(Me.dtDetalle.Rows.Count - 1, 0)
                Me.dgDetalle.CurrentCell = cell
            Else
                Me.dgDetalle.TableStyles.Clear()
                Me.dgDetalle.DataSource = Nothing
            End If
            If dtDetalle.Rows.Count > 0 Then
                Mensaje("Factura Procesadas...", Nothing)
            Else
                Mensaje("No se Proceso ninguna Factura...", Nothing)
            End If
        Catch ex As Exception
            MsgBox(ex.ToString)
        End Try
        ' The grid is hidden even after a successful run; cmdmostrar1_Click shows it afterwards
        ' when rows exist.
        dgDetalle.Visible = False
    End Sub

    ''' <summary>
    ''' Works in two phases. The first query collects every CODINGRESO that has a sale line in the
    ''' chosen concept set, inside the receipt range and date filter. Those values become an IN list
    ''' for a second query, which returns one row per sale line with its party, concept text, amount
    ''' and date. The rows are appended to dtDetalle in order. Errors are shown in a message box and
    ''' the connection is always closed.
    ''' </summary>
    Private Sub MakeDatasetDetalle_Procesar(ByVal desdecomprob As Long, ByVal hastacomprob As Long, ByVal desdefecha As String, ByVal hastafecha As String, ByVal condicion As String, ByVal tipo As String)
        Dim ser As New BD.ABD
        Dim sqlc As New SqlConnection
        Dim cmd As New SqlCommand

        Dim mostrar As String = ""
        Dim consulta As String = ""
        Dim MDeb As Decimal = 0
        Dim MHab As Decimal
        Dim contador As Integer
        Dim valor As Decimal
        Dim dr As SqlDataReader

        Dim d As Integer
        Dim NroClienteDetalle As String

        Dim tipoconcepto, valortipoconcepto As String
        Dim rep As Decimal


        ' Maps the radio choice to a list of concept codes. For 4 or any other value,
        ' valortipoconcepto stays Nothing and the IN clause has no list, so the query errors at
        ' ExecuteReader and the Catch below shows the message.
        Select Case tipo
            Case 1
                valortipoconcepto = "(4 ,5, 6, 7)"
            Case 2
                valortipoconcepto = "(10, 13, 17, 2)"
            Case 3
                valortipoconcepto = "(16)"
            Case 4

        End Select

        tipoconcepto = " "
        ' Example with tipo 1, an open range and both dates set: "... IN (4 ,5, 6, 7) AND
        ' cast(CODINGRESO as numeric) between 0 AND 9223372036854775807 AND V.FECHAVENTA >=
        ' CAST(@FechaDesde ...) ... ORDER by CODINGRESO".
        consulta = " select CODINGRESO " & vbCrLf & _
 " from PRESTAMOVENTAS V " & vbCrLf & _
 " INNER JOIN PRESTAMOVENTASDETALLE PV ON V.CODVENTA = PV.CODVENTA " & vbCrLf & _
 " where PV.CODCONCEPTO  IN " & valortipoconcepto & " AND " & vbCrLf & _
  " cast(CODINGRESO as numeric) between " & desdecomprob & " AND " & hastacomprob & " " & condicion & vbCrLf & _
  " ORDER by CODINGRESO "
        Dim int As Integer

        Try
            ser.Abrir(sqlc)
            cmd.Connection = sqlc

            cmd.CommandText = consulta
            ' Both date parameters are added whatever condicion holds; ArmarCondicion decides
            ' which of them the SQL actually uses.
            cmd.Parameters.AddWithValue("@FechaDesde", desdefecha)
            cmd.Parameters.AddWithValue("@FechaHasta", hastafecha)
            dr = cmd.ExecuteReader

            ' int serves three purposes: it is the 1-based LIN shown in the grid, int - 1 indexes
            ' the row just added, and int = 1 marks the first row read.
            int = 1

            Dim nrocodingreso As String = ""
            While dr.Read
                If dr.HasRows = False Then
                    Exit While
                End If

                ' The list has no DISTINCT, because the join yields one row per matching line.
                ' Receipts 101 (two lines) and 102 give "101, 101, 102, "; the duplicates are
                ' harmless inside IN.
                nrocodingreso = nrocodingreso & dr.Item("CODINGRESO") & ", "

            End While

            dr.Close()

            ' With no matching receipts, the second query is skipped and dtDetalle stays empty.
            ' Otherwise the trailing ", " is cut, leaving "101, 101, 102".
            If nrocodingreso <> "" Then
                nrocodingreso = nrocodingreso.Substring(0, nrocodingreso.Length - 2)

                ' Each sale line takes one line of its receipt: that of the loan its text names
                ' ("<loan number> CUOTA ..."), else the receipt's first line. So a receipt of several
                ' loans lists each sale line once, with its own loan.
                mostrar = " " & vbCrLf & " SELECT ISNULL(C.NUMCLIENTE, '') AS NUMCLIENTE, ISNULL(RTRIM(c.APELLIDO) + ', ' + rtrim(c.NOMBRE), '') as APELLIDO_Y_NOMBRE, " & vbCrLf & _
                " ISNULL(RTRIM(P.NUMPROVEEDOR), '') AS NUMPROVEEDOR,  ISNULL(RTRIM(P.APELLIDO), '') AS PROVEEDOR, " & vbCrLf & _
                " V.CODINGRESO, PC.NUMINGRESO, V.CODVENTA, V.NUMVENTA, " & vbCrLf & _
                " CAST(PVD.PRECIOVENTABRUTO AS NUMERIC) AS IMPORTE, CONVERT(VARCHAR, FECHAVENTA, 103) AS FECHAVENTA, " & vbCrLf & _
                " CAST(PVD.CODCONCEPTO AS varchar) +'  '+ DESCONCEPTO + ' ' +  ISNULL(TP.DESTIPOPRESTAMO, '') + ' Nº '  + ISNULL(CAST(PCD.NUMPRESTAMO AS varchar), '') AS CODCONCEPTO " & vbCrLf & _
                " FROM PRESTAMOVENTAS V " & vbCrLf & _
                " INNER JOIN PRESTAMOVENTASDETALLE PVD ON V.CODVENTA = PVD.CODVENTA " & vbCrLf & _
                " INNER JOIN PRESTAMOCAJAINGRESOCAB PC ON V.CODINGRESO = PC.CODINGRESO " & vbCrLf & _
                " LEFT OUTER JOIN PRESTAMOCLIENTE C ON V.CODCLIENTE = C.CODCLIENTE " & vbCrLf & _
                " LEFT OUTER JOIN PROVEEDOR P ON V.CODPROVEEDOR = P.CODPROVEEDOR " & vbCrLf & _
                " INNER JOIN PRESTAMOCAJACONCEPTO PCC ON PVD.CODCONCEPTO = PCC.CODCONCEPTO " & vbCrLf & _
                " INNER JOIN PRESTAMOCAJAINGRESODET PD ON PC.CODINGRESO = PD.CODINGRESO AND PD.CODINGRESODET = ISNULL( " & vbCrLf & _
                "   (SELECT MIN(D.CODINGRESODET) FROM PRESTAMOCAJAINGRESODET D INNER JOIN PRESTAMOCABECERA X ON D.CODPRESTAMO = X.CODPRESTAMO " & vbCrLf & _
                "    WHERE D.CODINGRESO = PC.CODINGRESO AND UPPER(PVD.OBSERVACION) LIKE '%' + CAST(X.NUMPRESTAMO AS varchar) + ' CUOTA%'), " & vbCrLf & _
                "   (SELECT MIN(D.CODINGRESODET) FROM PRESTAMOCAJAINGRESODET D WHERE D.CODINGRESO = PC.CODINGRESO)) " & vbCrLf & _
                " LEFT OUTER JOIN PRESTAMOCABECERA PCD ON PD.CODPRESTAMO = PCD.CODPRESTAMO " & vbCrLf & _
                " LEFT OUTER JOIN TIPOPRESTAMO TP ON PCD.CODTIPOPRESTAMO = TP.CODTIPOPRESTAMO " & vbCrLf & _
                " where V.CODINGRESO IN (" & nrocodingreso & ") " & vbCrLf & _
                " ORDER BY CODINGRESO, PVD.LINEA " & vbCrLf

                ' The second query takes no parameters, so the date parameters from the first
                ' query are removed. The timeout is set very high for the large join.
                cmd.Parameters.Clear()
                cmd.CommandText = mostrar
                cmd.CommandTimeout = 999999

                dr = cmd.ExecuteReader


                ' d counts how often the party number differs from the one remembered from the
                ' previous row. At the end of each pass NroClienteDetalle is reloaded from
                ' NUMCLIENTE, even for provider rows.
                While dr.Read

                    If dr.Item("NUMCLIENTE").ToString.Trim <> "" Then
                        If int = 1 Then
                            NroClienteDetalle = dr.Item("NUMCLIENTE")
                        Else

                            If dr.Item("NUMCLIENTE") <> NroClienteDetalle Then
                                d = d + 1
                            End If
                        End If
                    Else
                        If int = 1 Then
                            NroClienteDetalle = dr.Item("NUMPROVEEDOR")
                        Else

                            If dr.Item("NUMPROVEEDOR") <> NroClienteDetalle Then
                                d = d + 1
                            End If
                        End If
                    End If


                    ' The row is added empty and then filled by index. This relies on dtDetalle
                    ' having been emptied by Procesar, so that Rows(int - 1) is the row just
                    ' added.
                    newRow = Me.dtDetalle.NewRow()
                    newRow("LIN") = int
                    Me.dtDetalle.Rows.Add(newRow)

                    ' A row belongs to the client when NUMCLIENTE is not blank, and to the
                    ' provider otherwise. The query's ISNULL turns a missing client into '', which
                    ' is what makes this test work.
                    If dr.Item("NUMCLIENTE").ToString.Trim <> "" Then
                        Me.dtDetalle.Rows(int - 1)("SOCIO") = dr.Item("NUMCLIENTE")
                        Me.dtDetalle.Rows(int - 1)("APELLIDO_Y_NOMBRE") = dr.Item("APELLIDO_Y_NOMBRE")
                    Else
                        Me.dtDetalle.Rows(int - 1)("SOCIO") = dr.Item("NUMPROVEEDOR")
                        Me.dtDetalle.Rows(int - 1)("APELLIDO_Y_NOMBRE") = dr.Item("PROVEEDOR")
                    End If


                    Me.dtDetalle.Rows(int - 1)("CONCEPTO") = dr.Item("CODCONCEPTO")
                    Me.dtDetalle.Rows(int - 1)("NUMVENTA") = dr.Item("NUMVENTA")
                    ' The SQL casts to NUMERIC with its default scale 0, so the amount arrives
                    ' without a decimal part and is stored as text.
                    Me.dtDetalle.Rows(int - 1)("IMPORTE") = dr.Item("IMPORTE")
                    ' Style 103 in the query has already formatted the date as dd/mm/yyyy text.
                    Me.dtDetalle.Rows(int - 1)("FECHAVENTA") = dr.Item("FECHAVENTA")
                    ' cmdMostrar_Click groups on this value. The query orders by CODINGRESO, so
                    ' each receipt's lines sit next to each other.
                    Me.dtDetalle.Rows(int - 1)("CODINGRESO") = dr.Item("CODINGRESO")

                    int = int + 1

                    NroClienteDetalle = dr.Item("NUMCLIENTE")
                End While
            End If
        Catch ex As Exception
            MsgBox(ex.ToString)
        Finally
            ser.Cerrar(sqlc)
        End Try
    End Sub

    ''' <summary>
    ''' Prints from whatever dtDetalle holds from the last Procesar; it does not reprocess.
    ''' Validaciones only checks the date order. secuencia starts as Nothing, which VB compares as
    ''' "", so the first row always prints. Rows 101, 101, 102 print receipt 101 once and then 102.
    ''' </summary>
    Private Sub cmdMostrar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdMostrar.Click
        Dim txtPrimerNro As String
        Dim secuencia As String

        If Not Validaciones() Then Exit Sub

        ' Fetched for the current company on every click, then used by the printer lookup.
        comprobanteFactura = funcion.Descripcion_Tabla("ISNULL(COMPROBANTEFACTURA, 0)", "PRESTAMOCONFIGURACION", "CODEMPRESA", EmpCodigo, EmpCodigo)

        ' i is the form-level field, not a local.
        For i = 0 To dtDetalle.Rows.Count - 1
            txtPrimerNro = dtDetalle.Rows(i)("CODINGRESO")
            If txtPrimerNro <> secuencia Then
                ImprimirComprobante(txtPrimerNro)
                secuencia = txtPrimerNro
            End If
        Next i


    End Sub

    ''' <summary>
    ''' Discards the old rows and replaces dtimpresion with the table from Dsimpresion_Fac. No
    ''' return value is set, so callers get 0.
    ''' </summary>
    Public Function impresion(ByVal desdecomprob As Long, ByVal hastacomprob As Long, ByVal desdefecha As String, ByVal hastafecha As String) As Decimal
        dtimpresion.Rows.Clear()
        dtimpresion = Me.SentCajaIngreso.Dsimpresion_Fac(desdecomprob, hastacomprob, desdefecha, hastafecha)
    End Function

    ''' <summary>
    ''' The printer is looked up by branch, receipt type and machine IP only while nomImpresora is
    ''' empty, and lookup errors are swallowed. With no printer found, each receipt in the print
    ''' loop shows the message and is skipped.
    ''' </summary>
    Private Sub ImprimirComprobante(ByVal txtPrimerNro As String)
        If nomImpresora = "" Then
            Try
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
    ''' Builds the report data for one receipt and sends one copy to the named printer. If the
    ''' application path ends in "bin", the four characters "\bin" are removed so the schema is
    ''' found in the parent folder: "X\bin" becomes "X", which gives "X\DsBalance.xsd".
    ''' </summary>
    Public Sub Impfactura(ByVal nomImpresora As String, ByVal txtPrimerNro As String)
        Dim Ruta As String
        Dim Sistema As New Funcion.Sistema
        Dim impresion As New TalnoTec.Informes
        Ruta = Sistema.AppPath(False)
        Try
            Dim aux As String = Ruta.Substring(Ruta.Length - 3, 3)
            If aux = "bin" Then
                Ruta = Ruta.Substring(0, Ruta.Length - 4)
            End If
        Finally
        End Try

        reporte = New Reportes.impFacturaCaja
        Ruta = Ruta + "\DsBalance.xsd"
        ' CLng requires CODINGRESO to be numeric text and throws otherwise.
        reporte.SetDataSource(impresion.impFacturaCajaIngreso(Ruta, EmpCodigo, EmpDescripcion, SucCodigo, SucDescripcion, CLng(txtPrimerNro), canDecimales))
        reporte.PrintOptions.PrinterName = nomImpresora
        ' Arguments: one copy, not collated; start and end pages of 0 print every page.
        reporte.PrintToPrinter(1, False, 0, 0)
        reporte.Close()
    End Sub

    Private Sub cmdLimpiar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdLimpiar.Click
        Limpiar()

    End Sub
    ''' <summary>
    ''' Enter (13) moves to Fecha2. '*' (42) shows the date control's own message.
    ''' </summary>
    Private Sub Fecha1_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles Fecha1.KeyPress
        Dim KeyAscii As Short = Asc(e.KeyChar)


        If KeyAscii = 13 Then Fecha2.Focus()

        If KeyAscii = 42 Then
            Mensaje(Fecha1.Mensaje, Nothing)
        End If

    End Sub

    Private Sub Fecha2_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles Fecha2.KeyPress
        Dim KeyAscii As Short = Asc(e.KeyChar)


        If KeyAscii = 13 Then TextBox1.Focus()

        If KeyAscii = 42 Then
            Mensaje(Fecha2.Mensaje, Nothing)
        End If
    End Sub

    ''' <summary>
    ''' Up and Down arrows walk the same chain as Enter: Fecha1, Fecha2, TextBox1, TextBox2. Up from
    ''' Fecha1 goes to cmdMostrar and Down from TextBox2 wraps to Fecha1. Handled stops the control
    ''' from using the arrow itself.
    ''' </summary>
    Private Sub Fecha1_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Fecha1.KeyDown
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

                TextBox1.Focus()
                e.Handled = True
        End Select
    End Sub

    Private Sub Fecha1_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles Fecha1.Validated
        Mensaje(Fecha1.Mensaje, Nothing)

    End Sub

    Private Sub Fecha2_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles Fecha2.Validated
        Mensaje(Fecha2.Mensaje, Nothing)

        ' An empty end date is filled with today once the field is left, so the filter then has an
        ' upper bound.
        If Fecha2.FechaCadena = "" Then Fecha2.Text = Now.ToShortDateString


    End Sub
    ''' <summary>
    ''' Fails only when both dates are present and the end date is earlier; equal dates pass. Either
    ''' date may be empty.
    ''' </summary>
    Public Function Validaciones() As Boolean

        If Fecha1.FechaCadena <> "" And Fecha2.FechaCadena <> "" Then
            If Fecha2.FechaDate < Fecha1.FechaDate Then
                Mensaje("La fecha debe ser mayor", Nothing)
                Fecha2.Focus()
                Return False
            End If
        End If

        Return True
    End Function
    Private Sub ArmarCondicion(ByVal desdeNro As String, ByVal hastaNro As String)

        'Commandos para las Condiciones
        condicion = ""

        'Condiciones del Parametro de Fechas
        If Fecha1.FechaCadena <> "" And Fecha2.FechaCadena <> "" Then
            ' The start date is pinned to midnight and the end date to 23:59:59, so the end date's
            ' own sales are included.
            condicion = condicion & " AND V.FECHAVENTA  >= CAST(@FechaDesde + ' 00:00:00 ' AS DATETIME) AND V.FECHAVENTA <= CAST(@FechaHasta + ' 23:59:59 ' AS DATETIME) "
        End If
        If Fecha1.FechaCadena <> "" And Fecha2.FechaCadena = "" Then
            condicion = condicion & " AND V.FECHAVENTA >= CAST(@FechaDesde + ' 00:00:00 ' AS DATETIME) "
        End If
        If Fecha1.FechaCadena = "" And Fecha2.FechaCadena <> "" Then
            condicion = condicion & " AND V.FECHAVENTA <= CAST(@FechaHasta + ' 23:59:59 ' AS DATETIME) "
        End If

    End Sub

    Private Sub TextBox1_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBox1.TextChanged
    End Sub


    ''' <summary>
    ''' After the shared validation, the label is overwritten with the client name of the receipt in
    ''' Tag. Because of the inner join, a receipt without a client yields no name.
    ''' </summary>
    Private Sub TextBox1_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBox1.Validated

        Mensaje(funcion.validacion_codigo_tabla_dependiente(Me.cmdMostrar, Me.TextBox1, Me.Label7, _
        "CODINGRESO", "PRESTAMOCAJAINGRESOCAB", "fechaingreso", "NUMINGRESO", EmpCodigo), Nothing)

        Me.Label7.Text = funcion.ExecuteScalar("SELECT LTRIM(RTRIM(APELLIDO)+' '+RTRIM(NOMBRE)) FROM PRESTAMOCAJAINGRESOCAB P INNER JOIN PRESTAMOCLIENTE PC ON P.CODCLIENTE = PC.CODCLIENTE WHERE CODINGRESO = " & TextBox1.Tag & " ")
    End Sub

    Private Sub TextBox1_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TextBox1.KeyDown
        Select Case e.KeyCode

            Case Keys.Up
                cmdMostrar.Focus()
                e.Handled = True

            Case Keys.Down

                TextBox2.Focus()
                e.Handled = True
        End Select
    End Sub

    ''' <summary>
    ''' Characters not in StringCadena are swallowed, so Enter and '*' work only if that set
    ''' contains them. '*' opens a lookup over sales and their receipts. A nonzero key is taken as a
    ''' pick: Tag gets the key, Text the receipt number and the label the name.
    ''' </summary>
    Private Sub TextBox1_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TextBox1.KeyPress
        Dim KeyAscii As Short = Asc(e.KeyChar)
        If InStr(StringCadena, Chr(KeyAscii)) = 0 Then
            KeyAscii = 0
        Else
            If KeyAscii = 13 Then TextBox2.Focus()

            If KeyAscii = 42 Then
                Buscar_Tabla("PRESTAMOVENTAS PV LEFT OUTER JOIN PRESTAMOCLIENTE PC ON PV.CODCLIENTE = PC.CODCLIENTE INNER JOIN PRESTAMOCAJAINGRESOCAB P ON PV.CODINGRESO = P.CODINGRESO", "ISNULL(LTRIM(RTRIM(APELLIDO)+' '+RTRIM(NOMBRE)), '')", "PV.CODINGRESO", "CAST(NUMINGRESO AS NUMERIC)", "Buscar Nro Comprobante", "PV.CODEMPRESA = ", "", "", "CONVERT(VARCHAR(10), FECHAVENTA, 103)", "FECHAVENTA", "", "", "", "", "", "", "")
                If Campo_clave_tablas <> 0 Then
                    TextBox1.Tag = Campo_clave_tablas
                    TextBox1.Text = Campo_numero_tablas
                    Label7.Text = Campo1_clave
                End If
                KeyAscii = 0
            End If
        End If
        If KeyAscii = 0 Then
            e.Handled = True
        End If
    End Sub

    Private Sub TextBox2_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBox2.TextChanged

    End Sub

    Private Sub TextBox2_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBox2.Validated

        Mensaje(funcion.validacion_codigo_tabla_dependiente(Me.cmdMostrar, Me.TextBox2, Me.Label6, _
        "CODINGRESO", "PRESTAMOCAJAINGRESOCAB", "fechaingreso", "NUMINGRESO", EmpCodigo), Nothing)

        Me.Label6.Text = funcion.ExecuteScalar("SELECT LTRIM(RTRIM(APELLIDO)+' '+RTRIM(NOMBRE)) FROM PRESTAMOCAJAINGRESOCAB P INNER JOIN PRESTAMOCLIENTE PC ON P.CODCLIENTE = PC.CODCLIENTE WHERE CODINGRESO = " & TextBox2.Tag & " ")

    End Sub

    ''' <summary>
    ''' Same filter and lookup as TextBox1_KeyPress, except that Enter jumps to cmdmostrar1 to start
    ''' processing.
    ''' </summary>
    Private Sub TextBox2_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TextBox2.KeyPress
        Dim KeyAscii As Short = Asc(e.KeyChar)
        If InStr(StringCadena, Chr(KeyAscii)) = 0 Then
            KeyAscii = 0
        Else
            If KeyAscii = 13 Then Me.cmdmostrar1.Focus()

            If KeyAscii = 42 Then
                Buscar_Tabla("PRESTAMOVENTAS PV LEFT OUTER JOIN PRESTAMOCLIENTE PC ON PV.CODCLIENTE = PC.CODCLIENTE INNER JOIN PRESTAMOCAJAINGRESOCAB P ON PV.CODINGRESO = P.CODINGRESO", "ISNULL(LTRIM(RTRIM(APELLIDO)+' '+RTRIM(NOMBRE)), '')", "PV.CODINGRESO", "CAST(NUMINGRESO AS NUMERIC)", "Buscar Nro Comprobante", "PV.CODEMPRESA = ", "", "", "CONVERT(VARCHAR(10), FECHAVENTA, 103)", "FECHAVENTA", "", "", "", "", "", "", "")
                If Campo_clave_tablas <> 0 Then
                    TextBox2.Tag = Campo_clave_tablas
                    TextBox2.Text = Campo_numero_tablas
                    Label6.Text = Campo1_clave
                End If
                KeyAscii = 0
            End If
        End If
        If KeyAscii = 0 Then
            e.Handled = True
        End If
    End Sub

    Private Sub TextBox2_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TextBox2.KeyDown
        Select Case e.KeyCode

            Case Keys.Up
                TextBox1.Focus()
                e.Handled = True

            Case Keys.Down

                Fecha1.Focus()
                e.Handled = True
        End Select
    End Sub

    Private Sub Fecha1_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles Fecha1.TextChanged

    End Sub

    ''' <summary>
    ''' MappingName must equal the table name given in MakeTableDetalle, or the grid ignores this
    ''' style. CODINGRESO has no column style, so it stays hidden from the grid. The header colour
    ''' follows the bottom-right picker.
    ''' </summary>
    Private Sub MakeStyleDetalle()
        Dim aStyle As New DataGridTableStyle
        Dim aColumn As DataGridTextBoxColumn


        aStyle.MappingName = "dtDetalle"
        aStyle.AlternatingBackColor = Color.LightGray
        aStyle.AllowSorting = False
        aStyle.ReadOnly = True


        aColumn = New DataGridTextBoxColumn
        With aColumn
            .MappingName = "LIN"
            .HeaderText = "Nº"
            .Width = 30
        End With
        aStyle.GridColumnStyles.Add(aColumn)

        aColumn = New DataGridTextBoxColumn
        With aColumn
            .MappingName = "SOCIO"
            .HeaderText = "Socio"
            .Width = 60
        End With
        aStyle.GridColumnStyles.Add(aColumn)

        aColumn = New DataGridTextBoxColumn
        With aColumn
            .MappingName = "APELLIDO_Y_NOMBRE"
            .HeaderText = "Apellido_Y_Nombre"
            .Width = 200
        End With
        aStyle.GridColumnStyles.Add(aColumn)

        aColumn = New DataGridTextBoxColumn
        With aColumn
            .MappingName = "CONCEPTO"
            .HeaderText = "Concepto"
            .Width = 250
        End With
        aStyle.GridColumnStyles.Add(aColumn)

        aColumn = New DataGridTextBoxColumn
        With aColumn
            .MappingName = "NUMVENTA"
            .HeaderText = "NumVenta"
            .Width = 100
        End With
        aStyle.GridColumnStyles.Add(aColumn)

        aColumn = New DataGridTextBoxColumn
        With aColumn
            .MappingName = "IMPORTE"
            .HeaderText = "Importe"
            .Width = 80
        End With
        aStyle.GridColumnStyles.Add(aColumn)

        aColumn = New DataGridTextBoxColumn
        With aColumn
            .MappingName = "FECHAVENTA"
            .HeaderText = "FechaVenta"
            .Width = 80
        End With
        aStyle.GridColumnStyles.Add(aColumn)

        aStyle.SelectionBackColor = System.Drawing.Color.PaleGreen
        aStyle.HeaderBackColor = Me.BottomRightColor.Color

        dgDetalle.ReadOnly = True

        ' Procesar calls this on every run, and DataGrid rejects a second table style with the
        ' same MappingName, so the old style is removed first.
        dgDetalle.TableStyles.Clear()
        dgDetalle.TableStyles.Add(aStyle)
    End Sub

    Dim dtDetalle As DataTable
    ''' <summary>
    ''' Every column is text except LIN. cmdMostrar_Click therefore compares CODINGRESO as strings,
    ''' and Impfactura converts it back with CLng.
    ''' </summary>
    Private Sub MakeTableDetalle()
        Dim myColumn As DataColumn

        dtDetalle = New DataTable("dtDetalle")
        dtDetalle.Clear()

        myColumn = New DataColumn("LIN", GetType(Long)) : dtDetalle.Columns.Add(myColumn)
        myColumn = New DataColumn("SOCIO", GetType(String)) : dtDetalle.Columns.Add(myColumn)
        myColumn = New DataColumn("APELLIDO_Y_NOMBRE", GetType(String)) : dtDetalle.Columns.Add(myColumn)
        myColumn = New DataColumn("CONCEPTO", GetType(String)) : dtDetalle.Columns.Add(myColumn)

        myColumn = New DataColumn("NUMVENTA", GetType(String)) : dtDetalle.Columns.Add(myColumn)
        myColumn = New DataColumn("IMPORTE", GetType(String)) : dtDetalle.Columns.Add(myColumn)
        myColumn = New DataColumn("FECHAVENTA", GetType(String)) : dtDetalle.Columns.Add(myColumn)
        myColumn = New DataColumn("CODINGRESO", GetType(String)) : dtDetalle.Columns.Add(myColumn)
    End Sub

    ''' <summary>
    ''' Processes only when at least one range box has text, even though Procesar reads the Tags. If
    ''' neither has text, the previous rows remain and the grid is still shown when there are any.
    ''' </summary>
    Private Sub cmdmostrar1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdmostrar1.Click
        If Me.TextBox1.Text <> "" Or Me.TextBox2.Text <> "" Then
            Procesar()
        End If
        If Me.dtDetalle.Rows.Count > 0 Then
            Me.dgDetalle.Visible = True
            Me.dgDetalle.BringToFront()
            cmdMostrar.Focus()
        End If
    End Sub

    ''' <summary>
    ''' Sets GroupBox1.Tag to 1, 2 or 3, which MakeDatasetDetalle_Procesar maps to a concept list.
    ''' The value comes from the name of the radio that raised the event, found by late binding.
    ''' </summary>
    Private Sub _CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles Asociacion.CheckedChanged, Caja.CheckedChanged, Factura.CheckedChanged
        If sender.name = "Asociacion" Then
            Me.GroupBox1.Tag = 1
        End If
        If sender.name = "Caja" Then
            Me.GroupBox1.Tag = 2
        End If
        If sender.name = "Factura" Then
            Me.GroupBox1.Tag = 3
        End If
    End Sub
End Class
End Namespace
