Imports System.Data.SqlClient
Imports BD.ABD
Imports Funcion.Funcion

Public Class CajaIngreso

    Private funcion As New Funcion.Funcion
    Private auditoria As New SentAuditoria.Auditoria

    Private ser As BD.ABD
    Private sqlc As SqlConnection
    Private cmd As SqlCommand
    Private myTrans As SqlTransaction

    Private sql As String
    Private sql2 As String
    Private dtCodigo As DataTable
    Private dtDescripcion As DataTable
    Private dtDatosPrestamo As DataTable
    Private dtProponePrestamo As DataTable
    Private dtDiferenciaDia As DataTable
    Private dtDetalle As DataTable
    Private dtFormaCobro As DataTable
    Private dtCheque As DataTable
    Private dtPrestamo As DataTable
    Private dtImporte_cuota As New DataTable
    Private dtimpresion As New DataTable
    Private dtCobro_Aporte As New DataTable
    Private dtCalculo_Importe As New DataTable
    Private dtCobro_por_mes As New DataTable

    Private dr As SqlDataReader
    Private da As SqlDataAdapter

    Private importe As String
    Private prestamo As String
    Private aporte As String

    Private i As Integer
    Private ii As Integer
    Private j As Integer
    Private a As Integer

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


    Public Function Insertar(ByVal codSucursal As Long, ByVal codCaja As Long, ByVal codCajero As Long, _
                             ByVal codComprobante As Long, ByVal codCliente As String, ByVal numero As String, ByVal fechaMovimiento As String, _
                             ByVal fechaProceso As String, ByVal codmoneda As Long, ByVal cotizacion1 As String, _
                             ByVal cotizacion2 As String, ByVal importe As String, ByVal vuelto As Integer, _
                             ByVal canDecimales As Integer, ByVal dtDetalle As DataTable, _
                             ByVal dtFormaCobro As DataTable, ByVal dtPrestamo As DataTable, _
                             ByVal dtCheque As DataTable, ByVal codUsuario As Long, ByVal codEmpresa As Long, _
                             ByVal ip As String, ByVal codAsociacion As String, ByVal codSocio As String, ByVal nroSucursal As String, _
                             ByVal conceptoCapital As String, ByVal conceptoInteres As String, ByVal conceptoMoratorio As String, ByVal conceptoPunitorio As String, _
                             ByVal comprobanteFactura As String, ByVal numVenta As String, ByVal _direnvio As String, ByVal CobroImporte As Integer, ByVal dtCobro_Aporte As DataTable, ByVal conceptoSeguro As String, _
                             ByVal CAPITAL_OBS As String, ByVal INTERES_OBS As String, ByVal SEGURO_OBS As String, ByVal serieRecibo As String) As Boolean

        Dim codIngreso As Long
        Dim codVenta As Integer
        Dim aporte As String
        Dim importeTotal As String = importe

        If CDbl(codCliente) = 0 Then
            codCliente = "NULL"
        End If

        Dim importeAporte As Integer = CobroImporte
        If CDbl(codAsociacion) = 0 Then
            codAsociacion = "NULL"
        End If

        If CDbl(codSocio) = 0 Then
            codSocio = "NULL"
        End If

        Dim nombreCliente As String = funcion.Descripcion_Tabla("RTRIM(APELLIDO) + ' ' + RTRIM(NOMBRE)", "PRESTAMOCLIENTE", "CODCLIENTE", codCliente, codEmpresa)

        Dim estado As Long
        estado = funcion.Maximo("ISNULL(CODESTADO,0)", "ESTADOCHEQUE WHERE PRIORIDAD = 1 AND CODEMPRESA = " & codEmpresa & " ")

        ser.Abrir(sqlc)
        myTrans = sqlc.BeginTransaction(IsolationLevel.ReadCommitted, "InsertarIngreso")
        cmd.Connection = sqlc
        cmd.Transaction = myTrans

        Try

            sql = ""

            cmd.Parameters.Clear()
            cmd.Parameters.AddWithValue("@NUMINGRESO", If(numero, ""))
            cmd.Parameters.AddWithValue("@SERIE", If(serieRecibo, ""))
            cmd.Parameters.AddWithValue("@FECMOV", If(fechaMovimiento, ""))
            cmd.Parameters.AddWithValue("@FECPROC", If(fechaProceso, ""))
            cmd.Parameters.AddWithValue("@IPPC", If(ip, ""))
            cmd.Parameters.AddWithValue("@DIRENVIO", If(_direnvio, ""))
            cmd.Parameters.AddWithValue("@COTIZ1", If(cotizacion1, ""))
            cmd.Parameters.AddWithValue("@COTIZ2", If(cotizacion2, ""))
            cmd.Parameters.AddWithValue("@IMPORTECAB", If(importe, ""))

            sql = " DECLARE @CODIGO AS NUMERIC(25), " & vbCrLf & _
                  "@CONDICION INTEGER, " & vbCrLf & _
                  "@NUMEROCOMPROBANTE INTEGER, " & vbCrLf & _
                  "@NUMORDEN INTEGER, " & vbCrLf & _
                  "@NROOPE INTEGER, " & vbCrLf & _
                  "@EXISTE NUMERIC(18) " & vbCrLf & _
                  "SET @NROOPE = (SELECT ISNULL(MAX(NROOPE), 0) + 1 FROM PRESTAMOCAJAINGRESOCAB)" & vbCrLf & _
                  "SET @CODIGO = (SELECT ISNULL(MAX(CODINGRESO), 0) + 1 FROM PRESTAMOCAJAINGRESOCAB) " & vbCrLf & _
                  "SET @CONDICION = 10 " & vbCrLf & _
                  "SET @NUMORDEN = @NUMINGRESO " & vbCrLf & _
                  "WHILE @CONDICION = 10 " & vbCrLf & _
                  "	BEGIN 	" & _
                  "	SELECT @EXISTE=ISNULL(MAX(CODINGRESO),0) FROM PRESTAMOCAJAINGRESOCAB " & vbCrLf & _
                  "       WHERE NUMINGRESO = @NUMORDEN " & vbCrLf & _
                  "       AND CODCOMPROBANTE = " & codComprobante & " " & vbCrLf & _
                  "       AND CODEMPRESA =  " & codEmpresa & " AND ELIMINADO = 0 AND SERIE = @SERIE " & vbCrLf & _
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
                  "INSERT INTO PRESTAMOCAJAINGRESOCAB(CODINGRESO, CODCOMPROBANTE, NUMINGRESO, CODCLIENTE, CODSUCURSAL, FECHAINGRESO, " & vbCrLf & _
                  "FECHAPROCESO, CODMONEDA, COTIZACION1, COTIZACION2, IMPORTE, VUELTOMI, " & vbCrLf & _
                  "CODCAJERO, CODCAJA, CODUSUARIO, CODEMPRESA, FECGRA, ELIMINADO, CODASOCIACION, CODSOCIO, NROOPE, SERIE) " & vbCrLf & _
                  "VALUES(@CODIGO, " & codComprobante & ", @NUMEROCOMPROBANTE, " & codCliente & ", " & vbCrLf & _
                  codSucursal & ", @FECMOV, @FECPROC, " & codmoneda & ", " & vbCrLf & _
                  "@COTIZ1, @COTIZ2, @IMPORTECAB, " & vuelto & ", " & vbCrLf & _
                  codCajero & ", " & codCaja & ", " & codUsuario & ", " & codEmpresa & ", GETDATE(), 0, " & vbCrLf & _
                  codAsociacion & ", " & codSocio & ", @NROOPE, @SERIE) " & vbCrLf & _
                  "UPDATE DETPC SET ULTIMO =  @NUMEROCOMPROBANTE " & vbCrLf & _
                  "WHERE IP = @IPPC AND CODEMPRESA = " & codEmpresa & " " & vbCrLf & _
                  "AND CODSUCURSAL = " & codSucursal & " AND CODCOMPROBANTE = " & codComprobante & " " & vbCrLf & _
                  "SELECT @CODIGO AS CODIGO, @NUMEROCOMPROBANTE AS NUMERO"
            cmd.CommandText = sql
            dr = cmd.ExecuteReader
            If dr.HasRows Then
                dr.Read()
                codIngreso = dr("CODIGO")
                numero = dr("NUMERO")
                dr.Close()
            End If

            sql = ""
            For i = 0 To dtDetalle.Rows.Count - 1
                importe = dtDetalle.Rows(i).Item("IMPORTE")
                importe = importe.Replace(".", "")
                importe = importe.Replace(",", ".")

                If funcion.Validar_Tabla("CODCONCEPTO", "PRESTAMOCAJACONCEPTO", "CODCONCEPTO", Val(dtDetalle.Rows(i).Item("codconcepto")), codEmpresa) = 2 Then

                    CobroAporte(codCliente, CobroImporte, fechaMovimiento)

                    sql = sql & " UPDATE PRESTAMOCLIENTE SET TOTALAPORTE = TOTALAPORTE + " & CobroImporte & " WHERE CODCLIENTE = " & codCliente & " " & vbCrLf

                End If
                prestamo = "NULL"
                For j = 0 To dtPrestamo.Rows.Count - 1
                    If dtDetalle.Rows(i).Item("LINEADETALLE") = dtPrestamo.Rows(j).Item("LINEADETALLE") Then
                        prestamo = dtPrestamo.Rows(j).Item("CODPRESTAMO")
                        Exit For
                    End If
                Next
                Dim cuota As String
                If dtPrestamo.Rows.Count > 0 Then
                    cuota = dtPrestamo.Rows(If(j < dtPrestamo.Rows.Count, j, 0)).Item("DESDECUOTA")
                Else
                    cuota = "NULL"
                End If
                cmd.Parameters.AddWithValue("@OBS" & i, Texto(dtDetalle.Rows(i).Item("OBSERVACION")))
                sql = sql & " INSERT INTO PRESTAMOCAJAINGRESODET(CODINGRESODET, " & vbCrLf & _
                            " CODINGRESO, CODCONCEPTO, CODPRESTAMO, " & vbCrLf & _
                            " IMPORTE, OBSERVACION, ELIMINADO, FECGRA, NROCUOTA) " & vbCrLf & _
                            " VALUES (" & i + 1 & ", " & codIngreso & ", " & vbCrLf & _
                            " " & dtDetalle.Rows(i).Item("CODCONCEPTO") & ", " & prestamo & ", " & vbCrLf & _
                            " " & importe & ", @OBS" & i & ", " & _
                            "0, GETDATE(), " & cuota & ") " & vbCrLf
            Next

            If sql <> "" Then
                cmd.CommandText = sql
                cmd.ExecuteNonQuery()
            End If

            sql = ""
            If dtCheque.Rows.Count > 0 Then
                sql = sql & "DECLARE @CODIGO AS NUMERIC(18) "
            End If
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

                sql = sql & " INSERT INTO PRESTAMOCAJAINGFORCOB(CODINGRESO, CODDETFORCOBRO, " & vbCrLf & _
                            " CODFORCOBRO, CODMONEDA, COTIZACION1, COTIZACION2, IMPORTE, FECGRA, ELIMINADO)" & vbCrLf & _
                            " VALUES(" & codIngreso & ", " & i + 1 & ", " & dtFormaCobro.Rows(i).Item("CODFORCOBRO") & ", " & vbCrLf & _
                            " " & dtFormaCobro.Rows(i).Item("CODMONEDA") & ", " & cotizacion1 & ", " & vbCrLf & _
                            " " & cotizacion2 & ", " & importe & ", GETDATE(), 0) " & vbCrLf

                For j = 0 To dtCheque.Rows.Count - 1
                    If dtFormaCobro.Rows(i).Item("LINEACOBRO") = dtCheque.Rows(j).Item("LINEACOBRO") Then
                        If dtCheque.Rows(j).Item("CODCHEQUE") = 0 Then
                            cmd.Parameters.AddWithValue("@VENC" & i, Texto(dtCheque.Rows(j).Item("VENCIMIENTO")))
                            cmd.Parameters.AddWithValue("@LIBRADOR" & i, Texto(dtCheque.Rows(j).Item("LIBRADOR")))
                            cmd.Parameters.AddWithValue("@NUMCHEQUE" & i, Texto(dtCheque.Rows(j).Item("NUMCHEQUE")))
                            sql = sql & " SET @CODIGO = (SELECT ISNULL(MAX(CODCHEQUE), 0) + 1 FROM PRESTAMOCAJAINGCHEQUE) " & vbCrLf & _
                                        " INSERT INTO PRESTAMOCAJAINGCHEQUE(CODCHEQUE, CODINGRESO, " & vbCrLf & _
                                        " CODDETFORCOB, CODMONEDA, COTIZACION1, COTIZACION2, " & vbCrLf & _
                                        " IMPORTE, CODCLIENTE, FECHAINGRESO, FECHAVENCIMIENTO, " & vbCrLf & _
                                        " LIBRADOR, CODBANCO, NUMCHEQUE, CODESTADO, TESORERIA, CODUSUARIO, CODEMPRESA, " & vbCrLf & _
                                        " ELIMINADO, FECGRA) " & vbCrLf & _
                                        " VALUES(@CODIGO, " & codIngreso & ", " & i + 1 & ", " & vbCrLf & _
                                        " " & dtFormaCobro.Rows(i).Item("CODMONEDA") & ", " & cotizacion1 & ", " & cotizacion2 & ", " & vbCrLf & _
                                        " " & importe & ", " & codCliente & ", @FECMOV, " & vbCrLf & _
                                        " @VENC" & i & ", @LIBRADOR" & i & ", " & vbCrLf & _
                                        " " & dtCheque.Rows(j).Item("CODBANCO") & ", @NUMCHEQUE" & i & ", " & vbCrLf & _
                                        " " & estado & ",0, " & codUsuario & ", " & codEmpresa & ", 0, GETDATE())" & vbCrLf
                        Else
                            sql = sql & " UPDATE PRESTAMOCAJAINGCHEQUE SET CODINGRESO = " & codIngreso & "," & vbCrLf & _
                                        " CODDETFORCOB = " & i + 1 & "  WHERE CODCHEQUE =  " & dtCheque.Rows(j).Item("CODCHEQUE") & _
                                        " AND CODEMPRESA =  " & codEmpresa & " " & vbCrLf
                        End If
                        Exit For
                    End If
                Next

            Next

            If sql <> "" Then
                cmd.CommandText = sql
                cmd.ExecuteNonQuery()
            End If

            If dtPrestamo.Rows.Count > 0 Then

                Dim ACTUALIZAR5, ACTUALIZAR4, ACTUALIZAR3, ACTUALIZAR2, ACTUALIZAR1 As String

                ACTUALIZAR5 = "0"  'PUNITORIO
                ACTUALIZAR2 = "0"  'INTERES
                ACTUALIZAR1 = "0"  'AMORTIZACION
                ACTUALIZAR3 = "0"  'MORATORIO
                ACTUALIZAR4 = "0"  'SEGURO

                Dim amortizacion1, seguro, mora, punitorio, interes1 As String
                Dim APO_PUN As Decimal

                sql = ""
                For i = 0 To dtPrestamo.Rows.Count - 1
                    amortizacion1 = dtPrestamo.Rows(i).Item("AMORTIZACION")
                    amortizacion1 = amortizacion1.Replace(".", "")
                    amortizacion1 = amortizacion1.Replace(",", ".")

                    interes1 = dtPrestamo.Rows(i).Item("INTERES")
                    interes1 = interes1.Replace(".", "")
                    interes1 = interes1.Replace(",", ".")

                    seguro = dtPrestamo.Rows(i).Item("SEGURO")
                    seguro = seguro.Replace(".", "")
                    seguro = seguro.Replace(",", ".")
                    mora = dtPrestamo.Rows(i).Item("MORA")
                    mora = mora.Replace(".", "")
                    mora = mora.Replace(",", ".")
                    punitorio = dtPrestamo.Rows(i).Item("PUNITORIO")
                    punitorio = punitorio.Replace(".", "")
                    punitorio = punitorio.Replace(",", ".")
                    Dim descuento As String
                    descuento = dtPrestamo.Rows(i).Item("DESCUENTO")
                    descuento = descuento.Replace(".", "")
                    descuento = descuento.Replace(",", ".")


                    APO_PUN = CDec(ACTUALIZAR1) + CDec(amortizacion1)
                    ACTUALIZAR1 = APO_PUN.ToString.Replace(",", ".")

                    APO_PUN = CDec(ACTUALIZAR2) + CDec(interes1)
                    ACTUALIZAR2 = APO_PUN.ToString.Replace(",", ".")

                    APO_PUN = CDec(ACTUALIZAR4) + CDec(seguro)
                    ACTUALIZAR4 = APO_PUN.ToString.Replace(",", ".")

                    APO_PUN = CDec(ACTUALIZAR3) + CDec(mora)
                    ACTUALIZAR3 = APO_PUN.ToString.Replace(",", ".")

                    APO_PUN = CDec(ACTUALIZAR5) + CDec(punitorio)
                    ACTUALIZAR5 = APO_PUN.ToString.Replace(",", ".")

                    sql = _
                                " DECLARE @CODUSUARIO 	NUMERIC(9), " & vbCrLf & _
                                " @CODEMPRESA 		            NUMERIC(9), " & vbCrLf & _
                                " @CODCOBRO 		            NUMERIC(9), " & vbCrLf & _
                                " @CODINGRESO 		            NUMERIC(9), " & vbCrLf & _
                                " @CODPRESTAMO 		            NUMERIC(9), " & vbCrLf & _
                                " @DESDECUOTA 		            NUMERIC(9), " & vbCrLf & _
                                " @HASTACUOTA 		            NUMERIC(9), " & vbCrLf & _
                                " @NUMCUOTA 		            NUMERIC(9), " & vbCrLf & _
                                " @DIASGRACIA 		            NUMERIC(18, 5), " & vbCrLf & _
                                " @PORMORATORIO		            NUMERIC(18, 5), " & vbCrLf & _
                                " @DIASATRASO		            NUMERIC(9), " & vbCrLf & _
                                " @ATRASO   		            NUMERIC(9), " & vbCrLf & _
                                " @AMORTIZACION 		        NUMERIC(18, 5), " & vbCrLf & _
                                " @INTERES 		                NUMERIC(18, 5), " & vbCrLf & _
                                " @SEGURO /*'MARCOS 05/01/2017 */       NUMERIC(18, 5), " & vbCrLf & _
                                " @IMPORTECUOTA 		        NUMERIC(18, 5), " & vbCrLf & _
                                " @MORA 			            NUMERIC(18, 5), " & vbCrLf & _
                                " @MORACOBRADA		            NUMERIC(18, 5), " & vbCrLf & _
                                " @PUNITORIO    	            NUMERIC(18, 5), " & vbCrLf & _
                                " @PUNITORIOCOBRADO	            NUMERIC(18, 5), " & vbCrLf & _
                                " @DESCUENTO 		            NUMERIC(18, 5), " & vbCrLf & _
                                " @SALDOAMORTIZACION 	        NUMERIC(18, 5), " & vbCrLf & _
                                " @SALDOINTERES 		        NUMERIC(18, 5), " & vbCrLf & _
                                " @SALDOSEGURO /*'MARCOS 05/01/2017 */	NUMERIC(18, 5), " & vbCrLf & _
                                " @SALDOCUOTA 		            NUMERIC(18, 5), " & vbCrLf & _
                                " @SALDOMORA 		            NUMERIC(18, 5), " & vbCrLf & _
                                " @SALDOPUNITORIO	            NUMERIC(18, 5), " & vbCrLf & _
                                " @SALDODESCUENTO	            NUMERIC(18, 5), " & vbCrLf & _
                                " @ULTIMOPAGO 		            DATETIME, " & vbCrLf & _
                                " @FECHAMOVIMIENTO	            DATETIME, " & vbCrLf & _
                                " @CODVENTA                     NUMERIC(18,0), " & vbCrLf & _
                                " @CODCLIENTE                   NUMERIC(25,0), " & vbCrLf & _
                                " @SUMINTERES   /*'MARCOS 08/02/2017 */                NUMERIC(25,0), " & vbCrLf & _
                                " @SUMSEGURO    /*'MARCOS 08/02/2017 */               NUMERIC(25,0), " & vbCrLf & _
                                " @SUMSALDOINTERES   /*'MARCOS 08/02/2017 */                NUMERIC(25,0), " & vbCrLf & _
                                " @SUMSALDOSEGURO    /*'MARCOS 08/02/2017 */               NUMERIC(25,0), " & vbCrLf & _
                                " @INTERESVIEJO  /*'MARCOS 08/02/2017 */                 NUMERIC(25,0), " & vbCrLf & _
                                " @SEGUROVIEJO   /*'MARCOS 08/02/2017 */                NUMERIC(25,0) " & vbCrLf & _
                                " SET	@CODUSUARIO = " & codUsuario & " " & vbCrLf & _
                                " SET	@CODEMPRESA = " & codEmpresa & " " & vbCrLf & _
                                " SET	@CODINGRESO = " & codIngreso & " " & vbCrLf & _
                                " SET	@CODPRESTAMO = " & dtPrestamo.Rows(i).Item("CODPRESTAMO") & " " & vbCrLf & _
                                " SET	@DESDECUOTA = " & dtPrestamo.Rows(i).Item("DESDECUOTA") & " " & vbCrLf & _
                                " SET	@HASTACUOTA = " & dtPrestamo.Rows(i).Item("HASTACUOTA") & " " & vbCrLf & _
                                " SET   @DIASGRACIA = (SELECT DIASDEGRACIA FROM PRESTAMOCONFIGURACION WHERE CODEMPRESA = @CODEMPRESA)" & vbCrLf & _
                                " SET	@AMORTIZACION = " & amortizacion1 & " " & vbCrLf & _
                                " SET	@INTERES  = " & interes1 & " " & vbCrLf & _
                                " SET	@SEGURO  = " & seguro & " " & vbCrLf & _
                                " SET	@MORA = " & mora & " " & vbCrLf & _
                                " SET	@PUNITORIO = " & punitorio & " " & vbCrLf & _
                                " SET	@DESCUENTO = " & descuento & " " & vbCrLf & _
                                " SET	@ULTIMOPAGO = CAST(@FECMOV AS DATETIME) " & vbCrLf & _
                                " SET	@FECHAMOVIMIENTO = CAST(@FECMOV AS DATETIME) " & vbCrLf & _
                                " DECLARE CURSOR_CUOTA CURSOR FOR " & vbCrLf & _
                                " SELECT PD.NUMCUOTA, PD.SALDOAMORTI, PD.SALDOINTERES, PD.SALDOCUOTA, PD.SALDOSEGURO, " & vbCrLf & _
                                " PC.PORMORATORIO / 100 AS PORMORATORIO, DATEDIFF(DAY, PD.FECHAVCTO, @FECHAMOVIMIENTO) AS DIASATRASO, " & vbCrLf & _
                                " CASE WHEN DATEDIFF(DAY, PD.FECHAVCTO, @FECHAMOVIMIENTO) > @DIASGRACIA THEN DATEDIFF(DAY, PD.FECHAVCTO, @FECHAMOVIMIENTO) " & vbCrLf & _
                                " ELSE 0 END AS ATRASO, " & vbCrLf & _
                                " ISNULL((SELECT SUM(C.MORA) FROM PRESTAMOCOBRO C " & _
                                " WHERE C.CODPRESTAMO = PD.CODPRESTAMO " & _
                                " AND C.NUMCUOTA = PD.NUMCUOTA " & _
                                " AND C.ELIMINADO = 0), 0) AS MORACOBRADA, " & _
                                " ISNULL((SELECT SUM(C.PUNITORIO) FROM PRESTAMOCOBRO C " & _
                                " WHERE C.CODPRESTAMO = PD.CODPRESTAMO " & _
                                " AND C.NUMCUOTA = PD.NUMCUOTA " & _
                                " AND C.ELIMINADO = 0), 0) AS PUNITORIOCOBRADO " & _
                                " FROM PRESTAMODETALLE PD INNER JOIN PRESTAMOCABECERA PC ON PD.CODPRESTAMO = PC.CODPRESTAMO " & vbCrLf & _
                                " WHERE PD.CODPRESTAMO = @CODPRESTAMO " & vbCrLf & _
                                " AND PD.NUMCUOTA BETWEEN @DESDECUOTA AND @HASTACUOTA " & vbCrLf & _
                                " ORDER BY PD.FECHAVCTO " & vbCrLf & _
                                " OPEN CURSOR_CUOTA " & vbCrLf & _
                                " FETCH NEXT FROM CURSOR_CUOTA INTO @NUMCUOTA, @SALDOAMORTIZACION, @SALDOINTERES, @SALDOCUOTA, @SALDOSEGURO, @PORMORATORIO, @DIASATRASO, @ATRASO, @MORACOBRADA, @PUNITORIOCOBRADO " & vbCrLf & _
                                " WHILE @@FETCH_STATUS = 0 " & vbCrLf & _
                                " BEGIN " & vbCrLf & _
                                "   IF @DESCUENTO > 0 " & vbCrLf & _
                                "   BEGIN " & vbCrLf & _
                                "       SET	@SALDODESCUENTO = ROUND(@DESCUENTO / ((@HASTACUOTA - @DESDECUOTA) + 1), " & canDecimales & ") " & vbCrLf & _
                                "       UPDATE PRESTAMODETALLE " & vbCrLf & _
                                "       SET DESCUENTOCUOTA = DESCUENTOCUOTA + @SALDODESCUENTO " & vbCrLf & _
                                "       WHERE CODPRESTAMO = @CODPRESTAMO " & vbCrLf & _
                                "       AND NUMCUOTA = @NUMCUOTA " & vbCrLf & _
                                "       AND ELIMINADO = 0 " & vbCrLf & _
                                "       UPDATE PRESTAMOCABECERA " & vbCrLf & _
                                "       SET DESCUENTO = DESCUENTO + @SALDODESCUENTO " & vbCrLf & _
                                "       WHERE CODPRESTAMO = @CODPRESTAMO " & vbCrLf & _
                                "       AND ELIMINADO = 0 " & vbCrLf & _
                                "   END " & vbCrLf & _
                                "   ELSE " & vbCrLf & _
                                "   BEGIN " & vbCrLf & _
                                "       SET @SALDODESCUENTO = 0 " & vbCrLf & _
                                "   END " & vbCrLf & _
                                "   IF @MORA > 0 " & vbCrLf & _
                                "   BEGIN " & vbCrLf & _
                                "       IF @ATRASO > 0 " & vbCrLf & _
                                "       BEGIN " & vbCrLf & _
                                "           SET @SALDOMORA = ROUND(((@SALDOAMORTIZACION * @PORMORATORIO) / 30) * @ATRASO, " & canDecimales & ") - @MORACOBRADA " & vbCrLf & _
                                "           --SET @SALDOPUNITORIO = ROUND(((@SALDOCUOTA * @PORMORATORIO * 0.5) / 30) * @ATRASO, " & canDecimales & ") - @PUNITORIOCOBRADO " & vbCrLf & _
                                "           IF @MORA >= @SALDOMORA " & vbCrLf & _
                                "           BEGIN" & vbCrLf & _
                                "               UPDATE PRESTAMODETALLE " & vbCrLf & _
                                "               SET MORA = ROUND(((@SALDOAMORTIZACION * @PORMORATORIO) / 30) * @ATRASO, " & canDecimales & "), " & vbCrLf & _
                                "               MORACOBRADA = MORACOBRADA + @SALDOMORA " & vbCrLf & _
                                "               --PUNITORIO = ROUND(((@SALDOCUOTA * @PORMORATORIO * 0.5) / 30) * @ATRASO, " & canDecimales & "), " & vbCrLf & _
                                "               --PUNITORIOCOBRADO = PUNITORIOCOBRADO + @SALDOPUNITORIO " & vbCrLf & _
                                "               WHERE CODPRESTAMO = @CODPRESTAMO " & vbCrLf & _
                                "               AND NUMCUOTA = @NUMCUOTA " & vbCrLf & _
                                "               AND ELIMINADO = 0 " & vbCrLf & _
                                "               UPDATE PRESTAMOCABECERA " & vbCrLf & _
                                "               SET TOTALMORA = (SELECT ISNULL(SUM(MORA), 0) " & _
                                "                                FROM PRESTAMODETALLE " & _
                                "                                WHERE CODPRESTAMO = @CODPRESTAMO " & _
                                "                                AND ELIMINADO = 0), ULTIMOPAGO = @ULTIMOPAGO, " & vbCrLf & _
                                "               MORACOBRADA = (SELECT ISNULL(SUM(MORACOBRADA), 0) " & _
                                "                               FROM PRESTAMODETALLE " & _
                                "                               WHERE CODPRESTAMO = @CODPRESTAMO " & _
                                "                               AND ELIMINADO = 0), " & vbCrLf & _
                                "               TOTALPUNITORIO = (SELECT ISNULL(SUM(PUNITORIO), 0) " & _
                                "                                  FROM PRESTAMODETALLE " & _
                                "                                  WHERE CODPRESTAMO = @CODPRESTAMO " & _
                                "                                  AND ELIMINADO = 0), " & vbCrLf & _
                                "               PUNITORIOCOBRADO = (SELECT ISNULL(SUM(PUNITORIOCOBRADO), 0) " & _
                                "                                    FROM PRESTAMODETALLE " & _
                                "                                    WHERE CODPRESTAMO = @CODPRESTAMO " & _
                                "                                    AND ELIMINADO = 0) " & vbCrLf & _
                                "               WHERE CODPRESTAMO = @CODPRESTAMO " & vbCrLf & _
                                "               AND ELIMINADO = 0 " & vbCrLf

                    If i = dtPrestamo.Rows.Count - 1 Then
                        sql = sql & "           SET @SALDOMORA = @MORA " & vbCrLf
                    End If

                    ' No punitive charge in this branch, so the payment row's sum below is not NULL.
                    sql = sql & "               SET @MORA = @MORA - @SALDOMORA " & vbCrLf & _
                                "               SET @SALDOPUNITORIO = 0 " & vbCrLf & _
                                "           END" & vbCrLf & _
                                "           ELSE " & vbCrLf & _
                                "           BEGIN " & vbCrLf & _
                                "               UPDATE PRESTAMODETALLE " & vbCrLf & _
                                "               SET MORA = ROUND(((@SALDOAMORTIZACION * @PORMORATORIO) / 30) * @ATRASO, " & canDecimales & "), " & vbCrLf & _
                                "               MORACOBRADA = MORACOBRADA + @MORA, " & vbCrLf & _
                                "               PUNITORIO = ROUND(((@SALDOCUOTA * @PORMORATORIO * 0.5) / 30) * @ATRASO, " & canDecimales & "), " & vbCrLf & _
                                "               PUNITORIOCOBRADO = PUNITORIOCOBRADO + @PUNITORIO " & vbCrLf & _
                                "               WHERE CODPRESTAMO = @CODPRESTAMO " & vbCrLf & _
                                "               AND NUMCUOTA = @NUMCUOTA " & vbCrLf & _
                                "               AND ELIMINADO = 0 " & vbCrLf & _
                                "               UPDATE PRESTAMOCABECERA " & vbCrLf & _
                                "               SET TOTALMORA = (SELECT ISNULL(SUM(MORA), 0) " & _
                                "                                FROM PRESTAMODETALLE " & _
                                "                                WHERE CODPRESTAMO = @CODPRESTAMO " & _
                                "                                AND ELIMINADO = 0), ULTIMOPAGO = @ULTIMOPAGO, " & vbCrLf & _
                                "               MORACOBRADA = (SELECT ISNULL(SUM(MORACOBRADA), 0) " & _
                                "                               FROM PRESTAMODETALLE " & _
                                "                               WHERE CODPRESTAMO = @CODPRESTAMO " & _
                                "                               AND ELIMINADO = 0), " & vbCrLf & _
                                "               TOTALPUNITORIO = (SELECT ISNULL(SUM(PUNITORIO), 0) " & _
                                "                                      FROM PRESTAMODETALLE " & _
                                "                                      WHERE CODPRESTAMO = @CODPRESTAMO " & _
                                "                                      AND ELIMINADO = 0), " & vbCrLf & _
                                "               PUNITORIOCOBRADO = (SELECT ISNULL(SUM(PUNITORIOCOBRADO), 0) " & _
                                "                                    FROM PRESTAMODETALLE " & _
                                "                                    WHERE CODPRESTAMO = @CODPRESTAMO " & _
                                "                                    AND ELIMINADO = 0) " & vbCrLf & _
                                "               WHERE CODPRESTAMO = @CODPRESTAMO " & vbCrLf & _
                                "               SET @SALDOMORA = @MORA " & vbCrLf & _
                                "               SET @SALDOPUNITORIO = @PUNITORIO " & vbCrLf & _
                                "               SET @MORA = 0 " & vbCrLf & _
                                "               SET @PUNITORIO = 0 " & vbCrLf & _
                                "           END " & vbCrLf & _
                                "       END " & vbCrLf & _
                                "       ELSE " & vbCrLf & _
                                "       BEGIN " & vbCrLf & _
                                "           SET @SALDOMORA = 0 " & vbCrLf & _
                                "           SET @SALDOPUNITORIO = 0 " & vbCrLf & _
                                "       END " & vbCrLf & _
                                "   END" & vbCrLf & _
                                "   ELSE " & vbCrLf & _
                                "   BEGIN " & vbCrLf & _
                                "       IF @ATRASO > 0 " & vbCrLf & _
                                "       BEGIN " & vbCrLf & _
                                "           SET @SALDOMORA = ROUND(((@SALDOAMORTIZACION * @PORMORATORIO) / 30) * @ATRASO, " & canDecimales & ") - @MORACOBRADA " & vbCrLf & _
                                "           SET @SALDOPUNITORIO = ROUND(((@SALDOCUOTA * @PORMORATORIO * 0.5) / 30) * @ATRASO, " & canDecimales & ") - @PUNITORIOCOBRADO " & vbCrLf & _
                                "           UPDATE PRESTAMODETALLE " & vbCrLf & _
                                "           SET MORA = ROUND(((@SALDOAMORTIZACION * @PORMORATORIO) / 30) * @ATRASO, " & canDecimales & "), " & vbCrLf & _
                                "           PUNITORIO = ROUND(((@SALDOCUOTA * @PORMORATORIO * 0.5) / 30) * @ATRASO, " & canDecimales & ") " & vbCrLf & _
                                "           WHERE CODPRESTAMO = @CODPRESTAMO " & vbCrLf & _
                                "           AND NUMCUOTA = @NUMCUOTA " & vbCrLf & _
                                "           AND ELIMINADO = 0 " & vbCrLf & _
                                "           UPDATE PRESTAMOCABECERA " & vbCrLf & _
                                "           SET TOTALMORA = (SELECT ISNULL(SUM(MORA), 0) " & _
                                "                             FROM PRESTAMODETALLE " & _
                                "                             WHERE CODPRESTAMO = @CODPRESTAMO " & _
                                "                             AND ELIMINADO = 0), ULTIMOPAGO = @ULTIMOPAGO, " & vbCrLf & _
                                "           MORACOBRADA = (SELECT ISNULL(SUM(MORACOBRADA), 0) " & _
                                "                           FROM PRESTAMODETALLE " & _
                                "                           WHERE CODPRESTAMO = @CODPRESTAMO " & _
                                "                           AND ELIMINADO = 0), " & vbCrLf & _
                                "           TOTALPUNITORIO = (SELECT ISNULL(SUM(PUNITORIO), 0) " & _
                                "                              FROM PRESTAMODETALLE " & _
                                "                              WHERE CODPRESTAMO = @CODPRESTAMO " & _
                                "                              AND ELIMINADO = 0), " & vbCrLf & _
                                "           PUNITORIOCOBRADO = (SELECT ISNULL(SUM(PUNITORIOCOBRADO), 0) " & _
                                "                                FROM PRESTAMODETALLE " & _
                                "                                WHERE CODPRESTAMO = @CODPRESTAMO " & _
                                "                                AND ELIMINADO = 0) " & vbCrLf & _
                                "           WHERE CODPRESTAMO = @CODPRESTAMO " & vbCrLf & _
                                "       END " & vbCrLf & _
                                "   SET @SALDOMORA = 0 " & vbCrLf & _
                                "   SET @SALDOPUNITORIO = 0 " & vbCrLf & _
                                "   END " & vbCrLf & _
                    "   /*---MARCOS 08/02/2017--INTERES Y SEGUROS VIEJOS SE ACTUALIZAN POR LOS NUEVOS POR EL RECALCULO---" & vbCrLf & _
                    "       if  @SALDOINTERES  > 0 " & vbCrLf & _
                    "           begin " & vbCrLf & _
                    "   SET @SEGUROVIEJO = (SELECT SEGURO  FROM PRESTAMODETALLE   WHERE CODPRESTAMO = @CODPRESTAMO " & vbCrLf & _
                                "                       AND NUMCUOTA = @NUMCUOTA " & vbCrLf & _
                                "                       AND ELIMINADO = 0) " & vbCrLf & _
                                "   SET @INTERESVIEJO = (SELECT INTERES  FROM PRESTAMODETALLE   WHERE CODPRESTAMO = @CODPRESTAMO " & vbCrLf & _
                                "                       AND NUMCUOTA = @NUMCUOTA " & vbCrLf & _
                                "                       AND ELIMINADO = 0) " & vbCrLf & _
                                "           end " & vbCrLf & _
                                "   ------Modificar saldocuota saca interes viejo------" & vbCrLf & _
                                "    if  @SALDOINTERES  > 0 " & vbCrLf & _
                                "       begin " & vbCrLf & _
                                "   update PRESTAMODETALLE " & vbCrLf & _
                                "    set  SALDOCUOTA = @SALDOAMORTIZACION - (@INTERESVIEJO + @SEGUROVIEJO), " & vbCrLf & _
                                "                        CUOTA = @SALDOAMORTIZACION - (@INTERESVIEJO + @SEGUROVIEJO) " & vbCrLf & _
                                "                        WHERE CODPRESTAMO = @CODPRESTAMO " & vbCrLf & _
                                "                        AND NUMCUOTA = @NUMCUOTA " & vbCrLf & _
                                "                        AND ELIMINADO = 0 " & vbCrLf & _
                                "       end */" & vbCrLf & _
                                " ------Modificar saldocuota agregar seguro  y interes nuevo----------" & vbCrLf & _
                                "    if  @SALDOAMORTIZACION  > 0 " & vbCrLf & _
                                "   begin " & vbCrLf & _
                                "       update PRESTAMODETALLE " & vbCrLf & _
                                "                       set SALDOSEGURO = @SEGURO, " & vbCrLf & _
                                "                       SEGURO = @SEGURO, " & vbCrLf & _
                                "                       SALDOINTERES = @INTERES, " & vbCrLf & _
                                "                       INTERES = @INTERES, " & vbCrLf & _
                                "                       SALDOCUOTA = @SALDOAMORTIZACION + @SEGURO + @interes, " & vbCrLf & _
                                "                       CUOTA = @SALDOAMORTIZACION + @SEGURO + @interes " & vbCrLf & _
                                "                       WHERE CODPRESTAMO = @CODPRESTAMO " & vbCrLf & _
                                "                       AND NUMCUOTA = @NUMCUOTA " & vbCrLf & _
                                "                       AND ELIMINADO = 0 " & vbCrLf & _
                                "                       SET @SALDOINTERES = @INTERES " & vbCrLf & _
                                "                       SET @SALDOSEGURO = @SEGURO " & vbCrLf & _
                                "       end " & vbCrLf & _
                                "   --IF @AMORTIZACION > 0 OR @INTERES > 0 " & vbCrLf & _
                                "   --BEGIN " & vbCrLf & _
                                "       IF @AMORTIZACION > 0 " & vbCrLf & _
                                "       BEGIN " & vbCrLf & _
                                "           IF @AMORTIZACION >= @SALDOAMORTIZACION " & vbCrLf & _
                                "           BEGIN " & vbCrLf & _
                                "               UPDATE PRESTAMODETALLE " & vbCrLf & _
                                "               SET SALDOAMORTI = SALDOAMORTI - @SALDOAMORTIZACION, " & vbCrLf & _
                                "               SALDOCUOTA = SALDOCUOTA - @SALDOAMORTIZACION " & vbCrLf & _
                                "               WHERE CODPRESTAMO = @CODPRESTAMO " & vbCrLf & _
                                "               AND NUMCUOTA = @NUMCUOTA " & vbCrLf & _
                                "               AND ELIMINADO = 0 " & vbCrLf & _
                                "               UPDATE PRESTAMOCABECERA " & vbCrLf & _
                                "               SET SALDOCAPITAL = SALDOCAPITAL - @SALDOAMORTIZACION, ULTIMOPAGO = @ULTIMOPAGO " & vbCrLf & _
                                "               WHERE CODPRESTAMO = @CODPRESTAMO " & vbCrLf & _
                                "               AND ELIMINADO = 0 " & vbCrLf & _
                                "               SET @AMORTIZACION = @AMORTIZACION - @SALDOAMORTIZACION " & vbCrLf & _
                                "           END " & vbCrLf & _
                                "           ELSE " & vbCrLf & _
                                "           BEGIN " & vbCrLf & _
                                "               UPDATE PRESTAMODETALLE " & vbCrLf & _
                                "               SET SALDOAMORTI = SALDOAMORTI - @AMORTIZACION, " & vbCrLf & _
                                "               SALDOCUOTA = SALDOCUOTA - @AMORTIZACION " & vbCrLf & _
                                "               WHERE CODPRESTAMO = @CODPRESTAMO " & vbCrLf & _
                                "               AND NUMCUOTA = @NUMCUOTA " & vbCrLf & _
                                "               AND ELIMINADO = 0 " & vbCrLf & _
                                "               UPDATE PRESTAMOCABECERA " & vbCrLf & _
                                "               SET SALDOCAPITAL = SALDOCAPITAL - @AMORTIZACION, ULTIMOPAGO = @ULTIMOPAGO  " & vbCrLf & _
                                "               WHERE CODPRESTAMO = @CODPRESTAMO " & vbCrLf & _
                                "               AND ELIMINADO = 0 " & vbCrLf & _
                                "               SET @SALDOAMORTIZACION = @AMORTIZACION " & vbCrLf & _
                                "               SET @AMORTIZACION = 0 " & vbCrLf & _
                                "           END " & vbCrLf & _
                                "       END " & vbCrLf & _
                                "       ELSE " & vbCrLf & _
                                "       BEGIN " & vbCrLf & _
                                "           SET @SALDOAMORTIZACION = 0 " & vbCrLf & _
                                "       END " & vbCrLf & _
                                "       IF @SALDOINTERES > 0 " & vbCrLf & _
                                "       BEGIN " & vbCrLf & _
                                "       -----MARCOS 08/02/2017---------ACTUALIZAR SALDOINTERES EN EL PRESTAMOCABECERA-----" & vbCrLf & _
                                "               SET @SALDOINTERES = @INTERES " & vbCrLf & _
                                "       SET @SUMINTERES = (SELECT SUM(INTERES) FROM PRESTAMODETALLE   WHERE CODPRESTAMO = @CODPRESTAMO " & vbCrLf & _
                                "               AND ELIMINADO = 0) " & vbCrLf & _
                                "       SET @SUMSALDOINTERES = (SELECT SUM(SALDOINTERES) FROM PRESTAMODETALLE   WHERE CODPRESTAMO = @CODPRESTAMO " & vbCrLf & _
                                "               AND ELIMINADO = 0) " & vbCrLf & _
                                "       Update PRESTAMOCABECERA " & vbCrLf & _
                                "            SET SALDOINTERES =  @SUMSALDOINTERES, " & vbCrLf & _
                                "               INTERES = @SUMINTERES " & vbCrLf & _
                                "               WHERE CODPRESTAMO = @CODPRESTAMO " & vbCrLf & _
                                "               AND ELIMINADO = 0 " & vbCrLf & _
                                "       IF @INTERES >= @SALDOINTERES " & vbCrLf & _
                                "           BEGIN " & vbCrLf & _
                                "               UPDATE PRESTAMODETALLE " & vbCrLf & _
                                "               SET SALDOINTERES = SALDOINTERES - @SALDOINTERES, " & vbCrLf & _
                                "               SALDOCUOTA = SALDOCUOTA - @SALDOINTERES " & vbCrLf & _
                                "               WHERE CODPRESTAMO = @CODPRESTAMO " & vbCrLf & _
                                "               AND NUMCUOTA = @NUMCUOTA " & vbCrLf & _
                                "               AND ELIMINADO = 0 " & vbCrLf & _
                                "               UPDATE PRESTAMOCABECERA " & vbCrLf & _
                                "               SET SALDOINTERES = 0, ULTIMOPAGO = @ULTIMOPAGO  " & vbCrLf & _
                                "               WHERE CODPRESTAMO = @CODPRESTAMO " & vbCrLf & _
                                "               AND ELIMINADO = 0 " & vbCrLf & _
                                "               SET @INTERES = @INTERES - @SALDOINTERES " & vbCrLf & _
                                "           END " & vbCrLf & _
                                "           ELSE " & vbCrLf & _
                                "           BEGIN " & vbCrLf & _
                                "               UPDATE PRESTAMODETALLE " & vbCrLf & _
                                "               SET SALDOINTERES = SALDOINTERES - @INTERES, " & vbCrLf & _
                                "               SALDOCUOTA = SALDOCUOTA - @INTERES " & vbCrLf & _
                                "               WHERE CODPRESTAMO = @CODPRESTAMO " & vbCrLf & _
                                "               AND NUMCUOTA = @NUMCUOTA " & vbCrLf & _
                                "               AND ELIMINADO = 0 " & vbCrLf & _
                                "               UPDATE PRESTAMOCABECERA " & vbCrLf & _
                                "               SET SALDOINTERES = 0, ULTIMOPAGO = @ULTIMOPAGO  " & vbCrLf & _
                                "               WHERE CODPRESTAMO = @CODPRESTAMO " & vbCrLf & _
                                "               AND ELIMINADO = 0 " & vbCrLf & _
                                "               SET @SALDOINTERES = @INTERES " & vbCrLf & _
                                "               SET @INTERES = 0 " & vbCrLf & _
                                "           END " & vbCrLf & _
                                "       END " & vbCrLf & _
                                "       ELSE " & vbCrLf & _
                                "       BEGIN " & vbCrLf & _
                                "           SET @SALDOINTERES = 0 " & vbCrLf & _
                                "       END " & vbCrLf & _
                                " " & vbCrLf & _
                                "       IF @SALDOSEGURO > 0 " & vbCrLf & _
                                "       BEGIN " & vbCrLf & _
                    "-----MARCOS 08/02/2017---------ACTUALIZAR SALDOSEGURO EN EL PRESTAMOCABECERA-----" & vbCrLf & _
                                "              SET @SALDOSEGURO = @SEGURO " & vbCrLf & _
                                "           SET @SUMSEGURO = (SELECT SUM(SEGURO) FROM PRESTAMODETALLE   WHERE CODPRESTAMO = @CODPRESTAMO " & vbCrLf & _
                                "               AND ELIMINADO = 0) " & vbCrLf & _
                                "           SET @SUMSALDOSEGURO = (SELECT SUM(SALDOSEGURO) FROM PRESTAMODETALLE   WHERE CODPRESTAMO = @CODPRESTAMO " & vbCrLf & _
                                "               AND ELIMINADO = 0) " & vbCrLf & _
                                "       Update PRESTAMOCABECERA " & vbCrLf & _
                                "               SET SALDOSEGURO  =  @SUMSALDOSEGURO, " & vbCrLf & _
                                "               SEGURO  =  @SUMSEGURO " & vbCrLf & _
                                "                   WHERE CODPRESTAMO = @CODPRESTAMO " & vbCrLf & _
                                "                   AND ELIMINADO = 0 " & vbCrLf & _
                                "           IF @SEGURO >= @SALDOSEGURO " & vbCrLf & _
                                "           BEGIN " & vbCrLf & _
                                "               UPDATE PRESTAMODETALLE " & vbCrLf & _
                                "               SET SALDOSEGURO = SALDOSEGURO - @SALDOSEGURO, " & vbCrLf & _
                                "               SALDOCUOTA = SALDOCUOTA - @SALDOSEGURO " & vbCrLf & _
                                "               WHERE CODPRESTAMO = @CODPRESTAMO " & vbCrLf & _
                                "               AND NUMCUOTA = @NUMCUOTA " & vbCrLf & _
                                "               AND ELIMINADO = 0 " & vbCrLf & _
                                "               UPDATE PRESTAMOCABECERA " & vbCrLf & _
                                "               SET SALDOSEGURO = 0, ULTIMOPAGO = @ULTIMOPAGO  " & vbCrLf & _
                                "               WHERE CODPRESTAMO = @CODPRESTAMO " & vbCrLf & _
                                "               AND ELIMINADO = 0 " & vbCrLf & _
                                "               SET @SEGURO = @SEGURO - @SALDOSEGURO " & vbCrLf & _
                                "           END " & vbCrLf & _
                                "           ELSE " & vbCrLf & _
                                "           BEGIN " & vbCrLf & _
                                "               UPDATE PRESTAMODETALLE " & vbCrLf & _
                                "               SET SALDOSEGURO = SALDOSEGURO - @SEGURO, " & vbCrLf & _
                                "               SALDOCUOTA = SALDOCUOTA - @SEGURO " & vbCrLf & _
                                "               WHERE CODPRESTAMO = @CODPRESTAMO " & vbCrLf & _
                                "               AND NUMCUOTA = @NUMCUOTA " & vbCrLf & _
                                "               AND ELIMINADO = 0 " & vbCrLf & _
                                "               UPDATE PRESTAMOCABECERA " & vbCrLf & _
                                "               SET SALDOSEGURO = 0, ULTIMOPAGO = @ULTIMOPAGO  " & vbCrLf & _
                                "               WHERE CODPRESTAMO = @CODPRESTAMO " & vbCrLf & _
                                "               AND ELIMINADO = 0 " & vbCrLf & _
                                "               SET @SALDOSEGURO = @SEGURO " & vbCrLf & _
                                "               SET @SEGURO = 0 " & vbCrLf & _
                                "           END " & vbCrLf & _
                                "       END " & vbCrLf & _
                                "       ELSE " & vbCrLf & _
                                "       BEGIN " & vbCrLf & _
                                "           SET @SALDOSEGURO = 0 " & vbCrLf & _
                                "       END " & vbCrLf & _
                                " " & vbCrLf & _
                                "       IF (@SALDOAMORTIZACION + @SALDOINTERES + @SALDOSEGURO + @SALDOMORA + @SALDOPUNITORIO) > 0 " & vbCrLf & _
                                "       BEGIN " & vbCrLf & _
                                "           SET @CODCOBRO = ISNULL((SELECT MAX(CODCOBRO) FROM PRESTAMOCOBRO " & vbCrLf & _
                                "           WHERE CODEMPRESA = @CODEMPRESA), 0) + 1 " & vbCrLf & _
                                "           SELECT @CODCOBRO " & vbCrLf & _
                                "           INSERT INTO PRESTAMOCOBRO(CODCOBRO, CODINGRESO, CODPRESTAMO, NUMCUOTA, " & vbCrLf & _
                                "           AMORTIZACION, INTERES, CUOTA, MORA, DESCUENTO, SEGURO, " & vbCrLf & _
                                "           CODUSUARIO, CODEMPRESA, ELIMINADO, FECGRA, PUNITORIO) " & vbCrLf & _
                                "           VALUES(@CODCOBRO, @CODINGRESO, @CODPRESTAMO, @NUMCUOTA, " & vbCrLf & _
                                "           @SALDOAMORTIZACION, @SALDOINTERES, @SALDOAMORTIZACION + @SALDOINTERES + @SALDOSEGURO, " & vbCrLf & _
                                "           @SALDOMORA, @SALDODESCUENTO, @SALDOSEGURO, @CODUSUARIO, @CODEMPRESA, 0, GETDATE(), @SALDOPUNITORIO) " & vbCrLf & _
                                "       END   --END " & vbCrLf & _
                                " FETCH NEXT FROM CURSOR_CUOTA INTO @NUMCUOTA, @SALDOAMORTIZACION, @SALDOINTERES, @SALDOCUOTA, @SALDOSEGURO , @PORMORATORIO, @DIASATRASO, @ATRASO, @MORACOBRADA, @PUNITORIOCOBRADO " & vbCrLf & _
                                " END " & vbCrLf & _
                                " CLOSE CURSOR_CUOTA " & vbCrLf & _
                                " DEALLOCATE CURSOR_CUOTA " & vbCrLf
                    cmd.CommandText = sql
                    cmd.CommandTimeout = 9999999
                    cmd.ExecuteNonQuery()
                Next

                numVenta = nroSucursal & ip & numVenta.PadLeft(7, "0")
                cmd.Parameters.AddWithValue("@NUMVENTA", numVenta)

                'INSERTAR EN LA TABLA DE VENTAS
                i = 0
                APO_PUN = CDec(ACTUALIZAR2) + CDec(ACTUALIZAR4) + CDec(ACTUALIZAR3) + CDec(ACTUALIZAR5)
                aporte = APO_PUN.ToString.Replace(",", ".")

                Dim exentas As String
                Dim iva As String
                exentas = "0"
                iva = "0"

                If CDec(aporte) > 0 Then
                    'CALCULAMOS EL IVA
                    APO_PUN = Math.Round(CDec(aporte) / 11, canDecimales)
                    iva = APO_PUN.ToString.Replace(",", ".")
                    'CALCULAMOS EL EXENTA
                    APO_PUN = CDec(aporte) - CDec(iva)
                    exentas = APO_PUN.ToString.Replace(",", ".")
                End If

                sql = ""

                sql = sql & " DECLARE @CODUSUARIO 	NUMERIC(9), " & vbCrLf & _
                            " @CODEMPRESA 		    NUMERIC(9), " & vbCrLf & _
                            " @CODVENTA              NUMERIC(18), " & vbCrLf & _
                            " @CODCLIENTE            NUMERIC(25) " & vbCrLf & _
                            " SET @CODUSUARIO = " & codUsuario & " " & vbCrLf & _
                            " SET @CODEMPRESA = " & codEmpresa & " " & vbCrLf & _
                            " SET @CODCLIENTE = " & codCliente & vbCrLf & _
                            " SET @CODVENTA = (SELECT ISNULL(MAX(CODVENTA), 0) + 1 FROM PRESTAMOVENTAS) " & vbCrLf & _
                            " INSERT INTO PRESTAMOVENTAS(CODVENTA, CODMONEDA, CODCOMPROBANTE, CODCLIENTE, " & vbCrLf & _
                            " CODSUCURSAL, CODUSUARIO, CODEMPRESA, NUMVENTA, FECHAVENTA, PORCENTAJEDESCUENTO, " & vbCrLf & _
                            " TOTALEXENTA, TOTALGRAVADA, TOTALIVA, TOTALDESCUENTO, COTIZACION1, COTIZACION2, " & vbCrLf & _
                            " MODALIDADPAGO, FECGRA, ESTADO, TIPOVENTA, DIRENVIO, CODINGRESO) " & vbCrLf & _
                            " VALUES(@CODVENTA, " & codmoneda & ", " & codComprobante & ", @CODCLIENTE, " & vbCrLf & _
                            codSucursal & ", @CODUSUARIO, @CODEMPRESA, @NUMVENTA, @FECPROC, 0, " & vbCrLf & _
                            ACTUALIZAR1 & ", " & exentas & ", " & iva & ", 0, " & cotizacion1 & ", " & cotizacion2 & ", " & vbCrLf & _
                            " 0, GETDATE(), 0, 1, @DIRENVIO /*23/11/2016 16:41 para imprimir las cuotas que afecto la factura*/ , " & codIngreso & ") " & vbCrLf & _
                            " SELECT @CODVENTA AS CODIGO"
                cmd.CommandText = sql
                dr = cmd.ExecuteReader
                If dr.HasRows Then
                    dr.Read()
                    codVenta = dr("CODIGO")
                    dr.Close()
                End If

                For i = 0 To dtPrestamo.Rows.Count - 1

                    amortizacion1 = dtPrestamo.Rows(i).Item("AMORTIZACION")
                    amortizacion1 = amortizacion1.Replace(".", "")
                    amortizacion1 = amortizacion1.Replace(",", ".")

                    interes1 = dtPrestamo.Rows(i).Item("INTERES")
                    interes1 = interes1.Replace(".", "")
                    interes1 = interes1.Replace(",", ".")

                    seguro = dtPrestamo.Rows(i).Item("SEGURO")
                    seguro = seguro.Replace(".", "")
                    seguro = seguro.Replace(",", ".")
                    mora = dtPrestamo.Rows(i).Item("MORA")
                    mora = mora.Replace(".", "")
                    mora = mora.Replace(",", ".")

                    punitorio = dtPrestamo.Rows(i).Item("PUNITORIO")
                    punitorio = punitorio.Replace(".", "")
                    punitorio = punitorio.Replace(",", ".")

                    Dim descuento As String
                    descuento = dtPrestamo.Rows(i).Item("DESCUENTO")
                    descuento = descuento.Replace(".", "")
                    descuento = descuento.Replace(",", ".")

                    ACTUALIZAR1 = CDec(amortizacion1)

                    ACTUALIZAR2 = CDec(interes1)

                    ACTUALIZAR4 = CDec(seguro)

                    ACTUALIZAR3 = CDec(mora)

                    ACTUALIZAR5 = CDec(punitorio)


                    Dim hastacuota, desdecuota, cuotaTotal, NUMPRESTAMO, TIPOPRESTAMO As String
                    hastacuota = dtPrestamo.Rows(i).Item("HASTACUOTA")
                    desdecuota = dtPrestamo.Rows(i).Item("DESDECUOTA")
                    cuotaTotal = dtPrestamo.Rows(i).Item("CUOTA")
                    NUMPRESTAMO = dtPrestamo.Rows(i).Item("Numprestamo")
                    TIPOPRESTAMO = dtPrestamo.Rows(i).Item("tipoprestamo")


                    sql = ""
                    If CDec(ACTUALIZAR1) > 0 Then
                        sql = sql & _
                              "/*********** INSERTAMOS EN LA TABLA PRESTAMOVENTASDETALLE EL MONTO CAPITAL ***********/ " & vbCrLf & _
                              " INSERT INTO PRESTAMOVENTASDETALLE(CODCONCEPTO, CODVENTA, CANTIDADVENTA, PRECIOVENTABRUTO, " & vbCrLf & _
                              " PRECIOVENTANETO, IVA, [DESC], PORCENCOMI, LINEA, OBSERVACION, LINEA2) " & vbCrLf & _
                              " VALUES(" & conceptoCapital & ",  " & codVenta & ", 1, " & ACTUALIZAR1 & ", " & vbCrLf & _
                              ACTUALIZAR1 & ", 0 , 0, 0, " & IIf(TIPOPRESTAMO = "NORMAL", "1", "2") & ", '" & Now.Year & NUMPRESTAMO & " CUOTA " & desdecuota & " - " & hastacuota & "/" & cuotaTotal & " " & TIPOPRESTAMO & "',(SELECT ISNULL(MAX(LINEA), 0) + 1 FROM PRESTAMOVENTASDETALLE WHERE CODVENTA = " & codVenta & ")) " & vbCrLf

                    End If

                    If CDec(ACTUALIZAR2) > 0 Then
                        sql = sql & _
                              "/*********** INSERTAMOS EN LA TABLA PRESTAMOVENTASDETALLE EL MONTO INTERES ***********/ " & vbCrLf & _
                              " INSERT INTO PRESTAMOVENTASDETALLE(CODCONCEPTO, CODVENTA, CANTIDADVENTA, PRECIOVENTABRUTO, " & vbCrLf & _
                              " PRECIOVENTANETO, IVA, [DESC], PORCENCOMI, LINEA, OBSERVACION, LINEA2) " & vbCrLf & _
                              " VALUES(" & conceptoInteres & ", " & codVenta & ", 1, " & ACTUALIZAR2 & ", " & vbCrLf & _
                              (CDec(ACTUALIZAR2) - Math.Round(CDec(ACTUALIZAR2) / 11, 2)).ToString.Replace(",", ".") & ", 10 , 0, 0, " & IIf(TIPOPRESTAMO = "NORMAL", "3", "4") & ", '" & NUMPRESTAMO & " CUOTA " & desdecuota & " - " & hastacuota & "/" & cuotaTotal & " " & TIPOPRESTAMO & " Interes', (SELECT ISNULL(MAX(LINEA), 0) + 1 FROM PRESTAMOVENTASDETALLE WHERE CODVENTA = " & codVenta & ")) " & vbCrLf

                    End If

                    If CDec(ACTUALIZAR4) > 0 Then
                        sql = sql & _
                              "/*********** INSERTAMOS EN LA TABLA PRESTAMOVENTASDETALLE EL MONTO SEGURO ***********/ " & vbCrLf & _
                              " INSERT INTO PRESTAMOVENTASDETALLE(CODCONCEPTO, CODVENTA, CANTIDADVENTA, PRECIOVENTABRUTO, " & vbCrLf & _
                              " PRECIOVENTANETO, IVA, [DESC], PORCENCOMI, LINEA, OBSERVACION, LINEA2) " & vbCrLf & _
                              " VALUES(" & conceptoSeguro & ", " & codVenta & ", 1, " & ACTUALIZAR4 & ", " & vbCrLf & _
                              (CDec(ACTUALIZAR4) - Math.Round(CDec(ACTUALIZAR4) / 11, 2)).ToString.Replace(",", ".") & ", 10 , 0, 0, " & IIf(TIPOPRESTAMO = "NORMAL", "5", "6") & ", '" & NUMPRESTAMO & " CUOTA " & desdecuota & " - " & hastacuota & "/" & cuotaTotal & " " & TIPOPRESTAMO & " Seguro', (SELECT ISNULL(MAX(LINEA), 0) + 1 FROM PRESTAMOVENTASDETALLE WHERE CODVENTA = " & codVenta & ")) " & vbCrLf

                    End If

                    If CDec(ACTUALIZAR3) > 0 Then
                        sql = sql & _
                              "/*********** INSERTAMOS EN LA TABLA PRESTAMOVENTASDETALLE EL MONTO MORATORIO ***********/ " & vbCrLf & _
                              " INSERT INTO PRESTAMOVENTASDETALLE(CODCONCEPTO, CODVENTA, CANTIDADVENTA, PRECIOVENTABRUTO, " & vbCrLf & _
                              " PRECIOVENTANETO, IVA, [DESC], PORCENCOMI, LINEA, OBSERVACION, LINEA2) " & vbCrLf & _
                              " VALUES(" & conceptoMoratorio & ", " & codVenta & ", 1, " & ACTUALIZAR3 & ", " & vbCrLf & _
                              (CDec(ACTUALIZAR3) - Math.Round(CDec(ACTUALIZAR3) / 11, 2)).ToString.Replace(",", ".") & ", 10 , 0, 0, " & IIf(TIPOPRESTAMO = "NORMAL", "7", "8") & ", '" & NUMPRESTAMO & " CUOTA " & cuotaTotal & " " & TIPOPRESTAMO & " Mora', (SELECT ISNULL(MAX(LINEA), 0) + 1 FROM PRESTAMOVENTASDETALLE WHERE CODVENTA = " & codVenta & ")) " & vbCrLf

                    End If
                    If CDec(ACTUALIZAR5) > 0 Then
                        sql = sql & _
                              "/*********** INSERTAMOS EN LA TABLA PRESTAMOVENTASDETALLE EL MONTO PUNITORIO ***********/ " & vbCrLf & _
                              " INSERT INTO PRESTAMOVENTASDETALLE(CODCONCEPTO, CODVENTA, CANTIDADVENTA, PRECIOVENTABRUTO, " & vbCrLf & _
                              " PRECIOVENTANETO, IVA, [DESC], PORCENCOMI, LINEA, OBSERVACION, LINEA2) " & vbCrLf & _
                              " VALUES(" & conceptoPunitorio & ", " & codVenta & ", 1, " & ACTUALIZAR5 & ", " & vbCrLf & _
                              (CDec(ACTUALIZAR5) - Math.Round(CDec(ACTUALIZAR5) / 11, 2)).ToString.Replace(",", ".") & ", 10 , 0, 0, " & IIf(TIPOPRESTAMO = "NORMAL", "9", "10") & ", '" & NUMPRESTAMO & " CUOTA " & cuotaTotal & " " & TIPOPRESTAMO & " Punitorio', (SELECT ISNULL(MAX(LINEA), 0) + 1 FROM PRESTAMOVENTASDETALLE WHERE CODVENTA = " & codVenta & ")) " & vbCrLf

                    End If
                    cmd.CommandText = sql
                    cmd.ExecuteNonQuery()

                Next
            Else
                numVenta = nroSucursal & ip & numVenta.PadLeft(7, "0")
                cmd.Parameters.AddWithValue("@NUMVENTA", numVenta)

                sql = ""

                sql = sql & " DECLARE @CODUSUARIO 	NUMERIC(9), " & vbCrLf & _
                            " @CODEMPRESA 		    NUMERIC(9), " & vbCrLf & _
                            " @CODVENTA              NUMERIC(18), " & vbCrLf & _
                            " @CODCLIENTE            NUMERIC(25) " & vbCrLf & _
                            " SET @CODUSUARIO = " & codUsuario & " " & vbCrLf & _
                            " SET @CODEMPRESA = " & codEmpresa & " " & vbCrLf & _
                            " SET @CODCLIENTE = " & codCliente & vbCrLf & _
                            " SET @CODVENTA = (SELECT ISNULL(MAX(CODVENTA), 0) + 1 FROM PRESTAMOVENTAS) " & vbCrLf & _
                            " INSERT INTO PRESTAMOVENTAS(CODVENTA, CODMONEDA, CODCOMPROBANTE, CODCLIENTE, " & vbCrLf & _
                            " CODSUCURSAL, CODUSUARIO, CODEMPRESA, NUMVENTA, FECHAVENTA, PORCENTAJEDESCUENTO, " & vbCrLf & _
                            " TOTALEXENTA, TOTALGRAVADA, TOTALIVA, TOTALDESCUENTO, COTIZACION1, COTIZACION2, " & vbCrLf & _
                            " MODALIDADPAGO, FECGRA, ESTADO, TIPOVENTA, DIRENVIO, CODINGRESO) " & vbCrLf & _
                            " VALUES(@CODVENTA, " & codmoneda & ", " & codComprobante & ", @CODCLIENTE, " & vbCrLf & _
                            codSucursal & ", @CODUSUARIO, @CODEMPRESA, @NUMVENTA, @FECPROC, 0, " & vbCrLf & _
                            importeAporte & ", 0, 0, 0, " & cotizacion1 & ", " & cotizacion2 & ", " & vbCrLf & _
                            "0, GETDATE(), 0, 1, @DIRENVIO /*23/11/2016 16:41 para imprimir las cuotas que afecto la factura*/ , " & codIngreso & ") " & vbCrLf & _
                            " SELECT @CODVENTA AS CODIGO"
                cmd.CommandText = sql
                dr = cmd.ExecuteReader
                If dr.HasRows Then
                    dr.Read()
                    codVenta = dr("CODIGO")
                    dr.Close()
                End If
            End If

            For ii = 0 To dtDetalle.Rows.Count - 1
                If funcion.Validar_Tabla("CODCONCEPTO", "PRESTAMOCAJACONCEPTO", "CODCONCEPTO", Val(dtDetalle.Rows(ii).Item("codconcepto")), codEmpresa) = 2 Then
                    If importeAporte > 0 Then
                        sql = ""
                        sql = sql & _
                              "/*********** INSERTAMOS EN LA TABLA PRESTAMOVENTASDETALLE EL MONTO CAPITAL ***********/ " & vbCrLf & _
                              " INSERT INTO PRESTAMOVENTASDETALLE(CODCONCEPTO, CODVENTA, CANTIDADVENTA, PRECIOVENTABRUTO, " & vbCrLf & _
                              " PRECIOVENTANETO, IVA, [DESC], PORCENCOMI, LINEA, OBSERVACION, LINEA2) " & vbCrLf & _
                              " VALUES(2, " & " " & codVenta & ", 1, " & importeAporte & ", " & vbCrLf & _
                              importeAporte & ", 0 , 0, 0, (SELECT ISNULL(MAX(LINEA), 0) + 1 FROM PRESTAMOVENTASDETALLE WHERE CODVENTA = " & codVenta & "), '" & Now.Year & " APORTE', (SELECT ISNULL(MAX(LINEA), 0) + 1 FROM PRESTAMOVENTASDETALLE WHERE CODVENTA = " & codVenta & ")) " & vbCrLf

                        cmd.CommandText = sql
                        cmd.ExecuteNonQuery()
                    End If
                End If
            Next

            cmd.Parameters.Clear()
            auditoria.InsertarMovimiento("Ingresos",
                      funcion.Descripcion_Tabla("DESSUCURSAL", "SUCURSAL", "CODSUCURSAL", codSucursal, codEmpresa),
                      funcion.Descripcion_Tabla("DESCOMPROBANTE", "TIPOCOMPROBANTE", "CODCOMPROBANTE", codComprobante, codEmpresa),
                      numero & " Cliente  = " & nombreCliente,
                      funcion.Descripcion_Tabla("DESMONEDA", "MONEDA", "CODMONEDA", codmoneda, codEmpresa),
                      cotizacion1, cotizacion2, fechaMovimiento, fechaProceso, "", "Importe = " & importeTotal & " Vuelto = " & vuelto, _
                      "Detalle = " & dtDetalle.Rows.Count & " Det. Forma Cobro = " & dtFormaCobro.Rows.Count & " Préstamos = " & dtPrestamo.Rows.Count & " Cheques " & dtCheque.Rows.Count, _
                      1, 0, 0, codUsuario, codEmpresa, cmd)

            myTrans.Commit()
            Insertar = True
        Catch ex As Exception

            Try
                myTrans.Rollback("InsertarIngreso")
            Catch vEx As Exception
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

    Public Function Modificar(ByVal codIngreso As Long, ByVal codSucursal As Long, _
                              ByVal codCaja As Long, ByVal codCajero As Long, ByVal codComprobante As Long, ByVal codCliente As String, _
                              ByVal numero As String, ByVal fechaMovimiento As String, ByVal fechaProceso As String, _
                              ByVal codmoneda As Long, ByVal cotizacion1 As String, ByVal cotizacion2 As String, _
                              ByVal importe As String, ByVal vuelto As String, ByVal canDecimales As Integer, _
                              ByVal dtDetalle As DataTable, ByVal dtFormaCobro As DataTable, ByVal dtPrestamo As DataTable, ByVal dtCheque As DataTable, _
                              ByVal codUsuario As Long, ByVal codEmpresa As Long, ByVal ip As String, ByVal codAsociacion As String, ByVal codSocio As String) As Boolean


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

            sql = " UPDATE PRESTAMOCAJAINGRESOCAB " & vbCrLf & _
                  " SET CODASOCIACION = " & codAsociacion & ", " & vbCrLf & _
                  " CODSOCIO = " & codSocio & ", FECGRA = GETDATE() " & vbCrLf & _
                  " WHERE CODINGRESO = " & codIngreso & " " & vbCrLf & _
                  " AND ELIMINADO = 0 "
            cmd.CommandText = sql
            cmd.ExecuteNonQuery()

            auditoria.InsertarMovimiento("Ingresos",
                      funcion.Descripcion_Tabla("DESSUCURSAL", "SUCURSAL", "CODSUCURSAL", codSucursal, codEmpresa),
                      funcion.Descripcion_Tabla("DESCOMPROBANTE", "TIPOCOMPROBANTE", "CODCOMPROBANTE", codComprobante, codEmpresa),
                      numero & " Cliente  = " & funcion.Descripcion_Tabla("RTRIM(APELLIDO) + ' ' + RTRIM(NOMBRE)", "PRESTAMOCLIENTE", "CODCLIENTE", codCliente, codEmpresa),
                      funcion.Descripcion_Tabla("DESMONEDA", "MONEDA", "CODMONEDA", codmoneda, codEmpresa),
                      cotizacion1, cotizacion2, fechaMovimiento, fechaProceso, "", "Importe = " & importe & " Vuelto = " & vuelto, _
                      "Detalle = " & dtDetalle.Rows.Count & " Det. Forma Cobro = " & dtFormaCobro.Rows.Count & " Préstamos = " & dtPrestamo.Rows.Count & " Cheques " & dtCheque.Rows.Count, _
                      0, 1, 0, codUsuario, codEmpresa, cmd)
            myTrans.Commit()
            Modificar = True
        Catch ex As Exception
            MsgBox(ex.ToString)
            Try
                myTrans.Rollback("ModificarIngreso")
            Catch vEx As Exception
                If Not myTrans.Connection Is Nothing Then
                    Modificar = False
                    Exit Function
                End If
            End Try
            Modificar = False
        Finally
            cmd.Parameters.Clear()
            ser.Cerrar(sqlc)
        End Try
    End Function

    Public Function Eliminar(ByVal codIngreso As Long, ByVal numIngreso As String, _
                             ByVal fechaIngreso As String, _
                             ByVal fechaProceso As String, ByVal codCaja As Long, _
                             ByVal codCajero As Long, ByVal codComprobante As Long, _
                             ByVal codCliente As Long, ByVal codMoneda As Long, _
                             ByVal cotizacion1 As String, ByVal cotizacion2 As String, _
                             ByVal importe As String, ByVal vuelto As String, _
                             ByVal CodSucursal As Long, ByVal codUsuario As Long, ByVal codEmpresa As Long) As Boolean

        ser.Abrir(sqlc)
        myTrans = sqlc.BeginTransaction(IsolationLevel.ReadCommitted, "EliminarIngreso")
        cmd.Connection = sqlc
        cmd.Transaction = myTrans

        Dim nombreCli As String = funcion.Descripcion_Tabla("RTRIM(APELLIDO) + ' ' + RTRIM(NOMBRE)", "PRESTAMOCLIENTE", "CODCLIENTE", codCliente, codEmpresa)

        Try

            sql = ""

            sql = " DECLARE " & vbCrLf & _
                  " @CODINGRESO 		NUMERIC(9), " & vbCrLf & _
                  " @CODPRESTAMO 		NUMERIC(9), " & vbCrLf & _
                  " @NUMCUOTA 		NUMERIC(9), " & vbCrLf & _
                  " @AMORTIZACION		NUMERIC(18, 5), " & vbCrLf & _
                  " @INTERES   		NUMERIC(18, 5), " & vbCrLf & _
                  " @IMPORTECUOTA		NUMERIC(18, 5), " & vbCrLf & _
                  " @MORA 			NUMERIC(18, 5), " & vbCrLf & _
                  " @DESCUENTO 		NUMERIC(18, 5), " & vbCrLf & _
                  " @SEGURO 	    	NUMERIC(18, 5) " & vbCrLf & _
                  " SET	            @CODINGRESO = " & codIngreso & " " & vbCrLf & _
                  " DECLARE CURSOR_COBRO CURSOR FOR " & vbCrLf & _
                  " SELECT CODPRESTAMO, NUMCUOTA, AMORTIZACION, INTERES, " & vbCrLf & _
                  " CUOTA, MORA, DESCUENTO, SEGURO " & vbCrLf & _
                  " FROM PRESTAMOCOBRO " & vbCrLf & _
                  " WHERE CODINGRESO = @CODINGRESO " & vbCrLf & _
                  " AND ELIMINADO = 0 " & vbCrLf & _
                  " ORDER BY CODPRESTAMO, NUMCUOTA " & vbCrLf & _
                  " OPEN CURSOR_COBRO " & vbCrLf & _
                  " FETCH NEXT FROM CURSOR_COBRO INTO @CODPRESTAMO, @NUMCUOTA, @AMORTIZACION, @INTERES, " & vbCrLf & _
                  "                                   @IMPORTECUOTA, @MORA, @DESCUENTO, @SEGURO " & vbCrLf & _
                  " WHILE @@FETCH_STATUS = 0 " & vbCrLf & _
                  " BEGIN " & vbCrLf & _
                  " UPDATE PRESTAMOCABECERA " & vbCrLf & _
                  " SET SALDOCAPITAL = SALDOCAPITAL + @AMORTIZACION, " & vbCrLf & _
                  " SALDOINTERES = SALDOINTERES + @INTERES, " & vbCrLf & _
                  " TOTALMORA = TOTALMORA - (SELECT MORA FROM PRESTAMODETALLE WHERE CODPRESTAMO = @CODPRESTAMO AND NUMCUOTA = @NUMCUOTA AND ELIMINADO = 0), " & vbCrLf & _
                  " MORACOBRADA = MORACOBRADA - @MORA, " & vbCrLf & _
                  " DESCUENTO = DESCUENTO - @DESCUENTO " & vbCrLf & _
                  " WHERE CODPRESTAMO = @CODPRESTAMO " & vbCrLf & _
                  " AND ELIMINADO = 0 " & vbCrLf & _
                  " UPDATE PRESTAMODETALLE " & vbCrLf & _
                  " SET SALDOAMORTI = SALDOAMORTI + @AMORTIZACION, " & vbCrLf & _
                  " SALDOINTERES = SALDOINTERES + @INTERES, " & vbCrLf & _
                  " SALDOCUOTA = SALDOCUOTA + @IMPORTECUOTA, " & vbCrLf & _
                  " SALDOSEGURO = SALDOSEGURO + @SEGURO," & vbCrLf & _
                  " MORA = 0, " & vbCrLf & _
                  " MORACOBRADA = MORACOBRADA - @MORA, " & vbCrLf & _
                  " DESCUENTOCUOTA = DESCUENTOCUOTA - @DESCUENTO " & vbCrLf & _
                  " WHERE CODPRESTAMO = @CODPRESTAMO " & vbCrLf & _
                  " AND NUMCUOTA = @NUMCUOTA " & vbCrLf & _
                  " AND ELIMINADO = 0 " & vbCrLf & _
                  " FETCH NEXT FROM CURSOR_COBRO INTO @CODPRESTAMO, @NUMCUOTA, @AMORTIZACION, @INTERES, " & vbCrLf & _
                  "                                   @IMPORTECUOTA, @MORA, @DESCUENTO, @SEGURO " & vbCrLf & _
                  " End " & vbCrLf & _
                  " CLOSE CURSOR_COBRO  " & vbCrLf & _
                  " DEALLOCATE CURSOR_COBRO "
            cmd.CommandText = sql
            cmd.CommandTimeout = 999999999 'agregado 13/11 11:34
            cmd.ExecuteNonQuery()

            sql = ""

            sql = sql & " DELETE PRESTAMOCAJAINGCHEQUE WHERE CODINGRESO = " & codIngreso & " AND TESORERIA = 0 " & vbCrLf & _
                  " DELETE PRESTAMOCAJAINGCHEQUE WHERE CODINGRESO = " & codIngreso & " AND TESORERIA = 1 " & vbCrLf & _
                  " DELETE PRESTAMOCAJAINGFORCOB WHERE CODINGRESO = " & codIngreso & " " & vbCrLf & _
                  " DELETE PRESTAMOCAJAINGRESODET WHERE CODINGRESO IN (SELECT CODINGRESO FROM PRESTAMOCAJAINGRESOCAB " & vbCrLf & _
                  "                               WHERE CODCOMPROBANTE = " & codComprobante & " AND CODINGRESO = " & codIngreso & ") " & vbCrLf & _
                  " DELETE PRESTAMOCOBRO WHERE CODINGRESO = " & codIngreso & " " & vbCrLf & _
                  " DELETE FROM PRESTAMOVENTASDETALLE WHERE CODVENTA IN (SELECT CODVENTA FROM PRESTAMOVENTAS  " & vbCrLf & _
                  "                                   WHERE CODCOMPROBANTE = " & codComprobante & " AND CODINGRESO = " & codIngreso & ")  " & vbCrLf & _
                  " DELETE FROM PRESTAMOVENTAS WHERE CODCOMPROBANTE = " & codComprobante & " AND CODINGRESO = " & codIngreso & " " & vbCrLf & _
                  " DELETE PRESTAMOCAJAINGRESOCAB WHERE CODCOMPROBANTE = " & codComprobante & " AND CODINGRESO = " & codIngreso & " "
            cmd.CommandText = sql
            cmd.CommandTimeout = 999999999 'agregado 13/11 11:34
            cmd.ExecuteNonQuery()

            cmd.Parameters.Clear()
            cmd.Parameters.AddWithValue("@FECINGRESO", If(fechaIngreso, ""))
            If dtDetalle.Rows.Count > 0 Then
                For i = 0 To dtDetalle.Rows.Count - 1
                    importe = Math.Round(dtDetalle.Rows(i).Item("IMPORTE"))
                    importe = importe.Replace(".", "")
                    importe = importe.Replace(",", ".")

                    If funcion.Validar_Tabla("CODCONCEPTO", "PRESTAMOCAJACONCEPTO", "CODCONCEPTO", Val(dtDetalle.Rows(i).Item("codconcepto")), codEmpresa) = 2 Then
                        sql = ""

                        sql = sql & " UPDATE APORTE " & vbCrLf & _
                                    " SET SALDO = IMPORTE, FECHAPAGO = NULL " & vbCrLf & _
                                    " WHERE CODCLIENTE = " & codCliente & " AND CAST(FECHAPAGO AS DATE) = @FECINGRESO " & vbCrLf

                        sql = sql & " UPDATE PRESTAMOCLIENTE " & vbCrLf & _
                                    " SET TOTALAPORTE = TOTALAPORTE - " & importe & " " & vbCrLf & _
                                    " WHERE CODCLIENTE = " & codCliente & "  " & vbCrLf
                        cmd.CommandText = sql
                        cmd.ExecuteNonQuery()
                    End If
                Next
            End If
            cmd.Parameters.Clear()

            auditoria.InsertarMovimiento("Ingresos",
                      funcion.Descripcion_Tabla("DESSUCURSAL", "SUCURSAL", "CODSUCURSAL", CodSucursal, codEmpresa),
                      funcion.Descripcion_Tabla("DESCOMPROBANTE", "TIPOCOMPROBANTE", "CODCOMPROBANTE", codComprobante, codEmpresa),
                      numIngreso & " Cliente  = " & nombreCli,
                      funcion.Descripcion_Tabla("DESMONEDA", "MONEDA", "CODMONEDA", codMoneda, codEmpresa),
                      cotizacion1, cotizacion2, fechaIngreso, fechaProceso, "", "Importe = " & importe & " Vuelto = " & vuelto, _
                      "Detalle = " & dtDetalle.Rows.Count & " Det. Forma Cobro = " & dtFormaCobro.Rows.Count & " Préstamos = " & dtPrestamo.Rows.Count & " Cheques " & dtCheque.Rows.Count, _
                      0, 0, 1, codUsuario, codEmpresa, cmd)

            myTrans.Commit()
            Eliminar = True
        Catch ex As Exception
            Try
                myTrans.Rollback("EliminarIngreso")
            Catch vEx As Exception
                If Not myTrans.Connection Is Nothing Then
                    Eliminar = False
                    Exit Function
                End If
            End Try
            MsgBox(ex.ToString)
            Eliminar = False
        Finally
            cmd.Parameters.Clear()
            ser.Cerrar(sqlc)
        End Try
    End Function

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
            MsgBox(ex.ToString)
        Finally
            ser.Cerrar(sqlc)
        End Try
        Return dtImporte_cuota
    End Function

    Public Function dsCobro_Aporte(ByVal codCliente As Long)

        ser.Abrir(sqlc)
        sql2 = "SELECT CODAPORTE,CODCLIENTE, SALDO, MES, ANNO " & _
            " FROM APORTE WHERE CODCLIENTE = " & codCliente & " AND FECHAMOVIMIENTO <= GETDATE() AND SALDO > 0 ORDER BY ANNO, MES" & vbCrLf

        Try
            cmd.Connection = sqlc
            cmd.CommandText = sql2
            da = New SqlClient.SqlDataAdapter(cmd)
            da.Fill(dtCobro_Aporte)
        Catch ex As Exception
            Throw
        Finally

        End Try
        Return dtCobro_Aporte

    End Function

    Public Function DsRecorrerCodigo(ByVal caja As Long, ByVal cajero As Long, ByVal usuNivel As Long, ByVal CodEmpresa As Long) As DataTable
        dtCodigo.Rows.Clear()
        ser.Abrir(sqlc)

        sql = ""
        If usuNivel = 1 Then
            sql = "SELECT DISTINCT PC.CODINGRESO " & _
            "FROM PRESTAMOCAJAINGRESOCAB PC INNER JOIN PRESTAMOCAJAINGRESODET PD ON PC.CODINGRESO = PD.CODINGRESO " & _
                "WHERE  PD.CODCONCEPTO IN (1, 2) AND PC.ELIMINADO = 0 AND CODCAJA = " & caja & " AND CODEMPRESA = " & CodEmpresa & " AND YEAR(PC.FECHAINGRESO) >= (YEAR(GETDATE()) - 5) " & _
                "ORDER BY PC.CODINGRESO "
        Else
            sql = "SELECT DISTINCT PC.CODINGRESO " & _
                "FROM PRESTAMOCAJAINGRESOCAB PC INNER JOIN PRESTAMOCAJAINGRESODET PD ON PC.CODINGRESO = PD.CODINGRESO " & _
                "WHERE  PD.CODCONCEPTO IN (1, 2) AND PC.ELIMINADO = 0 AND CODCAJA = " & caja & " AND CODCAJERO = " & cajero & _
                " AND CODEMPRESA = " & CodEmpresa & " AND YEAR(PC.FECHAINGRESO) >= (YEAR(GETDATE()) - 5) " & _
                "ORDER BY PC.CODINGRESO "
        End If
        Try
            cmd.Connection = sqlc
            cmd.CommandText = sql
            da = New SqlClient.SqlDataAdapter(cmd)
            da.Fill(dtCodigo)
        Catch ex As Exception
            MsgBox(ex.ToString)
        Finally
            ser.Cerrar(sqlc)
        End Try
        Return dtCodigo
    End Function

    Public Function DsRecorrerDescripcion(ByVal codigo As Long) As DataTable
        dtDescripcion.Rows.Clear()
        ser.Abrir(sqlc)

        sql = ""

        sql = " SELECT ISNULL(T.CODCOMPROBANTE, 0) AS CODCOMPROBANTE, " & _
              " ISNULL(RTRIM(T.NUMTIPOCOMPRO), '') AS NUMCOMPROBANTE, ISNULL(RTRIM(T.DESCOMPROBANTE), '') AS DESCOMPROBANTE, " & _
              " I.NUMINGRESO, ISNULL(CL.CODCLIENTE, 0) AS CODCLIENTE, " & _
              " ISNULL(RTRIM(CL.NUMCLIENTE), '') AS NUMCLIENTE, " & _
              " ISNULL(LTRIM(RTRIM(CL.APELLIDO) + ' ' + RTRIM(CL.NOMBRE)), '') AS CLIENTE, " & _
              " ISNULL(A.CODASOCIACION, 0) AS CODASOCIACION, " & _
              " ISNULL(RTRIM(A.NUMASOCIACION), '') AS NUMASOCIACION, " & _
              " ISNULL(RTRIM(A.DESCRIPCION), '') AS DESASOCIACION, " & _
              " ISNULL(S.CODSOCIO, 0) AS CODSOCIO, " & _
              " ISNULL(RTRIM(S.NUMSOCIO), '') AS NUMSOCIO, " & _
              " ISNULL(LTRIM(RTRIM(S.APELLIDO) + ' ' + RTRIM(S.NOMBRE)), '') AS DESSOCIO, "


        sql = sql & " CONVERT(VARCHAR, I.FECHAINGRESO, 103) AS FECHAINGRESO, " & _
                    " CONVERT(VARCHAR, I.FECHAPROCESO, 103) AS FECHAPROCESO, " & _
                    " M.CODMONEDA, RTRIM(M.NUMMONEDA) AS NUMMONEDA, RTRIM(M.DESMONEDA) AS DESMONEDA, " & _
                    " I.COTIZACION1, I.COTIZACION2, I.IMPORTE, I.VUELTOMI,I.SERIE AS SERIE " & _
                    " FROM PRESTAMOCAJAINGRESOCAB I INNER JOIN TIPOCOMPROBANTE T ON I.CODCOMPROBANTE = T.CODCOMPROBANTE " & _
                    " INNER JOIN PRESTAMOCAJAINGRESODET PD ON I.CODINGRESO = PD.CODINGRESO " & _
                    " INNER JOIN MONEDA M ON I.CODMONEDA = M.CODMONEDA " & _
                    " LEFT OUTER JOIN PRESTAMOCLIENTE CL ON I.CODCLIENTE = CL.CODCLIENTE " & _
                    " LEFT OUTER JOIN ASOCIACION A ON I.CODASOCIACION = A.CODASOCIACION " & _
                    " LEFT OUTER JOIN ASOCIACIONSOCIOS S ON I.CODSOCIO = S.CODSOCIO " & _
                    " WHERE I.CODINGRESO = " & codigo & " " & _
                    " AND I.ELIMINADO = 0 " & _
                    " --AND PD.CODCONCEPTO IN (1, 2)"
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

        sql = " SELECT C.CODCONCEPTO, RTRIM(C.NUMCONCEPTO) AS NUMCONCEPTO, RTRIM(C.DESCONCEPTO) AS DESCONCEPTO, " & _
              " D.CODPRESTAMO, D.IMPORTE, RTRIM(D.OBSERVACION) AS OBSERVACION " & _
              " FROM PRESTAMOCAJAINGRESODET D INNER JOIN PRESTAMOCAJACONCEPTO C ON D.CODCONCEPTO = C.CODCONCEPTO " & _
              " WHERE CODINGRESO = " & codIngreso & " " & _
              " AND D.ELIMINADO = 0 "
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

        sql = " SELECT F.CODFORCOBRO, RTRIM(F.NUMFORCOBRO) AS NUMFORCOBRO, RTRIM(F.DESFORCOBRO) AS DESFORCOBRO, " & _
              " M.CODMONEDA, RTRIM(M.NUMMONEDA) AS NUMMONEDA, RTRIM(M.DESMONEDA) AS DESMONEDA, " & _
              " C.COTIZACION1, C.COTIZACION2, C.IMPORTE " & _
              " FROM PRESTAMOCAJAINGFORCOB C INNER JOIN TIPOFORMACOBRO F ON C.CODFORCOBRO = F.CODFORCOBRO " & _
              " INNER JOIN MONEDA M ON C.CODMONEDA = M.CODMONEDA " & _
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

        sql = " SELECT MAX(P.CODPRESTAMO) AS CODPRESTAMO, MAX(P.NUMPRESTAMO) AS NUMPRESTAMO, " & _
              " MIN(C.NUMCUOTA) AS DESDECUOTA, MAX(C.NUMCUOTA) AS HASTACUOTA, " & _
              " SUM(C.AMORTIZACION) AS AMORTIZACION, SUM(C.INTERES) AS INTERES, " & _
              " SUM(C.CUOTA) AS IMPORTECUOTA, SUM(C.MORA) AS MORA, SUM(C.DESCUENTO) AS DESCUENTO, " & _
              " SUM(C.SEGURO) AS SEGURO, SUM(C.PUNITORIO) AS PUNITORIO, MAX(P.CODTIPOPRESTAMO) AS CODTIPOPRESTAMO, MIN(T.DESTIPOPRESTAMO) AS DESTIPOPRESTAMO, " & _
              " SUM(C.AMORTIZACION + C.INTERES + C.MORA + C.SEGURO + C.PUNITORIO " & _
              " - C.DESCUENTO) AS TOTAL, ISNULL(LTRIM(RTRIM(MIN(C.NUMCUOTA))+ '/' + RTRIM(MAX(P.PLAZO))), 0) AS CUOTA  " & _
              " FROM PRESTAMOCOBRO C INNER JOIN PRESTAMOCABECERA P ON C.CODPRESTAMO = P.CODPRESTAMO" & _
              " INNER JOIN TIPOPRESTAMO T ON P.CODTIPOPRESTAMO = T.CODTIPOPRESTAMO " & _
              " WHERE C.CODINGRESO = " & codIngreso & " AND C.ELIMINADO = 0 " & _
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

        sql = " SELECT B.CODBANCO, RTRIM(B.NUMBANCO) AS NUMBANCO, RTRIM(B.DESBANCO) AS DESBANCO, " & _
              " CH.NUMCHEQUE, RTRIM(CH.LIBRADOR) AS LIBRADOR, " & _
              " CONVERT(VARCHAR, CH.FECHAVENCIMIENTO, 103) AS VENCIMIENTO, " & _
              " CH.CODCHEQUE AS CODCHEQUE, CH.TESORERIA AS TESORERIA " & _
              " FROM PRESTAMOCAJAINGCHEQUE CH INNER JOIN BANCO B ON CH.CODBANCO = B.CODBANCO " & _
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

        sql = " SELECT S.CODSUCURSAL, RTRIM(S.NUMSUCURSAL) AS NUMSUCURSAL, RTRIM(S.DESSUCURSAL) AS DESSUCURSAL, " & vbCrLf & _
              " P.CODPRESTAMO AS CODPRESTAMO, P.NUMPRESTAMO AS NUMPRESTAMO, " & vbCrLf & _
              " CONVERT(VARCHAR(10), P.FECHAENTREGA, 103) AS FECHAENTREGA, " & vbCrLf & _
              " CL.CODCLIENTE AS CODCLIENTE, RTRIM(CL.NUMCLIENTE) AS NUMCLIENTE, " & vbCrLf & _
              " RTRIM(CL.APELLIDO) + ' ' + RTRIM(CL.NOMBRE) AS CLIENTE, " & vbCrLf & _
              " P.CODMONEDA AS CODMONEDA, RTRIM(M.NUMMONEDA) AS NUMMONEDA,RTRIM(M.DESMONEDA) AS DESMONEDA, " & vbCrLf & _
              " P.COTIZACION1 AS COTIZACION1, P.COTIZACION2 AS COTIZACION2, " & vbCrLf & _
              " ISNULL(P.PLAZO, 0) AS PLAZO, ISNULL(P.TIPOFORMULA,0)AS TIPOFORMULA, " & vbCrLf & _
              " ISNULL(P.CAPITAL, 0) AS CAPITAL, ISNULL(P.INTERES, 0) AS INTERES, ISNULL(P.SEGURO, 0) AS SEGURO, " & vbCrLf & _
              " ISNULL(P.SALDOCAPITAL, 0) AS SALDOCAPITAL, ISNULL(P.SALDOINTERES, 0) AS SALDOINTERES, " & vbCrLf & _
              " (P.SALDOCAPITAL + P.SALDOINTERES + P.SALDOSEGURO) AS SALDO, " & vbCrLf & _
              " ISNULL(P.SALDOSEGURO,0) AS SALDOSEGURO, " & vbCrLf & _
              " P.PORINTERES AS PORINTERES, ISNULL(P.PORMORATORIO,0) AS PORMORATORIO, " & vbCrLf & _
              " ISNULL(P.TOTALMORA,0) AS TOTALMORA, ISNULL(P.MORACOBRADA,0) AS MORACOBRADA, " & vbCrLf & _
              " ISNULL(P.DESCUENTO,0) AS DESCUENTO, " & vbCrLf & _
              " CONVERT(VARCHAR(10),P.ULTIMOPAGO,103) AS ULTIMOPAGO, " & vbCrLf & _
              " ISNULL(P.PORSEGURO,0) AS PORSEGURO, ISNULL(P.IMPORTESEGURO,0) AS IMPORTESEGURO, " & vbCrLf & _
              " SO.CODSOLICITUD, ISNULL(SO.CUOTAS, 0) AS CUOTAS, SO.NUMSOLICITUD AS NUMSOLICITUD, " & vbCrLf & _
              " CONVERT(VARCHAR(10), SO.FECHASOLICITUD,103) AS FECHASOLICITUD, " & vbCrLf & _
              " ISNULL(P.IMPORTECUOTA, 0) AS IMPORTECUOTA,CONVERT(VARCHAR(10),P.PRIMERVENCIMIENTO,103) AS PRIMERVENCIMIENTO " & vbCrLf & _
              " FROM PRESTAMOCABECERA P " & vbCrLf & _
              " LEFT OUTER JOIN PRESTAMOCLIENTE CL ON P.CODCLIENTE = CL.CODCLIENTE " & vbCrLf & _
              " LEFT OUTER JOIN PRESTAMOSOLICITUD SO ON P.CODSOLICITUD = SO.CODSOLICITUD " & vbCrLf & _
              " LEFT OUTER JOIN MONEDA M ON P.CODMONEDA = M.CODMONEDA " & vbCrLf & _
              " LEFT OUTER JOIN SUCURSAL S ON P.CODSUCURSAL = S.CODSUCURSAL " & vbCrLf & _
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

    Public Function DsProponePrestamo(ByVal codPrestamo As Long, ByVal numCuota As Integer, ByVal codCliente As Long, ByVal codMoneda As Long, ByVal codEmpresa As Long, ByVal vencimiento As Byte, ByVal fecha As String, ByVal prestamo As Long) As DataTable

        dtProponePrestamo.Rows.Clear()
        ser.Abrir(sqlc)

        sql = ""

        sql = sql & " DECLARE @DIASGRACIA NUMERIC(18,5) " & vbCrLf & _
        " SET @DIASGRACIA = (SELECT DIASDEGRACIA FROM PRESTAMOCONFIGURACION WHERE CODEMPRESA = " & codEmpresa & ") " & vbCrLf & _
        " SELECT PC.CODPRESTAMO, PC.CODTIPOPRESTAMO, PC.NUMPRESTAMO, PD.NUMCUOTA, " & vbCrLf & _
        " PD.SALDOAMORTI AS AMORTIZACION, PD.SALDOINTERES AS INTERES, PC.CAPITAL AS CAPITAL, " & vbCrLf & _
        " PC.PORINTERES AS PORINTERES, PC.PORSEGURO AS PORSEGURO, PC.FECHAENTREGA AS FECHAENTREGA, " & vbCrLf & _
        " PD.SALDOSEGURO AS SEGURO, ISNULL(PC.PORMORATORIO, 0) AS PORMORATORIO, " & vbCrLf & _
        " ISNULL(SO.CODTIPOPRESTAMO, 0) AS CODTIPOPRESTAMO, " & vbCrLf & _
        " ISNULL(RTRIM(TP.NUMTIPOPRESTAMO),'') AS NUMTIPOPRESTAMO, " & vbCrLf & _
        " ISNULL(RTRIM(TP.DESTIPOPRESTAMO),'') AS DESTIPOPRESTAMO, " & vbCrLf & _
        " CONVERT(VARCHAR, PD.FECHAVCTO, 103) AS VENCIMIENTO, ISNULL(@DIASGRACIA, 0) AS DIASGRACIA, /*PC.PORMORATORIO,*/ " & vbCrLf & _
        " DATEDIFF(DAY, PD.FECHAVCTO, CAST(@FECHA AS DATETIME)) AS DIASATRASO, " & vbCrLf & _
        " CASE WHEN DATEDIFF(DAY, PD.FECHAVCTO, CAST(@FECHA AS DATETIME)) > @DIASGRACIA THEN DATEDIFF(DAY, PD.FECHAVCTO, CAST(@FECHA AS DATETIME)) " & vbCrLf & _
        " ELSE 0 END AS ATRASO, " & vbCrLf & _
        " ISNULL((SELECT SUM(C.MORA) FROM PRESTAMOCOBRO C " & vbCrLf & _
        "         WHERE C.CODPRESTAMO = PD.CODPRESTAMO " & vbCrLf & _
        "         AND C.NUMCUOTA = PD.NUMCUOTA " & vbCrLf & _
        "         AND C.ELIMINADO = 0), 0) AS MORACOBRADA, PD.CUOTA, " & vbCrLf & _
        " ISNULL((SELECT SUM(C.PUNITORIO) FROM PRESTAMOCOBRO C " & vbCrLf & _
        "         WHERE C.CODPRESTAMO = PD.CODPRESTAMO " & vbCrLf & _
        "         AND C.NUMCUOTA = PD.NUMCUOTA " & vbCrLf & _
        "         AND C.ELIMINADO = 0), 0) AS PUNITORIOCOBRADO, ISNULL(PD.AMORTIZACION, 0) AS AMORTIZACION1, ISNULL(SALDOAMORTI, 0) AS SALDOAMORTI1 " & vbCrLf & _
        " FROM PRESTAMODETALLE PD " & vbCrLf & _
        " LEFT OUTER JOIN PRESTAMOCABECERA PC ON PD.CODPRESTAMO = PC.CODPRESTAMO " & vbCrLf & _
        " LEFT OUTER JOIN PRESTAMOSOLICITUD SO ON PC.CODSOLICITUD = SO.CODSOLICITUD " & vbCrLf & _
        " LEFT OUTER JOIN TIPOPRESTAMO TP ON TP.CODTIPOPRESTAMO = SO.CODTIPOPRESTAMO " & vbCrLf & _
        " WHERE PC.ELIMINADO = 0 /*AND PC.CODPRESTAMO = " & prestamo & " */ "
        If codPrestamo > 0 Then
            sql = sql & "AND PC.CODPRESTAMO = " & codPrestamo & " "
        End If
        If numCuota > 0 Then
            sql = sql & "AND PD.NUMCUOTA <= " & numCuota & " "
        End If
        sql = sql & " AND PC.CODCLIENTE = " & codCliente & " " & vbCrLf & _
                    " /*AND PC.CODMONEDA = " & codMoneda & " */" & vbCrLf & _
                    " AND PD.SALDOINTERES > 0 AND PD.SALDOSEGURO > 0 " & vbCrLf & _
                    " ORDER BY NUMCUOTA "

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
    Public Function UltimoNumero(ByVal sucursal As Long, ByVal ip As String, _
                              ByVal comprobante As Long, ByVal codEmpresa As Long) As String

        UltimoNumero = ""
        ser.Abrir(sqlc)

        sql = ""

        sql = "SELECT ISNULL(MAX(ULTIMO), '') AS ULTIMO FROM DETPC" & _
                " WHERE CODSUCURSAL = " & sucursal & " AND IP = @IP" & _
                " AND CODCOMPROBANTE = " & comprobante & _
                " AND CODEMPRESA = " & codEmpresa & _
                " AND ULTIMO < RANGO2"
        Try
            cmd.Connection = sqlc
            cmd.CommandText = sql
            cmd.Parameters.Clear()
            cmd.Parameters.AddWithValue("@IP", If(ip, ""))
            dr = cmd.ExecuteReader
            While dr.Read
                UltimoNumero = dr("ULTIMO")
            End While
        Catch ex As Exception

        Finally
            cmd.Parameters.Clear()
            dr.Close()
            ser.Cerrar(sqlc)
        End Try
    End Function
    Public Function ValidarNumero(ByVal numero As String, ByVal sucursal As Long, ByVal ip As String, _
                                  ByVal comprobante As Long, ByVal codEmpresa As Long) As Boolean

        ser.Abrir(sqlc)

        sql = ""

        sql = "SELECT ISNULL(@NUMERO, '') AS ULTIMO FROM DETPC" & _
                " WHERE CODSUCURSAL = " & sucursal & " AND IP = @IP" & _
                " AND CODCOMPROBANTE = " & comprobante & _
                " AND CODEMPRESA = " & codEmpresa & _
                " AND @NUMERO >= RANGO1 AND @NUMERO <= RANGO2 "
        Try
            cmd.Connection = sqlc
            cmd.CommandText = sql
            cmd.Parameters.Clear()
            cmd.Parameters.AddWithValue("@NUMERO", If(numero, ""))
            cmd.Parameters.AddWithValue("@IP", If(ip, ""))
            dr = cmd.ExecuteReader
            If dr.HasRows Then
                ValidarNumero = True
                Exit Function
            Else
                ValidarNumero = False
                Exit Function
            End If
        Catch ex As Exception
            Throw
        Finally
            cmd.Parameters.Clear()
            dr.Close()
            ser.Cerrar(sqlc)
        End Try
    End Function

    Public Function CobroAporte(ByVal codcliente As Long, ByVal CobroImporte As Decimal, ByVal fechamovimiento As String) As Decimal

        dtCobro_Aporte.Rows.Clear()
        dtCobro_Aporte = dsCobro_Aporte(codcliente)
        Dim decImporte As String
        Dim diferencia As Decimal
        Dim importAporte As String
        If Not cmd.Parameters.Contains("@FECPAGO") Then
            cmd.Parameters.AddWithValue("@FECPAGO", If(fechamovimiento, ""))
        End If
        For a = 0 To dtCobro_Aporte.Rows.Count - 1
            decImporte = dtCobro_Aporte.Rows(a).Item("SALDO")
            diferencia = dtCobro_Aporte.Rows(a).Item("SALDO")
            If diferencia <= CobroImporte Then
                sql = sql & " update aporte set SALDO = 0, FECHAPAGO = @FECPAGO where CODCLIENTE = " & codcliente & " and MES = " & dtCobro_Aporte.Rows(a).Item("MES") & " and ANNO = " & dtCobro_Aporte.Rows(a).Item("anno") & vbCrLf
            Else
                importAporte = Str(CobroImporte)
                importAporte.Replace(",", ".")
                If diferencia <> 0 Then
                    sql = sql & " update aporte set SALDO = SALDO - " & importAporte & ", FECHAPAGO = @FECPAGO where CODCLIENTE = " & codcliente & " and MES = " & dtCobro_Aporte.Rows(a).Item("MES") & " and ANNO = " & dtCobro_Aporte.Rows(a).Item("anno") & vbCrLf
                End If
            End If
            CobroImporte = CobroImporte - diferencia
            If CobroImporte <= 0 Then
                Exit For
            End If
        Next

    End Function

    Private Function Texto(ByVal valor As Object) As String
        If valor Is Nothing OrElse IsDBNull(valor) Then Return ""
        Return CStr(valor)
    End Function

    Public Function Dsimpresion_Fac(ByVal desdecomprob As Long, ByVal hastacomprob As Long, ByVal desdefecha As String, ByVal hastafecha As String) As DataTable

        dtimpresion.Rows.Clear()
        ser.Abrir(sqlc)

        sql = ""

        sql = " select CODINGRESO from PRESTAMOVENTAS where cast(CODINGRESO as numeric) between " & desdecomprob & " AND " & hastacomprob & "" & _
              "  and FECHAVENTA BETWEEN @DESDEFECHA  AND @HASTAFECHA "
        Try
            cmd.Connection = sqlc
            cmd.CommandText = sql
            cmd.Parameters.Clear()
            cmd.Parameters.AddWithValue("@DESDEFECHA", If(desdefecha, ""))
            cmd.Parameters.AddWithValue("@HASTAFECHA", If(hastafecha, ""))
            da = New SqlClient.SqlDataAdapter(cmd)
            da.Fill(dtimpresion)
        Catch ex As Exception

        Finally
            cmd.Parameters.Clear()
            ser.Cerrar(sqlc)
        End Try
        Return dtimpresion

    End Function

    Public Function DsProponePrestamo2(ByVal codPrestamo As Long, ByVal numCuota As Integer, ByVal codCliente As Long, ByVal codMoneda As Long, ByVal codEmpresa As Long, ByVal vencimiento As Byte, ByVal fecha As String) As DataTable

        dtProponePrestamo.Rows.Clear()
        ser.Abrir(sqlc)

        sql = ""

        sql = " DECLARE @DIASGRACIA NUMERIC(18,5)  SET @DIASGRACIA = (SELECT DIASDEGRACIA FROM PRESTAMOCONFIGURACION WHERE CODEMPRESA = " & codEmpresa & ") " & _
              " SELECT PC.CODPRESTAMO, PC.CODTIPOPRESTAMO, PC.NUMPRESTAMO, PD.NUMCUOTA, " & _
              " PD.SALDOAMORTI AS AMORTIZACION, PD.SALDOINTERES AS INTERES, PC.CAPITAL AS CAPITAL, " & _
              " PC.PORINTERES AS PORINTERES, PC.PORSEGURO AS PORSEGURO, PC.FECHAENTREGA AS FECHAENTREGA, " & _
              " PD.SALDOSEGURO AS SEGURO, ISNULL(PC.PORMORATORIO, 0) AS PORMORATORIO, " & _
              "ISNULL(SO.CODTIPOPRESTAMO, 0) AS CODTIPOPRESTAMO, " & _
              "ISNULL(RTRIM(TP.NUMTIPOPRESTAMO),'') AS NUMTIPOPRESTAMO, " & _
              "ISNULL(RTRIM(TP.DESTIPOPRESTAMO),'') AS DESTIPOPRESTAMO, " & _
              " CONVERT(VARCHAR, PD.FECHAVCTO, 103) AS VENCIMIENTO, ISNULL(@DIASGRACIA, 0) AS DIASGRACIA, /*PC.PORMORATORIO,*/ " & _
              " DATEDIFF(DAY, PD.FECHAVCTO, CAST(@FECHA AS DATETIME)) AS DIASATRASO, " & _
              " CASE WHEN DATEDIFF(DAY, PD.FECHAVCTO, CAST(@FECHA AS DATETIME)) > @DIASGRACIA THEN DATEDIFF(DAY, PD.FECHAVCTO, CAST(@FECHA AS DATETIME)) " & _
              " ELSE 0 END AS ATRASO, " & _
              " ISNULL((SELECT SUM(C.MORA) FROM PRESTAMOCOBRO C " & _
              " WHERE C.CODPRESTAMO = PD.CODPRESTAMO " & _
              " AND C.NUMCUOTA = PD.NUMCUOTA " & _
              " AND C.ELIMINADO = 0), 0) AS MORACOBRADA, PD.CUOTA, " & _
              " ISNULL((SELECT SUM(C.PUNITORIO) FROM PRESTAMOCOBRO C " & _
              " WHERE C.CODPRESTAMO = PD.CODPRESTAMO " & _
              " AND C.NUMCUOTA = PD.NUMCUOTA " & _
              " AND C.ELIMINADO = 0), 0) AS PUNITORIOCOBRADO " & _
              " FROM PRESTAMODETALLE PD INNER JOIN PRESTAMOCABECERA PC ON PD.CODPRESTAMO = PC.CODPRESTAMO" & _
              " INNER JOIN PRESTAMOSOLICITUD SO ON PC.CODSOLICITUD = SO.CODSOLICITUD" & _
              " LEFT OUTER JOIN TIPOPRESTAMO TP ON TP.CODTIPOPRESTAMO = SO.CODTIPOPRESTAMO " & _
              " WHERE PC.ELIMINADO = 0 "

        If codPrestamo > 0 Then
            sql = sql & "AND PC.CODPRESTAMO = " & codPrestamo & " "
        End If

        If numCuota > 0 Then
            sql = sql & "AND PD.NUMCUOTA <= " & numCuota & " "
        End If

        sql = sql & " AND PC.CODCLIENTE = " & codCliente & _
                    "  AND PC.CODMONEDA = " & codMoneda & _
                    "  AND PD.SALDOCUOTA > 0 "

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

    Public Function DsRecorrerPrestamoCapital(ByVal codigo As Long, ByVal socio As String, ByVal CUOTA As String) As DataTable
        dtDescripcion.Rows.Clear()
        ser.Abrir(sqlc)
        sql = ""
        sql = " SELECT  " & vbCrLf & _
            " RTRIM(pc.NUMPRESTAMO) AS NUMPRESTAMO,pc.codprestamo as CODPRESTAMO, " & vbCrLf & _
            " pc.CODCLIENTE, " & vbCrLf & _
            " pd.SALDOAMORTI AS IMPORTECUOTA, " & vbCrLf & _
            " pd.NUMCUOTA AS CUOTA, " & vbCrLf & _
            " RTRIM(CL.NUMCLIENTE) AS NUMCLIENTE, " & vbCrLf & _
            " (SELECT MAX(PD2.NUMCUOTA) " & vbCrLf & _
            "    FROM PRESTAMODETALLE PD2 " & vbCrLf & _
            "    INNER JOIN PRESTAMOCABECERA PC2 ON PD2.CODPRESTAMO = PC2.CODPRESTAMO " & vbCrLf & _
            "    WHERE PC2.NUMPRESTAMO = " & codigo & " " & vbCrLf & _
            "    AND PD2.SALDOCUOTA > 0) AS CUOTAMAYOR, " & vbCrLf & _
            " RTRIM(CL.APELLIDO) + ' ' + RTRIM(CL.NOMBRE) AS CLIENTE, " & vbCrLf & _
            " (SELECT SUM(PD3.SALDOAMORTI) " & vbCrLf & _
            "    FROM PRESTAMODETALLE PD3 " & vbCrLf & _
            "    INNER JOIN PRESTAMOCABECERA PC3 ON PD3.CODPRESTAMO = PC3.CODPRESTAMO " & vbCrLf & _
            "    WHERE PC3.NUMPRESTAMO = " & codigo & " " & vbCrLf & _
            "    AND PD3.SALDOCUOTA > 0) AS SALDOCUOTA " & vbCrLf & _
            " FROM PRESTAMODETALLE pd " & vbCrLf & _
            " LEFT OUTER JOIN PRESTAMOCABECERA pc ON pd.CODPRESTAMO = pc.CODPRESTAMO " & vbCrLf & _
            " LEFT OUTER JOIN PRESTAMOCLIENTE CL ON pc.CODCLIENTE = CL.CODCLIENTE " & vbCrLf & _
            " WHERE pc.NUMPRESTAMO = " & codigo & " " & vbCrLf & _
        " AND pd.SALDOCUOTA > 0 " & vbCrLf & _
        " AND pc.CODCLIENTE = @SOCIO " & vbCrLf & _
        " AND pd.NUMCUOTA = @CUOTA"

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
End Class
