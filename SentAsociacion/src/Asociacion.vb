' Reads and writes association rows in the ASOCIACION table: insert, full update, soft delete,
' single-row and code-list queries, plus a zone lookup list. Each method opens the shared
' connection with ser.Abrir, runs its SQL through the shared cmd, and closes the connection with
' ser.Cerrar in a Finally block. Insertar, Modificar and Eliminar work inside a named
' ReadCommitted transaction and pass cmd, still bound to that transaction, to
' auditoria.InsertarTabla. That way the audit call runs inside the same transaction as the data
' change. The read methods fill DataTables kept in fields and return those same instances. Because
' the connection, command, transaction, SQL text, reader and tables are instance fields, calls on
' one instance share them and must not overlap.
Imports BD.ABD
Imports Funcion.Funcion
Imports System.Data.SqlClient
Imports SentAuditoria.Auditoria

Public Class Asociacion

#Region "Variables Globales"
    Private funcion As New Funcion.Funcion
    Private auditoria As New SentAuditoria.Auditoria
    Private ser As New BD.ABD
    ''' <summary>
    ''' Created once in New and reused by every method; each method sets cmd.Connection and
    ''' CommandText again before running its SQL.
    ''' </summary>
    Private sqlc As SqlConnection
    Private cmd As SqlCommand
    Private myTrans As SqlTransaction
    Private sql As String
    ''' <summary>
    ''' One result table per read method: DsRecorrerCodigo, DsRecorrerDescripcion and Zona refill
    ''' these instead of building new tables.
    ''' </summary>
    Private dtCodigo As New DataTable("CODIGO")
    Private dtDescripcion As New DataTable("DESCRIPCION")
    Private dtZona As New DataTable("ZONA")
    Private dr As SqlDataReader
    Private da As SqlDataAdapter
