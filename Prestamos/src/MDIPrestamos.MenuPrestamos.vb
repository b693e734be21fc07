' Menu handlers on the main MDI form that open loan, payment, report and cash screens. Each
' handler stores a module name in the shared ModuloCodigo and asks sentFuncion.Entrar_OpciondeMenu
' whether the user may enter it. If so, the handler opens the form and passes its buttons to a
' permission routine. Cash screens first need the AccesoCajero dialog to return Tag = True, and
' they fill three header labels with branch, cash box and collector before the modal show.
' AbreMantenimiento and AbreConBoton apply the same check, open and grant sequence for the later
' loan items, so ModuloCodigo is always set before either permission call reads it.
Imports System.Data.SqlClient
Namespace Prestamos
Partial Public Class MDIPrestamos
    Inherits System.Windows.Forms.Form
    ''' <summary>
    ''' Opens the cash-out screen only after the cashier dialog succeeds. The screen's header labels
    ''' carry codes in Tag and readable text in Text, both taken from the session's branch, cash box
    ''' and collector values.
    ''' </summary>
    Private Sub MenuItem161_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItem161.Click
        Dim Frm As New AccesoCajero
        Frm.ShowDialog()
        ' Tag is compared late-bound with True. Any value that is not True, including a dialog
        ' closed without setting it, takes the Else branch, which only disposes the dialog.
        If Frm.Tag = True Then
            Dim Frm1 As New CajaEgreso
            Frm1.Label18.Tag = SucCodigo
            ' Text is built as branch description, company description, then a trailing separator.
            ' For example, branch "Centro" and company "Norte" give "Centro - Norte - ", with the
            ' branch looked up by SucCodigo within EmpCodigo.
            Frm1.Label18.Text = funcion.Descripcion_Tabla("DESSUCURSAL", "SUCURSAL", "CODSUCURSAL", SucCodigo, EmpCodigo) + " - " + EmpDescripcion + " - "
            Frm1.Label19.Tag = NumCaja
            ' The Tag holds the cash box code NumCaja, while the text shows NumeroCaja followed by
            ' the PRESTAMOCAJA description of that same code.
            Frm1.Label19.Text = NumeroCaja + " - " + funcion.Descripcion_Tabla("DESCAJA", "PRESTAMOCAJA", "CODCAJA", NumCaja, EmpCodigo)
            Frm1.Label20.Tag = CodCobrador
            Frm1.Label20.Text = DesCobrador
            ' The cashier dialog is disposed as soon as its Tag has been read, so the
            ' denied-access exit below has nothing left to dispose but Frm1.
            Frm.Dispose()
            ' Set before the access check because both sentFuncion calls below read this same
            ' shared module name.
            ModuloCodigo = "Egreso"
            If sentFuncion.Entrar_OpciondeMenu(UsuCodigo, ModuloCodigo, EmpCodigo, NumSistemas) = False Then
                MsgBox("Acceso Denegado", MsgBoxStyle.Critical, "Control de Acceso")
                ' Frm1 was already built and its labels filled, so it is disposed here; otherwise
                ' the denied path would leave it undisposed.
                Frm1.Dispose()
                Exit Sub
            End If
            ' Permissions are granted before ShowDialog because ShowDialog blocks until the form
            ' closes, so changing the buttons afterwards would have no visible effect. This call
            ' receives the eight navigation and edit buttons.
            If Not sentFuncion.Otorgarpermisos_sin_reporte(ModuloCodigo, NumSistemas, UsuCodigo, "MODULOS", "USUARIO", "SISTEMAS", "MODULOUSUARIO", Frm1.cmdAnterior, Frm1.cmdPrimero, Frm1.cmdSiguiente, Frm1.cmdUltimo, Frm1.cmdEliminar, Frm1.cmdBuscar, Frm1.cmdNuevo, Frm1.cmdModificar, EmpCodigo) Then
                ' The failure is only reported; the form is still shown with whatever button state
                ' the permission routine left.
                MsgBox("Usuario no tiene Permiso", MsgBoxStyle.Information, "Error")
            End If
            ' Modal show; Dispose runs only after the user closes the screen.
            Frm1.ShowDialog()
            Frm1.Dispose()
        Else
            Frm.Dispose()
        End If

    End Sub

    ''' <summary>
    ''' Report launcher. It checks access, opens the form through AbreForm, then grants the single
    ''' cmdMostrar button through the report-permission routine. The handlers below repeat this
    ''' pattern with different forms and module names.
    ''' </summary>
    Private Sub MenuItem131_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItem131.Click
        Dim frm As New RangoPagosPorClienteASO
        ModuloCodigo = "Pagos Por Cliente ASO"
        If sentFuncion.Entrar_OpciondeMenu(UsuCodigo, ModuloCodigo, EmpCodigo, NumSistemas) = False Then
            MsgBox("Acceso Denegado", MsgBoxStyle.Critical, "Control de Acceso")
            Exit Sub
        End If
        ' The form is opened before its button is passed to the permission routine, so the grant
        ' acts on the instance already handed to AbreForm.
        AbreForm(frm)
        If Not sentFuncion.Otorgarpermisos_reportes(ModuloCodigo, NumSistemas, UsuCodigo, "MODULOS", "USUARIO", "SISTEMAS", "MODULOUSUARIO", frm.cmdMostrar, EmpCodigo) Then
            MsgBox("Usuario no tiene Permiso", MsgBoxStyle.Information, "Error")
        End If
    End Sub

    Private Sub MenuItem159_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItem159.Click

    End Sub

    ''' <summary>
    ''' Its Handles clause attaches this method to MenuItem3.Click, whatever the method name says.
    ''' </summary>
    Private Sub MenuItem133_Click_1(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItem3.Click
        Dim frm As New RangoPagosPorCliente
        ModuloCodigo = "Registro de Cobros por Cliente"
        If sentFuncion.Entrar_OpciondeMenu(UsuCodigo, ModuloCodigo, EmpCodigo, NumSistemas) = False Then
            MsgBox("Acceso Denegado", MsgBoxStyle.Critical, "Control de Acceso")
            Exit Sub
        End If
        AbreForm(frm)
        If Not sentFuncion.Otorgarpermisos_reportes(ModuloCodigo, NumSistemas, UsuCodigo, "MODULOS", "USUARIO", "SISTEMAS", "MODULOUSUARIO", frm.cmdMostrar, EmpCodigo) Then
            MsgBox("Usuario no tiene Permiso", MsgBoxStyle.Information, "Error")
        End If
    End Sub

    ''' <summary>
    ''' Its Handles clause attaches this method to MenuItem4.Click.
    ''' </summary>
    Private Sub MenuItem139_Click_1(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItem4.Click
        Dim frm As New Rangodeprestamo
        ModuloCodigo = "Prestamos Entregados"
        If sentFuncion.Entrar_OpciondeMenu(UsuCodigo, ModuloCodigo, EmpCodigo, NumSistemas) = False Then
            MsgBox("Acceso Denegado", MsgBoxStyle.Critical, "Control de Acceso")
            Exit Sub
        End If
        AbreForm(frm)
        If Not sentFuncion.Otorgarpermisos_reportes(ModuloCodigo, NumSistemas, UsuCodigo, "MODULOS", "USUARIO", "SISTEMAS", "MODULOUSUARIO", frm.cmdMostrar, EmpCodigo) Then
            MsgBox("Usuario no tiene Permiso", MsgBoxStyle.Information, "Error")
        End If
    End Sub


    ''' <summary>
    ''' Same report pattern; the module name selects which rights the two sentFuncion calls receive.
    ''' </summary>
    Private Sub MenuItem162_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItem162.Click
        Dim frm As New RangoPagosPorFecha
        ModuloCodigo = "Registro de Cobros por Fecha"
        If sentFuncion.Entrar_OpciondeMenu(UsuCodigo, ModuloCodigo, EmpCodigo, NumSistemas) = False Then
            MsgBox("Acceso Denegado", MsgBoxStyle.Critical, "Control de Acceso")
            Exit Sub
        End If
        AbreForm(frm)
        If Not sentFuncion.Otorgarpermisos_reportes(ModuloCodigo, NumSistemas, UsuCodigo, "MODULOS", "USUARIO", "SISTEMAS", "MODULOUSUARIO", frm.cmdMostrar, EmpCodigo) Then
            MsgBox("Usuario no tiene Permiso", MsgBoxStyle.Information, "Error")
        End If
    End Sub


    ''' <summary>
    ''' Account statement screen; uses the same check, open and grant sequence with its cmdMostrar
    ''' button.
    ''' </summary>
    Private Sub MenuItem163_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItem163.Click
        Dim frm As New ExtractodeCuentaAso
        ModuloCodigo = "Extracto de Cuenta"
        If sentFuncion.Entrar_OpciondeMenu(UsuCodigo, ModuloCodigo, EmpCodigo, NumSistemas) = False Then
            MsgBox("Acceso Denegado", MsgBoxStyle.Critical, "Control de Acceso")
            Exit Sub
        End If
        AbreForm(frm)
        If Not sentFuncion.Otorgarpermisos_reportes(ModuloCodigo, NumSistemas, UsuCodigo, "MODULOS", "USUARIO", "SISTEMAS", "MODULOUSUARIO", frm.cmdMostrar, EmpCodigo) Then
            MsgBox("Usuario no tiene Permiso", MsgBoxStyle.Information, "Error")
        End If
    End Sub

    ''' <summary>
    ''' Instalment events report; same report pattern.
    ''' </summary>
    Private Sub MenuItem165_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItem165.Click
        Dim frm As New Evento_Cuotas
        ModuloCodigo = "Evento Cuotas"
        If sentFuncion.Entrar_OpciondeMenu(UsuCodigo, ModuloCodigo, EmpCodigo, NumSistemas) = False Then
            MsgBox("Acceso Denegado", MsgBoxStyle.Critical, "Control de Acceso")
            Exit Sub
        End If
        AbreForm(frm)
        If Not sentFuncion.Otorgarpermisos_reportes(ModuloCodigo, NumSistemas, UsuCodigo, "MODULOS", "USUARIO", "SISTEMAS", "MODULOUSUARIO", frm.cmdMostrar, EmpCodigo) Then
            MsgBox("Usuario no tiene Permiso", MsgBoxStyle.Information, "Error")
        End If
    End Sub

    ''' <summary>
    ''' Payment events report; same report pattern.
    ''' </summary>
    Private Sub MenuItem166_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItem166.Click
        Dim frm As New Evento_Pagos
        ModuloCodigo = "Evento Pagos"
        If sentFuncion.Entrar_OpciondeMenu(UsuCodigo, ModuloCodigo, EmpCodigo, NumSistemas) = False Then
            MsgBox("Acceso Denegado", MsgBoxStyle.Critical, "Control de Acceso")
            Exit Sub
        End If
        AbreForm(frm)
        If Not sentFuncion.Otorgarpermisos_reportes(ModuloCodigo, NumSistemas, UsuCodigo, "MODULOS", "USUARIO", "SISTEMAS", "MODULOUSUARIO", frm.cmdMostrar, EmpCodigo) Then
            MsgBox("Usuario no tiene Permiso", MsgBoxStyle.Information, "Error")
        End If
    End Sub

    
    Private Sub MenuItem164_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItem164.Click
        
    End Sub

    Private Sub MenuSueldos_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuSueldos.Click

    End Sub

    ''' <summary>
    ''' Commercial-house settlement reports. This handler and the next four differ only in form type
    ''' and module name.
    ''' </summary>
    Private Sub MenuItem168_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItem168.Click
        Dim frm As New LiquidacionDeCasaComercial
        ModuloCodigo = "Liquidacion de Casa Comercial"
        If sentFuncion.Entrar_OpciondeMenu(UsuCodigo, ModuloCodigo, EmpCodigo, NumSistemas) = False Then
            MsgBox("Acceso Denegado", MsgBoxStyle.Critical, "Control de Acceso")
            Exit Sub
        End If
        AbreForm(frm)
        If Not sentFuncion.Otorgarpermisos_reportes(ModuloCodigo, NumSistemas, UsuCodigo, "MODULOS", "USUARIO", "SISTEMAS", "MODULOUSUARIO", frm.cmdMostrar, EmpCodigo) Then
            MsgBox("Usuario no tiene Permiso", MsgBoxStyle.Information, "Error")
        End If
    End Sub

    Private Sub MenuItem169_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItem169.Click
        Dim frm As New LiquidacionPORCasaComercial
        ModuloCodigo = "Liquidacion Por Casa Comercial"
        If sentFuncion.Entrar_OpciondeMenu(UsuCodigo, ModuloCodigo, EmpCodigo, NumSistemas) = False Then
            MsgBox("Acceso Denegado", MsgBoxStyle.Critical, "Control de Acceso")
            Exit Sub
        End If
        AbreForm(frm)
        If Not sentFuncion.Otorgarpermisos_reportes(ModuloCodigo, NumSistemas, UsuCodigo, "MODULOS", "USUARIO", "SISTEMAS", "MODULOUSUARIO", frm.cmdMostrar, EmpCodigo) Then
            MsgBox("Usuario no tiene Permiso", MsgBoxStyle.Information, "Error")
        End If

    End Sub

    Private Sub MenuItem170_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItem170.Click
        Dim frm As New LiquidaciondeCasaCom_porSocio
        ModuloCodigo = "Liquidacion de Casa Comercial por Socio"
        If sentFuncion.Entrar_OpciondeMenu(UsuCodigo, ModuloCodigo, EmpCodigo, NumSistemas) = False Then
            MsgBox("Acceso Denegado", MsgBoxStyle.Critical, "Control de Acceso")
            Exit Sub
        End If
        AbreForm(frm)
        If Not sentFuncion.Otorgarpermisos_reportes(ModuloCodigo, NumSistemas, UsuCodigo, "MODULOS", "USUARIO", "SISTEMAS", "MODULOUSUARIO", frm.cmdMostrar, EmpCodigo) Then
            MsgBox("Usuario no tiene Permiso", MsgBoxStyle.Information, "Error")
        End If
    End Sub

    Private Sub MenuItem171_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItem171.Click
        Dim frm As New LiquidacionResumendeSaldo
        ' This passes the same module name as MenuItem170_Click, so both menu items send identical
        ' arguments to the access and permission calls.
        ModuloCodigo = "Liquidacion de Casa Comercial por Socio"
        If sentFuncion.Entrar_OpciondeMenu(UsuCodigo, ModuloCodigo, EmpCodigo, NumSistemas) = False Then
            MsgBox("Acceso Denegado", MsgBoxStyle.Critical, "Control de Acceso")
            Exit Sub
        End If
        AbreForm(frm)
        If Not sentFuncion.Otorgarpermisos_reportes(ModuloCodigo, NumSistemas, UsuCodigo, "MODULOS", "USUARIO", "SISTEMAS", "MODULOUSUARIO", frm.cmdMostrar, EmpCodigo) Then
            MsgBox("Usuario no tiene Permiso", MsgBoxStyle.Information, "Error")
        End If
    End Sub

    Private Sub MenuItem172_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItem172.Click
        Dim frm As New LiquidacionporfechaUtilizacion
        ModuloCodigo = "Liquidacion por fecha de utilizacion"
        If sentFuncion.Entrar_OpciondeMenu(UsuCodigo, ModuloCodigo, EmpCodigo, NumSistemas) = False Then
            MsgBox("Acceso Denegado", MsgBoxStyle.Critical, "Control de Acceso")
            Exit Sub
        End If
        AbreForm(frm)
        If Not sentFuncion.Otorgarpermisos_reportes(ModuloCodigo, NumSistemas, UsuCodigo, "MODULOS", "USUARIO", "SISTEMAS", "MODULOUSUARIO", frm.cmdMostrar, EmpCodigo) Then
            MsgBox("Usuario no tiene Permiso", MsgBoxStyle.Information, "Error")
        End If
    End Sub

    ''' <summary>
    ''' Automatic payment screen behind the cashier dialog. It uses the same header setup as the
    ''' cash-out handler, but only btnGrabarImprimir goes to the report-permission routine.
    ''' </summary>
    Private Sub MenuItem173_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItem173.Click

        Dim Frm As New AccesoCajero
        Frm.ShowDialog()

        If Frm.Tag = True Then

            Dim Frm1 As New frmPagoAutomatico
            Frm1.Label18.Tag = SucCodigo
            Frm1.Label18.Text = funcion.Descripcion_Tabla("DESSUCURSAL", "SUCURSAL", "CODSUCURSAL", SucCodigo, EmpCodigo) + " - " + EmpDescripcion + " - "
            Frm1.Label19.Tag = NumCaja
            Frm1.Label19.Text = NumeroCaja + " - " + funcion.Descripcion_Tabla("DESCAJA", "PRESTAMOCAJA", "CODCAJA", NumCaja, EmpCodigo)
            Frm1.Label20.Tag = CodCobrador
            Frm1.Label20.Text = DesCobrador
            Frm.Dispose()

            ModuloCodigo = "Pago Automatico"
            If sentFuncion.Entrar_OpciondeMenu(UsuCodigo, ModuloCodigo, EmpCodigo, NumSistemas) = False Then
                MsgBox("Acceso Denegado", MsgBoxStyle.Critical, "Control de Acceso")
                Frm1.Dispose()
                Exit Sub
            End If
            ' Granted before the modal show, for the same reason as in the cash-out handler:
            ' ShowDialog does not return until the form closes.
            If Not sentFuncion.Otorgarpermisos_reportes(ModuloCodigo, NumSistemas, UsuCodigo, "MODULOS", "USUARIO", "SISTEMAS", "MODULOUSUARIO", Frm1.btnGrabarImprimir, EmpCodigo) Then
                MsgBox("Usuario no tiene Permiso", MsgBoxStyle.Information, "Error")
            End If

            Frm1.ShowDialog()
            Frm1.Dispose()
        Else
            Frm.Dispose()
        End If

    End Sub

    ''' <summary>
    ''' Cash variant of automatic payment. It sends the module name "Pago Automatico" like
    ''' MenuItem173_Click, so both items get the same access and permission arguments.
    ''' </summary>
    Private Sub MenuItem174_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItem174.Click

        Dim Frm As New AccesoCajero
        Frm.ShowDialog()

        If Frm.Tag = True Then

            Dim Frm1 As New frmPagoAutomaticoCaja
            Frm1.Label18.Tag = SucCodigo
            Frm1.Label18.Text = funcion.Descripcion_Tabla("DESSUCURSAL", "SUCURSAL", "CODSUCURSAL", SucCodigo, EmpCodigo) + " - " + EmpDescripcion + " - "
            Frm1.Label19.Tag = NumCaja
            Frm1.Label19.Text = NumeroCaja + " - " + funcion.Descripcion_Tabla("DESCAJA", "PRESTAMOCAJA", "CODCAJA", NumCaja, EmpCodigo)
            Frm1.Label20.Tag = CodCobrador
            Frm1.Label20.Text = DesCobrador
            Frm.Dispose()

            ModuloCodigo = "Pago Automatico"
            If sentFuncion.Entrar_OpciondeMenu(UsuCodigo, ModuloCodigo, EmpCodigo, NumSistemas) = False Then
                MsgBox("Acceso Denegado", MsgBoxStyle.Critical, "Control de Acceso")
                Frm1.Dispose()
                Exit Sub
            End If
            If Not sentFuncion.Otorgarpermisos_reportes(ModuloCodigo, NumSistemas, UsuCodigo, "MODULOS", "USUARIO", "SISTEMAS", "MODULOUSUARIO", Frm1.btnGrabarImprimir, EmpCodigo) Then
                MsgBox("Usuario no tiene Permiso", MsgBoxStyle.Information, "Error")
            End If

            ' Shown modally with the header labels already filled; Frm1 is disposed after the user
            ' closes it.
            Frm1.ShowDialog()
            Frm1.Dispose()
        Else
            Frm.Dispose()
        End If

    End Sub

    ''' <summary>
    ''' Payment printing report; same report pattern with cmdMostrar.
    ''' </summary>
    Private Sub MenuItem175_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItem175.Click
        Dim frm As New ImpresionPagos
        ModuloCodigo = "Impresion de Pagos"
        If sentFuncion.Entrar_OpciondeMenu(UsuCodigo, ModuloCodigo, EmpCodigo, NumSistemas) = False Then
            MsgBox("Acceso Denegado", MsgBoxStyle.Critical, "Control de Acceso")
            Exit Sub
        End If
        AbreForm(frm)
        If Not sentFuncion.Otorgarpermisos_reportes(ModuloCodigo, NumSistemas, UsuCodigo, "MODULOS", "USUARIO", "SISTEMAS", "MODULOUSUARIO", frm.cmdMostrar, EmpCodigo) Then
            MsgBox("Usuario no tiene Permiso", MsgBoxStyle.Information, "Error")
        End If
    End Sub

    ''' <summary>
    ''' Personal-loan authorisation screen. The button passed to the report-permission routine is
    ''' cmdGrabar, not a show button.
    ''' </summary>
    Private Sub MenuItem177_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItem177.Click
        Dim frm As New Planilla
        ModuloCodigo = "Autorización de Préstamos Personales"
        If sentFuncion.Entrar_OpciondeMenu(UsuCodigo, ModuloCodigo, EmpCodigo, NumSistemas) = False Then
            MsgBox("Acceso Denegado", MsgBoxStyle.Critical, "Control de Acceso")
            Exit Sub
        End If
        AbreForm(frm)
        If Not sentFuncion.Otorgarpermisos_reportes(ModuloCodigo, NumSistemas, UsuCodigo, "MODULOS", "USUARIO", "SISTEMAS", "MODULOUSUARIO", frm.cmdGrabar, EmpCodigo) Then
            MsgBox("Usuario no tiene Permiso", MsgBoxStyle.Information, "Error")
        End If
    End Sub

    ' Loan screens: association and client loans, cancellations, promissory notes and loan queries.
    Private Sub MenuItem90_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItem90.Click
        ' Each maintenance screen is created inline and passed with its module name;
        ' AbreMantenimiento finds the buttons by name on the form.
        AbreMantenimiento(New Prestamo, "Préstamo")
    End Sub

    Private Sub MenuItem91_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItem91.Click
        AbreMantenimiento(New PrestamoCliente, "Préstamo - Socio")
    End Sub

    Private Sub MenuItem92_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItem92.Click
        AbreMantenimiento(New PrestamoCliente_ALLAVEX, "Préstamo - Cliente")
    End Sub

    Private Sub MenuItem93_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItem93.Click
        AbreMantenimiento(New PrestamoCancelacion, "Cancelación de Préstamos Personales")
    End Sub

    Private Sub MenuItem94_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItem94.Click
        AbreMantenimiento(New CancelacionporCuota, "Cancelacion por Cuota")
    End Sub

    ''' <summary>
    ''' The variable has the concrete form type so that cmdMostrar can be passed; AbreConBoton
    ''' itself only sees a Form.
    ''' </summary>
    Private Sub MenuItem95_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItem95.Click
        Dim frm As New EliminarCancelacionAnticipada
        AbreConBoton(frm, "Eliminar Cancelación Anticipada", frm.cmdMostrar)
    End Sub

    Private Sub MenuItem96_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItem96.Click
        ' The discount is authorised by the signed-in user, whose rights the menu checks.
        Dim frm As New DescuentoInteres With {.CodUsuarioAuto = UsuCodigo, _
            .DesUsuarioAuto = funcion.Descripcion_Tabla("DESUSUARIO", "USUARIO", "CODUSUARIO", UsuCodigo, EmpCodigo)}
        ' cmdGrabar is the button whose enabled state the print right controls on this screen.
        AbreConBoton(frm, "Descuento de Intereses", frm.cmdGrabar)
    End Sub

    Private Sub MenuItem97_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItem97.Click
        AbreMantenimiento(New Pagares, "Mantenimiento de Pagarés")
    End Sub

    Private Sub MenuItem98_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItem98.Click
        Dim frm As New frmConsultarPagare
        AbreConBoton(frm, "Consultar Pagaré", frm.cmdMostrar)
    End Sub

    Private Sub MenuItem99_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItem99.Click
        Dim frm As New ConsultaPrestamoAso
        ' The button governed here is cmdCuotas, so this screen's instalment view depends on the
        ' user's print right.
        AbreConBoton(frm, "Consulta de Préstamos - Asociación", frm.cmdCuotas)
    End Sub

    Private Sub MenuItem100_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItem100.Click
        Dim frm As New ConsultaPrestamosPersonales
        AbreConBoton(frm, "Consulta de Préstamos Personales", frm.cmdCuotas)
    End Sub

    ''' <summary>The access check, then the form, then its standard buttons by the user's rights (modify falls back to new where the screen has none).</summary>
    Private Sub AbreMantenimiento(ByVal frm As Form, ByVal modulo As String)
        ' Stored in the shared field because the Otorgarpermisos call below and other code read
        ' ModuloCodigo rather than the parameter.
        ModuloCodigo = modulo
        ' Compared with 0 rather than False; both branches stop here when the access call reports
        ' no entry.
        If sentFuncion.Entrar_OpciondeMenu(UsuCodigo, ModuloCodigo, EmpCodigo, NumSistemas) = 0 Then
            MsgBox("Acceso Denegado", MsgBoxStyle.Critical, "Control de Acceso")
            Exit Sub
        End If
        AbreForm(frm)
        ' Controls.Find searches nested containers too, so buttons inside panels or tabs are
        ' found. A missing name falls back to cmdNuevo: on a screen with no cmdModificar,
        ' b("cmdModificar") returns the cmdNuevo control, so one button fills two slots. If
        ' cmdNuevo is also absent, Nothing is passed.
        Dim b As Func(Of String, Control) = Function(nombre As String) If(frm.Controls.Find(nombre, True).FirstOrDefault(), frm.Controls.Find("cmdNuevo", True).FirstOrDefault())
        ' All eight button slots are resolved through b, so screens without the full navigation
        ' set can still share this helper.
        If sentFuncion.Otorgarpermisos_sin_reporte(ModuloCodigo, NumSistemas, UsuCodigo, "MODULOS", "USUARIO", "SISTEMAS", "MODULOUSUARIO", b("cmdAnterior"), b("cmdPrimero"), _
                b("cmdSiguiente"), b("cmdUltimo"), b("cmdEliminar"), b("cmdBuscar"), b("cmdNuevo"), b("cmdModificar"), EmpCodigo) = False Then
            MsgBox("Usuario no tiene Permiso", MsgBoxStyle.Information, "Error")
        End If
    End Sub

    ''' <summary>The access check, then the form, then its one action button by the user's print right.</summary>
    Private Sub AbreConBoton(ByVal frm As Form, ByVal modulo As String, ByVal boton As Control)
        ' Set before the access check so that both sentFuncion calls and any later reader of
        ' ModuloCodigo see this screen's module name.
        ModuloCodigo = modulo
        If sentFuncion.Entrar_OpciondeMenu(UsuCodigo, ModuloCodigo, EmpCodigo, NumSistemas) = 0 Then
            MsgBox("Acceso Denegado", MsgBoxStyle.Critical, "Control de Acceso")
            Exit Sub
        End If
        AbreForm(frm)
        ' Only the one button given by the caller is passed, so the caller decides which action
        ' the print right controls.
        If sentFuncion.Otorgarpermisos_reportes(ModuloCodigo, NumSistemas, UsuCodigo, "MODULOS", "USUARIO", "SISTEMAS", "MODULOUSUARIO", boton, EmpCodigo) = False Then
            MsgBox("Usuario no tiene Permiso", MsgBoxStyle.Information, "Error")
        End If
    End Sub

 End Class
End Namespace
