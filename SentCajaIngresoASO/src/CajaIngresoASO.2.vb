Imports System.Data.SqlClient

Public Class CajaIngresoASO
    Dim funcion As New Funcion.Funcion
    Dim auditoria As New SentAuditoria.Auditoria


    Dim ser As BD.ABD
    Dim sqlc As SqlConnection
    Dim cmd As SqlClient.SqlCommand
    Dim myTrans As SqlTransaction
    Dim sql, sqlAux, sql2 As String
    Dim dtCodigo, dtDescripcion, dtDatosPrestamo, dtProponePrestamo, dtDiferenciaDia As DataTable
    Dim dtDetalle, dtFormaCobro, dtCheque, dtPrestamo As DataTable
    Dim dr As SqlClient.SqlDataReader
    Dim da As SqlClient.SqlDataAdapter
    Dim importe, prestamo, aporte As String
    Dim dtImporte_cuota As New DataTable
    Dim dtCobro_OrdenCom, dtCobro_EventoSoc, dtCalculo_Importe, dtCobro_por_mes As New DataTable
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
        cmd = New SqlCommand
        sqlc = New SqlConnection
    End Sub

#Region "Manipulate"

    Public Function Insertar(ByVal codSucursal As Long, ByVal codCaja As Long, ByVal codCajero As Long, ByVal codComprobante As Long, ByVal codCliente As String,
                             ByVal numero As String, ByVal fechaMovimiento As String, ByVal fechaproceso As String, ByVal codmoneda As Long, ByVal cotizacion1 As String, ByVal cotizacion2 As String,
                             ByVal importe As String, ByVal vuelto As String, ByVal canDecimales As Integer, ByVal dtDetalle As DataTable, ByVal dtFormaCobro As DataTable, ByVal dtPrestamo As DataTable,
                             ByVal dtCheque As DataTable, ByVal codUsuario As Long, ByVal codEmpresa As Long, ByVal ip As String, ByVal codAsociacion As String, ByVal codSocio As String, ByVal nroSucursal As String,
                             ByVal conceptoCapital As String, ByVal conceptoInteres As String, ByVal conceptoMoratorio As String, ByVal conceptoPunitorio As String, ByVal comprobanteFactura As String, ByVal numVenta As String,
                             ByVal _direnvio As String, ByVal CobroAporte As String, ByVal CobroEvento As String, ByVal CobroOrdenCompra As String, ByVal dtCobro_Aporte As DataTable,
                             ByVal conceptoSeguro As String, ByVal NROORDEN As String, ByVal CODEVENTO As String, ByVal NROCUOTA As Integer, ByVal CODPROVEEDOR As String,
                             ByVal conceptoOrdenCompra As String, ByVal conceptoEventoSocial As String, ByVal conceptoCuotaSocial As String, ByVal conceptoSeguroMedico As String,
                             ByVal NUMEVENTO As String, ByVal SALDO_ORDEN As String, ByVal CODSEGURO As String, ByVal serieRecibo As String) As Boolean
        Dim codIngreso As Long
        Dim g, lineaSeguro, lineaEvento As Integer
        Dim alumnos As Integer
        If CDbl(codCliente) = 0 Then
            codCliente = "NULL"
        End If
        If CDbl(codAsociacion) = 0 Then
            codAsociacion = "NULL"
        End If
        If CDbl(codSocio) = 0 Then
            codSocio = "NULL"
        End If
        If CDbl(_direnvio) = 0 Then
            _direnvio = "NULL"
        End If
        Dim COBRADO As Long = funcion.Maximo("ISNULL(CODESTADO,0)", "ESTADOCHEQUE WHERE PRIORIDAD = 1 AND CODEMPRESA = " & codEmpresa & " ")
        ser.Abrir(sqlc)
        myTrans = sqlc.BeginTransaction(IsolationLevel.ReadCommitted, "InsertarIngreso")
        cmd.Connection = sqlc
        cmd.Transaction = myTrans
        Try
            If CDbl(CODPROVEEDOR) = 0 Then
                CODPROVEEDOR = "NULL"
            End If
            If IsDBNull(dtDetalle.Rows(0)("NROORDEN")) Then
                NROORDEN = "NULL"
            Else
                NROORDEN = dtDetalle.Rows(0)("NROORDEN")
            End If
            Dim DESSEGURO As String = funcion.ExecuteScalar("SELECT DESSEGURO FROM SEGURO WHERE CODSEGURO = " & CODSEGURO & "")
            Dim DESEVENTO As String = funcion.ExecuteScalar("SELECT DESEVENTO FROM EVENTOSOCIAL WHERE CODEVENTO = " & CODEVENTO & " ")
            Dim CUOTATOTAL As String = funcion.ExecuteScalar("SELECT ISNULL(CANTCUOTA, 0) FROM ORDENUTILIZADA WHERE NROORDEN = " & NROORDEN & "")
            Dim DESPROVEEDOR As String
            Dim HASTANROCUOTA As Integer
            Dim codProveedorDet As String
            Dim NOMPROVEE As String = funcion.ExecuteScalar("SELECT (RTRIM(APELLIDO) + ' ' + RTRIM(NOMBRE)) FROM PRESTAMOCLIENTE WHERE CODCLIENTE = " & codCliente & "")

            sql = " DECLARE @CODIGO AS NUMERIC(25), @NROOPE AS NUMERIC(25), 
 @CONDICION INTEGER, 
 @NUMEROCOMPROBANTE INTEGER, 
 @NUMORDEN INTEGER, 
 @EXISTE NUMERIC(18) 
 SET @CODIGO = (SELECT ISNULL(MAX(CODINGRESO), 0) + 1 FROM PRESTAMOCAJAINGRESOCAB) 
 SET @NROOPE = (SELECT ISNULL(MAX(NROOPE), 0) + 1 FROM PRESTAMOCAJAINGRESOCAB) 
 SET @CONDICION = 10 
 SET @NUMORDEN = @NUMERO 
 WHILE @CONDICION = 10 
	BEGIN 
		SELECT @EXISTE=ISNULL(MAX(CODINGRESO),0) FROM PRESTAMOCAJAINGRESOCAB 
       WHERE NUMINGRESO = @NUMORDEN 
       AND CODCOMPROBANTE = " & codComprobante & " 
       AND CODEMPRESA =  " & codEmpresa & " AND ELIMINADO = 0 AND SERIE = @SERIE 
		IF @EXISTE = 0 
			BEGIN 
				SET @NUMEROCOMPROBANTE = @NUMORDEN 
				SET @CONDICION=20 
			END 
		ELSE 
			BEGIN 
				SET @NUMORDEN=@NUMORDEN + 1 
			END 
		END 
 INSERT INTO PRESTAMOCAJAINGRESOCAB(CODINGRESO, CODCOMPROBANTE, NUMINGRESO, CODCLIENTE, CODSUCURSAL, FECHAINGRESO, 
 FECHAPROCESO, CODMONEDA, COTIZACION1, COTIZACION2, IMPORTE, VUELTOMI, 
 CODCAJERO, CODCAJA, CODUSUARIO, CODEMPRESA, FECGRA, ELIMINADO, CODASOCIACION, CODSOCIO, NROOPE,SERIE) 
 VALUES(@CODIGO, " & codComprobante & ", @NUMEROCOMPROBANTE, " & codCliente & ", 
 " & codSucursal & ", @FECHAMOVIMIENTO, @FECHAPROCESO, " & codmoneda & ", 
 " & cotizacion1 & ", " & cotizacion2 & ", @IMPORTE, @VUELTO, 
 " & codCajero & ", " & codCaja & ", " & codUsuario & ", " & codEmpresa & ", GETDATE(), 0, 
 " & codAsociacion & ", " & codSocio & ", " & NROORDEN & ", @SERIE) 
 UPDATE DETPC SET ULTIMO =  @NUMEROCOMPROBANTE 
 WHERE IP = @IP AND CODEMPRESA = " & codEmpresa & " 
 AND CODSUCURSAL = " & codSucursal & " AND CODCOMPROBANTE = " & codComprobante & " 
 SELECT @CODIGO AS CODIGO, @NUMEROCOMPROBANTE AS NUMERO"
            cmd.CommandText = sql
            cmd.Parameters.Clear()
            cmd.Parameters.AddWithValue("@SERIE", If(serieRecibo, ""))
            cmd.Parameters.AddWithValue("@IP", If(ip, ""))
            cmd.Parameters.AddWithValue("@NUMERO", If(numero, ""))
            cmd.Parameters.AddWithValue("@FECHAMOVIMIENTO", If(fechaMovimiento, ""))
            cmd.Parameters.AddWithValue("@FECHAPROCESO", If(fechaproceso, ""))
            cmd.Parameters.AddWithValue("@IMPORTE", If(importe, ""))
            cmd.Parameters.AddWithValue("@VUELTO", If(vuelto, ""))
            dr = cmd.ExecuteReader()
            If dr.HasRows = True Then
                dr.Read()
                codIngreso = dr.Item("CODIGO")
                numero = dr.Item("NUMERO")
                dr.Close()
            End If
            cmd.Parameters.Clear()

            sql = ""
            sqlAux = " DECLARE @CODVENTA NUMERIC(18), @CODIGO AS NUMERIC(18) , @CODIGOO AS NUMERIC(18)
 SET @CODVENTA = (SELECT ISNULL(MAX(CODVENTA), 0) + 1 FROM PRESTAMOVENTAS) 
 SET @CODIGOO = (SELECT ISNULL(MAX(CODINGRESO), 0) + 1 FROM PRESTAMOCAJAINGRESODET) 
 SET @CODIGO = (SELECT ISNULL(MAX(CODPAGOASO), 0) + 1 FROM PAGOASO) 
