Imports System.Data
Imports System.Linq

''' <summary>
''' Save, modify and delete of the master tables through their data classes and the stand-in: the
''' row each step leaves, and the AUDITORIATABLAS row (table, flags, user, level, company) written in
''' the same transaction.
''' </summary>
Public Class DataLayerMaestrosTests
    Private ReadOnly numero As String = "9" & (DateTime.Now.Ticks Mod 10000000).ToString("0000000")

    ' Runs insert, modify and delete of one record of tabla (key, number and description columns
    ' given) and checks the rows and the three audit rows (names as each class writes them).
    Private Sub Ciclo(ByVal tabla As String, ByVal clave As String, ByVal num As String, ByVal des As String,
                      ByVal insertar As Func(Of String, String, Boolean),
                      ByVal modificar As Func(Of Long, String, String, Boolean),
                      ByVal eliminar As Func(Of Long, String, String, Boolean),
                      ByVal auditadas As String(), Optional ByVal marcaEliminado As Boolean = False)
        Try
            Assert.True(insertar(numero, "ALTA DE PRUEBA"))
            Dim leidas = DataLayerSql.Filas("SELECT " & clave & ", " & des & " FROM " & tabla & " WHERE " & num & " = @N AND CODEMPRESA = 1", "@N", numero)
            Assert.Equal(1, leidas.Rows.Count)
            Assert.Equal("ALTA DE PRUEBA", CStr(leidas.Rows(0)(1)).Trim)
            Dim codigo As Long = CLng(leidas.Rows(0)(0))

            Assert.True(modificar(codigo, numero, "CAMBIO DE PRUEBA"))
            Assert.Equal("CAMBIO DE PRUEBA", CStr(DataLayerSql.Filas("SELECT " & des & " FROM " & tabla & " WHERE " & clave & " = @C", "@C", codigo).Rows(0)(0)).Trim)

            Assert.True(eliminar(codigo, numero, "CAMBIO DE PRUEBA"))
            ' Some tables keep the row marked ELIMINADO = 1 instead of deleting it.
            Assert.Equal(If(marcaEliminado, 1, 0), Contar("SELECT COUNT(*) FROM " & tabla & " WHERE " & clave & " = @C" & If(marcaEliminado, " AND ELIMINADO = 1", ""), "@C", codigo))

            Dim audit = Filas("SELECT TABLA, CAST(INSERTAR AS INT) AS I, CAST(MODIFICAR AS INT) AS M, CAST(ELIMINAR AS INT) AS E, DESCRIPCION, USUARIO, NIVEL, EMPRESA " &
                              "FROM AUDITORIATABLAS WHERE NUMCODIGO LIKE @N ORDER BY CODIGO", "@N", "%" & numero)
            Assert.Equal(auditadas, audit.Rows.Cast(Of DataRow).Select(Function(r) CStr(r("TABLA"))).ToArray())
            Assert.Equal({"1 0 0", "0 1 0", "0 0 1"}, audit.Rows.Cast(Of DataRow).Select(Function(r) $"{r("I")} {r("M")} {r("E")}").ToArray())
            ' Some classes add to the description (e.g. the branch of a cash box).
            Dim esperadas = {"ALTA DE PRUEBA", "CAMBIO DE PRUEBA", "CAMBIO DE PRUEBA"}
            For i As Integer = 0 To 2
                Assert.StartsWith(esperadas(i), CStr(audit.Rows(i)("DESCRIPCION")))
            Next
            Assert.All(audit.Rows.Cast(Of DataRow), Sub(r) Assert.Equal({1D, 1D, 1D}, {CDec(r("USUARIO")), CDec(r("NIVEL")), CDec(r("EMPRESA"))}))
        Finally
            Ejecutar("DELETE FROM " & tabla & " WHERE " & num & " = @N", "@N", numero)
            Ejecutar("DELETE FROM AUDITORIATABLAS WHERE NUMCODIGO LIKE @N", "@N", "%" & numero)
        End Try
    End Sub

    <Fact>
    Public Sub Rubro()
        Dim c As New SentRubro.Rubro
        Ciclo("RUBRO", "CODRUBRO", "NUMRUBRO", "DESRUBRO", Function(n, d) c.Insertar(n, d, 1, 1),
              Function(k, n, d) c.Modificar(k, n, d, 1, 1), Function(k, n, d) c.Eliminar(k, n, d, 1, 1), {"rubro", "RUBRO", "RUBRO"})
    End Sub

    <Fact>
    Public Sub Nacionalidad()
        Dim c As New SentNacionalidad.Nacionalidad
        Ciclo("NACIONALIDAD", "CODNACIONALIDAD", "NUMNACIONALIDAD", "DESNACIONALIDAD", Function(n, d) c.Insertar(n, d, 1, 1),
              Function(k, n, d) c.Modificar(k, n, d, 1, 1), Function(k, n, d) c.Eliminar(k, n, d, 1, 1), {"Nacionalidad", "Nacionalidad", "Nacionalidad"})
    End Sub

    <Fact>
    Public Sub EventoSocial()
        Dim c As New SentEventoSocial.EventoSocial
        Ciclo("EVENTOSOCIAL", "CODEVENTO", "NUMEVENTO", "DESEVENTO", Function(n, d) c.Insertar(n, d, 1, 1),
              Function(k, n, d) c.Modificar(k, n, d, 1, 1), Function(k, n, d) c.Eliminar(k, n, d, 1, 1), {"Evento Social", "Evento Social", "Evento social"})
    End Sub

    <Fact>
    Public Sub EstadoCivil()
        Dim c As New SentEstadoCivil.EstadoCivil
        Ciclo("ESTADOCIVIL", "CODCIVIL", "NUMCIVIL", "DESCIVIL", Function(n, d) c.Insertar(n, d, 1, 1),
              Function(k, n, d) c.Modificar(k, n, d, 1, 1), Function(k, n, d) c.Eliminar(k, n, d, 1, 1), {"Estado Civíl", "Estado Civíl", "Estado Civíl"})
    End Sub

    <Fact>
    Public Sub Conceptos()
        Dim c As New SentConceptos.Conceptos
        Ciclo("CONCEPTO", "CODCONCEPTO", "NUMCONCEPTO", "DESCONCEPTO", Function(n, d) c.Insertar(n, d, 1, 1),
              Function(k, n, d) c.Modificar(k, n, d, 1, 1), Function(k, n, d) c.Eliminar(k, n, d, 1, 1), {"Concepto", "Concepto", "Concepto"})
    End Sub

    <Fact>
    Public Sub Cargo()
        Dim c As New SentCargo.Cargo
        Ciclo("CARGO", "CODCARGO", "NUMCARGO", "DESCARGO", Function(n, d) c.Insertar(n, d, 1, 1),
              Function(k, n, d) c.Modificar(k, n, d, 1, 1), Function(k, n, d) c.Eliminar(k, n, d, 1, 1), {"Cargo", "Cargo", "Cargo"})
    End Sub

    <Fact>
    Public Sub TipoPrestamo()
        Dim c As New SentTipoPrestamo.TipoPrestamo
        Ciclo("TIPOPRESTAMO", "CODTIPOPRESTAMO", "NUMTIPOPRESTAMO", "DESTIPOPRESTAMO", Function(n, d) c.Insertar(n, d, 0, 1, 1),
              Function(k, n, d) c.Modificar(k, n, d, 0, 1, 1), Function(k, n, d) c.Eliminar(k, n, d, 1, 1), {"Tipo de Préstamo", "Tipo de Préstamo", "Tipo de Préstamo"})
    End Sub

    <Fact>
    Public Sub EstadoPrestamo()
        Dim c As New SentEstadoPrestamo.EstadoPrestamo
        Ciclo("ESTADOPRESTAMO", "CODESTADOPRESTAMO", "NUMESTADOPRESTAMO", "DESESTADOPRESTAMO", Function(n, d) c.Insertar(n, d, 0, 1, 1),
              Function(k, n, d) c.Modificar(k, n, d, 0, 1, 1), Function(k, n, d) c.Eliminar(k, n, d, 1, 1), {"Estado de Préstamo", "Estado de Préstamo", "Estado de Préstamo"})
    End Sub

    <Fact>
    Public Sub MetodoAmortizacionKeepsOneDefault()
        Dim metodo As New SentMetodoAmortizacion.MetodoAmortizacion
        Ciclo("METODOAMORTIZACION", "CODMETODOAMORTIZACION", "NUMMETODOAMORTIZACION", "DESMETODOAMORTIZACION", Function(n, d) metodo.Insertar(n, d, 0, 1, 1),
              Function(k, n, d) metodo.Modificar(k, n, d, 0, 1, 1), Function(k, n, d) metodo.Eliminar(k, n, d, 1, 1),
              {"Método de Amortización", "Método de Amortización", "Método de Amortización"})
        Try
            Assert.True(metodo.Insertar(numero & "A", "FRANCES", 1, 1, 1))
            Assert.True(metodo.Insertar(numero & "B", "ALEMAN", 0, 1, 1))
            Dim primero As Double = CDbl(Filas("SELECT CODMETODOAMORTIZACION FROM METODOAMORTIZACION WHERE NUMMETODOAMORTIZACION = @N", "@N", numero & "A").Rows(0)(0))
            Dim segundo As Double = CDbl(Filas("SELECT CODMETODOAMORTIZACION FROM METODOAMORTIZACION WHERE NUMMETODOAMORTIZACION = @N", "@N", numero & "B").Rows(0)(0))
            Assert.Equal(1, CInt(metodo.DsRecorrerDescripcion(primero).Rows(0)("PRIORIDAD")))
            ' Making the second one the default takes the mark from the first.
            Assert.True(metodo.Modificar(segundo, numero & "B", "ALEMAN", 1, 1, 1))
            Assert.Equal(0, CInt(metodo.DsRecorrerDescripcion(primero).Rows(0)("PRIORIDAD")))
            Assert.Equal(1, CInt(metodo.DsRecorrerDescripcion(segundo).Rows(0)("PRIORIDAD")))
            Assert.Contains(metodo.DsRecorrerCodigo(1).Rows.Cast(Of DataRow), Function(r) CDbl(r(0)) = segundo)
        Finally
            Ejecutar("DELETE FROM METODOAMORTIZACION WHERE NUMMETODOAMORTIZACION IN (@A, @B)", "@A", numero & "A", "@B", numero & "B")
            Ejecutar("DELETE FROM AUDITORIATABLAS WHERE NUMCODIGO IN (@A, @B)", "@A", numero & "A", "@B", numero & "B")
        End Try
    End Sub
    <Fact>
    Public Sub Departamento()
        Dim c As New SentDepartamento.Departamento
        Ciclo("DEPARTAMENTO", "CODDEPARTAMENTO", "NUMDEPARTAMENTO", "DESDEPARTAMENTO", Function(n, d) c.Insertar(n, d, 1, 1, 1),
              Function(k, n, d) c.Modificar(k, n, d, 1, 1, 1), Function(k, n, d) c.Eliminar(k, n, d, 1, 1), {"Departamento", "Departamento", "Departamento"})
    End Sub

    <Fact>
    Public Sub Vendedor()
        Dim c As New SentVendedor.SentVendedor
        Ciclo("VENDEDOR", "CODVENDEDOR", "NUMVENDEDOR", "DESVENDEDOR", Function(n, d) c.Insertar(n, d, "1", 1, 1),
              Function(k, n, d) c.Modificar(k, n, d, "1", 1, 1), Function(k, n, d) c.Eliminar(k, n, d, 1, 1), {"Vendedor", "Vendedor", "Vendedor"})
    End Sub

    <Fact>
    Public Sub Seguro()
        Dim c As New SentSeguro.Seguro
        Ciclo("SEGURO", "CODSEGURO", "NUMSEGURO", "DESSEGURO", Function(n, d) c.Insertar(n, d, "15000", 1, 1),
              Function(k, n, d) c.Modificar(CInt(k), n, d, "20000", 1, 1), Function(k, n, d) c.Eliminar(k, n, d, 1, 1), {"Seguro", "Seguro", "Seguro"})
    End Sub

    <Fact>
    Public Sub CajaYCajero()
        Dim caja As New SentPrestamoCaja.PrestamoCaja
        Ciclo("PRESTAMOCAJA", "CODCAJA", "NUMCAJA", "DESCAJA", Function(n, d) caja.Insertar(n, d, "1", "CASA CENTRAL", 1, 1),
              Function(k, n, d) caja.Modificar(k, n, d, "1", "CASA CENTRAL", 1, 1), Function(k, n, d) caja.Eliminar(k, n, d, "CASA CENTRAL", 1, 1), {"Caja", "Caja", "Caja"})
        Dim cajero As New SentPrestamoCajero.PrestamoCajero
        Ciclo("PRESTAMOCAJERO", "CODCAJERO", "DNICAJERO", "DESCAJERO", Function(n, d) cajero.Insertar(n, d, "1", "ADMIN", "clave", "1", "1", 1, 1),
              Function(k, n, d) cajero.Modificar(k, n, d, "1", "ADMIN", "clave", "1", "1", 1, 1), Function(k, n, d) cajero.Eliminar(k, n, d, "ADMIN", 1, 1), {"Cajero", "Cajero", "Cajero"})
    End Sub

    <Fact>
    Public Sub ConceptoDeCaja()
        Dim c As New SentCajaConcepto.CajaConcepto
        Ciclo("PRESTAMOCAJACONCEPTO", "CODCONCEPTO", "NUMCONCEPTO", "DESCONCEPTO", Function(n, d) c.Insertar(n, d, "0", "0", "1", "1", 1, 1, 1, 0),
              Function(k, n, d) c.Modificar(k, n, d, "0", "0", "1", "1", 1, 1, 1, 0), Function(k, n, d) c.Eliminar(k, n, d, 1, 1),
              {"Concepto de Caja", "Concepto de Caja", "Concepto de Caja"})
    End Sub

    <Fact>
    Public Sub TipoCredito()
        Dim c As New SentTipoCredito.TipoCredito
        Ciclo("TIPOCREDITO", "CODTIPOCREDITO", "NUMTIPOCREDITO", "DESTIPOCREDITO", Function(n, d) c.Insertar(n, d, "0", 0, 1, 1),
              Function(k, n, d) c.Modificar(k, n, d, "0", 0, 1, 1), Function(k, n, d) c.Eliminar(k, n, d, 1, 1), {"Tipo de Préstamo", "Tipo de Préstamo", "Tipo de Préstamo"})
    End Sub
    <Fact>
    Public Sub ClienteYCodeudor()
        Dim cliente As New SentCliente.Cliente
        Ciclo("PRESTAMOCLIENTE", "CODCLIENTE", "NUMCLIENTE", "APELLIDO",
              Function(n, d) cliente.Insertar(n, "ANA", d, "ASUNCION", "021", "", "1", "1", "1", "01/01/1980", "10/03/2026", "1", "1", "", "1", "", "", "", "", "0",
                                              "", "", "", "", "", "", "0", "0", "", "0", "0", "", "10/03/2026", n, "1", 1, 1, False, "0", "0", ""),
              Function(k, n, d) cliente.Modificar(k, n, "ANA", d, "ASUNCION", "021", "", "1", "1", "1", "01/01/1980", "10/03/2026", "1", "1", "", "1", "", "", "", "", "0",
                                                  "", "", "", "", "", "", "0", "0", "", "0", "0", "", "10/03/2026", n, "1", 1, 1, False, "0", "0", ""),
              Function(k, n, d) cliente.Eliminar(k, n, "ANA", d, 1, 1), {"Préstamo - Cliente", "Préstamo - Clients", "Préstamo - Clients"}, True)
        Dim codeudor As New SentCodeudor.Codeudor
        Ciclo("PRESTAMOCODEUDOR", "CODCODEUDOR", "NUMCODEUDOR", "APELLIDO",
              Function(n, d) codeudor.Insertar(n, "LUIS", d, "ASUNCION", "021", "", "1", "1", "1", "01/01/1980", "10/03/2026", "1", "1", "", "1", "", "", "", "", "0",
                                               "", "", "", "", "", "", "0", "1", 1, 1, False, "0", "0"),
              Function(k, n, d) codeudor.Modificar(k, n, "LUIS", d, "ASUNCION", "021", "", "1", "1", "1", "01/01/1980", "10/03/2026", "1", "1", "", "1", "", "", "", "", "0",
                                                   "", "", "", "", "", "", "0", "1", 1, 1, False, "0", "0"),
              Function(k, n, d) codeudor.Eliminar(k, n, "LUIS", d, 1, 1), {"Préstamo - CODEUDORs", "Préstamo - CODEUDORs", "Préstamo - Codeudor"}, True)
    End Sub
End Class
