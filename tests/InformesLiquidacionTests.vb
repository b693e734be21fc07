Imports System.Data
Imports CrystalDecisions.Windows.Forms
Imports Prestamos

''' <summary>
''' Settlement and insurance reports: for the range typed on the screen, the report window shows the rows of
''' that range. Members 93601 (active) and 93602 (inactive), commercial houses 93601 (10% commission) and
''' 93602; orders 93601 and 93602 used through the order screen's data class in 2033; medical insurances
''' 9361 and 9362.
''' </summary>
Public Class InformesLiquidacionTests
    Implements IDisposable

    Public Sub New()
        Limpiar()
        Principal.informe = New TalnoTec.Informes
        Principal.IniciarSesion(1, 1)
        For i = 1 To 2
            Ejecutar("INSERT INTO PRESTAMOCLIENTE (CODCLIENTE, NUMCLIENTE, APELLIDO, NOMBRE, ACTIVO, ELIMINADO, CODEMPRESA) VALUES (@C, @N, @A, 'SOCIO', @ACT, 0, 1)",
                     "@C", 93600 + i, "@N", CStr(93600 + i), "@A", If(i = 1, "UNO", "DOS"), "@ACT", i = 1)
            Ejecutar("INSERT INTO PROVEEDOR (CODPROVEEDOR, NUMPROVEEDOR, APELLIDO, COMISION, ELIMINADO, CODEMPRESA) VALUES (@C, @N, @A, @K, 0, 1)",
                     "@C", 93600 + i, "@N", CStr(93600 + i), "@A", If(i = 1, "CASA UNO", "CASA DOS"), "@K", If(i = 1, 10, 0))
            Ejecutar("INSERT INTO ORDENEMITIDA (NROORDEN, CODCLIENTE, CODPROVEEDOR, IMPORTE, FECHAEMI, FECHAVALIDA, UTILIZO, CODEMPRESA) VALUES (@C, @C, @C, @I, @F, @F, 0, 1)",
                     "@C", 93600 + i, "@I", If(i = 1, 300000, 100000), "@F", New Date(2033, i, 5))
        Next
        ' UNO used order 93601 at CASA UNO on 10/01/2033: 300.000 in 3 instalments due 31/01, 28/02 and 31/03/2033.
        ' DOS used order 93602 at CASA DOS on 15/02/2033: 100.000 in 2 instalments due 28/02 and 31/03/2033.
        Dim ordenes As New SentOrdenUtilizada.OrdenUtilizada
        Assert.True(ordenes.Insertar("93601", 93601, "05/01/2033", "93601", "300000", "31/01/2033", "3", "10/01/2033", "300000", "10", 1, 1, ""))
        Assert.True(ordenes.Insertar("93602", 93602, "05/02/2033", "93602", "100000", "28/02/2033", "2", "15/02/2033", "100000", "", 1, 1, ""))
        ' UNO's first instalment is paid.
        Ejecutar("UPDATE ORDENUTILIZADADET SET SALDOCUOTA = 0 WHERE NROORDEN = 93601 AND CUOTA = 1")
        ' Insurances: UNO pays 30.000 a month for 9361, DOS 20.000 for 9362.
        Dim seguros As New SentSeguroMedico.SeguroMedico
        For i = 1 To 2
            Ejecutar("INSERT INTO SEGURO (CODSEGURO, NUMSEGURO, DESSEGURO, MONTOSEGURO, CODEMPRESA) VALUES (@C, @N, @D, 0, 1)",
                     "@C", 9360 + i, "@N", CStr(9360 + i), "@D", If(i = 1, "SEGURO UNO", "SEGURO DOS"))
            Assert.True(seguros.Insertar(CStr(93600 + i), CStr(9360 + i), If(i = 1, "30000", "20000"), "0", "1", "01/01/2033", "31/12/2033", 1, 1))
        Next
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        Limpiar()
    End Sub

    Private Shared Sub Limpiar()
        Ejecutar("DELETE FROM FACTURAPAGAR WHERE CODCOMPRA IN (SELECT CODCOMPRA FROM COMPRAS WHERE NROORDENCOMPRA IN ('93601', '93602'))")
        Ejecutar("DELETE FROM COMPRAS WHERE NROORDENCOMPRA IN ('93601', '93602')")
        For Each tabla In {"ORDENUTILIZADADET WHERE NROORDEN", "ORDENUTILIZADA WHERE NROORDEN", "ORDENEMITIDA WHERE NROORDEN", "SEGUROCOBRO WHERE CODCLIENTE",
                           "PRESTAMOCLIENTE WHERE CODCLIENTE", "PROVEEDOR WHERE CODPROVEEDOR"}
            Ejecutar("DELETE FROM " & tabla & " BETWEEN 93601 AND 93609")
        Next
        Ejecutar("DELETE FROM SEGURO WHERE CODSEGURO BETWEEN 9361 AND 9369")
    End Sub

    ''' <summary>Opens the screen, types the values (text boxes are validated as on leaving them), clicks Mostrar and gives the report window's detail grid.</summary>
    Private Shared Function Mostrar(ByVal frm As Form, ParamArray campos() As String) As DataGridView
        Principal.Ver = Nothing
        frm.Show()
        For i = 0 To campos.Length - 2 Step 2
            frm.Controls.Find(campos(i), True)(0).Text = campos(i + 1)
            Dim validar = frm.GetType.GetMethod(campos(i) & "_Validated", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance)
            If validar IsNot Nothing Then validar.Invoke(frm, {frm, EventArgs.Empty})
        Next
        CType(frm.Controls.Find("cmdMostrar", True)(0), Button).PerformClick()
        frm.Close()
        Assert.NotNull(Principal.Ver)
        Dim visor = Principal.Ver.Controls.OfType(Of CrystalReportViewer)().Single()
        Return Grillas(visor).Single(Function(g) g.Name = "Detalle")
    End Function

    ' Amounts as the viewer shows them.
    Private Shared Function Importes(ParamArray valores() As Decimal) As String()
        Return valores.Select(Function(v) v.ToString("#,##0.##")).ToArray()
    End Function

    <Fact>
    Public Sub LiquidacionDeCasaComercialShowsTheInstalmentsDueInTheDates()
        Dim detalle = Mostrar(New LiquidacionDeCasaComercial, "TextBox1", "93601", "TextBox2", "93602", "Fecha1", "01/02/2033", "Fecha2", "31/03/2033")
        Assert.Equal({"93601", "93601", "93602", "93602"}, Columna(detalle, "Campo3"))
        Assert.Equal({"2/3", "3/3", "1/2", "2/2"}, Columna(detalle, "Campo5"))
        Assert.Equal(Importes(100000, 100000, 50000, 50000), Columna(detalle, "Numero5"))
        ' January: UNO's first instalment, listed although it is paid.
        Assert.Equal({"1/3"}, Columna(Mostrar(New LiquidacionDeCasaComercial, "TextBox1", "93601", "TextBox2", "93602", "Fecha1", "01/01/2033", "Fecha2", "31/01/2033"), "Campo5"))
    End Sub

    <Fact>
    Public Sub LiquidacionPorCasaComercialShowsWhatIsOwedAtTheHouseWithItsCommission()
        Dim detalle = Mostrar(New LiquidacionPORCasaComercial, "TextBox1", "93601", "Fecha1", "01/01/2033", "Fecha2", "31/03/2033")
        Assert.Equal({"2/3", "3/3"}, Columna(detalle, "Campo5"))
        Assert.Equal(Importes(10000, 10000), Columna(detalle, "Numero8"))
        detalle = Mostrar(New LiquidacionPORCasaComercial, "TextBox1", "93602", "Fecha1", "01/03/2033", "Fecha2", "31/03/2033")
        Assert.Equal({"93602"}, Columna(detalle, "Campo3"))
        Assert.Equal(Importes(0), Columna(detalle, "Numero8"))
    End Sub

    <Fact>
    Public Sub LiquidacionPorSocioShowsWhatTheMemberOwesInTheDates()
        Dim detalle = Mostrar(New LiquidaciondeCasaCom_porSocio, "TextBox1", "93601", "Fecha1", "01/01/2033", "Fecha2", "31/03/2033")
        Assert.Equal({"2/3", "3/3"}, Columna(detalle, "Campo5"))
        Assert.Equal(Importes(100000, 100000), Columna(detalle, "Numero8"))
        Assert.Equal({"1/2"}, Columna(Mostrar(New LiquidaciondeCasaCom_porSocio, "TextBox1", "93602", "Fecha1", "01/02/2033", "Fecha2", "28/02/2033"), "Campo5"))
    End Sub

    <Fact>
    Public Sub ResumenDeSaldoAddsWhatIsOwedPerHouseUpToTheDate()
        Dim detalle = Mostrar(New LiquidacionResumendeSaldo, "TextBox1", "93601", "TextBox2", "93602", "Fecha1", "28/02/2033")
        Assert.Equal({"93601", "93602"}, Columna(detalle, "Campo8"))
        Assert.Equal(Importes(100000, 50000), Columna(detalle, "Numero5"))
        detalle = Mostrar(New LiquidacionResumendeSaldo, "TextBox1", "93602", "TextBox2", "93602", "Fecha1", "31/03/2033")
        Assert.Equal(Importes(100000), Columna(detalle, "Numero5"))
    End Sub

    <Fact>
    Public Sub LiquidacionPorFechaDeUtilizacionShowsTheOrdersUsedInTheDates()
        Dim detalle = Mostrar(New LiquidacionporfechaUtilizacion, "TextBox1", "93601", "TextBox2", "93602", "Fecha1", "01/01/2033", "Fecha2", "31/03/2033")
        Assert.Equal({"93601", "93602"}, Columna(detalle, "Campo3"))
        Assert.Equal(Importes(300000, 100000), Columna(detalle, "Numero5"))
        Assert.Equal(Importes(200000, 100000), Columna(detalle, "Numero4"))
        Assert.Equal({"93602"}, Columna(Mostrar(New LiquidacionporfechaUtilizacion, "TextBox1", "93601", "TextBox2", "93602", "Fecha1", "01/02/2033", "Fecha2", "28/02/2033"), "Campo3"))
    End Sub

    <Fact>
    Public Sub SeguroMedicoShowsTheInstalmentsOfTheInsurances()
        Dim detalle = Mostrar(New SeguroMedicoInf, "TextBox1", "9361", "TextBox2", "9362")
        Assert.Equal({"93601", "93602"}, Columna(detalle, "Campo8"))
        Assert.Equal(Importes(30000, 20000), Columna(detalle, "Numero3"))
        Assert.Equal({"SEGURO DOS"}, Columna(Mostrar(New SeguroMedicoInf, "TextBox1", "9362", "TextBox2", "9362"), "Campo4"))
    End Sub

    <Fact>
    Public Sub OrdenesUtilizadasShowsTheOwedInstalmentsOfTheMembers()
        Dim detalle = Mostrar(New OrdenesUtilizadasInf, "TextBox1", "93601", "TextBox2", "93602", "Fecha1", "01/01/2033", "Fecha2", "31/03/2033")
        Assert.Equal({"93601", "93601", "93602", "93602"}, Columna(detalle, "Campo2"))
        Assert.Equal({"2", "3", "1", "2"}, Columna(detalle, "Numero2"))
        ' Inactive members only: DOS.
        Dim frm As New OrdenesUtilizadasInf
        frm.Show()
        CType(frm.Controls.Find("CheckBox2", True)(0), CheckBox).Checked = False
        detalle = Mostrar(frm, "TextBox1", "93601", "TextBox2", "93602", "Fecha1", "01/01/2033", "Fecha2", "31/03/2033")
        Assert.Equal({"93602", "93602"}, Columna(detalle, "Campo8"))
    End Sub

    <Fact>
    Public Sub HouseRangeChecksCompareNumbersByValue()
        Using frm As New LiquidacionporfechaUtilizacion
            frm.Show()
            frm.Controls.Find("TextBox1", True)(0).Text = "9"
            frm.Controls.Find("TextBox2", True)(0).Text = "10"
            Assert.True(frm.Validaciones())
            frm.Controls.Find("TextBox1", True)(0).Text = "11"
            ' Focus moves as the check answers, so the boxes' own look-ups may speak too.
            Assert.Contains("El Hasta no puede ser menor al desde. Favor Verifique....", ConAvisos(Sub() Assert.False(frm.Validaciones())))
            frm.Controls.Find("TextBox1", True)(0).Text = "9A"
            Assert.Contains("La Casa Comercial debe ser numerica. Favor Verifique....", ConAvisos(Sub() Assert.False(frm.Validaciones())))
        End Using
    End Sub

End Class
