Imports System.Windows.Forms
Imports BD.herramientas
Imports System.Data
Imports System.Data.SqlClient

Partial Public Class Informes


#Region "Proformas de Solicitudes de Prestamos"
    Public Function infProforma_solicitud(ByVal primerfecha As String, ByVal vencimientoo As String, ByVal codcliente As String, ByVal capital As Integer, ByVal cuota As Integer, ByVal porseguro As String, ByVal porinteres As String, ByVal plazo As Integer) As DataSet
        Dim FechaVenc As Date
        Dim totalinteres As Decimal = 0
        Dim diasmora As Decimal = 0
        Dim t As Integer
        Dim saldocapital As Decimal = 0
        Dim pagocuota As Decimal = 0
        Dim diasmes As Decimal = 0
        Dim interes As Decimal = 0
        Dim totalseguro As Decimal = 0
        Dim totalpago As Integer = 0
        Dim seguro As Decimal = 0
        Dim deltotin As Decimal = 0

        Dim amortiza As Decimal
        Dim deltamor As Decimal = 0
        Dim totalgen As Decimal = 0
        Dim sumatoria As Decimal = 0
        Dim sumatorator As Decimal = 0
        Dim saldocap As Decimal = 0
        ds.Clear()
        saldocapital = capital
        Dim venci As Date = vencimientoo
        FechaVenc = vencimientoo
        Dim FechaHastaActual As Date
        Dim periocidad As String = "M"
        Dim defront As Date = vencimientoo
        Dim fechahasta As Date
        Dim fechafin As Date = primerfecha


        Try
            ds.ReadXml(direccion)

            Dim nombrecliente As String
            nombrecliente = funcion.ExecuteScalar("SELECT RTRIM(RTRIM(APELLIDO) + ' ' + RTRIM(NOMBRE)) AS CLIENTE FROM PRESTAMOCLIENTE WHERE CODCLIENTE  = " & Val(codcliente) & " ")
            Dim numcliente As String
            numcliente = funcion.ExecuteScalar("SELECT NUMCLIENTE AS CLIENTE FROM PRESTAMOCLIENTE WHERE CODCLIENTE  = " & Val(codcliente) & " ")


            amortiza = Math.Round(capital / cuota)
            deltamor = amortiza
            For i As Integer = 1 To cuota
                row = ds.Tables("Detalle").NewRow()
                row("Campo2") = nombrecliente
                row("Campo6") = numcliente

                sumatorator += deltamor
                If i = cuota Then
                    Select Case sumatorator
                        Case Is > capital
                            Dim cobrado As Decimal
                            cobrado = sumatorator - capital
                            amortiza = amortiza - cobrado


                        Case Is < capital
                            Dim cobrado As Decimal
                            cobrado = capital - sumatorator
                            amortiza = amortiza + cobrado
                    End Select

                End If
                If periocidad = "M" Then
                    If i >= 2 Then
                        venci = venci.AddMonths(plazo)
                        venci = DateSerial(Year(venci), Month(venci) + 1, 0)
                    End If
                Else
                    If i >= 2 Then
                        venci = venci.AddDays(plazo)
                    End If
                End If
                If periocidad = "M" Then
                    If defront.Day <= Date.DaysInMonth(venci.Year, venci.Month) And defront.Day < venci.Day Then
                        Dim delcuenta(4) As String
                        Dim deltafecha As Date
                        delcuenta(0) = defront.Day
                        delcuenta(1) = "/"
                        delcuenta(2) = venci.Month.ToString
                        delcuenta(3) = "/"
                        delcuenta(4) = venci.Year.ToString
                        deltafecha = delcuenta(0) + delcuenta(1) + delcuenta(2) + delcuenta(3) + delcuenta(4)
                        venci = deltafecha.ToString
                    End If
                End If

                If i = 1 Then
                    diasmora = DateDiff(DateInterval.Day, fechafin, defront)
                End If
                If i >= 2 Then
                    If periocidad = "D" Then
                        diasmora = DateDiff(DateInterval.Day, FechaHastaActual, venci)
                    Else
                        diasmora = Date.DaysInMonth(FechaVenc.Year, FechaVenc.Month)
                    End If
                End If

                interes = saldocapital * porinteres / 100 / 30 * diasmora
                seguro = saldocapital * porseguro / 100 / 30 * diasmora
                Dim dinteres As Integer = interes * 10 / 100
                Dim dseguro As Integer = seguro * 10 / 100
                interes = Math.Round(interes + dinteres)
                seguro = Math.Round(seguro + dseguro)
                saldocapital = saldocapital - amortiza
                pagocuota = Math.Round(Math.Round(amortiza, 0) + Math.Round(seguro, 0) + Math.Round(interes, 0), 0)
                totalseguro += seguro
                totalinteres += interes
                FechaVenc = FechaVenc.AddMonths(1)
                row("Campo5") = venci.ToShortDateString
                row("Campo4") = i
                row("Numero1") = Math.Round(amortiza)
                row("Numero2") = Math.Round(interes)
                row("Numero3") = Math.Round(pagocuota)
                row("Numero4") = Math.Round(seguro)
                FechaHastaActual = venci
                ds.Tables("Detalle").Rows.Add(row)
            Next
            row = ds.Tables("Cabecera").NewRow()
            row("Campo1") = empDescripcion
            ds.Tables("Cabecera").Rows.Add(row)
        Catch ex As Exception
            MsgBox(ex.ToString)
        Finally
            ser.Cerrar(sqlc)
        End Try
        Return ds
    End Function
