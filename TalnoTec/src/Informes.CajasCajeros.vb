' Builds report datasets for the Informes class. Each function loads a table layout from an XML
' file, runs a SQL query against an open connection and copies every reader row into generic
' CampoN columns of a "Detalle" table. infProveedor, infPrestamoCaja and infPrestamoCajero filter
' by the company code empCodigo, add a "Cabecera" row with the company description, and share the
' class-level ds, sql, cmd, dr, row and sqlc through ser, so each call clears ds and overwrites
' what the previous call left. impOrdenEmitida fills its own dataset over a BD.ABD connection and
' spells the issue month with textomes. Errors go to a message box, and whatever was filled is
' still returned.
Imports System.net.mail

Partial Public Class Informes



#Region "Informes de Compras"

#Region "Informes de Proveedor"

    ''' <summary>
    ''' Lists every supplier of the current company. The left joins keep suppliers that have no
    ''' account, voucher type or payment condition; those descriptions then come back as null.
    ''' </summary>
    Public Function infProveedor(ByVal codproveedor As Byte) As DataSet
        ds.Clear()
        sql = ""
        ' REPLICATE left-pads the supplier number to five characters, so '42' becomes '00042'. The
        ' ORDER BY uses the unpadded CODIGO text, which sorts '10' before '9'.
        sql = " SELECT " & vbCrLf & _
            " REPLICATE('0',5-LEN(RTRIM(P.NUMPROVEEDOR)))+LTRIM(RTRIM(P.NUMPROVEEDOR)) AS NUMERO, " & vbCrLf & _
            " RTRIM(P.NUMPROVEEDOR) AS CODIGO, RTRIM(P.APELLIDO)+','+RTRIM(P.NOMBRE) AS DESCRIPCION, " & vbCrLf & _
            " LTRIM(RTRIM(P.NOMBRE)) AS NOMBRE, LTRIM(RTRIM(P.APELLIDO)) AS APELLIDO, " & vbCrLf & _
            " RTRIM(P.NUMCEDULA) AS NUMCEDULA,RTRIM(P.RUC) AS RUC,RTRIM(P.DIRECCION) AS DIRECCION, " & vbCrLf & _
            " RTRIM(P.TELEFONO) AS TELEFONO, RTRIM(P.CELULAR) AS CELULAR, " & vbCrLf & _
            " RTRIM(P.FAX) AS FAX, RTRIM(P.EMAIL) AS EMAIL,RTRIM(P.OBSERVACION) AS OBSERVACION, " & vbCrLf & _
            " RTRIM(PC.DESPLANCUENTA) AS DESCUENTAPROVEEDOR, " & vbCrLf & _
            " RTRIM(PC.DESPLANCUENTA) AS DESCUENTACHEQUE, " & vbCrLf & _
            " RTRIM(TC.DESCOMPROBANTE) AS DESCOMPROBANTE, " & vbCrLf & _
            " RTRIM(CC.DESCONDICION) AS DESCONDICION " & vbCrLf & _
            " FROM PROVEEDOR P " & vbCrLf & _
            " LEFT OUTER JOIN PLANCUENTAS PC ON P.CODPLANCUENTA = PC.CODPLANCUENTA " & vbCrLf & _
            " LEFT OUTER JOIN TIPOCOMPROBANTE TC ON P.CODCOMPROBANTE = TC.CODCOMPROBANTE " & vbCrLf & _
            " LEFT OUTER JOIN CONDICIONPAGO CC ON P.CODCONDICION = CC.CODCONDICION " & vbCrLf & _
            " WHERE P.CODEMPRESA = " & empCodigo & " " & vbCrLf & _
            " ORDER BY CODIGO"

        Try
            ' Loads the Detalle and Cabecera tables from the XML file at direccion. Any CampoN
            ' column assigned below that is missing there throws, and the catch handles it.
            ds.ReadXml(direccion)
            ser.Abrir(sqlc)
            cmd.Connection = sqlc
            cmd.CommandText = sql
            dr = cmd.ExecuteReader
            Do While dr.Read
                row = ds.Tables("Detalle").NewRow

                row("Campo1") = dr("CODIGO")
                ' Builds the name as "Apellido, Nombre" from the trimmed columns instead of using
                ' DESCRIPCION, which has no space after the comma.
                row("Campo2") = dr("APELLIDO") & ", " & dr("NOMBRE")
                row("Campo3") = dr("NUMCEDULA")
                row("Campo4") = dr("RUC")
                row("Campo5") = dr("DIRECCION")

                row("Campo7") = dr("TELEFONO")
                row("Campo8") = dr("CELULAR")
                row("Campo9") = dr("FAX")
                row("Campo10") = dr("EMAIL")

                ' DESCUENTAPROVEEDOR and DESCUENTACHEQUE are both read from PC.DESPLANCUENTA, so
                ' Campo13 and Campo15 receive the same text.
                row("Campo13") = dr("DESCUENTAPROVEEDOR")
                row("Campo14") = dr("OBSERVACION")
                row("Campo15") = dr("DESCUENTACHEQUE")
                row("Campo16") = dr("DESCOMPROBANTE")
                row("Campo17") = dr("DESCONDICION")


                ds.Tables("Detalle").Rows.Add(row)
            Loop
            ' Adds a single header row after the detail rows. It is only reached when the loop
            ' finishes without an exception.
            row = ds.Tables("Cabecera").NewRow
            row("Campo1") = empDescripcion
            ds.Tables("Cabecera").Rows.Add(row)

        Catch ex As Exception
            MsgBox(ex.ToString)
        Finally
            ' Runs on success and on failure, so the shared connection is closed before the
            ' dataset is returned either way.
            ser.Cerrar(sqlc)
        End Try
        Return ds
    End Function

