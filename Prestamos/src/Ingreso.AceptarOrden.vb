' Accepts the loan payment entry by copying the order number and installment range into public
' fields, working out the order balance and a description line, then clearing the inputs and
' hiding the panel.
Imports System.Data.SqlClient
Imports CrystalDecisions.CrystalReports.Engine
Imports CrystalDecisions.ReportSource
Imports CrystalDecisions.Shared


Namespace Prestamos
Partial Public Class Ingreso
    Inherits System.Windows.Forms.Form

    Friend WithEvents TextBox5 As System.Windows.Forms.TextBox
#Region " codigo generado "
    Public NROCUOTA As String
    Public HASTANROCUOTA As String
    Public SALDO_ORDEN As String
    Private Sub cmdaceptar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdaceptar.Click
        Me.TxtMoneda5.Text = TxtMoneda13.Text
        NROORDEN = Me.TextBox12.Text
        NROCUOTA = Me.TxtMoneda16.Text
        HASTANROCUOTA = Me.TxtMoneda17.Text

        ' Balance is set only when both base values are numeric and the first is larger, for
        ' example 1500.6 minus 1000 rounds to 501; otherwise it is 0.
        If IsNumeric(TxtMoneda12.TxtMonedaBase) AndAlso IsNumeric(TxtMoneda13.TxtMonedaBase) AndAlso CDbl(TxtMoneda12.TxtMonedaBase) > CDbl(TxtMoneda13.TxtMonedaBase) Then
            SALDO_ORDEN = CStr(Math.Round(CDbl(TxtMoneda12.TxtMonedaBase) - CDbl(TxtMoneda13.TxtMonedaBase)))
        Else
            SALDO_ORDEN = 0
        End If

        ' Reads the first row of dtCapital, so that table must already hold at least one row.
        Dim cuotamayor As Decimal = dtCapital.Rows(0).Item("CUOTAMAYOR")
        TxtMoneda5.Tag = dtCapital.Rows(0).Item("CODPRESTAMO")

        Me.TextBox5.Text = "PRESTAMO Nº " & Me.TextBox12.Text & " CUOTA " & NROCUOTA & " HASTA " & HASTANROCUOTA & "/" & cuotamayor & " "
        Me.TextBox11.Text = NROCUOTA
        Me.TextBox5.Focus()
        ' Clearing must follow the copies above, which read these inputs first.
        Me.TxtMoneda11.Text = ""
        Me.TxtMoneda12.Text = ""
        Me.TxtMoneda13.Text = ""

        Me.TextBox12.Text = ""

        Me.Panel4.Visible = False
    End Sub
#End Region

End Class
End Namespace
