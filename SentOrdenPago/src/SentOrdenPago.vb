' Stores and reads payment orders in SQL Server. Insertar writes the order together with a linked
' cash receipt (header, detail and payment-form rows) and a sale with its detail, all in one SQL
' batch. Eliminar and Modificar delete or update those records, and the DsRecorrer* methods and
' DecimalPredeterminada read data back for the screens. Each write method opens its own connection
' through BD.ABD, starts a named ReadCommitted transaction and runs its SQL on it. It then hands
' the same command to the audit recorder and commits, or rolls back and returns 0 or False on any
' exception. Connection, reader, adapter, transaction and SQL text live in class fields that every
' method overwrites.
Imports System.Data.SqlClient

Public Class SentOrdenPago
    ''' <summary>
    ''' Holds the SQL text of whichever method ran last; DsRecorrerDescripcion reads it back through
    ''' Me.sql to build its adapter.
    ''' </summary>
    Dim sql As String
    Dim sentFuncion As New Funcion.Funcion
    Dim auditoria As New SentAuditoria.Auditoria
    Dim cmd As SqlCommand
    Dim ds As DataSet
    ''' <summary>
    ''' Connection helper shared by DsRecorrerDescripcion, DecimalPredeterminada and
    ''' DsRecorrerOrdenPago; DecimalPredeterminada replaces it with a new instance on every call.
    ''' </summary>
    Dim ser As New BD.ABD
    ''' <summary>
    ''' Class-level reader reused by Insertar and DecimalPredeterminada, so it can still point to a
    ''' reader from an earlier call.
    ''' </summary>
    Dim dr As SqlDataReader
    Dim da As SqlDataAdapter
    Dim cnn As SqlConnection
    ''' <summary>
    ''' Transaction of the current write method; each write method assigns it before its Try block
    ''' and its Catch block rolls it back by name.
    ''' </summary>
    Dim myTrans As SqlClient.SqlTransaction
    Dim max As New Funcion.Funcion
    Dim strFecha As String
    ''' <summary>
    ''' Paraguayan Spanish culture, used to parse the current time in the write methods.
    ''' </summary>
    Dim formato As New System.Globalization.CultureInfo("es-PY", True)
    Dim fecha, b As Date
    Dim sqlc As SqlConnection
    Dim dtCodigo As DataTable
    ''' <summary>
    ''' Single table instance that DsRecorrerOrdenPago clears and refills, so a table returned
    ''' earlier changes on the next call.
    ''' </summary>
    Dim dtDescripcion As New DataTable

    ''' <summary>
    ''' Returns the last day of next month as a string built in day/month/year order, with no zero
    ''' padding; the function and the local are Object, so the calls below are late bound.
    ''' </summary>
    Public Function mes()

        '*****CALCULA EL ULTIMO DIAL DEL MES DEL AA-MMM-SS****
        Dim strDia As Object = Now
        ' AddMonths keeps the day within the target month's length, and only Year and Month are
        ' read afterwards, so running on the 31st still moves exactly one month ahead.
        strDia = strDia.AddMonths(1)
        ' Example: run in March, the month becomes April, DaysInMonth returns 30, and the result
        ' is "30/4/" followed by the four-digit year.
        strDia = System.DateTime.DaysInMonth(strDia.Year, strDia.Month) & "/" & strDia.Month & "/" & strDia.Year

        Return strDia
    End Function
    ''' <summary>
    ''' Creates a payment order numbered MAX(NROORDEN)+1 for the company and, in the same
    ''' transaction, a cash receipt and a sale for the commission, linked by CODINGRESO and
    ''' NROORDEN. Returns the new order number, or 0 if any step fails.
    ''' </summary>
    Public Function Insertar(ByVal Codigo_Usuario As Long, _
                                 ByVal Codigo_Sucursal As Long, _
                                 ByVal Codigo_Empresa As Long, _
                                 ByVal Codplanilla As Long, _
                                 ByVal Codigo_Proveedor As Long, _
                                 ByVal Codigo_Moneda As Long, _
                                 ByVal Cotizacion1 As String, _
                                 ByVal cotizacion2 As String, _
                                 ByVal Fecha_Compra As String, _
                                 ByVal Total_Compra As String, _
                                 ByVal CodCompras As String, _
                                 ByVal ConceptoOrden As String, _
                                 ByVal codCaja As Long, _
                                 ByVal codCajero As Long, _
                                 ByVal ip As String, _
                                 ByVal numventa As String, _
                                 ByVal totalcomision As String, _
                                 ByVal ultimo As String, _
                                 ByVal obs As String) As Long

        cnn = New SqlClient.SqlConnection
        Dim cn As New BD.ABD
        cnn = cn.Abrir
        Dim cmd As SqlCommand = cnn.CreateCommand


        ip = "002"
        ' Both constants are built into the SQL text: 6 is the CODCOMPROBANTE used for the
        ' receipt, the DETPC update and the sale, and 16 is the concept code of both detail rows.
        Dim formatoSalida As Integer = 6 'RECIBO DE INGRESO
        Dim codigoConcepto As Integer = 16
        b = DateTime.Parse(Now(), formato)
        strFecha = b
        ' The name given here is the one the Catch block passes to Rollback, so the two strings
        ' must stay equal.
        myTrans = cnn.BeginTransaction(System.Data.IsolationLevel.ReadCommitted, "OrdenPagoInsertar")
        cmd.Connection = cnn
        cmd.Transaction = myTrans
        Try
            If Val(CodCompras) = 0 Then
                CodCompras = "NULL"
            End If
            Dim estado As Long = 1

            'prestamoventas
            ' detalles

            sql = "SELECT MAX(NROORDEN) AS MAXORDEN FROM ORDENPAGO WHERE CodEmpresa = " & Codigo_Empresa & ""
            ' The number is read inside the transaction before the batch runs, because the same
            ' value is inserted into ORDENPAGO and into PRESTAMOVENTAS.NROORDEN.
            Dim maximo_codigo As Long
            cmd.CommandText = sql
            dr = cmd.ExecuteReader
            Try
                dr.Read()
                ' When the company has no orders, MAX returns NULL and adding 1 to DBNull throws.
                ' The empty Catch swallows that and leaves maximo_codigo at 0.
                maximo_codigo = dr.Item("MAXORDEN") + 1
            Catch
            Finally
                dr.Close()
                ' Turns the 0 from an empty table or a failed read into 1, so a company's first
                ' order is number 1.
                If maximo_codigo = 0 Then
                    maximo_codigo = 1
                End If
            End Try
            Total_Compra = Total_Compra
            ' Converts the Spanish-formatted amount to a dot-decimal string: "1.234,50" loses its
            ' thousands dots to give "1234,50", then the comma becomes a dot to give "1234.50".
            Total_Compra = Total_Compra.Replace(".", "")
            Total_Compra = Total_Compra.Replace(",", ".")

            totalcomision = totalcomision
            ' The commission amount gets the same conversion, because it feeds the IMPORTE of the
            ' receipt, the detail, the payment form and the sale.
            totalcomision = totalcomision.Replace(".", "")
            totalcomision = totalcomision.Replace(",", ".")

            sql = ""
            ' The server runs one batch in this order: insert the order, compute next keys by
            ' MAX+1 for the receipt header, detail and payment form, and probe NUMINGRESO upward
            ' until no non-deleted type-6 receipt for the company uses it. It then inserts the
            ' header with NUMINGRESO taken from @ULTIMO, stores @ULTIMO in DETPC, and inserts the
            ' receipt detail.
            sql = "INSERT INTO ORDENPAGO (NROORDEN, CodMoneda, CODPROVEEDOR, CodSucursal, FECORDEN, CONCEPTO, " & vbCrLf & _
            " IMPORTE, CodUsuario, CodEmpresa, FECGRA, COTIZACION1, COTIZACION2, ESTADO,CODPLANILLA) " & vbCrLf & _
            " VALUES (" & maximo_codigo & ", " & Codigo_Moneda & ", " & Codigo_Proveedor & ", " & _
            Codigo_Sucursal & ", " & vbCrLf & " @FECHA, @CONCEPTO, @IMPORTE, " & Codigo_Usuario & "," & Codigo_Empresa & "," & _
            " getdate (), @COTIZACION1, @COTIZACION2, " & estado & ", " & Codplanilla & ")" & vbCrLf & _
            "DECLARE @CODIGO AS NUMERIC(25), " & vbCrLf & _
            " @CODIGO2 AS NUMERIC(25), " & vbCrLf & _
            " @CODIGO3 AS NUMERIC(25), " & vbCrLf & _
            "@CONDICION INTEGER, " & vbCrLf & _
            "@NUMEROCOMPROBANTE INTEGER, " & vbCrLf & _
            "@NUMORDEN INTEGER, " & vbCrLf & _
            "@NROOPE INTEGER, " & vbCrLf & _
            "@EXISTE NUMERIC(18) " & vbCrLf & _
            "SET @NROOPE = (SELECT ISNULL(MAX(NROOPE), 0) + 1 FROM PRESTAMOCAJAINGRESOCAB)" & vbCrLf & _
            "SET @CODIGO = (SELECT ISNULL(MAX(CODINGRESO), 0) + 1 FROM PRESTAMOCAJAINGRESOCAB) " & vbCrLf & _
            "SET @CODIGO2 = (SELECT ISNULL(MAX(CODINGRESODET), 0) + 1 FROM PRESTAMOCAJAINGRESODET) " & vbCrLf & _
            "SET @CODIGO3 = (SELECT ISNULL(MAX(CODDETFORCOBRO), 0) + 1 FROM PRESTAMOCAJAINGFORCOB) " & vbCrLf & _
            "SET @CONDICION = 10 " & vbCrLf & _
            "SET @NUMORDEN = (SELECT ISNULL(MAX(NUMINGRESO), 0) + 1 FROM PRESTAMOCAJAINGRESOCAB) " & vbCrLf & _
            "WHILE @CONDICION = 10 " & vbCrLf & _
                vbTab & "BEGIN " & vbCrLf & _
                    vbTab & vbTab & "SELECT @EXISTE=ISNULL(MAX(CODINGRESO),0) FROM PRESTAMOCAJAINGRESOCAB " & vbCrLf & _
                   "       WHERE NUMINGRESO = @NUMORDEN " & vbCrLf & _
                   "       AND CODCOMPROBANTE = " & formatoSalida & " " & vbCrLf & _
                   "       AND CodEmpresa =  " & Codigo_Empresa & " AND ELIMINADO = 0 " & vbCrLf & _
                    vbTab & vbTab & "IF @EXISTE = 0 " & vbCrLf & _
                        vbTab & vbTab & vbTab & "BEGIN " & vbCrLf & _
                            vbTab & vbTab & vbTab & vbTab & "SET @NUMEROCOMPROBANTE = @NUMORDEN " & vbCrLf & _
                            vbTab & vbTab & vbTab & vbTab & "SET @CONDICION=20 " & vbCrLf & _
                        vbTab & vbTab & vbTab & "END " & vbCrLf & _
                    vbTab & vbTab & "ELSE " & vbCrLf & _
                        vbTab & vbTab & vbTab & "BEGIN " & vbCrLf & _
                            vbTab & vbTab & vbTab & vbTab & "SET @NUMORDEN=@NUMORDEN + 1 " & vbCrLf & _
                        vbTab & vbTab & vbTab & "END " & vbCrLf & _
                    vbTab & vbTab & "END " & vbCrLf & _
                "INSERT INTO PRESTAMOCAJAINGRESOCAB(CODINGRESO, CODCOMPROBANTE, NUMINGRESO, CODPROVEEDOR, CodSucursal, FECHAINGRESO, " & vbCrLf & _
                "FECHAPROCESO, CodMoneda, COTIZACION1, COTIZACION2,IMPORTE, VUELTOMI, " & vbCrLf & _
                "CODCAJERO, CODCAJA, CodUsuario, CodEmpresa, FECGRA, ELIMINADO,  NROOPE) " & vbCrLf & _
               "VALUES(@CODIGO, " & formatoSalida & ", @ULTIMO, " & Codigo_Proveedor & ", " & vbCrLf & _
               Codigo_Sucursal & ", @FECHA, @FECHA, " & Codigo_Moneda & ", " & vbCrLf & _
               "@COTIZACION1, @COTIZACION2, @TOTALCOMISION, 0, " & vbCrLf & _
               codCajero & ", " & codCaja & ", " & Codigo_Usuario & ", " & Codigo_Empresa & _
                ", GETDATE(), 0, " & vbCrLf & _
                " @NROOPE) " & vbCrLf & _
                "UPDATE DETPC SET ULTIMO =  @ULTIMO " & vbCrLf & _
                "WHERE IP = '" & ip & "' AND CodEmpresa = " & Codigo_Empresa & _
                    " " & vbCrLf & _
                    "AND CodSucursal = " & Codigo_Sucursal & " AND CODCOMPROBANTE = " & formatoSalida & " " & vbCrLf & _
                "INSERT INTO PRESTAMOCAJAINGRESODET(CODINGRESODET,CODINGRESO,CODCONCEPTO,IMPORTE,ELIMINADO, FECGRA,OBSERVACION) " & vbCrLf & _
                "VALUES (@CODIGO2, @CODIGO," & codigoConcepto & ", @TOTALCOMISION, 0, GETDATE(), @OBS) " & vbCrLf


            ' INSERTO EN VENTAS INGRESO
            sql = sql & _
            "INSERT INTO PRESTAMOCAJAINGFORCOB(CODINGRESO, CODDETFORCOBRO, " & vbCrLf & _
                "CODFORCOBRO, CodMoneda, COTIZACION1, COTIZACION2, IMPORTE, FECGRA, ELIMINADO)" & vbCrLf & _
                "VALUES(@CODIGO, @CODIGO3, 1, " & vbCrLf & Codigo_Moneda & ", @COTIZACION1, " & vbCrLf & _
                "@COTIZACION2, @TOTALCOMISION, GETDATE(), 0) " & vbCrLf & _
                "DECLARE @CODVENTA  NUMERIC(18) " & vbCrLf & _
                vbCrLf & _
                "SET @CODVENTA = (SELECT ISNULL(MAX(CODVENTA), 0) + 1 FROM PRESTAMOVENTAS) " & vbCrLf & _
                vbCrLf & _
                "INSERT INTO PRESTAMOVENTAS(CODVENTA, CodMoneda, CODCOMPROBANTE, CODPROVEEDOR, " & vbCrLf & _
                "CodSucursal, CodUsuario, CodEmpresa, NUMVENTA, FECHAVENTA, PORCENTAJEDESCUENTO, " & vbCrLf & _
                "TOTALEXENTA, TOTALGRAVADA, TOTALIVA, TOTALDESCUENTO, COTIZACION1, COTIZACION2, " & vbCrLf & _
                "MODALIDADPAGO, FECGRA, ESTADO, TIPOVENTA,CODINGRESO,NROORDEN) " & vbCrLf & _
                vbCrLf & _
                "VALUES(@CODVENTA, " & Codigo_Moneda & "," & formatoSalida & "," & Codigo_Proveedor & ", " & vbCrLf & vbCrLf & _
                " " & Codigo_Sucursal & ", " & Codigo_Usuario & ", " & Codigo_Empresa & ", @NUMVENTA, @FECHA, 0, " & vbCrLf & vbCrLf & _
                "@TOTALCOMISION, 0, 0, 0, @COTIZACION1, @COTIZACION2, " & vbCrLf & vbCrLf & _
                "0, GETDATE(), 0, 2, @CODIGO," & maximo_codigo & ") " & vbCrLf & vbCrLf & _
                " INSERT INTO PRESTAMOVENTASDETALLE(CODCONCEPTO, CODVENTA, CANTIDADVENTA, PRECIOVENTABRUTO, " & vbCrLf & vbCrLf & _
                "PRECIOVENTANETO, IVA, [DESC], PORCENCOMI, LINEA, OBSERVACION) " & vbCrLf & vbCrLf & _
                "VALUES(" & codigoConcepto & ", @CODVENTA, 1, @TOTALCOMISION, @TOTALCOMISION, 0 , 0, 0, 0, @OBS) " & vbCrLf

            ' The batch is one command text, so every statement in it shares the declared T-SQL
            ' variables and the parameters bound below.
            cmd.CommandText = sql
            ' If(x, "") sends an empty string instead of Nothing. AddWithValue binds each value as
            ' a string, and SQL Server converts it to the column type on insert.
            cmd.Parameters.AddWithValue("@FECHA", If(Fecha_Compra, ""))
            cmd.Parameters.AddWithValue("@CONCEPTO", If(ConceptoOrden, ""))
            cmd.Parameters.AddWithValue("@ULTIMO", If(ultimo, ""))
            cmd.Parameters.AddWithValue("@NUMVENTA", If(numventa, ""))
            cmd.Parameters.AddWithValue("@OBS", If(obs, ""))
            cmd.Parameters.AddWithValue("@IMPORTE", If(Total_Compra, ""))
            cmd.Parameters.AddWithValue("@COTIZACION1", If(Cotizacion1, ""))
            cmd.Parameters.AddWithValue("@COTIZACION2", If(cotizacion2, ""))
            cmd.Parameters.AddWithValue("@TOTALCOMISION", If(totalcomision, ""))

            cmd.ExecuteNonQuery()
            ' Parameters are cleared because the same command object is passed to the audit call
            ' next, and the order's parameters must not go with it.
            cmd.Parameters.Clear()
            ' The last three numeric flags are 1, 0, 0 here, 0, 1, 0 in Modificar and 0, 0, 1 in
            ' Eliminar. Descripcion_Tabla looks up the branch, supplier and currency descriptions
            ' passed into the audit record.
            auditoria.InsertarMovimiento("Orden de Pago", sentFuncion.Descripcion_Tabla("DESSUCURSAL", "SUCURSAL", "CodSucursal", Codigo_Sucursal, Codigo_Empresa), " Proveedor = " & sentFuncion.Descripcion_Tabla("+RTRIM(APELLIDO)", "PROVEEDOR", "CODPROVEEDOR", Codigo_Proveedor, Codigo_Empresa), maximo_codigo, sentFuncion.Descripcion_Tabla("DESMONEDA", "MONEDA", "CodMoneda", Codigo_Moneda, Codigo_Empresa), Cotizacion1, cotizacion2, Fecha_Compra, Fecha_Compra, ConceptoOrden, totalcomision, "", 1, 0, 0, Codigo_Usuario, Codigo_Empresa, cmd)

            ' The commit comes after the audit call, so an exception from auditing still reaches
            ' the Catch and rolls back the order and its linked rows.
            myTrans.Commit()
            Return maximo_codigo
        Catch ex As Exception
            ' Shows the full exception to the user, then tries to undo everything the batch did.
            MsgBox(ex.ToString)
            Try
                myTrans.Rollback("OrdenPagoInsertar")
            Catch ex2 As SqlException
                MsgBox(ex2.ToString)
                ' Both branches return 0, so a caller only sees 0 whether or not the rollback
                ' itself succeeded.
                If Not myTrans.Connection Is Nothing Then
                    Return 0
                End If
            End Try
            Return 0
        Finally
            ' Runs after every Return above, so the connection is closed on success and on
            ' failure.
            cnn.Close()
            cn.Cerrar(cnn)
        End Try
    End Function

    ''' <summary>
    ''' Deletes one payment order and the sale and receipt linked to it, using the CODVENTA and
    ''' CODINGRESO the caller already holds. Returns True on commit and False on any exception,
    ''' without showing a message.
    ''' </summary>
    Public Function Eliminar(ByVal valor_de_la_clave_primaria As Long, _
                             ByVal Codigo_Sucursal As Long, _
                             ByVal Codigo_Proveedor As Long, _
                             ByVal FechaOrden As String, _
                             ByVal Codigo_Moneda As Long, _
                             ByVal Cotizacion1 As String, _
                             ByVal Cotizacion2 As String, _
                             ByVal Total_Compra As String, _
                             ByVal Concepto As String, _
                             ByVal codigo_empresa As Long, _
                             ByVal codigo_Usuario As Long, _
                             ByVal Codventa As Long, _
                             ByVal CodIngreso As Long) As Boolean

        cnn = New SqlClient.SqlConnection
        Dim cn As New BD.ABD
        cnn = cn.Abrir
        Dim cmd As SqlCommand = cnn.CreateCommand
        b = DateTime.Parse(Now(), formato)
        strFecha = b
        myTrans = cnn.BeginTransaction(System.Data.IsolationLevel.ReadCommitted, "OrdenPagoEliminar")
        cmd.Connection = cnn
        cmd.Transaction = myTrans
        Try

            sql = ""
            ' Child rows go first: sale detail before sale, receipt detail before receipt header,
            ' and the order last. Each DELETE is appended with a trailing space so the statements
            ' stay separate in the single batch.
            sql = "DELETE FROM PRESTAMOVENTASDETALLE WHERE CODVENTA = " & Codventa & " "
            sql = sql & "DELETE FROM PRESTAMOVENTAS WHERE CODVENTA = " & Codventa & " "
            sql = sql & "DELETE FROM PRESTAMOCAJAINGRESODET WHERE CODINGRESO = " & CodIngreso & " "
            sql = sql & "DELETE FROM PRESTAMOCAJAINGRESOCAB WHERE CODINGRESO = " & CodIngreso & " "
            ' The order is matched by number and company together, because NROORDEN is numbered
            ' per company in Insertar.
            sql = sql & "DELETE FROM ORDENPAGO WHERE NROORDEN = " & valor_de_la_clave_primaria & " AND CODEMPRESA = " & codigo_empresa & " "

            cmd.CommandText = sql
            cmd.ExecuteNonQuery()
            ' Audit runs on the same command before the commit, so a failure here also rolls back
            ' the deletes.
            auditoria.InsertarMovimiento("Orden de Pago", sentFuncion.Descripcion_Tabla("DESSUCURSAL", "SUCURSAL", "CODSUCURSAL", Codigo_Sucursal, codigo_empresa), " Proveedor = " & sentFuncion.Descripcion_Tabla("RTRIM(NOMBRE)+' '+RTRIM(APELLIDO)", "PROVEEDOR", "CODPROVEEDOR", Codigo_Proveedor, codigo_empresa), valor_de_la_clave_primaria, sentFuncion.Descripcion_Tabla("DESMONEDA", "MONEDA", "CODMONEDA", Codigo_Moneda, codigo_empresa), Cotizacion1, Cotizacion2, FechaOrden, FechaOrden, Concepto, Total_Compra, "", 0, 0, 1, codigo_Usuario, codigo_empresa, cmd)
            myTrans.Commit()
            Return True
        Catch ex As Exception
            ' A failing rollback is caught only as SqlException; either path ends in returning
            ' False.
            Try
                myTrans.Rollback("OrdenPagoEliminar")
            Catch ex2 As SqlException
                If Not myTrans.Connection Is Nothing Then
                    Return False
                End If
            End Try
            Return False
        Finally
            cnn.Close()
            cn.Cerrar(cnn)
        End Try
    End Function

    ''' <summary>
    ''' Updates only the ORDENPAGO header of an existing order, leaving the linked receipt and sale
    ''' rows as they are. Returns True on commit, False on any exception.
    ''' </summary>
    Public Function Modificar(ByVal NroOrden As Long, _
                                ByVal Codigo_Usuario As Long, _
                                ByVal Codigo_Sucursal As Long, _
                                ByVal Codigo_Empresa As Long, _
                                ByVal Codigo_Proveedor As Long, _
                                ByVal Codigo_Moneda As Long, _
                                ByVal Cotizacion1 As String, _
                                ByVal cotizacion2 As String, _
                                ByVal Fecha_Compra As String, _
                                ByVal Total_Compra As String, _
                                ByVal CodCompras As String, _
                                ByVal ConceptoOrden As String) As Boolean
        cnn = New SqlClient.SqlConnection
        Dim cn As New BD.ABD
        cnn = cn.Abrir
        Dim cmd As SqlCommand = cnn.CreateCommand

        b = DateTime.Parse(Now(), formato)
        strFecha = b
        myTrans = cnn.BeginTransaction(System.Data.IsolationLevel.ReadCommitted, "OrdenPagoModificar")
        cmd.Connection = cnn
        cmd.Transaction = myTrans
        Try
            sql = ""
            ' Numeric keys are placed into the text, while the date, rates, amount and concept go
            ' through parameters.
            sql = "UPDATE ORDENPAGO SET CODSUCURSAL = " & Codigo_Sucursal & ", CODPROVEEDOR = " & Codigo_Proveedor & _
                    ",  FECORDEN = @FECHA, CODMONEDA = " & Codigo_Moneda & ", COTIZACION1 = @COTIZACION1" & _
                    ", COTIZACION2 = @COTIZACION2,  IMPORTE = @IMPORTE, CONCEPTO = @CONCEPTO, FECGRA = GETDATE() " & _
                    " WHERE NROORDEN = " & NroOrden & " AND CODEMPRESA = " & Codigo_Empresa & ""

            cmd.CommandText = sql
            cmd.Parameters.AddWithValue("@FECHA", If(Fecha_Compra, ""))
            cmd.Parameters.AddWithValue("@COTIZACION1", If(Cotizacion1, ""))
            cmd.Parameters.AddWithValue("@COTIZACION2", If(cotizacion2, ""))
            ' Total_Compra is bound as the caller passed it, without the separator conversion
            ' Insertar applies.
            cmd.Parameters.AddWithValue("@IMPORTE", If(Total_Compra, ""))
            cmd.Parameters.AddWithValue("@CONCEPTO", If(ConceptoOrden, ""))
            cmd.ExecuteNonQuery()
            cmd.Parameters.Clear()
            ' Parameters were cleared just before, so the audit call receives the command empty of
            ' the update's values.
            auditoria.InsertarMovimiento("Orden de Pago", sentFuncion.Descripcion_Tabla("DESSUCURSAL", "SUCURSAL", "CODSUCURSAL", Codigo_Sucursal, Codigo_Empresa), " Proveedor = " & sentFuncion.Descripcion_Tabla("RTRIM(NOMBRE)+' '+RTRIM(APELLIDO)", "PROVEEDOR", "CODPROVEEDOR", Codigo_Proveedor, Codigo_Empresa), NroOrden, sentFuncion.Descripcion_Tabla("DESMONEDA", "MONEDA", "CODMONEDA", Codigo_Moneda, Codigo_Empresa), Cotizacion1, cotizacion2, Fecha_Compra, Fecha_Compra, ConceptoOrden, Total_Compra, "", 0, 1, 0, Codigo_Usuario, Codigo_Empresa, cmd)
            myTrans.Commit()
            Return True
        Catch ex As Exception
            Try
                myTrans.Rollback("OrdenPagoModificar")
            Catch ex2 As SqlException
                If Not myTrans.Connection Is Nothing Then
                    Return False
                End If
            End Try
            Return False
        Finally
            cnn.Close()
            cn.Cerrar(cnn)
        End Try
    End Function

    ''' <summary>
    ''' Returns a DataSet whose single table lists every order number of the company, for record
    ''' navigation.
    ''' </summary>
    Public Function DsRecorrerCodigo(ByVal cod_empresa As Long) As DataSet
        cnn = New SqlClient.SqlConnection
        Dim cn As New BD.ABD
        cnn = cn.Abrir
        da = New SqlClient.SqlDataAdapter
        ' A second adapter replaces the one created on the line above, and it is bound to the open
        ' connection.
        da = New SqlClient.SqlDataAdapter("SELECT NROORDEN FROM ORDENPAGO WHERE CODEMPRESA = " & cod_empresa & "", cnn)
        ds = New DataSet
        Try
            ' If Fill throws, the Finally still closes the connection and the exception goes on to
            ' the caller.
            da.Fill(ds)
        Finally
            cnn.Close()
            cn.Cerrar(cnn)
        End Try
        Return ds
    End Function

    ''' <summary>
    ''' Loads one order with its currency, supplier, branch and planilla data plus invoice totals,
    ''' as a one-row table, or an empty one if nothing matches.
    ''' </summary>
    Public Function DsRecorrerDescripcion(ByVal codigo_de_busqueda As Long, ByVal codigo_empresa As Long) As DataSet
        cnn = New SqlClient.SqlConnection
        cnn = ser.Abrir
        da = New SqlClient.SqlDataAdapter
        sql = ""
        sql = "SELECT O.NROORDEN, RTRIM(M.CODMONEDA) AS CODMONEDA," & _
                "RTRIM(PLA.CODPLANILLA) AS CODPLANILLA," & _
                "RTRIM(PLA.NUMPLANILLA) AS NUMPLANILLA," & _
                " RTRIM(M.NUMMONEDA) AS NUMMONEDA, RTRIM(M.DESMONEDA) AS DESMONEDA, " & _
                "ISNULL(CODCOMPRA,0) AS CODCOMPRA, " & vbCrLf & _
                "RTRIM(P.CODPROVEEDOR) AS CODPROVEEDOR, RTRIM(P.NUMPROVEEDOR) AS NUMPROVEEDOR, RTRIM(P.APELLIDO) AS PROVEEDOR, ISNULL(O.ESTADO,0) AS ESTADO, " & vbCrLf & _
                 "RTRIM(S.CODSUCURSAL) AS CODSUCURSAL, RTRIM(S.NUMSUCURSAL) AS NUMSUCURSAL, RTRIM(S.DESSUCURSAL) AS DESSUCURSAL, O.COTIZACION1, O.COTIZACION2, " & vbCrLf & _
                 "CONVERT(VARCHAR(10), O.FECORDEN, 103)AS FECORDEN, RTRIM(O.CONCEPTO) AS CONCEPTO, O.IMPORTE AS IMPORTE, RTRIM(P.RUC) AS RUC," & vbCrLf & _
                 "ISNULL((SELECT MAX(PV.NUMVENTA) AS FACTURA FROM PRESTAMOVENTAS PV WHERE   PV.NROORDEN = O.NROORDEN GROUP BY PV.NROORDEN), 0) AS NROFACTURA," & vbCrLf & _
                 "ISNULL((SELECT SUM((TOTALEXENTA+TOTALGRAVADA+TOTALIVA)-TOTALDESCUENTO) AS MONTOFACTURA FROM PRESTAMOVENTAS PV WHERE   PV.NROORDEN = O.NROORDEN GROUP BY PV.NROORDEN), 0) AS MONTOFACTURA,  " & vbCrLf & _
                 "ISNULL((SELECT MAX(OBSERVACION) AS OBS FROM PRESTAMOVENTASDETALLE P , PRESTAMOVENTAS  PV WHERE PV.CODVENTA=P.CODVENTA AND  PV.NROORDEN = O.NROORDEN  GROUP BY PV.NROORDEN), '') AS DESFACTURA,  " & vbCrLf & _
                 "/*ISNULL((SELECT RTRIM(C.CODCOMPROBANTE) FROM  COMPRAS C WHERE  C.CODCOMPRA = O.CODCOMPRA),0) AS CODCOMPROBANTE, " & vbCrLf & _
                 "--ISNULL((SELECT RTRIM(T.NUMTIPOCOMPRO) FROM TIPOCOMPROBANTE T, COMPRAS C WHERE T.CODCOMPROBANTE = C.CODCOMPROBANTE AND C.CODCOMPRA = O.CODCOMPRA),'') AS NUMCOMPROBANTE,  " & vbCrLf & _
                 "--ISNULL((SELECT RTRIM(T.DESCOMPROBANTE) FROM TIPOCOMPROBANTE T, COMPRAS C WHERE T.CODCOMPROBANTE = C.CODCOMPROBANTE AND C.CODCOMPRA = O.CODCOMPRA),'') AS DESCOMPROBANTE, " & vbCrLf & _
                 "--ISNULL((SELECT RTRIM(C.NUMCOMPRA) FROM COMPRAS C WHERE C.CODCOMPRA = O.CODCOMPRA),'') AS NUMEROCOMPRA," & vbCrLf & _
                 "--ISNULL((SELECT CONVERT(VARCHAR(10),MAX(C.FECHACOMPRA),103) AS FECHACOMPRA FROM COMPRAS C WHERE C.CODCOMPRA = O.CODCOMPRA),'') AS FECHACOMPRA */" & vbCrLf & _
                 "ISNULL((SELECT RTRIM(C.CODCOMPROBANTE) FROM  PLANILLA C WHERE  C.CODPLANILLA = O.CODPLANILLA),0) AS CODCOMPROBANTE, " & vbCrLf & _
                 "ISNULL((SELECT RTRIM(T.NUMTIPOCOMPRO) FROM TIPOCOMPROBANTE T, PLANILLA C WHERE T.CODCOMPROBANTE = C.CODCOMPROBANTE AND C.CODPLANILLA = O.CODPLANILLA),'') AS NUMCOMPROBANTE,  " & vbCrLf & _
                 "ISNULL((SELECT RTRIM(T.DESCOMPROBANTE) FROM TIPOCOMPROBANTE T, PLANILLA PLA WHERE T.CODCOMPROBANTE = PLA.CODCOMPROBANTE AND PLA.CODPLANILLA = O.CODPLANILLA),'') AS DESCOMPROBANTE, " & vbCrLf & _
                 "ISNULL((SELECT RTRIM(C.NUMPLANILLA) FROM PLANILLA C WHERE C.CODPLANILLA = O.CODPLANILLA),'') AS NUMEROCOMPRA," & vbCrLf & _
                 "ISNULL((SELECT CONVERT(VARCHAR(10),MAX(C.FECHAPLANILLA),103) AS FECHACOMPRA FROM PLANILLA C WHERE C.CODPLANILLA = O.CODPLANILLA),'') AS FECHACOMPRA " & vbCrLf & _
                "FROM ORDENPAGO O, MONEDA M, PROVEEDOR P, SUCURSAL S, PLANILLA PLA " & vbCrLf & _
                "WHERE O.CODMONEDA = M.CODMONEDA AND O.CODPROVEEDOR = P.CODPROVEEDOR AND O.CODPLANILLA=PLA.CODPLANILLA AND S.CODSUCURSAL = O.CODSUCURSAL AND O.NROORDEN = " & codigo_de_busqueda & " " & vbCrLf & _
                "AND O.CODEMPRESA = " & codigo_empresa & " "

        ' Reads the query text back from the sql field that was just assigned.
        da = New SqlClient.SqlDataAdapter(Me.sql, cnn)
        ds = New DataSet
        Try
            da.Fill(ds)
        Finally
            cnn.Close()
            ' Uses the shared ser helper to release the connection it opened.
            ser.Cerrar(cnn)
        End Try
        Return ds
    End Function

    'decimales
    Public Function DecimalPredeterminada(ByVal Codigo_Empresa As Long) As Boolean
        ' Returns whether the company's currency with PRIORIDAD 1 uses decimals. Reassigning ser
        ' here also changes the helper the other read methods use.
        ser = New BD.ABD
        cnn = ser.Abrir
        sql = ""
        ' With more than one matching currency, only the first row the reader returns is checked.
        sql = "SELECT DECIMALES AS DECIMALES FROM MONEDA WHERE PRIORIDAD = 1 AND CODEMPRESA = " & Codigo_Empresa & ""
        Try
            cmd = New SqlClient.SqlCommand(sql, cnn)
            dr = cmd.ExecuteReader
            dr.Read()
            ' Any nonzero DECIMALES gives True and exactly 0 gives False; the comparison converts
            ' the late-bound database value.
            If dr.Item("DECIMALES") = 0 Then
                Return False
            Else
                Return True
            End If
        Catch ex As Exception
            ' When no row matches, Item throws after Read returns False. The message is shown and
            ' the function ends without a Return, so VB returns its default, False.
            MsgBox(ex.ToString)
        Finally
            ' dr is a class field; if ExecuteReader itself failed, this closes whatever reader
            ' was left in it from an earlier call, if there was one.
            If Not dr Is Nothing Then dr.Close()
            cnn.Close()
            ser.Cerrar(cnn)
        End Try
    End Function

    ''' <summary>
    ''' Loads a planilla by CODPLANILLA with its branch, voucher type, currency and supplier
    ''' descriptions, and returns the shared table.
    ''' </summary>
    Public Function DsRecorrerOrdenPago(ByVal codigo As Long) As DataTable
        ' Only rows are cleared, so the columns from an earlier Fill stay and the next Fill adds
        ' rows into them.
        dtDescripcion.Rows.Clear()
        cnn = New SqlClient.SqlConnection
        cnn = ser.Abrir
        sql = ""
        ' The join is an inner comma-join, so a planilla missing any of the branch, voucher type,
        ' currency or supplier rows yields an empty table.
        sql = "SELECT P.CODSUCURSAL AS CODSUCURSAL,PV.NUMPROVEEDOR AS NUMPROVEEDOR,P.CODCOMPROBANTE AS CODCOMPROBANTE, RTRIM(P.NUMPLANILLA) AS NUMPLANILLA,PV.CODPROVEEDOR,PV.APELLIDO AS PROVEEDOR, " & _
            "CONVERT(VARCHAR(10),P.FECHAPLANILLA,103) AS FECHAPLANILLA, P.TOTALFACTURAS AS TOTALFACTURAS, P.TOTALCOMISION AS TOTALCOMISION, P.TOTALPLANILLA AS TOTALPLANILLA, P.CODMONEDA AS CODMONEDA," & _
            "M.NUMMONEDA, P.COTIZACION1 AS COTIZACION1, P.COTIZACION2 AS COTIZACION2, RTRIM(S.NUMSUCURSAL) AS NUMSUCURSAL, RTRIM(S.DESSUCURSAL) AS DESSUCURSAL, RTRIM(TC.NUMTIPOCOMPRO) AS NUMTIPOCOMPRO, RTRIM(TC.DESCOMPROBANTE) AS DESCOMPROBANTE, " & " " & _
            "RTRIM(M.NUMMONEDA) AS NUMMONEDA, RTRIM(M.DESMONEDA) AS DESMONEDA " & _
            "FROM PLANILLA P,  SUCURSAL S, TIPOCOMPROBANTE TC, MONEDA M, PROVEEDOR PV " & _
            "WHERE " & _
            "P.CODSUCURSAL = S.CODSUCURSAL AND P.CODCOMPROBANTE = TC.CODCOMPROBANTE " & _
            "AND P.CODMONEDA = M.CODMONEDA AND P.CODPROVEEDOR=PV.CODPROVEEDOR" & _
            " " & _
            "AND P.CODPLANILLA =  " & codigo & " "
        Try
            cmd = New SqlClient.SqlCommand(sql, cnn)
            da = New SqlClient.SqlDataAdapter(cmd)
            ' Exceptions are swallowed, so on failure the caller receives the table already
            ' emptied above.
            da.Fill(dtDescripcion)
        Catch ex As Exception

        Finally
            cnn.Close()
            ser.Cerrar(cnn)
        End Try
        ' Always the same instance, the dtDescripcion field.
        Return dtDescripcion
    End Function

End Class
