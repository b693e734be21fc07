' Records, edits, deducts and deletes withdrawals from a member's contributions, and reads the
' related lists, balances and voucher numbers from SQL Server. Insertar adds an APORTERETIRO row
' with RETIRO = 0. Descontar then writes a cash receipt header and a detail line, sets RETIRO = 1
' on that row and lowers the member's TOTALAPORTE. Eliminar undoes these and adds the amount back
' only when RETIRO is 1. All methods share one connection, command, transaction, reader and
' DataTables held in fields, so calls on one instance must not overlap.
Imports System.Data.SqlClient

Public Class AporteRetiro

    Dim funcion As New Funcion.Funcion
    Dim auditoria As New SentAuditoria.Auditoria
    'Instancia de Conexión a la Base
    Private ser As New BD.ABD
    Private sqlc As SqlClient.SqlConnection
    Private cmd As SqlClient.SqlCommand
    Private myTrans As SqlClient.SqlTransaction

    ''' <summary>
    ''' Holds the batch text being built. Each method resets it before use, so it carries nothing
    ''' between calls.
    ''' </summary>
    Private sql As String
    'Declaración de datatables
    Private dtCodigo As New DataTable("CODIGO")
    ''' <summary>
    ''' Like dtCodigo, this table and dtSaldo are cleared and refilled on every call, and the same
    ''' instance is returned each time.
    ''' </summary>
    Private dtDescripcion As New DataTable("DESCRIPCION")
    Private dtSaldo As New DataTable("SALDO")

    Private dr As SqlClient.SqlDataReader
    Private da As SqlClient.SqlDataAdapter

    ''' <summary>
    ''' Creates the command and connection once. Each method attaches the connection to cmd again
    ''' before running anything.
    ''' </summary>
    Public Sub New()
        MyBase.New()
        cmd = New SqlClient.SqlCommand
        sqlc = New SqlClient.SqlConnection
    End Sub

