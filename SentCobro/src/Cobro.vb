Imports System.Data.SqlClient


Public Class Cobro

    Dim funcion As New Funcion.Funcion
    Dim auditoria As New SentAuditoria.Auditoria
    Dim ser As New BD.ABD

    Dim sqlc As SqlConnection
    Dim cmd As SqlCommand
    Dim myTrans As SqlTransaction

    Private sql As String
    Dim dtCodigo As New DataTable("CODIGO")
    Dim dtDescripcion As New DataTable("DESCRIPCION")
    Dim dtCodigoCancel As New DataTable("CODIGO")
    Dim dtDescripcionCancel As New DataTable("DESCRIPCION")
    Dim dtDetalle As New DataTable("DETALLE")
    Dim dtDatosPlanilla As New DataTable("DETALLE")
    Dim dr As SqlDataReader
    Dim da As SqlDataAdapter

    Dim i As Int32


    Sub New()
        cmd = New SqlCommand
        sqlc = New SqlConnection
    End Sub

    Public Function Insertar(ByVal codComprobante As String, ByVal numComprobante As String, ByVal codAsociacion As String, ByVal fecComprobante As String, ByVal fechaProceso As String, ByVal codMoneda As Long, ByVal cotizacion1 As String, ByVal cotizacion2 As String, ByVal totalImporte As String, ByVal ImporteNeto As String, ByVal importeBonif As String, ByVal MontoCapital As String, ByVal MontoInteres As String, ByVal descuento As String, ByVal gastos As String, ByVal interesDevuelto As String, ByVal observacion As String, ByVal CodSucursal As Long, ByVal Detalle As DataTable, ByVal ip As String, ByVal codUsuario As Long, ByVal codEmpresa As Long, ByVal tipo As Byte, ByVal codSocio As String) As Boolean
        Dim codCobro As String

        ser.Abrir(sqlc)
        myTrans = sqlc.BeginTransaction(IsolationLevel.Snapshot, "InsertarCobro") 'Comienza la transacción
        cmd.Connection = sqlc  ' / Enlazamos el objeto Command con la transacción iniciada
        cmd.Transaction = myTrans
        Try
            sql = ""
            sql = " DECLARE @CODIGO AS NUMERIC(25), @CONDICION INTEGER, @NUMEROCOMPROBANTE INTEGER, @NUMORDEN INTEGER, @EXISTE NUMERIC(18) " + _
                  "SET @CODIGO = (SELECT ISNULL(MAX(CODCOBRO), 0) + 1 FROM ASOCIACIONCOBROCAB) SET  @CONDICION = 10 " + _
                  "SET @NUMORDEN = ISNULL((SELECT ISNULL(D.ULTIMO+1,1) AS ULTIMO FROM DETPC D " + _
                                     "WHERE D.CODEMPRESA = " & codEmpresa & _
                                     " AND D.CODSUCURSAL = " & CodSucursal & _
                                     " AND D.IP = @IP" & _
                                     " AND D.CODCOMPROBANTE = @CODCOMPROBANTE), 1) " + _
                  "WHILE @CONDICION = 10 " + _
                  "	BEGIN " + _
                  "		SELECT @EXISTE=ISNULL(MAX(CODCOBRO),0) FROM ASOCIACIONCOBROCAB " + _
                  "       WHERE NUMCOMPROBANTE = @NUMORDEN AND CODCOMPROBANTE = @CODCOMPROBANTE AND CODEMPRESA =  " & codEmpresa & _
                  " 		IF @EXISTE = 0 " + _
                  "			BEGIN " + _
                  "				SET @NUMEROCOMPROBANTE = @NUMORDEN " + _
                  "				SET @CONDICION=20 " + _
                  "			END " + _
                  "		ELSE " + _
                  "			BEGIN " + _
                  "				SET @NUMORDEN=@NUMORDEN + 1 " + _
                  "			END " + _
                  "		END " + _
                  "INSERT INTO ASOCIACIONCOBROCAB(CODCOBRO, CODCOMPROBANTE, CODASOCIACION, NUMCOMPROBANTE, " + _
                                                 "FECCOMPROBANTE,FECHAPROCESO, CODMONEDA, COTIZACION1, COTIZACION2, TOTALIMPORTE, " + _
                                                 "IMPORTENETO, IMPORTEBONI, CAPITAL, INTERES, DESCUENTO, MORA, " + _
                                                 "GASTOS, INTERESDEVUELTO, OBSERVACION, CODUSUARIO, CODSUCURSAL, CODEMPRESA, FECGRA, ELIMINADO) " + _
                  "VALUES(@CODIGO, @CODCOMPROBANTE, @CODASOCIACION, @NUMEROCOMPROBANTE " + _
                    ", @FECCOMPROBANTE, @FECHAPROCESO, " & codMoneda & ", @COTIZACION1" & _
                    ", @COTIZACION2, @TOTALIMPORTE, @IMPORTENETO" & _
                    ", @IMPORTEBONI, @CAPITAL, @INTERES, @DESCUENTO" & _
                    ", 0, @GASTOS, @INTERESDEVUELTO" & _
                    ", @OBSERVACION, " & codUsuario & ", " & CodSucursal & ", " & codEmpresa & _
                    ", GETDATE(), 0) " + _
                 vbCrLf + "UPDATE DETPC SET ULTIMO =  @NUMEROCOMPROBANTE WHERE IP = @IP AND CODEMPRESA = " & codEmpresa & _
                          " AND CODSUCURSAL = " & CodSucursal & " AND CODCOMPROBANTE = @CODCOMPROBANTE" & _
                 " " + vbCrLf + "SELECT @CODIGO AS CODIGO " + vbCrLf
            If fechaProceso = "" Then
                sql = sql & "UPDATE ASOCIACIONCOBROCAB SET FECHAPROCESO = NULL WHERE CODCOBRO = @CODIGO "
            End If

            Dim Amortizacion As String
            Dim interes As String
            Dim cuota As String
            Dim descripcion As String
            cmd.Parameters.Clear()
            AgregarParametro("@IP", ip)
            AgregarParametro("@FECCOMPROBANTE", fecComprobante)
            AgregarParametro("@FECHAPROCESO", fechaProceso)
            AgregarParametro("@OBSERVACION", observacion)
            AgregarParametro("@CODCOMPROBANTE", codComprobante)
            AgregarParametro("@CODASOCIACION", codAsociacion)
            AgregarParametro("@COTIZACION1", cotizacion1)
            AgregarParametro("@COTIZACION2", cotizacion2)
            AgregarParametro("@TOTALIMPORTE", totalImporte)
            AgregarParametro("@IMPORTENETO", ImporteNeto)
            AgregarParametro("@IMPORTEBONI", importeBonif)
            AgregarParametro("@CAPITAL", MontoCapital)
            AgregarParametro("@INTERES", MontoInteres)
            AgregarParametro("@DESCUENTO", descuento)
            AgregarParametro("@GASTOS", gastos)
            AgregarParametro("@INTERESDEVUELTO", interesDevuelto)
            cmd.CommandText = sql
            dr = cmd.ExecuteReader
            If dr.HasRows Then
                dr.Read()
                codCobro = dr("CODIGO")
                dr.Close()
            End If

            sql = ""
            For i = 0 To Detalle.Rows.Count - 1
                Amortizacion = Detalle.Rows(i)("AMORTIZACION")
                Amortizacion = Amortizacion.Replace(".", "")
                Amortizacion = Amortizacion.Replace(",", ".")
                interes = Detalle.Rows(i)("INTERES")
                interes = interes.Replace(".", "")
                interes = interes.Replace(",", ".")
                cuota = Detalle.Rows(i)("CUOTA")
                cuota = cuota.Replace(".", "")
                cuota = cuota.Replace(",", ".")
                descripcion = Detalle.Rows(i)("DESCUENTO")
                descripcion = descripcion.Replace(".", "")
                descripcion = descripcion.Replace(",", ".")
                sql = sql & "INSERT INTO ASOCIACIONCOBRODET(CODCOBRO,CODPRESTAMO, NUMCUOTA, AMORTI, " + _
                            " INTERES, CUOTA, MORA, DESCUENTO, SEGURO, FECGRA, ELIMINADO)  VALUES(" & codCobro & _
                            ", " & Detalle.Rows(i)("CODPRESTAMO") & " ," & Detalle.Rows(i)("NUMCUOTA") & _
                            ", " & Amortizacion & ", " & interes & _
                            ",  " & cuota & ", 0, " & descripcion & _
                            " , 0, GETDATE(), 0)"
            Next
            cmd.CommandText = sql
            cmd.CommandTimeout = 30000
            cmd.ExecuteNonQuery()

            For i = 0 To Detalle.Rows.Count - 1
                Amortizacion = Detalle.Rows(i)("AMORTIZACION")
                Amortizacion = Amortizacion.Replace(".", "")
                Amortizacion = Amortizacion.Replace(",", ".")
                interes = Detalle.Rows(i)("INTERES")
                interes = interes.Replace(".", "")
                interes = interes.Replace(",", ".")
                cuota = Detalle.Rows(i)("CUOTA")
                cuota = cuota.Replace(".", "")
                cuota = cuota.Replace(",", ".")
                descripcion = Detalle.Rows(i)("DESCUENTO")
                descripcion = descripcion.Replace(".", "")
                descripcion = descripcion.Replace(",", ".")
                sql = "UPDATE ASOCIACIONPRESTAMODET " + _
                      "  SET SALDOCUOTA = SALDOCUOTA - " & cuota & " , " + _
                      " SALDOAMORTI = SALDOAMORTI - " & Amortizacion & " , " + _
                      " SALDOINTERES = SALDOINTERES - " & interes & ", " + _
                      " DESCUENTOCUOTA = " & descripcion & _
                      "  WHERE CODPRESTAMO = " & Detalle.Rows(i)("CODPRESTAMO") & _
                      "  AND NUMCUOTA = " & Detalle.Rows(i)("NUMCUOTA") & " " + vbCrLf + _
                      " UPDATE ASOCIACIONPRESTAMOCAB SET SALDOCAPITAL = SALDOCAPITAL - " & Amortizacion & _
                      ",  SALDOINTERES = SALDOINTERES - " & interes & _
                      ", ULTIMOPAGO = @FECCOMPROBANTE" & _
                      ",  DESCUENTO = @DESCUENTO  WHERE CODPRESTAMO = " & Detalle.Rows(i)("CODPRESTAMO") & " "
                cmd.CommandText = sql
                cmd.CommandTimeout = 30000
                cmd.ExecuteNonQuery()
            Next

            cmd.Parameters.Clear()
            auditoria.InsertarMovimiento("Cobro", funcion.Descripcion_Tabla("DESSUCURSAL", "SUCURSAL", "CODSUCURSAL", CodSucursal, codEmpresa), _
                                            funcion.Descripcion_Tabla("DESCOMPROBANTE", "TIPOCOMPROBANTE", "CODCOMPROBANTE", codComprobante, codEmpresa), _
                                            numComprobante & " Asociación = " & funcion.Descripcion_Tabla("DESCRIPCION", "ASOCIACION", "CODASOCIACION", codAsociacion, codEmpresa), _
                                            funcion.Descripcion_Tabla("DESMONEDA", "MONEDA", "CODMONEDA", codMoneda, codEmpresa), _
                                                cotizacion1, cotizacion2, fecComprobante, "Fecha Planilla = " & fechaProceso, "", _
                                                    "Total Importe = " & totalImporte & " Bonificación = " & importeBonif & " Importe Neto = " & ImporteNeto, Detalle.Rows.Count, _
                                                        1, 0, 0, codUsuario, codEmpresa, cmd)
            myTrans.Commit()
            Return True
        Catch ex As Exception

            Try
                myTrans.Rollback("InsertarCobro")

            Catch ex2 As Exception

                If myTrans.Connection Is Nothing = False Then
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

    Public Function InsertarCancelacion(ByVal codComprobante As String, ByVal numComprobante As String, ByVal codAsociacion As String, ByVal fecComprobante As String, ByVal fechaProceso As String, ByVal codMoneda As Long, ByVal cotizacion1 As String, ByVal cotizacion2 As String, ByVal totalImporte As String, ByVal ImporteNeto As String, ByVal importeBonif As String, ByVal MontoCapital As String, ByVal MontoInteres As String, ByVal descuento As String, ByVal gastos As String, ByVal interesDevuelto As String, ByVal observacion As String, ByVal CodSucursal As Long, ByVal Detalle As DataTable, ByVal ip As String, ByVal codUsuario As Long, ByVal codEmpresa As Long, ByVal tipo As Byte, ByVal codSocio As String, ByVal FechaUltPlanilla As String) As Long
        Dim codCobro As String

        ser.Abrir(sqlc)
        myTrans = sqlc.BeginTransaction(IsolationLevel.Snapshot, "InsertarCancelacion") 'Comienza la transacción
        cmd.Connection = sqlc  ' / Enlazamos el objeto Command con la transacción iniciada
        cmd.Transaction = myTrans
        Try
            sql = ""
            sql = " DECLARE @CODIGO AS NUMERIC(25), @CONDICION INTEGER, @NUMEROCOMPROBANTE INTEGER, @NUMORDEN INTEGER, @EXISTE NUMERIC(18) " + _
                  "SET @CODIGO = (SELECT ISNULL(MAX(CODCOBRO), 0) + 1 FROM ASOCIACIONCOBROCAB) SET  @CONDICION = 10 " + _
                  "SET @NUMORDEN = ISNULL((SELECT ISNULL(D.ULTIMO+1,1) AS ULTIMO FROM DETPC D " + _
                                     "WHERE D.CODEMPRESA = " & codEmpresa & _
                                     " AND D.CODSUCURSAL = " & CodSucursal & _
                                     " AND D.IP = @IP" & _
                                     " AND D.CODCOMPROBANTE = @CODCOMPROBANTE), 1) " + _
                  "WHILE @CONDICION = 10 " + _
                  "	BEGIN " + _
                  "		SELECT @EXISTE=ISNULL(MAX(CODCOBRO),0) FROM ASOCIACIONCOBROCAB " + _
                  "       WHERE NUMCOMPROBANTE = @NUMORDEN AND CODCOMPROBANTE = @CODCOMPROBANTE AND CODEMPRESA =  " & codEmpresa & _
                  " 		IF @EXISTE = 0 " + _
                  "			BEGIN " + _
                  "				SET @NUMEROCOMPROBANTE = @NUMORDEN " + _
                  "				SET @CONDICION=20 " + _
                  "			END " + _
                  "		ELSE " + _
                  "			BEGIN " + _
                  "				SET @NUMORDEN=@NUMORDEN + 1 " + _
                  "			END " + _
                  "		END " + _
                  "INSERT INTO ASOCIACIONCOBROCAB(CODCOBRO, CODCOMPROBANTE, CODASOCIACION, NUMCOMPROBANTE, " + _
                                                 "FECCOMPROBANTE,FECHAPROCESO, CODMONEDA, COTIZACION1, COTIZACION2, TOTALIMPORTE, " + _
                                                 "IMPORTENETO, IMPORTEBONI, CAPITAL, INTERES, DESCUENTO, MORA, " + _
                                                 "GASTOS, INTERESDEVUELTO, OBSERVACION, FECHAULTPLANILLA, " + _
                                                 " CODUSUARIO, CODSUCURSAL, CODEMPRESA, FECGRA, ELIMINADO) " + _
                  "VALUES(@CODIGO, @CODCOMPROBANTE, @CODASOCIACION, @NUMEROCOMPROBANTE " + _
                    ", @FECCOMPROBANTE, @FECHAPROCESO, " & codMoneda & ", @COTIZACION1" & _
                    ", @COTIZACION2, @TOTALIMPORTE, @IMPORTENETO" & _
                    ", @IMPORTEBONI, @CAPITAL, @INTERES, @DESCUENTO" & _
                    ", 0, @GASTOS, @INTERESDEVUELTO" & _
                    ", @OBSERVACION, @FECHAULTPLANILLA, " + _
                          " " & codUsuario & ", " & CodSucursal & ", " & codEmpresa & _
                    ", GETDATE(), 0) " + _
                 vbCrLf + "UPDATE DETPC SET ULTIMO =  @NUMEROCOMPROBANTE WHERE IP = @IP AND CODEMPRESA = " & codEmpresa & _
                          " AND CODSUCURSAL = " & CodSucursal & " AND CODCOMPROBANTE = @CODCOMPROBANTE" & _
                 " " + vbCrLf + "SELECT @CODIGO AS CODIGO " + vbCrLf
            If fechaProceso = "" Then
                sql = sql & " UPDATE ASOCIACIONCOBROCAB SET FECHAPROCESO = NULL WHERE CODCOBRO = @CODIGO "
            End If
            If FechaUltPlanilla = "" Then
                sql = sql & " UPDATE ASOCIACIONCOBROCAB SET FECHAULTPLANILLA = NULL WHERE CODCOBRO = @CODIGO "
            End If

            Dim Amortizacion As String
            Dim interes As String
            Dim cuota As String
            Dim descripcion As String
            cmd.Parameters.Clear()
            AgregarParametro("@IP", ip)
            AgregarParametro("@FECCOMPROBANTE", fecComprobante)
            AgregarParametro("@FECHAPROCESO", fechaProceso)
            AgregarParametro("@OBSERVACION", observacion)
            AgregarParametro("@FECHAULTPLANILLA", FechaUltPlanilla)
            AgregarParametro("@CODCOMPROBANTE", codComprobante)
            AgregarParametro("@CODASOCIACION", codAsociacion)
            AgregarParametro("@COTIZACION1", cotizacion1)
            AgregarParametro("@COTIZACION2", cotizacion2)
            AgregarParametro("@TOTALIMPORTE", totalImporte)
            AgregarParametro("@IMPORTENETO", ImporteNeto)
            AgregarParametro("@IMPORTEBONI", importeBonif)
            AgregarParametro("@CAPITAL", MontoCapital)
            AgregarParametro("@INTERES", MontoInteres)
            AgregarParametro("@DESCUENTO", descuento)
            AgregarParametro("@GASTOS", gastos)
            AgregarParametro("@INTERESDEVUELTO", interesDevuelto)
            cmd.CommandText = sql
            dr = cmd.ExecuteReader
            If dr.HasRows Then
                dr.Read()
                codCobro = dr("CODIGO")
                dr.Close()
            End If

            sql = ""
            For i = 0 To Detalle.Rows.Count - 1
                Amortizacion = Detalle.Rows(i)("AMORTIZACION")
                Amortizacion = Amortizacion.Replace(".", "")
                Amortizacion = Amortizacion.Replace(",", ".")
                interes = Detalle.Rows(i)("INTERES")
                interes = interes.Replace(".", "")
                interes = interes.Replace(",", ".")
                cuota = Detalle.Rows(i)("CUOTA")
                cuota = cuota.Replace(".", "")
                cuota = cuota.Replace(",", ".")
                descripcion = Detalle.Rows(i)("DESCUENTO")
                descripcion = descripcion.Replace(".", "")
                descripcion = descripcion.Replace(",", ".")
                sql = sql & "INSERT INTO ASOCIACIONCOBRODET(CODCOBRO,CODPRESTAMO, NUMCUOTA, AMORTI, " + _
                            " INTERES, CUOTA, MORA, DESCUENTO, SEGURO, FECGRA, ELIMINADO)  VALUES(" & codCobro & _
                            ", " & Detalle.Rows(i)("CODPRESTAMO") & " ," & Detalle.Rows(i)("NUMCUOTA") & _
                            ", " & Amortizacion & ", " & interes & _
                            ",  " & cuota & ", 0, " & descripcion & _
                            " , 0, GETDATE(), 0)"
            Next
            cmd.CommandText = sql
            cmd.CommandTimeout = 30000
            cmd.ExecuteNonQuery()

            For i = 0 To Detalle.Rows.Count - 1
                Amortizacion = Detalle.Rows(i)("AMORTIZACION")
                Amortizacion = Amortizacion.Replace(".", "")
                Amortizacion = Amortizacion.Replace(",", ".")
                interes = Detalle.Rows(i)("INTERES")
                interes = interes.Replace(".", "")
                interes = interes.Replace(",", ".")
                cuota = Detalle.Rows(i)("CUOTA")
                cuota = cuota.Replace(".", "")
                cuota = cuota.Replace(",", ".")
                descripcion = Detalle.Rows(i)("DESCUENTO")
                descripcion = descripcion.Replace(".", "")
                descripcion = descripcion.Replace(",", ".")
                sql = "UPDATE ASOCIACIONPRESTAMODET " + _
                      "  SET SALDOCUOTA = SALDOCUOTA - " & cuota & " , " + _
                      " SALDOAMORTI = SALDOAMORTI - " & Amortizacion & " , " + _
                      " SALDOINTERES = SALDOINTERES - " & interes & ", " + _
                      " DESCUENTOCUOTA = " & descripcion & _
                      "  WHERE CODPRESTAMO = " & Detalle.Rows(i)("CODPRESTAMO") & _
                      "  AND NUMCUOTA = " & Detalle.Rows(i)("NUMCUOTA") & " " + vbCrLf + _
                      " UPDATE ASOCIACIONPRESTAMOCAB SET SALDOCAPITAL = SALDOCAPITAL - " & Amortizacion & _
                      ",  SALDOINTERES = SALDOINTERES - " & interes & _
                      ", ULTIMOPAGO = @FECCOMPROBANTE" & _
                      ",  DESCUENTO = @DESCUENTO  WHERE CODPRESTAMO = " & Detalle.Rows(i)("CODPRESTAMO") & " "
                cmd.CommandText = sql
                cmd.CommandTimeout = 30000
                cmd.ExecuteNonQuery()
            Next

            cmd.Parameters.Clear()
            auditoria.InsertarMovimiento("Cancelación Anticipada", funcion.Descripcion_Tabla("DESSUCURSAL", "SUCURSAL", "CODSUCURSAL", CodSucursal, codEmpresa), _
                                            funcion.Descripcion_Tabla("DESCOMPROBANTE", "TIPOCOMPROBANTE", "CODCOMPROBANTE", codComprobante, codEmpresa), _
                                            numComprobante & " Socio = " & funcion.Descripcion_Tabla("RTRIM(APELLIDO) + ' ' + RTRIM(NOMBRE)", "ASOCIACIONSOCIOS", "CODSOCIO", codSocio, codEmpresa), _
                                            funcion.Descripcion_Tabla("DESMONEDA", "MONEDA", "CODMONEDA", codMoneda, codEmpresa), _
                                                cotizacion1, cotizacion2, fecComprobante, fechaProceso, "", _
                                                    "Total Gastos = " & totalImporte & " Total (Gastos + Capital) = " & ImporteNeto, Detalle.Rows.Count, _
                                                        1, 0, 0, codUsuario, codEmpresa, cmd)
            myTrans.Commit()
            Return Val(codCobro)
        Catch ex As Exception

            Try
                myTrans.Rollback("InsertarCancelacion")

            Catch ex2 As Exception

                If myTrans.Connection Is Nothing = False Then
                    Return 0
                End If
            End Try
            MsgBox(ex.ToString)
            Return 0
        Finally
            cmd.Parameters.Clear()
            ser.Cerrar(sqlc)
        End Try
    End Function

    Public Function Eliminar(ByVal codigo As Long, ByVal codComprobante As String, ByVal numComprobante As String, _
                             ByVal codAsociacion As String, ByVal fecComprobante As String, ByVal fechaProceso As String, ByVal codMoneda As Long, ByVal cotizacion1 As String, _
                             ByVal cotizacion2 As String, ByVal totalImporte As String, _
                             ByVal ImporteNeto As String, ByVal importeBonif As String, _
                             ByVal MontoCapital As String, _
                             ByVal MontoInteres As String, ByVal observacion As String, ByVal CodSucursal As Long, ByVal Detalle As DataTable, ByVal codUsuario As Long, _
                             ByVal codEmpresa As Long) As Boolean

        ser.Abrir(sqlc)
        myTrans = sqlc.BeginTransaction(IsolationLevel.Snapshot, "EliminarCobro") 'Comienza la transacción
        cmd.Connection = sqlc  ' / Enlazamos el objeto Command con la transacción iniciada
        cmd.Transaction = myTrans
        Try
            sql = ""
            sql = " UPDATE ASOCIACIONCOBROCAB SET OBSERVACION = @OBSERVACION, ELIMINADO = 1, FECELI = GETDATE() WHERE CODCOBRO = " & codigo _
                    & " " & vbCrLf
            sql = sql & "UPDATE ASOCIACIONCOBRODET SET ELIMINADO = 1, FECELI = GETDATE() WHERE CODCOBRO = " & codigo & " "

            Dim Amortizacion As String
            Dim interes As String
            Dim cuota As String
            cmd.Parameters.Clear()
            AgregarParametro("@OBSERVACION", observacion)
            cmd.CommandText = sql
            cmd.ExecuteNonQuery()
            cmd.Parameters.Clear()

            For i = 0 To Detalle.Rows.Count - 1
                Amortizacion = Detalle.Rows(i)("AMORTIZACION")
                Amortizacion = Amortizacion.Replace(".", "")
                Amortizacion = Amortizacion.Replace(",", ".")
                interes = Detalle.Rows(i)("INTERES")
                interes = interes.Replace(".", "")
                interes = interes.Replace(",", ".")
                cuota = Detalle.Rows(i)("CUOTA")
                cuota = cuota.Replace(".", "")
                cuota = cuota.Replace(",", ".")
                sql = "UPDATE ASOCIACIONPRESTAMODET " + _
                      "  SET SALDOCUOTA = SALDOCUOTA + " & cuota & " , " + _
                      " SALDOAMORTI = SALDOAMORTI + " & Amortizacion & " , " + _
                      " SALDOINTERES = SALDOINTERES + " & interes & ", " + _
                      " DESCUENTOCUOTA = 0 " + _
                      " WHERE CODPRESTAMO = " & Detalle.Rows(i)("CODPRESTAMO") & _
                      "  AND NUMCUOTA = " & Detalle.Rows(i)("NUMCUOTA") & " " + vbCrLf + _
                      " UPDATE ASOCIACIONPRESTAMOCAB SET SALDOCAPITAL = SALDOCAPITAL + " & Amortizacion & _
                      ",  SALDOINTERES = SALDOINTERES + " & interes & _
                      ", " + _
                      " ULTIMOPAGO = ISNULL((SELECT CONVERT(VARCHAR(10),FECCOMPROBANTE,103) FROM ASOCIACIONCOBROCAB " + _
                      " WHERE CODCOBRO = (SELECT MAX(CODCOBRO) FROM ASOCIACIONCOBRODET WHERE CODPRESTAMO = " & Detalle.Rows(i)("CODPRESTAMO") & " AND ELIMINADO = 0)),NULL) " + _
                      " WHERE CODPRESTAMO = " & Detalle.Rows(i)("CODPRESTAMO") & " "
                cmd.CommandText = sql
                cmd.CommandTimeout = 30000
                cmd.ExecuteNonQuery()
            Next
            auditoria.InsertarMovimiento("Eliminar Cobro", funcion.Descripcion_Tabla("DESSUCURSAL", "SUCURSAL", "CODSUCURSAL", CodSucursal, codEmpresa), _
                                            funcion.Descripcion_Tabla("DESCOMPROBANTE", "TIPOCOMPROBANTE", "CODCOMPROBANTE", codComprobante, codEmpresa), _
                                            numComprobante & " Asociación = " & funcion.Descripcion_Tabla("DESCRIPCION", "ASOCIACION", "CODASOCIACION", codAsociacion, codEmpresa), _
                                            funcion.Descripcion_Tabla("DESMONEDA", "MONEDA", "CODMONEDA", codMoneda, codEmpresa), _
                                                cotizacion1, cotizacion2, fecComprobante, "Fecha Planilla = " & fechaProceso, "", _
                                                    "Total Importe = " & totalImporte & " Bonificación = " & importeBonif & " Importe Neto = " & ImporteNeto, Detalle.Rows.Count, _
                                                        0, 0, 1, codUsuario, codEmpresa, cmd)
            myTrans.Commit()
            Return True
        Catch ex As Exception

            Try
                myTrans.Rollback("EliminarCobro")
            Catch ex2 As Exception
                If myTrans.Connection Is Nothing = False Then
                    Return False
                End If
            End Try
            MsgBox(ex.ToString)
            Return False
        Finally
            ser.Cerrar(sqlc)
        End Try
    End Function

    Public Function EliminarCancelacion(ByVal codigo As Long, ByVal codComprobante As String, ByVal numComprobante As String, _
                             ByVal codAsociacion As String, ByVal fecComprobante As String, ByVal fechaProceso As String, ByVal codMoneda As Long, ByVal cotizacion1 As String, _
                             ByVal cotizacion2 As String, ByVal totalImporte As String, _
                             ByVal ImporteNeto As String, ByVal importeBonif As String, _
                             ByVal MontoCapital As String, _
                             ByVal MontoInteres As String, ByVal observacion As String, ByVal CodSucursal As Long, ByVal Detalle As DataTable, ByVal codUsuario As Long, _
                             ByVal codEmpresa As Long, ByVal codSocio As String) As Boolean

        ser.Abrir(sqlc)
        myTrans = sqlc.BeginTransaction(IsolationLevel.Snapshot, "EliminarCancelacion") 'Comienza la transacción
        cmd.Connection = sqlc  ' / Enlazamos el objeto Command con la transacción iniciada
        cmd.Transaction = myTrans
        Try
            sql = ""
            sql = " UPDATE ASOCIACIONCOBROCAB SET OBSERVACION = @OBSERVACION, ELIMINADO = 1, FECELI = GETDATE() WHERE CODCOBRO = " & codigo _
                    & " " & vbCrLf
            sql = sql & "UPDATE ASOCIACIONCOBRODET SET ELIMINADO = 1, FECELI = GETDATE() WHERE CODCOBRO = " & codigo & " "

            Dim Amortizacion As String
            Dim interes As String
            Dim cuota As String
            cmd.Parameters.Clear()
            AgregarParametro("@OBSERVACION", observacion)
            cmd.CommandText = sql
            cmd.ExecuteNonQuery()
            cmd.Parameters.Clear()

            For i = 0 To Detalle.Rows.Count - 1
                Amortizacion = Detalle.Rows(i)("AMORTIZACION")
                Amortizacion = Amortizacion.Replace(".", "")
                Amortizacion = Amortizacion.Replace(",", ".")
                interes = Detalle.Rows(i)("INTERES")
                interes = interes.Replace(".", "")
                interes = interes.Replace(",", ".")
                cuota = Detalle.Rows(i)("CUOTA")
                cuota = cuota.Replace(".", "")
                cuota = cuota.Replace(",", ".")
                sql = "UPDATE ASOCIACIONPRESTAMODET " + _
                      "  SET SALDOCUOTA = SALDOCUOTA + " & cuota & " , " + _
                      " SALDOAMORTI = SALDOAMORTI + " & Amortizacion & " , " + _
                      " SALDOINTERES = SALDOINTERES + " & interes & ", " + _
                      " DESCUENTOCUOTA = 0 " + _
                      " WHERE CODPRESTAMO = " & Detalle.Rows(i)("CODPRESTAMO") & _
                      "  AND NUMCUOTA = " & Detalle.Rows(i)("NUMCUOTA") & " " + vbCrLf + _
                      " UPDATE ASOCIACIONPRESTAMOCAB SET SALDOCAPITAL = SALDOCAPITAL + " & Amortizacion & _
                      ",  SALDOINTERES = SALDOINTERES + " & interes & _
                      ",  DESCUENTO = 0, " + _
                      " ULTIMOPAGO = ISNULL((SELECT CONVERT(VARCHAR(10),FECCOMPROBANTE,103) FROM ASOCIACIONCOBROCAB " + _
                      " WHERE CODCOBRO = (SELECT MAX(CODCOBRO) FROM ASOCIACIONCOBRODET WHERE CODPRESTAMO = " & Detalle.Rows(i)("CODPRESTAMO") & " AND ELIMINADO = 0)),NULL) " + _
                      " WHERE CODPRESTAMO = " & Detalle.Rows(i)("CODPRESTAMO") & " "
                cmd.CommandText = sql
                cmd.CommandTimeout = 30000
                cmd.ExecuteNonQuery()
            Next
            auditoria.InsertarMovimiento("Eliminar Cancelación Anticipada", funcion.Descripcion_Tabla("DESSUCURSAL", "SUCURSAL", "CODSUCURSAL", CodSucursal, codEmpresa), _
                                            funcion.Descripcion_Tabla("DESCOMPROBANTE", "TIPOCOMPROBANTE", "CODCOMPROBANTE", codComprobante, codEmpresa), _
                                            numComprobante & " Socio = " & funcion.Descripcion_Tabla("RTRIM(APELLIDO) + ' ' + RTRIM(NOMBRE)", "ASOCIACIONSOCIOS", "CODSOCIO", codSocio, codEmpresa), _
                                            funcion.Descripcion_Tabla("DESMONEDA", "MONEDA", "CODMONEDA", codMoneda, codEmpresa), _
                                                cotizacion1, cotizacion2, fecComprobante, fechaProceso, "", _
                                                "Total Gastos = " & totalImporte & " Total (Gastos + Capital) = " & ImporteNeto, Detalle.Rows.Count, _
                                                        0, 0, 1, codUsuario, codEmpresa, cmd)
            myTrans.Commit()
            Return True
        Catch ex As Exception

            Try
                myTrans.Rollback("EliminarCancelacion")
            Catch ex2 As Exception
                If myTrans.Connection Is Nothing = False Then
                    Return False
                End If
            End Try
            MsgBox(ex.ToString)
            Return False
        Finally
            ser.Cerrar(sqlc)
        End Try
    End Function

    Public Function DsRecorrerCodigo(ByVal codigo As Long) As DataTable
        dtCodigo.Rows.Clear()
        ser.Abrir(sqlc)
        sql = ""
        sql = "SELECT CODCOBRO FROM ASOCIACIONCOBROCAB" & _
                " WHERE DESCUENTO = 0 AND ELIMINADO = 0 AND CODEMPRESA = " & codigo & " "
        Try
            cmd.Connection = sqlc
            cmd.CommandText = sql
            da = New SqlDataAdapter(cmd)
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
        sql = " SELECT C.CODCOMPROBANTE AS CODCOMPROBANTE, " + _
              " C.NUMCOMPROBANTE AS NUMCOMPROBANTE, " + _
              " RTRIM(TC.NUMTIPOCOMPRO) AS NUMTIPOCOMPRO, " + _
              " RTRIM(TC.DESCOMPROBANTE) AS DESCOMPROBANTE, " + _
              " CONVERT(VARCHAR(10), C.FECCOMPROBANTE, 103) AS FECCOMPROBANTE, " + _
              " CONVERT(VARCHAR(10), C.FECHAPROCESO, 103) AS FECHAPROCESO, " + _
              " C.CODASOCIACION AS CODASOCIACION, " + _
              " RTRIM(A.NUMASOCIACION) AS NUMASOCIACION, " + _
              " RTRIM(A.DESCRIPCION) AS DESASOCIACION, " + _
              " C.CODMONEDA AS CODMONEDA, RTRIM(M.NUMMONEDA) AS NUMMONEDA, " + _
              " RTRIM(M.DESMONEDA) AS DESMONEDA, " + _
              " C.CODSUCURSAL AS CODSUCURSAL, RTRIM(SU.NUMSUCURSAL) AS NUMSUCURSAL, " + _
              " RTRIM(SU.DESSUCURSAL) AS DESSUCURSAL, " + _
              " C.COTIZACION1 AS COTIZACION1, C.COTIZACION2 AS COTIZACION2, " + _
              " C.TOTALIMPORTE AS TOTALIMPORTE, " + _
              " C.IMPORTENETO AS IMPORTENETO, C.IMPORTEBONI AS IMPORTEBONI, " + _
              " ISNULL(C.CAPITAL,0) AS CAPITAL, ISNULL(C.INTERES,0) AS INTERES, " + _
              " ISNULL(C.DESCUENTO,0) AS DESCUENTO, ISNULL(MORA,0) AS MORA, " + _
              " ISNULL(C.GASTOS,0) AS GASTOS, ISNULL(C.INTERESDEVUELTO,0) AS INTERESDEVUELTO, " + _
              " RTRIM(C.OBSERVACION) AS OBSERVACION " + _
              " FROM ASOCIACIONCOBROCAB C " + _
              " INNER JOIN ASOCIACION A ON C.CODASOCIACION = A.CODASOCIACION " + _
              " INNER JOIN MONEDA M ON C.CODMONEDA = M.CODMONEDA " + _
              " INNER JOIN TIPOCOMPROBANTE TC ON TC.CODCOMPROBANTE = C.CODCOMPROBANTE " + _
              " INNER JOIN SUCURSAL SU ON SU.CODSUCURSAL = C.CODSUCURSAL " + _
              " WHERE C.CODCOBRO =   " & codigo & " "
        Try
            cmd.Connection = sqlc
            cmd.CommandText = sql
            da = New SqlDataAdapter(cmd)
            da.Fill(dtDescripcion)
        Catch ex As Exception
            MsgBox(ex.ToString)
        Finally
            ser.Cerrar(sqlc)
        End Try
        Return dtDescripcion
    End Function

    Public Function DsRecorrerDetalle(ByVal codigo As Long) As DataTable
        dtDetalle.Rows.Clear()
        ser.Abrir(sqlc)
        sql = ""
        sql = " SELECT DC.CODPRESTAMO AS CODPRESTAMO, " + _
              " P.NUMPRESTAMO AS NUMPRESTAMO, " + _
              " RTRIM(DC.NUMCUOTA) AS NUMCUOTA, " + _
              " CONVERT(VARCHAR(10), PD.FECHAVCTO, 103) AS VENCIMIENTO, " + _
              " DC.AMORTI AS AMORTIZACION, DC.INTERES AS INTERES, " + _
              " DC.CUOTA AS CUOTA, ISNULL(DC.DESCUENTO,0) AS DESCUENTO, RTRIM(P.ORDENCOMPRANRO) AS ORDENCOMPRANRO, " + _
              " RTRIM(S.NUMSOCIO) AS NUMSOCIO, " + _
              " RTRIM(S.APELLIDO)+ ', ' + RTRIM(S.NOMBRE) AS SOCIO " + _
              " FROM ASOCIACIONCOBRODET DC " + _
              " INNER JOIN ASOCIACIONPRESTAMOCAB P ON DC.CODPRESTAMO = P.CODPRESTAMO " + _
              " INNER JOIN ASOCIACIONPRESTAMODET PD ON PD.CODPRESTAMO = P.CODPRESTAMO " + _
              " INNER JOIN ASOCIACIONSOCIOS S ON S.CODSOCIO = P.CODSOCIO " + _
              " WHERE DC.NUMCUOTA = PD.NUMCUOTA AND DC.CODCOBRO =  " & codigo & " " + _
              " ORDER BY  SOCIO "
        Try
            cmd.Connection = sqlc
            cmd.CommandText = sql
            da = New SqlDataAdapter(cmd)
            da.Fill(dtDetalle)
        Catch ex As Exception
            MsgBox(ex.ToString)
        Finally
            ser.Cerrar(sqlc)
        End Try
        Return dtDetalle
    End Function

    Public Function DsDatosPlanilla(ByVal codigo As Long, ByVal condicion As String, _
                                    ByVal codEmpresa As Long) As DataTable
        dtDetalle.Rows.Clear()
        ser.Abrir(sqlc)
        sql = ""
        sql = " SELECT P.CODPRESTAMO AS CODPRESTAMO, " + _
              " P.NUMPRESTAMO AS NUMPRESTAMO, " + _
              " PD.NUMCUOTA AS NUMCUOTA, " + _
              " PD.SALDOAMORTI AS AMORTIZACION, " + _
              " PD.SALDOINTERES AS INTERES, " + _
              " PD.SALDOCUOTA  AS CUOTA, " + _
              " 0 AS DESCUENTO, " + _
              " CONVERT(VARCHAR(10), PD.FECHAVCTO, 103) AS VENCIMIENTO, " + _
              " RTRIM(P.ORDENCOMPRANRO) AS ORDENCOMPRANRO, " + _
              " RTRIM(SO.NUMSOCIO) AS NUMSOCIO, " + _
              " RTRIM(SO.APELLIDO) + ', ' + RTRIM(SO.NOMBRE)AS SOCIO, " + _
              " ISNULL((SELECT CC.BONIPORCEN FROM ASOCIACIONCONTRATO CC " + _
              " WHERE CC.CODCONTRATO = (SELECT SP.CODCONTRATO FROM ASOCIACIONSOLICITUDPRESTAMO SP WHERE SP.CODSOLICITUD = P.CODSOLICITUD)),0) AS BONIPORCEN " + _
              " FROM ASOCIACIONPRESTAMODET PD " + _
              " INNER JOIN ASOCIACIONPRESTAMOCAB P " + _
              " ON P.CODPRESTAMO = PD.CODPRESTAMO " + _
              " INNER JOIN ASOCIACIONSOCIOS SO ON P.CODSOCIO = SO.CODSOCIO " + _
              " INNER JOIN ASOCIACION A ON P.CODASOCIACION = A.CODASOCIACION " + _
              " WHERE " + _
              " PD.SALDOAMORTI > 0 AND PD.SALDOINTERES > 0 AND " + _
              " P.ELIMINADO = 0 AND P.CODEMPRESA =  " & codEmpresa & _
              "  AND P.CODASOCIACION = " & codigo & " " & condicion & _
              "  ORDER BY  SOCIO "
        Try
            cmd.Connection = sqlc
            cmd.CommandText = sql
            da = New SqlDataAdapter(cmd)
            da.Fill(dtDetalle)
        Catch ex As Exception
            MsgBox(ex.ToString)
        Finally
            ser.Cerrar(sqlc)
        End Try
        Return dtDetalle
    End Function

    Public Function DsRecorrerCodigoCancel(ByVal codigo As Long) As DataTable
        dtCodigoCancel.Rows.Clear()
        ser.Abrir(sqlc)
        sql = ""
        sql = "SELECT CODCOBRO FROM ASOCIACIONCOBROCAB" & _
                " WHERE ELIMINADO = 0 AND DESCUENTO > 0 AND CODEMPRESA = " & codigo & " "
        Try
            cmd.Connection = sqlc
            cmd.CommandText = sql
            da = New SqlDataAdapter(cmd)
            da.Fill(dtCodigoCancel)
        Catch ex As Exception
        Finally
            ser.Cerrar(sqlc)
        End Try
        Return dtCodigoCancel
    End Function

    Public Function DsRecorrerDescripcionCancel(ByVal codigo As Long) As DataTable
        dtDescripcionCancel.Rows.Clear()
        ser.Abrir(sqlc)
        sql = ""
        sql = " SELECT MAX(C.CODCOMPROBANTE) AS CODCOMPROBANTE, " + _
              " MAX(C.NUMCOMPROBANTE) AS NUMCOMPROBANTE, " + _
              " MAX(RTRIM(TC.NUMTIPOCOMPRO)) AS NUMTIPOCOMPRO, " + _
              " MAX(RTRIM(TC.DESCOMPROBANTE)) AS DESCOMPROBANTE, " + _
              " CONVERT(VARCHAR(10), MAX(C.FECCOMPROBANTE), 103) AS FECCOMPROBANTE, " + _
              " ISNULL(CONVERT(VARCHAR(10), MAX(C.FECHAPROCESO), 103),'') AS FECHAPROCESO, " + _
              " MAX(C.CODASOCIACION) AS CODASOCIACION, " + _
              " MAX(RTRIM(A.NUMASOCIACION)) AS NUMASOCIACION, " + _
              " MAX(RTRIM(A.DESCRIPCION)) AS DESASOCIACION, " + _
              " MAX(S.CODSOCIO) AS CODSOCIO, " + _
              " MAX(RTRIM(S.NUMSOCIO)) AS NUMSOCIO, " + _
              " MAX(RTRIM(S.APELLIDO)) + ', ' + MAX(RTRIM(S.NOMBRE))AS SOCIO, " + _
              " ISNULL(MAX(D.CODPRESTAMO),0) AS CODPRESTAMO, " + _
              " MAX(RTRIM(P.NUMPRESTAMO)) AS NUMPRESTAMO, " + _
              " ISNULL(MAX(C.CODMONEDA),0) AS CODMONEDA, MAX(RTRIM(M.NUMMONEDA)) AS NUMMONEDA, " + _
              " MAX(RTRIM(M.DESMONEDA)) AS DESMONEDA, " + _
              " MAX(C.CODSUCURSAL) AS CODSUCURSAL, MAX(RTRIM(SU.NUMSUCURSAL)) AS NUMSUCURSAL, " + _
              " MAX(RTRIM(SU.DESSUCURSAL)) AS DESSUCURSAL, " + _
              " MAX(C.COTIZACION1) AS COTIZACION1, MAX(C.COTIZACION2) AS COTIZACION2, " + _
              " MAX(C.TOTALIMPORTE) AS TOTALIMPORTE, " + _
              " MAX(C.INTERESDEVUELTO) + MAX(C.GASTOS) AS TOTALGASTOS, " + _
              " MAX(C.IMPORTENETO) AS IMPORTENETO, " + _
              " MAX(C.CAPITAL) AS SALDOCAPITAL, MAX(C.INTERES) AS SALDOINTERES, (MAX(C.CAPITAL) + MAX(C.INTERES)) AS SALDOTOTAL, " + _
              " MAX(C.DESCUENTO) AS DESCUENTO, MAX(ISNULL(C.MORA,0)) AS MORA, " + _
              " MAX(C.GASTOS) AS GASTOS, MAX(C.INTERESDEVUELTO) AS INTERESDEVENGADO, " + _
              " MAX(RTRIM(C.OBSERVACION)) AS OBSERVACION, " + _
              " MAX(P.PORINTERES) AS INTERESMENSUAL, " + _
              " CONVERT(VARCHAR(10),MAX(P.ULTIMOPAGO),103) AS FECHAULTIMOPAGO, " + _
              " MAX(P.IMPORTECUOTA) AS IMPORTECUOTA, MAX(P.PLAZO) AS PLAZO,  " + _
              " CASE WHEN MAX(C.FECHAULTPLANILLA) IS NULL THEN " + _
              " '' ELSE CONVERT(VARCHAR(10),MAX(C.FECHAULTPLANILLA),103) END AS FECHAULTPLANILLA " + _
              " FROM ASOCIACIONCOBROCAB C " + _
              " INNER JOIN ASOCIACIONCOBRODET D ON C.CODCOBRO = D.CODCOBRO " + _
              " INNER JOIN ASOCIACIONPRESTAMOCAB P ON D.CODPRESTAMO = P.CODPRESTAMO " + _
              " INNER JOIN ASOCIACIONSOCIOS S ON P.CODSOCIO = S.CODSOCIO " + _
              " INNER JOIN ASOCIACION A ON C.CODASOCIACION = A.CODASOCIACION " + _
              " INNER JOIN MONEDA M ON C.CODMONEDA = M.CODMONEDA " + _
              " INNER JOIN TIPOCOMPROBANTE TC ON TC.CODCOMPROBANTE = C.CODCOMPROBANTE " + _
              " INNER JOIN SUCURSAL SU ON C.CODSUCURSAL = SU.CODSUCURSAL " + _
              " WHERE C.CODCOBRO =   " & codigo & " "
        Try
            cmd.Connection = sqlc
            cmd.CommandText = sql
            da = New SqlDataAdapter(cmd)
            da.Fill(dtDescripcionCancel)
        Catch ex As Exception
            MsgBox(ex.ToString)
        Finally
            ser.Cerrar(sqlc)
        End Try
        Return dtDescripcionCancel
    End Function

    Private Sub AgregarParametro(ByVal nombre As String, ByVal valor As String)
        If valor Is Nothing Then valor = ""
        cmd.Parameters.AddWithValue(nombre, valor)
    End Sub

End Class
