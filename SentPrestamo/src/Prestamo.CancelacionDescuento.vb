Imports System.Data.SqlClient

Partial Public Class Prestamo

    ' The columns of an association loan (ASOCIACIONPRESTAMOCAB) that the instalment
    ' cancellation screen binds, over the instalments its WHERE picks.
    Private Const ColumnasCancelacion As String = _
        " MAX(P.IMPORTECUOTA) AS IMPORTECUOTA, MAX(P.PORINTERES) AS INTERESMENSUAL, " & _
        " ISNULL(CONVERT(VARCHAR(10), MAX(P.FECHAENTREGA), 103), '') AS FECHAENTREGA, " & _
        " ISNULL(CONVERT(VARCHAR(10), MAX(P.ULTIMOPAGO), 103), '') AS ULTIMOPAGO, " & _
        " MAX(P.CODMONEDA) AS CODMONEDA, RTRIM(MAX(M.NUMMONEDA)) AS NUMMONEDA, RTRIM(MAX(M.DESMONEDA)) AS DESMONEDA, MAX(P.PLAZO) AS PLAZO, "

    ''' <summary>
    ''' The balances of an association loan for its cancellation: SALDOAMORTI / SALDOCAPITAL the
    ''' principal still owed, SALDOINTERES the interest, SALDOTOTAL both, over the instalments
    ''' due after fecha (dd/MM/yyyy; every unpaid one when fecha is empty), with the loan's
    ''' rate (INTERESMENSUAL), dates, currency and term. One row.
    ''' </summary>
    Public Function DsDatosPrestamoSocioCopia(ByVal codigo As Long, ByVal fecha As String) As DataTable
        Dim condicion As String = If(If(fecha, "").Trim = "", "", " AND PD.FECHAVCTO > CONVERT(DATETIME, @FECHA, 103)")
        Return LlenarCancelacion("SELECT" & ColumnasCancelacion & _
            " ISNULL(SUM(PD.SALDOAMORTI), 0) AS SALDOAMORTI, ISNULL(SUM(PD.SALDOAMORTI), 0) AS SALDOCAPITAL, ISNULL(SUM(PD.SALDOINTERES), 0) AS SALDOINTERES, " & _
            " ISNULL(SUM(PD.SALDOAMORTI), 0) + ISNULL(SUM(PD.SALDOINTERES), 0) AS SALDOTOTAL " & _
            " FROM ASOCIACIONPRESTAMOCAB P INNER JOIN MONEDA M ON P.CODMONEDA = M.CODMONEDA " & _
            " LEFT JOIN ASOCIACIONPRESTAMODET PD ON PD.CODPRESTAMO = P.CODPRESTAMO AND PD.SALDOCUOTA > 0" & condicion & _
            " WHERE P.CODPRESTAMO = @CODIGO GROUP BY P.CODPRESTAMO", codigo, If(fecha, "").Trim, 0, 0)
    End Function

    ''' <summary>One row per instalment numbered desdeCuota to hastaCuota of an association loan, with that instalment's balances (INTERESMENSUAL its interest) and the loan's dates, currency and term.</summary>
    Public Function DsDatosPrestamohastacuota(ByVal codigo As Long, ByVal desdeCuota As Integer, ByVal hastaCuota As Integer) As DataTable
        Return LlenarCancelacion("SELECT" & ColumnasCancelacion.Replace("MAX(P.PORINTERES) AS INTERESMENSUAL, ", "") & _
            " MAX(PD.INTERES) AS INTERESMENSUAL, MAX(PD.NUMCUOTA) AS NUMCUOTA, " & _
            " MAX(PD.SALDOAMORTI) AS SALDOAMORTI, MAX(PD.SALDOAMORTI) AS SALDOCAPITAL, MAX(PD.SALDOINTERES) AS SALDOINTERES, " & _
            " MAX(PD.SALDOAMORTI) + MAX(PD.SALDOINTERES) AS SALDOTOTAL " & _
            " FROM ASOCIACIONPRESTAMODET PD INNER JOIN ASOCIACIONPRESTAMOCAB P ON PD.CODPRESTAMO = P.CODPRESTAMO " & _
            " INNER JOIN MONEDA M ON P.CODMONEDA = M.CODMONEDA " & _
            " WHERE PD.CODPRESTAMO = @CODIGO AND PD.NUMCUOTA BETWEEN @DESDE AND @HASTA " & _
            " GROUP BY PD.CODPRESTAMO, PD.NUMCUOTA ORDER BY PD.NUMCUOTA", codigo, "", desdeCuota, hastaCuota)
    End Function

    Private Function LlenarCancelacion(ByVal consulta As String, ByVal codigo As Long, ByVal fecha As String, ByVal desde As Integer, ByVal hasta As Integer) As DataTable
        Dim dt As New DataTable("DATOSPRESTAMO")
        ser.Abrir(sqlc)
        Try
            Using comando As New SqlCommand(consulta, sqlc)
                comando.Parameters.AddWithValue("@CODIGO", codigo)
                comando.Parameters.AddWithValue("@FECHA", fecha)
                comando.Parameters.AddWithValue("@DESDE", desde)
                comando.Parameters.AddWithValue("@HASTA", hasta)
                Using adaptador As New SqlDataAdapter(comando)
                    adaptador.Fill(dt)
                End Using
            End Using
        Finally
            ser.Cerrar(sqlc)
        End Try
        Return dt
    End Function

    ''' <summary>
    ''' The instalments desdeCuota to hastaCuota of a client loan (PRESTAMOCABECERA) for the
    ''' interest-discount screen: what each still owes, with an _OLD and an editable _NEW copy of
    ''' its interest, default interest (MORATORIO) and penalty (PUNITORIO), the loan's
    ''' administrative charge per instalment, TOTAL and DESMORAPUN (0 until the user discounts
    ''' the default and penalty too).
    ''' </summary>
    Public Function AgregarCuotas(ByVal codPrestamo As Integer, ByVal desdeCuota As Integer, ByVal hastaCuota As Integer) As DataTable
        Dim consulta As String = "SELECT PD.NUMCUOTA, CONVERT(VARCHAR(10), PD.FECHAVCTO, 103) AS FECHAVCTO, ISNULL(PD.SALDOAMORTI, 0) AS AMORTIZACION, " & _
            " CAST(ISNULL(PC.GASTOSADMINISTRATIVOS, 0) / CASE WHEN ISNULL(PC.PLAZO, 0) = 0 THEN 1 ELSE PC.PLAZO END AS NUMERIC(18, 0)) AS GASTOADMINISTRATIVO, " & _
            " ISNULL(PD.SALDOINTERES, 0) AS INTERES_OLD, ISNULL(PD.SALDOINTERES, 0) AS INTERES_NEW, " & _
            " ISNULL(PD.MORA, 0) - ISNULL(PD.MORACOBRADA, 0) AS MORATORIO_OLD, ISNULL(PD.MORA, 0) - ISNULL(PD.MORACOBRADA, 0) AS MORATORIO_NEW, " & _
            " ISNULL(PD.PUNITORIO, 0) - ISNULL(PD.PUNITORIOCOBRADO, 0) AS PUNITORIO_OLD, ISNULL(PD.PUNITORIO, 0) - ISNULL(PD.PUNITORIOCOBRADO, 0) AS PUNITORIO_NEW, " & _
            " ISNULL(PD.SALDOCUOTA, 0) + ISNULL(PD.MORA, 0) - ISNULL(PD.MORACOBRADA, 0) + ISNULL(PD.PUNITORIO, 0) - ISNULL(PD.PUNITORIOCOBRADO, 0) AS TOTAL, " & _
            " 0 AS DESMORAPUN " & _
            " FROM PRESTAMODETALLE PD INNER JOIN PRESTAMOCABECERA PC ON PC.CODPRESTAMO = PD.CODPRESTAMO " & _
            " WHERE PD.CODPRESTAMO = @CODIGO AND PD.NUMCUOTA BETWEEN @DESDE AND @HASTA AND ISNULL(PD.ELIMINADO, 0) = 0 ORDER BY PD.NUMCUOTA"
        Return LlenarCancelacion(consulta, codPrestamo, "", desdeCuota, hastaCuota)
    End Function

    ''' <summary>
    ''' Saves the discounts of the screen's instalment table on a client loan, in one transaction:
    ''' each instalment's interest balance becomes INTERES_NEW (INTERESORIG keeps the first
    ''' interest), the instalment and loan balances drop by the difference, and with DESMORAPUN = 1
    ''' the default interest and penalty still owed become MORATORIO_NEW / PUNITORIO_NEW. The
    ''' movement is audited under the authorising user.
    ''' </summary>
    Public Function AgregarDescuentoInteres(ByVal cuotas As DataTable, ByVal codPrestamo As Object, ByVal desdeCuota As String, ByVal hastaCuota As String, _
                                            ByVal codUsuario As Integer, ByVal codEmpresa As Long) As Boolean
        Dim descuentoTotal As Decimal = 0
        Dim numPrestamo As String = funcion.Descripcion_Tabla("NUMPRESTAMO", "PRESTAMOCABECERA", "CODPRESTAMO", codPrestamo, codEmpresa)
        ser.Abrir(sqlc)
        myTrans = sqlc.BeginTransaction(IsolationLevel.ReadCommitted, "DescuentoInteres")
        cmd.Connection = sqlc
        cmd.Transaction = myTrans
        Try
            For Each fila As DataRow In cuotas.Rows
                Dim descuento As Decimal = CDec(fila("INTERES_OLD")) - CDec(fila("INTERES_NEW"))
                descuentoTotal += descuento
                cmd.Parameters.Clear()
                cmd.Parameters.AddWithValue("@CODIGO", CLng(Val(codPrestamo)))
                cmd.Parameters.AddWithValue("@CUOTA", CInt(fila("NUMCUOTA")))
                cmd.Parameters.AddWithValue("@DESCUENTO", descuento)
                cmd.Parameters.AddWithValue("@MORATORIO", CDec(fila("MORATORIO_NEW")))
                cmd.Parameters.AddWithValue("@PUNITORIO", CDec(fila("PUNITORIO_NEW")))
                cmd.Parameters.AddWithValue("@DESMORAPUN", CInt(Val(fila("DESMORAPUN"))))
                cmd.CommandText = "UPDATE PRESTAMODETALLE SET INTERESORIG = ISNULL(INTERESORIG, INTERES), " & _
                    " SALDOINTERES = SALDOINTERES - @DESCUENTO, SALDOCUOTA = SALDOCUOTA - @DESCUENTO, " & _
                    " DESCUENTOCUOTA = ISNULL(DESCUENTOCUOTA, 0) + @DESCUENTO, " & _
                    " MORA = CASE WHEN @DESMORAPUN = 1 THEN ISNULL(MORACOBRADA, 0) + @MORATORIO ELSE MORA END, " & _
                    " PUNITORIO = CASE WHEN @DESMORAPUN = 1 THEN ISNULL(PUNITORIOCOBRADO, 0) + @PUNITORIO ELSE PUNITORIO END " & _
                    " WHERE CODPRESTAMO = @CODIGO AND NUMCUOTA = @CUOTA"
                cmd.ExecuteNonQuery()
            Next
            cmd.Parameters.Clear()
            cmd.Parameters.AddWithValue("@CODIGO", CLng(Val(codPrestamo)))
            cmd.Parameters.AddWithValue("@DESCUENTO", descuentoTotal)
            cmd.CommandText = "UPDATE PRESTAMOCABECERA SET SALDOINTERES = SALDOINTERES - @DESCUENTO WHERE CODPRESTAMO = @CODIGO"
            cmd.ExecuteNonQuery()
            cmd.Parameters.Clear()
            auditoria.InsertarMovimiento("Descuento de Interés", "", "", _
                numPrestamo, "", "", "", "", "", _
                "Cuotas " & desdeCuota & " a " & hastaCuota, descuentoTotal.ToString(Globalization.CultureInfo.InvariantCulture), _
                "Detalle = " & cuotas.Rows.Count, 0, 1, 0, codUsuario, codEmpresa, cmd)
            myTrans.Commit()
            Return True
        Catch ex As Exception
            Try
                myTrans.Rollback("DescuentoInteres")
            Catch
            End Try
            MsgBox(ex.Message)
            Return False
        Finally
            cmd.Parameters.Clear()
            ser.Cerrar(sqlc)
        End Try
    End Function
End Class
