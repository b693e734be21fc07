' Reads and writes rows of the PRESTAMOCONFIGURACION table through one SqlConnection and one
' SqlCommand held by each ConfigPrestamo instance. Insertar, Modificar and Eliminar each hand the
' connection to ser.Abrir, begin a named snapshot transaction, run one statement, pass the same
' command to auditoria.InsertarTabla, and commit only after that call returns. An exception from
' either step leads to a rollback and a False result. Optional code arguments become NULL when Val
' reads them as 0, and ValorParametro maps every text argument to the value bound to its
' parameter. The two DsRecorrer methods fill DataTables that are reused, so every call returns the
' same instances.
Imports System.Data
Imports System.Data.SqlClient

Public Class ConfigPrestamo
    Dim funcion As New Funcion.Funcion
    Dim auditoria As New SentAuditoria.Auditoria
    Dim ser As New BD.ABD
    ''' <summary>
    ''' Every method sets this connection, the command below and the sql text, so calls on one
    ''' instance have to run one at a time.
    ''' </summary>
    Dim sqlc As New SqlConnection
    Dim cmd As New SqlCommand
    ''' <summary>
    ''' Replaced by each write method with its own transaction, and read again only in that method's
    ''' Catch block.
    ''' </summary>
    Dim myTrans As SqlTransaction
    Dim sql As String
    ''' <summary>
    ''' Reused across calls: DsRecorrerCodigo clears its rows before each fill, so a reference a
    ''' caller kept from an earlier call sees the new rows.
    ''' </summary>
    Dim dtCodigo As New DataTable("CODIGO")
    Dim dtDescripcion As New DataTable("DESCRIPCION")
    Dim dr As SqlDataReader
    Dim da As SqlDataAdapter

    ''' <summary>
    ''' Turns a text argument into the value bound to a parameter. Nothing, or the word NULL in any
    ''' case once trimmed, becomes DBNull.Value. A trimmed value wrapped in single quotes loses them
    ''' and has doubled quotes collapsed, so "'a''b'" becomes a'b. Anything else is returned
    ''' trimmed, still as a string, and an empty string stays an empty string rather than DBNull.
    ''' </summary>
    Private Function ValorParametro(ByVal valor As String) As Object
        If valor Is Nothing Then Return DBNull.Value
        Dim texto As String = valor.Trim()
        If String.Equals(texto, "NULL", StringComparison.OrdinalIgnoreCase) Then Return DBNull.Value
        ' The length test keeps a lone "'" from reaching Substring with length -1, which would
        ' throw; that input is returned as it is.
        If texto.Length >= 2 AndAlso texto.StartsWith("'") AndAlso texto.EndsWith("'") Then
            Return texto.Substring(1, texto.Length - 2).Replace("''", "'")
        End If
        Return texto
    End Function

    ''' <summary>
    ''' Adds one configuration row and returns True after the commit, False on any exception, which
    ''' is not rethrown. codUsuario and codEmpresa are written into the SQL text as numbers; every
    ''' other value is bound as a parameter through ValorParametro, so it reaches the server as a
    ''' string or DBNull and SQL Server converts it to the column type, and a failed conversion ends
    ''' in False.
    ''' </summary>
    Public Function Insertar(ByVal interesMoratorio As String, ByVal diasDeGracia As String, ByVal ctaInteresesAVencer As String, _
    ByVal ctaInteresesADevengar As String, ByVal ctaInteresesCobrados As String, ByVal ctaInteresesNoCobrados As String, ByVal ctaCreditoAUtilizar As String, _
    ByVal ctaRetencion As String, ByVal CtaInteresMoratorio As String, ByVal conceptoCancelacion As String, ByVal ctaCaja As String, ByVal codUsuario As Long, _
    ByVal codEmpresa As Long, ByVal porcGastosAdministrativos As String, _
    ByVal comprobanteFactura As String, ByVal conceptoCapital As String, ByVal conceptoInteres As String, ByVal conceptoMoratorio As String, _
    ByVal conceptoPunitorio As String, ByVal conceptoGastosAdministrativos As String, ByVal conceptoSeguro As String, _
    ByVal fechaUltimoPago As String, ByVal comprobanteRecibo As String) As Boolean

        ' Val reads only the leading number, so "", "abc" and "0" all give 0 and the reference is
        ' stored as NULL, while "15" is kept. Only these code arguments get this check;
        ' interesMoratorio, diasDeGracia, porcGastosAdministrativos, conceptoSeguro and
        ' fechaUltimoPago go to ValorParametro exactly as given, so "0" there is stored as 0.
        If Val(ctaInteresesAVencer) = 0 Then ctaInteresesAVencer = "NULL"
        If Val(ctaInteresesADevengar) = 0 Then ctaInteresesADevengar = "NULL"
        If Val(ctaInteresesCobrados) = 0 Then ctaInteresesCobrados = "NULL"
        If Val(ctaInteresesNoCobrados) = 0 Then ctaInteresesNoCobrados = "NULL"
        If Val(ctaCreditoAUtilizar) = 0 Then ctaCreditoAUtilizar = "NULL"
        If Val(ctaRetencion) = 0 Then ctaRetencion = "NULL"
        If Val(CtaInteresMoratorio) = 0 Then CtaInteresMoratorio = "NULL"
        If Val(conceptoCancelacion) = 0 Then conceptoCancelacion = "NULL"
        If Val(ctaCaja) = 0 Then ctaCaja = "NULL"

        If Val(comprobanteFactura) = 0 Then comprobanteFactura = "NULL"
        If Val(comprobanteRecibo) = 0 Then comprobanteRecibo = "NULL"
        If Val(conceptoCapital) = 0 Then conceptoCapital = "NULL"
        If Val(conceptoInteres) = 0 Then conceptoInteres = "NULL"
        If Val(conceptoMoratorio) = 0 Then conceptoMoratorio = "NULL"
        If Val(conceptoPunitorio) = 0 Then conceptoPunitorio = "NULL"
        If Val(conceptoGastosAdministrativos) = 0 Then conceptoGastosAdministrativos = "NULL"

        ' BeginTransaction needs an open connection, so ser.Abrir is given the connection first;
        ' ser.Cerrar in Finally receives it again whether the insert commits or fails.
        ser.Abrir(sqlc)
        ' Snapshot isolation needs the database to allow it, or the first statement fails and the
        ' method returns False. The name is the one Rollback passes below.
        myTrans = sqlc.BeginTransaction(IsolationLevel.Snapshot, "InsertarConfigPrestamo")
        cmd.Connection = sqlc
        ' With a local transaction pending on the connection, ADO.NET requires the command to
        ' carry it, or ExecuteNonQuery throws.
        cmd.Transaction = myTrans
        Try
            sql = ""
            ' The new key is computed in the same batch and transaction: with existing codes 3 and
            ' 7, @CODIGO becomes 8, and on an empty table ISNULL turns the NULL MAX into 0, giving
            ' 1. FECGRA comes from the server clock, not from the client.
            sql = " DECLARE @CODIGO AS NUMERIC(18) " & vbCrLf & _
                  " SET @CODIGO = (SELECT ISNULL(MAX(CODPARAMETRO), 0) + 1 FROM PRESTAMOCONFIGURACION) " & vbCrLf & _
                  " INSERT INTO PRESTAMOCONFIGURACION(CODPARAMETRO, INTERESMORATORIO, DIASDEGRACIA,  " & vbCrLf & _
                  " CTAINTERESAVENCER, CTAINTERESADEVENGAR, CTAINTERESCOBRADO, CTAINTERESNOCOBRADO, " & vbCrLf & _
                  " CTACREDITOAUTILIZAR, CTARETENCION, CTAINTERESMORATORIO, CONCEPTOCANCELACION, " & vbCrLf & _
                  " CTACAJA, CODUSUARIO, CODEMPRESA, FECGRA, PORCGASTOADMINISTRATIVOS, " & vbCrLf & _
                  " COMPROBANTEFACTURA, CONCEPTOCAPITAL, CONCEPTOINTERES, " & vbCrLf & _
                  " CONCEPTOMORATORIO, CONCEPTOPUNITORIO, CONCEPTOGASTOSADMINISTRATIVOS, " & vbCrLf & _
                  " CONCEPTOSEGURO, ULTIMOPAGO, COMPROBANTERECIBO) " & vbCrLf & _
                  " VALUES(@CODIGO, @INTERESMORATORIO, @DIASDEGRACIA, " & vbCrLf & _
                  " @CTAINTERESAVENCER,  @CTAINTERESADEVENGAR, @CTAINTERESCOBRADO, @CTAINTERESNOCOBRADO,  " & vbCrLf & _
                  " @CTACREDITOAUTILIZAR, @CTARETENCION, @CTAINTERESMORATORIO, @CONCEPTOCANCELACION, " & vbCrLf & _
                  " @CTACAJA, " & codUsuario & ", " & codEmpresa & ", GETDATE(), @PORCGASTOADMINISTRATIVOS, " & vbCrLf & _
                  " @COMPROBANTEFACTURA, @CONCEPTOCAPITAL, @CONCEPTOINTERES, " & vbCrLf & _
                  " @CONCEPTOMORATORIO, @CONCEPTOPUNITORIO, @CONCEPTOGASTOSADMINISTRATIVOS, " & vbCrLf & _
                  " @CONCEPTOSEGURO, @ULTIMOPAGO, @COMPROBANTERECIBO) "
            cmd.CommandText = sql
            ' cmd is shared, and a call that failed before its own Clear leaves its parameters
            ' behind; adding the same names again would make the statement fail.
            cmd.Parameters.Clear()
            cmd.Parameters.AddWithValue("@INTERESMORATORIO", ValorParametro(interesMoratorio))
            cmd.Parameters.AddWithValue("@DIASDEGRACIA", ValorParametro(diasDeGracia))
            cmd.Parameters.AddWithValue("@CTAINTERESAVENCER", ValorParametro(ctaInteresesAVencer))
            cmd.Parameters.AddWithValue("@CTAINTERESADEVENGAR", ValorParametro(ctaInteresesADevengar))
            cmd.Parameters.AddWithValue("@CTAINTERESCOBRADO", ValorParametro(ctaInteresesCobrados))
            cmd.Parameters.AddWithValue("@CTAINTERESNOCOBRADO", ValorParametro(ctaInteresesNoCobrados))
            cmd.Parameters.AddWithValue("@CTACREDITOAUTILIZAR", ValorParametro(ctaCreditoAUtilizar))
            cmd.Parameters.AddWithValue("@CTARETENCION", ValorParametro(ctaRetencion))
            cmd.Parameters.AddWithValue("@CTAINTERESMORATORIO", ValorParametro(CtaInteresMoratorio))
            cmd.Parameters.AddWithValue("@CONCEPTOCANCELACION", ValorParametro(conceptoCancelacion))
            cmd.Parameters.AddWithValue("@CTACAJA", ValorParametro(ctaCaja))
            cmd.Parameters.AddWithValue("@PORCGASTOADMINISTRATIVOS", ValorParametro(porcGastosAdministrativos))
            cmd.Parameters.AddWithValue("@COMPROBANTEFACTURA", ValorParametro(comprobanteFactura))
            cmd.Parameters.AddWithValue("@CONCEPTOCAPITAL", ValorParametro(conceptoCapital))
            cmd.Parameters.AddWithValue("@CONCEPTOINTERES", ValorParametro(conceptoInteres))
            cmd.Parameters.AddWithValue("@CONCEPTOMORATORIO", ValorParametro(conceptoMoratorio))
            cmd.Parameters.AddWithValue("@CONCEPTOPUNITORIO", ValorParametro(conceptoPunitorio))
            cmd.Parameters.AddWithValue("@CONCEPTOGASTOSADMINISTRATIVOS", ValorParametro(conceptoGastosAdministrativos))
            cmd.Parameters.AddWithValue("@CONCEPTOSEGURO", ValorParametro(conceptoSeguro))
            cmd.Parameters.AddWithValue("@ULTIMOPAGO", ValorParametro(fechaUltimoPago))
            cmd.Parameters.AddWithValue("@COMPROBANTERECIBO", ValorParametro(comprobanteRecibo))
            cmd.ExecuteNonQuery()
            ' Cleared so the audit call receives the command, still on this connection and
            ' transaction, without the insert's parameters.
            cmd.Parameters.Clear()

            ' The three integer flags are 1, 0, 0 here, against 0, 1, 0 in Modificar and 0, 0, 1
            ' in Eliminar. Only interest and grace days are recorded, in their raw text.
            auditoria.InsertarTabla("Configuración de Préstamos", "Interés Moratorio = " & interesMoratorio, "Días de Gracia = " & diasDeGracia, _
                                    1, 0, 0, codUsuario, codEmpresa, cmd)
            ' Committed only after the audit call returns, so an exception from it rolls back the
            ' inserted row as well.
            myTrans.Commit()
            Return True
        Catch ex As Exception
            ' Every path through this block returns False. A failed rollback is swallowed too, so
            ' the caller never sees the exception.
            Try
                myTrans.Rollback("InsertarConfigPrestamo")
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
    ''' Updates the row whose CODPARAMETRO equals codigo, with the same argument handling as
    ''' Insertar. CODEMPRESA is left unchanged; codEmpresa reaches only the audit. A codigo that
    ''' matches no row updates nothing, and the method still commits and returns True.
    ''' </summary>
    Public Function Modificar(ByVal codigo As Long, ByVal interesMoratorio As String, ByVal diasDeGracia As String, ByVal ctaInteresesAVencer As String, _
    ByVal ctaInteresesADevengar As String, ByVal ctaInteresesCobrados As String, ByVal ctaInteresesNoCobrados As String, ByVal ctaCreditoAUtilizar As String, _
    ByVal ctaRetencion As String, ByVal ctaInteresMoratorio As String, ByVal conceptoCancelacion As String, ByVal ctaCaja As String, ByVal codUsuario As Long, _
    ByVal codEmpresa As Long, ByVal porcGastosAdministrativos As String, _
    ByVal comprobanteFactura As String, ByVal conceptoCapital As String, ByVal conceptoInteres As String, ByVal conceptoMoratorio As String, _
    ByVal conceptoPunitorio As String, ByVal conceptoGastosAdministrativos As String, ByVal conceptoSeguro As String, _
    ByVal fechaUltimoPago As String, ByVal comprobanteRecibo As String) As Boolean

        ' Same zero-to-NULL rule as in Insertar, applied to the same code arguments.
        If Val(ctaInteresesAVencer) = 0 Then ctaInteresesAVencer = "NULL"
        If Val(ctaInteresesADevengar) = 0 Then ctaInteresesADevengar = "NULL"
        If Val(ctaInteresesCobrados) = 0 Then ctaInteresesCobrados = "NULL"
        If Val(ctaInteresesNoCobrados) = 0 Then ctaInteresesNoCobrados = "NULL"
        If Val(ctaCreditoAUtilizar) = 0 Then ctaCreditoAUtilizar = "NULL"
        If Val(ctaRetencion) = 0 Then ctaRetencion = "NULL"
        If Val(ctaInteresMoratorio) = 0 Then ctaInteresMoratorio = "NULL"
        If Val(conceptoCancelacion) = 0 Then conceptoCancelacion = "NULL"
        If Val(ctaCaja) = 0 Then ctaCaja = "NULL"

        If Val(comprobanteFactura) = 0 Then comprobanteFactura = "NULL"
        If Val(comprobanteRecibo) = 0 Then comprobanteRecibo = "NULL"
        If Val(conceptoCapital) = 0 Then conceptoCapital = "NULL"
        If Val(conceptoInteres) = 0 Then conceptoInteres = "NULL"
        If Val(conceptoMoratorio) = 0 Then conceptoMoratorio = "NULL"
        If Val(conceptoPunitorio) = 0 Then conceptoPunitorio = "NULL"
        If Val(conceptoGastosAdministrativos) = 0 Then conceptoGastosAdministrativos = "NULL"

        ser.Abrir(sqlc)
        ' Carries its own name, which the Rollback in the Catch block below must match.
        myTrans = sqlc.BeginTransaction(IsolationLevel.Snapshot, "ModificarConfigPrestamo")
        cmd.Connection = sqlc
        cmd.Transaction = myTrans
        Try
            sql = ""
            ' codigo and codUsuario are written into the text as Long values; FECGRA is reset to
            ' the server time on each update.
            sql = " UPDATE PRESTAMOCONFIGURACION " & vbCrLf & _
                   " SET INTERESMORATORIO = @INTERESMORATORIO ,  DIASDEGRACIA = @DIASDEGRACIA, " & vbCrLf & _
                   " CTAINTERESAVENCER = @CTAINTERESAVENCER, CTAINTERESADEVENGAR = @CTAINTERESADEVENGAR, " & vbCrLf & _
                   " CTAINTERESCOBRADO = @CTAINTERESCOBRADO, " & vbCrLf & _
                   " CTAINTERESNOCOBRADO = @CTAINTERESNOCOBRADO, CTACREDITOAUTILIZAR = @CTACREDITOAUTILIZAR, " & vbCrLf & _
                   " CTARETENCION = @CTARETENCION, CTAINTERESMORATORIO = @CTAINTERESMORATORIO, " & vbCrLf & _
                   " CONCEPTOCANCELACION = @CONCEPTOCANCELACION, " & vbCrLf & _
                   " CTACAJA = @CTACAJA,  CODUSUARIO = " & codUsuario & ", FECGRA = GETDATE(), " & vbCrLf & _
                   " PORCGASTOADMINISTRATIVOS = @PORCGASTOADMINISTRATIVOS, " & vbCrLf & _
                   " COMPROBANTEFACTURA = @COMPROBANTEFACTURA, " & vbCrLf & _
                   " CONCEPTOCAPITAL = @CONCEPTOCAPITAL, CONCEPTOINTERES = @CONCEPTOINTERES, " & vbCrLf & _
                   " CONCEPTOMORATORIO = @CONCEPTOMORATORIO, CONCEPTOPUNITORIO = @CONCEPTOPUNITORIO, " & vbCrLf & _
                   " CONCEPTOGASTOSADMINISTRATIVOS = @CONCEPTOGASTOSADMINISTRATIVOS, " & vbCrLf & _
                   " CONCEPTOSEGURO = @CONCEPTOSEGURO, ULTIMOPAGO = @ULTIMOPAGO, COMPROBANTERECIBO = @COMPROBANTERECIBO " & vbCrLf & _
                   " WHERE CODPARAMETRO = " & codigo & " "
            cmd.CommandText = sql
            cmd.Parameters.Clear()
            cmd.Parameters.AddWithValue("@INTERESMORATORIO", ValorParametro(interesMoratorio))
            cmd.Parameters.AddWithValue("@DIASDEGRACIA", ValorParametro(diasDeGracia))
            cmd.Parameters.AddWithValue("@CTAINTERESAVENCER", ValorParametro(ctaInteresesAVencer))
            cmd.Parameters.AddWithValue("@CTAINTERESADEVENGAR", ValorParametro(ctaInteresesADevengar))
            cmd.Parameters.AddWithValue("@CTAINTERESCOBRADO", ValorParametro(ctaInteresesCobrados))
            cmd.Parameters.AddWithValue("@CTAINTERESNOCOBRADO", ValorParametro(ctaInteresesNoCobrados))
            cmd.Parameters.AddWithValue("@CTACREDITOAUTILIZAR", ValorParametro(ctaCreditoAUtilizar))
            cmd.Parameters.AddWithValue("@CTARETENCION", ValorParametro(ctaRetencion))
            cmd.Parameters.AddWithValue("@CTAINTERESMORATORIO", ValorParametro(ctaInteresMoratorio))
            cmd.Parameters.AddWithValue("@CONCEPTOCANCELACION", ValorParametro(conceptoCancelacion))
            cmd.Parameters.AddWithValue("@CTACAJA", ValorParametro(ctaCaja))
            cmd.Parameters.AddWithValue("@PORCGASTOADMINISTRATIVOS", ValorParametro(porcGastosAdministrativos))
            cmd.Parameters.AddWithValue("@COMPROBANTEFACTURA", ValorParametro(comprobanteFactura))
            cmd.Parameters.AddWithValue("@CONCEPTOCAPITAL", ValorParametro(conceptoCapital))
            cmd.Parameters.AddWithValue("@CONCEPTOINTERES", ValorParametro(conceptoInteres))
            cmd.Parameters.AddWithValue("@CONCEPTOMORATORIO", ValorParametro(conceptoMoratorio))
            cmd.Parameters.AddWithValue("@CONCEPTOPUNITORIO", ValorParametro(conceptoPunitorio))
            cmd.Parameters.AddWithValue("@CONCEPTOGASTOSADMINISTRATIVOS", ValorParametro(conceptoGastosAdministrativos))
            cmd.Parameters.AddWithValue("@CONCEPTOSEGURO", ValorParametro(conceptoSeguro))
            ' Like the other parameters, the date is trimmed and unquoted, and Nothing or NULL
            ' becomes DBNull, the same as in Insertar.
            cmd.Parameters.AddWithValue("@ULTIMOPAGO", ValorParametro(fechaUltimoPago))
            cmd.Parameters.AddWithValue("@COMPROBANTERECIBO", ValorParametro(comprobanteRecibo))
            cmd.ExecuteNonQuery()
            cmd.Parameters.Clear()

            ' The flags 0, 1, 0 tell this entry apart from the insert and delete audits.
            auditoria.InsertarTabla("Configuración de Préstamos", "Interés Moratorio = " & interesMoratorio, "Días de Gracia = " & diasDeGracia, _
                                    0, 1, 0, codUsuario, codEmpresa, cmd)

            myTrans.Commit()
            Return True
        Catch ex As Exception
            ' When the rollback itself fails while myTrans.Connection is still set, False is
            ' returned at once and no message appears.
            Try
                myTrans.Rollback("ModificarConfigPrestamo")
            Catch
                If myTrans.Connection IsNot Nothing Then
                    Return False
                End If
            End Try
            ' Reached after a successful rollback, or after a failed one whose transaction no
            ' longer has a connection; Modificar is the only write method that shows the error.
            MsgBox(ex.ToString)
            Return False
        Finally
            ser.Cerrar(sqlc)
        End Try
    End Function

    ''' <summary>
    ''' Deletes the row for codigo and returns True after the commit, even when no row matched.
    ''' interesMoratorio and diasDeGracia are used only in the audit text, so the caller passes in
    ''' the values of the row being removed.
    ''' </summary>
    Public Function Eliminar(ByVal codigo As Long, ByVal interesMoratorio As String, ByVal diasDeGracia As String, ByVal codUsuario As Long, ByVal codEmpresa As Long) As Boolean
        ser.Abrir(sqlc)
        myTrans = sqlc.BeginTransaction(IsolationLevel.Snapshot, "EliminarConfigPrestamo")
        cmd.Connection = sqlc
        cmd.Transaction = myTrans
        Try
            sql = ""
            ' The key is written into the text as a Long, so this statement uses no parameters.
            sql = "DELETE FROM PRESTAMOCONFIGURACION WHERE CODPARAMETRO = " & codigo & " "
            cmd.CommandText = sql
            cmd.ExecuteNonQuery()

            ' The flags 0, 0, 1 mark this audit entry as a delete.
            auditoria.InsertarTabla("Configuración de Préstamos", "Interés Moratorio = " & interesMoratorio, "Días de Gracia = " & diasDeGracia, _
                                    0, 0, 1, codUsuario, codEmpresa, cmd)

            myTrans.Commit()
            Return True
        Catch ex As Exception
            Try
                myTrans.Rollback("EliminarConfigPrestamo")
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
    ''' Returns the CODPARAMETRO of every configuration row whose CODEMPRESA equals the argument, so
    ''' one company can own several rows. Exceptions are caught without a message, and the caller
    ''' gets the table with whatever rows were loaded, possibly none.
    ''' </summary>
    Public Function DsRecorrerCodigo(ByVal codigo As Long) As DataTable
        ' Rows.Clear keeps the columns created by an earlier Fill, so the next Fill loads into the
        ' same schema instead of adding to old rows.
        dtCodigo.Rows.Clear()
        ser.Abrir(sqlc)
        sql = ""
        sql = "SELECT CODPARAMETRO FROM PRESTAMOCONFIGURACION WHERE CODEMPRESA = " & codigo & ""
        Try
            cmd.Connection = sqlc
            cmd.CommandText = sql
            ' A new adapter wraps the shared command. Because the connection is already open, Fill
            ' leaves it open, which is why Finally passes it to ser.Cerrar.
            da = New SqlDataAdapter(cmd)
            da.Fill(dtCodigo)
        Catch ex As Exception
        Finally
            ser.Cerrar(sqlc)
        End Try
        Return dtCodigo
    End Function

    ''' <summary>
    ''' Loads the single row for CODPARAMETRO = codigo with each account, cash concept and voucher
    ''' type reference resolved to its number and description. An unknown codigo yields an empty
    ''' table; errors are shown in a message box.
    ''' </summary>
    Public Function DsRecorrerDescripcion(ByVal codigo As Long) As DataTable
        dtDescripcion.Rows.Clear()
        ser.Abrir(sqlc)
        sql = ""
        ' Each reference is LEFT joined and wrapped in ISNULL, so a NULL CTACAJA gives CODCTACAJA
        ' 0 with an empty number and description, matching the write path, where a 0 code is
        ' stored as NULL. ULTIMOPAGO comes back as dd/mm/yyyy text from style 103, or '' when
        ' NULL. Some aliases differ from their columns (CONCEPTOMORATORIO is read as
        ' CODCONCEPTOINTERESMORATORIO), and callers read by alias.
        sql = " SELECT " & vbCrLf & _
              " C.INTERESMORATORIO AS INTERESMORATORIO, " & vbCrLf & _
              " C.DIASDEGRACIA AS DIASDEGRACIA, PORCGASTOADMINISTRATIVOS, " & vbCrLf & _
              " ISNULL(C.CTAINTERESAVENCER,0) AS CODCTAINTERESAVENCER, " & vbCrLf & _
              " ISNULL(RTRIM(P1.NUMPLANCUENTA),'') AS NUMCTAINTERESAVENCER, " & vbCrLf & _
              " ISNULL(RTRIM(P1.DESPLANCUENTA),'') AS DESCTAINTERESAVENCER, " & vbCrLf & _
              " ISNULL(C.CTAINTERESCOBRADO,0) AS CODCTAINTERESCOBRADO, " & vbCrLf & _
              " ISNULL(RTRIM(P2.NUMPLANCUENTA),'') AS NUMCTAINTERESCOBRADO, " & vbCrLf & _
              " ISNULL(RTRIM(P2.DESPLANCUENTA),'') AS DESCTAINTERESCOBRADO, " & vbCrLf & _
              " ISNULL(C.CTAINTERESNOCOBRADO,0) AS CODCTAINTERESNOCOBRADO, " & vbCrLf & _
              " ISNULL(RTRIM(P3.NUMPLANCUENTA),'') AS NUMCTAINTERESNOCOBRADO, " & vbCrLf & _
              " ISNULL(RTRIM(P3.DESPLANCUENTA),'') AS DESCTAINTERESNOCOBRADO, " & vbCrLf & _
              " ISNULL(C.CTACREDITOAUTILIZAR,0) AS CODCTACREDITOAUTILIZAR, " & vbCrLf & _
              " ISNULL(RTRIM(P4.NUMPLANCUENTA),'') AS NUMCTACREDITOAUTILIZAR, " & vbCrLf & _
              " ISNULL(RTRIM(P4.DESPLANCUENTA),'') AS DESCTACREDITOAUTILIZAR, " & vbCrLf & _
              " ISNULL(C.CTAINTERESADEVENGAR,0) AS CODCTAINTERESADEVENGAR, " & vbCrLf & _
              " ISNULL(RTRIM(P5.NUMPLANCUENTA),'') AS NUMCTAINTERESADEVENGAR, " & vbCrLf & _
              " ISNULL(RTRIM(P5.DESPLANCUENTA),'') AS DESCTAINTERESADEVENGAR, " & vbCrLf & _
              " ISNULL(C.CTARETENCION,0) AS CODCTARETENCION, " & vbCrLf & _
              " ISNULL(RTRIM(P6.NUMPLANCUENTA),'') AS NUMCTARETENCION, " & vbCrLf & _
              " ISNULL(RTRIM(P6.DESPLANCUENTA),'') AS DESCTARETENCION, " & vbCrLf & _
              " ISNULL(C.CTAINTERESMORATORIO,0) AS CODCTAINTERESMORATORIO, " & vbCrLf & _
              " ISNULL(RTRIM(P7.NUMPLANCUENTA),'') AS NUMCTAINTERESMORATORIO, " & vbCrLf & _
              " ISNULL(RTRIM(P7.DESPLANCUENTA),'') AS DESCTAINTERESMORATORIO, " & vbCrLf & _
              " ISNULL(C.CONCEPTOCANCELACION,0) AS CONCEPTOCANCELACION, " & vbCrLf & _
              " ISNULL(RTRIM(PC1.NUMCONCEPTO),'') AS NUMCONCEPTOCANCELACION, " & vbCrLf & _
              " ISNULL(RTRIM(PC1.DESCONCEPTO),'') AS DESCONCEPTOCANCELACION, " & vbCrLf & _
              " ISNULL(C.CTACAJA,0) AS CODCTACAJA, " & vbCrLf & _
              " ISNULL(RTRIM(P8.NUMPLANCUENTA),'') AS NUMCTACAJA, " & vbCrLf & _
              " ISNULL(RTRIM(P8.DESPLANCUENTA),'') AS DESCTACAJA, " & vbCrLf & _
              " ISNULL(C.COMPROBANTEFACTURA, 0) AS CODCOMPROBANTEFACTURA, " & vbCrLf & _
              " ISNULL(RTRIM(TC1.NUMTIPOCOMPRO), '') AS NUMCOMPROBANTEFACTURA, " & vbCrLf & _
              " ISNULL(RTRIM(TC1.DESCOMPROBANTE), '') AS DESCOMPROBANTEFACTURA, " & vbCrLf & _
              " ISNULL(C.CONCEPTOCAPITAL, 0) AS CODCONCEPTOCAPITAL, " & vbCrLf & _
              " ISNULL(RTRIM(PC2.NUMCONCEPTO),'') AS NUMCONCEPTOCAPITAL,  " & vbCrLf & _
              " ISNULL(RTRIM(PC2.DESCONCEPTO),'') AS DESCONCEPTOCAPITAL, " & vbCrLf & _
              " ISNULL(C.CONCEPTOINTERES, 0) AS CODCONCEPTOINTERES, " & vbCrLf & _
              " ISNULL(RTRIM(PC3.NUMCONCEPTO),'') AS NUMCONCEPTOINTERES, " & vbCrLf & _
              " ISNULL(RTRIM(PC3.DESCONCEPTO),'') AS DESCONCEPTOINTERES, " & vbCrLf & _
              " ISNULL(C.CONCEPTOMORATORIO, 0) AS CODCONCEPTOINTERESMORATORIO, " & vbCrLf & _
              " ISNULL(RTRIM(PC4.NUMCONCEPTO),'') AS NUMCONCEPTOINTERESMORATORIO, " & vbCrLf & _
              " ISNULL(RTRIM(PC4.DESCONCEPTO),'') AS DESCONCEPTOINTERESMORATORIO, " & vbCrLf & _
              " ISNULL(C.CONCEPTOPUNITORIO, 0) AS CODCONCEPTOINTERESPUNITORIO, " & vbCrLf & _
              " ISNULL(RTRIM(PC5.NUMCONCEPTO),'') AS NUMCONCEPTOINTERESPUNITORIO, " & vbCrLf & _
              " ISNULL(RTRIM(PC5.DESCONCEPTO),'') AS DESCONCEPTOINTERESPUNITORIO, " & vbCrLf & _
              " ISNULL(C.CONCEPTOGASTOSADMINISTRATIVOS, 0) AS CODCONCEPTOGASTOSADMINISTRATIVOS, " & vbCrLf & _
              " ISNULL(RTRIM(PC6.NUMCONCEPTO),'') AS NUMCONCEPTOGASTOSADMINISTRATIVOS, " & vbCrLf & _
              " ISNULL(RTRIM(PC6.DESCONCEPTO),'') AS DESCONCEPTOGASTOSADMINISTRATIVOS, " & vbCrLf & _
              " ISNULL(C.CONCEPTOSEGURO, 0) AS CODCONCEPTOSEGURO, " & vbCrLf & _
              " ISNULL(RTRIM(PC7.NUMCONCEPTO),'') AS NUMCONCEPTOSEGURO, " & vbCrLf & _
              " ISNULL(RTRIM(PC7.DESCONCEPTO),'') AS DESCONCEPTOSEGURO, " & vbCrLf & _
              " ISNULL(CONVERT(VARCHAR(10), C.ULTIMOPAGO, 103),'') AS ULTIMOPAGO, " & vbCrLf & _
              " ISNULL(C.COMPROBANTERECIBO, 0) AS CODCOMPROBANTERECIBO, " & vbCrLf & _
              " ISNULL(RTRIM(TC2.NUMTIPOCOMPRO), '') AS NUMCOMPROBANTERECIBO, " & vbCrLf & _
              " ISNULL(RTRIM(TC2.DESCOMPROBANTE), '') AS DESCOMPROBANTERECIBO " & vbCrLf & _
              " FROM PRESTAMOCONFIGURACION C " & vbCrLf & _
              " LEFT OUTER JOIN TIPOCOMPROBANTE TC1 ON C.COMPROBANTEFACTURA = TC1.CODCOMPROBANTE " & vbCrLf & _
              " LEFT OUTER JOIN PLANCUENTAS P1 ON C.CTAINTERESAVENCER = P1.CODPLANCUENTA " & vbCrLf & _
              " LEFT OUTER JOIN PLANCUENTAS P2 ON C.CTAINTERESCOBRADO = P2.CODPLANCUENTA " & vbCrLf & _
              " LEFT OUTER JOIN PLANCUENTAS P3 ON C.CTAINTERESNOCOBRADO = P3.CODPLANCUENTA " & vbCrLf & _
              " LEFT OUTER JOIN PLANCUENTAS P4 ON C.CTACREDITOAUTILIZAR = P4.CODPLANCUENTA " & vbCrLf & _
              " LEFT OUTER JOIN PLANCUENTAS P5 ON C.CTAINTERESADEVENGAR = P5.CODPLANCUENTA " & vbCrLf & _
              " LEFT OUTER JOIN PLANCUENTAS P6 ON C.CTARETENCION = P6.CODPLANCUENTA " & vbCrLf & _
              " LEFT OUTER JOIN PLANCUENTAS P7 ON C.CTAINTERESMORATORIO = P7.CODPLANCUENTA " & vbCrLf & _
              " LEFT OUTER JOIN PLANCUENTAS P8 ON C.CTACAJA = P8.CODPLANCUENTA " & vbCrLf & _
              " LEFT OUTER JOIN PRESTAMOCAJACONCEPTO PC1 ON C.CONCEPTOCANCELACION = PC1.CODCONCEPTO " & vbCrLf & _
              " LEFT OUTER JOIN PRESTAMOCAJACONCEPTO PC2 ON C.CONCEPTOCAPITAL = PC2.CODCONCEPTO " & vbCrLf & _
              " LEFT OUTER JOIN PRESTAMOCAJACONCEPTO PC3 ON C.CONCEPTOINTERES = PC3.CODCONCEPTO " & vbCrLf & _
              " LEFT OUTER JOIN PRESTAMOCAJACONCEPTO PC4 ON C.CONCEPTOMORATORIO = PC4.CODCONCEPTO " & vbCrLf & _
              " LEFT OUTER JOIN PRESTAMOCAJACONCEPTO PC5 ON C.CONCEPTOPUNITORIO = PC5.CODCONCEPTO " & vbCrLf & _
              " LEFT OUTER JOIN PRESTAMOCAJACONCEPTO PC6 ON C.CONCEPTOGASTOSADMINISTRATIVOS = PC6.CODCONCEPTO " & vbCrLf & _
              " LEFT OUTER JOIN PRESTAMOCAJACONCEPTO PC7 ON C.CONCEPTOSEGURO = PC7.CODCONCEPTO " & vbCrLf & _
              " LEFT OUTER JOIN TIPOCOMPROBANTE TC2 ON C.COMPROBANTERECIBO = TC2.CODCOMPROBANTE " & vbCrLf & _
              " WHERE C.CODPARAMETRO = " & codigo & " "
        ' The command may still hold parameters from a write call that failed; this query text has
        ' no placeholders, so they are not used.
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
        ' The same dtDescripcion instance is returned on every call, after its rows were cleared
        ' and refilled.
        Return dtDescripcion
    End Function
End Class
