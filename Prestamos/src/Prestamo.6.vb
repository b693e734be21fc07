Imports System.Data.SqlClient
Imports System.Drawing.Printing
Imports CrystalDecisions.Shared
Imports CrystalDecisions.ReportSource
Imports CrystalDecisions.CrystalReports.Engine
Imports CrystalDecisions.Windows.Forms


Namespace Prestamos
Partial Public Class Prestamo
    Inherits System.Windows.Forms.Form

    ' crear objeto 

#Region " Windows Form Designer generated code "

    ''' <summary>
    ''' InitializeComponent must run before any code touches the controls below, because they are
    ''' Nothing until it creates them.
    ''' </summary>
    Public Sub New()
        MyBase.New()
        InitializeComponent()
    End Sub
    'Form overrides dispose to clean up the component list.
    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        ' The components container is disposed only on an explicit Dispose call. When the
        ' finalizer runs, disposing is False and managed objects must not be touched.
        If disposing Then
            ' The components field stays Nothing unless a container was assigned, so this check
            ' guards against calling Dispose on Nothing.
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        ' The base call runs whether disposing is True or False, so the form's own resources are
        ' always released.
        MyBase.Dispose(disposing)
    End Sub
    'Required by the Windows Form Designer
#End Region

End Class
End Namespace
