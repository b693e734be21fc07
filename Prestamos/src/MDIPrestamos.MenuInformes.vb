' Menu handlers of the main MDI form for loan-module options, each opening one child form under a
' two-stage permission check. Every handler creates its form, stores a module name in the shared
' ModuloCodigo, and asks Entrar_OpciondeMenu whether the user, company and system may enter that
' module. A result of 0 shows "Acceso Denegado" and the form is never shown. Otherwise AbreForm
' displays it, and a permission call then receives the form's buttons along with the same module
' name. One handler first requires a cashier dialog and seeds the opened form's labels from the
' session's branch, cash box and collector.
Imports BD.Datos
Namespace Prestamos
Partial Public Class MDIPrestamos
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Opens OrdenPago only after the cashier dialog accepts. It then copies session context into
    ''' three labels: each Tag carries a code and each Text carries a display string.
    ''' </summary>
    Private Sub MenuItem178_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItem178.Click
        ' The form is constructed before the dialog runs, so a cancelled dialog still creates an
        ' OrdenPago instance that is then simply not shown.
        Dim fcobro As New OrdenPago
        ' AccesoCajero is shown modally. Its Tag, read after ShowDialog returns, is the only
        ' signal this handler uses to decide whether to continue.
        Dim dtext As New AccesoCajero
        dtext.ShowDialog()
        ' Tag is an Object, so this is a late-bound comparison with True. Only the value the
        ' dialog left in Tag matters here, not the DialogResult.
        If dtext.Tag = True Then
            ' The branch code goes into Tag so the form can read the raw key, while Text below
            ' holds the human-readable form.
            fcobro.Label5.Tag = SucCodigo
            ' Descripcion_Tabla receives a column, a table, a key column, the key value and the
            ' company code. The result is joined with the company description and a trailing
            ' separator; for example, a result "Centro" and company "ABC" give "Centro - ABC - ".
            fcobro.Label5.Text = funcion.Descripcion_Tabla("DESSUCURSAL", "SUCURSAL", "CODSUCURSAL", SucCodigo, EmpCodigo) + " - " + EmpDescripcion + " - "
            ' The cash box number is stored as the label's Tag. Its text form NumeroCaja starts
            ' the label text on the next statement.
            fcobro.Label6.Tag = NumCaja
            ' The text reads as the cash box number, a " - " separator, then the looked-up cash
            ' box description, e.g. "3 - Caja Principal".
            fcobro.Label6.Text = NumeroCaja + " - " + _
            funcion.Descripcion_Tabla("DESCAJA", "PRESTAMOCAJA", "CODCAJA", NumCaja, EmpCodigo)
            ' The collector code and its description come from session values, with no lookup
            ' here.
            fcobro.Label7.Tag = CodCobrador
            fcobro.Label7.Text = DesCobrador
            ' The dialog is disposed on the accepted path only after its Tag has been read. The
            ' Else branch below disposes it on the rejected path, so each path releases it once.
            dtext.Dispose()

            ' The module name written here is the value both the entry check and the
            ' button-permission call receive through the shared ModuloCodigo.
            ModuloCodigo = "Autorización de Préstamos Personales"
            ' The entry check runs after the cashier dialog. A user who passes the dialog can
            ' still be denied here, and then the prepared labels are never seen.
            If sentFuncion.Entrar_OpciondeMenu(UsuCodigo, ModuloCodigo, EmpCodigo, NumSistemas) = 0 Then
                MsgBox("Acceso Denegado", MsgBoxStyle.Critical, "Control de Acceso")
            Else
                ' AbreForm shows the form before button permissions are applied. The permission
                ' call therefore acts on an already visible form.
                AbreForm(fcobro)
                ' Otorgarpermisos_reportes receives the single cmdGrabar button. On False only an
                ' information message appears; nothing in this handler closes the form that is
                ' already open.
                If sentFuncion.Otorgarpermisos_reportes(ModuloCodigo, NumSistemas, UsuCodigo, "MODULOS", "USUARIO", "SISTEMAS", "MODULOUSUARIO", fcobro.cmdGrabar, EmpCodigo) = False Then
                    MsgBox("Usuario no tiene Permiso", MsgBoxStyle.Information, "Error")
                End If
            End If

        Else
            ' On the rejected path the dialog is disposed and nothing else happens. No access
            ' check runs and no form is shown.
            dtext.Dispose()
        End If
    End Sub


    ''' <summary>
    ''' Opens the payment-form-type maintenance screen using the eight-button variant of the
    ''' permission call.
    ''' </summary>
    Private Sub MenuItem179_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItem179.Click
        Dim fclases As New TipoFormaCobro
        ' ModuloCodigo is not a local. Each handler overwrites it just before the checks, and
        ' after the handler returns it keeps the last module name set.
        ModuloCodigo = "Tipo de Forma de Cobro"
        If sentFuncion.Entrar_OpciondeMenu(UsuCodigo, ModuloCodigo, EmpCodigo, NumSistemas) = 0 Then
            MsgBox("Acceso Denegado", MsgBoxStyle.Critical, "Control de Acceso")
        Else
            AbreForm(fclases)
            ' Otorgarpermisos_sin_reporte takes four navigation buttons, then delete, search, new
            ' and modify, in that order. On this form the search slot receives cmdBuscarCodigo
            ' rather than a cmdBuscar button.
            If sentFuncion.Otorgarpermisos_sin_reporte(ModuloCodigo, NumSistemas, UsuCodigo, "MODULOS", "USUARIO", "SISTEMAS", "MODULOUSUARIO", fclases.cmdAnterior, fclases.cmdPrimero, fclases.cmdSiguiente, fclases.cmdUltimo, fclases.cmdEliminar, fclases.cmdBuscarCodigo, fclases.cmdNuevo, fclases.cmdModificar, EmpCodigo) = False Then
                MsgBox("Usuario no tiene Permiso", MsgBoxStyle.Information, "Error")
            End If
        End If
    End Sub

    ''' <summary>
    ''' Opens the amortization-method maintenance form under the same check-then-open-then-grant
    ''' order as the other handlers.
    ''' </summary>
    Private Sub MenuItem117_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItem117.Click
        Dim frmMetodo As New MetodoAmortizacion
        ModuloCodigo = "Método de Amortización" 'tabla de modulos 
        If sentFuncion.Entrar_OpciondeMenu(UsuCodigo, ModuloCodigo, EmpCodigo, NumSistemas) = 0 Then
            MsgBox("Acceso Denegado", MsgBoxStyle.Critical, "Control de Acceso")
        Else
            AbreForm(frmMetodo)
            ' The button order matches every other eight-button call: previous, first, next, last,
            ' delete, search, new, modify, followed by the company code.
            If sentFuncion.Otorgarpermisos_sin_reporte(ModuloCodigo, NumSistemas, UsuCodigo, "MODULOS", "USUARIO", "SISTEMAS", "MODULOUSUARIO", frmMetodo.cmdAnterior, frmMetodo.cmdPrimero, frmMetodo.cmdSiguiente, frmMetodo.cmdUltimo, frmMetodo.cmdEliminar, frmMetodo.cmdBuscar, frmMetodo.cmdNuevo, frmMetodo.cmdModificar, EmpCodigo) = False Then
                MsgBox("Usuario no tiene Permiso", MsgBoxStyle.Information, "Error")
            End If
        End If
    End Sub

    ''' <summary>
    ''' Opens the loan-configuration form, which takes part in the permission call with only its
    ''' edit buttons.
    ''' </summary>
    Private Sub MenuItem118_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItem118.Click
        Dim frmConfiguracion As New ConfiguracionPrestamo
        ModuloCodigo = "Configuración de Préstamos" 'tabla de modulos 
        If sentFuncion.Entrar_OpciondeMenu(UsuCodigo, ModuloCodigo, EmpCodigo, NumSistemas) = 0 Then
            MsgBox("Acceso Denegado", MsgBoxStyle.Critical, "Control de Acceso")
        Else
            AbreForm(frmConfiguracion)
            ' Nothing fills the navigation and search slots because this call passes no such
            ' buttons for this form. Only delete, new and modify are handed over, so the other
            ' slots carry no control.
            If sentFuncion.Otorgarpermisos_sin_reporte(ModuloCodigo, NumSistemas, UsuCodigo, "MODULOS", "USUARIO", "SISTEMAS", "MODULOUSUARIO", Nothing, Nothing, Nothing, Nothing, frmConfiguracion.cmdEliminar, Nothing, frmConfiguracion.cmdNuevo, frmConfiguracion.cmdModificar, EmpCodigo) = False Then
                MsgBox("Usuario no tiene Permiso", MsgBoxStyle.Information, "Error")
            End If
        End If
    End Sub

    ''' <summary>
    ''' Opens Paganzas1, passing only its save button to the single-button permission call.
    ''' </summary>
    Private Sub MenuItem180_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItem180.Click
        Dim fcobro As New Paganzas1
        ' The module name here is the same string used by the OrdenPago handler. Both menu items
        ' therefore share one entry check and one permission entry.
        ModuloCodigo = "Autorización de Préstamos Personales"
        If sentFuncion.Entrar_OpciondeMenu(UsuCodigo, ModuloCodigo, EmpCodigo, NumSistemas) = 0 Then
            MsgBox("Acceso Denegado", MsgBoxStyle.Critical, "Control de Acceso")
        Else
            AbreForm(fcobro)
            ' As in the other single-button handlers, a False result only shows a message after
            ' the form is already open.
            If sentFuncion.Otorgarpermisos_reportes(ModuloCodigo, NumSistemas, UsuCodigo, "MODULOS", "USUARIO", "SISTEMAS", "MODULOUSUARIO", fcobro.cmdGrabar, EmpCodigo) = False Then
                MsgBox("Usuario no tiene Permiso", MsgBoxStyle.Information, "Error")
            End If
        End If
    End Sub

    ''' <summary>
    ''' Opens RangoExtractoCuentasProveedor. Its module name is the string on the next line, which
    ''' is what both permission calls receive.
    ''' </summary>
    Private Sub MenuItem181_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItem181.Click
        Dim frangoventas As New RangoExtractoCuentasProveedor
        ModuloCodigo = "Planilla de Descuento"
        If sentFuncion.Entrar_OpciondeMenu(UsuCodigo, ModuloCodigo, EmpCodigo, NumSistemas) = 0 Then
            MsgBox("Acceso Denegado", MsgBoxStyle.Critical, "Control de Acceso")
        Else
            AbreForm(frangoventas)
            ' For the range-style report forms, cmdMostrar is the one control handed to the
            ' permission call.
            If sentFuncion.Otorgarpermisos_reportes(ModuloCodigo, NumSistemas, UsuCodigo, "MODULOS", "USUARIO", "SISTEMAS", "MODULOUSUARIO", frangoventas.cmdMostrar, EmpCodigo) = False Then
                MsgBox("Usuario no tiene Permiso", MsgBoxStyle.Information, "Error")
            End If
        End If
    End Sub

    ''' <summary>
    ''' Opens ExtractodeCuentaAso under the "Extracto de Cuenta" module name, passing its cmdMostrar
    ''' button for permission handling.
    ''' </summary>
    Private Sub MenuItem182_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItem182.Click
        Dim fcobro As New ExtractodeCuentaAso
        ModuloCodigo = "Extracto de Cuenta"
        If sentFuncion.Entrar_OpciondeMenu(UsuCodigo, ModuloCodigo, EmpCodigo, NumSistemas) = 0 Then
            MsgBox("Acceso Denegado", MsgBoxStyle.Critical, "Control de Acceso")
        Else
            AbreForm(fcobro)
            ' The four table-name strings are identical in every permission call in this class.
            ' Only the module name, the buttons and the form differ between handlers.
            If sentFuncion.Otorgarpermisos_reportes(ModuloCodigo, NumSistemas, UsuCodigo, "MODULOS", "USUARIO", "SISTEMAS", "MODULOUSUARIO", fcobro.cmdMostrar, EmpCodigo) = False Then
                MsgBox("Usuario no tiene Permiso", MsgBoxStyle.Information, "Error")
            End If
        End If
    End Sub

    ''' <summary>
    ''' Opens DetalleAporte with the same single-button pattern as the other report forms.
    ''' </summary>
    Private Sub MenuItem183_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItem183.Click
        Dim fcobro As New DetalleAporte
        ModuloCodigo = "Detalle de Aportes"
        If sentFuncion.Entrar_OpciondeMenu(UsuCodigo, ModuloCodigo, EmpCodigo, NumSistemas) = 0 Then
            MsgBox("Acceso Denegado", MsgBoxStyle.Critical, "Control de Acceso")
        Else
            AbreForm(fcobro)
            If sentFuncion.Otorgarpermisos_reportes(ModuloCodigo, NumSistemas, UsuCodigo, "MODULOS", "USUARIO", "SISTEMAS", "MODULOUSUARIO", fcobro.cmdMostrar, EmpCodigo) = False Then
                MsgBox("Usuario no tiene Permiso", MsgBoxStyle.Information, "Error")
            End If
        End If
    End Sub


    Private Sub MenuItem145_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItem145.Click

    End Sub

    ''' <summary>
    ''' Opens SeguroMedicoInf under the "Seguro" module name, handing over its cmdMostrar button.
    ''' </summary>
    Private Sub MenuItem184_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItem184.Click
        Dim fcobro As New SeguroMedicoInf
        ModuloCodigo = "Seguro"
        If sentFuncion.Entrar_OpciondeMenu(UsuCodigo, ModuloCodigo, EmpCodigo, NumSistemas) = 0 Then
            MsgBox("Acceso Denegado", MsgBoxStyle.Critical, "Control de Acceso")
        Else
            AbreForm(fcobro)
            If sentFuncion.Otorgarpermisos_reportes(ModuloCodigo, NumSistemas, UsuCodigo, "MODULOS", "USUARIO", "SISTEMAS", "MODULOUSUARIO", fcobro.cmdMostrar, EmpCodigo) = False Then
                MsgBox("Usuario no tiene Permiso", MsgBoxStyle.Information, "Error")
            End If
        End If
    End Sub

    ''' <summary>
    ''' Opens ExtractoSeguroMedico. The module string is passed verbatim, without an accent, exactly
    ''' as written on the next line.
    ''' </summary>
    Private Sub MenuItem185_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItem185.Click
        Dim fcobro As New ExtractoSeguroMedico
        ModuloCodigo = "Extracto Seguro Medico"
        If sentFuncion.Entrar_OpciondeMenu(UsuCodigo, ModuloCodigo, EmpCodigo, NumSistemas) = 0 Then
            MsgBox("Acceso Denegado", MsgBoxStyle.Critical, "Control de Acceso")
        Else
            AbreForm(fcobro)
            If sentFuncion.Otorgarpermisos_reportes(ModuloCodigo, NumSistemas, UsuCodigo, "MODULOS", "USUARIO", "SISTEMAS", "MODULOUSUARIO", fcobro.cmdMostrar, EmpCodigo) = False Then
                MsgBox("Usuario no tiene Permiso", MsgBoxStyle.Information, "Error")
            End If
        End If
    End Sub

    Private Sub MenuItem186_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItem186.Click
    End Sub

    ''' <summary>
    ''' Opens ModificarAutorizacionSolicitud. Here the single button given to the permission call is
    ''' cmdModificar, not a report button.
    ''' </summary>
    Private Sub MenuItem187_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItem187.Click
        Dim fcobro As New ModificarAutorizacionSolicitud
        ModuloCodigo = "Desautorizacion de Prestamos Personales"
        If sentFuncion.Entrar_OpciondeMenu(UsuCodigo, ModuloCodigo, EmpCodigo, NumSistemas) = 0 Then
            MsgBox("Acceso Denegado", MsgBoxStyle.Critical, "Control de Acceso")
        Else
            AbreForm(fcobro)
            ' Passing cmdModificar means this form's modify action is the one control handled by
            ' the single-button call.
            If sentFuncion.Otorgarpermisos_reportes(ModuloCodigo, NumSistemas, UsuCodigo, "MODULOS", "USUARIO", "SISTEMAS", "MODULOUSUARIO", fcobro.cmdModificar, EmpCodigo) = False Then
                MsgBox("Usuario no tiene Permiso", MsgBoxStyle.Information, "Error")
            End If
        End If
    End Sub


    ''' <summary>
    ''' Opens the client-range form. The permission call below is split across two lines with a
    ''' continuation but takes the same arguments as the one-line calls.
    ''' </summary>
    Private Sub MenuItem189_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItem189.Click
        Dim frango As New RangoCliente
        ModuloCodigo = "Registro de Clientes"
        If sentFuncion.Entrar_OpciondeMenu(UsuCodigo, ModuloCodigo, EmpCodigo, NumSistemas) = 0 Then
            MsgBox("Acceso Denegado", MsgBoxStyle.Critical, "Control de Acceso")
        Else
            AbreForm(frango)
            ' The argument order is the module name, system number, user code, four table names,
            ' the button, and finally the company code.
            If sentFuncion.Otorgarpermisos_reportes(ModuloCodigo, NumSistemas, UsuCodigo, "MODULOS", _
                                      "USUARIO", "SISTEMAS", "MODULOUSUARIO", frango.cmdMostrar, EmpCodigo) = False Then
                MsgBox("Usuario no tiene Permiso", MsgBoxStyle.Information, "Error")
            End If
        End If
    End Sub


    ''' <summary>
    ''' Opens RangoSocioPorCargo under a module name spelled exactly like the form's description.
    ''' </summary>
    Private Sub MenuItem190_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItem190.Click
        Dim frango As New RangoSocioPorCargo
        ModuloCodigo = "Rango Socio Por Cargo"
        If sentFuncion.Entrar_OpciondeMenu(UsuCodigo, ModuloCodigo, EmpCodigo, NumSistemas) = 0 Then
            MsgBox("Acceso Denegado", MsgBoxStyle.Critical, "Control de Acceso")
        Else
            AbreForm(frango)
            If sentFuncion.Otorgarpermisos_reportes(ModuloCodigo, NumSistemas, UsuCodigo, "MODULOS", _
                                      "USUARIO", "SISTEMAS", "MODULOUSUARIO", frango.cmdMostrar, EmpCodigo) = False Then
                MsgBox("Usuario no tiene Permiso", MsgBoxStyle.Information, "Error")
            End If
        End If
    End Sub

    ''' <summary>
    ''' Despite its name, this handler is wired by its Handles clause to MenuItem5. It opens
    ''' CambioVencimientoAso.
    ''' </summary>
    Private Sub MenuItem186_Click_1(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItem5.Click
        Dim fcobro As New CambioVencimientoAso
        ModuloCodigo = "Cambio de Vencimiento Especial"
        If sentFuncion.Entrar_OpciondeMenu(UsuCodigo, ModuloCodigo, EmpCodigo, NumSistemas) = 0 Then
            MsgBox("Acceso Denegado", MsgBoxStyle.Critical, "Control de Acceso")
        Else
            AbreForm(fcobro)
            ' The button given to the permission call is cmdProcesar, so that processing action is
            ' the control handled for this form.
            If sentFuncion.Otorgarpermisos_reportes(ModuloCodigo, NumSistemas, UsuCodigo, "MODULOS", "USUARIO", "SISTEMAS", "MODULOUSUARIO", fcobro.cmdProcesar, EmpCodigo) = False Then
                MsgBox("Usuario no tiene Permiso", MsgBoxStyle.Information, "Error")
            End If
        End If
    End Sub

    ''' <summary>
    ''' Opens the cash-concept maintenance form. This form's eight buttons include cmdBuscar, so all
    ''' slots of the call are filled.
    ''' </summary>
    Private Sub MenuItem49_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItem49.Click
        Dim fclases As New CajaConcepto
        ModuloCodigo = "Concepto de Caja"
        If sentFuncion.Entrar_OpciondeMenu(UsuCodigo, ModuloCodigo, EmpCodigo, NumSistemas) = 0 Then
            MsgBox("Acceso Denegado", MsgBoxStyle.Critical, "Control de Acceso")
        Else
            AbreForm(fclases)
            ' Same button order as the other eight-button calls. A False result leaves the form
            ' open and only shows the message.
            If sentFuncion.Otorgarpermisos_sin_reporte(ModuloCodigo, NumSistemas, UsuCodigo, "MODULOS", "USUARIO", "SISTEMAS", "MODULOUSUARIO", fclases.cmdAnterior, fclases.cmdPrimero, fclases.cmdSiguiente, fclases.cmdUltimo, fclases.cmdEliminar, fclases.cmdBuscar, fclases.cmdNuevo, fclases.cmdModificar, EmpCodigo) = False Then
                MsgBox("Usuario no tiene Permiso", MsgBoxStyle.Information, "Error")
            End If
        End If
    End Sub

    ''' <summary>
    ''' Opens the approved-loan-request range report, passing cmdMostrar to the permission call.
    ''' </summary>
    Private Sub MenuItem192_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItem192.Click
        Dim frango As New RangoSolicitudPrestamosAprobados
        ModuloCodigo = "Solicitud Prestamos Aprobados"
        If sentFuncion.Entrar_OpciondeMenu(UsuCodigo, ModuloCodigo, EmpCodigo, NumSistemas) = 0 Then
            MsgBox("Acceso Denegado", MsgBoxStyle.Critical, "Control de Acceso")
        Else
            AbreForm(frango)
            If sentFuncion.Otorgarpermisos_reportes(ModuloCodigo, NumSistemas, UsuCodigo, "MODULOS", _
                                      "USUARIO", "SISTEMAS", "MODULOUSUARIO", frango.cmdMostrar, EmpCodigo) = False Then
                MsgBox("Usuario no tiene Permiso", MsgBoxStyle.Information, "Error")
            End If
        End If
    End Sub

    ''' <summary>
    ''' Opens RangoAsociacion under the "Registro de Asociaciones" module name.
    ''' </summary>
    Private Sub MenuItem50_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItem50.Click
        Dim frango As New RangoAsociacion
        ModuloCodigo = "Registro de Asociaciones"
        If sentFuncion.Entrar_OpciondeMenu(UsuCodigo, ModuloCodigo, EmpCodigo, NumSistemas) = 0 Then
            MsgBox("Acceso Denegado", MsgBoxStyle.Critical, "Control de Acceso")
        Else
            AbreForm(frango)
            If sentFuncion.Otorgarpermisos_reportes(ModuloCodigo, NumSistemas, UsuCodigo, "MODULOS", _
                                      "USUARIO", "SISTEMAS", "MODULOUSUARIO", frango.cmdMostrar, EmpCodigo) = False Then
                MsgBox("Usuario no tiene Permiso", MsgBoxStyle.Information, "Error")
            End If
        End If
    End Sub

    ''' <summary>
    ''' Opens RangoContrato. It follows the same deny-or-open sequence, so a denied user never sees
    ''' the form.
    ''' </summary>
    Private Sub MenuItem51_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItem51.Click
        Dim frango As New RangoContrato
        ModuloCodigo = "Registro de Contratos"
        If sentFuncion.Entrar_OpciondeMenu(UsuCodigo, ModuloCodigo, EmpCodigo, NumSistemas) = 0 Then
            MsgBox("Acceso Denegado", MsgBoxStyle.Critical, "Control de Acceso")
        Else
            AbreForm(frango)
            If sentFuncion.Otorgarpermisos_reportes(ModuloCodigo, NumSistemas, UsuCodigo, "MODULOS", _
                                      "USUARIO", "SISTEMAS", "MODULOUSUARIO", frango.cmdMostrar, EmpCodigo) = False Then
                MsgBox("Usuario no tiene Permiso", MsgBoxStyle.Information, "Error")
            End If
        End If
    End Sub

    ''' <summary>
    ''' Opens RangoFirmasAsociacion with its cmdMostrar button as the single permission control.
    ''' </summary>
    Private Sub MenuItem52_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItem52.Click
        Dim frango As New RangoFirmasAsociacion
        ModuloCodigo = "Registro de Firmas"
        If sentFuncion.Entrar_OpciondeMenu(UsuCodigo, ModuloCodigo, EmpCodigo, NumSistemas) = 0 Then
            MsgBox("Acceso Denegado", MsgBoxStyle.Critical, "Control de Acceso")
        Else
            AbreForm(frango)
            If sentFuncion.Otorgarpermisos_reportes(ModuloCodigo, NumSistemas, UsuCodigo, "MODULOS", _
                                      "USUARIO", "SISTEMAS", "MODULOUSUARIO", frango.cmdMostrar, EmpCodigo) = False Then
                MsgBox("Usuario no tiene Permiso", MsgBoxStyle.Information, "Error")
            End If
        End If
    End Sub

    ''' <summary>
    ''' Opens RangoExtractoCuentaSocio under the member account-statement module name.
    ''' </summary>
    Private Sub MenuItem53_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItem53.Click
        Dim frango As New RangoExtractoCuentaSocio
        ModuloCodigo = "Extracto de Cuenta Socio"
        If sentFuncion.Entrar_OpciondeMenu(UsuCodigo, ModuloCodigo, EmpCodigo, NumSistemas) = 0 Then
            MsgBox("Acceso Denegado", MsgBoxStyle.Critical, "Control de Acceso")
        Else
            AbreForm(frango)
            If sentFuncion.Otorgarpermisos_reportes(ModuloCodigo, NumSistemas, UsuCodigo, "MODULOS", _
                                      "USUARIO", "SISTEMAS", "MODULOUSUARIO", frango.cmdMostrar, EmpCodigo) = False Then
                MsgBox("Usuario no tiene Permiso", MsgBoxStyle.Information, "Error")
            End If
        End If
    End Sub

    ''' <summary>
    ''' Opens RangoPagare. The module name on the next line is the value both permission calls
    ''' receive.
    ''' </summary>
    Private Sub MenuItem54_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItem54.Click
        Dim frango As New RangoPagare
        ModuloCodigo = "Inventario de Pagares"
        If sentFuncion.Entrar_OpciondeMenu(UsuCodigo, ModuloCodigo, EmpCodigo, NumSistemas) = 0 Then
            MsgBox("Acceso Denegado", MsgBoxStyle.Critical, "Control de Acceso")
        Else
            AbreForm(frango)
            If sentFuncion.Otorgarpermisos_reportes(ModuloCodigo, NumSistemas, UsuCodigo, "MODULOS", _
                                      "USUARIO", "SISTEMAS", "MODULOUSUARIO", frango.cmdMostrar, EmpCodigo) = False Then
                MsgBox("Usuario no tiene Permiso", MsgBoxStyle.Information, "Error")
            End If
        End If
    End Sub

    ''' <summary>
    ''' Opens RangoPrestamosPendientes with the single-button report pattern.
    ''' </summary>
    Private Sub MenuItem55_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItem55.Click
        Dim frango As New RangoPrestamosPendientes
        ModuloCodigo = "Rango de Préstamos Pendientes"
        If sentFuncion.Entrar_OpciondeMenu(UsuCodigo, ModuloCodigo, EmpCodigo, NumSistemas) = 0 Then
            MsgBox("Acceso Denegado", MsgBoxStyle.Critical, "Control de Acceso")
        Else
            AbreForm(frango)
            If sentFuncion.Otorgarpermisos_reportes(ModuloCodigo, NumSistemas, UsuCodigo, "MODULOS", _
                                      "USUARIO", "SISTEMAS", "MODULOUSUARIO", frango.cmdMostrar, EmpCodigo) = False Then
                MsgBox("Usuario no tiene Permiso", MsgBoxStyle.Information, "Error")
            End If
        End If
    End Sub

    ''' <summary>
    ''' Opens ResumenCancelacionAnticipadaAso. The accented module string is passed as written.
    ''' </summary>
    Private Sub MenuItem56_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItem56.Click
        Dim frango As New ResumenCancelacionAnticipadaAso
        ModuloCodigo = "Resumen de Cancelación Anticipada por Asociación"
        If sentFuncion.Entrar_OpciondeMenu(UsuCodigo, ModuloCodigo, EmpCodigo, NumSistemas) = 0 Then
            MsgBox("Acceso Denegado", MsgBoxStyle.Critical, "Control de Acceso")
        Else
            AbreForm(frango)
            If sentFuncion.Otorgarpermisos_reportes(ModuloCodigo, NumSistemas, UsuCodigo, "MODULOS", _
                                      "USUARIO", "SISTEMAS", "MODULOUSUARIO", frango.cmdMostrar, EmpCodigo) = False Then
                MsgBox("Usuario no tiene Permiso", MsgBoxStyle.Information, "Error")
            End If
        End If
    End Sub

    ''' <summary>
    ''' Opens RangoPlanillaDescuento under a module name that includes an association suffix after a
    ''' dash.
    ''' </summary>
    Private Sub MenuItem57_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItem57.Click
        Dim frango As New RangoPlanillaDescuento
        ModuloCodigo = "Registro de Planilla de Descuentos - Asociación"
        If sentFuncion.Entrar_OpciondeMenu(UsuCodigo, ModuloCodigo, EmpCodigo, NumSistemas) = 0 Then
            MsgBox("Acceso Denegado", MsgBoxStyle.Critical, "Control de Acceso")
        Else
            AbreForm(frango)
            If sentFuncion.Otorgarpermisos_reportes(ModuloCodigo, NumSistemas, UsuCodigo, "MODULOS", _
                                      "USUARIO", "SISTEMAS", "MODULOUSUARIO", frango.cmdMostrar, EmpCodigo) = False Then
                MsgBox("Usuario no tiene Permiso", MsgBoxStyle.Information, "Error")
            End If
        End If
    End Sub

    ''' <summary>
    ''' Opens RangoPlanillasCobradas, passing cmdMostrar for permission handling.
    ''' </summary>
    Private Sub MenuItem58_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItem58.Click
        Dim frango As New RangoPlanillasCobradas
        ModuloCodigo = "Planillas de Descuentos Cobradas"
        If sentFuncion.Entrar_OpciondeMenu(UsuCodigo, ModuloCodigo, EmpCodigo, NumSistemas) = 0 Then
            MsgBox("Acceso Denegado", MsgBoxStyle.Critical, "Control de Acceso")
        Else
            AbreForm(frango)
            If sentFuncion.Otorgarpermisos_reportes(ModuloCodigo, NumSistemas, UsuCodigo, "MODULOS", _
                                      "USUARIO", "SISTEMAS", "MODULOUSUARIO", frango.cmdMostrar, EmpCodigo) = False Then
                MsgBox("Usuario no tiene Permiso", MsgBoxStyle.Information, "Error")
            End If
        End If
    End Sub

    ''' <summary>
    ''' Opens RangoDesgloseCuotaPlanilla. Its module name differs from the next handler's only by
    ''' the trailing word "Cobrada".
    ''' </summary>
    Private Sub MenuItem59_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItem59.Click
        Dim frango As New RangoDesgloseCuotaPlanilla
        ModuloCodigo = "Devengado de Cuotas de Planilla"
        If sentFuncion.Entrar_OpciondeMenu(UsuCodigo, ModuloCodigo, EmpCodigo, NumSistemas) = 0 Then
            MsgBox("Acceso Denegado", MsgBoxStyle.Critical, "Control de Acceso")
        Else
            AbreForm(frango)
            If sentFuncion.Otorgarpermisos_reportes(ModuloCodigo, NumSistemas, UsuCodigo, "MODULOS", _
                                      "USUARIO", "SISTEMAS", "MODULOUSUARIO", frango.cmdMostrar, EmpCodigo) = False Then
                MsgBox("Usuario no tiene Permiso", MsgBoxStyle.Information, "Error")
            End If
        End If
    End Sub

    ''' <summary>
    ''' Opens RangoDesgloseCuotasCobradas. Its distinct module string lets its permission entry
    ''' differ from the uncollected-instalment variant above.
    ''' </summary>
    Private Sub MenuItem60_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItem60.Click
        Dim frango As New RangoDesgloseCuotasCobradas
        ModuloCodigo = "Devengado de Cuotas de Planilla Cobrada"
        If sentFuncion.Entrar_OpciondeMenu(UsuCodigo, ModuloCodigo, EmpCodigo, NumSistemas) = 0 Then
            MsgBox("Acceso Denegado", MsgBoxStyle.Critical, "Control de Acceso")
        Else
            AbreForm(frango)
            If sentFuncion.Otorgarpermisos_reportes(ModuloCodigo, NumSistemas, UsuCodigo, "MODULOS", _
                                      "USUARIO", "SISTEMAS", "MODULOUSUARIO", frango.cmdMostrar, EmpCodigo) = False Then
                MsgBox("Usuario no tiene Permiso", MsgBoxStyle.Information, "Error")
            End If
        End If
    End Sub

    ''' <summary>
    ''' Opens the EquifaxAltas form under a module name of the same wording, with cmdMostrar as its
    ''' single permission control.
    ''' </summary>
    Private Sub MenuItem61_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItem61.Click
        Dim frango As New EquifaxAltas
        ModuloCodigo = "Equifax Altas"
        If sentFuncion.Entrar_OpciondeMenu(UsuCodigo, ModuloCodigo, EmpCodigo, NumSistemas) = 0 Then
            MsgBox("Acceso Denegado", MsgBoxStyle.Critical, "Control de Acceso")
        Else
            AbreForm(frango)
            If sentFuncion.Otorgarpermisos_reportes(ModuloCodigo, NumSistemas, UsuCodigo, "MODULOS", _
                                      "USUARIO", "SISTEMAS", "MODULOUSUARIO", frango.cmdMostrar, EmpCodigo) = False Then
                MsgBox("Usuario no tiene Permiso", MsgBoxStyle.Information, "Error")
            End If
        End If
    End Sub

    ''' <summary>
    ''' Opens EquifaxActualizaciones. Its module name uses the word "Movimientos", not the form's
    ''' own name.
    ''' </summary>
    Private Sub MenuItem62_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItem62.Click
        Dim frango As New EquifaxActualizaciones
        ModuloCodigo = "Equifax Movimientos"
        If sentFuncion.Entrar_OpciondeMenu(UsuCodigo, ModuloCodigo, EmpCodigo, NumSistemas) = 0 Then
            MsgBox("Acceso Denegado", MsgBoxStyle.Critical, "Control de Acceso")
        Else
            AbreForm(frango)
            If sentFuncion.Otorgarpermisos_reportes(ModuloCodigo, NumSistemas, UsuCodigo, "MODULOS", _
                                      "USUARIO", "SISTEMAS", "MODULOUSUARIO", frango.cmdMostrar, EmpCodigo) = False Then
                MsgBox("Usuario no tiene Permiso", MsgBoxStyle.Information, "Error")
            End If
        End If
    End Sub

    ' Loan requests (association, member, client, new request) and their authorisation.
    Private Sub MenuItem20_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItem20.Click
        ' Opens the association loan-request form using the eight-button permission variant shared
        ' by all request forms below.
        Dim frm As New SolicitudPrestamo
        ModuloCodigo = "Solicitud de Préstamo - Asociación"
        If sentFuncion.Entrar_OpciondeMenu(UsuCodigo, ModuloCodigo, EmpCodigo, NumSistemas) = 0 Then
            MsgBox("Acceso Denegado", MsgBoxStyle.Critical, "Control de Acceso")
        Else
            AbreForm(frm)
            ' The request forms all expose the same eight button names, so this argument list is
            ' repeated unchanged in the next four handlers.
            If sentFuncion.Otorgarpermisos_sin_reporte(ModuloCodigo, NumSistemas, UsuCodigo, "MODULOS", "USUARIO", "SISTEMAS", "MODULOUSUARIO", frm.cmdAnterior, frm.cmdPrimero, frm.cmdSiguiente, frm.cmdUltimo, frm.cmdEliminar, frm.cmdBuscar, frm.cmdNuevo, frm.cmdModificar, EmpCodigo) = False Then
                MsgBox("Usuario no tiene Permiso", MsgBoxStyle.Information, "Error")
            End If
        End If
    End Sub

    ''' <summary>
    ''' Opens SolicitudPrestamoCliente under the "Socio" module name, not a "Cliente" one.
    ''' </summary>
    Private Sub MenuItem21_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItem21.Click
        Dim frm As New SolicitudPrestamoCliente
        ModuloCodigo = "Solicitud de Préstamo - Socio"
        If sentFuncion.Entrar_OpciondeMenu(UsuCodigo, ModuloCodigo, EmpCodigo, NumSistemas) = 0 Then
            MsgBox("Acceso Denegado", MsgBoxStyle.Critical, "Control de Acceso")
        Else
            AbreForm(frm)
            If sentFuncion.Otorgarpermisos_sin_reporte(ModuloCodigo, NumSistemas, UsuCodigo, "MODULOS", "USUARIO", "SISTEMAS", "MODULOUSUARIO", frm.cmdAnterior, frm.cmdPrimero, frm.cmdSiguiente, frm.cmdUltimo, frm.cmdEliminar, frm.cmdBuscar, frm.cmdNuevo, frm.cmdModificar, EmpCodigo) = False Then
                MsgBox("Usuario no tiene Permiso", MsgBoxStyle.Information, "Error")
            End If
        End If
    End Sub

    ''' <summary>
    ''' Opens SolicitudPrestamoCliente2 under the "Cliente" module name.
    ''' </summary>
    Private Sub MenuItem22_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItem22.Click
        Dim frm As New SolicitudPrestamoCliente2
        ModuloCodigo = "Solicitud de Préstamo - Cliente"
        If sentFuncion.Entrar_OpciondeMenu(UsuCodigo, ModuloCodigo, EmpCodigo, NumSistemas) = 0 Then
            MsgBox("Acceso Denegado", MsgBoxStyle.Critical, "Control de Acceso")
        Else
            AbreForm(frm)
            If sentFuncion.Otorgarpermisos_sin_reporte(ModuloCodigo, NumSistemas, UsuCodigo, "MODULOS", "USUARIO", "SISTEMAS", "MODULOUSUARIO", frm.cmdAnterior, frm.cmdPrimero, frm.cmdSiguiente, frm.cmdUltimo, frm.cmdEliminar, frm.cmdBuscar, frm.cmdNuevo, frm.cmdModificar, EmpCodigo) = False Then
                MsgBox("Usuario no tiene Permiso", MsgBoxStyle.Information, "Error")
            End If
        End If
    End Sub

    ''' <summary>
    ''' Opens SolicitudPrestamoCliente_ALLAVEX with the module name given on the next line.
    ''' </summary>
    Private Sub MenuItem23_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItem23.Click
        Dim frm As New SolicitudPrestamoCliente_ALLAVEX
        ModuloCodigo = "Solicitud de Préstamo - Cliente ALLAVEX"
        If sentFuncion.Entrar_OpciondeMenu(UsuCodigo, ModuloCodigo, EmpCodigo, NumSistemas) = 0 Then
            MsgBox("Acceso Denegado", MsgBoxStyle.Critical, "Control de Acceso")
        Else
            AbreForm(frm)
            If sentFuncion.Otorgarpermisos_sin_reporte(ModuloCodigo, NumSistemas, UsuCodigo, "MODULOS", "USUARIO", "SISTEMAS", "MODULOUSUARIO", frm.cmdAnterior, frm.cmdPrimero, frm.cmdSiguiente, frm.cmdUltimo, frm.cmdEliminar, frm.cmdBuscar, frm.cmdNuevo, frm.cmdModificar, EmpCodigo) = False Then
                MsgBox("Usuario no tiene Permiso", MsgBoxStyle.Information, "Error")
            End If
        End If
    End Sub

    ''' <summary>
    ''' Opens SolicitudPrestamoNuevo under the plain "Solicitud de Préstamo" module name.
    ''' </summary>
    Private Sub MenuItem24_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItem24.Click
        Dim frm As New SolicitudPrestamoNuevo
        ModuloCodigo = "Solicitud de Préstamo"
        If sentFuncion.Entrar_OpciondeMenu(UsuCodigo, ModuloCodigo, EmpCodigo, NumSistemas) = 0 Then
            MsgBox("Acceso Denegado", MsgBoxStyle.Critical, "Control de Acceso")
        Else
            AbreForm(frm)
            If sentFuncion.Otorgarpermisos_sin_reporte(ModuloCodigo, NumSistemas, UsuCodigo, "MODULOS", "USUARIO", "SISTEMAS", "MODULOUSUARIO", frm.cmdAnterior, frm.cmdPrimero, frm.cmdSiguiente, frm.cmdUltimo, frm.cmdEliminar, frm.cmdBuscar, frm.cmdNuevo, frm.cmdModificar, EmpCodigo) = False Then
                MsgBox("Usuario no tiene Permiso", MsgBoxStyle.Information, "Error")
            End If
        End If
    End Sub

    ''' <summary>
    ''' Opens AutorizacionPrestamosPersonales, switching back to the single-button call with its
    ''' cmdProcesar button.
    ''' </summary>
    Private Sub MenuItem25_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItem25.Click
        Dim frm As New AutorizacionPrestamosPersonales
        ModuloCodigo = "Autorización de Solicitudes de Préstamo"
        If sentFuncion.Entrar_OpciondeMenu(UsuCodigo, ModuloCodigo, EmpCodigo, NumSistemas) = 0 Then
            MsgBox("Acceso Denegado", MsgBoxStyle.Critical, "Control de Acceso")
        Else
            AbreForm(frm)
            ' The authorization form takes part in the permission call only through cmdProcesar.
            ' On False the form stays open and only the message is shown.
            If sentFuncion.Otorgarpermisos_reportes(ModuloCodigo, NumSistemas, UsuCodigo, "MODULOS", "USUARIO", "SISTEMAS", "MODULOUSUARIO", frm.cmdProcesar, EmpCodigo) = False Then
                MsgBox("Usuario no tiene Permiso", MsgBoxStyle.Information, "Error")
            End If
        End If
    End Sub

End Class
End Namespace
