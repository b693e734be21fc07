Imports System.Data.SqlClient
Imports BD.ABD
Imports SentAuditoria.Auditoria
Imports Funcion.Funcion

Public Class Cobro

        Dim funcion As New Funcion.Funcion
        Dim auditoria As New SentAuditoria.Auditoria
        Dim ser As New BD.ABD

        Dim sqlc As New SqlConnection
        Dim cmd As New SqlCommand
        Dim myTrans As SqlTransaction

        Private sql As String
        Private dtCodigo As New DataTable("CODIGO")
        Private dtDescripcion As New DataTable("DESCRIPCION")
        Private dtCodigoCancel As New DataTable("CODIGO")
        Private dtDescripcionCancel As New DataTable("DESCRIPCION")
        Private dtDetalle As New DataTable("DETALLE")
        Private dtDatosPlanilla As New DataTable("DETALLE")
        Private dr As SqlDataReader
        Private da As SqlDataAdapter
        Private i As Integer

        Public Function Insertar(ByVal codComprobante As String, ByVal numComprobante As String, ByVal codAsociacion As String, ByVal fecComprobante As String, ByVal fechaProceso As String, ByVal codMoneda As Long, ByVal cotizacion1 As String, ByVal cotizacion2 As String, ByVal totalImporte As String, ByVal ImporteNeto As String, ByVal importeBonif As String, ByVal MontoCapital As String, ByVal MontoInteres As String, ByVal descuento As String, ByVal gastos As String, ByVal interesDevuelto As String, ByVal observacion As String, ByVal CodSucursal As Long, ByVal Detalle As DataTable, ByVal ip As String, ByVal codUsuario As Long, ByVal codEmpresa As Long, ByVal tipo As Byte, ByVal codSocio As String) As Boolean

            Dim a, interes, cuota, descuentoCuota As String
            Dim Id As String

            ser.Abrir(sqlc)
            myTrans = sqlc.BeginTransaction(IsolationLevel.ReadCommitted, "InsertarCobro")
            cmd.Connection = sqlc
            cmd.Transaction = myTrans
            Try
                sql = ""

                sql = " DECLARE @CODIGO AS NUMERIC(25), @CONDICION INTEGER, @NUMEROCOMPROBANTE INTEGER, @NUMORDEN INTEGER, @EXISTE NUMERIC(18) " + _
                        "SET @CODIGO = (SELECT ISNULL(MAX(CODCOBRO), 0) + 1 FROM ASOCIACIONCOBROCAB) " + _
                        "SET  @CONDICION = 10 " + _
                        "SET @NUMORDEN = ISNULL((SELECT ISNULL(D.ULTIMO+1,1) AS ULTIMO FROM DETPC D WHERE D.CODEMPRESA = " & codEmpresa & " AND D.CODSUCURSAL = " & CodSucursal & " AND D.IP = @COB_IP AND D.CODCOMPROBANTE = " & codComprobante & "), 1) " + _
                        "WHILE @CONDICION = 10 " + _
                    "	BEGIN " + _
                    "		SELECT @EXISTE=ISNULL(MAX(CODCOBRO),0) FROM ASOCIACIONCOBROCAB " + _
                    "       WHERE NUMCOMPROBANTE = @NUMORDEN AND CODCOMPROBANTE = " & codComprobante & " AND CODEMPRESA =  " & codEmpresa & " " + _
                    "		IF @EXISTE = 0 " + _
                    "			BEGIN " + _
                    "				SET @NUMEROCOMPROBANTE = @NUMORDEN " + _
                    "				SET @CONDICION=20 " + _
                    "			END " + _
                    "		ELSE " + _
                    "			BEGIN " + _
                    "				SET @NUMORDEN=@NUMORDEN + 1 " + _
                    "			END " + _
                    "		END " + _
                    "INSERT INTO ASOCIACIONCOBROCAB(CODCOBRO, CODCOMPROBANTE, CODASOCIACION, NUMCOMPROBANTE, FECCOMPROBANTE,FECHAPROCESO, CODMONEDA, COTIZACION1, COTIZACION2, TOTALIMPORTE, IMPORTENETO, IMPORTEBONI, CAPITAL, INTERES, DESCUENTO, MORA, GASTOS, INTERESDEVUELTO, OBSERVACION, CODUSUARIO, CODSUCURSAL, CODEMPRESA, FECGRA, ELIMINADO) " + _
                            "VALUES(@CODIGO, " & codComprobante & ",  " & codAsociacion & ", @NUMEROCOMPROBANTE , @COB_FECCOMPROBANTE, @COB_FECHAPROCESO, " & codMoneda & ", @COB_COTIZACION1, @COB_COTIZACION2, @COB_TOTALIMPORTE, @COB_IMPORTENETO, @COB_IMPORTEBONI, @COB_CAPITAL, @COB_INTERES, @COB_DESCUENTO, 0, @COB_GASTOS, @COB_INTERESDEVUELTO, @COB_OBSERVACION, " & codUsuario & ", " & CodSucursal & ", " & codEmpresa & ", GETDATE(), 0) " + vbCrLf + _
                            "UPDATE DETPC SET ULTIMO =  @NUMEROCOMPROBANTE WHERE IP = @COB_IP AND CODEMPRESA = " & codEmpresa & " AND CODSUCURSAL = " & CodSucursal & " AND CODCOMPROBANTE = " & codComprobante & " " + vbCrLf + _
                            "SELECT @CODIGO AS CODIGO " + vbCrLf
                If fechaProceso = "" Then
                    sql = sql & "UPDATE ASOCIACIONCOBROCAB SET FECHAPROCESO = NULL WHERE CODCOBRO = @CODIGO "
                End If

                cmd.Parameters.Clear()
                cmd.Parameters.AddWithValue("@COB_IP", If(ip, ""))
                cmd.Parameters.AddWithValue("@COB_FECCOMPROBANTE", If(fecComprobante, ""))
                cmd.Parameters.AddWithValue("@COB_FECHAPROCESO", If(fechaProceso, ""))
                cmd.Parameters.AddWithValue("@COB_OBSERVACION", If(observacion, ""))
                cmd.Parameters.AddWithValue("@COB_COTIZACION1", If(cotizacion1, ""))
                cmd.Parameters.AddWithValue("@COB_COTIZACION2", If(cotizacion2, ""))
                cmd.Parameters.AddWithValue("@COB_TOTALIMPORTE", If(totalImporte, ""))
                cmd.Parameters.AddWithValue("@COB_IMPORTENETO", If(ImporteNeto, ""))
                cmd.Parameters.AddWithValue("@COB_IMPORTEBONI", If(importeBonif, ""))
                cmd.Parameters.AddWithValue("@COB_CAPITAL", If(MontoCapital, ""))
                cmd.Parameters.AddWithValue("@COB_INTERES", If(MontoInteres, ""))
                cmd.Parameters.AddWithValue("@COB_DESCUENTO", If(descuento, ""))
                cmd.Parameters.AddWithValue("@COB_GASTOS", If(gastos, ""))
                cmd.Parameters.AddWithValue("@COB_INTERESDEVUELTO", If(interesDevuelto, ""))

                cmd.CommandText = sql

                dr = cmd.ExecuteReader
                If dr.HasRows Then
                    dr.Read()
                    Id = dr.Item("CODIGO")
                    dr.Close()
                End If

                sql = ""
                For i = 0 To Detalle.Rows.Count - 1
                    a = Detalle.Rows(i).Item("AMORTIZACION")
                    a = a.Replace(".", "")
                    a = a.Replace(",", ".")

                    interes = Detalle.Rows(i).Item("INTERES")
                    interes = interes.Replace(".", "")
                    interes = interes.Replace(",", ".")

                    cuota = Detalle.Rows(i).Item("CUOTA")
                    cuota = cuota.Replace(".", "")
                    cuota = cuota.Replace(",", ".")

                    descuentoCuota = Detalle.Rows(i).Item("DESCUENTO")
                    descuentoCuota = descuentoCuota.Replace(".", "")
                    descuentoCuota = descuentoCuota.Replace(",", ".")

                    sql = sql & "INSERT INTO ASOCIACIONCOBRODET(" & _
                                "CODCOBRO,CODPRESTAMO, NUMCUOTA, AMORTI, " & _
                                " INTERES, CUOTA, MORA, DESCUENTO, SEGURO, FECGRA, ELIMINADO) " & _
                                " VALUES(" & _
                                "" & Id & ", " & _
                                "" & Detalle.Rows(i).Item("CODPRESTAMO") & " ," & _
                                "" & Detalle.Rows(i).Item("NUMCUOTA") & ", " & _
                                "" & a & ", " & _
                                "" & interes & ",  " & _
                                "" & cuota & ", 0, " & _
                                "" & descuentoCuota & " , " & _
                                "0, GETDATE(), 0)"

                Next

                cmd.CommandText = sql
                cmd.CommandTimeout = 30000
                cmd.ExecuteNonQuery()

                For i = 0 To Detalle.Rows.Count - 1

                    a = Detalle.Rows(i).Item("AMORTIZACION")
                    a = a.Replace(".", "")
                    a = a.Replace(",", ".")

                    interes = Detalle.Rows(i).Item("INTERES")
                    interes = interes.Replace(".", "")
                    interes = interes.Replace(",", ".")

                    cuota = Detalle.Rows(i).Item("CUOTA")
                    cuota = cuota.Replace(".", "")
                    cuota = cuota.Replace(",", ".")

                    descuentoCuota = Detalle.Rows(i).Item("DESCUENTO")
                    descuentoCuota = descuentoCuota.Replace(".", "")
                    descuentoCuota = descuentoCuota.Replace(",", ".")

                    sql = "UPDATE ASOCIACIONPRESTAMODET  " & _
                                " SET SALDOCUOTA = SALDOCUOTA - " & cuota & " , " & _
                                " SALDOAMORTI = SALDOAMORTI - " & a & " , " & _
                                " SALDOINTERES = SALDOINTERES - " & interes & ", " & _
                                " DESCUENTOCUOTA = " & descuentoCuota & " " & _
                                " WHERE CODPRESTAMO = " & Detalle.Rows(i).Item("CODPRESTAMO") & _
                                "  AND NUMCUOTA = " & Detalle.Rows(i).Item("NUMCUOTA") & " " & vbCrLf & _
                                " UPDATE ASOCIACIONPRESTAMOCAB SET SALDOCAPITAL = SALDOCAPITAL - " & a & ", " & _
                                " SALDOINTERES = SALDOINTERES - " & interes & "," & _
                                " ULTIMOPAGO = @COB_FECCOMPROBANTE, " & _
                                " DESCUENTO = @COB_DESCUENTO " & _
                                " WHERE CODPRESTAMO = " & Detalle.Rows(i).Item("CODPRESTAMO") & " "

                    cmd.CommandText = sql
                    cmd.CommandTimeout = 30000
                    cmd.ExecuteNonQuery()

                Next

                auditoria.InsertarMovimiento("Cobro", _
                                            funcion.Descripcion_Tabla("DESSUCURSAL", "SUCURSAL", "CODSUCURSAL", CodSucursal, codEmpresa), _
                                            funcion.Descripcion_Tabla("DESCOMPROBANTE", "TIPOCOMPROBANTE", "CODCOMPROBANTE", codComprobante, codEmpresa), _
                                            numComprobante & " Asociación = " & _
                                            funcion.Descripcion_Tabla("DESCRIPCION", "ASOCIACION", "CODASOCIACION", codAsociacion, codEmpresa), _
                                            funcion.Descripcion_Tabla("DESMONEDA", "MONEDA", "CODMONEDA", codMoneda, codEmpresa), _
                                            cotizacion1, _
                                            cotizacion2, _
                                            fecComprobante, _
                                            "Fecha Planilla = " & fechaProceso, _
                                            "", _
                                            "Total Importe = " & totalImporte & " Bonificación = " & importeBonif & " Importe Neto = " & ImporteNeto, _
                                            CStr(Detalle.Rows.Count), _
                                            1, 0, 0, _
                                            codUsuario, _
                                            codEmpresa, cmd)

                myTrans.Commit()
                Return True
            Catch ex As Exception
                Try
                    myTrans.Rollback("InsertarCobro")
                Catch ex1 As Exception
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

        Public Function InsertarCancelacion(ByVal codComprobante As String, ByVal numComprobante As String, ByVal codAsociacion As String, ByVal fecComprobante As String, ByVal fechaProceso As String, ByVal codMoneda As Long, ByVal cotizacion1 As String, ByVal cotizacion2 As String, ByVal totalImporte As String, ByVal ImporteNeto As String, ByVal importeBonif As String, ByVal MontoCapital As String, ByVal MontoInteres As String, ByVal descuento As String, ByVal gastos As String, ByVal interesDevuelto As String, ByVal observacion As String, ByVal CodSucursal As Long, ByVal Detalle As DataTable, ByVal ip As String, ByVal codUsuario As Long, ByVal codEmpresa As Long, ByVal tipo As Byte, ByVal codSocio As String, ByVal FechaUltPlanilla As String) As Long

            Dim a, interes, cuota, descuentoCuota As String
            Dim Id As String

            ser.Abrir(sqlc)
            myTrans = sqlc.BeginTransaction(IsolationLevel.ReadCommitted, "InsertarCancelacion")
            cmd.Connection = sqlc
            cmd.Transaction = myTrans
            Try
                sql = ""

                sql = " DECLARE @CODIGO AS NUMERIC(25), @CONDICION INTEGER, @NUMEROCOMPROBANTE INTEGER, @NUMORDEN INTEGER, @EXISTE NUMERIC(18) " + _
                        "SET @CODIGO = (SELECT ISNULL(MAX(CODCOBRO), 0) + 1 FROM ASOCIACIONCOBROCAB) " + _
                        "SET  @CONDICION = 10 " + _
                        "SET @NUMORDEN = ISNULL((SELECT ISNULL(D.ULTIMO+1,1) AS ULTIMO FROM DETPC D WHERE D.CODEMPRESA = " & codEmpresa & " AND D.CODSUCURSAL = " & CodSucursal & " AND D.IP = @COB_IP AND D.CODCOMPROBANTE = " & codComprobante & "), 1) " + _
                        "WHILE @CONDICION = 10 " + _
                    "	BEGIN " + _
                    "		SELECT @EXISTE=ISNULL(MAX(CODCOBRO),0) FROM ASOCIACIONCOBROCAB " + _
                    "       WHERE NUMCOMPROBANTE = @NUMORDEN AND CODCOMPROBANTE = " & codComprobante & " AND CODEMPRESA =  " & codEmpresa & " " + _
                    "		IF @EXISTE = 0 " + _
                    "			BEGIN " + _
                    "				SET @NUMEROCOMPROBANTE = @NUMORDEN " + _
                    "				SET @CONDICION=20 " + _
                    "			END " + _
                    "		ELSE " + _
                    "			BEGIN " + _
                    "				SET @NUMORDEN=@NUMORDEN + 1 " + _
                    "			END " + _
                    "		END " + _
                    "INSERT INTO ASOCIACIONCOBROCAB(CODCOBRO, CODCOMPROBANTE, CODASOCIACION, NUMCOMPROBANTE, FECCOMPROBANTE,FECHAPROCESO, CODMONEDA, COTIZACION1, COTIZACION2, TOTALIMPORTE, IMPORTENETO, IMPORTEBONI, CAPITAL, INTERES, DESCUENTO, MORA, GASTOS, INTERESDEVUELTO, OBSERVACION, FECHAULTPLANILLA, " + _
                            " CODUSUARIO, CODSUCURSAL, CODEMPRESA, FECGRA, ELIMINADO) " + _
                            "VALUES(@CODIGO, " & codComprobante & ",  " & codAsociacion & ", @NUMEROCOMPROBANTE , @COB_FECCOMPROBANTE, @COB_FECHAPROCESO, " & codMoneda & ", @COB_COTIZACION1, @COB_COTIZACION2, @COB_TOTALIMPORTE, @COB_IMPORTENETO, @COB_IMPORTEBONI, @COB_CAPITAL, @COB_INTERES, @COB_DESCUENTO, 0, @COB_GASTOS, @COB_INTERESDEVUELTO, @COB_OBSERVACION, @COB_FECHAULTPLANILLA, " & _
                              " " & codUsuario & ", " & CodSucursal & ", " & codEmpresa & ", GETDATE(), 0) " + vbCrLf + _
                            "UPDATE DETPC SET ULTIMO =  @NUMEROCOMPROBANTE WHERE IP = @COB_IP AND CODEMPRESA = " & codEmpresa & " AND CODSUCURSAL = " & CodSucursal & " AND CODCOMPROBANTE = " & codComprobante & " " + vbCrLf + _
                            "SELECT @CODIGO AS CODIGO " + vbCrLf
                If fechaProceso = "" Then
                    sql = sql & " UPDATE ASOCIACIONCOBROCAB SET FECHAPROCESO = NULL WHERE CODCOBRO = @CODIGO "
                End If
                If FechaUltPlanilla = "" Then
                    sql = sql & " UPDATE ASOCIACIONCOBROCAB SET FECHAULTPLANILLA = NULL WHERE CODCOBRO = @CODIGO "
                End If

                cmd.Parameters.Clear()
                cmd.Parameters.AddWithValue("@COB_IP", If(ip, ""))
                cmd.Parameters.AddWithValue("@COB_FECCOMPROBANTE", If(fecComprobante, ""))
                cmd.Parameters.AddWithValue("@COB_FECHAPROCESO", If(fechaProceso, ""))
                cmd.Parameters.AddWithValue("@COB_OBSERVACION", If(observacion, ""))
                cmd.Parameters.AddWithValue("@COB_COTIZACION1", If(cotizacion1, ""))
                cmd.Parameters.AddWithValue("@COB_COTIZACION2", If(cotizacion2, ""))
                cmd.Parameters.AddWithValue("@COB_TOTALIMPORTE", If(totalImporte, ""))
                cmd.Parameters.AddWithValue("@COB_IMPORTENETO", If(ImporteNeto, ""))
                cmd.Parameters.AddWithValue("@COB_IMPORTEBONI", If(importeBonif, ""))
                cmd.Parameters.AddWithValue("@COB_CAPITAL", If(MontoCapital, ""))
                cmd.Parameters.AddWithValue("@COB_INTERES", If(MontoInteres, ""))
                cmd.Parameters.AddWithValue("@COB_DESCUENTO", If(descuento, ""))
                cmd.Parameters.AddWithValue("@COB_GASTOS", If(gastos, ""))
                cmd.Parameters.AddWithValue("@COB_INTERESDEVUELTO", If(interesDevuelto, ""))
                cmd.Parameters.AddWithValue("@COB_FECHAULTPLANILLA", If(FechaUltPlanilla, ""))

                cmd.CommandText = sql

                dr = cmd.ExecuteReader
                If dr.HasRows Then
                    dr.Read()
                    Id = dr.Item("CODIGO")
                    dr.Close()
                End If

                sql = ""
                For i = 0 To Detalle.Rows.Count - 1

                    a = Detalle.Rows(i).Item("AMORTIZACION")
                    a = a.Replace(".", "")
                    a = a.Replace(",", ".")

                    interes = Detalle.Rows(i).Item("INTERES")
                    interes = interes.Replace(".", "")
                    interes = interes.Replace(",", ".")

                    cuota = Detalle.Rows(i).Item("CUOTA")
                    cuota = cuota.Replace(".", "")
                    cuota = cuota.Replace(",", ".")

                    descuentoCuota = Detalle.Rows(i).Item("DESCUENTO")
                    descuentoCuota = descuentoCuota.Replace(".", "")
                    descuentoCuota = descuentoCuota.Replace(",", ".")

                    sql = sql & "INSERT INTO ASOCIACIONCOBRODET(" & _
                                "CODCOBRO,CODPRESTAMO, NUMCUOTA, AMORTI, " & _
                                " INTERES, CUOTA, MORA, DESCUENTO, SEGURO, FECGRA, ELIMINADO) " & _
                                " VALUES(" & _
                                "" & Id & ", " & _
                                "" & Detalle.Rows(i).Item("CODPRESTAMO") & " ," & _
                                "" & Detalle.Rows(i).Item("NUMCUOTA") & ", " & _
                                "" & a & ", " & _
                                "" & interes & ",  " & _
                                "" & cuota & ", 0, " & _
                                "" & descuentoCuota & " , " & _
                                "0, GETDATE(), 0)"

                Next

                cmd.CommandText = sql
                cmd.CommandTimeout = 30000
                cmd.ExecuteNonQuery()

                For i = 0 To Detalle.Rows.Count - 1

                    a = Detalle.Rows(i).Item("AMORTIZACION")
                    a = a.Replace(".", "")
                    a = a.Replace(",", ".")

                    interes = Detalle.Rows(i).Item("INTERES")
                    interes = interes.Replace(".", "")
                    interes = interes.Replace(",", ".")

                    cuota = Detalle.Rows(i).Item("CUOTA")
                    cuota = cuota.Replace(".", "")
                    cuota = cuota.Replace(",", ".")

                    descuentoCuota = Detalle.Rows(i).Item("DESCUENTO")
                    descuentoCuota = descuentoCuota.Replace(".", "")
                    descuentoCuota = descuentoCuota.Replace(",", ".")


                    sql = "UPDATE ASOCIACIONPRESTAMODET  " & _
                                " SET SALDOCUOTA = SALDOCUOTA - " & cuota & " , " & _
                                " SALDOAMORTI = SALDOAMORTI - " & a & " , " & _
                                " SALDOINTERES = SALDOINTERES - " & interes & ", " & _
                                " DESCUENTOCUOTA = " & descuentoCuota & " " & _
                                " WHERE CODPRESTAMO = " & Detalle.Rows(i).Item("CODPRESTAMO") & _
                                "  AND NUMCUOTA = " & Detalle.Rows(i).Item("NUMCUOTA") & " " & vbCrLf & _
                                " UPDATE ASOCIACIONPRESTAMOCAB SET SALDOCAPITAL = SALDOCAPITAL - " & a & ", " & _
                                " SALDOINTERES = SALDOINTERES - " & interes & "," & _
                                " ULTIMOPAGO = @COB_FECCOMPROBANTE, " & _
                                " DESCUENTO = @COB_DESCUENTO " & _
                                " WHERE CODPRESTAMO = " & Detalle.Rows(i).Item("CODPRESTAMO") & " "

                    cmd.CommandText = sql
                    cmd.CommandTimeout = 30000
                    cmd.ExecuteNonQuery()

                Next

                auditoria.InsertarMovimiento("Cancelación Anticipada", _
                                            funcion.Descripcion_Tabla("DESSUCURSAL", "SUCURSAL", "CODSUCURSAL", CodSucursal, codEmpresa), _
                                            funcion.Descripcion_Tabla("DESCOMPROBANTE", "TIPOCOMPROBANTE", "CODCOMPROBANTE", codComprobante, codEmpresa), _
                                           numComprobante & " Socio = " & _
                                            funcion.Descripcion_Tabla("RTRIM(APELLIDO) + ' ' + RTRIM(NOMBRE)", "ASOCIACIONSOCIOS", "CODSOCIO", codSocio, codEmpresa), _
                                            funcion.Descripcion_Tabla("DESMONEDA", "MONEDA", "CODMONEDA", codMoneda, codEmpresa), _
                                            cotizacion1, _
                                            cotizacion2, _
                                            fecComprobante, _
                                            fechaProceso, "", _
                                            "Total Gastos = " & totalImporte & " Total (Gastos + Capital) = " & _
                                            ImporteNeto, _
                                            CStr(Detalle.Rows.Count), _
                                            1, 0, 0, _
                                            codUsuario, _
                                            codEmpresa, cmd)


                myTrans.Commit()
                Return Val(Id)
            Catch ex As Exception
                Try
                    myTrans.Rollback("InsertarCancelacion")
                Catch ex1 As Exception
                    If Not myTrans.Connection Is Nothing Then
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

        Public Function Eliminar(ByVal codigo As Long, ByVal codComprobante As String, ByVal numComprobante As String, ByVal codAsociacion As String, ByVal fecComprobante As String, ByVal fechaProceso As String, ByVal codMoneda As Long, ByVal cotizacion1 As String, ByVal cotizacion2 As String, ByVal totalImporte As String, ByVal ImporteNeto As String, ByVal importeBonif As String, ByVal MontoCapital As String, ByVal MontoInteres As String, ByVal observacion As String, ByVal CodSucursal As Long, ByVal Detalle As DataTable, ByVal codUsuario As Long, ByVal codEmpresa As Long) As Boolean
            Dim a, interes, cuota As String

            ser.Abrir(sqlc)
            myTrans = sqlc.BeginTransaction(IsolationLevel.ReadCommitted, "EliminarCobro")
            cmd.Connection = sqlc
            cmd.Transaction = myTrans
            Try
                sql = ""

                sql = " UPDATE ASOCIACIONCOBROCAB SET OBSERVACION = @COB_OBSERVACION, ELIMINADO = 1, FECELI = GETDATE() WHERE CODCOBRO = " & codigo & " " + vbCrLf
                sql = sql & "UPDATE ASOCIACIONCOBRODET SET ELIMINADO = 1, FECELI = GETDATE() WHERE CODCOBRO = " & codigo & " "

                cmd.Parameters.Clear()
                cmd.Parameters.AddWithValue("@COB_OBSERVACION", If(observacion, ""))

                cmd.CommandText = sql
                cmd.ExecuteNonQuery()

                For i = 0 To Detalle.Rows.Count - 1

                    a = Detalle.Rows(i).Item("AMORTIZACION")
                    a = a.Replace(".", "")
                    a = a.Replace(",", ".")

                    interes = Detalle.Rows(i).Item("INTERES")
                    interes = interes.Replace(".", "")
                    interes = interes.Replace(",", ".")

                    cuota = Detalle.Rows(i).Item("CUOTA")
                    cuota = cuota.Replace(".", "")
                    cuota = cuota.Replace(",", ".")

                    sql = "UPDATE ASOCIACIONPRESTAMODET  " & _
                                " SET SALDOCUOTA = SALDOCUOTA + " & cuota & " , " & _
                                " SALDOAMORTI = SALDOAMORTI + " & a & " , " & _
                                " SALDOINTERES = SALDOINTERES + " & interes & ", " & _
                                " DESCUENTOCUOTA = 0 " & _
                                " WHERE CODPRESTAMO = " & Detalle.Rows(i).Item("CODPRESTAMO") & _
                                "  AND NUMCUOTA = " & Detalle.Rows(i).Item("NUMCUOTA") & " " & vbCrLf & _
                                " UPDATE ASOCIACIONPRESTAMOCAB SET SALDOCAPITAL = SALDOCAPITAL + " & a & ", " & _
                                " SALDOINTERES = SALDOINTERES + " & interes & ", " & _
                                " ULTIMOPAGO = ISNULL((SELECT CONVERT(VARCHAR(10),FECCOMPROBANTE,103) FROM ASOCIACIONCOBROCAB " & _
                                " WHERE CODCOBRO = (SELECT MAX(CODCOBRO) FROM ASOCIACIONCOBRODET WHERE CODPRESTAMO = " & Detalle.Rows(i).Item("CODPRESTAMO") & " AND ELIMINADO = 0)),NULL) " & _
                                " WHERE CODPRESTAMO = " & Detalle.Rows(i).Item("CODPRESTAMO") & " "
                    cmd.CommandText = sql
                    cmd.CommandTimeout = 30000
                    cmd.ExecuteNonQuery()

                Next

                auditoria.InsertarMovimiento("Eliminar Cobro", _
                                            funcion.Descripcion_Tabla("DESSUCURSAL", "SUCURSAL", "CODSUCURSAL", CodSucursal, codEmpresa), _
                                            funcion.Descripcion_Tabla("DESCOMPROBANTE", "TIPOCOMPROBANTE", "CODCOMPROBANTE", codComprobante, codEmpresa), _
                                            numComprobante & " Asociación = " & _
                                            funcion.Descripcion_Tabla("DESCRIPCION", "ASOCIACION", "CODASOCIACION", codAsociacion, codEmpresa), _
                                            funcion.Descripcion_Tabla("DESMONEDA", "MONEDA", "CODMONEDA", codMoneda, codEmpresa), _
                                            cotizacion1, _
                                            cotizacion2, _
                                            fecComprobante, _
                                            "Fecha Planilla = " & fechaProceso, _
                                            "", _
                                            "Total Importe = " & totalImporte & " Bonificación = " & importeBonif & " Importe Neto = " & ImporteNeto, _
                                            CStr(Detalle.Rows.Count), _
                                            0, 0, 1, _
                                            codUsuario, _
                                            codEmpresa, cmd)

                myTrans.Commit()
                Return True
            Catch ex As Exception
                Try
                    myTrans.Rollback("EliminarCobro")
                Catch ex1 As Exception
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

        Public Function EliminarCancelacion(ByVal codigo As Long, ByVal codComprobante As String, ByVal numComprobante As String, ByVal codAsociacion As String, ByVal fecComprobante As String, ByVal fechaProceso As String, ByVal codMoneda As Long, ByVal cotizacion1 As String, ByVal cotizacion2 As String, ByVal totalImporte As String, ByVal ImporteNeto As String, ByVal importeBonif As String, ByVal MontoCapital As String, ByVal MontoInteres As String, ByVal observacion As String, ByVal CodSucursal As Long, ByVal Detalle As DataTable, ByVal codUsuario As Long, ByVal codEmpresa As Long, ByVal codSocio As String) As Boolean
            Dim a, interes, cuota As String

            ser.Abrir(sqlc)
            myTrans = sqlc.BeginTransaction(IsolationLevel.ReadCommitted, "EliminarCancelacion")
            cmd.Connection = sqlc
            cmd.Transaction = myTrans
            Try
                sql = ""

                sql = " UPDATE ASOCIACIONCOBROCAB SET OBSERVACION = @COB_OBSERVACION, ELIMINADO = 1, FECELI = GETDATE() WHERE CODCOBRO = " & codigo & " " + vbCrLf
                sql = sql & "UPDATE ASOCIACIONCOBRODET SET ELIMINADO = 1, FECELI = GETDATE() WHERE CODCOBRO = " & codigo & " "

                cmd.Parameters.Clear()
                cmd.Parameters.AddWithValue("@COB_OBSERVACION", If(observacion, ""))

                cmd.CommandText = sql
                cmd.ExecuteNonQuery()

                For i = 0 To Detalle.Rows.Count - 1
                    a = Detalle.Rows(i).Item("AMORTIZACION")
                    a = a.Replace(".", "")
                    a = a.Replace(",", ".")

                    interes = Detalle.Rows(i).Item("INTERES")
                    interes = interes.Replace(".", "")
                    interes = interes.Replace(",", ".")

                    cuota = Detalle.Rows(i).Item("CUOTA")
                    cuota = cuota.Replace(".", "")
                    cuota = cuota.Replace(",", ".")


                    sql = "UPDATE ASOCIACIONPRESTAMODET  " & _
                                " SET SALDOCUOTA = SALDOCUOTA + " & cuota & " , " & _
                                " SALDOAMORTI = SALDOAMORTI + " & a & " , " & _
                                " SALDOINTERES = SALDOINTERES + " & interes & ", " & _
                                " DESCUENTOCUOTA = 0 " & _
                                " WHERE CODPRESTAMO = " & Detalle.Rows(i).Item("CODPRESTAMO") & _
                                "  AND NUMCUOTA = " & Detalle.Rows(i).Item("NUMCUOTA") & " " & vbCrLf & _
                                " UPDATE ASOCIACIONPRESTAMOCAB SET SALDOCAPITAL = SALDOCAPITAL + " & a & ", " & _
                                " SALDOINTERES = SALDOINTERES + " & interes & ", " & _
                                " DESCUENTO = 0, " & _
                                " ULTIMOPAGO = ISNULL((SELECT CONVERT(VARCHAR(10),FECCOMPROBANTE,103) FROM ASOCIACIONCOBROCAB " & _
                                " WHERE CODCOBRO = (SELECT MAX(CODCOBRO) FROM ASOCIACIONCOBRODET WHERE CODPRESTAMO = " & Detalle.Rows(i).Item("CODPRESTAMO") & " AND ELIMINADO = 0)),NULL) " & _
                                " WHERE CODPRESTAMO = " & Detalle.Rows(i).Item("CODPRESTAMO") & " "
                    cmd.CommandText = sql
                    cmd.CommandTimeout = 30000
                    cmd.ExecuteNonQuery()

                Next

                auditoria.InsertarMovimiento("Eliminar Cancelación Anticipada", _
                                            funcion.Descripcion_Tabla("DESSUCURSAL", "SUCURSAL", "CODSUCURSAL", CodSucursal, codEmpresa), _
                                            funcion.Descripcion_Tabla("DESCOMPROBANTE", "TIPOCOMPROBANTE", "CODCOMPROBANTE", codComprobante, codEmpresa), _
                                            numComprobante & " Socio = " & _
                                             funcion.Descripcion_Tabla("RTRIM(APELLIDO) + ' ' + RTRIM(NOMBRE)", "ASOCIACIONSOCIOS", "CODSOCIO", codSocio, codEmpresa), _
                                             funcion.Descripcion_Tabla("DESMONEDA", "MONEDA", "CODMONEDA", codMoneda, codEmpresa), _
                                             cotizacion1, _
                                             cotizacion2, _
                                             fecComprobante, _
                                             fechaProceso, "", _
                                             "Total Gastos = " & totalImporte & " Total (Gastos + Capital) = " & _
                                              ImporteNeto, _
                                             CStr(Detalle.Rows.Count), _
                                             0, 0, 1, _
                                             codUsuario, _
                                             codEmpresa, cmd)

                myTrans.Commit()
                Return True
            Catch ex As Exception
                Try
                    myTrans.Rollback("EliminarCancelacion")
                Catch ex1 As Exception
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

        Public Function DsRecorrerCodigo(ByVal codigo As Long) As DataTable
            dtCodigo.Rows.Clear()
            ser.Abrir(sqlc)

            sql = ""
            sql = "SELECT CODCOBRO FROM ASOCIACIONCOBROCAB WHERE DESCUENTO = 0 AND ELIMINADO = 0 AND CODEMPRESA = " & codigo & " "

            Try
                cmd.Connection = sqlc
                cmd.CommandText = sql
                da = New SqlDataAdapter(cmd)
                da.Fill(dtCodigo)

                Return dtCodigo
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
            sql = " SELECT C.CODCOMPROBANTE AS CODCOMPROBANTE, " & _
                  " C.NUMCOMPROBANTE AS NUMCOMPROBANTE, " & _
                  " RTRIM(TC.NUMTIPOCOMPRO) AS NUMTIPOCOMPRO, " & _
                  " RTRIM(TC.DESCOMPROBANTE) AS DESCOMPROBANTE, " & _
                  " CONVERT(VARCHAR(10), C.FECCOMPROBANTE, 103) AS FECCOMPROBANTE, " & _
                  " CONVERT(VARCHAR(10), C.FECHAPROCESO, 103) AS FECHAPROCESO, " & _
                  " C.CODASOCIACION AS CODASOCIACION, " & _
                  " RTRIM(A.NUMASOCIACION) AS NUMASOCIACION, " & _
                  " RTRIM(A.DESCRIPCION) AS DESASOCIACION, " & _
                  " C.CODMONEDA AS CODMONEDA, RTRIM(M.NUMMONEDA) AS NUMMONEDA, " & _
                  " RTRIM(M.DESMONEDA) AS DESMONEDA, " & _
                  " C.CODSUCURSAL AS CODSUCURSAL, RTRIM(SU.NUMSUCURSAL) AS NUMSUCURSAL, " & _
                  " RTRIM(SU.DESSUCURSAL) AS DESSUCURSAL, " & _
                  " C.COTIZACION1 AS COTIZACION1, C.COTIZACION2 AS COTIZACION2, " & _
                  " C.TOTALIMPORTE AS TOTALIMPORTE, " & _
                  " C.IMPORTENETO AS IMPORTENETO, C.IMPORTEBONI AS IMPORTEBONI, " & _
                  " ISNULL(C.CAPITAL,0) AS CAPITAL, ISNULL(C.INTERES,0) AS INTERES, " & _
                  " ISNULL(C.DESCUENTO,0) AS DESCUENTO, ISNULL(MORA,0) AS MORA, " & _
                  " ISNULL(C.GASTOS,0) AS GASTOS, ISNULL(C.INTERESDEVUELTO,0) AS INTERESDEVUELTO, " & _
                  " RTRIM(C.OBSERVACION) AS OBSERVACION " & _
                  " FROM ASOCIACIONCOBROCAB C " & _
                  " INNER JOIN ASOCIACION A ON C.CODASOCIACION = A.CODASOCIACION " & _
                  " INNER JOIN MONEDA M ON C.CODMONEDA = M.CODMONEDA " & _
                  " INNER JOIN TIPOCOMPROBANTE TC ON TC.CODCOMPROBANTE = C.CODCOMPROBANTE " & _
                  " INNER JOIN SUCURSAL SU ON SU.CODSUCURSAL = C.CODSUCURSAL " & _
                  " WHERE C.CODCOBRO =   " & codigo & " "

            Try
                cmd.Connection = sqlc
                cmd.CommandText = sql
                da = New SqlDataAdapter(cmd)
                da.Fill(dtDescripcion)

                Return dtDescripcion
            Catch ex As Exception

            Finally
                ser.Cerrar(sqlc)
            End Try
            Return dtDescripcion
        End Function

        Public Function DsRecorrerDetalle(ByVal codigo As Long) As DataTable
            dtDetalle.Rows.Clear()
            ser.Abrir(sqlc)

            sql = ""
            sql = " SELECT DC.CODPRESTAMO AS CODPRESTAMO, " & _
                    " P.NUMPRESTAMO AS NUMPRESTAMO, " & _
                    " RTRIM(DC.NUMCUOTA) AS NUMCUOTA, " & _
                    " CONVERT(VARCHAR(10), PD.FECHAVCTO, 103) AS VENCIMIENTO, " & _
                    " DC.AMORTI AS AMORTIZACION, DC.INTERES AS INTERES, " & _
                    " DC.CUOTA AS CUOTA, ISNULL(DC.DESCUENTO,0) AS DESCUENTO, RTRIM(P.ORDENCOMPRANRO) AS ORDENCOMPRANRO, " & _
                    " RTRIM(S.NUMSOCIO) AS NUMSOCIO, " & _
                    " RTRIM(S.APELLIDO)+ ', ' + RTRIM(S.NOMBRE) AS SOCIO " & _
                    " FROM ASOCIACIONCOBRODET DC " & _
                    " INNER JOIN ASOCIACIONPRESTAMOCAB P ON DC.CODPRESTAMO = P.CODPRESTAMO " & _
                    " INNER JOIN ASOCIACIONPRESTAMODET PD ON PD.CODPRESTAMO = P.CODPRESTAMO " & _
                    " INNER JOIN ASOCIACIONSOCIOS S ON S.CODSOCIO = P.CODSOCIO " & _
                    " WHERE DC.NUMCUOTA = PD.NUMCUOTA AND DC.CODCOBRO =  " & codigo & " " & _
                    " ORDER BY  SOCIO "


            Try
                cmd.Connection = sqlc
                cmd.CommandText = sql
                da = New SqlDataAdapter(cmd)
                da.Fill(dtDetalle)

                Return dtDetalle
            Catch ex As Exception

            Finally
                ser.Cerrar(sqlc)
            End Try
            Return dtDetalle
        End Function

        Public Function DsDatosPlanilla(ByVal codigo As Long, ByVal condicion As String, ByVal codEmpresa As Long) As DataTable
            dtDetalle.Rows.Clear()
            ser.Abrir(sqlc)

            sql = ""
            sql = " SELECT P.CODPRESTAMO AS CODPRESTAMO, " & _
                    " P.NUMPRESTAMO AS NUMPRESTAMO, " & _
                    " PD.NUMCUOTA AS NUMCUOTA, " & _
                    " PD.SALDOAMORTI AS AMORTIZACION, " & _
                    " PD.SALDOINTERES AS INTERES, " & _
                    " PD.SALDOCUOTA  AS CUOTA, " & _
                    " 0 AS DESCUENTO, " & _
                    " CONVERT(VARCHAR(10), PD.FECHAVCTO, 103) AS VENCIMIENTO, " & _
                    " RTRIM(P.ORDENCOMPRANRO) AS ORDENCOMPRANRO, " & _
                    " RTRIM(SO.NUMSOCIO) AS NUMSOCIO, " & _
                    " RTRIM(SO.APELLIDO) + ', ' + RTRIM(SO.NOMBRE)AS SOCIO, " & _
                    " ISNULL((SELECT CC.BONIPORCEN FROM ASOCIACIONCONTRATO CC " & _
                    " WHERE CC.CODCONTRATO = (SELECT SP.CODCONTRATO FROM ASOCIACIONSOLICITUDPRESTAMO SP WHERE SP.CODSOLICITUD = P.CODSOLICITUD)),0) AS BONIPORCEN " & _
                    " FROM ASOCIACIONPRESTAMODET PD " & _
                    " INNER JOIN ASOCIACIONPRESTAMOCAB P " & _
                    " ON P.CODPRESTAMO = PD.CODPRESTAMO" & _
                    " INNER JOIN ASOCIACIONSOCIOS SO ON P.CODSOCIO = SO.CODSOCIO" & _
                    " INNER JOIN ASOCIACION A ON P.CODASOCIACION = A.CODASOCIACION" & _
                    " WHERE  PD.SALDOAMORTI > 0 AND PD.SALDOINTERES > 0 AND " & _
                    " P.ELIMINADO = 0 AND P.CODEMPRESA =  " & codEmpresa & " " & _
                    " AND P.CODASOCIACION = " & codigo & " " & condicion & "" & _
                    "  ORDER BY  SOCIO "



            Try
                cmd.Connection = sqlc
                cmd.CommandText = sql
                da = New SqlDataAdapter(cmd)
                da.Fill(dtDetalle)

                Return dtDetalle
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
            sql = "SELECT CODCOBRO FROM ASOCIACIONCOBROCAB WHERE ELIMINADO = 0 AND DESCUENTO > 0 AND CODEMPRESA = " & codigo & " "

            Try
                cmd.Connection = sqlc
                cmd.CommandText = sql
                da = New SqlDataAdapter(cmd)
                da.Fill(dtCodigoCancel)

                Return dtCodigoCancel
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
            sql = " SELECT MAX(C.CODCOMPROBANTE) AS CODCOMPROBANTE, " & _
                  " MAX(C.NUMCOMPROBANTE) AS NUMCOMPROBANTE, " & _
                  " MAX(RTRIM(TC.NUMTIPOCOMPRO)) AS NUMTIPOCOMPRO, " & _
                  " MAX(RTRIM(TC.DESCOMPROBANTE)) AS DESCOMPROBANTE, " & _
                  " CONVERT(VARCHAR(10), MAX(C.FECCOMPROBANTE), 103) AS FECCOMPROBANTE, " & _
                  " ISNULL(CONVERT(VARCHAR(10), MAX(C.FECHAPROCESO), 103),'') AS FECHAPROCESO, " & _
                  " MAX(C.CODASOCIACION) AS CODASOCIACION, " & _
                  " MAX(RTRIM(A.NUMASOCIACION)) AS NUMASOCIACION, " & _
                  " MAX(RTRIM(A.DESCRIPCION)) AS DESASOCIACION, " & _
                  " MAX(S.CODSOCIO) AS CODSOCIO, " & _
                  " MAX(RTRIM(S.NUMSOCIO)) AS NUMSOCIO, " & _
                  " MAX(RTRIM(S.APELLIDO)) + ', ' + MAX(RTRIM(S.NOMBRE))AS SOCIO, " & _
                  " ISNULL(MAX(D.CODPRESTAMO),0) AS CODPRESTAMO, " & _
                  " MAX(RTRIM(P.NUMPRESTAMO)) AS NUMPRESTAMO, " & _
                  " ISNULL(MAX(C.CODMONEDA),0) AS CODMONEDA, MAX(RTRIM(M.NUMMONEDA)) AS NUMMONEDA, " & _
                  " MAX(RTRIM(M.DESMONEDA)) AS DESMONEDA, " & _
                  " MAX(C.CODSUCURSAL) AS CODSUCURSAL, MAX(RTRIM(SU.NUMSUCURSAL)) AS NUMSUCURSAL, " & _
                  " MAX(RTRIM(SU.DESSUCURSAL)) AS DESSUCURSAL, " & _
                  " MAX(C.COTIZACION1) AS COTIZACION1, MAX(C.COTIZACION2) AS COTIZACION2, " & _
                  " MAX(C.TOTALIMPORTE) AS TOTALIMPORTE, " & _
                  " MAX(C.INTERESDEVUELTO) + MAX(C.GASTOS) AS TOTALGASTOS, " & _
                  " MAX(C.IMPORTENETO) AS IMPORTENETO, " & _
                  " MAX(C.CAPITAL) AS SALDOCAPITAL, MAX(C.INTERES) AS SALDOINTERES, (MAX(C.CAPITAL) + MAX(C.INTERES)) AS SALDOTOTAL, " & _
                  " MAX(C.DESCUENTO) AS DESCUENTO, MAX(ISNULL(C.MORA,0)) AS MORA, " & _
                  " MAX(C.GASTOS) AS GASTOS, MAX(C.INTERESDEVUELTO) AS INTERESDEVENGADO, " & _
                  " MAX(RTRIM(C.OBSERVACION)) AS OBSERVACION, " & _
                  " MAX(P.PORINTERES) AS INTERESMENSUAL, " & _
                  " CONVERT(VARCHAR(10),MAX(P.ULTIMOPAGO),103) AS FECHAULTIMOPAGO, " & _
                  " MAX(P.IMPORTECUOTA) AS IMPORTECUOTA, MAX(P.PLAZO) AS PLAZO,  " & _
                  " CASE WHEN MAX(C.FECHAULTPLANILLA) IS NULL THEN " & _
                  " '' ELSE CONVERT(VARCHAR(10),MAX(C.FECHAULTPLANILLA),103) END AS FECHAULTPLANILLA " & _
                  " FROM ASOCIACIONCOBROCAB C " & _
                  " INNER JOIN ASOCIACIONCOBRODET D ON C.CODCOBRO = D.CODCOBRO " & _
                  " INNER JOIN ASOCIACIONPRESTAMOCAB P ON D.CODPRESTAMO = P.CODPRESTAMO " & _
                  " INNER JOIN ASOCIACIONSOCIOS S ON P.CODSOCIO = S.CODSOCIO " & _
                  " INNER JOIN ASOCIACION A ON C.CODASOCIACION = A.CODASOCIACION " & _
                  " INNER JOIN MONEDA M ON C.CODMONEDA = M.CODMONEDA " & _
                  " INNER JOIN TIPOCOMPROBANTE TC ON TC.CODCOMPROBANTE = C.CODCOMPROBANTE " & _
                  " INNER JOIN SUCURSAL SU ON C.CODSUCURSAL = SU.CODSUCURSAL " & _
                  " WHERE C.CODCOBRO =   " & codigo & " "

            Try
                cmd.Connection = sqlc
                cmd.CommandText = sql
                da = New SqlDataAdapter(cmd)
                da.Fill(dtDescripcionCancel)

                Return dtDescripcionCancel
            Catch ex As Exception

            Finally
                ser.Cerrar(sqlc)
            End Try
            Return dtDescripcionCancel
        End Function

End Class