#End Region
#Region "Proformas de Solicitudes de Prestamos"

    Public Function infConsultaPrestamos2(ByVal Direccion As String, ByVal EmpCodigo As Long, ByVal EmpDescripcion As String, ByVal SucCodigo As Long, ByVal SucDescripcion As String, ByVal detDetalle As DataTable, ByVal DesSucursal As String) As DataSet
        Dim q As Long
        Dim r As Decimal
        Dim dr As DataRow
        Dim ds As New DataSet
        ds.ReadXml(Direccion)

        Dim i As Integer
        Dim cont As Integer
        Dim debe, haber As Decimal


        Try

            detDetalle.DefaultView.Sort = "Codigo"
            For i = 0 To detDetalle.DefaultView.Count - 1
                dr = ds.Tables("Detalle").NewRow
                dr("Campo1") = detDetalle.DefaultView(i).Item("codigo")
                dr("Campo2") = detDetalle.DefaultView(i).Item("descripcion")
                dr("Numero1") = detDetalle.DefaultView(i).Item("cantidad")
                dr("Numero2") = detDetalle.DefaultView(i).Item("totalsaldo")
                ds.Tables("Detalle").Rows.Add(dr)
                q = q + 1
            Next

            dr = ds.Tables("Cabecera").NewRow()
            dr("Campo1") = EmpDescripcion
            dr("Campo2") = DesSucursal
            ds.Tables("Cabecera").Rows.Add(dr)

        Catch ex As Exception
            MsgBox(ex.ToString)
        Finally

        End Try
        Return ds

    End Function

    Public Function infConsultaPrestamos(ByVal detDetalle As DataTable) As DataSet
        Dim q As Long
        Dim dr As DataRow
        Dim ds As New DataSet
        Dim i As Integer
        Dim cont As Integer

        Try
            ds.ReadXml(direccion)

            For i = 0 To detDetalle.DefaultView.Count - 1
                dr = ds.Tables("Detalle").NewRow

                dr("Campo1") = detDetalle.DefaultView(i).Item("NUMPRESTAMO")
                dr("Campo2") = detDetalle.DefaultView(i).Item("NUMSOCIO")
                dr("Campo3") = detDetalle.DefaultView(i).Item("SOCIO")
                dr("Campo4") = detDetalle.DefaultView(i).Item("DESDEFECHA")
                dr("Campo5") = detDetalle.DefaultView(i).Item("HASTAFECHA")
                dr("Campo6") = detDetalle.DefaultView(i).Item("CANTCUOTA")

                ds.Tables("Detalle").Rows.Add(dr)
                q = q + 1
            Next
            row = ds.Tables("Cabecera").NewRow()
            row("Campo1") = empDescripcion
            row("Campo2") = q
            ds.Tables("Cabecera").Rows.Add(row)
        Catch ex As Exception
            MsgBox(ex.ToString)
        Finally
            ser.Cerrar(sqlc)
        End Try


        Return ds
    End Function
