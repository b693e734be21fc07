Namespace My
    ''' <summary>
    ''' The start of the program: the sign-in (Prestamos.Acceso) comes first, and only a signed-in
    ''' user gets the MDI window; closing the sign-in ends the program. An error that a screen lets
    ''' through shows Windows Forms' error dialog and the program goes on, as on .NET.
    ''' </summary>
    Partial Friend Class MyApplication

        <Global.System.Diagnostics.DebuggerStepThrough()> _
        Public Sub New()
            MyBase.New(Global.Microsoft.VisualBasic.ApplicationServices.AuthenticationMode.Windows)
            Me.IsSingleInstance = False
            Me.EnableVisualStyles = True
            Me.SaveMySettingsOnExit = False
            Me.ShutdownStyle = Global.Microsoft.VisualBasic.ApplicationServices.ShutdownMode.AfterMainFormCloses
            AddHandler Global.System.Windows.Forms.Application.ThreadException, AddressOf MostrarError
        End Sub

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
