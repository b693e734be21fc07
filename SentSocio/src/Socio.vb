' Inserts, updates, soft-deletes and reads member rows in the ASOCIACIONSOCIOS table on SQL
' Server. Each write method opens the shared connection through ser and starts a named
' ReadCommitted transaction. It then builds one SQL batch on the shared command, filling
' parameters through the two helpers, runs it, and passes that command to auditoria before
' committing. Any exception rolls back and returns False, and Finally closes the connection.
' Connection, command, transaction, SQL text and result tables are all instance fields that every
' call reassigns, so one instance serves one call at a time.
Imports System.Data.SqlClient

Public Class Socio

    Private funcion As New Funcion.Funcion
    ''' <summary>
    ''' Receives the shared command after the main SQL has run, with its Transaction still set, and
    ''' writes the audit entry through it.
    ''' </summary>
    Private auditoria As New SentAuditoria.Auditoria
    Private ser As New BD.ABD
    ''' <summary>
    ''' Connection, command and transaction are reused by every method, and each method rebinds cmd
    ''' to the connection before running anything.
    ''' </summary>
    Private sqlc As New SqlConnection
    Private cmd As New SqlCommand
    Private myTrans As SqlTransaction
    Private sql As String
    ''' <summary>
    ''' The same DataTable instances go back to callers on every read, and the next call clears
    ''' their rows, so a table a caller still holds changes under it.
    ''' </summary>
    Private dtCodigo As New DataTable("CODIGO")
    Private dtDescripcion As New DataTable("DESCRIPCION")
    Private dtZona As New DataTable("ZONA")
    Private dr As SqlDataReader
    Private da As SqlDataAdapter

    ''' <summary>
    ''' Nothing becomes an empty string, so text columns store '' instead of NULL. AddWithValue
    ''' types the parameter from the .NET String.
    ''' </summary>
    Private Sub AgregarParametro(ByVal nombre As String, ByVal valor As String)
        cmd.Parameters.AddWithValue(nombre, If(valor, ""))
    End Sub

    ''' <summary>
    ''' The literal "NULL", which Insertar and Modificar put into empty codes, becomes DBNull so
    ''' lookup columns hold a real NULL. Any other string is sent as text and converted by SQL
    ''' Server.
    ''' </summary>
    Private Sub AgregarCodigo(ByVal nombre As String, ByVal valor As String)
        If valor = "NULL" Then
            cmd.Parameters.AddWithValue(nombre, DBNull.Value)
        Else
            cmd.Parameters.AddWithValue(nombre, valor)
        End If
    End Sub

#Region "Insert"

    ''' <summary>
    ''' Returns True only after the insert batch and the audit entry have both committed, and False
    ''' on any failure. No exception reaches the caller.
    ''' </summary>
    Public Function Insertar(ByVal numSocio As String, ByVal Nombre As String, ByVal Apellido As String, _
                            ByVal Direccion As String, ByVal telefono As String, ByVal codDepartamento As String, _
                            ByVal codCiudad As String, ByVal codZona As String, ByVal fechaNac As String, ByVal CodNacionalidad As String, _
                            ByVal codCivil As String, ByVal CodigoAso As String, ByVal codAsociacion As String, ByVal desAsociacion As String, _
                            ByVal lugarTrabajo As String, ByVal codCargo As String, ByVal dirLaboral As String, _
                            ByVal telefLaboral As String, ByVal anteriorTrabajo As String, ByVal tituloProfesional As String, _
                            ByVal otrosIngresos As String, ByVal fechaIngreso As String, ByVal nombreConyuge As String, _
                            ByVal nroCipConyuge As String, ByVal fecNacConyuge As String, _
                            ByVal lugarTrabConyuge As String, ByVal telefTraConyuge As String, ByVal observacion As String, _
                            ByVal activo As String, ByVal codUsuario As Long, ByVal codEmpresa As Long) As Boolean

        ' Val reads the leading numeric part of the string. "12" stays "12", while "", "0" and
        ' "abc" all give 0 and become "NULL", which AgregarCodigo later turns into DBNull.
        If Val(codDepartamento) = 0 Then codDepartamento = "NULL"
        If Val(codCiudad) = 0 Then codCiudad = "NULL"
        If Val(codZona) = 0 Then codZona = "NULL"
        If Val(CodNacionalidad) = 0 Then CodNacionalidad = "NULL"
        If Val(codCivil) = 0 Then codCivil = "NULL"
        If Val(codCargo) = 0 Then codCargo = "NULL"
        If Val(codAsociacion) = 0 Then codAsociacion = "NULL"

        ' The connection must be open before BeginTransaction, and cmd must carry that transaction
        ' before it executes on a connection that has a pending local transaction.
        ser.Abrir(sqlc)
        myTrans = sqlc.BeginTransaction(Data.IsolationLevel.ReadCommitted, "InsertarSocio")
        cmd.Connection = sqlc
        cmd.Transaction = myTrans

        Try

            sql = ""
            ' The new CODSOCIO is MAX+1 under UPDLOCK and HOLDLOCK, and the lock is kept until
            ' commit so concurrent inserts wait instead of taking the same number. An empty table
            ' gives ISNULL(NULL,0)+1 = 1, and a maximum of 41 gives 42. The three date columns
            ' start as NULL. codUsuario and codEmpresa are Long values written into the text as
            ' numbers.
            sql = "DECLARE @CODIGO AS NUMERIC(18) " & _
                "SET @CODIGO = (SELECT ISNULL(MAX(CODSOCIO), 0) + 1 FROM ASOCIACIONSOCIOS WITH (UPDLOCK, HOLDLOCK)) " & _
                "INSERT INTO ASOCIACIONSOCIOS(CODSOCIO, NUMSOCIO, NOMBRE, " & _
                                "APELLIDO, DIRECCION, TELEFONO, CODDEPARTAMENTO, CODCIUDAD, " & _
                                "CODZONA,FECHANACIMIENTO, CODNACIONALIDAD, CODCIVIL, CODIGO, " & _
                                "CODASOCIACION, LUGARTRABAJO, CODCARGO,DIRLABORAL,TELEFLABORAL,ANTERIORTRABAJO, TITULOPROFESIONAL, " & _
                                "OTROSINGRESOS, FECHAINGRESO, NOMBRECONYUGE, " & _
                                "NROCIPCONYUGE, FECNACCONYUGE, LUGARTRABCONYUGE,TELEFTRACONYUGE, " & _
                                "OBSERVACION, ACTIVO, CODUSUARIO, CODEMPRESA, FECGRA, ELIMINADO) " & _
                        "VALUES(@CODIGO, @NUMSOCIO, @NOMBRE, " & _
                        "@APELLIDO, @DIRECCION, @TELEFONO, @CODDEPARTAMENTO, @CODCIUDAD, @CODZONA, " & _
                        "NULL, @CODNACIONALIDAD, @CODCIVIL, @CODIGOASO, " & _
                        "@CODASOCIACION, @LUGARTRABAJO, @CODCARGO, @DIRLABORAL, @TELEFLABORAL, @ANTERIORTRABAJO, @TITULOPROFESIONAL, " & _
                        "@OTROSINGRESOS, NULL, @NOMBRECONYUGE, " & _
                        "@NROCIPCONYUGE, NULL, @LUGARTRABCONYUGE, @TELEFTRACONYUGE, " & _
                        "@OBSERVACION, @ACTIVO, " & codUsuario & ", " & codEmpresa & ", GETDATE(), 0) " & vbCrLf

            AgregarParametro("@NUMSOCIO", numSocio)
            AgregarParametro("@NOMBRE", Nombre)
            AgregarParametro("@APELLIDO", Apellido)
            AgregarParametro("@DIRECCION", Direccion)
            AgregarParametro("@TELEFONO", telefono)
            AgregarCodigo("@CODDEPARTAMENTO", codDepartamento)
            AgregarCodigo("@CODCIUDAD", codCiudad)
            AgregarCodigo("@CODZONA", codZona)
            AgregarCodigo("@CODNACIONALIDAD", CodNacionalidad)
            AgregarCodigo("@CODCIVIL", codCivil)
            AgregarParametro("@CODIGOASO", CodigoAso)
            AgregarCodigo("@CODASOCIACION", codAsociacion)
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
            AgregarParametro("@ACTIVO", activo)

            ' Each date gets its own UPDATE only when non-empty, so "" leaves the column NULL.
            ' These statements can use @CODIGO because the whole text runs as a single batch. The
            ' date string is sent as text, so SQL Server converts it using its own date settings.
            If fechaIngreso <> "" Then
                sql = sql & "UPDATE ASOCIACIONSOCIOS SET FECHAINGRESO = @FECHAINGRESO WHERE CODSOCIO = @CODIGO " & vbCrLf
                AgregarParametro("@FECHAINGRESO", fechaIngreso)
            End If
            If fechaNac <> "" Then
                sql = sql & "UPDATE ASOCIACIONSOCIOS SET FECHANACIMIENTO = @FECHANACIMIENTO WHERE CODSOCIO = @CODIGO " & vbCrLf
                AgregarParametro("@FECHANACIMIENTO", fechaNac)
            End If
            If fecNacConyuge <> "" Then
                sql = sql & "UPDATE ASOCIACIONSOCIOS SET FECNACCONYUGE = @FECNACCONYUGE WHERE CODSOCIO = @CODIGO "
                AgregarParametro("@FECNACCONYUGE", fecNacConyuge)
            End If


            ' One ExecuteNonQuery runs the DECLARE, the INSERT and any date UPDATEs together
            ' inside the transaction.
            cmd.CommandText = sql
            cmd.ExecuteNonQuery()
            ' Clearing here hands the audit call an empty parameter collection on the same
            ' connection and transaction.
            cmd.Parameters.Clear()

            ' The three numeric flags vary by caller: 1,0,0 here, 0,1,0 in Modificar and 0,0,1 in
            ' Eliminar. The description text combines numSocio with the association description.
            auditoria.InsertarTabla("Socios", "Código = " & numSocio & " Asociación = " & desAsociacion, Apellido & " " & Nombre, 1, 0, 0, codUsuario, codEmpresa, cmd)

            myTrans.Commit()
            Return True

        Catch ex As Exception
            ' Rolls back by the name given at BeginTransaction. The caller gets False whether or
            ' not the rollback succeeds, and the exception is not rethrown, so its cause does not
            ' reach the caller.
            Try
                myTrans.Rollback("InsertarSocio")
            Catch ex1 As Exception
                If myTrans.Connection IsNot Nothing Then
                    Return False
                End If
            End Try

            Return False
        Finally
            ' Finally runs after Return as well, so parameters are cleared and the connection is
            ' closed on success and on failure.
            cmd.Parameters.Clear()
            ser.Cerrar(sqlc)
        End Try

    End Function

#End Region


#Region "Modificar"

    ''' <summary>
    ''' Overwrites every editable column of the row whose CODSOCIO equals codigo. numSocio is not
    ''' written to the row; it only goes into the audit text.
    ''' </summary>
    Public Function Modificar(ByVal codigo As Long, ByVal numSocio As String, ByVal Nombre As String, ByVal Apellido As String, _
                           ByVal Direccion As String, ByVal telefono As String, ByVal codDepartamento As String, _
                           ByVal codCiudad As String, ByVal codZona As String, ByVal fechaNac As String, ByVal CodNacionalidad As String, _
                           ByVal codCivil As String, ByVal CodigoAso As String, ByVal codAsociacion As String, ByVal desAsociacion As String, _
                           ByVal lugarTrabajo As String, ByVal codCargo As String, ByVal dirLaboral As String, _
                           ByVal telefLaboral As String, ByVal anteriorTrabajo As String, ByVal tituloProfesional As String, _
                           ByVal otrosIngresos As String, ByVal fechaIngreso As String, ByVal nombreConyuge As String, _
                           ByVal nroCipConyuge As String, ByVal fecNacConyuge As String, _
                           ByVal lugarTrabConyuge As String, ByVal telefTraConyuge As String, ByVal observacion As String, _
                           ByVal activo As String, ByVal codUsuario As Long, ByVal codEmpresa As Long) As Boolean


        ' Same empty-code mapping as in Insertar: a code that Val reads as 0 is stored as NULL.
        If Val(codDepartamento) = 0 Then codDepartamento = "NULL"
        If Val(codCiudad) = 0 Then codCiudad = "NULL"
        If Val(codZona) = 0 Then codZona = "NULL"
        If Val(CodNacionalidad) = 0 Then CodNacionalidad = "NULL"
        If Val(codCivil) = 0 Then codCivil = "NULL"
        If Val(codCargo) = 0 Then codCargo = "NULL"
        If Val(codAsociacion) = 0 Then codAsociacion = "NULL"

        ser.Abrir(sqlc)
        myTrans = sqlc.BeginTransaction(Data.IsolationLevel.ReadCommitted, "ModificarSocio")
        cmd.Connection = sqlc
        cmd.Transaction = myTrans

        Try

            sql = ""
            ' The three dates are first set to NULL and then set again only when supplied, so
            ' passing "" clears a stored date. ELIMINADO = 0 also restores a row that Eliminar had
            ' marked. codigo is a Long written into the text as a number.
            sql = "UPDATE ASOCIACIONSOCIOS " & _
                            "SET NOMBRE = @NOMBRE, APELLIDO = @APELLIDO, DIRECCION = @DIRECCION, " & _
                            "TELEFONO = @TELEFONO, CODDEPARTAMENTO = @CODDEPARTAMENTO, CODCIUDAD = @CODCIUDAD, " & _
                            "CODZONA = @CODZONA, FECHANACIMIENTO = NULL, CODNACIONALIDAD = @CODNACIONALIDAD, " & _
                            "CODCIVIL = @CODCIVIL, CODIGO = @CODIGOASO, CODASOCIACION = @CODASOCIACION, " & _
                            "LUGARTRABAJO = @LUGARTRABAJO, CODCARGO = @CODCARGO, DIRLABORAL = @DIRLABORAL, " & _
                            "TELEFLABORAL = @TELEFLABORAL, ANTERIORTRABAJO = @ANTERIORTRABAJO, TITULOPROFESIONAL = @TITULOPROFESIONAL, " & _
                            "OTROSINGRESOS = @OTROSINGRESOS, FECHAINGRESO = NULL, " & _
                            "NOMBRECONYUGE = @NOMBRECONYUGE, NROCIPCONYUGE = @NROCIPCONYUGE, " & _
                            "FECNACCONYUGE = NULL, LUGARTRABCONYUGE = @LUGARTRABCONYUGE, " & _
                            "TELEFTRACONYUGE = @TELEFTRACONYUGE, OBSERVACION = @OBSERVACION, ACTIVO = @ACTIVO" & _
                            " , CODUSUARIO = " & codUsuario & ", CODEMPRESA = " & codEmpresa & ", FECGRA = GETDATE(), ELIMINADO = 0 WHERE CODSOCIO = " & codigo & " " & vbCrLf

            AgregarParametro("@NOMBRE", Nombre)
            AgregarParametro("@APELLIDO", Apellido)
            AgregarParametro("@DIRECCION", Direccion)
            AgregarParametro("@TELEFONO", telefono)
            AgregarCodigo("@CODDEPARTAMENTO", codDepartamento)
            AgregarCodigo("@CODCIUDAD", codCiudad)
            AgregarCodigo("@CODZONA", codZona)
            AgregarCodigo("@CODNACIONALIDAD", CodNacionalidad)
            AgregarCodigo("@CODCIVIL", codCivil)
            AgregarParametro("@CODIGOASO", CodigoAso)
            AgregarCodigo("@CODASOCIACION", codAsociacion)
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
            AgregarParametro("@ACTIVO", activo)

            ' These conditional UPDATEs target the row by the same inlined codigo, because the
            ' batch here declares no variable.
            If fechaIngreso <> "" Then
                sql = sql & "UPDATE ASOCIACIONSOCIOS SET FECHAINGRESO = @FECHAINGRESO WHERE CODSOCIO = " & codigo & " " & vbCrLf
                AgregarParametro("@FECHAINGRESO", fechaIngreso)
            End If
            If fechaNac <> "" Then
                sql = sql & "UPDATE ASOCIACIONSOCIOS SET FECHANACIMIENTO = @FECHANACIMIENTO WHERE CODSOCIO = " & codigo & " " & vbCrLf
                AgregarParametro("@FECHANACIMIENTO", fechaNac)
            End If
            If fecNacConyuge <> "" Then
                sql = sql & "UPDATE ASOCIACIONSOCIOS SET FECNACCONYUGE = @FECNACCONYUGE WHERE CODSOCIO = " & codigo & " "
                AgregarParametro("@FECNACCONYUGE", fecNacConyuge)
            End If


            cmd.CommandText = sql
            ' The affected-row count is not checked, so a codigo that matches no row still commits
            ' and returns True.
            cmd.ExecuteNonQuery()
            cmd.Parameters.Clear()

            auditoria.InsertarTabla("Socios", "Código = " & numSocio & " Asociación = " & desAsociacion, Apellido & " " & Nombre, 0, 1, 0, codUsuario, codEmpresa, cmd)

            myTrans.Commit()
            Return True

        Catch ex As Exception
            Try
                myTrans.Rollback("ModificarSocio")
            Catch ex1 As Exception
                If myTrans.Connection IsNot Nothing Then
                    Return False
                End If
            End Try

            Return False
        Finally
            cmd.Parameters.Clear()
            ser.Cerrar(sqlc)
        End Try

    End Function

#End Region

#Region "Eliminar"

    ''' <summary>
    ''' Soft-deletes a member unless it still has a non-deleted loan request in the same company.
    ''' Returns True after committing the mark, and False when the member is blocked or an error
    ''' occurs.
    ''' </summary>
    Public Function Eliminar(ByVal codigo As Long, ByVal numSocio As String, ByVal Nombre As String, _
                             ByVal apellido As String, ByVal desAsociacion As String, ByVal codUsuario As Long, _
                             ByVal codEmpresa As Long) As Boolean


        Dim existe As Long

        ser.Abrir(sqlc)
        myTrans = sqlc.BeginTransaction(Data.IsolationLevel.ReadCommitted, "EliminarSocio")
        cmd.Connection = sqlc
        cmd.Transaction = myTrans

        Try

            sql = ""
            ' Filtering on CODSOCIO = codigo means MAX returns either codigo itself or NULL, which
            ' becomes 0. For example, codigo 15 with an open request yields 15 and is refused,
            ' while no matching request yields 0.
            sql = "DECLARE @CODSOCIO NUMERIC(18,5) " & _
                  "SET @CODSOCIO = (SELECT ISNULL(MAX(CODSOCIO),0) FROM ASOCIACIONSOLICITUDPRESTAMO " & _
                                      "WHERE CODSOCIO = " & codigo & " AND " & _
                                      "ELIMINADO = 0 AND " & _
                                      "CODEMPRESA = " & codEmpresa & _
                                      ") " & _
                                      "SELECT @CODSOCIO AS CODSOCIO "

            cmd.CommandText = sql
            ' The reader has to be closed before the UPDATE runs, because the same connection
            ' cannot run another command while a reader is open.
            dr = cmd.ExecuteReader()
            While dr.Read
                existe = dr.Item("CODSOCIO")
            End While
            dr.Close()

            ' Returning here skips Commit. Only the SELECT has run, so nothing was written, and
            ' Finally still closes the connection.
            If existe <> 0 Then Return False

            sql = ""
            ' The row is kept and only flagged. Both read methods filter on ELIMINADO = 0, so
            ' after this the member no longer appears in their results.
            sql = "UPDATE ASOCIACIONSOCIOS SET ELIMINADO = 1, " & _
                               "FECELI = GETDATE() " & _
                                "WHERE CODSOCIO = " & codigo & " "


            cmd.CommandText = sql
            cmd.ExecuteNonQuery()

            ' No parameters were added in this method, so the command goes to the audit call
            ' without a Clear, unlike in Insertar and Modificar.
            auditoria.InsertarTabla("Socios", "Código = " & numSocio & " Asociación = " & desAsociacion, apellido & " " & Nombre, 0, 0, 1, codUsuario, codEmpresa, cmd)

            myTrans.Commit()
            Return True

        Catch ex As Exception
            Try
                myTrans.Rollback("EliminarSocio")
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