#End Region
#Region "Prestamo Caja Conceptos"
    Public Function infCajaConcepto(ByVal tipo As Byte) As DataSet
        ds.Clear()
        sql = ""
        sql = " SELECT " & vbCrLf & _
            " REPLICATE('0',5-LEN(RTRIM(C.NUMCONCEPTO)))+LTRIM(RTRIM(C.NUMCONCEPTO)) AS NUMERO, " & vbCrLf & _
            " RTRIM(C.NUMCONCEPTO) AS CODIGO, RTRIM(C.DESCONCEPTO) AS DESCRIPCION, " & vbCrLf & _
            " CASE C.PIDENROPRESTAMO WHEN 1 THEN 'Si' " & vbCrLf & _
            "  ELSE 'No' END  AS PIDENROPRESTAMO, " & vbCrLf & _
            " CASE C.TIPOCONCEPTO WHEN 0 THEN 'Ingreso' " & vbCrLf & _
            "  ELSE 'Egreso' END AS TIPOCONCEPTO, " & vbCrLf & _
            " ISNULL(P.CODPLANCUENTA,0) AS CODPLANCUENTA, ISNULL(RTRIM(P.NUMPLANCUENTA),'') AS NUMPLANCUENTA, " & vbCrLf & _
            " ISNULL((RTRIM(P.DESPLANCUENTA)), '') AS DESPLANCUENTA, " & vbCrLf & _
            " CASE C.CAJA WHEN 0 THEN 'No' " & vbCrLf & _
            "  ELSE 'Si' END AS CAJA, " & vbCrLf & _
            " CASE C.ASO WHEN 0 THEN 'No' " & vbCrLf & _
            "  ELSE 'Si' END AS ASO " & vbCrLf & _
            " FROM PRESTAMOCAJACONCEPTO C " & vbCrLf & _
            " LEFT OUTER JOIN PLANCUENTAS P ON C.CODPLANCUENTA = P.CODPLANCUENTA " & vbCrLf & _
            " WHERE C.CODEMPRESA = " & empCodigo & " " & vbCrLf & _
            " ORDER BY "

        If tipo = 0 Then
            sql = sql & " NUMERO"
        Else
            sql = sql & " CODIGO"
        End If

        Try
            ds.ReadXml(direccion)
            ser.Abrir(sqlc)
            cmd.Connection = sqlc
            cmd.CommandText = sql
            dr = cmd.ExecuteReader
            While dr.Read
                row = ds.Tables("Detalle").NewRow
                row("Campo1") = dr("CODIGO")
                row("Campo2") = dr("DESCRIPCION")
                row("Campo4") = dr("NUMPLANCUENTA") & " " & dr("DESPLANCUENTA")
                row("Campo3") = dr("PIDENROPRESTAMO")
                row("Campo5") = dr("TIPOCONCEPTO")
                row("Campo6") = dr("CAJA")
                row("Campo7") = dr("ASO")
                ds.Tables("Detalle").Rows.Add(row)
            End While
            row = ds.Tables("Cabecera").NewRow()
            row("Campo1") = empDescripcion
            ds.Tables("Cabecera").Rows.Add(row)
        Catch ex As Exception
            MsgBox(ex.ToString)
        Finally
            ser.Cerrar(sqlc)
        End Try
        Return ds
    End Function

