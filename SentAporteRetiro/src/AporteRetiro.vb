' Records withdrawals of member contributions in SQL Server and keeps the linked cash-receipt
' rows, the voucher counter and the member's running contribution total in step with them.
' Insertar writes the withdrawal and advances the DETPC counter. Descontar then adds a receipt
' header and detail, flags the withdrawal with RETIRO = 1 and lowers TOTALAPORTE. Modificar edits
' the withdrawal and its receipt detail; Eliminar removes them and adds the amount back only when
' the flag is set. The write methods run inside one transaction each, and every method reuses the
' same connection, command, reader and result tables held in fields, so calls on one instance must
' not overlap.
Imports System.Data.SqlClient

Public Class AporteRetiro
    Private funcion As New Funcion.Funcion
    Private auditoria As New SentAuditoria.Auditoria

#Region "DECLARACION DE LOS OBJETOS SENTENCIA"

    ''' <summary>
    ''' Every public method passes sqlc to ser.Abrir before working and to ser.Cerrar in its Finally
    ''' block, so a connection lives only for one call.
    ''' </summary>
    Private ser As New BD.ABD
    Private sqlc As New SqlConnection
    ''' <summary>
    ''' A single command is reused by every method; each one resets CommandText and, where it binds
    ''' values, clears Parameters before and after so no placeholder leaks into the next call.
    ''' </summary>
    Private cmd As New SqlCommand
    ''' <summary>
    ''' Overwritten by each write method, and also bound to cmd, so the audit calls that receive cmd
    ''' run on the command that is still tied to the open transaction.
    ''' </summary>
    Private myTrans As SqlTransaction
    Private sql As String

#End Region

#Region "DECLARAMOS UNA TABLA DE DATOS"

    ''' <summary>
    ''' These tables are created once and refilled in place: each read clears their rows and returns
    ''' the same object, so a caller still holding an earlier result sees it replaced.
    ''' </summary>
    Dim dtCodigo As New DataTable("CODIGO")
    Dim dtDescripcion As New DataTable("DESCRIPCION")
    Dim dtSaldo As New DataTable("SALDO")

    ''' <summary>
    ''' Shared by the reader-based methods and closed in their Finally blocks, which lets the
    ''' connection be closed afterwards.
    ''' </summary>
    Dim dr As SqlDataReader
    Dim da As SqlDataAdapter

#End Region

#Region "PARAMETROS"

    ''' <summary>
    ''' A Nothing value becomes an empty string, so every placeholder in a batch gets a value; all
    ''' values are bound as text.
    ''' </summary>
    Private Sub AgregarParametro(ByVal nombre As String, ByVal valor As String)
        cmd.Parameters.AddWithValue(nombre, If(valor, ""))
    End Sub

#End Region

