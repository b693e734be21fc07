' A Windows form for cash income entries that sets the decimal places of its amount boxes,
' switches among four detail panels and routes its toolbar buttons to record routines. Decimal
' places come from two sources: the company's principal-currency setting and the DECIMALES column
' of MONEDA for the currency stored in a text box's Tag. On load, two checkboxes pick the starting
' state: a new entry, the last record, or data verification. Nuevo and Modificar both refresh
' Fecha3 from the company's ULTIMOPAGO configuration and fall back to today when it is empty.
Namespace Prestamos
Partial Public Class Ingreso
    Inherits System.Windows.Forms.Form

#Region " Windows Form Designer generated code "

    Friend WithEvents CheckBox1 As vbWindowsUI.FlatCheckBox
    Friend WithEvents CheckBox2 As vbWindowsUI.FlatCheckBox
    Friend WithEvents cmdNuevo As System.Windows.Forms.Button
    Friend WithEvents cmdGrabar As System.Windows.Forms.Button
    Friend WithEvents TextBox1 As System.Windows.Forms.TextBox
    Friend WithEvents Fecha1 As Fecha.Fecha
    Friend WithEvents TxtMoneda1 As TxtMoneda.TxtMoneda
    Friend WithEvents TxtMoneda2 As TxtMoneda.TxtMoneda
    Friend WithEvents TxtMoneda3 As TxtMoneda.TxtMoneda
    Friend WithEvents TextBox3 As System.Windows.Forms.TextBox
    Friend WithEvents TxtMoneda4 As TxtMoneda.TxtMoneda
    Friend WithEvents cmdPrestamo As System.Windows.Forms.Button
    Friend WithEvents Panel0 As System.Windows.Forms.Panel
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents Panel2 As System.Windows.Forms.Panel
    Friend WithEvents TextBox4 As System.Windows.Forms.TextBox
    Friend WithEvents TxtMoneda5 As TxtMoneda.TxtMoneda
    Friend WithEvents TextBox6 As System.Windows.Forms.TextBox
    Friend WithEvents TextBox7 As System.Windows.Forms.TextBox
    Friend WithEvents TxtMoneda6 As TxtMoneda.TxtMoneda
    Friend WithEvents TxtMoneda7 As TxtMoneda.TxtMoneda
    Friend WithEvents TxtMoneda8 As TxtMoneda.TxtMoneda
    Friend WithEvents TxtMoneda9 As TxtMoneda.TxtMoneda

