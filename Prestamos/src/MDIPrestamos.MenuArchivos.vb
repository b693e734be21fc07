' These are the MDI form's menu click handlers. Each opens a maintenance or report screen behind a
' two-stage permission check. A handler stores a module name in the shared ModuloCodigo value and
' asks sentFuncion.Entrar_OpciondeMenu whether user UsuCodigo may enter that module for company
' EmpCodigo and system NumSistemas; a result of 0 means denied. Otherwise it opens the form with
' AbreForm and hands the form's buttons to Otorgarpermisos_sin_reporte, or a single action button
' to Otorgarpermisos_reportes; a False result there only shows a message. The income and expense
' entries first run a modal AccesoCajero dialog and build their screen only when that dialog's Tag
' is True.
Namespace Prestamos
Partial Public Class MDIPrestamos
    Inherits System.Windows.Forms.Form
    ''' <summary>
    ''' Opens the supplier screen. The form is created before the access check so that its buttons
    ''' exist when they are passed to the permission call; if access is denied, the instance is
    ''' simply never shown.
    ''' </summary>
    Private Sub MenuItem121_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItem121.Click
        Dim frmproveedor As New Proveedor

        ' ModuloCodigo must be set before Entrar_OpciondeMenu, and the same value is later passed
        ' to the grant call, so both checks refer to the same module entry. It also stays set to
        ' the last module opened.
        ModuloCodigo = "Proveedor" 'tabla de modulos 
        ' Any nonzero result lets the form open; only 0 blocks it.
        If sentFuncion.Entrar_OpciondeMenu(UsuCodigo, ModuloCodigo, EmpCodigo, NumSistemas) = 0 Then
            MsgBox("Acceso Denegado", MsgBoxStyle.Critical, "Control de Acceso")
        Else
            AbreForm(frmproveedor)
            ' The buttons go in a fixed positional order (previous, first, next, last, delete,
            ' search, new, modify), which must match the parameter list. The four string literals,
            ' the same in every handler, tell the grant lookup which modules, users, systems and
            ' module-user tables to read.
            If sentFuncion.Otorgarpermisos_sin_reporte(ModuloCodigo, NumSistemas, UsuCodigo, "MODULOS", "USUARIO", "SISTEMAS", "MODULOUSUARIO", frmproveedor.cmdAnterior, frmproveedor.cmdPrimero, frmproveedor.cmdSiguiente, frmproveedor.cmdUltimo, frmproveedor.cmdEliminar, frmproveedor.cmdBuscar, frmproveedor.cmdNuevo, frmproveedor.cmdModificar, EmpCodigo) = False Then
                ' A False result only warns the user; the form has already been opened by AbreForm
                ' and nothing here closes it.
                MsgBox("Usuario no tiene Permiso", MsgBoxStyle.Information, "Error")

            End If
        End If

    End Sub

    ''' <summary>
    ''' Same check, open and grant sequence as the supplier handler, governed by the "Concepto"
    ''' module entry.
    ''' </summary>
    Private Sub MenuItem126_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItem126.Click
        Dim frmConcepto As New Concepto

        ModuloCodigo = "Concepto" 'tabla de modulos 
        If sentFuncion.Entrar_OpciondeMenu(UsuCodigo, ModuloCodigo, EmpCodigo, NumSistemas) = 0 Then
            MsgBox("Acceso Denegado", MsgBoxStyle.Critical, "Control de Acceso")
        Else
            AbreForm(frmConcepto)
            If sentFuncion.Otorgarpermisos_sin_reporte(ModuloCodigo, NumSistemas, UsuCodigo, "MODULOS", "USUARIO", "SISTEMAS", "MODULOUSUARIO", frmConcepto.cmdAnterior, frmConcepto.cmdPrimero, frmConcepto.cmdSiguiente, frmConcepto.cmdUltimo, frmConcepto.cmdEliminar, frmConcepto.cmdBuscar, frmConcepto.cmdNuevo, frmConcepto.cmdModificar, EmpCodigo) = False Then
                MsgBox("Usuario no tiene Permiso", MsgBoxStyle.Information, "Error")

            End If
        End If

    End Sub

    ''' <summary>
    ''' Same sequence for the Rubro screen under the "Rubro" module entry.
    ''' </summary>
    Private Sub MenuItem122_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItem122.Click
        Dim frmRubro As New Rubro

        ModuloCodigo = "Rubro" 'tabla de modulos 
        If sentFuncion.Entrar_OpciondeMenu(UsuCodigo, ModuloCodigo, EmpCodigo, NumSistemas) = 0 Then
            MsgBox("Acceso Denegado", MsgBoxStyle.Critical, "Control de Acceso")
        Else
            AbreForm(frmRubro)
            If sentFuncion.Otorgarpermisos_sin_reporte(ModuloCodigo, NumSistemas, UsuCodigo, "MODULOS", "USUARIO", "SISTEMAS", "MODULOUSUARIO", frmRubro.cmdAnterior, frmRubro.cmdPrimero, frmRubro.cmdSiguiente, frmRubro.cmdUltimo, frmRubro.cmdEliminar, frmRubro.cmdBuscar, frmRubro.cmdNuevo, frmRubro.cmdModificar, EmpCodigo) = False Then
                MsgBox("Usuario no tiene Permiso", MsgBoxStyle.Information, "Error")

            End If
        End If

    End Sub

    ''' <summary>
    ''' Has no body, so clicking MenuItem123 does nothing; the Aporte screen is reached through
    ''' MenuItem1 in MenuItem123_Click_1.
    ''' </summary>
    Private Sub MenuItem123_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItem123.Click

    End Sub

    Private Sub MenuItem124_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItem124.Click
        ' This screen is governed by its own "Evento Social" module entry, not the "Seguro" one
        ' MenuItem125 checks.
        Dim frmSeguro As New EventoSocial
        ModuloCodigo = "Evento Social" 'tabla de modulos 
        If sentFuncion.Entrar_OpciondeMenu(UsuCodigo, ModuloCodigo, EmpCodigo, NumSistemas) = 0 Then
            MsgBox("Acceso Denegado", MsgBoxStyle.Critical, "Control de Acceso")
        Else
            AbreForm(frmSeguro)
            If sentFuncion.Otorgarpermisos_sin_reporte(ModuloCodigo, NumSistemas, UsuCodigo, "MODULOS", "USUARIO", "SISTEMAS", "MODULOUSUARIO", frmSeguro.cmdAnterior, frmSeguro.cmdPrimero, frmSeguro.cmdSiguiente, frmSeguro.cmdUltimo, frmSeguro.cmdEliminar, frmSeguro.cmdBuscar, frmSeguro.cmdNuevo, frmSeguro.cmdModificar, EmpCodigo) = False Then
                MsgBox("Usuario no tiene Permiso", MsgBoxStyle.Information, "Error")
            End If
        End If

    End Sub

    ''' <summary>
    ''' Opens the Seguro screen under the "Seguro" module entry, using the same eight-button grant
    ''' call as the other maintenance screens.
    ''' </summary>
    Private Sub MenuItem125_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItem125.Click
        Dim frmSeguro As New Seguro
        ModuloCodigo = "Seguro" 'tabla de modulos 
        If sentFuncion.Entrar_OpciondeMenu(UsuCodigo, ModuloCodigo, EmpCodigo, NumSistemas) = 0 Then
            MsgBox("Acceso Denegado", MsgBoxStyle.Critical, "Control de Acceso")
        Else
            AbreForm(frmSeguro)
            If sentFuncion.Otorgarpermisos_sin_reporte(ModuloCodigo, NumSistemas, UsuCodigo, "MODULOS", "USUARIO", "SISTEMAS", "MODULOUSUARIO", frmSeguro.cmdAnterior, frmSeguro.cmdPrimero, frmSeguro.cmdSiguiente, frmSeguro.cmdUltimo, frmSeguro.cmdEliminar, frmSeguro.cmdBuscar, frmSeguro.cmdNuevo, frmSeguro.cmdModificar, EmpCodigo) = False Then
                MsgBox("Usuario no tiene Permiso", MsgBoxStyle.Information, "Error")
            End If
        End If
    End Sub

    ''' <summary>
    ''' Same sequence for the Asociacion screen.
    ''' </summary>
    Private Sub MenuItem113_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItem113.Click
        Dim frmAsociacion As New Asociacion
        ' The module name includes an accented character and must match the stored module name
        ' exactly, accent included, or Entrar_OpciondeMenu will not find it.
        ModuloCodigo = "Asociación" 'tabla de modulos 
        If sentFuncion.Entrar_OpciondeMenu(UsuCodigo, ModuloCodigo, EmpCodigo, NumSistemas) = 0 Then
            MsgBox("Acceso Denegado", MsgBoxStyle.Critical, "Control de Acceso")
        Else
            AbreForm(frmAsociacion)
            If sentFuncion.Otorgarpermisos_sin_reporte(ModuloCodigo, NumSistemas, UsuCodigo, "MODULOS", "USUARIO", "SISTEMAS", "MODULOUSUARIO", frmAsociacion.cmdAnterior, frmAsociacion.cmdPrimero, frmAsociacion.cmdSiguiente, frmAsociacion.cmdUltimo, frmAsociacion.cmdEliminar, frmAsociacion.cmdBuscar, frmAsociacion.cmdNuevo, frmAsociacion.cmdModificar, EmpCodigo) = False Then
                MsgBox("Usuario no tiene Permiso", MsgBoxStyle.Information, "Error")
            End If
        End If
    End Sub

    ''' <summary>
    ''' Same sequence for FirmasAsociacion, under the accented module name "Firmas de Asociación".
    ''' </summary>
    Private Sub MenuItem114_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItem114.Click
        Dim frmFirmas As New FirmasAsociacion
        ModuloCodigo = "Firmas de Asociación" 'tabla de modulos 
        If sentFuncion.Entrar_OpciondeMenu(UsuCodigo, ModuloCodigo, EmpCodigo, NumSistemas) = 0 Then
            MsgBox("Acceso Denegado", MsgBoxStyle.Critical, "Control de Acceso")
        Else
            AbreForm(frmFirmas)
            If sentFuncion.Otorgarpermisos_sin_reporte(ModuloCodigo, NumSistemas, UsuCodigo, "MODULOS", "USUARIO", "SISTEMAS", "MODULOUSUARIO", frmFirmas.cmdAnterior, frmFirmas.cmdPrimero, frmFirmas.cmdSiguiente, frmFirmas.cmdUltimo, frmFirmas.cmdEliminar, frmFirmas.cmdBuscar, frmFirmas.cmdNuevo, frmFirmas.cmdModificar, EmpCodigo) = False Then
                MsgBox("Usuario no tiene Permiso", MsgBoxStyle.Information, "Error")
            End If
        End If
    End Sub

    ''' <summary>
    ''' Same sequence for the Contrato screen under the "Contrato" module entry.
    ''' </summary>
    Private Sub MenuItem115_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItem115.Click
        Dim frmContrato As New Contrato
        ModuloCodigo = "Contrato" 'tabla de modulos 
        If sentFuncion.Entrar_OpciondeMenu(UsuCodigo, ModuloCodigo, EmpCodigo, NumSistemas) = 0 Then
            MsgBox("Acceso Denegado", MsgBoxStyle.Critical, "Control de Acceso")
        Else
            AbreForm(frmContrato)
            If sentFuncion.Otorgarpermisos_sin_reporte(ModuloCodigo, NumSistemas, UsuCodigo, "MODULOS", "USUARIO", "SISTEMAS", "MODULOUSUARIO", frmContrato.cmdAnterior, frmContrato.cmdPrimero, frmContrato.cmdSiguiente, frmContrato.cmdUltimo, frmContrato.cmdEliminar, frmContrato.cmdBuscar, frmContrato.cmdNuevo, frmContrato.cmdModificar, EmpCodigo) = False Then
                MsgBox("Usuario no tiene Permiso", MsgBoxStyle.Information, "Error")
            End If
        End If
    End Sub

    ''' <summary>
    ''' Same sequence for TipoCredito; the module name "Tipo de Crédito" contains spaces and an
    ''' accent, both part of the lookup key.
    ''' </summary>
    Private Sub MenuItem116_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItem116.Click
        Dim frmTipoCredito As New TipoCredito
        ModuloCodigo = "Tipo de Crédito" 'tabla de modulos 
        If sentFuncion.Entrar_OpciondeMenu(UsuCodigo, ModuloCodigo, EmpCodigo, NumSistemas) = 0 Then
            MsgBox("Acceso Denegado", MsgBoxStyle.Critical, "Control de Acceso")
        Else
            AbreForm(frmTipoCredito)
            If sentFuncion.Otorgarpermisos_sin_reporte(ModuloCodigo, NumSistemas, UsuCodigo, "MODULOS", "USUARIO", "SISTEMAS", "MODULOUSUARIO", frmTipoCredito.cmdAnterior, frmTipoCredito.cmdPrimero, frmTipoCredito.cmdSiguiente, frmTipoCredito.cmdUltimo, frmTipoCredito.cmdEliminar, frmTipoCredito.cmdBuscar, frmTipoCredito.cmdNuevo, frmTipoCredito.cmdModificar, EmpCodigo) = False Then
                MsgBox("Usuario no tiene Permiso", MsgBoxStyle.Information, "Error")
            End If
        End If
    End Sub

    ''' <summary>
    ''' Opens the Cliente form, but access is checked under the module name "Socios". Permissions
    ''' for this screen must therefore be granted to that module, not one named after the form.
    ''' </summary>
    Private Sub MenuItem40_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItem40.Click
        Dim frmCliente As New Cliente
        ModuloCodigo = "Socios" 'tabla de modulos 
        If sentFuncion.Entrar_OpciondeMenu(UsuCodigo, ModuloCodigo, EmpCodigo, NumSistemas) = 0 Then
            MsgBox("Acceso Denegado", MsgBoxStyle.Critical, "Control de Acceso")
        Else
            AbreForm(frmCliente)
            If sentFuncion.Otorgarpermisos_sin_reporte(ModuloCodigo, NumSistemas, UsuCodigo, "MODULOS", "USUARIO", "SISTEMAS", "MODULOUSUARIO", frmCliente.cmdAnterior, frmCliente.cmdPrimero, frmCliente.cmdSiguiente, frmCliente.cmdUltimo, frmCliente.cmdEliminar, frmCliente.cmdBuscar, frmCliente.cmdNuevo, frmCliente.cmdModificar, EmpCodigo) = False Then
                MsgBox("Usuario no tiene Permiso", MsgBoxStyle.Information, "Error")
            End If
        End If
    End Sub

    ''' <summary>
    ''' Same sequence for the Codeudor screen under the "Codeudor" module entry.
    ''' </summary>
    Private Sub MenuItem41_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItem41.Click
        Dim frmCodeudor As New Codeudor
        ModuloCodigo = "Codeudor" 'tabla de modulos 
        If sentFuncion.Entrar_OpciondeMenu(UsuCodigo, ModuloCodigo, EmpCodigo, NumSistemas) = 0 Then
            MsgBox("Acceso Denegado", MsgBoxStyle.Critical, "Control de Acceso")
        Else
            AbreForm(frmCodeudor)
            If sentFuncion.Otorgarpermisos_sin_reporte(ModuloCodigo, NumSistemas, UsuCodigo, "MODULOS", "USUARIO", "SISTEMAS", "MODULOUSUARIO", frmCodeudor.cmdAnterior, frmCodeudor.cmdPrimero, frmCodeudor.cmdSiguiente, frmCodeudor.cmdUltimo, frmCodeudor.cmdEliminar, frmCodeudor.cmdBuscar, frmCodeudor.cmdNuevo, frmCodeudor.cmdModificar, EmpCodigo) = False Then
                MsgBox("Usuario no tiene Permiso", MsgBoxStyle.Information, "Error")
            End If
        End If
    End Sub

    ''' <summary>
    ''' Despite its name, this handler is wired to MenuItem1.Click. It opens the Aporte screen,
    ''' which uses the report variant of the grant call.
    ''' </summary>
    Private Sub MenuItem123_Click_1(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItem1.Click
        Dim frm As New Aporte

        ModuloCodigo = "Aporte" 'tabla de modulos 
        If sentFuncion.Entrar_OpciondeMenu(UsuCodigo, ModuloCodigo, EmpCodigo, NumSistemas) = 0 Then
            MsgBox("Acceso Denegado", MsgBoxStyle.Critical, "Control de Acceso")
        Else
            AbreForm(frm)
            ' Otorgarpermisos_reportes takes a single button, here cmdGenerar, in place of the
            ' eight navigation and edit buttons used by the maintenance screens.
            If sentFuncion.Otorgarpermisos_reportes(ModuloCodigo, NumSistemas, UsuCodigo, "MODULOS", "USUARIO", "SISTEMAS", "MODULOUSUARIO", frm.cmdGenerar, EmpCodigo) = False Then
                MsgBox("Usuario no tiene Permiso", MsgBoxStyle.Information, "Error")

            End If
        End If

    End Sub


    ''' <summary>
    ''' Opens the per-client collections range screen. Only its cmdMostrar button is passed to the
    ''' report grant call.
    ''' </summary>
    Private Sub MenuItem130_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItem130.Click
        Dim frmrango As New RangoPagosPorCliente
        ModuloCodigo = "Registro de Cobros por Cliente"
        If sentFuncion.Entrar_OpciondeMenu(UsuCodigo, ModuloCodigo, EmpCodigo, NumSistemas) = 0 Then
            MsgBox("Acceso Denegado", MsgBoxStyle.Critical, "Control de Acceso")
        Else
            AbreForm(frmrango)

            If sentFuncion.Otorgarpermisos_reportes(ModuloCodigo, NumSistemas, UsuCodigo, "MODULOS", "USUARIO", "SISTEMAS", "MODULOUSUARIO", frmrango.cmdMostrar, EmpCodigo) = False Then
                MsgBox("Usuario no tiene Permiso", MsgBoxStyle.Information, "Error")
            End If

        End If
    End Sub

    ''' <summary>
    ''' Cash income entry. The AccesoCajero dialog runs modally first, and the Ingreso screen is
    ''' created only if that dialog finishes with its Tag set to True.
    ''' </summary>
    Private Sub MenuItem132_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItem132.Click
        Dim frm As New AccesoCajero
        Dim fr As Ingreso
        frm.ShowDialog()

        ' Tag is an Object and is compared to True by late binding, so any other value, including
        ' a Tag never set, takes the Else branch.
        If frm.Tag = True Then
            fr = New Ingreso
            ' Each header label carries a code in Tag and a readable text in Text, so the income
            ' screen has both the branch code and its description.
            fr.Label18.Tag = SucCodigo
            ' Descripcion_Tabla is called with the description column, table, key column, key
            ' value and company. The resulting text is "<branch description> - <EmpDescripcion> -
            ' ", ending with a trailing separator.
            fr.Label18.Text = funcion.Descripcion_Tabla("DESSUCURSAL", "SUCURSAL", "CODSUCURSAL", SucCodigo, EmpCodigo) & " - " & EmpDescripcion & " - "
            ' The label's Tag holds NumCaja, which is also the key for the box description lookup,
            ' while the visible text starts with NumeroCaja; these are two separate values.
            fr.Label19.Tag = NumCaja
            fr.Label19.Text = NumeroCaja & " - " & funcion.Descripcion_Tabla("DESCAJA", "PRESTAMOCAJA", "CODCAJA", NumCaja, EmpCodigo)
            fr.Label20.Tag = CodCobrador
            fr.Label20.Text = DesCobrador
            ' The access dialog is disposed here once its session values have been read into the
            ' labels; the Else branch disposes it too, so both paths release it.
            frm.Dispose()
            ModuloCodigo = "Ingreso"
            ' The module check comes after the cashier dialog, so a user without the "Ingreso"
            ' module still has to pass through that dialog before being refused.
            If sentFuncion.Entrar_OpciondeMenu(UsuCodigo, ModuloCodigo, EmpCodigo, NumSistemas) = 0 Then
                MsgBox("Acceso Denegado", MsgBoxStyle.Critical, "Control de Acceso")
            Else
                ' Here the eighth button slot receives cmdGrabar instead of the cmdModificar used
                ' by the other maintenance screens.
                If sentFuncion.Otorgarpermisos_sin_reporte(ModuloCodigo, NumSistemas, UsuCodigo, "MODULOS", "USUARIO", "SISTEMAS", "MODULOUSUARIO", fr.cmdAnterior, fr.cmdPrimero, fr.cmdSiguiente, fr.cmdUltimo, fr.cmdEliminar, fr.cmdBuscar, fr.cmdNuevo, fr.cmdGrabar, EmpCodigo) = False Then
                    MsgBox("Usuario no tiene Permiso", MsgBoxStyle.Information, "Error")
                End If
                ' The screen is shown modally rather than through AbreForm, so this handler blocks
                ' until it closes. It is shown even when the grant call above returned False.
                fr.ShowDialog() 'Modal
            End If
        Else
            ' When the cashier dialog did not set Tag to True, the dialog is released and no
            ' Ingreso form is ever created.
            frm.Dispose()
        End If
    End Sub

    ''' <summary>
    ''' Same sequence for the PrestamoCajero screen under the "Cajero" module entry.
    ''' </summary>
    Private Sub MenuItem135_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItem135.Click
        Dim frmPrestamoCajero As New PrestamoCajero
        ModuloCodigo = "Cajero" 'tabla de modulos 
        If sentFuncion.Entrar_OpciondeMenu(UsuCodigo, ModuloCodigo, EmpCodigo, NumSistemas) = 0 Then
            MsgBox("Acceso Denegado", MsgBoxStyle.Critical, "Control de Acceso")
        Else
            AbreForm(frmPrestamoCajero)
            If sentFuncion.Otorgarpermisos_sin_reporte(ModuloCodigo, NumSistemas, UsuCodigo, "MODULOS", "USUARIO", "SISTEMAS", "MODULOUSUARIO", frmPrestamoCajero.cmdAnterior, frmPrestamoCajero.cmdPrimero, frmPrestamoCajero.cmdSiguiente, frmPrestamoCajero.cmdUltimo, frmPrestamoCajero.cmdEliminar, frmPrestamoCajero.cmdBuscar, frmPrestamoCajero.cmdNuevo, frmPrestamoCajero.cmdModificar, EmpCodigo) = False Then
                MsgBox("Usuario no tiene Permiso", MsgBoxStyle.Information, "Error")

            End If
        End If


    End Sub

  
    ''' <summary>
    ''' Same sequence for the PrestamoCaja screen under the "Caja" module entry.
    ''' </summary>
    Private Sub MenuItem134_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItem134.Click
        Dim frCaja As New PrestamoCaja
        ModuloCodigo = "Caja" 'tabla de modulos 
        If sentFuncion.Entrar_OpciondeMenu(UsuCodigo, ModuloCodigo, EmpCodigo, NumSistemas) = 0 Then
            MsgBox("Acceso Denegado", MsgBoxStyle.Critical, "Control de Acceso")
        Else
            AbreForm(frCaja)
            If sentFuncion.Otorgarpermisos_sin_reporte(ModuloCodigo, NumSistemas, UsuCodigo, "MODULOS", "USUARIO", "SISTEMAS", "MODULOUSUARIO", frCaja.cmdAnterior, frCaja.cmdPrimero, frCaja.cmdSiguiente, frCaja.cmdUltimo, frCaja.cmdEliminar, frCaja.cmdBuscar, frCaja.cmdNuevo, frCaja.cmdModificar, EmpCodigo) = False Then
                MsgBox("Usuario no tiene Permiso", MsgBoxStyle.Information, "Error")

            End If
        End If

        
    End Sub

    ''' <summary>
    ''' Cash expense entry, following the same flow as the income handler: cashier dialog, header
    ''' labels filled from session values, then a check under the "Egreso" module and a modal
    ''' CajaEgreso screen.
    ''' </summary>
    Private Sub MenuItem133_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItem133.Click
        Dim frm As New AccesoCajero
        Dim fr As CajaEgreso
        frm.ShowDialog()


        ' Like the income handler, only an exact True in the dialog's Tag proceeds; anything else
        ' disposes the dialog in the Else branch.
        If frm.Tag = True Then
            fr = New CajaEgreso
            fr.Label18.Tag = SucCodigo
            fr.Label18.Text = funcion.Descripcion_Tabla("DESSUCURSAL", "SUCURSAL", "CODSUCURSAL", SucCodigo, EmpCodigo) & " - " & EmpDescripcion & " - "
            fr.Label19.Tag = NumCaja
            fr.Label19.Text = NumeroCaja & " - " & funcion.Descripcion_Tabla("DESCAJA", "PRESTAMOCAJA", "CODCAJA", NumCaja, EmpCodigo)
            fr.Label20.Tag = CodCobrador
            fr.Label20.Text = DesCobrador
            frm.Dispose()
            ModuloCodigo = "Egreso"
            If sentFuncion.Entrar_OpciondeMenu(UsuCodigo, ModuloCodigo, EmpCodigo, NumSistemas) = 0 Then
                MsgBox("Acceso Denegado", MsgBoxStyle.Critical, "Control de Acceso")
            Else
                ' Unlike the income handler, the eighth slot here gets cmdModificar, so the two
                ' cash screens expose different save buttons to the grant call.
                If sentFuncion.Otorgarpermisos_sin_reporte(ModuloCodigo, NumSistemas, UsuCodigo, "MODULOS", "USUARIO", "SISTEMAS", "MODULOUSUARIO", fr.cmdAnterior, fr.cmdPrimero, fr.cmdSiguiente, fr.cmdUltimo, fr.cmdEliminar, fr.cmdBuscar, fr.cmdNuevo, fr.cmdModificar, EmpCodigo) = False Then
                    MsgBox("Usuario no tiene Permiso", MsgBoxStyle.Information, "Error")
                End If
                ' Modal display again, so control returns to the menu only after the expense
                ' screen closes.
                fr.ShowDialog() 'Modal
            End If
        Else
            frm.Dispose()
        End If
    End Sub

    ''' <summary>
    ''' Opens the box-to-cashier assignment screen. Two local buttons, never added to any form, fill
    ''' the last two button slots of the eight-slot grant call.
    ''' </summary>
    Private Sub MenuItem136_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItem136.Click
        Dim frmPrestamoCajaCajero As New PrestamoCajaCajero
        ' Because these buttons are attached to nothing, whatever the grant call does to the last
        ' two slots has no visible effect on the assignment screen.
        Dim cmdgrabar As New Button
        Dim cmdnuevo As New Button
        ModuloCodigo = "Asignar Caja" 'tabla de modulos 
        If sentFuncion.Entrar_OpciondeMenu(UsuCodigo, ModuloCodigo, EmpCodigo, NumSistemas) = 0 Then
            MsgBox("Acceso Denegado", MsgBoxStyle.Critical, "Control de Acceso")
        Else
            AbreForm(frmPrestamoCajaCajero)
            ' Passes the local buttons as the last two arguments, cmdgrabar in the slot other
            ' handlers fill with cmdNuevo and cmdnuevo in the cmdModificar slot.
            If sentFuncion.Otorgarpermisos_sin_reporte(ModuloCodigo, NumSistemas, UsuCodigo, "MODULOS", "USUARIO", "SISTEMAS", "MODULOUSUARIO", frmPrestamoCajaCajero.cmdAnterior, frmPrestamoCajaCajero.cmdPrimero, frmPrestamoCajaCajero.cmdSiguiente, frmPrestamoCajaCajero.cmdUltimo, frmPrestamoCajaCajero.cmdEliminar, frmPrestamoCajaCajero.cmdbuscar, cmdgrabar, cmdnuevo, EmpCodigo) = False Then
                MsgBox("Usuario no tiene Permiso", MsgBoxStyle.Information, "Error")

            End If
        End If

    End Sub

    ''' <summary>
    ''' Has no body, so clicking MenuItem139 does nothing.
    ''' </summary>
    Private Sub MenuItem139_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItem139.Click

    End Sub

    ''' <summary>
    ''' Opens RangoPagosPorCliente under the same module name as MenuItem130, so one grant for
    ''' "Registro de Cobros por Cliente" governs both menu entries.
    ''' </summary>
    Private Sub MenuItem140_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItem140.Click
        Dim frmrango As New RangoPagosPorCliente
        ModuloCodigo = "Registro de Cobros por Cliente"
        If sentFuncion.Entrar_OpciondeMenu(UsuCodigo, ModuloCodigo, EmpCodigo, NumSistemas) = 0 Then
            MsgBox("Acceso Denegado", MsgBoxStyle.Critical, "Control de Acceso")
        Else
            AbreForm(frmrango)

            ' As in MenuItem130, only cmdMostrar is passed, and a False result shows the warning
            ' while leaving the screen open.
            If sentFuncion.Otorgarpermisos_reportes(ModuloCodigo, NumSistemas, UsuCodigo, "MODULOS", "USUARIO", "SISTEMAS", "MODULOUSUARIO", frmrango.cmdMostrar, EmpCodigo) = False Then
                MsgBox("Usuario no tiene Permiso", MsgBoxStyle.Information, "Error")
            End If

        End If
    End Sub

End Class
End Namespace
