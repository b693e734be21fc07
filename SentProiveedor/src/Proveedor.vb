' Keeps supplier records in the PROVEEDOR table: it inserts, updates and soft-deletes them, and it
' reads the lookup tables (cities, zones, contacts) and the last numeric supplier number for the
' screens that edit them. Every method opens the shared connection sqlc, points the shared command
' cmd at it, runs its SQL and closes the connection in a Finally block. The three write paths also
' begin a named ReadCommitted transaction, pass the same cmd to the audit call before committing,
' and roll back on any exception. Because sqlc, cmd, sql and the DataTables are instance fields,
' calls on one instance must run one at a time.
Imports System.Data.SqlClient
Imports System.Data.SqlDbType

Public Class Proveedor

    Private funcion As New Funcion.Funcion
    Private auditoria As New SentAuditoria.Auditoria
    Dim ser As New BD.ABD
    ''' <summary>
    ''' One connection, command and transaction field are reused by every method; each method sets
    ''' cmd.Connection again, and the write methods also set cmd.Transaction, before running.
    ''' </summary>
    Dim sqlc As SqlConnection
    Dim cmd As SqlCommand
    Dim myTrans As SqlTransaction
    Dim sql As String
    ''' <summary>
    ''' These tables are cleared and refilled on every lookup call, so each call returns the same
    ''' DataTable instance, and a caller still holding an earlier result sees it replaced.
    ''' </summary>
    Dim dtCodigo As New DataTable("CODIGO")
    Dim dtCiudad As DataTable
    Dim dtDescripcion As New DataTable("DESCRIPCION")
    Dim dtZona As New DataTable("ZONA")
    Dim dr As SqlDataReader
    Dim da As SqlDataAdapter
    Dim dtContacto As New DataTable("CONTACTO")
    ''' <summary>
    ''' Holds the 1 or 0 that InsertarCOPIA writes into EXENTO; it is set just before the SQL is
    ''' built.
    ''' </summary>
    Dim auxExento As Integer

    ''' <summary>
    ''' Only dtCiudad, cmd and sqlc are created here; the other tables are created where they are
    ''' declared.
    ''' </summary>
    Sub New()
        dtCiudad = New DataTable("CIUDAD")
        cmd = New SqlCommand
        sqlc = New SqlConnection
    End Sub

