Imports System.Data.SqlClient

''' <summary>Kind of record for the audit calls of CajaIngreso: an insertion.</summary>
Public Enum tipoAuditoria
    tInsercion
End Enum

''' <summary>What the audit call does with the caller's connection: nothing, since it runs on the caller's command.</summary>
Public Enum tipoConectar
    tNoHacerNada
End Enum

''' <summary>What the audit call does with the caller's transaction: nothing, the caller commits or rolls back.</summary>
Public Enum tipoTransaccion
    tNoHacerNada
End Enum

''' <summary>
''' Writes the audit rows of the data classes: AUDITORIATABLAS for the master tables and
''' AUDITORIAMOVIMIENTOS for the documents (receipts, loans, orders...). Each row is written on the
''' connection and inside the transaction of the command the caller hands in, so it commits or rolls
''' back together with the change it records. The user's level (USUARIO.NIVELCUENTA) goes with it.
''' </summary>
Public Class Auditoria

    Public Enum enumAccion
        Insertar
        Modificar
        Eliminar
    End Enum

    Public Enum enumResultado
        OK
    End Enum

    Public Enum enumNivelSeveridad
        Bajo
        Medio
    End Enum

    ''' <summary>One row of AUDITORIATABLAS: the table, the record's number and description and which of insertar/modificar/eliminar (0/1) happened.</summary>
    Public Sub InsertarTabla(ByVal tabla As String, ByVal numCodigo As String, ByVal descripcion As String, _
                             ByVal insertar As Integer, ByVal modificar As Integer, ByVal eliminar As Integer, _
                             ByVal codUsuario As Long, ByVal codEmpresa As Long, ByVal cmd As SqlCommand)
        Dim sql As String = "INSERT INTO AUDITORIATABLAS(CODIGO, TABLA, NUMCODIGO, DESCRIPCION, INSERTAR, MODIFICAR, ELIMINAR, USUARIO, NIVEL, EMPRESA, FECHA) " & _
            "SELECT ISNULL(MAX(CODIGO), 0) + 1, @TABLA, @NUMCODIGO, @DESCRIPCION, @INSERTAR, @MODIFICAR, @ELIMINAR, @USUARIO, " & _
            "(SELECT MAX(NIVELCUENTA) FROM USUARIO WHERE CODUSUARIO = @USUARIO), @EMPRESA, GETDATE() FROM AUDITORIATABLAS"
        Using comando As SqlCommand = ComandoDe(cmd, sql)
            Texto(comando, "@TABLA", tabla, 100)
            Texto(comando, "@NUMCODIGO", numCodigo, 20)
            Texto(comando, "@DESCRIPCION", descripcion, 200)
            Marcas(comando, insertar, modificar, eliminar, codUsuario, codEmpresa)
            comando.ExecuteNonQuery()
        End Using
    End Sub

    ''' <summary>
    ''' One row of AUDITORIAMOVIMIENTOS. The callers word most values as text (the branch, voucher
    ''' and currency by description, "Importe = ..." and the like): a value goes to its own column
    ''' when it fits the column's type (a number for SUCURSAL, MONEDA, COTIZACION1/2 and IMPORTE, a
    ''' date for FECHAMOVIMIENTO/FECHAPROCESO), and otherwise, with concepto and detalle, into
    ''' DETALLE, so nothing the caller gave is lost.
    ''' </summary>
    Public Sub InsertarMovimiento(ByVal movimiento As String, ByVal sucursal As String, ByVal comprobante As String, _
                                  ByVal numero As String, ByVal moneda As String, ByVal cotizacion1 As String, ByVal cotizacion2 As String, _
                                  ByVal fechaMovimiento As String, ByVal fechaProceso As String, ByVal concepto As String, _
                                  ByVal importe As String, ByVal detalle As String, _
                                  ByVal insertar As Object, ByVal modificar As Object, ByVal eliminar As Object, _
                                  ByVal codUsuario As Long, ByVal codEmpresa As Long, ByVal cmd As SqlCommand)
        ' The action comes as three 0/1 flags, or (CajaIngreso) as enumAccion / tipoAuditoria in
        ' the first of them with the result, severity or connection handling in the other two.
        If TypeOf insertar Is enumAccion Then
            Dim accion As enumAccion = CType(insertar, enumAccion)
            insertar = If(accion = enumAccion.Insertar, 1, 0)
            modificar = If(accion = enumAccion.Modificar, 1, 0)
            eliminar = If(accion = enumAccion.Eliminar, 1, 0)
        ElseIf TypeOf insertar Is tipoAuditoria Then
            insertar = If(CType(insertar, tipoAuditoria) = tipoAuditoria.tInsercion, 1, 0)
            modificar = 0
            eliminar = 0
        End If
        Dim sql As String = "INSERT INTO AUDITORIAMOVIMIENTOS(CODIGO, MOVIMIENTO, SUCURSAL, COMPROBANTE, NUMERO, MONEDA, COTIZACION1, COTIZACION2, " & _
            "FECHAMOVIMIENTO, FECHAPROCESO, IMPORTE, DETALLE, INSERTAR, MODIFICAR, ELIMINAR, USUARIO, NIVEL, EMPRESA, FECHA) " & _
            "SELECT ISNULL(MAX(CODIGO), 0) + 1, @MOVIMIENTO, @SUCURSAL, @COMPROBANTE, @NUMERO, @MONEDA, @COTIZACION1, @COTIZACION2, " & _
            "@FECHAMOVIMIENTO, @FECHAPROCESO, @IMPORTE, @DETALLE, @INSERTAR, @MODIFICAR, @ELIMINAR, @USUARIO, " & _
            "(SELECT MAX(NIVELCUENTA) FROM USUARIO WHERE CODUSUARIO = @USUARIO), @EMPRESA, GETDATE() FROM AUDITORIAMOVIMIENTOS"
        Dim resto As New List(Of String)
        Using comando As SqlCommand = ComandoDe(cmd, sql)
            Texto(comando, "@MOVIMIENTO", movimiento, 100)
            Texto(comando, "@COMPROBANTE", comprobante, 100)
            Texto(comando, "@NUMERO", numero, 20)
            If If(numero, "").Length > 20 Then resto.Add(numero.Trim)
            EnNumero(comando, "@SUCURSAL", "Sucursal", sucursal, resto)
            EnNumero(comando, "@MONEDA", "Moneda", moneda, resto)
            EnNumero(comando, "@COTIZACION1", "Cotización 1", cotizacion1, resto)
            EnNumero(comando, "@COTIZACION2", "Cotización 2", cotizacion2, resto)
            EnFecha(comando, "@FECHAMOVIMIENTO", "Fecha de movimiento", fechaMovimiento, resto)
            EnFecha(comando, "@FECHAPROCESO", "Fecha de proceso", fechaProceso, resto)
            EnNumero(comando, "@IMPORTE", "Importe", importe, resto)
            If If(concepto, "").Trim <> "" Then resto.Add(concepto.Trim)
            If If(detalle, "").Trim <> "" Then resto.Add(detalle.Trim)
            Texto(comando, "@DETALLE", String.Join(" - ", resto), 500)
            Marcas(comando, insertar, modificar, eliminar, codUsuario, codEmpresa)
            comando.ExecuteNonQuery()
        End Using
    End Sub

    ' A command of its own on the caller's connection and transaction, so the caller's command text
    ' and parameters stay as they were.
    Private Shared Function ComandoDe(ByVal cmd As SqlCommand, ByVal sql As String) As SqlCommand
        Dim comando As New SqlCommand(sql, cmd.Connection, cmd.Transaction)
        comando.CommandTimeout = cmd.CommandTimeout
        Return comando
    End Function

    Private Shared Sub Texto(ByVal comando As SqlCommand, ByVal nombre As String, ByVal valor As String, ByVal largo As Integer)
        valor = If(valor, "")
        If valor.Length > largo Then valor = valor.Substring(0, largo)
        comando.Parameters.Add(nombre, SqlDbType.VarChar, largo).Value = valor
    End Sub

    ' A number for a NUMERIC column, or NULL with the text kept for DETALLE.
    Private Shared Sub EnNumero(ByVal comando As SqlCommand, ByVal nombre As String, ByVal titulo As String, ByVal valor As String, ByVal resto As List(Of String))
        Dim cifra As Decimal
        valor = If(valor, "").Trim
        Dim parametro As SqlParameter = comando.Parameters.Add(nombre, SqlDbType.Decimal)
        parametro.Precision = 18 : parametro.Scale = 5
        If Decimal.TryParse(valor, Globalization.NumberStyles.Number, Globalization.CultureInfo.InvariantCulture, cifra) Then
            parametro.Value = cifra
        Else
            parametro.Value = DBNull.Value
            If valor <> "" Then resto.Add(If(valor.Contains("="), valor, titulo & " = " & valor))
        End If
    End Sub

    ' A date (dd/MM/yyyy as the callers write it) for a DATETIME column, or NULL with the text kept for DETALLE.
    Private Shared Sub EnFecha(ByVal comando As SqlCommand, ByVal nombre As String, ByVal titulo As String, ByVal valor As String, ByVal resto As List(Of String))
        Dim dia As Date
        valor = If(valor, "").Trim
        Dim parametro As SqlParameter = comando.Parameters.Add(nombre, SqlDbType.DateTime)
        If Date.TryParseExact(valor, New String() {"dd/MM/yyyy", "d/M/yyyy", "dd/MM/yyyy HH:mm:ss", "yyyyMMdd", "yyyy-MM-dd"}, _
                              Globalization.CultureInfo.InvariantCulture, Globalization.DateTimeStyles.None, dia) Then
            parametro.Value = dia
        Else
            parametro.Value = DBNull.Value
            If valor <> "" Then resto.Add(If(valor.Contains("="), valor, titulo & " = " & valor))
        End If
    End Sub

    Private Shared Sub Marcas(ByVal comando As SqlCommand, ByVal insertar As Integer, ByVal modificar As Integer, ByVal eliminar As Integer, _
                              ByVal codUsuario As Long, ByVal codEmpresa As Long)
        comando.Parameters.Add("@INSERTAR", SqlDbType.Bit).Value = (insertar <> 0)
        comando.Parameters.Add("@MODIFICAR", SqlDbType.Bit).Value = (modificar <> 0)
        comando.Parameters.Add("@ELIMINAR", SqlDbType.Bit).Value = (eliminar <> 0)
        comando.Parameters.Add("@USUARIO", SqlDbType.Decimal).Value = codUsuario
        comando.Parameters.Add("@EMPRESA", SqlDbType.Decimal).Value = codEmpresa
    End Sub
End Class
