' Keeps signature records for an association in SQL Server: a header row in ASOCIACIONFIRMA and
' one ASOCIACIONFIRMADETALLE row per image, whose bytes are read from the files named in a detail
' table's DIRECCION column. Insertar, Modificar and Eliminar each open the shared connection
' through ser and run their statements in one named ReadCommitted transaction. Each writes an
' audit movement through auditoria, passing the command that carries that transaction, then
' commits; any exception rolls back and returns False. The four DsRecorrer functions clear and
' refill class-level DataTables. Every member shares one connection, command, transaction and file
' field, so calls on one instance have to run one at a time.
Imports System.io
Imports System.Data.SqlClient

Public Class FirmasAsociacion

#Region "Declaraciones"
    Dim funcion As New Funcion.Funcion
    Dim auditoria As New SentAuditoria.Auditoria
    Dim ser As New BD.ABD
    ''' <summary>
    ''' The connection, command and transaction are shared by all methods; each method opens the
    ''' connection with ser.Abrir and closes it with ser.Cerrar in its Finally block.
    ''' </summary>
    Dim sqlc As New SqlConnection
    Dim cmd As New SqlCommand
    Dim myTrans As SqlTransaction
    Dim sql As String
    ''' <summary>
    ''' These tables are reused across calls: each DsRecorrer function clears and refills the same
    ''' object, so a table a caller kept from an earlier call changes on the next call.
    ''' </summary>
    Dim dtCodigo As New DataTable("CODIGO")
    Dim dtDescripcion As New DataTable("DESCRIPCION")
    Dim dtDetalle As New DataTable("dtDetalle")
    Dim dtRegistros As New DataTable("dtRegistros")
    Dim dr As SqlDataReader
    Dim da As SqlDataAdapter
    ''' <summary>
    ''' Kept at class level so the Finally blocks can close the last opened image file when a loop
    ''' fails midway.
    ''' </summary>
    Dim files As FileStream
    Dim datos As Byte()
#End Region

