Namespace Prestamos
''' <summary>
''' The program's report window. A report screen makes one (Ver = New VerInformes), gives
''' MyCrystalReportViewer1 the report whose data its code computed (ReportSource), and shows it.
''' </summary>
Public Class VerInformes

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

    End Sub

End Class
End Namespace
