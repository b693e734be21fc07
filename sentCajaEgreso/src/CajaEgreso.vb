' Records cash-box outflows ("egresos") in SQL Server and reads back the data needed to list, edit
' and print them. Insertar, Modificar and Eliminar each open the connection, start a named
' transaction, run their batches on the shared command, pass that same command to the audit writer
' and then commit. On failure they roll back, show the exception and return False. The Ds* readers
' and UltimoNumero fill class-level DataTables or a reader and close the connection in Finally.
' Because the connection, command, SQL text, reader and tables are instance fields, calls on one
' instance must not overlap.
Imports System.Data.SqlClient

Public Class CajaEgreso

    ''' <summary>
    ''' Used only for Descripcion_Tabla lookups, whose results are text for the audit entries.
    ''' </summary>
    Private funcion As New Funcion.Funcion
    Private auditoria As New SentAuditoria.Auditoria
    ''' <summary>
    ''' Abrir and Cerrar on this object open and close sqlc around every public method.
    ''' </summary>
    Dim ser As New BD.ABD
    Private sqlc As New SqlConnection
    ''' <summary>
    ''' One command shared by every method. Each method sets its Connection and CommandText again,
    ''' and parameters are cleared between batches so a later batch does not inherit earlier names
    ''' and values.
    ''' </summary>
    Private cmd As New SqlCommand
    ''' <summary>
    ''' Holds the transaction of the write method currently running. The command is enlisted in it,
    ''' so the cheque, sale and audit statements commit or roll back together.
    ''' </summary>
    Private myTrans As SqlTransaction
    Private sql As String

    'DECLARACION DE DATATABLE PARA ALMACENAR LOS DATOS DE LAS
    'DIFERENTES TABLAS DE LA BD CON LAS QUE VAMOS A TRABAJAR
    Private dtCodigo As New DataTable("CODIGO")
    ''' <summary>
    ''' Each of these tables is returned by reference and emptied with Rows.Clear at the start of
    ''' the next call to the same reader. A caller that keeps an earlier result will see it change.
    ''' </summary>
    Private dtDescripcion As New DataTable("DESCRIPCION")
    ''' <summary>
    ''' Class-level table filled by DsCajasAsignadas. It is a different object from the dt parameter
    ''' of Insertar, Modificar and Eliminar, which shadows it inside those methods.
    ''' </summary>
    Private dt As New DataTable("RESULTADO")    'Para listar los cajas asignadas
    Private dtDatosCheque As New DataTable("DATOSCHEQUE")
    Private dtCheques As New DataTable("CHEQUES")
    Private dtCajas As New DataTable("CAJAS")

    'DECLARACION DE DATAREADER PARA RECORRER LAS DIFERENTES TABLAS DE LA DB
    Private dr As SqlDataReader
    Private da As SqlDataAdapter

    'Devuelve DBNull cuando el codigo viene marcado como "NULL"
    Private Function ValorONulo(ByVal valor As String) As Object
        If valor = "NULL" Then
            Return DBNull.Value
        End If
        Return valor
    End Function


    ''' <summary>
    ''' Inserts the outflow header, links the cheques listed in dt and stamps their exit date, and
    ''' for a personal loan also creates a sale with its detail line for the retention. It then
    ''' writes the audit entry. All of this runs in one transaction. The method returns True only
    ''' after the commit.
    ''' </summary>
    Public Function Insertar(ByVal numEgreso As String, ByVal fechaEgreso As String, ByVal fechaProceso As String, ByVal codCaja As Long, ByVal codCajero As Long, ByVal codFormaCobro As Long, ByVal codMoneda As Long, ByVal cotizacion1 As String, ByVal cotizacion2 As String, ByVal codConcepto As Long, ByVal codAsociacion As String, ByVal codPrestamoAso As String, ByVal codPrestamoPer As String, ByVal importe As String, ByVal retencion As String, ByVal observacion As String, ByVal dt As DataTable, ByVal CodSucursal As Long, ByVal codUsuario As Long, ByVal codEmpresa As Long, ByVal conceptoGastoAdmin As String, ByVal comprobanteFactura As String, ByVal numVenta As String, ByVal nroSucursal As String, ByVal ipMaquina As String, ByVal canDecimales As Integer) As Boolean
        Dim i As Integer
        Dim codigo As String
        Dim IVA As String
        Dim PRCIO As String

        ' "0" means no association or loan. The marker "NULL" is later turned into DBNull by
        ' ValorONulo, and it is also the value passed to the Descripcion_Tabla lookups below.
        If codAsociacion = "0" Then
            codAsociacion = "NULL"
        End If

        If codPrestamoAso = "0" Then
            codPrestamoAso = "NULL"
        End If

        If codPrestamoPer = "0" Then
            codPrestamoPer = "NULL"
        End If

        ' These loan numbers are fetched before the transaction starts. Their only use is the
        ' audit description.
        Dim numPrestamoAso As String = funcion.Descripcion_Tabla("NUMPRESTAMO", "ASOCIACIONPRESTAMOCAB", "CODPRESTAMO", codPrestamoAso, codEmpresa)
        Dim numPrestamoPer As String = funcion.Descripcion_Tabla("NUMPRESTAMO", "PRESTAMOCABECERA", "CODPRESTAMO", codPrestamoPer, codEmpresa)

        ser.Abrir(sqlc)
        ' The transaction name is repeated in the Rollback call in the Catch block.
        myTrans = sqlc.BeginTransaction(IsolationLevel.ReadCommitted, "InsertarEgreso")
        cmd.Connection = sqlc
        cmd.Transaction = myTrans

        Try

            sql = ""
            ' One batch computes the next CODEGRESO as MAX+1 under UPDLOCK/HOLDLOCK, so concurrent
            ' inserts wait until this transaction ends. It then probes NUMEGRESO upward from the
            ' requested number. @CONDICION stays 10 while a number is taken and becomes 20 at the
            ' first free one. Example: asked for 15 when 15 and 16 exist, the row gets 17. The
            ' probe ignores ELIMINADO, so numbers of deleted outflows are skipped. When a loan
            ' parameter is DBNull, its UPDATE compares CODPRESTAMO = NULL, which under default
            ' ANSI_NULLS matches no row.
            sql = " DECLARE @CODIGO AS NUMERIC(25), @CONDICION INTEGER, @NUMEROEGRESO INTEGER, @NUMEGRESO INTEGER, @EXISTE NUMERIC(18)" & _
                  " SET @CODIGO = (SELECT ISNULL(MAX(CODEGRESO), 0) + 1 FROM PRESTAMOCAJAEGRESO WITH (UPDLOCK, HOLDLOCK))" & _
                  " SET  @CONDICION = 10" & _
                  " SET @NUMEGRESO =  @NUMEGRESOINICIAL" & _
                  " WHILE @CONDICION = 10 " & _
                  "	BEGIN " & _
                  "		SELECT @EXISTE=ISNULL(MAX(CODEGRESO),0) FROM PRESTAMOCAJAEGRESO" & _
                  "        WHERE NUMEGRESO = @NUMEGRESO AND CODEMPRESA = " & codEmpresa & " " & _
                  "		IF @EXISTE = 0 " & _
                  "			BEGIN " & _
                  "				SET @NUMEROEGRESO = @NUMEGRESO " & _
                  "				SET @CONDICION=20 " & _
                  "			END " & _
                  "		ELSE " & _
                  "			BEGIN " & _
                  "				SET @NUMEGRESO=@NUMEGRESO + 1 " & _
                  "			END " & _
                  "		END " & _
                  "INSERT INTO PRESTAMOCAJAEGRESO(CODEGRESO, NUMEGRESO, FECHAEGRESO, FECHAPROCESO, CODCAJA, CODCAJERO, CODFORCOBRO, CODMONEDA, COTIZACION1, COTIZACION2, CODCONCEPTO, IMPORTE, RETENCION, OBSERVACION, CODASOCIACION, CODPRESTAMOASO, CODPRESTAMOPER, CODSUCURSAL, CODUSUARIO, CODEMPRESA, FECGRA, ELIMINADO) VALUES(@CODIGO, @NUMEROEGRESO, @FECHAEGRESO, @FECHAPROCESO, " & codCaja & "," & codCajero & ", " & codFormaCobro & ", " & codMoneda & ", @COTIZACION1, @COTIZACION2, " & codConcepto & ", @IMPORTE, @RETENCION, @OBSERVACION, @CODASOCIACION, @CODPRESTAMOASO, @CODPRESTAMOPER, " & CodSucursal & ", " & codUsuario & ", " & codEmpresa & ", GETDATE(), 0) " & vbCrLf &
                  " UPDATE ASOCIACIONPRESTAMOCAB SET FECHAENTREGA =  @FECHAEGRESO WHERE CODPRESTAMO =  @CODPRESTAMOASO  AND CODEMPRESA = " & codEmpresa & " " & vbCrLf &
                  " UPDATE PRESTAMOCABECERA SET FECHAENTREGA =  @FECHAEGRESO,  GASTOSADMINISTRATIVOS = @RETENCION " & vbCrLf &
                  "WHERE CODPRESTAMO =  @CODPRESTAMOPER  AND CODEMPRESA = " & codEmpresa & " " & vbCrLf &
                  "SELECT @CODIGO AS CODIGO "
            cmd.CommandText = sql
            ' The number is sent as text and converted to INTEGER by the server. A non-numeric
            ' value raises an error and the whole insert rolls back.
            cmd.Parameters.AddWithValue("@NUMEGRESOINICIAL", numEgreso)
            cmd.Parameters.AddWithValue("@FECHAEGRESO", fechaEgreso)
            cmd.Parameters.AddWithValue("@FECHAPROCESO", fechaProceso)
            cmd.Parameters.AddWithValue("@COTIZACION1", cotizacion1)
            cmd.Parameters.AddWithValue("@COTIZACION2", cotizacion2)
            cmd.Parameters.AddWithValue("@IMPORTE", importe)
            cmd.Parameters.AddWithValue("@RETENCION", retencion)
            cmd.Parameters.AddWithValue("@OBSERVACION", observacion)
            cmd.Parameters.AddWithValue("@CODASOCIACION", ValorONulo(codAsociacion))
            cmd.Parameters.AddWithValue("@CODPRESTAMOASO", ValorONulo(codPrestamoAso))
            cmd.Parameters.AddWithValue("@CODPRESTAMOPER", ValorONulo(codPrestamoPer))

            ' The batch's final SELECT returns the new CODEGRESO. The reader must be closed before
            ' the next command runs on this connection, because a connection without multiple
            ' active result sets allows only one open reader.
            dr = cmd.ExecuteReader()
            If dr.HasRows Then
                dr.Read()
                codigo = dr("CODIGO")
                dr.Close()
            End If
            cmd.Parameters.Clear()


            '*******RECORREMOS EL DATATABLE PARA INSERTAR EN LA TABLAD DE DETALLE*******
            sql = ""
            ' @FECHASALIDA is added once and shared by every UPDATE in the loop. The cheque codes
            ' get an index suffix, so two rows produce @CODCHEQUE0 and @CODCHEQUE1 inside one
            ' batch.
            cmd.Parameters.AddWithValue("@FECHASALIDA", fechaEgreso)
            ' dt must have a CODCHEQUE column. An empty table leaves sql empty, and the batch is
            ' skipped below.
            For i = 0 To dt.Rows.Count - 1

                'INSERT EN LA TABLA PRESTAMOCAJAEGRESOCHEQUE
                sql = sql & _
                      "INSERT INTO PRESTAMOCAJAEGRESOCHEQUE(CODEGRESO, CODCHEQUE, ELIMINADO)" & _
                      "VALUES(" & codigo & ", @CODCHEQUE" & i & ",0 )" & vbCrLf

                'ACTUALIZAMOS LA FECHA DE SALIDA DEL CHEQUE
                sql = sql & _
                    "UPDATE PRESTAMOCAJAINGCHEQUE SET FECHASALIDA =  @FECHASALIDA WHERE CODCHEQUE = @CODCHEQUE" & i & " AND FECHASALIDA IS NULL " & vbCrLf

                cmd.Parameters.AddWithValue("@CODCHEQUE" & i, dt.Rows(i)("CODCHEQUE"))

            Next

            '****** EJECUTAMOS LO ALMACENADO EN SQL SI ES QUE QUEDO ALGO PENDIENTE POR EJECUTAR ******
            If sql <> "" Then
                cmd.CommandText = sql
                cmd.ExecuteNonQuery()
            End If
            cmd.Parameters.Clear()

            '*** Insertamos en la tabla prestamoventas, primero verificamos si es un prestamo de personal
            '*** Si es un prestamo de personal grabamos los gastos administrativos en la tabla ***
            If Val(codPrestamoPer) > 0 Then

                ' Builds the sale number by concatenating branch, machine and the sale number
                ' padded to 7 digits. Example: "1", "2" and "45" give "120000045".
                numVenta = nroSucursal + ipMaquina + numVenta.PadLeft(7, "0"c)
                ' The retention must use a period as its decimal separator, because it is parsed
                ' with the invariant culture.
                Dim importeRetencion As Decimal = Decimal.Parse(retencion, System.Globalization.CultureInfo.InvariantCulture)
                ' The tax part is one eleventh of the retention, rounded to canDecimales. Example:
                ' retention 1100 with 0 decimals gives IVA 100 and PRCIO 1000.
                Dim importeIva As Decimal = Math.Round(importeRetencion / 11, canDecimales)
                ' Both values are spliced into the SQL as numeric literals. Any comma produced by
                ' the current culture's formatting is therefore turned into a period.
                IVA = importeIva.ToString.Replace(",", ".")
                PRCIO = (importeRetencion - importeIva).ToString.Replace(",", ".")


                sql = ""
                ' Takes the client from the personal-loan header and the next CODVENTA as MAX+1.
                ' It then inserts the sale, with CODEGRESO pointing to this outflow, and one
                ' detail line whose LINEA is 1 for a new sale. Finally it advances the DETPC
                ' counter for this machine, branch and voucher type inside the same transaction.
                ' The detail's net price rounds the eleventh to 2 places rather than canDecimales.
                ' For a retention of 1000 it is 1000 − 90.91 = 909.09.
                sql = "DECLARE @CODIGO NUMERIC(18,0) " & _
                        "DECLARE @CODCLIENTE NUMERIC(25,0) " & _
                        "DECLARE @CODEMPRESA NUMERIC(9,0) " & _
                        "DECLARE @CODPRESTAMO NUMERIC(25,0) " & _
                        "SET @CODEMPRESA = " & codEmpresa & _
                        " SET @CODPRESTAMO = @CODPRESTAMOPER" & _
                        " SET @CODCLIENTE = (SELECT CODCLIENTE FROM PRESTAMOCABECERA WHERE CODEMPRESA = @CODEMPRESA AND CODPRESTAMO = @CODPRESTAMO) " & _
                        "SET @CODIGO = (SELECT ISNULL(MAX(CODVENTA), 0) + 1 FROM PRESTAMOVENTAS) " & _
                        "/*********** INSERTAMOS EN LA TABLA PRESTAMOVENTAS ***********/ " & _
                        "INSERT INTO PRESTAMOVENTAS(CODVENTA, CODMONEDA, CODCOMPROBANTE, CODCLIENTE, CODSUCURSAL, CODUSUARIO, CODEMPRESA, NUMVENTA, FECHAVENTA, PORCENTAJEDESCUENTO, TOTALEXENTA, TOTALGRAVADA, TOTALIVA, TOTALDESCUENTO, COTIZACION1, COTIZACION2, MODALIDADPAGO, FECGRA, ESTADO, TIPOVENTA, DIRENVIO, CODEGRESO) " & _
                    "VALUES(@CODIGO, " & codMoneda & ", @COMPROBANTE, @CODCLIENTE, " & CodSucursal & ", " & codUsuario & ", @CODEMPRESA, @NUMVENTA, @FECHAVENTA, 0, 0, " & PRCIO & ", " & IVA & ", 0, @COTIZACION1, @COTIZACION2, 0, GETDATE(), 0, 1, '', " & codigo & ") " & _
                    "/*********** INSERTAMOS EN LA TABLA PRESTAMOVENTASDETALLE ***********/ " & _
                    "INSERT INTO PRESTAMOVENTASDETALLE(CODCONCEPTO, CODVENTA, CANTIDADVENTA, PRECIOVENTABRUTO, PRECIOVENTANETO, IVA, [DESC], PORCENCOMI, LINEA) " & _
                    "VALUES( @CONCEPTOGASTO,  @CODIGO, 1, @RETENCION, " & (importeRetencion - Math.Round(Decimal.Divide(importeRetencion, 11), 2)).ToString.Replace(",", ".") & ", 10 , 0, 0, (SELECT ISNULL(MAX(LINEA), 0) + 1 FROM PRESTAMOVENTASDETALLE WHERE CODVENTA = @CODIGO)) " & _
                    "/*********** ACTUALIZAMOS EL ULTIMO NUMERO EN DETPC ***********/ " & _
                    "UPDATE DETPC SET ULTIMO = ULTIMO + 1 WHERE IP = @IPMAQUINA AND CODEMPRESA = @CODEMPRESA AND CODSUCURSAL = " & CodSucursal & " AND CODCOMPROBANTE = @COMPROBANTE"

                cmd.CommandText = sql
                ' The parameters were cleared after the cheque batch, so everything this batch
                ' uses is added again here.
                cmd.Parameters.AddWithValue("@CODPRESTAMOPER", ValorONulo(codPrestamoPer))
                cmd.Parameters.AddWithValue("@COMPROBANTE", comprobanteFactura)
                cmd.Parameters.AddWithValue("@NUMVENTA", numVenta)
                cmd.Parameters.AddWithValue("@FECHAVENTA", fechaEgreso)
                cmd.Parameters.AddWithValue("@COTIZACION1", cotizacion1)
                cmd.Parameters.AddWithValue("@COTIZACION2", cotizacion2)
                cmd.Parameters.AddWithValue("@CONCEPTOGASTO", conceptoGastoAdmin)
                cmd.Parameters.AddWithValue("@RETENCION", retencion)
                cmd.Parameters.AddWithValue("@IPMAQUINA", ipMaquina)
                cmd.ExecuteNonQuery()
                cmd.Parameters.Clear()
            End If

            'INSERTAMOS LAS AUDITORIAS
            auditoria.InsertarMovimiento("Egresos", funcion.Descripcion_Tabla("DESSUCURSAL", "SUCURSAL", "CODSUCURSAL", CodSucursal, codEmpresa), _
                                         "Concepto = " & funcion.Descripcion_Tabla("NUMCONCEPTO", "PRESTAMOCAJACONCEPTO", "CODCONCEPTO", codConcepto, codEmpresa), _
                                         numEgreso & " Asociación = " & funcion.Descripcion_Tabla("DESCRIPCION", "ASOCIACION", "CODASOCIACION", codAsociacion, codEmpresa) & _
                                         " Nº de Préstamo Aso. = " & numPrestamoAso & " Nº de Préstamo Pers. = " & numPrestamoPer, _
                                         funcion.Descripcion_Tabla("DESMONEDA", "MONEDA", "CODMONEDA", codMoneda, codEmpresa), cotizacion1, cotizacion2, fechaEgreso, fechaProceso, "", "Retención = " & retencion & " Importe = " & importe, dt.Rows.Count, 1, 0, 0, codUsuario, codEmpresa, cmd)

            myTrans.Commit()
            Return True
        Catch ex As Exception
            Try
                ' If the rollback itself throws while the transaction still has a connection, the
                ' method returns False without any message. Otherwise it falls through and shows
                ' the original exception.
                myTrans.Rollback("InsertarEgreso")
            Catch exRoll As Exception
                If Not myTrans.Connection Is Nothing Then
                    Return False
                End If
            End Try
            MsgBox(ex.ToString)
            Return False
        Finally
            ' The parameters are cleared even after a failure, so the shared command starts empty
            ' on the next call. The connection is always closed.
            cmd.Parameters.Clear()
            ser.Cerrar(sqlc)
        End Try
    End Function

    ''' <summary>
    ''' Updates only the date, concept, observation, association, user and FECGRA of an existing
    ''' outflow, plus the delivery date of one loan header. Amounts, linked cheques and any sale
    ''' created by Insertar are not touched. The remaining arguments feed the audit text.
    ''' </summary>
    Public Function Modificar(ByVal codigo As String, ByVal numEgreso As String, ByVal fechaEgreso As String, ByVal fechaProceso As String, ByVal codCaja As Long, ByVal codCajero As Long, ByVal codFormaCobro As Long, ByVal codMoneda As Long, ByVal cotizacion1 As String, ByVal cotizacion2 As String, ByVal codConcepto As Long, ByVal codAsociacion As String, ByVal codPrestamoAso As String, ByVal codPrestamoPer As String, ByVal importe As String, ByVal retencion As String, ByVal observacion As String, ByVal dt As DataTable, ByVal CodSucursal As Long, ByVal codUsuario As Long, ByVal codEmpresa As Long) As Boolean
        Dim prestamoAsociacion As String
        Dim prestamoSocio As String

        If codAsociacion = "0" Then
            codAsociacion = "NULL"
        End If

        If codPrestamoAso = "0" Then
            codPrestamoAso = "NULL"
        End If

        If codPrestamoPer = "0" Then
            codPrestamoPer = "NULL"
        End If

        ser.Abrir(sqlc)
        myTrans = sqlc.BeginTransaction(IsolationLevel.ReadCommitted, "ModificarEgreso")
        cmd.Connection = sqlc
        cmd.Transaction = myTrans

        Try
            sql = ""
            sql = " UPDATE PRESTAMOCAJAEGRESO SET  FECHAEGRESO = @FECHAEGRESO, CODCONCEPTO = " & codConcepto & ", OBSERVACION = @OBSERVACION, CODASOCIACION = @CODASOCIACION, CODUSUARIO = " & codUsuario & ", FECGRA = GETDATE() WHERE CODEGRESO = @CODEGRESO"

            ' Only one loan header is updated. The association loan wins when both are given.
            ' Unlike Insertar, GASTOSADMINISTRATIVOS is not changed.
            If codPrestamoAso <> "NULL" Then
                sql = sql & " UPDATE ASOCIACIONPRESTAMOCAB SET FECHAENTREGA =  @FECHAEGRESO" & _
                            " WHERE CODPRESTAMO =  @CODPRESTAMOASO  AND CODEMPRESA = " & codEmpresa & " "
            ElseIf codPrestamoPer <> "NULL" Then
                sql = sql & " UPDATE PRESTAMOCABECERA SET FECHAENTREGA =  @FECHAEGRESO" & _
                            " WHERE CODPRESTAMO =  @CODPRESTAMOPER  AND CODEMPRESA = " & codEmpresa & " "
            End If

            ' These lookups receive "NULL" when there is no loan, just as in Insertar.
            prestamoAsociacion = funcion.Descripcion_Tabla("NUMPRESTAMO", "ASOCIACIONPRESTAMOCAB", "CODPRESTAMO", codPrestamoAso, codEmpresa)
            prestamoSocio = funcion.Descripcion_Tabla("NUMPRESTAMO", "PRESTAMOCABECERA", "CODPRESTAMO", codPrestamoPer, codEmpresa)

            cmd.CommandText = sql
            cmd.Parameters.AddWithValue("@FECHAEGRESO", fechaEgreso)
            cmd.Parameters.AddWithValue("@OBSERVACION", observacion)
            cmd.Parameters.AddWithValue("@CODASOCIACION", ValorONulo(codAsociacion))
            ' The code arrives as a string and is compared with CODEGRESO by the server after
            ' implicit conversion.
            cmd.Parameters.AddWithValue("@CODEGRESO", codigo)
            cmd.Parameters.AddWithValue("@CODPRESTAMOASO", ValorONulo(codPrestamoAso))
            cmd.Parameters.AddWithValue("@CODPRESTAMOPER", ValorONulo(codPrestamoPer))
            cmd.ExecuteNonQuery()
            cmd.Parameters.Clear()


            'INSERTAMOS LA AUDITORIA
            auditoria.InsertarMovimiento("Egresos", funcion.Descripcion_Tabla("DESSUCURSAL", "SUCURSAL", "CODSUCURSAL", CodSucursal, codEmpresa), _
                                         "Concepto = " & funcion.Descripcion_Tabla("NUMCONCEPTO", "PRESTAMOCAJACONCEPTO", "CODCONCEPTO", codConcepto, codEmpresa), _
                                         numEgreso & " Asociación = " & funcion.Descripcion_Tabla("DESCRIPCION", "ASOCIACION", "CODASOCIACION", codAsociacion, codEmpresa) & _
                                         " Nº de Préstamo Aso. = " & prestamoAsociacion & " Nº de Préstamo Pers. = " & prestamoSocio, _
                                         funcion.Descripcion_Tabla("DESMONEDA", "MONEDA", "CODMONEDA", codMoneda, codEmpresa), cotizacion1, cotizacion2, fechaEgreso, fechaProceso, "", "Retención = " & retencion & "Importe = " & importe, dt.Rows.Count, 0, 1, 0, codUsuario, codEmpresa, cmd)

            myTrans.Commit()

            Return True
        Catch ex As Exception
            Try
                myTrans.Rollback("ModificarEgreso")
            Catch exRoll As Exception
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

    ''' <summary>
    ''' Marks the outflow and its cheque links as deleted (ELIMINADO = 1 with FECELI). It physically
    ''' deletes any sale and sale detail that Insertar created with this CODEGRESO, then writes the
    ''' audit entry, all in one transaction. The exit date stamped on the cheques is left unchanged.
    ''' </summary>
    Public Function Eliminar(ByVal codigo As Long, ByVal numEgreso As String, ByVal fechaEgreso As String, ByVal fechaProceso As String, ByVal codCaja As Long, ByVal codCajero As Long, ByVal codFormaCobro As Long, ByVal codMoneda As Long, ByVal cotizacion1 As String, ByVal cotizacion2 As String, ByVal codConcepto As Long, ByVal codAsociacion As String, ByVal codPrestamoAso As String, ByVal codPrestamoPer As String, ByVal importe As String, ByVal retencion As String, ByVal observacion As String, ByVal dt As DataTable, ByVal CodSucursal As Long, ByVal codUsuario As Long, ByVal codEmpresa As Long) As Boolean
        ser.Abrir(sqlc)

        myTrans = sqlc.BeginTransaction(IsolationLevel.ReadCommitted, "EliminarEgreso")
        cmd.Connection = sqlc
        cmd.Transaction = myTrans

        Try
            sql = " UPDATE PRESTAMOCAJAEGRESOCHEQUE SET ELIMINADO = 1, FECELI = GETDATE() WHERE CODEGRESO = " & codigo & " " & vbCrLf & _
                  " UPDATE PRESTAMOCAJAEGRESO SET ELIMINADO = 1, FECELI =  GETDATE() WHERE CODEGRESO  = " & codigo & " "
            cmd.CommandText = sql
            cmd.ExecuteNonQuery()

            '**** ELIMINAMOS LAS VENTAS RELACIONADAS
            sql = ""
            ' Detail rows are found through the sales that carry this CODEGRESO. They must go
            ' first, because once those sales are deleted the subquery would find nothing.
            sql = "DELETE FROM PRESTAMOVENTASDETALLE WHERE CODVENTA IN (SELECT CODVENTA FROM PRESTAMOVENTAS WHERE CODEGRESO = " & codigo & ")"
            cmd.CommandText = sql
            cmd.ExecuteNonQuery()

            sql = ""
            sql = "DELETE FROM PRESTAMOVENTAS WHERE CODEGRESO = " & codigo & ""
            cmd.CommandText = sql
            cmd.ExecuteNonQuery()

            'INSERTAMOS LA AUDITORIA
            auditoria.InsertarMovimiento("Egresos", funcion.Descripcion_Tabla("DESSUCURSAL", "SUCURSAL", "CODSUCURSAL", CodSucursal, codEmpresa), _
                                         "Concepto = " & funcion.Descripcion_Tabla("NUMCONCEPTO", "PRESTAMOCAJACONCEPTO", "CODCONCEPTO", codConcepto, codEmpresa), _
                                         numEgreso & " Asociación = " & funcion.Descripcion_Tabla("DESCRIPCION", "ASOCIACION", "CODASOCIACION", codAsociacion, codEmpresa) & _
                                         " Nº de Prestamo Aso. = " & funcion.Descripcion_Tabla("NUMPRESTAMO", "ASOCIACIONPRESTAMOCAB", "CODPRESTAMO", codPrestamoAso, codEmpresa) & _
                                         " Nº de Prestamo Pers. = " & funcion.Descripcion_Tabla("NUMPRESTAMO", "PRESTAMOCABECERA", "CODPRESTAMO", codPrestamoPer, codEmpresa), _
                                         funcion.Descripcion_Tabla("DESMONEDA", "MONEDA", "CODMONEDA", codMoneda, codEmpresa), cotizacion1, cotizacion2, fechaEgreso, fechaProceso, "", _
                                         "Retención = " & retencion & " Importe = " & importe, 0, 0, 0, 1, codUsuario, codEmpresa, cmd)


            myTrans.Commit()
            Return True
        Catch ex As Exception
            Try
                myTrans.Rollback("EliminarEgreso")
            Catch exRoll As Exception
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

    'Recorremos los codigos de egreso de la caja
    Public Function DsRecorrerCodigo(ByVal codCaja As Long, ByVal CodCajero As Long, ByVal usuNivel As Long, ByVal CodEmpresa As Long) As DataTable
        ' Lists the live codes of outflows that have a concept in one cash box. A user with
        ' usuNivel 1 sees every cashier's outflows; any other level sees only the given cashier's.
        ' Errors are swallowed, so a failure returns an empty or partial table with no message.
        dtCodigo.Rows.Clear()
        ser.Abrir(sqlc)
        sql = ""

        If usuNivel = 1 Then
            sql = "SELECT CODEGRESO FROM PRESTAMOCAJAEGRESO WHERE ELIMINADO = 0 AND CODCAJA = " & codCaja & " " & _
                  " AND CODCONCEPTO IS NOT NULL AND CODEMPRESA = " & CodEmpresa & "  "
        Else
            sql = "SELECT CODEGRESO FROM PRESTAMOCAJAEGRESO WHERE ELIMINADO = 0 AND CODCAJA = " & codCaja & " " & _
            " AND CODCAJERO = " & CodCajero & " AND CODCONCEPTO IS NOT NULL AND CODEMPRESA = " & CodEmpresa & " "
        End If


        Try
            cmd.Connection = sqlc
            cmd.CommandText = sql

            da = New SqlDataAdapter(cmd)
            da.Fill(dtCodigo)
        Catch ex As Exception

        Finally
            ser.Cerrar(sqlc)
        End Try

        Return dtCodigo
    End Function

    'Recorremos los datos para editar
    Public Function DsRecorrerDescripcion(ByVal codigo As Long) As DataTable
        ' Returns one row with everything needed to edit an outflow. Dates come back as dd/mm/yyyy
        ' text (style 103). Missing optional links come back as 0 or '', matching the "0"
        ' convention of the write methods. The inner joins drop the row if any required reference
        ' is missing. Deleted outflows are not filtered out.
        dtDescripcion.Rows.Clear()
        ser.Abrir(sqlc)
        sql = ""
        sql = " SELECT RTRIM(E.NUMEGRESO) AS NUMEGRESO, " & _
              " CONVERT(VARCHAR(10), E.FECHAEGRESO,103) AS FECHAEGRESO, " & _
              " CONVERT(VARCHAR(10), E.FECHAPROCESO,103) AS FECHAPROCESO, " & _
              " E.CODCAJA AS CODCAJA, RTRIM(C.NUMCAJA) AS NUMCAJA, " & _
              " RTRIM(C.DESCAJA) AS DESCAJA, " & _
              " E.CODCAJERO AS CODCAJERO, RTRIM(CJ.DNICAJERO) AS NUMCAJERO, " & _
              " RTRIM(CJ.DESCAJERO) AS DESCAJERO, " & _
              " E.CODSUCURSAL AS CODSUCURSAL, RTRIM(SU.NUMSUCURSAL) AS NUMSUCURSAL, " & _
              " RTRIM(SU.DESSUCURSAL) AS DESSUCURSAL, " & _
              " E.CODMONEDA AS CODMONEDA, RTRIM(M.NUMMONEDA) AS NUMMONEDA, " & _
              " RTRIM(M.DESMONEDA) AS DESMONEDA, " & _
              " E.COTIZACION1 AS COTIZACION1, E.COTIZACION2 AS COTIZACION2, " & _
              " E.CODCONCEPTO AS CODCONCEPTO, RTRIM(CO.NUMCONCEPTO) AS NUMCONCEPTO, " & _
              " RTRIM(CO.DESCONCEPTO) AS DESCONCEPTO, " & _
              " E.IMPORTE AS IMPORTE, " & _
              " E.RETENCION AS RETENCION, " & _
              " RTRIM(E.OBSERVACION) AS OBSERVACION, " & _
              " ISNULL(E.CODASOCIACION,0) AS CODASOCIACION, " & _
              " ISNULL(RTRIM(A.NUMASOCIACION),'') AS NUMASOCIACION, " & _
              " ISNULL(RTRIM(A.DESCRIPCION),'') AS DESCRIPCIONASO, " & _
              " ISNULL(E.CODPRESTAMOASO,0) AS CODPRESTAMOASO, " & _
              " ISNULL(CONVERT(VARCHAR(25),PA.NUMPRESTAMO),'') AS NUMPRESTAMOASO, " & _
              " ISNULL(CONVERT(VARCHAR(10),PA.FECHAENTREGA,103),'') AS FECHAPRESTAMOASO, " & _
              " ISNULL(RTRIM(PA.ORDENCOMPRANRO),'') AS ORDENCOMPRANRO, " & _
              " ISNULL(E.CODPRESTAMOPER,0) AS CODPRESTAMOPER, " & _
              " ISNULL(CONVERT(VARCHAR(25),PP.NUMPRESTAMO),'') AS NUMPRESTAMOPER, " & _
              " ISNULL(CONVERT(VARCHAR(10),PP.FECHAENTREGA,103),'') AS FECHAPRESTAMOPER, " & _
              " E.CODFORCOBRO AS CODFORCOBRO, RTRIM(TF.NUMFORCOBRO) AS NUMFORCOBRO, " & _
              " RTRIM(TF.DESFORCOBRO) AS DESFORCOBRO " & _
              " FROM PRESTAMOCAJAEGRESO E " & _
              " INNER JOIN PRESTAMOCAJA C ON E.CODCAJA =  C.CODCAJA " & _
              " INNER JOIN PRESTAMOCAJERO CJ ON E.CODCAJERO = CJ.CODCAJERO " & _
              " INNER JOIN MONEDA M ON E.CODMONEDA =  M.CODMONEDA " & _
              " INNER JOIN TIPOFORMACOBRO TF ON E.CODFORCOBRO = TF.CODFORCOBRO " & _
              " INNER JOIN SUCURSAL SU ON E.CODSUCURSAL = SU.CODSUCURSAL " & _
              " INNER JOIN PRESTAMOCAJACONCEPTO CO ON E.CODCONCEPTO = CO.CODCONCEPTO " & _
              " LEFT OUTER JOIN  ASOCIACIONPRESTAMOCAB PA ON E.CODPRESTAMOASO = PA.CODPRESTAMO " & _
              " LEFT OUTER JOIN ASOCIACION A ON E.CODASOCIACION = A.CODASOCIACION " & _
              " LEFT OUTER JOIN PRESTAMOCABECERA PP ON E.CODPRESTAMOPER = PP.CODPRESTAMO " & _
              " WHERE E.CODEGRESO =  " & codigo & " "

        Try
            cmd.Connection = sqlc
            cmd.CommandText = sql

            da = New SqlDataAdapter(cmd)
            da.Fill(dtDescripcion)
        Catch ex As Exception

        Finally
            ser.Cerrar(sqlc)
        End Try

        Return dtDescripcion

    End Function

    'CARGAR DATAGRID
    Public Function DsCajasAsignadas(ByVal codigo As Long) As DataTable
        ' Lists the cash boxes assigned to the cashier whose code is passed. Errors return an
        ' empty table silently.
        dt.Rows.Clear()
        ser.Abrir(sqlc)
        sql = ""
        sql = "SELECT PC.CODCAJA, RTRIM(C.NUMCAJA) AS NUMCAJA, RTRIM(C.DESCAJA) AS DESCAJA " & _
              "  FROM PRESTAMOCAJACAJERO PC " & _
              " INNER JOIN PRESTAMOCAJA C ON PC.CODCAJA  = C.CODCAJA " & _
              " WHERE PC.CODCAJERO = " & codigo & " "

        Try
            cmd.Connection = sqlc
            cmd.CommandText = sql

            da = New SqlDataAdapter(cmd)
            da.Fill(dt)
        Catch ex As Exception

        Finally
            ser.Cerrar(sqlc)
        End Try

        Return dt
    End Function

    'CARGAR LAS CAJAS SIN AGRUPAR POR MONEDA
    Public Function DsCajas(ByVal CodEmpresa As Long) As DataTable
        ' Lists every cash box of the company, without filtering on deletion or currency.
        dtCajas.Rows.Clear()
        ser.Abrir(sqlc)
        sql = ""
        sql = "SELECT C.CODCAJA AS CODCAJA, RTRIM(C.NUMCAJA) AS NUMCAJA, RTRIM(C.DESCAJA) AS DESCAJA " & _
              "  FROM PRESTAMOCAJA C " & _
              " WHERE C.CODEMPRESA = " & CodEmpresa & " "
        Try
            cmd.Connection = sqlc
            cmd.CommandText = sql

            da = New SqlDataAdapter(cmd)
            da.Fill(dtCajas)
        Catch ex As Exception

        Finally
            ser.Cerrar(sqlc)
        End Try

        Return dtCajas
    End Function

    'Saca el ultimo numero
    Public Function UltimoNumero(ByVal codEmpresa As Long) As String
        ' Converts NUMEGRESO to a number before taking the maximum, so "10" ranks above "9".
        ' Deleted rows count. It gives 0 when the company has no outflows or when the query fails.
        ' The Long result is converted to String on return.
        Dim ultimo As Long

        ser.Abrir(sqlc)
        sql = ""
        sql = "SELECT ISNULL(MAX(CONVERT(NUMERIC(25),NUMEGRESO)), 0) AS ULTIMO FROM PRESTAMOCAJAEGRESO WHERE CODEMPRESA = " & codEmpresa & ""
        Try
            cmd.Connection = sqlc
            cmd.CommandText = sql

            dr = cmd.ExecuteReader()
            Do While dr.Read()
                ultimo = dr("ULTIMO")
            Loop
        Catch ex As Exception

        Finally
            ' The reader is closed here even when ExecuteReader failed, so the connection can be
            ' closed cleanly.
            If dr IsNot Nothing Then dr.Close()
            ser.Cerrar(sqlc)
        End Try

        Return ultimo
    End Function

    'Recorremos los datos por cheque
    Public Function DsRecorrerDatosCheque(ByVal CodCheque As Long)
        ' Has no declared return type, so the caller receives the table as Object. Only a
        ' non-deleted cheque is returned, with its bank and its due date as dd/mm/yyyy text.
        ' Unlike most readers here, errors are shown to the user.
        dtDatosCheque.Rows.Clear()
        ser.Abrir(sqlc)
        sql = ""
        sql = " SELECT B.CODBANCO, RTRIM(B.NUMBANCO) AS NUMBANCO, RTRIM(B.DESBANCO) AS DESBANCO, " & _
              " CH.NUMCHEQUE, RTRIM(CH.LIBRADOR) AS LIBRADOR, " & _
              " CONVERT(VARCHAR, CH.FECHAVENCIMIENTO, 103) AS VENCIMIENTO, " & _
              " CH.IMPORTE AS IMPORTE " & _
              " FROM PRESTAMOCAJAINGCHEQUE CH INNER JOIN BANCO B ON CH.CODBANCO = B.CODBANCO " & _
              " WHERE CH.CODCHEQUE = " & CodCheque & " AND CH.ELIMINADO = 0"

        Try
            cmd.Connection = sqlc
            cmd.CommandText = sql

            da = New SqlDataAdapter(cmd)
            da.Fill(dtDatosCheque)
        Catch ex As Exception
            MsgBox(ex.ToString)
        Finally
            ser.Cerrar(sqlc)
        End Try

        Return dtDatosCheque

    End Function


    'Recorremos los cheques de determinado egreso
    Public Function DsRecorrerCheque(ByVal CodEgreso As Long)
        ' Lists the cheques linked to an outflow, excluding links marked deleted, so after
        ' Eliminar it returns no rows. Its CODCHEQUE column is the one Insertar reads from its dt
        ' argument. Like the previous reader it returns Object and shows errors.
        dtCheques.Rows.Clear()
        ser.Abrir(sqlc)
        sql = ""
        sql = " SELECT EG.CODCHEQUE, B.CODBANCO, RTRIM(B.NUMBANCO) AS NUMBANCO, RTRIM(B.DESBANCO) AS DESBANCO, " & _
              " CH.NUMCHEQUE, RTRIM(CH.LIBRADOR) AS LIBRADOR, " & _
              " CONVERT(VARCHAR, CH.FECHAVENCIMIENTO, 103) AS VENCIMIENTO, " & _
              " CH.IMPORTE AS IMPORTE " & _
              " FROM PRESTAMOCAJAEGRESOCHEQUE EG INNER JOIN PRESTAMOCAJAINGCHEQUE CH ON EG.CODCHEQUE = CH.CODCHEQUE " & _
              " INNER JOIN BANCO B ON CH.CODBANCO = B.CODBANCO " & _
              " WHERE EG.CODEGRESO = " & CodEgreso & " AND EG.ELIMINADO = 0"
        Try
            cmd.Connection = sqlc
            cmd.CommandText = sql

            da = New SqlDataAdapter(cmd)
            da.Fill(dtCheques)
        Catch ex As Exception

            MsgBox(ex.ToString)
        Finally
            ser.Cerrar(sqlc)
        End Try

        Return dtCheques

    End Function
End Class