#End Region

    ''' <summary>
    ''' Helper used for every database lookup in this form (DecimalPrincipal, Descripcion_Tabla,
    ''' ExecuteScalar, Maximo, Validar_Tabla), so it has to be assigned before any of these routines
    ''' run.
    ''' </summary>
    Private funcion As Funcion.Funcion
    ''' <summary>
    ''' Decimal count that DecimalMoneda last chose for the currency in TextBox3.Tag. It is 0 when
    ''' that currency's DECIMALES reads "0", otherwise CANDECIMALESIMPORTE converted to Integer.
    ''' </summary>
    Private canDecimales As Integer

    ''' <summary>
    ''' Descripcion: Chequea la decimalizacion de la moneda
    ''' Fecha:       29/05/2007
    ''' </summary>
    Private Sub DecimalMoneda()
        '------------------------------------------------------
        '----                                              ----
        '---- Validar la Cantidad de decimales segun la ----
        '----      Moneda Seleccionada del Combo           ----
        '----                                              ----
        '------------------------------------------------------
        If funcion.DecimalPrincipal(EmpCodigo) = False Then
            ' When the company's principal currency has no decimals, boxes 1, 2 and 6 accept whole
            ' amounts only.
            Me.TxtMoneda1.TxtMonedaDecimales = 0
            Me.TxtMoneda2.TxtMonedaDecimales = 0
            Me.TxtMoneda6.TxtMonedaDecimales = 0

        Else
            Me.TxtMoneda1.TxtMonedaDecimales = CANDECIMALESIMPORTE
            Me.TxtMoneda2.TxtMonedaDecimales = CANDECIMALESIMPORTE
            Me.TxtMoneda6.TxtMonedaDecimales = CANDECIMALESIMPORTE
        End If


        ' The second check is per currency and independent of the first. Only the exact string "0"
        ' yields zero; any other returned value uses CANDECIMALESIMPORTE. For example, a currency
        ' whose DECIMALES is "0" gives boxes 3, 4, 5, 9 and 10 zero decimals, while boxes 1, 2 and
        ' 6 may still keep CANDECIMALESIMPORTE from the principal-currency rule.
        If funcion.Descripcion_Tabla("DECIMALES", "MONEDA", "CODMONEDA", Me.TextBox3.Tag, EmpCodigo) = "0" Then
            canDecimales = 0
        Else
            canDecimales = CInt(CANDECIMALESIMPORTE)
        End If
        Me.TxtMoneda3.TxtMonedaDecimales = canDecimales
        Me.TxtMoneda4.TxtMonedaDecimales = canDecimales
        Me.TxtMoneda5.TxtMonedaDecimales = canDecimales
        Me.TxtMoneda9.TxtMonedaDecimales = canDecimales
        Me.TxtMoneda10.TxtMonedaDecimales = canDecimales

    End Sub


    ''' <summary>
    ''' Descripcion: Chequea la decimalizacion de la moneda
    ''' Fecha:       05/06/2007
    ''' </summary>
    Private Sub DecimalMonedaFormaCobro()
        '------------------------------------------------------
        '----                                              ----
        '---- Validar la Cantidad de decimales segun la ----
        '----      Moneda Seleccionada del Combo           ----
        '----                                              ----
        '------------------------------------------------------
        If funcion.DecimalPrincipal(EmpCodigo) = False Then
            ' TxtMoneda6 is also set by DecimalMoneda with the same rule, so whichever of the two
            ' routines runs last decides its value.
            Me.TxtMoneda6.TxtMonedaDecimales = 0
            Me.TxtMoneda7.TxtMonedaDecimales = 0
        Else
            Me.TxtMoneda6.TxtMonedaDecimales = CANDECIMALESIMPORTE
            Me.TxtMoneda7.TxtMonedaDecimales = CANDECIMALESIMPORTE
        End If


        ' Here the currency comes from TextBox7.Tag and only TxtMoneda8 follows it. Unlike
        ' DecimalMoneda, this routine leaves canDecimales unchanged.
        If funcion.Descripcion_Tabla("DECIMALES", "MONEDA", "CODMONEDA", Me.TextBox7.Tag, EmpCodigo) = "0" Then
            Me.TxtMoneda8.TxtMonedaDecimales = 0
        Else
            Me.TxtMoneda8.TxtMonedaDecimales = CANDECIMALESIMPORTE
        End If

    End Sub

    ''' <summary>
    ''' Descripcion: Carga los datos iniciales en el formulario 
    ''' Fecha:       05/06/2007
    ''' </summary>
    Private Sub _Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Texto()
        ' Texto and the reset of nomImpresora run on every load, before the start mode is chosen.
        nomImpresora = ""

        ' CheckBox1 wins over CheckBox2: if both are checked, only Nuevo runs. If neither is
        ' checked, VerificarDatos runs instead.
        If Me.CheckBox1.Checked = True Then
            Call Nuevo()
        Else
            If Me.CheckBox2.Checked = True Then
                Call Ultimo()
            Else
                VerificarDatos()
            End If
        End If

    End Sub


    ''' <summary>
    ''' Each toolbar handler only delegates to the routine of the same name, so behavior changes
    ''' belong in those routines.
    ''' </summary>
    Private Sub cmdNuevo_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdNuevo.Click
        Call Nuevo()
    End Sub


    Private Sub cmdModificar_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdModificar.Click
        Call Modificar()
    End Sub


    Private Sub cmdGrabar_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdGrabar.Click
        Call Grabar()
    End Sub


    Private Sub cmdCancelar_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdCancelar.Click
        Call Cancelar()
    End Sub

    Private Sub cmdEliminar_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdEliminar.Click
        Call Eliminar()
    End Sub


    Private Sub cmdPrimero_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdPrimero.Click
        Call Primero()
    End Sub


    Private Sub cmdAnterior_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdAnterior.Click
        Call Anterior()
    End Sub


    Private Sub cmdSiguiente_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdSiguiente.Click
        Call Siguiente()
    End Sub


    Private Sub cmdUltimo_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdUltimo.Click
        Call Ultimo()
    End Sub

    Private Sub cmdBuscar_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdBuscar.Click
        Call Buscar()
    End Sub

    Private Sub cmdDetalle_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdDetalle.Click
        ' Exactly one of Panel0 to Panel3 is meant to be visible. Each panel handler shows its own
        ' panel, hides the other three, refreshes the grid and then moves the focus, so a new
        ' panel must be added to all four handlers.
        Panel0.Visible = True
        Panel1.Visible = False
        Panel2.Visible = False
        Panel3.Visible = False
        MostrarDataGrid()
        TextBox4.Focus()
    End Sub


    Private Sub cmdFormaCobro_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdFormaCobro.Click
        Panel1.Visible = True
        Panel0.Visible = False
        Panel2.Visible = False
        Panel3.Visible = False
        MostrarDataGrid()
        TextBox6.Focus()
    End Sub

    Private Sub cmdPrestamo_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdPrestamo.Click
        Panel2.Visible = True
        Panel0.Visible = False
        Panel1.Visible = False
        Panel3.Visible = False
        MostrarDataGrid()
        cmdPrestamo.Focus()
    End Sub


    Private Sub cmdCheque_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdCheque.Click
        Panel3.Visible = True
        Panel0.Visible = False
        Panel1.Visible = False
        Panel2.Visible = False
        MostrarDataGrid()
        cmdCheque.Focus()
    End Sub


    ''' <summary>
    ''' Descripcion:  Inicializa variables y estado del Formulario para un nuevo ingreso
    ''' Fecha:        05/06/2007
    ''' Modificado:   15-10-2010
    ''' </summary>
    Private Sub Nuevo()

        ' Buttons switch state and fields are cleared before the defaults below are filled in.
        DeshabilitarBotones()
        Limpiar()

        Me.Fecha1.Text = Now.ToShortDateString()
        Me.Fecha2.Text = Now.ToShortDateString()

        ' The query returns ULTIMOPAGO as dd/mm/yyyy text (style 103), or '' when it is NULL. In
        ' that case the next line puts today's date instead.
        Me.Fecha3.Text = funcion.ExecuteScalar(" SELECT " & vbCrLf & _
                                               " ISNULL(CONVERT(VARCHAR(10), ULTIMOPAGO, 103),'') AS ULTIMOPAGO " & vbCrLf & _
                                               " FROM PRESTAMOCONFIGURACION " & vbCrLf & _
                                               " WHERE CODEMPRESA = " & EmpCodigo & " ")
        If Me.Fecha3.Text = "" Then Me.Fecha3.Text = Now.ToShortDateString()

        ' The default currency is set after the dates, once the form has been cleared.
        MonedaPredeterminada()


        '---- POSICIONAR EL FOCO EN Nro. Recibo ----
        Dim Cod As Long = funcion.Maximo("CODINGRESO", "PRESTAMOCAJAINGRESOCAB WHERE " & _
                                     "ELIMINADO = 0 AND " & _
                                     "CODEMPRESA = " & EmpCodigo & "")

        ' Cod is the highest non-deleted CODINGRESO for the company. When one exists, the voucher
        ' type of that latest income is preselected: Tag holds CODCOMPROBANTE and Text holds its
        ' NUMTIPOCOMPRO. With no incomes, Maximo gives 0 here and TextBox8 is not set by this
        ' routine.
        If Cod > 0 Then
            Me.TextBox8.Tag = funcion.Maximo("CODCOMPROBANTE", "PRESTAMOCAJAINGRESOCAB " & _
                                                     "WHERE CODINGRESO = " & Cod & " AND " & _
                                                      "ELIMINADO = 0 AND " & _
                                                      "CODEMPRESA = " & EmpCodigo & "")
            ' Val turns the code stored in Tag back into a number for the lookup.
            Me.TextBox8.Text = funcion.Descripcion_Tabla("NUMTIPOCOMPRO", "TIPOCOMPROBANTE", "CODCOMPROBANTE", Val(Me.TextBox8.Tag), EmpCodigo)
        End If
        ' Focus goes to the voucher field whether or not a type was preselected.
        Me.TextBox8.Focus()

    End Sub


    ''' <summary>
    ''' Descripcion:  permite modificar los datos del registro actual en pantalla
    ''' Fecha:        05/06/2007
    ''' Modificado:   15-10-2010
    ''' </summary>
    Private Sub Modificar()
        Dim Cod As Long
        '---- VERIFICAR SI EL CODIGO ESTA USADO ----
        Cod = funcion.Validar_Tabla("CODINGRESO", "MOVIASIENTOMOVI", "CODINGRESO", Val(Me.TextBox1.Tag) & "' --", EmpCodigo)
        ' Any nonzero result means the income already appears in MOVIASIENTOMOVI, and editing
        ' stops here.
        If Cod <> 0 Then
            Mensaje("No se permite modificar el Ingreso porque ya fue Integrado en Contabilidad", WinPopup1)
            Exit Sub
        End If

        '---- VERIFICAR SI EL INGRESO ES DE UN CLIENTE ----
        '---- LOS INGRESOS DEL CREDITO NO SE PUEDE MODIFICAR ----

        Cod = funcion.Validar_Tabla("CODCLIENTE", "PRESTAMOCAJAINGRESOCAB", "CODINGRESo", Val(Me.TextBox1.Tag), EmpCodigo)
        ' A CODCLIENTE above zero marks a client-owned income, which cannot be edited. Otherwise
        ' the form enters edit mode, and the "&Grabar Mod." caption makes G the access key. This
        ' branch does not exit, so the Fecha3 refresh below runs both for allowed edits and for
        ' client refusals.
        If Cod > 0 Then
            Mensaje("No se permite modificar el Ingreso cuando pertenecen a un Cliente", WinPopup1)
            Me.cmdNuevo.Focus()
        Else
            '---- HABILITAR BOTONES ----
            DeshabilitarBotones()
            '---- CAMBIAR LOS TITULOS DE LOS BOTONES ----
            cmdGrabar.Text = "&Grabar Mod."
            '---- POSICIONAR FOCO EN EL PRIMER TEXTO ----
            Me.TextBox9.Focus()
        End If

        ' This uses the same ULTIMOPAGO lookup and today fallback as Nuevo, so Fecha3 shows the
        ' current configuration even for a record being edited.
        Me.Fecha3.Text = funcion.ExecuteScalar(" SELECT " & vbCrLf & _
                                               " ISNULL(CONVERT(VARCHAR(10), ULTIMOPAGO, 103),'') AS ULTIMOPAGO " & vbCrLf & _
                                               " FROM PRESTAMOCONFIGURACION " & vbCrLf & _
                                               " WHERE CODEMPRESA = " & EmpCodigo & " ")
        If Me.Fecha3.Text = "" Then Me.Fecha3.Text = Now.ToShortDateString()

    End Sub


End Class
End Namespace