#Region "Manipulacion"
    ''' <summary>
    ''' Returns True only after the header, every detail row and the audit movement are committed.
    ''' dtDetalle needs DIRECCION and OBSERVACION columns and shadows the field of the same name.
    ''' </summary>
    Public Function Insertar(ByVal codAsociacion As String, ByVal fechaInicio As String, ByVal fechaVencimiento As String, ByVal observacion As String, ByVal dtDetalle As DataTable, ByVal codSucursal As Long, ByVal codUsuario As Long, ByVal codEmpresa As Long) As Boolean
        Dim id As Long
        Dim ln As Integer
        Dim direccion As String = ""

        ser.Abrir(sqlc)
        cmd = New SqlCommand
        ' The transaction name is passed again to Rollback in the Catch block.
        myTrans = sqlc.BeginTransaction(IsolationLevel.ReadCommitted, "InsertarFirmas")
        cmd.Connection = sqlc
        cmd.Transaction = myTrans
        Try
            sql = ""
            ' The next code is MAX+1 under UPDLOCK and HOLDLOCK, so another transaction inserting
            ' at the same time waits until this one ends. For example, a maximum of 41 gives 42,
            ' and an empty table gives 1. The user and company are concatenated because they are
            ' Long values.
            sql = "DECLARE @CODIGO AS NUMERIC(18) SET @CODIGO = (SELECT ISNULL(MAX(CODFIRMA), 0) + 1 FROM ASOCIACIONFIRMA WITH (UPDLOCK, HOLDLOCK)) " & _
                  "INSERT INTO ASOCIACIONFIRMA(CODFIRMA, CODASOCIACION, FECHAINICIO, FECHAVENCIMIENTO, OBSERVACION, CODUSUARIO, CODEMPRESA, FECGRA, ELIMINADO) " & _
                  "VALUES(@CODIGO, @CODASOCIACION,  @FECHAINICIO, @FECHAVENCIMIENTO, @OBSERVACION, " & codUsuario & ", " & codEmpresa & ", GETDATE(),0)" & vbCrLf & _
                  "SELECT @CODIGO AS CODIGO"
            cmd.CommandText = sql
            cmd.Parameters.Add("@CODASOCIACION", SqlDbType.VarChar).Value = codAsociacion
            cmd.Parameters.Add("@FECHAINICIO", SqlDbType.VarChar).Value = fechaInicio & ""
            cmd.Parameters.Add("@FECHAVENCIMIENTO", SqlDbType.VarChar).Value = fechaVencimiento & ""
            cmd.Parameters.Add("@OBSERVACION", SqlDbType.VarChar).Value = observacion & ""
            ' The batch ends with SELECT @CODIGO, so one row comes back and its value becomes the
            ' header key used by the detail inserts.
            dr = cmd.ExecuteReader
            If dr.HasRows = True Then
                dr.Read()
                id = dr("CODIGO")
                dr.Close()
            End If
            ' Parameters are cleared so the detail loop can add its own to an empty collection.
            cmd.Dispose()
            cmd.Parameters.Clear()

            ' LINEA runs from 1 to the row count in the table's row order; the row index is ln -
            ' 1. An empty table inserts only the header.
            For ln = 1 To dtDetalle.Rows.Count
                direccion = dtDetalle.Rows(ln - 1)("DIRECCION")

                ' The whole image is read into memory. A missing file makes FileStream throw, and
                ' a file longer than Integer.MaxValue bytes makes CInt overflow; either way the
                ' whole insert is rolled back.
                files = New FileStream(direccion, FileMode.Open)
                datos = New Byte(CInt(files.Length) - 1) {}
                files.Read(datos, 0, files.Length)

                sql = ""
                sql = "INSERT INTO ASOCIACIONFIRMADETALLE(CODFIRMA, LINEA, OBSERVACION, FIRMA) " & _
                      "VALUES(" & id & ", " & ln & ", @OBSDETALLE, @IMAGEN )"
                cmd.CommandText = sql
                ' Both parameters are created on the first line only and reused, with their values
                ' overwritten on each pass.
                If ln = 1 Then cmd.Parameters.Add("@IMAGEN", SqlDbType.Image)
                If ln = 1 Then cmd.Parameters.Add("@OBSDETALLE", SqlDbType.VarChar)
                ' Appending "" turns a DBNull observation into an empty string.
                cmd.Parameters("@OBSDETALLE").Value = dtDetalle.Rows(ln - 1)("OBSERVACION") & ""
                cmd.Parameters("@IMAGEN").Value = datos
                cmd.ExecuteNonQuery()
                files.Close()
            Next

            ' The three integer flags are 1, 0, 0 here, 0, 1, 0 in Modificar and 0, 0, 1 in
            ' Eliminar. The branch and association descriptions are looked up by code for the
            ' audit text.
            auditoria.InsertarMovimiento("Firmas", funcion.Descripcion_Tabla("DESSUCURSAL", "SUCURSAL", "CODSUCURSAL", codSucursal, codEmpresa), _
                                                   "Asociación = " & funcion.Descripcion_Tabla("DESCRIPCION", "ASOCIACION", "CODASOCIACION", codAsociacion, codEmpresa), "", _
                                                   "", _
                                                   "", _
                                                   "", _
                                                   "Fecha Inicio = " & fechaInicio, " Fecha de Venc. = " & fechaVencimiento, observacion, CStr(0), CStr(dtDetalle.Rows.Count), _
                                                   1, 0, 0, codUsuario, codEmpresa, cmd)

            myTrans.Commit()
            Return True
        Catch ex As Exception
            ' The error is shown before the rollback. False is returned whether or not the
            ' rollback itself throws.
            MsgBox(ex.ToString)
            Try
                myTrans.Rollback("InsertarFirmas")
            Catch ex2 As Exception
                If Not myTrans.Connection Is Nothing Then
                    Return False
                End If
            End Try
            Return False
        Finally
            ' This closes the stream left open if an exception happened between opening and
            ' closing a file.
            If Not files Is Nothing Then files.Close()
            ser.Cerrar(sqlc)
        End Try
    End Function

    ''' <summary>
    ''' Replaces the header's observation, user and save date, and rewrites every detail line from
    ''' 1. fechaInicio, fechaVencimiento and codAsociacion only feed the audit text. numAsociacion
    ''' is used to recognise temporary image files.
    ''' </summary>
    Public Function Modificar(ByVal codigo As Long, ByVal codAsociacion As String, ByVal numAsociacion As String, ByVal fechaInicio As String, ByVal fechaVencimiento As String, ByVal dtDetalle As DataTable, ByVal observacion As String, ByVal codSucursal As Long, ByVal codUsuario As Long, ByVal codEmpresa As Long) As Boolean
        Dim ln As Integer
        Dim direccion As String = ""

        ser.Abrir(sqlc)
        cmd = New SqlCommand
        myTrans = sqlc.BeginTransaction(IsolationLevel.ReadCommitted, "ModificarFirma")
        cmd.Connection = sqlc
        cmd.Transaction = myTrans
        Try
            sql = ""
            ' One batch updates the header and deletes all existing detail rows, so the loop below
            ' recreates the full set instead of merging.
            sql = "UPDATE ASOCIACIONFIRMA SET OBSERVACION = @OBSERVACION, CODUSUARIO = " & codUsuario & ", FECGRA = GETDATE() " & _
                  "WHERE CODFIRMA = " & codigo & " " & vbCrLf & _
                  "DELETE FROM ASOCIACIONFIRMADETALLE WHERE CODFIRMA = " & codigo & " "
            cmd.CommandText = sql
            cmd.Parameters.Add("@OBSERVACION", SqlDbType.VarChar).Value = observacion & ""
            cmd.ExecuteNonQuery()
            cmd.Parameters.Clear()

            For ln = 1 To dtDetalle.Rows.Count
                direccion = dtDetalle.Rows(ln - 1)("DIRECCION")

                files = New FileStream(direccion, FileMode.Open)
                datos = New Byte(CInt(files.Length) - 1) {}
                files.Read(datos, 0, files.Length)

                sql = ""
                sql = "INSERT INTO ASOCIACIONFIRMADETALLE(CODFIRMA, LINEA, OBSERVACION, FIRMA) " & _
                      "VALUES(" & codigo & ", " & ln & ", @OBSDETALLE, @IMAGEN )"
                cmd.CommandText = sql
                ' As in Insertar, the parameters are added once and refilled on each line.
                If ln = 1 Then cmd.Parameters.Add("@IMAGEN", SqlDbType.Image)
                If ln = 1 Then cmd.Parameters.Add("@OBSDETALLE", SqlDbType.VarChar)
                cmd.Parameters("@OBSDETALLE").Value = dtDetalle.Rows(ln - 1)("OBSERVACION") & ""
                cmd.Parameters("@IMAGEN").Value = datos
                cmd.ExecuteNonQuery()
                files.Close()

                If direccion = "C:\WINDOWS\Temp\" & numAsociacion & "" & ln & ".jpg" Then
                    Dim DeleteFile As String = direccion
                    File.Delete(DeleteFile)
                End If

            Next

            auditoria.InsertarMovimiento("Firmas", funcion.Descripcion_Tabla("DESSUCURSAL", "SUCURSAL", "CODSUCURSAL", codSucursal, codEmpresa), _
                                                   "Asociación = " & funcion.Descripcion_Tabla("DESCRIPCION", "ASOCIACION", "CODASOCIACION", codAsociacion, codEmpresa), "", _
                                                   "", _
                                                   "", _
                                                   "", _
                                                   "Fecha Inicio = " & fechaInicio, " Fecha de Venc. = " & fechaVencimiento, observacion, CStr(0), CStr(dtDetalle.Rows.Count), _
                                                   0, 1, 0, codUsuario, codEmpresa, cmd)

            myTrans.Commit()
            Return True
        Catch ex As Exception
            Try
                myTrans.Rollback("ModificarFirma")
            Catch ex2 As Exception
                If Not myTrans.Connection Is Nothing Then
                    Return False
                End If
            End Try
            MsgBox(ex.ToString)
            Return False
        Finally
            ' This Finally also disposes the shared command, along with closing the last file and
            ' the connection.
            cmd.Dispose()
            If Not files Is Nothing Then files.Close()
            ser.Cerrar(sqlc)
        End Try
    End Function

    ''' <summary>
    ''' Soft-deletes a signature unless a non-deleted loan request of the same company references
    ''' it. In that case it returns False before any change. dtDetalle only supplies the line count
    ''' for the audit.
    ''' </summary>
    Public Function Eliminar(ByVal codigo As Long, ByVal codAsociacion As String, ByVal fechaInicio As String, ByVal fechaVencimiento As String, ByVal observacion As String, ByVal dtDetalle As DataTable, ByVal codSucursal As Long, ByVal codUsuario As Long, ByVal codEmpresa As Long) As Boolean
        Dim codAuxiliar As Long

        ser.Abrir(sqlc)
        ' This method uses the existing cmd field instead of creating a new command.
        myTrans = sqlc.BeginTransaction(IsolationLevel.ReadCommitted, "EliminarFirma")
        cmd.Connection = sqlc
        cmd.Transaction = myTrans
        Try
            sql = ""
            ' MAX(CODFIRMA) over rows filtered by SD.CODFIRMA = codigo is either 0 (no reference)
            ' or codigo itself. With codigo 15 and one active request, it yields 15 and the
            ' deletion is refused.
            sql = "DECLARE @CODFIRMA NUMERIC(18,5) " & _
                  "SET @CODFIRMA = (SELECT ISNULL(MAX(CODFIRMA),0) " & _
                  "FROM ASOCIACIONSOLICITUDDET SD " & _
                  "INNER JOIN ASOCIACIONSOLICITUDPRESTAMO S ON SD.CODSOLICITUD = S.CODSOLICITUD " & _
                  "WHERE SD.CODFIRMA = " & codigo & " " & _
                  "AND S.ELIMINADO = 0 AND S.CODEMPRESA = " & codEmpresa & ") " & _
                  "SELECT @CODFIRMA AS CODFIRMA "
            cmd.CommandText = sql
            dr = cmd.ExecuteReader
            While dr.Read
                codAuxiliar = dr("CODFIRMA")
            End While
            dr.Close()

            ' A nonzero result means at least one active request uses this signature.
            If codAuxiliar <> 0 Then
                Return False
            End If

            sql = ""
            ' Only the header is flagged and stamped with FECELI; detail rows and images stay in
            ' the table.
            sql = "UPDATE ASOCIACIONFIRMA SET ELIMINADO = 1, FECELI = GETDATE() " & _
                  "WHERE CODFIRMA = " & codigo & " "
            cmd.CommandText = sql
            cmd.ExecuteNonQuery()

            auditoria.InsertarMovimiento("Firmas", funcion.Descripcion_Tabla("DESSUCURSAL", "SUCURSAL", "CODSUCURSAL", codSucursal, codEmpresa), _
                                                   "Asociación = " & funcion.Descripcion_Tabla("DESCRIPCION", "ASOCIACION", "CODASOCIACION", codAsociacion, codEmpresa), "", _
                                                   "", _
                                                   "", _
                                                   "", _
                                                   "Fecha Inicio = " & fechaInicio, " Fecha de Venc. = " & fechaVencimiento, observacion, CStr(0), CStr(dtDetalle.Rows.Count), _
                                                   0, 0, 1, codUsuario, codEmpresa, cmd)

            myTrans.Commit()
            Return True
        Catch ex As Exception
            MsgBox(ex.ToString)
            Try
                myTrans.Rollback("EliminarFirma")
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

