' Stores, changes, deletes and reads rows of PRESTAMOCONFIGURACION, a loan settings table that
' holds interest and grace values plus codes pointing at accounts in PLANCUENTAS, concepts in
' PRESTAMOCAJACONCEPTO and voucher types in TIPOCOMPROBANTE. Each write follows the same path:
' ser.Abrir opens the shared connection, a named ReadCommitted transaction starts, one statement
' runs on the shared command, auditoria.InsertarTabla is handed that same command, and the
' transaction commits, or is rolled back on any exception. The two reads fill DataTables kept as
' fields, so each call clears and refills the same instance. The connection, command, transaction
' and SQL text are fields shared by every method, so one instance must not run two calls at the
' same time.
Imports Funcion
Imports BD
Imports System.Data.SqlClient
Imports SentAuditoria

Public Class ConfigPrestamo

    Dim funcion As New Funcion.Funcion
    ''' <summary>
    ''' Receives the shared cmd after each write statement, while cmd is still bound to the open
    ''' connection and transaction and before Commit is called.
    ''' </summary>
    Dim auditoria As New Auditoria
    ''' <summary>
    ''' Opens and closes sqlc for every method. Abrir is called outside each Try, so a failure to
    ''' open reaches the caller as an exception instead of a False or empty result.
    ''' </summary>
    Dim ser As New ABD
    ''' <summary>
    ''' One connection, command and transaction are reused by all methods. Each method reassigns
    ''' cmd.Connection and cmd.CommandText before it runs anything.
    ''' </summary>
    Dim sqlc As New SqlConnection
    Dim cmd As New SqlCommand
    Dim myTrans As SqlTransaction
    Dim sql As String
    ''' <summary>
    ''' Both result tables live for the life of the instance. Their columns stay from the first Fill
    ''' and only their rows are cleared, so a caller keeping an earlier reference sees the new rows
    ''' after the next call.
    ''' </summary>
    Dim dtCodigo As New DataTable("CODIGO")
    Dim dtDescripcion As New DataTable("DESCRIPCION")
    Dim dr As SqlDataReader
    ''' <summary>
    ''' Re-created on every read around the shared cmd.
    ''' </summary>
    Dim da As SqlDataAdapter

    ''' <summary>
    ''' Turns the SQL-literal-style strings the write methods work with into parameter values.
    ''' Nothing, or "NULL" in any letter case after trimming, becomes DBNull. A single-quoted string
    ''' loses its outer quotes and has doubled quotes reduced to one. For example, " 'O''Brien' "
    ''' trims to "'O''Brien'" and returns "O'Brien". Any other input is returned as it was given,
    ''' untrimmed, so "  5 " stays "  5 ".
    ''' </summary>
    Private Function ValorParametro(ByVal valor As String) As Object
        If valor Is Nothing Then Return DBNull.Value
        Dim texto As String = valor.Trim()
        If String.Equals(texto, "NULL", StringComparison.OrdinalIgnoreCase) Then Return DBNull.Value
        ' The length check keeps a lone "'" from counting as both the opening and the closing
        ' quote, because Substring(1, -1) would throw.
        If texto.Length >= 2 AndAlso texto.StartsWith("'") AndAlso texto.EndsWith("'") Then
            Return texto.Substring(1, texto.Length - 2).Replace("''", "'")
        End If
        ' Returns the original valor, not the trimmed texto, so surrounding spaces reach the
        ' database unchanged.
        Return valor
    End Function


#Region "Configuración de Préstamo"

    ''' <summary>
    ''' Inserts one configuration row and its audit record in a single transaction. Returns True
    ''' only after Commit. Any exception from the statement or the audit call is caught, and the
    ''' method returns False without rethrowing.
    ''' </summary>
    Function Insertar(ByVal interesMoratorio As String, _
                      ByVal diasDeGracia As String, _
                      ByVal ctaInteresesAVencer As String, _
                      ByVal ctaInteresesADevengar As String, _
                      ByVal ctaInteresesCobrados As String, _
                      ByVal ctaInteresesNoCobrados As String, _
                      ByVal ctaCreditoAUtilizar As String, _
                      ByVal ctaRetencion As String, _
                      ByVal CtaInteresMoratorio As String, _
                      ByVal conceptoCancelacion As String, _
                      ByVal ctaCaja As String, _
                      ByVal codUsuario As Long, _
                      ByVal codEmpresa As Long, _
                      ByVal porcGastosAdministrativos As String, _
                      ByVal comprobanteFactura As String, _
                      ByVal conceptoCapital As String, _
                      ByVal conceptoInteres As String, _
                      ByVal conceptoMoratorio As String, _
                      ByVal conceptoPunitorio As String, _
                      ByVal conceptoGastosAdministrativos As String, _
                      ByVal conceptoSeguro As String, _
                      ByVal fechaUltimoPago As String, _
                      ByVal comprobanteRecibo As String) As Boolean

        ' Val reads leading digits and gives 0 for "", for non-numeric text and for "0". All three
        ' cases become "NULL", which ValorParametro sends as DBNull. For example, "" becomes
        ' DBNull, but "12abc" gives 12 and is sent as the string "12abc". interesMoratorio,
        ' diasDeGracia, porcGastosAdministrativos, conceptoSeguro and fechaUltimoPago skip this
        ' step, so an empty string in those is sent as an empty string.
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

        ' The connection must be open before BeginTransaction. The transaction name given here is
        ' the same name passed to Rollback in the Catch block.
        Ser.Abrir(sqlc)
        myTrans = sqlc.BeginTransaction(IsolationLevel.ReadCommitted, "InsertarConfigPrestamo")
        cmd.Connection = sqlc
        cmd.Transaction = myTrans
        Try
            sql = ""
            ' The new key is computed inside the same batch as MAX(CODPARAMETRO)+1 over the whole
            ' table, not per company. UPDLOCK and HOLDLOCK make the lock last until commit, so two
            ' concurrent inserts cannot read the same maximum. On an empty table ISNULL gives 0,
            ' so the first key is 1. codUsuario and codEmpresa are Long values concatenated into
            ' the text, and FECGRA is stamped with the server's GETDATE().
            sql = " DECLARE @CODIGO AS NUMERIC(18) " & vbNewLine & _
                      " SET @CODIGO = (SELECT ISNULL(MAX(CODPARAMETRO), 0) + 1 FROM PRESTAMOCONFIGURACION WITH (UPDLOCK, HOLDLOCK)) " & vbNewLine & _
                      " INSERT INTO PRESTAMOCONFIGURACION(CODPARAMETRO, INTERESMORATORIO, DIASDEGRACIA,  " & vbNewLine & _
                      " CTAINTERESAVENCER, CTAINTERESADEVENGAR, CTAINTERESCOBRADO, CTAINTERESNOCOBRADO, " & vbNewLine & _
                      " CTACREDITOAUTILIZAR, CTARETENCION, CTAINTERESMORATORIO, CONCEPTOCANCELACION, " & vbNewLine & _
                      " CTACAJA, CODUSUARIO, CODEMPRESA, FECGRA, PORCGASTOADMINISTRATIVOS, " & vbNewLine & _
                      " COMPROBANTEFACTURA, CONCEPTOCAPITAL, CONCEPTOINTERES, " & vbNewLine & _
                      " CONCEPTOMORATORIO, CONCEPTOPUNITORIO, CONCEPTOGASTOSADMINISTRATIVOS, " & vbNewLine & _
                      " CONCEPTOSEGURO, ULTIMOPAGO, COMPROBANTERECIBO) " & vbNewLine & _
                      " VALUES(@CODIGO, @INTERESMORATORIO, @DIASDEGRACIA" & _
                      ", " & vbNewLine & _
                      " @CTAINTERESAVENCER,  @CTAINTERESADEVENGAR, @CTAINTERESCOBRADO" & _
                      ", @CTAINTERESNOCOBRADO" & _
                      ",  " & vbNewLine & _
                      " @CTACREDITOAUTILIZAR, @CTARETENCION, @CTAINTERESMORATORIO" & _
                      ", @CONCEPTOCANCELACION" & _
                      ", " & vbNewLine & _
                      " @CTACAJA, " & codUsuario & ", " & codEmpresa & ", GETDATE(), @PORCGASTOADMINISTRATIVOS" & _
                      ", " & vbNewLine & _
                      " @COMPROBANTEFACTURA, @CONCEPTOCAPITAL, @CONCEPTOINTERES" & _
                      ", " & vbNewLine & _
                      " @CONCEPTOMORATORIO, @CONCEPTOPUNITORIO, @CONCEPTOGASTOSADMINISTRATIVOS" & _
                      ", " & vbNewLine & _
                      " @CONCEPTOSEGURO, @ULTIMOPAGO, @COMPROBANTERECIBO) "
            cmd.CommandText = sql
            ' The shared command may still hold parameters from an earlier call that failed before
            ' its own Clear, so they are removed before this statement's set is added.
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
            ' The affected-row count is not checked. Only an exception sends control to the
            ' rollback path.
            cmd.ExecuteNonQuery()
            ' Removes this statement's parameters before the same cmd is passed to the audit call.
            cmd.Parameters.Clear()

            ' The three numeric flags mark the kind of operation: 1,0,0 here, 0,1,0 in Modificar
            ' and 0,0,1 in Eliminar. The audit text uses the caller's raw strings, not the
            ' converted parameter values.
            auditoria.InsertarTabla("Configuración de Préstamos", "Interés Moratorio = " & interesMoratorio, "Días de Gracia = " & diasDeGracia, 1, 0, 0, codUsuario, codEmpresa, cmd)

            ' Commit runs only after both the insert and the audit call have returned, so either
            ' both are kept or the rollback path runs.
            myTrans.Commit()
            Return True
        Catch ex As Exception
            ' Rollback can itself throw, for example when the connection has already dropped. The
            ' inner Catch swallows that error, and every branch still ends in False.
            Try
                myTrans.Rollback("InsertarConfigPrestamo")
            Catch
                If myTrans.Connection IsNot Nothing Then
                    Return False
                End If
            End Try
            Return False
        Finally
            ' Runs on every exit path, including after the Return statements, so the connection is
            ' closed whether the method succeeds or fails.
            Ser.Cerrar(sqlc)
        End Try

    End Function


    ''' <summary>
    ''' Updates the row whose CODPARAMETRO equals codigo and writes an audit record in one
    ''' transaction. CODEMPRESA is not changed. If no row matches, the update affects nothing, but
    ''' the audit still runs, the transaction commits and the method returns True.
    ''' </summary>
    Function Modificar(ByVal codigo As Long, _
                       ByVal interesMoratorio As String, _
                       ByVal diasDeGracia As String, _
                       ByVal ctaInteresesAVencer As String, _
                       ByVal ctaInteresesADevengar As String, _
                       ByVal ctaInteresesCobrados As String, _
                       ByVal ctaInteresesNoCobrados As String, _
                       ByVal ctaCreditoAUtilizar As String, _
                       ByVal ctaRetencion As String, _
                       ByVal ctaInteresMoratorio As String, _
                       ByVal conceptoCancelacion As String, _
                       ByVal ctaCaja As String, _
                       ByVal codUsuario As Long, _
                       ByVal codEmpresa As Long, _
                       ByVal porcGastosAdministrativos As String, _
                       ByVal comprobanteFactura As String, _
                       ByVal conceptoCapital As String, _
                       ByVal conceptoInteres As String, _
                       ByVal conceptoMoratorio As String, _
                       ByVal conceptoPunitorio As String, _
                       ByVal conceptoGastosAdministrativos As String, _
                       ByVal conceptoSeguro As String, _
                       ByVal fechaUltimoPago As String, _
                       ByVal comprobanteRecibo As String) As Boolean

        ' Uses the same zero-to-NULL mapping as Insertar, with the same fields left out of it.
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

        Ser.Abrir(sqlc)
        myTrans = sqlc.BeginTransaction(IsolationLevel.ReadCommitted, "ModificarConfigPrestamo")
        cmd.Connection = sqlc
        cmd.Transaction = myTrans
        Try
            sql = ""
            ' codigo and codUsuario are Long values concatenated into the statement. Every other
            ' value goes through a named parameter. FECGRA is reset to the server time on each
            ' update.
            sql = " UPDATE PRESTAMOCONFIGURACION " & vbNewLine & _
                      " SET INTERESMORATORIO = @INTERESMORATORIO ,  DIASDEGRACIA = @DIASDEGRACIA" & _
                      ", " & vbNewLine & _
                      " CTAINTERESAVENCER = @CTAINTERESAVENCER, CTAINTERESADEVENGAR = @CTAINTERESADEVENGAR" & _
                      ", " & vbNewLine & _
                      " CTAINTERESCOBRADO = @CTAINTERESCOBRADO, " & vbNewLine & _
                      " CTAINTERESNOCOBRADO = @CTAINTERESNOCOBRADO, CTACREDITOAUTILIZAR = @CTACREDITOAUTILIZAR" & _
                      ", " & vbNewLine & _
                      " CTARETENCION = @CTARETENCION, CTAINTERESMORATORIO = @CTAINTERESMORATORIO" & _
                      ", " & vbNewLine & _
                      " CONCEPTOCANCELACION = @CONCEPTOCANCELACION, " & vbNewLine & _
                      " CTACAJA = @CTACAJA,  CODUSUARIO = " & codUsuario & ", FECGRA = GETDATE(), " & vbNewLine & _
                      " PORCGASTOADMINISTRATIVOS = @PORCGASTOADMINISTRATIVOS" & _
                      ", " & vbNewLine & _
                      " COMPROBANTEFACTURA = @COMPROBANTEFACTURA, " & vbNewLine & _
                      " CONCEPTOCAPITAL = @CONCEPTOCAPITAL, CONCEPTOINTERES = @CONCEPTOINTERES" & _
                      ", " & vbNewLine & _
                      " CONCEPTOMORATORIO = @CONCEPTOMORATORIO, CONCEPTOPUNITORIO = @CONCEPTOPUNITORIO" & _
                      ", " & vbNewLine & _
                      " CONCEPTOGASTOSADMINISTRATIVOS = @CONCEPTOGASTOSADMINISTRATIVOS, " & vbNewLine & _
                      " CONCEPTOSEGURO = @CONCEPTOSEGURO, ULTIMOPAGO = @ULTIMOPAGO" & _
                      ", COMPROBANTERECIBO = @COMPROBANTERECIBO " & vbNewLine & _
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
            ' Unlike Insertar, this value does not go through ValorParametro. Nothing becomes an
            ' empty string, and "NULL" or a quoted string is sent as literal text.
            cmd.Parameters.AddWithValue("@ULTIMOPAGO", If(fechaUltimoPago Is Nothing, CObj(String.Empty), CObj(fechaUltimoPago)))
            cmd.Parameters.AddWithValue("@COMPROBANTERECIBO", ValorParametro(comprobanteRecibo))
            cmd.ExecuteNonQuery()
            cmd.Parameters.Clear()

            ' Audit flags 0,1,0 mark this call as a modification.
            auditoria.InsertarTabla("Configuración de Préstamos", "Interés Moratorio = " & interesMoratorio, "Días de Gracia = " & diasDeGracia, 0, 1, 0, codUsuario, codEmpresa, cmd)

            myTrans.Commit()
            Return True
        Catch ex As Exception
            Try
                myTrans.Rollback("ModificarConfigPrestamo")
            Catch
                ' If Rollback throws while the transaction still reports a connection, the method
                ' returns False before the message box. Otherwise control falls through to the
                ' message box.
                If myTrans.Connection IsNot Nothing Then
                    Return False
                End If
            End Try
            ' Shows the full exception text to the user. It is the only write method that does
            ' this.
            MsgBox(ex.ToString)
            Return False
        Finally
            Ser.Cerrar(sqlc)
        End Try
    End Function


    ''' <summary>
    ''' Deletes the row with CODPARAMETRO equal to codigo. interesMoratorio and diasDeGracia are
    ''' used only to build the audit text. Returns True after Commit, even when no row matched.
    ''' </summary>
    Function Eliminar(ByVal codigo As Long, _
                      ByVal interesMoratorio As String, _
                      ByVal diasDeGracia As String, _
                      ByVal codUsuario As Long, _
                      ByVal codEmpresa As Long) As Boolean
        Ser.Abrir(sqlc)
        myTrans = sqlc.BeginTransaction(IsolationLevel.ReadCommitted, "EliminarConfigPrestamo")
        cmd.Connection = sqlc
        cmd.Transaction = myTrans
        Try
            sql = ""
            ' codigo is concatenated as a Long, so the statement needs no parameters.
            sql = "DELETE FROM PRESTAMOCONFIGURACION WHERE CODPARAMETRO = " & codigo & " "
            cmd.CommandText = sql
            cmd.ExecuteNonQuery()

            ' Audit flags 0,0,1 mark this call as a deletion. The audit uses the same
            ' transaction-bound cmd as the DELETE.
            auditoria.InsertarTabla("Configuración de Préstamos", "Interés Moratorio = " & interesMoratorio, "Días de Gracia = " & diasDeGracia, 0, 0, 1, codUsuario, codEmpresa, cmd)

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
            Ser.Cerrar(sqlc)
        End Try
    End Function


    ''' <summary>
    ''' Returns the CODPARAMETRO values of every configuration row whose CODEMPRESA equals the
    ''' argument. The argument is a company code, not a configuration code.
    ''' </summary>
    Public Function DsRecorrerCodigo(ByVal codigo As Long) As DataTable
        ' Only the rows are cleared, so the column schema from the first Fill is reused on later
        ' calls.
        dtCodigo.Rows.Clear()
        ser.Abrir(sqlc)
        sql = ""
        sql = "SELECT CODPARAMETRO FROM PRESTAMOCONFIGURACION " & _
              "WHERE CODEMPRESA = " & codigo & ""
        Try
            cmd.Connection = sqlc
            cmd.CommandText = sql
            da = New SqlDataAdapter(cmd)
            ' Any query error is swallowed, so the caller receives the cleared table, with no
            ' rows, and cannot tell an error from a company that has no configuration.
            da.Fill(dtCodigo)
        Catch ex As Exception

        Finally
            Ser.Cerrar(sqlc)
        End Try
        Return dtCodigo
    End Function


    ''' <summary>
    ''' Returns the configuration row whose CODPARAMETRO equals codigo, with each stored code placed
    ''' beside the number and description of what it points to. Every lookup is a LEFT OUTER JOIN,
    ''' so a null or unmatched reference keeps the row. For example, a null CTACAJA yields
    ''' CODCTACAJA 0 with empty NUMCTACAJA and DESCTACAJA. Only one row can come back if
    ''' CODPARAMETRO is unique, as Insertar's MAX+1 keys keep it.
    ''' </summary>
    Public Function DsRecorrerDescripcion(ByVal codigo As Long) As DataTable
        dtDescripcion.Rows.Clear()
        ser.Abrir(sqlc)
        sql = ""
        ' INTERESMORATORIO, DIASDEGRACIA and PORCGASTOADMINISTRATIVOS are not wrapped in ISNULL,
        ' so they can arrive as DBNull. Every code column turns null into 0, and every text column
        ' turns null into ''.
        sql = " SELECT " & vbNewLine & _
              " C.INTERESMORATORIO AS INTERESMORATORIO, " & vbNewLine & _
              " C.DIASDEGRACIA AS DIASDEGRACIA, PORCGASTOADMINISTRATIVOS, " & vbNewLine & _
              " ISNULL(C.CTAINTERESAVENCER,0) AS CODCTAINTERESAVENCER, " & vbNewLine & _
              " ISNULL(RTRIM(P1.NUMPLANCUENTA),'') AS NUMCTAINTERESAVENCER, " & vbNewLine & _
              " ISNULL(RTRIM(P1.DESPLANCUENTA),'') AS DESCTAINTERESAVENCER, " & vbNewLine & _
              " ISNULL(C.CTAINTERESCOBRADO,0) AS CODCTAINTERESCOBRADO, " & vbNewLine & _
              " ISNULL(RTRIM(P2.NUMPLANCUENTA),'') AS NUMCTAINTERESCOBRADO, " & vbNewLine & _
              " ISNULL(RTRIM(P2.DESPLANCUENTA),'') AS DESCTAINTERESCOBRADO, " & vbNewLine & _
              " ISNULL(C.CTAINTERESNOCOBRADO,0) AS CODCTAINTERESNOCOBRADO, " & vbNewLine & _
              " ISNULL(RTRIM(P3.NUMPLANCUENTA),'') AS NUMCTAINTERESNOCOBRADO, " & vbNewLine & _
              " ISNULL(RTRIM(P3.DESPLANCUENTA),'') AS DESCTAINTERESNOCOBRADO, " & vbNewLine & _
              " ISNULL(C.CTACREDITOAUTILIZAR,0) AS CODCTACREDITOAUTILIZAR, " & vbNewLine & _
              " ISNULL(RTRIM(P4.NUMPLANCUENTA),'') AS NUMCTACREDITOAUTILIZAR, " & vbNewLine & _
              " ISNULL(RTRIM(P4.DESPLANCUENTA),'') AS DESCTACREDITOAUTILIZAR, " & vbNewLine & _
              " ISNULL(C.CTAINTERESADEVENGAR,0) AS CODCTAINTERESADEVENGAR, " & vbNewLine & _
              " ISNULL(RTRIM(P5.NUMPLANCUENTA),'') AS NUMCTAINTERESADEVENGAR, " & vbNewLine & _
              " ISNULL(RTRIM(P5.DESPLANCUENTA),'') AS DESCTAINTERESADEVENGAR, " & vbNewLine & _
              " ISNULL(C.CTARETENCION,0) AS CODCTARETENCION, " & vbNewLine & _
              " ISNULL(RTRIM(P6.NUMPLANCUENTA),'') AS NUMCTARETENCION, " & vbNewLine & _
              " ISNULL(RTRIM(P6.DESPLANCUENTA),'') AS DESCTARETENCION, " & vbNewLine & _
              " ISNULL(C.CTAINTERESMORATORIO,0) AS CODCTAINTERESMORATORIO, " & vbNewLine & _
              " ISNULL(RTRIM(P7.NUMPLANCUENTA),'') AS NUMCTAINTERESMORATORIO, " & vbNewLine & _
              " ISNULL(RTRIM(P7.DESPLANCUENTA),'') AS DESCTAINTERESMORATORIO, " & vbNewLine & _
              " ISNULL(C.CONCEPTOCANCELACION,0) AS CONCEPTOCANCELACION, " & vbNewLine & _
              " ISNULL(RTRIM(PC1.NUMCONCEPTO),'') AS NUMCONCEPTOCANCELACION, " & vbNewLine & _
              " ISNULL(RTRIM(PC1.DESCONCEPTO),'') AS DESCONCEPTOCANCELACION, " & vbNewLine & _
              " ISNULL(C.CTACAJA,0) AS CODCTACAJA, " & vbNewLine & _
              " ISNULL(RTRIM(P8.NUMPLANCUENTA),'') AS NUMCTACAJA, " & vbNewLine & _
              " ISNULL(RTRIM(P8.DESPLANCUENTA),'') AS DESCTACAJA, " & vbNewLine & _
              " ISNULL(C.COMPROBANTEFACTURA, 0) AS CODCOMPROBANTEFACTURA, " & vbNewLine & _
              " ISNULL(RTRIM(TC1.NUMTIPOCOMPRO), '') AS NUMCOMPROBANTEFACTURA, " & vbNewLine & _
              " ISNULL(RTRIM(TC1.DESCOMPROBANTE), '') AS DESCOMPROBANTEFACTURA, " & vbNewLine & _
              " ISNULL(C.CONCEPTOCAPITAL, 0) AS CODCONCEPTOCAPITAL, " & vbNewLine & _
              " ISNULL(RTRIM(PC2.NUMCONCEPTO),'') AS NUMCONCEPTOCAPITAL,  " & vbNewLine & _
              " ISNULL(RTRIM(PC2.DESCONCEPTO),'') AS DESCONCEPTOCAPITAL, " & vbNewLine & _
              " ISNULL(C.CONCEPTOINTERES, 0) AS CODCONCEPTOINTERES, " & vbNewLine & _
              " ISNULL(RTRIM(PC3.NUMCONCEPTO),'') AS NUMCONCEPTOINTERES, " & vbNewLine & _
              " ISNULL(RTRIM(PC3.DESCONCEPTO),'') AS DESCONCEPTOINTERES, " & vbNewLine & _
              " ISNULL(C.CONCEPTOMORATORIO, 0) AS CODCONCEPTOINTERESMORATORIO, " & vbNewLine & _
              " ISNULL(RTRIM(PC4.NUMCONCEPTO),'') AS NUMCONCEPTOINTERESMORATORIO, " & vbNewLine & _
              " ISNULL(RTRIM(PC4.DESCONCEPTO),'') AS DESCONCEPTOINTERESMORATORIO, " & vbNewLine & _
              " ISNULL(C.CONCEPTOPUNITORIO, 0) AS CODCONCEPTOINTERESPUNITORIO, " & vbNewLine & _
              " ISNULL(RTRIM(PC5.NUMCONCEPTO),'') AS NUMCONCEPTOINTERESPUNITORIO, " & vbNewLine & _
              " ISNULL(RTRIM(PC5.DESCONCEPTO),'') AS DESCONCEPTOINTERESPUNITORIO, " & vbNewLine & _
              " ISNULL(C.CONCEPTOGASTOSADMINISTRATIVOS, 0) AS CODCONCEPTOGASTOSADMINISTRATIVOS, " & vbNewLine & _
              " ISNULL(RTRIM(PC6.NUMCONCEPTO),'') AS NUMCONCEPTOGASTOSADMINISTRATIVOS, " & vbNewLine & _
              " ISNULL(RTRIM(PC6.DESCONCEPTO),'') AS DESCONCEPTOGASTOSADMINISTRATIVOS, " & vbNewLine & _
              " ISNULL(C.CONCEPTOSEGURO, 0) AS CODCONCEPTOSEGURO, " & vbNewLine & _
              " ISNULL(RTRIM(PC7.NUMCONCEPTO),'') AS NUMCONCEPTOSEGURO, " & vbNewLine & _
              " ISNULL(RTRIM(PC7.DESCONCEPTO),'') AS DESCONCEPTOSEGURO, " & vbNewLine & _
              " ISNULL(CONVERT(VARCHAR(10), C.ULTIMOPAGO, 103),'') AS ULTIMOPAGO, " & vbNewLine & _
              " ISNULL(C.COMPROBANTERECIBO, 0) AS CODCOMPROBANTERECIBO, " & vbNewLine & _
              " ISNULL(RTRIM(TC2.NUMTIPOCOMPRO), '') AS NUMCOMPROBANTERECIBO, " & vbNewLine & _
              " ISNULL(RTRIM(TC2.DESCOMPROBANTE), '') AS DESCOMPROBANTERECIBO " & vbNewLine & _
              " FROM PRESTAMOCONFIGURACION C " & vbNewLine & _
              " LEFT OUTER JOIN TIPOCOMPROBANTE TC1 ON C.COMPROBANTEFACTURA = TC1.CODCOMPROBANTE " & vbNewLine & _
              " LEFT OUTER JOIN PLANCUENTAS P1 ON C.CTAINTERESAVENCER = P1.CODPLANCUENTA " & vbNewLine & _
              " LEFT OUTER JOIN PLANCUENTAS P2 ON C.CTAINTERESCOBRADO = P2.CODPLANCUENTA " & vbNewLine & _
              " LEFT OUTER JOIN PLANCUENTAS P3 ON C.CTAINTERESNOCOBRADO = P3.CODPLANCUENTA " & vbNewLine & _
              " LEFT OUTER JOIN PLANCUENTAS P4 ON C.CTACREDITOAUTILIZAR = P4.CODPLANCUENTA " & vbNewLine & _
              " LEFT OUTER JOIN PLANCUENTAS P5 ON C.CTAINTERESADEVENGAR = P5.CODPLANCUENTA " & vbNewLine & _
              " LEFT OUTER JOIN PLANCUENTAS P6 ON C.CTARETENCION = P6.CODPLANCUENTA " & vbNewLine & _
              " LEFT OUTER JOIN PLANCUENTAS P7 ON C.CTAINTERESMORATORIO = P7.CODPLANCUENTA " & vbNewLine & _
              " LEFT OUTER JOIN PLANCUENTAS P8 ON C.CTACAJA = P8.CODPLANCUENTA " & vbNewLine & _
              " LEFT OUTER JOIN PRESTAMOCAJACONCEPTO PC1 ON C.CONCEPTOCANCELACION = PC1.CODCONCEPTO " & vbNewLine & _
              " LEFT OUTER JOIN PRESTAMOCAJACONCEPTO PC2 ON C.CONCEPTOCAPITAL = PC2.CODCONCEPTO " & vbNewLine & _
              " LEFT OUTER JOIN PRESTAMOCAJACONCEPTO PC3 ON C.CONCEPTOINTERES = PC3.CODCONCEPTO " & vbNewLine & _
              " LEFT OUTER JOIN PRESTAMOCAJACONCEPTO PC4 ON C.CONCEPTOMORATORIO = PC4.CODCONCEPTO " & vbNewLine & _
              " LEFT OUTER JOIN PRESTAMOCAJACONCEPTO PC5 ON C.CONCEPTOPUNITORIO = PC5.CODCONCEPTO " & vbNewLine & _
              " LEFT OUTER JOIN PRESTAMOCAJACONCEPTO PC6 ON C.CONCEPTOGASTOSADMINISTRATIVOS = PC6.CODCONCEPTO " & vbNewLine & _
              " LEFT OUTER JOIN PRESTAMOCAJACONCEPTO PC7 ON C.CONCEPTOSEGURO = PC7.CODCONCEPTO " & vbNewLine & _
              " LEFT OUTER JOIN TIPOCOMPROBANTE TC2 ON C.COMPROBANTERECIBO = TC2.CODCOMPROBANTE " & vbNewLine & _
              " WHERE C.CODPARAMETRO = " & codigo & " "

        Try
            cmd.Connection = sqlc
            cmd.CommandText = sql
            da = New SqlDataAdapter(cmd)
            da.Fill(dtDescripcion)
        Catch ex As Exception
            ' Shows the error, then returns whatever rows were filled before the failure. This is
            ' usually none, because the rows were cleared on entry.
            MsgBox(ex.ToString)
        Finally
            Ser.Cerrar(sqlc)
        End Try
        Return dtDescripcion
    End Function


#End Region

End Class
