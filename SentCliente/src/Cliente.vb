' Stores and reads loan clients and their commercial references in SQL Server, and serves the
' lookup lists and member data a client form needs. Deletions are soft: rows get ELIMINADO = 1
' instead of being removed. Each write method opens sqlc through ser, starts a named ReadCommitted
' transaction, points the shared cmd at it, runs its SQL, hands cmd to auditoria.InsertarTabla and
' commits; on an exception it tries to roll back and returns False. The table readers clear and
' refill a DataTable kept in a field, so the same object is returned again on the next call.
' Because cmd, sqlc, myTrans, sql and those tables are shared instance state, one Cliente must not
' run two of these methods at once.
Imports BD.ABD
Imports Funcion.Funcion
Public Class Cliente
    Private funcion As New Funcion.Funcion
    Private auditoria As New SentAuditoria.Auditoria
    ''' <summary>
    ''' Helper every method goes through to open and close sqlc; each public method pairs one Abrir
    ''' with one Cerrar, the Cerrar placed in a Finally block.
    ''' </summary>
    Private ser As BD.ABD
    ''' <summary>
    ''' Single connection reused by every method; a transaction can only be started on it after
    ''' ser.Abrir has run.
    ''' </summary>
    Private sqlc As SqlClient.SqlConnection
    ''' <summary>
    ''' Shared command; each method sets its Connection and CommandText, and the write methods also
    ''' set its Transaction before executing.
    ''' </summary>
    Private cmd As SqlClient.SqlCommand
    ''' <summary>
    ''' Holds the transaction of the write method currently running; it is replaced at the start of
    ''' each write, so it only means something inside that call.
    ''' </summary>
    Private myTrans As SqlClient.SqlTransaction
    ''' <summary>
    ''' SQL text is built here and then copied into cmd.CommandText; its value is left over from the
    ''' previous call.
    ''' </summary>
    Dim sql As String
    Dim cnn As SqlClient.SqlConnection
    Dim strFecha As String
    ''' <summary>
    ''' These tables are created once and cleared at the start of each reader call, so a caller
    ''' holding an earlier result sees its rows replaced by the next call.
    ''' </summary>
    Dim dtCodigo As DataTable
    Dim dtDescripcion As DataTable
    Dim dtZona As DataTable
    Dim dtDepartamento As DataTable
    Dim dtCiudad As DataTable
    Dim dtSocio As DataTable
    Dim dtReferencia As DataTable
    Dim formato As New System.Globalization.CultureInfo("es-PY", True)
    Dim fecha As Date
    Dim b As Date
    Dim dr As SqlClient.SqlDataReader
    Dim da As SqlClient.SqlDataAdapter
    ''' <summary>
    ''' Unnamed table refilled by DsImporte_Cuota; like the others it is the same object on every
    ''' call.
    ''' </summary>
    Dim dtImporte_cuota As New DataTable
    ''' <summary>
    ''' Creates the helper, command, connection and the named result tables once, so every later
    ''' call reuses them instead of allocating new ones.
    ''' </summary>
    Public Sub New()
        ser = New BD.ABD
        dtCodigo = New DataTable("CODIGO")
        dtDescripcion = New DataTable("DESCRIPCION")
        dtZona = New DataTable("ZONA")
        dtDepartamento = New DataTable("DEPARTAMENTO")
        dtCiudad = New DataTable("CIUDAD")
        dtSocio = New DataTable("SOCIO")
        dtReferencia = New DataTable("REFERENCIA")
        cmd = New SqlClient.SqlCommand()
        sqlc = New SqlClient.SqlConnection()
    End Sub
    ''' <summary>
    ''' Adds a string parameter to the shared cmd, turning Nothing into an empty string so that
    ''' AddWithValue never receives a null reference.
    ''' </summary>
    Private Sub AgregarParametro(ByVal nombre As String, ByVal valor As String)
        If valor Is Nothing Then
            valor = ""
        End If
        cmd.Parameters.AddWithValue(nombre, valor)
    End Sub
    ''' <summary>
    ''' Only the exact text "NULL" becomes DBNull.Value; anything else, including "", goes to
    ''' AgregarParametro and is sent as a string. The write methods use this for lookup codes after
    ''' mapping zero to "NULL".
    ''' </summary>
    Private Sub AgregarParametroNulo(ByVal nombre As String, ByVal valor As String)
        If valor = "NULL" Then
            cmd.Parameters.AddWithValue(nombre, DBNull.Value)
        Else
            AgregarParametro(nombre, valor)
        End If
    End Sub
    ''' <summary>
    ''' Adds a new client and returns True on commit, False on any failure. Code fields arrive as
    ''' strings and are sent as string parameters; dates arrive as text and are applied only when
    ''' non-empty.
    ''' </summary>
    Public Function Insertar(ByVal numCliente As String, ByVal Nombre As String, ByVal Apellido As String, ByVal Direccion As String, ByVal telefono As String, _
    ByVal ruc As String, ByVal codDepartamento As String, ByVal codCiudad As String, ByVal codZona As String, ByVal fechaNac As String, ByVal fechaIngreso As String, ByVal CodNacionalidad As String, ByVal codCivil As String, ByVal lugarTrabajo As String, _
    ByVal codCargo As String, ByVal dirLaboral As String, ByVal telefLaboral As String, ByVal anteriorTrabajo As String, ByVal tituloProfesional As String, ByVal otrosIngresos As String, ByVal nombreConyuge As String, ByVal nroCipConyuge As String, _
    ByVal fecNacConyuge As String, ByVal lugarTrabConyuge As String, ByVal telefTraConyuge As String, ByVal observacion As String, ByVal limiteCredito As String, ByVal codPlanCuenta As String, ByVal BENEFICIARIO As String, ByVal APORTE As String, ByVal CUOTASOCIAL As String, _
    ByVal LUGARNACIMIENTO As String, ByVal FECHAINGCAJA As String, ByVal NUMCEDULA As String, ByVal activo As String, ByVal codUsuario As Long, ByVal codEmpresa As Long, ByVal _informconf As Boolean, ByVal _antiguedad As String, ByVal _sueldo As String, ByVal Barrio As String) As Boolean

        ' Val reads leading digits and yields 0 for "", Nothing or non-numeric text, so "" or
        ' "abc" becomes "NULL" and then DBNull, while "5" stays "5". Example: codZona "0" stores
        ' NULL, codZona "12" stores 12.
        If Val(codDepartamento) = 0 Then
            codDepartamento = "NULL"
        End If
        If Val(codCiudad) = 0 Then
            codCiudad = "NULL"
        End If
        If Val(codZona) = 0 Then
            codZona = "NULL"
        End If
        If Val(CodNacionalidad) = 0 Then
            CodNacionalidad = "NULL"
        End If
        If Val(codCivil) = 0 Then
            codCivil = "NULL"
        End If
        If Val(codCargo) = 0 Then
            codCargo = "NULL"
        End If
        If Val(APORTE) = 0 Then
            APORTE = "NULL"
        End If
        If Val(CUOTASOCIAL) = 0 Then
            CUOTASOCIAL = "NULL"
        End If
        If Val(codPlanCuenta) = 0 Then
            codPlanCuenta = "NULL"
        End If

        ' INFORMCONF is concatenated into the SQL as a literal, so the Boolean is reduced to the
        ' text "0" or "1" here.
        Dim _strInformconf As String = "0"
        If _informconf Then
            _strInformconf = "1"
        Else
            _strInformconf = "0"
        End If

        ' BeginTransaction needs an open connection, so ser.Abrir must run first; the transaction
        ' name is reused in Rollback below.
        ser.Abrir(sqlc)
        myTrans = sqlc.BeginTransaction(IsolationLevel.ReadCommitted, "InsertarCliente")
        cmd.Connection = sqlc
        ' Every command run on a connection with a pending transaction must be enlisted in it,
        ' including the audit call that reuses cmd.
        cmd.Transaction = myTrans

        Try
            sql = ""
            ' One batch computes the next CODCLIENTE as MAX + 1 (empty table gives 1, a maximum of
            ' 41 gives 42) and inserts with all four date columns NULL and both totals zero.
            ' codUsuario and codEmpresa are Long, so they are concatenated as plain numbers.
            sql = "DECLARE @CODIGO AS NUMERIC(18) SET @CODIGO = (SELECT ISNULL(MAX(CODCLIENTE), 0) + 1 FROM PRESTAMOCLIENTE) INSERT INTO PRESTAMOCLIENTE(CODCLIENTE, NUMCLIENTE, " & _
            "NOMBRE, APELLIDO, RUC, DIRECCION, TELEFONO, CODDEPARTAMENTO, CODCIUDAD, CODZONA, FECHANACIMIENTO, CODNACIONALIDAD, CODCIVIL, LUGARTRABAJO, " & _
            "CODCARGO,DIRLABORAL,TELEFLABORAL,ANTERIORTRABAJO, TITULOPROFESIONAL, OTROSINGRESOS, FECHAINGRESO, NOMBRECONYUGE, NROCIPCONYUGE, FECNACCONYUGE, " & _
            "LUGARTRABCONYUGE,TELEFTRACONYUGE, OBSERVACION, LIMITECREDITO, CODPLANCUENTA, BENEFICIARIO, APORTE, CUOTASOCIAL, LUGARNACIMIENTO, FECHAINGCAJA, NUMCEDULA, " & _
            "ACTIVO,CODUSUARIO, CODEMPRESA, FECGRA, ELIMINADO, INFORMCONF, ANTIGUEDAD, SUELDO, " & _
            "BARRIO,TOTALAPORTE,TOTALCUOTASOCIAL) " & _
            "VALUES(@CODIGO, @NUMCLIENTE, @NOMBRE, @APELLIDO, @RUC, @DIRECCION, @TELEFONO, @CODDEPARTAMENTO, @CODCIUDAD, @CODZONA," & _
            " NULL, @CODNACIONALIDAD, @CODCIVIL, @LUGARTRABAJO, @CODCARGO, @DIRLABORAL, @TELEFLABORAL, @ANTERIORTRABAJO, @TITULOPROFESIONAL, @OTROSINGRESOS," & _
            " NULL, @NOMBRECONYUGE, @NROCIPCONYUGE,  NULL, @LUGARTRABCONYUGE, @TELEFTRACONYUGE, @OBSERVACION, @LIMITECREDITO, @CODPLANCUENTA," & _
            " @BENEFICIARIO, @APORTE, @CUOTASOCIAL, @LUGARNACIMIENTO, NULL, @NUMCEDULA,  @ACTIVO, " & codUsuario & ", " & codEmpresa & ", GETDATE(), 0, " & _strInformconf & ", @ANTIGUEDAD, @SUELDO, @BARRIO,0,0) " & vbNewLine

            ' Each non-empty date is applied as a follow-up UPDATE in the same batch, keyed by
            ' @CODIGO, so an empty date string leaves the column NULL instead of being converted.
            ' The text must be in a form SQL Server's date settings accept, or the whole batch
            ' fails and is rolled back.
            If fechaIngreso <> "" Then
                sql += "UPDATE PRESTAMOCLIENTE SET FECHAINGRESO = @FECHAINGRESO WHERE CODCLIENTE = @CODIGO " & vbNewLine
            End If
            If fechaNac <> "" Then
                sql += "UPDATE PRESTAMOCLIENTE SET FECHANACIMIENTO = @FECHANACIMIENTO WHERE CODCLIENTE = @CODIGO " & vbNewLine
            End If
            If fecNacConyuge <> "" Then
                ' No line break is appended here, but the trailing space keeps this UPDATE
                ' separate from the next one in the batch.
                sql += "UPDATE PRESTAMOCLIENTE SET FECNACCONYUGE = @FECNACCONYUGE WHERE CODCLIENTE = @CODIGO "
            End If
            If FECHAINGCAJA <> "" Then
                sql += "UPDATE PRESTAMOCLIENTE SET FECHAINGCAJA = @FECHAINGCAJA WHERE CODCLIENTE = @CODIGO "
            End If

            ' Parameters are cleared before adding the new ones, so nothing left from a previous
            ' call is sent.
            cmd.Parameters.Clear()
            AgregarParametro("@NUMCLIENTE", numCliente)
            AgregarParametro("@NOMBRE", Nombre)
            AgregarParametro("@APELLIDO", Apellido)
            AgregarParametro("@RUC", ruc)
            AgregarParametro("@DIRECCION", Direccion)
            AgregarParametro("@TELEFONO", telefono)
            AgregarParametroNulo("@CODDEPARTAMENTO", codDepartamento)
            AgregarParametroNulo("@CODCIUDAD", codCiudad)
            AgregarParametroNulo("@CODZONA", codZona)
            AgregarParametroNulo("@CODNACIONALIDAD", CodNacionalidad)
            AgregarParametroNulo("@CODCIVIL", codCivil)
            AgregarParametro("@LUGARTRABAJO", lugarTrabajo)
            AgregarParametroNulo("@CODCARGO", codCargo)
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
            AgregarParametro("@LIMITECREDITO", limiteCredito)
            AgregarParametroNulo("@CODPLANCUENTA", codPlanCuenta)
            AgregarParametro("@BENEFICIARIO", BENEFICIARIO)
            AgregarParametroNulo("@APORTE", APORTE)
            AgregarParametroNulo("@CUOTASOCIAL", CUOTASOCIAL)
            AgregarParametro("@LUGARNACIMIENTO", LUGARNACIMIENTO)
            AgregarParametro("@NUMCEDULA", NUMCEDULA)
            AgregarParametro("@ACTIVO", activo)
            AgregarParametro("@ANTIGUEDAD", _antiguedad)
            AgregarParametro("@SUELDO", _sueldo)
            AgregarParametro("@BARRIO", Barrio)
            ' All four date parameters are always added; when the matching UPDATE was not appended
            ' they are simply unused by the batch.
            AgregarParametro("@FECHAINGRESO", fechaIngreso)
            AgregarParametro("@FECHANACIMIENTO", fechaNac)
            AgregarParametro("@FECNACCONYUGE", fecNacConyuge)
            AgregarParametro("@FECHAINGCAJA", FECHAINGCAJA)

            cmd.CommandText = sql
            ' The INSERT and every date UPDATE run as one round trip; a failure in any of them
            ' lands in the Catch and rolls all of them back.
            cmd.ExecuteNonQuery()
            cmd.Parameters.Clear()

            ' Parameters were cleared first so the audit call starts from an empty collection; cmd
            ' still carries the transaction. Insertar passes 1, 0, 0 in these three slots,
            ' Modificar 0, 1, 0 and Eliminar 0, 0, 1.
            auditoria.InsertarTabla("Préstamo - Cliente", "Código = " & numCliente, Apellido & " " & Nombre, 1, 0, 0, codUsuario, codEmpresa, cmd)
            ' Commit happens only after the audit call returns, so the client row and its audit
            ' entry are kept or discarded together.
            myTrans.Commit()
            Return True
        Catch ex As Exception
            ' If Rollback itself throws while the transaction still reports a connection, the
            ' method returns False without showing the message; otherwise it falls through to
            ' MsgBox and returns False.
            Try
                myTrans.Rollback("InsertarCliente")
            Catch ex1 As Exception
                If myTrans.Connection IsNot Nothing Then
                    Return False
                End If
            End Try
            MsgBox(ex.ToString)
            Return False
        Finally
            ' Runs on every path, including the early Return inside the Catch, so the connection
            ' is always handed back to ser.Cerrar.
            cmd.Parameters.Clear()
            ser.Cerrar(sqlc)
        End Try
    End Function
    ''' <summary>
    ''' Rewrites every editable column of client codigo; CODCLIENTE, ELIMINADO and the totals are
    ''' not touched. It uses the same "NULL" mapping, parameters and rollback handling as Insertar.
    ''' </summary>
    Public Function Modificar(ByVal codigo As Long, ByVal numCliente As String, ByVal Nombre As String, ByVal Apellido As String, ByVal Direccion As String, ByVal telefono As String, _
    ByVal ruc As String, ByVal codDepartamento As String, ByVal codCiudad As String, ByVal codZona As String, ByVal fechaNac As String, ByVal fechaIngreso As String, ByVal CodNacionalidad As String, ByVal codCivil As String, ByVal lugarTrabajo As String, _
    ByVal codCargo As String, ByVal dirLaboral As String, ByVal telefLaboral As String, ByVal anteriorTrabajo As String, ByVal tituloProfesional As String, ByVal otrosIngresos As String, ByVal nombreConyuge As String, ByVal nroCipConyuge As String, _
    ByVal fecNacConyuge As String, ByVal lugarTrabConyuge As String, ByVal telefTraConyuge As String, ByVal observacion As String, ByVal limiteCredito As String, ByVal codPlanCuenta As String, ByVal BENEFICIARIO As String, ByVal APORTE As String, ByVal CUOTASOCIAL As String, _
    ByVal LUGARNACIMIENTO As String, ByVal FECHAINGCAJA As String, ByVal NUMCEDULA As String, ByVal activo As String, ByVal codUsuario As Long, ByVal codEmpresa As Long, ByVal _informconf As Boolean, ByVal _antiguedad As String, ByVal _sueldo As String, ByVal Barrio As String) As Boolean

        ' Same rule as Insertar: a zero or non-numeric code is stored as NULL.
        If Val(codDepartamento) = 0 Then
            codDepartamento = "NULL"
        End If
        If Val(codCiudad) = 0 Then
            codCiudad = "NULL"
        End If
        If Val(codZona) = 0 Then
            codZona = "NULL"
        End If
        If Val(CodNacionalidad) = 0 Then
            CodNacionalidad = "NULL"
        End If
        If Val(codCivil) = 0 Then
            codCivil = "NULL"
        End If
        If Val(codCargo) = 0 Then
            codCargo = "NULL"
        End If
        If Val(APORTE) = 0 Then
            APORTE = "NULL"
        End If
        If Val(CUOTASOCIAL) = 0 Then
            CUOTASOCIAL = "NULL"
        End If
        If Val(codPlanCuenta) = 0 Then
            codPlanCuenta = "NULL"
        End If

        Dim _strInformconf As String = "0"
        If _informconf Then
            _strInformconf = "1"
        Else
            _strInformconf = "0"
        End If

        ser.Abrir(sqlc)
        myTrans = sqlc.BeginTransaction(IsolationLevel.ReadCommitted, "ModificarCliente")
        cmd.Connection = sqlc
        cmd.Transaction = myTrans

        Try
            sql = ""
            sql = ""

            ' The four date columns are first set to NULL and then restored only for non-empty
            ' inputs, so sending "" for a date clears the value already stored. The WHERE key is
            ' concatenated from the Long codigo.
            sql = "UPDATE PRESTAMOCLIENTE SET NOMBRE = @NOMBRE, APELLIDO = @APELLIDO, RUC = @RUC, DIRECCION = @DIRECCION, " & _
            "TELEFONO = @TELEFONO, CODDEPARTAMENTO = @CODDEPARTAMENTO, CODCIUDAD = @CODCIUDAD, CODZONA = @CODZONA, FECHANACIMIENTO = NULL, " & _
            "CODNACIONALIDAD = @CODNACIONALIDAD, CODCIVIL = @CODCIVIL, LUGARTRABAJO = @LUGARTRABAJO, CODCARGO = @CODCARGO, " & _
            "DIRLABORAL = @DIRLABORAL, TELEFLABORAL = @TELEFLABORAL, ANTERIORTRABAJO = @ANTERIORTRABAJO, TITULOPROFESIONAL = @TITULOPROFESIONAL, OTROSINGRESOS = @OTROSINGRESOS, " & _
            "FECHAINGRESO = NULL, NOMBRECONYUGE = @NOMBRECONYUGE, NROCIPCONYUGE = @NROCIPCONYUGE, FECNACCONYUGE = NULL, LUGARTRABCONYUGE = @LUGARTRABCONYUGE, " & _
            "TELEFTRACONYUGE = @TELEFTRACONYUGE, OBSERVACION = @OBSERVACION, LIMITECREDITO = @LIMITECREDITO, CODPLANCUENTA = @CODPLANCUENTA, BENEFICIARIO = @BENEFICIARIO, " & _
            " APORTE = @APORTE,  CUOTASOCIAL = @CUOTASOCIAL, LUGARNACIMIENTO = @LUGARNACIMIENTO, FECHAINGCAJA = NULL , NUMCEDULA = @NUMCEDULA, ACTIVO = @ACTIVO, " & _
            "CODUSUARIO = " & codUsuario & ", CODEMPRESA = " & codEmpresa & ", FECGRA = GETDATE(), INFORMCONF = " & _strInformconf & ", ANTIGUEDAD = @ANTIGUEDAD, " & _
            "SUELDO = @SUELDO, BARRIO = @BARRIO" & _
            " WHERE CODCLIENTE = " & codigo & " " & vbNewLine

            ' Date updates are keyed by the concatenated codigo rather than @CODIGO, because this
            ' batch declares no variable.
            If fechaIngreso <> "" Then
                sql += "UPDATE PRESTAMOCLIENTE SET FECHAINGRESO = @FECHAINGRESO WHERE CODCLIENTE =  " & codigo & "" & vbNewLine
            End If
            If fechaNac <> "" Then
                sql += "UPDATE PRESTAMOCLIENTE SET FECHANACIMIENTO = @FECHANACIMIENTO WHERE CODCLIENTE = " & codigo & " " & vbNewLine
            End If
            If fecNacConyuge <> "" Then
                sql += "UPDATE PRESTAMOCLIENTE SET FECNACCONYUGE = @FECNACCONYUGE WHERE CODCLIENTE = " & codigo & " "
            End If
            If FECHAINGCAJA <> "" Then
                sql += "UPDATE PRESTAMOCLIENTE SET FECHAINGCAJA = @FECHAINGCAJA WHERE CODCLIENTE = " & codigo & " "
            End If

            cmd.Parameters.Clear()
            AgregarParametro("@NOMBRE", Nombre)
            AgregarParametro("@APELLIDO", Apellido)
            AgregarParametro("@RUC", ruc)
            AgregarParametro("@DIRECCION", Direccion)
            AgregarParametro("@TELEFONO", telefono)
            AgregarParametroNulo("@CODDEPARTAMENTO", codDepartamento)
            AgregarParametroNulo("@CODCIUDAD", codCiudad)
            AgregarParametroNulo("@CODZONA", codZona)
            AgregarParametroNulo("@CODNACIONALIDAD", CodNacionalidad)
            AgregarParametroNulo("@CODCIVIL", codCivil)
            AgregarParametro("@LUGARTRABAJO", lugarTrabajo)
            AgregarParametroNulo("@CODCARGO", codCargo)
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
            AgregarParametro("@LIMITECREDITO", limiteCredito)
            AgregarParametroNulo("@CODPLANCUENTA", codPlanCuenta)
            AgregarParametro("@BENEFICIARIO", BENEFICIARIO)
            AgregarParametroNulo("@APORTE", APORTE)
            AgregarParametroNulo("@CUOTASOCIAL", CUOTASOCIAL)
            AgregarParametro("@LUGARNACIMIENTO", LUGARNACIMIENTO)
            AgregarParametro("@NUMCEDULA", NUMCEDULA)
            AgregarParametro("@ACTIVO", activo)
            AgregarParametro("@ANTIGUEDAD", _antiguedad)
            AgregarParametro("@SUELDO", _sueldo)
            AgregarParametro("@BARRIO", Barrio)
            AgregarParametro("@FECHAINGRESO", fechaIngreso)
            AgregarParametro("@FECHANACIMIENTO", fechaNac)
            AgregarParametro("@FECNACCONYUGE", fecNacConyuge)
            AgregarParametro("@FECHAINGCAJA", FECHAINGCAJA)

            cmd.CommandText = sql
            cmd.ExecuteNonQuery()
            cmd.Parameters.Clear()

            ' Audit flags 0, 1, 0 mark this as a modification.
            auditoria.InsertarTabla("Préstamo - Clients", "Código = " & numCliente, Apellido & " " & Nombre, 0, 1, 0, codUsuario, codEmpresa, cmd)
            myTrans.Commit()
            Return True
        Catch ex As Exception
            Try
                myTrans.Rollback("ModificarCliente")
            Catch ex1 As Exception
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
    ''' Soft-deletes the client: its references are marked deleted first, then the client row is
    ''' marked deleted, stamped with FECELI and set inactive, all in one transaction with the audit
    ''' entry.
    ''' </summary>
    Public Function Eliminar(ByVal codigo As Long, ByVal numCliente As String, ByVal Nombre As String, ByVal apellido As String, ByVal codUsuario As Long, ByVal codEmpresa As Long) As Boolean
        ser.Abrir(sqlc)
        myTrans = sqlc.BeginTransaction(IsolationLevel.ReadCommitted, "EliminarCliente")
        cmd.Connection = sqlc
        cmd.Transaction = myTrans

        Try
            sql = ""
            sql = ""
            ' Marks all references of the client deleted in the same transaction, so a failure in
            ' the client update below also undoes this.
            sql = "UPDATE PRESTAMOCLIENTEREFCOMERCIAL SET ELIMINADO = 1 WHERE CODCLIENTE = " & codigo & " "
            cmd.CommandText = sql
            cmd.ExecuteNonQuery()

            sql = ""
            ' The row is kept; readers that filter on ELIMINADO = 0 stop returning it.
            sql = "UPDATE PRESTAMOCLIENTE SET ELIMINADO = 1, FECELI = GETDATE(), ACTIVO = 0 WHERE CODCLIENTE = " & codigo & " "
            cmd.CommandText = sql
            cmd.ExecuteNonQuery()

            auditoria.InsertarTabla("Préstamo - Clients", "Código = " & numCliente, apellido & " " & Nombre, 0, 0, 1, codUsuario, codEmpresa, cmd)
            myTrans.Commit()
            Return True
        Catch ex As Exception
            ' Unlike the other write methods, the error is shown before the rollback is attempted.
            MsgBox(ex.ToString)
            Try
                myTrans.Rollback("EliminarCliente")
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
    ''' Adds a commercial reference to client cliente and returns True on commit. CODREFERENCIA
    ''' numbering is per client.
    ''' </summary>
    Public Function InsertarReferencia(ByVal cliente As Long, ByVal entidad As String, ByVal monto As String, ByVal cuota As String, ByVal saldo As String, ByVal ultimoPago As String, ByVal telefono As String, _
    ByVal contacto As String, ByVal codUsuario As Long, ByVal codEmpresa As Long) As Boolean

        ser.Abrir(sqlc)
        myTrans = sqlc.BeginTransaction(IsolationLevel.ReadCommitted, "InsertarReferencia")
        cmd.Connection = sqlc
        cmd.Transaction = myTrans

        Try
            sql = ""
            ' MAX + 1 is taken only over this client's references, deleted ones included, so a
            ' client with references 1 and 2 gets 3 and a client with none gets 1.
            sql = "DECLARE @CODIGO AS NUMERIC(18) SET @CODIGO = (SELECT ISNULL(MAX(CODREFERENCIA), 0) + 1 FROM PRESTAMOCLIENTEREFCOMERCIAL WHERE CODCLIENTE = " & cliente & ")" & _
            " INSERT INTO PRESTAMOCLIENTEREFCOMERCIAL(CODCLIENTE, CODREFERENCIA, ENTIDAD, MONTO, CUOTA, SALDO, ULTIMAFECHAPAGO, TELEFONO, CONTACTO, ELIMINADO) VALUES(" & cliente & ", @CODIGO, @ENTIDAD, @MONTO, @CUOTA, @SALDO, NULL, @TELEFONO, @CONTACTO, 0) " & vbNewLine

            ' The payment date is applied only when given, through an UPDATE that reuses the
            ' @CODIGO value computed earlier in the same batch.
            If ultimoPago <> "" Then
                sql += "UPDATE PRESTAMOCLIENTEREFCOMERCIAL SET ULTIMAFECHAPAGO = @ULTIMAFECHAPAGO WHERE CODCLIENTE = " & cliente & " AND CODREFERENCIA = @CODIGO " & vbNewLine
            End If

            cmd.Parameters.Clear()
            AgregarParametro("@ENTIDAD", entidad)
            AgregarParametro("@MONTO", monto)
            AgregarParametro("@CUOTA", cuota)
            AgregarParametro("@SALDO", saldo)
            AgregarParametro("@TELEFONO", telefono)
            AgregarParametro("@CONTACTO", contacto)
            ' Always added; unused by the batch when ultimoPago is empty.
            AgregarParametro("@ULTIMAFECHAPAGO", ultimoPago)

            cmd.CommandText = sql
            cmd.ExecuteNonQuery()
            cmd.Parameters.Clear()

            auditoria.InsertarTabla("Referencia - Clientes", "", "Entidad = " & entidad, 1, 0, 0, codUsuario, codEmpresa, cmd)
            myTrans.Commit()
            Return True
        Catch ex As Exception
            Try
                myTrans.Rollback("InsertarReferencia")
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
    ''' <summary>
    ''' Rewrites one reference identified by client and reference code. It sets ULTIMAFECHAPAGO to
    ''' NULL and restores it only when ultimoPago is non-empty, so "" clears a stored date.
    ''' </summary>
    Public Function ModificarReferencia(ByVal cliente As Long, ByVal codReferencia As Long, ByVal entidad As String, ByVal monto As String, ByVal cuota As String, ByVal saldo As String, ByVal ultimoPago As String, ByVal telefono As String, _
    ByVal contacto As String, ByVal codUsuario As Long, ByVal codEmpresa As Long) As Boolean

        ser.Abrir(sqlc)
        myTrans = sqlc.BeginTransaction(IsolationLevel.ReadCommitted, "ModificarReferencia")
        cmd.Connection = sqlc
        cmd.Transaction = myTrans

        Try
            sql = ""
            ' Both keys are Long values concatenated into the WHERE clause; only the text fields
            ' travel as parameters.
            sql = "UPDATE PRESTAMOCLIENTEREFCOMERCIAL SET ENTIDAD = @ENTIDAD, MONTO = @MONTO, CUOTA = @CUOTA, SALDO = @SALDO, ULTIMAFECHAPAGO = NULL, TELEFONO = @TELEFONO, " & _
            "CONTACTO = @CONTACTO WHERE CODCLIENTE = " & cliente & " AND CODREFERENCIA = " & codReferencia & " " & vbNewLine

            If ultimoPago <> "" Then
                sql += "UPDATE PRESTAMOCLIENTEREFCOMERCIAL SET ULTIMAFECHAPAGO = @ULTIMAFECHAPAGO WHERE CODCLIENTE = " & cliente & " AND CODREFERENCIA = " & codReferencia & " " & vbNewLine
            End If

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

            auditoria.InsertarTabla("Referencia - Clientes", "", "Entidad = " & entidad, 0, 1, 0, codUsuario, codEmpresa, cmd)
            myTrans.Commit()
            Return True
        Catch ex As Exception
            Try
                myTrans.Rollback("ModificarReferencia")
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
    ''' <summary>
    ''' Soft-deletes one reference and audits it with flags 0, 0, 1.
    ''' </summary>
    Public Function EliminarReferencia(ByVal cliente As Long, ByVal referencia As Long, ByVal entidad As String, ByVal codUsuario As Long, ByVal codEmpresa As Long) As Boolean
        ser.Abrir(sqlc)
        myTrans = sqlc.BeginTransaction(IsolationLevel.ReadCommitted, "EliminarReferencia")
        cmd.Connection = sqlc
        cmd.Transaction = myTrans

        Try
            sql = ""
            sql = "UPDATE PRESTAMOCLIENTEREFCOMERCIAL SET ELIMINADO = 1 WHERE CODCLIENTE = " & cliente & " AND CODREFERENCIA = " & referencia & " "
            cmd.CommandText = sql
            cmd.ExecuteNonQuery()

            auditoria.InsertarTabla("Referencia - Clientes", "", "Entidad = " & entidad, 0, 0, 1, codUsuario, codEmpresa, cmd)
            myTrans.Commit()
            Return True
        Catch ex As Exception
            Try
                myTrans.Rollback("EliminarReferencia")
            Catch ex1 As Exception
                If myTrans.Connection IsNot Nothing Then
                    Return False
                End If
            End Try
            ' Errors are not shown here; the caller only sees False.
            Return False
        Finally
            ser.Cerrar(sqlc)
        End Try
    End Function
    ''' <summary>
    ''' Returns the CODCLIENTE values of the non-deleted clients; the argument is compared with
    ''' CODEMPRESA, so it selects one company's clients.
    ''' </summary>
    Public Function DsRecorrerCodigo(ByVal codigo As Long) As DataTable
        dtCodigo.Rows.Clear()
        ser.Abrir(sqlc)
        da = New SqlClient.SqlDataAdapter
        sql = ""
        ' ISNULL treats a NULL ELIMINADO as not deleted.
        sql = "SELECT CODCLIENTE FROM PRESTAMOCLIENTE WHERE ISNULL(ELIMINADO, 0) = 0 AND CODEMPRESA = " & codigo & ""
        Try
            cmd.Connection = sqlc
            cmd.CommandText = sql
            da = New SqlClient.SqlDataAdapter(cmd)
            ' Errors are swallowed, so a failure returns the table empty or partly filled with no
            ' message.
            da.Fill(dtCodigo)
        Catch ex As Exception
        Finally
            ser.Cerrar(sqlc)
        End Try
        Return dtCodigo
    End Function
    ''' <summary>
    ''' Loads one client by CODCLIENTE with its lookup codes and descriptions, for filling the edit
    ''' form.
    ''' </summary>
    Public Function DsRecorrerDescripcion(ByVal codigo As Long) As DataTable
        dtDescripcion.Rows.Clear()
        ser.Abrir(sqlc)
        sql = ""
        ' LEFT JOINs keep the client when a lookup row is missing; the codes then come back as 0
        ' and most texts as ''. Style 103 turns dates into day/month/year text, and NULL dates
        ' become ''. TOTALAPORTE and TOTALCUOTASOCIAL default to 0.
        sql = " SELECT RTRIM(PC.NUMCLIENTE) AS NUMCLIENTE, " & _
        " RTRIM(PC.NOMBRE) AS NOMBRE, RTRIM(PC.APELLIDO) AS APELLIDO, " & _
        " RTRIM(PC.DIRECCION) AS DIRECCION, RTRIM(PC.TELEFONO) AS TELEFONO, " & _
        " ISNULL(CONVERT(VARCHAR(10), PC.FECHANACIMIENTO, 103), '') AS NACIMIENTO, " & _
        " ISNULL(CONVERT(VARCHAR(10), PC.FECHAINGRESO, 103), '') AS INGRESO, " & _
        " ISNULL(RTRIM(PC.RUC), '') AS RUC, " & _
        " ISNULL(RTRIM(PC.TITULOPROFESIONAL), '') AS TITULO, " & _
        " ISNULL(RTRIM(PC.LUGARTRABAJO), '') AS LUGARTRABAJO, " & _
        " ISNULL(RTRIM(PC.ANTERIORTRABAJO), '') AS ANTERIORTRABAJO, " & _
        " ISNULL(RTRIM(PC.DIRLABORAL), '') AS DIRECCIONLABORAL, ISNULL(RTRIM(PC.TELEFLABORAL), '') AS TELEFONOLABORAL, " & _
        " ISNULL(RTRIM(PC.OTROSINGRESOS), '') AS OTROSINGRESOS, " & _
        " ISNULL(RTRIM(PC.OBSERVACION), '') AS OBSERVACION, " & _
        " ISNULL(RTRIM(PC.BENEFICIARIO), '') AS BENEFICIARIO, " & _
        " ISNULL(RTRIM(PC.LUGARNACIMIENTO), '') AS LUGARNACIMIENTO, " & _
        " ISNULL(RTRIM(PC.APORTE), '') AS APORTE, " & _
        " ISNULL(RTRIM(PC.CUOTASOCIAL), '') AS CUOTASOCIAL, " & _
        " ISNULL(CONVERT(VARCHAR(10), PC.FECHAINGCAJA, 103), '') AS FECHAINGCAJA, " & _
        " ISNULL(RTRIM(PC.NUMCEDULA), '') AS NUMCEDULA, " & _
        " PC.LIMITECREDITO, PC.ACTIVO, " & _
        " ISNULL(CA.CODCARGO, 0) AS CODCARGO, ISNULL(RTRIM(CA.NUMCARGO), '') AS NUMCARGO, ISNULL(RTRIM(CA.DESCARGO), '') AS DESCARGO, " & _
        " ISNULL(D.CODDEPARTAMENTO, 0) AS CODDEPARTAMENTO, RTRIM(D.NUMDEPARTAMENTO) AS NUMDEPARTAMENTO, RTRIM(D.DESDEPARTAMENTO) AS DESDEPARTAMENTO, " & _
        " ISNULL(C.CODCIUDAD, 0) AS CODCIUDAD, RTRIM(C.NUMCIUDAD) AS NUMCIUDAD, RTRIM(ISNULL(C.DESCIUDAD, '')) AS DESCIUDAD, " & _
        " ISNULL(Z.CODZONA, 0) AS CODZONA, RTRIM(Z.NUMZONA) AS NUMZONA, RTRIM(Z.DESZONA) AS DESZONA, " & _
        " ISNULL(N.CODNACIONALIDAD, 0) AS CODNACIONALIDAD, RTRIM(N.NUMNACIONALIDAD) AS NUMNACIONALIDAD, RTRIM(N.DESNACIONALIDAD) AS DESNACIONALIDAD, " & _
        " ISNULL(E.CODCIVIL, 0) AS CODCIVIL, RTRIM(E.NUMCIVIL) AS NUMCIVIL, RTRIM(E.DESCIVIL) AS DESCIVIL, " & _
        " RTRIM(PC.NOMBRECONYUGE) AS NOMBRECONYUGE, RTRIM(PC.NROCIPCONYUGE) AS NROCIPCONYUGE, " & _
        " ISNULL(CONVERT(VARCHAR(10), PC.FECNACCONYUGE, 103), '') AS FECNACCONYUGE, " & _
        " RTRIM(PC.LUGARTRABCONYUGE) AS LUGARTRABCONYUGE, RTRIM(PC.TELEFTRACONYUGE) AS TELEFTRACONYUGE, " & _
        " ISNULL(P.CODPLANCUENTA, 0) AS CUENTA, " & _
        " ISNULL(RTRIM(P.NUMPLANCUENTA), '') AS NUMPLANCUENTA, " & _
        " ISNULL(RTRIM(P.DESPLANCUENTA), '') AS DESPLANCUENTA, " & _
        " ISNULL(RTRIM(PC.ANTIGUEDAD), '') AS ANTIGUEDAD, " & _
        " ISNULL(RTRIM(PC.SUELDO), '') AS SUELDO, ISNULL(PC.BARRIO, '') AS BARRIO, " & _
        " ISNULL(PC.INFORMCONF, 0) AS INFORMCONF , ISNULL(TOTALCUOTASOCIAL, 0) AS TOTALCUOTASOCIAL, ISNULL(TOTALAPORTE, 0) AS TOTALAPORTE  " & _
        " FROM PRESTAMOCLIENTE PC LEFT OUTER JOIN DEPARTAMENTO D ON PC.CODDEPARTAMENTO = D.CODDEPARTAMENTO " & _
        " LEFT OUTER JOIN CIUDAD C ON PC.LUGARNACIMIENTO = C.CODCIUDAD " & _
        " LEFT OUTER JOIN ZONA Z ON PC.CODZONA = Z.CODZONA " & _
        " LEFT OUTER JOIN NACIONALIDAD N ON PC.CODNACIONALIDAD = N.CODNACIONALIDAD " & _
        " LEFT OUTER JOIN ESTADOCIVIL E ON PC.CODCIVIL = E.CODCIVIL " & _
        " LEFT OUTER JOIN PLANCUENTAS P ON PC.CODPLANCUENTA = P.CODPLANCUENTA " & _
        " LEFT OUTER JOIN CARGO CA ON PC.CODCARGO = CA.CODCARGO " & _
        " WHERE PC.CODCLIENTE = " & codigo & ""
        ' On error the message is shown and whatever was loaded is still returned.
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
    ''' Returns the non-deleted commercial references of one client, with the payment date as
    ''' day/month/year text or '' when NULL.
    ''' </summary>
    Public Function DsRecorrerReferencia(ByVal codigo As Long) As DataTable
        dtReferencia.Rows.Clear()
        ser.Abrir(sqlc)
        sql = ""
        ' Rows marked deleted by EliminarReferencia or Eliminar are filtered out here.
        sql = " SELECT R.CODREFERENCIA, RTRIM(R.ENTIDAD) AS ENTIDAD, " & _
        " RTRIM(R.MONTO) AS MONTO, RTRIM(R.CUOTA) AS CUOTA, RTRIM(R.SALDO) AS SALDO, " & _
        " ISNULL(CONVERT(VARCHAR(10), R.ULTIMAFECHAPAGO, 103), '') AS ULTIMAFECHA, " & _
        " RTRIM(R.TELEFONO) AS TELEFONO, " & _
        " RTRIM(R.CONTACTO) AS CONTACTO " & _
        " FROM PRESTAMOCLIENTEREFCOMERCIAL R " & _
        " WHERE ELIMINADO = 0 AND CODCLIENTE = " & codigo & ""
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
    ''' Lookup list of zones for one company, sorted by description. The columns are aliased
    ''' DESCRIPCION and CODIGO so that all three lookup lists have the same shape.
    ''' </summary>
    Public Function ZONA(ByVal codEmpresa As Long) As DataTable
        dtZona.Rows.Clear()
        ser.Abrir(sqlc)
        sql = ""
        sql = "SELECT RTRIM(D.DESZONA) AS DESCRIPCION, D.CODZONA AS CODIGO FROM ZONA D WHERE D.CODEMPRESA = " & codEmpresa & " ORDER BY D.DESZONA"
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
    ''' Same shape and behaviour as ZONA, built from DEPARTAMENTO.
    ''' </summary>
    Public Function Departamento(ByVal codEmpresa As Long) As DataTable
        dtDepartamento.Rows.Clear()
        ser.Abrir(sqlc)
        sql = ""
        sql = "SELECT RTRIM(D.DESDEPARTAMENTO) AS DESCRIPCION, D.CODDEPARTAMENTO AS CODIGO FROM DEPARTAMENTO D WHERE D.CODEMPRESA = " & codEmpresa & " ORDER BY D.DESDEPARTAMENTO"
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
    ''' Same shape and behaviour as ZONA, built from CIUDAD.
    ''' </summary>
    Public Function Ciudad(ByVal codEmpresa As Long) As DataTable
        dtCiudad.Rows.Clear()
        ser.Abrir(sqlc)
        sql = ""
        sql = "SELECT RTRIM(C.DESCIUDAD) AS DESCRIPCION, C.CODCIUDAD AS CODIGO FROM CIUDAD C WHERE C.CODEMPRESA = " & codEmpresa & " ORDER BY C.DESCIUDAD"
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
    ''' Returns the highest numeric NUMCLIENTE of the company as text. Values that are not numeric
    ''' are skipped: with '7', '15' and 'A3' the result is "15". With no numeric values, or after an
    ''' error, the result is "0".
    ''' </summary>
    Public Function UltimoNumero(ByVal codEmpresa As Long) As String
        Dim ultimoCodigo As Long
        ser.Abrir(sqlc)
        sql = ""
        ' ISNULL over MAX gives 0 when no row matches, so the reader always yields one row.
        sql = "SELECT ISNULL(MAX(CAST(NUMCLIENTE AS NUMERIC(10))), 0) AS ULTIMO FROM PRESTAMOCLIENTE WHERE ISNUMERIC(NUMCLIENTE) = 1 AND CODEMPRESA = " & codEmpresa & ""
        Try
            cmd.Connection = sqlc
            cmd.CommandText = sql
            dr = cmd.ExecuteReader()
            ' The aggregate returns one row, so the loop assigns once; if the read fails,
            ' ultimoCodigo keeps its default of 0.
            While dr.Read()
                ultimoCodigo = dr("ULTIMO")
            End While
        Catch ex As Exception
            MsgBox(ex.ToString)
        Finally
            If dr IsNot Nothing Then
                dr.Close()
            End If
            ser.Cerrar(sqlc)
        End Try
        ' The Long is turned into a string for the caller.
        Return CStr(ultimoCodigo)
    End Function
    ''' <summary>
    ''' Loads a member from ASOCIACIONSOCIOS by CODSOCIO, joined with any loan client that has the
    ''' same number and company.
    ''' </summary>
    Public Function VerificaSocio(ByVal codigo As Long) As DataTable
        dtSocio.Rows.Clear()
        ser.Abrir(sqlc)
        sql = ""
        ' The INNER JOIN to ASOCIACION drops a member without a matching association, giving an
        ' empty table. The PRESTAMOCLIENTE join matches NUMCLIENTE to NUMSOCIO in the same company
        ' and skips deleted clients; without such a client the PC columns are NULL. The first
        ' ACTIVO prefers the client's value and falls back to the member's. Because S.ACTIVO is
        ' selected again under the same name, Fill adds that second column under a changed name.
        sql = " SELECT RTRIM(S.NUMSOCIO) AS NUMSOCIO, RTRIM(S.NOMBRE) AS NOMBRE, " & _
        " RTRIM(S.APELLIDO) AS APELLIDO, RTRIM(S.DIRECCION) AS DIRECCION, " & _
        " RTRIM(S.TELEFONO) AS TELEFONO, " & _
        " ISNULL(S.CODDEPARTAMENTO, 0) AS CODDEPARTAMENTO, ISNULL(RTRIM(D.NUMDEPARTAMENTO),'') AS NUMDEPARTAMENTO, " & _
        " ISNULL(RTRIM(D.DESDEPARTAMENTO),'') AS DESDEPARTAMENTO, " & _
        " ISNULL(S.CODCIUDAD,0) AS CODCIUDAD, ISNULL(RTRIM(C.NUMCIUDAD),'') AS NUMCIUDAD,ISNULL(RTRIM(C.DESCIUDAD),'') AS DESCIUDAD, " & _
        " ISNULL(S.CODZONA,0) AS CODZONA, ISNULL(RTRIM(Z.NUMZONA),'') AS NUMZONA, ISNULL(RTRIM(Z.DESZONA),'') AS DESZONA, " & _
        " ISNULL(CONVERT(VARCHAR(10),S.FECHANACIMIENTO,103), '') AS FECHANACIMIENTO, " & _
        " ISNULL(S.CODNACIONALIDAD,0) AS CODNACIONALIDAD, ISNULL(RTRIM(N.NUMNACIONALIDAD),'') AS NUMNACIONALIDAD, ISNULL(RTRIM(N.DESNACIONALIDAD),'') AS DESNACIONALIDAD, " & _
        " ISNULL(S.CODCIVIL,0) AS CODCIVIL, ISNULL(RTRIM(E.NUMCIVIL),'') AS NUMCIVIL, ISNULL(RTRIM(E.DESCIVIL),'') AS DESCIVIL, " & _
        " RTRIM(S.CODIGO) AS CODIGOASO, ISNULL(S.CODASOCIACION,0) AS CODASOCIACION, " & _
        " ISNULL(RTRIM(A.NUMASOCIACION),'') AS NUMASOCIACION, RTRIM(A.DESCRIPCION) AS DESASOCIACION, " & _
        " PC.LIMITECREDITO, ISNULL(PC.ACTIVO, S.ACTIVO) AS ACTIVO, " & _
        " ISNULL(RTRIM(S.LUGARTRABAJO),'') AS LUGARTRABAJO, " & _
        " ISNULL(S.CODCARGO,0) AS CODCARGO, ISNULL(RTRIM(CA.NUMCARGO),'') AS NUMCARGO, ISNULL(RTRIM(CA.DESCARGO),'') AS DESCARGO, " & _
        " ISNULL(RTRIM(S.DIRLABORAL),'') AS DIRLABORAL, ISNULL(RTRIM(S.TELEFLABORAL),'') AS TELEFLABORAL, " & _
        " ISNULL(RTRIM(S.ANTERIORTRABAJO),'') AS ANTERIORTRABAJO, " & _
        " ISNULL(RTRIM(S.TITULOPROFESIONAL),'') TITULOPROFESIONAL, " & _
        " ISNULL(RTRIM(S.OTROSINGRESOS),'') AS OTROSINGRESOS, ISNULL(CONVERT(VARCHAR(10), S.FECHAINGRESO,103), '') AS FECHAINGRESO, " & _
        " ISNULL(RTRIM(S.NOMBRECONYUGE),'') AS NOMBRECONYUGE, ISNULL(RTRIM(S.NROCIPCONYUGE),'') AS NROCIPCONYUGE, " & _
        " ISNULL(CONVERT(VARCHAR(10),S.FECNACCONYUGE,103), '') AS FECNACCONYUGE, " & _
        " ISNULL(RTRIM(S.LUGARTRABCONYUGE),'') AS LUGARTRABCONYUGE, ISNULL(RTRIM(S.TELEFTRACONYUGE),'') AS TELEFTRACONYUGE, " & _
        " ISNULL(RTRIM(S.OBSERVACION),'') AS  OBSERVACION, S.ACTIVO, " & _
        " RTRIM(PC.BENEFICIARIO) AS BENEFICIARIO, " & _
        " RTRIM(PC.LUGARNACIMIENTO) AS LUGARNACIMIENTO, " & _
        " ISNULL(RTRIM(PC.APORTE), '') AS APORTE, " & _
        " ISNULL(RTRIM(PC.CUOTASOCIAL), '') AS CUOTASOCIAL, " & _
        " CONVERT(VARCHAR(10), PC.FECHAINGCAJA, 103) AS FECHAINGCAJA, " & _
        " RTRIM(PC.NUMCEDULA) AS NUMCEDULA " & _
        " FROM ASOCIACIONSOCIOS  S " & _
        " LEFT OUTER JOIN DEPARTAMENTO D ON S.CODDEPARTAMENTO = D.CODDEPARTAMENTO " & _
        " LEFT OUTER JOIN CIUDAD C ON S.CODCIUDAD = C.CODCIUDAD " & _
        " LEFT OUTER JOIN ZONA Z ON S.CODZONA = Z.CODZONA " & _
        " LEFT OUTER JOIN NACIONALIDAD N ON S.CODNACIONALIDAD = N.CODNACIONALIDAD " & _
        " LEFT OUTER JOIN ESTADOCIVIL E ON S.CODCIVIL = E.CODCIVIL " & _
        " INNER JOIN ASOCIACION A ON S.CODASOCIACION = A.CODASOCIACION " & _
        " LEFT OUTER JOIN CARGO CA ON S.CODCARGO = CA.CODCARGO " & _
        " LEFT OUTER JOIN PRESTAMOCLIENTE PC ON PC.NUMCLIENTE = S.NUMSOCIO AND PC.CODEMPRESA = S.CODEMPRESA AND PC.ELIMINADO = 0 " & _
        " WHERE S.ELIMINADO = 0 AND S.CODSOCIO = " & codigo & " "
        Try
            cmd.Connection = sqlc
            cmd.CommandText = sql
            da = New SqlClient.SqlDataAdapter(cmd)
            da.Fill(dtSocio)
        Catch ex As Exception
            MsgBox(ex.ToString)
        Finally
            ser.Cerrar(sqlc)
        End Try
        Return dtSocio
    End Function
    ''' <summary>
    ''' Returns APORTE rows of the client with a positive balance and a movement date up to now. No
    ''' return type is declared, so callers receive it as Object.
    ''' </summary>
    Public Function DsImporte_Cuota(ByVal codCliente As Long, ByVal codClienteE As String)
        dtImporte_cuota.Rows.Clear()
        ser.Abrir(sqlc)
        sql = ""
        ' Only the balance column is selected, one row per matching movement; errors are swallowed
        ' and leave the table empty or partial.
        sql = " select (ISNULL(saldo, 0)) " & _
        "as Saldo from APORTE where CODCLIENTE = " & codCliente & " " & _
        "and fechamovimiento <= GETDATE() AND Saldo > 0 "
        Try
            cmd.Connection = sqlc
            cmd.CommandText = sql
            da = New SqlClient.SqlDataAdapter(cmd)
            da.Fill(dtImporte_cuota)
        Catch ex As Exception
        Finally
            ser.Cerrar(sqlc)
        End Try
        Return dtImporte_cuota
    End Function
End Class