#Region "Recorridos"
    ''' <summary>
    ''' The argument is compared to CODEMPRESA, so this lists the codes of all non-deleted
    ''' signatures of a company. Errors are swallowed, leaving the table empty after the Clear.
    ''' </summary>
    Public Function DsRecorrerCodigo(ByVal codigo As Long) As DataTable
        dtCodigo.Rows.Clear()
        ser.Abrir(sqlc)
        sql = ""
        sql = "SELECT CODFIRMA FROM ASOCIACIONFIRMA WHERE ELIMINADO = 0 AND CODEMPRESA = " & codigo & " "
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

    Public Function DsRecorrerDescripcion(ByVal codigo As Long) As DataTable
        dtDescripcion.Rows.Clear()
        ser.Abrir(sqlc)
        sql = ""
        ' Dates are formatted with style 103 (dd/mm/yyyy). The filter on CODFIRMA and ELIMINADO =
        ' 0 yields one row, or none for a deleted or unknown code.
        sql = " SELECT F.CODASOCIACION AS CODASOCIACION, RTRIM(A.NUMASOCIACION) AS NUMASOCIACION, RTRIM(A.DESCRIPCION) AS DESASOCIACION, " & _
              "CONVERT(VARCHAR(10),F.FECHAINICIO,103) AS FECHAINICIO, " & _
              " CONVERT(VARCHAR(10),F.FECHAVENCIMIENTO,103) AS FECHAVENCIMIENTO, " & _
              " RTRIM(F.OBSERVACION) AS OBSERVACION " & _
              " FROM ASOCIACIONFIRMA F " & _
              " INNER JOIN ASOCIACION A ON F.CODASOCIACION = A.CODASOCIACION " & _
              " WHERE F.ELIMINADO = 0 AND F.CODFIRMA = " & codigo & " "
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

    Public Function DsRecorrerDetalle(ByVal codigo As Long) As DataTable
        dtDetalle.Rows.Clear()
        ser.Abrir(sqlc)
        sql = ""
        ' The constant DIRECCION and VERIFICADO columns give the result the DIRECCION and
        ' OBSERVACION columns that Insertar and Modificar read. Rows come ordered by LINEA,
        ' matching the line numbers those methods assign.
        sql = " SELECT LINEA AS LIN, " & _
              " CODFIRMA AS CODFIRMA, " & _
              " RTRIM(OBSERVACION) AS OBSERVACION, FIRMA AS FIRMA, '' AS DIRECCION, 0 AS VERIFICADO " & _
              " FROM ASOCIACIONFIRMADETALLE " & _
              " WHERE CODFIRMA = " & codigo & " ORDER BY LINEA "
        Try
            cmd.Connection = sqlc
            cmd.CommandText = sql
            da = New SqlDataAdapter(cmd)
            da.Fill(dtDetalle)
        Catch ex As Exception
            MsgBox(ex.ToString)
        Finally
            ser.Cerrar(sqlc)
        End Try
        Return dtDetalle
    End Function

    Public Function DsRecorrerRegistros(ByVal codigo As Long) As DataTable
        dtRegistros.Rows.Clear()
        ser.Abrir(sqlc)
        sql = ""
        ' This lists every signature period of one association, filtered by CODASOCIACION. It has
        ' no ELIMINADO condition, so soft-deleted periods also appear. Casting to DATETIME orders
        ' by date rather than by text.
        sql = " SELECT F.CODFIRMA AS CODFIRMA, " & _
              "CONVERT(VARCHAR(10),F.FECHAINICIO,103) AS FECHAINICIO, " & _
              " CONVERT(VARCHAR(10),F.FECHAVENCIMIENTO,103) AS FECHAVENCIMIENTO, " & _
              " RTRIM(F.OBSERVACION) AS OBSERVACION " & _
              " FROM ASOCIACIONFIRMA F " & _
              " INNER JOIN ASOCIACION A ON F.CODASOCIACION = A.CODASOCIACION " & _
              " WHERE F.CODASOCIACION = " & codigo & _
              "  ORDER BY CAST(F.FECHAINICIO AS DATETIME), CAST(F.FECHAVENCIMIENTO AS DATETIME)"
        Try
            cmd.Connection = sqlc
            cmd.CommandText = sql
            da = New SqlDataAdapter(cmd)
            da.Fill(dtRegistros)
        Catch ex As Exception
            MsgBox(ex.ToString)

        Finally
            ser.Cerrar(sqlc)
        End Try
        Return dtRegistros
    End Function

#End Region

End Class
