' Runs the screen that builds a supplier's planilla (a payroll-style sheet of invoices) and prints
' it. Keyboard handlers filter what can be typed into the date field and move focus between the
' date, generate and save controls. Once the date is validated, the code queries PLANILLA so that
' only one planilla is allowed per supplier per calendar month. The generate button loads the
' supplier's pending invoices into detPlanilla. The print button feeds a report with the stored
' planilla's data and opens it in a maximized viewer.
Imports System.Data.SqlClient
Imports LaMarvin.Windows.Forms.ColorPicker
Imports System.Globalization.CultureInfo

Namespace Prestamos
Partial Public Class Planilla
    Inherits System.Windows.Forms.Form


    Private Sub Fecha5_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles Fecha5.KeyPress
        Dim KeyAscii As Short = CShort(Asc(e.KeyChar))
        ' A character is accepted only if it appears in StringCadena. Anything else is zeroed here
        ' and then swallowed through e.Handled. So Enter reaches the focus jump below only if
        ' StringCadena contains Chr(13).
        If InStr(StringCadena, Chr(KeyAscii)) = 0 Then

            KeyAscii = 0
        Else
            If KeyAscii = 13 Then
                cmdGenerar.Focus()

            End If
        End If
        If KeyAscii = 0 Then
            e.Handled = True

        End If
    End Sub

    Private Sub Fecha5_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Fecha5.KeyDown
        ' Up keeps focus on the date field itself, while Down skips ahead to the save button.
        If e.KeyCode = Keys.Up Then
            Fecha5.Focus()
        ElseIf e.KeyCode = Keys.Down Then
            cmdGrabar.Focus()
        End If
    End Sub

    Private Sub cmdGenerar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdGenerar.Click
        ' If validation fails, the method leaves before any loading, so detPlanilla is not
        ' refreshed or checked.
        If Validaciones() Then

            ArmarCondicion()
            CargarDetalleFacturas()


        Else
            Exit Sub
        End If
        ' The row count after loading decides the next step. With no rows, focus goes back to the
        ' supplier box. Otherwise generation is disabled and the user moves on to save.
        If detPlanilla.Rows.Count = 0 Then
            Mensajes("No se encuentran facturas pendientes para este proveedor")
            Me.TextBox5.Focus()
        Else
            Me.cmdGenerar.Enabled = False
            cmdGrabar.Focus()
        End If
    End Sub

    Private Sub Fecha1_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Fecha1.TextChanged

    End Sub

    Private Sub TxtMoneda2_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TxtMoneda2.TextChanged

    End Sub

    Private Sub Label7_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Label7.Click

    End Sub

    Private Sub Label4_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Label4.Click

    End Sub

    Private Sub TextBox5_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TextBox5.TextChanged

    End Sub

    Private Sub TxtMoneda1_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TxtMoneda1.TextChanged

    End Sub

    Private Sub TextBox3_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TextBox3.TextChanged

    End Sub

    Private Sub Fecha5_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Fecha5.TextChanged

    End Sub

    Private Sub Textbox4_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Textbox4.Click

    End Sub

    Private Sub TextBox6_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TextBox6.TextChanged

    End Sub

    Private Sub Fecha5_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles Fecha5.Validated
        If Fecha5.FechaCadena.Trim.Length = 0 Then
            Mensajes("Ingrese una Fecha")
            Fecha5.Focus()
        Else
            ' Doubling single quotes keeps the date text inside its SQL string literal.
            Dim FechaTexto As String = Replace(Fecha5.Text.Trim, "'", "''")
            ' Maximo is the highest CODPLANILLA for this supplier whose date falls in the same
            ' month and year as the entered date, or 0 through ISNULL. For example, a planilla
            ' dated 05/03 blocks any other March date for that supplier.
            Dim Maximo As Integer = CInt(Funcion.ExecuteScalar("SELECT ISNULL(MAX(CODPLANILLA),0) AS MAXIMO,ISNULL(MAX(CONVERT(VARCHAR(10),FECHAPLANILLA,103)),'') AS FECHA FROM PLANILLA " & vbCrLf & _
            " where CODPROVEEDOR=" & CInt(TextBox5.Tag) & " AND MONTH(FECHAPLANILLA)=MONTH('" & FechaTexto & "') AND YEAR(FECHAPLANILLA)=YEAR('" & FechaTexto & "')"))
            If Maximo = 0 Then
            Else
                ' Style 103 formats the existing planilla's date as dd/mm/yyyy for the warning
                ' message.
                Dim FechaPlanilla As String = Funcion.ExecuteScalar("SELECT ISNULL(MAX(CONVERT(VARCHAR(10),FECHAPLANILLA,103)),'') AS FECHA FROM PLANILLA " & vbCrLf & _
                                                    " where CODPLANILLA= " & Maximo & " ")
                men = "Ya se genero una planilla en este mes en fecha " & FechaPlanilla & " para este proveedor Favor Verifique...."
                MsgBox(men, MsgBoxStyle.Critical, "Planilla")
                TextBox5.Focus()
                Exit Sub
            End If
        End If
    End Sub


    Private Sub ImprimirPlanilla()


        Dim Funcion1 As New Funcion.Sistema
        Dim condicion, Path As String
        Dim Informes As New TalnoTec.Informes
        Dim objver As New VerInformes
        ' The report is filtered to the single planilla whose code is held in Textbox4.Tag.
        condicion = " P.CODPLANILLA = " & CInt(Textbox4.Tag) & ""
        Path = Funcion1.AppPath(False)
        Try
            ' When running from a bin folder, the four characters "\bin" are removed so the schema
            ' is found one level up. For example, "C:\App\bin" becomes "C:\App\DsBalance.xsd".
            If Path.Substring(Path.Length - 3, 3) = "bin" Then Path = Path.Substring(0, Path.Length - 4)
        Finally

        End Try


        Path = Path & "\DsBalance.xsd"
        Dim objver1 As VerInformes = New VerInformes
        Dim rpiePlanilla As Reportes.InfPlanilla = New Reportes.InfPlanilla
        objver1.MyCrystalReportViewer1.DisplayGroupTree = objver1.MyCrystalReportViewer1.DisplayGroupTree
        ' The data source combines company and branch data, the planilla date and number,
        ' Label13's text and the filter condition.
        rpiePlanilla.SetDataSource((Informes.Infplanilla2(Path, EmpCodigo, EmpDescripcion, SucCodigo, SucDescripcion, Fecha1.FechaCadena, Me.Textbox4.Text.Trim, Me.Label13.Text, condicion, "", "", 0)))
        objver1.MyCrystalReportViewer1.ReportSource = rpiePlanilla
        objver1.WindowState = FormWindowState.Maximized
        objver1.Show()




    End Sub
    Private Sub cmdimprimir_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdimprimir.Click

        ' Printing uses whatever planilla code Textbox4.Tag holds at click time.
        ImprimirPlanilla()

    End Sub

    Private Sub WinPopup1_Load(ByVal sender As System.Object, ByVal e As System.EventArgs)

    End Sub

End Class
End Namespace
