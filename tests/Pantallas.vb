Imports System.Reflection

''' <summary>What the screen tests share: finding controls, calling a form's own members, answering its message
''' boxes and reading the report window.</summary>
Friend Module Pantallas

    Friend Function Ctl(ByVal frm As Form, ByVal nombre As String) As Control
        Return frm.Controls.Find(nombre, True)(0)
    End Function

    Friend Function Llamar(ByVal frm As Object, ByVal metodo As String, ParamArray args() As Object) As Object
        Return frm.GetType().GetMethod(metodo, BindingFlags.NonPublic Or BindingFlags.Public Or BindingFlags.Instance).Invoke(frm, args)
    End Function

    Friend Function Abrir(ByVal f As Form) As Form
        f.Show()
        Application.DoEvents()
        Return f
    End Function

    ' The search dialog: filter by the number, then Enter picks the row.
    Friend Function Elegir(ByVal filtro As String) As Action(Of Form)
        Return Sub(d)
                   d.Controls.OfType(Of TextBox).First().Text = filtro
                   GetType(Control).GetMethod("OnKeyDown", BindingFlags.Instance Or BindingFlags.NonPublic).Invoke(d, {New KeyEventArgs(Keys.Enter)})
               End Sub
    End Function

    ' Runs a screen action, answering every message box it opens and returning their texts.
    Friend Function Responder(ByVal accion As Action, Optional ByVal respuesta As DialogResult = DialogResult.Yes) As List(Of String)
        Dim textos As New List(Of String)
        Using reloj As New Timer With {.Interval = 50}
            AddHandler reloj.Tick, Sub()
                                       For Each f As Form In Application.OpenForms.Cast(Of Form)().ToList()
                                           If f.GetType().Name = "frmMensaje" Then f.DialogResult = respuesta
                                           If f.GetType().Name.Contains("MessageBox") Then
                                               Dim campo = f.GetType().GetField("msgbox_text", BindingFlags.NonPublic Or BindingFlags.Instance)
                                               textos.Add(If(campo Is Nothing, f.Text, CStr(campo.GetValue(f))))
                                               f.DialogResult = respuesta
                                           End If
                                       Next
                                   End Sub
            reloj.Start()
            accion()
        End Using
        Return textos
    End Function

    ' Runs a screen's action, closing the message boxes it shows; gives their texts.
    Friend Function ConAvisos(ByVal accion As Action) As List(Of String)
        Dim avisos As New List(Of String)
        Using reloj As New Timer With {.Interval = 200}
            AddHandler reloj.Tick, Sub()
                                       For Each f In Application.OpenForms.Cast(Of Form)().Where(Function(x) x.GetType.Name.Contains("MessageBox")).ToList()
                                           avisos.AddRange(f.GetType.GetFields(Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance) _
                                               .Where(Function(x) x.FieldType Is GetType(String)).Select(Function(x) CStr(x.GetValue(f))).Where(Function(t) t <> ""))
                                           f.Close()
                                       Next
                                   End Sub
            reloj.Start()
            accion()
        End Using
        Return avisos
    End Function

    Friend Function Grillas(padre As Control) As IEnumerable(Of DataGridView)
        Return padre.Controls.OfType(Of DataGridView)().Concat(padre.Controls.Cast(Of Control)().SelectMany(Function(c) Grillas(c)))
    End Function

    ' Runs a print action and gives the text (pdftotext) of each PDF that the station's printer, cups-pdf's
    ' queue PDF, wrote for it in ~/PDF, in the order of the jobs; the files are removed once read.
    Friend Function Impresos(ByVal accion As Action, ByVal cuantos As Integer) As String()
        Dim carpeta = IO.Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.UserProfile), "PDF")
        Dim archivos = Function() If(IO.Directory.Exists(carpeta), IO.Directory.GetFiles(carpeta, "*.pdf"), New String() {})
        Dim antes = archivos()
        accion()
        Dim textos As New List(Of String)
        For intento = 1 To 120
            Dim nuevos = archivos().Except(antes).OrderBy(Function(f) CInt(Text.RegularExpressions.Regex.Match(f, "job_(\d+)").Groups(1).Value)).ToArray()
            textos.Clear()
            For Each pdf In nuevos
                Using p = Diagnostics.Process.Start(New Diagnostics.ProcessStartInfo("pdftotext", "-layout """ & pdf & """ -") With {.UseShellExecute = False, .RedirectStandardOutput = True, .RedirectStandardError = True})
                    Dim texto = p.StandardOutput.ReadToEnd()
                    p.WaitForExit()
                    If p.ExitCode = 0 AndAlso texto.Trim <> "" Then textos.Add(texto)
                End Using
            Next
            If textos.Count >= cuantos Then
                For Each pdf In nuevos : IO.File.Delete(pdf) : Next
                Exit For
            End If
            Threading.Thread.Sleep(250)
        Next
        Return textos.ToArray()
    End Function

    ' The values of a column of the report's detail ("" when no row has one, the viewer hides it).
    Friend Function Columna(ByVal detalle As DataGridView, ByVal campo As String) As String()
        Dim col = detalle.Columns.Cast(Of DataGridViewColumn)().FirstOrDefault(Function(c) c.HeaderText = campo)
        Return detalle.Rows.Cast(Of DataGridViewRow)().Select(Function(r) If(col Is Nothing, "", CStr(r.Cells(col.Index).Value))).ToArray()
    End Function

    ' Runs the action under the program's start (My.MyApplication), as the program runs: an error that comes out of
    ' the message loop shows the start's error dialog, answered here with Ignore (the action sees the dialogs' captions),
    ' and typed keys go through the start's message filter. Both are taken off afterwards.
    Friend Sub ConElInicio(ByVal accion As Action(Of List(Of String)))
        Dim inicio As Object = Activator.CreateInstance(GetType(Prestamos.Acceso).Assembly.GetType("My.MyApplication", True))
        Dim errores As New List(Of String)
        Try
            Using reloj As New Timer With {.Interval = 100}
                AddHandler reloj.Tick, Sub()
                                           For Each d In Application.OpenForms.OfType(Of ThreadExceptionDialog)().ToList()
                                               errores.Add(d.Text)
                                               d.DialogResult = DialogResult.Ignore
                                           Next
                                       End Sub
                reloj.Start()
                accion(errores)
            End Using
        Finally
            Application.RemoveMessageFilter(CType(inicio, IMessageFilter))
            RemoveHandler Application.ThreadException, CType([Delegate].CreateDelegate(GetType(Threading.ThreadExceptionEventHandler), inicio.GetType().GetMethod("MostrarError", BindingFlags.NonPublic Or BindingFlags.Static)), Threading.ThreadExceptionEventHandler)
        End Try
    End Sub

    ' Posts a message to a control's window, as the mouse and the keyboard do (Mono's XplatUI.PostMessage): it runs
    ' without a window manager (CI's Xvfb has none).
    Friend Sub Publicar(ByVal ventana As Control, ByVal mensaje As Integer, ByVal wParam As Integer, Optional ByVal lParam As Integer = 0)
        Dim tipo As Type = GetType(Control).Assembly.GetType("System.Windows.Forms.Msg", True)
        GetType(Control).Assembly.GetType("System.Windows.Forms.XplatUI", True).GetMethods(BindingFlags.Static Or BindingFlags.NonPublic) _
            .First(Function(m) m.Name = "PostMessage" AndAlso m.GetParameters().Length = 4 AndAlso m.GetParameters()(1).ParameterType Is tipo) _
            .Invoke(Nothing, {ventana.Handle, [Enum].ToObject(tipo, mensaje), New IntPtr(wParam), New IntPtr(lParam)})
    End Sub

    ' Lets the message loop run until the condition holds, for 5 seconds at most.
    Friend Sub Esperar(ByVal hecho As Func(Of Boolean))
        Dim hasta = Date.Now.AddSeconds(5)
        While Not hecho() AndAlso Date.Now < hasta
            Application.DoEvents()
        End While
    End Sub
End Module
