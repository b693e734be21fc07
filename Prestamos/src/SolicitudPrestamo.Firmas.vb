Imports Funcion.FuncionConexion
Imports System.Math
Imports System.Data.SqlClient
Imports WinPopup

Namespace Prestamos
Partial Public Class SolicitudPrestamo
    Inherits System.Windows.Forms.Form

#Region " Windows Form "

#Region " Declaraciones "

#End Region

#End Region

    Private Function DatosCredito() As Boolean
        Dim Monto, SaldoPres As Decimal

        Monto = 0
        SaldoPres = 0

        'Monto solicitado
        If TxtMoneda1.Text = "" Then
            TxtMoneda1.TextoSQL("0")
        End If

        'Saldo deudor de los prestamos
        SaldoPres = funcion.Descripcion_Tabla("''), (ISNULL(SUM(SALDOCAPITAL) + SUM(SALDOINTERES),0)", "ASOCIACIONPRESTAMOCAB", " ELIMINADO = 0 AND CODSOCIO", TextBox3.Tag, EmpCodigo)

        Monto = SaldoPres + CDec(TxtMoneda1.Text)

        'Validar si tiene contrato
        Dim FechaSolicitud As String = CDate(Fecha1.FechaDate).ToString("yyyyMMdd", System.Globalization.CultureInfo.InvariantCulture)
        TextBox4.Tag = funcion.Validar_Tabla("CODCONTRATO", "ASOCIACIONCONTRATO", "ELIMINADO = 0 AND CAST('" & FechaSolicitud & "' AS DATETIME) BETWEEN FECHACONTRATO AND FECHAVENCIMIENTO AND CODASOCIACION", TextBox2.Tag, EmpCodigo)

        If TextBox4.Tag = 0 Then
            Mensaje("La asociación " & TextBox2.Text & " no posee contrato vigente", Nothing)
            TextBox2.Tag = 0
            TextBox2.Text = ""
            Label4.Text = ""
            TextBox2.Focus()
            Return False
        End If

        DatosAsociacion(TextBox4.Tag)

        'Validar si la fecha de solicitud esta dentro del rango del contrato vigente
        If Fecha2.FechaDate < Fecha1.FechaDate Then
            Mensaje("La fecha de solicitud supera la Vigencia del Contrato", Nothing)
            TextBox2.Tag = 0
            TextBox2.Text = ""
            Label4.Text = ""
            TextBox2.Focus()
            Return False
        End If

        'Si el monto a solicitar excede el limite de endeudamiento del socio
        If Monto > CDec(TxtMoneda5.Text) Then
            If TextBox6.Text.Trim = "" Then
                Mensaje("El Monto Solicitado Supera el Limite de Crédito del Socio. Ingrese un Usuario", Nothing)
                TextBox6.Focus()
                Return False
            End If
            If Fecha3.FechaCadena = "" Then
                Mensaje("Ingrese Fecha de autorización", Nothing)
                Fecha3.Focus()
                Return False
            End If
        End If

        Return True

    End Function

    Private Sub LinkFirmas_LinkClicked(ByVal sender As Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles LinkFirmas.LinkClicked
        If cmdGrabar.Enabled = True And Val(TextBox1.Tag) = 0 And Val(TextBox2.Tag) <> 0 Then

            Dim CodFirma As Long = funcion.Validar_Tabla("CODFIRMA", "ASOCIACIONFIRMA", "CODASOCIACION", Val(TextBox2.Tag), EmpCodigo)

            If CodFirma = 0 Then
                Mensaje("La asociación no tiene ningun registro de firmas", Nothing)
                Exit Sub
            End If

            Dim CFirmasAsoc As New ConsultaFirmasAsociacion

            CFirmasAsoc.cmdAceptar.Tag = TextBox2.Tag
            CFirmasAsoc.nombre = TextBox2.Text

            If dtDetalle.Rows.Count = 0 Then
                CFirmasAsoc.modificar = 0
                CFirmasAsoc.ShowDialog()

                If CFirmasAsoc.cant > 0 Then
                    dtDetalle = CFirmasAsoc.dtDetalle.Copy
                Else
                    dtDetalle.Rows.Clear()
                End If
            Else
                CFirmasAsoc.modificar = 1
                CFirmasAsoc.dtConfirmados = dtDetalle.Copy

                CFirmasAsoc.ShowDialog()

                If CFirmasAsoc.cant > 0 Then
                    dtDetalle = CFirmasAsoc.dtDetalle.Copy
                Else
                    dtDetalle.Rows.Clear()
                End If

            End If
            CFirmasAsoc.Dispose()

        ElseIf Val(TextBox1.Tag) <> 0 Then

            Dim SFirmasAsoc As New SolicitudFirmasAsociacion
            SFirmasAsoc.nombre = TextBox2.Text
            SFirmasAsoc.cmdAceptar.Tag = Val(TextBox1.Tag)

            SFirmasAsoc.ShowDialog()
            SFirmasAsoc.Dispose()

        End If
    End Sub

    Private Sub MakeTableFirmas()

        dtDetalle = New DataTable("dtDetalle")
        dtDetalle.Clear()

        Dim dc1 As New DataColumn("LIN", System.Type.GetType("System.Int64"))
        Dim dc2 As New DataColumn("CODFIRMA", System.Type.GetType("System.Int64"))
        Dim dc3 As New DataColumn("OBSERVACION", System.Type.GetType("System.String"))
        Dim dc4 As New DataColumn("FIRMA", System.Type.GetType("System.Object"))
        Dim dc5 As New DataColumn("VERIFICADO", System.Type.GetType("System.Object"))

        dtDetalle.Columns.Add(dc1)
        dtDetalle.Columns.Add(dc2)
        dtDetalle.Columns.Add(dc3)
        dtDetalle.Columns.Add(dc4)
        dtDetalle.Columns.Add(dc5)

    End Sub

    Private Sub cargarFirmas()

        Dim dtDetalleFirmas As New DataTable
        dtDetalleFirmas.Rows.Clear()
        dtDetalle.Rows.Clear()

        dtDetalleFirmas = sentSolicitud.DsRecorrerFirmas(Val(TextBox1.Tag))

        If dtDetalleFirmas.Rows.Count > 0 Then 'si hay firmas 

            LinkFirmas.Enabled = True

            dtDetalle = Me.sentFirmasAsociacion.DsRecorrerDetalle(CLng(dtDetalleFirmas.Rows(0).Item("CODFIRMA")))

            For x As Integer = 0 To dtDetalle.Rows.Count - 1 'recorremos la tabla de detalles llenada arriba
                For y As Integer = 0 To dtDetalleFirmas.Rows.Count - 1 'recorremos la tabla de firmas de solicitud

                Next
            Next

        Else
            LinkFirmas.Enabled = False
        End If

    End Sub

    Private Sub TextBox3_Validating(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles TextBox3.Validating

    End Sub

End Class
End Namespace
