Imports System.Data
Imports System.Windows.Forms

''' <summary>
''' The look-ups and checks of Funcion that the screens run on typed codes, and its currency and
''' amount helpers, against the seed rows (company 1, currency 1 GUARANIES as main currency) and a
''' second currency of the test's own.
''' </summary>
Public Class DataLayerFuncionTests
    Implements IDisposable

    Private Const Dolar As Long = 9002
    Private ReadOnly f As New Global.Funcion.Funcion

    Public Sub New()
        Dispose()
        Ejecutar("INSERT INTO MONEDA (CODMONEDA, NUMMONEDA, DESMONEDA, SIMBOLO, DECIMALES, PRIORIDAD, CODEMPRESA) VALUES (@M, '9002', 'DOLAR PRUEBA', 'US', 2, 0, 1)", "@M", Dolar)
        Ejecutar("INSERT INTO COTIZACION (CODMONEDA, FECHAMOVIMIENTO, FACTORCOBRO, FACTORVENTA, CODEMPRESA) VALUES (@M, CONVERT(DATETIME, '10/03/2026', 103), 7300, 7400, 1)", "@M", Dolar)
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        Ejecutar("DELETE FROM COTIZACION WHERE CODMONEDA = @M", "@M", Dolar)
        Ejecutar("DELETE FROM MONEDA WHERE CODMONEDA = @M", "@M", Dolar)
    End Sub

    <Fact>
    Public Sub LookupsFilterByCompanyUnlessTheCallerDropsIt()
        Assert.Equal("GUARANIES", f.Descripcion_Tabla("DESMONEDA", "MONEDA", "CODMONEDA", 1, 1))
        Assert.Equal("", f.Descripcion_Tabla("DESMONEDA", "MONEDA", "CODMONEDA", 1, 2))
        Assert.Equal(Dolar, f.Validar_Tabla("CODMONEDA", "MONEDA", "NUMMONEDA", "9002", 1))
        Assert.Equal(0L, f.Validar_Tabla("CODMONEDA", "MONEDA", "NUMMONEDA", "9003", 1))
        ' Val(x) & "' --" asks for no company filter, for tables without CODEMPRESA.
        Assert.Equal(Dolar, f.Validar_Tabla("CODMONEDA", "MONEDA", "CODMONEDA", Dolar & "' --", 2))
        Assert.True(f.Validar_Tabla_cod_string("CODMONEDA", "MONEDA", "NUMMONEDA", "9002", 1))
    End Sub

    <Fact>
    Public Sub InstalmentTablesGiveTheirConnectionBack()
        ' Pago Automático - Caja asks once a client: a connection left open each time empties the pool.
        Dim conexion = GetType(Global.Funcion.Funcion).GetField("cnn", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance)
        Assert.NotNull(f.MakeTableCuotasNormal("2026-03-01", 1))
        Assert.Equal(ConnectionState.Closed, CType(conexion.GetValue(f), SqlClient.SqlConnection).State)
        Assert.NotNull(f.MakeTableCuotasEmer("2026-03-01", 1))
        Assert.Equal(ConnectionState.Closed, CType(conexion.GetValue(f), SqlClient.SqlConnection).State)
    End Sub

    <Fact>
    Public Sub CodeFieldsAreCheckedAgainstTheirTables()
        Dim texto As New TextBox With {.Text = "9002"}
        Dim etiqueta As New Label
        Assert.Equal("", f.validacion_codigo_tabla_dependiente(New Button, texto, etiqueta, "CODMONEDA", "MONEDA", "DESMONEDA", "NUMMONEDA", 1))
        Assert.Equal(Dolar.ToString, CStr(texto.Tag))
        Assert.Equal("DOLAR PRUEBA", etiqueta.Text)
        texto.Text = "9003"
        Assert.NotEqual("", f.validacion_codigo_tabla_dependiente(New Button, texto, etiqueta, "CODMONEDA", "MONEDA", "DESMONEDA", "NUMMONEDA", 1))
        Assert.Null(texto.Tag)
        Assert.Equal("", etiqueta.Text)

        ' A new record may not take a number in use; the record itself (Tag) and a screen that is not saving are not checked.
        Dim grabar As New Button With {.Enabled = True}
        Dim nuevo As New TextBox With {.Text = "9002", .Tag = ""}
        Assert.NotEqual("", f.crear_validated_codigo(grabar, nuevo, New TextBox, "CODMONEDA", "MONEDA", "NUMMONEDA", 1))
        nuevo.Tag = Dolar
        Assert.Equal("", f.crear_validated_codigo(grabar, nuevo, New TextBox, "CODMONEDA", "MONEDA", "NUMMONEDA", 1))
        nuevo.Tag = ""
        grabar.Enabled = False
        Assert.Equal("", f.crear_validated_codigo(grabar, nuevo, New TextBox, "CODMONEDA", "MONEDA", "NUMMONEDA", 1))
    End Sub

    <Fact>
    Public Sub RatesOfTheDay()
        Dim principal = f.Moneda_Cotizacion(1, 1, "10/03/2026").Tables("Table")
        Assert.Equal(1D, CDec(principal.Rows(0)("Cotizacion1Venta")))
        Dim otra = f.Moneda_Cotizacion(1, Dolar, "10/03/2026").Tables("Table")
        Assert.Equal({7300D, 7400D}, {CDec(otra.Rows(0)("Cotizacion1Compra")), CDec(otra.Rows(0)("Cotizacion1Venta"))})
        Assert.Equal(0, f.Moneda_Cotizacion(1, Dolar, "11/03/2026").Tables("Table").Rows.Count)
        Assert.Equal("GUARANIES", CStr(f.Predeterminado("CODMONEDA", "NUMMONEDA", "DESMONEDA", "MONEDA", 1, "PRIORIDAD").Tables("Table").Rows(0)("DESMONEDA")))
        Assert.False(f.DecimalPrincipal(1))
    End Sub

    <Fact>
    Public Sub AmountsInWordsAndFigures()
        Assert.Equal("UN MILLON DOSCIENTOS CINCUENTA MIL QUINIENTOS", Global.Funcion.Funcion.NumeroaLetras(1250500D))
        Assert.Equal("VEINTIUN MIL CIENTO UNO", Global.Funcion.Funcion.NumeroaLetras(21101))
        Assert.Equal("CIEN CON 50/100", Global.Funcion.Funcion.NumeroaLetras(100.5D))
        Assert.Equal("1.234.567", f.Ponerpuntos(1234567D))
        Assert.Equal(12.35D, f.Ajuste(12.345D, 2))
        Assert.Equal("---", Global.Funcion.Cadenas.Replicate("-", 3))
    End Sub
End Class