#End Region


#End Region

#Region "Informes de Prestamo"

#Region "Informes de Caja"

    ''' <summary>
    ''' Returns the Spanish month name by indexing a 13-slot array in which slot 0 is left empty.
    ''' For example, 9 gives "Setiembre", 0 gives Nothing, and anything outside 0–12 throws
    ''' IndexOutOfRangeException. mes is passed ByRef but is not changed.
    ''' </summary>
    Public Function textomes(ByRef mes As Int32) As String
        Dim cadmes(12) As String
        cadmes(1) = "Enero"
        cadmes(2) = "Febrero"
        cadmes(3) = "Marzo"
        cadmes(4) = "Abril"
        cadmes(5) = "Mayo"
        cadmes(6) = "Junio"
        cadmes(7) = "Julio"
        cadmes(8) = "Agosto"
        cadmes(9) = "Setiembre"
        cadmes(10) = "Octubre"
        cadmes(11) = "Noviembre"
        cadmes(12) = "Diciembre"

        Dim p_textomes As String = cadmes(mes)
        Return p_textomes
    End Function

    ''' <summary>
    ''' Lists the company's loan cash boxes ordered by NUMCAJA. ISNULL turns a missing branch into
    ''' an empty string, so Campo3 never gets a database null.
    ''' </summary>
    Public Function infPrestamoCaja() As DataSet

        ds.Clear()
        sql = ""

        sql = " SELECT C.NUMCAJA AS CODIGO, RTRIM(C.DESCAJA) AS DESCRIPCION, " & vbCrLf & _
            " ISNULL(RTRIM(S.DESSUCURSAL), '') AS DESSUCURSAL " & _
            " FROM PRESTAMOCAJA C " & vbCrLf & _
            " LEFT OUTER JOIN SUCURSAL S ON C.CODSUCURSAL = S.CODSUCURSAL " & vbCrLf & _
            " WHERE C.CODEMPRESA = " & empCodigo & " " & vbCrLf & _
            " ORDER BY NUMCAJA "

        Try
            ds.ReadXml(direccion)

            ser.Abrir(sqlc)
            cmd.Connection = sqlc
            cmd.CommandText = sql
            dr = cmd.ExecuteReader

            Do While dr.Read
                row = ds.Tables("Detalle").NewRow

                row("Campo1") = dr("CODIGO")
                row("Campo2") = dr("DESCRIPCION")
                row("Campo3") = dr("DESSUCURSAL")
                ds.Tables("Detalle").Rows.Add(row)
            Loop

            row = ds.Tables("Cabecera").NewRow
            row("Campo1") = empDescripcion
            ds.Tables("Cabecera").Rows.Add(row)


        Catch ex As Exception
            MsgBox(ex.ToString)
        Finally
            ser.Cerrar(sqlc)
        End Try
        Return ds
    End Function

    ''' <summary>
    ''' Lists the company's loan cashiers with their user and branch descriptions. The user join
    ''' also matches on the cashier's company, so a user code from another company does not attach.
    ''' </summary>
    Public Function infPrestamoCajero(ByVal tipo As Byte) As DataSet

        ds.Clear()
        sql = ""

        ' Pads DNICAJERO to five characters, so '123' becomes '00123'. In SQL Server, REPLICATE
        ' with a negative count returns NULL, so a DNI longer than five characters gets a null
        ' NUMERO.
        sql = " SELECT REPLICATE('0',5-LEN(RTRIM(C.DNICAJERO)))+LTRIM(RTRIM(DNICAJERO)) AS NUMERO, " & vbCrLf & _
            " C.DNICAJERO AS CODIGO, RTRIM(C.DESCAJERO) AS DESCRIPCION, " & vbCrLf & _
            " ISNULL(RTRIM(U.DESUSUARIO),'') AS DESUSUARIO, " & vbCrLf & _
            " ISNULL(RTRIM(S.DESSUCURSAL), '') AS DESSUCURSAL " & _
            " FROM PRESTAMOCAJERO C " & vbCrLf & _
            " LEFT OUTER JOIN USUARIO U ON U.CODUSUARIO = C.USUARIOCAJERO " & vbCrLf & _
            " AND U.CODEMPRESA = C.EMPRESACAJERO " & vbCrLf & _
            " LEFT OUTER JOIN SUCURSAL S ON C.CODSUCURSAL = S.CODSUCURSAL " & vbCrLf & _
            " WHERE C.CODEMPRESA = " & empCodigo & " " & vbCrLf & _
            " ORDER BY "
        ' Completes the ORDER BY that the string leaves open. A tipo of 1 sorts by the zero-padded
        ' NUMERO, and any other value sorts by the raw CODIGO text.
        If tipo = 1 Then
            sql = sql + " NUMERO"
        Else
            sql = sql + " CODIGO"
        End If

        Try
            ds.ReadXml(direccion)

            ser.Abrir(sqlc)
            cmd.Connection = sqlc
            cmd.CommandText = sql
            dr = cmd.ExecuteReader

            Do While dr.Read
                row = ds.Tables("Detalle").NewRow

                row("Campo1") = dr("CODIGO")
                row("Campo2") = dr("DESCRIPCION")
                row("Campo3") = dr("DESSUCURSAL")
                row("Campo4") = dr("DESUSUARIO")
                ds.Tables("Detalle").Rows.Add(row)
            Loop

            row = ds.Tables("Cabecera").NewRow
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

#Region "Informes de Orden de Emitida"
    ''' <summary>
    ''' Prepares the print data for one issued order, chosen by codigo. It uses the Direccion
    ''' argument rather than the class field. Because of the inner joins, an order without a
    ''' matching client or supplier produces no detail row.
    ''' </summary>
    Public Function impOrdenEmitida(ByVal Direccion As String, ByVal EmpCodigo As Long, _
         ByVal EmpDescripcion As String, ByVal SucCodigo As Long, _
        ByVal SucDescripcion As String, ByVal codigo As Long, ByVal candecimales As Integer) As DataSet

        Dim nroaux As String = ""
        Dim dscCliente As String
        Dim dscProveedor As String
        Dim dsImpOrden As New DataSet
        Dim fecha As Date
        Dim nroChequera As Short
        Dim nombreBanco As String
        Dim nroOrden As Long
        Dim Importe As String
        Dim codBanco As Integer
        Dim Cabecera As String
        Dim Texto As String
        Dim nroCheque As Integer

        ' The connection comes from a local BD.ABD instance instead of ser, but it is still stored
        ' in the shared sqlc field.
        Dim baseDatos As New BD.ABD
        sqlc = baseDatos.Abrir

        sql = ""
        ' Style 103 formats FECHAEMI as dd/mm/yyyy text. Assigning that text to fecha converts it
        ' back to a Date using the current culture's date format.
        sql = " SELECT " & vbCrLf & _
            " O.CODCLIENTE, NROORDEN, CONVERT(VARCHAR(10), FECHAEMI, 103) AS FECHAEMI, O.CODPROVEEDOR, IMPORTE, " & vbCrLf & _
            " RTRIM(CL.NUMCLIENTE) AS NUMCLIENTE, RTRIM(CL.APELLIDO) + ' ' + RTRIM(CL.NOMBRE) AS CLIENTE, " & vbCrLf & _
            " (P.NUMPROVEEDOR) AS NUMPROVEEDOR, RTRIM(P.APELLIDO) AS PROVEEDOR " & vbCrLf & _
            " FROM ORDENEMITIDA O " & vbCrLf & _
            " INNER JOIN PRESTAMOCLIENTE CL ON O.CODCLIENTE = CL.CODCLIENTE " & vbCrLf & _
            " INNER JOIN PROVEEDOR P ON O.CODPROVEEDOR = P.CODPROVEEDOR " & vbCrLf & _
            " WHERE NROORDEN = " & codigo

        Try
            dsImpOrden.ReadXml(Direccion)
            baseDatos.Abrir(sqlc)
            cmd.Connection = sqlc
            cmd.CommandText = sql
            dr1 = cmd.ExecuteReader

            ' Reads until the reader is exhausted. Filtering on NROORDEN normally yields one row.
            Do Until dr1.Read = False
                fecha = dr1("FECHAEMI")
                nroaux = dr1("NROORDEN")
                ' Pads the order number to seven digits, so 345 becomes "0000345".
                nroaux = nroaux.PadLeft(7, "0")
                row = dsImpOrden.Tables("Detalle").NewRow
                row("Campo5") = nroaux
                ' Produces the day and the upper-cased month, for example "5   de   MARZO". The
                ' year goes separately into Campo2.
                row("Campo1") = "" & fecha.Day & "   de   " & textomes(fecha.Month).ToUpper
                row("Campo2") = "" & fecha.Year
                row("Campo8") = dr1("CLIENTE")
                row("Campo6") = dr1("PROVEEDOR")
                row("Numero1") = dr1("IMPORTE")
                row("Numero2") = candecimales
                dsImpOrden.Tables("Detalle").Rows.Add(row)
            Loop

        Catch ex As Exception
            MsgBox(ex.ToString)
        Finally
            ' Skips the close when no reader has been assigned, then closes the reader before its
            ' connection.
            If dr1 IsNot Nothing Then
                dr1.Close()
            End If
            baseDatos.Cerrar(sqlc)
        End Try
        ' No Cabecera row is added here, unlike the other reports, so only Detalle receives data
        ' from the query.
        Return dsImpOrden
    End Function


#End Region

#End Region

End Class