#End Region

#Region "DataSet"

    ''' <summary>
    ''' The argument filters CODEMPRESA, not CODSOCIO, so this returns the CODSOCIO of every
    ''' non-deleted member of one company. Rows are cleared first because Fill appends to the table.
    ''' Errors are rethrown after the connection closes.
    ''' </summary>
    Public Function DsRecorrerCodigo(ByVal codigo As Long) As DataTable
        dtCodigo.Rows.Clear()
        ser.Abrir(sqlc)
        da = New SqlDataAdapter
        sql = ""
        sql = "SELECT CODSOCIO FROM ASOCIACIONSOCIOS " & _
              "WHERE ELIMINADO = 0 AND CODEMPRESA = " & codigo & ""

        Try
            cmd.Connection = sqlc
            cmd.CommandText = sql
            da = New SqlDataAdapter(cmd)
            da.Fill(dtCodigo)

        Catch ex As Exception
            Throw
        Finally
            ser.Cerrar(sqlc)
        End Try
        Return dtCodigo
    End Function

    ''' <summary>
    ''' Returns at most one row: the non-deleted member with CODSOCIO = codigo, together with
    ''' descriptions from the lookup tables. LEFT JOINs with ISNULL give 0 or '' when a code is
    ''' missing. The INNER JOIN on ASOCIACION drops members with no matching association, so such a
    ''' member returns an empty table. Dates come back as dd/mm/yyyy text (style 103) or NULL, and
    ''' CODIGO is aliased CODIGOASO to match the write parameters.
    ''' </summary>
    Public Function DsRecorrerDescripcion(ByVal codigo As Long) As DataTable

        dtDescripcion.Rows.Clear()
        ser.Abrir(sqlc)

        sql = ""
        sql = " SELECT RTRIM(S.NUMSOCIO) AS NUMSOCIO, RTRIM(S.NOMBRE) AS NOMBRE, " & _
            " RTRIM(S.APELLIDO) AS APELLIDO, RTRIM(S.DIRECCION) AS DIRECCION, " & _
            " RTRIM(S.TELEFONO) AS TELEFONO, " & _
            " ISNULL(S.CODDEPARTAMENTO, 0) AS CODDEPARTAMENTO, ISNULL(RTRIM(D.NUMDEPARTAMENTO),'') AS NUMDEPARTAMENTO, " & _
            " ISNULL(RTRIM(D.DESDEPARTAMENTO),'') AS DESDEPARTAMENTO, " & _
            " ISNULL(S.CODCIUDAD,0) AS CODCIUDAD, ISNULL(RTRIM(C.NUMCIUDAD),'') AS NUMCIUDAD," & _
            "ISNULL(RTRIM(C.DESCIUDAD),'') AS DESCIUDAD, " & _
            " ISNULL(S.CODZONA,0) AS CODZONA, ISNULL(RTRIM(Z.NUMZONA),'') AS NUMZONA, " & _
            "ISNULL(RTRIM(Z.DESZONA),'') AS DESZONA, " & _
            " CONVERT(VARCHAR(10),S.FECHANACIMIENTO,103) AS FECHANACIMIENTO, " & _
            " ISNULL(S.CODNACIONALIDAD,0) AS CODNACIONALIDAD, ISNULL(RTRIM(N.NUMNACIONALIDAD),'') AS NUMNACIONALIDAD, " & _
            "RTRIM(N.DESNACIONALIDAD) AS DESNACIONALIDAD, " & _
            " ISNULL(S.CODCIVIL,0) AS CODCIVIL, ISNULL(RTRIM(E.NUMCIVIL),'') AS NUMCIVIL, " & _
            "ISNULL(RTRIM(E.DESCIVIL),'') AS DESCIVIL, " & _
            " RTRIM(S.CODIGO) AS CODIGOASO, ISNULL(S.CODASOCIACION,0) AS CODASOCIACION, " & _
            " ISNULL(RTRIM(A.NUMASOCIACION),'') AS NUMASOCIACION, RTRIM(A.DESCRIPCION) AS DESASOCIACION, " & _
            " ISNULL(RTRIM(S.LUGARTRABAJO),'') AS LUGARTRABAJO, " & _
            " ISNULL(S.CODCARGO,0) AS CODCARGO, ISNULL(RTRIM(CA.NUMCARGO),'') AS NUMCARGO, " & _
            "ISNULL(RTRIM(CA.DESCARGO),'') AS DESCARGO, " & _
            " ISNULL(RTRIM(S.DIRLABORAL),'') AS DIRLABORAL, ISNULL(RTRIM(TELEFLABORAL),'') AS TELEFLABORAL, " & _
            " ISNULL(RTRIM(S.ANTERIORTRABAJO),'') AS ANTERIORTRABAJO, " & _
            " ISNULL(RTRIM(S.TITULOPROFESIONAL),'') TITULOPROFESIONAL, " & _
            " ISNULL(RTRIM(S.OTROSINGRESOS),'') AS OTROSINGRESOS, CONVERT(VARCHAR(10), S.FECHAINGRESO,103) AS FECHAINGRESO, " & _
            " ISNULL(RTRIM(NOMBRECONYUGE),'') AS NOMBRECONYUGE, ISNULL(RTRIM(NROCIPCONYUGE),'') AS NROCIPCONYUGE, " & _
            " CONVERT(VARCHAR(10),FECNACCONYUGE,103) AS FECNACCONYUGE, " & _
            " ISNULL(RTRIM(LUGARTRABCONYUGE),'') AS LUGARTRABCONYUGE, ISNULL(RTRIM(TELEFTRACONYUGE),'') AS TELEFTRACONYUGE, " & _
            " ISNULL(RTRIM(S.OBSERVACION),'') AS  OBSERVACION, ACTIVO  FROM ASOCIACIONSOCIOS  S " & _
            " LEFT OUTER JOIN DEPARTAMENTO D ON S.CODDEPARTAMENTO = D.CODDEPARTAMENTO " & _
            " LEFT OUTER JOIN CIUDAD C ON S.CODCIUDAD = C.CODCIUDAD " & _
            " LEFT OUTER JOIN ZONA Z ON S.CODZONA = Z.CODZONA " & _
            " LEFT OUTER JOIN NACIONALIDAD N ON S.CODNACIONALIDAD = N.CODNACIONALIDAD " & _
            " LEFT OUTER JOIN ESTADOCIVIL E ON S.CODCIVIL = E.CODCIVIL " & _
            " INNER JOIN ASOCIACION A ON S.CODASOCIACION = A.CODASOCIACION " & _
            " LEFT OUTER JOIN CARGO CA ON S.CODCARGO = CA.CODCARGO " & _
            " WHERE S.ELIMINADO = 0 AND S.CODSOCIO = " & codigo & " "

        Try
            cmd.Connection = sqlc
            cmd.CommandText = sql
            da = New SqlDataAdapter(cmd)
            da.Fill(dtDescripcion)

        Catch ex As Exception
            ' Unlike DsRecorrerCodigo, an error is shown in a message box and not rethrown, so the
            ' caller receives the cleared table, possibly with no rows.
            MsgBox(ex.ToString)
        Finally
            ser.Cerrar(sqlc)
        End Try
        Return dtDescripcion

    End Function
#End Region

End Class
