Imports System.Data.SqlClient
Namespace Prestamos
Partial Public Class MDIPrestamos
    Inherits System.Windows.Forms.Form
    ''' <summary>
    ''' Opens the cash-out screen. The cashier must log in before the user's access to the "Egreso"
    ''' module is checked, so a user can pass the cashier login and still be refused.
    ''' </summary>
    Private Sub MenuItem161_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItem161.Click
        Dim Frm As New AccesoCajero
        ' A form shown with ShowDialog is not disposed when it closes, so its Tag can still be
        ' read here. Each branch below must then dispose it.
        Frm.ShowDialog()
        ' The login dialog reports success through its Tag. Any other result, including a
        ' cancelled dialog, only disposes the dialog and opens nothing.
        If Frm.Tag = True Then
            Dim Frm1 As New CajaEgreso
            ' The branch, cash box and collector values are read only after a successful cashier
            ' login. Each label keeps the code in Tag and the readable text in Text. For example,
            ' branch "Centro" and company "ACME" give the text "Centro - ACME - ", with the
            ' trailing separator included.
            Frm1.Label18.Tag = SucCodigo
            Frm1.Label18.Text = funcion.Descripcion_Tabla("DESSUCURSAL", "SUCURSAL", "CODSUCURSAL", SucCodigo, EmpCodigo) + " - " + EmpDescripcion + " - "
            Frm1.Label19.Tag = NumCaja
            Frm1.Label19.Text = NumeroCaja + " - " + funcion.Descripcion_Tabla("DESCAJA", "PRESTAMOCAJA", "CODCAJA", NumCaja, EmpCodigo)
            Frm1.Label20.Tag = CodCobrador
            Frm1.Label20.Text = DesCobrador
            ' The cashier dialog is disposed only after the labels are filled.
            Frm.Dispose()
            ModuloCodigo = "Egreso"
            ' ModuloCodigo is set just before each check. The same value is passed to the
            ' permission call below, so the two must stay in step.
            If sentFuncion.Entrar_OpciondeMenu(UsuCodigo, ModuloCodigo, EmpCodigo, NumSistemas) = False Then
                MsgBox("Acceso Denegado", MsgBoxStyle.Critical, "Control de Acceso")
                Exit Sub
            End If
            ' Grants the record buttons (navigate, delete, search, new, modify) for this module. A
            ' false result only shows a message; the screen still opens.
            If Not sentFuncion.Otorgarpermisos_sin_reporte(ModuloCodigo, NumSistemas, UsuCodigo, "MODULOS", "USUARIO", "SISTEMAS", "MODULOUSUARIO", Frm1.cmdAnterior, Frm1.cmdPrimero, Frm1.cmdSiguiente, Frm1.cmdUltimo, Frm1.cmdEliminar, Frm1.cmdBuscar, Frm1.cmdNuevo, Frm1.cmdModificar, EmpCodigo) Then
                MsgBox("Usuario no tiene Permiso", MsgBoxStyle.Information, "Error")
            End If
            Frm1.ShowDialog()
        Else
            Frm.Dispose()
        End If

    End Sub

    ''' <summary>
    ''' Each report item follows the same order: access check, open the form, then grant its show
    ''' button. A denied check returns before the form is opened.
    ''' </summary>
    Private Sub MenuItem131_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItem131.Click
        Dim frm As New RangoPagosPorClienteASO
        ModuloCodigo = "Pagos Por Cliente ASO"
        If sentFuncion.Entrar_OpciondeMenu(UsuCodigo, ModuloCodigo, EmpCodigo, NumSistemas) = False Then
            MsgBox("Acceso Denegado", MsgBoxStyle.Critical, "Control de Acceso")
            Exit Sub
        End If
        ' The button grant runs after AbreForm returns, so it acts on the form's cmdMostrar after
        ' the form has been opened.
        AbreForm(frm)
        ' A false result only shows a message and leaves the report form open.
        If Not sentFuncion.Otorgarpermisos_reportes(ModuloCodigo, NumSistemas, UsuCodigo, "MODULOS", "USUARIO", "SISTEMAS", "MODULOUSUARIO", frm.cmdMostrar, EmpCodigo) Then
            MsgBox("Usuario no tiene Permiso", MsgBoxStyle.Information, "Error")
        End If
    End Sub

    Private Sub MenuItem159_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItem159.Click

    End Sub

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

    ''' <summary>
    ''' This item uses the same module name as MenuItem170_Click, so both reports are granted or
    ''' denied by one access entry.
    ''' </summary>
    Private Sub MenuItem171_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItem171.Click
        Dim frm As New LiquidacionResumendeSaldo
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
    ''' Same cashier-login sequence as the cash-out item, but for the automatic payment screen.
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

            ' This shares the "Pago Automatico" module with MenuItem174_Click, so one access entry
            ' governs both payment screens.
            ModuloCodigo = "Pago Automatico"
            If sentFuncion.Entrar_OpciondeMenu(UsuCodigo, ModuloCodigo, EmpCodigo, NumSistemas) = False Then
                MsgBox("Acceso Denegado", MsgBoxStyle.Critical, "Control de Acceso")
                Exit Sub
            End If
            ' The only button granted here is btnGrabarImprimir. The report variant of the grant
            ' call is used even though this is a cash screen.
            If Not sentFuncion.Otorgarpermisos_reportes(ModuloCodigo, NumSistemas, UsuCodigo, "MODULOS", "USUARIO", "SISTEMAS", "MODULOUSUARIO", Frm1.btnGrabarImprimir, EmpCodigo) Then
                MsgBox("Usuario no tiene Permiso", MsgBoxStyle.Information, "Error")
            End If

            Frm1.ShowDialog()
        Else
            Frm.Dispose()
        End If

    End Sub

    ''' <summary>
    ''' Same as MenuItem173_Click, except that it opens frmPagoAutomaticoCaja. Both check the same
    ''' "Pago Automatico" module.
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
                Exit Sub
            End If
            If Not sentFuncion.Otorgarpermisos_reportes(ModuloCodigo, NumSistemas, UsuCodigo, "MODULOS", "USUARIO", "SISTEMAS", "MODULOUSUARIO", Frm1.btnGrabarImprimir, EmpCodigo) Then
                MsgBox("Usuario no tiene Permiso", MsgBoxStyle.Information, "Error")
            End If

            Frm1.ShowDialog()
        Else
            Frm.Dispose()
        End If

    End Sub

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
    ''' Unlike the other report items, this one grants the form's cmdGrabar button instead of
    ''' cmdMostrar.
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

 End Class
End Namespace