#Region "funcionInsertar"
    ''' <summary>
    ''' Inserts one supplier inside a transaction, writes an audit entry with the insert flag (1, 0,
    ''' 0) and returns True; on any failure it rolls back and returns False.
    ''' </summary>
    Public Function Insertar(ByVal numproveedor As String, _
                                          ByVal apellido As String, _
                                          ByVal nombre As String, _
                                          ByVal dni As String, _
                                          ByVal ruc As String, _
                                          ByVal beneficiario As String, _
                                          ByVal direccion As String, _
                                          ByVal codciudad As String, _
                                          ByVal codzona As String, _
                                          ByVal telefono As String, _
                                          ByVal celular As String, _
                                          ByVal fax As String, _
                                          ByVal mail As String, _
                                          ByVal web As String, _
                                          ByVal codcuenta As String, _
                                          ByVal obs As String, _
                                          ByVal codcomprobante As Long, _
                                          ByVal codcondicion As Long, _
                                          ByVal codcuentach As String, _
                                          ByVal plazoentrega As String, _
                                          ByVal cantidaddias As String, _
                                          ByVal codUsuario As Long, _
                                          ByVal codEmpresa As Long) As Boolean

        ' Val gives 0 for an empty or non-numeric code, so "", "abc" or "0" become the "NULL"
        ' marker that AgregarNumero turns into DBNull, while "12" is kept and later sent as the
        ' text "12".
        If Val(codcuenta) = 0 Then
            codcuenta = "NULL"
        End If
        If Val(codcuentach) = 0 Then
            codcuentach = "NULL"
        End If
        If Val(codciudad) = 0 Then
            codciudad = "NULL"
        End If
        If Val(codzona) = 0 Then
            codzona = "NULL"
        End If

        ' ser.Abrir runs first because BeginTransaction needs an open connection; the transaction
        ' name is used again by Rollback in the Catch.
        ser.Abrir(sqlc)
        myTrans = sqlc.BeginTransaction(IsolationLevel.ReadCommitted, "InsertarProveedor")
        cmd.Connection = sqlc
        cmd.Transaction = myTrans

        Try
            sql = ""

            ' The new key is computed inside the same batch as MAX(CODPROVEEDOR) + 1 over the
            ' whole table, not per company. For example, an empty table gives ISNULL(NULL, 0) + 1
            ' = 1, and a highest key of 41 gives 42.
            sql = "DECLARE @CODIGO AS NUMERIC(18) SET @CODIGO = (SELECT ISNULL(MAX(CODPROVEEDOR), 0) + 1 FROM PROVEEDOR) " & _
                                                    "INSERT INTO PROVEEDOR(CODPROVEEDOR, NUMPROVEEDOR, NOMBRE, APELLIDO, NUMCEDULA, RUC, " & _
                                                    "DIRECCION, CODZONA, CODCIUDAD, TELEFONO, CELULAR, FAX, EMAIL, WEB, CODPLANCUENTA, OBSERVACION, " & _
                                                    "CODCOMPROBANTE,CODCONDICION,CODPLANCUENTACHEQUE, PLAZOENTREGA,CANTIDADDIAS, " & _
                                                    "BENEFICIARIO, CODUSUARIO, CODEMPRESA, FECGRA) " & _
                    "VALUES(@CODIGO, @NUMPROVEEDOR, @NOMBRE, @APELLIDO, " & _
                    "@NUMCEDULA, @RUC, @DIRECCION, " & _
                    "@CODZONA, @CODCIUDAD, " & _
                    "@TELEFONO, @CELULAR, @FAX, @EMAIL, " & _
                    "@WEB, @CODPLANCUENTA, @OBSERVACION, "

            ' A zero voucher type or payment condition is written as a literal NULL. Otherwise the
            ' number goes straight into the text, so codcomprobante = 5 with codcondicion = 0
            ' appends "5, NULL, ".
            If codcomprobante = 0 Then

                sql &= "NULL, "
            Else
                sql &= " " & codcomprobante & ", "
            End If
            If codcondicion = 0 Then
                sql &= "NULL, "
            Else
                sql &= " " & codcondicion & ", "
            End If

            ' The user, company and GETDATE() are concatenated into the statement. The remaining
            ' values are bound through the parameters added next, which must match every @ name in
            ' the text.
            sql &= " @CODPLANCUENTACHEQUE,@PLAZOENTREGA,@CANTIDADDIAS,@BENEFICIARIO," & codUsuario & ", " & codEmpresa & ",GETDATE())"
            cmd.CommandText = sql
            ' Text fields go through AgregarTexto, which turns Nothing into an empty string. The
            ' four code fields go through AgregarNumero, so the "NULL" markers set above become
            ' database NULLs.
            AgregarTexto("@NUMPROVEEDOR", numproveedor)
            AgregarTexto("@NOMBRE", nombre)
            AgregarTexto("@APELLIDO", apellido)
            AgregarTexto("@NUMCEDULA", dni)
            AgregarTexto("@RUC", ruc)
            AgregarTexto("@DIRECCION", direccion)
            AgregarNumero("@CODZONA", codzona)
            AgregarNumero("@CODCIUDAD", codciudad)
            AgregarTexto("@TELEFONO", telefono)
            AgregarTexto("@CELULAR", celular)
            AgregarTexto("@FAX", fax)
            AgregarTexto("@EMAIL", mail)
            AgregarTexto("@WEB", web)
            AgregarNumero("@CODPLANCUENTA", codcuenta)
            AgregarTexto("@OBSERVACION", obs)
            AgregarNumero("@CODPLANCUENTACHEQUE", codcuentach)
            AgregarTexto("@PLAZOENTREGA", plazoentrega)
            AgregarTexto("@CANTIDADDIAS", cantidaddias)
            AgregarTexto("@BENEFICIARIO", beneficiario)
            ' Parameters are cleared right after execution because the audit call below receives
            ' the same cmd, and stale parameters would still be attached to it.
            cmd.ExecuteNonQuery()
            cmd.Parameters.Clear()

            ' The audit entry uses the supplier number, DNI, RUC and full name. It runs before
            ' Commit, so an exception from it reaches the Catch and undoes the insert.
            auditoria.InsertarTabla("Proveedor", "Codigo = " & numproveedor & " DNI = " & dni & " RUC = " & ruc, apellido & " " & nombre, 1, 0, 0, codUsuario, codEmpresa, cmd)

            myTrans.Commit()
            Return True
        Catch ex As Exception
            ' If Rollback itself throws and the transaction still reports a connection, the method
            ' returns False without showing a message. Otherwise it falls through to the message
            ' box below.
            Try
                myTrans.Rollback("InsertarProveedor")
            Catch ex2 As Exception
                If myTrans.Connection IsNot Nothing Then
                    Return False
                End If
            End Try
            ' The full exception text is shown to the user before False is returned.
            MsgBox(ex.ToString)
            Return False
        Finally
            ' This runs on every path, including the Return statements above, so the next call
            ' finds cmd without parameters and the connection closed.
            cmd.Parameters.Clear()
            ser.Cerrar(sqlc)
        End Try
    End Function
#End Region

#Region "funcionModificar"
    ''' <summary>
    ''' Updates the supplier with key codigo inside a transaction and audits it with the modify flag
    ''' (0, 1, 0). NUMPROVEEDOR is not changed; numproveedor is only used in the audit text.
    ''' </summary>
    Public Function Modificar(ByVal codigo As Long, _
                                            ByVal numproveedor As String, _
                                            ByVal apellido As String, _
                                            ByVal nombre As String, _
                                            ByVal dni As String, _
                                            ByVal ruc As String, _
                                            ByVal beneficiario As String, _
                                            ByVal direccion As String, _
                                            ByVal codciudad As String, _
                                            ByVal codzona As String, _
                                            ByVal telefono As String, _
                                            ByVal celular As String, _
                                            ByVal fax As String, _
                                            ByVal mail As String, _
                                            ByVal web As String, _
                                            ByVal codcuenta As String, _
                                            ByVal obs As String, _
                                            ByVal plazoentrega As String, _
                                            ByVal cantidaddias As String, _
                                            ByVal codcomprobante As Long, _
                                            ByVal codcondicion As Long, _
                                            ByVal codcuentach As String, _
                                            ByVal codUsuario As Long, _
                                            ByVal codEmpresa As Long) As Boolean

        If Val(codcuenta) = 0 Then
            codcuenta = "NULL"
        End If
        If Val(codcuentach) = 0 Then
            codcuentach = "NULL"
        End If
        If Val(codciudad) = 0 Then
            codciudad = "NULL"
        End If
        If Val(codzona) = 0 Then
            codzona = "NULL"
        End If

        ser.Abrir(sqlc)
        myTrans = sqlc.BeginTransaction(IsolationLevel.ReadCommitted, "ModificarProveedor")
        cmd.Connection = sqlc
        cmd.Transaction = myTrans

        Try
            sql = ""

            ' The columns are built in the same order as the parameters added further down, though
            ' the names rather than the order are what bind them.
            sql = "UPDATE PROVEEDOR SET  NOMBRE = @NOMBRE, APELLIDO = @APELLIDO" & _
                ",  NUMCEDULA = @NUMCEDULA , " & _
                "RUC = @RUC, DIRECCION = @DIRECCION" & _
                ",  CODZONA = @CODZONA , " & _
                "CODCIUDAD = @CODCIUDAD,  TELEFONO = @TELEFONO" & _
                ", CELULAR = @CELULAR" & _
                ",  FAX = @FAX, " & _
                "EMAIL = @EMAIL,  WEB = @WEB, BENEFICIARIO = @BENEFICIARIO, " & _
                " CODPLANCUENTA = @CODPLANCUENTA, OBSERVACION = @OBSERVACION, " & _
                "CODUSUARIO = " & codUsuario & ", "


            ' As in Insertar, a zero condition or voucher type is written as NULL. For example,
            ' codcondicion = 3 appends " CODCONDICION= 3 , ".
            If codcondicion <> 0 Then
                sql = sql & " CODCONDICION= " & codcondicion & " , "
            Else
                sql = sql & " CODCONDICION= NULL , "
            End If


            If codcomprobante <> 0 Then
                sql = sql & " CODCOMPROBANTE = " & codcomprobante & " ,"
            Else
                sql = sql & " CODCOMPROBANTE = NULL,"
            End If

            sql = sql & " CODPLANCUENTACHEQUE= @CODPLANCUENTACHEQUE,  " _
            & "PLAZOENTREGA= @PLAZOENTREGA , " _
            & "CANTIDADDIAS = @CANTIDADDIAS"

            ' The WHERE uses the numeric key codigo. The company and timestamp are also
            ' overwritten, so the row takes the caller's codEmpresa.
            sql = sql & ", CODEMPRESA = " & codEmpresa & ", FECGRA = GETDATE()  WHERE CODPROVEEDOR = " & codigo & ""
            cmd.CommandText = sql
            AgregarTexto("@NOMBRE", nombre)
            AgregarTexto("@APELLIDO", apellido)
            AgregarTexto("@NUMCEDULA", dni)
            AgregarTexto("@RUC", ruc)
            AgregarTexto("@DIRECCION", direccion)
            AgregarNumero("@CODZONA", codzona)
            AgregarNumero("@CODCIUDAD", codciudad)
            AgregarTexto("@TELEFONO", telefono)
            AgregarTexto("@CELULAR", celular)
            AgregarTexto("@FAX", fax)
            AgregarTexto("@EMAIL", mail)
            AgregarTexto("@WEB", web)
            AgregarTexto("@BENEFICIARIO", beneficiario)
            AgregarNumero("@CODPLANCUENTA", codcuenta)
            AgregarTexto("@OBSERVACION", obs)
            AgregarNumero("@CODPLANCUENTACHEQUE", codcuentach)
            AgregarTexto("@PLAZOENTREGA", plazoentrega)
            AgregarTexto("@CANTIDADDIAS", cantidaddias)
            cmd.ExecuteNonQuery()
            cmd.Parameters.Clear()

            ' The audit runs on the same cmd and transaction as the update, so an audit failure
            ' rolls the update back too.
            auditoria.InsertarTabla("Proveedor", "Codigo = " & numproveedor & " DNI = " & dni & " RUC = " & ruc, apellido & " " & nombre, 0, 1, 0, codUsuario, codEmpresa, cmd)

            myTrans.Commit()
            Return True
        Catch ex As Exception
            Try
                myTrans.Rollback("ModificarProveedor")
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
#End Region

#Region "FuncionEliminar"
    ''' <summary>
    ''' Soft-deletes a supplier: the row stays in the table with ELIMINADO = 1, the deletion time
    ''' and the reason moteli, and an audit entry with the delete flag (0, 0, 1) is written in the
    ''' same transaction.
    ''' </summary>
    Public Function Eliminar(ByVal codigo As Long, _
                             ByVal numproveedor As String, _
                             ByVal dni As String, _
                             ByVal ruc As String, _
                             ByVal apellido As String, _
                             ByVal nombre As String, _
                             ByVal moteli As String, _
                             ByVal codUsuario As Long, _
                             ByVal codEmpresa As Long) As Boolean
        ser.Abrir(sqlc)
        myTrans = sqlc.BeginTransaction(IsolationLevel.ReadCommitted, "EliminarProveedor")
        cmd.Connection = sqlc
        cmd.Transaction = myTrans
        Try
            sql = ""

            sql = ""
            ' Only the reason is bound as a parameter; the key is concatenated into the text.
            sql = "UPDATE PROVEEDOR SET ELIMINADO = 1, FECELI = GETDATE(), MOTELI = @MOTELI WHERE " & _
                "CODPROVEEDOR = " & codigo & " "
            cmd.CommandText = sql
            AgregarTexto("@MOTELI", moteli)
            cmd.ExecuteNonQuery()
            cmd.Parameters.Clear()
            ' The name, DNI and RUC passed in are used only for the audit text and are not checked
            ' against the row.
            auditoria.InsertarTabla("Proveedor", "Codigo = " & numproveedor & " DNI = " & dni & " RUC = " & ruc, apellido & " " & nombre, 0, 0, 1, codUsuario, codEmpresa, cmd)
            myTrans.Commit()
            Return True
        Catch ex As Exception
            Try
                myTrans.Rollback("EliminarProveedor")
            Catch ex2 As Exception
                If myTrans.Connection IsNot Nothing Then
                    Return False
                End If
            End Try
            ' Unlike the insert and update methods, a failure here shows no message; the caller
            ' only sees False.
            Return False
        Finally
            cmd.Parameters.Clear()
            ser.Cerrar(sqlc)
        End Try
    End Function
#End Region

#Region "funcionRecorrerCodigo"

    'FUNCION PARA RECORRER EL DATATABLE DE CODIGOS
    Public Function DsRecorrerCodigo(ByVal codigo As Long) As DataTable
        ' Clearing the rows first stops Fill from adding this call's keys to the previous results.
        dtCodigo.Rows.Clear()
        ser.Abrir(sqlc)
        da = New SqlDataAdapter
        sql = ""
        ' The parameter codigo is compared with CODEMPRESA, so it selects the keys of one company.
        ' Rows with ELIMINADO = 1 are left out, while a NULL ELIMINADO counts as not deleted.
        sql = "SELECT CODPROVEEDOR FROM PROVEEDOR WHERE ISNULL(ELIMINADO, 0) = 0 AND CODEMPRESA = " & codigo & ""

        ' Errors are ignored, so on failure the method returns whatever rows were loaded before
        ' the exception, possibly none.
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

#Region "funcionRecorrerDescripcion"

    'FUNCION PARA RECORRER EL DATATABLE DE SEGUN LA DESCRIPCION
    Public Function DsRecorrerDescripcion(ByVal codigo As Long) As DataTable
        ' Fills a single supplier row by key, joined with its zone, city, category, both ledger
        ' accounts, voucher type and payment condition.
        dtDescripcion.Rows.Clear()
        ser.Abrir(sqlc)
        sql = ""
        ' LEFT joins keep the supplier even when a code points to no row, and the ISNULL defaults
        ' then give 0 or a blank for the missing values. Dates come back as dd/mm/yyyy text (style
        ' 103). The beneficiary column is aliased BENEFICARIO, so callers must read it under that
        ' name. There is no ELIMINADO filter, so soft-deleted suppliers are still returned here.
        sql = " SELECT " & vbCrLf & _
              " ISNULL(P.CODPROVEEDOR, 0) AS CODPROVEEDOR, ISNULL(RTRIM(P.NUMPROVEEDOR), ' ') AS NUMPROVEEDOR, " & vbCrLf & _
              " RTRIM(P.NOMBRE) AS NOMBRE, RTRIM(P.APELLIDO) AS APELLIDO, RTRIM(P.NUMCEDULA) AS NUMCEDULA, " & vbCrLf & _
              " ISNULL(RTRIM(P.RUC), ' ') AS RUC, ISNULL(RTRIM(P.DIRECCION), ' ') AS DIRECCION, " & vbCrLf & _
              " ISNULL(RTRIM(P.TELEFONO), ' ') AS TELEFONO, ISNULL(RTRIM(P.CELULAR), ' ') AS CELULAR, " & vbCrLf & _
              " ISNULL(RTRIM(P.FAX), ' ') AS FAX, ISNULL(RTRIM(P.EMAIL), ' ') AS EMAIL, " & vbCrLf & _
              " ISNULL(RTRIM(P.NOMENCLATURA),'') AS NOMENCLATURA, ISNULL(RTRIM(P.COMISION), ' ') AS COMISION,  " & vbCrLf & _
              " CONVERT(VARCHAR(10), P.FULLCOMPRA, 103) AS FULLCOMPRA, CONVERT(VARCHAR(10), P.FULLPAGO, 103) AS FULLPAGO, " & vbCrLf & _
              " ISNULL(RTRIM(P.RUBRO),'') AS RUBRO, ISNULL(RTRIM(P.MOTELI),'') AS MOTELI, " & vbCrLf & _
              " ISNULL(RTRIM(P.BENEFICIARIO),'') AS BENEFICARIO, " & vbCrLf & _
              " ISNULL(RTRIM(P.WEB), ' ') AS WEB, " & vbCrLf & _
              " ISNULL(C.CODCIUDAD,0) AS CODCIUDAD, " & vbCrLf & _
              " ISNULL(Z.CODZONA, 0) AS CODZONA, " & vbCrLf & _
              " ISNULL(RTRIM(Z.NUMZONA), '') AS NUMZONA, " & vbCrLf & _
              " ISNULL(RTRIM(Z.DESZONA), '') AS DESZONA, " & vbCrLf & _
              " ISNULL(PC.CODPLANCUENTA, 0) AS CUENTAPROVEEDOR, " & vbCrLf & _
              " ISNULL(RTRIM(PC.NUMPLANCUENTA), ' ') AS NUMCUENTAPROVEEDOR, " & vbCrLf & _
              " ISNULL(RTRIM(PC.DESPLANCUENTA), ' ') AS DESCUENTAPROVEEDOR, " & vbCrLf & _
              " ISNULL(TC.CODCOMPROBANTE, 0) AS CODCOMPROBANTE, " & vbCrLf & _
              " ISNULL(RTRIM(TC.NUMTIPOCOMPRO), ' ') AS NUMCOMPROBANTE, " & vbCrLf & _
              " ISNULL(RTRIM(TC.DESCOMPROBANTE), ' ') AS DESCOMPROBANTE, " & vbCrLf & _
              " ISNULL(CC.CODCONDICION, 0) AS CODCONDICION, " & vbCrLf & _
              " ISNULL(RTRIM(CC.NUMCONDICION), ' ') AS NUMCONDICION, " & vbCrLf & _
              " ISNULL(RTRIM(CC.DESCONDICION), ' ') AS DESCONDICION, " & vbCrLf & _
              " ISNULL(PCH.CODPLANCUENTA, 0) AS CUENTACHEQUE, " & vbCrLf & _
              " ISNULL(RTRIM(PCH.NUMPLANCUENTA), ' ') AS NUMCUENTACHEQUE, " & vbCrLf & _
              " ISNULL(RTRIM(PCH.DESPLANCUENTA), ' ') AS DESCUENTACHEQUE, " & vbCrLf & _
              " ISNULL(RTRIM(P.OBSERVACION), ' ') AS OBSERVACION, ISNULL(R.DESRUBRO, '') AS DESRUBRO, " & vbCrLf & _
              " ISNULL(RTRIM(P.NROTIMBRADO), ' ') AS NROTIMBRADO, CONVERT(VARCHAR(10), P.VALIDEZ, 103) AS VALIDEZ, " & vbCrLf & _
              " ISNULL(RTRIM(P.EXENTO), ' ') AS EXENTO, " & vbCrLf & _
              " ISNULL(P.CANTIDADDIAS, 0) AS CANTIDADDIAS, ISNULL(P.PLAZOENTREGA, 0) AS PLAZOENTREGA " & vbCrLf & _
              " FROM PROVEEDOR P " & vbCrLf & _
              " LEFT OUTER JOIN ZONA Z ON P.CODZONA = Z.CODZONA " & vbCrLf & _
              " LEFT OUTER JOIN CIUDAD C ON P.CODCIUDAD = C.CODCIUDAD " & vbCrLf & _
              " LEFT OUTER JOIN RUBRO R ON P.RUBRO = R.CODRUBRO " & vbCrLf & _
              " LEFT OUTER JOIN PLANCUENTAS PC ON P.CODPLANCUENTA = PC.CODPLANCUENTA " & vbCrLf & _
              " LEFT OUTER JOIN PLANCUENTAS PCH ON P.CODPLANCUENTACHEQUE = PCH.CODPLANCUENTA " & vbCrLf & _
              " LEFT OUTER JOIN TIPOCOMPROBANTE TC ON P.CODCOMPROBANTE = TC.CODCOMPROBANTE " & vbCrLf & _
              " LEFT OUTER JOIN CONDICIONPAGO CC ON P.CODCONDICION = CC.CODCONDICION " & vbCrLf & _
              " WHERE P.CODPROVEEDOR = " & codigo & " " & vbCrLf & _
              " ORDER BY CODPROVEEDOR "
        Try
            cmd.Connection = sqlc
            cmd.CommandText = sql
            da = New SqlDataAdapter(cmd)
            da.Fill(dtDescripcion)
        Catch ex As Exception
            ' Unlike the code and city lookups, a failure here is shown to the user, and the table
            ' is returned empty or partly filled.
            MsgBox(ex.ToString)
        Finally
            ser.Cerrar(sqlc)
        End Try
        Return dtDescripcion
    End Function
#End Region

#Region "funcionZona"
    'FUNCION PARA TRAER LAS ZONAS CARGADAS
    Public Function Zona(ByVal codEmpresa As Long) As DataTable
        ' Builds the list of places for a company, one row per city.
        dtZona.Rows.Clear()
        ser.Abrir(sqlc)
        sql = ""
        ' Each row joins city, zone, department and country into one label, such as "City / Zone /
        ' Department / Country", and CODIGO is the city code, not the zone code. Inner joins drop
        ' any city whose zone, department or country is missing. The company filter applies to the
        ' zone.
        sql = "SELECT (RTRIM(C.DESCIUDAD)+' / '+RTRIM(Z.DESZONA)+' / '+RTRIM(D.DESDEPARTAMENTO)+' / '+RTRIM(P.DESPAIS)) AS DESCRIPCION, " _
            & " C.CODCIUDAD AS CODIGO " _
            & " FROM ZONA Z " _
            & " INNER JOIN DEPARTAMENTO D ON Z.CODDEPARTAMENTO = D.CODDEPARTAMENTO " _
            & " INNER JOIN PAIS P ON D.CODPAIS = P.CODPAIS " _
            & " INNER JOIN CIUDAD C ON Z.CODZONA = C.CODZONA " _
            & " WHERE Z.CODEMPRESA = " & codEmpresa & " " _
            & " ORDER BY C.DESCIUDAD "
        Try
            cmd.Connection = sqlc
            cmd.CommandText = sql
            da = New SqlDataAdapter(cmd)
            da.Fill(dtZona)
        Catch ex As Exception

        Finally
            ser.Cerrar(sqlc)
        End Try
        Return dtZona
    End Function
#End Region
    'FUNCION PARA TRAER LAS CIUDADES CARGADAS
    Public Function Ciudad(ByVal codEmpresa As Long) As DataTable
        dtCiudad.Rows.Clear()
        ser.Abrir(sqlc)
        sql = ""
        ' Returns the company's cities as DESCRIPCION and CODIGO, sorted by name, with the same
        ' column names as Zona. Errors are ignored, as in Zona.
        sql = "SELECT RTRIM(C.DESCIUDAD) AS DESCRIPCION, C.CODCIUDAD AS CODIGO FROM CIUDAD C WHERE C.CODEMPRESA = " _
            & codEmpresa & " ORDER BY C.DESCIUDAD"
        Try
            cmd.Connection = sqlc
            cmd.CommandText = sql
            da = New SqlDataAdapter(cmd)
            da.Fill(dtCiudad)
        Catch ex As Exception

        Finally
            ser.Cerrar(sqlc)
        End Try
        Return dtCiudad
    End Function


#Region "Ultimo Numero"
    'proceso para sacar el maximo numero 
    Public Function UltimoNumero(ByVal codEmpresa As Long) As String
        ' Numero stays 0 if the query fails or returns no row, and the Long is converted to String
        ' on return.
        Dim numero As Long
        ser.Abrir(sqlc)
        sql = ""
        ' Only NUMPROVEEDOR values that ISNUMERIC accepts are cast and compared. For example,
        ' "15", "7" and "abc" give 15, and a company with no numeric numbers gives 0.
        sql = "SELECT ISNULL(MAX(CAST(NUMPROVEEDOR AS NUMERIC(10))), 0) AS ULTIMO FROM PROVEEDOR " & _
            "WHERE ISNUMERIC(NUMPROVEEDOR) = 1 AND CODEMPRESA = " & codEmpresa & ""

        Try
            cmd.Connection = sqlc
            cmd.CommandText = sql
            dr = cmd.ExecuteReader
            ' The aggregate returns exactly one row, so the loop runs once.
            While dr.Read
                numero = dr.Item("ULTIMO")
            End While
        Catch ex As Exception
            MsgBox(ex.ToString)
        Finally
            If dr IsNot Nothing Then dr.Close()
            ser.Cerrar(sqlc)
        End Try
        ' The number returned is the current maximum, not the next free one.
        Return numero
    End Function
#End Region

    ''' <summary>
    ''' Returns the contacts of one supplier within a company, each with its code, name and position
    ''' title, sorted by name.
    ''' </summary>
    Public Function CargoContacto(ByVal codproveedor As Long, ByVal codempresa As Long) As DataTable
        dtContacto.Rows.Clear()
        ser.Abrir(sqlc)
        sql = ""
        ' The comma join with N.CODCARGO = CA.CODCARGO acts as an inner join, so contacts whose
        ' position code has no CARGOCONTACTO row are not listed.
        sql = "SELECT ISNULL(N.NUMCONTACTO,'') AS CODIGO, ISNULL(N.DESNOMBRECONTACTO,'') AS NOMBRE, " _
        & "ISNULL(CA.DESCARGO,'') AS CARGO FROM NOMBRECONTACTO N,CARGOCONTACTO CA WHERE N.CODEMPRESA = " _
        & codempresa & " AND N.CODCARGO = CA.CODCARGO AND N.CODPROVEEDOR = " _
        & codproveedor & " ORDER BY N.DESNOMBRECONTACTO"
        Try
            cmd.Connection = sqlc
            cmd.CommandText = sql
            da = New SqlDataAdapter(cmd)
            da.Fill(dtContacto)
        Catch ex As Exception
            MsgBox(ex.ToString)
        Finally
            ser.Cerrar(sqlc)
        End Try
        Return dtContacto
    End Function

#Region "funcionInsertar"

    ''' <summary>
    ''' Inserts a supplier with the extra fiscal and classification fields. It marks the row as not
    ''' deleted, sets EXENTO from the flag and fills the three dates in the same batch when text is
    ''' given for them.
    ''' </summary>
    Public Function InsertarCOPIA(ByVal numproveedor As String, _
                                  ByVal apellido As String, _
                                  ByVal nombre As String, _
                                  ByVal dni As String, _
                                  ByVal ruc As String, _
                                  ByVal beneficiario As String, _
                                  ByVal direccion As String, _
                                  ByVal codciudad As String, _
                                  ByVal codzona As String, _
                                  ByVal telefono As String, _
                                  ByVal celular As String, _
                                  ByVal fax As String, _
                                  ByVal mail As String, _
                                  ByVal web As String, _
                                  ByVal codcuenta As String, _
                                  ByVal obs As String, _
                                  ByVal codcomprobante As Long, _
                                  ByVal codcondicion As Long, _
                                  ByVal codcuentach As String, _
                                  ByVal plazoentrega As String, _
                                  ByVal cantidaddias As String, _
                                  ByVal codUsuario As Long, _
                                  ByVal Timbrado As String, _
                                  ByVal Nomenclatura As String, _
                                  ByVal Comision As String, _
                                  ByVal fullCompra As String, _
                                  ByVal Fullpago As String, _
                                  ByVal Rubro As String, _
                                  ByVal Moteli As String, _
                                  ByVal validez As String, _
                                  ByVal Exento As Boolean, _
                                  ByVal codEmpresa As Long) As Boolean
        If Val(codcuenta) = 0 Then
            codcuenta = "NULL"
        End If
        If Val(codcuentach) = 0 Then
            codcuentach = "NULL"
        End If
        ' Comision and Rubro follow the same rule as the codes: a Val of 0 becomes the "NULL"
        ' marker for AgregarNumero.
        If Val(Comision) = 0 Then
            Comision = "NULL"
        End If
        If Val(Rubro) = 0 Then
            Rubro = "NULL"
        End If
        If Val(codciudad) = 0 Then
            codciudad = "NULL"
        End If
        If Val(codzona) = 0 Then
            codzona = "NULL"
        End If

        ' Exento is a Boolean, so one of these branches always runs and auxExento is always 1 or
        ' 0.
        If Exento = True Then
            auxExento = 1
        ElseIf Exento = False Then
            auxExento = 0
        End If

        ser.Abrir(sqlc)
        myTrans = sqlc.BeginTransaction(IsolationLevel.ReadCommitted, "InsertarProveedor")
        cmd.Connection = sqlc
        cmd.Transaction = myTrans

        Try
            sql = ""

            ' Unlike Insertar, the voucher type and condition are concatenated as given, so a 0 is
            ' stored as 0, not NULL. The row starts with ELIMINADO = 0, FECELI = GETDATE() and
            ' NULL dates. @CODIGO stays defined for the rest of the batch, so the UPDATEs appended
            ' below can use it.
            sql = "DECLARE @CODIGO AS NUMERIC(18) SET @CODIGO = (SELECT ISNULL(MAX(CODPROVEEDOR), 0) + 1 FROM PROVEEDOR) " & _
                           "INSERT INTO PROVEEDOR(CODPROVEEDOR, NUMPROVEEDOR, NOMBRE, APELLIDO, NUMCEDULA, " & _
                           "RUC, DIRECCION, CODZONA, CODCIUDAD, TELEFONO, CELULAR, " & _
                           "FAX, EMAIL, WEB, CODPLANCUENTA, OBSERVACION, CODCOMPROBANTE,CODCONDICION," & _
                           "CODPLANCUENTACHEQUE, PLAZOENTREGA,CANTIDADDIAS, " & _
                           "BENEFICIARIO, CODUSUARIO, NROTIMBRADO, NOMENCLATURA, COMISION, " & _
                           "FULLCOMPRA, FULLPAGO, RUBRO, MOTELI, ELIMINADO, Feceli, " & _
                           "VALIDEZ, EXENTO, CODEMPRESA, FECGRA) " & _
                           "VALUES(@CODIGO, @NUMPROVEEDOR, @NOMBRE, @APELLIDO" & _
                           ", @NUMCEDULA, @RUC, @DIRECCION" & _
                           ", @CODZONA, @CODCIUDAD" & _
                           " , @TELEFONO, @CELULAR, @FAX, @EMAIL" & _
                           ", @WEB, @CODPLANCUENTA, @OBSERVACION, " & codcomprobante & ", " & codcondicion & _
                           ", @CODPLANCUENTACHEQUE, @PLAZOENTREGA, @CANTIDADDIAS" & _
                           ", @BENEFICIARIO, " & codUsuario & ", @NROTIMBRADO, @NOMENCLATURA" & _
                           ", @COMISION, NULL, NULL, @RUBRO, @MOTELI, 0, GETDATE(),   " & _
                           "NULL, " & auxExento & ", " & codEmpresa & ", GETDATE() ) " & vbNewLine

            AgregarTexto("@NUMPROVEEDOR", numproveedor)
            AgregarTexto("@NOMBRE", nombre)
            AgregarTexto("@APELLIDO", apellido)
            AgregarTexto("@NUMCEDULA", dni)
            AgregarTexto("@RUC", ruc)
            AgregarTexto("@DIRECCION", direccion)
            AgregarNumero("@CODZONA", codzona)
            AgregarNumero("@CODCIUDAD", codciudad)
            AgregarTexto("@TELEFONO", telefono)
            AgregarTexto("@CELULAR", celular)
            AgregarTexto("@FAX", fax)
            AgregarTexto("@EMAIL", mail)
            AgregarTexto("@WEB", web)
            AgregarNumero("@CODPLANCUENTA", codcuenta)
            AgregarTexto("@OBSERVACION", obs)
            AgregarNumero("@CODPLANCUENTACHEQUE", codcuentach)
            AgregarTexto("@PLAZOENTREGA", plazoentrega)
            AgregarTexto("@CANTIDADDIAS", cantidaddias)
            AgregarTexto("@BENEFICIARIO", beneficiario)
            AgregarTexto("@NROTIMBRADO", Timbrado)
            AgregarTexto("@NOMENCLATURA", Nomenclatura)
            AgregarNumero("@COMISION", Comision)
            AgregarNumero("@RUBRO", Rubro)
            AgregarTexto("@MOTELI", Moteli)

            ' Each date with text adds an UPDATE on the new row and its parameter. An empty string
            ' leaves the NULL from the insert. The parameters can be added before the SQL is final
            ' because they are bound only when the command runs.
            If fullCompra <> "" Then
                sql = sql & "UPDATE PROVEEDOR SET FULLCOMPRA = @FULLCOMPRA WHERE CODPROVEEDOR = @CODIGO "
                AgregarTexto("@FULLCOMPRA", fullCompra)
            End If
            If Fullpago <> "" Then
                sql = sql & "UPDATE PROVEEDOR SET FULLPAGO = @FULLPAGO WHERE CODPROVEEDOR = @CODIGO "
                AgregarTexto("@FULLPAGO", Fullpago)
            End If
            If validez <> "" Then
                sql = sql & "UPDATE PROVEEDOR SET validez = @VALIDEZ WHERE CODPROVEEDOR = @CODIGO "
                AgregarTexto("@VALIDEZ", validez)
            End If
            ' CommandText is set only after the optional UPDATEs have been appended, so the insert
            ' and the date updates run as one batch in one round trip.
            cmd.CommandText = sql
            cmd.ExecuteNonQuery()
            cmd.Parameters.Clear()

            auditoria.InsertarTabla("Proveedor", "Codigo = " & numproveedor & " DNI = " & dni & " RUC = " & ruc, apellido & " " & nombre, 1, 0, 0, codUsuario, codEmpresa, cmd)

            myTrans.Commit()
            Return True

        Catch ex As Exception
            Try
                myTrans.Rollback("InsertarProveedor")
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
#End Region

#Region "funcionModificar"
    ''' <summary>
    ''' Updates the extended supplier fields by key. Its parameter order differs from Modificar:
    ''' nombre comes before apellido. It does not change CODEMPRESA, FECGRA or NUMPROVEEDOR.
    ''' </summary>
    Public Function ModificarCOPIA(ByVal codigo As Long, _
                                ByVal numproveedor As String, _
                                ByVal nombre As String, _
                                ByVal apellido As String, _
                                ByVal dni As String, _
                                ByVal ruc As String, _
                                ByVal beneficiario As String, _
                                ByVal direccion As String, _
                                ByVal codciudad As String, _
                                ByVal codzona As String, _
                                ByVal telefono As String, _
                                ByVal celular As String, _
                                ByVal fax As String, _
                                ByVal mail As String, _
                                ByVal web As String, _
                                ByVal codcuenta As String, _
                                ByVal obs As String, _
                                ByVal codcomprobante As Long, _
                                ByVal codcondicion As Long, _
                                ByVal codcuentach As String, _
                                ByVal plazoentrega As String, _
                                ByVal cantidaddias As String, _
                                ByVal codUsuario As Long, _
                                ByVal Timbrado As String, _
                                ByVal Nomenclatura As String, _
                                ByVal Comision As String, _
                                ByVal fullCompra As String, _
                                ByVal Fullpago As String, _
                                ByVal Rubro As String, _
                                ByVal Moteli As String, _
                                ByVal validez As String, _
                                ByVal Exento As Boolean, _
                                ByVal codEmpresa As Long) As Boolean
        If Val(codcuenta) = 0 Then
            codcuenta = "NULL"
        End If
        If Val(codcuentach) = 0 Then
            codcuentach = "NULL"
        End If
        If Val(Comision) = 0 Then
            Comision = "NULL"
        End If
        If Val(codciudad) = 0 Then
            codciudad = "NULL"
        End If
        If Val(codzona) = 0 Then
            codzona = "NULL"
        End If
        If Val(Rubro) = 0 Then
            Rubro = "NULL"
        End If

        ser.Abrir(sqlc)
        myTrans = sqlc.BeginTransaction(IsolationLevel.ReadCommitted, "ModificarProveedor")
        cmd.Connection = sqlc
        cmd.Transaction = myTrans

        Try
            sql = ""

            ' FULLCOMPRA, FULLPAGO and VALIDEZ are first set to NULL. The UPDATEs appended
            ' below restore only the dates that have text, so passing an empty date clears the
            ' stored one.
            sql = " UPDATE PROVEEDOR SET  NOMBRE = @NOMBRE, APELLIDO = @APELLIDO" & _
                ",  NUMCEDULA = @NUMCEDULA, " & _
                "RUC = @RUC, BENEFICIARIO = @BENEFICIARIO" & _
                ", DIRECCION = @DIRECCION,  CODCIUDAD = @CODCIUDAD" & _
                ", CODZONA = @CODZONA, " & _
                "TELEFONO = @TELEFONO, CELULAR = @CELULAR,  FAX = @FAX, " & _
                "EMAIL = @EMAIL, WEB = @WEB,  CODPLANCUENTA = @CODPLANCUENTA, " & _
                "OBSERVACION = @OBSERVACION,  CODCOMPROBANTE = " & codcomprobante & ", " & _
                "CODCONDICION = " & codcondicion & ",  CODPLANCUENTACHEQUE = @CODPLANCUENTACHEQUE, " & _
                "PLAZOENTREGA = @PLAZOENTREGA, CANTIDADDIAS = @CANTIDADDIAS,  " & _
                "CODUSUARIO = " & codUsuario & ",  NROTIMBRADO = @NROTIMBRADO, " & _
                "NOMENCLATURA = @NOMENCLATURA,  COMISION = @COMISION, " & _
                "FULLCOMPRA = NULL,  FULLPAGO = NULL, " & _
                "RUBRO = @RUBRO, MOTELI = @MOTELI" & _
                ", VALIDEZ = NULL, " & _
                "EXENTO = " & If(Exento, 1, 0) & " " & _
                " WHERE CODPROVEEDOR = " & codigo & " " & vbNewLine

            ' The voucher type, condition, user, EXENTO (1 or 0 from If(Exento, 1, 0)) and key are
            ' already concatenated into the text above; the rest are bound here.
            AgregarTexto("@NOMBRE", nombre)
            AgregarTexto("@APELLIDO", apellido)
            AgregarTexto("@NUMCEDULA", dni)
            AgregarTexto("@RUC", ruc)
            AgregarTexto("@BENEFICIARIO", beneficiario)
            AgregarTexto("@DIRECCION", direccion)
            AgregarNumero("@CODCIUDAD", codciudad)
            AgregarNumero("@CODZONA", codzona)
            AgregarTexto("@TELEFONO", telefono)
            AgregarTexto("@CELULAR", celular)
            AgregarTexto("@FAX", fax)
            AgregarTexto("@EMAIL", mail)
            AgregarTexto("@WEB", web)
            AgregarNumero("@CODPLANCUENTA", codcuenta)
            AgregarTexto("@OBSERVACION", obs)
            AgregarNumero("@CODPLANCUENTACHEQUE", codcuentach)
            AgregarTexto("@PLAZOENTREGA", plazoentrega)
            AgregarTexto("@CANTIDADDIAS", cantidaddias)
            AgregarTexto("@NROTIMBRADO", Timbrado)
            AgregarTexto("@NOMENCLATURA", Nomenclatura)
            AgregarNumero("@COMISION", Comision)
            AgregarNumero("@RUBRO", Rubro)
            AgregarTexto("@MOTELI", Moteli)

            ' These follow-up UPDATEs use the concatenated key codigo, while InsertarCOPIA uses
            ' the @CODIGO variable. They run in the same batch after the main UPDATE.
            If fullCompra <> "" Then
                sql = sql & "UPDATE PROVEEDOR SET fullCompra = @FULLCOMPRA WHERE CODPROVEEDOR = " & codigo & " "
                AgregarTexto("@FULLCOMPRA", fullCompra)
            End If
            If Fullpago <> "" Then
                sql = sql & "UPDATE PROVEEDOR SET Fullpago = @FULLPAGO WHERE CODPROVEEDOR = " & codigo & " "
                AgregarTexto("@FULLPAGO", Fullpago)
            End If
            If validez <> "" Then
                sql = sql & "UPDATE PROVEEDOR SET validez = @VALIDEZ WHERE CODPROVEEDOR = " & codigo & " "
                AgregarTexto("@VALIDEZ", validez)
            End If
            cmd.CommandText = sql
            cmd.ExecuteNonQuery()
            cmd.Parameters.Clear()

            ' The audit entry is written through the same transaction, so a failure in it undoes
            ' the update.
            auditoria.InsertarTabla("Proveedor", "Codigo = " & numproveedor & " DNI = " & dni & " RUC = " & ruc, apellido & " " & nombre, 0, 1, 0, codUsuario, codEmpresa, cmd)

            myTrans.Commit()
            Return True
        Catch ex As Exception
            Try
                myTrans.Rollback("ModificarProveedor")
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
#End Region

    ''' <summary>
    ''' Nothing is stored as an empty string rather than NULL. AddWithValue infers the parameter
    ''' type from the String, so the value is sent as text.
    ''' </summary>
    Private Sub AgregarTexto(ByVal nombreParametro As String, ByVal valor As String)
        cmd.Parameters.AddWithValue(nombreParametro, If(valor, ""))
    End Sub

    ''' <summary>
    ''' The literal "NULL" marker set by the callers becomes DBNull. Any other text, such as "12",
    ''' is sent as a string and converted to the column's type by the server.
    ''' </summary>
    Private Sub AgregarNumero(ByVal nombreParametro As String, ByVal valor As String)
        If valor = "NULL" Then
            cmd.Parameters.AddWithValue(nombreParametro, DBNull.Value)
        Else
            cmd.Parameters.AddWithValue(nombreParametro, valor)
        End If
    End Sub

End Class
