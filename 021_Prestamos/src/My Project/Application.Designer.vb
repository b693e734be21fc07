Namespace My
    ''' <summary>
    ''' The start of the program: the sign-in (Prestamos.Acceso) comes first, and only a signed-in
    ''' user gets the MDI window; closing the sign-in ends the program.
    ''' </summary>
    Partial Friend Class MyApplication

        <Global.System.Diagnostics.DebuggerStepThrough()> _
        Public Sub New()
            MyBase.New(Global.Microsoft.VisualBasic.ApplicationServices.AuthenticationMode.Windows)
            Me.IsSingleInstance = False
            Me.EnableVisualStyles = True
            Me.SaveMySettingsOnExit = False
            Me.ShutdownStyle = Global.Microsoft.VisualBasic.ApplicationServices.ShutdownMode.AfterMainFormCloses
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
