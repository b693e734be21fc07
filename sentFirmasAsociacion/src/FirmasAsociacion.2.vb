' Keeps signature records for an association: one header row in ASOCIACIONFIRMA and one detail row
' per image in ASOCIACIONFIRMADETALLE, with insert, modify and soft-delete each run in one
' transaction that also writes an audit movement. Image bytes are read from the file paths in the
' DIRECCION column of the caller's detail table. The read methods clear and refill DataTables held
' in fields and return those same objects, so a table returned earlier changes on the next call.
' All methods share one connection, command, reader and file field, so calls on one instance must
' not overlap.
Imports System.data.SqlClient
Imports System.IO


Public Class FirmasAsociacion

    Dim funcion As New Funcion.Funcion
    Dim auditoria As New SentAuditoria.Auditoria
    Dim ser As New BD.ABD
    Dim dtCodigo As New DataTable("CODIGO")
    Dim dtDescripcion As New DataTable("DESCRIPCION")
    Dim dtDetalle As New DataTable("dtDetalle")
    Dim dtRegistros As New DataTable("dtRegistros")
    ''' <summary>
    ''' Insertar and Modificar put a fresh SqlCommand here; Eliminar and the read methods reuse
    ''' whatever command this field already holds, including its parameters.
    ''' </summary>
    Dim cmd As New SqlCommand
    Dim sqlc As New SqlConnection
    Dim myTrans As SqlTransaction
    Dim sql As String
    Dim dr As SqlDataReader
    Dim da As SqlDataAdapter
    Dim files As FileStream
    Dim datos() As Byte

    Public Function Insertar(ByVal codAsociacion As String, ByVal fechaInicio As String, ByVal fechaVencimiento As String, ByVal observacion As String, ByVal dtDetalle As DataTable, ByVal codSucursal As Long, ByVal codUsuario As Long, ByVal codEmpresa As Long) As Boolean

        Dim i As Integer
        Dim codigo As Long
        Dim dir As String = ""
        ser.Abrir(sqlc)

        cmd = New SqlCommand
        myTrans = sqlc.BeginTransaction(IsolationLevel.ReadUncommitted, "InsertarFirmas")
        cmd.Connection = sqlc
        cmd.Transaction = myTrans

        Try
            sql = ""
            ' UPDLOCK with HOLDLOCK keeps the read range locked until the transaction ends, so two
            ' concurrent inserts cannot both compute the same MAX+1. An empty table gives
            ' ISNULL(NULL,0)+1 = 1. The final SELECT returns the new key for the detail rows.
            sql = "DECLARE @CODIGO AS NUMERIC(18) SET @CODIGO = (SELECT ISNULL(MAX(CODFIRMA), 0) + 1 FROM ASOCIACIONFIRMA WITH (UPDLOCK, HOLDLOCK)) " & _
                  "INSERT INTO ASOCIACIONFIRMA(CODFIRMA, CODASOCIACION, FECHAINICIO, FECHAVENCIMIENTO, OBSERVACION, CODUSUARIO, " & _
                  "CODEMPRESA, FECGRA, ELIMINADO) VALUES(@CODIGO, @CODASOCIACION,  @FECHAINICIO, @FECHAVENCIMIENTO" & _
                  ", @OBSERVACION, " & codUsuario & ", " & codEmpresa & ", GETDATE(),0)" & vbCrLf & _
                  "SELECT @CODIGO AS CODIGO"
            cmd.CommandText = sql
            cmd.Parameters.Add("@CODASOCIACION", SqlDbType.VarChar).Value = codAsociacion & ""
            cmd.Parameters.Add("@FECHAINICIO", SqlDbType.VarChar).Value = fechaInicio & ""
            cmd.Parameters.Add("@FECHAVENCIMIENTO", SqlDbType.VarChar).Value = fechaVencimiento & ""
            cmd.Parameters.Add("@OBSERVACION", SqlDbType.VarChar).Value = observacion & ""
            dr = cmd.ExecuteReader
            If dr.HasRows = True Then
                dr.Read()
                codigo = dr("CODIGO")
                dr.Close()
            End If
            ' The command object is still used below; the header parameters stay in its collection
            ' next to the detail ones.
            cmd.Dispose()

            ' The counter starts at 1 so it can be written directly as LINEA, while rows are read
            ' at i - 1.
            For i = 1 To dtDetalle.Rows.Count
                dir = dtDetalle.Rows(i - 1)("DIRECCION")
                files = New FileStream(dir, FileMode.Open)
                ' The buffer is sized to the file length and filled with a single Read call; a
                ' zero-length file gives an empty array.
                ReDim datos(files.Length - 1)
                files.Read(datos, 0, files.Length)
                sql = ""
                sql = "INSERT INTO ASOCIACIONFIRMADETALLE(CODFIRMA, LINEA, OBSERVACION, FIRMA) VALUES(" & codigo & ", " & i & ", @OBSDETALLE, @IMAGEN )"

                cmd.CommandText = sql
                ' The detail parameters are created on the first pass only; later passes just
                ' assign new values.
                If i = 1 Then
                    cmd.Parameters.Add("@OBSDETALLE", SqlDbType.VarChar)
                    cmd.Parameters.Add("@IMAGEN", SqlDbType.Image)
                End If
                ' Appending "" turns a DBNull observation into an empty string before it is sent.
                cmd.Parameters("@OBSDETALLE").Value = dtDetalle.Rows(i - 1)("OBSERVACION") & ""
                cmd.Parameters("@IMAGEN").Value = datos
                cmd.ExecuteNonQuery()

                files.Close()
            Next

            ' Passing cmd makes the audit writes part of this transaction. The three flags after
            ' the row count are 1,0,0 here, 0,1,0 in Modificar and 0,0,1 in Eliminar.
            auditoria.InsertarMovimiento("Firmas", funcion.Descripcion_Tabla("DESSUCURSAL", "SUCURSAL", "CODSUCURSAL", codSucursal, codEmpresa), "Asociación = " & funcion.Descripcion_Tabla("DESCRIPCION", "ASOCIACION", "CODASOCIACION", codAsociacion, codEmpresa), "", "", "", "", "Fecha Inicio = " & fechaInicio, " Fecha de Venc. = " & fechaVencimiento, observacion, 0, dtDetalle.Rows.Count, 1, 0, 0, codUsuario, codEmpresa, cmd)

            myTrans.Commit()
            Insertar = True
        Catch ex As Exception
            MsgBox(ex.ToString)
            Try
                myTrans.Rollback("InsertarFirmas")
            Catch ex2 As Exception
                ' Whether or not rollback itself fails, the function still ends returning False.
                If myTrans.Connection IsNot Nothing Then
                    Insertar = False
                End If
            End Try
            Insertar = False
        Finally
            ' Closes the last stream opened if an insert failed before its own Close; files is a
            ' field, so it may also hold a stream from an earlier call.
            If files IsNot Nothing Then files.Close()

            ser.Cerrar(sqlc)

        End Try
    End Function

    Public Function Modificar(ByVal codigo As Long, ByVal codAsociacion As String, ByVal numAsociacion As String, ByVal fechaInicio As String, ByVal fechaVencimiento As String, ByVal dtDetalle As DataTable, ByVal observacion As String, ByVal codSucursal As Long, ByVal codUsuario As Long, ByVal codEmpresa As Long) As Boolean

        Dim i As Integer
        Dim dir As String = ""
        ser.Abrir(sqlc)

        cmd = New SqlCommand
        myTrans = sqlc.BeginTransaction(IsolationLevel.ReadUncommitted, "ModificarFirma")
        cmd.Connection = sqlc
        cmd.Transaction = myTrans
        Try
            sql = ""
            ' The update and the delete of all existing detail lines run as one batch before any
            ' new line is inserted.
            sql = "UPDATE ASOCIACIONFIRMA SET OBSERVACION = @OBSERVACION, CODUSUARIO = " & codUsuario & ", FECGRA = GETDATE() WHERE CODFIRMA = " & codigo & " " & vbCrLf & _
                  "DELETE FROM ASOCIACIONFIRMADETALLE WHERE CODFIRMA = " & codigo & " "
            cmd.CommandText = sql
            cmd.Parameters.Add("@OBSERVACION", SqlDbType.VarChar).Value = observacion & ""
            cmd.ExecuteNonQuery()

            For i = 1 To dtDetalle.Rows.Count
                dir = dtDetalle.Rows(i - 1)("DIRECCION")
                files = New FileStream(dir, FileMode.Open)
                ReDim datos(files.Length - 1)
                files.Read(datos, 0, files.Length)
                sql = ""
                sql = "INSERT INTO ASOCIACIONFIRMADETALLE(CODFIRMA, LINEA, OBSERVACION, FIRMA) VALUES(" & codigo & ", " & i & ", @OBSDETALLE, @IMAGEN )"
                cmd.CommandText = sql
                If i = 1 Then
                    cmd.Parameters.Add("@OBSDETALLE", SqlDbType.VarChar)
                    cmd.Parameters.Add("@IMAGEN", SqlDbType.Image)
                End If
                cmd.Parameters("@OBSDETALLE").Value = dtDetalle.Rows(i - 1)("OBSERVACION") & ""
                cmd.Parameters("@IMAGEN").Value = datos
                cmd.ExecuteNonQuery()

                files.Close()
                If dir = "C:\WINDOWS\Temp\" & numAsociacion & "" & i & ".jpg" Then
                    File.Delete(dir)
                End If


            Next

            auditoria.InsertarMovimiento("Firmas", funcion.Descripcion_Tabla("DESSUCURSAL", "SUCURSAL", "CODSUCURSAL", codSucursal, codEmpresa), "Asociación = " & funcion.Descripcion_Tabla("DESCRIPCION", "ASOCIACION", "CODASOCIACION", codAsociacion, codEmpresa), "", "", "", "", "Fecha Inicio = " & fechaInicio, " Fecha de Venc. = " & fechaVencimiento, observacion, 0, dtDetalle.Rows.Count, 0, 1, 0, codUsuario, codEmpresa, cmd)

            myTrans.Commit()
            Modificar = True
        Catch ex As Exception
            Try
                myTrans.Rollback("ModificarFirma")
            Catch ex2 As Exception
                If myTrans.Connection IsNot Nothing Then
                    Modificar = False
                End If
            End Try
            MsgBox(ex.ToString)
            Modificar = False
        Finally
            If files IsNot Nothing Then files.Close()
            cmd.Dispose()
            ser.Cerrar(sqlc)

        End Try
    End Function

    ''' <summary>
    ''' Marks the header ELIMINADO = 1 and keeps the detail rows. Returns False without changes when
    ''' a non-deleted loan request of the same company references this signature.
    ''' </summary>
    Public Function Eliminar(ByVal codigo As Long, ByVal codAsociacion As String, ByVal fechaInicio As String, ByVal fechaVencimiento As String, ByVal observacion As String, ByVal dtDetalle As DataTable, ByVal codSucursal As Long, ByVal codUsuario As Long, ByVal codEmpresa As Long) As Boolean

        Dim i As Integer
        Dim codFirma As Long
        ser.Abrir(sqlc)

        ' No new command is created here; the field's existing command is pointed at this
        ' transaction.
        myTrans = sqlc.BeginTransaction(IsolationLevel.ReadUncommitted, "EliminarFirma")
        cmd.Connection = sqlc
        cmd.Transaction = myTrans
        Try
            sql = ""
            ' Every matching row has CODFIRMA = codigo, so the MAX is codigo itself when the
            ' signature is referenced and 0 when it is not. Example: codigo 42 still used in a
            ' request gives 42, and deletion is refused.
            sql = "DECLARE @CODFIRMA NUMERIC(18,5) SET @CODFIRMA = (SELECT ISNULL(MAX(CODFIRMA),0) FROM ASOCIACIONSOLICITUDDET SD " & _
                  "INNER JOIN ASOCIACIONSOLICITUDPRESTAMO S ON SD.CODSOLICITUD = S.CODSOLICITUD WHERE SD.CODFIRMA = " & codigo & _
                  " AND S.ELIMINADO = 0 AND S.CODEMPRESA = " & codEmpresa & ") SELECT @CODFIRMA AS CODFIRMA "
            cmd.CommandText = sql
            dr = cmd.ExecuteReader
            While dr.Read
                codFirma = dr("CODFIRMA")
            End While
            dr.Close()
            If codFirma <> 0 Then
                Eliminar = False
                ' Exit Function inside Try still runs Finally, which closes the connection; no
                ' commit or audit row is written on this path.
                Exit Function
            End If
            sql = ""
            sql = "UPDATE ASOCIACIONFIRMA SET ELIMINADO = 1, FECELI = GETDATE() WHERE CODFIRMA = " & codigo & " "
            cmd.CommandText = sql
            cmd.ExecuteNonQuery()

            auditoria.InsertarMovimiento("Firmas", funcion.Descripcion_Tabla("DESSUCURSAL", "SUCURSAL", "CODSUCURSAL", codSucursal, codEmpresa), "Asociación = " & funcion.Descripcion_Tabla("DESCRIPCION", "ASOCIACION", "CODASOCIACION", codAsociacion, codEmpresa), "", "", "", "", "Fecha Inicio = " & fechaInicio, " Fecha de Venc. = " & fechaVencimiento, observacion, 0, dtDetalle.Rows.Count, 0, 0, 1, codUsuario, codEmpresa, cmd)

            myTrans.Commit()
            Eliminar = True
        Catch ex As Exception
            MsgBox(ex.ToString)
            Try
                myTrans.Rollback("EliminarFirma")
            Catch ex2 As Exception
                If myTrans.Connection IsNot Nothing Then
                    Eliminar = False
                End If
            End Try
            Eliminar = False
        Finally
            ser.Cerrar(sqlc)
        End Try
    End Function

    ''' <summary>
    ''' The argument is compared with CODEMPRESA, so this lists every non-deleted signature key of
    ''' one company. Errors are swallowed and the table is returned as filled so far.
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
        DsRecorrerCodigo = dtCodigo
    End Function

    ''' <summary>
    ''' Returns the header of one non-deleted signature joined to its association, with dates
    ''' formatted by style 103 as dd/mm/yyyy text.
    ''' </summary>
    Public Function DsRecorrerDescripcion(ByVal codigo As Long) As DataTable

        dtDescripcion.Rows.Clear()
        ser.Abrir(sqlc)

        sql = ""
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

    ''' <summary>
    ''' Adds a blank DIRECCION and a zero VERIFICADO next to the stored image, so the table has the
    ''' DIRECCION and OBSERVACION columns that Insertar and Modificar read. Rows.Clear keeps the
    ''' columns from earlier fills.
    ''' </summary>
    Public Function DsRecorrerDetalle(ByVal codigo As Long) As DataTable

        dtDetalle.Rows.Clear()
        ser.Abrir(sqlc)

        sql = ""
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

    ''' <summary>
    ''' Lists every header of one association, deleted ones included since ELIMINADO is not
    ''' filtered. Sorting casts the dates to DATETIME, so order is by date value and not by the
    ''' formatted text.
    ''' </summary>
    Public Function DsRecorrerRegistros(ByVal codigo As Long) As DataTable

        dtRegistros.Rows.Clear()
        ser.Abrir(sqlc)

        sql = ""
        sql = " SELECT F.CODFIRMA AS CODFIRMA, " & _
              "CONVERT(VARCHAR(10),F.FECHAINICIO,103) AS FECHAINICIO, " & _
              " CONVERT(VARCHAR(10),F.FECHAVENCIMIENTO,103) AS FECHAVENCIMIENTO, " & _
              " RTRIM(F.OBSERVACION) AS OBSERVACION " & _
              " FROM ASOCIACIONFIRMA F " & _
              " INNER JOIN ASOCIACION A ON F.CODASOCIACION = A.CODASOCIACION " & _
              " WHERE F.CODASOCIACION = " & codigo & " " & _
              " ORDER BY CAST(F.FECHAINICIO AS DATETIME), CAST(F.FECHAVENCIMIENTO AS DATETIME)"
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

End Class
