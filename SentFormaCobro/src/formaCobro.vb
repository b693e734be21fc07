' Maintains the TIPOFORMACOBRO rows of one company. Insert, update and delete each open a
' connection through BD.ABD and start a named ReadCommitted transaction. Each writes the row and
' then an audit entry through the same command, so both commit or roll back together. The read
' methods fill a fresh DataSet and close their connection before returning it. The connection,
' transaction, command and adapter fields are instance state that each call overwrites, and each
' method closes the connection it opened.
Imports System.Data
Imports System.Data.SqlClient
Imports BD.ABD
Imports System.globalization
Imports SentAuditoria.Auditoria

Public Class formaCobro
    Dim sql As String
    ''' <summary>
    ''' Only used for MaximoMas1. The other Funcion.Funcion instance, sentfuncion, handles priority
    ''' and description lookups.
    ''' </summary>
    Dim max As New Funcion.Funcion
    Dim auditoria As New SentAuditoria.Auditoria
    Dim cmd As SqlCommand
    Dim ds As DataSet
    Dim dr As SqlDataReader
    Dim da As SqlDataAdapter
    Dim cnn As SqlConnection
    Dim myTrans As SqlTransaction
    Dim sentfuncion As New Funcion.Funcion
    Dim strFecha As String
    ''' <summary>
    ''' The es-PY culture used to parse the current time into b on each write call.
    ''' </summary>
    Dim formato As New System.Globalization.CultureInfo("es-PY", True)
    Dim fecha, b As Date

    ''' <summary>
    ''' Success returns True, which becomes -1 in this Integer result, and failure returns 0.
    ''' Callers test against those values.
    ''' </summary>
    Public Function Insertar(ByVal NUMForCobro As String, ByVal DESForCobro As String, ByVal codplancuenta As String, ByVal prioridad As String, ByVal cobranzas As Integer, ByVal caja As Integer, ByVal usugra As Integer, ByVal codempresa As Integer) As Integer
        cnn = New SqlConnection
        Dim abd As New BD.ABD
        cnn = abd.Abrir()
        Dim cmd As SqlCommand = cnn.CreateCommand()
        ' The new key is read on cnn before the transaction begins. A result of 0 becomes 1, so an
        ' empty table starts at code 1.
        Dim codforcobro As Long = max.MaximoMas1("codForCobro", "TipoFormaCobro", cnn)
        If (codforcobro = 0) Then
            codforcobro = 1
        End If
        ' "0" means no account. It becomes the "NULL" marker, which the parameter code turns into
        ' DBNull.
        If (codplancuenta = "0") Then
            codplancuenta = "NULL"
        End If

        b = DateTime.Parse(Now, formato)
        strFecha = b
        ' The name given here is the one Rollback uses below.
        myTrans = cnn.BeginTransaction(IsolationLevel.ReadCommitted, "TipoFormaCobroInsertar")
        cmd.Connection = cnn
        cmd.Transaction = myTrans
        ' prioridad is a String compared numerically with 1, so "1" takes this branch and "0"
        ' skips it.
        If (prioridad = 1) Then
            Dim existeprioridad As Boolean
            ' These priority helpers receive neither cmd nor myTrans. They run before the insert
            ' whenever the new row asks for priority 1 and another row of the company already
            ' holds it.
            existeprioridad = sentfuncion.ExistePrioridad("TipoFormaCobro", "ForCobro", codempresa, "codempresa", "prioridad")

            If (existeprioridad = True) Then
                sentfuncion.EstablerPrioridad("TipoFormaCobro", usugra, CStr(codempresa), "CODUSUARIO", "FECGRA", "codempresa", "prioridad", False)
            End If
        End If
        Try
            sql = ""
            ' Numeric values are concatenated into the text. The two free-text values and the
            ' account go in as parameters, and FECGRA comes from the server clock.
            sql = "INSERT INTO TIPOFORMACOBRO (CODFORCOBRO, NUMFORCOBRO, DESFORCOBRO,COBRANZAS,CAJA,CODUSUARIO, CODEMPRESA, PRIORIDAD, FECGRA, CODPLANCUENTA) " & _
            " VALUES (" & codforcobro & ", @numforcobro, @desforcobro," & cobranzas & ", " & caja & ", " & usugra & _
            ", " & codempresa & ", @prioridad, GETDATE (), @codplancuenta)"
            cmd.CommandText = sql
            cmd.Parameters.AddWithValue("@numforcobro", NUMForCobro)
            cmd.Parameters.AddWithValue("@desforcobro", DESForCobro)
            cmd.Parameters.AddWithValue("@prioridad", prioridad)
            cmd.Parameters.AddWithValue("@codplancuenta", If(codplancuenta = "NULL", CObj(DBNull.Value), codplancuenta))
            cmd.ExecuteNonQuery()
            ' Clearing the parameters lets the audit call reuse cmd on the same connection and
            ' transaction without leftover values.
            cmd.Parameters.Clear()
            ' The three flags mark the operation. Insert passes 1,0,0, Modificar passes 0,1,0 and
            ' Eliminar passes 0,0,1.
            auditoria.InsertarTabla("Tipo Forma de Cobro", NUMForCobro, DESForCobro, 1, 0, 0, usugra, codempresa, cmd)
            myTrans.Commit()
            Return True
        Catch ex As Exception
            ' When Rollback itself throws a SqlException, both branches of the check return False,
            ' so the caller sees the same result as any other failure.
            Try
                myTrans.Rollback("TipoFormaCobroInsertar")
            Catch ex1 As SqlException
                If myTrans.Connection IsNot Nothing Then
                    Return False
                End If
            End Try
            Return False
        Finally
            ' Runs after Commit or Rollback, on the success path and the failure path alike.
            cnn.Close()
        End Try
    End Function
    ''' <summary>
    ''' Returns True only when the delete and its audit row both commit.
    ''' </summary>
    Public Function Eliminar(ByVal valor_de_la_clave_primaria As String, ByVal codusuario As Long, ByVal codempresa As Long) As Boolean
        cnn = New SqlConnection
        Dim abd As New BD.ABD
        cnn = abd.Abrir()
        Dim cmd As SqlCommand = cnn.CreateCommand()

        b = DateTime.Parse(Now, formato)
        strFecha = b
        myTrans = cnn.BeginTransaction(IsolationLevel.ReadCommitted, "FormaCobroEliminar")
        cmd.Connection = cnn
        cmd.Transaction = myTrans
        Try
            sql = ""
            sql = "DELETE FROM TIPOFORMACOBRO WHERE codforcobro = @codforcobro"
            Dim descripcion_eliminada As String
            ' Number and description are read before the DELETE runs, so the audit entry can
            ' record the row that is about to disappear. The key is trimmed for these lookups and
            ' for the parameter.
            descripcion_eliminada = sentfuncion.Descripcion_Tabla("DESFORCOBRO", "TIPOFORMACOBRO", "CODFORCOBRO", valor_de_la_clave_primaria.Trim, codempresa)
            Dim numero_eliminado As String
            numero_eliminado = sentfuncion.Descripcion_Tabla(" NUMFORCOBRO", "TIPOFORMACOBRO", "CODFORCOBRO", valor_de_la_clave_primaria.Trim, codempresa)
            cmd.CommandText = sql
            cmd.Parameters.AddWithValue("@codforcobro", valor_de_la_clave_primaria.Trim)
            cmd.ExecuteNonQuery()
            cmd.Parameters.Clear()
            ' The audit receives the values captured before deletion, because the row no longer
            ' exists at this point.
            auditoria.InsertarTabla("Tipo Forma de Cobro", numero_eliminado, descripcion_eliminada, 0, 0, 1, codusuario, codempresa, cmd)
            myTrans.Commit()
            Return True
        Catch ex As Exception
            Try
                myTrans.Rollback("FormaCobroEliminar")
            Catch ex1 As SqlException
                If myTrans.Connection IsNot Nothing Then
                    Return False
                End If
            End Try
            Return False
        Finally
            cnn.Close()
        End Try
    End Function

    ''' <summary>
    ''' Only CODFORCOBRO selects the row. CODEMPRESA is written rather than filtered, and
    ''' numforcobro is not updated; it is only passed to the audit entry.
    ''' </summary>
    Public Function Modificar(ByVal codforcobro As Integer, ByVal usugra As Integer, ByVal codempresa As Integer, ByVal numforcobro As String, _
                              ByVal desforcobro As String, ByVal codplancuenta As String, ByVal prioridad As String, ByVal cobranzas As String, ByVal caja As String) As Boolean

        cnn = New SqlConnection
        Dim abd As New BD.ABD
        cnn = abd.Abrir()
        Dim cmd As SqlCommand = cnn.CreateCommand()

        b = DateTime.Parse(Now, formato)
        strFecha = b

        myTrans = cnn.BeginTransaction(IsolationLevel.ReadCommitted, "FormaCobroModificar")
        cmd.Connection = cnn
        cmd.Transaction = myTrans
        ' Works as in Insertar: priority 1 first clears any existing holder through the helper
        ' calls.
        If (prioridad = 1) Then
            Dim existeprioridad As Boolean
            existeprioridad = sentfuncion.ExistePrioridad("TipoFormaCobro", "CODFORCOBRO", codempresa, "codempresa", "prioridad")

            If (existeprioridad = True) Then
                sentfuncion.EstablerPrioridad("TipoFormaCobro", usugra, CStr(codempresa), "CODUSUARIO", "FECGRA", "codempresa", "prioridad", False)
            End If
        End If
        ' A "0" account becomes DBNull at the parameter, which clears the column.
        If (codplancuenta = "0") Then
            codplancuenta = "NULL"
        End If


        Try
            sql = ""
            sql = "UPDATE TIPOFORMACOBRO SET DESFORCOBRO = @desforcobro, CODUSUARIO = " & usugra & ", CODEMPRESA = " & codempresa & _
            ", CODPLANCUENTA = @codplancuenta , PRIORIDAD = @prioridad , COBRANZAS = @cobranzas, CAJA = @caja , FECGRA = getdate () " & _
            "WHERE CODFORCOBRO = " & codforcobro & ""
            cmd.CommandText = sql
            cmd.Parameters.AddWithValue("@desforcobro", desforcobro)
            cmd.Parameters.AddWithValue("@codplancuenta", If(codplancuenta = "NULL", CObj(DBNull.Value), codplancuenta))
            cmd.Parameters.AddWithValue("@prioridad", prioridad)
            cmd.Parameters.AddWithValue("@cobranzas", cobranzas)
            cmd.Parameters.AddWithValue("@caja", caja)
            cmd.ExecuteNonQuery()
            cmd.Parameters.Clear()
            auditoria.InsertarTabla("Tipo Forma de Cobro", numforcobro, desforcobro, 0, 1, 0, usugra, codempresa, cmd)
            myTrans.Commit()
            Return True
        Catch ex As Exception
            Try
                myTrans.Rollback("FormaCobroModificar")
            Catch ex1 As SqlException
                If myTrans.Connection IsNot Nothing Then
                    Return False
                End If
            End Try
            Return False
        Finally
            cnn.Close()
        End Try
    End Function
    ''' <summary>
    ''' Returns every MODELO row as code and description, with no company filter.
    ''' </summary>
    Public Function ComBoBoxModelo() As DataSet
        cnn = New SqlConnection
        Dim abd As New BD.ABD
        cnn = abd.Abrir()
        da = New SqlDataAdapter
        da = New SqlDataAdapter("SELECT CODMODELO, DESMODELO FROM MODELO", cnn)
        ds = New DataSet
        da.Fill(ds)
        cnn.Close()
        Return ds
    End Function
    ''' <summary>
    ''' Returns one column with every code belonging to the given company.
    ''' </summary>
    Public Function DsRecorrerCodigo(ByVal cod_empresa As Long) As DataSet
        cnn = New SqlConnection
        Dim abd As New BD.ABD
        cnn = abd.Abrir()
        da = New SqlDataAdapter
        da = New SqlDataAdapter("SELECT CODFORCOBRO FROM TIPOFORMACOBRO WHERE CODEMPRESA = " & cod_empresa & "", cnn)
        ds = New DataSet
        da.Fill(ds)
        cnn.Close()
        Return ds
    End Function
    ''' <summary>
    ''' Returns at most one row for the given code and company. The account number and description
    ''' come from correlated subqueries on plancuentas for the same company. isnull turns a missing
    ''' account into 0 and an empty string; for example, a NULL codplancuenta yields 0, '' and ''.
    ''' The cast to varchar(40) truncates longer account text.
    ''' </summary>
    Public Function DsRecorrerDescripcion(ByVal codigo_de_busqueda As Long, ByVal codigo_empresa As Long) As DataSet
        cnn = New SqlConnection
        Dim abd As New BD.ABD
        cnn = abd.Abrir()
        da = New SqlDataAdapter
        da = New SqlDataAdapter("SELECT T.CODFORCOBRO, rtrim(T.NUMFORCOBRO) as numforcobro, rtrim(T.DESFORCOBRO) as desforcobro, " &
                                "T.CODUSUARIO, T.CODEMPRESA, isnull(t.codplancuenta, 0) as codplancuenta," &
                                " isnull(rtrim(cast((SELECT pla.numplancuenta FROM plancuentas pla where pla.codempresa = " & codigo_empresa &
                                " and t.codplancuenta = pla.codplancuenta) as varchar(40))),'')  as NUMPLANCUENTA," &
                                " isnull(rtrim(cast((SELECT pla.desplancuenta FROM plancuentas pla where pla.codempresa = " & codigo_empresa &
                                " and t.codplancuenta = pla.codplancuenta) as varchar(40))),'')  as DESPLANCUENTA," &
                                " T.PRIORIDAD, T.COBRANZAS, T.CAJA, T.FECGRA FROM TIPOFORMACOBRO T WHERE T.CODFORCOBRO = " & codigo_de_busqueda & " AND T.CODEMPRESA = " & codigo_empresa & "", cnn)
        ds = New DataSet
        da.Fill(ds)
        cnn.Close()
        Return ds
    End Function
    ''' <summary>
    ''' Clears the priority flag on every row of the company in one statement: rows with PRIORIDAD
    ''' '1' get '0', plus the user and server time. No transaction is involved.
    ''' </summary>
    Public Function Modificarpriori(ByVal cod_Usuario As Integer, ByVal cod_empresa As Integer) As Boolean
        cnn = New SqlConnection
        Dim abd As New BD.ABD
        cnn = abd.Abrir()

        b = DateTime.Parse(Now, formato)
        strFecha = b

        Dim Puesto As String = "0"
        Dim estado As String = "1"

        Try
            sql = ""
            sql = "UPDATE TIPOFORMACOBRO SET CODUSUARIO = '" + CStr(cod_Usuario) + "', FECGRA = GETDATE(), PRIORIDAD = '" + Puesto + "' WHERE PRIORIDAD = '" + estado + "' AND CODEMPRESA = " & cod_empresa & " "
            ' Assigns the shared cmd field instead of a local command, so the field keeps this
            ' statement after the call.
            cmd = New SqlCommand(sql, cnn)
            cmd.ExecuteNonQuery()

        Catch ex As Exception
            ' Exit Function still runs Finally, so the connection closes before False is returned.
            Modificarpriori = False
            Exit Function
        Finally
            cnn.Close()
        End Try
        ' Reached only when the update did not throw, whether or not any row matched.
        Modificarpriori = True
    End Function
End Class
