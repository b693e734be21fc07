Option Strict Off
Option Explicit On

Imports System.Data.SqlClient
Partial Public Class Informes

#Region "Atributos"
#End Region

#Region "infRangoControlCargaMovimientos"
    Public Function infRangoControlCargaMovimientos(ByVal desdeSucursal As String, ByVal hastaSucursal As String, ByVal desdeCaja As String, ByVal hastaCaja As String, _
    ByVal desdeCajero As String, ByVal hastaCajero As String, ByVal desdeFecha As String, ByVal hastaFecha As String, ByVal codMoneda As Long, ByVal desMoneda As String, _
    ByVal cotizacion As Decimal, ByVal canDecimales As Integer, ByVal canDecimalesImporte As Integer, ByVal titulo As Byte, ByVal condiciones As String, ByVal tipo As Byte) As DataSet
        ds.Clear()
        sql = ""
        sql = " SELECT " _
 & " REPLICATE('0',20-LEN(RTRIM(I.NUMINGRESO)))+ LTRIM(RTRIM(I.NUMINGRESO)) AS ORDENINGRESO, " _
 & " I.CODINGRESO AS CODINGRESO," _
 & " RTRIM(I.NUMINGRESO) AS NUMINGRESO, " _
 & " CONVERT(VARCHAR(10), I.FECHAINGRESO,103) AS FECHAINGRESO, " _
 & " CAST(I.FECHAINGRESO AS DATETIME) AS ORDENFECHAINGRESO, " _
 & " CONVERT(VARCHAR(10), I.FECHAPROCESO,103) AS FECHAPROCESO, " _
 & " REPLICATE('0',5-LEN(RTRIM(C.NUMCAJA)))+ LTRIM(RTRIM(C.NUMCAJA)) AS ORDENCAJA, " _
 & " RTRIM(C.NUMCAJA) AS NUMCAJA, " _
 & " RTRIM(C.DESCAJA) AS DESCAJA, " _
 & " REPLICATE('0',20-LEN(RTRIM(CJ.DNICAJERO)))+ LTRIM(RTRIM(CJ.DNICAJERO)) AS ORDENCAJERO, " _
 & " RTRIM(CJ.DNICAJERO) AS NUMCAJERO, " _
 & " RTRIM(CJ.DESCAJERO) AS DESCAJERO, " _
 & " REPLICATE('0',5-LEN(RTRIM(SU.NUMSUCURSAL)))+ LTRIM(RTRIM(SU.NUMSUCURSAL)) AS ORDENSUCURSAL, " _
 & " RTRIM(SU.NUMSUCURSAL) AS NUMSUCURSAL, " _
 & " RTRIM(SU.DESSUCURSAL) AS DESSUCURSAL, " _
 & " I.CODMONEDA  AS CODMONEDAINGRESO, " _
 & " RTRIM(M.NUMMONEDA) AS NUMMONEDAINGRESO, " _
 & " RTRIM(M.DESMONEDA) AS DESMONEDAINGRESO, " _
 & " I.CODCOMPROBANTE AS CODCOMPROBANTE," _
 & " RTRIM(TC.NUMTIPOCOMPRO) AS NUMCOMPROBANTE, " _
 & " RTRIM(TC.DESCOMPROBANTE)  AS DESCOMPROBANTE, " _
 & " I.VUELTOMI * -1 AS VUELTOMI, " _
 & " (I.VUELTOMI * I.COTIZACION1) * -1 AS VUELTOINFORME, " _
 & " I.COTIZACION1 AS COTIZACION1, I.COTIZACION2 AS COTIZACION2, " _
 & " I.IMPORTE AS IMPORTE, I.IMPORTE * I.COTIZACION1 AS IMPORTEINFORME, " _
 & " I.COTIZACION1  AS COTIZACIONINGRESO " _
 & " FROM PRESTAMOCAJAINGRESOCAB I " _
 & " INNER JOIN PRESTAMOCAJA C ON I.CODCAJA =  C.CODCAJA " _
 & " INNER JOIN PRESTAMOCAJERO CJ ON I.CODCAJERO = CJ.CODCAJERO " _
 & " INNER JOIN MONEDA M ON I.CODMONEDA =  M.CODMONEDA " _
 & " INNER JOIN TIPOCOMPROBANTE TC ON I.CODCOMPROBANTE = TC.CODCOMPROBANTE " _
 & " INNER JOIN SUCURSAL SU ON I.CODSUCURSAL = SU.CODSUCURSAL " _
 & " WHERE I.ELIMINADO = 0 AND I.CODEMPRESA = " & empCodigo & " " & condiciones & " "

        If tipo = 1 Then
            sql = sql & " ORDER BY ORDENFECHAINGRESO, ORDENSUCURSAL, ORDENCAJA, ORDENCAJERO, ORDENINGRESO "
        Else
            sql = sql & " ORDER BY ORDENFECHAINGRESO, ORDENSUCURSAL, ORDENCAJA, NUMCAJERO, ORDENINGRESO "
        End If

        Try
            ds.ReadXml(direccion)

            ser.Abrir(sqlc)
            ser.Abrir(sqlc1)
            cmd.Connection = sqlc
            cmd1.Connection = sqlc1

            cmd.CommandText = sql
            dr = cmd.ExecuteReader
            Do While dr.Read
                'detalle
                sql = ""
                sql = " SELECT PID.IMPORTE AS IMPORTE, " _
 & " PID.IMPORTE * PCI.COTIZACION1 AS IMPORTEINFORME, " _
 & " ISNULL(RTRIM(PCA.NUMPRESTAMO),'') AS NUMPRESTAMO, " _
 & " RTRIM(PCO.NUMCONCEPTO) AS NUMCONCEPTO, " _
 & " RTRIM(PCO.DESCONCEPTO) AS DESCONCEPTO, " _
 & " PCI.CODMONEDA AS CODMONEDA, RTRIM(PID.OBSERVACION) AS OBSERVACION " _
 & " FROM PRESTAMOCAJAINGRESODET PID " _
 & " INNER JOIN PRESTAMOCAJAINGRESOCAB PCI ON PID.CODINGRESO =PCI.CODINGRESO " _
 & " INNER JOIN PRESTAMOCAJACONCEPTO PCO ON PID.CODCONCEPTO = PCO.CODCONCEPTO " _
 & " LEFT OUTER JOIN PRESTAMOCABECERA PCA ON PID.CODPRESTAMO = PCA.CODPRESTAMO " _
 & " WHERE PID.CODINGRESO = " & dr.Item("CODINGRESO") & _
 "  ORDER BY NUMCONCEPTO "

                Try
                    cmd1.CommandText = sql
                    dr1 = cmd1.ExecuteReader
                    Do While dr1.Read
                        row = ds.Tables("Detalle").NewRow
                        row.Item("Campo4") = dr.Item("NUMSUCURSAL") 'num sucursal
                        row.Item("Campo7") = dr.Item("DESSUCURSAL") 'nombre sucursal
                        row.Item("Campo10") = dr.Item("NUMCAJA") 'num caja
                        row.Item("Campo11") = dr.Item("DESCAJA") 'nombre caja
                        row.Item("Campo12") = dr.Item("NUMCAJERO") 'num cajero
                        row.Item("Campo13") = dr.Item("DESCAJERO") 'nombre cajero
                        row.Item("Campo1") = dr.Item("NUMINGRESO") 'num comprobante
                        row.Item("Campo8") = dr.Item("FECHAINGRESO") 'fecha
                        row.Item("Campo6") = dr.Item("NUMCOMPROBANTE") + " " + dr.Item("DESCOMPROBANTE") 'comprobante
                        row.Item("Campo3") = dr.Item("NUMMONEDAINGRESO") 'num moneda
                        row.Item("Numero7") = dr.Item("COTIZACIONINGRESO")  'cotizacion oficial moneda
                        row.Item("Numero1") = Math.Round(dr.Item("VUELTOMI"), canDecimales) 'cambio en moneda del ingreso
                        If codMoneda = dr.Item("CODMONEDAINGRESO") Then
                            row.Item("Numero2") = Math.Round(dr.Item("VUELTOMI"), canDecimales) 'cambio en moneda del informe
                        Else
                            row.Item("Numero2") = Math.Round(dr.Item("VUELTOINFORME") / cotizacion, canDecimales) 'cambio en moneda informe traducido
                        End If

                        row.Item("Campo2") = dr1.Item("DESCONCEPTO") 'concepto
                        row.Item("Campo5") = dr1.Item("NUMPRESTAMO") 'nrro agendamiento
                        row.Item("Campo14") = dr1.Item("OBSERVACION") 'observacion

                        row.Item("Numero4") = dr1.Item("IMPORTE") 'importe en moneda del detalle del ingreso
                        If codMoneda = dr1.Item("CODMONEDA") Then
                            row.Item("Numero5") = dr1.Item("IMPORTE") 'importe en la moneda informe
                        Else
                            row.Item("Numero5") = Math.Round(dr1.Item("IMPORTEINFORME") / cotizacion, canDecimales) 'importe convertido a la moneda del informe
                        End If
                        row.Item("Numero10") = 1
                        ds.Tables("Detalle").Rows.Add(row)
                     Loop

                Catch ex As Exception
                    MsgBox(ex.ToString)
                Finally
                    dr1.Close()
                End Try

                'Formas de Cobro
                sql = ""
                sql = " SELECT RTRIM(TF.NUMFORCOBRO) AS NUMFORCOBRO, " _
 & " RTRIM(TF.DESFORCOBRO) AS DESFORCOBRO, " _
 & " PFC.CODMONEDA AS CODMONEDAFORCOBRO, " _
 & " RTRIM(MF.NUMMONEDA) AS NUMMONEDAFORCOBRO, " _
 & " RTRIM(MF.DESMONEDA) AS DESMONEDAFORCOBRO, " _
 & " PFC.COTIZACION1 AS COTIZACIONFORCOBRO, " _
 & " PFC.IMPORTE AS IMPORTEFORCOBRO, " _
 & " (PFC.IMPORTE * PFC.COTIZACION1) AS IMPORTEFORMACOBRO, " _
 & " (PFC.IMPORTE * PFC.COTIZACION1 / PCI.COTIZACION1) AS IMPORTEFORCOBROINGRESO, " _
 & " (SELECT DECIMALES FROM MONEDA WHERE CODMONEDA = PFC.CODMONEDA) AS DECIMALES, '' AS OBSERVACION " _
 & " FROM PRESTAMOCAJAINGRESOCAB PCI, PRESTAMOCAJAINGFORCOB PFC, TIPOFORMACOBRO TF, MONEDA MF " _
 & " WHERE PCI.CODINGRESO = PFC.CODINGRESO " _
 & " AND PFC.CODFORCOBRO = TF.CODFORCOBRO " _
 & " AND PFC.CODMONEDA = MF.CODMONEDA " _
 & " AND PCI.CODINGRESO = " & dr.Item("CODINGRESO") & _
 "  ORDER BY NUMFORCOBRO "
                Try
                    cmd1.CommandText = sql
                    dr1 = cmd1.ExecuteReader
                    Do While dr1.Read
                     row = ds.Tables("Detalle").NewRow
                        row.Item("Campo4") = dr.Item("NUMSUCURSAL") 'num sucursal
                        row.Item("Campo7") = dr.Item("DESSUCURSAL") 'nombre sucursal
                        row.Item("Campo10") = dr.Item("NUMCAJA") 'num caja
                        row.Item("Campo11") = dr.Item("DESCAJA") 'nombre caja
                        row.Item("Campo12") = dr.Item("NUMCAJERO") 'num cajero
                        row.Item("Campo13") = dr.Item("DESCAJERO") 'nombre cajero
                        row.Item("Campo1") = dr.Item("NUMINGRESO") 'num comprobante
                        row.Item("Campo8") = dr.Item("FECHAINGRESO") 'fecha
                        row.Item("Campo6") = dr.Item("DESCOMPROBANTE") 'comprobante
                        row.Item("Campo3") = dr.Item("NUMMONEDAINGRESO") 'num moneda
                        row.Item("Numero7") = dr.Item("COTIZACIONINGRESO") 'cotizacion oficial moneda
                        row.Item("Numero1") = Math.Round(dr.Item("VUELTOMI"), canDecimales) 'cambio en moneda del ingreso
                        If codMoneda = dr.Item("CODMONEDAINGRESO") Then
                            row.Item("Numero2") = Math.Round(dr.Item("VUELTOMI"), canDecimales) 'cambio en moneda del informe
                        Else
                            row.Item("Numero2") = Math.Round(dr.Item("VUELTOINFORME") / cotizacion, canDecimales) 'cambio en moneda informe traducido
                        End If

                        row.Item("Campo2") = dr1.Item("NUMFORCOBRO") 'formaCobro
                        row.Item("Campo5") = dr1.Item("NUMMONEDAFORCOBRO") 'moneda
                        row.Item("Campo14") = dr1.Item("OBSERVACION") 'observacion
                        row.Item("Numero6") = dr1.Item("COTIZACIONFORCOBRO") 'cotizacion oficial moneda
                        row.Item("Numero3") = dr1.Item("IMPORTEFORCOBRO") 'importe en moneda

                        If dr.Item("CODMONEDAINGRESO") = dr1.Item("CODMONEDAFORCOBRO") Then
                            row.Item("Numero4") = Math.Round(dr1.Item("IMPORTEFORCOBRO"), CInt(dr1.Item("DECIMALES"))) 'importe en moneda de la formaCobro
                        Else
                            If dr1.Item("DECIMALES") = 0 Then
                                row.Item("Numero4") = Math.Round(dr1.Item("IMPORTEFORCOBROINGRESO"), 0) 'importe convertido a la moneda del ingreso
                            Else
                                row.Item("Numero4") = Math.Round(dr1.Item("IMPORTEFORCOBROINGRESO"), canDecimalesImporte) 'importe convertido a la moneda del ingreso
                            End If
                        End If
                        If codMoneda = dr1.Item("CODMONEDAFORCOBRO") Then
                            row.Item("Numero5") = dr1.Item("IMPORTEFORCOBRO") 'importe en la moneda informe
                        Else
                            row.Item("Numero5") = Math.Round(dr1.Item("IMPORTEFORMACOBRO") / cotizacion, canDecimalesImporte) 'importe convertido a la moneda del informe
                        End If
                        row.Item("Numero10") = 2
                        ds.Tables("Detalle").Rows.Add(row)
                    Loop

                Catch ex As Exception
                    MsgBox(ex.ToString)
                Finally
                    dr1.Close()
                End Try

            Loop
            row = ds.Tables("Cabecera").NewRow
            row.Item("Numero2") = titulo 'titulo
            row.Item("Campo1") = empDescripcion ' empresa de emision del informe
            row.Item("Campo2") = desdeSucursal 'desdeSucursal
            row.Item("Campo3") = hastaSucursal 'hastaSucursal
            row.Item("Campo4") = desdeCaja 'desdeCaja
            row.Item("Campo5") = hastaCaja  'hastaCaja
            row.Item("Campo6") = desdeCajero 'desdeCajero
            row.Item("Campo7") = hastaCajero 'hastaCajero
            row.Item("Campo8") = desdeFecha 'desdeFecha
            row.Item("Campo9") = hastaFecha 'hasta
            row.Item("Campo10") = desMoneda 'moneda del informe
            row.Item("Numero3") = cotizacion

            ds.Tables("Cabecera").Rows.Add(row)
        Catch ex As Exception
            MsgBox(ex.ToString)
        Finally
            ser.Cerrar(sqlc)
            ser.Cerrar(sqlc1)
        End Try
        Return ds
    End Function
