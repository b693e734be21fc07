Imports System.Reflection
Imports System.Threading
Imports Xunit.Sdk

<Assembly: Tests.Vigia>

''' <summary>
''' Before each test, makes sure a watcher runs that closes a message box left open for 10 seconds
''' (a dialog no test answers would otherwise hang the whole run), and reports its text on stderr.
''' </summary>
<AttributeUsage(AttributeTargets.Assembly Or AttributeTargets.Class Or AttributeTargets.Method)>
Public Class Vigia
    Inherits BeforeAfterTestAttribute

    Private Shared reloj As Timer
    Private Shared ReadOnly vistas As New Dictionary(Of Form, Date)

    Public Overrides Sub Before(metodo As MethodInfo)
        If reloj Is Nothing Then reloj = New Timer(AddressOf Revisar, Nothing, 2000, 2000)
    End Sub

    Private Shared Sub Revisar(estado As Object)
        Try
            For Each f As Form In Application.OpenForms.Cast(Of Form)().ToArray()
                If f.GetType().Name <> "MessageBoxForm" Then Continue For
                SyncLock vistas
                    If Not vistas.ContainsKey(f) Then vistas(f) = Date.Now
                    If (Date.Now - vistas(f)).TotalSeconds < 10 Then Continue For
                    vistas.Remove(f)
                End SyncLock
                Console.Error.WriteLine("Vigia: closed a message box that no test answered: " & f.Text)
                f.BeginInvoke(New MethodInvoker(AddressOf f.Close))
            Next
        Catch
        End Try
    End Sub
End Class
