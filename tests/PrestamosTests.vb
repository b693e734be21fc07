Imports System.Reflection
Imports Prestamos

''' <summary>
''' Loan screens, part 2: loans of members (Préstamo - Socio) from their request, the association
''' loan cancellation by instalment and its deletion, the payroll of purchase instalments, driven
''' through their own handlers. Rows of their own: codes 95001-95009 (clients, requests,
''' association, members, loans, supplier).
''' </summary>
Public Class PrestamosTests
    Implements IDisposable

    Public Sub New()
        Principal.EmpCodigo = 1 : Principal.SucCodigo = 1 : Principal.UsuCodigo = 1 : Principal.UsuNivel = 1
        Principal.IpMaquina = "127.0.0.1" : Principal.NroSucursal = "001"
        Funcion.MdBuscador.CodigoEmpresa = 1
        Principal.informe.empCodigo = 1
        Limpiar()
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        Limpiar()
    End Sub

    Private Shared Sub Limpiar()
        Dim prestamos As String = "(SELECT CODPRESTAMO FROM PRESTAMOCABECERA WHERE CODSOLICITUD BETWEEN 95001 AND 95009)"
        Ejecutar("DELETE FROM PRESTAMODETALLE WHERE CODPRESTAMO IN " & prestamos)
        Ejecutar("DELETE FROM PAGARE WHERE CODPRESTAMO IN " & prestamos)
        Dim cancelaciones As String = "(SELECT CODCANCELACION FROM PRESTAMOCANCELACION WHERE CODCLIENTE BETWEEN 95001 AND 95009)"
        Ejecutar("DELETE FROM PRESTAMOVENTASDETALLE WHERE CODVENTA IN (SELECT CODVENTA FROM PRESTAMOVENTAS WHERE CODCANCELACION IN " & cancelaciones & ")")
        Ejecutar("DELETE FROM PRESTAMOVENTAS WHERE CODCANCELACION IN " & cancelaciones)
        Ejecutar("DELETE FROM PRESTAMOCANCELACIONDETALLE WHERE CODCANCELACION IN " & cancelaciones)
        Ejecutar("DELETE FROM PRESTAMOCANCELACION WHERE CODCLIENTE BETWEEN 95001 AND 95009")
        Ejecutar("DELETE FROM PRESTAMOCABECERA WHERE CODSOLICITUD BETWEEN 95001 AND 95009")
        Ejecutar("DELETE FROM PRESTAMOSOLICITUD WHERE CODSOLICITUD BETWEEN 95001 AND 95009")
        Ejecutar("DELETE FROM PRESTAMOCLIENTE WHERE CODCLIENTE BETWEEN 95001 AND 95009")
        Dim cobros As String = "(SELECT CODCOBRO FROM ASOCIACIONCOBROCAB WHERE CODASOCIACION BETWEEN 95001 AND 95009)"
        Ejecutar("DELETE FROM ASOCIACIONCOBRODET WHERE CODCOBRO IN " & cobros)
        Ejecutar("DELETE FROM ASOCIACIONCOBROCAB WHERE CODASOCIACION BETWEEN 95001 AND 95009")
        Dim asociados As String = "(SELECT CODPRESTAMO FROM ASOCIACIONPRESTAMOCAB WHERE CODASOCIACION BETWEEN 95001 AND 95009)"
        Ejecutar("DELETE FROM PAGARE WHERE CODPRESTAMO IN " & asociados)
        Ejecutar("DELETE FROM ASOCIACIONPRESTAMODET WHERE CODPRESTAMO IN " & asociados)
        Ejecutar("DELETE FROM ASOCIACIONPRESTAMOCAB WHERE CODASOCIACION BETWEEN 95001 AND 95009")
        Ejecutar("DELETE FROM ASOCIACIONSOLICITUDPRESTAMO WHERE CODASOCIACION BETWEEN 95001 AND 95009")
        Ejecutar("DELETE FROM ASOCIACIONCONTRATO WHERE CODASOCIACION BETWEEN 95001 AND 95009")
        Ejecutar("DELETE FROM ASOCIACIONSOCIOS WHERE CODSOCIO BETWEEN 95001 AND 95009")
        Ejecutar("DELETE FROM ASOCIACION WHERE CODASOCIACION BETWEEN 95001 AND 95009")
        Ejecutar("DELETE FROM PLANILLADETALLE WHERE CODPLANILLA IN (SELECT CODPLANILLA FROM PLANILLA WHERE CODPROVEEDOR BETWEEN 95001 AND 95009)")
        Ejecutar("DELETE FROM PLANILLA WHERE CODPROVEEDOR BETWEEN 95001 AND 95009")
        Ejecutar("DELETE FROM FACTURAPAGAR WHERE CODCOMPRA BETWEEN 95001 AND 95009")
        Ejecutar("DELETE FROM COMPRAS WHERE CODCOMPRA BETWEEN 95001 AND 95009")
        Ejecutar("DELETE FROM ORDENUTILIZADA WHERE CODPROVEEDOR BETWEEN 95001 AND 95009")
        Ejecutar("DELETE FROM PROVEEDOR WHERE CODPROVEEDOR BETWEEN 95001 AND 95009")
    End Sub

    ' Runs a screen action, answering every message box it opens and returning their texts.
    Private Shared Function Responder(ByVal accion As Action, Optional ByVal respuesta As DialogResult = DialogResult.Yes) As List(Of String)
        Dim textos As New List(Of String)
        Using reloj As New Timer With {.Interval = 50}
            AddHandler reloj.Tick, Sub()
                                       For Each f As Form In Application.OpenForms.Cast(Of Form)().ToList()
                                           If f.GetType().Name = "frmMensaje" Then f.DialogResult = respuesta
                                           If f.GetType().Name.Contains("MessageBox") Then
                                               Dim campo = f.GetType().GetField("msgbox_text", BindingFlags.NonPublic Or BindingFlags.Instance)
                                               textos.Add(If(campo Is Nothing, f.Text, CStr(campo.GetValue(f))))
                                               f.DialogResult = respuesta
                                           End If
                                       Next
                                   End Sub
            reloj.Start()
            accion()
        End Using
        Return textos
    End Function

    Private Shared Function Ctl(ByVal frm As Form, ByVal nombre As String) As Control
        Return frm.Controls.Find(nombre, True)(0)
    End Function

    Private Shared Function Llamar(ByVal frm As Object, ByVal metodo As String, ParamArray args() As Object) As Object
        Return frm.GetType().GetMethod(metodo, BindingFlags.NonPublic Or BindingFlags.Public Or BindingFlags.Instance).Invoke(frm, args)
    End Function

    Private Shared Function Campo(ByVal frm As Object, ByVal nombre As String) As Object
        Return frm.GetType().GetField(nombre, BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(frm)
    End Function

    ' Types a code into a field and leaves it.
    Private Shared Sub Escribir(ByVal frm As Form, ByVal nombre As String, ByVal texto As String)
        Ctl(frm, nombre).Text = texto
        Llamar(frm, nombre & "_Validated", Ctl(frm, nombre), EventArgs.Empty)
    End Sub

    Private Shared Function Clic(ByVal frm As Form, ByVal boton As String) As List(Of String)
        Return Responder(Sub() CType(Ctl(frm, boton), Button).PerformClick())
    End Function

    ' Rows of the report last given to the viewer (the Crystal stand-in keeps its data set).
    Private Shared Function FilasDelInforme() As Integer
        If Principal.reporte Is Nothing Then Return 0
        Dim datos As DataSet = GetType(CrystalDecisions.CrystalReports.Engine.ReportDocument).GetProperty("Datos", BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(Principal.reporte)
        Return datos.Tables.Cast(Of DataTable).Sum(Function(t) t.Rows.Count)
    End Function

    Private Shared Function Suma(ByVal tabla As DataTable, ByVal columna As String) As Decimal
        Dim total As Decimal = 0
        For Each r As DataRow In tabla.Rows
            total += CDec(r(columna))
        Next
        Return total
    End Function

    <Fact>
    Public Sub LasPantallasAbren()
        For Each tipo In {GetType(Prestamo), GetType(PrestamoCliente), GetType(PrestamoCliente_ALLAVEX), GetType(PrestamoCancelacion), GetType(CancelacionporCuota),
                          GetType(EliminarCancelacionAnticipada), GetType(DescuentoInteres), GetType(Pagares), GetType(frmConsultarPagare),
                          GetType(ConsultaPrestamoAso), GetType(ConsultaPrestamosPersonales), GetType(CambioVencimientoAso), GetType(Planilla)}
            Using frm As Form = CType(Activator.CreateInstance(tipo), Form)
                Dim avisos = Responder(Sub() frm.Show())
                Assert.True(frm.Visible, tipo.Name)
                Assert.False(avisos.Any(Function(a) a.Contains("Exception")), tipo.Name & ": " & String.Join(" | ", avisos))
            End Using
        Next
    End Sub

    ' A member with an approved request: 1.200.000 at 2% a month in 12 instalments, 1% insurance, from 10/02/2027.
    Private Shared Sub Solicitud()
        Ejecutar("INSERT INTO PRESTAMOCLIENTE (CODCLIENTE, NUMCLIENTE, NOMBRE, APELLIDO, ACTIVO, ELIMINADO, CODEMPRESA, TOTALAPORTE) VALUES (95001, '95001', 'ANA', 'SOCIA S5', 1, 0, 1, 0)")
        Ejecutar("INSERT INTO PRESTAMOSOLICITUD (CODSOLICITUD, NUMSOLICITUD, FECHASOLICITUD, CODCLIENTE, IMPORTE, RELACIONIMPORTE, PLAZO, CUOTAS, TIPOPLAZO, CODMONEDA, COTIZACION1, COTIZACION2, " &
                 "PORINTERES, PORSEGURO, PORMORATORIO, PRIMERVENCIMIENTO, CODTIPOPRESTAMO, ELIMINADO, CODEMPRESA) " &
                 "VALUES (95001, 95001, GETDATE(), 95001, 1200000, 1, 12, 12, 'M', 1, 1, 1, 2, 1, 3, CONVERT(DATETIME, '10/02/2027', 103), 1, 0, 1)")
    End Sub

    <Fact>
    Public Sub PrestamoSocioDesdeSuSolicitud()
        Solicitud()
        Using frm As New PrestamoCliente
            Responder(Sub() frm.Show())
            Clic(frm, "cmdNuevo")
            Escribir(frm, "TextBox1", "95001")
            Dim cuotas As DataTable = Campo(frm, "dtDetalle")
            Assert.Equal(12, cuotas.Rows.Count)
            ' French instalment of 1.200.000 at 2% in 12: 113.472 (+ 1.000 of insurance); the amortisations add up to the capital.
            Assert.Equal(1200000D, Suma(cuotas, "AMORTIZACION"))
            Assert.Equal(114472D, CDec(cuotas.Rows(0)("CUOTA")))
            Assert.Equal("10/01/2028", cuotas.Rows(11)("VENCIMIENTO"))
            Assert.Equal(12000D, Suma(cuotas, "SEGURO"))

            Dim avisos = Clic(frm, "cmdGrabar")
            Assert.Contains("Registro guardado correctamente", avisos)
            Dim cab = Filas("SELECT CODPRESTAMO, CAPITAL, ELIMINADO FROM PRESTAMOCABECERA WHERE CODSOLICITUD = 95001")
            Assert.Equal(1, cab.Rows.Count)
            Dim codigo As Long = CLng(cab.Rows(0)(0))
            Assert.Equal(12, Contar("SELECT COUNT(*) FROM PRESTAMODETALLE WHERE CODPRESTAMO = @C", "@C", codigo))
            Assert.Equal(1200000D, CDec(Filas("SELECT SUM(AMORTIZACION) FROM PRESTAMODETALLE WHERE CODPRESTAMO = @C", "@C", codigo).Rows(0)(0)))
            Assert.Equal(codigo, CLng(Val(Ctl(frm, "TextBox6").Tag)))

            ' The settlement printed and the pagaré of the loan consulted show this loan.
            Responder(Sub() Clic(frm, "cmdImprimir"))
            Assert.True(FilasDelInforme() > 12)
            Dim pagare As String = Ctl(frm, "lblNroPagare").Text
            Using p As New frmConsultarPagare
                Responder(Sub() p.Show())
                Ctl(p, "txtNroPagare").Text = pagare
                Llamar(p, "TextBox1_Validated", Ctl(p, "txtNroPagare"), EventArgs.Empty)
                Assert.Contains("ANA", Ctl(p, "lblNroPagare").Text)
                Principal.reporte = Nothing
                Responder(Sub() Llamar(p, "cmdMostrar_Click", Nothing, EventArgs.Empty))
                Assert.True(FilasDelInforme() > 0)
            End Using

            ' Mantenimiento de Pagarés: the loan's pagaré shown and marked as handed over.
            Dim codPagare As Long = CLng(Filas("SELECT CODPAGARE FROM PAGARE WHERE CODPRESTAMO = @C", "@C", codigo).Rows(0)(0))
            Using p As New Pagares
                Responder(Sub() p.Show())
                Ctl(p, "txtCodPagare").Tag = codPagare
                Llamar(p, "AsignarDataBindsBuscar", codPagare)
                Assert.Equal(pagare, Ctl(p, "txtNroPagare").Text.Trim)
                Clic(p, "cmdModificar")
                CType(Ctl(p, "chkEntregado"), CheckBox).Checked = True
                Ctl(p, "txtFechaEntrega").Text = "14/12/2026"
                Ctl(p, "txtPersonaEntrega").Text = "ANA"
                Assert.Contains("Registro Modificado", Clic(p, "cmdGrabar"))
            End Using
            Assert.Equal(1, Contar("SELECT COUNT(*) FROM PAGARE WHERE CODPAGARE = @P AND ENTREGADO = 1 AND PERSONAENTREGA = 'ANA'", "@P", codPagare))

            ' The consultation of the loan lists its 12 instalments.
            Using c As New ConsultaPrestamosPersonales
                Responder(Sub() c.Show())
                Responder(Sub() Escribir(c, "TextBox6", Ctl(frm, "TextBox6").Text))
                Responder(Sub() Clic(c, "cmdCuotas"))
                Assert.Equal(12, CType(Campo(c, "dtDetalle"), DataTable).Rows.Count)
            End Using

            ' Descuento de Intereses: the first instalment's interest (24.000) lowered to 10.000.
            Using d As New DescuentoInteres With {.CodUsuarioAuto = 1, .DesUsuarioAuto = "ADMIN"}
                Responder(Sub() d.Show())
                Responder(Sub()
                              Escribir(d, "txtPrestamo", Ctl(frm, "TextBox6").Text)
                              Escribir(d, "txtDesdeCuota", "1")
                              Escribir(d, "txtHastaCuota", "1")
                          End Sub)
                Assert.Equal(1, CType(Campo(d, "dtCuotas"), DataTable).Rows.Count)
                Ctl(d, "txtInteresNew").Text = "10.000"
                Llamar(d, "GrabarCuota_Click", Nothing, EventArgs.Empty)
                Assert.Contains("Registro guardado correctamente.", Responder(Sub() Llamar(d, "cmdGrabar_Click", Nothing, EventArgs.Empty)))
            End Using
            Assert.Equal(10000D, CDec(Filas("SELECT SALDOINTERES FROM PRESTAMODETALLE WHERE CODPRESTAMO = @C AND NUMCUOTA = 1", "@C", codigo).Rows(0)(0)))

            avisos = Clic(frm, "cmdEliminar")
            Assert.Contains("Registro Eliminado", avisos)
            Assert.Equal(1, Contar("SELECT COUNT(*) FROM PRESTAMOCABECERA WHERE CODPRESTAMO = @C AND ELIMINADO = 1", "@C", codigo))
        End Using
    End Sub
    ' An association loan of 300.000 in 3 instalments of 110.000 (100.000 + 10.000 interest), nothing paid.
    Private Shared Sub PrestamoAsociacion()
        Ejecutar("INSERT INTO ASOCIACION (CODASOCIACION, NUMASOCIACION, DESCRIPCION, CODMONEDA, CODEMPRESA, ELIMINADO) VALUES (95001, '95001', 'ASOCIACION S5', 1, 1, 0)")
        Ejecutar("INSERT INTO ASOCIACIONSOCIOS (CODSOCIO, NUMSOCIO, NOMBRE, APELLIDO, CODASOCIACION, ACTIVO, CODEMPRESA, ELIMINADO) VALUES (95001, '95001', 'JUAN', 'SOCIO S5', 95001, 1, 1, 0)")
        Ejecutar("INSERT INTO ASOCIACIONPRESTAMOCAB (CODPRESTAMO, NUMPRESTAMO, FECHAENTREGA, CODSOCIO, CODASOCIACION, CODMONEDA, COTIZACION1, COTIZACION2, PLAZO, CAPITAL, INTERES, " &
                 "SALDOCAPITAL, SALDOINTERES, PORINTERES, DESCUENTO, IMPORTECUOTA, ORDENCOMPRANRO, CODSUCURSAL, CODEMPRESA, ELIMINADO) " &
                 "VALUES (95001, '95001', CONVERT(DATETIME, '10/11/2026', 103), 95001, 95001, 1, 1, 1, 3, 300000, 30000, 300000, 30000, 3, 0, 110000, '95001', 1, 1, 0)")
        For n As Integer = 1 To 3
            Ejecutar("INSERT INTO ASOCIACIONPRESTAMODET (CODPRESTAMO, NUMCUOTA, FECHAVCTO, AMORTIZACION, INTERES, SALDOAMORTI, SALDOINTERES, CUOTA, SALDOCUOTA, MORA, MORACOBRADA, DESCUENTOCUOTA, ELIMINADO) " &
                     "VALUES (95001, @N, DATEADD(MONTH, @N, CONVERT(DATETIME, '10/11/2026', 103)), 100000, 10000, 100000, 10000, 110000, 110000, 0, 0, 0, 0)", "@N", n)
        Next
    End Sub

    ' Cancelling the loan by instalment takes every instalment's balance; deleting that cancellation gives it back.
    <Fact>
    Public Sub CancelacionPorCuotaYSuEliminacion()
        PrestamoAsociacion()
        Dim numero As String
        Using frm As New CancelacionporCuota
            Responder(Sub() frm.Show())
            Clic(frm, "cmdNuevo")
            Responder(Sub()
                          Escribir(frm, "TextBox1", "1")
                          Escribir(frm, "TextBox3", "95001")
                          Escribir(frm, "TextBox7", "95001")
                          Escribir(frm, "TextBox8", "95001")
                      End Sub)
            numero = Ctl(frm, "TextBox2").Text
            Assert.Equal(3, CType(Campo(frm, "dtDetalle"), DataTable).Rows.Count)
            Assert.Equal(300000D, CDec(Ctl(frm, "TxtMoneda1").Text))
            Ctl(frm, "TxtMoneda9").Text = "5000"
            Dim avisos = Clic(frm, "cmdGrabar")
            Assert.Contains("Registro guardado correctamente", avisos)
        End Using
        Dim cobro = Filas("SELECT CODCOBRO, CAPITAL, DESCUENTO, NUMCOMPROBANTE FROM ASOCIACIONCOBROCAB WHERE CODASOCIACION = 95001 AND ELIMINADO = 0")
        Assert.Equal(1, cobro.Rows.Count)
        Assert.Equal(300000D, CDec(cobro.Rows(0)("CAPITAL")))
        Assert.Equal(3, Contar("SELECT COUNT(*) FROM ASOCIACIONCOBRODET WHERE CODCOBRO = @C", "@C", cobro.Rows(0)("CODCOBRO")))
        Assert.Equal(0, Contar("SELECT COUNT(*) FROM ASOCIACIONPRESTAMODET WHERE CODPRESTAMO = 95001 AND SALDOCUOTA > 0"))
        Assert.Equal(0D, CDec(Filas("SELECT SALDOCAPITAL FROM ASOCIACIONPRESTAMOCAB WHERE CODPRESTAMO = 95001").Rows(0)(0)))

        Using frm As New EliminarCancelacionAnticipada
            Responder(Sub() frm.Show())
            Ctl(frm, "TextBox1").Text = "1"
            Ctl(frm, "TextBox2").Text = CStr(cobro.Rows(0)("NUMCOMPROBANTE"))
            Dim avisos = Clic(frm, "cmdMostrar")
            Assert.Contains("Cancelación Anticipada eliminada", avisos)
        End Using
        Assert.Equal(1, Contar("SELECT COUNT(*) FROM ASOCIACIONCOBROCAB WHERE CODCOBRO = @C AND ELIMINADO = 1", "@C", cobro.Rows(0)("CODCOBRO")))
        Assert.Equal(3, Contar("SELECT COUNT(*) FROM ASOCIACIONPRESTAMODET WHERE CODPRESTAMO = 95001 AND SALDOCUOTA = 110000 AND SALDOAMORTI = 100000"))
        Assert.Equal(300000D, CDec(Filas("SELECT SALDOCAPITAL FROM ASOCIACIONPRESTAMOCAB WHERE CODPRESTAMO = 95001").Rows(0)(0)))
    End Sub
    ' The payroll of a supplier: its purchase instalments still owed (3 of 100.000, commission 5%), saved and deleted.
    <Fact>
    Public Sub PlanillaDeUnaCasaComercial()
        Ejecutar("INSERT INTO PRESTAMOCLIENTE (CODCLIENTE, NUMCLIENTE, NOMBRE, APELLIDO, ACTIVO, ELIMINADO, CODEMPRESA, TOTALAPORTE) VALUES (95002, '95002', 'EVA', 'CLIENTA S5', 1, 0, 1, 0)")
        Ejecutar("INSERT INTO PROVEEDOR (CODPROVEEDOR, NUMPROVEEDOR, APELLIDO, COMISION, ELIMINADO, CODEMPRESA) VALUES (95001, '95001', 'CASA S5', 5, 0, 1)")
        Ejecutar("INSERT INTO ORDENUTILIZADA (CODCLIENTE, NROORDEN, CODPROVEEDOR, IMPORTE, CANTCUOTA, ELIMINADO, PORCENTAJECOMISION, CODEMPRESA) VALUES (95002, '95001', 95001, 300000, 3, 0, 0, 1)")
        Ejecutar("INSERT INTO COMPRAS (CODCOMPRA, NROORDENCOMPRA, CODMONEDA, CODEMPRESA, CODSUCURSAL, CODPROVEEDOR, CODCOMPROBANTE, NUMCOMPRA, FECHACOMPRA, COTIZACION1, COTIZACION2, TOTALCOMPRA) " &
                 "VALUES (95001, '95001', 1, 1, 1, 95001, 6, '95001', GETDATE(), 1, 1, 300000)")
        For n As Integer = 1 To 3
            Ejecutar("INSERT INTO FACTURAPAGAR (CODCOMPRA, NUMEROCUOTA, CODEMPRESA, FECHAVCTO, IMPORTECUOTA, SALDOCUOTA) VALUES (95001, @N, 1, DATEADD(MONTH, -@N, GETDATE()), 100000, 100000)", "@N", n)
        Next
        Using frm As New Planilla
            Responder(Sub() frm.Show())
            Clic(frm, "cmdNuevo")
            Responder(Sub()
                          Escribir(frm, "TextBox3", "8")
                          Escribir(frm, "TextBox5", "95001")
                      End Sub)
            Ctl(frm, "TxtMoneda1").Text = "1"
            Ctl(frm, "TxtMoneda2").Text = "1"
            Ctl(frm, "Fecha5").Text = Today.ToString("dd/MM/yyyy")
            Clic(frm, "cmdGenerar")
            Assert.Equal(3, CType(Campo(frm, "detPlanilla"), DataTable).Rows.Count)
            Assert.Equal(15000D, CDec(Ctl(frm, "TxtMoneda8").Text))
            Assert.Equal(315000D, CDec(Ctl(frm, "TxtMoneda9").Text))
            Clic(frm, "cmdGrabar")
            Dim planilla = Filas("SELECT CODPLANILLA, TOTALCOMISION FROM PLANILLA WHERE CODPROVEEDOR = 95001")
            Assert.Equal(1, planilla.Rows.Count)
            Assert.Equal(15000D, CDec(planilla.Rows(0)(1)))
            Assert.Equal(3, Contar("SELECT COUNT(*) FROM PLANILLADETALLE WHERE CODPLANILLA = @C", "@C", planilla.Rows(0)(0)))
            Assert.Equal(CLng(planilla.Rows(0)(0)), CLng(Val(Ctl(frm, "Textbox4").Tag)))

            Clic(frm, "cmdEliminar")
            Assert.Equal(0, Contar("SELECT COUNT(*) FROM PLANILLA WHERE CODPROVEEDOR = 95001"))
        End Using
    End Sub
    ' Cancelling a member's loan: its 12 pending instalments are cancelled and the loan balance drops to 0.
    <Fact>
    Public Sub CancelacionDePrestamoPersonal()
        Solicitud()
        Dim numero As String
        Using frm As New PrestamoCliente
            Responder(Sub() frm.Show())
            Clic(frm, "cmdNuevo")
            Escribir(frm, "TextBox1", "95001")
            Assert.Contains("Registro guardado correctamente", Clic(frm, "cmdGrabar"))
            numero = Ctl(frm, "TextBox6").Text
        End Using
        Using frm As New PrestamoCancelacion
            Responder(Sub() frm.Show())
            Clic(frm, "cmdNuevo")
            Responder(Sub()
                          Escribir(frm, "TextBox1", "1")
                          Escribir(frm, "TextBox3", "95001")
                          Escribir(frm, "TextBox4", numero)
                      End Sub)
            Assert.Equal(12, CType(Campo(frm, "dtDetalle"), DataTable).Rows.Count)
            Ctl(frm, "TextBox2").Text = "GERENTE"
            Dim avisos = Clic(frm, "cmdGrabar")
            Assert.Contains("Registro guardado correctamente", avisos)
        End Using
        Dim cancelacion = Filas("SELECT CODCANCELACION, CAPITALCANCELADO FROM PRESTAMOCANCELACION WHERE CODCLIENTE = 95001")
        Assert.Equal(1, cancelacion.Rows.Count)
        Assert.Equal(1200000D, CDec(cancelacion.Rows(0)(1)))
        Assert.Equal(0, Contar("SELECT COUNT(*) FROM PRESTAMODETALLE D INNER JOIN PRESTAMOCABECERA P ON P.CODPRESTAMO = D.CODPRESTAMO WHERE P.CODSOLICITUD = 95001 AND D.SALDOCUOTA > 0"))
    End Sub
    ' Saving with the required fields empty is refused with the screen's message, and nothing is written.
    <Fact>
    Public Sub LasPantallasRechazanDatosIncompletos()
        Using frm As New PrestamoCliente
            Responder(Sub() frm.Show())
            Clic(frm, "cmdNuevo")
            Assert.Contains("Ingrese una Solicitud", Clic(frm, "cmdGrabar"))
        End Using
        Using frm As New CancelacionporCuota
            Responder(Sub() frm.Show())
            Clic(frm, "cmdNuevo")
            Assert.Contains("Ingrese un Comprobante", Clic(frm, "cmdGrabar"))
        End Using
        Using frm As New EliminarCancelacionAnticipada
            Responder(Sub() frm.Show())
            Assert.Contains("Ingrese el Comprobante y el Número de la cancelación", Clic(frm, "cmdMostrar"))
        End Using
        Using frm As New Planilla
            Responder(Sub() frm.Show())
            Clic(frm, "cmdNuevo")
            Clic(frm, "cmdGrabar")
            Assert.Equal("Ingrese un Comprobante con número", CStr(CObj(Ctl(frm, "WinPopup1")).WinPopupMensaje))
        End Using
        Assert.Equal(0, Contar("SELECT COUNT(*) FROM PRESTAMOCABECERA WHERE CODSOLICITUD BETWEEN 95001 AND 95009"))
    End Sub
    ' Cambio de Vencimiento: the association loan's instalments fall due monthly from the new first date.
    <Fact>
    Public Sub CambioDeVencimiento()
        PrestamoAsociacion()
        Using frm As New CambioVencimientoAso
            Responder(Sub() frm.Show())
            Responder(Sub()
                          Escribir(frm, "TextBox3", "95001")
                          Escribir(frm, "TextBox1", "95001")
                          Ctl(frm, "Fecha3").Text = "20/01/2027"
                          Llamar(frm, "Fecha3_Validated", Ctl(frm, "Fecha3"), EventArgs.Empty)
                      End Sub)
            Assert.Equal("20/03/2027", CType(Campo(frm, "dtDetalle"), DataTable).Select("LIN = 3")(0)("VENCIMIENTO"))
            Ctl(frm, "cmdProcesar").Focus()
            Assert.Contains("Vencimiento de Cuotas actualizadas", Responder(Sub() CType(Ctl(frm, "cmdProcesar"), Button).PerformClick(), DialogResult.OK))
        End Using
        Assert.Equal(New Date(2027, 3, 20), CDate(Filas("SELECT FECHAVCTO FROM ASOCIACIONPRESTAMODET WHERE CODPRESTAMO = 95001 AND NUMCUOTA = 3").Rows(0)(0)).Date)
    End Sub
    ' Each loan screen opens from its menu item, past the access check, for the seed's administrator.
    <Fact>
    Public Sub LosMenusAbrenSusPantallas()
        Principal.NumSistemas = "1"
        Dim esperadas As String() = {"Prestamo", "PrestamoCliente", "PrestamoCliente_ALLAVEX", "PrestamoCancelacion", "CancelacionporCuota",
                                     "EliminarCancelacionAnticipada", "DescuentoInteres", "Pagares", "frmConsultarPagare", "ConsultaPrestamoAso", "ConsultaPrestamosPersonales"}
        Using mdi As New MDIPrestamos
            mdi.Show()
            For n As Integer = 0 To esperadas.Length - 1
                Dim item As Integer = 90 + n
                Dim avisos = Responder(Sub() Llamar(mdi, "MenuItem" & item & "_Click", Nothing, EventArgs.Empty))
                Assert.True(avisos.Count = 0, esperadas(n) & ": " & String.Join(" | ", avisos))
                Assert.Contains(esperadas(n), mdi.MdiChildren.Select(Function(f) f.GetType().Name))
            Next
        End Using
    End Sub
End Class
