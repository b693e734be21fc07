Option Strict Off
Option Explicit On
Imports System.Data.SqlClient
Imports BD.Funciones
Imports System.Windows.Forms
Imports TxtMoneda.Cls_Moneda
Imports Funciones.Funciones
Imports Conversiones.Cls_Fechas

Partial Public Class Informes

    'Variables de Entorno//////////////////////////////////////////////////////////////

    Public Function infRangoPagosAsociacion(ByVal desdeAsociacion As String, ByVal hastaAsociacion As String, _
     ByVal desdeFechaVenc As String, ByVal hastaFechaVenc As String, _
     ByVal codMoneda As Long, ByVal desMoneda As String, ByVal cotizacion As Decimal, _
     ByVal canDecimales As Integer, ByVal condiciones As String, ByVal titulo As Byte, _
     ByVal tipo As Byte) As DataSet


        ' ds is not declared in this method and keeps its contents between calls, so its rows are
        ' cleared before the report is rebuilt.
        ds.Clear()
        sql = ""

        ' Builds one statement from two SELECTs joined by UNION ALL over non-deleted receipts of
        ' company empCodigo. The first takes rows with DESCUENTO = 0 and turns NULL extras into 0
        ' with ISNULL, and the second takes rows with DESCUENTO > 0. A NULL DESCUENTO passes
        ' neither test. condiciones follows the company filter verbatim, so it must be empty or
        ' begin with a connector such as AND. Each amount is also multiplied by COTIZACION1.
        ' ORDENASOCIACION pads the number with zeros to ten characters, so '42' becomes
        ' '0000000042'.
        sql = " SELECT REPLICATE('0',10-LEN(RTRIM(A.NUMASOCIACION)))+ LTRIM(RTRIM(A.NUMASOCIACION)) AS ORDENASOCIACION, " & _
              " C.NUMCOMPROBANTE AS NUMCOMPROBANTE, " & _
              " RTRIM(TC.NUMTIPOCOMPRO) AS NUMTIPOCOMPRO, " & _
              " RTRIM(TC.DESCOMPROBANTE) AS DESCOMPROBANTE, " & _
              " CONVERT(DATETIME, C.FECCOMPROBANTE) AS ORDENFECHA, " & _
              " CONVERT(VARCHAR(10), C.FECCOMPROBANTE, 103) AS FECCOMPROBANTE, " & _
              " CONVERT(VARCHAR(10), C.FECHAPROCESO, 103) AS FECHAPROCESO, " & _
              " RTRIM(A.NUMASOCIACION) AS NUMASOCIACION, " & _
              " RTRIM(A.DESCRIPCION) AS DESASOCIACION, " & _
              " C.CODMONEDA AS CODMONEDA, " & _
              " RTRIM(M.NUMMONEDA) AS NUMMONEDA, " & _
              " RTRIM(M.DESMONEDA) AS DESMONEDA, " & _
              " C.TOTALIMPORTE AS TOTALIMPORTE, " & _
              " C.IMPORTENETO AS IMPORTENETO, " & _
              " C.IMPORTEBONI  AS IMPORTEBONI, " & _
              " C.CAPITAL AS CAPITAL, " & _
              " C.INTERES AS INTERES, " & _
              " ISNULL(DESCUENTO,0) AS DESCUENTO, " & _
              " ISNULL(C.GASTOS,0) AS GASTOS, " & _
              " ISNULL(C.INTERESDEVUELTO,0) AS INTERESDEVUELTO, " & _
              " C.TOTALIMPORTE * COTIZACION1 AS TOTALIMPORTEINFORME, " & _
              " C.IMPORTENETO * COTIZACION1 AS IMPORTENETOINFORME, " & _
              " C.IMPORTEBONI * COTIZACION1 AS IMPORTEBONIINFORME, " & _
              " C.CAPITAL * COTIZACION1 AS CAPITALINFORME, " & _
              " C.INTERES * COTIZACION1 AS INTERESINFORME, " & _
              " ISNULL(DESCUENTO,0) * COTIZACION1 AS DESCUENTOINFORME, " & _
              " ISNULL(C.GASTOS,0) * COTIZACION1 AS  GASTOSINFORME, " & _
              " ISNULL(C.INTERESDEVUELTO,0) * COTIZACION1 AS INTERESDEVUELTOINFORME, " & _
              " RTRIM(C.OBSERVACION) AS OBSERVACION " & _
              " FROM ASOCIACIONCOBROCAB C " & _
              " INNER JOIN ASOCIACION A ON C.CODASOCIACION = A.CODASOCIACION " & _
              " INNER JOIN MONEDA M ON C.CODMONEDA = M.CODMONEDA " & _
              " INNER JOIN TIPOCOMPROBANTE TC ON TC.CODCOMPROBANTE = C.CODCOMPROBANTE " & _
              " WHERE C.ELIMINADO = 0 AND C.DESCUENTO = 0 AND C.CODEMPRESA =  " & empCodigo & " " & condiciones & _
              "  UNION ALL " & _
              " SELECT REPLICATE('0',10-LEN(RTRIM(A.NUMASOCIACION)))+ LTRIM(RTRIM(A.NUMASOCIACION)) AS ORDENASOCIACION, " & _
              " C.NUMCOMPROBANTE AS NUMCOMPROBANTE, " & _
              " RTRIM(TC.NUMTIPOCOMPRO) AS NUMTIPOCOMPRO, " & _
              " RTRIM(TC.DESCOMPROBANTE) AS DESCOMPROBANTE, " & _
              " CONVERT(DATETIME, C.FECCOMPROBANTE) AS ORDENFECHA, " & _
              " CONVERT(VARCHAR(10), C.FECCOMPROBANTE, 103) AS FECCOMPROBANTE, " & _
              " CONVERT(VARCHAR(10), C.FECHAPROCESO, 103) AS FECHAPROCESO, " & _
              " RTRIM(A.NUMASOCIACION) AS NUMASOCIACION, " & _
              " RTRIM(A.DESCRIPCION) AS DESASOCIACION, " & _
              " C.CODMONEDA AS CODMONEDA, " & _
              " RTRIM(M.NUMMONEDA) AS NUMMONEDA, " & _
              " RTRIM(M.DESMONEDA) AS DESMONEDA, " & _
              " (C.TOTALIMPORTE) AS TOTALIMPORTE, " & _
              " C.IMPORTENETO AS IMPORTENETO, " & _
              " C.IMPORTEBONI  AS IMPORTEBONI, " & _
              " C.CAPITAL AS CAPITAL, " & _
              " C.INTERES AS INTERES, " & _
              " C.DESCUENTO AS DESCUENTO, " & _
              " C.GASTOS AS GASTOS, " & _
              " C.INTERESDEVUELTO AS INTERESDEVUELTO, " & _
              " (C.TOTALIMPORTE)* COTIZACION1 AS TOTALIMPORTEINFORME, " & _
              " C.IMPORTENETO * COTIZACION1 AS IMPORTENETOINFORME, " & _
              " C.IMPORTEBONI * COTIZACION1 AS IMPORTEBONIINFORME, " & _
              " C.CAPITAL * COTIZACION1 AS CAPITALINFORME, " & _
              " C.INTERES * COTIZACION1 AS INTERESINFORME, " & _
              " C.DESCUENTO * COTIZACION1 AS DESCUENTOINFORME, " & _
              " C.GASTOS * COTIZACION1 AS GASTOSINFORME, " & _
              " C.INTERESDEVUELTO * COTIZACION1 AS INTERESDEVUELTOINFORME, " & _
              " RTRIM(C.OBSERVACION) AS OBSERVACION " & _
              " FROM ASOCIACIONCOBROCAB C " & _
              " INNER JOIN ASOCIACION A ON C.CODASOCIACION = A.CODASOCIACION " & _
              " INNER JOIN MONEDA M ON C.CODMONEDA = M.CODMONEDA " & _
              " INNER JOIN TIPOCOMPROBANTE TC ON TC.CODCOMPROBANTE = C.CODCOMPROBANTE " & _
              " WHERE C.ELIMINADO = 0 AND C.DESCUENTO  >  0  AND C.CODEMPRESA = " & empCodigo & " " & condiciones & " "

        ' ORDER BY after UNION ALL sorts the combined result using the first SELECT's aliases.
        ' With tipo 1 the padded key sorts by value, so '0000000009' comes before '0000000010'.
        ' Any other tipo sorts the trimmed text, where '10' comes before '9'. ORDENFECHA, a
        ' DATETIME, then orders each association's receipts by real date rather than by the
        ' dd/mm/yyyy text.
        If tipo = 1 Then
            sql = sql & " ORDER BY ORDENASOCIACION, ORDENFECHA "
        Else
            sql = sql & " ORDER BY NUMASOCIACION, ORDENFECHA "
        End If

        Try
            ' Loads the XML at direccion into ds. It has to supply the Detalle and Cabecera tables
            ' filled below; otherwise the first table lookup fails and the error goes to the
            ' Catch.
            ds.ReadXml(direccion)
            ' Opens sqlc before the command uses it, and the Finally below closes it whether or
            ' not the read succeeds.
            ser.Abrir(sqlc)

            cmd.Connection = sqlc
            cmd.CommandText = sql

            dr = cmd.ExecuteReader

            ' Each result row becomes one Detalle row, with text and numbers copied into the
            ' generic Campo and Numero columns that the report layout reads.
            Do While dr.Read
                row = ds.Tables("Detalle").NewRow
                row.Item("Campo1") = dr.Item("DESCOMPROBANTE")
                row.Item("Campo2") = dr.Item("FECCOMPROBANTE")
                row.Item("Numero7") = dr.Item("NUMCOMPROBANTE")


                row.Item("Campo4") = dr.Item("NUMASOCIACION")
                row.Item("Campo7") = dr.Item("DESASOCIACION")

                ' Option Strict Off lets this compare the reader's Object value with the Long at
                ' run time. When the receipt is already in the report currency, its stored amounts
                ' are only rounded; otherwise the converted amounts are used.
                If dr.Item("CODMONEDA") = codMoneda Then
                    'SIN CAMBIO DE COTIZACION
                    row.Item("Numero1") = Math.Round(dr.Item("TOTALIMPORTE"), canDecimales)
                    ' For Decimal values Math.Round sends halves to the even digit, so with
                    ' canDecimales 2 a value of 2.345 becomes 2.34, not 2.35.
                    row.Item("Numero2") = Math.Round(dr.Item("IMPORTEBONI"), canDecimales)
                    row.Item("Numero3") = Math.Round(dr.Item("IMPORTENETO"), canDecimales)
                    row.Item("Numero4") = Math.Round(dr.Item("CAPITAL"), canDecimales)
                    row.Item("Numero5") = Math.Round(dr.Item("INTERES"), canDecimales)
                    row.Item("Numero6") = Math.Round(dr.Item("INTERESDEVUELTO"), canDecimales)
                    row.Item("Numero8") = Math.Round(dr.Item("GASTOS"), canDecimales)
                    row.Item("Numero9") = Math.Round(dr.Item("DESCUENTO"), canDecimales)
                Else
                    'CON CAMBIO DE COTIZACION
                    row.Item("Numero1") = Math.Round(dr.Item("TOTALIMPORTEINFORME") / cotizacion, canDecimales)
                    ' Each amount was multiplied by COTIZACION1 in SQL and is divided here by the
                    ' report's cotizacion. An amount of 100 with COTIZACION1 20 and cotizacion 4
                    ' gives 2000 / 4 = 500, then rounded to canDecimales.
                    row.Item("Numero2") = Math.Round(dr.Item("IMPORTEBONIINFORME") / cotizacion, canDecimales)
                    row.Item("Numero3") = Math.Round(dr.Item("IMPORTENETOINFORME") / cotizacion, canDecimales)
                    row.Item("Numero4") = Math.Round(dr.Item("CAPITALINFORME") / cotizacion, canDecimales)
                    row.Item("Numero5") = Math.Round(dr.Item("INTERESINFORME") / cotizacion, canDecimales)
                    row.Item("Numero6") = Math.Round(dr.Item("INTERESDEVUELTOINFORME") / cotizacion, canDecimales)
                    row.Item("Numero8") = Math.Round(dr.Item("GASTOSINFORME") / cotizacion, canDecimales)
                    row.Item("Numero9") = Math.Round(dr.Item("DESCUENTOINFORME") / cotizacion, canDecimales)
                End If

                ds.Tables("Detalle").Rows.Add(row)
            Loop

            ' A single Cabecera row follows the details and carries the title and the selection
            ' shown in the heading. The range arguments are echoed as text only; the query is
            ' restricted just by empCodigo and condiciones.
            row = ds.Tables("Cabecera").NewRow
            row.Item("Numero2") = titulo
            row.Item("Campo1") = empDescripcion
            row.Item("Campo2") = desdeAsociacion
            row.Item("Campo3") = hastaAsociacion
            row.Item("Campo4") = desdeFechaVenc
            row.Item("Campo5") = hastaFechaVenc
            row.Item("Campo6") = desMoneda
            ds.Tables("Cabecera").Rows.Add(row)

        Catch ex As Exception
            ' The error is shown to the user and not rethrown, so the caller still receives ds,
            ' possibly holding some Detalle rows and no Cabecera row.
            MsgBox(ex.ToString)
        Finally
            ser.Cerrar(sqlc)
        End Try

        ' Returns the reference to ds itself, not a copy.
        Return ds
    End Function

End Class
