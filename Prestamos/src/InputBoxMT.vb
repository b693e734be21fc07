' Builds a small modal prompt dialog in code, with a label, a text box and Aceptar/Cancelar
' buttons whose DialogResult values close the form when it is shown with ShowDialog. The caller
' reads the typed text through UserInput afterwards, and pressing Enter in the text box acts like
' clicking Aceptar.
Imports System.Windows.Forms
Imports System.Drawing

Namespace Prestamos
Partial Public Class InputBoxMT

    Private WithEvents okButton As New Button()
    Private WithEvents cancelButton As New Button()
    Private WithEvents textBox As New TextBox()

    Public Sub New(prompt As String, title As String, tipoInput As Boolean)
        Me.Text = title
        Me.FormBorderStyle = FormBorderStyle.FixedDialog
        Me.MinimizeBox = False
        Me.MaximizeBox = False
        Me.StartPosition = FormStartPosition.CenterScreen
        Me.Size = New Size(300, 175)
        Me.BackColor = System.Drawing.ColorTranslator.FromHtml("#C6EBBD")
        Dim promptLabel As New Label()
        promptLabel.Text = prompt
        promptLabel.AutoSize = True
        promptLabel.Location = New Point(10, 20)

        textBox.Location = New Point(10, 50)
        textBox.Width = 260
        ' True masks the typed characters for password-style input, and False shows them plainly.
        textBox.UseSystemPasswordChar = tipoInput

        okButton.Text = "Aceptar"
        okButton.DialogResult = DialogResult.OK
        okButton.Location = New Point(40, 110)

        cancelButton.Text = "Cancelar"
        cancelButton.DialogResult = DialogResult.Cancel
        cancelButton.Location = New Point(180, 110)


        ' Enter is routed to okButton through this handler, because the form's AcceptButton is not
        ' set.
        AddHandler textBox.KeyDown, AddressOf TextBox_KeyDown
        Me.Controls.Add(promptLabel)
        Me.Controls.Add(textBox)
        Me.Controls.Add(okButton)
        Me.Controls.Add(cancelButton)
    End Sub

    Public ReadOnly Property UserInput() As String
        Get
            Return textBox.Text
        End Get
    End Property

    Private Sub TextBox_KeyDown(sender As Object, e As KeyEventArgs)
        If e.KeyCode = Keys.Enter Then
            ' PerformClick reuses the button's OK DialogResult, so Enter ends the dialog the same
            ' way a mouse click does.
            okButton.PerformClick()
        End If
    End Sub
End Class
End Namespace
