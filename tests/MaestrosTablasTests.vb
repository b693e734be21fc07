Imports System.Drawing
Imports System.Reflection
Imports Prestamos

''' <summary>
''' Master-data screens (Asociacion, FirmasAsociacion, Contrato, TipoCredito,
''' MetodoAmortizacion, Seguro, TipoFormaCobro, ConfiguracionPrestamo, PrestamoCajaCajero and the
''' signature consults), driven through their own buttons and handlers as a user would, asserting
''' the rows each step leaves. Company 1, user 1 (the seed's).
''' </summary>
Public Class MaestrosTablasTests
    Implements IDisposable

    Private ReadOnly numero As String = "8" & (DateTime.Now.Ticks \ 10000 Mod 10000).ToString("0000")
    Private ReadOnly limpieza As New List(Of String)
    ' Texts of the message boxes and dialogs that came up during the last Clic.
    Private ReadOnly avisos As New List(Of String)

    Public Sub New()
        Principal.IniciarSesion(1, 1)
        Funcion.MdBuscador.CodigoEmpresa = 1
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        For Each sql As String In limpieza
            Ejecutar(sql, "@N", numero)
        Next
    End Sub

    Private Shared Function C(ByVal f As Form, ByVal nombre As String) As Control
        Return f.Controls.Find(nombre, True)(0)
    End Function

    Private Shared Sub Poner(ByVal f As Form, ByVal nombre As String, ByVal texto As String)
        C(f, nombre).Text = texto
    End Sub

    Private Shared Sub Validar(ByVal f As Form, ByVal nombre As String)
        Llamar(f, nombre & "_Validated", C(f, nombre), EventArgs.Empty)
    End Sub

    Private Shared Sub Campo(ByVal f As Form, ByVal nombre As String, ByVal valor As Object)
        f.GetType().GetField(nombre, BindingFlags.Instance Or BindingFlags.NonPublic).SetValue(f, valor)
    End Sub

    ' The text of a modal window: its controls' texts, or for a message box its text field.
    Private Shared Function TextoDe(ByVal d As Form) As String
        Dim partes As New List(Of String)
        For Each campoTexto As FieldInfo In d.GetType().GetFields(BindingFlags.Instance Or BindingFlags.NonPublic)
            If campoTexto.FieldType Is GetType(String) Then partes.Add(CStr(campoTexto.GetValue(d)))
        Next
        For Each x As Control In d.Controls.Find("lblMensaje", True)
            partes.Add(x.Text)
        Next
        Return String.Join(" ", partes.Where(Function(p) Not String.IsNullOrEmpty(p)))
    End Function

    ' Clicks a button. Modal windows opened meanwhile are recorded in avisos; responder answers the
    ' first one (e.g. Yes on the delete question), the rest are closed.
    Private Sub Clic(ByVal f As Form, ByVal boton As String, Optional ByVal responder As Action(Of Form) = Nothing)
        avisos.Clear()
        Dim atendida As Boolean = False
        Using reloj As New System.Windows.Forms.Timer With {.Interval = 150}
            AddHandler reloj.Tick, Sub()
                                       For Each d As Form In Application.OpenForms
                                           If d IsNot f AndAlso d.Modal Then
                                               avisos.Add(TextoDe(d))
                                               If responder IsNot Nothing AndAlso Not atendida Then
                                                   atendida = True
                                                   responder(d)
                                               Else
                                                   d.Close()
                                               End If
                                               Exit For
                                           End If
                                       Next
                                   End Sub
            reloj.Start()
            Dim b As Control = C(f, boton)
            If TypeOf b Is Button Then
                CType(b, Button).PerformClick()
            Else
                GetType(Control).GetMethod("OnClick", BindingFlags.Instance Or BindingFlags.NonPublic).Invoke(b, {EventArgs.Empty})
            End If
            reloj.Stop()
        End Using
        If responder IsNot Nothing Then Assert.True(atendida, "no dialog came up")
    End Sub

    Private Shared ReadOnly Si As Action(Of Form) = Sub(d) CType(C(d, "cmdSi"), Button).PerformClick()

    Private Sub Aviso(ByVal texto As String)
        Assert.True(avisos.Any(Function(a) a.Contains(texto)), "expected """ & texto & """, got: " & String.Join(" | ", avisos))
    End Sub

    <Fact>
    Public Sub AsociacionGrabaModificaYElimina()
        limpieza.Add("DELETE FROM ASOCIACION WHERE NUMASOCIACION = @N")
        Using f As Form = Abrir(New Asociacion)
            Clic(f, "cmdNuevo")
            Poner(f, "TextBox1", numero)
            Poner(f, "TextBox2", "ASOCIACION DE PRUEBA")
            Poner(f, "TextBox5", "80012345-6")
            Poner(f, "TextBox17", "CALLE 1")
            CType(C(f, "TxtMoneda2"), TxtMoneda.TxtMoneda).TextoSQL(5)
            Clic(f, "cmdGrabar")
            Aviso("Registro guardado correctamente")
            Dim fila As DataRow = Filas("SELECT CODASOCIACION, DESCRIPCION, RUC FROM ASOCIACION WHERE NUMASOCIACION = @N AND ELIMINADO = 0", "@N", numero).Rows(0)
            Assert.Equal("80012345-6", CStr(fila("RUC")).Trim)
            Dim codigo As Long = CLng(fila("CODASOCIACION"))

            ' after saving the screen shows the last record, the new one
            Assert.Equal(numero, C(f, "TextBox1").Text.Trim)
            Assert.Equal(codigo, CLng(Val(C(f, "TextBox1").Tag)))

            Clic(f, "cmdModificar")
            Poner(f, "TextBox2", "CAMBIO DE PRUEBA")
            Clic(f, "cmdGrabar")
            Aviso("Registro Modificado")
            Assert.Equal("CAMBIO DE PRUEBA", CStr(Filas("SELECT DESCRIPCION FROM ASOCIACION WHERE CODASOCIACION = @C", "@C", codigo).Rows(0)(0)).Trim)

            Clic(f, "cmdPrimero")
            Clic(f, "cmdUltimo")
            Assert.Equal(numero, C(f, "TextBox1").Text.Trim)
            Clic(f, "cmdPrimero")
            Clic(f, "cmdBuscar", Elegir(numero))
            Assert.Equal("CAMBIO DE PRUEBA", C(f, "TextBox2").Text.Trim)
            Clic(f, "cmdEliminar", Si)
            Aviso("Registro Eliminado")
            Assert.Equal(0, Contar("SELECT COUNT(*) FROM ASOCIACION WHERE CODASOCIACION = @C AND ELIMINADO = 0", "@C", codigo))
        End Using
    End Sub

    ' An association of code and number `numero`, for the screens that hang off one.
    Private Sub CrearAsociacion()
        Ejecutar("INSERT INTO ASOCIACION (CODASOCIACION, NUMASOCIACION, DESCRIPCION, ELIMINADO, CODEMPRESA) VALUES (@C, @N, 'ASOCIACION FIRMAS', 0, 1)", "@C", CLng(numero), "@N", numero)
        limpieza.Add("DELETE FROM ASOCIACIONFIRMADETALLE WHERE CODFIRMA IN (SELECT CODFIRMA FROM ASOCIACIONFIRMA WHERE CAST(CODASOCIACION AS VARCHAR(50)) = @N)")
        limpieza.Add("DELETE FROM ASOCIACIONFIRMA WHERE CAST(CODASOCIACION AS VARCHAR(50)) = @N")
        limpieza.Add("DELETE FROM ASOCIACION WHERE NUMASOCIACION = @N")
    End Sub

    ' A signature picture in a file, as the user picks it in the screen's file dialog.
    Private Shared Function Imagen(ByVal ancho As Integer, ByVal alto As Integer) As String
        Dim ruta As String = IO.Path.Combine(IO.Path.GetTempPath(), "firma" & ancho & "x" & alto & ".png")
        Using bmp As New Bitmap(ancho, alto)
            bmp.Save(ruta, Imaging.ImageFormat.Png)
        End Using
        Return ruta
    End Function

    <Fact>
    Public Sub FirmasAsociacionGuardaLasImagenesYLasVuelveAMostrar()
        CrearAsociacion()
        Using f As Form = Abrir(New FirmasAsociacion)
            Clic(f, "cmdNuevo")
            Poner(f, "TextBox1", numero)
            Validar(f, "TextBox1")
            Assert.Equal("ASOCIACION FIRMAS", C(f, "Label2").Text.Trim)
            Poner(f, "Fecha2", Today.AddYears(1).ToString("dd/MM/yyyy"))
            Poner(f, "TextBox4", "FIRMAS DE PRUEBA")
            ' one detail: its description and the picture chosen from a file
            Poner(f, "TextBox2", "PRESIDENTE")
            Dim ruta As String = Imagen(40, 20)
            CType(C(f, "PictureBox1"), PictureBox).Image = Image.FromFile(ruta)
            Campo(f, "direccionImagen", ruta)
            Llamar(f, "AgregarDetalle")
            Clic(f, "cmdGrabar")
            Aviso("Registro guardado correctamente")

            Dim firma As DataTable = Filas("SELECT F.CODFIRMA, D.OBSERVACION, D.FIRMA FROM ASOCIACIONFIRMA F INNER JOIN ASOCIACIONFIRMADETALLE D ON D.CODFIRMA = F.CODFIRMA WHERE F.CODASOCIACION = @C AND F.ELIMINADO = 0", "@C", CLng(numero))
            Assert.Equal(1, firma.Rows.Count)
            Assert.Equal("PRESIDENTE", CStr(firma.Rows(0)("OBSERVACION")).Trim)
            Using ms As New IO.MemoryStream(CType(firma.Rows(0)("FIRMA"), Byte())), img As Image = Image.FromStream(ms)
                Assert.Equal(New Size(40, 20), img.Size)
            End Using

            ' the saved record comes back with its picture in the detail grid
            Clic(f, "cmdPrimero")
            Clic(f, "cmdUltimo")
            Assert.Equal(numero, C(f, "TextBox1").Text.Trim)
            Dim detalle As DataTable = CType(f.GetType().GetField("dtDetalle", BindingFlags.Instance Or BindingFlags.NonPublic).GetValue(f), DataTable)
            Assert.Equal(1, detalle.Rows.Count)
            Assert.IsType(Of Byte())(detalle.Rows(0)("FIRMA"))

            Clic(f, "cmdEliminar", Si)
            Aviso("Registro Eliminado")
            Assert.Equal(1, Contar("SELECT COUNT(*) FROM ASOCIACIONFIRMA WHERE CODFIRMA = @F AND ELIMINADO = 1", "@F", firma.Rows(0)("CODFIRMA")))
        End Using
    End Sub

    ' The loan settings of a company of their own (2), so the seed's settings of company 1 stay:
    ' new, save with an account looked up by its number, modify, delete.
    <Fact>
    Public Sub ConfiguracionPrestamoGrabaModificaYElimina()
        Principal.EmpCodigo = 2
        Dim cuenta As String = "10101" & numero
        Ejecutar("INSERT INTO PLANCUENTAS (CODPLANCUENTA, NUMPLANCUENTA, DESPLANCUENTA, ASENTABLE, CODEMPRESA) VALUES (@C, @N, 'INTERESES A VENCER', 1, 2)", "@C", CLng(numero), "@N", CLng(cuenta))
        limpieza.Add("DELETE FROM PLANCUENTAS WHERE CAST(CODPLANCUENTA AS VARCHAR(50)) = @N")
        limpieza.Add("DELETE FROM PRESTAMOCONFIGURACION WHERE CODEMPRESA = 2")
        ' a concept and a voucher of company 2, typed by their numbers
        Ejecutar("INSERT INTO PRESTAMOCAJACONCEPTO (CODCONCEPTO, NUMCONCEPTO, DESCONCEPTO, CODEMPRESA) VALUES (@C, @C, 'CAPITAL DE PRUEBA', 2)", "@C", CLng(numero))
        Ejecutar("INSERT INTO TIPOCOMPROBANTE (CODCOMPROBANTE, NUMTIPOCOMPRO, DESCOMPROBANTE, CODEMPRESA) VALUES (@C, @N, 'FACTURA DE PRUEBA', 2)", "@C", CLng(numero), "@N", numero)
        limpieza.Add("DELETE FROM PRESTAMOCAJACONCEPTO WHERE CAST(CODCONCEPTO AS VARCHAR(50)) = @N")
        limpieza.Add("DELETE FROM TIPOCOMPROBANTE WHERE NUMTIPOCOMPRO = @N")
        Using f As Form = Abrir(New ConfiguracionPrestamo)
            Clic(f, "cmdNuevo")
            CType(C(f, "TxtMoneda1"), TxtMoneda.TxtMoneda).TextoSQL(3.5)
            Poner(f, "TextBox1", "5")
            CType(C(f, "TxtConta1"), TextConta.TxtConta).SetText(cuenta)
            Validar(f, "TxtConta1")
            Assert.Equal("INTERESES A VENCER", C(f, "Label6").Text.Trim)
            CType(C(f, "TxtConta8"), TextConta.TxtConta).SetText(cuenta)
            Validar(f, "TxtConta8")
            Poner(f, "TextBox5", numero)
            Validar(f, "TextBox5")
            Poner(f, "TextBox3", numero)
            Validar(f, "TextBox3")
            Poner(f, "Fecha1", "31/01/2025")
            Clic(f, "cmdGrabar")
            Aviso("Registro guardado correctamente")
            Dim fila As DataRow = Filas("SELECT CODPARAMETRO, INTERESMORATORIO, DIASDEGRACIA, CTAINTERESAVENCER, ULTIMOPAGO, CTACAJA, CONCEPTOCAPITAL, COMPROBANTEFACTURA FROM PRESTAMOCONFIGURACION WHERE CODEMPRESA = 2").Rows(0)
            Assert.Equal(3.5D, CDec(fila("INTERESMORATORIO")))
            Assert.Equal(5, CInt(fila("DIASDEGRACIA")))
            Assert.Equal(CLng(numero), CLng(fila("CTAINTERESAVENCER")))
            Assert.Equal(New Date(2025, 1, 31), CDate(fila("ULTIMOPAGO")))
            Assert.Equal({CLng(numero), CLng(numero), CLng(numero)}, {CLng(fila("CTACAJA")), CLng(fila("CONCEPTOCAPITAL")), CLng(fila("COMPROBANTEFACTURA"))})
            ' the saved settings are shown again, the account with its description
            Assert.Equal(CLng(fila("CODPARAMETRO")), CLng(Val(f.Tag)))
            Assert.Equal("5", C(f, "TextBox1").Text.Trim)
            Assert.Equal("INTERESES A VENCER", C(f, "Label6").Text.Trim)

            ' modified without a last-payment date
            Clic(f, "cmdModificar")
            Poner(f, "TextBox1", "10")
            Poner(f, "Fecha1", "")
            Clic(f, "cmdGrabar")
            Aviso("Registro Modificado")
            Assert.Equal(10, Contar("SELECT DIASDEGRACIA FROM PRESTAMOCONFIGURACION WHERE CODPARAMETRO = @C", "@C", fila("CODPARAMETRO")))
            Assert.Equal(CLng(numero), CLng(Filas("SELECT CTAINTERESAVENCER FROM PRESTAMOCONFIGURACION WHERE CODPARAMETRO = @C", "@C", fila("CODPARAMETRO")).Rows(0)(0)))

            Clic(f, "cmdEliminar", Si)
            Aviso("Registro Eliminado")
            Assert.Equal(0, Contar("SELECT COUNT(*) FROM PRESTAMOCONFIGURACION WHERE CODEMPRESA = 2"))
        End Using
    End Sub

    ' The search dialog: filter by the number, then Enter picks the row.
    Private Function Elegir(ByVal filtro As String) As Action(Of Form)
        Return Sub(d)
                   d.Controls.OfType(Of TextBox).First().Text = filtro
                   GetType(Control).GetMethod("OnKeyDown", BindingFlags.Instance Or BindingFlags.NonPublic).Invoke(d, {New KeyEventArgs(Keys.Enter)})
               End Sub
    End Function

    ' The cycle of a code table on the record of number `numero` typed in campoNum: save (llenar
    ' fills the rest after Nuevo), navigate, search, modify campo to "CAMBIO DE PRUEBA", delete.
    ' vigente is the condition of a row not deleted (" AND ELIMINADO = 0" where deletion marks).
    Private Sub Ciclo(ByVal f As Form, ByVal tabla As String, ByVal clave As String, ByVal num As String, ByVal campoNum As String,
                      ByVal campo As String, ByVal columna As String, ByVal llenar As Action, ByVal modificado As String,
                      Optional ByVal buscar As String = "cmdBuscar", Optional ByVal vigente As String = "")
        limpieza.Insert(0, "DELETE FROM " & tabla & " WHERE CAST(" & num & " AS VARCHAR(50)) = @N")
        Clic(f, "cmdNuevo")
        Poner(f, campoNum, numero)
        llenar()
        Clic(f, "cmdGrabar")
        Aviso("Registro guardado correctamente")
        Dim codigo As Long = CLng(Filas("SELECT " & clave & " FROM " & tabla & " WHERE CAST(" & num & " AS VARCHAR(50)) = @N" & vigente, "@N", numero).Rows(0)(0))

        Clic(f, "cmdPrimero")
        Clic(f, "cmdUltimo")
        Assert.Equal(numero, C(f, campoNum).Text.Trim)
        Clic(f, "cmdPrimero")
        Clic(f, buscar, Elegir(numero))
        Assert.Equal(numero, C(f, campoNum).Text.Trim)

        Clic(f, "cmdModificar")
        Poner(f, campo, "CAMBIO DE PRUEBA")
        Clic(f, "cmdGrabar")
        Aviso(modificado)
        Assert.Equal("CAMBIO DE PRUEBA", CStr(Filas("SELECT " & columna & " FROM " & tabla & " WHERE " & clave & " = @C", "@C", codigo).Rows(0)(0)).Trim)

        Clic(f, "cmdEliminar", Si)
        Aviso("Registro Eliminado")
        Assert.Equal(0, Contar("SELECT COUNT(*) FROM " & tabla & " WHERE " & clave & " = @C" & vigente, "@C", codigo))
    End Sub

    <Fact>
    Public Sub TipoCreditoMetodoAmortizacionSeguroYFormaDeCobro()
        Using f As Form = Abrir(New TipoCredito)
            Ciclo(f, "TIPOCREDITO", "CODTIPOCREDITO", "NUMTIPOCREDITO", "TextBox1", "TextBox2", "DESTIPOCREDITO",
                  Sub() Poner(f, "TextBox2", "CREDITO DE PRUEBA"), "Registro Modificado")
        End Using
        Using f As Form = Abrir(New MetodoAmortizacion)
            Ciclo(f, "METODOAMORTIZACION", "CODMETODOAMORTIZACION", "NUMMETODOAMORTIZACION", "TextBox1", "TextBox2", "DESMETODOAMORTIZACION",
                  Sub() Poner(f, "TextBox2", "METODO DE PRUEBA"), "Registro Modificado")
        End Using
        Using f As Form = Abrir(New Seguro)
            Ciclo(f, "SEGURO", "CODSEGURO", "NUMSEGURO", "TextBox1", "TextBox2", "DESSEGURO",
                  Sub()
                      Poner(f, "TextBox2", "SEGURO DE PRUEBA")
                      CType(C(f, "TxtMoneda28"), TxtMoneda.TxtMoneda).TextoSQL(15000)
                  End Sub, "Registro Modificado")
            Assert.Equal(0, Contar("SELECT COUNT(*) FROM SEGURO WHERE NUMSEGURO = @N", "@N", numero))
        End Using
        Using f As Form = Abrir(New TipoFormaCobro)
            Ciclo(f, "TIPOFORMACOBRO", "CODFORCOBRO", "NUMFORCOBRO", "TextBox2", "TextBox3", "DESFORCOBRO",
                  Sub() Poner(f, "TextBox3", "COBRO DE PRUEBA"), "Registro Modificado", "cmdBuscarCodigo")
        End Using
    End Sub

    ' Tipo de Forma de Cobro: a new one keeps the account picked and shows its marks again; left
    ' without an account, Modificar asks for none and writes the marks back as they are.
    <Fact>
    Public Sub FormaDeCobroGuardaSuCuentaYSusMarcas()
        Dim cuenta As String = "10101" & numero
        Ejecutar("INSERT INTO PLANCUENTAS (CODPLANCUENTA, NUMPLANCUENTA, DESPLANCUENTA, ASENTABLE, CODEMPRESA) VALUES (@C, @N, 'CAJA CHICA', 1, 1)", "@C", CLng(numero), "@N", CLng(cuenta))
        limpieza.Add("DELETE FROM PLANCUENTAS WHERE CAST(CODPLANCUENTA AS VARCHAR(50)) = @N")
        limpieza.Add("DELETE FROM TIPOFORMACOBRO WHERE NUMFORCOBRO = @N")
        Using f As Form = Abrir(New TipoFormaCobro)
            Dim conta = CType(C(f, "TxtConta1"), TextConta.TxtConta)
            Clic(f, "cmdNuevo")
            Poner(f, "TextBox2", numero)
            Poner(f, "TextBox3", "COBRO CON CUENTA")
            conta.SetText(cuenta)
            Validar(f, "TxtConta1")
            CType(C(f, "CheckBox2"), CheckBox).Checked = True
            CType(C(f, "CheckBox3"), CheckBox).Checked = True
            Clic(f, "cmdGrabar")
            Aviso("Registro guardado correctamente")
            Assert.Equal(CDec(numero), CDec(Filas("SELECT CODPLANCUENTA FROM TIPOFORMACOBRO WHERE NUMFORCOBRO = @N", "@N", numero).Rows(0)(0)))
            ' the new one is shown (the last of the list) with its marks
            Assert.Equal(numero, C(f, "TextBox2").Text)
            Assert.True(CType(C(f, "CheckBox2"), CheckBox).Checked And CType(C(f, "CheckBox3"), CheckBox).Checked)

            Clic(f, "cmdModificar")
            conta.Reset = True
            Validar(f, "TxtConta1")
            Assert.Equal(0, CInt(Val(conta.Tag)))
            Clic(f, "cmdGrabar")
            Aviso("Registro Modificado")
            Dim fila As DataRow = Filas("SELECT CODPLANCUENTA, COBRANZAS, CAJA FROM TIPOFORMACOBRO WHERE NUMFORCOBRO = @N", "@N", numero).Rows(0)
            Assert.True(IsDBNull(fila(0)))
            Assert.Equal({1, 1}, {CInt(fila(1)), CInt(fila(2))})
        End Using
    End Sub

    ' Tipo de Forma de Cobro: a code that is there already is reported when the user moves on (Tab, or into
    ' Descripción) and the focus stays on it, as crear_validated_codigo gives it back; no second row is saved.
    <Fact>
    Public Sub UnCodigoRepetidoRetieneElFoco()
        Ejecutar("INSERT INTO TIPOFORMACOBRO (CODFORCOBRO, NUMFORCOBRO, DESFORCOBRO, CODEMPRESA) VALUES (@C, @N, 'REPETIDA', 1)", "@C", CLng(numero), "@N", numero)
        limpieza.Add("DELETE FROM TIPOFORMACOBRO WHERE NUMFORCOBRO = @N")
        Using f As Form = Abrir(New TipoFormaCobro)
            Clic(f, "cmdNuevo")
            Dim codigo As Control = C(f, "TextBox2")
            codigo.Focus()
            codigo.Text = numero
            For Each paso As Action In {Sub() f.SelectNextControl(codigo, True, True, True, True), Sub() C(f, "TextBox3").Focus()}
                Assert.Contains("El código " & numero & " ya existe", ConAvisos(paso))
                Assert.Same(codigo, f.ActiveControl)
                Application.DoEvents()
            Next
            Clic(f, "cmdGrabar")
            Assert.Equal(1, Contar("SELECT COUNT(*) FROM TIPOFORMACOBRO WHERE NUMFORCOBRO = @N", "@N", numero))
        End Using
    End Sub

    ' A contract of an association; its monthly interest comes from the amount per million:
    ' (90000 - 83333) * 1200 / 1000000 / 12 = 0.6667.
    <Fact>
    Public Sub ContratoCalculaElInteresYGraba()
        CrearAsociacion()
        Using f As Form = Abrir(New Contrato)
            Ciclo(f, "ASOCIACIONCONTRATO", "CODCONTRATO", "NUMCONTRATO", "TextBox1", "TextBox4", "OBSERVACION",
                  Sub()
                      Poner(f, "TextBox2", numero)
                      Validar(f, "TextBox2")
                      Assert.Equal("ASOCIACION FIRMAS", C(f, "Label6").Text.Trim)
                      Poner(f, "Fecha2", Today.AddYears(1).ToString("dd/MM/yyyy"))
                      CType(C(f, "TxtMoneda1"), TxtMoneda.TxtMoneda).TextoSQL(50000000)
                      CType(C(f, "TxtMoneda2"), TxtMoneda.TxtMoneda).TextoSQL(5000000)
                      CType(C(f, "TxtMoneda3"), TxtMoneda.TxtMoneda).TextoSQL(24)
                      CType(C(f, "TxtMoneda5"), TxtMoneda.TxtMoneda).TextoSQL(90000)
                      Validar(f, "TxtMoneda5")
                      CType(C(f, "TxtMoneda6"), TxtMoneda.TxtMoneda).TextoSQL(2)
                      Poner(f, "TextBox4", "CONTRATO DE PRUEBA")
                  End Sub, "Registro modificado correctamente", vigente:=" AND ELIMINADO = 0")
        End Using
        Dim fila As DataRow = Filas("SELECT INTERESPORCEN, IMPORTEPORMILLON, CODASOCIACION FROM ASOCIACIONCONTRATO WHERE CAST(NUMCONTRATO AS VARCHAR(50)) = @N", "@N", numero).Rows(0)
        Assert.Equal(0.6667D, CDec(fila("INTERESPORCEN")))
        Assert.Equal(90000D, CDec(fila("IMPORTEPORMILLON")))
        Assert.Equal(CLng(numero), CLng(fila("CODASOCIACION")))
    End Sub

    ' 'Asignar Caja': a cashier typed by number joins the shown box once; a second time is
    ' refused; then it is taken off again.
    <Fact>
    Public Sub AsignarCajaAgregaYQuitaCajeros()
        Ejecutar("INSERT INTO PRESTAMOCAJERO (CODCAJERO, DNICAJERO, DESCAJERO, CODSUCURSAL, CODEMPRESA) VALUES (@C, @N, 'CAJERO DE PRUEBA', 1, 1)", "@C", CLng(numero), "@N", numero)
        limpieza.Add("DELETE FROM PRESTAMOCAJACAJERO WHERE CAST(CODCAJERO AS VARCHAR(50)) = @N")
        limpieza.Add("DELETE FROM PRESTAMOCAJERO WHERE DNICAJERO = @N")
        Using f As Form = Abrir(New PrestamoCajaCajero)
            Clic(f, "cmdPrimero")
            Assert.Equal("CAJA 1", C(f, "Label2").Text.Trim)
            Poner(f, "TextBox2", numero)
            Validar(f, "TextBox2")
            Assert.Equal("CAJERO DE PRUEBA", C(f, "Label6").Text.Trim)
            Clic(f, "cmdGrabarCaj")
            Aviso("Se ha guardado correctamente el Cajero")
            Assert.Equal(1, Contar("SELECT COUNT(*) FROM PRESTAMOCAJACAJERO WHERE CODCAJA = 1 AND CODCAJERO = @C", "@C", CLng(numero)))

            Poner(f, "TextBox2", numero)
            Validar(f, "TextBox2")
            Clic(f, "cmdGrabarCaj")
            Aviso("Cajero ya Existe")
            Assert.Equal(1, Contar("SELECT COUNT(*) FROM PRESTAMOCAJACAJERO WHERE CODCAJA = 1 AND CODCAJERO = @C", "@C", CLng(numero)))

            Poner(f, "TextBox2", numero)
            Validar(f, "TextBox2")
            Clic(f, "cmdEliminarCaj", Si)
            Aviso("El Cajero se ha eliminado")
            Assert.Equal(0, Contar("SELECT COUNT(*) FROM PRESTAMOCAJACAJERO WHERE CODCAJERO = @C", "@C", CLng(numero)))
            Assert.Equal(1, Contar("SELECT COUNT(*) FROM PRESTAMOCAJACAJERO WHERE CODCAJA = 1 AND CODCAJERO = 1"))
        End Using
    End Sub

    ' 'Asignar Caja': an unknown box, then another typed in Caja and left with Tab; Primero shows the first box
    ' again and Siguiente the next, since the list behind the buttons keeps its codes.
    <Fact>
    Public Sub AsignarCajaVuelveALaPrimeraTrasLasTecleadas()
        Ejecutar("INSERT INTO PRESTAMOCAJA (CODCAJA, NUMCAJA, DESCAJA, CODSUCURSAL, CODUSUARIO, CODEMPRESA) VALUES (@C, @N, 'CAJA DE PRUEBA', 1, 1, 1)", "@C", CLng(numero), "@N", numero)
        limpieza.Add("DELETE FROM PRESTAMOCAJA WHERE NUMCAJA = @N")
        Using f As Form = Abrir(New PrestamoCajaCajero)
            Dim caja As Control = C(f, "TextBox1")
            For Each codigo As String In {"99", numero}
                caja.Focus()
                caja.Text = codigo
                Responder(Sub() f.SelectNextControl(caja, True, True, True, True), DialogResult.OK)
            Next
            Assert.Equal("CAJA DE PRUEBA", C(f, "Label2").Text.Trim)
            Clic(f, "cmdPrimero")
            Assert.Equal("CAJA 1", C(f, "Label2").Text.Trim)
            Clic(f, "cmdSiguiente")
            Assert.Equal("CAJA DE PRUEBA", C(f, "Label2").Text.Trim)
        End Using
    End Sub

    ' The signature set of an association with one picture, used by the loan request `numero`.
    Private Sub CrearFirmas()
        CrearAsociacion()
        Ejecutar("INSERT INTO ASOCIACIONFIRMA (CODFIRMA, CODASOCIACION, FECHAINICIO, FECHAVENCIMIENTO, OBSERVACION, CODEMPRESA, ELIMINADO) VALUES (@C, @C, @I, @V, 'PERIODO DE PRUEBA', 1, 0)",
                 "@C", CLng(numero), "@I", Today, "@V", Today.AddYears(1))
        Ejecutar("INSERT INTO ASOCIACIONFIRMADETALLE (CODFIRMA, LINEA, OBSERVACION, FIRMA) VALUES (@C, 1, 'TESORERO', @F)", "@C", CLng(numero), "@F", IO.File.ReadAllBytes(Imagen(30, 12)))
        Ejecutar("INSERT INTO ASOCIACIONSOLICITUDDET (CODSOLICITUD, CODFIRMA, LINEA) VALUES (@C, @C, 1)", "@C", CLng(numero))
        limpieza.Insert(0, "DELETE FROM ASOCIACIONSOLICITUDDET WHERE CAST(CODSOLICITUD AS VARCHAR(50)) = @N")
    End Sub

    ' Checking the signatures of a request: the association's latest period opens with its pictures;
    ' a click ticks one and Aceptar counts it. The request's own signatures show in the other view.
    <Fact>
    Public Sub FirmasDeLaSolicitudSeConsultanYSeConfirman()
        CrearFirmas()
        Using f As New ConsultaFirmasAsociacion
            C(f, "cmdAceptar").Tag = CLng(numero)
            f.nombre = numero
            f.modificar = 0
            Abrir(f)
            Assert.Equal(1, f.dtDetalle.Rows.Count)
            Assert.Equal("TESORERO", CStr(f.dtDetalle.Rows(0)("OBSERVACION")))
            Assert.IsType(Of Byte())(f.dtDetalle.Rows(0)("FIRMA"))
            Llamar(f, "dgDetalle_MouseUp", C(f, "dgDetalle"), New MouseEventArgs(MouseButtons.Left, 1, 5, 5, 0))
            Clic(f, "cmdAceptar")
            Assert.Equal(1, f.cant)
        End Using
        Using f As New SolicitudFirmasAsociacion
            C(f, "cmdAceptar").Tag = CLng(numero)
            f.nombre = numero
            Abrir(f)
            Assert.Equal(1, f.dtDetalle.Rows.Count)
            Assert.Equal("TESORERO", CStr(f.dtDetalle.Rows(0)("OBSERVACION")).Trim)
        End Using
    End Sub

    ' An association with no signature period: a click on the empty list of periods opens nothing.
    <Fact>
    Public Sub SinPeriodosUnClicEnLaListaNoAbreNada()
        Using f As New ConsultaFirmasAsociacion
            C(f, "cmdAceptar").Tag = CLng(numero)
            f.nombre = numero
            Abrir(f)
            Assert.Equal(0, f.dtDetalle.Rows.Count)
            Llamar(f, "dgDetalle_MouseUp", C(f, "dgDetalle"), New MouseEventArgs(MouseButtons.Left, 1, 5, 5, 0))
            Assert.Equal("Registros de Firmas", CType(C(f, "dgDetalle"), DataGrid).CaptionText)
        End Using
    End Sub

    ' Clicks the screen's report button; returns the texts of the cells of the report window that
    ' opens (then closes it).
    Private Function Informe(ByVal f As Form) As String
        Clic(f, "cmdReporte")
        Dim ver As VerInformes = Application.OpenForms.OfType(Of VerInformes)().Last()
        Dim celdas As New List(Of String)
        Dim pendientes As New Stack(Of Control)({ver})
        While pendientes.Count > 0
            Dim x As Control = pendientes.Pop()
            If TypeOf x Is DataGridView Then
                For Each r As DataGridViewRow In CType(x, DataGridView).Rows
                    celdas.AddRange(r.Cells.Cast(Of DataGridViewCell)().Select(Function(c) CStr(c.FormattedValue)))
                Next
            End If
            For Each h As Control In x.Controls
                pendientes.Push(h)
            Next
        End While
        ver.Close()
        Return String.Join("|", celdas)
    End Function

    <Fact>
    Public Sub LosInformesMuestranLasFilasDeLaTabla()
        Ejecutar("INSERT INTO SEGURO (CODSEGURO, NUMSEGURO, DESSEGURO, MONTOSEGURO, CODEMPRESA) VALUES (@C, @N, 'SEGURO DEL INFORME', 15000, 1)", "@C", CLng(numero), "@N", numero)
        limpieza.Add("DELETE FROM SEGURO WHERE NUMSEGURO = @N")
        Using f As Form = Abrir(New Seguro)
            Assert.Contains("SEGURO DEL INFORME", Informe(f))
        End Using
        Using f As Form = Abrir(New TipoFormaCobro)
            Assert.Contains("EFECTIVO", Informe(f))
        End Using
        Using f As Form = Abrir(New ConfiguracionPrestamo)
            Dim dias As String = CStr(Filas("SELECT DIASDEGRACIA FROM PRESTAMOCONFIGURACION WHERE CODEMPRESA = 1").Rows(0)(0))
            Assert.Contains(dias, Informe(f).Split("|"c))
        End Using
    End Sub

    ' What the screens refuse to save: an association without RUC, signatures due before they
    ' start, an account that is not in the chart.
    <Fact>
    Public Sub LasPantallasRechazanDatosIncompletos()
        CrearAsociacion()
        Using f As Form = Abrir(New Asociacion)
            Clic(f, "cmdNuevo")
            Poner(f, "TextBox1", "9" & numero)
            Poner(f, "TextBox2", "SIN RUC")
            Clic(f, "cmdGrabar")
            Aviso("Ingrese un RUC")
            Assert.Equal(0, Contar("SELECT COUNT(*) FROM ASOCIACION WHERE NUMASOCIACION = @N", "@N", "9" & numero))
        End Using
        Using f As Form = Abrir(New FirmasAsociacion)
            Clic(f, "cmdNuevo")
            Poner(f, "TextBox1", numero)
            Validar(f, "TextBox1")
            Poner(f, "Fecha2", Today.AddDays(-1).ToString("dd/MM/yyyy"))
            Clic(f, "cmdGrabar")
            Aviso("La Fecha de Vencimiento debe ser mayor a la Fecha de Inicio")
            Assert.Equal(0, Contar("SELECT COUNT(*) FROM ASOCIACIONFIRMA WHERE CODASOCIACION = @C", "@C", CLng(numero)))
        End Using
        Using f As Form = Abrir(New ConfiguracionPrestamo)
            Clic(f, "cmdNuevo")
            CType(C(f, "TxtConta2"), TextConta.TxtConta).SetText("9999999999")
            avisos.Clear()
            Using reloj As New System.Windows.Forms.Timer With {.Interval = 150}
                AddHandler reloj.Tick, Sub()
                                           For Each d As Form In Application.OpenForms
                                               If d IsNot f AndAlso d.Modal Then avisos.Add(TextoDe(d)) : d.Close() : Exit For
                                           Next
                                       End Sub
                reloj.Start()
                Validar(f, "TxtConta2")
                reloj.Stop()
            End Using
            Aviso("Código no existe")
            Assert.Equal(0L, CLng(Val(C(f, "TxtConta2").Tag)))
            Assert.Equal("", C(f, "TxtConta2").Text)
            Clic(f, "cmdCancelar")
        End Using
    End Sub

End Class
