' Stand-in for vbWindowsUI, an outside library of flat-looking controls that can't be had. Only
' what the forms use: FlatCheckBox and FlatComboBox (the standard controls drawn flat) and
' VSNetMenuProvider, which MDIPrestamos only declares.
Namespace vbWindowsUI
    Public Class FlatCheckBox
        Inherits System.Windows.Forms.CheckBox

        Public Sub New()
            FlatStyle = FlatStyle.Flat
        End Sub
    End Class

    Public Class FlatComboBox
        Inherits System.Windows.Forms.ComboBox

        Public Sub New()
            FlatStyle = FlatStyle.Flat
        End Sub
    End Class

    ''' <summary>Proveedor de estilo de menús; ningún formulario usa miembros suyos.</summary>
    Public Class VSNetMenuProvider
        Inherits System.ComponentModel.Component
    End Class
End Namespace
