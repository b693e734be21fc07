Imports Funcion
Imports SentAuditoria
Imports System.Data.SqlClient
Imports BD

Public Class CajaIngresoASO
    Dim funcion As New Funcion.Funcion
    Dim auditoria As New SentAuditoria.Auditoria
    Dim ser As BD.ABD

    Dim sqlc As SqlConnection
    Dim CmD As SqlCommand
    Dim myTrans As SqlTransaction

    Dim sql, sqlAux, sqlAux2, sql2, sqlRecibo As String

    Dim dtImporte_cuota As New DataTable

    Dim dtCodigo, dtDescripcion, dtDatosPrestamo, dtProponePrestamo, dtDiferenciaDia As DataTable
    Dim dtDetalle, dtFormaCobro, dtCheque, dtPrestamo As DataTable

    Dim dtCobro_por_mes As New DataTable

    Dim dr As SqlDataReader
    Dim da As SqlDataAdapter

    Dim importe, prestamo, aporte As String
    Dim dtCobro_OrdenCom As New DataTable
    Dim dtCobro_EventoSoc As New DataTable

    Dim dtCalculo_Importe As New DataTable
    Dim i, j, a As Integer

    Public Sub New()
        ser = New BD.ABD

        dtCodigo = New DataTable("CODIGO")
        dtDescripcion = New DataTable("DESCRIPCION")
        dtDatosPrestamo = New DataTable("DATOSPRESTAMO")
        dtProponePrestamo = New DataTable("PROPONEPRESTAMO")

        dtDetalle = New DataTable("DETALLE")
        dtFormaCobro = New DataTable("FORMACOBRO")
        dtCheque = New DataTable("CHEQUE")
        dtPrestamo = New DataTable("PRESTAMO")

        CmD = New SqlCommand()
        sqlc = New SqlConnection()
    End Sub

    'Verifica si un DetallePc pertenece a una Factura
    Private Function EsConceptoFactura(ByVal codConcepto As Integer) As Boolean
        Select Case codConcepto
            'Factura
            Case 6
                Return True
            Case Else
                Return False
        End Select
    End Function

    Private Function Literal(ByVal valor As Object) As String
        Return ("" & valor).Replace("'", "''")
    End Function

    Public Function Insertar(ByVal codSucursal As Long, ByVal codCaja As Long, ByVal codCajero As Long, ByVal codComprobante As Long, ByVal codCliente As String, ByVal numero As String, ByVal fechaMovimiento As String, ByVal fechaproceso As String, ByVal codmoneda As Long, ByVal cotizacion1 As String, ByVal cotizacion2 As String, ByVal importe As String, ByVal vuelto As String, ByVal canDecimales As Integer, ByVal dtDetalle As DataTable, ByVal dtFormaCobro As DataTable, ByVal dtPrestamo As DataTable, ByVal dtCheque As DataTable, ByVal codUsuario As Long, ByVal codEmpresa As Long, ByVal ip As String, ByVal codAsociacion As String, ByVal codSocio As String, ByVal nroSucursal As String, ByVal conceptoCapital As String, ByVal conceptoInteres As String, ByVal conceptoMoratorio As String, ByVal conceptoPunitorio As String, ByVal comprobanteFactura As String, ByVal numVenta As String, ByVal _direnvio As String, ByVal CobroAporte As String, ByVal CobroEvento As String, ByVal CobroOrdenCompra As String, ByVal dtCobro_Aporte As DataTable, ByVal conceptoSeguro As String, ByVal NROORDEN As String, ByVal CODEVENTO As String, ByVal NROCUOTA As Integer, ByVal CODPROVEEDOR As String, ByVal conceptoOrdenCompra As String, ByVal conceptoEventoSocial As String, ByVal conceptoCuotaSocial As String, ByVal conceptoSeguroMedico As String, ByVal NUMEVENTO As String, ByVal SALDO_ORDEN As String, ByVal CODSEGURO As String) As Boolean
        Dim j, a, k, c, n As Integer
        Dim codIngresoFactura, codIngresoRecibo, codventaFactura, codventaRecibo As Long
        Dim continuar As Boolean
        Dim numCajaIngFactura As String = ""
        Dim numCajaIngRecibo As String = ""
        Dim numeroFactura As String = ""
        Dim numeroRecibo As String = ""
        Dim CUOTA As String
        Dim NROCUOTA_, CODEVENTO_, NUMEVENTO_, CODSEGURO_, CODORDEN_ As String
        Dim U_NROCUOTA, U_CODPROVEEDOR As Integer
        Dim NOMBREPROVEEDOR, NOMBRESEGURO As String
        Dim HASTANROCUOTA, K_ As Integer
        Dim importeFactura As Decimal = 0
        Dim importeConceptoEvento, importeConceptoOrdenCompra, importeConceptoCuotaSocial, importeConceptoSeguro As String
        Dim importeRecibo As Decimal = 0
        Dim importeTotal As String = importe

        If codCliente = 0 Then
            codCliente = "NULL"
        End If

        If codAsociacion = 0 Then
            codAsociacion = "NULL"
        End If

        If codSocio = 0 Then
            codSocio = "NULL"
        End If

        If _direnvio = 0 Then
            _direnvio = "NULL"
        End If

        Dim codEstadoCheque As Long = funcion.Maximo("ISNULL(CODESTADO,0)", "ESTADOCHEQUE WHERE PRIORIDAD = 1 AND CODEMPRESA = " & codEmpresa & " ")
        ser.Abrir(sqlc)
        myTrans = sqlc.BeginTransaction(IsolationLevel.ReadCommitted, "InsertarIngreso")
        CmD.Connection = sqlc
        CmD.Transaction = myTrans

        Try

            codIngresoFactura = 0
            codIngresoRecibo = 0
            Dim ingresoDobleFacturaRecibo As Boolean = False 'indica si el ingreso contiene conceptos de Factura y de Recibo
            Dim dFaCompleto As Boolean = False
            Dim dReCompleto As Boolean = False

            For Each dr_ As DataRow In dtDetalle.Rows

                If Me.EsConceptoFactura(dr_("CODCONCEPTO")) Then
                    dFaCompleto = True
                Else
                    dReCompleto = True
                End If
            Next
            ingresoDobleFacturaRecibo = dFaCompleto And dReCompleto

            'Se totalizan los importes de los det_pc que pertenecen a las Facturas
            importeFactura = 0
            importeRecibo = 0
            For i = 0 To dtDetalle.Rows.Count - 1
                If Me.EsConceptoFactura(dtDetalle.Rows(i)("CODCONCEPTO")) Then
                    importeFactura = importeFactura + dtDetalle.Rows(i)("IMPORTE")
                Else
                    importeRecibo = importeRecibo + dtDetalle.Rows(i)("IMPORTE")
                End If
            Next

            If CODPROVEEDOR = 0 Then
                CODPROVEEDOR = "NULL"
            End If

            If IsDBNull(dtDetalle.Rows(0)("NROORDEN")) Then 'es para guardar el numero de la orden de compra
                NROORDEN = "NULL"
            Else
                NROORDEN = dtDetalle.Rows(0)("NROORDEN")
            End If

            Dim SALDOCUOTA As String = funcion.ExecuteScalar("SELECT DESSEGURO FROM SEGURO WHERE CODSEGURO = '" & Literal(CODSEGURO) & "'")
            Dim DESEVENTO As String = funcion.ExecuteScalar("SELECT DESEVENTO FROM EVENTOSOCIAL WHERE CODEVENTO = '" & Literal(CODEVENTO) & "' ")
            Dim CANTCUOTAS As String = funcion.ExecuteScalar("SELECT ISNULL(CANTCUOTA, 0) FROM ORDENUTILIZADA WHERE NROORDEN = " & If(NROORDEN = "NULL", NROORDEN, "'" & Literal(NROORDEN) & "'") & "")
            Dim NOMBRECLIENTE As String = funcion.ExecuteScalar("SELECT (RTRIM(APELLIDO) + ' ' + RTRIM(NOMBRE)) FROM PRESTAMOCLIENTE WHERE CODCLIENTE = " & codCliente & "")

            If dFaCompleto Then

                sql = " DECLARE @CODIGO AS NUMERIC(25), @NROOPE AS NUMERIC(25), " & vbCrLf & _
                " @CONDICION INTEGER, " & vbCrLf & _
                " @NUMEROCOMPROBANTE INTEGER, " & vbCrLf & _
                " @NUMORDEN INTEGER, " & vbCrLf & _
                " @EXISTE NUMERIC(18) " & vbCrLf & _
                " SET @CODIGO = (SELECT ISNULL(MAX(CODINGRESO), 0) + 1 FROM PRESTAMOCAJAINGRESOCAB) " & vbCrLf & _
                " SET @NROOPE = (SELECT ISNULL(MAX(NROOPE), 0) + 1 FROM PRESTAMOCAJAINGRESOCAB) " & vbCrLf & _
                " SET @CONDICION = 10 " & vbCrLf & _
                " SET @NUMORDEN = (select ULTIMO + 1 from detpc where codcomprobante=6 and IP= '" & Literal(ip) & "' )" & vbCrLf & _
                " WHILE @CONDICION = 10 " & vbCrLf & _
                "	BEGIN " & vbCrLf & _
                "		SELECT @EXISTE=ISNULL(MAX(CODINGRESO),0) FROM PRESTAMOCAJAINGRESOCAB " & vbCrLf & _
                "       WHERE NUMINGRESO = @NUMORDEN " & vbCrLf & _
                "       AND CODCOMPROBANTE = " & 6 & " " & vbCrLf & _
                "       AND CODEMPRESA =  " & codEmpresa
                sql = sql + " AND ELIMINADO = 0 " & vbCrLf & _
                "		IF @EXISTE = 0 " & vbCrLf & _
                "			BEGIN " & vbCrLf & _
                "				SET @NUMEROCOMPROBANTE = @NUMORDEN " & vbCrLf & _
                "				SET @CONDICION=20 " & vbCrLf & _
                "			END " & vbCrLf & _
                "		ELSE " & vbCrLf & _
                "			BEGIN " & vbCrLf & _
                "				SET @NUMORDEN=@NUMORDEN + 1 " & vbCrLf & _
                "			END " & vbCrLf & _
                "		END " & vbCrLf & _
                " INSERT INTO PRESTAMOCAJAINGRESOCAB(CODINGRESO, CODCOMPROBANTE, NUMINGRESO, CODCLIENTE, CODSUCURSAL, FECHAINGRESO, " & vbCrLf & _
                " FECHAPROCESO, CODMONEDA, COTIZACION1, COTIZACION2, IMPORTE, VUELTOMI, " & vbCrLf & _
                " CODCAJERO, CODCAJA, CODUSUARIO, CODEMPRESA, FECGRA, ELIMINADO, CODASOCIACION, CODSOCIO, NROOPE) " & vbCrLf & _
                " VALUES(@CODIGO, " & 6 & ", @NUMEROCOMPROBANTE, " & codCliente & ", " & vbCrLf & _
                " " & codSucursal & ", '" & Literal(fechaMovimiento) & "', '" & Literal(fechaproceso) & "', " & codmoneda & ", " & vbCrLf & _
                " " & cotizacion1 & ", " & cotizacion2 & ", " & importeFactura.ToString.Replace(",", ".") & ", " & vuelto & ", " & vbCrLf & _
                " " & codCajero & ", " & codCaja & ", " & codUsuario & ", " & codEmpresa & ", GETDATE(), 0, " & vbCrLf & _
                " " & codAsociacion & ", " & codSocio & ", " & NROORDEN & ") " & vbCrLf & _
                " UPDATE DETPC SET ULTIMO =  @NUMEROCOMPROBANTE " & vbCrLf & _
                " WHERE IP = '" & Literal(ip) & "' AND CODEMPRESA = " & codEmpresa & " " & vbCrLf & _
                " AND CODSUCURSAL = " & codSucursal & " AND CODCOMPROBANTE = " & 6 & " " & vbCrLf & _
                " SELECT @CODIGO AS CODIGO, @NUMEROCOMPROBANTE AS NUMERO"

                CmD.CommandText = sql
                dr = CmD.ExecuteReader
                If dr.HasRows Then
                    dr.Read()
                    codIngresoFactura = dr("CODIGO")
                    numeroFactura = dr("NUMERO")
                    dr.Close()
                End If
            End If

            If dReCompleto Then

                Dim sqlCabRecibo As String
                sqlCabRecibo = " DECLARE @CODIGO AS NUMERIC(25), @NROOPE AS NUMERIC(25), " & vbCrLf & _
                " @CONDICION INTEGER, " & vbCrLf & _
                " @NUMEROCOMPROBANTE INTEGER, " & vbCrLf & _
                " @NUMORDEN INTEGER, " & vbCrLf & _
                " @EXISTE NUMERIC(18) " & vbCrLf & _
                " SET @CODIGO = (SELECT ISNULL(MAX(CODINGRESO), 0) + 1 FROM PRESTAMOCAJAINGRESOCAB) " & vbCrLf & _
                " SET @NROOPE = (SELECT ISNULL(MAX(NROOPE), 0) + 1 FROM PRESTAMOCAJAINGRESOCAB) " & vbCrLf & _
                " SET @CONDICION = 10 " & vbCrLf & _
                " SET @NUMORDEN = (select ULTIMO + 1 from detpc where codcomprobante = 1 and IP= '" & Literal(ip) & "' )" & vbCrLf & _
                " WHILE @CONDICION = 10 " & vbCrLf & _
                "	BEGIN " & vbCrLf & _
                "		SELECT @EXISTE=ISNULL(MAX(CODINGRESO),0) FROM PRESTAMOCAJAINGRESOCAB " & vbCrLf & _
                "       WHERE NUMINGRESO = @NUMORDEN " & vbCrLf & _
                "       AND CODCOMPROBANTE = " & 1 & " " & vbCrLf & _
                "       AND CODEMPRESA =  " & codEmpresa
                sqlCabRecibo = sqlCabRecibo + " AND ELIMINADO = 0 " & vbCrLf & _
                "		IF @EXISTE = 0 " & vbCrLf & _
                "			BEGIN " & vbCrLf & _
                "				SET @NUMEROCOMPROBANTE = @NUMORDEN " & vbCrLf & _
                "				SET @CONDICION=20 " & vbCrLf & _
                "			END " & vbCrLf & _
                "		ELSE " & vbCrLf & _
                "			BEGIN " & vbCrLf & _
                "				SET @NUMORDEN=@NUMORDEN + 1 " & vbCrLf & _
                "			END " & vbCrLf & _
                "		END " & vbCrLf & _
                " INSERT INTO PRESTAMOCAJAINGRESOCAB(CODINGRESO, CODCOMPROBANTE, NUMINGRESO, CODCLIENTE, CODSUCURSAL, FECHAINGRESO, " & vbCrLf & _
                " FECHAPROCESO, CODMONEDA, COTIZACION1, COTIZACION2, IMPORTE, VUELTOMI, " & vbCrLf & _
                " CODCAJERO, CODCAJA, CODUSUARIO, CODEMPRESA, FECGRA, ELIMINADO, CODASOCIACION, CODSOCIO, NROOPE) " & vbCrLf & _
                " VALUES(@CODIGO, " & 1 & ", @NUMEROCOMPROBANTE, " & codCliente & ", " & vbCrLf & _
                " " & codSucursal & ", '" & Literal(fechaMovimiento) & "', '" & Literal(fechaproceso) & "', " & codmoneda & ", " & vbCrLf & _
                " " & cotizacion1 & ", " & cotizacion2 & ", " & importeRecibo.ToString.Replace(",", ".") & ", " & vuelto & ", " & vbCrLf & _
                " " & codCajero & ", " & codCaja & ", " & codUsuario & ", " & codEmpresa & ", GETDATE(), 0, " & vbCrLf & _
                " " & codAsociacion & ", " & codSocio & ", " & NROORDEN & ") " & vbCrLf & _
                " UPDATE DETPC SET ULTIMO =  @NUMEROCOMPROBANTE " & vbCrLf & _
                " WHERE IP = '" & Literal(ip) & "' AND CODEMPRESA = " & codEmpresa & " " & vbCrLf & _
                " AND CODSUCURSAL = " & codSucursal & " AND CODCOMPROBANTE = " & 1 & " " & vbCrLf & _
                " SELECT @CODIGO AS CODIGO, @NUMEROCOMPROBANTE AS NUMERO"

                CmD.CommandText = sqlCabRecibo
                dr = CmD.ExecuteReader
                If dr.HasRows Then
                    dr.Read()
                    codIngresoRecibo = dr("CODIGO")
                    numeroRecibo = dr("NUMERO")
                    dr.Close()
                End If
            End If

            If dFaCompleto Then

                sql = ""
                sqlAux = " DECLARE @CODVENTA NUMERIC(18), @CODIGO AS NUMERIC(18) , @CODIGOO AS NUMERIC(18)" + vbCrLf + _
                " SET @CODVENTA = (SELECT ISNULL(MAX(CODVENTA), 0) + 1 FROM PRESTAMOVENTAS) " + vbCrLf + _
                " SET @CODIGOO = (SELECT ISNULL(MAX(CODINGRESO), 0) + 1 FROM PRESTAMOCAJAINGRESODET) " + vbCrLf + _
                " SET @CODIGO = (SELECT ISNULL(MAX(CODPAGOASO), 0) + 1 FROM PAGOASO) " + vbCrLf

                numCajaIngFactura = nroSucursal & ip & numeroFactura.ToString.PadLeft(7, "0")

                sql = " DECLARE @CODUSUARIO 	NUMERIC(9), " + vbCrLf + _
                 " @CODEMPRESA 		    NUMERIC(9), " + vbCrLf + _
                 "/*@CODVENTA              NUMERIC(18),*/ " + vbCrLf + _
                 " @CODCLIENTE            NUMERIC(25) " + vbCrLf + _
                " SET @CODUSUARIO = " & codUsuario & " " + vbCrLf + _
                " SET @CODEMPRESA = " & codEmpresa & " " + vbCrLf + _
                " SET @CODCLIENTE = " & codCliente + vbCrLf
                sql = sql + _
                "/*SET @CODVENTA = (SELECT ISNULL(MAX(CODVENTA), 0) + 1 FROM PRESTAMOVENTAS) */" + vbCrLf + _
                "/*********** INSERTAMOS EN LA TABLA PRESTAMOVENTAS ***********/ " + vbCrLf + _
                " INSERT INTO PRESTAMOVENTAS(CODVENTA, CODMONEDA, CODCOMPROBANTE, CODCLIENTE, " + vbCrLf + _
                " CODSUCURSAL, CODUSUARIO, CODEMPRESA, NUMVENTA, FECHAVENTA, PORCENTAJEDESCUENTO, " + vbCrLf + _
                " TOTALEXENTA, TOTALGRAVADA, TOTALIVA, TOTALDESCUENTO, COTIZACION1, COTIZACION2, " + vbCrLf + _
                " MODALIDADPAGO, FECGRA, ESTADO, TIPOVENTA, DIRENVIO, CODINGRESO) " + vbCrLf + _
                " VALUES(@CODVENTA, " & codmoneda & ", " & 6 & ", @CODCLIENTE, " + vbCrLf + _
                "" & codSucursal & ", @CODUSUARIO, @CODEMPRESA, '" & numCajaIngFactura & "', GETDATE(), 0, " + vbCrLf + _
                " " & importeFactura.ToString.Replace(",", ".") & " , 0 , 0 , 0, " & cotizacion1 & ", " & cotizacion2 & ", " + vbCrLf + _
                " 0, GETDATE(), 0, 2, " & _direnvio & " /* para imprimir las cuotas que afecto la factura*/ , " & codIngresoFactura & ") " & vbCrLf

                Dim NROCUOTAS_ As String = NROORDEN
                NROCUOTA_ = NROCUOTA
                CODEVENTO_ = CODEVENTO
                NUMEVENTO_ = NUMEVENTO

                If NROCUOTAS_ = "NULL" Then
                    NROCUOTAS_ = "0"
                End If

                For i = 0 To dtDetalle.Rows.Count - 1
                    If EsConceptoFactura(dtDetalle.Rows(i)("CODCONCEPTO")) Then
                        importe = dtDetalle.Rows(i)("IMPORTE")
                        importe = importe.Replace(".", "")
                        importe = importe.Replace(",", ".")
                        If dtDetalle.Rows(i)("CODCONCEPTO") = 6 Then
                            sql = sql + " /*DECLARE @CODVENTA  NUMERIC(18), @CODIGO AS NUMERIC(18) " + vbCrLf + _
                            " SET @CODVENTA = (SELECT ISNULL(MAX(CODVENTA), 0) + 1 FROM PRESTAMOVENTAS) " + vbCrLf + _
                            " SET @CODIGO = (SELECT ISNULL(MAX(CODPAGOASO), 0) + 1 FROM PAGOASO)*/ " + vbCrLf + _
                            " INSERT INTO PAGOASO (CODPAGOASO, CODCOMPROBANTE, NUMCOMPROBANTE, FECHAMOVIMIENTO, CODCONCEPTO, " + vbCrLf + _
                            " DESCRIPCION, CODCLIENTE, NROOPE, OBSERVACION, IMPORTE, SEGEVE, NROFACT, NROREC, CODUSUARIO, " + vbCrLf + _
                            " CODEMPRESA, FECGRA, VUELTOMI, COTIZACION1, COTIZACION2, CUOTA, NUMEVENTO, CODPROVEEDOR, LINEA, HASTACUOTA) " + vbCrLf + _
                            " VALUES(@CODIGO, " & 6 & ", " & numeroFactura & ", '" & Literal(fechaMovimiento) & "', " + vbCrLf + _
                            " " & dtDetalle.Rows(i)("CODCONCEPTO") & ", '" & dtDetalle.Rows(i)("CONCEPTO").ToString.Replace("'", "''") & "' , " + vbCrLf + _
                            " " & codCliente & ", '" & NROCUOTAS_ & "', " + vbCrLf + _
                            " '" & dtDetalle.Rows(i)("OBSERVACION").ToString.Replace("'", "''") & "', " & importe & " , " + vbCrLf + _
                            " 0 , 0, 0, " & codUsuario & ", " & codEmpresa & ", GETDATE(), " & vuelto & ", " + vbCrLf + _
                            " " & cotizacion1 & ", " & cotizacion2 & ", 0, 0, NULL, " + vbCrLf + _
                            " (SELECT ISNULL(MAX(LINEA), 0) + 1 + " & a & " FROM PAGOASO WHERE CODPAGOASO = " & codIngresoFactura & "), " & k & ")" + vbCrLf
                            a = a + 1

                            sql = sql + " INSERT INTO PRESTAMOCAJAINGRESODET(CODINGRESODET, " + vbCrLf + _
                            " CODINGRESO, CODCONCEPTO, CODPRESTAMO, " + vbCrLf + _
                            " IMPORTE, OBSERVACION, ELIMINADO, FECGRA, NROCUOTA, CODPROVEEDOR) " + vbCrLf + _
                            " VALUES (" & i + 1 & ", " & codIngresoFactura & ", " + vbCrLf + _
                            " " & dtDetalle.Rows(i)("CODCONCEPTO") & ", " & 0 & ", " + vbCrLf + _
                            " " & importe & ", '" & dtDetalle.Rows(i)("OBSERVACION").ToString.Replace("'", "''") & "', 0, GETDATE(), " & NROCUOTA & ", NULL ) " + vbCrLf

                            sql = sql + "/*********** INSERTAMOS EN LA TABLA PRESTAMOVENTASDETALLE EL MONTO MORATORIO ***********/ " + vbCrLf + _
                            " INSERT INTO PRESTAMOVENTASDETALLE(CODCONCEPTO, CODVENTA, CANTIDADVENTA, PRECIOVENTABRUTO, " + vbCrLf + _
                            " PRECIOVENTANETO, IVA, [DESC], PORCENCOMI, LINEA, OBSERVACION, LINEA2) " + vbCrLf + _
                            " VALUES(" & conceptoCuotaSocial & ", @CODVENTA, 1, " & importe & ", " + vbCrLf + _
                            " " & importe & ", 0 , 0, 0, (SELECT ISNULL(MAX(LINEA), 0) + 1 FROM PRESTAMOVENTASDETALLE WHERE CODVENTA = @CODVENTA), 'CUOTA SOCIAL', " & _
                                "(SELECT ISNULL(MAX(LINEA), 0) + 1 FROM PRESTAMOVENTASDETALLE WHERE CODVENTA = @CODVENTA) ) " + vbCrLf

                            sql = sql + " UPDATE PRESTAMOCLIENTE SET TOTALCUOTASOCIAL = TOTALCUOTASOCIAL + " & importe & " WHERE CODCLIENTE = " & codCliente & " "

                            sql += " SELECT @CODVENTA AS CODVENTA"
                        End If
                    End If
                Next

                sql = sqlAux + sql
                If sql = "" Then
                Else
                    CmD.CommandText = sql
                    CmD.CommandTimeout = 999999
                    dr = CmD.ExecuteReader
                End If
                If dr.HasRows Then
                    dr.Read()
                    codventaFactura = dr("CODVENTA")
                    dr.Close()
                End If
            End If

            If dReCompleto Then

                sqlRecibo = ""
                sqlAux2 = " DECLARE @CODVENTA NUMERIC(18), @CODIGO AS NUMERIC(18) , @CODIGOO AS NUMERIC(18)" + vbCrLf + _
                " SET @CODVENTA = (SELECT ISNULL(MAX(CODVENTA), 0) + 1 FROM PRESTAMOVENTAS) " + vbCrLf + _
                " SET @CODIGOO = (SELECT ISNULL(MAX(CODINGRESO), 0) + 1 FROM PRESTAMOCAJAINGRESODET) " + vbCrLf + _
                " SET @CODIGO = (SELECT ISNULL(MAX(CODPAGOASO), 0) + 1 FROM PAGOASO) " + vbCrLf

                numCajaIngRecibo = nroSucursal & ip & numeroRecibo.ToString.PadLeft(7, "0")

                sqlRecibo = " DECLARE @CODUSUARIO 	NUMERIC(9), " + vbCrLf + _
                 " @CODEMPRESA 		    NUMERIC(9), " + vbCrLf + _
                 "/*@CODVENTA              NUMERIC(18),*/ " + vbCrLf + _
                 " @CODCLIENTE            NUMERIC(25) " + vbCrLf & _
                " SET @CODUSUARIO = " & codUsuario & " " + vbCrLf & _
                " SET @CODEMPRESA = " & codEmpresa & " " + vbCrLf + _
                " SET @CODCLIENTE = " & codCliente + vbCrLf
                sqlRecibo = sqlRecibo + _
                "/*SET @CODVENTA = (SELECT ISNULL(MAX(CODVENTA), 0) + 1 FROM PRESTAMOVENTAS) */" + vbCrLf + _
                "/*********** INSERTAMOS EN LA TABLA PRESTAMOVENTAS ***********/ " + vbCrLf + _
                " INSERT INTO PRESTAMOVENTAS(CODVENTA, CODMONEDA, CODCOMPROBANTE, CODCLIENTE, " + vbCrLf + _
                " CODSUCURSAL, CODUSUARIO, CODEMPRESA, NUMVENTA, FECHAVENTA, PORCENTAJEDESCUENTO, " + vbCrLf + _
                " TOTALEXENTA, TOTALGRAVADA, TOTALIVA, TOTALDESCUENTO, COTIZACION1, COTIZACION2, " + vbCrLf + _
                " MODALIDADPAGO, FECGRA, ESTADO, TIPOVENTA, DIRENVIO, CODINGRESO) " + vbCrLf + _
                " VALUES(@CODVENTA, " & codmoneda & ", " & 1 & ", @CODCLIENTE, " + vbCrLf + _
                "" & codSucursal & ", @CODUSUARIO, @CODEMPRESA, '" & numCajaIngRecibo & "', GETDATE(), 0, " + vbCrLf + _
                " " & importeRecibo.ToString.Replace(",", ".") & " , 0 , 0 , 0, " & cotizacion1 & ", " & cotizacion2 & ", " + vbCrLf + _
                " 0, GETDATE(), 0, 2, " & _direnvio & " /* para imprimir las cuotas que afecto la factura*/ , " & codIngresoRecibo & ") " & vbCrLf

                Dim NROCUOTAS As String = NROORDEN
                NROCUOTA_ = NROCUOTA
                CODEVENTO_ = CODEVENTO
                NUMEVENTO_ = NUMEVENTO

                For i = 0 To dtDetalle.Rows.Count - 1
                    If EsConceptoFactura(dtDetalle.Rows(i)("CODCONCEPTO")) = False Then
                        importe = dtDetalle.Rows(i)("IMPORTE")
                        importe = importe.Replace(".", "")
                        importe = importe.Replace(",", ".")
                        If dtDetalle.Rows(i)("CODCONCEPTO") = 4 Then
                            NROORDEN = dtDetalle.Rows(i)("NROORDEN")
                            NROCUOTA = dtDetalle.Rows(i)("NROCUOTA")
                            CODPROVEEDOR = dtDetalle.Rows(i)("CODPROVEEDOR")
                            NOMBREPROVEEDOR = funcion.ExecuteScalar("SELECT APELLIDO FROM PROVEEDOR WHERE CODPROVEEDOR = " & CODPROVEEDOR & "")

                            HASTANROCUOTA = dtDetalle.Rows(i)("HASTANROCUOTA")
                        Else
                            NROORDEN = 0
                            NROCUOTA = 0
                            NOMBREPROVEEDOR = ""
                            CODPROVEEDOR = "NULL"
                            HASTANROCUOTA = 0
                        End If
                        If dtDetalle.Rows(i)("CODCONCEPTO") = 7 Then
                            'codigo de un evento
                            CODEVENTO = CODEVENTO_
                            NUMEVENTO = NUMEVENTO_
                        Else
                            CODEVENTO = 0
                            NUMEVENTO = 0
                        End If


                        Dim CONCEPTOS As String = dtDetalle.Rows(i)("CONCEPTO")

                        sqlRecibo = sqlRecibo + " /*DECLARE @CODVENTA  NUMERIC(18), @CODIGO AS NUMERIC(18) " + vbCrLf + _
                            " SET @CODVENTA = (SELECT ISNULL(MAX(CODVENTA), 0) + 1 FROM PRESTAMOVENTAS) " + vbCrLf + _
                            " SET @CODIGO = (SELECT ISNULL(MAX(CODPAGOASO), 0) + 1 FROM PAGOASO)*/ " + vbCrLf + _
                            " INSERT INTO PAGOASO (CODPAGOASO, CODCOMPROBANTE, NUMCOMPROBANTE, FECHAMOVIMIENTO, CODCONCEPTO, " + vbCrLf + _
                            " DESCRIPCION, CODCLIENTE, NROOPE, OBSERVACION, IMPORTE, SEGEVE, NROFACT, NROREC, CODUSUARIO, " + vbCrLf + _
                            " CODEMPRESA, FECGRA, VUELTOMI, COTIZACION1, COTIZACION2, CUOTA, NUMEVENTO, CODPROVEEDOR, LINEA, HASTACUOTA) " + vbCrLf + _
                            " VALUES(@CODIGO, " & 1 & ", " & numeroRecibo & ", '" & Literal(fechaMovimiento) & "', " + vbCrLf + _
                            " " & dtDetalle.Rows(i)("CODCONCEPTO") & ", '" & dtDetalle.Rows(i)("CONCEPTO").ToString.Replace("'", "''") & "' , " + vbCrLf + _
                            " " & codCliente & ", " & NROORDEN & ", " + vbCrLf + _
                            " '" & dtDetalle.Rows(i)("OBSERVACION").ToString.Replace("'", "''") & "', " & importe & " , " + vbCrLf + _
                            " " & CODEVENTO & ", 0, 0, " & codUsuario & ", " & codEmpresa & ", GETDATE(), " & vuelto & ", " + vbCrLf + _
                            " " & cotizacion1 & ", " & cotizacion2 & ", " & NROCUOTA & "," & NUMEVENTO & ", " & CODPROVEEDOR & ", " + vbCrLf + _
                            " (SELECT ISNULL(MAX(LINEA), 0) + 1 + " & c & " FROM PAGOASO WHERE CODPAGOASO = " & codIngresoRecibo & "), " & HASTANROCUOTA & ")" + vbCrLf
                        c = c + 1

                        ' The balance updates that the two Cobro functions build in sql go with the receipt.
                        sql = ""
                        If funcion.Validar_Tabla("CODCONCEPTO", "PRESTAMOCAJACONCEPTO", "CODCONCEPTO", Val(dtDetalle.Rows(i)("codconcepto")), codEmpresa) = 4 Then
                            CobroOrdenDeCompra(codCliente, CobroOrdenCompra, NROORDEN, NROCUOTA, HASTANROCUOTA)
                        End If

                        If funcion.Validar_Tabla("CODCONCEPTO", "PRESTAMOCAJACONCEPTO", "CODCONCEPTO", Val(dtDetalle.Rows(i)("codconcepto")), codEmpresa) = 7 Then
                            CobroEventoSocial(codCliente, CODEVENTO, CobroEvento, NUMEVENTO)
                        End If
                        sqlRecibo = sqlRecibo + sql

                        sqlRecibo = sqlRecibo + " INSERT INTO PRESTAMOCAJAINGRESODET(CODINGRESODET, " + vbCrLf + _
                        " CODINGRESO, CODCONCEPTO, CODPRESTAMO, " + vbCrLf + _
                        " IMPORTE, OBSERVACION, ELIMINADO, FECGRA, NROCUOTA, CODPROVEEDOR) " + vbCrLf + _
                        " VALUES (" & i + 1 & ", " & codIngresoRecibo & ", " + vbCrLf + _
                        " " & dtDetalle.Rows(i)("CODCONCEPTO") & ", " & 0 & ", " + vbCrLf + _
                        " " & importe & ", '" & dtDetalle.Rows(i)("OBSERVACION").ToString.Replace("'", "''") & "', 0, GETDATE(), " & NROCUOTA & ", " & CODPROVEEDOR & " ) " + vbCrLf
                        'este concepto 4 es el de orden de compra
                        If dtDetalle.Rows(i)("CODCONCEPTO") = 4 Then

                            sqlRecibo = sqlRecibo + "/*********** INSERTAMOS EN LA TABLA PRESTAMOVENTASDETALLE EL MONTO CAPITAL ***********/ " + vbCrLf + _
                                " INSERT INTO PRESTAMOVENTASDETALLE(CODCONCEPTO, CODVENTA, CANTIDADVENTA, PRECIOVENTABRUTO, " + vbCrLf + _
                                " PRECIOVENTANETO, IVA, [DESC], PORCENCOMI, LINEA, OBSERVACION, LINEA2) " + vbCrLf + _
                                " VALUES(" & conceptoOrdenCompra & ", @CODVENTA, 1, " & importe & ", " + vbCrLf + _
                                " " & importe & ", 0 , 0, 0, (SELECT ISNULL(MAX(LINEA), 0) + 1 FROM PRESTAMOVENTASDETALLE WHERE CODVENTA = @CODVENTA), " + vbCrLf + _
                                " 'O.C.  Desde Cuota " & NROCUOTA & " Hasta Cuota " & HASTANROCUOTA & "/" & CANTCUOTAS & " " & NROORDEN & " " & Replace(NOMBREPROVEEDOR, "'", "''") & "', " & _
                                    "(SELECT ISNULL(MAX(LINEA), 0) + 1 FROM PRESTAMOVENTASDETALLE WHERE CODVENTA = @CODVENTA)) " + vbCrLf


                            For K_ = NROCUOTA To HASTANROCUOTA
                                If NROCUOTA <> HASTANROCUOTA Then
                                    sqlRecibo = sqlRecibo + "/*********** INSERTAMOS EN LA TABLA ORDENUTILIZADAPAGO EL MONTO CAPITAL ***********/ " + vbCrLf + _
                                     " INSERT INTO ORDENUTILIZADAPAGO (CODCOMPROBANTE, NUMEROCOMPROBANTE, CODCLIENTE, NROORDEN, " + vbCrLf + _
                                    " CODPROVEEDOR, IMPORTECUOTA,SALDOCUOTA, CUOTA, FECHAPAGO, CODUSUARIO, CODEMPRESA, FECGRA) " + vbCrLf + _
                                                    " VALUES(" & 1 & ", " & codIngresoRecibo & ", " & codCliente & ", " & NROORDEN & ", " + vbCrLf + _
                                                    " " & CODPROVEEDOR & ", " & (importe) & ", " & SALDO_ORDEN & ", " & NROCUOTA & ", GETDATE(), " & codUsuario & ", " + _
                                                    "" & codEmpresa & ", GETDATE()  )"
                                End If
                                If NROCUOTA <> HASTANROCUOTA Then
                                    NROCUOTA = NROCUOTA + 1
                                End If
                            Next

                            sqlRecibo = sqlRecibo + "/*********** INSERTAMOS EN LA TABLA ORDENUTILIZADAPAGO EL MONTO CAPITAL ***********/ " + vbCrLf + _
                                    " INSERT INTO ORDENUTILIZADAPAGO (CODCOMPROBANTE, NUMEROCOMPROBANTE, CODCLIENTE, NROORDEN, " + vbCrLf + _
                                    " CODPROVEEDOR, IMPORTECUOTA,SALDOCUOTA, CUOTA, FECHAPAGO, CODUSUARIO, CODEMPRESA, FECGRA) " + vbCrLf + _
                                    " VALUES(" & 1 & ", " & codIngresoRecibo & ", " & codCliente & ", " & NROORDEN & ", " + vbCrLf + _
                                    " " & CODPROVEEDOR & ", " & (importe) & ", " & SALDO_ORDEN & ", " & NROCUOTA & ", GETDATE(), " & codUsuario & ", " + _
                                    "" & codEmpresa & ", GETDATE()  )"

                        End If

                        If dtDetalle.Rows(i)("CODCONCEPTO") = 5 Then

                            sqlRecibo = sqlRecibo + "/*********** INSERTAMOS EN LA TABLA PRESTAMOVENTASDETALLE EL MONTO INTERES ***********/ " + vbCrLf + _
                                " INSERT INTO PRESTAMOVENTASDETALLE(CODCONCEPTO, CODVENTA, CANTIDADVENTA, PRECIOVENTABRUTO, " + vbCrLf + _
                                " PRECIOVENTANETO, IVA, [DESC], PORCENCOMI, LINEA, OBSERVACION, LINEA2) " + vbCrLf + _
                                " VALUES(" & conceptoSeguroMedico & ", @CODVENTA, 1, " & importe & ", " + vbCrLf + _
                                " " & importe & ", 0, 0, 0, (SELECT ISNULL(MAX(LINEA), 0) + 1 + " & n & " FROM PRESTAMOVENTASDETALLE WHERE " + _
                                "CODVENTA = @CODVENTA), '" & Now.Year & dtDetalle.Rows(i)("OBSERVACION").ToString.Replace("'", "''") & "', (SELECT ISNULL(MAX(LINEA), 0) + 1 FROM PRESTAMOVENTASDETALLE WHERE CODVENTA = @CODVENTA) ) " + vbCrLf
                            n = n + 1

                        End If

                        If dtDetalle.Rows(i)("CODCONCEPTO") = 7 Then
                            sqlRecibo = sqlRecibo + "/*********** INSERTAMOS EN LA TABLA PRESTAMOVENTASDETALLE EL MONTO INTERES ***********/ " + vbCrLf + _
                                " INSERT INTO PRESTAMOVENTASDETALLE(CODCONCEPTO, CODVENTA, CANTIDADVENTA, PRECIOVENTABRUTO, " + vbCrLf + _
                                " PRECIOVENTANETO, IVA, [DESC], PORCENCOMI, LINEA, OBSERVACION, LINEA2) " + vbCrLf + _
                                " VALUES(" & conceptoEventoSocial & ", @CODVENTA, 1, " & importe & ", " + vbCrLf + _
                                " " & importe & ", 0 , 0, 0, (SELECT ISNULL(MAX(LINEA), 0) + 1 + " & j & " FROM PRESTAMOVENTASDETALLE WHERE CODVENTA = @CODVENTA), '" & Now.Year & Replace(DESEVENTO, "'", "''") & "', " + _
                                    "(SELECT ISNULL(MAX(LINEA), 0) + 1 FROM PRESTAMOVENTASDETALLE WHERE CODVENTA = @CODVENTA)) " + vbCrLf
                            j = j + 1
                        End If
                    End If
                Next
                sqlRecibo = sqlAux2 + sqlRecibo
                If sqlRecibo = "" Then
                Else
                    CmD.CommandText = sqlRecibo
                    CmD.CommandTimeout = 999999
                    CmD.ExecuteNonQuery()
                End If

            End If

            If ingresoDobleFacturaRecibo Then
                Me.InsertarFormaCobroDobleIngreso(codIngresoFactura, codIngresoRecibo, importeFactura, importeRecibo, dtFormaCobro, dtCheque, codCliente, fechaMovimiento, codEstadoCheque, codUsuario, codEmpresa, CmD)
            ElseIf dFaCompleto Then
                Me.InsertarFormaCobroSeparada(codIngresoFactura, importeFactura, dtFormaCobro, dtCheque, codCliente, fechaMovimiento, codEstadoCheque, codUsuario, codEmpresa, CmD)
            ElseIf dReCompleto Then
                Me.InsertarFormaCobroSeparada(codIngresoRecibo, importeRecibo, dtFormaCobro, dtCheque, codCliente, fechaMovimiento, codEstadoCheque, codUsuario, codEmpresa, CmD)
            End If

            auditoria.InsertarMovimiento("Ingresos", funcion.Descripcion_Tabla("DESSUCURSAL", "SUCURSAL", "CODSUCURSAL", codSucursal, codEmpresa), funcion.Descripcion_Tabla("DESCOMPROBANTE", "TIPOCOMPROBANTE", "CODCOMPROBANTE", codComprobante, codEmpresa), numero & " Cliente = " & NOMBRECLIENTE, funcion.Descripcion_Tabla("DESMONEDA", "MONEDA", "CODMONEDA", codmoneda, codEmpresa), cotizacion1, cotizacion2, fechaMovimiento, "", "", "Importe = " & importeTotal & " Vuelto = " & vuelto, "", 1, 0, 0, codUsuario, codEmpresa, CmD)

            myTrans.Commit()
            Insertar = True
        Catch ex As Exception
            Try
                myTrans.Rollback("InsertarIngreso")
            Catch ex2 As Exception
                If Not myTrans.Connection Is Nothing Then
                    Return False
                End If
            End Try
            MsgBox(ex.ToString)
            Insertar = False
        Finally
            CmD.Parameters.Clear()
            ser.Cerrar(sqlc)
        End Try
    End Function

    Private Sub InsertarFormaCobroSeparada(ByVal codIngresoDestino As Long, ByVal importeDestino As Decimal, ByVal dtFormaCobro As DataTable, ByVal dtCheque As DataTable, ByVal codCliente As String, ByVal fechaMovimiento As String, ByVal codEstadoCheque As Long, ByVal codUsuario As Long, ByVal codEmpresa As Long, ByVal cmd As SqlCommand)
        Dim cotizacion1, cotizacion2 As String
        Dim l As Integer
        Dim pagado As Decimal = 0
        Dim comando As String = ""

        If dtCheque.Rows.Count > 0 Then
            comando = comando + " DECLARE @CODIGO AS NUMERIC(18) " + vbCrLf
        End If

        For i = 0 To dtFormaCobro.Rows.Count - 1
            cotizacion1 = dtFormaCobro.Rows(i)("COTIZACION1").ToString.Replace(".", "").Replace(",", ".")
            cotizacion2 = dtFormaCobro.Rows(i)("COTIZACION2").ToString.Replace(".", "").Replace(",", ".")
            l = i + 1
            ' Each line keeps its own amount; the change comes off the last one.
            Dim importeLinea As Decimal = If(i = dtFormaCobro.Rows.Count - 1, importeDestino - pagado, CDec(dtFormaCobro.Rows(i)("IMPORTE")))
            pagado += importeLinea
            comando = comando & " INSERT INTO PRESTAMOCAJAINGFORCOB(CODINGRESO, CODDETFORCOBRO, " + vbCrLf + _
            " CODFORCOBRO, CODMONEDA, COTIZACION1, COTIZACION2, IMPORTE, FECGRA, ELIMINADO)" + vbCrLf + _
            " VALUES(" & codIngresoDestino & ", " & l & ", " & dtFormaCobro.Rows(i)("CODFORCOBRO") & ", " + vbCrLf + _
            " " & dtFormaCobro.Rows(i)("CODMONEDA") & ", " & cotizacion1 & ", " & cotizacion2 & ", " + vbCrLf + _
            " " & importeLinea.ToString.Replace(",", ".") & ", GETDATE(), 0) " + vbCrLf

            For j = 0 To dtCheque.Rows.Count - 1
                If dtFormaCobro.Rows(i)("LINEACOBRO") = dtCheque.Rows(j)("LINEACOBRO") Then
                    comando = comando & " SET @CODIGO = (SELECT ISNULL(MAX(CODCHEQUE), 0) + 1 FROM PRESTAMOCAJAINGCHEQUE) " + vbCrLf + _
                      " INSERT INTO PRESTAMOCAJAINGCHEQUE(CODCHEQUE, CODINGRESO, CODDETFORCOB, CODMONEDA, COTIZACION1, COTIZACION2, " + vbCrLf + _
                      " IMPORTE, CODCLIENTE, FECHAINGRESO, FECHAVENCIMIENTO, LIBRADOR, CODBANCO, NUMCHEQUE, CODESTADO, TESORERIA, " + vbCrLf + _
                      " CODUSUARIO, CODEMPRESA, ELIMINADO, FECGRA) " + vbCrLf + _
                      " VALUES(@CODIGO, " & codIngresoDestino & ", " & l & ", " & dtFormaCobro.Rows(i)("CODMONEDA") & ", " + vbCrLf + _
                      " " & cotizacion1 & ", " & cotizacion2 & ", " & importeLinea.ToString.Replace(",", ".") & ", " & codCliente & ", '" & Literal(fechaMovimiento) & "', " + vbCrLf + _
                      " '" & Literal(dtCheque.Rows(j)("VENCIMIENTO")) & "', '" & dtCheque.Rows(j)("LIBRADOR").ToString.Replace("'", "''") & "', " & dtCheque.Rows(j)("CODBANCO") & ", " + vbCrLf + _
                      " '" & dtCheque.Rows(j)("NUMCHEQUE").ToString.Replace("'", "''") & "', " & codEstadoCheque & ", 0, " & codUsuario & ", " & codEmpresa & ", 0, GETDATE()) " + vbCrLf

                    Exit For
                End If
            Next
        Next
        If Not comando = "" Then
            cmd.CommandText = comando
            cmd.ExecuteNonQuery()
        End If
    End Sub

    Private Sub InsertarFormaCobroDobleIngreso(ByVal codIngresoFactura As Long, ByVal codIngresoRecibo As Long, ByVal importeFactura As Decimal, ByVal importeRecibo As Decimal, ByVal dtFormaCobro As DataTable, ByVal dtCheque As DataTable, ByVal codCliente As String, ByVal fechaMovimiento As String, ByVal codEstadoCheque As Long, ByVal codUsuario As Long, ByVal codEmpresa As Long, ByVal cmd As SqlCommand)
        Dim cotizacion1, cotizacion2, importeTotalIngreso As String
        Dim importeFactTotalTmp, importeRecibTotalTmp, importeTotalFormaCobro, importeFactForCobTmp, importeRecibForCobTmp As Decimal
        Dim l As Integer
        Dim comando As String = ""
        Dim importeTotalRecibo As Decimal

        importeTotalRecibo = importeFactura + importeRecibo

        If importeTotalRecibo <= 0 Then
            Exit Sub
        End If

        If dtCheque.Rows.Count > 0 Then
            comando = comando + " DECLARE @CODIGO AS NUMERIC(18) " + vbCrLf
        End If

        importeFactTotalTmp = 0
        importeRecibTotalTmp = 0

        For i = 0 To dtFormaCobro.Rows.Count - 1
            cotizacion1 = dtFormaCobro.Rows(i)("COTIZACION1").ToString.Replace(".", "").Replace(",", ".")
            cotizacion2 = dtFormaCobro.Rows(i)("COTIZACION2").ToString.Replace(".", "").Replace(",", ".")
            importeTotalFormaCobro = dtFormaCobro.Rows(i)("IMPORTE")
            l = i + 1
            If i = dtFormaCobro.Rows.Count - 1 Then
                importeFactForCobTmp = importeFactura - importeFactTotalTmp
                importeRecibForCobTmp = importeRecibo - importeRecibTotalTmp
            Else
                importeFactForCobTmp = Math.Round((importeTotalFormaCobro * importeFactura) / importeTotalRecibo, 0)
                importeRecibForCobTmp = importeTotalFormaCobro - importeFactForCobTmp
                importeFactTotalTmp = importeFactTotalTmp + importeFactForCobTmp
                importeRecibTotalTmp = importeRecibTotalTmp + importeRecibForCobTmp
            End If

            If importeFactForCobTmp > 0 Then
                comando = comando & " INSERT INTO PRESTAMOCAJAINGFORCOB(CODINGRESO, CODDETFORCOBRO, " + vbCrLf + _
                " CODFORCOBRO, CODMONEDA, COTIZACION1, COTIZACION2, IMPORTE, FECGRA, ELIMINADO) " + vbCrLf + _
                " VALUES(" & codIngresoFactura & ", " & l & ", " & dtFormaCobro.Rows(i)("CODFORCOBRO") & ", " + vbCrLf + _
                " " & dtFormaCobro.Rows(i)("CODMONEDA") & ", " & cotizacion1 & ", " & cotizacion2 & ", " + vbCrLf + _
                " " & importeFactForCobTmp.ToString.Replace(",", ".") & ", GETDATE(), 0) " + vbCrLf

                For j = 0 To dtCheque.Rows.Count - 1
                    If dtFormaCobro.Rows(i)("LINEACOBRO") = dtCheque.Rows(j)("LINEACOBRO") Then
                        comando = comando & " SET @CODIGO = (SELECT ISNULL(MAX(CODCHEQUE), 0) + 1 FROM PRESTAMOCAJAINGCHEQUE) " + vbCrLf + _
                          " INSERT INTO PRESTAMOCAJAINGCHEQUE(CODCHEQUE, CODINGRESO, CODDETFORCOB, CODMONEDA, COTIZACION1, COTIZACION2, " + vbCrLf + _
                          " IMPORTE, CODCLIENTE, FECHAINGRESO, FECHAVENCIMIENTO, LIBRADOR, CODBANCO, NUMCHEQUE, CODESTADO, TESORERIA, " + vbCrLf + _
                          " CODUSUARIO, CODEMPRESA, ELIMINADO, FECGRA) " + vbCrLf + _
                          " VALUES(@CODIGO, " & codIngresoFactura & ", " & l & ", " & dtFormaCobro.Rows(i)("CODMONEDA") & ", " + vbCrLf + _
                          " " & cotizacion1 & ", " & cotizacion2 & ", " & importeFactForCobTmp.ToString.Replace(",", ".") & ", " & codCliente & ", '" & Literal(fechaMovimiento) & "', " + vbCrLf + _
                          " '" & Literal(dtCheque.Rows(j)("VENCIMIENTO")) & "', '" & dtCheque.Rows(j)("LIBRADOR").ToString.Replace("'", "''") & "', " & dtCheque.Rows(j)("CODBANCO") & ", " + vbCrLf + _
                          " '" & dtCheque.Rows(j)("NUMCHEQUE").ToString.Replace("'", "''") & "', " & codEstadoCheque & ", 0, " & codUsuario & ", " & codEmpresa & ", 0, GETDATE()) " + vbCrLf

                        Exit For
                    End If
                Next
            End If

            If importeRecibForCobTmp > 0 Then
                comando = comando & " INSERT INTO PRESTAMOCAJAINGFORCOB(CODINGRESO, CODDETFORCOBRO, " + vbCrLf + _
                " CODFORCOBRO, CODMONEDA, COTIZACION1, COTIZACION2, IMPORTE, FECGRA, ELIMINADO) " + vbCrLf + _
                " VALUES(" & codIngresoRecibo & ", " & l & ", " & dtFormaCobro.Rows(i)("CODFORCOBRO") & ", " + vbCrLf + _
                " " & dtFormaCobro.Rows(i)("CODMONEDA") & ", " & cotizacion1 & ", " & cotizacion2 & ", " + vbCrLf + _
                " " & importeRecibForCobTmp.ToString.Replace(",", ".") & ", GETDATE(), 0) " + vbCrLf

                For j = 0 To dtCheque.Rows.Count - 1
                    If dtFormaCobro.Rows(i)("LINEACOBRO") = dtCheque.Rows(j)("LINEACOBRO") Then
                        comando = comando & " SET @CODIGO = (SELECT ISNULL(MAX(CODCHEQUE), 0) + 1 FROM PRESTAMOCAJAINGCHEQUE) " + vbCrLf + _
                          " INSERT INTO PRESTAMOCAJAINGCHEQUE(CODCHEQUE, CODINGRESO, CODDETFORCOB, CODMONEDA, COTIZACION1, COTIZACION2, " + vbCrLf + _
                          " IMPORTE, CODCLIENTE, FECHAINGRESO, FECHAVENCIMIENTO, LIBRADOR, CODBANCO, NUMCHEQUE, CODESTADO, TESORERIA, " + vbCrLf + _
                          " CODUSUARIO, CODEMPRESA, ELIMINADO, FECGRA) " + vbCrLf + _
                          " VALUES(@CODIGO, " & codIngresoRecibo & ", " & l & ", " & dtFormaCobro.Rows(i)("CODMONEDA") & ", " + vbCrLf + _
                          " " & cotizacion1 & ", " & cotizacion2 & ", " & importeRecibForCobTmp.ToString.Replace(",", ".") & ", " & codCliente & ", '" & Literal(fechaMovimiento) & "', " + vbCrLf + _
                          " '" & Literal(dtCheque.Rows(j)("VENCIMIENTO")) & "', '" & dtCheque.Rows(j)("LIBRADOR").ToString.Replace("'", "''") & "', " & dtCheque.Rows(j)("CODBANCO") & ", " + vbCrLf + _
                          " '" & dtCheque.Rows(j)("NUMCHEQUE").ToString.Replace("'", "''") & "', " & codEstadoCheque & ", 0, " & codUsuario & ", " & codEmpresa & ", 0, GETDATE()) " + vbCrLf

                        Exit For
                    End If
                Next
            End If
        Next
        If Not comando = "" Then
            cmd.CommandText = comando
            cmd.ExecuteNonQuery()
        End If
    End Sub

    Public Function Modificar(ByVal codIngreso As Long, ByVal codSucursal As Long, ByVal codCaja As Long, ByVal codCajero As Long, ByVal codComprobante As Long, ByVal codCliente As String, ByVal numero As String, ByVal fechaMovimiento As String, ByVal fechaproceso As String, ByVal codmoneda As Long, ByVal cotizacion1 As String, ByVal cotizacion2 As String, ByVal importe As String, ByVal vuelto As String, ByVal canDecimales As Integer, ByVal dtDetalle As DataTable, ByVal dtFormaCobro As DataTable, ByVal dtPrestamo As DataTable, ByVal dtCheque As DataTable, ByVal codUsuario As Long, ByVal codEmpresa As Long, ByVal ip As String, ByVal codAsociacion As String, ByVal codSocio As String) As Boolean
        If codCliente = 0 Then
            codCliente = "NULL"
        End If

        If codAsociacion = 0 Then
            codAsociacion = "NULL"
        End If

        If codSocio = 0 Then
            codSocio = "NULL"
        End If

        ser.Abrir(sqlc)
        myTrans = sqlc.BeginTransaction(IsolationLevel.ReadCommitted, "ModificarIngreso")
        CmD.Connection = sqlc
        CmD.Transaction = myTrans

        Try

            sql = ""
            sql = " UPDATE PRESTAMOCAJAINGRESOCAB SET CODASOCIACION = " & codAsociacion & ", " + vbCrLf + _
            " CODSOCIO = " & codSocio & ", FECGRA = GETDATE() " + vbCrLf + _
            " WHERE CODINGRESO = " & codIngreso & " " + vbCrLf + _
            " AND ELIMINADO = 0 "

            CmD.CommandText = sql
            CmD.ExecuteNonQuery()

            auditoria.InsertarMovimiento("Ingresos", funcion.Descripcion_Tabla("DESSUCURSAL", "SUCURSAL", "CODSUCURSAL", codSucursal, codEmpresa), funcion.Descripcion_Tabla("DESCOMPROBANTE", "TIPOCOMPROBANTE", "CODCOMPROBANTE", codComprobante, codEmpresa), numero & " Cliente  = " & funcion.Descripcion_Tabla("RTRIM(APELLIDO) + ' ' + RTRIM(NOMBRE)", "PRESTAMOCLIENTE", "CODCLIENTE", codCliente, codEmpresa), funcion.Descripcion_Tabla("DESMONEDA", "MONEDA", "CODMONEDA", codmoneda, codEmpresa), cotizacion1, cotizacion2, fechaMovimiento, "", "", "Importe = " & importe & " Vuelto = " & vuelto, "Detalle = " & dtDetalle.Rows.Count & " Det. Forma Cobro = " & dtFormaCobro.Rows.Count & " Préstamos = " & dtPrestamo.Rows.Count & " Cheques " & dtCheque.Rows.Count, 0, 1, 0, codUsuario, codEmpresa, CmD)

            myTrans.Commit()
            Modificar = True
        Catch ex As Exception
            MsgBox(ex.ToString)
            Try
                myTrans.Rollback("ModificarIngreso")
            Catch ex2 As Exception
                If Not myTrans.Connection Is Nothing Then
                    Return False
                End If
            End Try
            Modificar = False
        Finally
            CmD.Parameters.Clear()
            ser.Cerrar(sqlc)
        End Try
    End Function

    Public Function Eliminar(ByVal codIngreso As Long, ByVal numIngreso As String, ByVal fechaIngreso As String, ByVal codCaja As Long, ByVal codCajero As Long, ByVal codComprobante As Long, ByVal codCliente As Long, ByVal codMoneda As Long, ByVal cotizacion1 As String, ByVal cotizacion2 As String, ByVal importe As String, ByVal vuelto As String, ByVal CodSucursal As Long, ByVal codUsuario As Long, ByVal codEmpresa As Long, ByVal NROORDEN As String, ByVal CODEVENTO As String, ByVal CUOTA As Integer, ByVal NUMEROEVENTO As String, ByVal HASTANROCUOTA As Integer) As Boolean

        ser.Abrir(sqlc)
        myTrans = sqlc.BeginTransaction(IsolationLevel.ReadCommitted, "EliminarIngreso")
        CmD.Connection = sqlc
        CmD.Transaction = myTrans

        Try
            Dim NOMBRECLIENTE As String = funcion.ExecuteScalar("SELECT (RTRIM(APELLIDO) + ' ' + RTRIM(NOMBRE)) FROM PRESTAMOCLIENTE WHERE CODCLIENTE = " & codCliente & "")

            sql = ""

            sql = "" & _
            " DELETE PAGOASO WHERE CODCLIENTE = " & codCliente & " AND CODCOMPROBANTE = " & codComprobante & " AND  NUMCOMPROBANTE = @NUMINGRESO " + vbCrLf + _
            " /*DELETE PRESTAMOCAJAINGRESODET WHERE CODINGRESO = " & codIngreso & " */ " + vbCrLf + _
            " DELETE PRESTAMOCAJAINGRESODET WHERE CODINGRESO IN (SELECT CODINGRESO " + vbCrLf + _
            "                                                    FROM PRESTAMOCAJAINGRESOCAB " + vbCrLf + _
            "                                                    WHERE CODCOMPROBANTE = " & codComprobante & " AND CODINGRESO = " & codIngreso & " )" + vbCrLf + _
            " DELETE FROM PRESTAMOVENTASDETALLE WHERE CODVENTA IN (SELECT CODVENTA " + vbCrLf + _
            "                                                      FROM PRESTAMOVENTAS " + vbCrLf + _
            "                                                      WHERE CODCOMPROBANTE = " & codComprobante & " AND CODINGRESO = " & codIngreso & ") " + vbCrLf + _
            " DELETE FROM PRESTAMOVENTAS WHERE CODCOMPROBANTE = " & codComprobante & " AND CODINGRESO = " & codIngreso & " " + vbCrLf + _
            " DELETE PRESTAMOCAJAINGRESOCAB WHERE CODCOMPROBANTE = " & codComprobante & " AND CODINGRESO  = " & codIngreso & " " + vbCrLf + _
            " DELETE PRESTAMOCAJAINGCHEQUE WHERE CODINGRESO = " & codIngreso & " AND TESORERIA IN (0, 1)  " + vbCrLf + _
            " DELETE PRESTAMOCAJAINGFORCOB WHERE CODINGRESO = " & codIngreso & " "

            CmD.Parameters.Clear()
            CmD.Parameters.Add(New SqlParameter("@NUMINGRESO", numIngreso))
            CmD.CommandText = sql
            CmD.ExecuteNonQuery()
            CmD.Parameters.Clear()

            For i = 0 To dtDetalle.Rows.Count - 1

                NROORDEN = dtDetalle.Rows(i)("NROORDEN")
                CUOTA = dtDetalle.Rows(i)("NROCUOTA")
                HASTANROCUOTA = dtDetalle.Rows(i)("HASTANROCUOTA")

                sql = ""

                If dtDetalle.Rows(i)("CODCONCEPTO") = 4 Then
                    sql = sql & " update ORDENUTILIZADADET " & _
                            "set SALDOCUOTA = IMPORTECUOTA, FECHAPAGO = NULL " & _
                            "where CODCLIENTE = " & codCliente & "  AND NROORDEN = @NROORDEN" & _
                            " /*and CAST(FECHAPAGO AS DATE) = @FECHAINGRESO*/ AND CUOTA BETWEEN " & CUOTA & " AND " & Math.Max(CUOTA, HASTANROCUOTA) & _
                            " DELETE ORDENUTILIZADAPAGO WHERE CODCOMPROBANTE = " & codComprobante & " AND CODCLIENTE = " & codCliente & _
                            "  AND NROORDEN = @NROORDEN AND CUOTA BETWEEN " & CUOTA & " AND " & Math.Max(CUOTA, HASTANROCUOTA) & " "

                End If

                If sql = "" Then
                Else
                    CmD.Parameters.Clear()
                    CmD.Parameters.Add(New SqlParameter("@NROORDEN", NROORDEN))
                    CmD.CommandText = sql
                    CmD.ExecuteNonQuery()
                    CmD.Parameters.Clear()
                End If
            Next

            auditoria.InsertarMovimiento("Ingresos", funcion.Descripcion_Tabla("DESSUCURSAL", "SUCURSAL", "CODSUCURSAL", CodSucursal, codEmpresa), funcion.Descripcion_Tabla("DESCOMPROBANTE", "TIPOCOMPROBANTE", "CODCOMPROBANTE", codComprobante, codEmpresa), numIngreso & " Cliente = " & NOMBRECLIENTE, funcion.Descripcion_Tabla("DESMONEDA", "MONEDA", "CODMONEDA", codMoneda, codEmpresa), cotizacion1, cotizacion2, fechaIngreso, "", "", "Importe = " & importe & " Vuelto = " & vuelto, "Detalle = " & dtDetalle.Rows.Count & " Det. Forma Cobro = " & dtFormaCobro.Rows.Count & " Préstamos = " & dtPrestamo.Rows.Count & " Cheques " & dtCheque.Rows.Count, 0, 0, 1, codUsuario, codEmpresa, CmD)


            myTrans.Commit()
            Eliminar = True
        Catch ex As Exception
            MsgBox(ex.ToString)
            Try
                myTrans.Rollback("EliminarIngreso")
            Catch ex2 As Exception
                If Not myTrans.Connection Is Nothing Then
                    Return False
                End If
            End Try
            MsgBox(ex.ToString)
            Eliminar = False
        Finally
            CmD.Parameters.Clear()
            ser.Cerrar(sqlc)
        End Try
    End Function

    Public Function DsImporte_Cuota(ByVal codCliente As Long)
        dtImporte_cuota.Rows.Clear()
        ser.Abrir(sqlc)
        sql = ""
        sql = " select (ISNULL(saldo, 0)) as Saldo from APORTE where CODCLIENTE = " & codCliente & " and fechamovimiento <= GETDATE() AND Saldo > 0 "
        Try
            CmD.Connection = sqlc
            CmD.CommandText = sql

            da = New SqlDataAdapter(CmD)
            da.Fill(dtImporte_cuota)
        Catch ex As Exception

        Finally
            ser.Cerrar(sqlc)
        End Try
        Return dtImporte_cuota
    End Function

    Public Function DsRecorrerCodigo(ByVal caja As Long, ByVal cajero As Long, ByVal usuNivel As Long, ByVal CodEmpresa As Long) As DataTable
        dtCodigo.Rows.Clear()
        ser.Abrir(sqlc)
        sql = ""

        If usuNivel = 1 Then
            sql = "SELECT DISTINCT PC.CODINGRESO FROM PRESTAMOCAJAINGRESOCAB PC INNER JOIN PRESTAMOCAJAINGRESODET PD ON PC.CODINGRESO = PD.CODINGRESO WHERE  PD.CODCONCEPTO IN (4, 5, 6, 7) AND PC.ELIMINADO = 0 AND CODCAJA = " & caja & " AND CODEMPRESA = " & CodEmpresa & " ORDER BY CODINGRESO "
        Else
            sql = "SELECT DISTINCT PC.CODINGRESO FROM PRESTAMOCAJAINGRESOCAB PC INNER JOIN PRESTAMOCAJAINGRESODET PD ON PC.CODINGRESO = PD.CODINGRESO WHERE PD.CODCONCEPTO IN (4, 5, 6, 7) AND PC.ELIMINADO = 0 AND CODCAJA = " & caja & _
                  " AND CODCAJERO = " & cajero & " AND CODEMPRESA = " & CodEmpresa & " ORDER BY CODINGRESO "
        End If

        Try
            CmD.Connection = sqlc
            CmD.CommandText = sql
            da = New SqlDataAdapter(CmD)
            da.Fill(dtCodigo)
        Catch ex As Exception

        Finally
            ser.Cerrar(sqlc)
        End Try
        Return dtCodigo
    End Function

    Public Function DsRecorrerDescripcion(ByVal codigo As Long) As DataTable
        dtDescripcion.Rows.Clear()
        ser.Abrir(sqlc)

        sql = ""
        sql = " SELECT T.CODCOMPROBANTE,  RTRIM(T.NUMTIPOCOMPRO) AS NUMCOMPROBANTE, RTRIM(T.DESCOMPROBANTE) AS DESCOMPROBANTE, " + _
        " I.NUMINGRESO, ISNULL(CL.CODCLIENTE, 0) AS CODCLIENTE,  ISNULL(RTRIM(CL.NUMCLIENTE), '') AS NUMCLIENTE, " + _
        " ISNULL(LTRIM(RTRIM(CL.APELLIDO) + ' ' + RTRIM(CL.NOMBRE)), '') AS CLIENTE,  ISNULL(A.CODASOCIACION, 0) AS CODASOCIACION, " + _
        " ISNULL(RTRIM(A.NUMASOCIACION), '') AS NUMASOCIACION,  ISNULL(RTRIM(A.DESCRIPCION), '') AS DESASOCIACION, " + _
        " ISNULL(S.CODSOCIO, 0) AS CODSOCIO,  ISNULL(RTRIM(S.NUMSOCIO), '') AS NUMSOCIO, " + _
        " ISNULL(LTRIM(RTRIM(S.APELLIDO) + ' ' + RTRIM(S.NOMBRE)), '') AS DESSOCIO, " + _
        " CONVERT(VARCHAR, I.FECHAINGRESO, 103) AS FECHAINGRESO, " + _
        " CONVERT(VARCHAR, I.FECHAPROCESO, 103) AS FECHAPROCESO, " + _
        " M.CODMONEDA, RTRIM(M.NUMMONEDA) AS NUMMONEDA, RTRIM(M.DESMONEDA) AS DESMONEDA, " + _
        " I.COTIZACION1, I.COTIZACION2, I.IMPORTE, I.VUELTOMI " + _
        " FROM PRESTAMOCAJAINGRESOCAB I INNER JOIN TIPOCOMPROBANTE T ON I.CODCOMPROBANTE = T.CODCOMPROBANTE " + _
        " INNER JOIN PRESTAMOCAJAINGRESODET PD ON I.CODINGRESO = PD.CODINGRESO " + _
        " INNER JOIN MONEDA M ON I.CODMONEDA = M.CODMONEDA " + _
        " LEFT OUTER JOIN PRESTAMOCLIENTE CL ON I.CODCLIENTE = CL.CODCLIENTE " + _
        " LEFT OUTER JOIN ASOCIACION A ON I.CODASOCIACION = A.CODASOCIACION " + _
        " LEFT OUTER JOIN ASOCIACIONSOCIOS S ON I.CODSOCIO = S.CODSOCIO " + _
        " WHERE I.CODINGRESO = " & codigo & " " + _
        " AND I.ELIMINADO = 0 " + _
        " --AND PD.CODCONCEPTO IN (4, 5, 6, 7)"


        Try
            CmD.Connection = sqlc
            CmD.CommandText = sql
            da = New SqlDataAdapter(CmD)
            da.Fill(dtDescripcion)
        Catch ex As Exception

        Finally
            ser.Cerrar(sqlc)
        End Try
        Return dtDescripcion
    End Function

    Public Function DsRecorrerDetalle(ByVal codIngreso As Long)
        dtDetalle.Rows.Clear()
        ser.Abrir(sqlc)
        sql = ""
        sql = " SELECT C.CODCONCEPTO, RTRIM(C.NUMCONCEPTO) AS NUMCONCEPTO, RTRIM(C.DESCONCEPTO) AS DESCONCEPTO, " + _
        " D.CODPRESTAMO, D.IMPORTE, RTRIM(D.OBSERVACION) AS OBSERVACION, ISNULL(P.CUOTA, 0) AS NROCUOTA, ISNULL(P.NROOPE, 0) AS NROORDEN, " + _
        " ISNULL(P.CODPROVEEDOR, 0) AS CODPROVEEDOR, ISNULL(P.HASTACUOTA, 0) AS HASTANROCUOTA " + _
        " FROM PRESTAMOCAJAINGRESODET D " + _
        " INNER JOIN PRESTAMOCAJAINGRESOCAB PC ON D.CODINGRESO = PC.CODINGRESO " + _
        " INNER JOIN PRESTAMOCAJACONCEPTO C ON D.CODCONCEPTO = C.CODCONCEPTO " + _
        " LEFT OUTER JOIN PAGOASO P ON PC.NUMINGRESO = P.NUMCOMPROBANTE AND P.CUOTA = D.NROCUOTA AND P.CODPROVEEDOR = D.CODPROVEEDOR " + _
        " WHERE D.CODINGRESO = " & codIngreso & " " + _
        " AND D.ELIMINADO = 0  " + _
        " GROUP BY C.CODCONCEPTO, NUMCONCEPTO, DESCONCEPTO, CODPRESTAMO, D.IMPORTE, D.OBSERVACION, P.CUOTA, P.NROOPE, P.CODPROVEEDOR, P.HASTACUOTA "
        Try
            CmD.Connection = sqlc
            CmD.CommandText = sql
            da = New SqlDataAdapter(CmD)
            da.Fill(dtDetalle)
        Catch ex As Exception
            MsgBox(ex.ToString)
        Finally
            ser.Cerrar(sqlc)
        End Try
        Return dtDetalle
    End Function

    Public Function DsRecorrerFormaCobro(ByVal codIngreso As Long)
        dtFormaCobro.Rows.Clear()
        ser.Abrir(sqlc)
        sql = ""
        sql = " SELECT F.CODFORCOBRO, RTRIM(F.NUMFORCOBRO) AS NUMFORCOBRO, RTRIM(F.DESFORCOBRO) AS DESFORCOBRO, " + _
        " M.CODMONEDA, RTRIM(M.NUMMONEDA) AS NUMMONEDA, RTRIM(M.DESMONEDA) AS DESMONEDA, " + _
        " C.COTIZACION1, C.COTIZACION2, C.IMPORTE " + _
        " FROM PRESTAMOCAJAINGFORCOB C INNER JOIN TIPOFORMACOBRO F ON C.CODFORCOBRO = F.CODFORCOBRO " + _
        " INNER JOIN MONEDA M ON C.CODMONEDA = M.CODMONEDA " + _
        " WHERE CODINGRESO = " & codIngreso & ""

        sql = sql & " AND ELIMINADO = 0"
        Try
            CmD.Connection = sqlc
            CmD.CommandText = sql
            da = New SqlDataAdapter(CmD)
            da.Fill(dtFormaCobro)
        Catch ex As Exception
            MsgBox(ex.ToString)
        Finally
            ser.Cerrar(sqlc)
        End Try
        Return dtFormaCobro
    End Function

    Public Function DsRecorrerPrestamo(ByVal codIngreso As Long)
        dtPrestamo.Rows.Clear()
        ser.Abrir(sqlc)
        sql = ""
        sql = " SELECT MAX(P.CODPRESTAMO) AS CODPRESTAMO, MAX(P.NUMPRESTAMO) AS NUMPRESTAMO, " + _
        " MIN(C.NUMCUOTA) AS DESDECUOTA, MAX(C.NUMCUOTA) AS HASTACUOTA, " + _
        " SUM(C.AMORTIZACION) AS AMORTIZACION, SUM(C.INTERES) AS INTERES, " + _
        " SUM(C.CUOTA) AS IMPORTECUOTA, SUM(C.MORA) AS MORA, SUM(C.DESCUENTO) AS DESCUENTO, " + _
        " SUM(C.SEGURO) AS SEGURO, SUM(C.PUNITORIO) AS PUNITORIO, " + _
        " SUM(C.AMORTIZACION + C.INTERES + C.MORA + C.SEGURO + C.PUNITORIO " + _
        " - C.DESCUENTO) AS TOTAL " + _
        " FROM PRESTAMOCOBRO C INNER JOIN PRESTAMOCABECERA P ON C.CODPRESTAMO = P.CODPRESTAMO " + _
        " WHERE C.CODINGRESO = " & codIngreso & " AND C.ELIMINADO = 0 " + _
        " GROUP BY C.CODPRESTAMO "
        Try
            CmD.Connection = sqlc
            CmD.CommandText = sql
            da = New SqlDataAdapter(CmD)
            da.Fill(dtPrestamo)
        Catch ex As Exception
            MsgBox(ex.ToString)
        Finally
            ser.Cerrar(sqlc)
        End Try
        Return dtPrestamo
    End Function

    Public Function DsRecorrerCheque(ByVal codIngreso As Long)
        dtCheque.Rows.Clear()
        ser.Abrir(sqlc)
        sql = ""
        sql = " SELECT B.CODBANCO, RTRIM(B.NUMBANCO) AS NUMBANCO, RTRIM(B.DESBANCO) AS DESBANCO, " + _
        " CH.NUMCHEQUE, RTRIM(CH.LIBRADOR) AS LIBRADOR, " + _
        " CONVERT(VARCHAR, CH.FECHAVENCIMIENTO, 103) AS VENCIMIENTO, " + _
        " CH.CODCHEQUE AS CODCHEQUE, CH.TESORERIA AS TESORERIA " + _
        " FROM PRESTAMOCAJAINGCHEQUE CH INNER JOIN BANCO B ON CH.CODBANCO = B.CODBANCO " + _
        " WHERE CODINGRESO = " & codIngreso & ""

        sql = sql & " AND ELIMINADO = 0"
        Try
            CmD.Connection = sqlc
            CmD.CommandText = sql
            da = New SqlDataAdapter(CmD)
            da.Fill(dtCheque)
        Catch ex As Exception
            MsgBox(ex.ToString)
        Finally
            ser.Cerrar(sqlc)
        End Try
        Return dtCheque
    End Function

    Public Function DsDatosPrestamo(ByVal codigo As Long) As DataTable
        dtDatosPrestamo.Rows.Clear()
        ser.Abrir(sqlc)
        sql = ""
        sql = " SELECT S.CODSUCURSAL, RTRIM(S.NUMSUCURSAL) AS NUMSUCURSAL, RTRIM(S.DESSUCURSAL) AS DESSUCURSAL, " + _
        " P.CODPRESTAMO AS CODPRESTAMO, P.NUMPRESTAMO AS NUMPRESTAMO, " + _
        " CONVERT(VARCHAR(10), P.FECHAENTREGA, 103) AS FECHAENTREGA, " + _
        " CL.CODCLIENTE AS CODCLIENTE, RTRIM(CL.NUMCLIENTE) AS NUMCLIENTE, " + _
        " RTRIM(CL.APELLIDO) + ' ' + RTRIM(CL.NOMBRE) AS CLIENTE, " + _
        " P.CODMONEDA AS CODMONEDA, RTRIM(M.NUMMONEDA) AS NUMMONEDA,RTRIM(M.DESMONEDA) AS DESMONEDA, " + _
        " P.COTIZACION1 AS COTIZACION1, P.COTIZACION2 AS COTIZACION2, " + _
        " P.PLAZO AS PLAZO, ISNULL(P.TIPOFORMULA,0)AS TIPOFORMULA, " + _
        " P.CAPITAL AS CAPITAL, P.INTERES AS INTERES, P.SEGURO AS SEGURO, " + _
        " P.SALDOCAPITAL, P.SALDOINTERES, (P.SALDOCAPITAL + P.SALDOINTERES + P.SALDOSEGURO) AS SALDO, " + _
        " ISNULL(P.SALDOSEGURO,0) AS SALDOSEGURO, " + _
        " P.PORINTERES AS PORINTERES, ISNULL(P.PORMORATORIO,0) AS PORMORATORIO, " + _
        " ISNULL(P.TOTALMORA,0) AS TOTALMORA, ISNULL(P.MORACOBRADA,0) AS MORACOBRADA, " + _
        " ISNULL(P.DESCUENTO,0) AS DESCUENTO, " + _
        " CONVERT(VARCHAR(10),P.ULTIMOPAGO,103) AS  ULTIMOPAGO, " + _
        " ISNULL(P.PORSEGURO,0) AS PORSEGURO, ISNULL(P.IMPORTESEGURO,0) AS IMPORTESEGURO, " + _
        " SO.CODSOLICITUD, ISNULL(SO.CUOTAS, 0) AS CUOTAS, SO.NUMSOLICITUD AS NUMSOLICITUD, CONVERT(VARCHAR(10), SO.FECHASOLICITUD,103) AS FECHASOLICITUD, " + _
        " P.IMPORTECUOTA AS IMPORTECUOTA,CONVERT(VARCHAR(10),P.PRIMERVENCIMIENTO,103) AS PRIMERVENCIMIENTO " + _
        " FROM PRESTAMOCABECERA P " + _
        " LEFT OUTER JOIN PRESTAMOCLIENTE CL ON P.CODCLIENTE = CL.CODCLIENTE  " + _
        " LEFT OUTER JOIN PRESTAMOSOLICITUD SO ON P.CODSOLICITUD = SO.CODSOLICITUD  " + _
        " LEFT OUTER JOIN MONEDA M ON P.CODMONEDA = M.CODMONEDA  " + _
        " LEFT OUTER JOIN SUCURSAL S ON P.CODSUCURSAL = S.CODSUCURSAL " + _
        " WHERE P.ELIMINADO = 0 AND  P.CODPRESTAMO = " & codigo & ""

        Try
            CmD.Connection = sqlc
            CmD.CommandText = sql
            da = New SqlDataAdapter(CmD)
            da.Fill(dtDatosPrestamo)
        Catch ex As Exception

        Finally
            ser.Cerrar(sqlc)
        End Try
        Return dtDatosPrestamo
    End Function

    Public Function DsProponePrestamo(ByVal codPrestamo As Long, ByVal numCuota As Integer, ByVal codCliente As Long, ByVal codMoneda As Long, ByVal codEmpresa As Long, ByVal vencimiento As Byte, ByVal fecha As String, ByVal prestamo As Long) As DataTable

        dtProponePrestamo.Rows.Clear()
        ser.Abrir(sqlc)
        sql = ""
        sql = " DECLARE @DIASGRACIA NUMERIC(18,5) " + _
        " SET @DIASGRACIA = (SELECT DIASDEGRACIA FROM PRESTAMOCONFIGURACION WHERE CODEMPRESA = " & codEmpresa & ") " + _
        " SELECT PC.CODPRESTAMO, PC.CODTIPOPRESTAMO, PC.NUMPRESTAMO, PD.NUMCUOTA, " + _
        " PD.SALDOAMORTI AS AMORTIZACION, PD.SALDOINTERES AS INTERES, PC.CAPITAL AS CAPITAL, " + _
        " PC.PORINTERES AS PORINTERES, PC.PORSEGURO AS PORSEGURO, PC.FECHAENTREGA AS FECHAENTREGA, " + _
        " PD.SALDOSEGURO AS SEGURO, ISNULL(PC.PORMORATORIO, 0) AS PORMORATORIO, " + _
        "ISNULL(SO.CODTIPOPRESTAMO, 0) AS CODTIPOPRESTAMO, ISNULL(RTRIM(TP.NUMTIPOPRESTAMO),'') AS NUMTIPOPRESTAMO, " + _
        "ISNULL(RTRIM(TP.DESTIPOPRESTAMO),'') AS DESTIPOPRESTAMO, " + _
        " CONVERT(VARCHAR, PD.FECHAVCTO, 103) AS VENCIMIENTO, ISNULL(@DIASGRACIA, 0) AS DIASGRACIA, /*PC.PORMORATORIO,*/ " + _
        " DATEDIFF(DAY, PD.FECHAVCTO, CAST('" & Replace(fecha, "'", "''") & "' AS DATETIME)) AS DIASATRASO, " + _
        " CASE WHEN DATEDIFF(DAY, PD.FECHAVCTO, CAST('" & Replace(fecha, "'", "''") & "' AS DATETIME)) > @DIASGRACIA " + _
        "THEN DATEDIFF(DAY, PD.FECHAVCTO, CAST('" & Replace(fecha, "'", "''") & "' AS DATETIME)) " + _
        " ELSE 0 END AS ATRASO, " + _
        " ISNULL((SELECT SUM(C.MORA) FROM PRESTAMOCOBRO C " + _
        " WHERE C.CODPRESTAMO = PD.CODPRESTAMO " + _
        " AND C.NUMCUOTA = PD.NUMCUOTA " + _
        " AND C.ELIMINADO = 0), 0) AS MORACOBRADA, " + _
        "PD.CUOTA, " + _
        " ISNULL((SELECT SUM(C.PUNITORIO) FROM PRESTAMOCOBRO C " + _
        " WHERE C.CODPRESTAMO = PD.CODPRESTAMO " + _
        " AND C.NUMCUOTA = PD.NUMCUOTA " + _
        " AND C.ELIMINADO = 0), 0) AS PUNITORIOCOBRADO " + _
        " FROM PRESTAMODETALLE PD LEFT OUTER JOIN PRESTAMOCABECERA PC ON PD.CODPRESTAMO = PC.CODPRESTAMO " + _
        "LEFT OUTER JOIN PRESTAMOSOLICITUD SO ON PC.CODSOLICITUD = SO.CODSOLICITUD " + _
        "LEFT OUTER JOIN TIPOPRESTAMO TP ON TP.CODTIPOPRESTAMO = SO.CODTIPOPRESTAMO " + _
        " WHERE PC.ELIMINADO = 0 /*AND PC.CODPRESTAMO = " & prestamo & " */ "
        If codPrestamo > 0 Then
            sql = sql & "AND PC.CODPRESTAMO = " & codPrestamo & " "
        End If
        If numCuota > 0 Then
            sql = sql & "AND PD.NUMCUOTA <= " & numCuota & " "
        End If
        sql = sql & " AND PC.CODCLIENTE = " & codCliente & "  " + _
        "/*AND PC.CODMONEDA = " & codMoneda & " */" + _
        " AND PD.SALDOCUOTA > 5 ORDER BY NUMCUOTA"

        Try
            CmD.Connection = sqlc
            CmD.CommandText = sql
            da = New SqlDataAdapter(CmD)
            da.Fill(dtProponePrestamo)
        Catch ex As Exception
            MsgBox(ex.ToString)
        Finally
            ser.Cerrar(sqlc)
        End Try
        Return dtProponePrestamo
    End Function

    Public Function UltimoNumero(ByVal sucursal As Long, ByVal ip As String, ByVal comprobante As Long, ByVal codEmpresa As Long) As String
        UltimoNumero = ""
        ser.Abrir(sqlc)
        sql = ""
        sql = "SELECT ISNULL(MAX(ULTIMO), '') AS ULTIMO FROM DETPC " + _
                   "WHERE CODSUCURSAL = " & sucursal & " " + _
                    "AND IP = '" & Replace(ip, "'", "''") & "' AND CODCOMPROBANTE = " & comprobante & " " + _
                    "AND CODEMPRESA = " & codEmpresa & " AND ULTIMO < RANGO2"

        Try
            CmD.Connection = sqlc
            CmD.CommandText = sql
            dr = CmD.ExecuteReader()
            While dr.Read()
                UltimoNumero = dr("ULTIMO")
            End While
        Catch ex As Exception

        Finally
            If dr IsNot Nothing Then dr.Close()
            ser.Cerrar(sqlc)
        End Try
    End Function

    Public Function ValidarNumero(ByVal numero As String, ByVal sucursal As Long, ByVal ip As String, ByVal comprobante As Long, ByVal codEmpresa As Long) As Boolean
        ser.Abrir(sqlc)
        sql = ""
        sql = "SELECT ISNULL(@NUMERO, '') AS ULTIMO FROM DETPC WHERE CODSUCURSAL = " & sucursal & " " + _
        "AND IP = '" & Replace(ip, "'", "''") & "' AND CODCOMPROBANTE = " & comprobante & " AND CODEMPRESA = " & codEmpresa & " AND @NUMERO >= RANGO1 " + _
        "AND @NUMERO <= RANGO2 "
        Try
            CmD.Parameters.Clear()
            CmD.Parameters.Add(New SqlParameter("@NUMERO", numero))
            CmD.Connection = sqlc
            CmD.CommandText = sql
            dr = CmD.ExecuteReader()
            If dr.HasRows = True Then
                ValidarNumero = True
            Else
                ValidarNumero = False
            End If
        Catch ex As Exception

        Finally
            dr.Close()
            CmD.Parameters.Clear()
            ser.Cerrar(sqlc)
        End Try
    End Function

    Public Function DsRecorrerOrdenUtilizada(ByVal codigo As Long, ByVal socio As String, ByVal CUOTA As String) As DataTable
        dtDescripcion.Rows.Clear()
        ser.Abrir(sqlc)
        sql = ""
        sql = "  SELECT /*(SALDOCUOTA) AS SALDOCUOTA,*/ RTRIM(OE.NROORDEN) AS NROORDEN, OE.CODCLIENTE,  " & _
              " (OE.CODPROVEEDOR) AS CODPROVEEDOR, (OE.SALDOCUOTA) AS IMPORTECUOTA, (OE.CUOTA) AS CUOTA, " & _
              " RTRIM((CL.NUMCLIENTE)) AS NUMCLIENTE,  " & _
              " (SELECT MAX(OO.CANTCUOTA)  AS CUOTAMAYOR " & _
              "FROM ORDENUTILIZADA OO " & _
              " WHERE NROORDEN = " & codigo & " AND SALDOCUOTA > 0 " & _
              " and OE.CODCLIENTE = @SOCIO ) AS CUOTAMAYOR, " & _
              " RTRIM((CL.APELLIDO)) + ' ' + RTRIM((CL.NOMBRE)) AS CLIENTE, " & _
              " RTRIM((PV.APELLIDO))  AS NOMBREPROVEE, (PV.NUMPROVEEDOR) AS NUMPROVEEDOR," & _
              " (SELECT SUM(SALDOCUOTA) AS SALDOCUOTA " & _
              " FROM ORDENUTILIZADADET WHERE NROORDEN = " & codigo & " AND SALDOCUOTA > 0 " & _
              "and OE.CODCLIENTE = @SOCIO ) AS SALDOCUOTA " & _
              " FROM ORDENUTILIZADADET OE " & _
              " LEFT OUTER JOIN PRESTAMOCLIENTE CL ON OE.CODCLIENTE = CL.CODCLIENTE " & _
              " LEFT OUTER JOIN PROVEEDOR PV ON OE.CODPROVEEDOR = PV.CODPROVEEDOR " & _
              " WHERE NROORDEN = " & codigo & " AND SALDOCUOTA > 0 and OE.CODCLIENTE = @SOCIO AND CUOTA = @CUOTA" & _
              "  /*GROUP BY NROORDEN, OE.CODCLIENTE*/ "
        Try
            CmD.Parameters.Clear()
            CmD.Parameters.Add(New SqlParameter("@SOCIO", socio))
            CmD.Parameters.Add(New SqlParameter("@CUOTA", CUOTA))
            CmD.Connection = sqlc
            CmD.CommandText = sql
            da = New SqlDataAdapter(CmD)
            da.Fill(dtDescripcion)
        Catch ex As Exception

        Finally
            CmD.Parameters.Clear()
            ser.Cerrar(sqlc)
        End Try
        Return dtDescripcion
    End Function
    Public Function DsRecorrerEventoSocial(ByVal codigo As Long, ByVal socio As String, ByVal NUMERO As String) As DataTable
        dtDescripcion.Rows.Clear()
        ser.Abrir(sqlc)
        sql = ""
        sql = " SELECT SC.CODCLIENTE, SC.CODEVENTO, SC.NUMERO, SC.IMPORTE, SC.SALDO, S.DESEVENTO, " + _
        " CONVERT(VARCHAR, FECHAMOVIMIENTO, 103) AS FECHAMOVIMIENTO " + _
        " FROM EVENTOSOCIALCOBRO SC " + _
        " INNER JOIN EVENTOSOCIAL S ON SC.CODEVENTO = S.CODEVENTO " + _
        " WHERE SC.CODEVENTO = " & codigo & " AND SC.CODCLIENTE = @SOCIO AND NUMERO =  @NUMERO AND SALDO > 0 "
        Try
            CmD.Parameters.Clear()
            CmD.Parameters.Add(New SqlParameter("@SOCIO", socio))
            CmD.Parameters.Add(New SqlParameter("@NUMERO", NUMERO))
            CmD.Connection = sqlc
            CmD.CommandText = sql
            da = New SqlDataAdapter(CmD)
            da.Fill(dtDescripcion)
        Catch ex As Exception

        Finally
            CmD.Parameters.Clear()
            ser.Cerrar(sqlc)
        End Try
        Return dtDescripcion
    End Function

    Public Function DsRecorrerSeguro(ByVal codigo As Long, ByVal fecha As String, ByVal socio As String) As DataTable
        dtDescripcion.Rows.Clear()
        ser.Abrir(sqlc)
        sql = ""
        sql = " SELECT SC.CODCLIENTE, SC.CODSEGURO, SC.MONCUO, S.DESSEGURO " & vbCrLf & _
        " FROM SEGUROCOBRO SC " & vbCrLf & _
        " INNER JOIN SEGURO S ON SC.CODSEGURO = S.CODSEGURO " & vbCrLf & _
        " WHERE ACTIVO = 1 and CODCLIENTE = @SOCIO  AND SC.CODSEGURO = " & codigo & " AND NOT '" & Replace(fecha, "'", "''") & "' > FECVEN "
        Try
            CmD.Parameters.Clear()
            CmD.Parameters.Add(New SqlParameter("@SOCIO", socio))
            CmD.Connection = sqlc
            CmD.CommandText = sql
            da = New SqlDataAdapter(CmD)
            da.Fill(dtDescripcion)
        Catch ex As Exception

        Finally
            CmD.Parameters.Clear()
            ser.Cerrar(sqlc)
        End Try
        Return dtDescripcion
    End Function

    Public Function CobroOrdenDeCompra(ByVal codcliente As Long, ByVal Importe As Decimal, ByVal NROORDEN As String, ByVal NROCUOTA As String, ByVal HASTANROCUOTA As String) As Decimal

        dtCobro_OrdenCom.Rows.Clear()
        dtCobro_OrdenCom = dsCobro_OrdenCompra(codcliente, NROORDEN, NROCUOTA, HASTANROCUOTA)
        Dim ImporteAux As String
        Dim dif As Decimal
        Dim f As Decimal = 0
        For a = 0 To dtCobro_OrdenCom.Rows.Count - 1
            Dim SALDOAUX As String = dtCobro_OrdenCom.Rows(a)("SALDO")
            dif = (dtCobro_OrdenCom.Rows(a)("SALDO"))
            If dif <= Importe Then
                sql = sql + " UPDATE  ORDENUTILIZADADET SET SALDOCUOTA = 0, FECHAPAGO = GETDATE() WHERE CODCLIENTE = " & codcliente & " AND NROORDEN = " & NROORDEN & " AND CUOTA = " & dtCobro_OrdenCom.Rows(a)("CUOTA") & " " + vbCrLf

            Else
                ImporteAux = Str(Importe)
                ImporteAux.Replace(",", ".")
                If dif <> 0 Then
                    sql = sql + " UPDATE  ORDENUTILIZADADET SET SALDOCUOTA = SALDOCUOTA - " & ImporteAux & ", FECHAPAGO = GETDATE() WHERE CODCLIENTE = " & codcliente & " AND NROORDEN = " & NROORDEN & " AND CUOTA = " & dtCobro_OrdenCom.Rows(a)("CUOTA") & " " + vbCrLf

                End If
            End If

            Importe = Importe - dif
            If Importe <= 0 Then
                Exit For
            End If

        Next
    End Function

    Public Function CobroEventoSocial(ByVal codcliente As Long, ByVal codevento As String, ByVal Importe As Decimal, ByVal NUMEROEVENTO As String) As Decimal
        dtCobro_EventoSoc.Rows.Clear()
        dtCobro_EventoSoc = dsCobro_Evento(codcliente, codevento, NUMEROEVENTO)

        Dim f As Decimal
        Dim importeAux As String
        Dim dif As Decimal

        For a = 0 To dtCobro_EventoSoc.Rows.Count - 1
            Dim SALDOAUX As String = dtCobro_EventoSoc.Rows(a)("SALDO")
            dif = (dtCobro_EventoSoc.Rows(a)("SALDO"))

            If dif <= Importe Then
                sql = sql & " UPDATE EVENTOSOCIALCOBRO SET SALDO = 0 WHERE CODEVENTO = " & codevento & "  AND CODCLIENTE = " & codcliente & " AND NUMERO = " & NUMEROEVENTO & " " & vbCrLf
            Else
                importeAux = Str(Importe)
                importeAux.Replace(",", ".")
                If dif <> 0 Then
                    sql = sql & " UPDATE EVENTOSOCIALCOBRO SET SALDO = SALDO - " & importeAux & " WHERE CODEVENTO = " & codevento & "  AND CODCLIENTE = " & codcliente & " AND NUMERO = " & NUMEROEVENTO & "  " & vbCrLf
                End If
            End If

            Importe = Importe - dif
            If Importe <= 0 Then
                Exit For
            End If
        Next
    End Function

    Public Function dsCobro_Evento(ByVal codCliente As Long, ByVal codevento As String, ByVal NUMEROEVENTO As String)
        ser.Abrir(sqlc)
        sql2 = " SELECT CODCLIENTE, CODEVENTO, NUMERO, SALDO, FECHAMOVIMIENTO " & _
        " FROM EVENTOSOCIALCOBRO " & _
        " WHERE CODEVENTO = @CODEVENTO AND CODCLIENTE = " & codCliente & " AND NUMERO = @NUMEROEVENTO  " & vbCrLf
        Try
            CmD.Parameters.Clear()
            CmD.Parameters.Add(New SqlParameter("@CODEVENTO", codevento))
            CmD.Parameters.Add(New SqlParameter("@NUMEROEVENTO", NUMEROEVENTO))
            CmD.Connection = sqlc
            CmD.CommandText = sql2
            da = New SqlDataAdapter(CmD)
            da.Fill(dtCobro_EventoSoc)
        Catch ex As Exception

        Finally
            CmD.Parameters.Clear()
        End Try
        Return dtCobro_EventoSoc
    End Function

    Public Function dsCobro_OrdenCompra(ByVal codCliente As Long, ByVal NroOrden As String, ByVal NROCUOTA As String, ByVal HASTANROCUOTA As String)
        ser.Abrir(sqlc)
        sql2 = " SELECT CUOTA, CODCLIENTE, NROORDEN, CODPROVEEDOR, IMPORTECUOTA, SALDOCUOTA AS SALDO " & _
                " FROM ORDENUTILIZADADET " & _
                " WHERE NROORDEN = @NROORDEN AND CODCLIENTE = " & codCliente & _
                " AND SALDOCUOTA > 0 AND CUOTA >= @NROCUOTA" & _
                "  AND CUOTA <= @HASTANROCUOTA" & _
                " ORDER BY CUOTA " & vbCrLf

        Try
            CmD.Parameters.Clear()
            CmD.Parameters.Add(New SqlParameter("@NROORDEN", NroOrden))
            CmD.Parameters.Add(New SqlParameter("@NROCUOTA", NROCUOTA))
            CmD.Parameters.Add(New SqlParameter("@HASTANROCUOTA", HASTANROCUOTA))
            CmD.Connection = sqlc
            CmD.CommandText = sql2
            da = New SqlDataAdapter(CmD)
            da.Fill(dtCobro_OrdenCom)
        Catch ex As Exception


        Finally
            CmD.Parameters.Clear()
        End Try
        Return dtCobro_OrdenCom
    End Function
End Class
