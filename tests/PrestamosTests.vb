Imports System.Reflection
Imports Prestamos

''' <summary>
''' Loan screens, part 2: loans of members (Préstamo - Socio, Préstamo - Cliente) and of association
''' members (Préstamo) from their request, their pagarés and consultations, the association loan
''' cancellation by instalment and its deletion, the payroll of purchase instalments, driven
''' through their own handlers. Rows of their own: codes 95001-95009 (clients, requests,
''' association, members, contracts, loans, supplier).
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
        Ejecutar("DELETE FROM CLIENTES WHERE CODCLIENTE BETWEEN 95001 AND 95009")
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

    ' Runs a screen action, answering every message box it opens and returning their texts;
    ' a question that contains the text "no" is answered No.
    Private Shared Function Responder(ByVal accion As Action, Optional ByVal respuesta As DialogResult = DialogResult.Yes, Optional ByVal no As String = Nothing) As List(Of String)
        Dim textos As New List(Of String)
        Using reloj As New Timer With {.Interval = 50}
            AddHandler reloj.Tick, Sub()
                                       For Each f As Form In Application.OpenForms.Cast(Of Form)().ToList()
                                           If f.GetType().Name = "frmMensaje" Then
                                               Dim pregunta As String = Ctl(f, "lblMensaje").Text
                                               textos.Add(pregunta)
                                               f.DialogResult = If(no IsNot Nothing AndAlso pregunta.Contains(no), DialogResult.No, respuesta)
                                           End If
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

    Private Shared Function Campo(ByVal frm As Object, ByVal nombre As String) As Object
        Return frm.GetType().GetField(nombre, BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(frm)
    End Function

    ' Types a code into a field and leaves it.
    Private Shared Sub Escribir(ByVal frm As Form, ByVal nombre As String, ByVal texto As String)
        Ctl(frm, nombre).Text = texto
        Llamar(frm, nombre & "_Validated", Ctl(frm, nombre), EventArgs.Empty)
    End Sub

    Private Shared Function Clic(ByVal frm As Form, ByVal boton As String, Optional ByVal no As String = Nothing) As List(Of String)
        Return Responder(Sub() CType(Ctl(frm, boton), Button).PerformClick(), no:=no)
    End Function

    ' Presses a key in a field (Enter moves on, as the screens' KeyPress handlers do).
    Private Shared Sub Tecla(ByVal frm As Form, ByVal nombre As String, ByVal tecla As Char)
        Llamar(frm, nombre & "_KeyPress", Ctl(frm, nombre), New KeyPressEventArgs(tecla))
    End Sub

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

    ' A member with an approved request: 1.200.000 at 2% a month in 12 instalments, 1% insurance, from 10/02/2027
    ' (request 95001, authorised; with autorizado 0, request "codigo" not yet).
    Private Shared Sub Solicitud(Optional ByVal codigo As Integer = 95001, Optional ByVal autorizado As Integer = 1)
        If codigo = 95001 Then Ejecutar("INSERT INTO PRESTAMOCLIENTE (CODCLIENTE, NUMCLIENTE, NOMBRE, APELLIDO, ACTIVO, ELIMINADO, CODEMPRESA, TOTALAPORTE) VALUES (95001, '95001', 'ANA', 'SOCIA S5', 1, 0, 1, 0)")
        Ejecutar("INSERT INTO PRESTAMOSOLICITUD (CODSOLICITUD, NUMSOLICITUD, FECHASOLICITUD, CODCLIENTE, IMPORTE, RELACIONIMPORTE, PLAZO, CUOTAS, TIPOPLAZO, CODMONEDA, COTIZACION1, COTIZACION2, " &
                 "PORINTERES, PORSEGURO, PORMORATORIO, PRIMERVENCIMIENTO, CODTIPOPRESTAMO, ELIMINADO, CODEMPRESA, AUTORIZADO) " &
                 "VALUES (@C, @C, GETDATE(), 95001, 1200000, 1, 12, 12, 'M', 1, 1, 1, 2, 1, 3, CONVERT(DATETIME, '10/02/2027', 103), 1, 0, 1, @A)", "@C", codigo, "@A", autorizado)
    End Sub

    ' Préstamo - Socio refuses a request not yet authorised; each loan saved moves the pagaré number on.
    <Fact>
    Public Sub PrestamoSocioSoloDeSolicitudAutorizadaConSuPagare()
        Solicitud()
        Solicitud(95002, 0)
        Using frm As New PrestamoCliente
            Responder(Sub() frm.Show())
            Clic(frm, "cmdNuevo")
            Assert.Contains("Esta Solicitud esta pendiente de aprobación", Responder(Sub() Escribir(frm, "TextBox1", "95002")))
            Assert.Contains("Ingrese una Solicitud", Clic(frm, "cmdGrabar"))
            Escribir(frm, "TextBox1", "95001")
            Dim pagare As Long = CLng(Ctl(frm, "lblNroPagare").Text)
            Assert.Contains("Registro guardado correctamente", Clic(frm, "cmdGrabar"))
            Clic(frm, "cmdNuevo")
            Assert.Equal(CStr(pagare + 1), Ctl(frm, "lblNroPagare").Text)
        End Using
        Assert.Equal(0, Contar("SELECT COUNT(*) FROM PRESTAMOCABECERA WHERE CODSOLICITUD = 95002"))
    End Sub

    ' The data of a loan looked up by its code are those of that loan alone, not of every loan.
    <Fact>
    Public Sub LosDatosDelPrestamoSonLosDeSuCodigo()
        Solicitud()
        Solicitud(95002)
        Ejecutar("INSERT INTO CLIENTES (CODCLIENTE, NUMCLIENTE, NOMBRE, APELLIDO) VALUES (95001, '95001', 'ANA', 'SOCIA S5')")
        Ejecutar("INSERT INTO PRESTAMOCABECERA (CODPRESTAMO, NUMPRESTAMO, CODCLIENTE, CODSOLICITUD, CODMONEDA, CODSUCURSAL, CODEMPRESA, ELIMINADO) " &
                 "VALUES (95001, 95001, 95001, 95001, 1, 1, 1, 0), (95002, 95002, 95001, 95002, 1, 1, 1, 0)")
        Dim datos As DataTable = New SentPrestamoCliente.PrestamoCliente().DsDatosPrestamo(95002)
        Assert.Equal({95002L}, datos.Rows.Cast(Of DataRow).Select(Function(r) CLng(r("CODPRESTAMO"))))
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
            ' The proforma of the schedule, before saving.
            Principal.reporte = Nothing
            Responder(Sub() Clic(frm, "cmdImprimirProforma"))
            Assert.True(FilasDelInforme() >= 12)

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

            ' Its state modified, then the loan deleted.
            Clic(frm, "cmdModificar")
            Responder(Sub() Escribir(frm, "TextBox2", "2"))
            Assert.Contains("Registro guardado correctamente", Clic(frm, "cmdGrabar"))
            Assert.Equal(1, Contar("SELECT COUNT(*) FROM PRESTAMOCABECERA WHERE CODPRESTAMO = @C AND CODESTADOPRESTAMO = 2", "@C", codigo))
            avisos = Clic(frm, "cmdEliminar")
            Assert.Contains("Registro Eliminado", avisos)
            Assert.Equal(1, Contar("SELECT COUNT(*) FROM PRESTAMOCABECERA WHERE CODPRESTAMO = @C AND ELIMINADO = 1", "@C", codigo))
        End Using
    End Sub

    ' Descuento de Intereses: Interes Nuevo left empty, then a click on Préstamo N° reads it as 0 with no error
    ' dialog; the loan number typed there with Return is looked up.
    <Fact>
    Public Sub DescuentoDeInteresesConInteresNuevoVacioBuscaElPrestamo()
        Ejecutar("INSERT INTO PRESTAMOCLIENTE (CODCLIENTE, NOMBRE, APELLIDO, CODEMPRESA, ELIMINADO) VALUES (95001, 'ANA', 'DESCUENTO', 1, 0)")
        Ejecutar("INSERT INTO PRESTAMOCABECERA (CODPRESTAMO, NUMPRESTAMO, CODCLIENTE, CODSOLICITUD, CODEMPRESA, ELIMINADO) VALUES (95001, 95001, 95001, 95001, 1, 0)")
        ConElInicio(Sub(errores)
                        Using mdi As New Form With {.IsMdiContainer = True}
                            mdi.Show()
                            Dim d As New DescuentoInteres With {.CodUsuarioAuto = 1, .DesUsuarioAuto = "ADMIN"}
                            Responder(Sub() Principal.AbreForm(d))
                            Dim prestamo As Control = Ctl(d, "txtPrestamo")
                            Ctl(d, "txtInteresNew").Focus()
                            Publicar(prestamo, &H201, 1, 5 << 16 Or 5) ' WM_LBUTTONDOWN
                            Publicar(prestamo, &H202, 0, 5 << 16 Or 5) ' WM_LBUTTONUP
                            For Each tecla As Char In "95001" & vbCr
                                Publicar(prestamo, &H102, AscW(tecla)) ' WM_CHAR
                            Next
                            Esperar(Function() Ctl(d, "lblCliente").Text <> "")
                            Assert.Equal("ANA DESCUENTO", Ctl(d, "lblCliente").Text)
                            Assert.Equal("0", Ctl(d, "txtInteresNew").Text)
                            Assert.Empty(errores)
                        End Using
                    End Sub)
    End Sub

    ' A member's request to the association: 1.000.000 in 3 instalments at the contract's 3% a month, made on 15/01/2027.
    Private Shared Sub SolicitudAsociacion()
        Ejecutar("INSERT INTO ASOCIACION (CODASOCIACION, NUMASOCIACION, DESCRIPCION, CODMONEDA, CODEMPRESA, ELIMINADO) VALUES (95002, '95002', 'ASOCIACION S5B', 1, 1, 0)")
        Ejecutar("INSERT INTO ASOCIACIONSOCIOS (CODSOCIO, NUMSOCIO, NOMBRE, APELLIDO, CODASOCIACION, ACTIVO, CODEMPRESA, ELIMINADO) VALUES (95002, '95002', 'LUIS', 'SOCIO S5B', 95002, 1, 1, 0)")
        Ejecutar("INSERT INTO ASOCIACIONCONTRATO (CODCONTRATO, NUMCONTRATO, CODASOCIACION, INTERESPORCEN, CODEMPRESA, ELIMINADO) VALUES (95002, '95002', 95002, 3, 1, 0)")
        Ejecutar("INSERT INTO ASOCIACIONSOLICITUDPRESTAMO (CODSOLICITUD, NUMSOLICITUD, FECHASOLICITUD, CODSOCIO, ORDENCOMPRANRO, IMPORTE, CODMONEDA, PLAZO, CODASOCIACION, CODEMPRESA, ELIMINADO, COTIZACION1, COTIZACION2, CODCONTRATO) " &
                 "VALUES (95002, 95002, CONVERT(DATETIME, '15/01/2027', 103), 95002, '95002', 1000000, 1, 3, 95002, 1, 0, 1, 1, 95002)")
    End Sub

    ' Préstamo (association loan) from its request: schedule, save, browse back to it, delete.
    <Fact>
    Public Sub PrestamoDeAsociacionDesdeSuSolicitud()
        SolicitudAsociacion()
        Using frm As New Prestamo
            Responder(Sub() frm.Show())
            Clic(frm, "cmdNuevo")
            If Ctl(frm, "TextBox6").Text = "" Then Ctl(frm, "TextBox6").Text = "95002"
            Dim pagare As String = Ctl(frm, "lblNroPagare").Text
            Responder(Sub()
                          Escribir(frm, "TextBox1", "95002")
                          Escribir(frm, "Fecha3", "")
                          Escribir(frm, "TxtMoneda18", "")
                          Llamar(frm, "TxtMoneda3_Validated", Nothing, EventArgs.Empty)
                      End Sub)
            ' 333.333 of capital and 30.000 of interest a month; the instalments add up to the loan plus its interest.
            Assert.Equal("363.333", Ctl(frm, "TxtMoneda2").Text)
            Assert.Equal(1090000D, Suma(Campo(frm, "dtDetalle"), "CUOTA"))
            Assert.Equal("1.090.000", Ctl(frm, "TxtMoneda4").Text)
            Assert.Contains("Registro guardado correctamente", Clic(frm, "cmdGrabar", no:="imprimir"))

            Dim cab = Filas("SELECT CODPRESTAMO, CAPITAL, INTERES, IMPORTECUOTA FROM ASOCIACIONPRESTAMOCAB WHERE CODSOLICITUD = 95002 AND ELIMINADO = 0")
            Assert.Equal(1, cab.Rows.Count)
            Dim codigo As Long = CLng(cab.Rows(0)("CODPRESTAMO"))
            Assert.Equal(90000D, CDec(cab.Rows(0)("INTERES")))
            ' Due at each month's end from the month of the request.
            Dim cuotas = Filas("SELECT FECHAVCTO, CUOTA FROM ASOCIACIONPRESTAMODET WHERE CODPRESTAMO = @C ORDER BY NUMCUOTA", "@C", codigo)
            Assert.Equal({New Date(2027, 1, 31), New Date(2027, 2, 28), New Date(2027, 3, 31)}, cuotas.Rows.Cast(Of DataRow).Select(Function(r) CDate(r(0)).Date))
            Assert.Equal(1090000D, Suma(cuotas, "CUOTA"))
            Assert.Equal(1090000D, CDec(Filas("SELECT IMPORTE FROM PAGARE WHERE CODPRESTAMO = @C AND NUMPAGARE = @N", "@C", codigo, "@N", pagare).Rows(0)(0)))

            ' Browsing from the first loan reaches it with its request and instalments.
            Clic(frm, "cmdCancelar")
            Clic(frm, "cmdPrimero")
            For n As Integer = 1 To CType(Campo(frm, "dtCodigo"), DataTable).Rows.Count
                If CLng(Val(Ctl(frm, "TextBox6").Tag)) = codigo Then Exit For
                Clic(frm, "cmdSiguiente")
            Next
            Assert.Equal(codigo, CLng(Val(Ctl(frm, "TextBox6").Tag)))
            Assert.Equal("95002", Ctl(frm, "TextBox1").Text)
            Assert.Equal("1.000.000", Ctl(frm, "TxtMoneda1").Text)
            Assert.Equal("0,00", Ctl(frm, "TxtMoneda18").Text)
            Assert.Equal(3, CType(Campo(frm, "dtDetalle"), DataTable).Rows.Count)

            Assert.Contains("Registro Eliminado", Clic(frm, "cmdEliminar"))
            Assert.Equal(4, Contar("SELECT (SELECT COUNT(*) FROM ASOCIACIONPRESTAMOCAB WHERE CODPRESTAMO = @C AND ELIMINADO = 1) + " &
                                   "(SELECT COUNT(*) FROM ASOCIACIONPRESTAMODET WHERE CODPRESTAMO = @C AND ELIMINADO = 1)", "@C", codigo))
        End Using
    End Sub

    ' Typing another instalment sets the rate: 3 x 370.000 on 1.000.000 is 110.001 of interest (3,6667% a month),
    ' the last instalment taking the unit of rounding; an instalment below the capital part is refused.
    <Fact>
    Public Sub LaCuotaDelPrestamoDeAsociacionFijaSuInteres()
        SolicitudAsociacion()
        Using frm As New Prestamo
            Responder(Sub() frm.Show())
            Clic(frm, "cmdNuevo")
            Responder(Sub() Escribir(frm, "TextBox1", "95002"))
            Assert.Contains("El importe de Cuota no puede ser menor que la Amortización", Responder(Sub() Escribir(frm, "TxtMoneda2", "300.000")))
            Responder(Sub()
                          Escribir(frm, "TxtMoneda2", "370.000")
                          Escribir(frm, "Fecha3", "")
                          Llamar(frm, "TxtMoneda3_Validated", Nothing, EventArgs.Empty)
                      End Sub)
            Assert.Equal("3,6667", Ctl(frm, "TxtMoneda3").Text)
            Assert.Equal({"370.000", "370.000", "370.001"}, CType(Campo(frm, "dtDetalle"), DataTable).Rows.Cast(Of DataRow).Select(Function(r) CStr(r("CUOTA"))))
            Assert.Equal("110.001", Ctl(frm, "TxtMoneda14").Text)
            Assert.Equal("1.110.001", Ctl(frm, "TxtMoneda4").Text)
        End Using
    End Sub

    ' A client's authorised request: 1.200.000 at 2% in 12 monthly instalments, of which 50.000 administrative
    ' charge and 12.000 insurance.
    Private Shared Sub SolicitudAllavex()
        Ejecutar("INSERT INTO PRESTAMOCLIENTE (CODCLIENTE, NUMCLIENTE, NOMBRE, APELLIDO, ACTIVO, ELIMINADO, CODEMPRESA, TOTALAPORTE) VALUES (95003, '95003', 'RITA', 'CLIENTA S5', 1, 0, 1, 0)")
        Ejecutar("INSERT INTO PRESTAMOSOLICITUD (CODSOLICITUD, NUMSOLICITUD, FECHASOLICITUD, CODCLIENTE, IMPORTE, RELACIONIMPORTE, PLAZO, CUOTAS, TIPOPLAZO, CODMONEDA, COTIZACION1, COTIZACION2, " &
                 "PORINTERES, PORSEGURO, PORMORATORIO, PRIMERVENCIMIENTO, CODTIPOPRESTAMO, ELIMINADO, CODEMPRESA, AUTORIZADO, GASTOADMINISTRATIVO, SEGURO) " &
                 "VALUES (95003, 95003, CONVERT(DATETIME, '10/01/2027', 103), 95003, 1200000, 1, 1, 12, 'M', 1, 1, 1, 2, 1, 3, CONVERT(DATETIME, '10/02/2027', 103), 1, 0, 1, 1, 50000, 12000)")
    End Sub

    ' Préstamo - Cliente (ALLAVEX): the French schedule of the authorised request, saved with its prints, its state
    ' changed, deleted.
    <Fact>
    Public Sub PrestamoClienteAllavexDesdeSuSolicitud()
        SolicitudAllavex()
        Using frm As New PrestamoCliente_ALLAVEX
            Responder(Sub() frm.Show())
            Clic(frm, "cmdNuevo")
            Dim pagare As String = Ctl(frm, "lblNroPagare").Text
            frm.Activate()
            Responder(Sub()
                          Escribir(frm, "TextBox1", "95003")
                          Tecla(frm, "TextBox1", ChrW(13))
                          Ctl(frm, "TxtMoneda3").Focus()
                          Tecla(frm, "TxtMoneda3", ChrW(13))
                      End Sub)
            Dim cuotas As DataTable = Campo(frm, "dtDetalle")
            Assert.Equal(12, cuotas.Rows.Count)
            ' Equal instalments that add up to the capital, its interest and the interest's VAT; the charge and the insurance spread over them.
            Assert.Single(cuotas.Rows.Cast(Of DataRow).Select(Function(r) r("CUOTA")).Distinct())
            Assert.Equal(CDec(Ctl(frm, "TxtMoneda1").Text) + CDec(Ctl(frm, "lblInteresTOTAL").Text) + CDec(Ctl(frm, "lblIVATOTAL").Text), Suma(cuotas, "CUOTA"))
            Assert.Equal(50000D, Suma(cuotas, "GASTOS_ADMINISTRATIVOS"))
            Assert.Equal(12000D, Suma(cuotas, "SEGURO"))

            ' A constant with decimals (its box keeps 4) is saved as typed.
            Ctl(frm, "TxtMoneda10").Text = "1,5"
            Principal.reporte = Nothing
            Assert.Contains("Registro guardado correctamente", Clic(frm, "cmdGrabar"))
            Assert.True(FilasDelInforme() > 0)
            Dim cab = Filas("SELECT CODPRESTAMO, CAPITAL, GASTOSADMINISTRATIVOS, SEGURO, CONSTANTE FROM PRESTAMOCABECERA WHERE CODSOLICITUD = 95003")
            Dim codigo As Long = CLng(cab.Rows(0)("CODPRESTAMO"))
            Assert.Equal({1200000D, 50000D, 12000D, 1.5D}, {CDec(cab.Rows(0)(1)), CDec(cab.Rows(0)(2)), CDec(cab.Rows(0)(3)), CDec(cab.Rows(0)(4))})
            Dim vencimientos = Filas("SELECT FECHAVCTO FROM PRESTAMODETALLE WHERE CODPRESTAMO = @C ORDER BY NUMCUOTA", "@C", codigo).Rows.Cast(Of DataRow).Select(Function(r) CDate(r(0)).Date).ToList()
            Assert.Equal(Enumerable.Range(1, 12).Select(Function(n) New Date(2027, 1, 10).AddMonths(n)), vencimientos)
            ' Mantenimiento de Pagarés: the loan's pagaré, found and deleted.
            Dim codPagare As Object = Filas("SELECT CODPAGARE FROM PAGARE WHERE CODPRESTAMO = @C AND NUMPAGARE = @N", "@C", codigo, "@N", pagare).Rows(0)(0)
            Using p As New Pagares
                Responder(Sub() p.Show())
                Ctl(p, "txtCodPagare").Tag = codPagare
                Llamar(p, "AsignarDataBindsBuscar", CLng(codPagare))
                Assert.Equal("RITA CLIENTA S5", Ctl(p, "txtDeudor").Text)
                Assert.Contains("Registro Eliminado", Clic(p, "cmdEliminar"))
            End Using
            Assert.Equal(0, Contar("SELECT COUNT(*) FROM PAGARE WHERE CODPAGARE = @P", "@P", codPagare))

            If Not Ctl(frm, "cmdUltimo").Enabled Then Clic(frm, "cmdCancelar")
            Clic(frm, "cmdUltimo")
            Assert.Equal(codigo, CLng(Val(Ctl(frm, "TextBox6").Tag)))
            Clic(frm, "cmdModificar")
            Responder(Sub() Escribir(frm, "TextBox2", "2"))
            Assert.Contains("Registro Modificado", Clic(frm, "cmdGrabar"))
            Assert.Equal(1, Contar("SELECT COUNT(*) FROM PRESTAMOCABECERA WHERE CODPRESTAMO = @C AND CODESTADOPRESTAMO = 2", "@C", codigo))
            Assert.Contains("Registro Eliminado", Clic(frm, "cmdEliminar"))
            Assert.Equal(1, Contar("SELECT COUNT(*) FROM PRESTAMOCABECERA WHERE CODPRESTAMO = @C AND ELIMINADO = 1", "@C", codigo))
        End Using
    End Sub
    ' Consulta de Préstamos - Asociación shows PrestamoAsociacion's loan: its member, then its order number.
    Private Shared Sub MostrarPrestamoAsociacion(ByVal frm As ConsultaPrestamoAso)
        Responder(Sub() frm.Show())
        Responder(Sub()
                      Escribir(frm, "TextBox1", "95001")
                      Escribir(frm, "TextBox4", "95001")
                  End Sub)
    End Sub

    ' An association loan of 300.000 in 3 instalments of 110.000 (100.000 + 10.000 interest), nothing paid.
    Private Shared Sub PrestamoAsociacion()
        Ejecutar("INSERT INTO ASOCIACION (CODASOCIACION, NUMASOCIACION, DESCRIPCION, CODMONEDA, CODEMPRESA, ELIMINADO) VALUES (95001, '95001', 'ASOCIACION S5', 1, 1, 0)")
        Ejecutar("INSERT INTO ASOCIACIONSOCIOS (CODSOCIO, NUMSOCIO, NOMBRE, APELLIDO, CODASOCIACION, ACTIVO, CODEMPRESA, ELIMINADO) VALUES (95001, '95001', 'JUAN', 'SOCIO S5', 95001, 1, 1, 0)")
        Ejecutar("INSERT INTO ASOCIACIONSOLICITUDPRESTAMO (CODSOLICITUD, NUMSOLICITUD, FECHASOLICITUD, CODSOCIO, ORDENCOMPRANRO, IMPORTE, CODMONEDA, PLAZO, CODASOCIACION, CODEMPRESA, ELIMINADO) " &
                 "VALUES (95001, 95001, CONVERT(DATETIME, '10/11/2026', 103), 95001, '95001', 300000, 1, 3, 95001, 1, 0)")
        Ejecutar("INSERT INTO ASOCIACIONPRESTAMOCAB (CODPRESTAMO, NUMPRESTAMO, FECHAENTREGA, CODSOCIO, CODASOCIACION, CODMONEDA, COTIZACION1, COTIZACION2, PLAZO, CAPITAL, INTERES, " &
                 "SALDOCAPITAL, SALDOINTERES, PORINTERES, DESCUENTO, IMPORTECUOTA, ORDENCOMPRANRO, CODSOLICITUD, CODSUCURSAL, CODEMPRESA, ELIMINADO) " &
                 "VALUES (95001, '95001', CONVERT(DATETIME, '10/11/2026', 103), 95001, 95001, 1, 1, 1, 3, 300000, 30000, 300000, 30000, 3, 0, 110000, '95001', 95001, 1, 1, 0)")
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

        ' Consulta de Préstamos - Asociación: the member's loan by its order number, its instalments settled and their payments.
        Using frm As New ConsultaPrestamoAso
            MostrarPrestamoAsociacion(frm)
            Assert.Equal("300.000", Ctl(frm, "TxtMoneda1").Text)
            Clic(frm, "cmdCuotas")
            Dim detalle As DataTable = Campo(frm, "dtDetalle")
            Assert.Equal({"0", "0", "0"}, detalle.Rows.Cast(Of DataRow).Select(Function(r) CStr(r("SALDOCUOTA"))))
            Clic(frm, "cmdPagos")
            Assert.Equal(330000D, Suma(detalle, "CUOTA"))
        End Using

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

    ' Consulta de Préstamos - Asociación: after the instalments, two payments show under the payments' columns
    ' (receipt, its number, discount), and the instalments again under theirs.
    <Fact>
    Public Sub ConsultaDeAsociacionMuestraLosPagosEnSusColumnas()
        PrestamoAsociacion()
        Ejecutar("INSERT INTO ASOCIACIONCOBROCAB (CODCOBRO, CODCOMPROBANTE, CODASOCIACION, NUMCOMPROBANTE, FECCOMPROBANTE, CODMONEDA, COTIZACION1, CODEMPRESA, ELIMINADO) " &
                 "VALUES (95001, 1, 95001, 95001, CONVERT(DATETIME, '10/12/2026', 103), 1, 1, 1, 0)")
        Ejecutar("INSERT INTO ASOCIACIONCOBRODET (CODCOBRO, CODPRESTAMO, NUMCUOTA, AMORTI, INTERES, CUOTA, DESCUENTO, ELIMINADO) VALUES (95001, 95001, 1, 100000, 10000, 110000, 0, 0), (95001, 95001, 2, 100000, 10000, 110000, 5000, 0)")
        Using frm As New ConsultaPrestamoAso
            MostrarPrestamoAsociacion(frm)
            ' The columns the grid draws: those of its current table style.
            Dim estilo = GetType(DataGrid).GetProperty("CurrentTableStyle", BindingFlags.NonPublic Or BindingFlags.Instance)
            Dim columnas = Function() CType(estilo.GetValue(Ctl(frm, "dgDetalle")), DataGridTableStyle).GridColumnStyles.Cast(Of DataGridColumnStyle).Select(Function(c) c.MappingName).ToArray()
            Clic(frm, "cmdCuotas")
            Clic(frm, "cmdPagos")
            Assert.Equal({"LIN", "DESCOMPROBANTE", "NUMCOBRO", "VENCIMIENTO", "AMORTIZACION", "INTERES", "DESCUENTO"}, columnas())
            Clic(frm, "cmdCuotas")
            Assert.Equal({"LIN", "VENCIMIENTO", "AMORTIZACION", "INTERES", "CUOTA", "SALDOAMORTIZACION", "SALDOINTERES", "SALDOCUOTA"}, columnas())
        End Using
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
            ' Saved, its invoice goes to the station's printer.
            Dim avisos As List(Of String) = Nothing
            Impresos(Sub() avisos = Clic(frm, "cmdGrabar"), 1)
            Assert.Contains("Registro guardado correctamente", avisos)
        End Using
        Dim cancelacion = Filas("SELECT CODCANCELACION, CAPITALCANCELADO FROM PRESTAMOCANCELACION WHERE CODCLIENTE = 95001")
        Assert.Equal(1, cancelacion.Rows.Count)
        Assert.Equal(1200000D, CDec(cancelacion.Rows(0)(1)))
        Assert.Equal(0, Contar("SELECT COUNT(*) FROM PRESTAMODETALLE D INNER JOIN PRESTAMOCABECERA P ON P.CODPRESTAMO = D.CODPRESTAMO WHERE P.CODSOLICITUD = 95001 AND D.SALDOCUOTA > 0"))

        ' The consultation lists the 12 instalments paid by the cancellation, and prints the statements of instalments and payments.
        Using c As New ConsultaPrestamosPersonales
            Responder(Sub() c.Show())
            Responder(Sub() Escribir(c, "TextBox6", numero))
            Clic(c, "cmdPagos")
            Dim pagos As DataTable = Campo(c, "dtDetalle")
            Assert.Equal(12, pagos.Rows.Count)
            Assert.All(pagos.Rows.Cast(Of DataRow), Sub(r) Assert.Contains("CANCELACION ANTICIPADA", CStr(r("COMPROBANTE"))))
            Assert.Equal(1200000D, Suma(pagos, "AMORTIZACION"))
            For Each boton In {"Button1", "Button2"}
                Principal.reporte = Nothing
                Responder(Sub() Clic(c, boton))
                Assert.True(FilasDelInforme() >= 12, boton)
            Next
        End Using
    End Sub
    ' Saving with the required fields empty is refused with the screen's message, and nothing is written.
    <Fact>
    Public Sub LasPantallasRechazanDatosIncompletos()
        Using frm As New PrestamoCliente
            Responder(Sub() frm.Show())
            Clic(frm, "cmdNuevo")
            Assert.Contains("Ingrese una Solicitud", Clic(frm, "cmdGrabar"))
        End Using
        For Each tipo In {GetType(Prestamo), GetType(PrestamoCliente_ALLAVEX)}
            Using frm As Form = CType(Activator.CreateInstance(tipo), Form)
                Responder(Sub() frm.Show())
                Clic(frm, "cmdNuevo")
                Assert.Contains("Ingrese una Solicitud", Clic(frm, "cmdGrabar"))
            End Using
        Next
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

    ' Préstamo closes with its X after Nuevo and a press on Cancelar that the empty request's check
    ' answers with its message and gives the focus back to. Mono moved on to Cancelar and left the mouse with it
    ' once the box had taken the button's release: every later click, the X's too, set the check off again.
    <Fact>
    Public Sub PrestamoCierraTrasElAvisoDeCancelar()
        Principal.NumSistemas = "1"
        Using mdi As New MDIPrestamos
            mdi.Show()
            Responder(Sub() Llamar(mdi, "MenuItem90_Click", Nothing, EventArgs.Empty))
            Dim frm As Form = mdi.MdiChildren.Single()
            Clic(frm, "cmdNuevo")
            Dim cancelar As Control = Ctl(frm, "cmdCancelar")
            ' The left button pressed on Cancelar (WM_LBUTTONDOWN); no release comes, the box had it.
            Dim pulsar As Action = Sub() cancelar.WindowTarget.OnMessage(Message.Create(cancelar.Handle, &H201, New IntPtr(1), IntPtr.Zero))
            Assert.Contains("Ingrese un Nro de Solicitud", Responder(pulsar))
            Application.DoEvents()
            ' The click on the X goes to the control that holds the mouse, if one does.
            Responder(Sub() If cancelar.Capture Then pulsar() Else frm.Close())
            Assert.True(frm.IsDisposed)
        End Using
    End Sub

    ' Consulta de Préstamos - Asociación and Autorización de Solicitudes de Préstamo, maximized by their designers,
    ' open from the menu with their buttons (anchored to the right) inside the window.
    <Fact>
    Public Sub LasPantallasMaximizadasMuestranSusBotones()
        Principal.NumSistemas = "1"
        Using mdi As New MDIPrestamos
            mdi.Show()
            For Each menu In {"MenuItem99_Click", "MenuItem25_Click"}
                Responder(Sub() Llamar(mdi, menu, Nothing, EventArgs.Empty))
                Dim frm As Form = mdi.MdiChildren.Single()
                For Each boton In frm.Controls.OfType(Of Button)()
                    Assert.True(frm.ClientRectangle.Contains(boton.Bounds), frm.Name & "." & boton.Name & ": " & boton.Bounds.ToString())
                Next
                frm.Close()
            Next
        End Using
    End Sub

    ' Typing another instalment on Préstamo - Cliente (ALLAVEX) makes the loan total the 12 instalments typed:
    ' 12 x 120.000 = 1.440.000, of which 240.000 interest.
    <Fact>
    Public Sub PrestamoClienteAllavexLaCuotaEscritaFijaElTotal()
        SolicitudAllavex()
        Using frm As New PrestamoCliente_ALLAVEX
            Responder(Sub() frm.Show())
            Clic(frm, "cmdNuevo")
            frm.Activate()
            Responder(Sub()
                          Escribir(frm, "TextBox1", "95003")
                          Tecla(frm, "TextBox1", ChrW(13))
                      End Sub)
            Responder(Sub() Escribir(frm, "TxtMoneda2", "120.000"))
            Assert.Equal(240000D, CDec(Ctl(frm, "TxtMoneda12").Text))
            Assert.Equal(1440000D, CDec(Ctl(frm, "TxtMoneda4").Text))
        End Using
    End Sub

End Class