#Region "NUEVO"

    ''' <summary>
    ''' Creates the withdrawal row with RETIRO = 0 and records the voucher number as the last one
    ''' used; Descontar later sets the flag to 1. Returns True only after commit.
    ''' </summary>
    Public Function Insertar(ByVal NumeroComprobant As String, ByVal ComprobantTAG As String, ByVal codsocio As Long, ByVal fechamovimiento As String, _
                            ByVal Totalaporte As Integer, ByVal obs As String, _
                            ByVal aportemensual As String, ByVal aporteretirar As Integer, ByVal TIPORETIRO As String, _
                            ByVal codUsuario As Long, ByVal codEmpresa As Long, ByVal ip As String, ByVal codSucursal As Long) As Boolean

        ser.Abrir(sqlc)
        ' The transaction name is reused in the Rollback call below.
        myTrans = sqlc.BeginTransaction(IsolationLevel.ReadCommitted, "InsertarRetiroAporte")
        cmd.Connection = sqlc
        cmd.Transaction = myTrans

        Try
            sql = ""
            ' UPDLOCK and HOLDLOCK keep the rows read for the maximum locked until commit, so two
            ' concurrent inserts cannot both take the same next code. With an existing maximum of
            ' 41 the new code is 42; on an empty table ISNULL yields 0 and the code is 1.
            sql = " DECLARE @CODIGO AS NUMERIC(18), @CODINGRESO AS NUMERIC(18) " & vbCrLf & _
                  " SET @CODIGO = (SELECT ISNULL(MAX(CODRETIRO), 0) + 1 FROM APORTERETIRO WITH (UPDLOCK, HOLDLOCK)) " & vbCrLf & _
                  " SET @CODINGRESO = (SELECT ISNULL(MAX(CODINGRESO), 0) + 1 FROM PRESTAMOCAJAINGRESOCAB) " & vbCrLf & _
                  " INSERT INTO APORTERETIRO (CODRETIRO, CODCLIENTE, CODCOMPROBANTE, NUMCOMPROBANTE, FECHAMOVIMIENTO, IMPORTE, " & vbCrLf & _
                  "                           OBSERVACION, CODUSUARIO, CODEMPRESA, FECGRA, TIPORETIRO, RETIRO) " & vbCrLf & _
                  " VALUES(@CODIGO," & codsocio & ", @CODCOMPROBANTE, @NUMCOMPROBANTE, @FECHAMOVIMIENTO, " & vbCrLf & _
                  "        " & aporteretirar & ", @OBSERVACION, " & codUsuario & ", " & vbCrLf & _
                  "        " & codEmpresa & ", GETDATE(), @TIPORETIRO, 0)"

            ' Appended to the same batch so the insert and the counter update run in one
            ' ExecuteNonQuery. ULTIMO is stored per IP, branch, company and voucher type, and
            ' UltimoNumeros reads it back.
            sql = sql & " UPDATE DETPC " & vbCrLf & _
                        " SET ULTIMO = @NUMCOMPROBANTE " & vbCrLf & _
                        " WHERE IP = @IP AND CODEMPRESA = " & codEmpresa & " " & vbCrLf & _
                        " AND CODSUCURSAL = " & codSucursal & " AND CODCOMPROBANTE = @CODCOMPROBANTE "

            cmd.CommandText = sql
            cmd.Parameters.Clear()
            AgregarParametro("@CODCOMPROBANTE", ComprobantTAG)
            AgregarParametro("@NUMCOMPROBANTE", NumeroComprobant)
            AgregarParametro("@FECHAMOVIMIENTO", fechamovimiento)
            AgregarParametro("@OBSERVACION", obs)
            AgregarParametro("@TIPORETIRO", TIPORETIRO)
            AgregarParametro("@IP", ip)

            cmd.ExecuteNonQuery()
            ' Cleared before the audit calls so they start from an empty parameter list on the
            ' shared command.
            cmd.Parameters.Clear()

            ' Both audit entries receive cmd and are written before the commit, inside the same
            ' transaction.
            auditoria.InsertarTabla("ORDENUTILIZADA", ComprobantTAG, aporteretirar, 1, 0, 0, codUsuario, codEmpresa, cmd)
            auditoria.InsertarTabla("PRESTAMOCAJAINGRESODET", NumeroComprobant, aporteretirar, 1, 0, 0, codUsuario, codEmpresa, cmd)

            myTrans.Commit()
            Return True

        Catch ex As Exception
            MsgBox(ex.ToString)
            Try
                ' Rolls back by the name given at BeginTransaction. If the rollback itself throws,
                ' the method still returns False, because both branches end in Return False.
                myTrans.Rollback("InsertarRetiroAporte")
            Catch ex2 As Exception
                If Not myTrans.Connection Is Nothing Then
                    Return False
                End If
            End Try
            Return False
        Finally
            ser.Cerrar(sqlc)
        End Try

    End Function

#End Region