#End Region

#Region "infAperturaCaja"
    Public Function infAperturaCaja(ByVal Caja As Long, ByVal cajaNumero As String, ByVal Fecha As String, ByVal codMoneda As Long, _
     ByVal moneda As String, ByVal cotizacion As String, ByVal canDecimales As Integer) As DataSet
        ds.Clear()
        sql = ""
        ' CodEmpresa -> Informe Cuerpo
        ' Descripcion Empresa y Fecha -> Informe Cabecera
        sql = "SELECT CS.SALDOINICIAL AS IMPORTE, (CS.SALDOINICIAL * CS.COTIZACION1) AS IMPORTEINFORME, CS.CODMONEDA AS CODMONEDA, RTRIM(M.NUMMONEDA) AS NUMMONEDA FROM PRESTAMOCAJACIERRE CCI INNER JOIN PRESTAMOCAJASALDO CS ON CCI.NUMCIERRE = CS.NUMCIERRE INNER JOIN MONEDA M ON CS.CODMONEDA = M.CODMONEDA WHERE CCI.CODCAJA = " & Caja & " AND CCI.CODEMPRESA = " & empCodigo & " AND CCI.FECCIERRE = CAST(@fecha AS DATETIME)"

        Try
            ds.ReadXml(direccion)
            ser.Abrir(sqlc)
            cmd.Connection = sqlc
            cmd.CommandText = sql
            cmd.Parameters.Clear()
            cmd.Parameters.AddWithValue("@fecha", If(Fecha, ""))
            dr = cmd.ExecuteReader
            If dr.HasRows = False Then
                dr.Close()
                sql = ""
                sql = "SELECT CS.SALDOCIERRE AS IMPORTE, (CS.SALDOCIERRE * CS.COTIZACION1) AS IMPORTEINFORME, " _
                & "CS.CODMONEDA AS CODMONEDA, RTRIM(M.NUMMONEDA) AS NUMMONEDA " _
                & "FROM PRESTAMOCAJASALDO CS " _
                & "INNER JOIN MONEDA M " _
                & "ON CS.CODMONEDA = M.CODMONEDA " _
                & "WHERE CS.NUMCIERRE = (SELECT MAX(CCI.NUMCIERRE) FROM PRESTAMOCAJACIERRE CCI " _
                & "WHERE CCI.CODCAJA = " & Caja & " AND CCI.CODEMPRESA = " & empCodigo & " AND CCI.FECCIERRE < CAST(@fecha AS DATETIME))"
                cmd.CommandText = sql
                dr = cmd.ExecuteReader
            End If

            Do While dr.Read

                row = ds.Tables("Detalle").NewRow
                row.Item("Numero1") = dr.Item("IMPORTE")
                If codMoneda = dr.Item("CODMONEDA") Then
                    row.Item("Numero2") = dr.Item("IMPORTE")
                Else
                    row.Item("Numero2") = Math.Round(dr.Item("IMPORTEINFORME") / cotizacion, canDecimales)
                End If
                ds.Tables("Detalle").Rows.Add(row)
            Loop
            row = ds.Tables("Cabecera").NewRow
            row.Item("Campo1") = empDescripcion ' empresa de emision del informe
            row.Item("Campo2") = Fecha ' fecha apertura
            row.Item("Campo4") = cajaNumero + " - " + funcion.Descripcion_Tabla("DESCAJA", "PRESTAMOCAJA", "NUMCAJA", cajaNumero, empCodigo) 'caja
            row.Item("Campo6") = moneda 'moneda seleccionada para cambio saldos
            row.Item("Numero2") = cotizacion 'cotizacion de la moneda
            ds.Tables("Cabecera").Rows.Add(row)

        Catch ex As Exception
            MsgBox(ex.ToString)
        Finally
            cmd.Parameters.Clear()
            ser.Cerrar(sqlc)
        End Try
        Return ds
    End Function
#End Region

End Class