#End Region

    ''' <summary>
    ''' Only builds empty connection and command objects; the connection is opened later by
    ''' ser.Abrir inside each method.
    ''' </summary>
    Public Sub New()
        cmd = New SqlCommand
        sqlc = New SqlConnection
    End Sub

    ''' <summary>
    ''' Parameters build up on the shared command until a caller clears cmd.Parameters. Nothing is
    ''' replaced by an empty string so AddWithValue always receives a value.
    ''' </summary>
    Private Sub AgregarTexto(ByVal nombre As String, ByVal valor As String)
        cmd.Parameters.AddWithValue(nombre, If(valor, ""))
    End Sub

    ''' <summary>
    ''' The literal text "NULL" is the marker that Insertar and Modificar put into unset codes; it
    ''' becomes DBNull.Value so the column is stored as SQL NULL. Any other value, including "" for
    ''' an empty amount, is sent as a string and converted by SQL Server to the column type.
    ''' </summary>
    Private Sub AgregarNumero(ByVal nombre As String, ByVal valor As String)
        If valor = "NULL" Then
            cmd.Parameters.AddWithValue(nombre, DBNull.Value)
        Else
            cmd.Parameters.AddWithValue(nombre, If(valor, ""))
        End If
    End Sub

    ''' <summary>
    ''' Returns True only when the insert and its audit entry commit, and False after any error
    ''' inside the Try. Codes arrive as strings so that blank or zero input can be turned into SQL
    ''' NULL before the parameters are added.
    ''' </summary>
    Public Function Insertar(ByVal numAsociacion As String, ByVal Descripcion As String, ByVal fechaIngreso As String, ByVal fechaAniversario As String, ByVal fechaCierre As String, ByVal ruc As String, ByVal direccion As String, ByVal codDepartamento As String, ByVal codCiudad As String, ByVal codzona As String, ByVal telefono As String, ByVal fax As String, ByVal mail As String, ByVal web As String, ByVal contacto As String, ByVal codcobrador As String, ByVal codvendedor As String, ByVal codMoneda As String, ByVal limitecredito As String, ByVal bonificacion As String, ByVal porcentajeDes As String, ByVal diaCobro1 As String, ByVal diaCobro2 As String, ByVal firmasAutorizadas As String, ByVal cuentaCliente As String, ByVal cuentaIntVencer As String, ByVal cuentaIntCobrado As String, ByVal cuentaBonPagada As String, ByVal cuentaDocDevengar As String, ByVal CuentaDeudVarios As String, ByVal obs As String, ByVal codSucursal As String, ByVal codUsuario As Long, ByVal codEmpresa As Long) As Boolean

        ' Val reads leading digits and gives 0 for "", "0" or text such as "abc". Each of these
        ' foreign keys and account codes is therefore stored as NULL rather than 0. Example:
        ' codCiudad "" gives Val 0 and becomes "NULL", while "15" stays "15". Amounts, percentages
        ' and collection days are not passed through this step.
        If Val(codDepartamento) = 0 Then
            codDepartamento = "NULL"
        End If
        If Val(codCiudad) = 0 Then
            codCiudad = "NULL"
        End If
        If Val(codcobrador) = 0 Then
            codcobrador = "NULL"
        End If
        If Val(codvendedor) = 0 Then
            codvendedor = "NULL"
        End If
        If Val(codzona) = 0 Then
            codzona = "NULL"
        End If
        If Val(codMoneda) = 0 Then
            codMoneda = "NULL"
        End If
        If Val(codSucursal) = 0 Then
            codSucursal = "NULL"
        End If
        If Val(cuentaCliente) = 0 Then
            cuentaCliente = "NULL"
        End If
        If Val(cuentaIntVencer) = 0 Then
            cuentaIntVencer = "NULL"
        End If
        If Val(cuentaIntCobrado) = 0 Then
            cuentaIntCobrado = "NULL"
        End If
        If Val(cuentaBonPagada) = 0 Then
            cuentaBonPagada = "NULL"
        End If
        If Val(cuentaDocDevengar) = 0 Then
            cuentaDocDevengar = "NULL"
        End If
        If Val(CuentaDeudVarios) = 0 Then
            CuentaDeudVarios = "NULL"
        End If

        ' Opening the connection and beginning the transaction happen before the Try, so an error
        ' there reaches the caller instead of producing False.
        ser.Abrir(sqlc)
        ' The transaction name must match the one passed to Rollback in the Catch block.
        myTrans = sqlc.BeginTransaction(IsolationLevel.ReadCommitted, "InsertarAsociacion")
        cmd.Connection = sqlc
        cmd.Transaction = myTrans

        Try
            sql = ""
            ' The new key is the current maximum plus one, read under UPDLOCK and HOLDLOCK so the
            ' locks last until the transaction ends. On an empty table this gives 0 + 1 = 1. Both
            ' dates are inserted as NULL and set by the appended UPDATEs. codUsuario and
            ' codEmpresa are Long values joined into the text; everything else goes through
            ' parameters.
            sql = "DECLARE @CODIGO AS NUMERIC(18) SET @CODIGO = (SELECT ISNULL(MAX(CODASOCIACION), 0) + 1 FROM ASOCIACION WITH (UPDLOCK, HOLDLOCK)) " & _
            "INSERT INTO ASOCIACION(CODASOCIACION, NUMASOCIACION, DESCRIPCION, FECHAINGRESO, FECHACIERRE, FECHAANIVERSARIO, RUC, DIRECCION, " & _
            "CODDEPARTAMENTO, CODCIUDAD, CODZONA, TELEFONO, FAX, CORREOELECTRONICO, DIRECCIONWEB, CODCOBRADOR, CODVENDEDOR, " & _
            "CODMONEDA,LIMITECREDITO,PORCENTAJEDCTO,BONIFICACION, FIRMASAUTORIZADAS, DIACOBROPLANILLA1, DIACOBROPLANILLA2, CONTACTO, " & _
            "CTACLIENTE, CTAINTERESAVENCER, CTABONIFIPAGADA, CTAINTERESCOBRADO,CTAINTDOCADEVENGAR, CTADEUDORESVARIOS, OBSERVACION, " & _
            "CODSUCURSAL, CODUSUARIO, CODEMPRESA, FECGRA, ELIMINADO) " & _
            "VALUES(@CODIGO, @NUMASOCIACION, @DESCRIPCION, @FECHAINGRESO,  NULL, NULL, @RUC, @DIRECCION, " & _
            "@CODDEPARTAMENTO, @CODCIUDAD, @CODZONA, @TELEFONO, @FAX, @MAIL, @WEB, @CODCOBRADOR, @CODVENDEDOR, @CODMONEDA, @LIMITECREDITO, @PORCENTAJEDCTO, " & _
            "@BONIFICACION,@FIRMASAUTORIZADAS, @DIACOBRO1, @DIACOBRO2, @CONTACTO, @CTACLIENTE, @CTAINTERESAVENCER, @CTABONIFIPAGADA, @CTAINTERESCOBRADO, " & _
            "@CTAINTDOCADEVENGAR, @CTADEUDORESVARIOS,   @OBSERVACION, @CODSUCURSAL, " & codUsuario & ", " & codEmpresa & ", GETDATE(), 0) " & vbCrLf

            ' Optional dates are written by extra UPDATE statements appended to the same batch, so
            ' they can reuse @CODIGO. An empty string leaves the column NULL instead of sending an
            ' empty value to a date column.
            If fechaAniversario <> "" Then
                sql += "UPDATE ASOCIACION SET FECHAANIVERSARIO = @FECHAANIVERSARIO WHERE CODASOCIACION = @CODIGO " & vbCrLf
                AgregarTexto("@FECHAANIVERSARIO", fechaAniversario)
            End If

            If fechaCierre <> "" Then
                sql += "UPDATE ASOCIACION SET FECHACIERRE = @FECHACIERRE WHERE CODASOCIACION = @CODIGO "
                AgregarTexto("@FECHACIERRE", fechaCierre)
            End If

            ' SqlClient binds parameters by name, so this order does not have to follow the
            ' placeholders; each name only has to appear in sql.
            AgregarTexto("@NUMASOCIACION", numAsociacion)
            AgregarTexto("@DESCRIPCION", Descripcion)
            AgregarTexto("@FECHAINGRESO", fechaIngreso)
            AgregarTexto("@RUC", ruc)
            AgregarTexto("@DIRECCION", direccion)
            AgregarNumero("@CODDEPARTAMENTO", codDepartamento)
            AgregarNumero("@CODCIUDAD", codCiudad)
            AgregarNumero("@CODZONA", codzona)
            AgregarTexto("@TELEFONO", telefono)
            AgregarTexto("@FAX", fax)
            AgregarTexto("@MAIL", mail)
            AgregarTexto("@WEB", web)
            AgregarNumero("@CODCOBRADOR", codcobrador)
            AgregarNumero("@CODVENDEDOR", codvendedor)
            AgregarNumero("@CODMONEDA", codMoneda)
            AgregarNumero("@LIMITECREDITO", limitecredito)
            AgregarNumero("@PORCENTAJEDCTO", porcentajeDes)
            AgregarNumero("@BONIFICACION", bonificacion)
            AgregarTexto("@FIRMASAUTORIZADAS", firmasAutorizadas)
            AgregarNumero("@DIACOBRO1", diaCobro1)
            AgregarNumero("@DIACOBRO2", diaCobro2)
            AgregarTexto("@CONTACTO", contacto)
            AgregarNumero("@CTACLIENTE", cuentaCliente)
            AgregarNumero("@CTAINTERESAVENCER", cuentaIntVencer)
            AgregarNumero("@CTABONIFIPAGADA", cuentaBonPagada)
            AgregarNumero("@CTAINTERESCOBRADO", cuentaIntCobrado)
            AgregarNumero("@CTAINTDOCADEVENGAR", cuentaDocDevengar)
            AgregarNumero("@CTADEUDORESVARIOS", CuentaDeudVarios)
            AgregarTexto("@OBSERVACION", obs)
            AgregarNumero("@CODSUCURSAL", codSucursal)

            ' A single ExecuteNonQuery runs the INSERT and any appended UPDATEs as one batch. The
            ' parameters are cleared right after, so the audit call receives the command without
            ' them.
            cmd.CommandText = sql
            cmd.ExecuteNonQuery()
            cmd.Parameters.Clear()

            ' The three numeric flags are 1, 0, 0 here, 0, 1, 0 in Modificar and 0, 0, 1 in
            ' Eliminar. Passing cmd, which still carries myTrans, places the audit call inside the
            ' transaction before Commit.
            auditoria.InsertarTabla("Asociaciónes", "Código = " & numAsociacion & " RUC = " & ruc, Descripcion, 1, 0, 0, codUsuario, codEmpresa, cmd)

            myTrans.Commit()
            Return (True)

        Catch ex As Exception
            ' If the rollback itself throws while the transaction still has a Connection, False is
            ' returned without a message box. Otherwise the original error is shown before
            ' returning False.
            Try
                myTrans.Rollback("InsertarAsociacion")
            Catch ex1 As Exception
                If myTrans.Connection IsNot Nothing Then
                    Return (False)
                End If
            End Try
            MsgBox(ex.ToString)
            Return (False)
        Finally
            ' Finally runs on every return path, so parameters are also cleared when an error
            ' stops the method before ExecuteNonQuery. The connection is always handed back to
            ' ser.Cerrar.
            cmd.Parameters.Clear()
            ser.Cerrar(sqlc)
        End Try
    End Function

    ''' <summary>
    ''' Rewrites every column of the row whose key is codigo, using the same NULL and optional-date
    ''' handling as Insertar. numAsociacion only appears in the audit text; NUMASOCIACION itself is
    ''' not updated.
    ''' </summary>
    Public Function Modificar(ByVal codigo As Long, ByVal numAsociacion As String, ByVal Descripcion As String, ByVal fechaIngreso As String, ByVal fechaAniversario As String, ByVal fechaCierre As String, ByVal ruc As String, ByVal direccion As String, ByVal codDepartamento As String, ByVal codCiudad As String, ByVal codzona As String, ByVal telefono As String, ByVal fax As String, ByVal mail As String, ByVal web As String, ByVal contacto As String, ByVal codcobrador As String, ByVal codvendedor As String, ByVal codMoneda As String, ByVal limitecredito As String, ByVal bonificacion As String, ByVal porcentajeDes As String, ByVal diaCobro1 As String, ByVal diaCobro2 As String, ByVal firmasAutorizadas As String, ByVal cuentaCliente As String, ByVal cuentaIntVencer As String, ByVal cuentaIntCobrado As String, ByVal cuentaBonPagada As String, ByVal cuentaDocDevengar As String, ByVal CuentaDeudVarios As String, ByVal obs As String, ByVal codSucursal As String, ByVal codUsuario As Long, ByVal codEmpresa As Long) As Boolean

        If Val(codDepartamento) = 0 Then
            codDepartamento = "NULL"
        End If
        If Val(codCiudad) = 0 Then
            codCiudad = "NULL"
        End If
        If Val(codcobrador) = 0 Then
            codcobrador = "NULL"
        End If
        If Val(codvendedor) = 0 Then
            codvendedor = "NULL"
        End If
        If Val(codzona) = 0 Then
            codzona = "NULL"
        End If
        If Val(codMoneda) = 0 Then
            codMoneda = "NULL"
        End If
        If Val(codSucursal) = 0 Then
            codSucursal = "NULL"
        End If
        If Val(cuentaCliente) = 0 Then
            cuentaCliente = "NULL"
        End If
        If Val(cuentaIntVencer) = 0 Then
            cuentaIntVencer = "NULL"
        End If
        If Val(cuentaIntCobrado) = 0 Then
            cuentaIntCobrado = "NULL"
        End If
        If Val(cuentaBonPagada) = 0 Then
            cuentaBonPagada = "NULL"
        End If
        If Val(cuentaDocDevengar) = 0 Then
            cuentaDocDevengar = "NULL"
        End If
        If Val(CuentaDeudVarios) = 0 Then
            CuentaDeudVarios = "NULL"
        End If

        ' As in Insertar, errors while opening or beginning the transaction happen outside the Try
        ' and reach the caller.
        ser.Abrir(sqlc)
        myTrans = sqlc.BeginTransaction(IsolationLevel.ReadCommitted, "ModificarAsociacion")
        cmd.Connection = sqlc
        cmd.Transaction = myTrans

        Try
            sql = ""
            ' Both dates are set to NULL first and then filled again by the appended UPDATEs when
            ' given, so an empty date in the input clears the stored one. ELIMINADO is forced to
            ' 0, so editing a soft-deleted row restores it. The affected row count is not checked,
            ' so a codigo with no row still commits and returns True.
            sql = "UPDATE ASOCIACION SET DESCRIPCION = @DESCRIPCION, FECHAINGRESO = @FECHAINGRESO, FECHAANIVERSARIO =  NULL, FECHACIERRE = NULL, RUC = @RUC, CONTACTO = @CONTACTO, " & _
            "DIRECCION = @DIRECCION, CODDEPARTAMENTO = @CODDEPARTAMENTO, CODCIUDAD = @CODCIUDAD, " & _
            "CODZONA = @CODZONA, TELEFONO = @TELEFONO, FAX = @FAX, CORREOELECTRONICO = @MAIL, " & _
            "DIRECCIONWEB = @WEB, CODCOBRADOR = @CODCOBRADOR, CODVENDEDOR = @CODVENDEDOR, " & _
            "CODMONEDA = @CODMONEDA, BONIFICACION =  @BONIFICACION, LIMITECREDITO = @LIMITECREDITO, DIACOBROPLANILLA1= @DIACOBRO1, DIACOBROPLANILLA2= @DIACOBRO2 " & _
            ", PORCENTAJEDCTO = @PORCENTAJEDCTO, CTACLIENTE = @CTACLIENTE, CTAINTERESAVENCER = @CTAINTERESAVENCER, " & _
            "CTABONIFIPAGADA = @CTABONIFIPAGADA " & _
            ", CTAINTDOCADEVENGAR = @CTAINTDOCADEVENGAR , CTADEUDORESVARIOS = @CTADEUDORESVARIOS, CTAINTERESCOBRADO = @CTAINTERESCOBRADO, OBSERVACION = @OBSERVACION, " & _
            " CODSUCURSAL = @CODSUCURSAL, CODUSUARIO = " & codUsuario & ", CODEMPRESA = " & codEmpresa & ", FECGRA = GETDATE(), ELIMINADO = 0 WHERE CODASOCIACION = " & codigo & " " & vbCrLf

            If fechaAniversario <> "" Then
                sql += "UPDATE ASOCIACION SET FECHAANIVERSARIO = @FECHAANIVERSARIO WHERE CODASOCIACION = " & codigo & " " & vbCrLf
                AgregarTexto("@FECHAANIVERSARIO", fechaAniversario)
            End If

            If fechaCierre <> "" Then
                sql += "UPDATE ASOCIACION SET FECHACIERRE = @FECHACIERRE WHERE CODASOCIACION = " & codigo & " "
                AgregarTexto("@FECHACIERRE", fechaCierre)
            End If

            AgregarTexto("@DESCRIPCION", Descripcion)
            AgregarTexto("@FECHAINGRESO", fechaIngreso)
            AgregarTexto("@RUC", ruc)
            AgregarTexto("@CONTACTO", contacto)
            AgregarTexto("@DIRECCION", direccion)
            AgregarNumero("@CODDEPARTAMENTO", codDepartamento)
            AgregarNumero("@CODCIUDAD", codCiudad)
            AgregarNumero("@CODZONA", codzona)
            AgregarTexto("@TELEFONO", telefono)
            AgregarTexto("@FAX", fax)
            AgregarTexto("@MAIL", mail)
            AgregarTexto("@WEB", web)
            AgregarNumero("@CODCOBRADOR", codcobrador)
            AgregarNumero("@CODVENDEDOR", codvendedor)
            AgregarNumero("@CODMONEDA", codMoneda)
            AgregarNumero("@BONIFICACION", bonificacion)
            AgregarNumero("@LIMITECREDITO", limitecredito)
            AgregarNumero("@DIACOBRO1", diaCobro1)
            AgregarNumero("@DIACOBRO2", diaCobro2)
            AgregarNumero("@PORCENTAJEDCTO", porcentajeDes)
            AgregarNumero("@CTACLIENTE", cuentaCliente)
            AgregarNumero("@CTAINTERESAVENCER", cuentaIntVencer)
            AgregarNumero("@CTABONIFIPAGADA", cuentaBonPagada)
            AgregarNumero("@CTAINTDOCADEVENGAR", cuentaDocDevengar)
            AgregarNumero("@CTADEUDORESVARIOS", CuentaDeudVarios)
            AgregarNumero("@CTAINTERESCOBRADO", cuentaIntCobrado)
            AgregarTexto("@OBSERVACION", obs)
            AgregarNumero("@CODSUCURSAL", codSucursal)

            ' The main UPDATE and the optional date UPDATEs run together in one batch on the
            ' transaction.
            cmd.CommandText = sql
            cmd.ExecuteNonQuery()
            cmd.Parameters.Clear()

            ' Audit flags 0, 1, 0 mark this entry as an update, and the entry shares the
            ' transaction through cmd.
            auditoria.InsertarTabla("Asociaciones", "Código = " & numAsociacion & " RUC = " & ruc, Descripcion, 0, 1, 0, codUsuario, codEmpresa, cmd)

            myTrans.Commit()
            Return (True)

        Catch ex As Exception
            Try
                myTrans.Rollback("ModificarAsociacion")
            Catch ex1 As Exception
                If myTrans.Connection IsNot Nothing Then
                    Return (False)
                End If
            End Try
            MsgBox(ex.ToString)
            Return (False)
        Finally
            cmd.Parameters.Clear()
            ser.Cerrar(sqlc)
        End Try
    End Function

    ''' <summary>
    ''' Soft-deletes the association only when the company has no active rows for it in
    ''' ASOCIACIONCONTRATO or ASOCIACIONSOCIOS. Returns False when either check finds a row, and
    ''' also after any error, without showing a message box.
    ''' </summary>
    Public Function Eliminar(ByVal codigo As Long, ByVal numAsociacion As String, ByVal descripcion As String, ByVal ruc As String, ByVal codUsuario As Long, ByVal codEmpresa As Long) As Boolean
        Dim hijo As Long
        ser.Abrir(sqlc)
        myTrans = sqlc.BeginTransaction(IsolationLevel.ReadCommitted, "EliminarAsociacion")
        cmd.Connection = sqlc
        cmd.Transaction = myTrans

        Try
            sql = ""
            ' MAX over the matching rows equals codigo when an active contract exists and is NULL
            ' otherwise, which ISNULL turns into 0. Example: codigo 5 with one active contract
            ' gives 5 and blocks the delete; with none it gives 0.
            sql = "DECLARE @CODASOCIACION NUMERIC(18,5) SET @CODASOCIACION = (SELECT ISNULL(MAX(CODASOCIACION),0) FROM ASOCIACIONCONTRATO WHERE CODASOCIACION = " & codigo & "  AND ELIMINADO = 0 AND CODEMPRESA = " & codEmpresa & ") " & _
                  "SELECT @CODASOCIACION AS CODASOCIACION "
            cmd.CommandText = sql
            dr = cmd.ExecuteReader()
            ' The aggregate query always returns exactly one row, so hijo is always overwritten
            ' here.
            While dr.Read()
                hijo = dr.Item("CODASOCIACION")
            End While
            dr.Close()
            If hijo <> 0 Then
                Return (False)
            End If

            sql = ""
            ' Same check against members. hijo is 0 at this point, because a nonzero value from
            ' the first check has already returned.
            sql = "DECLARE @CODASOCIACION NUMERIC(18,5) SET @CODASOCIACION = (SELECT ISNULL(MAX(CODASOCIACION),0) FROM ASOCIACIONSOCIOS WHERE CODASOCIACION = " & codigo & "  AND ELIMINADO = 0 AND CODEMPRESA = " & codEmpresa & ") " & _
                  "SELECT @CODASOCIACION AS CODASOCIACION "
            cmd.CommandText = sql
            dr = cmd.ExecuteReader()
            While dr.Read()
                hijo = dr.Item("CODASOCIACION")
            End While
            dr.Close()
            If hijo <> 0 Then
                Return (False)
            End If

            sql = ""
            ' The row is kept and only flagged, with FECELI stamped. DsRecorrerCodigo and
            ' DsRecorrerDescripcion skip flagged rows through ELIMINADO = 0.
            sql = "UPDATE ASOCIACION SET ELIMINADO = 1, FECELI = GETDATE() WHERE CODASOCIACION = " & codigo & " "

            cmd.CommandText = sql
            cmd.ExecuteNonQuery()

            ' Audit flags 0, 0, 1 mark a delete. The entry is written only after both dependency
            ' checks pass.
            auditoria.InsertarTabla("Asociaciones", "Código = " & numAsociacion & " RUC = " & ruc, descripcion, 0, 0, 1, codUsuario, codEmpresa, cmd)

            myTrans.Commit()
            Return (True)

        Catch ex As Exception
            Try
                myTrans.Rollback("EliminarAsociacion")
            Catch ex1 As Exception
                If myTrans.Connection IsNot Nothing Then
                    Return (False)
                End If
            End Try
            Return (False)
        Finally
            ser.Cerrar(sqlc)
        End Try
    End Function

    Public Function DsRecorrerCodigo(ByVal codigo As Long) As DataTable
        ' The same DataTable instance is cleared and refilled on every call, so a table returned
        ' earlier changes too. Errors are shown in a message box and leave the table empty.
        dtCodigo.Rows.Clear()
        ser.Abrir(sqlc)
        da = New SqlDataAdapter
        sql = ""
        ' The parameter named codigo is compared with CODEMPRESA. The table therefore lists the
        ' keys of all non-deleted associations of that company.
        sql = "SELECT CODASOCIACION FROM ASOCIACION WHERE ELIMINADO = 0 AND CODEMPRESA = " & codigo & ""
        Try
            cmd.Connection = sqlc
            cmd.CommandText = sql
            da = New SqlClient.SqlDataAdapter(cmd)
            da.Fill(dtCodigo)
        Catch ex As Exception
            MsgBox(ex.ToString)
        Finally
            ser.Cerrar(sqlc)
        End Try
        Return (dtCodigo)
    End Function

    ''' <summary>
    ''' Fills at most one row: the non-deleted association whose key is codigo, with the number and
    ''' description of every referenced code. An existing comment's rule applies here too: the same
    ''' table is cleared and refilled on each call.
    ''' </summary>
    Public Function DsRecorrerDescripcion(ByVal codigo As Long) As DataTable
        dtDescripcion.Rows.Clear()
        ser.Abrir(sqlc)
        sql = ""
        ' LEFT JOINs keep the association when a code is NULL or has no match; ISNULL then gives 0
        ' for codes and '' for texts. Department and city codes are taken from the joined tables,
        ' not from A, so a code with no matching row reads as 0. Style 103 formats dates as
        ' dd/mm/yyyy, and a NULL date comes back as ''.
        sql = " SELECT A.CODASOCIACION, RTRIM(A.NUMASOCIACION) AS NUMASOCIACION, " & _
            " RTRIM(A.DESCRIPCION) AS DESCRIPCION, " & _
            " RTRIM(A.RUC) AS RUC, RTRIM(A.FIRMASAUTORIZADAS) AS FIRMASAUTORIZADAS, " & _
            " RTRIM(A.DIRECCION) AS DIRECCION, " & _
            " ISNULL(A.CTACLIENTE, 0) AS CUENTACLIENTE, " & _
            " ISNULL(RTRIM(P1.NUMPLANCUENTA), '') AS NUMPLANCUENTACLIENTE, " & _
            " ISNULL(RTRIM(P1.DESPLANCUENTA), '') AS DESPLANCUENTACLIENTE, " & _
            " ISNULL(A.CTAINTERESAVENCER, 0) AS CUENTAINTAVENCER, " & _
            " ISNULL(RTRIM(P2.NUMPLANCUENTA), '') AS NUMPLANCUENTAINTVENCER, " & _
            " ISNULL(RTRIM(P2.DESPLANCUENTA), '') AS DESPLANCUENTAINTVENCER, " & _
            " ISNULL(A.CTAINTERESCOBRADO, 0) AS CUENTINTCOBRADO, " & _
            " ISNULL(RTRIM(P3.NUMPLANCUENTA), '') AS NUMPLANCUENTAINTCOBRADO, " & _
            " ISNULL(RTRIM(P3.DESPLANCUENTA), '') AS DESPLANCUENTAINTCOBRADO, " & _
            " ISNULL(A.CTAINTDOCADEVENGAR, 0) AS CUENTAINTDOCADEVENGAR, " & _
            " ISNULL(RTRIM(P4.NUMPLANCUENTA), '') AS NUMPLANCUENTADOCDEVENGAR, " & _
            " ISNULL(RTRIM(P4.DESPLANCUENTA), '') AS DESPLANCUENTADOCDEVENGAR, " & _
            " ISNULL(A.CTABONIFIPAGADA, 0) AS CUENTABONIFIPAGADA, " & _
            " ISNULL(RTRIM(P5.NUMPLANCUENTA), '') AS NUMPLANCUENTABONPAGADA, " & _
            " ISNULL(RTRIM(P5.DESPLANCUENTA), '') AS DESPLANCUENTABONPAGADA, " & _
            " ISNULL(A.CTADEUDORESVARIOS, 0) AS CUENTADEUDORESVARIOS, " & _
            " ISNULL(RTRIM(P6.NUMPLANCUENTA), '') AS NUMPLANCUENTADEUDORESVARIOS, " & _
            " ISNULL(RTRIM(P6.DESPLANCUENTA), '') AS DESPLANCUENTADEUDORESVARIOS, " & _
            " ISNULL(D.CODDEPARTAMENTO, 0) AS CODDEPARTAMENTO, " & _
            " ISNULL(RTRIM(D.NUMDEPARTAMENTO), '') AS NUMDEPARTAMENTO, " & _
            " ISNULL(RTRIM(D.DESDEPARTAMENTO), '') AS DESDEPARTAMENTO, " & _
            " ISNULL(CI.CODCIUDAD, 0) AS CODCIUDAD, " & _
            " ISNULL(RTRIM(CI.NUMCIUDAD), '') AS NUMCIUDAD, " & _
            " ISNULL(RTRIM(CI.DESCIUDAD), '') AS DESCIUDAD, " & _
            " ISNULL(A.CODZONA, 0) AS CODZONA, " & _
            " ISNULL(RTRIM(Z.NUMZONA), '') AS NUMZONA, " & _
            " ISNULL(RTRIM(Z.DESZONA), '') AS DESZONA, " & _
            " ISNULL(A.CODCOBRADOR, 0) AS CODCOBRADOR, " & _
            " ISNULL(RTRIM(CO.NUMCOBRADOR), '') AS NUMCOBRADOR, " & _
            " ISNULL(RTRIM(CO.DESCOBRADOR), '') AS DESCOBRADOR, " & _
            " ISNULL(A.CODVENDEDOR, 0) AS CODVENDEDOR, " & _
            " ISNULL(RTRIM(VE.NUMVENDEDOR), '') AS NUMVENDEDOR, " & _
            " ISNULL(RTRIM(VE.DESVENDEDOR), '') AS DESVENDEDOR, " & _
            " ISNULL(A.CODMONEDA, 0) AS CODMONEDA, " & _
            " ISNULL(RTRIM(M.NUMMONEDA), '') AS NUMMONEDA, " & _
            " ISNULL(RTRIM(M.DESMONEDA), '') AS DESMONEDA, " & _
            " ISNULL(A.CODSUCURSAL, 0) AS CODSUCURSAL, " & _
            " ISNULL(RTRIM(S.NUMSUCURSAL), '') AS NUMSUCURSAL, " & _
            " ISNULL(RTRIM(S.DESSUCURSAL), '') AS DESSUCURSAL, " & _
            " RTRIM(A.TELEFONO) AS TELEFONO, RTRIM(A.FAX) AS FAX, " & _
            " RTRIM(A.CORREOELECTRONICO) AS EMAIL, RTRIM(A.DIRECCIONWEB) AS WEB, " & _
            " A.LIMITECREDITO AS CREDITO, A.PORCENTAJEDCTO AS PORCENTAJEDES, BONIFICACION AS BONIFICACION, " & _
            " DIACOBROPLANILLA1 AS DIACOBROPLANILLA1, DIACOBROPLANILLA2 AS DIACOBROPLANILLA2, " & _
            " RTRIM(A.OBSERVACION) AS OBSERVACION, RTRIM(CONTACTO) AS CONTACTO, " & _
            " RTRIM(CONVERT(VARCHAR(10),A.FECHAINGRESO,103)) AS FECHAINGRESO, " & _
            " ISNULL(CONVERT(VARCHAR(10), A.FECHAANIVERSARIO, 103), '') AS FECHAANIVERSARIO, " & _
            " ISNULL(CONVERT(VARCHAR(10), A.FECHACIERRE, 103), '') AS FECHACIERRE " & _
            " FROM ASOCIACION A " & _
            " LEFT JOIN PLANCUENTAS P1 ON A.CTACLIENTE = P1.CODPLANCUENTA " & _
            " LEFT JOIN PLANCUENTAS P2 ON A.CTAINTERESAVENCER = P2.CODPLANCUENTA " & _
            " LEFT JOIN PLANCUENTAS P3 ON A.CTAINTERESCOBRADO = P3.CODPLANCUENTA " & _
            " LEFT JOIN PLANCUENTAS P4 ON A.CTAINTDOCADEVENGAR = P4.CODPLANCUENTA " & _
            " LEFT JOIN PLANCUENTAS P5 ON A.CTABONIFIPAGADA = P5.CODPLANCUENTA " & _
            " LEFT JOIN PLANCUENTAS P6 ON A.CTADEUDORESVARIOS = P6.CODPLANCUENTA " & _
            " LEFT OUTER JOIN DEPARTAMENTO D ON A.CODDEPARTAMENTO = D.CODDEPARTAMENTO " & _
            " LEFT OUTER JOIN CIUDAD CI ON A.CODCIUDAD = CI.CODCIUDAD " & _
            " LEFT OUTER JOIN ZONA Z ON A.CODZONA = Z.CODZONA " & _
            " LEFT OUTER JOIN COBRADOR CO ON A.CODCOBRADOR = CO.CODCOBRADOR " & _
            " LEFT OUTER JOIN VENDEDOR VE ON A.CODVENDEDOR = VE.CODVENDEDOR " & _
            " LEFT OUTER JOIN MONEDA M ON A.CODMONEDA = M.CODMONEDA " & _
            " LEFT OUTER JOIN SUCURSAL S ON A.CODSUCURSAL = S.CODSUCURSAL " & _
            " WHERE A.ELIMINADO = 0 AND A.CODASOCIACION = " & codigo & " "

        Try
            cmd.Connection = sqlc
            cmd.CommandText = sql
            da = New SqlClient.SqlDataAdapter(cmd)
            ' Fill adds rows to the cleared table. Columns are created on the first call and
            ' matched by name on later ones.
            da.Fill(dtDescripcion)
        Catch ex As Exception
            ' On error the message is shown and the table is returned empty.
            MsgBox(ex.ToString)
        Finally
            ser.Cerrar(sqlc)
        End Try
        Return (dtDescripcion)
    End Function

    ''' <summary>
    ''' Lists every zone of the company with its CODZONA, labelled "zone / country / department /
    ''' city" and ordered by zone name. The INNER JOINs leave out a zone whose city, department or
    ''' country row is missing.
    ''' </summary>
    Public Function Zona(ByVal codEmpresa As Long) As DataTable
        dtZona.Rows.Clear()
        ser.Abrir(sqlc)
        sql = ""
        sql = "SELECT (RTRIM(Z.DESZONA)+' / '+RTRIM(P.DESPAIS)+' / '+RTRIM(D.DESDEPARTAMENTO)+' / '+RTRIM(C.DESCIUDAD)) AS DESCRIPCION, Z.CODZONA AS CODIGO FROM ZONA Z INNER JOIN CIUDAD C ON Z.CODCIUDAD = C.CODCIUDAD " & _
            "INNER JOIN DEPARTAMENTO D ON C.CODDEPARTAMENTO = D.CODDEPARTAMENTO " & _
            " INNER JOIN PAIS P ON D.CODPAIS = P.CODPAIS WHERE Z.CODEMPRESA = " & codEmpresa & " ORDER BY Z.DESZONA"
        Try
            cmd.Connection = sqlc
            cmd.CommandText = sql
            da = New SqlClient.SqlDataAdapter(cmd)
            ' Errors are shown in a message box, leaving the cleared table empty.
            da.Fill(dtZona)
        Catch ex As Exception
            MsgBox(ex.ToString)
        Finally
            ser.Cerrar(sqlc)
        End Try
        Return (dtZona)
    End Function

    Public Function UltimoNumero(ByVal codEmpresa As Long) As String
        ' Remains 0 when the query fails, and is converted to String on return; for example 12
        ' becomes "12".
        Dim lngSiguienteNumero As Long
        ser.Abrir(sqlc)
        sql = ""
        ' Only NUMASOCIACION values of one to ten digits are cast. For '7', '12' and 'A3'
        ' the result is 12. The highest number is returned, not the next one, and 0 is returned
        ' when no numeric value exists. Deleted rows are not excluded.
        sql = "SELECT ISNULL(MAX(CAST(CASE WHEN LTRIM(RTRIM(NUMASOCIACION)) NOT LIKE '%[^0-9]%' AND LEN(LTRIM(RTRIM(NUMASOCIACION))) BETWEEN 1 AND 10 THEN LTRIM(RTRIM(NUMASOCIACION)) END AS NUMERIC(10))), 0) AS ULTIMO FROM ASOCIACION WHERE ISNUMERIC(NUMASOCIACION) = 1 AND CODEMPRESA = " & codEmpresa & ""
        Try
            cmd.Connection = sqlc
            cmd.CommandText = sql
            ' The aggregate yields one row, so the loop reads exactly one value.
            dr = cmd.ExecuteReader
            While dr.Read
                lngSiguienteNumero = dr.Item("ULTIMO")
            End While
        Catch ex As Exception
            MsgBox(ex.ToString)
        Finally
            ' dr is a shared field; the guard skips Close when no reader was ever assigned.
            If dr IsNot Nothing Then dr.Close()
            ser.Cerrar(sqlc)
        End Try
        Return lngSiguienteNumero
    End Function

End Class
