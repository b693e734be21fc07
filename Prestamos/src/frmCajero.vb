' Asks for a whole number in a modal dialog and returns it through the shared Solapor function.
' The constructor sizes the form to fit its message. Key filtering keeps the text box to digits.
' Aceptar rejects an empty value, and otherwise stores the trimmed text in resultado. Solapor
' parses resultado after ShowDialog returns, so every way out of the dialog yields an Integer.
Imports MetroFormCustomControls

Namespace Prestamos
Partial Public Class frmCajero
    Dim defaultValue As String = ""
    Public resultado As String = ""
    Public dt As DataTable
    Public Sub New(contenido As String, header As String, dt As DataTable)
        ' This call is required by the designer.
        InitializeComponent()

        ' The form grows by however much the label's height changed once the text was set, so a
        ' height going from 20 to 60 adds 40 pixels.
        Dim originalSize As Integer = Me.lblContenido.Size.Height
        Me.lblContenido.Text = contenido
        Dim NewSize As Integer = Me.lblContenido.Size.Height
        Me.Size = New Size(Me.Width, Me.Size.Height + (NewSize - originalSize))
        Me.Text = header
        Me.defaultValue = defaultValue
        Me.dt = dt
        ' Add any initialization after the InitializeComponent() call.
        Me.btnCancelar.CausesValidation = False

    End Sub
    Private Sub CustomInputTextbox_Load(sender As Object, e As EventArgs) Handles MyBase.Load
       
    End Sub

    Private Sub btnAceptar_Click(sender As Object, e As EventArgs) Handles btnAceptar.Click

        Dim retorno As String = Me.txtResultado.Text.Trim()

        If retorno = "" Then
            RJMessageBox.Show("El campo no puede estar vacío. Por favor, ingresa un valor")
            Me.txtResultado.Focus()
        Else
            Me.resultado = Me.txtResultado.Text.Trim()
            Me.Close()
        End If

    End Sub

    Private Sub btnCancelar_Click(sender As Object, e As EventArgs) Handles btnCancelar.Click
        Me.resultado = defaultValue
        ' Assigning 0 to the String field stores "0", which Solapor parses back to 0.
        Me.resultado = 0
        Me.Close()
    End Sub

    Private Sub txtResultado_TextChanged(sender As Object, e As EventArgs) Handles txtResultado.TextChanged

    End Sub
    Public Shared Function Solapor(contenido As String, header As String, dt As DataTable) As Integer

        Dim frm As New frmCajero(contenido, header, dt)
        frm.ShowDialog()
        Dim valor As Integer = 0
        ' TryParse leaves valor at 0 when resultado is empty, for example after closing with the
        ' window's X button, or when the number is too large for Integer.
        Integer.TryParse(frm.resultado, valor)
        Return valor

    End Function
    Private Sub frmSolapor_KeyDown(sender As Object, e As KeyEventArgs) Handles MyBase.KeyDown

    End Sub
    Private Sub txtResultado_KeyDown(sender As Object, e As KeyEventArgs) Handles txtResultado.KeyDown

        Dim i As Integer = 0

    End Sub

    Private Sub txtResultado_KeyPress(sender As Object, e As KeyPressEventArgs) Handles txtResultado.KeyPress
        ' Only digits, Backspace and Enter get through, and any other key is discarded by marking
        ' it handled.
        If Not (IsNumeric(e.KeyChar) Or e.KeyChar = vbBack Or e.KeyChar = vbCr) Then
            e.Handled = True
        End If
        If e.KeyChar = vbCr Then

            ' Enter only moves focus to Aceptar, so a further key press is needed to activate it.
            Me.btnAceptar.Focus()
        End If
    End Sub

    ''' <summary>
    ''' Cancelar has CausesValidation set to False, so moving focus to it skips this empty-field
    ''' check.
    ''' </summary>
    Private Sub txtResultado_Validated(sender As Object, e As EventArgs) Handles txtResultado.Validated
        Dim retorno As String = Me.txtResultado.Text.Trim()

        If String.IsNullOrEmpty(retorno) Then
            RJMessageBox.Show("El campo no puede estar vacío. Por favor, ingresa un valor.")
            Me.txtResultado.Focus()

        Else
            ' Input is valid
        End If
    End Sub
End Class
End Namespace
