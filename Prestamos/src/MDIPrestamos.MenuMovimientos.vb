' Menu click handlers on the main MDI form that open loan, contribution, order, payroll-discount,
' event, insurance and cash-intake windows after an access check. Each handler writes a module
' name into the shared ModuloCodigo field and asks sentFuncion.Entrar_OpciondeMenu about it
' together with UsuCodigo, EmpCodigo and NumSistemas, showing "Acceso Denegado" when the answer is
' False. Report-style windows go through AbreForm and then have one action button passed to
' Otorgarpermisos_reportes. Data-entry windows have eight navigation and edit buttons passed to
' Otorgarpermisos_sin_reporte and are then shown modally. The two cash-intake handlers first need
' an AccesoCajero dialog whose Tag compares equal to True, and Option Strict Off is what lets that
' Object-typed Tag be compared directly with True.
Option Strict Off
Option Explicit On
Imports System.Data.SqlClient


Namespace Prestamos
Partial Public Class MDIPrestamos
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Opens the Rangodeprestamo report window under the module name "Prestamos Entregados". The
    ''' form instance is created before the access check, so it exists even on the denied path, but
    ''' only a True result from Entrar_OpciondeMenu leads to AbreForm and the button permission
    ''' call.
    ''' </summary>
    Private Sub MenuItem141_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItem141.Click
        Dim Rangodp As New Rangodeprestamo
        ' ModuloCodigo is a field that every handler here overwrites, so it must be assigned
        ' before Entrar_OpciondeMenu. The same value is then reused as the first argument of the
        ' permission call, so both checks use one module name.
        ModuloCodigo = "Prestamos Entregados"
        ' Entry gate. A False result ends the handler at the critical message box, and no window
        ' is opened or configured.
        If sentFuncion.Entrar_OpciondeMenu(UsuCodigo, ModuloCodigo, EmpCodigo, NumSistemas) = False Then
            MsgBox("Acceso Denegado", MsgBoxStyle.Critical + MsgBoxStyle.OKOnly, "Control de Acceso")
        Else
            ' AbreForm receives the form before the permission call, so the window has already
            ' been handed off when Otorgarpermisos_reportes is given its cmdMostrar button.
            AbreForm(Rangodp)
            ' The four literal strings are the same table names in every handler of this file.
            ' Only the module name, the button argument and EmpCodigo differ between calls. A
            ' False result gives an informational message, distinct from the critical one used by
            ' the entry gate.
            If sentFuncion.Otorgarpermisos_reportes _
                  (ModuloCodigo, NumSistemas, UsuCodigo, _
                           "MODULOS", "USUARIO", "SISTEMAS", "MODULOUSUARIO", _
                        Rangodp.cmdMostrar, EmpCodigo) = False Then
                MsgBox("Usuario no tiene Permiso", MsgBoxStyle.Information + MsgBoxStyle.OKOnly, "Error")
                Exit Sub
            End If
        End If
    End Sub

    ''' <summary>
    ''' Same report flow for RangoPagosPorFecha under "Registro de Cobros por Fecha". cmdMostrar is
    ''' the button handed to the permission call.
    ''' </summary>
    Private Sub MenuItem142_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItem142.Click
        Dim rpf As New RangoPagosPorFecha
        ModuloCodigo = "Registro de Cobros por Fecha"
        If sentFuncion.Entrar_OpciondeMenu(UsuCodigo, ModuloCodigo, EmpCodigo, NumSistemas) = False Then
            MsgBox("Acceso Denegado", MsgBoxStyle.Critical + MsgBoxStyle.OKOnly, "Control de Acceso")
        Else
            AbreForm(rpf)
            If sentFuncion.Otorgarpermisos_reportes _
                  (ModuloCodigo, NumSistemas, UsuCodigo, _
                           "MODULOS", "USUARIO", "SISTEMAS", "MODULOUSUARIO", _
                        rpf.cmdMostrar, EmpCodigo) = False Then
                MsgBox("Usuario no tiene Permiso", MsgBoxStyle.Information + MsgBoxStyle.OKOnly, "Error")
                Exit Sub
            End If
        End If
    End Sub

    ''' <summary>
    ''' Same report flow for ExtractodeCuentaAso under "Extracto de Cuenta". The handler name
    ''' carries a _1 suffix, but the Handles clause is what binds it to MenuItem127.
    ''' </summary>
    Private Sub MenuItem127_Click_1(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItem127.Click
        Dim EPP As New ExtractodeCuentaAso
        ModuloCodigo = "Extracto de Cuenta"
        If sentFuncion.Entrar_OpciondeMenu(UsuCodigo, ModuloCodigo, EmpCodigo, NumSistemas) = False Then
            MsgBox("Acceso Denegado", MsgBoxStyle.Critical + MsgBoxStyle.OKOnly, "Control de Acceso")
        Else
            AbreForm(EPP)
            If sentFuncion.Otorgarpermisos_reportes _
                  (ModuloCodigo, NumSistemas, UsuCodigo, _
                           "MODULOS", "USUARIO", "SISTEMAS", "MODULOUSUARIO", _
                        EPP.cmdMostrar, EmpCodigo) = False Then
                MsgBox("Usuario no tiene Permiso", MsgBoxStyle.Information + MsgBoxStyle.OKOnly, "Error")
                Exit Sub
            End If
        End If
    End Sub

    ''' <summary>
    ''' Bound to MenuItem2.Click through the Handles clause, whatever the method name suggests, so
    ''' renaming or removing MenuItem2 detaches it. OrdenEmitida is opened as a modal data-entry
    ''' dialog, not through AbreForm.
    ''' </summary>
    Private Sub MenuItem130_Click_1(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItem2.Click
        Dim nOrdenE As New OrdenEmitida
        ModuloCodigo = "Ordenes Emitidas"
        If sentFuncion.Entrar_OpciondeMenu(UsuCodigo, ModuloCodigo, EmpCodigo, NumSistemas) = False Then
            MsgBox("Acceso Denegado", MsgBoxStyle.Critical + MsgBoxStyle.OKOnly, "Control de Acceso")
        Else
            ' The permission call must run before ShowDialog, because ShowDialog blocks until the
            ' dialog closes and later changes to its buttons would come too late. The eight
            ' buttons go in the fixed order Anterior, Primero, Siguiente, Ultimo, Eliminar,
            ' Buscar, Nuevo, Modificar, followed by EmpCodigo.
            If sentFuncion.Otorgarpermisos_sin_reporte _
                   (ModuloCodigo, NumSistemas, UsuCodigo, _
                            "MODULOS", "USUARIO", "SISTEMAS", "MODULOUSUARIO", _
                            nOrdenE.cmdAnterior, nOrdenE.cmdPrimero, _
                            nOrdenE.cmdSiguiente, nOrdenE.cmdUltimo, _
                            nOrdenE.cmdEliminar, nOrdenE.cmdBuscar, _
                            nOrdenE.cmdNuevo, nOrdenE.cmdModificar, EmpCodigo) = False Then
                MsgBox("Usuario no tiene Permiso", MsgBoxStyle.Information + MsgBoxStyle.OKOnly, "Error")
            End If
            ' Reached after the permission call in both its outcomes; the False outcome only adds
            ' a message before the dialog opens.
            nOrdenE.ShowDialog()
        End If
    End Sub

    ''' <summary>
    ''' Same data-entry flow for OrdenUtilizadas under "Ordenes Utilizadas". The MenuItem148 report
    ''' handler uses the same module name.
    ''' </summary>
    Private Sub MenuItem138_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItem138.Click
        Dim OrdenesUtilizadas As New OrdenUtilizadas
        ModuloCodigo = "Ordenes Utilizadas"
        If sentFuncion.Entrar_OpciondeMenu(UsuCodigo, ModuloCodigo, EmpCodigo, NumSistemas) = False Then
            MsgBox("Acceso Denegado", MsgBoxStyle.Critical + MsgBoxStyle.OKOnly, "Control de Acceso")
        Else
            If sentFuncion.Otorgarpermisos_sin_reporte _
                   (ModuloCodigo, NumSistemas, UsuCodigo, _
                            "MODULOS", "USUARIO", "SISTEMAS", "MODULOUSUARIO", _
                            OrdenesUtilizadas.cmdAnterior, OrdenesUtilizadas.cmdPrimero, _
                            OrdenesUtilizadas.cmdSiguiente, OrdenesUtilizadas.cmdUltimo, _
                            OrdenesUtilizadas.cmdEliminar, OrdenesUtilizadas.cmdBuscar, _
                            OrdenesUtilizadas.cmdNuevo, OrdenesUtilizadas.cmdModificar, EmpCodigo) = False Then
                MsgBox("Usuario no tiene Permiso", MsgBoxStyle.Information + MsgBoxStyle.OKOnly, "Error")
            End If
            ' Shown modally only after its buttons have been passed to the permission call.
            OrdenesUtilizadas.ShowDialog()
        End If
    End Sub

    ''' <summary>
    ''' Aporte is opened through AbreForm. The button handed to the report permission call is
    ''' cmdGenerar rather than cmdMostrar, so this argument has to match the form's own action
    ''' button when the form changes.
    ''' </summary>
    Private Sub MenuItem146_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItem146.Click
        Dim Aportes As New Aporte
        ModuloCodigo = "Aporte"
        If sentFuncion.Entrar_OpciondeMenu(UsuCodigo, ModuloCodigo, EmpCodigo, NumSistemas) = False Then
            MsgBox("Acceso Denegado", MsgBoxStyle.Critical + MsgBoxStyle.OKOnly, "Control de Acceso")
        Else
            AbreForm(Aportes)
            If sentFuncion.Otorgarpermisos_reportes _
                  (ModuloCodigo, NumSistemas, UsuCodigo, _
                           "MODULOS", "USUARIO", "SISTEMAS", "MODULOUSUARIO", _
                        Aportes.cmdGenerar, EmpCodigo) = False Then
                MsgBox("Usuario no tiene Permiso", MsgBoxStyle.Information + MsgBoxStyle.OKOnly, "Error")
                Exit Sub
            End If
        End If
    End Sub

    ''' <summary>
    ''' Modal data-entry flow for AporteRetiro under "Retiro de Aporte". The MenuItem149 report
    ''' handler below checks the same module name.
    ''' </summary>
    Private Sub MenuItem147_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItem147.Click
        Dim RetiroAporte As New AporteRetiro
        ModuloCodigo = "Retiro de Aporte"
        If sentFuncion.Entrar_OpciondeMenu(UsuCodigo, ModuloCodigo, EmpCodigo, NumSistemas) = False Then
            MsgBox("Acceso Denegado", MsgBoxStyle.Critical + MsgBoxStyle.OKOnly, "Control de Acceso")
        Else
            If sentFuncion.Otorgarpermisos_sin_reporte _
                   (ModuloCodigo, NumSistemas, UsuCodigo, _
                            "MODULOS", "USUARIO", "SISTEMAS", "MODULOUSUARIO", _
                            RetiroAporte.cmdAnterior, RetiroAporte.cmdPrimero, _
                            RetiroAporte.cmdSiguiente, RetiroAporte.cmdUltimo, _
                            RetiroAporte.cmdEliminar, RetiroAporte.cmdBuscar, _
                            RetiroAporte.cmdNuevo, RetiroAporte.cmdNuevo, EmpCodigo) = False Then
                MsgBox("Usuario no tiene Permiso", MsgBoxStyle.Information + MsgBoxStyle.OKOnly, "Error")
            End If
            ' The dialog opens after the button configuration, following the same order as the
            ' other data-entry handlers.
            RetiroAporte.ShowDialog()
        End If
    End Sub

    ''' <summary>
    ''' The AporteRetiroInf report reuses the module name "Retiro de Aporte", so its entry check
    ''' runs against the same name as the withdrawal entry dialog.
    ''' </summary>
    Private Sub MenuItem149_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItem149.Click
        Dim Aportest As New AporteRetiroInf
        ModuloCodigo = "Retiro de Aporte"
        If sentFuncion.Entrar_OpciondeMenu(UsuCodigo, ModuloCodigo, EmpCodigo, NumSistemas) = False Then
            MsgBox("Acceso Denegado", MsgBoxStyle.Critical + MsgBoxStyle.OKOnly, "Control de Acceso")
        Else
            AbreForm(Aportest)
            If sentFuncion.Otorgarpermisos_reportes _
                  (ModuloCodigo, NumSistemas, UsuCodigo, _
                           "MODULOS", "USUARIO", "SISTEMAS", "MODULOUSUARIO", _
                        Aportest.cmdMostrar, EmpCodigo) = False Then
                MsgBox("Usuario no tiene Permiso", MsgBoxStyle.Information + MsgBoxStyle.OKOnly, "Error")
                Exit Sub
            End If
        End If
    End Sub

    ''' <summary>
    ''' Report flow for OrdenesUtilizadasInf. It shares "Ordenes Utilizadas" with the MenuItem138
    ''' data-entry handler.
    ''' </summary>
    Private Sub MenuItem148_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItem148.Click
        Dim OrdeneU As New OrdenesUtilizadasInf
        ModuloCodigo = "Ordenes Utilizadas"
        If sentFuncion.Entrar_OpciondeMenu(UsuCodigo, ModuloCodigo, EmpCodigo, NumSistemas) = False Then
            MsgBox("Acceso Denegado", MsgBoxStyle.Critical + MsgBoxStyle.OKOnly, "Control de Acceso")
        Else
            AbreForm(OrdeneU)
            If sentFuncion.Otorgarpermisos_reportes _
                  (ModuloCodigo, NumSistemas, UsuCodigo, _
                           "MODULOS", "USUARIO", "SISTEMAS", "MODULOUSUARIO", _
                        OrdeneU.cmdMostrar, EmpCodigo) = False Then
                MsgBox("Usuario no tiene Permiso", MsgBoxStyle.Information + MsgBoxStyle.OKOnly, "Error")
                Exit Sub
            End If
        End If
    End Sub

    ''' <summary>
    ''' Report flow for ExtractoAporte under "Extracto Aporte", with cmdMostrar as the
    ''' permission-checked button.
    ''' </summary>
    Private Sub MenuItem128_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItem128.Click
        Dim ExtraAporte As New ExtractoAporte
        ModuloCodigo = "Extracto Aporte"
        If sentFuncion.Entrar_OpciondeMenu(UsuCodigo, ModuloCodigo, EmpCodigo, NumSistemas) = False Then
            MsgBox("Acceso Denegado", MsgBoxStyle.Critical + MsgBoxStyle.OKOnly, "Control de Acceso")
        Else
            AbreForm(ExtraAporte)
            If sentFuncion.Otorgarpermisos_reportes _
                  (ModuloCodigo, NumSistemas, UsuCodigo, _
                           "MODULOS", "USUARIO", "SISTEMAS", "MODULOUSUARIO", _
                        ExtraAporte.cmdMostrar, EmpCodigo) = False Then
                MsgBox("Usuario no tiene Permiso", MsgBoxStyle.Information + MsgBoxStyle.OKOnly, "Error")
                Exit Sub
            End If
        End If
    End Sub

    ''' <summary>
    ''' Report flow for PlanillaDescuentocaja under "Planilla de Descuento". The MenuItem152 handler
    ''' uses the same name for PlanillaDescuentoAso.
    ''' </summary>
    Private Sub MenuItem151_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItem151.Click
        Dim Planillascaja As New PlanillaDescuentocaja
        ModuloCodigo = "Planilla de Descuento"
        If sentFuncion.Entrar_OpciondeMenu(UsuCodigo, ModuloCodigo, EmpCodigo, NumSistemas) = False Then
            MsgBox("Acceso Denegado", MsgBoxStyle.Critical + MsgBoxStyle.OKOnly, "Control de Acceso")
        Else
            AbreForm(Planillascaja)
            If sentFuncion.Otorgarpermisos_reportes _
                (ModuloCodigo, NumSistemas, UsuCodigo, _
                         "MODULOS", "USUARIO", "SISTEMAS", "MODULOUSUARIO", _
                      Planillascaja.cmdMostrar, EmpCodigo) = False Then
                MsgBox("Usuario no tiene Permiso", MsgBoxStyle.Information + MsgBoxStyle.OKOnly, "Error")
                Exit Sub
            End If
        End If
    End Sub

    Private Sub MenuItem143_Click_1(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItem143.Click

    End Sub

    ''' <summary>
    ''' Report flow for PlanillaDescuentoAso. Because its module name matches the MenuItem151
    ''' handler, both payroll-discount windows go through one entry check name.
    ''' </summary>
    Private Sub MenuItem152_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItem152.Click
        Dim Planillasocio As New PlanillaDescuentoAso
        ModuloCodigo = "Planilla de Descuento"
        If sentFuncion.Entrar_OpciondeMenu(UsuCodigo, ModuloCodigo, EmpCodigo, NumSistemas) = False Then
            MsgBox("Acceso Denegado", MsgBoxStyle.Critical + MsgBoxStyle.OKOnly, "Control de Acceso")
        Else
            AbreForm(Planillasocio)
            If sentFuncion.Otorgarpermisos_reportes _
                (ModuloCodigo, NumSistemas, UsuCodigo, _
                         "MODULOS", "USUARIO", "SISTEMAS", "MODULOUSUARIO", _
                      Planillasocio.cmdMostrar, EmpCodigo) = False Then
                MsgBox("Usuario no tiene Permiso", MsgBoxStyle.Information + MsgBoxStyle.OKOnly, "Error")
                Exit Sub
            End If
        End If
    End Sub

    ''' <summary>
    ''' Evento is opened under "Evento Social". As with Aporte, cmdGenerar is the button passed to
    ''' the report permission call.
    ''' </summary>
    Private Sub MenuItem154_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItem154.Click
        Dim nEvento As New Evento
        ModuloCodigo = "Evento Social"
        If sentFuncion.Entrar_OpciondeMenu(UsuCodigo, ModuloCodigo, EmpCodigo, NumSistemas) = False Then
            MsgBox("Acceso Denegado", MsgBoxStyle.Critical + MsgBoxStyle.OKOnly, "Control de Acceso")
        Else
            AbreForm(nEvento)
            If sentFuncion.Otorgarpermisos_reportes _
                (ModuloCodigo, NumSistemas, UsuCodigo, _
                         "MODULOS", "USUARIO", "SISTEMAS", "MODULOUSUARIO", _
                      nEvento.cmdGenerar, EmpCodigo) = False Then
                MsgBox("Usuario no tiene Permiso", MsgBoxStyle.Information + MsgBoxStyle.OKOnly, "Error")
                Exit Sub
            End If
        End If
    End Sub

    ''' <summary>
    ''' SeguroMedico is opened under "Seguro Medico", again with cmdGenerar as the checked button.
    ''' </summary>
    Private Sub MenuItem155_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItem155.Click
        Dim nSeguro As New SeguroMedico
        ModuloCodigo = "Seguro Medico"
        If sentFuncion.Entrar_OpciondeMenu(UsuCodigo, ModuloCodigo, EmpCodigo, NumSistemas) = False Then
            MsgBox("Acceso Denegado", MsgBoxStyle.Critical + MsgBoxStyle.OKOnly, "Control de Acceso")
        Else
            AbreForm(nSeguro)
            If sentFuncion.Otorgarpermisos_reportes _
                (ModuloCodigo, NumSistemas, UsuCodigo, _
                         "MODULOS", "USUARIO", "SISTEMAS", "MODULOUSUARIO", _
                      nSeguro.cmdGenerar, EmpCodigo) = False Then
                MsgBox("Usuario no tiene Permiso", MsgBoxStyle.Information + MsgBoxStyle.OKOnly, "Error")
                Exit Sub
            End If
        End If
    End Sub

    ''' <summary>
    ''' Report flow for LevantaAquiPago under "Levantar Aqui Pago", using cmdMostrar.
    ''' </summary>
    Private Sub MenuItem119_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItem119.Click
        Dim nAquiPago As New LevantaAquiPago
        ModuloCodigo = "Levantar Aqui Pago"
        If sentFuncion.Entrar_OpciondeMenu(UsuCodigo, ModuloCodigo, EmpCodigo, NumSistemas) = False Then
            MsgBox("Acceso Denegado", MsgBoxStyle.Critical + MsgBoxStyle.OKOnly, "Control de Acceso")
        Else
            AbreForm(nAquiPago)
            If sentFuncion.Otorgarpermisos_reportes _
                (ModuloCodigo, NumSistemas, UsuCodigo, _
                         "MODULOS", "USUARIO", "SISTEMAS", "MODULOUSUARIO", _
                      nAquiPago.cmdMostrar, EmpCodigo) = False Then
                MsgBox("Usuario no tiene Permiso", MsgBoxStyle.Information + MsgBoxStyle.OKOnly, "Error")
                Exit Sub
            End If
        End If
    End Sub

    ''' <summary>
    ''' Report flow for LevantaAquiPagoMovimiento. It has its own module name, distinct from the
    ''' LevantaAquiPago handler, so its access is checked separately.
    ''' </summary>
    Private Sub MenuItem120_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItem120.Click
        Dim nAquiPagoMov As New LevantaAquiPagoMovimiento
        ModuloCodigo = "Levantar Aqui Pago Movimiento"
        If sentFuncion.Entrar_OpciondeMenu(UsuCodigo, ModuloCodigo, EmpCodigo, NumSistemas) = False Then
            MsgBox("Acceso Denegado", MsgBoxStyle.Critical + MsgBoxStyle.OKOnly, "Control de Acceso")
        Else
            AbreForm(nAquiPagoMov)
            If sentFuncion.Otorgarpermisos_reportes _
                (ModuloCodigo, NumSistemas, UsuCodigo, _
                         "MODULOS", "USUARIO", "SISTEMAS", "MODULOUSUARIO", _
                      nAquiPagoMov.cmdMostrar, EmpCodigo) = False Then
                MsgBox("Usuario no tiene Permiso", MsgBoxStyle.Information + MsgBoxStyle.OKOnly, "Error")
                Exit Sub
            End If
        End If
    End Sub

    Private Sub MenuItem156_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItem156.Click

    End Sub

    ''' <summary>
    ''' Cash-intake entry for the IngresoASO form. AccesoCajero is shown modally first, and its Tag
    ''' is read only after it closes. Anything else happens only if the dialog left a Tag that
    ''' compares equal to True; otherwise the Else branch just disposes it.
    ''' </summary>
    Private Sub MenuItem158_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItem158.Click
        Dim nCajero As New AccesoCajero
        nCajero.ShowDialog()
        ' With Option Strict Off, Tag (typed Object) is compared with True late-bound at run time
        ' instead of being rejected at compile time.
        If nCajero.Tag = True Then
            Dim ingresosAsociados As New IngresoASO
            ' Each of the three labels gets a raw code in Tag and a display string in Text:
            ' SucCodigo on Label18, NumCaja on Label19 and CodCobrador on Label20.
            ingresosAsociados.Label18.Tag = SucCodigo
            ' The text comes from funcion.Descripcion_Tabla, called with description column,
            ' table, key column, key as text and company. For example, a branch description
            ' "Central" and EmpDescripcion "Matriz" produce "Central - Matriz - ", trailing
            ' separator included.
            ingresosAsociados.Label18.Text = funcion.Descripcion_Tabla("DESSUCURSAL", "SUCURSAL", "CODSUCURSAL", CStr(SucCodigo), EmpCodigo) & " - " & EmpDescripcion & " - "
            ingresosAsociados.Label19.Tag = NumCaja
            ' NumeroCaja is prefixed to the description looked up by NumCaja. For example,
            ' NumeroCaja "2" and a looked-up description "Principal" give "2 - Principal". CStr
            ' turns the numeric code into the key text the lookup takes.
            ingresosAsociados.Label19.Text = NumeroCaja & " - " & funcion.Descripcion_Tabla("DESCAJA", "PRESTAMOCAJA", "CODCAJA", CStr(NumCaja), EmpCodigo)
            ingresosAsociados.Label20.Tag = CodCobrador
            ingresosAsociados.Label20.Text = DesCobrador
            ' Disposed once Tag has been read, because a form shown with ShowDialog is not
            ' disposed automatically when it closes. The Else branch disposes it on the other
            ' path, so both outcomes release the dialog.
            nCajero.Dispose()

            ' The module check comes only after the cashier dialog succeeds. A user who passes
            ' AccesoCajero but is denied here ends with a filled IngresoASO form that is never
            ' shown.
            ModuloCodigo = "Ingreso"
            If sentFuncion.Entrar_OpciondeMenu(UsuCodigo, ModuloCodigo, EmpCodigo, NumSistemas) = False Then
                MsgBox("Acceso Denegado", MsgBoxStyle.Critical + MsgBoxStyle.OKOnly, "Control de Acceso")
            Else
                ' The eighth button passed here is cmdGrabar, where the order handlers pass
                ' cmdModificar.
                If sentFuncion.Otorgarpermisos_sin_reporte _
                         (ModuloCodigo, NumSistemas, UsuCodigo, _
                                  "MODULOS", "USUARIO", "SISTEMAS", "MODULOUSUARIO", _
                                  ingresosAsociados.cmdAnterior, ingresosAsociados.cmdPrimero, _
                                  ingresosAsociados.cmdSiguiente, ingresosAsociados.cmdUltimo, _
                                  ingresosAsociados.cmdEliminar, ingresosAsociados.cmdBuscar, _
                                  ingresosAsociados.cmdNuevo, ingresosAsociados.cmdGrabar, EmpCodigo) = False Then
                    MsgBox("Usuario no tiene Permiso", MsgBoxStyle.Information + MsgBoxStyle.OKOnly, "Error")
                End If
                ' Shown modally after its labels and buttons are set, so the intake form opens
                ' with branch, cash-box and collector already filled in.
                ingresosAsociados.ShowDialog()
            End If
        Else
            nCajero.Dispose()
        End If
    End Sub

    ''' <summary>
    ''' Same cashier-gated flow as the MenuItem158 handler, but it builds an Ingreso form instead of
    ''' IngresoASO. Any change to label filling, disposal or the access check usually has to be made
    ''' in both handlers.
    ''' </summary>
    Private Sub MenuItem160_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItem160.Click
        Dim nCajero As New AccesoCajero
        nCajero.ShowDialog()
        ' Late-bound comparison of the Object-typed Tag with True, as in the MenuItem158 handler.
        ' Any other value skips straight to disposing the cashier dialog.
        If nCajero.Tag = True Then
            Dim ingresos As New Ingreso
            ingresos.Label18.Tag = SucCodigo
            ingresos.Label18.Text = funcion.Descripcion_Tabla("DESSUCURSAL", "SUCURSAL", "CODSUCURSAL", CStr(SucCodigo), EmpCodigo) & " - " & EmpDescripcion & " - "
            ingresos.Label19.Tag = NumCaja
            ingresos.Label19.Text = NumeroCaja & " - " & funcion.Descripcion_Tabla("DESCAJA", "PRESTAMOCAJA", "CODCAJA", CStr(NumCaja), EmpCodigo)
            ingresos.Label20.Tag = CodCobrador
            ingresos.Label20.Text = DesCobrador
            ' Disposal comes after the last use of the cashier dialog and before the module check.
            nCajero.Dispose()

            ModuloCodigo = "Ingreso"
            If sentFuncion.Entrar_OpciondeMenu(UsuCodigo, ModuloCodigo, EmpCodigo, NumSistemas) = False Then
                MsgBox("Acceso Denegado", MsgBoxStyle.Critical + MsgBoxStyle.OKOnly, "Control de Acceso")
            Else
                If sentFuncion.Otorgarpermisos_sin_reporte _
                         (ModuloCodigo, NumSistemas, UsuCodigo, _
                                  "MODULOS", "USUARIO", "SISTEMAS", "MODULOUSUARIO", _
                                  ingresos.cmdAnterior, ingresos.cmdPrimero, _
                                  ingresos.cmdSiguiente, ingresos.cmdUltimo, _
                                  ingresos.cmdEliminar, ingresos.cmdBuscar, _
                                  ingresos.cmdNuevo, ingresos.cmdGrabar, EmpCodigo) = False Then
                    MsgBox("Usuario no tiene Permiso", MsgBoxStyle.Information + MsgBoxStyle.OKOnly, "Error")
                End If
                ' The modal display comes last, after the Otorgarpermisos_sin_reporte call has
                ' received cmdGrabar and the other seven buttons.
                ingresos.ShowDialog()
            End If
        Else
            nCajero.Dispose()
        End If
    End Sub

End Class
End Namespace