#Region "MODIFICAR"

    ''' <summary>
    ''' Matches the withdrawal by CODRETIRO (codComprobant) and its receipt detail through the
    ''' header whose NUMINGRESO equals the voucher number for the same member.
    ''' </summary>
    Public Function Modificar(ByVal codComprobant As String, ByVal numcodigo As String, _
                              ByVal desComprobant As String, ByVal codsocio As Long, ByVal fechamovimiento As String, _
                              ByVal Totalaporte As Integer, ByVal obs As String, _
                              ByVal aportemensual As String, ByVal aporteretirar As Integer, ByVal TIPORETIRO As String, _
                              ByVal codUsuario As Long, ByVal codEmpresa As Long, ByVal ip As String, ByVal codSucursal As Long) As Boolean

        ser.Abrir(sqlc)
        myTrans = sqlc.BeginTransaction(IsolationLevel.ReadCommitted, "ModificarOrdenEmitida")
        cmd.Connection = sqlc
        cmd.Transaction = myTrans

        Try
            sql = ""
            sql = " UPDATE APORTERETIRO " & vbCrLf & _
                          " SET CODCLIENTE = " & codsocio & ", NUMCOMPROBANTE = @NUMCOMPROBANTE, IMPORTE = " & aporteretirar & ", " & vbCrLf & _
                          " FECHAMOVIMIENTO = @FECHAMOVIMIENTO, OBSERVACION = @OBSERVACION, CODUSUARIO = " & codUsuario & ", " & vbCrLf & _
                          " FECGRA = GETDATE(), TIPORETIRO = @TIPORETIRO " & vbCrLf & _
                          " WHERE CODRETIRO = @CODRETIRO "

            sql = sql & " UPDATE PRESTAMOCAJAINGRESODET " & vbCrLf & _
                        " SET IMPORTE = " & aporteretirar & ", OBSERVACION = @OBSERVACION, " & vbCrLf & _
                        " FECGRA = GETDATE() " & vbCrLf & _
                        " WHERE CODINGRESO IN (SELECT CODINGRESO FROM PRESTAMOCAJAINGRESOCAB " & vbCrLf & _
                        "                      WHERE NUMINGRESO = @NUMCOMPROBANTE AND CODCLIENTE = " & codsocio & ") " & vbCrLf & _
                        " AND CODINGRESODET = 4 AND CODCONCEPTO = 9 "

            cmd.CommandText = sql
            cmd.Parameters.Clear()
            AgregarParametro("@NUMCOMPROBANTE", numcodigo)
            AgregarParametro("@CODRETIRO", codComprobant)
            AgregarParametro("@FECHAMOVIMIENTO", fechamovimiento)
            AgregarParametro("@OBSERVACION", obs)
            AgregarParametro("@TIPORETIRO", TIPORETIRO)

            cmd.ExecuteNonQuery()
            cmd.Parameters.Clear()

            auditoria.InsertarTabla("AporteRetiro", desComprobant, aporteretirar, 0, 1, 0, codUsuario, codEmpresa, cmd)
            auditoria.InsertarTabla("PRESTAMOCAJAINGRESODET", codComprobant, aporteretirar, 0, 1, 0, codUsuario, codEmpresa, cmd)

            myTrans.Commit()
            Return True

        Catch ex As Exception
            ' Unlike Insertar, the rollback is tried before the error is shown.
            Try
                myTrans.Rollback("ModificarOrdenEmitida")
            Catch ex2 As Exception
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

#End Region

