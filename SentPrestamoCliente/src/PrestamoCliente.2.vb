' Reads and writes client loans in a SQL Server database: the loan header (PRESTAMOCABECERA), its
' installment schedule (PRESTAMODETALLE) and the linked promissory note (PAGARE). All methods
' share one connection, one command and a few cached DataTables created by the constructor. Each
' method opens the connection through BD.ABD, sets up the command, runs its SQL and closes the
' connection in Finally. The write methods wrap their statements in a named ReadCommitted
' transaction and pass the same command to the audit helper before committing. DsPrestamos
' produces the loan list that ActualizarVencimientoEspecial reads to push installment due dates
' forward.
Imports System.Data.SqlClient

Public Class PrestamoCliente

#Region "Variables Globales"
    ''' <summary>
    ''' Helper used only for lookups: Descripcion_Tabla resolves codes to descriptions for audit
    ''' text, and ExecuteScalar reads the note number in ModificarPAGARE.
    ''' </summary>
    Private funcion As New Funcion.Funcion
    ''' <summary>
    ''' Audit writer; each insert, modify or delete records a movement and receives cmd, which at
    ''' that point still carries the open transaction.
    ''' </summary>
    Private auditoria As New SentAuditoria.Auditoria
    ''' <summary>
    ''' Opens and closes sqlc for every method (Abrir at the start, Cerrar in Finally).
    ''' </summary>
    Dim ser As BD.ABD
    ''' <summary>
    ''' The single connection reused by every method; it is opened and closed again on each call,
    ''' never held open between calls.
    ''' </summary>
    Dim sqlc As SqlConnection
    Dim sqlc2 As SqlConnection
    ''' <summary>
    ''' The single command reused by every method. Its Parameters collection is shared too, which is
    ''' why methods clear it before building and again in Finally.
    ''' </summary>
    Dim cmd As SqlCommand
    Dim cmd2 As SqlCommand
    ''' <summary>
    ''' Transaction of the current write call; it is replaced on each write method and committed or
    ''' rolled back before that method returns.
    ''' </summary>
    Dim myTrans As SqlTransaction
    ''' <summary>
    ''' Working SQL text; each method rebuilds it from scratch, so no value carries over between
    ''' calls.
    ''' </summary>
    Private sql As String
    ''' <summary>
    ''' Result table shared by DsRecorrerCodigo and DsRecorrerCodigoPAGARE. Both return this same
    ''' instance, so calling one clears the rows a caller may still hold from the other.
    ''' </summary>
    Private dtCodigo As DataTable
    ''' <summary>
    ''' Shared by DsRecorrerDescripcion and DsRecorrerDescripcionPAGARE. Rows.Clear keeps the
    ''' columns, and Fill adds any columns the new query brings, so the schema grows across both
    ''' queries.
    ''' </summary>
    Private dtDescripcion As DataTable
    Private dtDatosPrestamo As DataTable
    ''' <summary>
    ''' Shared by DsRecorrerDetalle, DsRecorrerCobro, DsConsultarDetalle and
    ''' DsConsultarDetalleEspecial. Each call clears the rows and refills this same object.
    ''' </summary>
    Private dtDetalle As DataTable
    Private dtSolicitud As DataTable
    ''' <summary>
    ''' Reader reused for single-row reads. It must be closed before cmd runs another statement on
    ''' the same connection.
    ''' </summary>
    Private dr As SqlDataReader
    Private da As SqlDataAdapter
    ''' <summary>
    ''' Class-level loop counter used by the detail loops in Insertar and the update loops in
    ''' ActualizarVencimiento and ActualizarVencimientoEspecial.
    ''' </summary>
    Dim i As Integer
    ''' <summary>
    ''' Class-level counter of the inner loop in ActualizarVencimientoEspecial.
    ''' </summary>
    Dim X As Integer
    ''' <summary>
    ''' Result of DsPrestamos, created at declaration; the call clears and refills it.
    ''' </summary>
    Private dtPrestamo As New DataTable

#End Region

#Region "Constructores"
    ''' <summary>
    ''' Creates the shared connection, command and named result tables. Every method reconfigures
    ''' these same objects, so calls on one instance must not overlap.
    ''' </summary>
    Public Sub New()
        ser = New BD.ABD
        dtCodigo = New DataTable("CODIGO")
        dtDescripcion = New DataTable("DESCRIPCION")
        dtDetalle = New DataTable("DETALLE")
        dtSolicitud = New DataTable("SOLICITUD")
        dtDatosPrestamo = New DataTable("PRESTAMO")
        cmd = New SqlCommand
        sqlc = New SqlConnection
    End Sub
#End Region

