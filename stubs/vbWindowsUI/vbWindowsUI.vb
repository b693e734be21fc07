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

        ''' <summary>
        ''' As the ComboBox's, but a number picks the item of equal value whatever its numeric type
        ''' (the forms set Val(...), a Double, against NUMERIC codes), as the .NET Framework's list
        ''' search does and Mono's does not.
        ''' </summary>
        Public Shadows Property SelectedValue() As Object
            Get
                Return MyBase.SelectedValue
            End Get
            Set(ByVal value As Object)
                If value IsNot Nothing AndAlso Not TypeOf value Is String AndAlso IsNumeric(value) AndAlso ValueMember <> "" Then
                    For i As Integer = 0 To Items.Count - 1
                        Dim v As Object = FilterItemOnProperty(Items(i), ValueMember)
                        If v IsNot Nothing AndAlso Not IsDBNull(v) AndAlso IsNumeric(v) AndAlso CDec(v) = CDec(value) Then
                            SelectedIndex = i
                            Exit Property
                        End If
                    Next
                End If
                MyBase.SelectedValue = value
            End Set
        End Property
    End Class

    ''' <summary>Proveedor de estilo de menús; ningún formulario usa miembros suyos.</summary>
    Public Class VSNetMenuProvider
        Inherits System.ComponentModel.Component
    End Class
End Namespace
