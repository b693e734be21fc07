' Records orders as used against SQL Server and keeps the related purchase, payable installments
' and emitted-order flag in step. Insertar builds one multi-statement batch that writes the
' used-order header, a COMPRAS row, and one ORDENUTILIZADADET and one FACTURAPAGAR row per
' installment, then sets UTILIZO on ORDENEMITIDA. Eliminar deletes the same rows and clears the
' flag, while Modificar and ModificarComision change only the header. Every method reuses one
' SqlCommand, connection and transaction held in fields, opening through ser.Abrir and closing
' through ser.Cerrar in Finally, so one instance must not run two calls at once. The read methods
' return instance DataTables that the next call clears and refills.
Imports BD
Imports System.Data.SqlClient
Imports System.Data.DataTable

Public Class OrdenUtilizada

    Dim funcionBase As New Funcion.Funcion
    Dim sentFuncion As New Funcion.Funcion
    ''' <summary>
    ''' Receives the shared command while its transaction is still open, just before Commit, in
    ''' Insertar, Modificar and Eliminar.
    ''' </summary>
    Dim auditoria As New SentAuditoria.Auditoria
    Dim ser As New ABD

    ''' <summary>
    ''' Shared by every method. Parameters are cleared before and after each use so names from an
    ''' earlier call do not linger on the next statement.
    ''' </summary>
    Private cmd As New SqlCommand
    Private sqlc As New SqlConnection
    ''' <summary>
    ''' Replaced by each write method. The name given to BeginTransaction is the one passed to
    ''' Rollback in the same method.
    ''' </summary>
    Private myTrans As SqlTransaction
    Dim sql As String
    ''' <summary>
    ''' Both tables are returned by reference and emptied with Rows.Clear at the start of the next
    ''' fill, so a caller that keeps a returned table sees it change.
    ''' </summary>
    Dim dtCodigo As New DataTable("CODIGO")
    Dim dtDescripcion As New DataTable("DESCRIPCION")
    Private dr As SqlDataReader
    Private da As SqlDataAdapter

    Public Function Insertar(ByVal codigo As String, ByVal codsocio As Long, ByVal fechaEmision As String, _
        ByVal CodNegocio As String, ByVal Importe As String, ByVal Validez As String, ByVal cantCuota As String, _
        ByVal fechautilizado As String, ByVal Importeutilizado As String, ByVal Comision As String, _
        ByVal codUsuario As Long, ByVal codEmpresa As Long, ByVal timbrado As String) As Boolean

        Dim tipo As String
        Dim i As Integer
        Dim CuotaVal As String
        Dim a As String
        Dim RestoVal As String
        Dim VarControl As String
        Dim Vigente As Date

        ' Vigente is the first installment's due date. This conversion runs before the Try, so a
        ' Validez that CDate cannot read throws to the caller instead of returning False.
        Vigente = CDate(Validez)

        ' Val("NULL") is 0, so a zero commission is bound as DBNull at @COMISION and stored as
        ' NULL in PORCENTAJECOMISION.
        If Val(Comision) = 0 Then
            Comision = "NULL"
        End If

        ser.Abrir(sqlc)

        ' Every statement of the batch runs under this one transaction, so a failure in any
        ' installment also undoes the header and the purchase.
        myTrans = sqlc.BeginTransaction(IsolationLevel.ReadUncommitted, "InsertarOrdenUtilizada")

        cmd.Connection = sqlc
        cmd.Transaction = myTrans

        Try

            sql = ""

            sql = sql & " DECLARE @CODIGO AS NUMERIC(18) " & vbCrLf
            sql = sql & " DECLARE @CODIGO1 AS NUMERIC(18) " & vbCrLf

            sql = sql & " SET @CODIGO = (SELECT ISNULL(MAX(NROORDEN), 0) + 1 FROM ORDENUTILIZADA) " & vbCrLf
            ' UPDLOCK and HOLDLOCK keep the range read for MAX(CODCOMPRA) locked until the
            ' transaction ends. @CODIGO1 becomes CODCOMPRA and NUMCOMPRA of the purchase and
            ' CODCOMPRA of each payable, which is how Eliminar later finds them. With a current
            ' maximum of 41, every one of these rows gets 42.
            sql = sql & " SET @CODIGO1 = (SELECT ISNULL(MAX(CODCOMPRA), 0) + 1 FROM COMPRAS WITH (UPDLOCK, HOLDLOCK)) " & vbCrLf


            ' The header row starts with UTILIZO, ELIMINADO and MARCA at 0. Client, user and
            ' company are Long values concatenated into the text.
            sql = sql & " INSERT INTO ORDENUTILIZADA(CODCLIENTE, NROORDEN, FECHAUTILIZAR, FECHAVENCIMIENTO, CODPROVEEDOR, IMPORTE, " & vbCrLf
            sql = sql & " UTILIZO, CANTCUOTA, ELIMINADO, CODUSUARIO, CODEMPRESA, FECGRA, IMPORTEUTILIZADO,PORCENTAJECOMISION, MARCA) " & vbCrLf
            sql = sql & " VALUES(" & codsocio & ", @NROORDEN, @FECHAUTILIZADO, @VALIDEZ, @CODNEGOCIO, " & vbCrLf
            sql = sql & " @IMPORTE, 0, @CANTCUOTA , 0 , " & codUsuario & ", " & vbCrLf
            sql = sql & " " & codEmpresa & ", GETDATE(), @IMPORTEUTILIZADO, @COMISION , 0)" & vbCrLf


            '******************* insertar compras *******
            sql = sql & " INSERT INTO COMPRAS(NROORDENCOMPRA, CODCOMPRA, CODMONEDA, CODUSUARIO, CODEMPRESA, CODSUCURSAL, " & vbCrLf
            ' The purchase books the whole used amount as TOTALEXENTA and TOTALCOMPRA, with zero
            ' taxable total, tax and discount. It is dated FECHAUTILIZADO and carries the caller's
            ' timbrado in NROTIMBRADO.
            sql = sql & " CODPROVEEDOR, CODCOMPROBANTE, NUMCOMPRA, FECHACOMPRA, NUMRESPONSABLE, RES_CODEMPRESA, " & vbCrLf
            sql = sql & " COTIZACION1, COTIZACION2, " & vbCrLf
            sql = sql & " TOTALEXENTA, TOTALGRAVADA, TOTALIVA, TOTALCOMPRA, TOTALDESCUENTO, FECGRA, ESTADO, " & vbCrLf
            sql = sql & " CODTIPOGASTODET, MODALIDADPAGO, CODCENTRO, CODPLANCUENTADEBE, " & vbCrLf
            sql = sql & " CODPLANCUENTAHABER, FECHAPROCESO, NROTIMBRADO, IMPORTERETENCION) " & vbCrLf
            sql = sql & " VALUES (@NROORDEN, @CODIGO1, 1, " & codUsuario & ", " & vbCrLf
            sql = sql & " " & codEmpresa & ", 1, @CODNEGOCIO, " & vbCrLf
            sql = sql & " 6, @CODIGO1, @FECHAUTILIZADO, " & vbCrLf
            sql = sql & " '001', " & codEmpresa & ", " & vbCrLf
            sql = sql & " 1, 1, " & vbCrLf
            sql = sql & " @IMPORTEUTILIZADO,0, " & vbCrLf
            sql = sql & " 0, @IMPORTEUTILIZADO, " & vbCrLf
            sql = sql & " 0, GETDATE(), '5', 2, " & vbCrLf
            sql = sql & " 1, 2, 1, 1, @FECHAUTILIZADO , @TIMBRADO, 0)" & vbCrLf


            '************** INSERTAR EN ORDEN UTILIZADO DETALLE Y FACTURA A PAGAR *************************
            For i = 1 To cantCuota

                ' Each installment is the used amount divided by cantCuota, rounded to a whole
                ' unit. Math.Round on a Double rounds halves to the even neighbour, so 2.5 becomes
                ' 2. VarControl keeps the running total of the rounded installments.
                CuotaVal = Str(Val(Importeutilizado) / cantCuota)
                '------Variables utilizadas para tomar decimales----------------
                CuotaVal.Replace(",", ".")
                CuotaVal = Math.Round(Val(CuotaVal), 0)
                VarControl = CDec(VarControl) + CDec(CuotaVal)
                '----se tomn los decimaos para sumar----
                '------Variables utilizadas para tomar decimales----------------------------

                If i = cantCuota Then

                    ' On the last installment, both branches shift CuotaVal by the gap between
                    ' Importeutilizado and the running total, so the installments add up to the
                    ' used amount. For 1000 in 3 installments, 333.33 rounds to 333, the total
                    ' after three is 999, and the last installment becomes 334.
                    RestoVal = VarControl

                    If RestoVal > Importeutilizado Then

                        a = VarControl - Val(Importeutilizado)
                        CuotaVal = CDec(CuotaVal) - CDec(a)
                    Else

                        If RestoVal < Importeutilizado Then

                            a = Val(Importeutilizado) - VarControl
                            CuotaVal = CDec(CuotaVal) + CDec(a)

                        End If
                    End If
                End If


                ' The amount goes into the SQL below as text, so it is written with Str, which always
                ' uses a point as the decimal separator.
                CuotaVal = Str(CDec(CuotaVal))
                sql = sql & " INSERT INTO ORDENUTILIZADADET(CODCLIENTE, NROORDEN, CODPROVEEDOR, FECHAPAGO, IMPORTECUOTA, SALDOCUOTA, CUOTA, " & vbCrLf
                sql = sql & " FECHAVENCIMIENTO, CODUSUARIO, CODEMPRESA, FECGRA) " & vbCrLf
                sql = sql & " VALUES(" & codsocio & ", @NROORDEN, @CODNEGOCIO, NULL,  '" & CuotaVal & "', " & vbCrLf
                ' Vigente is concatenated as text, so its format follows the current culture and
                ' must be one the server reads as the same date. Each detail row starts with
                ' SALDOCUOTA equal to IMPORTECUOTA and FECHAPAGO NULL.
                sql = sql & " '" & CuotaVal & "', " & i & ", '" & Vigente & "', " & codUsuario & ", " & vbCrLf
                sql = sql & " " & codEmpresa & ", GETDATE())" & vbCrLf
                '********************* FACTUVRAPAGAR *****************************

                sql = sql & " INSERT INTO FACTURAPAGAR(CODCOMPRA, NUMEROCUOTA, CODUSUARIO, CODEMPRESA, " & vbCrLf
                sql = sql & " FECHAVCTO, IMPORTECUOTA, SALDOCUOTA, FECGRA) " & vbCrLf
                ' The detail and payable rows for one installment share number i and the due date,
                ' which ties ORDENUTILIZADADET to FACTURAPAGAR.
                sql = sql & " VALUES (@CODIGO1, " & i & ", " & codUsuario & " ," & codEmpresa & ", '" & Vigente & "', " & vbCrLf
                ' The amount is not quoted here; CuotaVal was written with a point above.
                sql = sql & " " & CuotaVal & ", " & CuotaVal & ", GETDATE())" & vbCrLf


                ' The first installment falls on Validez itself, and each later one on the last
                ' day of the following month, so a first date on the 15th gives month-end dates
                ' from the next month on. The rebuilt day/month/year string is read as intended
                ' only where the culture puts the day first.
                Vigente = Vigente.AddMonths(1)
                Vigente = CDate(System.DateTime.DaysInMonth(Vigente.Year, Vigente.Month) & "/" & Vigente.Month & "/" & Vigente.Year)

            Next

            '*******************************************************************************************

            'Actualizar la orden emitida para indicar que ya fue utilizada
            sql = sql & " UPDATE ORDENEMITIDA " & vbCrLf
            sql = sql & " SET UTILIZO = 1 " & vbCrLf
            sql = sql & " WHERE NROORDEN = @NROORDEN "

            ' The statements go to the server as one batch in one ExecuteNonQuery, sharing the
            ' parameters bound below.
            cmd.CommandText = sql
            cmd.Parameters.Clear()
            cmd.Parameters.AddWithValue("@NROORDEN", codigo)
            cmd.Parameters.AddWithValue("@FECHAUTILIZADO", fechautilizado)
            cmd.Parameters.AddWithValue("@VALIDEZ", Validez)
            cmd.Parameters.AddWithValue("@CODNEGOCIO", CodNegocio)
            cmd.Parameters.AddWithValue("@IMPORTE", Importe)
            cmd.Parameters.AddWithValue("@CANTCUOTA", cantCuota)
            cmd.Parameters.AddWithValue("@IMPORTEUTILIZADO", Importeutilizado)
            cmd.Parameters.AddWithValue("@COMISION", If(Val(Comision) = 0, CObj(DBNull.Value), CObj(Comision)))
            cmd.Parameters.AddWithValue("@TIMBRADO", timbrado)
            cmd.ExecuteNonQuery()
            cmd.Parameters.Clear()

            ' The three numeric flags are 1,0,0 here, 0,1,0 in Modificar and 0,0,1 in Eliminar.
            auditoria.InsertarTabla("ORDENUTILIZADA", codigo, Importe, 1, 0, 0, codUsuario, codEmpresa, cmd)         'AUDITORIA

            myTrans.Commit()

            Return True

    Catch ex As Exception
        MsgBox(ex.ToString)
        ' The result is False whether the rollback succeeds or itself throws. The error was
        ' already shown above.
        Try
            myTrans.Rollback("InsertarOrdenUtilizada")
        Catch ex1 As Exception
            If myTrans.Connection IsNot Nothing Then
                Return False
            End If
        End Try
        Return False

    Finally
        ' Runs after either Return, so the connection is closed on success and on failure.
        ser.Cerrar(sqlc)
    End Try

    End Function


    ''' <summary>
    ''' Changes only header columns of ORDENUTILIZADA. The installment rows, purchase and payables
    ''' written by Insertar keep their earlier amounts and dates. Unlike Insertar, Comision is bound
    ''' as given, so a zero is stored as zero, not NULL.
    ''' </summary>
    Public Function Modificar(ByVal codigo As Long, ByVal numcodigo As String, ByVal codsocio As Long, _
        ByVal fechaEmision As String, ByVal CodNegocio As String, ByVal Importe As String, _
        ByVal Validez As String, ByVal cantCuota As String, ByVal fechautilizado As String, ByVal ImporteUtilizado As String, ByVal Comision As String, _
        ByVal codUsuario As Long, ByVal codEmpresa As Long) As Boolean

        ser.Abrir(sqlc)

        ' The name here must match the one passed to Rollback below.
        myTrans = sqlc.BeginTransaction(IsolationLevel.ReadUncommitted, "ModificarOrdenEmitida")

        cmd.Connection = sqlc
        cmd.Transaction = myTrans

        Try

            sql = ""

            sql = "UPDATE ORDENUTILIZADA SET CODCLIENTE = " & codsocio & ", CODPROVEEDOR  = @CODNEGOCIO" & _
                ", IMPORTE = @IMPORTE , IMPORTEUTILIZADO = @IMPORTEUTILIZADO" & _
                ", FECHAUTILIZAR = @FECHAUTILIZADO, FECHAVENCIMIENTO = @VALIDEZ ,PORCENTAJECOMISION = @COMISION ,CODUSUARIO = " & codUsuario & _
                ", FECGRA = GETDATE() WHERE NROORDEN = @NROORDEN"

            cmd.CommandText = sql
            cmd.Parameters.Clear()
            cmd.Parameters.AddWithValue("@CODNEGOCIO", CodNegocio)
            cmd.Parameters.AddWithValue("@IMPORTE", Importe)
            cmd.Parameters.AddWithValue("@IMPORTEUTILIZADO", ImporteUtilizado)
            cmd.Parameters.AddWithValue("@FECHAUTILIZADO", fechautilizado)
            cmd.Parameters.AddWithValue("@VALIDEZ", Validez)
            cmd.Parameters.AddWithValue("@COMISION", Comision)
            cmd.Parameters.AddWithValue("@NROORDEN", numcodigo)
            cmd.ExecuteNonQuery()
            cmd.Parameters.Clear()

            auditoria.InsertarTabla("ORDENUTILIZADA", numcodigo, Importe, 0, 1, 0, codUsuario, codEmpresa, cmd)     'AUDITORIA

            myTrans.Commit()
            Return True
        Catch ex As Exception
            Try
                myTrans.Rollback("ModificarOrdenEmitida")
            Catch ex1 As Exception
                If myTrans.Connection IsNot Nothing Then
                    Return False
                End If
            End Try
            ' The message box is skipped when the rollback throws while the transaction still has
            ' a connection.
            MsgBox(ex.ToString)
            Return False
        Finally
            ser.Cerrar(sqlc)
        End Try
    End Function


    ''' <summary>
    ''' Undoes Insertar for order numcodigo and shows no message on failure, only returning False.
    ''' The purchase code is fetched through sentFuncion by NROORDENCOMPRA and company before the
    ''' Try block.
    ''' </summary>
    Public Function Eliminar(ByVal codigo As Long, ByVal numcodigo As String, ByVal Socio As String, ByVal codUsuario As Long, ByVal codEmpresa As Long) As Boolean

        ser.Abrir(sqlc)

        myTrans = sqlc.BeginTransaction(IsolationLevel.ReadUncommitted, "EliminarCargo")

        cmd.Connection = sqlc
        cmd.Transaction = myTrans

        Dim CODCOMPRA As String = CType(sentFuncion.Validar_Tabla("ISNULL(CODCOMPRA,0)", "COMPRAS", "NROORDENCOMPRA", numcodigo, codEmpresa), String)

        Try

            sql = ""

            ' Payables are removed before their purchase, and details before their header. The
            ' final UPDATE sets UTILIZO back to 0, so the emitted order counts as unused again.
            sql = sql & "DELETE FROM FACTURAPAGAR WHERE CODCOMPRA = @CODCOMPRA "
            sql = sql & "DELETE FROM COMPRAS WHERE CODCOMPRA = @CODCOMPRA "
            sql = sql & "DELETE FROM ORDENUTILIZADADET WHERE NROORDEN = @NROORDEN "
            sql = sql & "DELETE FROM ORDENUTILIZADA WHERE NROORDEN = @NROORDEN "
            sql = sql & "UPDATE ORDENEMITIDA SET UTILIZO = 0 WHERE NROORDEN = @NROORDEN "

            cmd.CommandText = sql
            cmd.Parameters.Clear()
            cmd.Parameters.AddWithValue("@CODCOMPRA", CODCOMPRA)
            cmd.Parameters.AddWithValue("@NROORDEN", numcodigo)
            cmd.ExecuteNonQuery()
            cmd.Parameters.Clear()

            auditoria.InsertarTabla("ORDENUTILIZADA de Contacto", numcodigo, Socio, 0, 0, 1, codUsuario, codEmpresa, cmd)     'AUDITORIA

            myTrans.Commit()

            Return True

        Catch ex As Exception
            Try
                myTrans.Rollback("EliminarCargo")
            Catch ex1 As Exception
                If myTrans.Connection IsNot Nothing Then
                    Return False
                End If
            End Try
            Return False

        Finally
            ser.Cerrar(sqlc)
        End Try
    End Function

    ''' <summary>
    ''' codigo here is the company code. The query keeps non-deleted orders whose FECGRA year is at
    ''' least the current year minus five, six calendar years in all. CAST sorts the numbers
    ''' numerically, so 9 comes before 10. Errors are swallowed and the table is still returned.
    ''' </summary>
    Public Function DsRecorrerCodigo(ByVal codigo As Long) As DataTable
        dtCodigo.Rows.Clear()
        ser.Abrir(sqlc)

        sql = ""
        sql = " SELECT NROORDEN " & vbCrLf
        sql = sql & " FROM ORDENUTILIZADA " & vbCrLf
        sql = sql & " WHERE ELIMINADO = 0 AND YEAR(FECGRA) >= (YEAR(GETDATE()) - 5) " & vbCrLf
        sql = sql & " AND CODEMPRESA = " & codigo & " " & vbCrLf
        sql = sql & " ORDER BY CAST(NROORDEN AS NUMERIC) "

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

    ''' <summary>
    ''' codigo here is the order number. The LEFT joins keep the order even without a matching
    ''' client or provider. Dates use style 103, day/month/year. CLIENTE joins surname and first
    ''' name with a space and becomes NULL if either part is NULL under SQL Server's default
    ''' setting.
    ''' </summary>
    Public Function DsRecorrerDescripcion(ByVal codigo As Long) As DataTable
        dtDescripcion.Rows.Clear()
        ser.Abrir(sqlc)

        sql = ""
        sql = " SELECT " & vbCrLf
        sql = sql & " RTRIM(OE.NROORDEN) AS NROORDEN, OE.CODCLIENTE,  CONVERT(VARCHAR(10), (OE.FECHAUTILIZAR),103) AS FECHAUTILIZAR, " & vbCrLf
        sql = sql & " CONVERT(VARCHAR(10), (OE.FECHAVENCIMIENTO),103) AS FECHAVENCIMIENTO, " & vbCrLf
        sql = sql & " ISNULL(OE.CODPROVEEDOR,0)as CODPROVEEDOR , ISNULL(OE.IMPORTE,0)as IMPORTE , ISNULL(OE.IMPORTEUTILIZADO,0) AS IMPORTEUTILIZADO, " & vbCrLf
        sql = sql & " RTRIM(CL.NUMCLIENTE) AS NUMCLIENTE, RTRIM(CL.APELLIDO) + " & Chr(39) & " " & Chr(39) & " + RTRIM(CL.NOMBRE) AS CLIENTE, " & vbCrLf
        sql = sql & " ISNULL(RTRIM(PV.APELLIDO),'')AS NOMBREPROVEE, ISNULL(PV.NUMPROVEEDOR,0) as NUMPROVEEDOR, " & vbCrLf
        sql = sql & " ISNULL(OE.CANTCUOTA,0)AS CANTIDADCUOTA, " & vbCrLf '19/02/2014---PARA COLOCAR UNA CANTIDAD DE CUOTA EN UN CAMPO
        sql = sql & " ISNULL(PORCENTAJECOMISION,0) AS PORCENTAJECOMISION  " & vbCrLf '19/02/2014
        sql = sql & " FROM ORDENUTILIZADA OE " & vbCrLf
        sql = sql & " LEFT OUTER JOIN PRESTAMOCLIENTE CL ON OE.CODCLIENTE = CL.CODCLIENTE " & vbCrLf
        sql = sql & " LEFT OUTER JOIN PROVEEDOR PV ON OE.CODPROVEEDOR = PV.CODPROVEEDOR  " & vbCrLf
        sql = sql & " WHERE  NROORDEN = " & codigo & " AND OE.ELIMINADO = 0 "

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

    ''' <summary>
    ''' Returns True when a DETPC row for this branch, IP, voucher type and company has numero
    ''' within RANGO1 to RANGO2 inclusive. If anything throws, the Catch falls through and the
    ''' function returns Boolean's default, False.
    ''' </summary>
    Public Function ValidarNumero(ByVal numero As String, ByVal sucursal As Long, ByVal ip As String, _
                ByVal comprobante As Long, ByVal codEmpresa As Long) As Boolean
        ser.Abrir(sqlc)

        sql = ""
        sql = "SELECT ISNULL(@NUMERO, '') AS ULTIMO " & _
              "FROM DETPC " & _
              "WHERE CODSUCURSAL = " & sucursal & " AND IP = @IP AND CODCOMPROBANTE = " & _
              comprobante & " AND CODEMPRESA = " & codEmpresa & " AND @NUMERO >= RANGO1 AND " & _
              "@NUMERO <= RANGO2 "

        Try
            cmd.Connection = sqlc
            cmd.CommandText = sql
            cmd.Parameters.Clear()
            cmd.Parameters.AddWithValue("@NUMERO", numero)
            cmd.Parameters.AddWithValue("@IP", ip)
            dr = cmd.ExecuteReader

            If dr.HasRows Then
                Return True
            Else
                Return False
            End If

        Catch ex As Exception

        Finally
            If dr IsNot Nothing Then
                dr.Close()
            End If
            ser.Cerrar(sqlc)
        End Try
    End Function

    ''' <summary>
    ''' Returns the company's highest numeric NROORDEN as text. ISNUMERIC skips other values, so
    ''' with orders 7, 12 and A3 the result is "12". The result is "0" when there are none or the
    ''' query fails.
    ''' </summary>
    Public Function UltimoNumero(ByVal codEmpresa As Long) As String
        Dim numero As Long

        ser.Abrir(sqlc)

        sql = ""
        sql = "SELECT ISNULL(MAX(CAST(NROORDEN AS NUMERIC(10))), 0) AS ULTIMO FROM ORDENUTILIZADA WHERE ISNUMERIC(NROORDEN) = 1 AND CODEMPRESA = " & codEmpresa & ""

        Try
            cmd.Connection = sqlc
            cmd.CommandText = sql
            dr = cmd.ExecuteReader

            While dr.Read
                numero = dr.Item("ULTIMO")
            End While
        Catch ex As Exception

        Finally
            If dr IsNot Nothing Then
                dr.Close()
            End If
            ser.Cerrar(sqlc)
        End Try

        Return CType(numero, String)
    End Function

    ''' <summary>
    ''' Reads the emitted order from ORDENEMITIDA, not ORDENUTILIZADA, and fills the same
    ''' dtDescripcion that DsRecorrerDescripcion returns. The INNER joins return no row when the
    ''' client or the provider is missing.
    ''' </summary>
    Public Function DsRecorrerOrdenUtilizada(ByVal codigo As Long) As DataTable
        dtDescripcion.Rows.Clear()
        ser.Abrir(sqlc)

        sql = ""
        sql = " SELECT RTRIM(OE.NROORDEN) AS NROORDEN, OE.CODCLIENTE,  ISNULL(CONVERT(VARCHAR(10), (OE.FECHAEMI),103),'') AS FECHAEMISION, " & vbCrLf
        sql = sql & "(CONVERT(VARCHAR(10), (OE.FECHAVALIDA),103)) AS VALIDEZ, " & vbCrLf
        sql = sql & "ISNULL(OE.CODPROVEEDOR,0)as CODPROVEEDOR , ISNULL(OE.IMPORTE,0)as IMPORTE, " & vbCrLf
        sql = sql & "ISNULL(RTRIM(CL.NUMCLIENTE),'') AS NUMCLIENTE,RTRIM(CL.APELLIDO) + ' ' + RTRIM(CL.NOMBRE) AS CLIENTE, " & vbCrLf
        sql = sql & "ISNULL(RTRIM(PV.APELLIDO),'')AS NOMBREPROVEE, ISNULL(PV.NUMPROVEEDOR,0) as NUMPROVEEDOR " & vbCrLf
        sql = sql & "FROM ORDENEMITIDA OE " & vbCrLf
        sql = sql & "INNER JOIN PRESTAMOCLIENTE CL ON OE.CODCLIENTE = CL.CODCLIENTE " & vbCrLf
        sql = sql & "INNER JOIN PROVEEDOR PV ON OE.CODPROVEEDOR = PV.CODPROVEEDOR " & vbCrLf
        sql = sql & "WHERE NROORDEN = " & codigo & ""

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

    ''' <summary>
    ''' Changes only the commission and user of one order and writes no audit row. Comision is bound
    ''' as given, as in Modificar.
    ''' </summary>
    Public Function ModificarComision(ByVal numcodigo As String, ByVal Comision As String, ByVal codUsuario As Long, ByVal codEmpresa As Long) As Boolean

        ser.Abrir(sqlc)

        myTrans = sqlc.BeginTransaction(IsolationLevel.ReadUncommitted, "ModificarOrdenEmitida")

        cmd.Connection = sqlc
        cmd.Transaction = myTrans

        Try

            sql = ""

            sql = "UPDATE ORDENUTILIZADA " & vbCrLf & "SET PORCENTAJECOMISION = @COMISION, CODUSUARIO = " & codUsuario & " " & vbCrLf & "WHERE NROORDEN = @NROORDEN"

            cmd.CommandText = sql
            cmd.Parameters.Clear()
            cmd.Parameters.AddWithValue("@COMISION", Comision)
            cmd.Parameters.AddWithValue("@NROORDEN", numcodigo)
            cmd.ExecuteNonQuery()
            cmd.Parameters.Clear()

            myTrans.Commit()

            Return True
        Catch ex As Exception
            Try
                myTrans.Rollback("ModificarOrdenEmitida")
            Catch ex1 As Exception
                If myTrans.Connection IsNot Nothing Then
                    Return False
                End If
            End Try
            MsgBox(ex.ToString)
            Return False
        Finally
            ser.Cerrar(sqlc)
        End Try
    End Function

End Class