#Region "ELIMINAR"

    ''' <summary>
    ''' Reverses a withdrawal. It reads the linked receipt code and the RETIRO flag first, then
    ''' builds one batch whose extra statements depend on those two values, and writes audit entries
    ''' that mirror the same conditions.
    ''' </summary>
    Public Function Eliminar(ByVal codigo As Long, ByVal numcodigo As String, ByVal Socio As String, ByVal Totalaporte As Integer, ByVal aporteretirar As Integer, ByVal codUsuario As Long, ByVal codEmpresa As Long) As Boolean
        ser.Abrir(sqlc)
        myTrans = sqlc.BeginTransaction(IsolationLevel.ReadCommitted, "EliminarAporte")
        cmd.Connection = sqlc
        cmd.Transaction = myTrans

        Dim CodIngreso As Long
        Dim RETIRO As Long

        Try
            cmd.Parameters.Clear()
            AgregarParametro("@NUMCOMPROBANTE", numcodigo)
            AgregarParametro("@CODCLIENTE", Socio)

            cmd.CommandText = " SELECT " & vbCrLf & _
                              " CODINGRESO " & vbCrLf & _
                              " FROM PRESTAMOCAJAINGRESOCAB " & vbCrLf & _
                              " WHERE NUMINGRESO = @NUMCOMPROBANTE AND CODCLIENTE = @CODCLIENTE "
            ' ExecuteScalar takes the first column of the first matching row; with no receipt
            ' header ValorEscalar turns the missing result into 0. These reads run inside the
            ' transaction already opened.
            CodIngreso = ValorEscalar(cmd.ExecuteScalar())

            cmd.CommandText = " SELECT " & vbCrLf & _
                              " RETIRO " & vbCrLf & _
                              " FROM APORTERETIRO " & vbCrLf & _
                              " WHERE NUMCOMPROBANTE = @NUMCOMPROBANTE AND CODCLIENTE = @CODCLIENTE "
            ' RETIRO is 1 only after Descontar has run for this voucher and member; a NULL or
            ' missing row also reads as 0.
            RETIRO = ValorEscalar(cmd.ExecuteScalar())

            sql = ""
            sql = " DELETE FROM APORTERETIRO " & vbCrLf & _
                  " WHERE CODRETIRO = " & codigo & " AND CODCLIENTE = @CODCLIENTE " & vbCrLf & vbCrLf

            ' A code of 0 means nothing was discounted, so the receipt deletes are left out. The
            ' detail rows are removed before their header.
            If Not CodIngreso = 0 Then
                sql = sql & " DELETE FROM PRESTAMOCAJAINGRESODET " & vbCrLf & _
                            " WHERE CODINGRESO = " & CodIngreso & " AND CODCONCEPTO = 9 " & vbCrLf & vbCrLf
            End If

            If Not CodIngreso = 0 Then
                sql = sql & " DELETE FROM PRESTAMOCAJAINGRESOCAB " & vbCrLf & _
                            " WHERE CODINGRESO = " & CodIngreso & " AND CODCLIENTE = @CODCLIENTE " & vbCrLf & vbCrLf
            End If

            ' Adds the withdrawn amount back to the member's total only when the withdrawal had
            ' been discounted. With TOTALAPORTE 300 and aporteretirar 100 the total becomes 400.
            If RETIRO = 1 Then
                sql = sql & " UPDATE PRESTAMOCLIENTE " & vbCrLf & _
                            " SET TOTALAPORTE = TOTALAPORTE + " & aporteretirar & " " & vbCrLf & _
                            " WHERE CODCLIENTE = @CODCLIENTE "
            End If

            cmd.CommandText = sql
            ' The withdrawal delete, the optional receipt deletes and the optional total update
            ' all run in this single call.
            cmd.ExecuteNonQuery()
            cmd.Parameters.Clear()

            auditoria.InsertarTabla("APORTERETIRO de Contacto", numcodigo, _
                            " CodSocio = " & Socio, 0, 0, 1, codUsuario, codEmpresa, cmd)

            If Not CodIngreso = 0 Then
                auditoria.InsertarTabla("PRESTAMOCAJAINGRESOCAB de Contacto", numcodigo, _
                                        "Aporte agregado al total = " & aporteretirar & " CodSocio = " & Socio, 0, 0, 1, codUsuario, codEmpresa, cmd)
            End If

            If Not CodIngreso = 0 Then
                auditoria.InsertarTabla("PRESTAMOCAJAINGRESODET de Contacto", numcodigo, _
                                        "Aporte agregado al total = " & aporteretirar & " CodSocio = " & Socio, 0, 0, 1, codUsuario, codEmpresa, cmd)
            End If

            If RETIRO = 1 Then
                auditoria.InsertarTabla("Préstamo - Socio", "CodSocio = " & Socio, _
                                "Aporte agregado al total = " & aporteretirar, 0, 1, 0, codUsuario, codEmpresa, cmd)
            End If

            myTrans.Commit()
            Return True

        Catch ex As Exception
            ' No message is shown here; any failure, including a non-numeric scalar in
            ' ValorEscalar, ends in a rollback and a False result.
            Try
                myTrans.Rollback("EliminarAporte")
            Catch ex2 As Exception
                If Not myTrans.Connection Is Nothing Then
                    Return False
                End If
            End Try
            Return False
        Finally
            ' Clears parameters even on failure, since this method binds them before its first
            ' query.
            cmd.Parameters.Clear()
            ser.Cerrar(sqlc)
        End Try
    End Function

    ''' <summary>
    ''' Nothing is what ExecuteScalar returns when no row matched, and DBNull when the column was
    ''' NULL; both become 0. Any other non-numeric value makes CLng throw.
    ''' </summary>
    Private Function ValorEscalar(ByVal valor As Object) As Long
        If valor Is Nothing OrElse IsDBNull(valor) Then Return 0
        Return CLng(valor)
    End Function

#End Region

#Region "RECORRER"

#Region "Codigo"

    ''' <summary>
    ''' The argument is compared with CODEMPRESA, so this lists every withdrawal code for one
    ''' company in ascending order. Errors are swallowed, and the table is then returned empty.
    ''' </summary>
    Public Function DsRecorrerCodigo(ByVal codigo As Long) As DataTable
        dtCodigo.Rows.Clear()
        ser.Abrir(sqlc)
        sql = ""
        sql = " SELECT " & vbCrLf & _
              " CODRETIRO " & vbCrLf & _
              " FROM APORTERETIRO " & vbCrLf & _
              " WHERE CODEMPRESA = " & codigo & " " & vbCrLf & _
              " ORDER BY CODRETIRO "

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

#End Region

#Region "Descripcion"

    ''' <summary>
    ''' The argument is compared with CODRETIRO, returning one withdrawal with its voucher type and
    ''' member totals. The LEFT JOINs keep the row when the voucher type or member is missing, and
    ''' ISNULL then supplies 0 or an empty string. Errors are rethrown to the caller.
    ''' </summary>
    Public Function DsRecorrerDescripcion(ByVal codigo As Long) As DataTable
        dtDescripcion.Rows.Clear()
        ser.Abrir(sqlc)
        sql = ""
        ' Style 103 formats the movement date as dd/mm/yyyy text.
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
            cmd.CommandText = sql
            da = New SqlDataAdapter(cmd)
            da.Fill(dtDescripcion)
        Catch ex As Exception
            Throw
        Finally
            ser.Cerrar(sqlc)
        End Try

        Return dtDescripcion
    End Function

