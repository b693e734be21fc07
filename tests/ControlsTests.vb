Imports System.Globalization
Imports System.Threading

''' <summary>The rules of the program's own input controls: date box, amount box, account-code box.</summary>
Public Class ControlsTests
    <Fact>
    Public Sub FechaRechazaFechaImposibleYAceptaDiaMesAnio()
        Using f As New Fecha.Fecha
            f.FechaDate = New Date(1900, 1, 1)
            f.Text = "31/02/2024"
            Assert.Equal("", f.FechaCadena)
            Assert.Equal("La fecha 31/02/2024 no es válida. Ingrese una fecha dd/mm/aaaa.", f.Mensaje)
            Assert.Equal(New Date(1900, 1, 1), f.FechaDate)
            f.Text = "01/01/1700"
            Assert.NotEqual("", f.Mensaje)

            f.Text = "1/2/26"
            Assert.Equal("", f.Mensaje)
            Assert.Equal("01/02/2026", f.FechaCadena)
            Assert.Equal(New Date(2026, 2, 1), f.FechaDate)
            f.Text = ""
            Assert.Equal("", f.Mensaje)
            Assert.Equal("", f.FechaCadena)
        End Using
    End Sub

    <Fact>
    Public Sub TxtMonedaMuestraSusDecimalesYDaElNumeroSQL()
        Dim antes = Thread.CurrentThread.CurrentCulture
        Thread.CurrentThread.CurrentCulture = New CultureInfo("es-ES")
        Try
            Using m As New TxtMoneda.TxtMoneda
                m.TxtMonedaDecimales = 2
                m.TextoSQL(1234.565D)
                Assert.Equal("1.234,57", m.Text)
                Assert.Equal("1234.57", m.TxtMonedaBase)
                ' What the user sees goes back in, as the forms do with TextoSQL(x.Text).
                m.Text = "98.765,4"
                m.TextoSQL(m.Text)
                Assert.Equal("98.765,40", m.Text)
                Assert.Equal("98765.40", m.TxtMonedaBase)
                m.Text = ""
                Assert.Equal("0", m.TxtMonedaBase)
                m.TxtMonedaDecimales = Nothing
                m.TextoText(-1500.5D)
                Assert.Equal("-1.501", m.Text)
                Assert.Equal("-1501", m.TxtMonedaBase)
            End Using
        Finally
            Thread.CurrentThread.CurrentCulture = antes
        End Try
    End Sub

    ' A screen binds the box to its record: leaving it with the amount it shows ("3.000.000") or with "1.5"
    ' typed is not refused, and the record gets that amount.
    <Fact>
    Public Sub TxtMonedaEnlazadaDevuelveLoQueMuestra()
        Dim antes = Thread.CurrentThread.CurrentCulture
        Thread.CurrentThread.CurrentCulture = New CultureInfo("es-PY")
        Dim registro As New DataTable
        registro.Columns.Add("IMPORTE", GetType(Decimal))
        registro.Rows.Add(0D)
        Try
            Using f As New Form, m As New TxtMoneda.TxtMoneda
                f.Controls.Add(m)
                m.DataBindings.Add(New Binding("Text", registro, "IMPORTE"))
                f.Show()
                m.TextoSQL(3000000D)
                Assert.Equal("3.000.000", m.Text)
                Assert.True(f.ValidateChildren())
                Assert.Equal(3000000D, registro.Rows(0)(0))
                m.Text = "1.5"
                Assert.True(f.ValidateChildren())
                Assert.Equal(15D, registro.Rows(0)(0))
            End Using
        Finally
            Thread.CurrentThread.CurrentCulture = antes
        End Try
    End Sub

    <Fact>
    Public Sub TxtContaEscribeElCodigoSegunSuMascara()
        Using c As New TextConta.TxtConta
            c.Mask = "#&##&##&##&###"
            c.SetText(1010101001L)
            Assert.Equal("1.01.01.01.001", c.Text)
            Assert.Equal("1010101001", c.Cuenta)
            c.SetText("101")
            Assert.Equal("1.01", c.Text)
            c.Text = "1.1.1"
            Assert.Equal("10101", c.Cuenta)
            c.Text = "1.001"
            Assert.Equal("", c.Cuenta)
            c.Text = "1.01.01.01.001.1"
            Assert.Equal("", c.Cuenta)
            c.Reset = True
            Assert.Equal("", c.Text)
        End Using
    End Sub
End Class