"

            numVenta = nroSucursal & ip & numVenta.PadLeft(7, "0")
            sql = " DECLARE @CODUSUARIO 	NUMERIC(9), 
 @CODEMPRESA 		    NUMERIC(9), 
/*@CODVENTA              NUMERIC(18),*/ 
 @CODCLIENTE            NUMERIC(25) 
 SET @CODUSUARIO = " & codUsuario & " 
 SET @CODEMPRESA = " & codEmpresa & " 
 SET @CODCLIENTE = " & codCliente & "
/*SET @CODVENTA = (SELECT ISNULL(MAX(CODVENTA), 0) + 1 FROM PRESTAMOVENTAS) */
/*********** INSERTAMOS EN LA TABLA PRESTAMOVENTAS ***********/ 
 INSERT INTO PRESTAMOVENTAS(CODVENTA, CODMONEDA, CODCOMPROBANTE, CODCLIENTE, 
 CODSUCURSAL, CODUSUARIO, CODEMPRESA, NUMVENTA, FECHAVENTA, PORCENTAJEDESCUENTO, 
 TOTALEXENTA, TOTALGRAVADA, TOTALIVA, TOTALDESCUENTO, COTIZACION1, COTIZACION2, 
 MODALIDADPAGO, FECGRA, ESTADO, TIPOVENTA, DIRENVIO, CODINGRESO) 
 VALUES(@CODVENTA, " & codmoneda & ", " & codComprobante & ", @CODCLIENTE, 
" & codSucursal & ", @CODUSUARIO, @CODEMPRESA, @NUMVENTA, GETDATE(), 0, 
 " & importe & " , 0 , 0 , 0, " & cotizacion1 & ", " & cotizacion2 & ", 
 0, GETDATE(), 0, 2, " & _direnvio & " /* para imprimir las cuotas que afecto la factura*/ , " & codIngreso & ") 
"
            Dim nroOrdenInicial As String = NROORDEN
            Dim nroCuotaInicial As String = NROCUOTA
            Dim codEventoInicial As String = CODEVENTO
            Dim numEventoInicial As String = NUMEVENTO
            For i = 0 To dtDetalle.Rows.Count - 1

                importe = dtDetalle.Rows(i).Item("IMPORTE")
                importe = importe.Replace(".", "")
                importe = importe.Replace(",", ".")
                If dtDetalle.Rows(i).Item("CODCONCEPTO") = 4 Then 'INSERTO SI ES EL CONCEPTO ORDEN DE COMPRA
                    NROORDEN = dtDetalle.Rows(i).Item("NROORDEN")
                    NROCUOTA = dtDetalle.Rows(i).Item("NROCUOTA")
                    codProveedorDet = dtDetalle.Rows(i).Item("CODPROVEEDOR")
                    DESPROVEEDOR = funcion.ExecuteScalar("SELECT APELLIDO FROM PROVEEDOR WHERE CODPROVEEDOR = " & codProveedorDet & "")
                    HASTANROCUOTA = dtDetalle.Rows(i).Item("HASTANROCUOTA")
                Else
                    NROORDEN = 0
                    NROCUOTA = 0
                    DESPROVEEDOR = ""
                    codProveedorDet = "NULL"
                    HASTANROCUOTA = 0
                End If

                If dtDetalle.Rows(i).Item("CODCONCEPTO") = 7 Then 'INSERTO SI ES EL CONCEPTO EVENTO SOCIAL
                    CODEVENTO = codEventoInicial
                    NUMEVENTO = numEventoInicial
                Else
                    CODEVENTO = 0
                    NUMEVENTO = 0
                End If
                Dim concepto As String = dtDetalle.Rows(i).Item("CONCEPTO")

                sql &= " /*DECLARE @CODVENTA  NUMERIC(18), @CODIGO AS NUMERIC(18) 
 SET @CODVENTA = (SELECT ISNULL(MAX(CODVENTA), 0) + 1 FROM PRESTAMOVENTAS) 
 SET @CODIGO = (SELECT ISNULL(MAX(CODPAGOASO), 0) + 1 FROM PAGOASO)*/ 
 INSERT INTO PAGOASO (CODPAGOASO, CODCOMPROBANTE, NUMCOMPROBANTE, FECHAMOVIMIENTO, CODCONCEPTO, 
 DESCRIPCION, CODCLIENTE, NROOPE, OBSERVACION, IMPORTE, SEGEVE, NROFACT, NROREC, CODUSUARIO, 
 CODEMPRESA, FECGRA, VUELTOMI, COTIZACION1, COTIZACION2, CUOTA, NUMEVENTO, CODPROVEEDOR, LINEA, HASTACUOTA) 
 VALUES(@CODIGO, " & codComprobante & ", " & numero & ", '" & fechaMovimiento & "', 
 " & dtDetalle.Rows(i).Item("CODCONCEPTO") & ", @CONCEPTO" & i & " , 
 " & codCliente & ", " & NROORDEN & ", 
 @OBSERVACION" & i & ", " & importe & " , 
 " & CODEVENTO & ", 0, 0, " & codUsuario & ", " & codEmpresa & ", GETDATE(), " & vuelto & ", 
 " & cotizacion1 & ", " & cotizacion2 & ", " & NROCUOTA & "," & NUMEVENTO & ", " & codProveedorDet & ", 
 (SELECT ISNULL(MAX(LINEA), 0) + 1 FROM PAGOASO WHERE CODPAGOASO = @CODIGO), " & HASTANROCUOTA & ")
"
                g += 1

                If funcion.Validar_Tabla("CODCONCEPTO", "PRESTAMOCAJACONCEPTO", "CODCONCEPTO", Val(dtDetalle.Rows(i).Item("codconcepto")), codEmpresa) = 4 Then
                    CobroOrdenDeCompra(codCliente, CobroOrdenCompra, NROORDEN, NROCUOTA, HASTANROCUOTA)
                End If

                If funcion.Validar_Tabla("CODCONCEPTO", "PRESTAMOCAJACONCEPTO", "CODCONCEPTO", Val(dtDetalle.Rows(i).Item("codconcepto")), codEmpresa) = 7 Then
                    CobroEventoSocial(codCliente, CODEVENTO, CobroEvento, NUMEVENTO)
                End If


                sql &= " INSERT INTO PRESTAMOCAJAINGRESODET(CODINGRESODET, 
 CODINGRESO, CODCONCEPTO, CODPRESTAMO, 
 IMPORTE, OBSERVACION, ELIMINADO, FECGRA, NROCUOTA, CODPROVEEDOR) 
 VALUES (" & i + 1 & ", " & codIngreso & ", 
 " & dtDetalle.Rows(i).Item("CODCONCEPTO") & ", " & 0 & ", 
 " & importe & ", @OBSERVACION" & i & ", 0, GETDATE(), " & NROCUOTA & ", " & codProveedorDet & " ) 