#End Region

#Region "Saldocoop"

    ''' <summary>
    ''' Returns one row per concept-3 receipt line of the member named by Cliente. Each row also
    ''' carries IMPORTE, the member's concept-3 total from the subquery, and IMPORTEXMES from
    ''' APORTE.
    ''' </summary>
    Public Function DsSaldoImporte(ByVal codigo As Long, ByVal Cliente As String) As DataTable
        dtSaldo.Rows.Clear()
        ser.Abrir(sqlc)
        sql = ""
        ' Because the subquery is not tied to the outer row, every row repeats the same total:
        ' lines of 50 and 70 give IMPORTE 120 on both. A.IMPORTE is in GROUP BY, so each distinct
        ' APORTE amount yields its own row, and MAX simply returns that amount.
        sql = " SELECT PD.CODINGRESODET, PD.OBSERVACION, PD.CODCONCEPTO, " & _
              " LTRIM(RTRIM(P.APELLIDO) + ' ' + RTRIM(P.NOMBRE)) AS CLIENTE, P.CODCLIENTE, P.NUMCLIENTE, " & _
              " (SELECT SUM(PD.IMPORTE) FROM PRESTAMOCAJAINGRESODET PD " & _
              " INNER JOIN PRESTAMOCAJAINGRESOCAB PC ON PD.CODINGRESO = PC.CODINGRESO  " & _
              " INNER JOIN PRESTAMOCLIENTE P ON PC.CODCLIENTE = P.CODCLIENTE " & _
              " WHERE CODCONCEPTO = 3 AND P.CODCLIENTE = @CODCLIENTE) AS IMPORTE, MAX(A.IMPORTE) AS IMPORTEXMES " & _
              " FROM PRESTAMOCAJAINGRESODET PD " & _
              " INNER JOIN PRESTAMOCAJAINGRESOCAB PC ON PD.CODINGRESO = PC.CODINGRESO " & _
              " INNER JOIN PRESTAMOCLIENTE P ON PC.CODCLIENTE = P.CODCLIENTE " & _
              " INNER JOIN APORTE A ON P.CODCLIENTE = A.CODCLIENTE " & _
              " WHERE PD.CODCONCEPTO = 3 And P.CODCLIENTE = @CODCLIENTE" & _
              "  GROUP BY PD.CODINGRESODET, PD.OBSERVACION, PD.CODCONCEPTO, P.APELLIDO, P.NOMBRE, P.CODCLIENTE, " & _
              " P.NUMCLIENTE, A.IMPORTE "

        Try
            cmd.Connection = sqlc
            cmd.CommandText = sql
            cmd.Parameters.Clear()
            AgregarParametro("@CODCLIENTE", Cliente)
            da = New SqlDataAdapter(cmd)
            da.Fill(dtSaldo)
        Catch ex As Exception
            MsgBox(ex.ToString)
        Finally
            cmd.Parameters.Clear()
            ser.Cerrar(sqlc)
        End Try

        Return dtSaldo
    End Function

#End Region

#End Region

#Region "VALIDAR NUMERO"

    ''' <summary>
    ''' True when a DETPC row for this branch, IP, voucher type and company has a range
    ''' RANGO1..RANGO2 that contains the number. On an exception the function falls through without
    ''' a Return and yields the Boolean default, False.
    ''' </summary>
    Public Function ValidarNumero(ByVal numero As String, ByVal sucursal As Long, _
                                  ByVal ip As String, ByVal comprobante As Long, ByVal codEmpresa As Long) As Boolean
        ser.Abrir(sqlc)
        sql = ""
        sql = "SELECT ISNULL(@NUMERO, '') AS ULTIMO FROM DETPC WHERE CODSUCURSAL = " & sucursal & " AND IP = @IP" & _
              " AND CODCOMPROBANTE = " & comprobante & " AND CODEMPRESA = " & codEmpresa & _
              " AND @NUMERO >= RANGO1 AND @NUMERO <= RANGO2 "
        Try
            cmd.Connection = sqlc
            cmd.CommandText = sql
            cmd.Parameters.Clear()
            AgregarParametro("@IP", ip)
            AgregarParametro("@NUMERO", numero)
            dr = cmd.ExecuteReader()
            If dr.HasRows Then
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

