' Stores and reads co-debtor records (PRESTAMOCODEUDOR) and their commercial references
' (PRESTAMOCODEUDOREFCOMERCIAL) in SQL Server, and fills the lookup lists and client data used
' around them. Each method opens the shared connection sqlc through ser, reuses the one shared
' command cmd, and calls ser.Cerrar in its Finally block. The write methods run inside a named
' Serializable transaction, build one SQL batch, bind values through AgregarParametro and
' AgregarCodigo, log the change through auditoria on the same command, and then commit. On an
' exception they try to roll back and return False. The read methods refill a DataTable field and
' return that same instance.
Imports System.Data.SqlClient

Public Class Codeudor

    Private funcion As New Funcion.Funcion
    Private auditoria As New SentAuditoria.Auditoria
    Private ser As New BD.ABD
    ''' <summary>
    ''' sqlc, cmd, myTrans and sql are shared by every method of the instance, so a call that starts
    ''' while another is still running would overwrite its CommandText, parameters and transaction.
    ''' </summary>
    Private sqlc As SqlConnection
    Private cmd As SqlCommand
    Private myTrans As SqlTransaction
    Private sql As String
    ''' <summary>
    ''' These tables are filled and returned by the read methods. Each call clears the rows of the
    ''' same instance, so a caller that still holds an earlier result sees it emptied and refilled.
    ''' </summary>
    Private dtCodigo As New DataTable("CODIGO")
    Private dtDescripcion As New DataTable("DESCRIPCION")
    Private dtZona As New DataTable("ZONA")
    Private dtDepartamento As New DataTable("DEPARTAMENTO")
    Private dtCiudad As New DataTable("CIUDAD")
    Private dtReferencia As New DataTable("REFERENCIA")
    Private dtCliente As New DataTable("CLIENTE")
    Private dr As SqlDataReader
    Private da As SqlDataAdapter

    ''' <summary>
    ''' The command and connection are created once per instance. The connection is opened and
    ''' closed inside each method, not here.
    ''' </summary>
    Public Sub New()
        cmd = New SqlCommand
        sqlc = New SqlConnection
    End Sub

    ''' <summary>
    ''' Text values are always sent as strings. Nothing becomes "", so the column receives an empty
    ''' string, never a database NULL.
    ''' </summary>
    Private Sub AgregarParametro(ByVal nombre As String, ByVal valor As String)
        If valor Is Nothing Then valor = ""
        cmd.Parameters.AddWithValue(nombre, valor)
    End Sub

    ''' <summary>
    ''' The literal "NULL" is a marker set by the callers (for example after Val(...) = 0) and
    ''' becomes DBNull.Value. Any other string is sent as text, and SQL Server converts it to the
    ''' column's type.
    ''' </summary>
    Private Sub AgregarCodigo(ByVal nombre As String, ByVal valor As String)
        If valor = "NULL" Then
            cmd.Parameters.AddWithValue(nombre, DBNull.Value)
        Else
            cmd.Parameters.AddWithValue(nombre, valor)
        End If
    End Sub

#Region "CRUD DEL CODEUDOR"
    ''' <summary>
    ''' Inserts one co-debtor in a single batch and writes an audit entry, all in one transaction.
    ''' It returns True only after the commit. Dates, codes and amounts arrive as strings and are
    ''' normalised before binding.
    ''' </summary>
    Public Function Insertar(ByVal numCodeudor As String, ByVal Nombre As String, ByVal Apellido As String, ByVal Direccion As String, ByVal telefono As String, ByVal ruc As String, ByVal codDepartamento As String, ByVal codCiudad As String, ByVal codZona As String, ByVal fechaNac As String, ByVal fechaIngreso As String, ByVal CodNacionalidad As String, ByVal codCivil As String, ByVal lugarTrabajo As String, ByVal codCargo As String, ByVal dirLaboral As String, ByVal telefLaboral As String, ByVal anteriorTrabajo As String, ByVal tituloProfesional As String, ByVal otrosIngresos As String, ByVal nombreConyuge As String, ByVal nroCipConyuge As String, ByVal fecNacConyuge As String, ByVal lugarTrabConyuge As String, ByVal telefTraConyuge As String, ByVal observacion As String, ByVal limiteCredito As String, ByVal activo As String, ByVal codUsuario As Long, ByVal codEmpresa As Long, ByVal _informconf As Boolean, ByVal _antiguedad As String, ByVal _sueldo As String) As Boolean
        ' Val gives 0 for "", "0" or text that does not start with a number. For example,
        ' codCiudad "" becomes "NULL" and is stored as NULL, while "7" stays "7" and is bound as
        ' the code.
        If Val(codDepartamento) = 0 Then codDepartamento = "NULL"
        If Val(codCiudad) = 0 Then codCiudad = "NULL"
        If Val(codZona) = 0 Then codZona = "NULL"
        If Val(CodNacionalidad) = 0 Then CodNacionalidad = "NULL"
        If Val(codCivil) = 0 Then codCivil = "NULL"
        If Val(codCargo) = 0 Then codCargo = "NULL"
        ' INFORMCONF is concatenated into the SQL as a literal 1 or 0 instead of being bound as a
        ' parameter.
        Dim _varinfor As String = "0"
        If _informconf = True Then
            _varinfor = "1"
        Else
            _varinfor = "0"
        End If

        ' BeginTransaction on the next line needs sqlc to be open, so ser.Abrir must leave it
        ' open. The command is tied to this connection and transaction before any SQL runs.
        ser.Abrir(sqlc)
        Me.myTrans = Me.sqlc.BeginTransaction(IsolationLevel.Serializable, "InsertarCodeudor")
        Me.cmd.Connection = Me.sqlc
        Me.cmd.Transaction = Me.myTrans
        Try
            sql = ""

            ' The new key is MAX(CODCODEUDOR) + 1 over the whole table, for example 41 gives 42,
            ' and an empty table gives ISNULL(NULL, 0) + 1 = 1. The three dates are first inserted
            ' as NULL. codUsuario and codEmpresa are Long values concatenated as numbers.
            sql = "DECLARE @CODIGO AS NUMERIC(18) SET @CODIGO = (SELECT ISNULL(MAX(CODCODEUDOR), 0) + 1 FROM PRESTAMOCODEUDOR) " & _
                     "INSERT INTO PRESTAMOCODEUDOR(CODCODEUDOR, NUMCODEUDOR, NOMBRE, APELLIDO, RUC, DIRECCION, " & _
                     "TELEFONO, CODDEPARTAMENTO, CODCIUDAD, CODZONA, FECHANACIMIENTO, CODNACIONALIDAD, CODCIVIL, " & _
                     "LUGARTRABAJO, CODCARGO,DIRLABORAL,TELEFLABORAL,ANTERIORTRABAJO, TITULOPROFESIONAL, " & _
                     "OTROSINGRESOS, FECHAINGRESO, NOMBRECONYUGE, NROCIPCONYUGE, FECNACCONYUGE, " & _
                     "LUGARTRABCONYUGE,TELEFTRACONYUGE, OBSERVACION, LIMITECREDITO, ACTIVO, CODUSUARIO, " & _
                     "CODEMPRESA, FECGRA, ELIMINADO, INFORMCONF, ANTIGUEDAD, SUELDO) VALUES(@CODIGO, @NUMCODEUDOR, " & _
                     "@NOMBRE, @APELLIDO, @RUC, @DIRECCION" & _
                     ", @TELEFONO, @CODDEPARTAMENTO" & _
                     ", @CODCIUDAD, @CODZONA, NULL, @CODNACIONALIDAD, " & _
                     "@CODCIVIL, @LUGARTRABAJO, @CODCARGO, @DIRLABORAL, " & _
                     "@TELEFLABORAL, @ANTERIORTRABAJO, @TITULOPROFESIONAL, " & _
                     "@OTROSINGRESOS, NULL, @NOMBRECONYUGE, @NROCIPCONYUGE, " & _
                     " NULL, @LUGARTRABCONYUGE, @TELEFTRACONYUGE, @OBSERVACION, " & _
                     "@LIMITECREDITO, @ACTIVO, " & codUsuario & ", " & codEmpresa & ", GETDATE(), 0, " & _
                     _varinfor & ", @ANTIGUEDAD, @SUELDO) " & vbCrLf
            ' Each date is written by a separate UPDATE only when its string is non-empty, so an
            ' empty date never reaches a date column and stays NULL. The UPDATEs reuse the @CODIGO
            ' variable declared earlier in the same batch, so they must stay in this command text.
            If fechaIngreso <> "" Then sql = sql & "UPDATE PRESTAMOCODEUDOR SET FECHAINGRESO = @FECHAINGRESO WHERE CODCODEUDOR = @CODIGO " & vbCrLf
            If fechaNac <> "" Then sql = sql & "UPDATE PRESTAMOCODEUDOR SET FECHANACIMIENTO = @FECHANACIMIENTO WHERE CODCODEUDOR = @CODIGO " & vbCrLf
            If fecNacConyuge <> "" Then sql = sql & "UPDATE PRESTAMOCODEUDOR SET FECNACCONYUGE = @FECNACCONYUGE WHERE CODCODEUDOR = @CODIGO "
            ' The parameter list is cleared first because cmd is shared and may still hold values
            ' from an earlier call.
            cmd.Parameters.Clear()
            AgregarParametro("@NUMCODEUDOR", numCodeudor)
            ' Credit limit and active flag skip the Val check. They become NULL only when the
            ' caller passes the literal "NULL".
            AgregarCodigo("@LIMITECREDITO", limiteCredito)
            AgregarCodigo("@ACTIVO", activo)
            AgregarParametro("@NOMBRE", Nombre)
            AgregarParametro("@APELLIDO", Apellido)
            AgregarParametro("@RUC", ruc)
            AgregarParametro("@DIRECCION", Direccion)
            AgregarParametro("@TELEFONO", telefono)
            AgregarCodigo("@CODDEPARTAMENTO", codDepartamento)
            AgregarCodigo("@CODCIUDAD", codCiudad)
            AgregarCodigo("@CODZONA", codZona)
            AgregarCodigo("@CODNACIONALIDAD", CodNacionalidad)
            AgregarCodigo("@CODCIVIL", codCivil)
            AgregarParametro("@LUGARTRABAJO", lugarTrabajo)
            AgregarCodigo("@CODCARGO", codCargo)
            AgregarParametro("@DIRLABORAL", dirLaboral)
            AgregarParametro("@TELEFLABORAL", telefLaboral)
            AgregarParametro("@ANTERIORTRABAJO", anteriorTrabajo)
            AgregarParametro("@TITULOPROFESIONAL", tituloProfesional)
            AgregarParametro("@OTROSINGRESOS", otrosIngresos)
            AgregarParametro("@NOMBRECONYUGE", nombreConyuge)
            AgregarParametro("@NROCIPCONYUGE", nroCipConyuge)
            AgregarParametro("@LUGARTRABCONYUGE", lugarTrabConyuge)
            AgregarParametro("@TELEFTRACONYUGE", telefTraConyuge)
            AgregarParametro("@OBSERVACION", observacion)
            AgregarParametro("@ANTIGUEDAD", _antiguedad)
            AgregarParametro("@SUELDO", _sueldo)
            ' The three date parameters are added even when their UPDATE was not appended. An
            ' unused parameter is simply ignored by the batch.
            AgregarParametro("@FECHAINGRESO", fechaIngreso)
            AgregarParametro("@FECHANACIMIENTO", fechaNac)
            AgregarParametro("@FECNACCONYUGE", fecNacConyuge)
            cmd.CommandText = sql
            cmd.ExecuteNonQuery()
            ' Parameters are cleared before the audit call, so auditoria gets cmd with an empty
            ' parameter list but still bound to the open transaction.
            cmd.Parameters.Clear()

            ' The three byte flags are 1,0,0 here, 0,1,0 in Modificar and 0,0,1 in Eliminar, and
            ' the same pattern is used for the reference methods.
            auditoria.InsertarTabla("Préstamo - CODEUDORs", "Código = " & numCodeudor, Apellido & " " & Nombre, CByte(1), CByte(0), CByte(0), codUsuario, codEmpresa, Me.cmd)
            Me.myTrans.Commit()
            Return True
        Catch ex As Exception
            ' If Rollback itself throws while the transaction still reports a connection, the
            ' method returns False at once without the message box. Otherwise the exception text
            ' is shown before returning False.
            Try
                myTrans.Rollback("InsertarCodeudor")
            Catch
                If myTrans.Connection IsNot Nothing Then
                    Return False
                End If
            End Try
            MsgBox(ex.ToString)
            Return False
        Finally
            ' Clearing parameters here also covers the failure path, so the next call starts with
            ' an empty list.
            cmd.Parameters.Clear()
            ser.Cerrar(sqlc)
        End Try
    End Function
    ''' <summary>
    ''' Overwrites every editable column of the co-debtor whose CODCODEUDOR equals codigo, then
    ''' audits and commits. numCodeudor is used only in the audit text, so NUMCODEUDOR itself is not
    ''' changed.
    ''' </summary>
    Public Function Modificar(ByVal codigo As Long, ByVal numCodeudor As String, ByVal Nombre As String, _
                              ByVal Apellido As String, ByVal Direccion As String, ByVal telefono As String, _
                              ByVal ruc As String, ByVal codDepartamento As String, ByVal codCiudad As String, _
                              ByVal codZona As String, ByVal fechaNac As String, ByVal fechaIngreso As String, _
                              ByVal CodNacionalidad As String, ByVal codCivil As String, _
                              ByVal lugarTrabajo As String, ByVal codCargo As String, ByVal dirLaboral As String, _
                              ByVal telefLaboral As String, ByVal anteriorTrabajo As String, _
                              ByVal tituloProfesional As String, ByVal otrosIngresos As String, _
                              ByVal nombreConyuge As String, ByVal nroCipConyuge As String, _
                              ByVal fecNacConyuge As String, ByVal lugarTrabConyuge As String, _
                              ByVal telefTraConyuge As String, ByVal observacion As String, _
                              ByVal limiteCredito As String, ByVal activo As String, _
                              ByVal codUsuario As Long, ByVal codEmpresa As Long, ByVal _informconf As Boolean, ByVal _antiguedad As String, ByVal _sueldo As String) As Boolean

        ' Same normalisation as in Insertar: codes whose Val is 0 are stored as NULL.
        If Val(codDepartamento) = 0 Then codDepartamento = "NULL"
        If Val(codCiudad) = 0 Then codCiudad = "NULL"
        If Val(codZona) = 0 Then codZona = "NULL"
        If Val(CodNacionalidad) = 0 Then CodNacionalidad = "NULL"
        If Val(codCivil) = 0 Then codCivil = "NULL"
        If Val(codCargo) = 0 Then codCargo = "NULL"
        Dim _varinfor As String = "0"
        If _informconf = True Then
            _varinfor = "1"
        Else
            _varinfor = "0"
        End If

        ser.Abrir(sqlc)
        Me.myTrans = Me.sqlc.BeginTransaction(IsolationLevel.Serializable, "ModificarCodeudor")
        Me.cmd.Connection = Me.sqlc
        Me.cmd.Transaction = Me.myTrans
        Try
            sql = ""
            sql = ""
            ' All three dates are reset to NULL first and then set again below only when
            ' non-empty, so passing "" clears a stored date. The key, user and company are
            ' concatenated as numbers.
            sql = "UPDATE PRESTAMOCODEUDOR SET NOMBRE = @NOMBRE, APELLIDO = @APELLIDO" & _
                  ", RUC = @RUC, DIRECCION = @DIRECCION, TELEFONO = @TELEFONO" & _
                  ", CODDEPARTAMENTO = @CODDEPARTAMENTO, CODCIUDAD = @CODCIUDAD" & _
                  ", CODZONA = @CODZONA, FECHANACIMIENTO = NULL, CODNACIONALIDAD = " & _
                  "@CODNACIONALIDAD, CODCIVIL = @CODCIVIL" & _
                  ", LUGARTRABAJO = @LUGARTRABAJO, CODCARGO = @CODCARGO" & _
                  ", DIRLABORAL = @DIRLABORAL, TELEFLABORAL = @TELEFLABORAL" & _
                  ", ANTERIORTRABAJO = @ANTERIORTRABAJO, TITULOPROFESIONAL = " & _
                  "@TITULOPROFESIONAL, OTROSINGRESOS = @OTROSINGRESOS" & _
                  ", FECHAINGRESO = NULL, NOMBRECONYUGE = @NOMBRECONYUGE" & _
                  ", NROCIPCONYUGE = @NROCIPCONYUGE, FECNACCONYUGE = NULL, LUGARTRABCONYUGE = @LUGARTRABCONYUGE" & _
                  ", TELEFTRACONYUGE = @TELEFTRACONYUGE, OBSERVACION = @OBSERVACION" & _
                  ", LIMITECREDITO = @LIMITECREDITO, ACTIVO = @ACTIVO" & _
                  ", CODUSUARIO = " & codUsuario & ", CODEMPRESA = " & codEmpresa & _
                  ", FECGRA = GETDATE(), INFORMCONF = " & _varinfor & ", ANTIGUEDAD = @ANTIGUEDAD, SUELDO = @SUELDO  WHERE CODCODEUDOR = " & codigo & " " & vbCrLf
            ' These UPDATEs reuse the same codigo literal as the main UPDATE, so they always touch
            ' the same row.
            If fechaIngreso <> "" Then sql = sql & "UPDATE PRESTAMOCODEUDOR SET FECHAINGRESO = @FECHAINGRESO WHERE CODCODEUDOR =  " & codigo & "" & vbCrLf
            If fechaNac <> "" Then sql = sql & "UPDATE PRESTAMOCODEUDOR SET FECHANACIMIENTO = @FECHANACIMIENTO WHERE CODCODEUDOR = " & codigo & " " & vbCrLf
            If fecNacConyuge <> "" Then sql = sql & "UPDATE PRESTAMOCODEUDOR SET FECNACCONYUGE = @FECNACCONYUGE WHERE CODCODEUDOR = " & codigo & " "
            cmd.Parameters.Clear()
            AgregarCodigo("@LIMITECREDITO", limiteCredito)
            AgregarCodigo("@ACTIVO", activo)
            AgregarParametro("@NOMBRE", Nombre)
            AgregarParametro("@APELLIDO", Apellido)
            AgregarParametro("@RUC", ruc)
            AgregarParametro("@DIRECCION", Direccion)
            AgregarParametro("@TELEFONO", telefono)
            AgregarCodigo("@CODDEPARTAMENTO", codDepartamento)
            AgregarCodigo("@CODCIUDAD", codCiudad)
            AgregarCodigo("@CODZONA", codZona)
            AgregarCodigo("@CODNACIONALIDAD", CodNacionalidad)
            AgregarCodigo("@CODCIVIL", codCivil)
            AgregarParametro("@LUGARTRABAJO", lugarTrabajo)
            AgregarCodigo("@CODCARGO", codCargo)
            AgregarParametro("@DIRLABORAL", dirLaboral)
            AgregarParametro("@TELEFLABORAL", telefLaboral)
            AgregarParametro("@ANTERIORTRABAJO", anteriorTrabajo)
            AgregarParametro("@TITULOPROFESIONAL", tituloProfesional)
            AgregarParametro("@OTROSINGRESOS", otrosIngresos)
            AgregarParametro("@NOMBRECONYUGE", nombreConyuge)
            AgregarParametro("@NROCIPCONYUGE", nroCipConyuge)
            AgregarParametro("@LUGARTRABCONYUGE", lugarTrabConyuge)
            AgregarParametro("@TELEFTRACONYUGE", telefTraConyuge)
            AgregarParametro("@OBSERVACION", observacion)
            AgregarParametro("@ANTIGUEDAD", _antiguedad)
            AgregarParametro("@SUELDO", _sueldo)
            AgregarParametro("@FECHAINGRESO", fechaIngreso)
            AgregarParametro("@FECHANACIMIENTO", fechaNac)
            AgregarParametro("@FECNACCONYUGE", fecNacConyuge)
            cmd.CommandText = sql
            cmd.ExecuteNonQuery()
            cmd.Parameters.Clear()
            ' The audit call is made after the parameters are cleared and before the commit, so it
            ' runs on the same transaction.
            auditoria.InsertarTabla("Préstamo - CODEUDORs", "Código = " & numCodeudor, Apellido & " " & Nombre, CByte(0), CByte(1), CByte(0), codUsuario, codEmpresa, Me.cmd)
            Me.myTrans.Commit()
            Return True
        Catch ex As Exception
            Try
                myTrans.Rollback("ModificarCodeudor")
            Catch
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
    ''' Soft-deletes a co-debtor and its references, but only when no non-deleted loan application
    ''' of the company still links to it. It returns False when such a link exists.
    ''' </summary>
    Public Function Eliminar(ByVal codigo As Long, ByVal numCodeudor As String, ByVal Nombre As String, ByVal apellido As String, ByVal codUsuario As Long, ByVal codEmpresa As Long) As Boolean
        ser.Abrir(sqlc)
        Me.myTrans = Me.sqlc.BeginTransaction(IsolationLevel.Serializable, "EliminarCodeudor")
        Me.cmd.Connection = Me.sqlc
        Me.cmd.Transaction = Me.myTrans
        Try
            sql = ""
            ' The MAX over rows already filtered by C.CODCODEUDOR = codigo yields either codigo
            ' itself or, via ISNULL, 0. For example, co-debtor 15 linked to an active application
            ' of the company gives 15, and an unlinked one gives 0.
            sql = "DECLARE @CODCODEUDOR NUMERIC(18,5) SET @CODCODEUDOR = (SELECT ISNULL(MAX(C.CODCODEUDOR),0) FROM PRESTAMOSOLICITUDCODEUDOR C INNER JOIN PRESTAMOSOLICITUD P ON C.CODSOLICITUD = P.CODSOLICITUD WHERE C.CODCODEUDOR = " + CStr(codigo) + " AND P.ELIMINADO = 0 AND CODEMPRESA = " + CStr(codEmpresa) + ") SELECT @CODCODEUDOR AS CODCODEUDOR "
            cmd.CommandText = sql
            Dim retorno As Long
            ' The reader runs inside the same transaction. It must be closed before the next
            ' ExecuteNonQuery on this connection, because only one open reader per connection is
            ' allowed there.
            dr = cmd.ExecuteReader
            While dr.Read
                retorno = CLng(dr.Item("CODCODEUDOR"))
            End While
            dr.Close()
            ' A non-zero value means the co-debtor is still in use. The method returns False
            ' before any UPDATE, so nothing is marked as deleted.
            If retorno <> 0 Then
                Return False
            End If
            sql = ""
            ' References are flagged first and then the co-debtor row. Both updates set ELIMINADO
            ' = 1 instead of deleting rows, and only the co-debtor also gets FECELI.
            sql = "UPDATE PRESTAMOCODEUDOREFCOMERCIAL SET ELIMINADO = 1 WHERE CODCODEUDOR = " & codigo & " "
            cmd.CommandText = sql
            cmd.ExecuteNonQuery()

            sql = ""
            sql = "UPDATE PRESTAMOCODEUDOR SET ELIMINADO = 1, FECELI = GETDATE() WHERE CODCODEUDOR = " & codigo & " "
            cmd.CommandText = sql
            cmd.ExecuteNonQuery()

            auditoria.InsertarTabla("Préstamo - Codeudor", "Código = " & numCodeudor, apellido & " " & Nombre, CByte(0), CByte(0), CByte(1), codUsuario, codEmpresa, Me.cmd)
            Me.myTrans.Commit()
            Return True
        Catch ex As Exception
            MsgBox(ex.ToString)
            Try
                myTrans.Rollback("EliminarCodeudor")
            Catch
                If myTrans.Connection IsNot Nothing Then
                    Return False
                End If
            End Try
            Return False
        Finally
            ser.Cerrar(sqlc)
        End Try
    End Function
