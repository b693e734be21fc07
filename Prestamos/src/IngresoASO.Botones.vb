' Handles the loan cash-income form's load, its action, navigation and panel buttons, mostly by
' handing off to routines such as Nuevo, Grabar and Primero. DecimalMoneda and
' DecimalMonedaFormaCobro set the decimal places of the amount boxes. Some boxes follow the
' company-wide DecimalPrincipal setting, and others follow the DECIMALES column of the currency
' whose code sits in a text box Tag. On load, CheckBox1 and CheckBox2 choose between starting a
' new entry, showing the last record or calling VerificarDatos.
Imports Funcion
Namespace Prestamos
Partial Public Class IngresoASO
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Boxes 1, 2, 6 and 7 use 0 decimals when DecimalPrincipal returns False and
    ''' CANDECIMALESIMPORTE otherwise; boxes 3, 4, 5, 9 and 10 follow the currency coded in
    ''' TextBox3.Tag.
    ''' </summary>
    Private Sub DecimalMoneda()
        If funcion.DecimalPrincipal(EmpCodigo) = False Then
            TxtMoneda1.TxtMonedaDecimales = 0
            TxtMoneda2.TxtMonedaDecimales = 0
            TxtMoneda6.TxtMonedaDecimales = 0
            TxtMoneda7.TxtMonedaDecimales = 0
        Else
            TxtMoneda1.TxtMonedaDecimales = CANDECIMALESIMPORTE
            TxtMoneda2.TxtMonedaDecimales = CANDECIMALESIMPORTE
            TxtMoneda6.TxtMonedaDecimales = CANDECIMALESIMPORTE
            TxtMoneda7.TxtMonedaDecimales = CANDECIMALESIMPORTE
        End If

        ' The lookup result is compared with the text "0", so any other returned value gives
        ' CANDECIMALESIMPORTE rather than the table's own number; a currency with DECIMALES "2"
        ' therefore still gets CANDECIMALESIMPORTE.
        If funcion.Descripcion_Tabla("DECIMALES", "MONEDA", "CODMONEDA", TextBox3.Tag, EmpCodigo) = "0" Then
            ' canDecimales is a field, so the value chosen here stays available to other code in
            ' the class after this routine ends.
            canDecimales = 0
        Else
            canDecimales = CANDECIMALESIMPORTE
        End If

        TxtMoneda3.TxtMonedaDecimales = canDecimales
        TxtMoneda4.TxtMonedaDecimales = canDecimales
        TxtMoneda5.TxtMonedaDecimales = canDecimales

        TxtMoneda9.TxtMonedaDecimales = canDecimales
        TxtMoneda10.TxtMonedaDecimales = canDecimales
    End Sub
    ''' <summary>
    ''' Narrower variant for the payment-form panel: it sets only boxes 6 and 7 from the company
    ''' setting and box 8 from the currency coded in TextBox7.Tag, and it leaves canDecimales
    ''' untouched.
    ''' </summary>
    Private Sub DecimalMonedaFormaCobro()
        If funcion.DecimalPrincipal(EmpCodigo) = False Then
            TxtMoneda6.TxtMonedaDecimales = 0
            TxtMoneda7.TxtMonedaDecimales = 0
        Else
            TxtMoneda6.TxtMonedaDecimales = CANDECIMALESIMPORTE
            TxtMoneda7.TxtMonedaDecimales = CANDECIMALESIMPORTE
        End If
        If funcion.Descripcion_Tabla("DECIMALES", "MONEDA", "CODMONEDA", TextBox7.Tag, EmpCodigo) = "0" Then
            TxtMoneda8.TxtMonedaDecimales = 0
        Else
            TxtMoneda8.TxtMonedaDecimales = CANDECIMALESIMPORTE
        End If
    End Sub
    'cargar los textos del formulario según el idioma
    Private Sub _Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Texto()
        nomImpresora = ""
        ' CheckBox1 wins if both are checked; with neither checked the form falls back to
        ' VerificarDatos.
        If CheckBox1.Checked = True Then
            Nuevo()
        Else
            If CheckBox2.Checked = True Then
                Ultimo()
            Else
                VerificarDatos()
            End If
        End If
    End Sub

    '-------------------------------- Botones de Acciones ---------------------------
    Private Sub cmdNuevo_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdNuevo.Click
        Nuevo()
    End Sub
    Private Sub cmdModificar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdModificar.Click
        Modificar()
    End Sub
    Private Sub cmdGrabar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdGrabar.Click
        Grabar()
    End Sub
    Private Sub cmdCancelar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdCancelar.Click
        Cancelar()
    End Sub
    Private Sub cmdEliminar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdEliminar.Click
        Eliminar()
    End Sub
    '-------------------------------- Botones de Navegacion ---------------------------
    Private Sub cmdPrimero_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdPrimero.Click
        Primero()
    End Sub
    Private Sub cmdAnterior_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdAnterior.Click
        Anterior()
    End Sub
    Private Sub cmdSiguiente_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdSiguiente.Click
        Siguiente()
    End Sub
    Private Sub cmdUltimo_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdUltimo.Click
        Ultimo()
    End Sub
    Private Sub cmdBuscar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdBuscar.Click
        Buscar()
    End Sub
    '--------------------------- Botones de Paneles -------------------------------
    Private Sub cmdDetalle_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdDetalle.Click
        ' Each panel button shows one of Panel0 to Panel6 and hides the other six, so the panels
        ' act as exclusive pages, then refreshes the grid before moving focus.
        Panel0.Visible = True
        Panel1.Visible = False
        Panel2.Visible = False
        Panel3.Visible = False
        Panel4.Visible = False
        Panel5.Visible = False
        Panel6.Visible = False
        MostrarDataGrid()
        TextBox4.Focus()
    End Sub
    Private Sub cmdFormaCobro_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdFormaCobro.Click
        Panel1.Visible = True
        Panel0.Visible = False
        Panel2.Visible = False
        Panel3.Visible = False
        Panel4.Visible = False
        Panel5.Visible = False
        Panel6.Visible = False
        MostrarDataGrid()
        TextBox6.Focus()
    End Sub
    Private Sub Nuevo()
        Dim max As Long
        DeshabilitarBotones()
        Limpiar()
        ' The collection date defaults to today in the short date format of the current culture.
        Fecha1.Text = Now.ToShortDateString() 'fecha de cobro
        MonedaPredeterminada()
        'Obtiene el maximo codigo de ingreso
        max = funcion.Maximo("CODINGRESO", "PRESTAMOCAJAINGRESOCAB WHERE ELIMINADO = 0 AND CODEMPRESA = " & EmpCodigo & "")
        If max > 0 Then
            'Obtiene el codigo del comprobante y el numero del tipo de comprobante
            TextBox8.Tag = funcion.Maximo("CODCOMPROBANTE", "PRESTAMOCAJAINGRESOCAB WHERE CODINGRESO = " & max & " AND ELIMINADO = 0 AND CODEMPRESA = " & EmpCodigo & "")
            TextBox8.Text = funcion.Descripcion_Tabla("NUMTIPOCOMPRO", "TIPOCOMPROBANTE", "CODCOMPROBANTE", Val(TextBox8.Tag), EmpCodigo)
        End If
        TextBox8.Focus()
    End Sub
    Private Sub Modificar()
        ' Two guards run in order: an income already found in MOVIASIENTOMOVI is blocked first,
        ' and only then is a client-linked income checked.
        If funcion.Validar_Tabla("CODINGRESO", "MOVIASIENTOMOVI", "CODINGRESO", Val(TextBox1.Tag) & "' --", EmpCodigo) <> 0 Then
            Mensaje("No se permite modificar el Ingreso porque ya fue Integrado en Contabilidad", WinPopup1)
        Else
            If funcion.Validar_Tabla("CODCLIENTE", "PRESTAMOCAJAINGRESOCAB", "CODINGRESO", Val(TextBox1.Tag), EmpCodigo) > 0 Then
                Mensaje("No se permite modificar el Ingreso cuando pertenecen a un Cliente", WinPopup1)
                Me.cmdNuevo.Focus()
            Else
                DeshabilitarBotones()
                ' The caption change marks edit mode on the save button, and the ampersand keeps G
                ' as its access key.
                cmdGrabar.Text = "&Grabar Mod."
                TextBox9.Focus()
            End If
        End If
    End Sub
End Class
End Namespace
