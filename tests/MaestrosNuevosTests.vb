Imports System.Reflection
Imports Prestamos

''' <summary>
''' The maintenance screens the menu opens that came without a form (Proveedor, Concepto, Rubro,
''' EventoSocial, PrestamoCaja, PrestamoCajero, CajaConcepto, OrdenUtilizadas), driven through their
''' buttons as a user would: new, save, navigate, modify, search and delete, with the rows each step
''' leaves; then the checks their saving rests on. Company 1, user 1 (the seed's).
''' </summary>
Public Class MaestrosNuevosTests
    Implements IDisposable

    Private ReadOnly numero As String = "9" & (DateTime.Now.Ticks \ 10000 Mod 10000).ToString("0000")
    Private ReadOnly limpieza As New List(Of String)

    Public Sub New()
        Principal.EmpCodigo = 1
        Principal.UsuCodigo = 1
        Funcion.MdBuscador.CodigoEmpresa = 1
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        For Each sql As String In limpieza
            Ejecutar(sql, "@N", numero)
        Next
        Ejecutar("DELETE FROM AUDITORIATABLAS WHERE NUMCODIGO LIKE @N", "@N", "%" & numero & "%")
    End Sub

    Private Shared Function C(ByVal f As Form, ByVal nombre As String) As Control
        Return f.Controls.Find(nombre, True)(0)
    End Function

    Private Shared Sub Poner(ByVal f As Form, ByVal nombre As String, ByVal texto As String)
        C(f, nombre).Text = texto
    End Sub

    ' Leaving a field: runs the screen's own Validated handler of it.
    Private Shared Sub Validar(ByVal f As Form, ByVal nombre As String)
        ' A screen built on another (Rubro on Concepto) keeps its handlers in the base class.
        Dim t As Type = f.GetType()
        Do While t.GetMethod(nombre & "_Validated", BindingFlags.Instance Or BindingFlags.NonPublic) Is Nothing
            t = t.BaseType
        Loop
        t.GetMethod(nombre & "_Validated", BindingFlags.Instance Or BindingFlags.NonPublic).Invoke(f, {C(f, nombre), EventArgs.Empty})
    End Sub

    Private Shared Function Aviso(ByVal f As Form) As String
        Return CObj(C(f, "WinPopup1")).WinPopupMensaje
    End Function

    ' Clicks a button. A modal window opened meanwhile goes to responder; any other (an error box)
    ' is closed and makes the test fail with its text.
    Private Shared Sub Clic(ByVal f As Form, ByVal boton As String, Optional ByVal responder As Action(Of Form) = Nothing)
        ConModal(f, Sub() CType(C(f, boton), Button).PerformClick(), responder)
    End Sub

    ' A key typed in a field, through the screen's own KeyPress handler of it.
    Private Shared Sub Tecla(ByVal f As Form, ByVal campo As String, ByVal tecla As Char, Optional ByVal responder As Action(Of Form) = Nothing)
        ConModal(f, Sub() f.GetType().GetMethod("Campo_KeyPress", BindingFlags.Instance Or BindingFlags.NonPublic).Invoke(f, {C(f, campo), New KeyPressEventArgs(tecla)}), responder)
    End Sub

    Private Shared Sub ConModal(ByVal f As Form, ByVal accion As Action, ByVal responder As Action(Of Form))
        Dim ajenas As New List(Of String)
        Dim atendida As Boolean = False
        Using reloj As New System.Windows.Forms.Timer With {.Interval = 150}
            AddHandler reloj.Tick, Sub()
                                       For Each d As Form In Application.OpenForms
                                           If d IsNot f AndAlso d.Modal Then
                                               If responder IsNot Nothing AndAlso Not atendida Then
                                                   atendida = True
                                                   responder(d)
                                               Else
                                                   ajenas.Add(d.Text & ": " & String.Join(" ", d.Controls.Cast(Of Control).Select(Function(x) x.Text)))
                                                   d.Close()
                                               End If
                                               Exit For
                                           End If
                                       Next
                                   End Sub
            reloj.Start()
            accion()
            reloj.Stop()
        End Using
        Assert.Empty(ajenas)
        If responder IsNot Nothing Then Assert.True(atendida)
    End Sub

    Private Shared ReadOnly Si As Action(Of Form) = Sub(d) CType(C(d, "cmdSi"), Button).PerformClick()

    ' The search dialog: filter by the number, then Enter picks the row.
    Private Function Elegir(ByVal filtro As String) As Action(Of Form)
        Return Sub(d)
                   d.Controls.OfType(Of TextBox).First().Text = filtro
                   GetType(Control).GetMethod("OnKeyDown", BindingFlags.Instance Or BindingFlags.NonPublic).Invoke(d, {New KeyEventArgs(Keys.Enter)})
               End Sub
    End Function

    ' The cycle every screen offers on the record of number `numero`: save (llenar fills the fields
    ' after Nuevo), navigate away and back, search, modify the field `campo` to "CAMBIO DE PRUEBA",
    ' delete. Returns nothing; asserts the rows of tabla at each step.
    Private Sub Ciclo(ByVal f As Form, ByVal tabla As String, ByVal clave As String, ByVal num As String, ByVal campo As String, ByVal columna As String,
                      ByVal llenar As Action, Optional ByVal comprobar As Action(Of Long) = Nothing, Optional ByVal marcaEliminado As Boolean = False)
        limpieza.Add("DELETE FROM " & tabla & " WHERE CAST(" & num & " AS VARCHAR(50)) = @N")
        Clic(f, "cmdNuevo")
        Poner(f, "TextBox1", numero)
        llenar()
        Clic(f, "cmdGrabar")
        Assert.Equal("Registro guardado correctamente", Aviso(f))
        Dim codigo As Long = CLng(Filas("SELECT " & clave & " FROM " & tabla & " WHERE CAST(" & num & " AS VARCHAR(50)) = @N", "@N", numero).Rows(0)(0))
        If comprobar IsNot Nothing Then comprobar(codigo)

        ' After the save the screen shows the new record; first and last move over the list.
        Clic(f, "cmdUltimo")
        Assert.Equal(numero, C(f, "TextBox1").Text.Trim)
        Clic(f, "cmdPrimero")
        Clic(f, "cmdBuscar", Elegir(numero))
        Assert.Equal(numero, C(f, "TextBox1").Text.Trim)
        Assert.Equal(codigo, CLng(Val(C(f, "TextBox1").Tag)))

        Clic(f, "cmdModificar")
        Poner(f, campo, "CAMBIO DE PRUEBA")
        Clic(f, "cmdGrabar")
        Assert.Equal("Registro Modificado", Aviso(f))
        Assert.Equal("CAMBIO DE PRUEBA", CStr(Filas("SELECT " & columna & " FROM " & tabla & " WHERE " & clave & " = @C", "@C", codigo).Rows(0)(0)).Trim)

        Clic(f, "cmdEliminar", Si)
        Assert.Equal("Registro Eliminado", Aviso(f))
        Assert.Equal(If(marcaEliminado, 1, 0), Contar("SELECT COUNT(*) FROM " & tabla & " WHERE " & clave & " = @C" & If(marcaEliminado, " AND ELIMINADO = 1", ""), "@C", codigo))
    End Sub

    <Fact>
    Public Sub RubroConceptoYEventoSocial()
        Using f As Form = Abrir(New Rubro)
            Ciclo(f, "RUBRO", "CODRUBRO", "NUMRUBRO", "TextBox2", "DESRUBRO", Sub() Poner(f, "TextBox2", "RUBRO DE PRUEBA"))
        End Using
        Using f As Form = Abrir(New Concepto)
            Ciclo(f, "CONCEPTO", "CODCONCEPTO", "NUMCONCEPTO", "TextBox2", "DESCONCEPTO", Sub() Poner(f, "TextBox2", "CONCEPTO DE PRUEBA"))
        End Using
        Using f As Form = Abrir(New EventoSocial)
            Ciclo(f, "EVENTOSOCIAL", "CODEVENTO", "NUMEVENTO", "TextBox2", "DESEVENTO", Sub() Poner(f, "TextBox2", "EVENTO DE PRUEBA"))
        End Using
    End Sub

    <Fact>
    Public Sub CajaConSuSucursal()
        Using f As Form = Abrir(New PrestamoCaja)
            Ciclo(f, "PRESTAMOCAJA", "CODCAJA", "NUMCAJA", "TextBox2", "DESCAJA",
                  Sub()
                      Poner(f, "TextBox2", "CAJA DE PRUEBA")
                      ' '*' in the branch field searches the branches.
                      Tecla(f, "TextBox3", "*"c, Elegir("001"))
                      Assert.Equal({"001", "CASA CENTRAL", "1"}, {C(f, "TextBox3").Text, C(f, "lblTextBox3").Text, CStr(C(f, "TextBox3").Tag)})
                  End Sub,
                  Sub(codigo) Assert.Equal(1, Contar("SELECT COUNT(*) FROM PRESTAMOCAJA WHERE CODCAJA = @C AND CODSUCURSAL = 1", "@C", codigo)))
        End Using
    End Sub

    <Fact>
    Public Sub CajeroConUsuarioClaveYSucursal()
        Using f As Form = Abrir(New PrestamoCajero)
            Ciclo(f, "PRESTAMOCAJERO", "CODCAJERO", "DNICAJERO", "TextBox2", "DESCAJERO",
                  Sub()
                      Poner(f, "TextBox2", "CAJERO DE PRUEBA")
                      Poner(f, "TextBox3", "1")
                      Validar(f, "TextBox3")
                      Assert.Equal("ADMIN", C(f, "lblTextBox3").Text)
                      Poner(f, "TextBox4", "CLAVE1")
                      Poner(f, "TextBox5", "001")
                      Validar(f, "TextBox5")
                  End Sub,
                  Sub(codigo)
                      Dim r As DataRow = Filas("SELECT USUARIOCAJERO, EMPRESACAJERO, CODSUCURSAL, CLAVECAJERO FROM PRESTAMOCAJERO WHERE CODCAJERO = @C", "@C", codigo).Rows(0)
                      Assert.Equal({1D, 1D, 1D}, {CDec(r(0)), CDec(r(1)), CDec(r(2))})
                      Assert.Equal("CLAVE1", CStr(r(3)).Trim)
                  End Sub)
        End Using
    End Sub

    ' Cajero: a user number that does not exist, then one that does, typed in Usuario and left with Tab: the
    ' second is looked up (its name shown), the user goes on to Clave and the cashier is saved.
    <Fact>
    Public Sub UnUsuarioCorregidoSeBuscaYSeGraba()
        limpieza.Add("DELETE FROM PRESTAMOCAJERO WHERE DNICAJERO = @N")
        Using f As Form = Abrir(New PrestamoCajero)
            Clic(f, "cmdNuevo")
            Poner(f, "TextBox1", numero)
            Poner(f, "TextBox2", "CAJERO R4")
            Dim usuario As Control = C(f, "TextBox3")
            For Each codigo As String In {"99", "1"}
                usuario.Focus()
                usuario.Text = codigo
                f.SelectNextControl(usuario, True, True, True, True)
                If codigo = "99" Then Assert.Equal("El código 99 no existe", Aviso(f))
            Next
            Assert.Equal({"ADMIN", "TextBox4"}, {C(f, "lblTextBox3").Text, f.ActiveControl.Name})
            Clic(f, "cmdGrabar")
            Assert.Equal("Registro guardado correctamente", Aviso(f))
            Assert.Equal(1D, CDec(Filas("SELECT USUARIOCAJERO FROM PRESTAMOCAJERO WHERE DNICAJERO = @N", "@N", numero).Rows(0)(0)))
        End Using
    End Sub

    <Fact>
    Public Sub ConceptoDeCajaConCuentaEmpresaYMarcas()
        Dim cuenta As Long = 900000 + CLng(numero) Mod 100000
        Ejecutar("INSERT INTO PLANCUENTAS (CODPLANCUENTA, NUMPLANCUENTA, DESPLANCUENTA, CODEMPRESA, ASENTABLE) VALUES (@C, @C, 'CUENTA DE PRUEBA', 1, 1)", "@C", cuenta)
        limpieza.Add("DELETE FROM PLANCUENTAS WHERE DESPLANCUENTA = 'CUENTA DE PRUEBA'")
        Using f As Form = Abrir(New CajaConcepto)
            Ciclo(f, "PRESTAMOCAJACONCEPTO", "CODCONCEPTO", "NUMCONCEPTO", "TextBox2", "DESCONCEPTO",
                  Sub()
                      Poner(f, "TextBox2", "CONCEPTO DE CAJA DE PRUEBA")
                      CType(C(f, "CheckBox1"), CheckBox).Checked = True
                      Poner(f, "TextBox3", CStr(cuenta))
                      Validar(f, "TextBox3")
                      Assert.Equal("CUENTA DE PRUEBA", C(f, "lblTextBox3").Text)
                      Poner(f, "TextBox4", "1")
                      Validar(f, "TextBox4")
                      CType(C(f, "CheckBox3"), CheckBox).Checked = True
                  End Sub,
                  Sub(codigo)
                      Dim r As DataRow = Filas("SELECT PIDENROPRESTAMO, CODPLANCUENTA, CAST(TIPOCONCEPTO AS INT), EMPRESA, CAST(CAJA AS INT), CAST(ASO AS INT) FROM PRESTAMOCAJACONCEPTO WHERE CODCONCEPTO = @C", "@C", codigo).Rows(0)
                      Assert.Equal({1D, CDec(cuenta), 0D, 1D, 1D, 0D}, r.ItemArray.Select(Function(x) CDec(x)).ToArray())
                      ' Shown again from the list, the marks and the account come back.
                      Clic(f, "cmdUltimo")
                      Assert.True(CType(C(f, "CheckBox1"), CheckBox).Checked)
                      Assert.False(CType(C(f, "CheckBox4"), CheckBox).Checked)
                      Assert.Equal("CUENTA DE PRUEBA", C(f, "lblTextBox3").Text)
                  End Sub)
        End Using
    End Sub

    ' The concept's code, its account and its company are numbers: their boxes drop a letter typed
    ' in them, as the description's box does not.
    <Fact>
    Public Sub ConceptoDeCajaTomaSoloCifrasEnSusCodigos()
        Using f As Form = Abrir(New CajaConcepto)
            Clic(f, "cmdNuevo")
            For Each campo As String In {"TextBox1", "TextBox3", "TextBox4", "TextBox2"}
                Dim letra As New KeyPressEventArgs("A"c), cifra As New KeyPressEventArgs("7"c)
                Llamar(f, "Campo_KeyPress", C(f, campo), letra)
                Llamar(f, "Campo_KeyPress", C(f, campo), cifra)
                Assert.Equal({campo <> "TextBox2", False}, {letra.Handled, cifra.Handled})
            Next
        End Using
    End Sub

    <Fact>
    Public Sub ProveedorSeMarcaEliminadoYSaleDeLaLista()
        Dim cuenta As Long = 800000 + CLng(numero) Mod 100000
        Ejecutar("INSERT INTO PLANCUENTAS (CODPLANCUENTA, NUMPLANCUENTA, DESPLANCUENTA, CODEMPRESA, ASENTABLE) VALUES (@C, @C, 'CUENTA DE PRUEBA', 1, 1)", "@C", cuenta)
        Ejecutar("INSERT INTO PLANCUENTAS (CODPLANCUENTA, NUMPLANCUENTA, DESPLANCUENTA, CODEMPRESA, ASENTABLE) VALUES (@C, @C, 'CUENTA CHEQUE DE PRUEBA', 1, 1)", "@C", cuenta + 1)
        Ejecutar("INSERT INTO CONDICIONPAGO (CODCONDICION, NUMCONDICION, DESCONDICION) VALUES (@C, @N, 'CONDICION DE PRUEBA')", "@C", CLng(numero), "@N", numero)
        limpieza.Add("DELETE FROM PLANCUENTAS WHERE DESPLANCUENTA LIKE 'CUENTA%DE PRUEBA'")
        limpieza.Add("DELETE FROM CONDICIONPAGO WHERE NUMCONDICION = @N")
        Using f As Form = Abrir(New Proveedor)
            Ciclo(f, "PROVEEDOR", "CODPROVEEDOR", "NUMPROVEEDOR", "TextBox2", "APELLIDO",
                  Sub()
                      Poner(f, "TextBox2", "COMERCIAL DE PRUEBA")
                      Poner(f, "TextBox4", "1234567")
                      Poner(f, "TextBox5", "80012345-6")
                      Poner(f, "TextBox13", "compras@prueba.com.py")
                      For Each campo As String() In {({"TextBox8", "1", "ASUNCION"}), ({"TextBox9", "1", "CENTRO"}), ({"TextBox15", CStr(cuenta), "CUENTA DE PRUEBA"}),
                                                    ({"TextBox17", "6", "FACTURA"}), ({"TextBox18", numero, "CONDICION DE PRUEBA"}), ({"TextBox19", CStr(cuenta + 1), "CUENTA CHEQUE DE PRUEBA"})}
                          Poner(f, campo(0), campo(1))
                          Validar(f, campo(0))
                          Assert.Equal(campo(2), C(f, "lbl" & campo(0)).Text)
                      Next
                      Poner(f, "TextBox20", "15")
                  End Sub,
                  Sub(codigo)
                      Dim r As DataRow = Filas("SELECT CODCIUDAD, CODZONA, CODPLANCUENTA, CODCOMPROBANTE, CODCONDICION, CODPLANCUENTACHEQUE, PLAZOENTREGA, RUC, EMAIL FROM PROVEEDOR WHERE CODPROVEEDOR = @C", "@C", codigo).Rows(0)
                      Assert.Equal({1D, 1D, CDec(cuenta), 6D, CDec(numero), CDec(cuenta + 1), 15D}, r.ItemArray.Take(7).Select(Function(x) CDec(x)).ToArray())
                      Assert.Equal({"80012345-6", "compras@prueba.com.py"}, {CStr(r(7)).Trim, CStr(r(8)).Trim})
                      ' Shown again, the city and the cheque account come from the row itself.
                      Clic(f, "cmdPrimero")
                      Clic(f, "cmdUltimo")
                      Assert.Equal({"ASUNCION", "CUENTA CHEQUE DE PRUEBA", "FACTURA"}, {C(f, "lblTextBox8").Text, C(f, "lblTextBox19").Text, C(f, "lblTextBox17").Text})
                  End Sub, marcaEliminado:=True)
            Clic(f, "cmdUltimo")
            Assert.NotEqual(numero, C(f, "TextBox1").Text.Trim)
        End Using
    End Sub

    ' An emitted order (ORDENEMITIDA) of a member at a shop, ready to be used.
    Private Sub OrdenEmitida(ByVal importe As Decimal)
        Dim cod As Long = CLng(numero)
        Ejecutar("INSERT INTO PRESTAMOCLIENTE (CODCLIENTE, NUMCLIENTE, APELLIDO, NOMBRE, CODEMPRESA) VALUES (@C, @N, 'SOCIO', 'DE PRUEBA', 1)", "@C", cod, "@N", numero)
        Ejecutar("INSERT INTO PROVEEDOR (CODPROVEEDOR, NUMPROVEEDOR, APELLIDO, NOMBRE, ELIMINADO, CODEMPRESA) VALUES (@C, @N, 'CASA DE PRUEBA', '', 0, 1)", "@C", cod, "@N", numero)
        Ejecutar("INSERT INTO ORDENEMITIDA (NROORDEN, CODCLIENTE, CODPROVEEDOR, IMPORTE, FECHAEMI, FECHAVALIDA, UTILIZO, CODEMPRESA) VALUES (@C, @C, @C, @I, '2026-03-02', '2026-03-10', 0, 1)", "@C", cod, "@I", importe)
        For Each t In {"FACTURAPAGAR WHERE CODCOMPRA IN (SELECT CODCOMPRA FROM COMPRAS WHERE NROORDENCOMPRA = @N)", "COMPRAS WHERE NROORDENCOMPRA = @N",
                       "ORDENUTILIZADADET WHERE NROORDEN = @N", "ORDENUTILIZADA WHERE NROORDEN = @N", "ORDENEMITIDA WHERE NROORDEN = @N",
                       "PROVEEDOR WHERE NUMPROVEEDOR = @N", "PRESTAMOCLIENTE WHERE NUMCLIENTE = @N"}
            limpieza.Add("DELETE FROM " & t)
        Next
    End Sub

    <Fact>
    Public Sub OrdenUtilizadaEnCuotasYSuEliminacion()
        OrdenEmitida(100000D)
        Using f As Form = Abrir(New OrdenUtilizadas)
            Clic(f, "cmdNuevo")
            Poner(f, "TextBox1", numero)
            Validar(f, "TextBox1")
            ' The number brings the emitted order: member, shop, amount, validity.
            Assert.Equal({"SOCIO DE PRUEBA", "CASA DE PRUEBA", "10/03/2026", "1"}, {C(f, "lblTextBox2").Text, C(f, "lblTextBox3").Text, C(f, "Fecha2").Text, C(f, "TextBox4").Text})
            Assert.Equal("100000.00", CObj(C(f, "TxtMoneda2")).TxtMonedaBase)
            ' '*' in the member field searches the members.
            Poner(f, "TextBox2", "")
            Tecla(f, "TextBox2", "*"c, Elegir(numero))
            Assert.Equal({numero, "SOCIO DE PRUEBA"}, {C(f, "TextBox2").Text, C(f, "lblTextBox2").Text})
            Poner(f, "Fecha3", "05/03/2026")
            Poner(f, "TextBox4", "3")
            Clic(f, "cmdGrabar")
            Assert.Equal("Registro guardado correctamente", Aviso(f))
            Assert.Equal(1, Contar("SELECT COUNT(*) FROM ORDENEMITIDA WHERE NROORDEN = @N AND UTILIZO = 1", "@N", CLng(numero)))
            ' Three instalments that add up to the amount used, due from the validity date on, month ends after.
            Dim cuotas = Filas("SELECT CUOTA, IMPORTECUOTA, CONVERT(VARCHAR(10), FECHAVENCIMIENTO, 103) FROM ORDENUTILIZADADET WHERE NROORDEN = @N ORDER BY CUOTA", "@N", CLng(numero))
            Assert.Equal({"1 33333 10/03/2026", "2 33333 30/04/2026", "3 33334 31/05/2026"},
                         cuotas.Rows.Cast(Of DataRow).Select(Function(r) $"{CInt(r(0))} {CDec(r(1)):0} {r(2)}").ToArray())
            Assert.Equal(100000D, CDec(Filas("SELECT SUM(IMPORTECUOTA) FROM FACTURAPAGAR WHERE CODCOMPRA IN (SELECT CODCOMPRA FROM COMPRAS WHERE NROORDENCOMPRA = @N)", "@N", CLng(numero)).Rows(0)(0)))

            Clic(f, "cmdPrimero")
            Clic(f, "cmdBuscar", Elegir(numero))
            Assert.Equal(numero, C(f, "TextBox1").Text.Trim)
            Assert.Equal("05/03/2026", C(f, "Fecha3").Text)
            Clic(f, "cmdModificar")
            Poner(f, "TxtMoneda3", "5")
            Clic(f, "cmdGrabar")
            Assert.Equal("Registro Modificado", Aviso(f))
            Assert.Equal(5D, CDec(Filas("SELECT PORCENTAJECOMISION FROM ORDENUTILIZADA WHERE NROORDEN = @N", "@N", CLng(numero)).Rows(0)(0)))

            ' Deleting frees the emitted order and takes the purchase and its instalments away.
            Clic(f, "cmdEliminar", Si)
            Assert.Equal("Registro Eliminado", Aviso(f))
            Assert.Equal(1, Contar("SELECT COUNT(*) FROM ORDENEMITIDA WHERE NROORDEN = @N AND UTILIZO = 0", "@N", CLng(numero)))
            Assert.Equal(0, Contar("SELECT COUNT(*) FROM ORDENUTILIZADADET WHERE NROORDEN = @N", "@N", CLng(numero)) + Contar("SELECT COUNT(*) FROM COMPRAS WHERE NROORDENCOMPRA = @N", "@N", CLng(numero)))
        End Using
    End Sub

    <Fact>
    Public Sub OrdenUtilizadaConCentavosGuardaLosCentavosEnLaUltimaCuota()
        OrdenEmitida(100000.5D)
        Using f As Form = Abrir(New OrdenUtilizadas)
            Clic(f, "cmdNuevo")
            Poner(f, "TextBox1", numero)
            Validar(f, "TextBox1")
            Poner(f, "Fecha3", "05/03/2026")
            Poner(f, "TextBox4", "2")
            Clic(f, "cmdGrabar")
            Assert.Equal("Registro guardado correctamente", Aviso(f))
            ' The cents go to the last instalment, of the order and of the purchase.
            Dim cuotas = Filas("SELECT IMPORTECUOTA FROM ORDENUTILIZADADET WHERE NROORDEN = @N ORDER BY CUOTA", "@N", CLng(numero))
            Assert.Equal({50000D, 50000.5D}, cuotas.Rows.Cast(Of DataRow).Select(Function(r) CDec(r(0))).ToArray())
            Assert.Equal(100000.5D, CDec(Filas("SELECT SUM(IMPORTECUOTA) FROM FACTURAPAGAR WHERE CODCOMPRA IN (SELECT CODCOMPRA FROM COMPRAS WHERE NROORDENCOMPRA = @N)", "@N", CLng(numero)).Rows(0)(0)))
        End Using
    End Sub

    <Fact>
    Public Sub ChecksRefuseBadInput()
        Using f As Form = Abrir(New Rubro)
            ' No description: nothing is saved and the screen stays in edit mode.
            Clic(f, "cmdNuevo")
            Poner(f, "TextBox1", numero)
            Clic(f, "cmdGrabar")
            Assert.Equal("Ingrese una Descripción", Aviso(f))
            Assert.True(C(f, "cmdGrabar").Enabled)
            Assert.Equal(0, Contar("SELECT COUNT(*) FROM RUBRO WHERE NUMRUBRO = @N", "@N", numero))
            ' A number already taken is reported when leaving the field.
            Poner(f, "TextBox1", "1")
            Ejecutar("INSERT INTO RUBRO (CODRUBRO, NUMRUBRO, DESRUBRO, CODEMPRESA) VALUES (@C, @N, 'TOMADO', 1)", "@C", CLng(numero), "@N", numero)
            limpieza.Add("DELETE FROM RUBRO WHERE NUMRUBRO = @N")
            Poner(f, "TextBox1", numero)
            Validar(f, "TextBox1")
            Assert.Equal("El código " & numero & " ya existe", Aviso(f))
        End Using
        Using f As Form = Abrir(New PrestamoCaja)
            ' An unknown branch number leaves no branch code behind.
            Clic(f, "cmdNuevo")
            Poner(f, "TextBox3", "999")
            Validar(f, "TextBox3")
            Assert.Equal("El código 999 no existe", Aviso(f))
            Assert.Equal(0, CInt(Val(C(f, "TextBox3").Tag)))
        End Using
        OrdenEmitida(5000D)
        Using f As Form = Abrir(New OrdenUtilizadas)
            ' An order without instalments or one never emitted is not saved.
            Clic(f, "cmdNuevo")
            Poner(f, "TextBox1", numero)
            Validar(f, "TextBox1")
            Poner(f, "TextBox4", "0")
            Clic(f, "cmdGrabar")
            Assert.Equal("Ingrese la cantidad de cuotas", Aviso(f))
            Poner(f, "TextBox1", "8" & numero)
            Validar(f, "TextBox1")
            Assert.Equal("La orden 8" & numero & " no fue emitida", Aviso(f))
            Assert.Equal(0, Contar("SELECT COUNT(*) FROM ORDENUTILIZADA WHERE NROORDEN = @N", "@N", CLng(numero)))
        End Using
    End Sub
    ' Each screen opens from its menu entry after the access check, with the buttons the permissions
    ' leave (the seeded ADMIN holds every module); OrdenUtilizadas opens as a dialog.
    <Fact>
    Public Sub CadaPantallaAbreDesdeSuMenu()
        Using acceso As New Acceso
            Assert.True(acceso.Entrar("ADMIN", "admin"))
        End Using
        Dim tipo As Type = GetType(Acceso).Assembly.GetType("Prestamos.MDIPrestamos", True)
        Using mdi As Form = CType(Activator.CreateInstance(tipo), Form)
            mdi.Show()
            For Each par As String() In {({"MenuItem121", "Proveedor"}), ({"MenuItem126", "Concepto"}), ({"MenuItem122", "Rubro"}), ({"MenuItem124", "EventoSocial"}),
                                          ({"MenuItem134", "PrestamoCaja"}), ({"MenuItem135", "PrestamoCajero"}), ({"MenuItem49", "CajaConcepto"}), ({"MenuItem138", "OrdenUtilizadas"})}
                Dim item As MenuItem = CType(tipo.GetProperty(par(0), BindingFlags.Instance Or BindingFlags.NonPublic).GetValue(mdi), MenuItem)
                Dim abierta As Form = Nothing
                Dim nuevo As Boolean
                Using reloj As New System.Windows.Forms.Timer With {.Interval = 150}
                    AddHandler reloj.Tick, Sub()
                                               For Each d As Form In Application.OpenForms
                                                   If d.Modal Then
                                                       abierta = d
                                                       nuevo = C(d, "cmdNuevo").Enabled
                                                       d.Close()
                                                       Exit For
                                                   End If
                                               Next
                                           End Sub
                    reloj.Start()
                    item.PerformClick()
                    reloj.Stop()
                End Using
                If abierta Is Nothing Then
                    abierta = mdi.MdiChildren.Single()
                    nuevo = C(abierta, "cmdNuevo").Enabled
                    abierta.Close()
                End If
                Assert.Equal(par(1), abierta.GetType().Name)
                Assert.True(nuevo, par(1))
            Next
        End Using
    End Sub
End Class
