' Reads and writes cash-out records (PRESTAMOCAJAEGRESO) on SQL Server, along with related data:
' the cheques paid out with them, the loan headers whose delivery date they set, and the sale
' raised for a personal loan's retention. Every method opens the shared connection sqlc through
' ser, points the shared cmd at it and closes it in Finally, so calls on one instance must not
' overlap. Insertar, Modificar and Eliminar run their statements inside one transaction held in
' myTrans. Each of them writes an audit movement through auditoria with the same cmd before
' committing. The Ds* methods clear a DataTable held in a field, refill it and return that same
' object, so a caller's earlier reference sees the new rows.
Imports System.Data.SqlClient
Imports BD
Imports Funcion

Public Class CajaEgreso

    ''' <summary>
    ''' Only Descripcion_Tabla is used from funcion; its results are concatenated into the audit
    ''' text and, in Insertar and Modificar, into the loan numbers shown there.
    ''' </summary>
    Private funcion As New Funcion.Funcion
    ''' <summary>
    ''' auditoria gets one movement per Insertar, Modificar or Eliminar, and is handed cmd while the
    ''' transaction is still open.
    ''' </summary>
    Private auditoria As New SentAuditoria.Auditoria
    Private ser As New ABD
    ''' <summary>
    ''' sqlc, cmd and myTrans are one connection, command and transaction shared by every method;
    ''' each method rebinds cmd.Connection before using it.
    ''' </summary>
    Private sqlc As New SqlConnection
    Private cmd As New SqlCommand
    Private myTrans As SqlTransaction
    ''' <summary>
    ''' sql holds the statement text being built; each method resets or overwrites it before
    ''' building its own.
    ''' </summary>
    Private sql As String
    ''' <summary>
    ''' These named tables live as long as the instance; the Ds* methods clear and refill them
    ''' instead of creating new ones.
    ''' </summary>
    Private dtCodigo As New DataTable("CODIGO")             'Creamos el nombre de la DataTable
    Private dtDescripcion As New DataTable("DESCRIPCION")   'Creamos el nombre de la DataTable
    ''' <summary>
    ''' This field is filled only by DsCajasAsignadas; inside Insertar, Modificar and Eliminar the
    ''' parameter named dt hides it.
    ''' </summary>
    Private dt As New DataTable("RESULTADO")                'Creamos el nombre de la DataTable
    Private dtCajas As New DataTable("CAJAS")               'Creamos el nombre de la DataTable
    Private dtCheques As New DataTable("CHEQUES")           'Creamos el nombre de la DataTable
    Private dtDatosCheque As New DataTable("DATOSCHEQUE")   'Creamos el nombre de la DataTable
    ''' <summary>
    ''' dr and da are reused by whichever method last ran a reader or an adapter.
    ''' </summary>
    Private dr As SqlDataReader
    Private da As SqlDataAdapter

    ''' <summary>
    ''' Saves a new cash-out and returns True only after the commit; any exception rolls back and
    ''' returns False without showing it. Codes passed as "0" mean absent. dt must carry a CODCHEQUE
    ''' column, one row per cheque handed out. For a personal loan, retencion is parsed with the
    ''' invariant culture, so it must use a dot as decimal separator. numEgreso is only a starting
    ''' point: the stored number may be higher, and the return value does not say which was used.
    ''' </summary>
    Public Function Insertar(ByVal numEgreso As String, ByVal fechaEgreso As String, ByVal fechaProceso As String, ByVal codCaja As Long, _
                              ByVal codCajero As Long, ByVal codFormaCobro As Long, ByVal codMoneda As Long, ByVal cotizacion1 As String, _
                              ByVal cotizacion2 As String, ByVal codConcepto As Long, ByVal codAsociacion As String, ByVal codPrestamoAso As String, _
                              ByVal codPrestamoPer As String, ByVal importe As String, ByVal retencion As String, ByVal observacion As String, _
                              ByVal dt As DataTable, ByVal CodSucursal As Long, ByVal codUsuario As Long, ByVal codEmpresa As Long, _
                              ByVal conceptoGastoAdmin As String, ByVal comprobanteFactura As String, ByVal numVenta As String, _
                              ByVal nroSucursal As String, ByVal ipMaquina As String, ByVal canDecimales As Integer) As Boolean

        Dim numPrestamoAso As String
        Dim numPrestamoPer As String
        Dim codigoEgreso As String
        Dim i As Integer

        ' A "0" code becomes the marker "NULL", which the parameters below turn into DBNull so the
        ' column is stored empty.
        If codAsociacion = "0" Then
            codAsociacion = "NULL"
        End If
        If codPrestamoAso = "0" Then
            codPrestamoAso = "NULL"
        End If
        If codPrestamoPer = "0" Then
            codPrestamoPer = "NULL"
        End If

        ' These loan numbers are looked up before the transaction starts and serve only the audit
        ' text; when a loan is absent the marker "NULL" is passed as is, and an exception here
        ' reaches the caller.
        numPrestamoAso = funcion.Descripcion_Tabla("NUMPRESTAMO", "ASOCIACIONPRESTAMOCAB", "CODPRESTAMO", codPrestamoAso, codEmpresa)
        numPrestamoPer = funcion.Descripcion_Tabla("NUMPRESTAMO", "PRESTAMOCABECERA", "CODPRESTAMO", codPrestamoPer, codEmpresa)

        ' BeginTransaction needs an open connection, so Abrir must come first; the name given here
        ' is the one Rollback uses below.
        ser.Abrir(sqlc)
        myTrans = sqlc.BeginTransaction(IsolationLevel.ReadCommitted, "InsertarEgreso")     'Iniciamos la transaccion
        cmd.Connection = sqlc
        ' SqlClient refuses to execute a command on a connection with a pending local transaction
        ' unless the command is bound to it.
        cmd.Transaction = myTrans
        Try
            'INSERTAMOS EN LA TABLA EGRESOS
            sql = ""
            ' One batch picks the internal key and the visible number, inserts the row and returns
            ' the key. @CODIGO is MAX(CODEGRESO)+1 read with UPDLOCK and HOLDLOCK, which keep that
            ' range locked until the transaction ends, so a second Insertar running the same batch
            ' waits instead of reading the same maximum. The WHILE loop starts at the requested
            ' number and steps up while the company already has an egreso with it (@EXISTE is that
            ' row's CODEGRESO, or 0 when none): asking for 15 when 15 and 16 exist stores 17.
            sql = " DECLARE @CODIGO AS NUMERIC(25), @CONDICION INTEGER, @NUMEROEGRESO INTEGER, @NUMEGRESO INTEGER, @EXISTE NUMERIC(18) " & _
                  "SET @CODIGO = (SELECT ISNULL(MAX(CODEGRESO), 0) + 1 FROM PRESTAMOCAJAEGRESO WITH (UPDLOCK, HOLDLOCK)) SET  @CONDICION = 10 SET @NUMEGRESO =  @NUMEGRESOINICIAL " & _
                  "WHILE @CONDICION = 10 " & _
                  vbTab & "BEGIN " & _
                  vbTab & vbTab & "SELECT @EXISTE=ISNULL(MAX(CODEGRESO),0) FROM PRESTAMOCAJAEGRESO        " & _
                  "WHERE NUMEGRESO = @NUMEGRESO AND CODEMPRESA = " & codEmpresa & " " & _
                  vbTab & vbTab & "IF @EXISTE = 0 " & _
                  vbTab & vbTab & vbTab & "BEGIN " & _
                  vbTab & vbTab & vbTab & vbTab & "SET @NUMEROEGRESO = @NUMEGRESO " & _
                  vbTab & vbTab & vbTab & vbTab & "SET @CONDICION=20 " & _
                  vbTab & vbTab & vbTab & "END " & _
                  vbTab & vbTab & "ELSE " & _
                  vbTab & vbTab & vbTab & "BEGIN " & _
                  vbTab & vbTab & vbTab & vbTab & "SET @NUMEGRESO=@NUMEGRESO + 1 " & _
                  vbTab & vbTab & vbTab & "END " & _
                  vbTab & vbTab & "END " & _
                  "INSERT INTO PRESTAMOCAJAEGRESO(CODEGRESO, NUMEGRESO, FECHAEGRESO, FECHAPROCESO, CODCAJA, CODCAJERO, CODFORCOBRO, CODMONEDA, COTIZACION1, COTIZACION2, CODCONCEPTO, IMPORTE, RETENCION, OBSERVACION, CODASOCIACION, CODPRESTAMOASO, CODPRESTAMOPER, CODSUCURSAL, CODUSUARIO, CODEMPRESA, FECGRA, ELIMINADO) " & _
                  "VALUES(@CODIGO, @NUMEROEGRESO, @FECHAEGRESO, @FECHAPROCESO, " & codCaja & "," & codCajero & ", " & codFormaCobro & ", " & codMoneda & ", @COTIZACION1" & _
                  ", @COTIZACION2, " & codConcepto & ", @IMPORTE, @RETENCION, @OBSERVACION, @CODASOCIACION" & _
                  ", @CODPRESTAMOASO, @CODPRESTAMOPER, " & CodSucursal & ", " & codUsuario & ", " & codEmpresa & ", GETDATE(), 0) " & vbCrLf & _
                  " UPDATE ASOCIACIONPRESTAMOCAB SET FECHAENTREGA =  @FECHAEGRESO WHERE CODPRESTAMO =  @CODPRESTAMOASO  AND CODEMPRESA = " & codEmpresa & " " & vbCrLf & _
                  " UPDATE PRESTAMOCABECERA SET FECHAENTREGA =  @FECHAEGRESO,  GASTOSADMINISTRATIVOS = @RETENCION " & vbCrLf & _
                  "WHERE CODPRESTAMO =  @CODPRESTAMOPER  AND CODEMPRESA = " & codEmpresa & " " & vbCrLf & _
                  "SELECT @CODIGO AS CODIGO "
            ' The same batch sets FECHAENTREGA on the association loan. For the personal loan it
            ' sets FECHAENTREGA and sets GASTOSADMINISTRATIVOS to the retention. When a code
            ' parameter is DBNull, CODPRESTAMO = NULL matches nothing under SQL Server's default
            ' ANSI_NULLS, so those updates change no rows.
            cmd.CommandText = sql
            ' AddWithValue with a Nothing value counts as a parameter not supplied and the server
            ' rejects the batch, so an empty string is sent instead.
            cmd.Parameters.AddWithValue("@OBSERVACION", If(observacion, ""))
            ' String values are sent as nvarchar parameters and converted by the server, so date
            ' and amount strings must be in a form the server's language and date settings accept.
            cmd.Parameters.AddWithValue("@NUMEGRESOINICIAL", numEgreso)
            cmd.Parameters.AddWithValue("@FECHAEGRESO", fechaEgreso)
            cmd.Parameters.AddWithValue("@FECHAPROCESO", fechaProceso)
            cmd.Parameters.AddWithValue("@COTIZACION1", cotizacion1)
            cmd.Parameters.AddWithValue("@COTIZACION2", cotizacion2)
            cmd.Parameters.AddWithValue("@IMPORTE", importe)
            cmd.Parameters.AddWithValue("@RETENCION", retencion)
            ' CObj gives both branches of If the type Object, so it can return either DBNull or
            ' the code string.
            cmd.Parameters.AddWithValue("@CODASOCIACION", If(codAsociacion = "NULL", DBNull.Value, CObj(codAsociacion)))
            cmd.Parameters.AddWithValue("@CODPRESTAMOASO", If(codPrestamoAso = "NULL", DBNull.Value, CObj(codPrestamoAso)))
            cmd.Parameters.AddWithValue("@CODPRESTAMOPER", If(codPrestamoPer = "NULL", DBNull.Value, CObj(codPrestamoPer)))
            ' The batch's final SELECT returns the new CODEGRESO; it is kept as codigoEgreso and
            ' concatenated into the cheque and sale statements below.
            dr = cmd.ExecuteReader
            If dr.HasRows Then
                dr.Read()
                codigoEgreso = dr("CODIGO")
                dr.Close()
            End If
            ' Parameters are cleared between batches because @FECHAEGRESO and others are added
            ' again and would otherwise appear twice.
            cmd.Parameters.Clear()
            'ACTUALIZAMOS LOS DETALLES DEL EGRESO (TABLAS: PRESTAMOCAJAINGCHEQUE Y PRESTAMOCAJAEGRESOCHEQUE)
            sql = ""
            cmd.Parameters.AddWithValue("@FECHAEGRESO", fechaEgreso)
            ' Each cheque row adds a pair of statements to a single batch, with its own numbered
            ' parameter: two rows give @CODCHEQUE0 and @CODCHEQUE1 and four statements. The UPDATE
            ' stamps FECHASALIDA only where it is still NULL, so a cheque keeps the first exit
            ' date recorded for it.
            For i = 0 To dt.Rows.Count - 1
                'sql insert
                sql = sql & "INSERT INTO PRESTAMOCAJAEGRESOCHEQUE(CODEGRESO, CODCHEQUE, ELIMINADO)VALUES(" & codigoEgreso & ", @CODCHEQUE" & i & ",0 )" & vbCrLf
                'sql update
                sql = sql & "UPDATE PRESTAMOCAJAINGCHEQUE SET FECHASALIDA =  @FECHAEGRESO WHERE CODCHEQUE = @CODCHEQUE" & i & " AND FECHASALIDA IS NULL " & vbCrLf
                cmd.Parameters.AddWithValue("@CODCHEQUE" & i, dt.Rows(i)("CODCHEQUE"))
            Next
            'ejecutamos la sql en caso de que existan registros
            If sql <> "" Then
                cmd.CommandText = sql
                cmd.ExecuteNonQuery()
            End If
            cmd.Parameters.Clear()

            'INSERTAMOS EN LAS TABLAS DE VENTAS LA FACTURA (PRESTAMOVENTAS Y PRESTAMOVENTASDETALLE)
            If Val(codPrestamoPer) > 0 Then
                'numero de venta
                numVenta = nroSucursal & ipMaquina & numVenta.PadLeft(7, "0")

                ' This block runs only for a personal loan; Val of the "NULL" marker is 0, so an
                ' absent loan raises no sale. The sale number is nroSucursal, then ipMaquina, then
                ' numVenta padded with zeros to seven characters: "001", "02" and "45" give
                ' "001020000045". PadLeft never shortens a longer numVenta.
                Dim iva As Decimal
                Dim ivaStr As String
                'calculamos el iva
                iva = Math.Round(Decimal.Parse(retencion, System.Globalization.CultureInfo.InvariantCulture) / 11, canDecimales)
                ' The retention is taken as a gross amount including a 10% tax, so the tax is
                ' gross/11 rounded to canDecimales places and the net is gross minus tax: 110
                ' gives iva 10 and neto 100. Math.Round rounds halves to even, so 137.5 with no
                ' decimals gives 12.5, rounded to 12. ToString follows the current culture, and
                ' any comma is swapped for a dot because the values are pasted into the SQL text
                ' as numeric literals.
                ivaStr = iva.ToString.Replace(",", ".")
                'calculamos el neto
                Dim neto As String = (Decimal.Parse(retencion, System.Globalization.CultureInfo.InvariantCulture) - iva).ToString.Replace(",", ".")

                'sql insert venta
                sql = ""
                ' The client comes from the loan header, and CODVENTA is MAX+1 over all sales. The
                ' sale stores neto as TOTALGRAVADA and iva as TOTALIVA. It also stores CODEGRESO,
                ' which is how Eliminar finds it again. The detail line gets MAX(LINEA)+1 within
                ' the new sale, which is 1 because the sale was just created. The DETPC row for
                ' this machine, company, branch and comprobante has ULTIMO advanced by one.
                sql = "DECLARE @CODIGO NUMERIC(18,0) " & _
                        "DECLARE @CODCLIENTE NUMERIC(25,0) " & _
                        "DECLARE @CODEMPRESA NUMERIC(9,0) " & _
                        "DECLARE @CODPRESTAMO NUMERIC(25,0) " & _
                        "SET @CODEMPRESA = " & codEmpresa & " " & _
                        "SET @CODPRESTAMO = @PRESTAMOPER " & _
                        "SET @CODCLIENTE = (SELECT CODCLIENTE FROM PRESTAMOCABECERA WHERE CODEMPRESA = @CODEMPRESA AND CODPRESTAMO = @CODPRESTAMO) " & _
                        "SET @CODIGO = (SELECT ISNULL(MAX(CODVENTA), 0) + 1 FROM PRESTAMOVENTAS) " & _
                        "/*********** INSERTAMOS EN LA TABLA PRESTAMOVENTAS ***********/ " & _
                        "INSERT INTO PRESTAMOVENTAS(CODVENTA, CODMONEDA, CODCOMPROBANTE, CODCLIENTE, CODSUCURSAL, CODUSUARIO, " & _
                        "CODEMPRESA, NUMVENTA, FECHAVENTA, PORCENTAJEDESCUENTO, TOTALEXENTA, TOTALGRAVADA, TOTALIVA, TOTALDESCUENTO, " & _
                        "COTIZACION1, COTIZACION2, MODALIDADPAGO, FECGRA, ESTADO, TIPOVENTA, DIRENVIO, CODEGRESO) " & _
                        "VALUES(@CODIGO, " & codMoneda & ", @COMPROBANTE, @CODCLIENTE, " & CodSucursal & ", " & codUsuario & ", " & _
                        "@CODEMPRESA, @NUMVENTA, @FECHAEGRESO, 0, 0, " & neto & ", " & ivaStr & ", 0, @COTIZACION1, @COTIZACION2, 0, GETDATE(), 0, 1, '', " & codigoEgreso & ") " & _
                        "/*********** INSERTAMOS EN LA TABLA PRESTAMOVENTASDETALLE ***********/ " & _
                        "INSERT INTO PRESTAMOVENTASDETALLE(CODCONCEPTO, CODVENTA, CANTIDADVENTA, PRECIOVENTABRUTO, PRECIOVENTANETO, IVA, [DESC], PORCENCOMI, LINEA) " & _
                        "VALUES( @CONCEPTOGASTO,  @CODIGO, 1, @RETENCION, " & neto & ", 10 , 0, 0, (SELECT ISNULL(MAX(LINEA), 0) + 1 FROM PRESTAMOVENTASDETALLE WHERE CODVENTA = @CODIGO)) " & _
                        "/*********** ACTUALIZAMOS EL ULTIMO NUMERO EN DETPC ***********/ " & _
                        "UPDATE DETPC SET ULTIMO = ULTIMO + 1 WHERE IP = @IPMAQUINA AND CODEMPRESA = @CODEMPRESA " & _
                        "AND CODSUCURSAL = " & CodSucursal & " AND CODCOMPROBANTE = @COMPROBANTE"

                cmd.CommandText = sql
                ' @PRESTAMOPER carries the code as a string; the batch converts it to
                ' NUMERIC(25,0) through @CODPRESTAMO.
                cmd.Parameters.AddWithValue("@PRESTAMOPER", codPrestamoPer)
                cmd.Parameters.AddWithValue("@COMPROBANTE", comprobanteFactura)
                cmd.Parameters.AddWithValue("@NUMVENTA", numVenta)
                cmd.Parameters.AddWithValue("@FECHAEGRESO", fechaEgreso)
                cmd.Parameters.AddWithValue("@COTIZACION1", cotizacion1)
                cmd.Parameters.AddWithValue("@COTIZACION2", cotizacion2)
                cmd.Parameters.AddWithValue("@CONCEPTOGASTO", conceptoGastoAdmin)
                cmd.Parameters.AddWithValue("@RETENCION", retencion)
                cmd.Parameters.AddWithValue("@IPMAQUINA", ipMaquina)
                cmd.ExecuteNonQuery()
                cmd.Parameters.Clear()
            End If

            'MOVIMIENTO DE  INSERCION
            auditoria.InsertarMovimiento("Egresos", funcion.Descripcion_Tabla("DESSUCURSAL", "SUCURSAL", "CODSUCURSAL", CodSucursal, codEmpresa), _
            "Concepto = " & funcion.Descripcion_Tabla("NUMCONCEPTO", "PRESTAMOCAJACONCEPTO", "CODCONCEPTO", codConcepto, codEmpresa), _
            numEgreso & " Asociación = " & funcion.Descripcion_Tabla("DESCRIPCION", "ASOCIACION", "CODASOCIACION", codAsociacion, codEmpresa) & _
            " Nº de Préstamo Aso. = " & numPrestamoAso & " Nº de Préstamo Pers. = " & numPrestamoPer, _
            funcion.Descripcion_Tabla("DESMONEDA", "MONEDA", "CODMONEDA", codMoneda, codEmpresa), _
            cotizacion1, cotizacion2, fechaEgreso, fechaProceso, "", "Retención = " & retencion & " Importe = " & importe, dt.Rows.Count, _
            1, 0, 0, codUsuario, codEmpresa, cmd)

            ' The audit call just before receives cmd still bound to myTrans, and the commit
            ' follows it, so an exception there rolls everything back. Its flags 1, 0, 0 differ
            ' from those passed by Modificar (0, 1, 0) and Eliminar (0, 0, 1).
            myTrans.Commit()
            Return True
        Catch ex As Exception
            Try
                ' Rolling back with the name given to BeginTransaction undoes the whole
                ' transaction, not a savepoint. If the rollback itself throws, the method still
                ' returns False on either inner path.
                myTrans.Rollback("InsertarEgreso") ' Intentamos tirar para atras los cambios
            Catch ex2 As Exception
                'Manejamos la Excepcion en caso de que el Rollback falle
                ' Esto es administrador con la Conexion en vez de la Transaccion
                If myTrans.Connection IsNot Nothing Then
                    'Error no manejado: la transaccion no fue rechazada y la conexcion
                    ' no se encuentra en estado de rechazo (esto puede llegar a estar abierto y bloqueada la
                    ' tabla Test para evitar que futuras actualizaciones o inserciones puedan completarse.
                    Return False
                End If
            End Try
            Return False
        Finally
            ' Clearing here covers exception paths that left parameters on cmd; Cerrar runs
            ' whether or not the commit happened.
            cmd.Parameters.Clear()
            ser.Cerrar(sqlc)
        End Try
    End Function

    ''' <summary>
    ''' Updates the cash-out with key codigo and returns True after the commit. Only the date,
    ''' concept, observation, association, user and timestamp columns of PRESTAMOCAJAEGRESO are
    ''' rewritten. Number, cash box, amounts and the cheques in dt are left as they are, and dt is
    ''' used only for its row count in the audit. On failure it rolls back, shows the exception and
    ''' returns False; when the rollback also fails while the transaction still has a connection, it
    ''' returns False without the message.
    ''' </summary>
    Public Function Modificar(ByVal codigo As String, ByVal numEgreso As String, ByVal fechaEgreso As String, ByVal fechaProceso As String, _
                                       ByVal codCaja As Long, ByVal codCajero As Long, ByVal codFormaCobro As Long, ByVal codMoneda As Long, _
                                       ByVal cotizacion1 As String, ByVal cotizacion2 As String, ByVal codConcepto As Long, ByVal codAsociacion As String, _
                                       ByVal codPrestamoAso As String, ByVal codPrestamoPer As String, ByVal importe As String, ByVal retencion As String, _
                                       ByVal observacion As String, ByVal dt As DataTable, ByVal CodSucursal As Long, ByVal codUsuario As Long, _
                                       ByVal codEmpresa As Long) As Boolean

        Dim numPrestamoAso As String
        Dim numPrestamoPer As String

        ' This uses the same "0" to "NULL" marking as Insertar; here it also decides which loan
        ' header gets the new delivery date.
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
        myTrans = sqlc.BeginTransaction(IsolationLevel.ReadCommitted, "ModificarEgreso")    'iniciamos la transaccion
        cmd.Connection = sqlc
        cmd.Transaction = myTrans
        Try
            'ACTUALIZAMOS LA TABLA PRESTAMOCAJAEGRESO
            sql = ""
            sql = " UPDATE PRESTAMOCAJAEGRESO SET  FECHAEGRESO = @FECHAEGRESO, CODCONCEPTO = " & codConcepto & ", OBSERVACION = @OBSERVACION" & _
                  ", CODASOCIACION = @CODASOCIACION, CODUSUARIO = " & codUsuario & ", FECGRA = GETDATE() WHERE CODEGRESO = @CODEGRESO"

            ' Only one loan header is touched: an association loan wins over a personal one, and
            ' with neither the batch is just the egreso update. GASTOSADMINISTRATIVOS is not
            ' written here.
            If codPrestamoAso <> "NULL" Then
                sql = sql & " UPDATE ASOCIACIONPRESTAMOCAB SET FECHAENTREGA =  @FECHAEGRESO WHERE CODPRESTAMO =  @CODPRESTAMOASO" & _
                "  AND CODEMPRESA = " & codEmpresa & " "
            ElseIf codPrestamoPer <> "NULL" Then
                sql = sql & " UPDATE PRESTAMOCABECERA SET FECHAENTREGA =  @FECHAEGRESO WHERE CODPRESTAMO =  @CODPRESTAMOPER" & _
                "  AND CODEMPRESA = " & codEmpresa & " "
            End If

            ' These lookups run inside Try, so an exception in them is rolled back and reported
            ' like any other, whereas in Insertar it reaches the caller.
            numPrestamoAso = funcion.Descripcion_Tabla("NUMPRESTAMO", "ASOCIACIONPRESTAMOCAB", "CODPRESTAMO", codPrestamoAso, codEmpresa)
            numPrestamoPer = funcion.Descripcion_Tabla("NUMPRESTAMO", "PRESTAMOCABECERA", "CODPRESTAMO", codPrestamoPer, codEmpresa)

            cmd.CommandText = sql
            cmd.Parameters.AddWithValue("@OBSERVACION", If(observacion, ""))
            cmd.Parameters.AddWithValue("@FECHAEGRESO", fechaEgreso)
            cmd.Parameters.AddWithValue("@CODASOCIACION", If(codAsociacion = "NULL", DBNull.Value, CObj(codAsociacion)))
            ' The key is sent as the string codigo and converted by the server; an unknown key
            ' updates nothing and the method still returns True.
            cmd.Parameters.AddWithValue("@CODEGRESO", codigo)
            cmd.Parameters.AddWithValue("@CODPRESTAMOASO", If(codPrestamoAso = "NULL", DBNull.Value, CObj(codPrestamoAso)))
            cmd.Parameters.AddWithValue("@CODPRESTAMOPER", If(codPrestamoPer = "NULL", DBNull.Value, CObj(codPrestamoPer)))
            cmd.ExecuteNonQuery()
            cmd.Parameters.Clear()

            ''MOVIMIENTO DE  INSERCION
            auditoria.InsertarMovimiento("Egresos", funcion.Descripcion_Tabla("DESSUCURSAL", "SUCURSAL", "CODSUCURSAL", CodSucursal, codEmpresa), _
            "Concepto = " & funcion.Descripcion_Tabla("NUMCONCEPTO", "PRESTAMOCAJACONCEPTO", "CODCONCEPTO", codConcepto, codEmpresa), _
            numEgreso & " Asociación = " & funcion.Descripcion_Tabla("DESCRIPCION", "ASOCIACION", "CODASOCIACION", codAsociacion, codEmpresa) & _
            " Nº de Préstamo Aso. = " & numPrestamoAso & " Nº de Préstamo Pers. = " & numPrestamoPer, _
            funcion.Descripcion_Tabla("DESMONEDA", "MONEDA", "CODMONEDA", codMoneda, codEmpresa), _
            cotizacion1, cotizacion2, fechaEgreso, fechaProceso, "", "Retención = " & retencion & "Importe = " & importe, dt.Rows.Count, _
            0, 1, 0, codUsuario, codEmpresa, cmd)

            myTrans.Commit()
            Return True
        Catch ex As Exception
            Try
                myTrans.Rollback("ModificarEgreso") ' Intentamos tirar para atras los cambios
            Catch ex2 As Exception
                'Manejamos la Excepcion en caso de que el Rollback falle
                ' Esto es administrador con la Conexion en vez de la Transaccion
                If myTrans.Connection IsNot Nothing Then
                    'Error no manejado: la transaccion no fue rechazada y la conexcion
                    ' no se encuentra en estado de rechazo (esto puede llegar a estar abierto y bloqueada la
                    ' tabla Test para evitar que futuras actualizaciones o inserciones puedan completarse.
                    Return False
                End If
            End Try
            ' ex.ToString includes the exception type, message and stack trace.
            MsgBox(ex.ToString)
            Return False
        Finally
            cmd.Parameters.Clear()
            ser.Cerrar(sqlc)
        End Try
    End Function

    ''' <summary>
    ''' Marks a cash-out and its cheque links as deleted, removes the sale raised for it, records
    ''' the audit movement and commits, returning True. Apart from codigo, the parameters only feed
    ''' the audit text. The error path matches Modificar's: rollback, message box, False.
    ''' </summary>
    Public Function Eliminar(ByVal codigo As Long, ByVal numEgreso As String, ByVal fechaEgreso As String, ByVal fechaProceso As String, _
                                       ByVal codCaja As Long, ByVal codCajero As Long, ByVal codFormaCobro As Long, ByVal codMoneda As Long, _
                                       ByVal cotizacion1 As String, ByVal cotizacion2 As String, ByVal codConcepto As Long, ByVal codAsociacion As String, _
                                       ByVal codPrestamoAso As String, ByVal codPrestamoPer As String, ByVal importe As String, ByVal retencion As String, _
                                       ByVal observacion As String, ByVal dt As DataTable, ByVal CodSucursal As Long, ByVal codUsuario As Long, _
                                       ByVal codEmpresa As Long) As Boolean

        ser.Abrir(sqlc)
        myTrans = sqlc.BeginTransaction(IsolationLevel.ReadCommitted, "EliminarEgreso")     'Instanciamos la transaccion
        cmd.Connection = sqlc
        cmd.Transaction = myTrans
        Try
            'Eliminamos los detalles del egreso
            sql = " UPDATE PRESTAMOCAJAEGRESOCHEQUE SET ELIMINADO = 1, FECELI = GETDATE() WHERE CODEGRESO = " & codigo & " " & vbCrLf & _
                  " UPDATE PRESTAMOCAJAEGRESO SET ELIMINADO = 1, FECELI =  GETDATE() WHERE CODEGRESO  = " & codigo & " "
            ' The egreso and its cheque links are soft-deleted with ELIMINADO = 1 and a FECELI
            ' timestamp, so the rows remain. DsRecorrerCodigo and DsRecorrerCheque, which filter
            ' on ELIMINADO = 0, stop listing them.
            cmd.CommandText = sql
            cmd.ExecuteNonQuery()

            'Eliminamos la venta en detalle
            sql = ""
            ' Sale rows, by contrast, are deleted outright. The detail goes first because it is
            ' found through its PRESTAMOVENTAS header; deleting the header first would leave this
            ' subquery nothing to match. For a cash-out without a sale both deletes affect zero
            ' rows.
            sql = "DELETE FROM PRESTAMOVENTASDETALLE WHERE CODVENTA IN (SELECT CODVENTA FROM PRESTAMOVENTAS WHERE CODEGRESO = " & codigo & ")"
            cmd.CommandText = sql
            cmd.ExecuteNonQuery()

            'Eliminamos la venta
            sql = ""
            sql = "DELETE FROM PRESTAMOVENTAS WHERE CODEGRESO = " & codigo
            cmd.CommandText = sql
            cmd.ExecuteNonQuery()

            'MOVIMIENTO DE  INSERCION
            auditoria.InsertarMovimiento("Egresos", funcion.Descripcion_Tabla("DESSUCURSAL", "SUCURSAL", "CODSUCURSAL", CodSucursal, codEmpresa), _
            "Concepto = " & funcion.Descripcion_Tabla("NUMCONCEPTO", "PRESTAMOCAJACONCEPTO", "CODCONCEPTO", codConcepto, codEmpresa), _
            numEgreso & " Asociación = " & funcion.Descripcion_Tabla("DESCRIPCION", "ASOCIACION", "CODASOCIACION", codAsociacion, codEmpresa) & _
            " Nº de Prestamo Aso. = " & funcion.Descripcion_Tabla("NUMPRESTAMO", "ASOCIACIONPRESTAMOCAB", "CODPRESTAMO", codPrestamoAso, codEmpresa) & _
            " Nº de Prestamo Pers. = " & funcion.Descripcion_Tabla("NUMPRESTAMO", "PRESTAMOCABECERA", "CODPRESTAMO", codPrestamoPer, codEmpresa), _
            funcion.Descripcion_Tabla("DESMONEDA", "MONEDA", "CODMONEDA", codMoneda, codEmpresa), _
            cotizacion1, cotizacion2, fechaEgreso, fechaProceso, "", "Retención = " & retencion & " Importe = " & importe, 0, _
            0, 0, 1, codUsuario, codEmpresa, cmd)

            ' The audit text here looks loan numbers up from the raw codes, with no "0" to "NULL"
            ' marking, and passes 0 as the cheque count.
            myTrans.Commit()
            Return True
        Catch ex As Exception
            Try
                myTrans.Rollback("EliminarEgreso") ' Intentamos tirar para atras los cambios
            Catch ex2 As Exception
                'Manejamos la Excepcion en caso de que el Rollback falle
                ' Esto es administrador con la Conexion en vez de la Transaccion
                If myTrans.Connection IsNot Nothing Then
                    'Error no manejado: la transaccion no fue rechazada y la conexcion
                    ' no se encuentra en estado de rechazo (esto puede llegar a estar abierto y bloqueada la
                    ' tabla Test para evitar que futuras actualizaciones o inserciones puedan completarse.
                    Return False
                End If
            End Try
            MsgBox(ex.ToString)
            Return False
        Finally
            ser.Cerrar(sqlc)
        End Try

    End Function

    ''''''''''''''''''''''''''''''''''''''''''''''''''
    '   RUTINA QUE ME RECORRE EL DATA ADAPTER CODE   '
    ''''''''''''''''''''''''''''''''''''''''''''''''''
    Public Function DsRecorrerCodigo(ByVal codCaja As Long, ByVal CodCajero As Long, ByVal usuNivel As Long, ByVal CodEmpresa As Long) As DataTable

        ' Lists the CODEGRESO keys of egresos that are not deleted and have a concept, for one
        ' cash box and company, in whatever order the server returns them since there is no ORDER
        ' BY.
        dtCodigo.Rows.Clear()                                                               'Limpiamos la tabla 
        ser.Abrir(sqlc)                                                                     'Abrimos la conexion
        sql = ""                                                                            'establecemos el SQL
        ' Level 1 sees every egreso of the box; any other level also filters on CodCajero.
        If usuNivel = 1 Then        'el usuario ADMINISTRADOR trae todos los egresos pertenecientes a la caja elegida
            sql = "SELECT CODEGRESO FROM PRESTAMOCAJAEGRESO WHERE ELIMINADO = 0 AND CODCAJA = " & codCaja & _
            "  AND CODCONCEPTO IS NOT NULL AND CODEMPRESA = " & CodEmpresa & "  "
        Else                        'el usuario CAJERO solo puede ver los egresos de su caja asignada y la caja elegida
            sql = "SELECT CODEGRESO FROM PRESTAMOCAJAEGRESO WHERE ELIMINADO = 0 AND CODCAJA = " & codCaja & _
            "  AND CODCAJERO = " & CodCajero & " AND CODCONCEPTO IS NOT NULL AND CODEMPRESA = " & CodEmpresa & " "
        End If
        ' Any error here is swallowed: the table comes back empty or partly filled with no
        ' message, unlike the other readers, which show it.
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

    '''''''''''''''''''''''''''''''''''''''''''''''''''
    '   RUTINA QUE ME RECORRE EL DATA ADAPTER DECSC   '
    '''''''''''''''''''''''''''''''''''''''''''''''''''
    Public Function DsRecorrerDescripcion(ByVal codigo As Long) As DataTable
        ' Builds the full description of egreso codigo, with dates as dd/mm/yyyy text (style 103).
        ' The inner joins drop the row if the cash box, cashier, currency, collection form, branch
        ' or concept is missing. The left joins let association and loan data be absent, with
        ' ISNULL giving 0 for codes and '' for texts. That 0 matches the "0" that Insertar and
        ' Modificar read as absent. Deleted egresos are not filtered out here.
        dtDescripcion.Rows.Clear()
        ser.Abrir(sqlc) 'Abrimos la conexion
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
              " LEFT OUTER JOIN " & _
              " ASOCIACIONPRESTAMOCAB PA ON E.CODPRESTAMOASO = PA.CODPRESTAMO " & _
              " LEFT OUTER JOIN ASOCIACION A ON E.CODASOCIACION = A.CODASOCIACION " & _
              " LEFT OUTER JOIN PRESTAMOCABECERA PP ON E.CODPRESTAMOPER = PP.CODPRESTAMO " & _
              " WHERE E.CODEGRESO =  " & codigo & " "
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

    ' CAJAS QUE PUEDE UTILIZAR UN CAJERO
    Public Function DsCajasAsignadas(ByVal codigo As Long) As DataTable

        ' Cash boxes linked to cashier codigo through PRESTAMOCAJACAJERO; the rows go into the
        ' field dt, the RESULTADO table.
        dt.Rows.Clear()                                                                         'Limpiamos la tabla 
        ser.Abrir(sqlc)                                                                         'Abrimos la conexion
        sql = ""                                                                                'Establecemos el SQL
        sql = "SELECT PC.CODCAJA, RTRIM(C.NUMCAJA) AS NUMCAJA, RTRIM(C.DESCAJA) AS DESCAJA  " & _
             " FROM PRESTAMOCAJACAJERO PC " & _
             " INNER JOIN PRESTAMOCAJA C ON PC.CODCAJA  = C.CODCAJA " & _
             " WHERE PC.CODCAJERO = " & codigo & " "
        Try
            cmd.Connection = sqlc
            cmd.CommandText = sql
            da = New SqlDataAdapter(cmd)
            da.Fill(dt)
        Catch ex As Exception
            MsgBox(ex.ToString)
        Finally
            ser.Cerrar(sqlc)
        End Try
        Return dt
    End Function

    ' RECORREMOS EL DATAADAPTER PARA LA BUSQUEDA POR CODIGO
    Public Function DsCajas(ByVal CodEmpresa As Long) As DataTable

        ' Every cash box of the company, with no check of which cashier is assigned to it.
        dtCajas.Rows.Clear()                                                                         'Limpiamos la tabla 
        ser.Abrir(sqlc)                                                                         'Abrimos la conexion
        sql = ""                                                                                'Establecemos el SQL
        sql = "SELECT C.CODCAJA AS CODCAJA, RTRIM(C.NUMCAJA) AS NUMCAJA, RTRIM(C.DESCAJA) AS DESCAJA  " & _
             " FROM PRESTAMOCAJA C " & _
             " WHERE C.CODEMPRESA = " & CodEmpresa & " "
        Try
            cmd.Connection = sqlc
            cmd.CommandText = sql
            da = New SqlDataAdapter(cmd)
            da.Fill(dtCajas)
        Catch ex As Exception
            MsgBox(ex.ToString)
        Finally
            ser.Cerrar(sqlc)
        End Try
        Return dtCajas
    End Function

    ' TRAE EL ULTIMO NUMERO DE EGRESO
    Public Function UltimoNumero(ByVal codEmpresa As Long) As String

        ' Nothing assigned to a Long is 0, so 0 is returned when the query fails.
        Dim Ultimo As Long = Nothing
        ser.Abrir(sqlc)
        sql = ""
        ' NUMEGRESO is converted to a number before MAX so that 12 beats 7, whereas as text '7'
        ' sorts after '12'; ISNULL gives 0 for a company with no egresos, and a value that cannot
        ' be converted makes the query fail.
        sql = "SELECT ISNULL(MAX(CONVERT(NUMERIC(25),NUMEGRESO)), 0) AS ULTIMO FROM PRESTAMOCAJAEGRESO WHERE CODEMPRESA = " & codEmpresa & ""
        Try
            cmd.Connection = sqlc
            cmd.CommandText = sql
            dr = cmd.ExecuteReader
            While (dr.Read())
                Ultimo = dr("ULTIMO")
            End While
        Catch ex As Exception
            MsgBox(ex.ToString)
        Finally
            If dr IsNot Nothing Then dr.Close()
            ser.Cerrar(sqlc)
        End Try
        ' The Long is returned through an implicit conversion to String, so 12 comes back as "12".
        Return Ultimo
    End Function

    Public Function DsRecorrerDatosCheque(ByVal CodCheque As Long)
        ' Fetches bank and cheque details for one cheque that is not deleted, with the due date as
        ' dd/mm/yyyy. With no declared return type the function returns the DataTable typed as
        ' Object.
        dtDatosCheque.Rows.Clear()
        ser.Abrir(sqlc) 'Abrimos la conexion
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

    Public Function DsRecorrerCheque(ByVal CodEgreso As Long)
        ' Lists the cheques still linked to egreso CodEgreso with their bank data. It skips
        ' deleted links, but unlike DsRecorrerDatosCheque it does not check the cheque's own
        ' deleted flag. Its CODCHEQUE column is the one Insertar expects in the rows of its dt.
        dtCheques.Rows.Clear()
        ser.Abrir(sqlc) 'Abrimos la conexion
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
