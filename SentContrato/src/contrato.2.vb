' Reads and writes contract rows of ASOCIACIONCONTRATO. Insertar, Modificar and Eliminar each open
' the connection through ser and start a named transaction on it. They run their SQL through the
' shared cmd, record an audit movement through objAuditoria with that same cmd, and commit; on any
' exception they roll back and return False. The lookup functions reuse the same connection and
' command without a transaction and return instance-owned DataTables or a string. Connection,
' command, transaction, reader and SQL text are all fields, so calls on one instance must not
' overlap.
Imports System.Data.SqlClient
Imports BD.ABD
Imports Funcion.Funcion
Imports SentAuditoria.Auditoria

''' <summary>
''' Holds no contract data of its own; every value arrives as a method argument, and text values go
''' to SQL Server as string parameters, so any conversion to the column types happens there.
''' </summary>
Public Class Contrato

    'Objetos utilizados
    Dim objFuncion As New Funcion.Funcion
    Dim objAuditoria As New SentAuditoria.Auditoria
    Dim ser As New BD.ABD
    ''' <summary>
    ''' Single connection shared by every method; each method calls ser.Abrir on it at the start and
    ''' ser.Cerrar in its Finally block.
    ''' </summary>
    Dim sqlc As New SqlClient.SqlConnection
    ''' <summary>
    ''' Shared command; every method reassigns its Connection and CommandText before use, and the
    ''' write methods also bind it to myTrans.
    ''' </summary>
    Dim cmd As New SqlClient.SqlCommand

    'Instruccion Transact-Sql
    Dim sql As String
    ''' <summary>
    ''' Transaction of the write in progress; replaced on each Insertar, Modificar or Eliminar call
    ''' and used for both the commit and the named rollback.
    ''' </summary>
    Dim myTrans As SqlTransaction

    'Objetos utilizados para los select
    Dim dtCodigo As New DataTable("CODIGO")
    ''' <summary>
    ''' dtCodigo and dtDescripcion are returned by reference and refilled on later calls, so a
    ''' caller holding an earlier result sees its rows replaced.
    ''' </summary>
    Dim dtDescripcion As New DataTable("DESCRIPCION")
    Dim dr As SqlDataReader
    Dim da As SqlDataAdapter

    'Método agregar, utiliza como objetos los parámetros de la clase Contrato.vb
    Function Insertar(ByVal numContrato As String, ByVal codAsociacion As String, ByVal fechaContrato As String, ByVal fechaVencimiento As String, _
  ByVal codMoneda As String, ByVal limiteCreditoAso As String, ByVal limiteCreditoSocio As String, ByVal plazoMaximo As String, _
  ByVal porcentajeInteres As String, ByVal importePorMillon As String, ByVal bonificacion As String, ByVal observacion As String, _
  ByVal codSucursal As Long, ByVal codUsuario As Long, ByVal codEmpresa As Long) As Boolean

        ser.Abrir(sqlc)
        ' The name given here is the one passed to Rollback in the Catch block, so both must stay
        ' identical.
        myTrans = sqlc.BeginTransaction(Data.IsolationLevel.ReadUncommitted, "InsertarContrato")
        cmd.Connection = sqlc
        cmd.Transaction = myTrans

        Try
            sql = ""
            ' The new code is the highest CODCONTRATO plus one: a maximum of 41 gives 42, and an
            ' empty table gives 1 through ISNULL. UPDLOCK and HOLDLOCK keep the range locked until
            ' the transaction ends, so a second insert running the same statement waits instead of
            ' reading the same maximum.
            sql = "DECLARE @CODIGO AS NUMERIC(18) " & _
                  "SET @CODIGO = (SELECT ISNULL(MAX(CODCONTRATO), 0) + 1 FROM ASOCIACIONCONTRATO WITH (UPDLOCK, HOLDLOCK)) " & _
                  "INSERT INTO ASOCIACIONCONTRATO(CODCONTRATO, NUMCONTRATO, CODASOCIACION, FECHACONTRATO, FECHAVENCIMIENTO, CODMONEDA, " & _
                  "LIMITECREDITOASO, LIMITECREDITOSOCIO, PLAZOMAXIMO, INTERESPORCEN, IMPORTEPORMILLON, BONIPORCEN, OBSERVACION, CODUSUARIO, CODEMPRESA, FECGRA, ELIMINADO) " & _
                  "VALUES(@CODIGO, @NUMCONTRATO, @CODASOCIACION, " & _
                  " @FECHACONTRATO, @FECHAVENCIMIENTO, @CODMONEDA, " & _
                  " @LIMITECREDITOASO, @LIMITECREDITOSOCIO, @PLAZOMAXIMO, " & _
                  " @INTERESPORCEN, @IMPORTEPORMILLON, @BONIPORCEN, " & _
                  " @OBSERVACION, " & codUsuario & ", " & codEmpresa & ", GETDATE(), 0)"
            cmd.CommandText = sql
            cmd.Parameters.Clear()
            ' Each If(x, "") replaces a Nothing argument before it is sent, while codUsuario and
            ' codEmpresa are written into the SQL text as numbers.
            cmd.Parameters.AddWithValue("@NUMCONTRATO", If(numContrato, ""))
            cmd.Parameters.AddWithValue("@CODASOCIACION", If(codAsociacion, ""))
            cmd.Parameters.AddWithValue("@FECHACONTRATO", If(fechaContrato, ""))
            cmd.Parameters.AddWithValue("@FECHAVENCIMIENTO", If(fechaVencimiento, ""))
            cmd.Parameters.AddWithValue("@CODMONEDA", If(codMoneda, ""))
            cmd.Parameters.AddWithValue("@LIMITECREDITOASO", If(limiteCreditoAso, ""))
            cmd.Parameters.AddWithValue("@LIMITECREDITOSOCIO", If(limiteCreditoSocio, ""))
            cmd.Parameters.AddWithValue("@PLAZOMAXIMO", If(plazoMaximo, ""))
            cmd.Parameters.AddWithValue("@INTERESPORCEN", If(porcentajeInteres, ""))
            cmd.Parameters.AddWithValue("@IMPORTEPORMILLON", If(importePorMillon, ""))
            cmd.Parameters.AddWithValue("@BONIPORCEN", If(bonificacion, ""))
            cmd.Parameters.AddWithValue("@OBSERVACION", If(observacion, ""))
            cmd.ExecuteNonQuery()
            ' Parameters are cleared before cmd is handed to the audit call, so that call starts
            ' with a command free of this insert's parameters.
            cmd.Parameters.Clear()
            ' The audit call receives cmd while it still carries myTrans, so anything it runs on
            ' cmd belongs to the same transaction and is undone by the rollback if a later step
            ' throws. The four flags before codUsuario are 0,1,0,0 here, 0,0,1,0 in Modificar and
            ' 0,0,0,1 in Eliminar.
            objAuditoria.InsertarMovimiento("Contrato", objFuncion.Descripcion_Tabla("DESSUCURSAL", "SUCURSAL", "CODSUCURSAL", codSucursal, codEmpresa), _
                                         "Asociación = " & objFuncion.Descripcion_Tabla("DESCRIPCION", "ASOCIACION", "CODASOCIACION", codAsociacion, codEmpresa), numContrato, objFuncion.Descripcion_Tabla("DESMONEDA", "MONEDA", "CODMONEDA", codMoneda, codEmpresa), "", "", _
                                         "Fecha Contrato = " & fechaContrato, " Fecha de Venc. = " & fechaVencimiento, observacion, "Imp. por Millón = " & importePorMillon & " Lim. Créd. Aso = " & limiteCreditoAso & " Lim. Créd. Socio = " & limiteCreditoSocio, 0, 1, 0, 0, codUsuario, codEmpresa, cmd)
            myTrans.Commit()
            Insertar = True

        Catch ex As Exception

            ' Here the message is shown before the rollback attempt; Modificar and Eliminar show
            ' it afterwards.
            MsgBox(ex.ToString)

            Try
                ' If the rollback itself throws, that error is swallowed and the method still
                ' returns False.
                myTrans.Rollback("InsertarContrato")
            Catch eR As Exception
                If Not myTrans.Connection Is Nothing Then
                    Insertar = False
                End If
            End Try
            Insertar = False

        Finally
            ' Runs on success, failure and early exit alike, so ser.Cerrar is reached on every
            ' path.
            ser.Cerrar(sqlc)
        End Try
    End Function

    'Método modificar, utiliza como objetos los parámetros de la clase Contrato.vb
    Function Modificar(ByVal codigo As Long, ByVal numContrato As String, ByVal codAsociacion As String, ByVal fechaContrato As String, ByVal fechaVencimiento As String, _
 ByVal codMoneda As String, ByVal limiteCreditoAso As String, ByVal limiteCreditoSocio As String, ByVal plazoMaximo As String, _
 ByVal porcentajeInteres As String, ByVal importePorMillon As String, ByVal bonificacion As String, ByVal observacion As String, _
 ByVal codSucursal As Long, ByVal codUsuario As Long, ByVal codEmpresa As Long) As Boolean

        ser.Abrir(sqlc)
        myTrans = sqlc.BeginTransaction(Data.IsolationLevel.ReadUncommitted, "ModificarContrato")
        cmd.Connection = sqlc
        cmd.Transaction = myTrans

        Try

            sql = ""
            ' Only the two credit limits, maximum term, bonus percentage, observation and due date
            ' change, plus user and timestamp. Contract number, association, currency, contract
            ' date, interest and amount per million reach only the audit text, and the row is
            ' matched by CODCONTRATO alone, without a company filter.
            sql = "UPDATE ASOCIACIONCONTRATO SET LIMITECREDITOASO = @LIMITECREDITOASO, LIMITECREDITOSOCIO = @LIMITECREDITOSOCIO, " & _
                   "PLAZOMAXIMO = @PLAZOMAXIMO, " & _
                   "BONIPORCEN = @BONIPORCEN, " & _
                   "OBSERVACION = @OBSERVACION, FECHAVENCIMIENTO = @FECHAVENCIMIENTO, CODUSUARIO = " & codUsuario & ", FECGRA = GETDATE() " & _
                   "WHERE CODCONTRATO = " & codigo & ""
            cmd.CommandText = sql
            cmd.Parameters.Clear()
            cmd.Parameters.AddWithValue("@LIMITECREDITOASO", If(limiteCreditoAso, ""))
            cmd.Parameters.AddWithValue("@LIMITECREDITOSOCIO", If(limiteCreditoSocio, ""))
            cmd.Parameters.AddWithValue("@PLAZOMAXIMO", If(plazoMaximo, ""))
            cmd.Parameters.AddWithValue("@BONIPORCEN", If(bonificacion, ""))
            cmd.Parameters.AddWithValue("@OBSERVACION", If(observacion, ""))
            cmd.Parameters.AddWithValue("@FECHAVENCIMIENTO", If(fechaVencimiento, ""))
            cmd.ExecuteNonQuery()
            cmd.Parameters.Clear()
            objAuditoria.InsertarMovimiento("Contrato", objFuncion.Descripcion_Tabla("DESSUCURSAL", "SUCURSAL", "CODSUCURSAL", codSucursal, codEmpresa), _
                                         " Asociación = " & objFuncion.Descripcion_Tabla("DESCRIPCION", "ASOCIACION", "CODASOCIACION", codAsociacion, codEmpresa), numContrato, objFuncion.Descripcion_Tabla("DESMONEDA", "MONEDA", "CODMONEDA", codMoneda, codEmpresa), "", "", _
                                         "Fecha Contrato = " & fechaContrato, " Fecha de Vencimiento = " & fechaVencimiento, observacion, "Importe por Millón = " & importePorMillon & " Limite de Crédito Aso = " & limiteCreditoAso & " Limite Crédito Socio = " & limiteCreditoSocio, 0, 0, 1, 0, codUsuario, codEmpresa, cmd)
            myTrans.Commit()
            Modificar = True

        Catch ex As Exception

            Try
                myTrans.Rollback("ModificarContrato")
            Catch eR As Exception
                ' When the rollback throws and the transaction still has a connection, the method
                ' leaves at once and skips the message below; Finally still runs.
                If Not myTrans.Connection Is Nothing Then
                    Modificar = False
                    Exit Function
                End If
            End Try
            MsgBox(ex.ToString)
            Modificar = False

        Finally
            ser.Cerrar(sqlc)
        End Try
    End Function

    'Método eliminar, utiliza como objetos los parámetros de la clase Contrato.vb
    Function Eliminar(ByVal codigo As Long, ByVal numContrato As String, ByVal codAsociacion As String, ByVal fechaContrato As String, ByVal fechaVencimiento As String, _
ByVal codMoneda As String, ByVal limiteCreditoAso As String, ByVal limiteCreditoSocio As String, ByVal plazoMaximo As String, _
ByVal porcentajeInteres As String, ByVal importePorMillon As String, ByVal bonificacion As String, ByVal observacion As String, _
ByVal codSucursal As Long, ByVal codUsuario As Long, ByVal codEmpresa As Long) As Boolean

        Dim Resultado As Long
        ser.Abrir(sqlc)
        myTrans = sqlc.BeginTransaction(Data.IsolationLevel.ReadUncommitted, "EliminarContrato")
        cmd.Connection = sqlc
        cmd.Transaction = myTrans

        Try
            sql = ""
            ' Looks for a non-deleted loan request of this company that points at the contract.
            ' MAX returns the contract code itself when one exists and 0 otherwise; for example,
            ' contract 7 with an active request yields 7.
            sql = "DECLARE @CODCONTRATO NUMERIC(18,5) " & _
            "SET @CODCONTRATO = (SELECT ISNULL(MAX(CODCONTRATO),0) " & _
                   "FROM ASOCIACIONSOLICITUDPRESTAMO " & _
                   "WHERE CODCONTRATO = " & codigo & " AND ELIMINADO = 0 AND CODEMPRESA = " & codEmpresa & ") " & _
                   "SELECT @CODCONTRATO AS CODCONTRATO "
            cmd.CommandText = sql
            dr = cmd.ExecuteReader
            While dr.Read
                Resultado = dr.Item("CODCONTRATO")
            End While
            ' The reader must be closed before cmd runs another statement on the same connection.
            dr.Close()

            ' A contract still referenced by a loan request is kept: the method returns False
            ' without committing, and Finally closes the connection.
            If Resultado <> 0 Then
                Eliminar = False
                Exit Function
            End If

            sql = ""
            ' Deletion is logical: the row stays, flagged with ELIMINADO = 1 and stamped with
            ' FECELI. DsRecorrerCodigo filters on ELIMINADO = 0, while DsRecorrerDescripcion and
            ' UltimoNumero do not.
            sql = " UPDATE ASOCIACIONCONTRATO SET ELIMINADO = 1, FECELI = GETDATE() " & _
                   "WHERE CODCONTRATO = " & codigo & " "
            cmd.CommandText = sql
            cmd.ExecuteNonQuery()
            objAuditoria.InsertarMovimiento("Contrato", objFuncion.Descripcion_Tabla("DESSUCURSAL", "SUCURSAL", "CODSUCURSAL", codSucursal, codEmpresa), _
                                         "Asociación = " & objFuncion.Descripcion_Tabla("DESCRIPCION", "ASOCIACION", "CODASOCIACION", codAsociacion, codEmpresa), numContrato, objFuncion.Descripcion_Tabla("DESMONEDA", "MONEDA", "CODMONEDA", codMoneda, codEmpresa), "", "", _
                                         "Fecha Contrato = " & fechaContrato, " Fecha de Venc. = " & fechaVencimiento, observacion, "Imp. por Millón = " & importePorMillon & " Lim. Créd. Aso = " & limiteCreditoAso & " Lim. Créd. Socio = " & limiteCreditoSocio, 0, 0, 0, 1, codUsuario, codEmpresa, cmd)
            myTrans.Commit()
            Eliminar = True

        Catch ex As Exception

            Try
                myTrans.Rollback("EliminarContrato")
            Catch eR As Exception
                If Not myTrans.Connection Is Nothing Then
                    Eliminar = False
                End If
            End Try
            MsgBox(ex.ToString)
            Eliminar = False

        Finally
            ser.Cerrar(sqlc)
        End Try
    End Function

    'Método Recorrer para buscar el último código
    Public Function DsRecorrerCodigo(ByVal codigo As Long) As DataTable

        ' Only the rows are cleared, so the columns created by the first Fill are kept and reused
        ' by later fills.
        Me.dtCodigo.Rows.Clear()
        ser.Abrir(sqlc)
        sql = ""
        ' Despite its name, codigo is compared with CODEMPRESA, so the result lists every
        ' non-deleted contract code of that company.
        sql = "SELECT CODCONTRATO FROM ASOCIACIONCONTRATO WHERE ELIMINADO = 0 AND CODEMPRESA = " & codigo & " "

        Try
            cmd.Connection = sqlc
            cmd.CommandText = sql
            da = New SqlDataAdapter(cmd)
            ' On any failure a message is shown, and the caller gets the cleared table.
            da.Fill(dtCodigo)
        Catch ex As Exception
            MsgBox(ex.ToString)
        Finally
            ser.Cerrar(sqlc)
        End Try
        Return dtCodigo
    End Function

    'Método Recorrer descripcion para buscar la información a visualizar
    Public Function DsRecorrerDescripcion(ByVal codigo As Long) As DataTable

        Me.dtDescripcion.Rows.Clear()
        ser.Abrir(sqlc)
        sql = ""

        ' Dates come back as dd/mm/yyyy text (style 103) and character columns are right-trimmed.
        ' The inner joins drop the contract when its association or currency row is missing, which
        ' leaves the table empty.
        sql = " SELECT RTRIM(C.NUMCONTRATO) AS NUMCONTRATO, " & _
             " C.CODASOCIACION AS CODASOCIACION, RTRIM(A.NUMASOCIACION) AS NUMASOCIACION, RTRIM(A.DESCRIPCION) AS DESASOCIACION," & _
             " CONVERT(VARCHAR(10),FECHACONTRATO,103) AS FECHACONTRATO, " & _
             " CONVERT(VARCHAR(10),FECHAVENCIMIENTO,103) AS FECHAVENCIMIENTO, " & _
             " IMPORTEPORMILLON AS IMPORTEPORMILLON, " & _
             " C.CODMONEDA AS CODMONEDA, RTRIM(M.NUMMONEDA) AS NUMMONEDA, " & _
             " RTRIM(M.DESMONEDA) AS DESMONEDA, " & _
             " INTERESPORCEN, BONIPORCEN, LIMITECREDITOASO, LIMITECREDITOSOCIO, " & _
             " PLAZOMAXIMO, RTRIM(C.OBSERVACION) AS OBSERVACION " & _
             " FROM ASOCIACIONCONTRATO C " & _
             " INNER JOIN ASOCIACION A ON C.CODASOCIACION = A.CODASOCIACION " & _
             " INNER JOIN MONEDA M ON C.CODMONEDA = M.CODMONEDA " & _
             " WHERE C.CODCONTRATO = " & codigo & " "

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

    'Función para el último número
    Function UltimoNumero(ByVal codEmpresa As Long) As String

        Dim dblCodigo As Long
        ser.Abrir(sqlc)
        sql = ""
        ' Takes the largest NUMCONTRATO of the company, deleted contracts included, or 0 when the
        ' company has none.
        sql = "SELECT ISNULL(MAX(NUMCONTRATO), 0) AS ULTIMO FROM ASOCIACIONCONTRATO WHERE CODEMPRESA = " & codEmpresa & ""

        Try
            cmd.Connection = sqlc
            cmd.CommandText = sql
            dr = cmd.ExecuteReader
            While dr.Read
                ' The value is converted to Long on assignment, so a maximum of 125 is returned as
                ' "125" and a company without contracts gets "0".
                dblCodigo = dr.Item("ULTIMO")
            End While
        Catch ex As Exception
            MsgBox(ex.ToString)
        Finally
            dr.Close()
            ser.Cerrar(sqlc)
        End Try
        Return CStr(dblCodigo)
    End Function
End Class
