Namespace Prestamos
Partial Public Class MDIPrestamos
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' The program's window: an MDI parent whose menu opens every screen after the access check
    ''' of its handler (sentFuncion).
    ''' </summary>
    Public Sub New()
        MyBase.New()

        'El Diseñador de Windows Forms requiere esta llamada.
        InitializeComponent()

        sentFuncion = New Funcion.Funcion
        If EmpDescripcion <> "" Then Me.Text = "Préstamos - " & EmpDescripcion & " - " & SucDescripcion
        PrepararPantalla(Me)
    End Sub

    'Form reemplaza a Dispose para limpiar la lista de componentes.
    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    ' An entry kept in the menu tree but not shown: a declared item with no job.
    Private Shared Function Oculta() As System.Windows.Forms.MenuItem
        Return New System.Windows.Forms.MenuItem With {.Visible = False}
    End Function

    ''' <summary>
    ''' Builds MenuPrincipalSueldos: every declared item sits under a top menu. Captions come from
    ''' the handler's ModuloCodigo or the screen's caption. Items whose handler is empty head the
    ''' report groups; the numbers between handled items are separators. A job that has more than
    ''' one handler shows once; its other items stay wired but hidden. Declared items with no job
    ''' are hidden at the end of Configuración.
    ''' </summary>
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Me.MenuPrincipalSueldos = New System.Windows.Forms.MainMenu(Me.components)
        Me.MenuArchivos = New System.Windows.Forms.MenuItem("&Archivos")
        Me.MenuItem121 = New System.Windows.Forms.MenuItem("Proveedor")
        Me.MenuItem122 = New System.Windows.Forms.MenuItem("Rubro")
        Me.MenuItem126 = New System.Windows.Forms.MenuItem("Concepto")
        Me.MenuItem129 = New System.Windows.Forms.MenuItem("-")
        Me.MenuItem125 = New System.Windows.Forms.MenuItem("Seguros")
        Me.MenuItem124 = New System.Windows.Forms.MenuItem("Evento Social")
        Me.MenuItem113 = New System.Windows.Forms.MenuItem("Asociación")
        Me.MenuItem40 = New System.Windows.Forms.MenuItem("Socios")
        Me.MenuItem41 = New System.Windows.Forms.MenuItem("Codeudor")
        Me.MenuItem114 = New System.Windows.Forms.MenuItem("Firmas de Asociación")
        Me.MenuItem115 = New System.Windows.Forms.MenuItem("Contrato")
        Me.MenuItem116 = New System.Windows.Forms.MenuItem("Tipo de Crédito")
        Me.MenuMovimientos = New System.Windows.Forms.MenuItem("&Movimientos")
        Me.MenuItem132 = New System.Windows.Forms.MenuItem("Ingreso")
        Me.MenuItem158 = New System.Windows.Forms.MenuItem("Ingreso ASO")
        Me.MenuItem133 = New System.Windows.Forms.MenuItem("Egreso")
        Me.MenuItem137 = New System.Windows.Forms.MenuItem("-")
        Me.MenuItem173 = New System.Windows.Forms.MenuItem("Pago de Asociación - Automático")
        Me.MenuItem174 = New System.Windows.Forms.MenuItem("Pago Automático - Caja")
        Me.MenuItem144 = New System.Windows.Forms.MenuItem("-")
        Me.MenuItem178 = New System.Windows.Forms.MenuItem("Orden de Pago")
        Me.MenuItem180 = New System.Windows.Forms.MenuItem("Paganzas")
        Me.MenuItem150 = New System.Windows.Forms.MenuItem("-")
        Me.MenuItem2 = New System.Windows.Forms.MenuItem("Ordenes Emitidas")
        Me.MenuItem138 = New System.Windows.Forms.MenuItem("Ordenes Utilizadas")
        Me.MenuItem153 = New System.Windows.Forms.MenuItem("-")
        Me.MenuItem147 = New System.Windows.Forms.MenuItem("Retiro de Aporte")
        Me.MenuItem160 = New System.Windows.Forms.MenuItem("Ingreso") With {.Visible = False}
        Me.MenuItem161 = New System.Windows.Forms.MenuItem("Egreso") With {.Visible = False}
        Me.MenuProcesos = New System.Windows.Forms.MenuItem("&Procesos")
        Me.MenuItem146 = New System.Windows.Forms.MenuItem("Generar Cuota de Aportes")
        Me.MenuItem154 = New System.Windows.Forms.MenuItem("Generar Cuota de Eventos")
        Me.MenuItem155 = New System.Windows.Forms.MenuItem("Cargar Seguros")
        Me.MenuItem157 = New System.Windows.Forms.MenuItem("-")
        Me.MenuItem177 = New System.Windows.Forms.MenuItem("Autorización de Préstamos Personales")
        Me.MenuItem187 = New System.Windows.Forms.MenuItem("Desautorización de Préstamos Personales")
        Me.MenuItem5 = New System.Windows.Forms.MenuItem("Cambio de Vencimiento Especial")
        Me.MenuItem1 = New System.Windows.Forms.MenuItem("Generar Cuota de Aportes") With {.Visible = False}
        Me.MenuItem119 = New System.Windows.Forms.MenuItem("Levantar Aqui Pago")
        Me.MenuItem120 = New System.Windows.Forms.MenuItem("Levantar Aqui Pago Movimiento")
        Me.MenuInformes = New System.Windows.Forms.MenuItem("&Informes")
        Me.MenuItem123 = New System.Windows.Forms.MenuItem("Préstamos")
        Me.MenuItem141 = New System.Windows.Forms.MenuItem("Préstamos Entregados")
        Me.MenuItem192 = New System.Windows.Forms.MenuItem("Solicitudes de Préstamo Aprobadas")
        Me.MenuItem127 = New System.Windows.Forms.MenuItem("Extracto de Cuenta")
        Me.MenuItem4 = New System.Windows.Forms.MenuItem("Préstamos Entregados") With {.Visible = False}
        Me.MenuItem163 = New System.Windows.Forms.MenuItem("Extracto de Cuenta") With {.Visible = False}
        Me.MenuItem182 = New System.Windows.Forms.MenuItem("Extracto de Cuenta") With {.Visible = False}
        Me.MenuItem139 = New System.Windows.Forms.MenuItem("Cobros")
        Me.MenuItem130 = New System.Windows.Forms.MenuItem("Registro de Cobros por Cliente")
        Me.MenuItem131 = New System.Windows.Forms.MenuItem("Pagos por Cliente ASO")
        Me.MenuItem142 = New System.Windows.Forms.MenuItem("Registro de Cobros por Fecha")
        Me.MenuItem175 = New System.Windows.Forms.MenuItem("Impresión de Pagos")
        Me.MenuItem140 = New System.Windows.Forms.MenuItem("Registro de Cobros por Cliente") With {.Visible = False}
        Me.MenuItem3 = New System.Windows.Forms.MenuItem("Registro de Cobros por Cliente") With {.Visible = False}
        Me.MenuItem162 = New System.Windows.Forms.MenuItem("Registro de Cobros por Fecha") With {.Visible = False}
        Me.MenuItem143 = New System.Windows.Forms.MenuItem("Aportes")
        Me.MenuItem128 = New System.Windows.Forms.MenuItem("Extracto de Aportes")
        Me.MenuItem183 = New System.Windows.Forms.MenuItem("Detalle de Aportes")
        Me.MenuItem149 = New System.Windows.Forms.MenuItem("Retiro de Aporte")
        Me.MenuItem145 = New System.Windows.Forms.MenuItem("Eventos")
        Me.MenuItem165 = New System.Windows.Forms.MenuItem("Evento Cuotas")
        Me.MenuItem166 = New System.Windows.Forms.MenuItem("Evento Pagos")
        Me.MenuItem156 = New System.Windows.Forms.MenuItem("Seguros")
        Me.MenuItem184 = New System.Windows.Forms.MenuItem("Seguro")
        Me.MenuItem185 = New System.Windows.Forms.MenuItem("Extracto de Seguro Médico")
        Me.MenuItem159 = New System.Windows.Forms.MenuItem("Órdenes")
        Me.MenuItem148 = New System.Windows.Forms.MenuItem("Ordenes Utilizadas")
        Me.MenuItem164 = New System.Windows.Forms.MenuItem("Casas Comerciales")
        Me.MenuItem168 = New System.Windows.Forms.MenuItem("Liquidación de Casa Comercial")
        Me.MenuItem169 = New System.Windows.Forms.MenuItem("Liquidación por Casa Comercial")
        Me.MenuItem170 = New System.Windows.Forms.MenuItem("Liquidación de Casa Comercial por Socio")
        Me.MenuItem171 = New System.Windows.Forms.MenuItem("Resumen de Saldos")
        Me.MenuItem172 = New System.Windows.Forms.MenuItem("Liquidación por Fecha de Utilización")
        Me.MenuSueldos = New System.Windows.Forms.MenuItem("Planillas de Descuento")
        Me.MenuItem151 = New System.Windows.Forms.MenuItem("Planilla de Descuento Caja")
        Me.MenuItem152 = New System.Windows.Forms.MenuItem("Planilla de Descuento Aso")
        Me.MenuItem181 = New System.Windows.Forms.MenuItem("Extracto de Cuentas por Proveedor")
        Me.MenuItem186 = New System.Windows.Forms.MenuItem("Clientes")
        Me.MenuItem189 = New System.Windows.Forms.MenuItem("Registro de Clientes")
        Me.MenuItem190 = New System.Windows.Forms.MenuItem("Socios por Cargo")
        Me.MenuConfiguracion = New System.Windows.Forms.MenuItem("&Configuración")
        Me.MenuItem134 = New System.Windows.Forms.MenuItem("Caja")
        Me.MenuItem135 = New System.Windows.Forms.MenuItem("Cajero")
        Me.MenuItem136 = New System.Windows.Forms.MenuItem("Asignar Caja")
        Me.MenuItem188 = New System.Windows.Forms.MenuItem("-")
        Me.MenuItem49 = New System.Windows.Forms.MenuItem("Concepto de Caja")
        Me.MenuItem179 = New System.Windows.Forms.MenuItem("Tipo de Forma de Cobro")
        Me.MenuItem117 = New System.Windows.Forms.MenuItem("Método de Amortización")
        Me.MenuItem118 = New System.Windows.Forms.MenuItem("Configuración de Préstamos")
        Me.MenuVentana = New System.Windows.Forms.MenuItem("&Ventana")
        Me.MenuCascada = New System.Windows.Forms.MenuItem("&Cascada")
        Me.MenuMosaico = New System.Windows.Forms.MenuItem("&Mosaico")
        Me.MenuHorizontal = New System.Windows.Forms.MenuItem("&Horizontal")
        Me.MenuVertical = New System.Windows.Forms.MenuItem("&Vertical")
        Me.MenuOrganizar = New System.Windows.Forms.MenuItem("&Organizar Iconos")
        Me.MenuCerrar = New System.Windows.Forms.MenuItem("C&errar")
        Me.MenuAyuda = New System.Windows.Forms.MenuItem("A&yuda")
        Me.MenuAcercaDe = New System.Windows.Forms.MenuItem("&Acerca de...")
        Me.MenuSalir = New System.Windows.Forms.MenuItem("&Salir")
        Me.MenuItem50 = New System.Windows.Forms.MenuItem("Registro de Asociaciones")
        Me.MenuItem51 = New System.Windows.Forms.MenuItem("Registro de Contratos")
        Me.MenuItem52 = New System.Windows.Forms.MenuItem("Registro de Firmas")
        Me.MenuItem53 = New System.Windows.Forms.MenuItem("Extracto de Cuenta Socio")
        Me.MenuItem54 = New System.Windows.Forms.MenuItem("Inventario de Pagares")
        Me.MenuItem55 = New System.Windows.Forms.MenuItem("Rango de Préstamos Pendientes")
        Me.MenuItem56 = New System.Windows.Forms.MenuItem("Resumen de Cancelación Anticipada por Asociación")
        Me.MenuItem57 = New System.Windows.Forms.MenuItem("Registro de Planilla de Descuentos - Asociación")
        Me.MenuItem58 = New System.Windows.Forms.MenuItem("Planillas de Descuentos Cobradas")
        Me.MenuItem59 = New System.Windows.Forms.MenuItem("Devengado de Cuotas de Planilla")
        Me.MenuItem60 = New System.Windows.Forms.MenuItem("Devengado de Cuotas de Planilla Cobrada")
        Me.MenuItem61 = New System.Windows.Forms.MenuItem("Equifax Altas")
        Me.MenuItem62 = New System.Windows.Forms.MenuItem("Equifax Movimientos")
        Me.MenuItem6 = Oculta() : Me.MenuItem7 = Oculta() : Me.MenuItem8 = Oculta() : Me.MenuItem9 = Oculta() : Me.MenuItem10 = Oculta() : Me.MenuItem11 = Oculta()
        Me.MenuItem12 = Oculta() : Me.MenuItem13 = Oculta() : Me.MenuItem14 = Oculta() : Me.MenuItem15 = Oculta() : Me.MenuItem16 = Oculta() : Me.MenuItem17 = Oculta()
        Me.MenuItem18 = Oculta() : Me.MenuItem19 = Oculta() : Me.MenuItem20 = New System.Windows.Forms.MenuItem("Solicitud de Préstamo - Asociación") : Me.MenuItem21 = New System.Windows.Forms.MenuItem("Solicitud de Préstamo - Socio") : Me.MenuItem22 = New System.Windows.Forms.MenuItem("Solicitud de Préstamo - Cliente") : Me.MenuItem23 = New System.Windows.Forms.MenuItem("Solicitud de Préstamo - Cliente ALLAVEX")
        Me.MenuItem24 = New System.Windows.Forms.MenuItem("Solicitud de Préstamo") : Me.MenuItem25 = New System.Windows.Forms.MenuItem("Autorización de Solicitudes de Préstamo") : Me.MenuItem26 = Oculta() : Me.MenuItem27 = Oculta() : Me.MenuItem28 = Oculta() : Me.MenuItem29 = Oculta()
        Me.MenuItem30 = Oculta() : Me.MenuItem31 = Oculta() : Me.MenuItem32 = Oculta() : Me.MenuItem33 = Oculta() : Me.MenuItem34 = Oculta() : Me.MenuItem35 = Oculta()
        Me.MenuItem36 = Oculta() : Me.MenuItem37 = Oculta() : Me.MenuItem38 = Oculta() : Me.MenuItem39 = Oculta()
        Me.MenuItem42 = Oculta() : Me.MenuItem43 = Oculta() : Me.MenuItem44 = Oculta() : Me.MenuItem45 = Oculta() : Me.MenuItem46 = Oculta() : Me.MenuItem47 = Oculta()
        Me.MenuItem48 = Oculta()
        Me.MenuItem63 = Oculta() : Me.MenuItem64 = Oculta() : Me.MenuItem65 = Oculta() : Me.MenuItem66 = Oculta()
        Me.MenuItem67 = Oculta() : Me.MenuItem68 = Oculta() : Me.MenuItem69 = Oculta() : Me.MenuItem70 = Oculta() : Me.MenuItem71 = Oculta() : Me.MenuItem72 = Oculta()
        Me.MenuItem73 = Oculta() : Me.MenuItem74 = Oculta() : Me.MenuItem75 = Oculta() : Me.MenuItem76 = Oculta() : Me.MenuItem77 = Oculta() : Me.MenuItem78 = Oculta()
        Me.MenuItem79 = Oculta() : Me.MenuItem80 = Oculta() : Me.MenuItem81 = Oculta() : Me.MenuItem82 = Oculta() : Me.MenuItem83 = Oculta() : Me.MenuItem84 = Oculta()
        Me.MenuItem85 = Oculta() : Me.MenuItem86 = Oculta() : Me.MenuItem87 = Oculta() : Me.MenuItem88 = Oculta() : Me.MenuItem89 = Oculta() : Me.MenuItem90 = New System.Windows.Forms.MenuItem("Préstamo")
        Me.MenuItem91 = New System.Windows.Forms.MenuItem("Préstamo - Socio") : Me.MenuItem92 = New System.Windows.Forms.MenuItem("Préstamo - Cliente") : Me.MenuItem93 = New System.Windows.Forms.MenuItem("Cancelación de Préstamos Personales") : Me.MenuItem94 = New System.Windows.Forms.MenuItem("Cancelación por Cuota") : Me.MenuItem95 = New System.Windows.Forms.MenuItem("Eliminar Cancelación Anticipada") : Me.MenuItem96 = New System.Windows.Forms.MenuItem("Descuento de Intereses")
        Me.MenuItem97 = New System.Windows.Forms.MenuItem("Mantenimiento de Pagarés") : Me.MenuItem98 = New System.Windows.Forms.MenuItem("Consultar Pagaré") : Me.MenuItem99 = New System.Windows.Forms.MenuItem("Consulta de Préstamos - Asociación") : Me.MenuItem100 = New System.Windows.Forms.MenuItem("Consulta de Préstamos Personales") : Me.MenuItem101 = Oculta() : Me.MenuItem102 = Oculta()
        Me.MenuItem103 = Oculta() : Me.MenuItem104 = Oculta() : Me.MenuItem105 = Oculta() : Me.MenuItem106 = Oculta() : Me.MenuItem107 = Oculta() : Me.MenuItem108 = Oculta()
        Me.MenuItem109 = Oculta() : Me.MenuItem110 = Oculta() : Me.MenuItem111 = Oculta() : Me.MenuItem112 = Oculta()
        Me.MenuItem167 = Oculta() : Me.MenuItem176 = Oculta() : Me.MenuItem191 = Oculta() : Me.MenuEmp = Oculta() : Me.MenuEmpresa = Oculta() : Me.MenuMadre = Oculta()
        Me.MenuModulos = Oculta() : Me.MenuMonedas = Oculta() : Me.MenuContenido = Oculta()
        Me.MenuPrincipalSueldos.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.MenuArchivos, Me.MenuMovimientos, _
            Me.MenuProcesos, Me.MenuInformes, Me.MenuConfiguracion, Me.MenuVentana, Me.MenuAyuda, Me.MenuSalir})
        Me.MenuAyuda.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.MenuAcercaDe, Me.MenuContenido})
        Me.MenuVentana.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.MenuCascada, Me.MenuMosaico, Me.MenuOrganizar, _
            Me.MenuCerrar})
        Me.MenuMosaico.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.MenuHorizontal, Me.MenuVertical})
        Me.MenuConfiguracion.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.MenuItem134, Me.MenuItem135, Me.MenuItem136, _
            Me.MenuItem188, Me.MenuItem49, Me.MenuItem179, Me.MenuItem117, Me.MenuItem118, Me.MenuItem6, Me.MenuItem7, Me.MenuItem8, Me.MenuItem9, Me.MenuItem10, _
            Me.MenuItem11, Me.MenuItem12, Me.MenuItem13, Me.MenuItem14, Me.MenuItem15, Me.MenuItem16, Me.MenuItem17, Me.MenuItem18, _
            Me.MenuItem19, Me.MenuItem26, _
            Me.MenuItem27, Me.MenuItem28, Me.MenuItem29, Me.MenuItem30, Me.MenuItem31, Me.MenuItem32, Me.MenuItem33, Me.MenuItem34, _
            Me.MenuItem35, Me.MenuItem36, Me.MenuItem37, Me.MenuItem38, Me.MenuItem39, Me.MenuItem42, _
            Me.MenuItem43, Me.MenuItem44, Me.MenuItem45, Me.MenuItem46, Me.MenuItem47, Me.MenuItem48, _
            Me.MenuItem63, Me.MenuItem64, Me.MenuItem65, Me.MenuItem66, Me.MenuItem67, _
            Me.MenuItem68, Me.MenuItem69, Me.MenuItem70, Me.MenuItem71, Me.MenuItem72, Me.MenuItem73, Me.MenuItem74, Me.MenuItem75, _
            Me.MenuItem76, Me.MenuItem77, Me.MenuItem78, Me.MenuItem79, Me.MenuItem80, Me.MenuItem81, Me.MenuItem82, Me.MenuItem83, _
            Me.MenuItem84, Me.MenuItem85, Me.MenuItem86, Me.MenuItem87, Me.MenuItem88, Me.MenuItem89, _
            _
            Me.MenuItem101, Me.MenuItem102, Me.MenuItem103, Me.MenuItem104, Me.MenuItem105, Me.MenuItem106, Me.MenuItem107, _
            Me.MenuItem108, Me.MenuItem109, Me.MenuItem110, Me.MenuItem111, Me.MenuItem112, _
            Me.MenuItem167, Me.MenuItem176, Me.MenuItem191, _
            Me.MenuEmp, Me.MenuEmpresa, Me.MenuMadre, Me.MenuModulos, Me.MenuMonedas})
        Me.MenuInformes.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.MenuItem123, Me.MenuItem139, Me.MenuItem143, _
            Me.MenuItem145, Me.MenuItem156, Me.MenuItem159, Me.MenuItem164, Me.MenuSueldos, Me.MenuItem186})
        Me.MenuItem186.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.MenuItem189, Me.MenuItem190, Me.MenuItem50, Me.MenuItem51, Me.MenuItem52, Me.MenuItem53})
        Me.MenuSueldos.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.MenuItem151, Me.MenuItem152, Me.MenuItem181, Me.MenuItem57, Me.MenuItem58, Me.MenuItem59, Me.MenuItem60})
        Me.MenuItem164.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.MenuItem168, Me.MenuItem169, Me.MenuItem170, _
            Me.MenuItem171, Me.MenuItem172})
        Me.MenuItem159.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.MenuItem148})
        Me.MenuItem156.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.MenuItem184, Me.MenuItem185})
        Me.MenuItem145.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.MenuItem165, Me.MenuItem166})
        Me.MenuItem143.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.MenuItem128, Me.MenuItem183, Me.MenuItem149})
        Me.MenuItem139.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.MenuItem130, Me.MenuItem131, Me.MenuItem142, _
            Me.MenuItem175, Me.MenuItem140, Me.MenuItem3, Me.MenuItem162})
        Me.MenuItem123.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.MenuItem141, Me.MenuItem192, Me.MenuItem127, _
            Me.MenuItem4, Me.MenuItem163, Me.MenuItem182, Me.MenuItem98, Me.MenuItem99, Me.MenuItem100, Me.MenuItem54, Me.MenuItem55, Me.MenuItem56})
        Me.MenuProcesos.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.MenuItem146, Me.MenuItem154, Me.MenuItem155, _
            Me.MenuItem157, Me.MenuItem177, Me.MenuItem25, Me.MenuItem187, Me.MenuItem5, Me.MenuItem1, Me.MenuItem119, Me.MenuItem120, Me.MenuItem61, Me.MenuItem62})
        Me.MenuMovimientos.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.MenuItem132, Me.MenuItem158, Me.MenuItem133, _
            Me.MenuItem137, Me.MenuItem173, Me.MenuItem174, Me.MenuItem144, Me.MenuItem178, Me.MenuItem180, Me.MenuItem150, Me.MenuItem2, _
            Me.MenuItem138, Me.MenuItem153, Me.MenuItem147, Me.MenuItem160, Me.MenuItem161, _
            Me.MenuItem90, Me.MenuItem91, Me.MenuItem92, Me.MenuItem93, Me.MenuItem94, Me.MenuItem95, Me.MenuItem96, Me.MenuItem97, _
            Me.MenuItem20, Me.MenuItem21, Me.MenuItem22, Me.MenuItem23, Me.MenuItem24})
        Me.MenuArchivos.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.MenuItem121, Me.MenuItem122, Me.MenuItem126, _
            Me.MenuItem129, Me.MenuItem125, Me.MenuItem124, Me.MenuItem113, Me.MenuItem114, Me.MenuItem115, Me.MenuItem116, Me.MenuItem40, Me.MenuItem41})
        Me.MenuVentana.MdiList = True
        Me.SuspendLayout()
        '
        'MDIPrestamos
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.ClientSize = New System.Drawing.Size(792, 553)
        Me.IsMdiContainer = True
        Me.Menu = Me.MenuPrincipalSueldos
        Me.Name = "MDIPrestamos"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Préstamos"
        Me.WindowState = System.Windows.Forms.FormWindowState.Maximized
        Me.ResumeLayout(False)

    End Sub

    Private Sub MenuCascada_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuCascada.Click
        Me.LayoutMdi(MdiLayout.Cascade)
    End Sub

    Private Sub MenuHorizontal_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuHorizontal.Click
        Me.LayoutMdi(MdiLayout.TileHorizontal)
    End Sub

    Private Sub MenuVertical_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuVertical.Click
        Me.LayoutMdi(MdiLayout.TileVertical)
    End Sub

    Private Sub MenuOrganizar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuOrganizar.Click
        Me.LayoutMdi(MdiLayout.ArrangeIcons)
    End Sub

    ' Closes the active screen.
    Private Sub MenuCerrar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuCerrar.Click
        If Me.ActiveMdiChild IsNot Nothing Then Me.ActiveMdiChild.Close()
    End Sub

    Private Sub MenuAcercaDe_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuAcercaDe.Click
        MsgBox("Préstamos" & vbCrLf & "Versión " & Application.ProductVersion, MsgBoxStyle.Information, "Acerca de")
    End Sub

    Private Sub MenuSalir_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuSalir.Click
        Me.Close()
    End Sub

End Class
End Namespace