#Region "Metodos Generador "
    ''' <summary>
    ''' Creates a loan in one transaction: header with new code and company-unique number, one
    ''' PAGARE row, one detail row per schedule row, then the audit entry. Returns the new
    ''' CODPRESTAMO, or 0 when any step fails and is rolled back. Numeric and date values arrive as
    ''' strings and are sent as VarChar parameters for SQL Server to convert.
    ''' </summary>
    Public Function Insertar(ByVal fechaEntrega As String, ByVal porSeguro As String, _
                            ByVal codCliente As Long, ByVal codSolicitud As Long, ByVal codMoneda As Long, _
                            ByVal cotizacion1 As String, ByVal cotizacion2 As String, ByVal plazo As String, ByVal capital As String, _
                            ByVal porinteres As String, ByVal totalInteres As String, ByVal importeCuota As String, _
                            ByVal primerVencimiento As String, ByVal totalseguro As Long, ByVal CodSucursal As Long, ByVal Detalle As DataTable, _
                            ByVal codUsuario As Long, ByVal codEmpresa As Long, ByVal constante As String, ByVal codEstadoPrestamo As Long, _
                            ByVal gastosAdministativos As String, ByVal NroPagare As String, ByVal CODTIPOPRESTAMO As Long, _
                            Optional ByVal porMoratorio As String = "") As Long
        ser.Abrir(sqlc)
        ' The transaction is named so the Catch block can roll back by the same name.
        myTrans = sqlc.BeginTransaction(IsolationLevel.ReadCommitted, "InsertarPrestamo")
        cmd.Connection = sqlc
        cmd.Transaction = myTrans
        Try
            '------------------------ PRESTAMO CABECERA ------------------------
            Dim codPrestamo As Long
            Dim numero As String
            ' Header parameters stay in the collection through the PAGARE insert, which reuses
            ' @pNroPagare, @pFechaEntrega and the two quotes. So the collection must not be
            ' cleared between the header and PAGARE steps.
            cmd.Parameters.Clear()
            AgregarParametro("@pFechaEntrega", fechaEntrega)
            AgregarParametro("@pPrimerVencimiento", primerVencimiento)
            AgregarParametro("@pNroPagare", NroPagare)
            AgregarParametro("@pCotizacion1", cotizacion1)
            AgregarParametro("@pCotizacion2", cotizacion2)
            AgregarParametro("@pPlazo", plazo)
            AgregarParametro("@pCapital", capital)
            AgregarParametro("@pTotalInteres", totalInteres)
            AgregarParametro("@pPorInteres", porinteres)
            ' porMoratorio defaults to an empty string. The SQL then falls back to the configured
            ' rate (see the COALESCE below).
            AgregarParametro("@pPorMoratorio", porMoratorio)
            AgregarParametro("@pPorSeguro", porSeguro)
            AgregarParametro("@pImporteCuota", importeCuota)
            AgregarParametro("@pConstante", constante)
            AgregarParametro("@pGastosAdministrativos", gastosAdministativos)
            sql = ""
            ' CODPRESTAMO is the table-wide MAX+1. NUMPRESTAMO starts at the table-wide MAX+1 and
            ' moves up until no row of this company uses it; @CONDICION 10 keeps the loop running
            ' and 20 ends it. Example: max number 41, and the company already has 42, so 42 is
            ' skipped and 43 is used. @PORMORATORIO takes the highest INTERESMORATORIO in
            ' PRESTAMOCONFIGURACION, or 0 when there is none.
            sql = " DECLARE @CODIGO AS NUMERIC(25), @CONDICION INTEGER, @NUMEROCOMPROBANTE INTEGER, @NUMORDEN INTEGER, @EXISTE NUMERIC(18), @PORMORATORIO NUMERIC(18, 5) " & _
                  "SET @CODIGO = (SELECT ISNULL(MAX(CODPRESTAMO), 0) + 1 FROM PRESTAMOCABECERA) " & _
                  "SET @CONDICION = 10 " & _
                  "SET @NUMORDEN = (SELECT ISNULL(MAX(NUMPRESTAMO) + 1,1) AS ULTIMO FROM PRESTAMOCABECERA) " & _
                  "SET @PORMORATORIO = ISNULL((SELECT MAX(INTERESMORATORIO) FROM PRESTAMOCONFIGURACION), 0) " & _
                  "WHILE @CONDICION = 10 " & _
                  "	BEGIN " & _
                  "		SELECT @EXISTE=ISNULL(MAX(CODPRESTAMO),0) FROM PRESTAMOCABECERA " & _
                  "       WHERE NUMPRESTAMO = @NUMORDEN AND CODEMPRESA = " & codEmpresa & " " & _
                  "		IF @EXISTE = 0 " & _
                  "			BEGIN " & _
                  "				SET @NUMEROCOMPROBANTE = @NUMORDEN " & _
                  "				SET @CONDICION=20 " & _
                  "			END " & _
                  "		ELSE " & _
                  "			BEGIN " & _
                  "				SET @NUMORDEN=@NUMORDEN + 1 " & _
                  "			END " & _
                  "		END "
            ' SALDOCAPITAL and SALDOINTERES start equal to CAPITAL and INTERES. Mora, discount and
            ' punitive totals start at 0, ULTIMOPAGO at NULL and ELIMINADO at 0.
            sql = sql & _
                  "INSERT INTO PRESTAMOCABECERA(CODPRESTAMO, NUMPRESTAMO, FECHAENTREGA, CODCLIENTE, CODMONEDA, " & _
                  "COTIZACION1, COTIZACION2, PLAZO, TIPOFORMULA, CAPITAL, INTERES, SALDOCAPITAL, SALDOINTERES, PORINTERES, PORMORATORIO, " & _
                  "TOTALMORA, MORACOBRADA, DESCUENTO, ULTIMOPAGO, PORSEGURO, IMPORTESEGURO, SALDOSEGURO, CODSOLICITUD, " & _
                  "IMPORTECUOTA, PRIMERVENCIMIENTO, CODSUCURSAL, CODUSUARIO, CODEMPRESA, FECGRA, ELIMINADO, CONSTANTE, " & _
                  "CODESTADOPRESTAMO, TOTALPUNITORIO, PUNITORIOCOBRADO, GASTOSADMINISTRATIVOS, CODTIPOPRESTAMO, SEGURO) " & _
                  "VALUES(@CODIGO, @NUMEROCOMPROBANTE, @pFechaEntrega, " & codCliente
            sql = sql & ", " & codMoneda & ", @pCotizacion1, @pCotizacion2, @pPlazo, 0, @pCapital" & _
                  ", @pTotalInteres, @pCapital, @pTotalInteres"
            ' NULLIF turns an empty @pPorMoratorio into NULL, so COALESCE uses the configured
            ' rate. For example, "" stores @PORMORATORIO, while "3.5" stores 3.5.
            sql = sql & ", @pPorInteres, COALESCE(NULLIF(@pPorMoratorio, ''), @PORMORATORIO)"
            sql = sql & ", 0, 0, 0, NULL,"
            ' IMPORTESEGURO is stored as 0, while SALDOSEGURO and SEGURO both receive totalseguro.
            sql = sql & "@pPorSeguro, 0, " & totalseguro & ", " & codSolicitud & ", @pImporteCuota, @pPrimerVencimiento"
            sql = sql & ", " & CodSucursal & ", " & codUsuario & ", " & codEmpresa & ", GETDATE(), 0, @pConstante, " & codEstadoPrestamo & ", 0, 0, @pGastosAdministrativos" & _
                ", " & CODTIPOPRESTAMO & " , " & totalseguro & ") " & vbCrLf & _
                  "SELECT @CODIGO AS CODIGO, @NUMEROCOMPROBANTE AS NUMERO"
            cmd.CommandText = sql
            ' The batch ends with a SELECT of the new code and number. That row is the only result
            ' set, so the reader sees exactly one row.
            dr = cmd.ExecuteReader()
            If dr.HasRows Then
                dr.Read()
                codPrestamo = dr.Item("CODIGO")
                numero = dr.Item("NUMERO")
                dr.Close()
            End If

            '************* GRABAR EN TABLA PAGARE *************
            Dim impPagare As Long
            ' Val reads leading digits with a dot as the decimal mark and stops at the first other
            ' character. Assigning the Double to a Long rounds it, so "15000.6" becomes 15001.
            ' Both IMPORTE and SALDOPAGARE get this value.
            impPagare = Val(CStr(capital))
            sql = ""
            ' CODPAGARE is the table-wide MAX+1. The note number is stored in both NUMPAGARE and
            ' DESPAGARE.
            sql = " DECLARE @CODPAGARE AS NUMERIC(25) " & _
                  " SET @CODPAGARE = (SELECT ISNULL(MAX(CODPAGARE), 0) + 1 FROM PAGARE) " & _
                  " INSERT INTO PAGARE(CODPRESTAMO, CODPAGARE, NUMPAGARE, DESPAGARE, FECHAEMISION, " & _
                  "IMPORTE, SALDOPAGARE, CODSUCURSAL, CODUSUARIO, CODEMPRESA, FECGRA, CODMONEDA, " & _
                  "COTIZACION1, COTIZACION2) " & _
                  " VALUES(" & codPrestamo & ", @CODPAGARE, @pNroPagare, @pNroPagare, " & _
                  "@pFechaEntrega, " & impPagare & ", " & impPagare & ", " & CodSucursal _
                  & ", " & codUsuario & ", " & codEmpresa & ", GETDATE(), " & codMoneda & ", " & _
                  "@pCotizacion1, @pCotizacion2 )"
            cmd.CommandText = sql
            cmd.ExecuteNonQuery()
            '--------------------------------------

            '------------------------ PRESTAMO DETALLE -------------------------
            sql = ""
            ' All installments are added to one SQL batch. Each row gets its own suffixed
            ' parameter names (@pCuota0, @pCuota1, …) so the names do not collide in the shared
            ' collection.
            For i = 0 To Detalle.Rows.Count - 1
                Dim AMORTIZACION As String = Detalle.Rows(i).Item("AMORTIZACION")
                ' Converts a grouped decimal string to dot-decimal by removing dots and then
                ' turning the comma into a dot. For example, "1.234,56" becomes "1234,56" and then
                ' "1234.56". The same is done for INTERES, SEGURO and CUOTA below.
                AMORTIZACION = AMORTIZACION.Replace(".", "")
                AMORTIZACION = AMORTIZACION.Replace(",", ".")

                Dim INTERES As String = Detalle.Rows(i).Item("INTERES")
                INTERES = INTERES.Replace(".", "")
                INTERES = INTERES.Replace(",", ".")

                Dim SEGURO As String = Detalle.Rows(i).Item("seguro")
                SEGURO = SEGURO.Replace(".", "")
                SEGURO = SEGURO.Replace(",", ".")

                Dim CUOTA As String = Detalle.Rows(i).Item("CUOTA")
                CUOTA = CUOTA.Replace(".", "")
                CUOTA = CUOTA.Replace(",", ".")
                ' VENCIMIENTO is passed as given in the row; only the amounts go through the
                ' conversion above.
                AgregarParametro("@pVencimiento" & i, Detalle.Rows(i).Item("VENCIMIENTO"))
                AgregarParametro("@pAmortizacion" & i, AMORTIZACION)
                AgregarParametro("@pInteres" & i, INTERES)
                AgregarParametro("@pSeguro" & i, SEGURO)
                AgregarParametro("@pCuota" & i, CUOTA)
                ' NUMCUOTA is the row position plus one, so row 0 is installment 1. Each SALDO
                ' column starts equal to its amount, and SEGUROORIG and INTERESORIG keep copies of
                ' the installment's insurance and interest.
                sql = sql & _
                      "INSERT INTO PRESTAMODETALLE(CODPRESTAMO, NUMCUOTA, FECHAVCTO,  " & _
                      "AMORTIZACION, INTERES, SALDOAMORTI, SALDOINTERES, CUOTA, SALDOCUOTA, MORA,  " & _
                      "MORACOBRADA, DESCUENTOCUOTA, SEGURO, SALDOSEGURO, FECGRA, ELIMINADO, PUNITORIO, PUNITORIOCOBRADO, SEGUROORIG, INTERESORIG) " & _
                      " VALUES(" & codPrestamo & ", " & i + 1 & ", @pVencimiento" & i & ", @pAmortizacion" & i & _
                      ", @pInteres" & i & ", @pAmortizacion" & i & ", @pInteres" & i & ", @pCuota" & i & ", @pCuota" & i & _
                      ", 0, 0, 0, @pSeguro" & i & ",  @pSeguro" & i & ", GETDATE(), 0, 0, 0, @pSeguro" & i & ",  @pInteres" & i & " )" & vbCrLf
            Next
            ' Runs every detail insert in a single round trip inside the transaction.
            cmd.CommandText = sql
            cmd.ExecuteNonQuery()
            ' Cleared before the audit call so the audit's use of cmd starts with no loan
            ' parameters left over.
            cmd.Parameters.Clear()
            '--------------------------------------------------------------------

            '----------------------------- AUDITORIA ----------------------------
            auditoria.InsertarMovimiento("Préstamo - Cliente", funcion.Descripcion_Tabla("DESSUCURSAL", "SUCURSAL", "CODSUCURSAL", CodSucursal, codEmpresa), "", numero & " Cliente = " & _
                                         funcion.Descripcion_Tabla("RTRIM(APELLIDO) + ' ' + RTRIM(NOMBRE)", _
                                                                   "PRESTAMOCLIENTE", "CODCLIENTE", codCliente, codEmpresa), _
                                         funcion.Descripcion_Tabla("DESMONEDA", "MONEDA", "CODMONEDA", _
                                                                   codMoneda, codEmpresa), _
                                                                   cotizacion1, cotizacion2, fechaEntrega, _
                                                                   "Primer Vencimiento = " & primerVencimiento, _
                                                                   "", "Capital = " & capital & " Interes = " & _
                                                                   totalInteres & "% Interés = " & porinteres & _
                                                                   " Importe Cuota = " & importeCuota, _
                                                                   Detalle.Rows.Count, 1, 0, 0, codUsuario, codEmpresa, cmd)
            '//-------------------------------------------------------------------------

            myTrans.Commit()
            Return codPrestamo
        Catch ex As Exception
            ' If the rollback itself throws while the transaction still has a connection, the
            ' method returns 0 without showing the message. Otherwise it falls through to the
            ' MsgBox.
            Try
                myTrans.Rollback("InsertarPrestamo")
            Catch ex2 As Exception
                If myTrans.Connection IsNot Nothing Then
                    Return 0
                End If
            End Try
            MsgBox(ex.ToString)
            Return 0
        Finally
            ' Runs on every exit path, including the Returns inside Try and Catch.
            cmd.Parameters.Clear()
            ser.Cerrar(sqlc)
        End Try
    End Function

    ''' <summary>
    ''' Only CODESTADOPRESTAMO of the header changes. The other arguments serve only to compose the
    ''' audit text. Returns True after commit, or False on error.
    ''' </summary>
    Public Function Modificar(ByVal codPrestamo As Long, ByVal numPrestamo As String, ByVal fechaEntrega As String, ByVal porSeguro As String, _
                              ByVal codCliente As Long, ByVal codSolicitud As Long, ByVal codMoneda As Long, _
                              ByVal cotizacion1 As String, ByVal cotizacion2 As String, ByVal plazo As String, ByVal capital As String, _
                              ByVal porinteres As String, ByVal totalInteres As String, ByVal importeCuota As String,
                              ByVal primerVencimiento As String, ByVal totalseguro As Long, ByVal CodSucursal As Long, ByVal Detalle As DataTable, _
                              ByVal codUsuario As Long, ByVal codEmpresa As Long, ByVal constante As String, ByVal codEstadoPrestamo As Long) As Boolean
        ser.Abrir(sqlc)
        myTrans = sqlc.BeginTransaction(IsolationLevel.ReadCommitted, "ModificarPrestamo")
        cmd.Connection = sqlc
        cmd.Transaction = myTrans
        Try
            '------------------------ PRESTAMO CABECERA ------------------------
            sql = ""
            ' Codes are concatenated into the text, not parameterized, so no parameter setup is
            ' needed for this statement.
            sql = " UPDATE PRESTAMOCABECERA SET CODESTADOPRESTAMO = " & codEstadoPrestamo & "  WHERE CODPRESTAMO = " & codPrestamo & " " & vbCrLf
            cmd.CommandText = sql
            cmd.ExecuteNonQuery()
            '------------------------------END PRESTAMO CAB----------------------
            '----------------------------- AUDITORIA ----------------------------
            auditoria.InsertarMovimiento("Préstamo - Cliente", funcion.Descripcion_Tabla("DESSUCURSAL", "SUCURSAL", "CODSUCURSAL", CodSucursal, codEmpresa), "", numPrestamo & _
                                         " Cliente = " & funcion.Descripcion_Tabla("RTRIM(APELLIDO) + ' ' + RTRIM(NOMBRE)", _
                                                                   "PRESTAMOCLIENTE", "CODCLIENTE", codCliente, codEmpresa), funcion.Descripcion_Tabla("DESMONEDA", "MONEDA", "CODMONEDA", codMoneda, codEmpresa), _
                                                                   cotizacion1, cotizacion2, fechaEntrega, "Primer Vencimiento = " & primerVencimiento, "", "Capital = " & capital & _
                                                                   " Interes = " & totalInteres & "% Interés = " & porinteres & " Importe Cuota = " & importeCuota, Detalle.Rows.Count, 0, 1, 0, codUsuario, codEmpresa, cmd)
            '//-------------------------------------------------------------------------
            myTrans.Commit()
            Return True
        Catch ex As Exception
            Try
                myTrans.Rollback("ModificarPrestamo")
            Catch ex2 As Exception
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

    ''' <summary>
    ''' Soft-deletes a loan (detail and header) only when it has no active collection and no active
    ''' cash-out movement. Returns False when either exists or on error, and True after commit.
    ''' </summary>
    Public Function Eliminar(ByVal codigo As Long, ByVal numPrestamo As String, ByVal fechaEntrega As String, _
                            ByVal codCliente As Long, ByVal codSolicitud As Long, ByVal codMoneda As Long, _
                            ByVal cotizacion1 As String, ByVal cotizacion2 As String, ByVal plazo As String, ByVal capital As String, _
                            ByVal saldoCapital As String, _
                            ByVal porinteres As String, ByVal totalInteres As String, ByVal importeCuota As String, _
                            ByVal primerVencimiento As String, ByVal totalseguro As String, ByVal codSucursal As Long, _
                            ByVal codUsuario As Long, ByVal codEmpresa As Long) As Boolean
        Dim codPrestamo As Long
        ser.Abrir(sqlc)
        myTrans = sqlc.BeginTransaction(IsolationLevel.ReadCommitted, "EliminarPrestamo")
        cmd.Connection = sqlc
        cmd.Transaction = myTrans
        Try
            sql = ""
            ' ISNULL(MAX(...),0) yields 0 when the loan has no non-deleted row in PRESTAMOCOBRO
            ' and yields the loan code otherwise. So a nonzero result means collections exist.
            sql = " DECLARE @CODPRESTAMO NUMERIC(25)  SET @CODPRESTAMO = (SELECT ISNULL(MAX(CODPRESTAMO),0) FROM PRESTAMOCOBRO WHERE CODPRESTAMO = "
            sql = sql & codigo & " AND ELIMINADO = 0)  SELECT @CODPRESTAMO AS CODPRESTAMO "
            cmd.CommandText = sql
            dr = cmd.ExecuteReader
            While (dr.Read())
                codPrestamo = dr.Item("CODPRESTAMO")
            End While
            dr.Close()
            ' Returns before any UPDATE runs, so nothing was changed when a collection is found.
            If Not codPrestamo = 0 Then
                Return False
            End If
            sql = ""

            ' Same test against PRESTAMOCAJAEGRESO, matched through CODPRESTAMOPER; the local
            ' codPrestamo is reused for the result.
            sql = "DECLARE @CODPRESTAMO NUMERIC(25) SET @CODPRESTAMO = (SELECT ISNULL(MAX(CODPRESTAMOPER),0) FROM PRESTAMOCAJAEGRESO WHERE CODPRESTAMOPER = " & codigo & " AND ELIMINADO = 0) SELECT @CODPRESTAMO AS CODPRESTAMO "
            cmd.CommandText = sql
            dr = cmd.ExecuteReader
            While (dr.Read())
                codPrestamo = dr.Item("CODPRESTAMO")
            End While
            dr.Close()
            If Not codPrestamo = 0 Then
                Return False
            End If

            sql = ""
            ' @@ROWCOUNT must be read right after the detail UPDATE, because the header UPDATE
            ' that follows would replace it. @CUOTAS is therefore the number of installment rows
            ' marked deleted.
            sql = " DECLARE @CUOTAS INT UPDATE PRESTAMODETALLE SET ELIMINADO = 1, FECELI = GETDATE() WHERE CODPRESTAMO = " & codigo & " SET @CUOTAS = @@ROWCOUNT " & vbCrLf
            sql = sql & "UPDATE PRESTAMOCABECERA SET ELIMINADO = 1, FECELI = GETDATE() WHERE CODPRESTAMO = " & codigo & " SELECT @CUOTAS AS CUOTAS "

            cmd.CommandText = sql
            ' UPDATE statements return no result set, so ExecuteScalar gets the final SELECT's
            ' value, the deleted installment count.
            Dim cuotas As Integer = CInt(cmd.ExecuteScalar())

            '----------------------------- AUDITORIA ----------------------------
            auditoria.InsertarMovimiento("Préstamo - Clientes", funcion.Descripcion_Tabla("DESSUCURSAL", "SUCURSAL", "CODSUCURSAL", codSucursal, codEmpresa), "", numPrestamo & _
                                         " Cliente = " & funcion.Descripcion_Tabla("RTRIM(APELLIDO) + ' ' + RTRIM(NOMBRE)", _
                                                                   "PRESTAMOCLIENTE", "CODCLIENTE", codCliente, codEmpresa), funcion.Descripcion_Tabla("DESMONEDA", "MONEDA", "CODMONEDA", codMoneda, codEmpresa), _
                                                                   cotizacion1, cotizacion2, fechaEntrega, "Primer Vencimiento = " & primerVencimiento, "", "Capital = " & capital & _
                                                                   " Interes = " & totalInteres & "% Interés = " & porinteres & " Importe Cuota = " & importeCuota, cuotas, 0, 0, 1, codUsuario, codEmpresa, cmd)
            '//-------------------------------------------------------------------------

            myTrans.Commit()
            Return True
        Catch ex As Exception
            Try
                myTrans.Rollback("EliminarPrestamo")
            Catch ex2 As Exception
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

