Imports System.Reflection
Imports Prestamos

''' <summary>
''' The start: the sign-in against USUARIO (right password, wrong one, empty fields), the access
''' check of a menu handler, and AbreForm making an MDI child. A user of its own (9101, level 2)
''' signs in to the seeded company 1, branch 1 and system "1" (the defaults of the settings).
''' </summary>
Public Class StartTests
    Implements IDisposable

    Private Const Usuario As Long = 9101

    Public Sub New()
        Limpiar()
        Ejecutar("INSERT INTO USUARIO (CODUSUARIO, DESUSUARIO, PASSUSUARIO, NIVELCUENTA, CODEMPRESA) VALUES (@U, 'PRUEBA INICIO', 'Clave9', 2, 1)", "@U", Usuario)
        Ejecutar("INSERT INTO MODULOUSUARIO (CODUSUARIO, CODMODULO, CODEMPRESA, [SELECT], [INSERT], [UPDATE], [DELETE], [PRINT]) " &
                 "SELECT @U, CODMODULO, 1, 1, 1, 1, 1, 1 FROM MODULOS WHERE DESMODULO = 'Rubro' AND CODEMPRESA = 1", "@U", Usuario)
        Principal.UsuCodigo = 0
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        Limpiar()
    End Sub

    Private Shared Sub Limpiar()
        Ejecutar("DELETE FROM MODULOUSUARIO WHERE CODUSUARIO = @U", "@U", Usuario)
        Ejecutar("DELETE FROM USUARIO WHERE CODUSUARIO = @U", "@U", Usuario)
    End Sub

    ' The text the screen's popup shows.
    Private Shared Function Aviso(ByVal frm As Form) As String
        Return CObj(frm.Controls("WinPopup1")).WinPopupMensaje
    End Function

    <Fact>
    Public Sub RightPasswordOpensTheSession()
        Using acceso As New Acceso
            ' The name is matched in any case, the password exactly.
            Assert.True(acceso.Entrar("prueba inicio", "Clave9"))
        End Using
        Assert.Equal(Usuario, Principal.UsuCodigo)
        Assert.Equal(2, Principal.UsuNivel)
        Assert.Equal(1L, Principal.EmpCodigo)
        Assert.Equal(1L, Principal.SucCodigo)
        Assert.Equal("1", Principal.NumSistemas)
        Assert.Equal(CStr(Filas("SELECT RTRIM(NOMFANTASIA) FROM EMPRESA WHERE CODEMPRESA = 1").Rows(0)(0)), Principal.EmpDescripcion)
        Assert.Equal(CStr(Filas("SELECT RTRIM(DESSUCURSAL) FROM SUCURSAL WHERE CODSUCURSAL = 1").Rows(0)(0)), Principal.SucDescripcion)
        Assert.Equal(CStr(Filas("SELECT RTRIM(NUMMONEDA) FROM MONEDA WHERE PRIORIDAD = 1 AND CODEMPRESA = 1").Rows(0)(0)), Principal.MONEDA1)
        ' The stand-in runs on this machine, so the server sees the loopback address.
        Assert.Equal("127.0.0.1", Principal.IpMaquina)
    End Sub

    <Fact>
    Public Sub WrongPasswordAndEmptyFieldsAreRefused()
        Using acceso As New Acceso
            Assert.False(acceso.Entrar("PRUEBA INICIO", "clave9"))
            Assert.Equal("Usuario o contraseña incorrectos", Aviso(acceso))
            Assert.False(acceso.Entrar("  ", "Clave9"))
            Assert.Equal("Ingrese el usuario", Aviso(acceso))
            Assert.False(acceso.Entrar("PRUEBA INICIO", ""))
            Assert.Equal("Ingrese la contraseña", Aviso(acceso))
        End Using
        Assert.Equal(0L, Principal.UsuCodigo)
    End Sub

    <Fact>
    Public Sub AbreFormMakesAChildOfTheMdiWindow()
        Using mdi As New Form With {.IsMdiContainer = True}
            mdi.Show()
            Dim hijo As New Form
            Principal.AbreForm(hijo)
            Assert.Same(mdi, hijo.MdiParent)
            Assert.Contains(hijo, mdi.MdiChildren)
            Assert.True(hijo.Visible)
        End Using
    End Sub

    ' When the program's window takes the focus back after a field's message box, Mono makes
    ' the screen its active control anew and validates the field again: Socios' Lugar de Nacimiento
    ' "XX" would show "Codigo no existe" after every OK.
    <Fact>
    Public Sub TakingTheFocusBackDoesNotCheckTheFieldAgain()
        Principal.EmpCodigo = 1
        Using mdi As New MDIPrestamos With {.WindowState = FormWindowState.Normal}
            mdi.Show()
            Dim socios As New Cliente
            Responder(Sub() Principal.AbreForm(socios))
            Responder(Sub() CType(Ctl(socios, "cmdNuevo"), Button).PerformClick())
            Ctl(socios, "TextBox19").Text = "XX"
            socios.ActiveControl = Ctl(socios, "TextBox19")
            Dim activa As Message = Message.Create(mdi.Handle, &H6, New IntPtr(1), IntPtr.Zero)
            Assert.Empty(Responder(Sub() mdi.WindowTarget.OnMessage(activa)))
        End Using
    End Sub

    ' An error that a screen lets through (a button whose Click throws) shows the error dialog, as .NET does, and
    ' Ignore leaves the program and the screen running; Mono would end the program. The space bar that presses it
    ' goes through the window's message queue (Mono's XplatUI.PostMessage), as a key's does.
    <Fact>
    Public Sub AnErrorInAScreenShowsTheErrorDialogAndTheScreenGoesOn()
        ConElInicio(Sub(errores)
                        Using mdi As New Form With {.IsMdiContainer = True}
                            mdi.Show()
                            Dim frm As New Form
                            Dim boton As New Button
                            AddHandler boton.Click, Sub() Throw New InvalidCastException()
                            frm.Controls.Add(boton)
                            Responder(Sub() Principal.AbreForm(frm))
                            boton.Focus()
                            Publicar(boton, &H100, Keys.Space) ' WM_KEYDOWN
                            Publicar(boton, &H101, Keys.Space) ' WM_KEYUP
                            Esperar(Function() errores.Count > 0)
                            Assert.Single(errores)
                            Assert.False(frm.IsDisposed)
                        End Using
                    End Sub)
    End Sub

    ' A key that names no button of a message box does nothing, as on .NET; Mono's box took "i" for an
    ' Ignore button it lacks and threw, ending the program. The keys go through the box's message queue, as typed.
    <Fact>
    Public Sub AKeyThatNamesNoButtonOfAMessageBoxDoesNothing()
        ConElInicio(Sub(errores)
                        Using reloj As New Timer With {.Interval = 100}
                            AddHandler reloj.Tick, Sub()
                                                       Dim caja = Application.OpenForms.Cast(Of Form)().FirstOrDefault(Function(f) f.GetType().Name = "MessageBoxForm")
                                                       If caja Is Nothing Then Return
                                                       reloj.Stop()
                                                       ' "i", "c", Alt+I, then Return (WM_CHAR twice, WM_SYSCHAR, WM_KEYDOWN, WM_KEYUP) to the box's focused button.
                                                       For Each t In {(&H102, AscW("i"c)), (&H102, AscW("c"c)), (&H106, AscW("i"c)), (&H100, Keys.Return), (&H101, Keys.Return)}
                                                           Publicar(If(caja.ActiveControl, caja), t.Item1, t.Item2)
                                                       Next
                                                   End Sub
                            reloj.Start()
                            Assert.Equal(MsgBoxResult.Ok, MsgBox("El código 1 ya existe", MsgBoxStyle.OkOnly))
                        End Using
                    End Sub)
    End Sub

    <Fact>
    Public Sub MenuRefusesAModuleTheUserLacks()
        Ejecutar("INSERT INTO MODULOUSUARIO (CODUSUARIO, CODMODULO, CODEMPRESA, [SELECT], [INSERT], [UPDATE], [DELETE], [PRINT]) " &
                 "SELECT @U, CODMODULO, 1, 1, 1, 1, 1, 1 FROM MODULOS WHERE DESMODULO = 'Seguro' AND CODEMPRESA = 1", "@U", Usuario)
        Using acceso As New Acceso
            Assert.True(acceso.Entrar("PRUEBA INICIO", "Clave9"))
        End Using
        Dim tipo As Type = GetType(Acceso).Assembly.GetType("Prestamos.MDIPrestamos", True)
        Using mdi As Form = CType(Activator.CreateInstance(tipo), Form)
            mdi.WindowState = FormWindowState.Normal
            mdi.Show()
            ' Informes > Clientes > Registro de Clientes checks "Registro de Clientes", which the user lacks.
            Dim item As MenuItem = CType(tipo.GetProperty("MenuItem189", BindingFlags.Instance Or BindingFlags.NonPublic).GetValue(mdi), MenuItem)
            Assert.Equal("Registro de Clientes", item.Text)
            Dim avisos As New List(Of String)
            Using reloj As New System.Windows.Forms.Timer With {.Interval = 200}
                ' The refusal is a modal message box ("Acceso Denegado"): note its caption, then close it.
                AddHandler reloj.Tick, Sub()
                                           For Each f As Form In Application.OpenForms
                                               If f IsNot mdi AndAlso f.Modal Then
                                                   avisos.Add(f.Text)
                                                   f.Close()
                                                   Exit For
                                               End If
                                           Next
                                       End Sub
                reloj.Start()
                item.PerformClick()
                reloj.Stop()
            End Using
            Assert.Equal({"Control de Acceso"}, avisos)
            Assert.Empty(mdi.MdiChildren)
            ' Archivos > Evento Social checks its own module, "Evento Social": the insurance module "Seguro" does not open it.
            item = CType(tipo.GetProperty("MenuItem124", BindingFlags.Instance Or BindingFlags.NonPublic).GetValue(mdi), MenuItem)
            Assert.Equal("Evento Social", item.Text)
            Assert.Equal({"Acceso Denegado"}, Responder(Sub() item.PerformClick()))
            Assert.Empty(mdi.MdiChildren)
        End Using
    End Sub

End Class
