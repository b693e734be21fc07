Imports System.Data.SqlClient
Imports BD

Public Class PagoAutomaticocajaa

    Private funcion As New Funcion.Funcion
    Private auditoria As New SentAuditoria.Auditoria

#Region "Variables"

    Dim ser As New ABD

    Dim sqlc As New SqlConnection      'conexion global
    Dim cmd As New SqlCommand
    Dim myTrans As SqlTransaction
    Dim sql, sqlAux, sql2 As String   'alma sentencia sql
    Dim dtCobro_Aporte As New System.Data.DataTable
    Dim dtCodigo, dtCiudad, dtDescripcion, dtZona As System.Data.DataTable
    Dim dr As SqlDataReader
    Dim da As SqlDataAdapter
    Dim dtContacto As System.Data.DataTable
    Dim dtCobro_OrdenCom, dtCobro_EventoSoc As New System.Data.DataTable
    Dim i, ii, iii, a, j, auxExento As Integer
#End Region

    Public Function Insertar(ByVal codSucursal As Long, ByVal codCaja As Long, ByVal codCajero As Long, ByVal ip As String, _
                             ByVal nroSucursal As String, ByVal primerNro As Integer, ByVal numVenta As String, ByVal fechamovimiento As String, _
                             ByVal dtDetalle As DataTable, ByVal importeTotal As Integer, ByVal desdesocio As String, _
                             ByVal hastasocio As String, ByVal codUsuario As Long, ByVal fechaproceso As String, ByVal codEmpresa As Long) As Boolean

        Dim xcodigo2 As String
        Dim CODCONCEPTOSEGURO, CODCONCEPTOINTERE, CODCONCEPTOCAPITAL, codComprob As String
        CODCONCEPTOSEGURO = funcion.Descripcion_Tabla("ISNULL(CONCEPTOSEGURO, 0)", "PRESTAMOCONFIGURACION", "CODEMPRESA", codEmpresa, codEmpresa)
        CODCONCEPTOINTERE = funcion.Descripcion_Tabla("ISNULL(CONCEPTOINTERES, 0)", "PRESTAMOCONFIGURACION", "CODEMPRESA", codEmpresa, codEmpresa)
        CODCONCEPTOCAPITAL = funcion.Descripcion_Tabla("ISNULL(CONCEPTOCAPITAL, 0)", "PRESTAMOCONFIGURACION", "CODEMPRESA", codEmpresa, codEmpresa)
        codComprob = funcion.ExecuteScalar("SELECT CODCOMPROBANTE FROM TIPOCOMPROBANTE WHERE CODCOMPROBANTE = 6")
        ser.Abrir(sqlc)
        myTrans = sqlc.BeginTransaction(IsolationLevel.ReadCommitted, "InsertarPagoAutomaticoCaja")
        cmd.Connection = sqlc
        cmd.Transaction = myTrans
        Try
            Dim relacionadoanaimporte As String
            Dim relacionadoitcc As Integer
            Dim relacionadoconcepto, nuvecongcb, relacionadocodclie As String
            Dim relacionadoanaobserva As String
            Dim relacionadohasta, relacionadodesde As String
            Dim primero As Integer
            Dim interes, importe, importe2 As Decimal



            Dim codIngresoCabecera As Integer
            Dim codVentaCabecera As Integer
            Dim nroComprobante As Integer
            Dim codCliente, codClie As String
            Dim prestamo As Integer
            Dim capital, cuota As Integer
            Dim capital2 As String
            Dim montoSeguro As Integer
            Dim Cuota_Plazo As String
            Dim aux As String
            Dim tipoPrestamo As String
            Dim numprestamo As Integer
            Dim cod2, ventaID As Integer
            Dim relacionadomonto2, relacionadoitc, nuevocuota, relacionadamonto As Integer
            codClie = dtDetalle.Rows(0).Item("CODCLIENTE")
            importe2 = 0
            importe = 0
            relacionadohasta = numVenta
            primero = primerNro
            nroComprobante = primerNro       'numeracion del primer nuevo nro de comprobante a insertar
            codIngresoCabecera = funcion.ExecuteScalar("SELECT ISNULL(MAX(CODINGRESO), 0) + 1 FROM PRESTAMOCAJAINGRESOCAB")
            codVentaCabecera = funcion.ExecuteScalar("SELECT ISNULL(MAX(CODVENTA), 0) + 1 FROM PRESTAMOVENTAS")

            nroComprobante = primerNro
            cod2 = codIngresoCabecera
            ventaID = codVentaCabecera
            For i = 0 To dtDetalle.Rows.Count - 1
                capital2 = dtDetalle.Rows(i).Item("IMPORTE")
                capital2 = capital2.Replace(".", "")
                capital2 = capital2.Replace(",", ".")


                codCliente = dtDetalle.Rows(i).Item("CODCLIENTE")
                relacionadocodclie = dtDetalle.Rows(i).Item("CODCLIENTE")
                relacionadoanaobserva = dtDetalle.Rows(i).Item("DESCRIPCION")
                relacionadoconcepto = dtDetalle.Rows(i).Item("CONCEPTO")
                relacionadoanaimporte = dtDetalle.Rows(i).Item("IMPORTE")
                nuvecongcb = dtDetalle.Rows(i).Item("CUOTA")

                If dtDetalle.Rows(i).Item("CODCLIENTE") = codClie Then
                    importe = importe + dtDetalle.Rows(i).Item("IMPORTE")
                    xcodigo2 = dtDetalle.Rows(i).Item("CODCLIENTE")
                Else
                    numVenta = numVenta.PadLeft(7, "0")
                    aux = numVenta
                    aux = aux.ToString
                    numVenta = nroSucursal & ip & aux.PadLeft(7, "0")
                    codClie = dtDetalle.Rows(i).Item("CODCLIENTE")
                    importe2 = importe
                    If (importe > 0) Then

                        'INSERTAMOS LOS DATOS DE LA TABLA PRESTAMOSVENTAS

                        sql = ""
                        sql = sql & " DECLARE @CODIGO AS NUMERIC(18), @CODIGOO AS NUMERIC(18), @NROOPE AS NUMERIC(25), " & vbCrLf & _
                        " @CONDICION INTEGER, " & vbCrLf & _
                        " @NUMEROCOMPROBANTE INTEGER, " & vbCrLf & _
                        " @CODVENTA NUMERIC(18), " & vbCrLf & _
                        " @NUMORDEN INTEGER, " & vbCrLf & _
                        " @EXISTE NUMERIC(18)" & vbCrLf & _
                        " SET @CODIGOO = (SELECT ISNULL(MAX(CODINGRESO), 0) + 1 FROM PRESTAMOCAJAINGRESODET) " & vbCrLf & _
                        " SET @CODIGO = (SELECT ISNULL(MAX(CODINGRESO), 0) + 1 FROM PRESTAMOCAJAINGRESOCAB) " & vbCrLf & _
                        " SET @CODVENTA = (SELECT ISNULL(MAX(CODVENTA), 0) + 1 FROM PRESTAMOVENTAS) " & vbCrLf & _
                        " SET @NROOPE = (SELECT ISNULL(MAX(NROOPE), 0) + 1 FROM PRESTAMOCAJAINGRESOCAB) " & vbCrLf & _
                        " SET @CONDICION = 10 " & vbCrLf & _
                        " SET @NUMORDEN = " & primerNro & " " & vbCrLf & _
                        " SET @NUMEROCOMPROBANTE = @NUMORDEN " & vbCrLf & _
                        " /*WHILE @CONDICION = 10 " & vbCrLf & _
                        "	BEGIN " & vbCrLf & _
                        "		SELECT @EXISTE=ISNULL(MAX(CODINGRESO),0) FROM PRESTAMOCAJAINGRESOCAB  " & vbCrLf & _
                        "       WHERE NUMINGRESO = @NUMORDEN " & vbCrLf & _
                        "       AND CODCOMPROBANTE = " & codComprob & " " & vbCrLf & _
                        "       AND CODEMPRESA =  " & codEmpresa & " AND ELIMINADO = 0 " & vbCrLf & _
                        "		IF @EXISTE = 0 " & vbCrLf & _
                        "			BEGIN " & vbCrLf & _
                        "				SET @NUMEROCOMPROBANTE = @NUMORDEN " & vbCrLf & _
                        "				SET @CONDICION = 20 " & vbCrLf & _
                        "			END " & vbCrLf & _
                        "		ELSE " & vbCrLf & _
                        "			BEGIN " & vbCrLf & _
                        "				SET @NUMORDEN=@NUMORDEN + 1 " & vbCrLf & _
                        "			END " & vbCrLf & _
                        "		END*/ " & vbCrLf & _
                        " INSERT INTO PRESTAMOCAJAINGRESOCAB(CODINGRESO, CODCOMPROBANTE, NUMINGRESO, CODCLIENTE, CODSUCURSAL, FECHAINGRESO, " & vbCrLf & _
                        "                                    FECHAPROCESO, CODMONEDA, COTIZACION1, COTIZACION2, IMPORTE, VUELTOMI, " & vbCrLf & _
                        "                                    CODCAJERO, CODCAJA, CODUSUARIO, CODEMPRESA, FECGRA, " & vbCrLf & _
                        "                                    ELIMINADO, CODASOCIACION, CODSOCIO, NROOPE) " & vbCrLf & _
                        " VALUES(@CODIGO, " & codComprob & ", @NUMEROCOMPROBANTE, " & xcodigo2 & ", " & vbCrLf & _
                        "        " & codSucursal & ", @FECHAMOVIMIENTO, @FECHAMOVIMIENTO, 1, " & vbCrLf & _
                        "        1, 1,  " & importe & ", 0, " & vbCrLf & _
                        "        " & codCajero & ", " & codCaja & "," & codUsuario & ", " & codEmpresa & ", GETDATE(), 0, " & vbCrLf & _
                        "        NULL, NULL, @NROOPE) " & vbCrLf & _
                        " UPDATE DETPC SET ULTIMO =  ULTIMO + 1 " & vbCrLf & _
                        "   WHERE IP = @IP AND CODEMPRESA = " & codEmpresa & " " & vbCrLf & _
                        "   AND CODSUCURSAL = " & codSucursal & " AND CODCOMPROBANTE = " & codComprob & " " & vbCrLf & _
                        " /*SELECT @CODIGO AS CODIGO, @NUMEROCOMPROBANTE AS NUMERO*/"

                        sql = sql & " /*DECLARE @CODUSUARIO  NUMERIC(9), " & vbCrLf & _
                                    " @CODEMPRESA   " & vbTab & "     NUMERIC(9), " & vbCrLf & _
                                    " @CODVENTA              NUMERIC(18), " & vbCrLf & _
                                    " @CODCLIENTE            NUMERIC(25) " & vbCrLf & _
                                    " SET @CODUSUARIO = " & codUsuario & " " & vbCrLf & _
                                    " SET @CODEMPRESA = " & codEmpresa & " " & vbCrLf & _
                                    " SET @CODCLIENTE = " & dtDetalle.Rows(i).Item("CODCLIENTE") & " " & vbCrLf & _
                                    " SET @CODVENTA = (SELECT ISNULL(MAX(CODVENTA), 0) + 1 FROM PRESTAMOVENTAS) */" & vbCrLf & _
                                    " /*********** INSERTAMOS EN LA TABLA PRESTAMOVENTAS ***********/ " & vbCrLf & _
                                    " INSERT INTO PRESTAMOVENTAS(CODVENTA, CODMONEDA, CODCOMPROBANTE, CODCLIENTE, " & vbCrLf & _
                                    "                            CODSUCURSAL, CODUSUARIO, CODEMPRESA, NUMVENTA, FECHAVENTA, " & vbCrLf & _
                                    "                            PORCENTAJEDESCUENTO, TOTALEXENTA, TOTALGRAVADA, TOTALIVA, TOTALDESCUENTO, " & vbCrLf & _
                                    "                            COTIZACION1, COTIZACION2, " & vbCrLf & _
                                    "                            MODALIDADPAGO, FECGRA, ESTADO, TIPOVENTA, DIRENVIO, CODINGRESO) " & vbCrLf & _
                                    " VALUES(@CODVENTA, 1, " & codComprob & ", " & xcodigo2 & ", " & vbCrLf & _
                                    "        " & codSucursal & ", " & codUsuario & ", " & codEmpresa & ", @NUMVENTA, " & vbCrLf & _
                                    "        @FECHAPROCESO, 0, " & importe & ", 0, 0, 0, " & vbCrLf & _
                                    "        1, 1, " & vbCrLf & _
                                    "        0, GETDATE(), 0, 2, '', @CODIGO) " & vbCrLf & _
                                    " SELECT @CODIGO AS CODIGO, @CODVENTA AS CODVENTA, @NUMEROCOMPROBANTE AS NUMERO "
                        sql = sql & " INSERT INTO PRESTAMOCAJAINGFORCOB(CODINGRESO, CODDETFORCOBRO, " & vbCrLf & _
                       "                                   CODFORCOBRO, CODMONEDA, COTIZACION1, COTIZACION2, IMPORTE, " & vbCrLf & _
                       "                                   FECGRA, ELIMINADO) " & vbCrLf & _
                       " VALUES(@CODIGO, " & i + 1 & ", " & vbCrLf & _
                       "        1, 1, 1, 1, " & importe & ", " & vbCrLf & _
                       "        GETDATE(), 0) " & vbCrLf

                        AgregarParametros(ip, fechamovimiento, fechaproceso, numVenta)
                        cmd.CommandText = sql
                        dr = cmd.ExecuteReader
                    End If
                    xcodigo2 = dtDetalle.Rows(i).Item("CODCLIENTE")
                    importe = dtDetalle.Rows(i).Item("IMPORTE")
                    primerNro = primerNro + 1
                    numVenta = CInt(aux)
                    numVenta = aux + 1
                    If dr IsNot Nothing AndAlso Not dr.IsClosed AndAlso dr.HasRows Then
                        dr.Read()
                        codIngresoCabecera = dr("CODIGO")
                        codVentaCabecera = dr("CODVENTA")
                        nroComprobante = dr("NUMERO")
                        dr.Close()
                    End If
                End If
            Next

            numVenta = numVenta.PadLeft(7, "0")
            aux = numVenta
            aux = aux.ToString
            numVenta = nroSucursal & ip & aux.PadLeft(7, "0")
            If desdesocio <> hastasocio And codClie <> CStr(dtDetalle.Rows(0).Item("CODCLIENTE")) Then
                codIngresoCabecera = codIngresoCabecera + 1
                codVentaCabecera = codVentaCabecera + 1
                nroComprobante = nroComprobante + 1
            End If


            'INSERTAMOS LOS DATOS DE LA TABLA PRESTAMOSVENTAS
            sql = ""
            sql = sql & " DECLARE @NROOPE AS NUMERIC(25) " & _
                        "SET @NROOPE = (SELECT ISNULL(MAX(NROOPE), 0) + 1 FROM PRESTAMOCAJAINGRESOCAB) " & vbCrLf & _
                        " INSERT INTO PRESTAMOCAJAINGRESOCAB(CODINGRESO, CODCOMPROBANTE, NUMINGRESO, CODCLIENTE, CODSUCURSAL, FECHAINGRESO, " & vbCrLf & _
                        "                                    FECHAPROCESO, CODMONEDA, COTIZACION1, COTIZACION2, IMPORTE, VUELTOMI, " & vbCrLf & _
                        "                                    CODCAJERO, CODCAJA, CODUSUARIO, CODEMPRESA, FECGRA, ELIMINADO, " & vbCrLf & _
                        "                                    CODASOCIACION, CODSOCIO, NROOPE) " & vbCrLf & _
                        " VALUES(" & codIngresoCabecera & ", " & codComprob & ", " & nroComprobante & ", " & xcodigo2 & ", " & codSucursal & ", " & vbCrLf & _
                        "        @FECHAMOVIMIENTO, @FECHAMOVIMIENTO, 1, " & vbCrLf & _
                        "        1, 1, " & importe & ", 0, " & vbCrLf & _
                        "        1, 1, " & codUsuario & ", " & codEmpresa & ", GETDATE(), 0, " & vbCrLf & _
                        "        NULL, NULL, @NROOPE) " & vbCrLf & _
                        " /*UPDATE DETPC SET ULTIMO =  " & nroComprobante & " " & vbCrLf & _
                        " WHERE IP = @IP AND CODEMPRESA = " & codEmpresa & " " & vbCrLf & _
                        " AND CODSUCURSAL = " & codSucursal & " AND CODCOMPROBANTE = " & codComprob & " */"
            sql = sql & " INSERT INTO PRESTAMOVENTAS(CODVENTA, CODMONEDA, CODCOMPROBANTE, CODCLIENTE, " & vbCrLf & _
                        "                            CODSUCURSAL, CODUSUARIO, CODEMPRESA, NUMVENTA, FECHAVENTA, PORCENTAJEDESCUENTO, " & vbCrLf & _
                        "                            TOTALEXENTA, TOTALGRAVADA, TOTALIVA, TOTALDESCUENTO, COTIZACION1, COTIZACION2, " & vbCrLf & _
                        "                            MODALIDADPAGO, FECGRA, ESTADO, TIPOVENTA, DIRENVIO, CODINGRESO) " & vbCrLf & _
                        " VALUES(" & codVentaCabecera & ", 1, " & codComprob & ", " & xcodigo2 & ", " & vbCrLf & _
                        "        " & codSucursal & ", " & codUsuario & ", " & codEmpresa & ", @NUMVENTA, @FECHAPROCESO, 0, " & vbCrLf & _
                        "        " & importe & ", 0, 0, 0, 1, 1, " & vbCrLf & _
                        "        0, GETDATE(), 0, 2, '', " & codIngresoCabecera & ") " & vbCrLf

            sql = sql & " INSERT INTO PRESTAMOCAJAINGFORCOB(CODINGRESO, CODDETFORCOBRO, " & vbCrLf & _
                        "                                   CODFORCOBRO, CODMONEDA, COTIZACION1, COTIZACION2, IMPORTE, FECGRA, ELIMINADO)" & vbCrLf & _
                        " VALUES(" & codIngresoCabecera & ", " & i + 1 & ", " & vbCrLf & _
                        "        1, 1, 1, 1, " & importe & ", GETDATE(), 0) " & vbCrLf




            AgregarParametros(ip, fechamovimiento, fechaproceso, numVenta)
            cmd.CommandText = sql
            cmd.ExecuteNonQuery()

            sql = ""
            sql = " UPDATE DETPC " & vbCrLf & _
            " SET ULTIMO = " & nroComprobante & " " & vbCrLf & _
            " WHERE IP = @IP AND CODEMPRESA = " & codEmpresa & " " & vbCrLf & _
            " AND CODSUCURSAL = " & codSucursal & " AND CODCOMPROBANTE = " & codComprob & " "

            cmd.CommandText = sql
            cmd.ExecuteNonQuery()

            codIngresoCabecera = cod2
            codVentaCabecera = ventaID
            nroComprobante = primero
            numVenta = relacionadohasta
            numVenta = numVenta.PadLeft(7, "0")
            aux = numVenta
            aux = aux.ToString
            numVenta = nroSucursal & ip & aux.PadLeft(7, "0")


            ii = 0
            codClie = dtDetalle.Rows(ii).Item("CODCLIENTE")
            For ii = 0 To dtDetalle.Rows.Count - 1
                relacionadocodclie = dtDetalle.Rows(ii).Item("CODCLIENTE")
                relacionadoanaobserva = dtDetalle.Rows(ii).Item("DESCRIPCION")
                relacionadoconcepto = dtDetalle.Rows(ii).Item("CONCEPTO")
                codCliente = dtDetalle.Rows(ii).Item("CODCLIENTE")
                prestamo = dtDetalle.Rows(ii).Item("CODPRESTAMO")
                relacionadoanaimporte = dtDetalle.Rows(ii).Item("IMPORTE")
                relacionadoanaimporte = relacionadoanaimporte.Replace(".", "")
                relacionadoanaimporte = relacionadoanaimporte.Replace(",", ".")
                If dtDetalle.Rows(ii).Item("CODCLIENTE") = codClie Then

                Else
                    numVenta = CInt(aux)
                    numVenta = aux + 1
                    numVenta = numVenta.PadLeft(7, "0")
                    aux = numVenta
                    aux = aux.ToString
                    numVenta = nroSucursal & ip & aux.PadLeft(7, "0")
                    codIngresoCabecera = codIngresoCabecera + 1
                    codVentaCabecera = codVentaCabecera + 1
                    nroComprobante = nroComprobante + 1
                    codClie = dtDetalle.Rows(ii).Item("CODCLIENTE")
                End If
                sql = ""
                sql = sql & " INSERT INTO PRESTAMOCAJAINGRESODET(CODINGRESODET, " & vbCrLf & _
                                    "                                    CODINGRESO, CODCONCEPTO, CODPRESTAMO, " & vbCrLf & _
                                    "                                    IMPORTE, OBSERVACION, ELIMINADO, FECGRA, " & vbCrLf & _
                                    "                                    NROCUOTA) " & vbCrLf & _
                                    " VALUES (" & ii + 1 & ", " & vbCrLf & _
                                    "         " & codIngresoCabecera & ", " & dtDetalle.Rows(ii).Item("CONCEPTO") & ", " & prestamo & ", " & vbCrLf & _
                                    "         " & relacionadoanaimporte & ", @OBSERVACION, 0, GETDATE(), " & vbCrLf & _
                                    "         " & dtDetalle.Rows(ii).Item("CUOTA") & ") " & vbCrLf

                relacionadodesde = dtDetalle.Rows(ii).Item("CODCLIENTE")
                interes = 0.0
                relacionadoitcc = dtDetalle.Rows(ii).Item("CONCEPTO")
                If dtDetalle.Rows(ii).Item("CONCEPTO") = 2 Then interes = interes + CDec(dtDetalle.Rows(ii).Item("IMPORTE"))
                relacionadomonto2 = Convert.ToInt32(interes)
                If funcion.Validar_Tabla("CODCONCEPTO", "PRESTAMOCAJACONCEPTO", "CODCONCEPTO", Val(dtDetalle.Rows(ii).Item("CONCEPTO")), codEmpresa) = 2 Then


                    CobroAporte(relacionadodesde, interes, fechamovimiento)
                    sql = sql & " UPDATE PRESTAMOCLIENTE " & vbCrLf & _
                        " SET TOTALAPORTE = TOTALAPORTE + " & interes & " " & vbCrLf & _
                        " WHERE CODCLIENTE = " & relacionadodesde & " " & vbCrLf
                    If relacionadomonto2 > 0 Then
                        sql = sql & "/*********** INSERTAMOS EN LA TABLA PRESTAMOVENTASDETALLE EL APORTE ***********/ " & vbCrLf & _
                        " INSERT INTO PRESTAMOVENTASDETALLE(CODCONCEPTO, CODVENTA, CANTIDADVENTA, PRECIOVENTABRUTO, " & vbCrLf & _
                        "                                   PRECIOVENTANETO, IVA, [DESC], PORCENCOMI, LINEA, OBSERVACION, LINEA2) " & vbCrLf & _
                        " VALUES(2, " & codVentaCabecera & ", 1, " & relacionadomonto2 & ", " & vbCrLf & _
                        relacionadomonto2 & ", 0 , 0, 0, (SELECT ISNULL(MAX(LINEA), 0) + 1 FROM PRESTAMOVENTASDETALLE WHERE CODVENTA = " & codVentaCabecera & "), @OBSERVACION, (SELECT ISNULL(MAX(LINEA), 0) + 1 FROM PRESTAMOVENTASDETALLE WHERE CODVENTA = " & codVentaCabecera & ")) " & vbCrLf
                    End If
                End If
                relacionadoitc = dtDetalle.Rows(ii).Item("CONCEPTO")
                nuevocuota = dtDetalle.Rows(ii).Item("CUOTA")
                relacionadamonto = dtDetalle.Rows(ii).Item("INTERES")
                montoSeguro = dtDetalle.Rows(ii).Item("SEGURO")
                capital = dtDetalle.Rows(ii).Item("CAPITAL1")
                cuota = dtDetalle.Rows(ii).Item("CAPITAL")
                Cuota_Plazo = dtDetalle.Rows(ii).Item("CUOTA/PLAZO")
                tipoPrestamo = dtDetalle.Rows(ii).Item("TIPOPRES")
                tipoPrestamo = funcion.ExecuteScalar("SELECT DESTIPOPRESTAMO FROM TIPOPRESTAMO WHERE CODTIPOPRESTAMO =  " & tipoPrestamo & " ")
                numprestamo = funcion.ExecuteScalar("SELECT NUMPRESTAMO FROM PRESTAMOCABECERA WHERE CODPRESTAMO =  " & prestamo & " ")


                Dim cuotacuantasllevas As Integer = funcion.ExecuteScalar("SELECT ISNULL(NUMCUOTA, 0) FROM PRESTAMODETALLE WHERE CODPRESTAMO = " & prestamo & " AND NUMCUOTA < " & nuevocuota & " AND SALDOAMORTI > 20 ")
                Dim diferencia As Integer = funcion.ExecuteScalar("SELECT ISNULL(SALDOAMORTI, 0) FROM PRESTAMODETALLE WHERE CODPRESTAMO = " & prestamo & " AND NUMCUOTA < " & nuevocuota & " AND SALDOAMORTI > 20 ")
                If dtDetalle.Rows(ii).Item("CONCEPTO") = 1 Then

                    sql = sql & " UPDATE PRESTAMODETALLE " & vbCrLf & _
                    " SET SALDOSEGURO = " & montoSeguro & ", SEGURO = " & montoSeguro & ", SALDOINTERES = " & relacionadamonto & ", " & vbCrLf & _
                    " INTERES = " & relacionadamonto & ", SALDOCUOTA = " & capital & " + " & montoSeguro & " + " & relacionadamonto & ", " & vbCrLf & _
                    " CUOTA = " & capital & " + " & montoSeguro & " + " & relacionadamonto & " " & vbCrLf & _
                    " WHERE CODPRESTAMO = " & prestamo & " AND NUMCUOTA = " & nuevocuota & " AND ELIMINADO = 0 " & vbCrLf

                    sql = sql & " UPDATE PRESTAMODETALLE " & vbCrLf & _
                    " SET SALDOAMORTI = SALDOAMORTI - " & capital & ", " & vbCrLf & _
                    " SALDOCUOTA = SALDOCUOTA - (" & capital & " + " & montoSeguro & " + " & relacionadamonto & "), " & vbCrLf & _
                    " SALDOINTERES = SALDOINTERES - " & relacionadamonto & ", SALDOSEGURO = SALDOSEGURO - " & montoSeguro & " " & vbCrLf & _
                    " WHERE CODPRESTAMO = " & prestamo & " AND NUMCUOTA = " & nuevocuota & " AND ELIMINADO = 0 " & vbCrLf
                    sql = sql & " UPDATE PRESTAMODETALLE " & vbCrLf & _
                    " SET SALDOAMORTI = 0, SALDOCUOTA = 0 " & vbCrLf & _
                    " WHERE CODPRESTAMO = " & prestamo & " " & vbCrLf & _
                    " AND NUMCUOTA < " & nuevocuota & " " & vbCrLf & _
                    " AND ELIMINADO = 0 AND SALDOAMORTI > 0 " & vbCrLf
                    sql = sql & " UPDATE PRESTAMOCABECERA " & vbCrLf & _
                       " SET SALDOCAPITAL = SALDOCAPITAL - " & capital & ", ULTIMOPAGO = GETDATE(), " & vbCrLf & _
                       " SALDOINTERES = 0, " & vbCrLf & _
                                   " SALDOSEGURO = 0 " & vbCrLf & _
                        " WHERE CODPRESTAMO = " & prestamo & " AND ELIMINADO = 0 " & vbCrLf

                    sql = sql & " DECLARE @CODCOBRO NUMERIC(9) " & _
                                "SET @CODCOBRO = (SELECT ISNULL(MAX(CODCOBRO), 0)+ 1 FROM PRESTAMOCOBRO) " & vbCrLf & _
                                " INSERT INTO PRESTAMOCOBRO(CODCOBRO, CODINGRESO, CODPRESTAMO, NUMCUOTA, " & vbCrLf & _
                               "                           AMORTIZACION, INTERES, CUOTA, " & vbCrLf & _
                               "                           MORA, DESCUENTO, SEGURO, CODUSUARIO, CODEMPRESA, ELIMINADO, FECGRA, PUNITORIO) " & vbCrLf & _
                               " VALUES(@CODCOBRO, " & codIngresoCabecera & ", " & prestamo & ", " & nuevocuota & ", " & vbCrLf & _
                               "        " & capital & ", " & relacionadamonto & ", " & capital & " + " & montoSeguro & " + " & relacionadamonto & ", " & vbCrLf & _
                               "        0, 0, " & montoSeguro & ", " & codUsuario & ", " & codEmpresa & ", 0, GETDATE(), 0) " & vbCrLf
                    If cuotacuantasllevas > 0 Then
                        sql = sql & " DECLARE  @CODCOBRO1   NUMERIC(9) SET @CODCOBRO1 = (SELECT ISNULL(MAX(CODCOBRO), 0)+ 1 FROM PRESTAMOCOBRO) " & vbCrLf & _
                                    " INSERT INTO PRESTAMOCOBRO(CODCOBRO, CODINGRESO, CODPRESTAMO, NUMCUOTA, " & vbCrLf & _
                                           "                           AMORTIZACION, INTERES, CUOTA, " & vbCrLf & _
                                           "                           MORA, DESCUENTO, SEGURO, CODUSUARIO, CODEMPRESA, ELIMINADO, FECGRA, PUNITORIO) " & vbCrLf & _
                                           " VALUES(@CODCOBRO1, " & codIngresoCabecera & ", " & prestamo & ", " & cuotacuantasllevas & ", " & vbCrLf & _
                                           "        " & diferencia & ", 0, " & diferencia & " + " & montoSeguro & " + " & relacionadamonto & ", " & vbCrLf & _
                                           "        0, 0, 0, " & codUsuario & ", " & codEmpresa & ", 0, GETDATE(), 0) " & vbCrLf
                    End If

                    If capital > 0 Then
                        sql = sql & "/*********** INSERTAMOS EN LA TABLA PRESTAMOVENTASDETALLE EL MONTO CAPITAL ***********/ " & vbCrLf & _
                        " INSERT INTO PRESTAMOVENTASDETALLE(CODCONCEPTO, CODVENTA, CANTIDADVENTA, PRECIOVENTABRUTO, " & vbCrLf & _
                        "                                   PRECIOVENTANETO, IVA, [DESC], PORCENCOMI, LINEA, OBSERVACION, LINEA2) " & vbCrLf & _
                        " VALUES(" & CODCONCEPTOCAPITAL & ",  " & codVentaCabecera & ", 1, " & cuota & ", " & vbCrLf & _
                        cuota & ", 0 , 0, 0, " & IIf(tipoPrestamo = "NORMAL", "1", "2") & ", @OBSCAPITAL, (SELECT ISNULL(MAX(LINEA), 0) + 1 FROM PRESTAMOVENTASDETALLE WHERE CODVENTA = " & codVentaCabecera & ")) " & vbCrLf
                    End If
                    If relacionadamonto > 0 Then
                        sql = sql & "/*********** INSERTAMOS EN LA TABLA PRESTAMOVENTASDETALLE EL MONTO INTERES ***********/ " & vbCrLf & _
                        " INSERT INTO PRESTAMOVENTASDETALLE(CODCONCEPTO, CODVENTA, CANTIDADVENTA, PRECIOVENTABRUTO, " & vbCrLf & _
                        "                                   PRECIOVENTANETO, IVA, [DESC], PORCENCOMI, LINEA, OBSERVACION, LINEA2) " & vbCrLf & _
                        " VALUES(" & CODCONCEPTOINTERE & ", " & codVentaCabecera & ", 1, " & relacionadamonto & ", " & vbCrLf
                        Dim xxxintere As Decimal = relacionadamonto - Math.Round(CDec(relacionadamonto) / 10, 2)
                        sql = sql & xxxintere.ToString.Replace(",", ".") & ", 10 , 0, 0, " & IIf(tipoPrestamo = "NORMAL", "3", "4") & ", @OBSINTERES, (SELECT ISNULL(MAX(LINEA), 0) + 1 FROM PRESTAMOVENTASDETALLE WHERE CODVENTA = " & codVentaCabecera & ")) " & vbCrLf
                    End If
                    If montoSeguro > 0 Then
                        sql = sql & "/*********** INSERTAMOS EN LA TABLA PRESTAMOVENTASDETALLE EL MONTO SEGURO ***********/ " & vbCrLf & _
                        " INSERT INTO PRESTAMOVENTASDETALLE(CODCONCEPTO, CODVENTA, CANTIDADVENTA, PRECIOVENTABRUTO, " & vbCrLf & _
                        "                                   PRECIOVENTANETO, IVA, [DESC], PORCENCOMI, LINEA, OBSERVACION, LINEA2) " & vbCrLf & _
                        " VALUES(" & CODCONCEPTOSEGURO & ", " & codVentaCabecera & ", 1, " & montoSeguro & ", " & vbCrLf
                        Dim xxxxseguro As Decimal = montoSeguro - Math.Round(CDec(montoSeguro) / 10, 2)
                        sql = sql & xxxxseguro.ToString.Replace(",", ".") & ", 10 , 0, 0, " & IIf(tipoPrestamo = "NORMAL", "5", "6") & ", @OBSSEGURO, (SELECT ISNULL(MAX(LINEA), 0) + 1 FROM PRESTAMOVENTASDETALLE WHERE CODVENTA = " & codVentaCabecera & ")) " & vbCrLf
                    End If
                End If
                AgregarParametros(ip, fechamovimiento, fechaproceso, numVenta)
                cmd.Parameters.AddWithValue("@OBSERVACION", Convert.ToString(dtDetalle.Rows(ii).Item("OBSERVACION")))
                cmd.Parameters.AddWithValue("@OBSCAPITAL", Now.Year & " " & numprestamo & " Cuota " & Cuota_Plazo & " " & tipoPrestamo)
                cmd.Parameters.AddWithValue("@OBSINTERES", numprestamo & " Cuota " & Cuota_Plazo & " " & tipoPrestamo & " Interes")
                cmd.Parameters.AddWithValue("@OBSSEGURO", numprestamo & " Cuota " & Cuota_Plazo & " " & tipoPrestamo & " Seguro")
                cmd.CommandText = sql
                cmd.ExecuteNonQuery()
                cmd.Parameters.Clear()
            Next ii
            auditoria.InsertarMovimiento("Pago Automatico Caja", funcion.Descripcion_Tabla("DESSUCURSAL", "SUCURSAL", "CODSUCURSAL", codSucursal, codEmpresa), funcion.Descripcion_Tabla("DESCOMPROBANTE", "TIPOCOMPROBANTE", "CODCOMPROBANTE", codComprob, codEmpresa), " Desde Fac = " & relacionadohasta & " Hasta Fac = " & nroComprobante & " Desde Socio  = " & desdesocio & " Hasta Socio  = " & hastasocio, funcion.Descripcion_Tabla("DESMONEDA", "MONEDA", "CODMONEDA", 0, codEmpresa), 0, 0, fechamovimiento, fechaproceso, "", "Importe = " & importeTotal & " Cajero = " & codCajero, "Detalle = " & dtDetalle.Rows.Count, 1, 0, 0, codUsuario, codEmpresa, cmd)
            myTrans.Commit()
            Insertar = True

        Catch ex As Exception
            MsgBox(ex.ToString)
            Try
                myTrans.Rollback("InsertarPagoAutomaticoCaja")
            Catch ex2 As Exception
                If Not myTrans.Connection Is Nothing Then
                    Insertar = False
                    Exit Function
                End If
            End Try
            MsgBox(ex.ToString)
            Insertar = False
        Finally
            cmd.Parameters.Clear()
            ser.Cerrar(sqlc)
        End Try
    End Function
    Private Sub AgregarParametros(ByVal ip As String, ByVal fechamovimiento As String, ByVal fechaproceso As String, ByVal numVenta As String)
        cmd.Parameters.Clear()
        cmd.Parameters.AddWithValue("@IP", If(ip, ""))
        cmd.Parameters.AddWithValue("@FECHAMOVIMIENTO", If(fechamovimiento, ""))
        cmd.Parameters.AddWithValue("@FECHAPROCESO", If(fechaproceso, ""))
        cmd.Parameters.AddWithValue("@NUMVENTA", If(numVenta, ""))
    End Sub
    Public Function UltimoNumero(ByVal sucursal As Long, ByVal ip As String, ByVal comprobante As Long, ByVal codEmpresa As Long) As String
        Dim salida As String = ""
        ser.Abrir(sqlc)
        sql = ""
        sql = "SELECT ISNULL(MAX(ULTIMO), '') AS ULTIMO FROM DETPC WHERE CODSUCURSAL = " & sucursal & " " & _
                "AND IP = @IP AND CODCOMPROBANTE = " & comprobante & " AND CODEMPRESA = " & codEmpresa & " " & _
                "AND ULTIMO < RANGO2"
        Try
            cmd.Connection = sqlc
            cmd.CommandText = sql
            cmd.Parameters.Clear()
            cmd.Parameters.AddWithValue("@IP", If(ip, ""))
            dr = cmd.ExecuteReader
            While dr.Read()
                salida = dr("ULTIMO")
            End While
        Catch ex As Exception
            Throw
        Finally
            cmd.Parameters.Clear()
            If dr IsNot Nothing Then dr.Close()
            ser.Cerrar(sqlc)
        End Try
        Return salida
    End Function
    Public Function CobroOrdenDeCompra(ByVal codcliente As Long, ByVal Importe As Decimal, ByVal NROORDEN As String) As Decimal
        Dim importeStr As String
        Dim montostr As String
        Dim monto As Decimal
        dtCobro_OrdenCom.Rows.Clear()
        dtCobro_OrdenCom = dsCobro_OrdenCompra(codcliente, NROORDEN)
        cmd.Parameters.AddWithValue("@NROORDEN", NROORDEN)
        For a = 0 To dtCobro_OrdenCom.Rows.Count - 1

            montostr = dtCobro_OrdenCom.Rows(a).Item("SALDO")
            monto = dtCobro_OrdenCom.Rows(a).Item("SALDO")
            If monto <= Importe Then
                sql = sql & " UPDATE  ORDENUTILIZADADET" & _
                                " SET SALDOCUOTA = 0, FECHAPAGO = GETDATE()" & _
                                " WHERE CODCLIENTE = " & dtCobro_OrdenCom.Rows(a).Item("CODCLIENTE") & _
                                " AND NROORDEN = @NROORDEN" & _
                                " AND CUOTA = " & dtCobro_OrdenCom.Rows(a).Item("CUOTA") & " " & vbCrLf
            Else
                importeStr = Str(Importe)
                importeStr.Replace(",", ".")
                If monto <> 0 Then
                    sql = sql & " UPDATE  ORDENUTILIZADADET" & _
                                " SET SALDOCUOTA = SALDOCUOTA - " & importeStr & _
                                ", FECHAPAGO = GETDATE()" & _
                                " WHERE CODCLIENTE = " & dtCobro_OrdenCom.Rows(a).Item("CODCLIENTE") & _
                                " AND NROORDEN = @NROORDEN" & _
                                " AND CUOTA = " & dtCobro_OrdenCom.Rows(a).Item("CUOTA") & " " & vbCrLf
                End If
            End If
            Importe = Importe - monto
            If Importe <= 0 Then Exit For
        Next
    End Function
    Public Function CobroEventoSocial(ByVal codcliente As Long, ByVal codevento As String, ByVal Importe As Decimal, ByVal NUMEROEVENTO As String) As Decimal
        Dim importeStr As String
        Dim montostr As String
        Dim monto As Decimal
        dtCobro_EventoSoc.Rows.Clear()
        dtCobro_EventoSoc = dsCobro_Evento(codcliente, codevento, NUMEROEVENTO)
        cmd.Parameters.AddWithValue("@NUMERO", NUMEROEVENTO)
        For a = 0 To dtCobro_EventoSoc.Rows.Count - 1

            montostr = dtCobro_EventoSoc.Rows(a).Item("SALDO")
            monto = dtCobro_EventoSoc.Rows(a).Item("SALDO")
            If monto <= Importe Then
                sql = sql & " UPDATE EVENTOSOCIALCOBRO" & _
                                " SET SALDO = 0" & _
                                " WHERE CODEVENTO = " & dtCobro_EventoSoc.Rows(a).Item("CODEVENTO") & _
                                "  AND CODCLIENTE = " & dtCobro_EventoSoc.Rows(a).Item("CODCLIENTE") & _
                                " AND NUMERO = @NUMERO " & vbCrLf
            Else
                importeStr = Str(Importe)
                importeStr.Replace(",", ".")
                If monto <> 0 Then
                    sql = sql & " UPDATE EVENTOSOCIALCOBRO" & _
                                " SET SALDO = SALDO - " & importeStr & _
                                " WHERE CODEVENTO = " & dtCobro_EventoSoc.Rows(a).Item("CODEVENTO") & _
                                "  AND CODCLIENTE = " & dtCobro_EventoSoc.Rows(a).Item("CODCLIENTE") & _
                                " AND NUMERO = @NUMERO  " & vbCrLf
                End If
            End If
            Importe = Importe - monto
            If Importe <= 0 Then Exit For
        Next
    End Function
    Public Function dsCobro_Evento(ByVal codCliente As Long, ByVal codevento As String, ByVal NUMEROEVENTO As String)

        ser.Abrir(sqlc)
        sql2 = " SELECT CODCLIENTE, CODEVENTO, NUMERO, SALDO, FECHAMOVIMIENTO " & _
                " FROM EVENTOSOCIALCOBRO " & _
                " WHERE CODEVENTO = @CODEVENTO AND CODCLIENTE = " & codCliente & _
                 " AND NUMERO = @NUMERO  " & vbCrLf

        Try
            cmd.Connection = sqlc
            cmd.CommandText = sql2
            cmd.Parameters.Clear()
            cmd.Parameters.AddWithValue("@CODEVENTO", codevento)
            cmd.Parameters.AddWithValue("@NUMERO", NUMEROEVENTO)
            da = New SqlDataAdapter(cmd)
            da.Fill(dtCobro_EventoSoc)
        Catch ex As Exception
            Throw
        Finally
            cmd.Parameters.Clear()
        End Try
        Return dtCobro_EventoSoc
    End Function
    Public Function dsCobro_OrdenCompra(ByVal codCliente As Long, ByVal NroOrden As String)

        ser.Abrir(sqlc)
        sql2 = " SELECT TOP 1 CUOTA, CODCLIENTE, NROORDEN, CODPROVEEDOR, IMPORTECUOTA, SALDOCUOTA AS SALDO " & _
                " FROM ORDENUTILIZADADET " & _
                " WHERE NROORDEN = @NROORDEN AND CODCLIENTE = " & codCliente & _
                 " AND SALDOCUOTA > 0 ORDER BY CUOTA " & vbCrLf

        Try
            cmd.Connection = sqlc
            cmd.CommandText = sql2
            cmd.Parameters.Clear()
            cmd.Parameters.AddWithValue("@NROORDEN", NroOrden)
            da = New SqlDataAdapter(cmd)
            da.Fill(dtCobro_OrdenCom)
        Catch ex As Exception
            Throw
        Finally
            cmd.Parameters.Clear()
        End Try
        Return dtCobro_OrdenCom
    End Function
    Public Function dsCobro_Aporte(ByVal codCliente As Long)

        ser.Abrir(sqlc)
        sql2 = " SELECT " & vbCrLf & _
                " CODAPORTE, CODCLIENTE, SALDO, MES, ANNO " & vbCrLf & _
                " FROM APORTE " & vbCrLf & _
                " WHERE CODCLIENTE = " & codCliente & " AND FECHAMOVIMIENTO <= GETDATE() AND SALDO > 0 " & vbCrLf & _
                " ORDER BY ANNO, MES" & vbCrLf


        Try
            cmd.Connection = sqlc
            cmd.CommandText = sql2
            da = New SqlDataAdapter(cmd)
            da.Fill(dtCobro_Aporte)
        Catch ex As Exception
            Throw
        Finally
        End Try
        Return dtCobro_Aporte
    End Function

    Public Function CobroAporte(ByVal codcliente As Long, ByVal CobroImporte As Decimal, ByVal fechamovimiento As String) As Decimal
        Dim importeStr As String

        Dim montostr As String
        Dim monto As Decimal

        dtCobro_Aporte.Rows.Clear()
        dtCobro_Aporte = dsCobro_Aporte(codcliente)
        For a = 0 To dtCobro_Aporte.Rows.Count - 1

            montostr = dtCobro_Aporte.Rows(a).Item("SALDO")
            monto = dtCobro_Aporte.Rows(a).Item("SALDO")
            If monto <= CobroImporte Then
                sql = sql & " UPDATE APORTE " & vbCrLf & _
                                " SET SALDO = 0, FECHAPAGO = @FECHAMOVIMIENTO " & vbCrLf & _
                                " WHERE CODCLIENTE = " & codcliente & " " & vbCrLf & _
                                " AND MES = " & dtCobro_Aporte.Rows(a).Item("MES") & " " & vbCrLf & _
                                " AND ANNO = " & dtCobro_Aporte.Rows(a).Item("anno") & vbCrLf
            Else
                importeStr = Str(CobroImporte)
                importeStr.Replace(",", ".")
                If monto <> 0 Then
                    sql = sql & " UPDATE APORTE " & vbCrLf & _
                                " SET SALDO = SALDO - " & importeStr & ", FECHAPAGO = @FECHAMOVIMIENTO " & vbCrLf & _
                                " WHERE CODCLIENTE = " & codcliente & " " & vbCrLf & _
                                " AND MES = " & dtCobro_Aporte.Rows(a).Item("MES") & " " & vbCrLf & _
                                " AND ANNO = " & dtCobro_Aporte.Rows(a).Item("anno") & vbCrLf
                End If
            End If
            CobroImporte = CobroImporte - monto
            If CobroImporte <= 0 Then Exit For
        Next
    End Function

End Class