#End Region

#Region "CRUD DE REFERENCIAS"

    ''' <summary>
    ''' Adds one commercial reference to co-debtor codeudor in its own transaction and audits it
    ''' with the entity name. Failures return False without showing a message.
    ''' </summary>
    Public Function InsertarReferencia(ByVal codeudor As Long, ByVal entidad As String, ByVal monto As String, ByVal cuota As String, _
                                ByVal saldo As String, ByVal ultimoPago As String, ByVal telefono As String, ByVal contacto As String, _
                                ByVal codUsuario As Long, ByVal codEmpresa As Long) As Boolean

        ser.Abrir(sqlc)
        Me.myTrans = Me.sqlc.BeginTransaction(IsolationLevel.Serializable, "InsertarReferencia")
        Me.cmd.Connection = Me.sqlc
        Me.cmd.Transaction = Me.myTrans
        Try
            sql = ""

            ' CODREFERENCIA is numbered per co-debtor: MAX + 1 among that co-debtor's rows,
            ' counting soft-deleted ones. For example, existing references 1 and 2 give 3, and
            ' none gives 1. The last-payment date starts as NULL.
            sql = "DECLARE @CODIGO AS NUMERIC(18) SET @CODIGO = (SELECT ISNULL(MAX(CODREFERENCIA), 0) + 1 FROM PRESTAMOCODEUDOREFCOMERCIAL WHERE CODCODEUDOR = " & codeudor & ") " & _
                  "INSERT INTO PRESTAMOCODEUDOREFCOMERCIAL(CODCODEUDOR, CODREFERENCIA, ENTIDAD, MONTO, CUOTA, SALDO, ULTIMAFECHAPAGO, TELEFONO, CONTACTO, ELIMINADO) " & _
                  "VALUES(" & codeudor & ", @CODIGO, @ENTIDAD, @MONTO, @CUOTA, @SALDO, NULL, @TELEFONO, @CONTACTO, 0) " & vbCrLf
            ' The last-payment date is set only when ultimoPago is non-empty, reusing @CODIGO from
            ' the same batch.
            If ultimoPago <> "" Then sql = sql & "UPDATE PRESTAMOCODEUDOREFCOMERCIAL SET ULTIMAFECHAPAGO = @ULTIMAFECHAPAGO WHERE CODCODEUDOR = " & codeudor & " AND CODREFERENCIA = @CODIGO " & vbCrLf
            cmd.Parameters.Clear()
            AgregarParametro("@ENTIDAD", entidad)
            AgregarParametro("@MONTO", monto)
            AgregarParametro("@CUOTA", cuota)
            AgregarParametro("@SALDO", saldo)
            AgregarParametro("@TELEFONO", telefono)
            AgregarParametro("@CONTACTO", contacto)
            AgregarParametro("@ULTIMAFECHAPAGO", ultimoPago)
            cmd.CommandText = sql
            cmd.ExecuteNonQuery()
            cmd.Parameters.Clear()
            ' The audit entry for references has an empty code text and identifies the row only by
            ' "Entidad = " plus the entity name.
            auditoria.InsertarTabla("Referencia - Codeudor", "", "Entidad = " & entidad, CByte(1), CByte(0), CByte(0), codUsuario, codEmpresa, Me.cmd)
            Me.myTrans.Commit()
            Return True
        Catch ex As Exception
            Try
                myTrans.Rollback("InsertarReferencia")
            Catch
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
    ''' Rewrites one reference, identified by the pair codeudor and codReferencia, then audits and
    ''' commits.
    ''' </summary>
    Public Function ModificarReferencia(ByVal codeudor As Long, ByVal codReferencia As Long, ByVal entidad As String, ByVal monto As String, ByVal cuota As String, _
                          ByVal saldo As String, ByVal ultimoPago As String, ByVal telefono As String, ByVal contacto As String, _
                          ByVal codUsuario As Long, ByVal codEmpresa As Long) As Boolean

        ser.Abrir(sqlc)
        Me.myTrans = Me.sqlc.BeginTransaction(IsolationLevel.Serializable, "ModificarReferencia")
        Me.cmd.Connection = Me.sqlc
        Me.cmd.Transaction = Me.myTrans
        Try
            sql = ""
            ' ULTIMAFECHAPAGO is reset to NULL and set again only when ultimoPago is non-empty, so
            ' an empty string clears a stored date.
            sql = "UPDATE PRESTAMOCODEUDOREFCOMERCIAL SET ENTIDAD = @ENTIDAD, MONTO = @MONTO" & _
                ", CUOTA = @CUOTA, SALDO = @SALDO" & _
                ", ULTIMAFECHAPAGO = NULL, TELEFONO = @TELEFONO" & _
                ", CONTACTO = @CONTACTO WHERE CODCODEUDOR = " & codeudor & " AND CODREFERENCIA = " & codReferencia & " " & vbCrLf
            If ultimoPago <> "" Then sql = sql & "UPDATE PRESTAMOCODEUDOREFCOMERCIAL SET ULTIMAFECHAPAGO = @ULTIMAFECHAPAGO WHERE CODCODEUDOR = " & codeudor & " AND CODREFERENCIA = " & codReferencia & " " & vbCrLf
            cmd.Parameters.Clear()
            AgregarParametro("@ENTIDAD", entidad)
            AgregarParametro("@MONTO", monto)
            AgregarParametro("@CUOTA", cuota)
            AgregarParametro("@SALDO", saldo)
            AgregarParametro("@TELEFONO", telefono)
            AgregarParametro("@CONTACTO", contacto)
            AgregarParametro("@ULTIMAFECHAPAGO", ultimoPago)
            cmd.CommandText = sql
            cmd.ExecuteNonQuery()
            cmd.Parameters.Clear()
            auditoria.InsertarTabla("Referencia - Codeudor", "", "Entidad = " & entidad, CByte(0), CByte(1), CByte(0), codUsuario, codEmpresa, Me.cmd)
            Me.myTrans.Commit()
            Return True
        Catch ex As Exception
            Try
                myTrans.Rollback("ModificarReferencia")
            Catch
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
    ''' Soft-deletes one reference by setting ELIMINADO = 1 for the pair codeudor and referencia.
    ''' The row stays in the table and still counts for the MAX used by InsertarReferencia.
    ''' </summary>
    Public Function EliminarReferencia(ByVal codeudor As Long, ByVal referencia As Long, ByVal entidad As String, ByVal codUsuario As Long, ByVal codEmpresa As Long) As Boolean
        ser.Abrir(sqlc)
        Me.myTrans = Me.sqlc.BeginTransaction(IsolationLevel.Serializable, "EliminarReferencia")
        Me.cmd.Connection = Me.sqlc
        Me.cmd.Transaction = Me.myTrans
        Try
            sql = ""
            sql = "UPDATE PRESTAMOCODEUDOREFCOMERCIAL SET ELIMINADO = 1 WHERE CODCODEUDOR = " & codeudor & " AND CODREFERENCIA = " & referencia & " "
            cmd.CommandText = sql
            cmd.ExecuteNonQuery()
            auditoria.InsertarTabla("Referencia - Codeudor", "", "Entidad = " & entidad, CByte(0), CByte(0), CByte(1), codUsuario, codEmpresa, Me.cmd)
            Me.myTrans.Commit()
            Return True
        Catch ex As Exception
            Try
                myTrans.Rollback("EliminarReferencia")
            Catch
                If myTrans.Connection IsNot Nothing Then
                    Return False
                End If
            End Try
            Return False
        Finally
            ser.Cerrar(sqlc)
        End Try
    End Function
