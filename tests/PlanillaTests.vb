Imports System.Reflection
Imports Prestamos

''' <summary>
''' Planilla: the sheet of a commercial house's purchase instalments due between two dates,
''' generated, edited line by line, saved, browsed, searched and printed through the screen's own
''' handlers. Rows of their own: codes 97301-97309 (members, houses, orders, purchases).
''' </summary>
Public Class PlanillaTests
    Implements IDisposable

    Public Sub New()
        Principal.EmpCodigo = 1 : Principal.SucCodigo = 1 : Principal.UsuCodigo = 1 : Principal.UsuNivel = 1
        Principal.IpMaquina = "127.0.0.1" : Principal.NroSucursal = "001"
        Funcion.MdBuscador.CodigoEmpresa = 1
        Limpiar()
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        Limpiar()
    End Sub

    Private Shared Sub Limpiar()
        Ejecutar("DELETE FROM PLANILLADETALLE WHERE CODPLANILLA IN (SELECT CODPLANILLA FROM PLANILLA WHERE CODPROVEEDOR BETWEEN 97301 AND 97309)")
        Ejecutar("DELETE FROM PLANILLA WHERE CODPROVEEDOR BETWEEN 97301 AND 97309")
        Ejecutar("DELETE FROM FACTURAPAGAR WHERE CODCOMPRA BETWEEN 97301 AND 97309")
        Ejecutar("DELETE FROM COMPRAS WHERE CODCOMPRA BETWEEN 97301 AND 97309")
        Ejecutar("DELETE FROM ORDENUTILIZADA WHERE CODPROVEEDOR BETWEEN 97301 AND 97309")
        Ejecutar("DELETE FROM PROVEEDOR WHERE CODPROVEEDOR BETWEEN 97301 AND 97309")
        Ejecutar("DELETE FROM PRESTAMOCLIENTE WHERE CODCLIENTE BETWEEN 97301 AND 97309")
    End Sub

    ' House `codigo` (5% commission) sold to member `codigo` one purchase in instalments of
    ' 100.000: each pair is the due date (dd/MM/yyyy) and the balance still owed.
    Private Shared Sub Casa(ByVal codigo As Integer, ParamArray cuotas() As Object)
        Ejecutar("INSERT INTO PRESTAMOCLIENTE (CODCLIENTE, NUMCLIENTE, NOMBRE, APELLIDO, ACTIVO, ELIMINADO, CODEMPRESA, TOTALAPORTE) VALUES (@C, @N, 'LUZ', 'SOCIA P10', 1, 0, 1, 0)", "@C", codigo, "@N", CStr(codigo))
        Ejecutar("INSERT INTO PROVEEDOR (CODPROVEEDOR, NUMPROVEEDOR, APELLIDO, COMISION, ELIMINADO, CODEMPRESA) VALUES (@C, @N, 'CASA P10', 5, 0, 1)", "@C", codigo, "@N", CStr(codigo))
        Ejecutar("INSERT INTO ORDENUTILIZADA (CODCLIENTE, NROORDEN, CODPROVEEDOR, IMPORTE, CANTCUOTA, ELIMINADO, PORCENTAJECOMISION, CODEMPRESA) VALUES (@C, @N, @C, 100000, @Q, 0, 0, 1)", "@C", codigo, "@N", CStr(codigo), "@Q", cuotas.Length \ 2)
        Ejecutar("INSERT INTO COMPRAS (CODCOMPRA, NROORDENCOMPRA, CODMONEDA, CODEMPRESA, CODSUCURSAL, CODPROVEEDOR, CODCOMPROBANTE, NUMCOMPRA, FECHACOMPRA, COTIZACION1, COTIZACION2, TOTALCOMPRA) " &
                 "VALUES (@C, @N, 1, 1, 1, @C, 6, @N, GETDATE(), 1, 1, 100000)", "@C", codigo, "@N", CStr(codigo))
        For i As Integer = 0 To cuotas.Length - 1 Step 2
            Ejecutar("INSERT INTO FACTURAPAGAR (CODCOMPRA, NUMEROCUOTA, CODEMPRESA, FECHAVCTO, IMPORTECUOTA, SALDOCUOTA) VALUES (@C, @Q, 1, CONVERT(DATETIME, @F, 103), 100000, @S)",
                     "@C", codigo, "@Q", i \ 2 + 1, "@F", cuotas(i), "@S", cuotas(i + 1))
        Next
    End Sub

    ' Runs a screen action, answering Yes to every message box it opens; returns their texts.
    Private Shared Function Responder(ByVal accion As Action, Optional ByVal elegir As Action(Of Form) = Nothing) As List(Of String)
        Dim textos As New List(Of String)
        Using reloj As New Timer With {.Interval = 50}
            AddHandler reloj.Tick, Sub()
                                       For Each f As Form In Application.OpenForms.Cast(Of Form)().ToList()
                                           If f.GetType().Name = "frmMensaje" Then
                                               textos.Add(Ctl(f, "lblMensaje").Text)
                                               f.DialogResult = DialogResult.Yes
                                           ElseIf f.GetType().Name.Contains("MessageBox") Then
                                               textos.Add(CStr(f.GetType().GetField("msgbox_text", BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(f)))
                                               f.DialogResult = DialogResult.OK
                                           ElseIf elegir IsNot Nothing AndAlso f.Modal AndAlso f.Controls.OfType(Of DataGridView).Any() Then
                                               Dim e = elegir : elegir = Nothing
                                               e(f)
                                           End If
                                       Next
                                   End Sub
            reloj.Start()
            accion()
        End Using
        Return textos
    End Function

    Private Shared Function Detalle(ByVal frm As Planilla) As DataTable
        Return CType(frm.GetType().GetField("detPlanilla", BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(frm), DataTable)
    End Function

    ' The screen's last popup message, read and cleared.
    Private Shared Function Aviso(ByVal frm As Form) As String
        Dim popup As Object = Ctl(frm, "WinPopup1")
        Aviso = CStr(popup.WinPopupMensaje)
        popup.WinPopupMensaje = ""
    End Function

    Private Shared Function Clic(ByVal frm As Form, ByVal boton As String, Optional ByVal elegir As Action(Of Form) = Nothing) As List(Of String)
        Return Responder(Sub() CType(Ctl(frm, boton), Button).PerformClick(), elegir)
    End Function

    ' Nuevo, voucher 8, house `casa`, rate 1, instalments due from `desde` to `hasta`, Generar.
    Private Shared Function Generar(ByVal frm As Planilla, ByVal casa As Integer, ByVal desde As String, ByVal hasta As String) As List(Of String)
        Clic(frm, "cmdNuevo")
        Responder(Sub()
                      For Each campo In {"TextBox3", "TextBox5"}
                          Ctl(frm, campo).Text = If(campo = "TextBox3", "8", CStr(casa))
                          Llamar(frm, campo & "_Validated", Ctl(frm, campo), EventArgs.Empty)
                      Next
                  End Sub)
        Ctl(frm, "TxtMoneda1").Text = "1"
        Ctl(frm, "TxtMoneda2").Text = "1"
        Ctl(frm, "Fecha4").Text = desde
        Ctl(frm, "Fecha5").Text = hasta
        Aviso(frm)
        Return Clic(frm, "cmdGenerar")
    End Function

    Private Shared Function Abrir() As Planilla
        Dim frm As New Planilla
        Responder(Sub() frm.Show())
        Return frm
    End Function

    ' Only the instalments still owed that fall due between the dates enter the sheet, with what
    ' is left of each; the commission is 5% of it and the sheet's total adds both.
    <Fact>
    Public Sub GenerarTomaLasCuotasPendientesDeLasFechas()
        Casa(97301, "10/01/2031", 100000, "10/02/2031", 40000, "10/03/2031", 0, "10/04/2031", 100000, "10/05/2031", 100000)
        Using frm = Abrir()
            Generar(frm, 97301, "01/02/2031", "30/04/2031")
            Dim d = Detalle(frm)
            Assert.Equal({"2", "4"}, d.Rows.Cast(Of DataRow).Select(Function(r) CStr(r("NroCuota"))).ToArray())
            Assert.Equal(140000D, CDec(Ctl(frm, "TxtMoneda12").Text))
            Assert.Equal(7000D, CDec(Ctl(frm, "TxtMoneda8").Text))
            Assert.Equal(147000D, CDec(Ctl(frm, "TxtMoneda9").Text))
            Assert.False(Ctl(frm, "cmdGenerar").Enabled)
        End Using
    End Sub

    ' The pending instalments are those of the company asked for: company 2 has none of company 1's.
    <Fact>
    Public Sub CuotasPendientesSonDeLaEmpresaPedida()
        Casa(97302, "10/02/2031", 100000)
        Dim datos As New SentPlanilla.SentPlanilla
        Assert.Equal(1, datos.DtCargarDetalleComprobante(1, " AND C.CODPROVEEDOR = 97302").Rows.Count)
        Assert.Equal(0, datos.DtCargarDetalleComprobante(2, " AND C.CODPROVEEDOR = 97302").Rows.Count)
    End Sub

    ' Generating and saving a sheet of house `casa` dated `fecha` with its instalments due up to that date.
    Private Shared Function Grabar(ByVal frm As Planilla, ByVal casa As Integer, ByVal fecha As String) As Long
        Generar(frm, casa, "", fecha)
        Ctl(frm, "Fecha1").Text = fecha
        Clic(frm, "cmdGrabar")
        Assert.Equal("Registro guardado correctamente", Aviso(frm))
        Return CLng(Filas("SELECT CODPLANILLA FROM PLANILLA WHERE CODPROVEEDOR = @P", "@P", casa).Rows(0)(0))
    End Function

    ' A house gets one sheet a month (the month of the last due date): generating it again in
    ' that month is refused and leaves the detail empty; the next month is free.
    <Fact>
    Public Sub UnaPlanillaPorCasaYMes()
        Casa(97302, "10/04/2031", 100000, "10/05/2031", 100000)
        Using frm = Abrir()
            Grabar(frm, 97302, "30/04/2031")
            Assert.Contains("Ya se genero una planilla en este mes en fecha 30/04/2031", Generar(frm, 97302, "", "15/04/2031").Single)
            Assert.Equal(0, Detalle(frm).Rows.Count)
            Assert.True(Ctl(frm, "cmdGenerar").Enabled)
            Assert.Contains("Ya se genero una planilla en este mes", Responder(Sub() Llamar(frm, "Fecha5_Validated", Nothing, EventArgs.Empty)).Single)
            Generar(frm, 97302, "", "31/05/2031")
            Assert.Equal(2, Detalle(frm).Rows.Count)
        End Using
        Assert.Equal(1, Contar("SELECT COUNT(*) FROM PLANILLA WHERE CODPROVEEDOR = 97302"))
    End Sub

    ' No house, dates the wrong way round, saving before generating, a payment above the
    ' instalment's balance: each is refused with its message and nothing is written.
    <Fact>
    Public Sub DatosIncorrectosRechazados()
        Casa(97303, "10/04/2031", 100000)
        Using frm = Abrir()
            Assert.Contains("La fecha desde debe ser Menor", Generar(frm, 97303, "30/04/2031", "01/04/2031"))
            Assert.Equal(0, Detalle(frm).Rows.Count)
            Clic(frm, "cmdGrabar")
            Assert.Equal("Genere el detalle de facturas de la planilla", Aviso(frm))
            Clic(frm, "cmdCancelar")
            Clic(frm, "cmdNuevo")
            Assert.Contains("Casa Comercial no puede quedar vacia. Favor Verifique....", Clic(frm, "cmdGenerar"))
            Generar(frm, 97303, "", "30/04/2031")
            Volcar(frm, 0, "")
            Assert.Contains("Introduzca un valor", Responder(Sub() Llamar(frm, "Volcar2_Click", Nothing, EventArgs.Empty)))
            Volcar(frm, 0, "150.000")
            Assert.Contains("Debe ingresar un importe menor al valor del Saldo de la Cuota", Responder(Sub() Llamar(frm, "Volcar2_Click", Nothing, EventArgs.Empty)))
            Assert.Equal(100000D, CDec(Detalle(frm).Rows(0)("ImporteCuota")))
        End Using
        Assert.Equal(0, Contar("SELECT COUNT(*) FROM PLANILLA WHERE CODPROVEEDOR = 97303"))
    End Sub

    ' Picks line `fila` of the detail in the grid and types the payment.
    Private Shared Sub Volcar(ByVal frm As Planilla, ByVal fila As Integer, ByVal pago As String)
        Dim grilla = CType(Ctl(frm, "dgDetalle"), DataGrid)
        grilla.CurrentRowIndex = fila
        Llamar(frm, "dgDetalle_MouseUp", grilla, New MouseEventArgs(MouseButtons.Left, 1, 0, 0, 0))
        Ctl(frm, "TxtMoneda7").Text = pago
    End Sub

    ' A line picked in the grid takes a smaller payment (Volcar) or leaves the sheet (Borrar):
    ' the totals follow and the sheet saved holds what is left.
    <Fact>
    Public Sub VolcarYBorrarLineas()
        Casa(97304, "10/04/2031", 100000, "20/04/2031", 100000, "30/04/2031", 100000)
        Using frm = Abrir()
            Generar(frm, 97304, "", "30/04/2031")
            Volcar(frm, 1, "60.000")
            Responder(Sub() Llamar(frm, "Volcar2_Click", Nothing, EventArgs.Empty))
            Assert.Equal(260000D, CDec(Ctl(frm, "TxtMoneda12").Text))
            Assert.Equal(13000D, CDec(Ctl(frm, "TxtMoneda8").Text))
            Volcar(frm, 0, "100.000")
            Llamar(frm, "Borrar2_Click", Nothing, EventArgs.Empty)
            Assert.Equal({"2", "3"}, Detalle(frm).Rows.Cast(Of DataRow).Select(Function(r) CStr(r("NroCuota"))).ToArray())
            Assert.Equal(168000D, CDec(Ctl(frm, "TxtMoneda9").Text))
            Ctl(frm, "Fecha1").Text = "30/04/2031"
            Clic(frm, "cmdGrabar")
        End Using
        Dim det = Filas("SELECT D.NUMEROCUOTA, D.IMPORTE, D.IMPORTECOMISION, CONVERT(VARCHAR(10), D.FECHAVENCIMIENTO, 103), P.TOTALPLANILLA FROM PLANILLADETALLE D " &
                        "INNER JOIN PLANILLA P ON P.CODPLANILLA = D.CODPLANILLA WHERE P.CODPROVEEDOR = 97304 ORDER BY D.NUMEROCUOTA")
        Assert.Equal(2, det.Rows.Count)
        Assert.Equal({60000D, 3000D, 168000D}, {CDec(det.Rows(0)(1)), CDec(det.Rows(0)(2)), CDec(det.Rows(0)(4))})
        Assert.Equal("20/04/2031", CStr(det.Rows(0)(3)))
    End Sub

    ' What the screen shows of the sheet on it: key, number, house, date, lines and total.
    Private Shared Function Vista(ByVal frm As Planilla) As String
        Return String.Join("|", CLng(Val(Ctl(frm, "Textbox4").Tag)), Ctl(frm, "Textbox4").Text, Ctl(frm, "TextBox5").Text, Ctl(frm, "Label13").Text,
                           Ctl(frm, "Fecha1").Text, Detalle(frm).Rows.Count, CDbl(Ctl(frm, "TxtMoneda9").Text))
    End Function

    Private Shared Function Esperada(ByVal codigo As Long) As String
        Dim p = Filas("SELECT P.NUMPLANILLA, PV.NUMPROVEEDOR, PV.APELLIDO, CONVERT(VARCHAR(10), P.FECHAPLANILLA, 103), P.TOTALPLANILLA, " &
                      "(SELECT COUNT(*) FROM PLANILLADETALLE D WHERE D.CODPLANILLA = P.CODPLANILLA) FROM PLANILLA P INNER JOIN PROVEEDOR PV ON PV.CODPROVEEDOR = P.CODPROVEEDOR WHERE P.CODPLANILLA = @C", "@C", codigo).Rows(0)
        Return String.Join("|", codigo, CLng(p(0)), CStr(p(1)).Trim, CStr(p(2)).Trim, p(3), p(5), CDbl(p(4)))
    End Function

    ' Saved sheets are numbered on from the voucher's last number; first, previous, next, last
    ' and Cancelar walk them in the order the screen reads them, each shown with its lines.
    <Fact>
    Public Sub NavegarPorLasPlanillas()
        Casa(97305, "10/04/2031", 100000, "20/04/2031", 100000)
        Casa(97306, "10/06/2031", 100000)
        Using frm = Abrir()
            Dim a = Grabar(frm, 97305, "30/04/2031")
            Dim b = Grabar(frm, 97306, "30/06/2031")
            Assert.Equal(Esperada(b), Vista(frm))
            Dim numeros = Filas("SELECT NUMPLANILLA FROM PLANILLA WHERE CODPLANILLA IN (@A, @B) ORDER BY CODPLANILLA", "@A", a, "@B", b)
            Assert.Equal(CLng(numeros.Rows(0)(0)) + 1, CLng(numeros.Rows(1)(0)))
            Assert.Equal(CLng(numeros.Rows(1)(0)), CLng(Filas("SELECT ULTIMO FROM DETPC WHERE IP = '127.0.0.1' AND CODSUCURSAL = 1 AND CODCOMPROBANTE = 8").Rows(0)(0)))

            Dim orden = Filas("SELECT CODPLANILLA FROM PLANILLA WHERE CODEMPRESA = 1").Rows.Cast(Of DataRow).Select(Function(r) CLng(r(0))).ToList()
            Dim n = orden.Count
            For Each paso In {New Object() {"cmdPrimero", 0}, New Object() {"cmdSiguiente", 1}, New Object() {"cmdUltimo", n - 1}, New Object() {"cmdAnterior", n - 2}}
                Clic(frm, CStr(paso(0)))
                Assert.Equal(Esperada(orden(CInt(paso(1)))), Vista(frm))
            Next
            Clic(frm, "cmdNuevo")
            Clic(frm, "cmdCancelar")
            Assert.Equal(Esperada(orden(n - 1)), Vista(frm))
            Clic(frm, "cmdPrimero")
            For i As Integer = 1 To orden.IndexOf(a)
                Clic(frm, "cmdSiguiente")
            Next
            Assert.Equal(Esperada(a), Vista(frm))
        End Using
    End Sub

    ' Buscar finds a sheet by its date and shows it; Imprimir gives the report window its lines.
    <Fact>
    Public Sub BuscarEImprimir()
        Casa(97307, "10/06/2033", 100000, "20/06/2033", 100000)
        Using frm = Abrir()
            Dim codigo = Grabar(frm, 97307, "07/07/2033")
            Clic(frm, "cmdPrimero")
            Clic(frm, "cmdBuscar", Sub(d)
                                       d.Controls.OfType(Of TextBox).First().Text = "07/07/2033"
                                       GetType(Control).GetMethod("OnKeyDown", BindingFlags.Instance Or BindingFlags.NonPublic).Invoke(d, {New KeyEventArgs(Keys.Enter)})
                                   End Sub)
            Assert.Equal(CStr(codigo), CStr(frm.Tag))
            Assert.Equal(Esperada(codigo), Vista(frm))

            Responder(Sub() Clic(frm, "cmdimprimir"))
            Dim ver = Application.OpenForms.OfType(Of VerInformes).Last()
            Dim datos As DataSet = GetType(CrystalDecisions.CrystalReports.Engine.ReportDocument).GetProperty("Datos", BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(CType(Ctl(ver, "MyCrystalReportViewer1"), CrystalDecisions.Windows.Forms.CrystalReportViewer).ReportSource)
            ver.Close()
            Dim lineas = datos.Tables("Detalle").Rows.Cast(Of DataRow)
            Assert.Equal({"10/06/2033", "20/06/2033"}, lineas.Select(Function(r) CStr(r("Campo1"))).ToArray())
            Assert.Equal(200000D, lineas.Sum(Function(r) CDec(r("Numero1"))))
            Assert.Equal(Ctl(frm, "Textbox4").Text, CStr(datos.Tables("Cabecera").Rows(0)("Campo4")))
        End Using
    End Sub

    ' Nuevo after a saved sheet empties the detail table that the read-only grid shows; the
    ' focus going on into that grid ended the program under Mono (DataGrid.Edit). The next sheet is saved.
    <Fact>
    Public Sub NuevoTrasGrabarPasaPorLaGrillaVacia()
        Casa(97308, "10/04/2031", 100000, "10/05/2031", 100000)
        Using frm As New Planilla
            Responder(Sub() Principal.AbreForm(frm))
            Grabar(frm, 97308, "30/04/2031")
            Clic(frm, "cmdNuevo")
            frm.ActiveControl = Ctl(frm, "dgDetalle")
            Grabar(frm, 97308, "31/05/2031")
        End Using
        Assert.Equal(2, Contar("SELECT COUNT(*) FROM PLANILLA WHERE CODPROVEEDOR = 97308"))
    End Sub

    ' Procesos → Autorización de Préstamos Personales: the menu grants the sheet's Grabar, which
    ' stays disabled until Nuevo.
    <Fact>
    Public Sub ElMenuAbreLaPlanillaSinGrabar()
        Principal.NumSistemas = "1"
        Using mdi As New MDIPrestamos
            mdi.Show()
            Llamar(mdi, "MenuItem177_Click", Nothing, EventArgs.Empty)
            Dim frm = mdi.MdiChildren.OfType(Of Planilla)().Single()
            Assert.False(Ctl(frm, "cmdGrabar").Enabled)
            Clic(frm, "cmdNuevo")
            Assert.True(Ctl(frm, "cmdGrabar").Enabled)
        End Using
    End Sub

End Class