#Region "Metodos Públicos"

    ''' <summary>
    ''' Takes no action on Totalaporte or aportemensual. The amount is stored and the member total
    ''' stays unchanged until Descontar runs. Returns True only after the insert, the DETPC update
    ''' and both audit rows commit together.
    ''' </summary>
    Public Function Insertar(ByVal NumeroComprobant As String, ByVal ComprobantTAG As String, ByVal codsocio As Long, _
                             ByVal fechamovimiento As String, ByVal Totalaporte As Integer, _
                             ByVal obs As String, ByVal aportemensual As String, ByVal aporteretirar As Integer, _
                             ByVal TIPORETIRO As String, ByVal codUsuario As Long, ByVal codEmpresa As Long, _
                             ByVal ip As String, ByVal codSucursal As Long) As Boolean

        ' The connection must be open before BeginTransaction. That is why it is opened outside
        ' the Try, and a failure here reaches the caller instead of returning False.
        ser.Abrir(sqlc)
        'Path Checks: El uso de databases Reales siempre debe hacerse dentro de un Try Catch
        'Transaction: Las transacciones comparten la misma conexión.. por lo que asigno una.
        myTrans = sqlc.BeginTransaction(IsolationLevel.ReadCommitted, "InsertarRetiroAporte")
        ' SqlClient refuses to run a command on a connection with a pending local transaction
        ' unless the command's Transaction is set to it.
        cmd.Connection = sqlc
        cmd.Transaction = myTrans
        Try

            sql = ""
            ' The next CODRETIRO is computed inside the same batch as the insert. If the current
            ' maximum is 41, the new row gets 42. On an empty table ISNULL turns the NULL maximum
            ' into 0, so the first code is 1.
            sql = " DECLARE @CODIGO AS NUMERIC(18), @CODINGRESO AS NUMERIC(18) " & vbCrLf & _
                  " SET @CODIGO = (SELECT ISNULL(MAX(CODRETIRO), 0) + 1 FROM APORTERETIRO) " & vbCrLf & _
                  " SET @CODINGRESO = (SELECT ISNULL(MAX(CODINGRESO), 0) + 1 FROM PRESTAMOCAJAINGRESOCAB) " & vbCrLf & _
                  " INSERT INTO APORTERETIRO (CODRETIRO, CODCLIENTE, CODCOMPROBANTE, NUMCOMPROBANTE, FECHAMOVIMIENTO, IMPORTE, " & vbCrLf & _
                  "                           OBSERVACION, CODUSUARIO, CODEMPRESA, FECGRA, TIPORETIRO, RETIRO) " & vbCrLf & _
                  " VALUES(@CODIGO," & codsocio & ", @CODCOMPROBANTE, @NUMCOMPROBANTE, @FECHAMOVIMIENTO, " & vbCrLf & _
                  "        " & aporteretirar & ", @OBSERVACION, " & codUsuario & ", " & vbCrLf & _
                  "        " & codEmpresa & ", GETDATE(), @TIPORETIRO, 0)"

            ' Saves this voucher number as the last one used for this IP, company, branch and
            ' voucher type. UltimoNumeros later reads this value from DETPC.
            Me.sql = Me.sql & " UPDATE DETPC " & vbCrLf & _
                      " SET ULTIMO = @NUMCOMPROBANTE " & vbCrLf & _
                      " WHERE IP = @IP AND CODEMPRESA = " & codEmpresa & " " & vbCrLf & _
                      " AND CODSUCURSAL = " & codSucursal & " AND CODCOMPROBANTE = @CODCOMPROBANTE "

            ' cmd is shared, so parameters left over from an earlier call would clash with the
            ' names added here.
            cmd.Parameters.Clear()
            ' If(x, "") turns a Nothing argument into an empty string, so every parameter always
            ' has a value to send.
            cmd.Parameters.AddWithValue("@CODCOMPROBANTE", If(ComprobantTAG, ""))
            cmd.Parameters.AddWithValue("@NUMCOMPROBANTE", If(NumeroComprobant, ""))
            cmd.Parameters.AddWithValue("@FECHAMOVIMIENTO", If(fechamovimiento, ""))
            cmd.Parameters.AddWithValue("@OBSERVACION", If(obs, ""))
            cmd.Parameters.AddWithValue("@TIPORETIRO", If(TIPORETIRO, ""))
            cmd.Parameters.AddWithValue("@IP", If(ip, ""))

            'si hubiese errores en la transaccion se capturan en el catch 
            cmd.CommandText = sql
            ' One ExecuteNonQuery runs the insert and the DETPC update as a single batch inside
            ' the transaction.
            cmd.ExecuteNonQuery()
            cmd.Parameters.Clear()

            ' The audit calls receive cmd while it still carries the open transaction, so they run
            ' before Commit. The 1,0,0 flags match the other insert audits in this class.
            auditoria.InsertarTabla("ORDENUTILIZADA", ComprobantTAG, CStr(aporteretirar), 1, 0, 0, _
                                     codUsuario, codEmpresa, cmd)

            auditoria.InsertarTabla("PRESTAMOCAJAINGRESODET", NumeroComprobant, CStr(aporteretirar), 1, 0, 0, _
                                     codUsuario, codEmpresa, cmd)

            myTrans.Commit()
            '3ra: De ser todo correcto ambos objetos se graban.

            Return True

        Catch ex As Exception

            ' The full error is shown before the rollback. The caller only sees False.
            MsgBox(ex.ToString)
            '4ta: Ante un error ambos objetos quedan sin efecto.
            Try
                myTrans.Rollback("InsertarRetiroAporte")
            Catch ex2 As Exception
                ' When Rollback itself fails, False is still returned either way. The Finally
                ' block still clears the parameters and closes the connection.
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

    ''' <summary>
    ''' Rewrites the withdrawal found by codComprobant as CODRETIRO. It also rewrites the matching
    ''' receipt detail line, the one with CODINGRESODET 4 and CODCONCEPTO 9 that Descontar inserts.
    ''' TOTALAPORTE is never adjusted, so an amount already deducted stays deducted at its old
    ''' value.
    ''' </summary>
    Public Function Modificar(ByVal codComprobant As String, ByVal numcodigo As String, _
                              ByVal desComprobant As String, ByVal codsocio As Long, _
                              ByVal fechamovimiento As String, ByVal Totalaporte As Integer, _
                              ByVal obs As String, ByVal aportemensual As String, ByVal aporteretirar As Integer, _
                              ByVal TIPORETIRO As String, ByVal codUsuario As Long, ByVal codEmpresa As Long, _
                              ByVal ip As String, ByVal codSucursal As Long) As Boolean

        ser.Abrir(sqlc)
        'Path Checks: El uso de databases Reales siempre debe hacerse dentro de un Try Catch
        'Transaction: Las transacciones comparten la misma conexión.. por lo que asigno una.
        myTrans = sqlc.BeginTransaction(IsolationLevel.ReadCommitted, "ModificarOrdenEmitida")
        cmd.Connection = sqlc
        cmd.Transaction = myTrans
        Try

            sql = ""
            ' CODCOMPROBANTE, CODEMPRESA and RETIRO are left as they are. Only the member, number,
            ' amount, date, note, user and type change.
            sql = " UPDATE APORTERETIRO " & vbCrLf & _
                  " SET CODCLIENTE = " & codsocio & ", NUMCOMPROBANTE = @NUMCOMPROBANTE, IMPORTE = " & aporteretirar & ", " & vbCrLf & _
                  " FECHAMOVIMIENTO = @FECHAMOVIMIENTO, OBSERVACION = @OBSERVACION, CODUSUARIO = " & codUsuario & ", " & vbCrLf & _
                  " FECGRA = GETDATE(), TIPORETIRO = @TIPORETIRO " & vbCrLf & _
                  " WHERE CODRETIRO = @CODRETIRO "

            ' The receipt is found through its header, by NUMINGRESO equal to the new voucher
            ' number and by member. If no receipt exists yet, because Descontar was never called,
            ' this update changes no rows and no error is raised.
            sql = sql & " UPDATE PRESTAMOCAJAINGRESODET " & vbCrLf & _
                  " SET IMPORTE = " & aporteretirar & ", OBSERVACION = @OBSERVACION, " & vbCrLf & _
                  " FECGRA = GETDATE() " & vbCrLf & _
                  " WHERE CODINGRESO IN (SELECT CODINGRESO FROM PRESTAMOCAJAINGRESOCAB WHERE NUMINGRESO = @NUMCOMPROBANTE AND CODCLIENTE = " & codsocio & ") " & vbCrLf & _
                  " AND CODINGRESODET = 4 AND CODCONCEPTO = 9 "

            cmd.Parameters.Clear()
            cmd.Parameters.AddWithValue("@NUMCOMPROBANTE", If(numcodigo, ""))
            ' The withdrawal key is passed as a string parameter and compared with CODRETIRO on
            ' the server.
            cmd.Parameters.AddWithValue("@CODRETIRO", If(codComprobant, ""))
            cmd.Parameters.AddWithValue("@FECHAMOVIMIENTO", If(fechamovimiento, ""))
            cmd.Parameters.AddWithValue("@OBSERVACION", If(obs, ""))
            cmd.Parameters.AddWithValue("@TIPORETIRO", If(TIPORETIRO, ""))

            cmd.CommandText = sql
            cmd.ExecuteNonQuery()
            cmd.Parameters.Clear()

            ' The modify audits use the flags 0,1,0.
            auditoria.InsertarTabla("AporteRetiro", desComprobant, CStr(aporteretirar), 0, 1, 0, _
                                     codUsuario, codEmpresa, cmd)

            auditoria.InsertarTabla("PRESTAMOCAJAINGRESODET", codComprobant, CStr(aporteretirar), 0, 1, 0, _
                                     codUsuario, codEmpresa, cmd)

            myTrans.Commit()
            Return True
        Catch ex As Exception
            'Si se produjo algún error en la modificación, se deshace la transacción.
            Try
                ' Here the rollback is attempted before the error is shown, the reverse of the
                ' order in Insertar and Descontar.
                myTrans.Rollback("ModificarOrdenEmitida")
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

    ''' <summary>
    ''' Deletes one withdrawal and, if one exists, its receipt. It restores the member total only
    ''' when the withdrawal had been deducted. Errors are not shown: any failure rolls back and
    ''' returns False.
    ''' </summary>
    Public Function Eliminar(ByVal codigo As Long, ByVal numcodigo As String, ByVal Socio As String, _
                             ByVal Totalaporte As Integer, ByVal aporteretirar As Integer, _
                             ByVal codUsuario As Long, ByVal codEmpresa As Long) As Boolean

        ser.Abrir(sqlc)
        'Path Checks: El uso de databases Reales siempre debe hacerse dentro de un Try Catch
        'Transaction: Las transacciones comparten la misma conexión.. por lo que asigno una.
        myTrans = sqlc.BeginTransaction(IsolationLevel.ReadCommitted, "EliminarAporte")
        cmd.Connection = sqlc
        cmd.Transaction = myTrans

        Try
        ' Both lookups below use these two parameters. They are added once and stay on cmd until
        ' the delete batch has run.
        cmd.Parameters.Clear()
        cmd.Parameters.AddWithValue("@NUMCOMPROBANTE", If(numcodigo, ""))
        cmd.Parameters.AddWithValue("@CODCLIENTE", If(Socio, ""))

        Dim codPrestCajINGCAB As Long
        cmd.CommandText = " SELECT " & vbCrLf & _
                          " CODINGRESO " & vbCrLf & _
                          " FROM PRESTAMOCAJAINGRESOCAB " & vbCrLf & _
                          " WHERE NUMINGRESO = @NUMCOMPROBANTE AND CODCLIENTE = @CODCLIENTE "
        ' When no receipt header matches, ExecuteScalar returns Nothing and CLng(Nothing) yields
        ' 0. That 0 is what the checks below use to skip the receipt deletes and their audits.
        codPrestCajINGCAB = CLng(cmd.ExecuteScalar())

        Dim estado As Long
        cmd.CommandText = " SELECT " & vbCrLf & _
                          " RETIRO " & vbCrLf & _
                          " FROM APORTERETIRO " & vbCrLf & _
                          " WHERE NUMCOMPROBANTE = @NUMCOMPROBANTE AND CODCLIENTE = @CODCLIENTE "
        ' When no row matches, Nothing converts to 0. So estado is 1 only when Descontar has
        ' marked this withdrawal.
        estado = cmd.ExecuteScalar()

            sql = ""
            ' The withdrawal is deleted by its code and member. The lookups above match by voucher
            ' number instead, so the caller must pass a code and number that belong to the same
            ' row.
            sql = " DELETE FROM APORTERETIRO " & vbCrLf & _
                  " WHERE CODRETIRO = " & codigo & " AND CODCLIENTE = @CODCLIENTE " & vbCrLf & vbCrLf

            ' The detail lines are deleted before their header, so the header row is removed last.
            If Not codPrestCajINGCAB = 0 Then
                sql = sql & " DELETE FROM PRESTAMOCAJAINGRESODET " & vbCrLf & _
                      " WHERE CODINGRESO = " & codPrestCajINGCAB & " AND CODCONCEPTO = 9 " & vbCrLf & vbCrLf
            End If

            If Not codPrestCajINGCAB = 0 Then
                sql = sql & " DELETE FROM PRESTAMOCAJAINGRESOCAB " & vbCrLf & _
                      " WHERE CODINGRESO = " & codPrestCajINGCAB & " AND CODCLIENTE = @CODCLIENTE " & vbCrLf & vbCrLf
            End If

            'MODIFICAR EL TOTAL DE APORTE DEL SOCIO
            If estado = 1 Then
                ' Adds the withdrawn amount back to the member's total. If Descontar took the
                ' total from 500 to 300 for a withdrawal of 200, this brings it back to 500.
                sql = sql & " UPDATE PRESTAMOCLIENTE " & vbCrLf & _
                          " SET TOTALAPORTE = TOTALAPORTE + " & aporteretirar & " " & vbCrLf & _
                          " WHERE CODCLIENTE = @CODCLIENTE "
            End If
            cmd.CommandText = sql
            cmd.ExecuteNonQuery()
            cmd.Parameters.Clear()

            ' Parameters are cleared so the audit calls start with an empty parameter list. The
            ' deletion audits use the flags 0,0,1.
            auditoria.InsertarTabla("APORTERETIRO de Contacto", numcodigo, " CodSocio = " & Socio, 0, 0, 1, _
                                     codUsuario, codEmpresa, cmd)

            If Not codPrestCajINGCAB = 0 Then
                auditoria.InsertarTabla("PRESTAMOCAJAINGRESOCAB de Contacto", numcodigo, _
                     "Aporte agregado al total = " & aporteretirar & " CodSocio = " & Socio, 0, 0, 1, _
                                     codUsuario, codEmpresa, cmd)
            End If

            If Not codPrestCajINGCAB = 0 Then
                auditoria.InsertarTabla("PRESTAMOCAJAINGRESODET de Contacto", numcodigo, _
                                        "Aporte agregado al total = " & aporteretirar & " CodSocio = " & Socio, 0, 0, 1, _
                                                       codUsuario, codEmpresa, cmd)
            End If

            If estado = 1 Then
                ' This audit records an update to the member rather than a deletion, so it uses
                ' 0,1,0.
                auditoria.InsertarTabla("Préstamo - Socio", "CodSocio = " & Socio, _
                        "Aporte agregado al total = " & aporteretirar, 0, 1, 0, _
                                               codUsuario, codEmpresa, cmd)
            End If

            myTrans.Commit()
            Return True
        Catch ex As Exception
            'Si se produjo algún error en la eliminación, se deshace la transacción.
            Try
                myTrans.Rollback("EliminarAporte")
            Catch ex2 As Exception
                If Not myTrans.Connection Is Nothing Then
                    Return False
                End If
            End Try
            ' Unlike the other write methods, no message is shown here. The caller only gets
            ' False.
            Return False
        Finally
            cmd.Parameters.Clear()
            ser.Cerrar(sqlc)
        End Try
    End Function

    ''' <summary>
    ''' codigo is compared with CODEMPRESA, so the table holds every CODRETIRO of one company in
    ''' ascending order.
    ''' </summary>
    Public Function DsRecorrerCodigo(ByVal codigo As Long) As DataTable

        ' The same DataTable instance is cleared and returned on every call, so a result the
        ' caller still holds is emptied too. Errors are shown to the user and leave the table empty or
        ' partly filled.
        dtCodigo.Rows.Clear()

        ser.Abrir(sqlc)
        'implemento las consultas 
        sql = ""

        sql = " SELECT " & vbCrLf & _
              " CODRETIRO " & vbCrLf & _
              " FROM APORTERETIRO " & vbCrLf & _
              " WHERE CODEMPRESA = " & codigo & " " & vbCrLf & _
              " ORDER BY CODRETIRO "

        Try
            cmd.Connection = sqlc
            'Implemento las consultas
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

    ''' <summary>
    ''' Returns at most the one withdrawal whose CODRETIRO equals codigo, together with its voucher
    ''' type and member data. An unknown code gives an empty table. The same dtDescripcion instance
    ''' is cleared and returned on every call.
    ''' </summary>
    Public Function DsRecorrerDescripcion(ByVal codigo As Long) As DataTable

        dtDescripcion.Rows.Clear()

        ser.Abrir(sqlc)
        'implemento las consultas 
        sql = ""
        ' The LEFT OUTER JOINs keep the withdrawal row even when its voucher type or member is
        ' missing, and the ISNULLs then turn the missing totals and flags into 0. Style 103
        ' formats the date as dd/mm/yyyy text.
        sql = " SELECT " & vbCrLf & _
              " RTRIM(AR.CODRETIRO) AS CODRETIRO, TC.NUMTIPOCOMPRO, AR.CODCOMPROBANTE, AR.NUMCOMPROBANTE, " & vbCrLf & _
              " CONVERT(VARCHAR(10),(AR.FECHAMOVIMIENTO),103) AS FECHAMOVIMIENTO, " & vbCrLf & _
              " AR.IMPORTE, AR.OBSERVACION, ISNULL(CL.TOTALCUOTASOCIAL,0) AS TOTALCUOTASOCIAL, ISNULL(CL.TOTALAPORTE,0) AS TOTALAPORTE, " & vbCrLf & _
              " RTRIM(CL.NUMCLIENTE) AS NUMCLIENTE, CL.CODCLIENTE, ISNULL(CL.APORTE,0) AS APORTE, ISNULL(AR.RETIRO,0) AS RETIRO, " & vbCrLf & _
              " RTRIM(CL.APELLIDO) + ' ' + RTRIM(CL.NOMBRE) AS CLIENTE, ISNULL(AR.TIPORETIRO,'') AS TIPORETIRO " & vbCrLf & _
              " FROM APORTERETIRO AR " & vbCrLf & _
              " LEFT OUTER JOIN TIPOCOMPROBANTE TC ON AR.CODCOMPROBANTE = TC.CODCOMPROBANTE " & vbCrLf & _
              " LEFT OUTER JOIN PRESTAMOCLIENTE CL ON AR.CODCLIENTE = CL.CODCLIENTE " & vbCrLf & _
              " WHERE AR.CODRETIRO = " & codigo & " " & vbCrLf & _
              " ORDER BY CODRETIRO "

        Try
            cmd.Connection = sqlc
            'Implemento las consultas
            cmd.CommandText = sql
            da = New SqlClient.SqlDataAdapter(cmd)
            da.Fill(dtDescripcion)
        Catch ex As Exception
            MsgBox(ex.ToString)
        Finally
            ser.Cerrar(sqlc)
        End Try
        Return dtDescripcion

    End Function

    ''' <summary>
    ''' Only Cliente is used to filter. Each row is one concept-3 detail line of that member, and
    ''' they all carry the same IMPORTE: the sum of every concept-3 line of the member. A member
    ''' with no APORTE row gets no rows, because of the inner join.
    ''' </summary>
    Public Function DsSaldoImporte(ByVal codigo As Long, ByVal Cliente As String) As DataTable
        dtSaldo.Rows.Clear()
        ser.Abrir(sqlc)

        sql = ""
        ' A.IMPORTE is in the GROUP BY, so MAX(A.IMPORTE) is just that amount. A member with two
        ' different APORTE amounts gets each detail line twice, once per amount.
        sql = " SELECT PD.CODINGRESODET, PD.OBSERVACION, PD.CODCONCEPTO, " & _
              " LTRIM(RTRIM(P.APELLIDO) + ' ' + RTRIM(P.NOMBRE)) AS CLIENTE, P.CODCLIENTE, P.NUMCLIENTE, " & _
                " (SELECT SUM(PD.IMPORTE) FROM PRESTAMOCAJAINGRESODET PD " & _
                                                                " INNER JOIN PRESTAMOCAJAINGRESOCAB PC ON " & _
                                                                "PD.CODINGRESO = PC.CODINGRESO   " & _
                                                                "INNER JOIN PRESTAMOCLIENTE P ON PC.CODCLIENTE = P.CODCLIENTE " & _
                                                                    " WHERE CODCONCEPTO = 3 AND P.CODCLIENTE = @CODCLIENTE " & _
                                                                ") AS IMPORTE, MAX(A.IMPORTE) AS IMPORTEXMES " & _
             " FROM PRESTAMOCAJAINGRESODET PD " & _
             " INNER JOIN PRESTAMOCAJAINGRESOCAB PC ON PD.CODINGRESO = PC.CODINGRESO " & _
             " INNER JOIN PRESTAMOCLIENTE P ON PC.CODCLIENTE = P.CODCLIENTE " & _
             " INNER JOIN APORTE A ON P.CODCLIENTE = A.CODCLIENTE " & _
             " WHERE PD.CODCONCEPTO = 3 And P.CODCLIENTE = @CODCLIENTE " & _
             "  GROUP BY PD.CODINGRESODET, PD.OBSERVACION, PD.CODCONCEPTO, P.APELLIDO, P.NOMBRE, P.CODCLIENTE, " & _
                      " P.NUMCLIENTE, A.IMPORTE "

        Try
            cmd.Connection = sqlc
            cmd.Parameters.Clear()
            cmd.Parameters.AddWithValue("@CODCLIENTE", If(Cliente, ""))
            'Implemento las consultas
            cmd.CommandText = sql
            da = New SqlClient.SqlDataAdapter(cmd)
            da.Fill(dtSaldo)
        Catch ex As Exception
            MsgBox(ex.ToString)
        Finally
            cmd.Parameters.Clear()
            ser.Cerrar(sqlc)
        End Try
        Return dtSaldo
    End Function

    ''' <summary>
    ''' True means the number lies within RANGO1 to RANGO2 of at least one DETPC row for this
    ''' branch, IP, voucher type and company. If an exception occurs, no Return runs and the
    ''' function yields Boolean's default False.
    ''' </summary>
    Public Function ValidarNumero(ByVal numero As String, ByVal sucursal As Long, ByVal ip As String, _
                                 ByVal comprobante As Long, ByVal codEmpresa As Long) As Boolean

        ser.Abrir(sqlc)
        'implemento las consultas 
        sql = ""

        ' The query selects the parameter itself, not a column. Only whether a row exists matters.
        sql = "SELECT ISNULL(@NUMERO, '') AS ULTIMO FROM DETPC WHERE CODSUCURSAL = " & sucursal & _
               " AND IP = @IP AND CODCOMPROBANTE = " & comprobante & " AND CODEMPRESA = " & codEmpresa & _
               " AND @NUMERO >= RANGO1 AND @NUMERO <= RANGO2 "

        Try
            cmd.Connection = sqlc
            cmd.Parameters.Clear()
            cmd.Parameters.AddWithValue("@IP", If(ip, ""))
            cmd.Parameters.AddWithValue("@NUMERO", If(numero, ""))
            'Implemento las consultas
            cmd.CommandText = sql
            ' Returning from inside the Try still runs the Finally block, which closes the reader
            ' before the connection.
            dr = cmd.ExecuteReader
            If (dr.HasRows) Then
                Return True
            Else
                Return False
            End If

        Catch ex As Exception
        Finally
            If dr IsNot Nothing Then dr.Close()
            cmd.Parameters.Clear()
            ser.Cerrar(sqlc)
        End Try

    End Function

    ''' <summary>
    ''' Returns the highest ULTIMO among this terminal's ranges that are not yet used up, or an
    ''' empty string when none remain. Errors are shown and also give an empty string.
    ''' </summary>
    Public Function UltimoNumeros(ByVal sucursal As Long, ByVal ip As String, _
                             ByVal comprobante As Long, ByVal codEmpresa As Long) As String
        Dim ultimo As String
        ultimo = ""
        ser.Abrir(sqlc)
        'implemento las consultas 
        sql = ""

        ' A row whose ULTIMO has reached RANGO2 is left out, so an exhausted range never supplies
        ' the last number. MAX without GROUP BY always yields exactly one row.
        sql = "SELECT ISNULL(MAX(ULTIMO), '') AS ULTIMO FROM DETPC WHERE CODSUCURSAL = " & sucursal & _
               " AND IP = @IP AND CODCOMPROBANTE = " & comprobante & _
               " AND CODEMPRESA = " & codEmpresa & " AND ULTIMO < RANGO2"

        Try
            cmd.Connection = sqlc
            cmd.Parameters.Clear()
            cmd.Parameters.AddWithValue("@IP", If(ip, ""))
            'Implemento las consultas
            cmd.CommandText = sql
            dr = cmd.ExecuteReader
            ' The aggregate returns a single row, so this loop assigns ultimo exactly once.
            While (dr.Read)
                ultimo = dr.Item("ULTIMO")
            End While
        Catch ex As Exception
            MsgBox(ex.ToString)
        Finally
            If dr IsNot Nothing Then dr.Close()
            cmd.Parameters.Clear()
            ser.Cerrar(sqlc)
        End Try
        Return ultimo
    End Function

    ''' <summary>
    ''' Returns the highest numeric CODRETIRO of the company as text, or "0" when there is none.
    ''' Errors are swallowed and also give "0".
    ''' </summary>
    Function UltimoNumero(ByVal codEmpresa As Long) As String
        Dim codigo As Long

        ser.Abrir(sqlc)
        sql = ""
        ' ISNUMERIC filters out non-numeric codes before the CAST, so those rows are skipped
        ' instead of failing the conversion.
        sql = "SELECT ISNULL(MAX(CAST(CODRETIRO AS NUMERIC(10))), 0) AS ULTIMO " & _
               "FROM APORTERETIRO WHERE ISNUMERIC(CODRETIRO) = 1 AND CODEMPRESA = " & codEmpresa & ""

        Try
            cmd.Connection = sqlc
            cmd.CommandText = sql
            dr = cmd.ExecuteReader
            While (dr.Read)
                codigo = dr.Item("ULTIMO")
            End While
        Catch ex As Exception
        Finally
            If dr IsNot Nothing Then dr.Close()
            ser.Cerrar(sqlc)
        End Try
        Return codigo
    End Function

    ''' <summary>
    ''' Must run after Insertar with the same voucher type, number and member, because it only marks
    ''' an existing APORTERETIRO row and does not create one. It writes a receipt whose NUMINGRESO
    ''' is the voucher number, which is how Modificar and Eliminar find it later. Totalaporte is the
    ''' member total as supplied by the caller, not one read from the database.
    ''' </summary>
    Public Function Descontar(ByVal NumeroComprobant As String, ByVal ComprobantTAG As String, ByVal codsocio As Long, _
                             ByVal fechamovimiento As String, ByVal Totalaporte As Integer, _
                             ByVal obs As String, ByVal aportemensual As String, ByVal aporteretirar As Integer, _
                             ByVal codUsuario As Long, ByVal codEmpresa As Long, _
                             ByVal ip As String, ByVal codSucursal As Long) As Boolean

        ser.Abrir(sqlc)
        'Path Checks: El uso de databases Reales siempre debe hacerse dentro de un Try Catch
        'Transaction: Las transacciones comparten la misma conexión.. por lo que asigno una.
        myTrans = sqlc.BeginTransaction(IsolationLevel.ReadCommitted, "InsertarRetiroAporte")
        cmd.Connection = sqlc
        cmd.Transaction = myTrans
        Try

            sql = ""
            ' @CODINGRESO is the next receipt header key, computed the same way as in Insertar.
            ' For example, with a current maximum of 99 the new header is 100. The detail line
            ' always uses CODINGRESODET 4 and CODCONCEPTO 9, the pair Modificar and Eliminar look
            ' for.
            sql = " DECLARE @CODIGO AS NUMERIC(18), @CODINGRESO AS NUMERIC(18) " & vbCrLf & _
                  " SET @CODIGO = (SELECT ISNULL(MAX(CODRETIRO), 0) + 1 FROM APORTERETIRO) " & vbCrLf & _
                  " SET @CODINGRESO = (SELECT ISNULL(MAX(CODINGRESO), 0) + 1 FROM PRESTAMOCAJAINGRESOCAB) "

            'INSERT EN CABECERA Y DETALLE DE RECIBOS DE COBRANZA
            Me.sql = Me.sql & " INSERT INTO PRESTAMOCAJAINGRESOCAB(CODINGRESO, CODCOMPROBANTE, NUMINGRESO, CODCLIENTE, CODSUCURSAL, FECHAINGRESO, " & vbCrLf & _
                              "                                    FECHAPROCESO, CODMONEDA, COTIZACION1, COTIZACION2, IMPORTE, VUELTOMI, " & vbCrLf & _
                              "                                    CODCAJERO, CODCAJA, CODUSUARIO, CODEMPRESA, FECGRA, ELIMINADO, " & vbCrLf & _
                              "                                    CODASOCIACION, CODSOCIO, NROOPE) " & vbCrLf & _
                              " VALUES(@CODINGRESO, @CODCOMPROBANTE, @NUMCOMPROBANTE, " & codsocio & ", " & codSucursal & ", " & vbCrLf & _
                              "        @FECHAMOVIMIENTO, " & vbCrLf & _
                              "        @FECHAMOVIMIENTO, 1, 1, 1, " & aporteretirar & ", 0, " & vbCrLf & _
                              "        1, 1, " & codUsuario & ", " & codEmpresa & ", GETDATE(), 0, " & vbCrLf & _
                              "        NULL, NULL, 0) "

            'INSERTAMOS EN EL DETALLE DEL RECIBO EL RETIRO DEL APORTE
            Me.sql = Me.sql & " INSERT INTO PRESTAMOCAJAINGRESODET(CODINGRESODET, CODINGRESO, CODCONCEPTO, CODPRESTAMO, " & vbCrLf & _
                              "                                    IMPORTE, FECGRA, OBSERVACION, ELIMINADO, FECELI) " & vbCrLf & _
                              " VALUES(4, @CODINGRESO, 9, NULL, " & vbCrLf & _
                              "        " & aporteretirar & ", GETDATE(), @OBSERVACION, 0, NULL) "

            ' This marks the withdrawal as deducted, and Eliminar adds the amount back only when
            ' RETIRO is 1. Only the APORTERETIRO row with this voucher type, number and member is
            ' marked.
            sql = sql & " UPDATE APORTERETIRO " & vbCrLf & _
                        " SET RETIRO = 1 " & vbCrLf & _
                        " WHERE NUMCOMPROBANTE = @NUMCOMPROBANTE AND CODCOMPROBANTE = @CODCOMPROBANTE " & vbCrLf & _
                        " AND CODCLIENTE = " & codsocio & " "

            ' The batch's parameters are cleared right after it runs, because the total update
            ' below is plain text and needs none.
            cmd.Parameters.Clear()
            cmd.Parameters.AddWithValue("@FECHAMOVIMIENTO", If(fechamovimiento, ""))
            cmd.Parameters.AddWithValue("@OBSERVACION", If(obs, ""))
            cmd.Parameters.AddWithValue("@CODCOMPROBANTE", If(ComprobantTAG, ""))
            cmd.Parameters.AddWithValue("@NUMCOMPROBANTE", If(NumeroComprobant, ""))

            cmd.CommandText = sql
            cmd.ExecuteNonQuery()
            cmd.Parameters.Clear()

            'MODIFICAR EL TOTAL DE APORTE DEL SOCIO
            If Totalaporte <= aporteretirar Then
                ' Sets the total to 0 instead of letting it go negative. A total of 150 with a
                ' withdrawal of 200 gives 0, while a total of 500 with a withdrawal of 200 goes
                ' down to 300 in the branch below.
                sql = ""
                sql = " UPDATE PRESTAMOCLIENTE " & vbCrLf & _
                      " SET TOTALAPORTE = 0 " & vbCrLf & _
                      " WHERE CODCLIENTE = " & codsocio & " "
            Else
                Dim total2 As String
                total2 = Str(aporteretirar)
                'reemplazo en las "," por "."
                total2.Replace(",", ".")

                If Not Totalaporte = 0 Then
                    Me.sql = " UPDATE PRESTAMOCLIENTE " & vbCrLf & _
                              " SET TOTALAPORTE = TOTALAPORTE - " & aporteretirar & " " & vbCrLf & _
                              " WHERE CODCLIENTE = " & codsocio & " "
                End If
            End If
            ' This second command runs in the same transaction as the batch, so the total changes
            ' only if everything else commits.
            cmd.CommandText = sql
            cmd.ExecuteNonQuery()

            ' These three insert audits follow the tables written above, all with the flags 1,0,0,
            ' and all run before Commit.
            auditoria.InsertarTabla("APORTERETIRO", ComprobantTAG, CStr(aporteretirar), 1, 0, 0, _
                                     codUsuario, codEmpresa, cmd)

            auditoria.InsertarTabla("PRESTAMOCAJAINGRESOCAB", NumeroComprobant, CStr(aporteretirar), 1, 0, 0, _
                                     codUsuario, codEmpresa, cmd)

            auditoria.InsertarTabla("PRESTAMOCAJAINGRESODET", NumeroComprobant, CStr(aporteretirar), 1, 0, 0, _
                                     codUsuario, codEmpresa, cmd)

            myTrans.Commit()
            '3ra: De ser todo correcto ambos objetos se graban.

            Return True

        Catch ex As Exception

            MsgBox(ex.ToString)
            '4ta: Ante un error ambos objetos quedan sin efecto.
            Try
                ' The transaction name is the same one used in Insertar and must match the name
                ' given to BeginTransaction in this method.
                myTrans.Rollback("InsertarRetiroAporte")
            Catch ex2 As Exception
                If Not myTrans.Connection Is Nothing Then
                    Return False
                End If
            End Try
            Return False
        Finally
            ' Runs on success, on failure and after the early Return False, so the connection is
            ' always closed.
            cmd.Parameters.Clear()
            ser.Cerrar(sqlc)
        End Try
    End Function

#End Region

End Class