#End Region

#Region "DATA SET"
    ''' <summary>
    ''' codigo is compared with CODEMPRESA, so this returns the keys of all non-deleted co-debtors
    ''' of that company. Exceptions are swallowed, and the table is returned empty or partly filled.
    ''' </summary>
    Public Function DsRecorrerCodigo(ByVal codigo As Long) As DataTable
        dtCodigo.Rows.Clear()
        ser.Abrir(sqlc)
        da = New SqlClient.SqlDataAdapter
        sql = ""
        sql = "SELECT CODCODEUDOR FROM PRESTAMOCODEUDOR WHERE ELIMINADO = 0 AND CODEMPRESA = " & _
        CStr(codigo) & ""
        Try
            cmd.Connection = sqlc
            cmd.CommandText = sql
            da = New SqlClient.SqlDataAdapter(cmd)
            da.Fill(dtCodigo)
        Catch ex As Exception
        Finally
            ser.Cerrar(sqlc)
        End Try
        Return dtCodigo
    End Function
    ''' <summary>
    ''' Returns the full record of one co-debtor for display. No ELIMINADO filter is applied, so
    ''' soft-deleted rows are returned too.
    ''' </summary>
    Public Function DsRecorrerDescripcion(ByVal codigo As Long) As DataTable
        dtDescripcion.Rows.Clear()
        ser.Abrir(sqlc)
        sql = ""
        ' LEFT OUTER JOINs keep the co-debtor even when a lookup code is NULL or missing. The code
        ' columns then become 0 through ISNULL, while most NUM and DES columns stay NULL. Dates
        ' use style 103, giving dd/mm/yyyy text.
        sql = " SELECT RTRIM(PC.NUMCODEUDOR) AS NUMCODEUDOR, " & _
              " RTRIM(PC.NOMBRE) AS NOMBRE, RTRIM(PC.APELLIDO) AS APELLIDO, " & _
              " RTRIM(PC.DIRECCION) AS DIRECCION, RTRIM(PC.TELEFONO) AS TELEFONO, " & _
              " CONVERT(VARCHAR(10), PC.FECHANACIMIENTO, 103) AS NACIMIENTO, " & _
              " CONVERT(VARCHAR(10), PC.FECHAINGRESO, 103) AS INGRESO, " & _
              " RTRIM(PC.RUC) AS RUC, " & _
              " RTRIM(PC.TITULOPROFESIONAL) AS TITULO, " & _
              " RTRIM(PC.LUGARTRABAJO) AS LUGARTRABAJO, " & _
              " RTRIM(PC.ANTERIORTRABAJO) AS ANTERIORTRABAJO, " & _
              " RTRIM(PC.DIRLABORAL) AS DIRECCIONLABORAL, RTRIM(PC.TELEFLABORAL) AS TELEFONOLABORAL, " & _
              " RTRIM(PC.OTROSINGRESOS) AS OTROSINGRESOS, " & _
              " RTRIM(PC.OBSERVACION) AS OBSERVACION, " & _
              " PC.LIMITECREDITO, ISNULL(PC.ACTIVO, ' ')AS ACTIVO, " & _
              " ISNULL(CA.CODCARGO, 0) AS CODCARGO, ISNULL(RTRIM(CA.NUMCARGO), '') AS NUMCARGO, " & _
              "ISNULL(RTRIM(CA.DESCARGO), '') AS DESCARGO, " & _
              " ISNULL(D.CODDEPARTAMENTO, 0) AS CODDEPARTAMENTO, RTRIM(D.NUMDEPARTAMENTO) AS NUMDEPARTAMENTO, " & _
              "RTRIM(D.DESDEPARTAMENTO) AS DESDEPARTAMENTO, " & _
              " ISNULL(C.CODCIUDAD, 0) AS CODCIUDAD, RTRIM(C.NUMCIUDAD) AS NUMCIUDAD, RTRIM(C.DESCIUDAD) AS DESCIUDAD, " & _
              " ISNULL(Z.CODZONA, 0) AS CODZONA, RTRIM(Z.NUMZONA) AS NUMZONA, RTRIM(Z.DESZONA) AS DESZONA, " & _
              " ISNULL(N.CODNACIONALIDAD, 0) AS CODNACIONALIDAD, RTRIM(N.NUMNACIONALIDAD) AS NUMNACIONALIDAD, " & _
              "RTRIM(N.DESNACIONALIDAD) AS DESNACIONALIDAD, " & _
              " ISNULL(E.CODCIVIL, 0) AS CODCIVIL, RTRIM(E.NUMCIVIL) AS NUMCIVIL, RTRIM(E.DESCIVIL) AS DESCIVIL, " & _
              " RTRIM(PC.NOMBRECONYUGE) AS NOMBRECONYUGE, RTRIM(PC.NROCIPCONYUGE) AS NROCIPCONYUGE, " & _
              " ISNULL(CONVERT(VARCHAR(10), PC.FECNACCONYUGE, 103), '') AS FECNACCONYUGE, " & _
              " RTRIM(PC.LUGARTRABCONYUGE) AS LUGARTRABCONYUGE, RTRIM(PC.TELEFTRACONYUGE) AS TELEFTRACONYUGE, " & _
              " ISNULL(RTRIM(PC.ANTIGUEDAD), '') AS ANTIGUEDAD, " & _
              " ISNULL(RTRIM(PC.SUELDO), '') AS SUELDO, " & _
              " ISNULL(PC.INFORMCONF, 0) AS INFORMCONF " & _
              " FROM PRESTAMOCODEUDOR PC LEFT OUTER JOIN DEPARTAMENTO D ON PC.CODDEPARTAMENTO = D.CODDEPARTAMENTO " & _
              " LEFT OUTER JOIN CIUDAD C ON PC.CODCIUDAD = C.CODCIUDAD " & _
              " LEFT OUTER JOIN ZONA Z ON PC.CODZONA = Z.CODZONA " & _
              " LEFT OUTER JOIN NACIONALIDAD N ON PC.CODNACIONALIDAD = N.CODNACIONALIDAD " & _
              " LEFT OUTER JOIN ESTADOCIVIL E ON PC.CODCIVIL = E.CODCIVIL " & _
              " LEFT OUTER JOIN CARGO CA ON PC.CODCARGO = CA.CODCARGO " & _
              " WHERE PC.CODCODEUDOR = " & CStr(codigo) & ""
        Try
            cmd.Connection = sqlc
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
    ''' Lists only the non-deleted references of co-debtor codigo. A NULL last-payment date comes
    ''' back as "".
    ''' </summary>
    Public Function DsRecorrerReferencia(ByVal codigo As Long) As DataTable
        dtReferencia.Rows.Clear()
        ser.Abrir(sqlc)
        sql = ""
        sql = " SELECT R.CODREFERENCIA, RTRIM(R.ENTIDAD) AS ENTIDAD, " & _
            " RTRIM(R.MONTO) AS MONTO, RTRIM(R.CUOTA) AS CUOTA, RTRIM(R.SALDO) AS SALDO, " & _
            " ISNULL(CONVERT(VARCHAR(10), R.ULTIMAFECHAPAGO, 103), '') AS ULTIMAFECHA, " & _
            " RTRIM(R.TELEFONO) AS TELEFONO, " & _
            " RTRIM(R.CONTACTO) AS CONTACTO " & _
            " FROM PRESTAMOCODEUDOREFCOMERCIAL R " & _
            " WHERE ELIMINADO = 0 AND CODCODEUDOR = " & CStr(codigo) & ""
        Try
            cmd.Connection = sqlc
            cmd.CommandText = sql
            da = New SqlClient.SqlDataAdapter(cmd)
            da.Fill(dtReferencia)
        Catch ex As Exception
            MsgBox(ex.ToString)
        Finally
            ser.Cerrar(sqlc)
        End Try
        Return dtReferencia
    End Function

    ''' <summary>
    ''' Builds zone choices whose text reads zone / country / department / city. The INNER JOINs
    ''' leave out any zone whose city, department or country row is missing. Errors are swallowed.
    ''' </summary>
    Public Function Zona(ByVal codEmpresa As Long) As DataTable
        dtZona.Rows.Clear()
        ser.Abrir(sqlc)
        sql = ""
        sql = "SELECT (RTRIM(Z.DESZONA)+' / '+RTRIM(P.DESPAIS)+' / '+RTRIM(D.DESDEPARTAMENTO)+' / '+RTRIM(C.DESCIUDAD)) " & _
              "AS DESCRIPCION, Z.CODZONA AS CODIGO FROM ZONA Z " & _
              "INNER JOIN CIUDAD C ON Z.CODCIUDAD = C.CODCIUDAD " & _
              "INNER JOIN DEPARTAMENTO D ON C.CODDEPARTAMENTO = D.CODDEPARTAMENTO  " & _
              "INNER JOIN PAIS P ON D.CODPAIS = P.CODPAIS " & _
              "WHERE Z.CODEMPRESA = " & CStr(codEmpresa) & " ORDER BY Z.DESZONA"
        Try
            cmd.Connection = sqlc
            cmd.CommandText = sql
            da = New SqlClient.SqlDataAdapter(cmd)
            da.Fill(dtZona)
        Catch ex As Exception
        Finally
            ser.Cerrar(sqlc)
        End Try
        Return dtZona
    End Function

    ''' <summary>
    ''' Departments of the company, ordered by name, as DESCRIPCION/CODIGO pairs for a lookup list.
    ''' </summary>
    Public Function Departamento(ByVal codEmpresa As Long) As DataTable
        dtDepartamento.Rows.Clear()
        ser.Abrir(sqlc)
        sql = ""
        sql = "SELECT RTRIM(D.DESDEPARTAMENTO) AS DESCRIPCION, D.CODDEPARTAMENTO AS CODIGO FROM DEPARTAMENTO D " & _
        "WHERE D.CODEMPRESA = " & CStr(codEmpresa) & " ORDER BY D.DESDEPARTAMENTO"
        Try
            cmd.Connection = sqlc
            cmd.CommandText = sql
            da = New SqlClient.SqlDataAdapter(cmd)
            da.Fill(dtDepartamento)
        Catch ex As Exception
        Finally
            ser.Cerrar(sqlc)
        End Try
        Return dtDepartamento
    End Function

    ''' <summary>
    ''' Cities of the company, ordered by name. Like Departamento, there is no parent filter, so
    ''' every city of the company is returned.
    ''' </summary>
    Public Function Ciudad(ByVal codEmpresa As Long) As DataTable
        dtCiudad.Rows.Clear()
        ser.Abrir(sqlc)
        sql = ""
        sql = "SELECT RTRIM(C.DESCIUDAD) AS DESCRIPCION, C.CODCIUDAD AS CODIGO FROM CIUDAD C " & _
              "WHERE C.CODEMPRESA = " & CStr(codEmpresa) & " ORDER BY C.DESCIUDAD"
        Try
            cmd.Connection = sqlc
            cmd.CommandText = sql
            da = New SqlClient.SqlDataAdapter(cmd)
            da.Fill(dtCiudad)
        Catch ex As Exception
        Finally
            ser.Cerrar(sqlc)
        End Try
        Return dtCiudad
    End Function

    ''' <summary>
    ''' Returns the highest numeric NUMCODEUDOR of the company as text. Non-numeric values are
    ''' skipped by ISNUMERIC. For example, "15", "A7" and "102" give "102", and no numeric value
    ''' gives "0". On an exception retorno keeps its default and "0" is returned.
    ''' </summary>
    Public Function UltimoNumero(ByVal codEmpresa As Long) As String
        ser.Abrir(sqlc)
        Dim retorno As Long
        sql = ""
        sql = "SELECT ISNULL(MAX(CAST(NUMCODEUDOR AS NUMERIC(10))), 0) AS ULTIMO FROM PRESTAMOCODEUDOR " & _
            "WHERE ISNUMERIC(NUMCODEUDOR) = 1 AND CODEMPRESA = " & CStr(codEmpresa) & ""
        Try
            cmd.Connection = sqlc
            cmd.CommandText = sql
            dr = cmd.ExecuteReader
            While dr.Read
                retorno = CLng(dr.Item("ULTIMO"))
            End While
        Catch ex As Exception
        Finally
            ' dr is a field, so it may still refer to a reader from an earlier call. Closing it
            ' when it is already closed does no harm.
            If dr IsNot Nothing Then dr.Close()
            ser.Cerrar(sqlc)
        End Try
        Return CStr(retorno)
    End Function
    ''' <summary>
    ''' Reads one non-deleted client from PRESTAMOCLIENTE by CODCLIENTE, with codes defaulting to 0
    ''' and most texts to "" through ISNULL. NOMBRE, APELLIDO, DIRECCION, TELEFONO, NUMCLIENTE,
    ''' DESNACIONALIDAD and ACTIVO are not wrapped and can still be DBNull.
    ''' </summary>
    Public Function VerificaCliente(ByVal codigo As Long) As DataTable
        dtCliente.Rows.Clear()
        ser.Abrir(sqlc)
        sql = ""
        sql = " SELECT RTRIM(CL.NUMCLIENTE) AS NUMCLIENTE, RTRIM(CL.NOMBRE) AS NOMBRE, " & _
        " RTRIM(CL.APELLIDO) AS APELLIDO, RTRIM(CL.DIRECCION) AS DIRECCION, " & _
        " RTRIM(CL.TELEFONO) AS TELEFONO, " & _
        " ISNULL(CL.CODDEPARTAMENTO, 0) AS CODDEPARTAMENTO, ISNULL(RTRIM(D.NUMDEPARTAMENTO),'') AS NUMDEPARTAMENTO, " & _
        " ISNULL(RTRIM(D.DESDEPARTAMENTO),'') AS DESDEPARTAMENTO, " & _
        " ISNULL(CL.CODCIUDAD,0) AS CODCIUDAD, ISNULL(RTRIM(C.NUMCIUDAD),'') AS NUMCIUDAD,ISNULL(RTRIM(C.DESCIUDAD),'') AS DESCIUDAD, " & _
        " ISNULL(CL.CODZONA,0) AS CODZONA, ISNULL(RTRIM(Z.NUMZONA),'') AS NUMZONA, ISNULL(RTRIM(Z.DESZONA),'') AS DESZONA, " & _
        " ISNULL(CONVERT(VARCHAR(10),CL.FECHANACIMIENTO,103),'') AS FECHANACIMIENTO, " & _
        " ISNULL(CL.CODNACIONALIDAD,0) AS CODNACIONALIDAD, ISNULL(RTRIM(N.NUMNACIONALIDAD),'') AS NUMNACIONALIDAD, " & _
        "RTRIM(N.DESNACIONALIDAD) AS DESNACIONALIDAD, " & _
        " ISNULL(CL.CODCIVIL,0) AS CODCIVIL, ISNULL(RTRIM(E.NUMCIVIL),'') AS NUMCIVIL, ISNULL(RTRIM(E.DESCIVIL),'') AS DESCIVIL, " & _
        " ISNULL(RTRIM(CL.LUGARTRABAJO),'') AS LUGARTRABAJO, " & _
        " ISNULL(CL.CODCARGO,0) AS CODCARGO, ISNULL(RTRIM(CA.NUMCARGO),'') AS NUMCARGO, ISNULL(RTRIM(CA.DESCARGO),'') AS DESCARGO, " & _
        " ISNULL(RTRIM(CL.DIRLABORAL),'') AS DIRLABORAL, ISNULL(RTRIM(TELEFLABORAL),'') AS TELEFLABORAL, " & _
        " ISNULL(RTRIM(CL.ANTERIORTRABAJO),'') AS ANTERIORTRABAJO, " & _
        " ISNULL(RTRIM(CL.TITULOPROFESIONAL),'') TITULOPROFESIONAL, " & _
        " ISNULL(RTRIM(CL.OTROSINGRESOS),'') AS OTROSINGRESOS, ISNULL(CONVERT(VARCHAR(10), CL.FECHAINGRESO,103),'') AS FECHAINGRESO, " & _
        " ISNULL(RTRIM(NOMBRECONYUGE),'') AS NOMBRECONYUGE, ISNULL(RTRIM(NROCIPCONYUGE),'') AS NROCIPCONYUGE, " & _
        " ISNULL(CONVERT(VARCHAR(10),FECNACCONYUGE,103), '') AS FECNACCONYUGE, " & _
        " ISNULL(RTRIM(LUGARTRABCONYUGE),'') AS LUGARTRABCONYUGE, ISNULL(RTRIM(TELEFTRACONYUGE),'') AS TELEFTRACONYUGE, " & _
        " ISNULL(RTRIM(CL.OBSERVACION),'') AS  OBSERVACION, ACTIVO " & _
        " FROM PRESTAMOCLIENTE  CL " & _
        " LEFT OUTER JOIN DEPARTAMENTO D ON CL.CODDEPARTAMENTO = D.CODDEPARTAMENTO " & _
        " LEFT OUTER JOIN CIUDAD C ON CL.CODCIUDAD = C.CODCIUDAD " & _
        " LEFT OUTER JOIN ZONA Z ON CL.CODZONA = Z.CODZONA " & _
        " LEFT OUTER JOIN NACIONALIDAD N ON CL.CODNACIONALIDAD = N.CODNACIONALIDAD " & _
        " LEFT OUTER JOIN ESTADOCIVIL E ON CL.CODCIVIL = E.CODCIVIL " & _
        " LEFT OUTER JOIN CARGO CA ON CL.CODCARGO = CA.CODCARGO " & _
        " WHERE CL.ELIMINADO = 0 AND CL.CODCLIENTE =  " & codigo & " "
        ' Errors are shown in a message box, and the table is returned with whatever rows were
        ' filled.
        Try
            cmd.Connection = sqlc
            cmd.CommandText = sql
            da = New SqlClient.SqlDataAdapter(cmd)
            da.Fill(dtCliente)
        Catch ex As Exception
            MsgBox(ex.ToString)
        Finally
            ser.Cerrar(sqlc)
        End Try
        Return dtCliente
    End Function
#End Region

End Class