#End Region

#Region "ULTIMO NUMERO TOPE"

    ''' <summary>
    ''' Returns the highest last-used number among this terminal's counter rows that have not yet
    ''' reached RANGO2.
    ''' </summary>
    Public Function UltimoNumeros(ByVal sucursal As Long, ByVal ip As String, ByVal comprobante As Long, ByVal codEmpresa As Long) As String
        Dim Ultimo As String = ""

        ser.Abrir(sqlc)
        sql = ""
        ' ISNULL around the aggregate still returns one row when nothing matches, so the result is
        ' an empty string rather than no row; an exception also leaves the empty string.
        sql = "SELECT ISNULL(MAX(ULTIMO), '') AS ULTIMO FROM DETPC WHERE CODSUCURSAL = " & sucursal & " AND IP = @IP" & _
              " AND CODCOMPROBANTE = " & comprobante & " AND CODEMPRESA = " & codEmpresa & " AND ULTIMO < RANGO2"

        Try
            cmd.Connection = sqlc
            cmd.CommandText = sql
            cmd.Parameters.Clear()
            AgregarParametro("@IP", ip)
            dr = cmd.ExecuteReader()
            While dr.Read()
                Ultimo = dr.Item("ULTIMO")
            End While
        Catch ex As Exception

        Finally
            If dr IsNot Nothing Then dr.Close()
            cmd.Parameters.Clear()
            ser.Cerrar(sqlc)
        End Try
        Return Ultimo
    End Function