#End Region

#Region "Metodos para Consultar"
    ''' <summary>
    ''' Lists codes of non-deleted loans of the company given by codigo. Only loans whose delivery
    ''' year is no more than five years before the current year are included: with current year Y,
    ''' years Y-5 through Y qualify. Results are ordered by code.
    ''' </summary>
    Public Function DsRecorrerCodigo(ByVal codigo As Long) As DataTable
        dtCodigo.Rows.Clear()
        ser.Abrir(sqlc)
        sql = ""
        sql = " SELECT " & vbCrLf & _
              " CODPRESTAMO " & vbCrLf & _
              " FROM PRESTAMOCABECERA " & vbCrLf & _
              " WHERE ELIMINADO = 0 " & vbCrLf & _
              " AND YEAR(FECHAENTREGA) >= (YEAR(GETDATE()) - 5) " & vbCrLf & _
                " AND CODEMPRESA = " & codigo & " " & vbCrLf & _
              " ORDER BY CODPRESTAMO "
        Try
            cmd.Connection = sqlc
            cmd.CommandText = sql
            da = New SqlDataAdapter(cmd)
            ' Errors are swallowed, so a failed query returns the table with its rows already
            ' cleared, or partly filled.
            da.Fill(dtCodigo)
        Catch ex As Exception
            '//-- No mostrar mensaje para no distraer al usuario
        Finally
            ser.Cerrar(sqlc)
        End Try
        Return dtCodigo
    End Function

    ''' <summary>
    ''' Loads the full view of one non-deleted loan, with client, request, currency, branch, loan
    ''' type, note and state. The outer joins keep the loan even when a related row is missing;
    ''' those columns then come back NULL or with their ISNULL defaults.
    ''' </summary>
    Public Function DsRecorrerDescripcion(ByVal codigo As Long) As DataTable
        dtDescripcion.Rows.Clear()
        ser.Abrir(sqlc)
        sql = ""
        ' PORINTERES, PORSEGURO and PRIMERVENCIMIENTO are selected twice, first from the loan and
        ' then from the request. Fill names the second copies PORINTERES1, PORSEGURO1 and
        ' PRIMERVENCIMIENTO1. PLAZO comes from the request, not the loan. A loan with several
        ' PAGARE rows yields one row per note.
        sql = " SELECT " & vbCrLf & _
              " S.CODSUCURSAL, RTRIM(S.NUMSUCURSAL) AS NUMSUCURSAL, RTRIM(S.DESSUCURSAL) AS DESSUCURSAL, " & vbCrLf & _
              " P.CODPRESTAMO AS CODPRESTAMO, P.NUMPRESTAMO AS NUMPRESTAMO, " & vbCrLf & _
              " CONVERT(VARCHAR(10), P.FECHAENTREGA, 103) AS FECHAENTREGA, " & vbCrLf & _
              " CL.CODCLIENTE AS CODCLIENTE, RTRIM(CL.NUMCLIENTE) AS NUMCLIENTE, " & vbCrLf & _
              " RTRIM(CL.APELLIDO) + ' ' + RTRIM(CL.NOMBRE) AS CLIENTE, " & vbCrLf & _
              " ISNULL(P.CODMONEDA, 0) AS CODMONEDA, RTRIM(M.NUMMONEDA) AS NUMMONEDA,RTRIM(M.DESMONEDA) AS DESMONEDA, " & vbCrLf & _
              " P.COTIZACION1 AS COTIZACION1, P.COTIZACION2 AS COTIZACION2, " & vbCrLf & _
              " SO.PLAZO AS PLAZO, ISNULL(P.TIPOFORMULA,0)AS TIPOFORMULA, " & vbCrLf & _
              " P.CAPITAL AS CAPITAL, P.INTERES AS INTERES, P.SEGURO AS SEGURO,(P.CAPITAL + P.INTERES + P.SEGURO) AS TOTAL, " & vbCrLf & _
              " P.SALDOCAPITAL, P.SALDOINTERES, (P.SALDOCAPITAL + P.SALDOINTERES + P.SALDOSEGURO) AS SALDO, " & vbCrLf & _
              " P.PORINTERES AS PORINTERES, P.PORSEGURO AS PORSEGURO , ISNULL(P.PORMORATORIO,0) AS PORMORATORIO, " & vbCrLf & _
              " ISNULL(P.TOTALMORA,0) AS TOTALMORA, ISNULL(P.MORACOBRADA,0) AS MORACOBRADA, " & vbCrLf & _
              " ISNULL(P.DESCUENTO,0) AS DESCUENTO, " & vbCrLf & _
              " CONVERT(VARCHAR(10),P.ULTIMOPAGO,103) AS  ULTIMOPAGO, " & vbCrLf & _
              " ISNULL(SO.CODTIPOPRESTAMO, 0) AS CODTIPOPRESTAMO, " & vbCrLf & _
              " ISNULL(RTRIM(TP.NUMTIPOPRESTAMO),'') AS NUMTIPOPRESTAMO,  " & vbCrLf & _
              " ISNULL(RTRIM(TP.DESTIPOPRESTAMO),'') AS DESTIPOPRESTAMO, " & vbCrLf & _
              " ISNULL(P.PORSEGURO,0) AS PORSEGURO, ISNULL(P.IMPORTESEGURO,0) AS IMPORTESEGURO, " & vbCrLf & _
              " ISNULL(P.SALDOSEGURO,0) AS SALDOSEGURO, ISNULL(P.CONSTANTE, 0) AS CONSTANTE, " & vbCrLf & _
              " SO.CODSOLICITUD, SO.NUMSOLICITUD AS NUMSOLICITUD, CONVERT(VARCHAR(10), SO.FECHASOLICITUD,103) AS FECHASOLICITUD, " & vbCrLf & _
              " P.IMPORTECUOTA AS IMPORTECUOTA, CONVERT(VARCHAR(10),P.PRIMERVENCIMIENTO,103) AS PRIMERVENCIMIENTO, " & vbCrLf & _
              " SO.RELACIONIMPORTE AS RELACION, " & vbCrLf & _
              " ISNULL(EP.CODESTADOPRESTAMO, 0) AS CODESTADOPRESTAMO, ISNULL(RTRIM(EP.NUMESTADOPRESTAMO),'') AS NUMESTADOPRESTAMO, " & vbCrLf & _
              " ISNULL(RTRIM(EP.DESESTADOPRESTAMO),'') AS DESESTADOPRESTAMO, SO.CUOTAS, " & vbCrLf & _
              " ISNULL(SO.TIPOPLAZO, ' ') AS TIPOPLAZO, P.GASTOSADMINISTRATIVOS, " & vbCrLf & _
              " SO.PORINTERES AS PORINTERES, SO.PORSEGURO AS PORSEGURO, " & vbCrLf & _
              " CONVERT(VARCHAR(10),SO.PRIMERVENCIMIENTO, 103) AS PRIMERVENCIMIENTO, ISNULL(PP.NUMPAGARE, 0) AS NUMPAGARE " & vbCrLf & _
              " FROM PRESTAMOCABECERA P " & vbCrLf & _
              " LEFT OUTER JOIN PRESTAMOCLIENTE CL ON P.CODCLIENTE = CL.CODCLIENTE " & vbCrLf & _
              " LEFT OUTER JOIN PRESTAMOSOLICITUD SO ON P.CODSOLICITUD = SO.CODSOLICITUD " & vbCrLf & _
              " LEFT OUTER JOIN MONEDA M ON P.CODMONEDA = M.CODMONEDA " & vbCrLf & _
              " LEFT OUTER JOIN SUCURSAL S ON P.CODSUCURSAL = S.CODSUCURSAL " & vbCrLf & _
              " LEFT OUTER JOIN TIPOPRESTAMO TP ON TP.CODTIPOPRESTAMO = SO.CODTIPOPRESTAMO " & vbCrLf & _
              " LEFT OUTER JOIN PAGARE PP ON P.CODPRESTAMO = PP.CODPRESTAMO " & vbCrLf & _
              " LEFT OUTER JOIN ESTADOPRESTAMO EP ON P.CODESTADOPRESTAMO = EP.CODESTADOPRESTAMO " & vbCrLf & _
              " WHERE P.ELIMINADO = 0 AND P.CODPRESTAMO = " & codigo & " "
        Try
            cmd.Connection = sqlc
            cmd.CommandText = sql
            da = New SqlDataAdapter(cmd)
            da.Fill(dtDescripcion)
        Catch ex As Exception
            ' Unlike the other readers, this one shows the error to the user.
            MsgBox(ex.ToString)
        Finally
            ser.Cerrar(sqlc)
        End Try
        Return dtDescripcion
    End Function

    ''' <summary>
    ''' Returns the non-deleted installments of a loan, ordered by installment number and exposed as
    ''' LIN. Due dates are formatted dd/mm/yyyy through style 103. Missing mora and punitive amounts
    ''' read as 0.
    ''' </summary>
    Public Function DsRecorrerDetalle(ByVal codigo As Long) As DataTable
        dtDetalle.Rows.Clear()
        ser.Abrir(sqlc)
        sql = ""
        sql = " SELECT " & vbCrLf & _
              " PD.NUMCUOTA AS LIN, " & vbCrLf & _
              " CONVERT(VARCHAR(10), PD.FECHAVCTO,103) AS VENCIMIENTO, " & vbCrLf & _
              " PD.AMORTIZACION  AS AMORTIZACION, " & vbCrLf & _
              " PD.INTERES AS INTERES, " & vbCrLf & _
              " PD.CUOTA AS CUOTA, " & vbCrLf & _
              " PD.SEGURO AS SEGURO, " & vbCrLf & _
              " PD.SALDOAMORTI, PD.SALDOINTERES, PD.SALDOSEGURO, PD.SALDOCUOTA, " & vbCrLf & _
              " ISNULL(PD.MORA, 0) AS MORA, ISNULL(PD.MORACOBRADA, 0) AS MORACOBRADA, " & vbCrLf & _
              " ISNULL(PD.PUNITORIO, 0) AS PUNITORIO, ISNULL(PD.PUNITORIOCOBRADO, 0) AS PUNITORIOCOBRADO " & vbCrLf & _
              " FROM PRESTAMODETALLE PD " & vbCrLf & _
              " WHERE PD.CODPRESTAMO = " & codigo & " " & vbCrLf & _
              " AND PD.ELIMINADO = 0 " & vbCrLf & _
              " ORDER BY LIN "
        Try
            cmd.Connection = sqlc
            cmd.CommandText = sql
            da = New SqlDataAdapter(cmd)
            da.Fill(dtDetalle)
        Catch ex As Exception
            '//-- No mostrar mensaje para no distraer al usuario
        Finally
            ser.Cerrar(sqlc)
        End Try
        Return dtDetalle
    End Function

    ''' <summary>
    ''' Lists the payments of a loan: regular collections from cash receipts and early-cancellation
    ''' lines, combined with UNION ALL. Results are sorted by installment, receipt type and receipt
    ''' number.
    ''' </summary>
    Public Function DsRecorrerCobro(ByVal codigo As Long) As DataTable
        dtDetalle.Rows.Clear()
        ser.Abrir(sqlc)
        sql = ""
        ' Cancellation lines report 0 for MORA and PUNITORIO and add " - CANCELACION ANTICIPADA"
        ' to the receipt type; their number comes from NUMEROCANCELACION.
        sql = " SELECT RTRIM(T.DESCOMPROBANTE) AS COMPROBANTE, I.NUMINGRESO AS INGRESO, " & vbCrLf & _
              " PC.NUMCUOTA AS LIN, " & vbCrLf & _
              " CONVERT(VARCHAR(10), I.FECHAINGRESO,103) AS FECHACOBRO, " & vbCrLf & _
              " PC.AMORTIZACION AS AMORTIZACION, " & vbCrLf & _
              " PC.INTERES AS INTERES, PC.SEGURO AS SEGURO, " & vbCrLf & _
              " PC.CUOTA AS CUOTA, PC.MORA AS MORA, PC.PUNITORIO " & vbCrLf & _
              " FROM PRESTAMOCAJAINGRESOCAB I " & vbCrLf & _
              " INNER JOIN TIPOCOMPROBANTE T ON I.CODCOMPROBANTE = T.CODCOMPROBANTE " & vbCrLf & _
              " INNER JOIN PRESTAMOCOBRO PC ON I.CODINGRESO = PC.CODINGRESO " & vbCrLf & _
              " WHERE PC.CODPRESTAMO = " & codigo & " " & vbCrLf & _
              " AND PC.ELIMINADO = 0 " & vbCrLf & _
              " UNION ALL " & vbCrLf & _
              " SELECT RTRIM(T.DESCOMPROBANTE) + ' - CANCELACION ANTICIPADA' AS COMPROBANTE, RTRIM(CA.NUMEROCANCELACION) AS INGRESO, " & vbCrLf & _
              " CAD.NUMCUOTA AS LIN, " & vbCrLf & _
              " CONVERT(VARCHAR(10), CA.FECHACANCELACION,103) AS FECHACOBRO, " & vbCrLf & _
              " CAD.AMORTIZACION AS AMORTIZACION, " & vbCrLf & _
              " CAD.INTERES AS INTERES, CAD.SEGURO AS SEGURO, " & vbCrLf & _
              " CAD.CUOTA AS CUOTA, 0 AS MORA, 0 AS PUNITORIO " & vbCrLf & _
              " FROM PRESTAMOCANCELACION CA " & vbCrLf & _
              " INNER JOIN TIPOCOMPROBANTE T ON CA.CODCOMPROBANTE = T.CODCOMPROBANTE " & vbCrLf & _
              " INNER JOIN PRESTAMOCANCELACIONDETALLE CAD ON CA.CODCANCELACION = CAD.CODCANCELACION " & vbCrLf & _
              " WHERE CA.CODPRESTAMOCANCELADO = " & codigo & "  " & vbCrLf & _
              " ORDER BY LIN, COMPROBANTE, INGRESO "
        Try
            cmd.Connection = sqlc
            cmd.CommandText = sql
            da = New SqlDataAdapter(cmd)
            da.Fill(dtDetalle)
        Catch ex As Exception
            '//-- No mostrar mensaje para no distraer al usuario
        Finally
            ser.Cerrar(sqlc)
        End Try
        Return dtDetalle
    End Function

    ''' <summary>
    ''' Loads one non-deleted loan request. The inner joins return no row when the request's client
    ''' or currency is missing. A missing PORMORATORIO reads as 0.
    ''' </summary>
    Public Function DsRecorrerSolicitud(ByVal codigo As Long) As DataTable
        dtSolicitud.Rows.Clear()
        ser.Abrir(sqlc)
        sql = ""
        sql = " SELECT S.NUMSOLICITUD AS NUMSOLICITUD, CONVERT(VARCHAR(10), S.FECHASOLICITUD, 103) AS FECHASOLICITUD, " & _
            " C.CODCLIENTE AS CODCLIENTE, RTRIM(C.NUMCLIENTE) AS NUMCLIENTE, RTRIM(RTRIM(C.APELLIDO) + ' ' + RTRIM(C.NOMBRE)) AS CLIENTE, " & _
            " S.IMPORTE AS IMPORTE, S.RELACIONIMPORTE AS RELACION, S.PLAZO AS PLAZO, " & _
            " S.CODMONEDA AS CODMONEDA, M.NUMMONEDA AS NUMMONEDA, M.DESMONEDA AS DESMONEDA, " & _
            " S.COTIZACION1 AS COTIZACION1, S.COTIZACION2 AS COTIZACION2, RTRIM(S.OBSERVACION) AS OBSERVACION, S.CUOTAS, RTRIM(S.TIPOPLAZO) AS TIPOPLAZO, " & _
            " S.PORINTERES AS PORINTERES, S.PORSEGURO AS PORSEGURO, ISNULL(S.PORMORATORIO,0) AS PORMORATORIO, CONVERT(VARCHAR(10),S.PRIMERVENCIMIENTO, 103) AS PRIMERVENCIMIENTO, S.CODTIPOPRESTAMO FROM PRESTAMOSOLICITUD S " & _
            " INNER JOIN PRESTAMOCLIENTE C ON S.CODCLIENTE = C.CODCLIENTE " & _
            " INNER JOIN MONEDA M ON S.CODMONEDA = M.CODMONEDA " & _
            " WHERE S.CODSOLICITUD = " & codigo & " AND S.ELIMINADO = 0 "
        Try
            cmd.Connection = sqlc
            cmd.CommandText = sql
            da = New SqlDataAdapter(cmd)
            da.Fill(dtSolicitud)
        Catch ex As Exception
            '//-- No mostrar mensaje para no distraer al usuario
        Finally
            ser.Cerrar(sqlc)
        End Try
        Return dtSolicitud
    End Function

    ''' <summary>
    ''' Returns, as text, the highest numeric loan number of the company; non-numeric numbers are
    ''' skipped through ISNUMERIC. For example, "7", "12" and "A3" give "12". With no numeric
    ''' numbers the result is "0".
    ''' </summary>
    Public Function UltimoNumero(ByVal codEmpresa As Long) As String
        Dim ultimo As Long
        ser.Abrir(sqlc)
        sql = ""
        sql = " SELECT ISNULL(MAX(CAST(NUMPRESTAMO AS NUMERIC(10))), 0) AS ULTIMO FROM PRESTAMOCABECERA " & _
              " WHERE ISNUMERIC(NUMPRESTAMO) = 1 " & _
              " AND CODEMPRESA = " & codEmpresa & ""
        Try
            cmd.Connection = sqlc
            cmd.CommandText = sql
            dr = cmd.ExecuteReader()
            ' The query always yields a single aggregate row; its value is converted to Long.
            While dr.Read()
                ultimo = dr.Item("ULTIMO")
            End While
        Catch ex As Exception
            '//-- No mostrar mensaje para no distraer al usuario
        Finally
            dr.Close()
            ser.Cerrar(sqlc)
        End Try
        Return ultimo
    End Function

    ''' <summary>
    ''' Loads one loan by code into dtDatosPrestamo, passing the code as a real parameter instead of
    ''' concatenating it.
    ''' </summary>
    Public Function DsDatosPrestamo(ByVal codigo As Long) As DataTable
        dtDatosPrestamo.Rows.Clear()
        ser.Abrir(sqlc)
        sql = ""
        ' Returns the loan of that code when it is not deleted. The inner joins drop a loan that
        ' lacks a row in CLIENTES, a request, a currency or a branch.
        sql = " SELECT S.CODSUCURSAL, RTRIM(S.NUMSUCURSAL) AS NUMSUCURSAL, RTRIM(S.DESSUCURSAL) AS DESSUCURSAL, " & _
              " P.CODPRESTAMO AS CODPRESTAMO, P.NUMPRESTAMO AS NUMPRESTAMO, " & _
              " CONVERT(VARCHAR(10), P.FECHAENTREGA, 103) AS FECHAENTREGA, " & _
              " CL.CODCLIENTE AS CODCLIENTE, RTRIM(CL.NUMCLIENTE) AS NUMCLIENTE, " & _
              " RTRIM(CL.APELLIDO) + ' ' + RTRIM(CL.NOMBRE) AS CLIENTE, " & _
              " P.CODMONEDA AS CODMONEDA, RTRIM(M.NUMMONEDA) AS NUMMONEDA,RTRIM(M.DESMONEDA) AS DESMONEDA, " & _
              " P.COTIZACION1 AS COTIZACION1, P.COTIZACION2 AS COTIZACION2, " & _
              " P.PLAZO AS PLAZO, ISNULL(P.TIPOFORMULA,0)AS TIPOFORMULA, " & _
              " P.CAPITAL AS CAPITAL, P.INTERES AS INTERES, " & _
              " P.SALDOCAPITAL, P.SALDOINTERES, (P.SALDOCAPITAL + P.SALDOINTERES) AS SALDO, " & _
              " P.PORINTERES AS PORINTERES, ISNULL(P.PORMORATORIO,0) AS PORMORATORIO, " & _
              " ISNULL(P.TOTALMORA,0) AS TOTALMORA, ISNULL(P.MORACOBRADA,0) AS MORACOBRADA, " & _
              " ISNULL(P.DESCUENTO,0) AS DESCUENTO, " & _
              " CONVERT(VARCHAR(10),P.ULTIMOPAGO,103) AS  ULTIMOPAGO, " & _
              " ISNULL(P.PORSEGURO,0) AS PORSEGURO, ISNULL(P.IMPORTESEGURO,0) AS IMPORTESEGURO, " & _
              " ISNULL(P.SALDOSEGURO,0) AS SALDOSEGURO, " & _
              " SO.CODSOLICITUD, SO.NUMSOLICITUD AS NUMSOLICITUD, CONVERT(VARCHAR(10), SO.FECHASOLICITUD,103) AS FECHASOLICITUD, " & _
              " P.IMPORTECUOTA AS IMPORTECUOTA,CONVERT(VARCHAR(10),P.PRIMERVENCIMIENTO,103) AS PRIMERVENCIMIENTO " & _
              " FROM PRESTAMOCABECERA P INNER JOIN CLIENTES CL ON P.CODCLIENTE = CL.CODCLIENTE " & _
              " INNER JOIN PRESTAMOSOLICITUD SO ON P.CODSOLICITUD = SO.CODSOLICITUD " & _
              " INNER JOIN MONEDA M ON P.CODMONEDA = M.CODMONEDA " & _
              " INNER JOIN SUCURSAL S ON P.CODSUCURSAL = S.CODSUCURSAL " & _
              " WHERE P.ELIMINADO = 0 AND P.CODPRESTAMO = @CODPRESTAMO "
        Try
            cmd.Connection = sqlc
            cmd.CommandText = sql
            cmd.Parameters.Clear()
            ' AddWithValue infers the parameter type from the Long argument, unlike
            ' AgregarParametro, which always sends VarChar.
            cmd.Parameters.AddWithValue("@CODPRESTAMO", codigo)
            da = New SqlDataAdapter(cmd)
            da.Fill(dtDatosPrestamo)
        Catch ex As Exception
            '//-- No mostrar mensaje para no distraer al usuario
        Finally
            ' Cleared so later methods that rely on an empty collection do not inherit
            ' @CODPRESTAMO.
            cmd.Parameters.Clear()
            ser.Cerrar(sqlc)
        End Try
        Return dtDatosPrestamo
    End Function

    ''' <summary>
    ''' Returns the non-deleted installments that still have an amortization, interest or insurance
    ''' balance above zero. Fully paid installments are left out.
    ''' </summary>
    Public Function DsConsultarDetalle(ByVal codigo As Long) As DataTable
        dtDetalle.Rows.Clear()
        ser.Abrir(sqlc)
        sql = ""
        sql = " SELECT " & vbCrLf & _
              " PD.NUMCUOTA AS LIN, " & vbCrLf & _
              " CONVERT(VARCHAR(10), PD.FECHAVCTO,103) AS VENCIMIENTO, " & vbCrLf & _
              " PD.AMORTIZACION  AS AMORTIZACION, " & vbCrLf & _
              " PD.INTERES AS INTERES, " & vbCrLf & _
              " PD.CUOTA AS CUOTA, " & vbCrLf & _
              " PD.SALDOAMORTI, PD.SALDOINTERES, PD.SALDOSEGURO, PD.SALDOCUOTA, " & vbCrLf & _
              " PD.MORA, PD.MORACOBRADA " & vbCrLf & _
              " FROM PRESTAMODETALLE PD " & vbCrLf & _
              " WHERE PD.CODPRESTAMO = " & codigo & " " & vbCrLf & _
              " AND PD.ELIMINADO = 0 " & vbCrLf & _
              " AND (PD.SALDOAMORTI > 0 " & vbCrLf & _
              " OR PD.SALDOINTERES > 0 " & vbCrLf & _
              " OR PD.SALDOSEGURO > 0) " & vbCrLf & _
              " ORDER BY LIN "
        Try
            cmd.Connection = sqlc
            cmd.CommandText = sql
            da = New SqlDataAdapter(cmd)
            da.Fill(dtDetalle)
        Catch ex As Exception
            '//-- No mostrar mensaje para no distraer al usuario
        Finally
            ser.Cerrar(sqlc)
        End Try
        Return dtDetalle
    End Function

    ''' <summary>
    ''' Runs the same query as DsConsultarDetalle and returns the same shared dtDetalle.
    ''' </summary>
    Public Function DsConsultarDetalleEspecial(ByVal codigo As Long) As DataTable
        dtDetalle.Rows.Clear()
        ser.Abrir(sqlc)
        sql = ""
        sql = " SELECT " & vbCrLf & _
              " PD.NUMCUOTA AS LIN, " & vbCrLf & _
              " CONVERT(VARCHAR(10), PD.FECHAVCTO,103) AS VENCIMIENTO, " & vbCrLf & _
              " PD.AMORTIZACION  AS AMORTIZACION, " & vbCrLf & _
              " PD.INTERES AS INTERES, " & vbCrLf & _
              " PD.CUOTA AS CUOTA, " & vbCrLf & _
              " PD.SALDOAMORTI, PD.SALDOINTERES, PD.SALDOSEGURO, PD.SALDOCUOTA, " & vbCrLf & _
              " PD.MORA, PD.MORACOBRADA " & vbCrLf & _
              " FROM PRESTAMODETALLE PD " & vbCrLf & _
              " WHERE PD.CODPRESTAMO = " & codigo & " " & vbCrLf & _
              " AND PD.ELIMINADO = 0 " & vbCrLf & _
              " AND (PD.SALDOAMORTI > 0 " & vbCrLf & _
              " OR PD.SALDOINTERES > 0 " & vbCrLf & _
              " OR PD.SALDOSEGURO > 0) " & vbCrLf & _
              " ORDER BY LIN "
        Try
            cmd.Connection = sqlc
            cmd.CommandText = sql
            da = New SqlDataAdapter(cmd)
            da.Fill(dtDetalle)
        Catch ex As Exception
            '//-- No mostrar mensaje para no distraer al usuario
        Finally
            ser.Cerrar(sqlc)
        End Try
        Return dtDetalle
    End Function

    ''' <summary>
    ''' Rewrites the due date of each installment listed in dtDetalle, matched on CODPRESTAMO and
    ''' the LIN column. LIN is the name DsRecorrerDetalle and DsConsultarDetalle give to NUMCUOTA,
    ''' so their tables can be passed straight back. All updates run in one batch and one
    ''' transaction.
    ''' </summary>
    Public Function ActualizarVencimiento(ByVal codigo As Long, ByVal dtDetalle As DataTable) As Boolean
        ser.Abrir(sqlc)
        myTrans = sqlc.BeginTransaction(IsolationLevel.ReadCommitted, "ActualizarVencimiento")
        cmd.Connection = sqlc
        cmd.Transaction = myTrans
        Try
            sql = ""
            cmd.Parameters.Clear()
            ' Each row gets its own @pVencimiento parameter, suffixed with the row index, so the
            ' whole batch can run in one command.
            For i = 0 To dtDetalle.Rows.Count - 1
                AgregarParametro("@pVencimiento" & i, dtDetalle.Rows(i).Item("VENCIMIENTO"))
                sql = sql & " UPDATE PRESTAMODETALLE " & vbCrLf & _
                      " SET FECHAVCTO = @pVencimiento" & i & " " & vbCrLf & _
                      " WHERE CODPRESTAMO = " & codigo & " " & vbCrLf & _
                      " AND NUMCUOTA = " & dtDetalle.Rows(i).Item("LIN") & " "
            Next
            ' With an empty dtDetalle the command text stays empty. ExecuteNonQuery then throws,
            ' which leads to rollback, the message box and False.
            cmd.CommandText = sql
            cmd.ExecuteNonQuery()
            myTrans.Commit()
            Return True
        Catch ex As Exception
            Try
                myTrans.Rollback("ActualizarVencimiento")
            Catch ex2 As Exception
                If myTrans.Connection IsNot Nothing Then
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
    ''' Reschedules several loans in one transaction. It expects rows shaped like DsPrestamos
    ''' output, with columns CODPRESTAMO, CUOTA1, CANTCUOTA and HASTAFECHA. A failure on any loan
    ''' rolls back the changes to all of them.
    ''' </summary>
    Public Function ActualizarVencimientoEspecial(ByVal dtPrestamos As DataTable, ByVal fechaVencimiento As String) As Boolean
        ser.Abrir(sqlc)
        myTrans = sqlc.BeginTransaction(IsolationLevel.ReadCommitted, "ActualizarVencimientoEspecial")
        cmd.Connection = sqlc
        cmd.Transaction = myTrans
        Try
            Dim codigoPrestamo As Integer
            Dim cuota1, cantCuotas As Integer
            Dim desdeFecha, hastaFecha As String
            ' Every loan uses the same start date, fechaVencimiento. Only the end date, the
            ' installment count and the first installment vary per row.
            For i = 0 To dtPrestamos.Rows.Count - 1
                codigoPrestamo = dtPrestamos.Rows(i).Item("CODPRESTAMO")
                cuota1 = dtPrestamos.Rows(i).Item("CUOTA1")
                cantCuotas = dtPrestamos.Rows(i).Item("CANTCUOTA")
                desdeFecha = fechaVencimiento
                hastaFecha = dtPrestamos.Rows(i).Item("HASTAFECHA")
                '''' PARA RECORRER LOS VENCIMIENTOS '''
                cmd.Parameters.Clear()
                AgregarParametro("@pDesdeFecha", desdeFecha)
                AgregarParametro("@pHastaFecha", hastaFecha)
                sql = ""
                ' The table-valued function FN_ACTUALIZARCUOTAS computes the new date of each
                ' installment. Its result dates are formatted dd/mm/yyyy (style 103) for the
                ' updates below.
                sql = " SELECT " & vbCrLf & _
                      " CODPRESTAMO, NUMCUOTA, CONVERT(VARCHAR(10),FECHAVCTO,103)FECHAVCTO " & vbCrLf & _
                      " FROM [FN_ACTUALIZARCUOTAS] (" & codigoPrestamo & ", @pDesdeFecha, @pHastaFecha, " & cantCuotas & ", " & cuota1 & ") "
                Dim dtDetalle As New DataTable("DETALLE")
                cmd.Connection = sqlc
                cmd.CommandText = sql
                Dim daDetalle As New SqlDataAdapter(cmd)
                ' The adapter runs on cmd, which still carries the transaction, so the read sees
                ' this transaction's earlier updates.
                daDetalle.Fill(dtDetalle)
                For X = 0 To dtDetalle.Rows.Count - 1
                    sql = ""
                    ' The date text from the function goes into the SQL as a quoted literal.
                    ' Parameters cleared for the next loan are not needed by this UPDATE.
                    sql = sql & " UPDATE PRESTAMODETALLE " & vbCrLf & _
                          " SET FECHAVCTO = '" & dtDetalle.Rows(X).Item("FECHAVCTO") & "' " & vbCrLf & _
                          " WHERE CODPRESTAMO = " & dtDetalle.Rows(X).Item("CODPRESTAMO") & " " & vbCrLf & _
                          " AND NUMCUOTA = " & dtDetalle.Rows(X).Item("NUMCUOTA") & " "
                    cmd.CommandText = sql
                    cmd.ExecuteNonQuery()
                Next
            Next
            ' Commits only after every loan's installments have been rewritten.
            myTrans.Commit()
            Return True
        Catch ex As Exception
            Try
                myTrans.Rollback("ActualizarVencimientoEspecial")
            Catch ex2 As Exception
                If myTrans.Connection IsNot Nothing Then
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
    ''' Reads the last used note number (ULTIMO) from DETPC for one company, branch, IP and receipt
    ''' type, and returns it as text. With no matching row, or on error, the result is "0". With
    ''' several rows, the last one read wins.
    ''' </summary>
    Public Function UltimoNumeroPagare(ByVal Codigo_comprobante As Long, ByVal Codigo_Ip As String, ByVal Codigo_empresa As Long, ByVal Codigo_Sucursal As Long) As String
        Dim retorno As Long
        ser.Abrir(sqlc)
        cmd.Parameters.Clear()
        AgregarParametro("@pIp", Codigo_Ip)
        sql = ""
        sql = " SELECT ISNULL(D.ULTIMO,0) AS ULTIMO, ISNULL(RTRIM(D.IMPRESORA),'') AS IMPRESORA " & _
            " FROM DETPC D WHERE D.CODEMPRESA = " & Codigo_empresa & "  AND D.CODSUCURSAL = " & Codigo_Sucursal & " " & _
            " AND D.IP = @pIp AND D.CODCOMPROBANTE = " & Codigo_comprobante & " "
        Try
            cmd.Connection = sqlc
            cmd.CommandText = sql
            dr = cmd.ExecuteReader()
            ' The IMPRESORA column is selected but not read here.
            While dr.Read()
                retorno = dr.Item("ULTIMO")
            End While
        Catch ex As Exception
            '//-- No mostrar mensaje para no distraer al usuario
        Finally
            dr.Close()
            cmd.Parameters.Clear()
            ser.Cerrar(sqlc)
        End Try
        Return retorno
    End Function

    ''' <summary>
    ''' Adds 1 to ULTIMO on the same DETPC row that UltimoNumeroPagare reads, keyed by company,
    ''' branch, IP and receipt type. It runs without a transaction.
    ''' </summary>
    Public Function AvanzarUltimoNumeroPagare(ByVal Codigo_comprobante As Long, ByVal Codigo_Ip As String, ByVal Codigo_empresa As Long, ByVal Codigo_Sucursal As Long)
        ser.Abrir(sqlc)
        cmd.Parameters.Clear()
        AgregarParametro("@pIp", Codigo_Ip)
        sql = ""
        sql = " UPDATE DETPC SET ULTIMO = ULTIMO + 1 " & _
            " WHERE CODEMPRESA = " & Codigo_empresa & " " & _
            " AND CODSUCURSAL = " & Codigo_Sucursal & " " & _
            " AND IP = @pIp AND CODCOMPROBANTE = " & Codigo_comprobante & " "
        Dim ultimo As Long
        Try
            cmd.Connection = sqlc
            cmd.CommandText = sql
            dr = cmd.ExecuteReader()
            While dr.Read()
                ultimo = dr.Item("ULTIMO")
            End While
        Catch ex As Exception
            '//-- No mostrar mensaje para no distraer al usuario
        Finally
            dr.Close()
            cmd.Parameters.Clear()
            ser.Cerrar(sqlc)
        End Try
    End Function

    ''' <summary>
    ''' Updates the delivered and cancelled flags, delivery date and receiving person of one note,
    ''' then writes an audit row with the note number. Returns True on success and False on any
    ''' error, with no message and no transaction.
    ''' </summary>
    Public Function ModificarPAGARE(ByVal _codpagare As Long, ByVal _entregado As Integer, ByVal _anulado As Integer, ByVal _fechaentrega As String, _
                           ByVal _personaentrega As String, ByVal Codigo_Usuario As Long, ByVal Codigo_empresa As Long) As Boolean
        Dim personaAuditoria As String
        cmd.Parameters.Clear()
        ' An empty date becomes the literal NULL in the SQL; otherwise the parameter name is
        ' placed in the text. For example, "" produces "FECHAENTREGA = NULL", and a date produces
        ' "FECHAENTREGA = @pFechaEntrega".
        If _fechaentrega = "" Then
            _fechaentrega = "NULL"
        Else
            AgregarParametro("@pFechaEntrega", _fechaentrega)
            _fechaentrega = "@pFechaEntrega"
        End If

        ' When the person is empty the audit text receives the string "NULL". Otherwise it
        ' receives the name with single quotes removed.
        If _personaentrega = "" Then
            _personaentrega = "NULL"
            personaAuditoria = _personaentrega
        Else
            AgregarParametro("@pPersonaEntrega", _personaentrega)
            personaAuditoria = _personaentrega.Replace("'", "")
            _personaentrega = "@pPersonaEntrega"
        End If

        ser.Abrir(sqlc)
        sql = ""
        sql = " UPDATE PAGARE SET ENTREGADO = " & _entregado.ToString() & ", ANULADO = " & _anulado.ToString() & ", " & _
              " FECHAENTREGA = " & _fechaentrega & ", PERSONAENTREGA = " & _personaentrega & _
              " WHERE CODPAGARE = " & _codpagare.ToString()
        Try
            cmd.Connection = sqlc
            cmd.CommandText = sql
            Dim ultimo As Long
            dr = cmd.ExecuteReader()
            While dr.Read()
                ultimo = dr.Item("ULTIMO")
            End While
            dr.Close()
            cmd.Parameters.Clear()

            ' The note number is read after the update through the helper. It uses the trimmed
            ' NUMPAGARE as the audit key.
            Dim nropagare As String = funcion.ExecuteScalar("select rtrim(numpagare) from pagare where codpagare = " & _codpagare.ToString())

            ' Parameters were cleared before this call, so the audit starts from an empty
            ' collection on cmd.
            auditoria.InsertarTabla("PAGARE", nropagare, "anulado=" + _anulado.ToString() + " ;entregado=" + _entregado.ToString() + " ;persona=" + personaAuditoria, 0, 1, 0, Codigo_Usuario, Codigo_empresa, cmd)

            Return True
        Catch ex As Exception

            ' Errors are swallowed here; only the False return signals them.
            Return False
        Finally
            cmd.Parameters.Clear()
            ser.Cerrar(sqlc)
        End Try
    End Function

    ''' <summary>
    ''' Lists every note code of the company given by codigo, without a deleted filter or ordering.
    ''' </summary>
    Public Function DsRecorrerCodigoPAGARE(ByVal codigo As Long) As DataTable
        dtCodigo.Rows.Clear()
        ser.Abrir(sqlc)

        sql = ""
        sql = "SELECT CODPAGARE FROM PAGARE WHERE CODEMPRESA = " & codigo & " "

        Try
            cmd.Connection = sqlc
            cmd.CommandText = sql
            da = New SqlDataAdapter(cmd)
            da.Fill(dtCodigo)

        Catch ex As Exception
            '//-- No mostrar mensaje para no distraer al usuario
        Finally
            ser.Cerrar(sqlc)
        End Try
        Return dtCodigo
    End Function

    ''' <summary>
    ''' Loads one note with its loan and member data. The inner joins to ASOCIACIONPRESTAMOCAB and
    ''' ASOCIACIONSOCIOS return no row when the loan has no association record.
    ''' </summary>
    Public Function DsRecorrerDescripcionPAGARE(ByVal codigo As Long) As DataTable
        dtDescripcion.Rows.Clear()
        ser.Abrir(sqlc)
        sql = ""

        ' CAST to NUMERIC uses scale 0, so IMPORTE comes back rounded to a whole number, for
        ' example 1500.60 becomes 1501. NUMSOCIO is exposed as CEDULA. A missing delivery date or
        ' person reads as an empty string, and missing flags read as 0.
        sql = " SELECT CODPAGARE, RTRIM(NUMPAGARE) AS NUMPAGARE, CONVERT(VARCHAR(10), P.FECHAEMISION, 103) AS FECHAEMISION, CAST(IMPORTE AS NUMERIC) AS IMPORTE, " & _
              "P.CODPRESTAMO, RTRIM(S.NOMBRE) + ' ' +  RTRIM(S.APELLIDO) AS NOMBRE, RTRIM(S.DIRECCION) AS DIRECCION, RTRIM(S.NUMSOCIO) AS CEDULA, " & _
              "ISNULL(RTRIM(PERSONAENTREGA), '') AS PERSONAENTREGA, ISNULL(CONVERT(VARCHAR(10), P.FECHAENTREGA, 103), '') AS FECHAENTREGA, " & _
              "ISNULL(ANULADO, 0) AS ANULADO, ISNULL(ENTREGADO, 0) AS ENTREGADO  FROM PAGARE P " & _
              " JOIN ASOCIACIONPRESTAMOCAB C ON C.CODPRESTAMO = P.CODPRESTAMO " & _
              " JOIN ASOCIACIONSOCIOS S ON S.CODSOCIO = C.CODSOCIO " & _
              " WHERE P.CODPAGARE = " & codigo

        Try
            cmd.Connection = sqlc
            cmd.CommandText = sql

            da = New SqlDataAdapter(cmd)
            da.Fill(dtDescripcion)

        Catch ex As Exception
            '//-- No mostrar mensaje para no distraer al usuario
        Finally
            ser.Cerrar(sqlc)
        End Try
        Return dtDescripcion
    End Function

    ''' <summary>
    ''' Lists the loans of active clients that have an installment due in the half-open range from
    ''' fechaVencimiento to fechaHasta with some balance above 1. Each row carries the range values
    ''' that ActualizarVencimientoEspecial reads.
    ''' </summary>
    Public Function DsPrestamos(ByVal fechaVencimiento As String, ByVal fechaHasta As String) As DataTable
        dtPrestamo.Rows.Clear()
        ser.Abrir(sqlc)
        cmd.Parameters.Clear()
        AgregarParametro("@pFechaVencimiento", fechaVencimiento)
        AgregarParametro("@pFechaHasta", fechaHasta)
        sql = ""
        ' Grouped by loan and client, so MAX and MIN return that loan's single values. CANTCUOTA
        ' counts the installments due on or after fechaVencimiento with any balance above 0, and
        ' CUOTA1 is the lowest of them. HASTAFECHA is the earliest due date in the range plus
        ' CANTCUOTA plus the months between the two dates. For example, 5 open installments and a
        ' 2-month range move the first due date 7 months ahead.
        sql = " SELECT " & vbCrLf & _
              " MAX(PC.CODPRESTAMO) AS CODPRESTAMO, " & vbCrLf & _
              " MAX(PC.NUMPRESTAMO) AS NUMPRESTAMO, " & vbCrLf & _
              " MAX(PCLI.NUMCLIENTE) AS NUMSOCIO, " & vbCrLf & _
              " MAX(PCLI.APELLIDO)+', '+MAX(PCLI.NOMBRE) AS SOCIO, " & vbCrLf & _
              " CONVERT(VARCHAR(10), MIN(PD.FECHAVCTO),103) AS DESDEFECHA,CAST(MIN(PD.FECHAVCTO) AS DATE)FECHAVCTOORDEN, " & vbCrLf & _
              " " & vbCrLf & _
              " CONVERT(VARCHAR(10), (DATEADD(MONTH, (SELECT COUNT(PD2.NUMCUOTA) FROM PRESTAMOCABECERA PC2" & vbCrLf & _
              "   						INNER JOIN PRESTAMODETALLE PD2 ON PD2.CODPRESTAMO = PC2.CODPRESTAMO" & vbCrLf & _
              "                         WHERE PC2.ELIMINADO = 0 " & vbCrLf & _
              "						    AND PD2.FECHAVCTO >= @pFechaVencimiento " & vbCrLf & _
              "						    AND (PD2.SALDOCUOTA > 0 OR PD2.SALDOAMORTI > 0 OR PD2.SALDOINTERES > 0 OR PD2.SALDOSEGURO > 0)" & vbCrLf & _
              "						    AND PD2.CODPRESTAMO = PC.CODPRESTAMO)+DATEDIFF(MONTH,@pFechaVencimiento,@pFechaHasta), MIN(PD.FECHAVCTO))),103) HASTAFECHA, " & vbCrLf & _
              " " & vbCrLf & _
              " (SELECT COUNT(PD2.NUMCUOTA) FROM PRESTAMOCABECERA PC2 " & vbCrLf & _
              "                             INNER JOIN PRESTAMODETALLE PD2 ON PD2.CODPRESTAMO = PC2.CODPRESTAMO " & vbCrLf & _
              "                             WHERE PC2.ELIMINADO = 0 " & vbCrLf & _
              "	                            AND PD2.FECHAVCTO >= @pFechaVencimiento " & vbCrLf & _
              "	                            AND (PD2.SALDOCUOTA > 0 OR PD2.SALDOAMORTI > 0 OR PD2.SALDOINTERES > 0 OR PD2.SALDOSEGURO > 0) " & vbCrLf & _
              "	                            AND PD2.CODPRESTAMO = PC.CODPRESTAMO) AS CANTCUOTA, " & vbCrLf & _
              " " & vbCrLf & _
              " (SELECT MIN(PD2.NUMCUOTA) FROM PRESTAMOCABECERA PC2 " & vbCrLf & _
              " 						  INNER JOIN PRESTAMODETALLE PD2 ON PD2.CODPRESTAMO = PC2.CODPRESTAMO " & vbCrLf & _
              "                           WHERE PC2.ELIMINADO = 0 " & vbCrLf & _
              "						      AND PD2.FECHAVCTO >= @pFechaVencimiento " & vbCrLf & _
              "						      AND (PD2.SALDOCUOTA > 0 OR PD2.SALDOAMORTI > 0 OR PD2.SALDOINTERES > 0 OR PD2.SALDOSEGURO > 0) " & vbCrLf & _
              "						      AND PD2.CODPRESTAMO = PC.CODPRESTAMO) AS CUOTA1 " & vbCrLf & _
              " " & vbCrLf & _
              " FROM PRESTAMOCABECERA PC " & vbCrLf & _
              " INNER JOIN PRESTAMODETALLE PD ON PD.CODPRESTAMO = PC.CODPRESTAMO " & vbCrLf & _
              " INNER JOIN PRESTAMOCLIENTE PCLI ON PCLI.CODCLIENTE = PC.CODCLIENTE " & vbCrLf & _
              " WHERE PC.ELIMINADO = 0 " & vbCrLf & _
              " AND PD.FECHAVCTO >= @pFechaVencimiento " & vbCrLf & _
              " AND PD.FECHAVCTO < @pFechaHasta " & vbCrLf & _
              " AND (PD.SALDOCUOTA > 1 OR PD.SALDOAMORTI > 1 OR PD.SALDOINTERES > 1 OR PD.SALDOSEGURO > 1) /*07/05/2020 - JL: suele sobrar 1*/" & vbCrLf & _
              " AND PCLI.ACTIVO = 1 " & vbCrLf & _
              " GROUP BY PC.CODPRESTAMO, PCLI.NUMCLIENTE " & vbCrLf & _
              " ORDER BY CAST(PCLI.NUMCLIENTE AS NUMERIC), NUMPRESTAMO --FECHAVCTOORDEN "
        ' Errors are swallowed; the caller gets the cleared table.
        Try
            cmd.Connection = sqlc
            cmd.CommandText = sql
            da = New SqlDataAdapter(cmd)
            da.Fill(dtPrestamo)
        Catch ex As Exception
            '//-- No mostrar mensaje para no distraer al usuario
        Finally
            cmd.Parameters.Clear()
            ser.Cerrar(sqlc)
        End Try
        Return dtPrestamo
    End Function

#End Region

    ''' <summary>
    ''' Every parameter is sent as VarChar, so SQL Server converts it to the column or expression
    ''' type. Concatenating with "" turns Nothing into an empty string.
    ''' </summary>
    Private Sub AgregarParametro(ByVal nombre As String, ByVal valor As Object)
        cmd.Parameters.Add(nombre, SqlDbType.VarChar).Value = valor & ""
    End Sub
End Class
