Imports System.Data.SqlClient

Partial Public Class Informes

#Region "Atributos"
#End Region

    Public Function infRangoTraspasoValores(ByVal desdeFecha As String, ByVal hastaFecha As String, ByVal codMoneda As Long, _
                                    ByVal desMoneda As String, ByVal cotizacion As Decimal, ByVal canDecimales As Integer, _
                                    ByVal titulo As Byte, ByVal condicionesIngreso As String, ByVal condicionesEgreso As String, _
                                    ByVal condicionesIng As String, ByVal condicionesEg As String, _
                                    ByVal tipo As Byte, ByVal orden As Byte) As DataSet

        Dim totalIng, totalEg As Decimal
        Dim nomEmpresa As String
        Dim cont As Long

        ds.Clear()
        sql = ""
        
        sql = " SELECT 2 AS ORDEN, REPLICATE('0',20-LEN(RTRIM(I.NUMINGRESO)))+ LTRIM(RTRIM(I.NUMINGRESO)) AS ORDENEGRESO, " & _
                " RTRIM(I.NUMINGRESO) AS NUMEGRESO, " & _
                " CONVERT(VARCHAR(10), I.FECHAINGRESO,103) AS FECHAEGRESO, " & _
                " CAST(I.FECHAINGRESO AS DATETIME) AS ORDENFECHAEGRESO, " & _
                " CONVERT(VARCHAR(10), I.FECHAPROCESO,103) AS FECHAPROCESO, " & _
                " I.CODMONEDA  AS CODMONEDA, " & _
                " RTRIM(M.NUMMONEDA) AS NUMMONEDA, " & _
                " RTRIM(M.DESMONEDA) AS DESMONEDA, " & _
                " I.COTIZACION1 AS COTIZACION1, I.COTIZACION2 AS COTIZACION2, " & _
                " RTRIM(CO.NUMCONCEPTO) AS NUMCONCEPTO, " & _
                " RTRIM(CO.DESCONCEPTO) AS DESCONCEPTO, " & _
                " I.IMPORTE AS IMPORTEEGRESO, I.IMPORTE * I.COTIZACION1 AS IMPORTEEGRESOINFORME, " & _
                " RTRIM(IDE.OBSERVACION) AS OBSERVACION, " & _
                " CO.EMPRESA AS EMPRESA, " & _
                " RTRIM(EMP.NOMFANTASIA) AS NOMFANTASIA " & _
                " FROM PRESTAMOCAJAINGRESODET  IDE " & _
                " INNER JOIN PRESTAMOCAJAINGRESOCAB I ON IDE.CODINGRESO = I.CODINGRESO " & _
                " INNER JOIN MONEDA M ON I.CODMONEDA =  M.CODMONEDA " & _
                " INNER JOIN SUCURSAL SU ON I.CODSUCURSAL = SU.CODSUCURSAL " & _
                " INNER JOIN PRESTAMOCAJACONCEPTO CO ON IDE.CODCONCEPTO = CO.CODCONCEPTO " & _
                " INNER JOIN EMPRESA EMP ON CO.EMPRESA = EMP.CODEMPRESA " & _
                " WHERE I.ELIMINADO = 0 AND CO.EMPRESA IS NOT NULL " & _
                " AND I.CODEMPRESA =  " & Me.empCodigo & " " & condicionesIngreso & _
                "  UNION ALL " & _
                " SELECT 3 AS ORDEN, REPLICATE('0',20-LEN(RTRIM(E.NUMEGRESO)))+ LTRIM(RTRIM(E.NUMEGRESO)) AS ORDENEGRESO, " & _
                " RTRIM(E.NUMEGRESO) AS NUMEGRESO, " & _
                " CONVERT(VARCHAR(10), E.FECHAEGRESO,103) AS FECHAEGRESO, " & _
                " CAST(E.FECHAEGRESO AS DATETIME) AS ORDENFECHAEGRESO, " & _
                " CONVERT(VARCHAR(10), E.FECHAPROCESO,103) AS FECHAPROCESO, " & _
                " E.CODMONEDA  AS CODMONEDA, " & _
                " RTRIM(M.NUMMONEDA) AS NUMMONEDA, " & _
                " RTRIM(M.DESMONEDA) AS DESMONEDA, " & _
                " E.COTIZACION1 AS COTIZACION1, E.COTIZACION2 AS COTIZACION2, " & _
                " RTRIM(CO.NUMCONCEPTO) AS NUMCONCEPTO, " & _
                " RTRIM(CO.DESCONCEPTO) AS DESCONCEPTO, " & _
                " E.IMPORTE AS IMPORTEEGRESO, E.IMPORTE * E.COTIZACION1 AS IMPORTEEGRESOINFORME, " & _
                " RTRIM(E.OBSERVACION) AS OBSERVACION, " & _
                " CO.EMPRESA AS EMPRESA, " & _
                " RTRIM(EMP.NOMFANTASIA) AS NOMFANTASIA " & _
                " FROM PRESTAMOCAJAEGRESO E " & _
                " INNER JOIN MONEDA M ON E.CODMONEDA =  M.CODMONEDA " & _
                " INNER JOIN SUCURSAL SU ON E.CODSUCURSAL = SU.CODSUCURSAL " & _
                " INNER JOIN PRESTAMOCAJACONCEPTO CO ON E.CODCONCEPTO = CO.CODCONCEPTO " & _
                " INNER JOIN EMPRESA EMP ON CO.EMPRESA = EMP.CODEMPRESA " & _
                " WHERE E.ELIMINADO = 0 AND CO.EMPRESA IS NOT NULL " & _
                " AND E.CODEMPRESA =  " & Me.empCodigo & " " & condicionesEgreso & " "

        If orden = 0 Then
            sql = sql & " ORDER BY NOMFANTASIA, ORDEN, ORDENFECHAEGRESO "
        Else
            sql = sql & " ORDER BY NOMFANTASIA, ORDENFECHAEGRESO "
        End If

        Try

            ds.ReadXml(direccion)
            ser.Abrir(sqlc)
            Me.cmd.Connection = Me.sqlc
            Me.cmd.CommandText = Me.sql
            dr = cmd.ExecuteReader
            cont = 0
            While dr.Read
                row = ds.Tables("Detalle").NewRow
                row.Item("Campo4") = dr.Item("NOMFANTASIA")
                row.Item("Campo1") = dr.Item("NUMEGRESO")
                row.Item("Campo8") = dr.Item("FECHAEGRESO")
                row.Item("Campo2") = dr.Item("FECHAEGRESO")
                row.Item("Campo3") = dr.Item("DESCONCEPTO")
                row.Item("Campo5") = dr.Item("NUMMONEDA")
                row.Item("Campo2") = dr.Item("FECHAPROCESO")
                row.Item("Campo9") = dr.Item("OBSERVACION")
                row.Item("Numero2") = dr.Item("ORDEN")

                If cont = 0 Then
                    nomEmpresa = dr.Item("NOMFANTASIA")
                End If

                If cont = 0 Or dr.Item("NOMFANTASIA") <> nomEmpresa Then

                    totalIng = 0
                    totalEg = 0

                    sql = ""

                    sql = " SELECT  0 AS ORDEN, I.CODMONEDA  AS CODMONEDA, " & _
                            " RTRIM(MAX(M.NUMMONEDA)) AS NUMMONEDA, " & _
                            " RTRIM(MAX(M.DESMONEDA)) AS DESMONEDA, " & _
                            " ISNULL(SUM(I.IMPORTE),0) AS IMPORTEEGRESO, " & _
                            " ISNULL(SUM(I.IMPORTE * I.COTIZACION1),0) AS IMPORTEEGRESOINFORME, " & _
                            " MAX(CO.EMPRESA) AS EMPRESA, " & _
                            " RTRIM(MAX(EMP.NOMFANTASIA)) AS NOMFANTASIA " & _
                            " FROM PRESTAMOCAJAINGRESODET  IDE " & _
                            " INNER JOIN PRESTAMOCAJAINGRESOCAB I ON IDE.CODINGRESO = I.CODINGRESO " & _
                            " INNER JOIN MONEDA M ON I.CODMONEDA =  M.CODMONEDA " & _
                            " INNER JOIN SUCURSAL SU ON I.CODSUCURSAL = SU.CODSUCURSAL " & _
                            " INNER JOIN PRESTAMOCAJACONCEPTO CO ON IDE.CODCONCEPTO = CO.CODCONCEPTO " & _
                            " INNER JOIN EMPRESA EMP ON CO.EMPRESA = EMP.CODEMPRESA " & _
                            " WHERE I.ELIMINADO = 0 AND CO.EMPRESA IS NOT NULL " & _
                            " AND I.CODEMPRESA =  " & Me.empCodigo & "  " & condicionesIng & _
                            "   AND CO.EMPRESA =  " & dr.Item("EMPRESA") & "  GROUP BY CO.EMPRESA, I.CODMONEDA " & _
                            " UNION ALL " & _
                            " SELECT  1 AS ORDEN, E.CODMONEDA  AS CODMONEDA, " & _
                            " RTRIM(MAX(M.NUMMONEDA)) AS NUMMONEDA, " & _
                            " RTRIM(MAX(M.DESMONEDA)) AS DESMONEDA, " & _
                            " SUM(E.IMPORTE) AS IMPORTEEGRESO, " & _
                            " SUM(E.IMPORTE * E.COTIZACION1) AS IMPORTEEGRESOINFORME, " & _
                            " MAX(CO.EMPRESA) AS EMPRESA, " & _
                            " RTRIM(MAX(EMP.NOMFANTASIA)) AS NOMFANTASIA " & _
                            " FROM PRESTAMOCAJAEGRESO E " & _
                            " INNER JOIN MONEDA M ON E.CODMONEDA =  M.CODMONEDA " & _
                            " INNER JOIN SUCURSAL SU ON E.CODSUCURSAL = SU.CODSUCURSAL " & _
                            " INNER JOIN PRESTAMOCAJACONCEPTO CO ON E.CODCONCEPTO = CO.CODCONCEPTO " & _
                            " INNER JOIN EMPRESA EMP ON CO.EMPRESA = EMP.CODEMPRESA " & _
                            " WHERE E.ELIMINADO = 0 AND CO.EMPRESA IS NOT NULL " & _
                            " AND E.CODEMPRESA =   " & Me.empCodigo & "  " & condicionesEg & _
                            "   AND CO.EMPRESA =  " & dr.Item("EMPRESA") & "  GROUP BY CO.EMPRESA, E.CODMONEDA " & _
                            " ORDER BY ORDEN "


                    nomEmpresa = dr.Item("NOMFANTASIA")
                    cont = cont + 1

                    Try

                        ser.Abrir(sqlc1)
                        Me.cmd1.Connection = Me.sqlc1
                        Me.cmd1.CommandText = Me.sql
                        dr1 = cmd1.ExecuteReader

                        While dr1.Read

                            If dr1.Item("CODMONEDA") = codMoneda Then

                                If dr1.Item("ORDEN") = 0 Then

                                    totalIng = Math.Round(totalIng + Math.Round(dr1.Item("IMPORTEEGRESO"), canDecimales), canDecimales)

                                Else

                                    totalEg = Math.Round(totalEg + Math.Round(dr1.Item("IMPORTEEGRESO"), canDecimales), canDecimales)

                                End If

                            Else

                                If dr1.Item("ORDEN") = 0 Then

                                    totalIng = Math.Round(totalIng + Math.Round(dr1.Item("IMPORTEEGRESOINFORME") / cotizacion, canDecimales), canDecimales)

                                Else

                                    totalEg = Math.Round(totalEg + Math.Round(dr1.Item("IMPORTEEGRESOINFORME") / cotizacion, canDecimales), canDecimales)

                                End If

                            End If

                        End While

                        row.Item("Numero5") = totalIng
                        row.Item("Numero6") = totalEg

                    Catch ex As Exception
                        Throw
                    Finally
                        dr1.Close()
                    End Try

                End If

                If dr.Item("CODMONEDA") = codMoneda Then

                    If dr.Item("ORDEN") = 3 Then

                        row.Item("Numero4") = 0
                        row.Item("Numero1") = Math.Round(dr.Item("IMPORTEEGRESO"), canDecimales)
                        totalEg = totalEg + Math.Round(dr.Item("IMPORTEEGRESO"), canDecimales)

                    ElseIf dr.Item("ORDEN") = 2 Then

                        row.Item("Numero1") = 0
                        row.Item("Numero4") = Math.Round(dr.Item("IMPORTEEGRESO"), canDecimales)
                        totalIng = totalIng + Math.Round(dr.Item("IMPORTEEGRESO"), canDecimales)

                    End If

                Else

                    If dr.Item("ORDEN") = 3 Then

                        row.Item("Numero4") = 0
                        row.Item("Numero1") = Math.Round(dr.Item("IMPORTEEGRESOINFORME") / cotizacion, canDecimales)
                        totalEg = totalEg + Math.Round(dr.Item("IMPORTEEGRESOINFORME") / cotizacion, canDecimales)

                    ElseIf dr.Item("ORDEN") = 2 Then

                        row.Item("Numero1") = 0
                        row.Item("Numero4") = Math.Round(dr.Item("IMPORTEEGRESOINFORME") / cotizacion, canDecimales)
                        totalIng = totalIng + Math.Round(dr.Item("IMPORTEEGRESOINFORME") / cotizacion, canDecimales)

                    End If

                End If

                row.Item("Numero7") = totalIng - totalEg
                ds.Tables("Detalle").Rows.Add(row)
            End While

            row = ds.Tables("Cabecera").NewRow
            row.Item("Numero2") = titulo
            row.Item("Campo1") = empDescripcion
            row.Item("Campo8") = desdeFecha
            row.Item("Campo9") = hastaFecha
            row.Item("Campo10") = desMoneda
            ds.Tables("Cabecera").Rows.Add(row)

        Catch ex As Exception
            MsgBox(ex.ToString)
        Finally
            ser.Cerrar(sqlc)
        End Try
        Return ds
    End Function

End Class
