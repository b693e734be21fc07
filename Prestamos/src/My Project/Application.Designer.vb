Namespace My
    ''' <summary>
    ''' The start of the program: the sign-in (Prestamos.Acceso) comes first, and only a signed-in
    ''' user gets the MDI window; closing the sign-in ends the program. An error that a screen lets
    ''' through shows Windows Forms' error dialog and the program goes on, as on .NET; a key typed into a
    ''' message box that names none of its buttons does nothing, as on .NET.
    ''' </summary>
    Partial Friend Class MyApplication
        Implements Global.System.Windows.Forms.IMessageFilter

        <Global.System.Diagnostics.DebuggerStepThrough()> _
        Public Sub New()
            MyBase.New(Global.Microsoft.VisualBasic.ApplicationServices.AuthenticationMode.Windows)
            Me.IsSingleInstance = False
            Me.EnableVisualStyles = True
            Me.SaveMySettingsOnExit = False
            Me.ShutdownStyle = Global.Microsoft.VisualBasic.ApplicationServices.ShutdownMode.AfterMainFormCloses
            AddHandler Global.System.Windows.Forms.Application.ThreadException, AddressOf MostrarError
            Global.System.Windows.Forms.Application.AddMessageFilter(Me)
        End Sub

        ' Mono's message box takes a typed "i" (or Alt+I) for its Ignore button and, in a box without one, throws (in its
        ' own modal loop, ending the program); so a character that starts no button's text is dropped before the box sees it.
        Private Function SoloTeclasDeBotones(ByRef m As Global.System.Windows.Forms.Message) As Boolean Implements Global.System.Windows.Forms.IMessageFilter.PreFilterMessage
            If m.Msg <> &H102 AndAlso m.Msg <> &H106 Then Return False ' WM_CHAR, WM_SYSCHAR
            Dim control = Global.System.Windows.Forms.Control.FromHandle(m.HWnd)
            Dim caja = If(control Is Nothing, Nothing, control.FindForm())
            If caja Is Nothing OrElse caja.GetType().FullName <> "System.Windows.Forms.MessageBox+MessageBoxForm" Then Return False
            Dim tecla = ChrW(m.WParam.ToInt32())
            Return Not Char.IsControl(tecla) AndAlso tecla <> " "c AndAlso
                Not caja.Controls.OfType(Of Global.System.Windows.Forms.Button)().Any(Function(b) b.Text.StartsWith(tecla, StringComparison.OrdinalIgnoreCase))
        End Function

        ' Mono, with no handler, ends the program; .NET shows this dialog, and only Abort ends it.
        Private Shared Sub MostrarError(ByVal sender As Object, ByVal e As Global.System.Threading.ThreadExceptionEventArgs)
            Using dialogo As New Global.System.Windows.Forms.ThreadExceptionDialog(e.Exception)
                If dialogo.ShowDialog() = Global.System.Windows.Forms.DialogResult.Abort Then Global.System.Environment.Exit(0)
            End Using
        End Sub

        Protected Overrides Function OnInitialize(ByVal commandLineArgs As Global.System.Collections.ObjectModel.ReadOnlyCollection(Of String)) As Boolean
            If Not MyBase.OnInitialize(commandLineArgs) Then Return False
            Using acceso As New Global.Prestamos.Acceso
                Return acceso.ShowDialog() = Global.System.Windows.Forms.DialogResult.OK
            End Using
        End Function

        Protected Overrides Sub OnCreateMainForm()
            Me.MainForm = New Global.Prestamos.MDIPrestamos
        End Sub

    End Class
End Namespace