"

                If dtDetalle.Rows(i).Item("CODCONCEPTO") = 4 Then
                    sql &= "/*********** INSERTAMOS EN LA TABLA PRESTAMOVENTASDETALLE EL MONTO CAPITAL ***********/ 
 INSERT INTO PRESTAMOVENTASDETALLE(CODCONCEPTO, CODVENTA, CANTIDADVENTA, PRECIOVENTABRUTO, 
 PRECIOVENTANETO, IVA, [DESC], PORCENCOMI, LINEA, OBSERVACION, LINEA2) 
 VALUES(" & conceptoOrdenCompra & ", @CODVENTA, 1, " & importe & ", 
 " & importe & ", 0 , 0, 0, (SELECT ISNULL(MAX(LINEA), 0) + 1 FROM PRESTAMOVENTASDETALLE WHERE CODVENTA = @CODVENTA), 
 'O.C.  Desde Cuota " & NROCUOTA & " Hasta Cuota " & HASTANROCUOTA & "/" & CUOTATOTAL & " " & NROORDEN & " " & If(DESPROVEEDOR, "").Replace("'", "''") & "', (SELECT ISNULL(MAX(LINEA), 0) + 1 FROM PRESTAMOVENTASDETALLE WHERE CODVENTA = @CODVENTA)) 
"
                    For alumnos = NROCUOTA To HASTANROCUOTA
                        If Not NROCUOTA = HASTANROCUOTA Then
                            sql &= "/*********** INSERTAMOS EN LA TABLA ORDENUTILIZADAPAGO EL MONTO CAPITAL ***********/ 
 INSERT INTO ORDENUTILIZADAPAGO (CODCOMPROBANTE, NUMEROCOMPROBANTE, CODCLIENTE, NROORDEN, 
 CODPROVEEDOR, IMPORTECUOTA,SALDOCUOTA, CUOTA, FECHAPAGO, CODUSUARIO, CODEMPRESA, FECGRA) 
 VALUES(" & codComprobante & ", " & codIngreso & ", " & codCliente & ", " & NROORDEN & ", 
 " & codProveedorDet & ", " & importe & ", " & SALDO_ORDEN & ", " & NROCUOTA & ", GETDATE(), " & codUsuario &
                   ", " & codEmpresa & ", GETDATE()  )"
                        End If
                        If Not NROCUOTA = HASTANROCUOTA Then
                            NROCUOTA += 1
                        End If
                    Next
                    sql &= "/*********** INSERTAMOS EN LA TABLA ORDENUTILIZADAPAGO EL MONTO CAPITAL ***********/ 
 INSERT INTO ORDENUTILIZADAPAGO (CODCOMPROBANTE, NUMEROCOMPROBANTE, CODCLIENTE, NROORDEN, 
 CODPROVEEDOR, IMPORTECUOTA,SALDOCUOTA, CUOTA, FECHAPAGO, CODUSUARIO, CODEMPRESA, FECGRA) 
 VALUES(" & codComprobante & ", " & codIngreso & ", " & codCliente & ", " & NROORDEN & ", 
 " & codProveedorDet & ", " & importe & ", " & SALDO_ORDEN & ", " & NROCUOTA & ", GETDATE(), " & codUsuario &
                   ", " & codEmpresa & ", GETDATE()  )"
                End If

                If dtDetalle.Rows(i).Item("CODCONCEPTO") = 5 Then
                    sql &= "/*********** INSERTAMOS EN LA TABLA PRESTAMOVENTASDETALLE EL MONTO INTERES ***********/ 
 INSERT INTO PRESTAMOVENTASDETALLE(CODCONCEPTO, CODVENTA, CANTIDADVENTA, PRECIOVENTABRUTO, 
 PRECIOVENTANETO, IVA, [DESC], PORCENCOMI, LINEA, OBSERVACION, LINEA2) 
 VALUES(" & conceptoSeguroMedico & ", @CODVENTA, 1, " & importe & ", 
 " & importe & ", 0, 0, 0, (SELECT ISNULL(MAX(LINEA), 0) + 1 + " & lineaSeguro & " FROM PRESTAMOVENTASDETALLE WHERE CODVENTA = @CODVENTA), @OBSSEGURO" & i & ", (SELECT ISNULL(MAX(LINEA), 0) + 1 FROM PRESTAMOVENTASDETALLE WHERE CODVENTA = @CODVENTA) ) 
"
                    lineaSeguro += 1
                End If

                If dtDetalle.Rows(i).Item("CODCONCEPTO") = 6 Then
                    sql &= "/*********** INSERTAMOS EN LA TABLA PRESTAMOVENTASDETALLE EL MONTO MORATORIO ***********/ 
 INSERT INTO PRESTAMOVENTASDETALLE(CODCONCEPTO, CODVENTA, CANTIDADVENTA, PRECIOVENTABRUTO, 
 PRECIOVENTANETO, IVA, [DESC], PORCENCOMI, LINEA, OBSERVACION, LINEA2) 
 VALUES(" & conceptoCuotaSocial & ", @CODVENTA, 1, " & importe & ", 
 " & importe & ", 0 , 0, 0, (SELECT ISNULL(MAX(LINEA), 0) + 1 FROM PRESTAMOVENTASDETALLE WHERE CODVENTA = @CODVENTA), 'CUOTA SOCIAL',                        (SELECT ISNULL(MAX(LINEA), 0) + 1 FROM PRESTAMOVENTASDETALLE WHERE CODVENTA = @CODVENTA) ) 
"
                    sql &= " UPDATE PRESTAMOCLIENTE SET TOTALCUOTASOCIAL = TOTALCUOTASOCIAL + " & importe & " WHERE CODCLIENTE = " & codCliente & " "
                End If

                If dtDetalle.Rows(i).Item("CODCONCEPTO") = 7 Then
                    sql &= "/*********** INSERTAMOS EN LA TABLA PRESTAMOVENTASDETALLE EL MONTO INTERES ***********/ 
 INSERT INTO PRESTAMOVENTASDETALLE(CODCONCEPTO, CODVENTA, CANTIDADVENTA, PRECIOVENTABRUTO, 
 PRECIOVENTANETO, IVA, [DESC], PORCENCOMI, LINEA, OBSERVACION, LINEA2) 
 VALUES(" & conceptoEventoSocial & ", @CODVENTA, 1, " & importe & ", 
 " & importe & ", 0 , 0, 0, (SELECT ISNULL(MAX(LINEA), 0) + 1 + " & lineaEvento & " FROM PRESTAMOVENTASDETALLE WHERE CODVENTA = @CODVENTA), '" & Now.Year & If(DESEVENTO, "").Replace("'", "''") & "', (SELECT ISNULL(MAX(LINEA), 0) + 1 FROM PRESTAMOVENTASDETALLE WHERE CODVENTA = @CODVENTA)) 
"
                    lineaEvento += 1
                End If

            Next

            sql = sqlAux & sql

            If sql <> "" Then
                cmd.CommandText = sql
                cmd.CommandTimeout = 999999
                cmd.Parameters.Clear()
                cmd.Parameters.AddWithValue("@NUMVENTA", numVenta)
                For i = 0 To dtDetalle.Rows.Count - 1
                    cmd.Parameters.AddWithValue("@CONCEPTO" & i, Convert.ToString(dtDetalle.Rows(i).Item("CONCEPTO")))
                    cmd.Parameters.AddWithValue("@OBSERVACION" & i, Convert.ToString(dtDetalle.Rows(i).Item("OBSERVACION")))
                    cmd.Parameters.AddWithValue("@OBSSEGURO" & i, Now.Year & Convert.ToString(dtDetalle.Rows(i).Item("OBSERVACION")))
                Next
                cmd.ExecuteNonQuery()
                cmd.Parameters.Clear()
            End If

            sql = ""
            If dtCheque.Rows.Count > 0 Then sql &= "DECLARE @CODIGO AS NUMERIC(18) "
            For i = 0 To dtFormaCobro.Rows.Count - 1
                cotizacion1 = dtFormaCobro.Rows(i).Item("COTIZACION1")
                cotizacion1 = cotizacion1.Replace(".", "")
                cotizacion1 = cotizacion1.Replace(",", ".")
                cotizacion2 = dtFormaCobro.Rows(i).Item("COTIZACION2")
                cotizacion2 = cotizacion2.Replace(".", "")
                cotizacion2 = cotizacion2.Replace(",", ".")
                importe = dtFormaCobro.Rows(i).Item("IMPORTE")
                importe = importe.Replace(".", "")
                importe = importe.Replace(",", ".")
                sql &= " INSERT INTO PRESTAMOCAJAINGFORCOB(CODINGRESO, CODDETFORCOBRO, 
 CODFORCOBRO, CODMONEDA, COTIZACION1, COTIZACION2, IMPORTE, FECGRA, ELIMINADO)
 VALUES(" & codIngreso & ", " & i + 1 & ", " & dtFormaCobro.Rows(i).Item("CODFORCOBRO") & ", 
 " & dtFormaCobro.Rows(i).Item("CODMONEDA") & ", " & cotizacion1 & ", 
 " & cotizacion2 & ", " & importe & ", GETDATE(), 0) 
"
                For j = 0 To dtCheque.Rows.Count - 1
                    If dtFormaCobro.Rows(i).Item("LINEACOBRO") = dtCheque.Rows(j).Item("LINEACOBRO") Then
                        If dtCheque.Rows(j).Item("CODCHEQUE") = 0 Then
                            sql &= " SET @CODIGO = (SELECT ISNULL(MAX(CODCHEQUE), 0) + 1 FROM PRESTAMOCAJAINGCHEQUE) 
 INSERT INTO PRESTAMOCAJAINGCHEQUE(CODCHEQUE, CODINGRESO, 
 CODDETFORCOB, CODMONEDA, COTIZACION1, COTIZACION2, 
 IMPORTE, CODCLIENTE, FECHAINGRESO, FECHAVENCIMIENTO, 
 LIBRADOR, CODBANCO, NUMCHEQUE, CODESTADO, TESORERIA, CODUSUARIO, CODEMPRESA, 
 ELIMINADO, FECGRA) 
 VALUES(@CODIGO, " & codIngreso & ", " & i + 1 & ", 
 " & dtFormaCobro.Rows(i).Item("CODMONEDA") & ", " & cotizacion1 & ", " & cotizacion2 & ", 
 " & importe & ", " & codCliente & ", '" & fechaMovimiento & "', 
 @VENCIMIENTO" & i & "_" & j & ", @LIBRADOR" & i & "_" & j & ", 
 " & dtCheque.Rows(j).Item("CODBANCO") & ", @NUMCHEQUE" & i & "_" & j & ", 
 " & COBRADO & ",0, " & codUsuario & ", " & codEmpresa & ", 0, GETDATE())
"
                            cmd.Parameters.AddWithValue("@VENCIMIENTO" & i & "_" & j, Convert.ToString(dtCheque.Rows(j).Item("VENCIMIENTO")))
                            cmd.Parameters.AddWithValue("@LIBRADOR" & i & "_" & j, Convert.ToString(dtCheque.Rows(j).Item("LIBRADOR")))
                            cmd.Parameters.AddWithValue("@NUMCHEQUE" & i & "_" & j, Convert.ToString(dtCheque.Rows(j).Item("NUMCHEQUE")))
                        Else
                            sql &= " UPDATE PRESTAMOCAJAINGCHEQUE SET CODINGRESO = " & codIngreso & ",
 CODDETFORCOB = " & i + 1 & "  WHERE CODCHEQUE =  " & dtCheque.Rows(j).Item("CODCHEQUE") & " AND CODEMPRESA =  " & codEmpresa & " 
"
                        End If
                        Exit For
                    End If
                Next
            Next

            If sql <> "" Then
                cmd.CommandText = sql
                cmd.ExecuteNonQuery()
            End If
            cmd.Parameters.Clear()

            auditoria.InsertarMovimiento("Ingresos", funcion.Descripcion_Tabla("DESSUCURSAL", "SUCURSAL", "CODSUCURSAL", codSucursal, codEmpresa),
                                         funcion.Descripcion_Tabla("DESCOMPROBANTE", "TIPOCOMPROBANTE", "CODCOMPROBANTE", codComprobante, codEmpresa),
                                         numero & " Cliente " & NOMPROVEE, funcion.Descripcion_Tabla("DESMONEDA", "MONEDA", "CODMONEDA", codmoneda, codEmpresa), cotizacion1, cotizacion2,
                                         fechaMovimiento, "", "", "Importe = " & importe & " Vuelto = " & vuelto, "",
                                         Auditoria.enumAccion.Insertar, Auditoria.enumResultado.OK, Auditoria.enumNivelSeveridad.Bajo, codUsuario, codEmpresa, cmd)

            myTrans.Commit()
            Return True
        Catch ex As Exception
            Try
                myTrans.Rollback("InsertarIngreso")
            Catch ex2 As Exception
                If Not myTrans.Connection Is Nothing Then
                    Return False
                End If
            End Try
            MsgBox(ex.ToString)
            Return False
        Finally
            cmd.Parameters.Clear()
            ser.Cerrar(sqlc)
        End Try
    End Function

    Public Function Modificar(ByVal codIngreso As Long, ByVal codSucursal As Long, ByVal codCaja As Long, ByVal codCajero As Long, ByVal codComprobante As Long, ByVal codCliente As String,
                              ByVal numero As String, ByVal fechaMovimiento As String, ByVal fechaproceso As String, ByVal codmoneda As Long, ByVal cotizacion1 As String, ByVal cotizacion2 As String,
                              ByVal importe As String, ByVal vuelto As String, ByVal canDecimales As Integer, ByVal dtDetalle As DataTable, ByVal dtFormaCobro As DataTable, ByVal dtPrestamo As DataTable,
                              ByVal dtCheque As DataTable, ByVal codUsuario As Long, ByVal codEmpresa As Long, ByVal ip As String, ByVal codAsociacion As String, ByVal codSocio As String) As Boolean
        If CDbl(codCliente) = 0 Then
            codCliente = "NULL"
        End If
        If CDbl(codAsociacion) = 0 Then
            codAsociacion = "NULL"
        End If
        If CDbl(codSocio) = 0 Then
            codSocio = "NULL"
        End If
        ser.Abrir(sqlc)
        myTrans = sqlc.BeginTransaction(IsolationLevel.ReadCommitted, "ModificarIngreso")
        cmd.Connection = sqlc
        cmd.Transaction = myTrans
        Try
            sql = ""
            sql = " UPDATE PRESTAMOCAJAINGRESOCAB SET CODASOCIACION = " & codAsociacion & ", 
 CODSOCIO = " & codSocio & ", FECGRA = GETDATE() 
 WHERE CODINGRESO = " & codIngreso & " 
 AND ELIMINADO = 0 "
            cmd.CommandText = sql
            cmd.ExecuteNonQuery()

            auditoria.InsertarMovimiento("Ingresos", funcion.Descripcion_Tabla("DESSUCURSAL", "SUCURSAL", "CODSUCURSAL", codSucursal, codEmpresa),
                                         funcion.Descripcion_Tabla("DESCOMPROBANTE", "TIPOCOMPROBANTE", "CODCOMPROBANTE", codComprobante, codEmpresa),
                                         numero & " Cliente  = " & funcion.Descripcion_Tabla("RTRIM(APELLIDO) + ' ' + RTRIM(NOMBRE)", "PRESTAMOCLIENTE", "CODCLIENTE", codCliente, codEmpresa), funcion.Descripcion_Tabla("DESMONEDA", "MONEDA", "CODMONEDA", codmoneda, codEmpresa), cotizacion1, cotizacion2,
                                         fechaMovimiento, "", "", "Importe = " & importe & " Vuelto = " & vuelto, "Detalle = " & dtDetalle.Rows.Count & " Det. Forma Cobro = " & dtFormaCobro.Rows.Count & " Préstamos = " & dtPrestamo.Rows.Count & " Cheques " & dtCheque.Rows.Count,
                                         Auditoria.enumAccion.Modificar, Auditoria.enumResultado.OK, Auditoria.enumNivelSeveridad.Medio, codUsuario, codEmpresa, cmd)

            myTrans.Commit()
            Return True
        Catch ex As Exception
            MsgBox(ex.ToString)
            Try
                myTrans.Rollback("ModificarIngreso")
            Catch ex2 As Exception
                If Not myTrans.Connection Is Nothing Then
                    Return False
                End If
            End Try
            Return False
        Finally
            cmd.Parameters.Clear()
            ser.Cerrar(sqlc)
        End Try
    End Function

    Public Function Eliminar(ByVal codIngreso As Long, ByVal numIngreso As String, ByVal fechaIngreso As String, ByVal codCaja As Long, ByVal codCajero As Long, ByVal codComprobante As Long,
                             ByVal codCliente As Long, ByVal codMoneda As Long, ByVal cotizacion1 As String, ByVal cotizacion2 As String, ByVal importe As String,
                             ByVal vuelto As String, ByVal CodSucursal As Long, ByVal codUsuario As Long, ByVal codEmpresa As Long, ByVal NROORDEN As String, ByVal CODEVENTO As String,
                             ByVal CUOTA As Integer, ByVal NUMEROEVENTO As String, ByVal HASTANROCUOTA As Integer) As Boolean
        ser.Abrir(sqlc)
        myTrans = sqlc.BeginTransaction(IsolationLevel.ReadCommitted, "EliminarIngreso")
        cmd.Connection = sqlc
        cmd.Transaction = myTrans
        Try
            Dim NOMPROVEE As String = funcion.ExecuteScalar("SELECT (RTRIM(APELLIDO) + ' ' + RTRIM(NOMBRE)) FROM PRESTAMOCLIENTE WHERE CODCLIENTE = " & codCliente & "")
            sql = ""
            sql = " DELETE PAGOASO WHERE CODCLIENTE = " & codCliente & " AND  NUMCOMPROBANTE = " & numIngreso & " AND CODCOMPROBANTE = " & codComprobante & " AND CODEMPRESA = " & codEmpresa & " 
 /*DELETE PRESTAMOCAJAINGRESODET WHERE CODINGRESO = " & codIngreso & " */ 
 DELETE PRESTAMOCAJAINGRESODET WHERE CODINGRESO IN (SELECT CODINGRESO 
                                                    FROM PRESTAMOCAJAINGRESOCAB 
                                                    WHERE CODCOMPROBANTE = " & codComprobante & " AND CODINGRESO = " & codIngreso & " )
 DELETE FROM PRESTAMOVENTASDETALLE WHERE CODVENTA IN (SELECT CODVENTA 
                                                      FROM PRESTAMOVENTAS 
                                                      WHERE CODCOMPROBANTE = " & codComprobante & " AND CODINGRESO = " & codIngreso & ") 
 DELETE FROM PRESTAMOVENTAS WHERE CODCOMPROBANTE = " & codComprobante & " AND CODINGRESO = " & codIngreso & " 
 DELETE PRESTAMOCAJAINGRESOCAB WHERE CODCOMPROBANTE = " & codComprobante & " AND CODINGRESO  = " & codIngreso & " 
 DELETE PRESTAMOCAJAINGCHEQUE WHERE CODINGRESO = " & codIngreso & " AND TESORERIA IN (0, 1)  
 DELETE PRESTAMOCAJAINGFORCOB WHERE CODINGRESO = " & codIngreso & " "
            cmd.CommandText = sql
            cmd.ExecuteNonQuery()

            'ACTUALIZAMOS SALDO DE ORDEN UTILIZADA CUANDO SE ELIMINA EL INGRESO
            For i = 0 To dtDetalle.Rows.Count - 1

                NROORDEN = dtDetalle.Rows(i).Item("NROORDEN")
                CUOTA = dtDetalle.Rows(i).Item("NROCUOTA")
                HASTANROCUOTA = dtDetalle.Rows(i).Item("HASTANROCUOTA")
                sql = ""
                If dtDetalle.Rows(i).Item("CODCONCEPTO") = 4 Then
                    sql = " update ORDENUTILIZADADET set SALDOCUOTA = IMPORTECUOTA, FECHAPAGO = NULL where CODCLIENTE = " & codCliente &
                    "  AND NROORDEN = " & NROORDEN & " /*and CAST(FECHAPAGO AS DATE) = '" & fechaIngreso & "'*/ AND CUOTA BETWEEN " & CUOTA & " AND " & Math.Max(CUOTA, HASTANROCUOTA) &
                    " DELETE ORDENUTILIZADAPAGO WHERE CODCOMPROBANTE = " & codComprobante & " AND CODCLIENTE = " & codCliente &
                    "  AND NROORDEN = " & NROORDEN & " AND CUOTA BETWEEN " & CUOTA & " AND " & Math.Max(CUOTA, HASTANROCUOTA) & " "
                End If

                If dtDetalle.Rows(i).Item("CODCONCEPTO") = 6 Then
                    sql = " UPDATE PRESTAMOCLIENTE SET TOTALCUOTASOCIAL = TOTALCUOTASOCIAL - " & Convert.ToDecimal(dtDetalle.Rows(i).Item("IMPORTE")).ToString(System.Globalization.CultureInfo.InvariantCulture) & " WHERE CODCLIENTE = " & codCliente & " "
                End If

                If dtDetalle.Rows(i).Item("CODCONCEPTO") = 7 Then
                    Dim importeEvento As String = Convert.ToDecimal(dtDetalle.Rows(i).Item("IMPORTE")).ToString(System.Globalization.CultureInfo.InvariantCulture)
                    sql = " UPDATE EVENTOSOCIALCOBRO SET SALDO = CASE WHEN SALDO + " & importeEvento & " > IMPORTE THEN IMPORTE ELSE SALDO + " & importeEvento & " END" &
                    " WHERE CODEVENTO = " & CODEVENTO & " AND CODCLIENTE = " & codCliente & " AND NUMERO = " & NUMEROEVENTO & " "
                End If

                If sql <> "" Then
                    cmd.CommandText = sql
                    cmd.ExecuteNonQuery()
                End If
            Next

            auditoria.InsertarMovimiento("Ingresos", funcion.Descripcion_Tabla("DESSUCURSAL", "SUCURSAL", "CODSUCURSAL", CodSucursal, codEmpresa),
                             funcion.Descripcion_Tabla("DESCOMPROBANTE", "TIPOCOMPROBANTE", "CODCOMPROBANTE", codComprobante, codEmpresa),
                             numIngreso & " Cliente " & NOMPROVEE, funcion.Descripcion_Tabla("DESMONEDA", "MONEDA", "CODMONEDA", codMoneda, codEmpresa),
                             cotizacion1, cotizacion2, fechaIngreso, "", "", "Importe = " & importe & " Vuelto = " & vuelto, "Detalle = " & dtDetalle.Rows.Count & " Det. Forma Cobro = " & dtFormaCobro.Rows.Count & " Préstamos = " & dtPrestamo.Rows.Count & " Cheques " & dtCheque.Rows.Count,
                             Auditoria.enumAccion.Eliminar, Auditoria.enumResultado.OK, Auditoria.enumNivelSeveridad.Medio, codUsuario, codEmpresa, cmd)

            myTrans.Commit()
            Return True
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
            Return False
        Finally
            ser.Cerrar(sqlc)
        End Try
    End Function

#End Region

#Region "DataSert"

    Public Function DsImporte_Cuota(ByVal codCliente As Long)
        dtImporte_cuota.Rows.Clear()
        ser.Abrir(sqlc)
        sql = ""
        sql = " select (ISNULL(saldo, 0)) as Saldo from APORTE where CODCLIENTE = " & codCliente & " and fechamovimiento <= GETDATE() AND Saldo > 0 "
        Try
            cmd.Connection = sqlc
            cmd.CommandText = sql
            da = New SqlClient.SqlDataAdapter(cmd)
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
            sql = "SELECT DISTINCT PC.CODINGRESO" &
                      " FROM PRESTAMOCAJAINGRESOCAB PC" &
                      " INNER JOIN PRESTAMOCAJAINGRESODET PD ON PC.CODINGRESO = PD.CODINGRESO" &
                      " WHERE  PD.CODCONCEPTO IN (4, 5, 6, 7) AND PC.ELIMINADO = 0 AND CODCAJA = " & caja & " AND CODEMPRESA = " & CodEmpresa & " ORDER BY CODINGRESO "
        Else
            sql = "SELECT DISTINCT PC.CODINGRESO" &
                      " FROM PRESTAMOCAJAINGRESOCAB PC" &
                      " INNER JOIN PRESTAMOCAJAINGRESODET PD ON PC.CODINGRESO = PD.CODINGRESO" &
                      " WHERE PD.CODCONCEPTO IN (4, 5, 6, 7) AND PC.ELIMINADO = 0 AND CODCAJA = " & caja & " AND CODCAJERO = " & cajero & " AND CODEMPRESA = " & CodEmpresa & " ORDER BY CODINGRESO "
        End If

        Try
            cmd.Connection = sqlc
            cmd.CommandText = sql
            da = New SqlClient.SqlDataAdapter(cmd)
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
        sql = " SELECT T.CODCOMPROBANTE, " &
              " RTRIM(T.NUMTIPOCOMPRO) AS NUMCOMPROBANTE, RTRIM(T.DESCOMPROBANTE) AS DESCOMPROBANTE, " &
              " I.NUMINGRESO, ISNULL(CL.CODCLIENTE, 0) AS CODCLIENTE, " &
              " ISNULL(RTRIM(CL.NUMCLIENTE), '') AS NUMCLIENTE, " &
              " ISNULL(LTRIM(RTRIM(CL.APELLIDO) + ' ' + RTRIM(CL.NOMBRE)), '') AS CLIENTE, " &
              " ISNULL(A.CODASOCIACION, 0) AS CODASOCIACION, " &
              " ISNULL(RTRIM(A.NUMASOCIACION), '') AS NUMASOCIACION, " &
              " ISNULL(RTRIM(A.DESCRIPCION), '') AS DESASOCIACION, " &
              " ISNULL(S.CODSOCIO, 0) AS CODSOCIO, " &
              " ISNULL(RTRIM(S.NUMSOCIO), '') AS NUMSOCIO, " &
              " ISNULL(LTRIM(RTRIM(S.APELLIDO) + ' ' + RTRIM(S.NOMBRE)), '') AS DESSOCIO, " &
              " CONVERT(VARCHAR, I.FECHAINGRESO, 103) AS FECHAINGRESO, " &
              " CONVERT(VARCHAR, I.FECHAPROCESO, 103) AS FECHAPROCESO, " &
              " M.CODMONEDA, RTRIM(M.NUMMONEDA) AS NUMMONEDA, RTRIM(M.DESMONEDA) AS DESMONEDA, " &
              " I.COTIZACION1, I.COTIZACION2, I.IMPORTE, I.VUELTOMI " &
              " FROM PRESTAMOCAJAINGRESOCAB I INNER JOIN TIPOCOMPROBANTE T ON I.CODCOMPROBANTE = T.CODCOMPROBANTE " &
              " INNER JOIN PRESTAMOCAJAINGRESODET PD ON I.CODINGRESO = PD.CODINGRESO " &
              " INNER JOIN MONEDA M ON I.CODMONEDA = M.CODMONEDA " &
              " LEFT OUTER JOIN PRESTAMOCLIENTE CL ON I.CODCLIENTE = CL.CODCLIENTE " &
              " LEFT OUTER JOIN ASOCIACION A ON I.CODASOCIACION = A.CODASOCIACION " &
              " LEFT OUTER JOIN ASOCIACIONSOCIOS S ON I.CODSOCIO = S.CODSOCIO " &
              " WHERE I.CODINGRESO = " & codigo & " " &
              " AND I.ELIMINADO = 0 " &
              " --AND PD.CODCONCEPTO IN (4, 5, 6, 7)"
        Try
            cmd.Connection = sqlc
            cmd.CommandText = sql
            da = New SqlClient.SqlDataAdapter(cmd)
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
        sql = " SELECT C.CODCONCEPTO, RTRIM(C.NUMCONCEPTO) AS NUMCONCEPTO, RTRIM(C.DESCONCEPTO) AS DESCONCEPTO, " &
              " D.CODPRESTAMO, D.IMPORTE, RTRIM(D.OBSERVACION) AS OBSERVACION, ISNULL(P.CUOTA, 0) AS NROCUOTA, ISNULL(P.NROOPE, 0) AS NROORDEN, " &
              " ISNULL(P.CODPROVEEDOR, 0) AS CODPROVEEDOR, ISNULL(P.HASTACUOTA, 0) AS HASTANROCUOTA " &
              " FROM PRESTAMOCAJAINGRESODET D " &
              " INNER JOIN PRESTAMOCAJAINGRESOCAB PC ON D.CODINGRESO = PC.CODINGRESO " &
              " INNER JOIN PRESTAMOCAJACONCEPTO C ON D.CODCONCEPTO = C.CODCONCEPTO " &
              " LEFT OUTER JOIN PAGOASO P ON PC.NUMINGRESO = P.NUMCOMPROBANTE AND P.CUOTA = D.NROCUOTA AND P.CODPROVEEDOR = D.CODPROVEEDOR " &
              " WHERE D.CODINGRESO = " & codIngreso & " " &
              " AND D.ELIMINADO = 0  " &
              " GROUP BY C.CODCONCEPTO, NUMCONCEPTO, DESCONCEPTO, CODPRESTAMO, D.IMPORTE, D.OBSERVACION, P.CUOTA, P.NROOPE, P.CODPROVEEDOR, P.HASTACUOTA "
        Try
            cmd.Connection = sqlc
            cmd.CommandText = sql
            da = New SqlClient.SqlDataAdapter(cmd)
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
        sql = " SELECT F.CODFORCOBRO, RTRIM(F.NUMFORCOBRO) AS NUMFORCOBRO, RTRIM(F.DESFORCOBRO) AS DESFORCOBRO, " &
              " M.CODMONEDA, RTRIM(M.NUMMONEDA) AS NUMMONEDA, RTRIM(M.DESMONEDA) AS DESMONEDA, " &
              " C.COTIZACION1, C.COTIZACION2, C.IMPORTE " &
              " FROM PRESTAMOCAJAINGFORCOB C INNER JOIN TIPOFORMACOBRO F ON C.CODFORCOBRO = F.CODFORCOBRO " &
              " INNER JOIN MONEDA M ON C.CODMONEDA = M.CODMONEDA " &
              " WHERE CODINGRESO = " & codIngreso & " AND ELIMINADO = 0"
        Try
            cmd.Connection = sqlc
            cmd.CommandText = sql
            da = New SqlClient.SqlDataAdapter(cmd)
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
        sql = " SELECT MAX(P.CODPRESTAMO) AS CODPRESTAMO, MAX(P.NUMPRESTAMO) AS NUMPRESTAMO, " &
              " MIN(C.NUMCUOTA) AS DESDECUOTA, MAX(C.NUMCUOTA) AS HASTACUOTA, " &
              " SUM(C.AMORTIZACION) AS AMORTIZACION, SUM(C.INTERES) AS INTERES, " &
              " SUM(C.CUOTA) AS IMPORTECUOTA, SUM(C.MORA) AS MORA, SUM(C.DESCUENTO) AS DESCUENTO, " &
              " SUM(C.SEGURO) AS SEGURO, SUM(C.PUNITORIO) AS PUNITORIO, " &
              " SUM(C.AMORTIZACION + C.INTERES + C.MORA + C.SEGURO + C.PUNITORIO  - C.DESCUENTO) AS TOTAL " &
              " FROM PRESTAMOCOBRO C INNER JOIN PRESTAMOCABECERA P ON C.CODPRESTAMO = P.CODPRESTAMO " &
              " WHERE C.CODINGRESO = " & codIngreso & " AND C.ELIMINADO = 0 " &
              " GROUP BY C.CODPRESTAMO "
        Try
            cmd.Connection = sqlc
            cmd.CommandText = sql
            da = New SqlClient.SqlDataAdapter(cmd)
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
        sql = " SELECT B.CODBANCO, RTRIM(B.NUMBANCO) AS NUMBANCO, RTRIM(B.DESBANCO) AS DESBANCO, " &
              " CH.NUMCHEQUE, RTRIM(CH.LIBRADOR) AS LIBRADOR, " &
              " CONVERT(VARCHAR, CH.FECHAVENCIMIENTO, 103) AS VENCIMIENTO, " &
              " CH.CODCHEQUE AS CODCHEQUE, CH.TESORERIA AS TESORERIA " &
              " FROM PRESTAMOCAJAINGCHEQUE CH INNER JOIN BANCO B ON CH.CODBANCO = B.CODBANCO " &
              " WHERE CODINGRESO = " & codIngreso & " AND ELIMINADO = 0"
        Try
            cmd.Connection = sqlc
            cmd.CommandText = sql
            da = New SqlClient.SqlDataAdapter(cmd)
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
        sql = " SELECT S.CODSUCURSAL, RTRIM(S.NUMSUCURSAL) AS NUMSUCURSAL, RTRIM(S.DESSUCURSAL) AS DESSUCURSAL, " &
              " P.CODPRESTAMO AS CODPRESTAMO, P.NUMPRESTAMO AS NUMPRESTAMO, " &
              " CONVERT(VARCHAR(10), P.FECHAENTREGA, 103) AS FECHAENTREGA, " &
              " CL.CODCLIENTE AS CODCLIENTE, RTRIM(CL.NUMCLIENTE) AS NUMCLIENTE, " &
              " RTRIM(CL.APELLIDO) + ' ' + RTRIM(CL.NOMBRE) AS CLIENTE, " &
              " P.CODMONEDA AS CODMONEDA, RTRIM(M.NUMMONEDA) AS NUMMONEDA,RTRIM(M.DESMONEDA) AS DESMONEDA, " &
              " P.COTIZACION1 AS COTIZACION1, P.COTIZACION2 AS COTIZACION2, " &
              " P.PLAZO AS PLAZO, ISNULL(P.TIPOFORMULA,0)AS TIPOFORMULA, " &
              " P.CAPITAL AS CAPITAL, P.INTERES AS INTERES, P.SEGURO AS SEGURO, " &
              " P.SALDOCAPITAL, P.SALDOINTERES, (P.SALDOCAPITAL + P.SALDOINTERES + P.SALDOSEGURO) AS SALDO, " &
              " ISNULL(P.SALDOSEGURO,0) AS SALDOSEGURO, " &
              " P.PORINTERES AS PORINTERES, ISNULL(P.PORMORATORIO,0) AS PORMORATORIO, " &
              " ISNULL(P.TOTALMORA,0) AS TOTALMORA, ISNULL(P.MORACOBRADA,0) AS MORACOBRADA, " &
              " ISNULL(P.DESCUENTO,0) AS DESCUENTO, " &
              " CONVERT(VARCHAR(10),P.ULTIMOPAGO,103) AS  ULTIMOPAGO, " &
              " ISNULL(P.PORSEGURO,0) AS PORSEGURO, ISNULL(P.IMPORTESEGURO,0) AS IMPORTESEGURO, " &
              " SO.CODSOLICITUD, ISNULL(SO.CUOTAS, 0) AS CUOTAS, SO.NUMSOLICITUD AS NUMSOLICITUD, CONVERT(VARCHAR(10), SO.FECHASOLICITUD,103) AS FECHASOLICITUD, " &
              " P.IMPORTECUOTA AS IMPORTECUOTA,CONVERT(VARCHAR(10),P.PRIMERVENCIMIENTO,103) AS PRIMERVENCIMIENTO " &
              " FROM PRESTAMOCABECERA P  LEFT OUTER JOIN PRESTAMOCLIENTE CL ON P.CODCLIENTE = CL.CODCLIENTE  " &
              " LEFT OUTER JOIN PRESTAMOSOLICITUD SO ON P.CODSOLICITUD = SO.CODSOLICITUD  " &
              " LEFT OUTER JOIN MONEDA M ON P.CODMONEDA = M.CODMONEDA  " &
              " LEFT OUTER JOIN SUCURSAL S ON P.CODSUCURSAL = S.CODSUCURSAL " &
              " WHERE P.ELIMINADO = 0 AND  P.CODPRESTAMO = " & codigo & ""

        Try
            cmd.Connection = sqlc
            cmd.CommandText = sql
            da = New SqlClient.SqlDataAdapter(cmd)
            da.Fill(dtDatosPrestamo)
        Catch ex As Exception
        Finally
            ser.Cerrar(sqlc)
        End Try
        Return dtDatosPrestamo
    End Function

#End Region

#Region "Funciones"

    Public Function DsProponePrestamo(ByVal codPrestamo As Long, ByVal numCuota As Integer, ByVal codCliente As Long, ByVal codMoneda As Long, ByVal codEmpresa As Long, ByVal vencimiento As Byte, ByVal fecha As String, ByVal prestamo As Long) As DataTable
        dtProponePrestamo.Rows.Clear()
        ser.Abrir(sqlc)
        sql = ""
        sql = " DECLARE @DIASGRACIA NUMERIC(18,5) " &
              " SET @DIASGRACIA = (SELECT DIASDEGRACIA FROM PRESTAMOCONFIGURACION WHERE CODEMPRESA = " & codEmpresa & ") " &
              " SELECT PC.CODPRESTAMO, PC.CODTIPOPRESTAMO, PC.NUMPRESTAMO, PD.NUMCUOTA, " &
              " PD.SALDOAMORTI AS AMORTIZACION, PD.SALDOINTERES AS INTERES, PC.CAPITAL AS CAPITAL, " &
              " PC.PORINTERES AS PORINTERES, PC.PORSEGURO AS PORSEGURO, PC.FECHAENTREGA AS FECHAENTREGA, " &
              " PD.SALDOSEGURO AS SEGURO, ISNULL(PC.PORMORATORIO, 0) AS PORMORATORIO, ISNULL(SO.CODTIPOPRESTAMO, 0) AS CODTIPOPRESTAMO, ISNULL(RTRIM(TP.NUMTIPOPRESTAMO),'') AS NUMTIPOPRESTAMO, ISNULL(RTRIM(TP.DESTIPOPRESTAMO),'') AS DESTIPOPRESTAMO, " &
              " CONVERT(VARCHAR, PD.FECHAVCTO, 103) AS VENCIMIENTO, ISNULL(@DIASGRACIA, 0) AS DIASGRACIA, /*PC.PORMORATORIO,*/ " &
              " DATEDIFF(DAY, PD.FECHAVCTO, CAST(@FECHA AS DATETIME)) AS DIASATRASO, " &
              " CASE WHEN DATEDIFF(DAY, PD.FECHAVCTO, CAST(@FECHA AS DATETIME)) > @DIASGRACIA" &
              " THEN DATEDIFF(DAY, PD.FECHAVCTO, CAST(@FECHA AS DATETIME)) " &
              " ELSE 0 END AS ATRASO, " &
              " ISNULL((SELECT SUM(C.MORA) FROM PRESTAMOCOBRO C " &
              " WHERE C.CODPRESTAMO = PD.CODPRESTAMO " &
              " AND C.NUMCUOTA = PD.NUMCUOTA " &
              " AND C.ELIMINADO = 0), 0) AS MORACOBRADA, PD.CUOTA, " &
              " ISNULL((SELECT SUM(C.PUNITORIO) FROM PRESTAMOCOBRO C " &
              " WHERE C.CODPRESTAMO = PD.CODPRESTAMO " &
              " AND C.NUMCUOTA = PD.NUMCUOTA " &
              " AND C.ELIMINADO = 0), 0) AS PUNITORIOCOBRADO " &
              " FROM PRESTAMODETALLE PD " &
              "LEFT OUTER JOIN PRESTAMOCABECERA PC ON PD.CODPRESTAMO = PC.CODPRESTAMO " &
              "LEFT OUTER JOIN PRESTAMOSOLICITUD SO ON PC.CODSOLICITUD = SO.CODSOLICITUD " &
              "LEFT OUTER JOIN TIPOPRESTAMO TP ON TP.CODTIPOPRESTAMO = SO.CODTIPOPRESTAMO " &
              " WHERE PC.ELIMINADO = 0 /*AND PC.CODPRESTAMO = " & prestamo & " */ "

        If codPrestamo > 0 Then sql &= "AND PC.CODPRESTAMO = " & codPrestamo & " "
        If numCuota > 0 Then sql &= "AND PD.NUMCUOTA <= " & numCuota & " "
        sql &= " AND PC.CODCLIENTE = " & codCliente & "  /*AND PC.CODMONEDA = " & codMoneda & " */ AND PD.SALDOCUOTA > 5 ORDER BY NUMCUOTA"
        Try
            cmd.Connection = sqlc
            cmd.CommandText = sql
            cmd.Parameters.Clear()
            cmd.Parameters.AddWithValue("@FECHA", If(fecha, ""))
            da = New SqlClient.SqlDataAdapter(cmd)
            da.Fill(dtProponePrestamo)
        Catch ex As Exception
        Finally
            cmd.Parameters.Clear()
            ser.Cerrar(sqlc)
        End Try
        Return dtProponePrestamo
    End Function

    Public Function UltimoNumero(ByVal sucursal As Long, ByVal ip As String, ByVal comprobante As Long, ByVal codEmpresa As Long) As String
        Dim nro As String = ""
        ser.Abrir(sqlc)
        sql = ""
        sql = "SELECT ISNULL(MAX(ULTIMO), '') AS ULTIMO FROM DETPC WHERE CODSUCURSAL = " & sucursal & " AND IP = @IP" &
              " AND CODCOMPROBANTE = " & comprobante & "" &
              " AND CODEMPRESA = " & codEmpresa & " AND ULTIMO < RANGO2"
        Try
            cmd.Connection = sqlc
            cmd.CommandText = sql
            cmd.Parameters.Clear()
            cmd.Parameters.AddWithValue("@IP", If(ip, ""))
            dr = cmd.ExecuteReader()
            Do While dr.Read
                nro = dr.Item("ULTIMO")
            Loop
        Catch ex As Exception
        Finally
            If dr IsNot Nothing Then dr.Close()
            cmd.Parameters.Clear()
            ser.Cerrar(sqlc)
        End Try
        Return nro
    End Function

    Public Function ValidarNumero(ByVal numero As String, ByVal sucursal As Long, ByVal ip As String, ByVal comprobante As Long, ByVal codEmpresa As Long) As Boolean
        ser.Abrir(sqlc)
        sql = ""
        sql = "SELECT ISNULL(@NUMERO, '') AS ULTIMO FROM DETPC WHERE CODSUCURSAL = " & sucursal & " AND IP = @IP" &
              " AND CODCOMPROBANTE = " & comprobante & "" &
              " AND CODEMPRESA = " & codEmpresa & " AND @NUMERO >= RANGO1 AND @NUMERO <= RANGO2 "
        Try
            cmd.Connection = sqlc
            cmd.CommandText = sql
            cmd.Parameters.Clear()
            cmd.Parameters.AddWithValue("@NUMERO", If(numero, ""))
            cmd.Parameters.AddWithValue("@IP", If(ip, ""))
            dr = cmd.ExecuteReader()
            If dr.HasRows = True Then
                Return True
            Else
                Return False
            End If
        Catch ex As Exception
            MsgBox(ex.ToString)
        Finally
            If dr IsNot Nothing Then dr.Close()
            cmd.Parameters.Clear()
            ser.Cerrar(sqlc)
        End Try
    End Function

    'Implementacion Orden utilizada
    Public Function DsRecorrerOrdenUtilizada(ByVal codigo As Long, ByVal socio As String, ByVal CUOTA As String) As DataTable
        dtDescripcion.Rows.Clear()
        ser.Abrir(sqlc)
        sql = ""
        sql = "  SELECT /*(SALDOCUOTA) AS SALDOCUOTA,*/ RTRIM(OE.NROORDEN) AS NROORDEN, OE.CODCLIENTE,  " &
              " (OE.CODPROVEEDOR) AS CODPROVEEDOR, (OE.SALDOCUOTA) AS IMPORTECUOTA, (OE.CUOTA) AS CUOTA, " &
              " RTRIM((CL.NUMCLIENTE)) AS NUMCLIENTE, " &
              "  (SELECT MAX(OO.CANTCUOTA)  AS CUOTAMAYOR FROM ORDENUTILIZADA OO " &
              " WHERE NROORDEN = " & codigo & " AND SALDOCUOTA > 0 " &
              " and OE.CODCLIENTE = @SOCIO ) AS CUOTAMAYOR, " &
              " RTRIM((CL.APELLIDO)) + ' ' + RTRIM((CL.NOMBRE)) AS CLIENTE, " &
              " RTRIM((PV.APELLIDO))  AS NOMBREPROVEE, (PV.NUMPROVEEDOR) AS NUMPROVEEDOR," &
              " (SELECT SUM(SALDOCUOTA) AS SALDOCUOTA " &
              " FROM ORDENUTILIZADADET WHERE NROORDEN = " & codigo & " AND SALDOCUOTA > 0" &
              " and OE.CODCLIENTE = @SOCIO ) AS SALDOCUOTA " &
              " FROM ORDENUTILIZADADET OE " &
              " LEFT OUTER JOIN PRESTAMOCLIENTE CL ON OE.CODCLIENTE = CL.CODCLIENTE " &
              " LEFT OUTER JOIN PROVEEDOR PV ON OE.CODPROVEEDOR = PV.CODPROVEEDOR " &
              " WHERE NROORDEN = " & codigo & " AND SALDOCUOTA > 0" &
              " and OE.CODCLIENTE = @SOCIO AND CUOTA = @CUOTA " &
              " /*GROUP BY NROORDEN, OE.CODCLIENTE*/ "
        Try
            cmd.Connection = sqlc
            cmd.CommandText = sql
            cmd.Parameters.Clear()
            cmd.Parameters.AddWithValue("@SOCIO", If(socio, ""))
            cmd.Parameters.AddWithValue("@CUOTA", If(CUOTA, ""))
            da = New SqlClient.SqlDataAdapter(cmd)
            da.Fill(dtDescripcion)
        Catch ex As Exception
        Finally
            cmd.Parameters.Clear()
            ser.Cerrar(sqlc)
        End Try
        Return dtDescripcion
    End Function

    'Implementacion Evento social
    Public Function DsRecorrerEventoSocial(ByVal codigo As Long, ByVal socio As String, ByVal NUMERO As String) As DataTable
        dtDescripcion.Rows.Clear()
        ser.Abrir(sqlc)
        sql = ""
        sql = " SELECT SC.CODCLIENTE, SC.CODEVENTO, SC.NUMERO, SC.IMPORTE, SC.SALDO, S.DESEVENTO, " &
              " CONVERT(VARCHAR, FECHAMOVIMIENTO, 103) AS FECHAMOVIMIENTO " &
              " FROM EVENTOSOCIALCOBRO SC " &
              " INNER JOIN EVENTOSOCIAL S ON SC.CODEVENTO = S.CODEVENTO " &
              " WHERE SC.CODEVENTO = " & codigo & " AND SC.CODCLIENTE = @SOCIO AND NUMERO =  @NUMERO AND SALDO > 0 "
        Try
            cmd.Connection = sqlc
            cmd.CommandText = sql
            cmd.Parameters.Clear()
            cmd.Parameters.AddWithValue("@SOCIO", If(socio, ""))
            cmd.Parameters.AddWithValue("@NUMERO", If(NUMERO, ""))
            da = New SqlClient.SqlDataAdapter(cmd)
            da.Fill(dtDescripcion)
        Catch ex As Exception
        Finally
            cmd.Parameters.Clear()
            ser.Cerrar(sqlc)
        End Try
        Return dtDescripcion
    End Function

    'Implementacion Seguro
    Public Function DsRecorrerSeguro(ByVal codigo As Long, ByVal fecha As String, ByVal socio As String) As DataTable
        dtDescripcion.Rows.Clear()
        ser.Abrir(sqlc)
        sql = ""
        sql = " SELECT SC.CODCLIENTE, SC.CODSEGURO, SC.MONCUO, S.DESSEGURO 
 FROM SEGUROCOBRO SC 
 INNER JOIN SEGURO S ON SC.CODSEGURO = S.CODSEGURO 
 WHERE ACTIVO = 1 and CODCLIENTE = @SOCIO  AND SC.CODSEGURO = " & codigo & " AND NOT @FECHA > FECVEN "
        Try
            cmd.Connection = sqlc
            cmd.CommandText = sql
            cmd.Parameters.Clear()
            cmd.Parameters.AddWithValue("@SOCIO", If(socio, ""))
            cmd.Parameters.AddWithValue("@FECHA", If(fecha, ""))
            da = New SqlClient.SqlDataAdapter(cmd)
            da.Fill(dtDescripcion)
        Catch ex As Exception
        Finally
            cmd.Parameters.Clear()
            ser.Cerrar(sqlc)
        End Try
        Return dtDescripcion
    End Function

    Public Function CobroOrdenDeCompra(ByVal codcliente As Long, ByVal Importe As Decimal, ByVal NROORDEN As String, ByVal NROCUOTA As String, ByVal HASTANROCUOTA As String) As Decimal
        dtCobro_OrdenCom.Rows.Clear()
        dtCobro_OrdenCom = dsCobro_OrdenCompra(codcliente, NROORDEN, NROCUOTA, HASTANROCUOTA)
        For a = 0 To dtCobro_OrdenCom.Rows.Count - 1
            Dim SALDO As String = dtCobro_OrdenCom.Rows(a)("SALDO")
            Dim SALDOCIKUOTA As Decimal = dtCobro_OrdenCom.Rows(a)("SALDO")
            If SALDOCIKUOTA <= Importe Then
                'Actualiza con saldo cero
                sql &= " UPDATE  ORDENUTILIZADADET SET SALDOCUOTA = 0," &
                       " FECHAPAGO = GETDATE() WHERE CODCLIENTE = " & codcliente &
                       " AND NROORDEN = " & NROORDEN & " AND CUOTA = " & dtCobro_OrdenCom.Rows(a)("CUOTA") & " " & vbCrLf
            Else
                'Actualiza con saldo descontado
                Dim importeTexto As String = Str(Importe)
                importeTexto.Replace(",", ".")
                If SALDOCIKUOTA <> 0 Then
                    sql &= " UPDATE  ORDENUTILIZADADET SET SALDOCUOTA = SALDOCUOTA - " & importeTexto & "," &
                           " FECHAPAGO = GETDATE() WHERE CODCLIENTE = " & codcliente &
                           " AND NROORDEN = " & NROORDEN & " AND CUOTA = " & dtCobro_OrdenCom.Rows(a)("CUOTA") & " " & vbCrLf
                End If
            End If
            Importe -= SALDOCIKUOTA
            If Importe <= 0 Then Exit For
        Next
        Return 0
    End Function

    Public Function CobroEventoSocial(ByVal codcliente As Long, ByVal codevento As String, ByVal Importe As Decimal, ByVal NUMEROEVENTO As String) As Decimal
        dtCobro_EventoSoc.Rows.Clear()
        dtCobro_EventoSoc = dsCobro_Evento(codcliente, codevento, NUMEROEVENTO)
        For a = 0 To dtCobro_EventoSoc.Rows.Count - 1
            Dim SALDO As String = dtCobro_EventoSoc.Rows(a)("SALDO")
            Dim SALDOSOCIAL As Decimal = dtCobro_EventoSoc.Rows(a)("SALDO")
            If SALDOSOCIAL <= Importe Then
                'Si el saldo del mes es menor o igual al descuento, se actualiza con saldo cero
                sql &= " UPDATE EVENTOSOCIALCOBRO SET SALDO = 0" &
                       " WHERE CODEVENTO = " & codevento & " " &
                       " AND CODCLIENTE = " & codcliente & " AND NUMERO = " & NUMEROEVENTO & " " & vbCrLf
            Else
                Dim importeTexto As String = Str(Importe)
                importeTexto.Replace(",", ".")
                If SALDOSOCIAL <> 0 Then
                    'Si el saldo del mes es mayor al descuento, se actualiza con saldo descontado
                    sql &= " UPDATE EVENTOSOCIALCOBRO SET SALDO = SALDO - " & importeTexto & "" &
                           " WHERE CODEVENTO = " & codevento & " " &
                           " AND CODCLIENTE = " & codcliente & " AND NUMERO = " & NUMEROEVENTO & "  " & vbCrLf
                End If
            End If
            Importe -= SALDOSOCIAL
            If Importe <= 0 Then Exit For
        Next
        Return 0
    End Function

    Function dsCobro_Evento(ByVal codCliente As Long, ByVal codevento As String, ByVal NUMEROEVENTO As String)
        ser.Abrir(sqlc)
        sql2 = " SELECT CODCLIENTE, CODEVENTO, NUMERO, SALDO, FECHAMOVIMIENTO " &
               " FROM EVENTOSOCIALCOBRO " &
               " WHERE CODEVENTO = " & codevento & "" &
               " AND CODCLIENTE = " & codCliente & "" &
               " AND NUMERO = " & NUMEROEVENTO & "  " & vbCrLf
        Try
            cmd.Connection = sqlc
            cmd.CommandText = sql2
            da = New SqlClient.SqlDataAdapter(cmd)
            da.Fill(dtCobro_EventoSoc)
        Catch ex As Exception
            Throw
        Finally
        End Try
        Return dtCobro_EventoSoc
    End Function


    Function dsCobro_OrdenCompra(ByVal codCliente As Long, ByVal NroOrden As String, ByVal NROCUOTA As String, ByVal HASTANROCUOTA As String)
        ser.Abrir(sqlc)
        sql2 = " SELECT CUOTA, CODCLIENTE, NROORDEN, CODPROVEEDOR, IMPORTECUOTA, SALDOCUOTA AS SALDO " &
               " FROM ORDENUTILIZADADET " &
               " WHERE NROORDEN = " & NroOrden & "" &
               " AND CODCLIENTE = " & codCliente & "" &
               " AND SALDOCUOTA > 0 AND CUOTA >= " & NROCUOTA & " " &
               " AND CUOTA <= " & HASTANROCUOTA & " ORDER BY CUOTA " & vbCrLf
        Try
            cmd.Connection = sqlc
            cmd.CommandText = sql2
            da = New SqlClient.SqlDataAdapter(cmd)
            da.Fill(dtCobro_OrdenCom)
        Catch ex As Exception
            Throw
        Finally
        End Try
        Return dtCobro_OrdenCom
    End Function

#End Region

End Class