#End Region

#Region "ULTIMO"

    ''' <summary>
    ''' Returns the highest withdrawal code for the company as text, or "0" when none exists.
    ''' </summary>
    Public Function UltimoNumero(ByVal codEmpresa As Long) As String
        Dim num As Long
        ser.Abrir(sqlc)
        sql = ""
        ' ISNUMERIC skips non-numeric codes, and the cast compares the rest by value. With codes
        ' 1, 2 and 10 the result is 10, where a text comparison would pick 2.
        sql = "SELECT ISNULL(MAX(CAST(CODRETIRO AS NUMERIC(10))), 0) AS ULTIMO FROM APORTERETIRO WHERE ISNUMERIC(CODRETIRO) = 1 AND CODEMPRESA = " & codEmpresa & ""
        Try
            cmd.Connection = sqlc
            cmd.CommandText = sql
            dr = cmd.ExecuteReader()
            While dr.Read()
                num = dr("ULTIMO")
            End While
        Catch ex As Exception
            Throw
        Finally
            If dr IsNot Nothing Then dr.Close()
            ser.Cerrar(sqlc)
        End Try
        Return num
    End Function

#End Region

#Region "DESCONTAR"

    ''' <summary>
    ''' Turns a withdrawal into a cash receipt. It creates the receipt header and detail, flags the
    ''' withdrawal, then lowers the member's running total, all in one transaction.
    ''' </summary>
    Public Function Descontar(ByVal NumeroComprobant As String, ByVal ComprobantTAG As String, ByVal codsocio As Long, ByVal fechamovimiento As String, _
                            ByVal Totalaporte As Integer, ByVal obs As String, _
                            ByVal aportemensual As String, ByVal aporteretirar As Integer, _
                            ByVal codUsuario As Long, ByVal codEmpresa As Long, ByVal ip As String, ByVal codSucursal As Long) As Boolean

        ser.Abrir(sqlc)
        myTrans = sqlc.BeginTransaction(IsolationLevel.ReadCommitted, "InsertarRetiroAporte")
        cmd.Connection = sqlc
        cmd.Transaction = myTrans

        Try
            sql = ""
            ' The header code is the current maximum plus one, so an empty header table gives 1.
            sql = " DECLARE @CODIGO AS NUMERIC(18), @CODINGRESO AS NUMERIC(18) " & vbCrLf & _
                  " SET @CODIGO = (SELECT ISNULL(MAX(CODRETIRO), 0) + 1 FROM APORTERETIRO) " & vbCrLf & _
                  " SET @CODINGRESO = (SELECT ISNULL(MAX(CODINGRESO), 0) + 1 FROM PRESTAMOCAJAINGRESOCAB) "

            sql = sql & " INSERT INTO PRESTAMOCAJAINGRESOCAB(CODINGRESO, CODCOMPROBANTE, NUMINGRESO, CODCLIENTE, CODSUCURSAL, FECHAINGRESO, " & vbCrLf & _
                        "                                    FECHAPROCESO, CODMONEDA, COTIZACION1, COTIZACION2, IMPORTE, VUELTOMI, " & vbCrLf & _
                        "                                    CODCAJERO, CODCAJA, CODUSUARIO, CODEMPRESA, FECGRA, ELIMINADO, " & vbCrLf & _
                        "                                    CODASOCIACION, CODSOCIO, NROOPE) " & vbCrLf & _
                        " VALUES(@CODINGRESO, @CODCOMPROBANTE, @NUMCOMPROBANTE, " & codsocio & ", " & codSucursal & ", " & vbCrLf & _
                        "        @FECHAMOVIMIENTO, " & vbCrLf & _
                        "        @FECHAMOVIMIENTO, 1, 1, 1, " & aporteretirar & ", 0, " & vbCrLf & _
                        "        1, 1, " & codUsuario & ", " & codEmpresa & ", GETDATE(), 0, " & vbCrLf & _
                        "        NULL, NULL, 0) "

            sql = sql & " INSERT INTO PRESTAMOCAJAINGRESODET(CODINGRESODET, CODINGRESO, CODCONCEPTO, CODPRESTAMO, " & vbCrLf & _
                        "                                    IMPORTE, FECGRA, OBSERVACION, ELIMINADO, FECELI) " & vbCrLf & _
                        " VALUES(4, @CODINGRESO, 9, NULL, " & vbCrLf & _
                        "        " & aporteretirar & ", GETDATE(), @OBSERVACION, 0, NULL) "

            ' RETIRO is set by voucher number, member and company.
            ' Eliminar reads this flag to decide whether to restore the member's total.
            sql = sql & " UPDATE APORTERETIRO " & vbCrLf & _
                        " SET RETIRO = 1 " & vbCrLf & _
                        " WHERE NUMCOMPROBANTE = @NUMCOMPROBANTE AND CODCLIENTE = " & codsocio & " " & vbCrLf & _
                        " AND CODEMPRESA = " & codEmpresa & " "

            cmd.CommandText = sql
            cmd.Parameters.Clear()
            AgregarParametro("@CODCOMPROBANTE", ComprobantTAG)
            AgregarParametro("@NUMCOMPROBANTE", NumeroComprobant)
            AgregarParametro("@FECHAMOVIMIENTO", fechamovimiento)
            AgregarParametro("@OBSERVACION", obs)
            cmd.ExecuteNonQuery()
            cmd.Parameters.Clear()

            ' Totalaporte is the caller's figure, not a value read from the database. With
            ' Totalaporte 150 and aporteretirar 200 the total is set to 0; with 500 and 200 the
            ' stored total is reduced by 200.
            If Totalaporte <= aporteretirar Then

                sql = ""
                sql = " UPDATE PRESTAMOCLIENTE " & vbCrLf & _
                      " SET TOTALAPORTE = 0 " & vbCrLf & _
                      " WHERE CODCLIENTE = " & codsocio & " "

            Else
                Dim x As String = Str(aporteretirar)
                x.Replace(",", ".")

                If Not Totalaporte = 0 Then
                    sql = " UPDATE PRESTAMOCLIENTE " & vbCrLf & _
                          " SET TOTALAPORTE = TOTALAPORTE - " & aporteretirar & " " & vbCrLf & _
                          " WHERE CODCLIENTE = " & codsocio & " "
                End If
            End If

            ' Runs as a second statement on the same transaction, after the receipt batch has
            ' succeeded.
            cmd.CommandText = sql
            cmd.ExecuteNonQuery()

            ' Three audit entries are written, one each for the withdrawal, the header and the
            ' detail, before the commit.
            auditoria.InsertarTabla("APORTERETIRO", ComprobantTAG, aporteretirar, 1, 0, 0, codUsuario, codEmpresa, cmd)
            auditoria.InsertarTabla("PRESTAMOCAJAINGRESOCAB", NumeroComprobant, aporteretirar, 1, 0, 0, codUsuario, codEmpresa, cmd)
            auditoria.InsertarTabla("PRESTAMOCAJAINGRESODET", NumeroComprobant, aporteretirar, 1, 0, 0, codUsuario, codEmpresa, cmd)

            myTrans.Commit()
            Return True

        Catch ex As Exception
            MsgBox(ex.ToString)
            Try
                ' Rolls back by the same name used at BeginTransaction; the method returns False
                ' whether or not the rollback succeeds.
                myTrans.Rollback("InsertarRetiroAporte")
            Catch ex2 As Exception
                If Not myTrans.Connection Is Nothing Then
                    Return False
                End If
            End Try
            Return False
        Finally
            ser.Cerrar(sqlc)
        End Try

    End Function

#End Region

End Class