#End Region
#Region "Prestamo Solicitudes Aprobadas"
    Public Function infPrestamoSolicitudesAprobadas(ByVal desdeFecha As String, ByVal hastaFecha As String, ByVal condiciones As String, ByVal titulo As Byte, ByVal tipo As Byte) As DataSet
        ds.Clear()
        sql = ""
        sql = " SELECT " & vbCrLf & _
        " PS.NUMSOLICITUD AS NUMEROSOLICITUD, " & vbCrLf & _
        " CONVERT(VARCHAR(10), PS.FECHASOLICITUD, 103) AS FECHASOLICITUD, " & vbCrLf & _
        " ISNULL(CONVERT(VARCHAR(10), PS.FECAUT, 103),'') AS FECHAAUTORIZACION, " & vbCrLf & _
        " ISNULL(LTRIM(RTRIM(PS.CODUSUARIOAUT)),0) AS CODUSUARIOAUT, " & vbCrLf & _
        " ISNULL(LTRIM(RTRIM(U.DESUSUARIO)),'') AS DESUSUARIOAUTORIZACION, " & vbCrLf & _
        " LTRIM(RTRIM(CL.NUMCLIENTE)) AS NUMCLIENTE, " & vbCrLf & _
        " LTRIM(RTRIM(CL.APELLIDO) + ' ' + RTRIM(CL.NOMBRE)) AS SOCIO, " & vbCrLf & _
        " RTRIM(M.NUMMONEDA) AS MONEDA, PS.COTIZACION1 AS COTIZACION, PS.IMPORTE, " & vbCrLf & _
        " PS.CUOTAS AS PLAZO, ISNULL(RTRIM(PS.OBSERVACION), '') AS OBSERVACION,  " & vbCrLf & _
        " RTRIM(TP.NUMTIPOPRESTAMO) AS NUMTIPOPRESTAMO, RTRIM(TP.DESTIPOPRESTAMO) AS DESTIPOPRESTAMO " & vbCrLf & _
        " FROM PRESTAMOSOLICITUD PS " & vbCrLf & _
        " INNER JOIN PRESTAMOCLIENTE CL ON PS.CODCLIENTE = CL.CODCLIENTE " & vbCrLf & _
        " INNER JOIN MONEDA M ON PS.CODMONEDA = M.CODMONEDA " & vbCrLf & _
        " INNER JOIN PRESTAMOCABECERA PCC ON PS.CODSOLICITUD = PCC.CODPRESTAMO " & vbCrLf & _
        " LEFT OUTER JOIN TIPOPRESTAMO TP ON PCC.CODTIPOPRESTAMO = TP.CODTIPOPRESTAMO " & vbCrLf & _
        " LEFT OUTER JOIN USUARIO U ON U.CODUSUARIO = PS.CODUSUARIOAUT " & vbCrLf & _
        " WHERE PS.CODEMPRESA = " & empCodigo & " AND PS.ELIMINADO = 0 " & vbCrLf & _
        " " & condiciones

        If tipo = 0 Then
            sql = sql & vbCrLf & " ORDER BY NUMEROSOLICITUD, NUMTIPOPRESTAMO, PS.FECHASOLICITUD, NUMCLIENTE"
        Else
            sql = sql & vbCrLf & " ORDER BY CAST(NUMCLIENTE AS NUMERIC), NUMEROSOLICITUD, PS.FECHASOLICITUD"
        End If

        Try
            ds.ReadXml(direccion)
            ser.Abrir(sqlc)
            cmd.Connection = sqlc
            cmd.CommandText = sql
            dr = cmd.ExecuteReader
            While dr.Read
                row = ds.Tables("Detalle").NewRow
                row("Campo1") = dr("NUMEROSOLICITUD")
                row("Campo2") = dr("FECHASOLICITUD")
                row("Campo3") = dr("NUMCLIENTE") & " - " & dr("SOCIO")
                row("Campo4") = dr("MONEDA")
                row("Numero1") = dr("COTIZACION")
                row("Numero2") = dr("IMPORTE")
                If dr("FECHAAUTORIZACION") = "" Then
                    row("Campo5") = "N/A"
                    row("Campo6") = "N/A"
                Else
                    row("Campo5") = dr("FECHAAUTORIZACION")
                    row("Campo6") = dr("DESUSUARIOAUTORIZACION")
                End If
                ds.Tables("Detalle").Rows.Add(row)
            End While
            row = ds.Tables("Cabecera").NewRow()
            row("Numero2") = titulo
            row("Campo1") = empDescripcion
            row("Campo2") = desdeFecha
            row("Campo3") = hastaFecha
            ds.Tables("Cabecera").Rows.Add(row)

        Catch ex As Exception
            MsgBox(ex.ToString)
        Finally
            ser.Cerrar(sqlc)
        End Try
        Return ds
    End Function

#End Region
End Class
