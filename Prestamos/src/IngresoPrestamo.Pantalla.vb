' Runs a loan entry form: it paints a diagonal gradient background from two colour pickers, keeps
' window state and colours in ElriVo.xml beside the assembly, and fills money boxes from a loan
' record. Configuraciones reads the file, ColorChanged keeps Color1 and Color2 in step with the
' pickers, and _Closing writes the window state and those strings back under the same keys. Texto
' sets captions, decimal places and the Escape handler. Limpiar resets the inputs, DatosPrestamo
' shows one loan's amount and balances, and Total derives the amounts to pay from the breakdown
' boxes.
Imports System.IO
Imports System.Xml
Imports System.Reflection
Imports Funcion.Op



Namespace Prestamos
Partial Public Class IngresoPrestamo
    Inherits System.Windows.Forms.Form


    'Para los colores

    Private Sub ColorChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles TopLeftColor.ColorChanged, BottomRightColor.ColorChanged
        ' Repaints at once so the gradient shows the new colour.
        Me.Refresh()
        ' The stored strings are colour names, or hex ARGB values for custom colours, that
        ' Configuraciones turns back into colours with ColorDesdeNombre.
        Color1 = TopLeftColor.Color.Name.ToString
        Color2 = BottomRightColor.Color.Name.ToString
    End Sub

    ''' <summary>
    ''' Fills the whole client area with a gradient that runs from TopLeftColor to BottomRightColor.
    ''' An empty client rectangle makes the LinearGradientBrush constructor throw, and the Try block
    ''' lets that paint be skipped.
    ''' </summary>
    Protected Overrides Sub OnPaintBackground(ByVal e As PaintEventArgs)
        Dim lgBrush As Drawing.Drawing2D.LinearGradientBrush
        Try
            lgBrush = New Drawing.Drawing2D.LinearGradientBrush(Me.ClientRectangle, TopLeftColor.Color, BottomRightColor.Color, Drawing.Drawing2D.LinearGradientMode.ForwardDiagonal)
            e.Graphics.FillRectangle(lgBrush, Me.ClientRectangle)
        Catch
        Finally
            ' The brush wraps a GDI+ object, so it is disposed even when FillRectangle throws.
            If Not lgBrush Is Nothing Then lgBrush.Dispose()
        End Try
    End Sub

    ''' <summary>
    ''' The gradient is sized to the whole client area, so a resize must repaint all of it and not
    ''' only the newly exposed strip.
    ''' </summary>
    Private Sub _Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Resize
        Me.Refresh()
    End Sub

    ''' <summary>
    ''' This reads ElriVo.xml beside the executing assembly. The file must exist and contain
    ''' configuration/Usuario. Every "add" element there needs both key and value attributes, or
    ''' GetNamedItem returns Nothing and reading Value throws.
    ''' </summary>
    Private Sub Configuraciones()
        Dim miAssembly As [Assembly] = [Assembly].GetExecutingAssembly()
        Dim di As FileInfo = New FileInfo(Path.GetDirectoryName(miAssembly.Location) + "\ElriVo.xml")
        Dim xmNodo As XmlNode
        Dim xDoc As New XmlDocument
        ' With no resolver, the document loads without fetching any external DTD or entity.
        xDoc.XmlResolver = Nothing
        xDoc.Load(di.FullName)
        ' Keys are the form's Name with an optional suffix. For a form named F, the key F holds
        ' the window state, and the keys FColor1 and FColor2 hold the two gradient colours.
        For Each xmNodo In xDoc("configuration")("Usuario")
            If xmNodo.Name = "add" Then
                If xmNodo.Attributes.GetNamedItem("key").Value = Me.Name.ToString Then
                    ' Only "1" maximises the form. Any other value, including a missing setting,
                    ' leaves it Normal.
                    If xmNodo.Attributes.GetNamedItem("value").Value = "1" Then
                        Me.WindowState = System.Windows.Forms.FormWindowState.Maximized
                    Else
                        Me.WindowState = System.Windows.Forms.FormWindowState.Normal
                    End If
                End If

                If xmNodo.Attributes.GetNamedItem("key").Value = Me.Name.ToString + "Color1" Then
                    TopLeftColor.Color = ColorDesdeNombre(xmNodo.Attributes.GetNamedItem("value").Value.ToString)
                End If

                If xmNodo.Attributes.GetNamedItem("key").Value = Me.Name.ToString + "Color2" Then
                    BottomRightColor.Color = ColorDesdeNombre(xmNodo.Attributes.GetNamedItem("value").Value.ToString)
                End If
            End If
        Next
    End Sub
    ''' <summary>
    ''' Only keys already present in the file are updated; nothing is added. The form's keys must be
    ''' seeded in ElriVo.xml beforehand to be remembered.
    ''' </summary>
    Private Sub _Closing(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles Me.Closing
        Dim miAssembly As [Assembly] = [Assembly].GetExecutingAssembly()
        Dim di As FileInfo = New FileInfo(Path.GetDirectoryName(miAssembly.Location) + "\ElriVo.xml")
        Dim xmNodo As XmlNode
        Dim xDoc As New XmlDocument
        ' The file is reloaded here rather than kept from Configuraciones, so the save starts from
        ' the file's current contents.
        xDoc.XmlResolver = Nothing
        xDoc.Load(di.FullName)
        For Each xmNodo In xDoc("configuration")("Usuario")
            If xmNodo.Name = "add" Then
                If xmNodo.Attributes.GetNamedItem("key").Value = Me.Name.ToString Then
                    ' A minimised form is stored as "0", so it reopens Normal.
                    If Me.WindowState = System.Windows.Forms.FormWindowState.Maximized Then
                        xmNodo.Attributes.GetNamedItem("value").Value = "1"
                    Else
                        xmNodo.Attributes.GetNamedItem("value").Value = "0"
                    End If
                End If

                If xmNodo.Attributes.GetNamedItem("key").Value = Me.Name.ToString + "Color1" Then
                    xmNodo.Attributes.GetNamedItem("value").Value = Color1
                End If

                If xmNodo.Attributes.GetNamedItem("key").Value = Me.Name.ToString + "Color2" Then
                    xmNodo.Attributes.GetNamedItem("value").Value = Color2
                End If
            End If
        Next
        ' Overwrites ElriVo.xml in place, keeping every node that was not matched.
        xDoc.Save(di.FullName)
    End Sub

    Private Sub Salir(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs)
        ' Escape arrives as character code 27, which equals Keys.Escape, so comparing the
        ' character code with that enum value detects the key.
        Dim KeyAscii As Short = Asc(e.KeyChar)
        If KeyAscii = System.Windows.Forms.Keys.Escape Then
            Me.Close()
        End If
    End Sub
    ''' <summary>
    ''' Puts the form back to an empty entry state: the four text boxes are cleared, zero is passed
    ''' to TextoSQL on all 27 money boxes, and the date picker is reset.
    ''' </summary>
    Public Sub Limpiar()

        TextBox1.Clear()
        TextBox2.Clear()
        TextBox3.Clear()
        TextBox4.Clear()
        TxtMoneda1.TextoSQL(0)
        TxtMoneda2.TextoSQL(0)
        TxtMoneda3.TextoSQL(0)
        TxtMoneda4.TextoSQL(0)
        TxtMoneda5.TextoSQL(0)
        TxtMoneda6.TextoSQL(0)
        TxtMoneda7.TextoSQL(0)
        TxtMoneda8.TextoSQL(0)
        TxtMoneda9.TextoSQL(0)
        TxtMoneda10.TextoSQL(0)
        TxtMoneda11.TextoSQL(0)
        TxtMoneda12.TextoSQL(0)
        TxtMoneda13.TextoSQL(0)
        TxtMoneda14.TextoSQL(0)
        TxtMoneda15.TextoSQL(0)
        TxtMoneda16.TextoSQL(0)
        TxtMoneda17.TextoSQL(0)
        TxtMoneda18.TextoSQL(0)
        TxtMoneda19.TextoSQL(0)
        TxtMoneda20.TextoSQL(0)
        TxtMoneda21.TextoSQL(0)
        TxtMoneda22.TextoSQL(0)
        TxtMoneda23.TextoSQL(0)
        TxtMoneda24.TextoSQL(0)
        TxtMoneda25.TextoSQL(0)
        TxtMoneda26.TextoSQL(0)
        TxtMoneda27.TextoSQL(0)
        Fecha1.ResetText()

    End Sub
    ''' <summary>
    ''' Sets the Spanish captions and gives the money boxes canDecimales decimal places. The &amp;
    ''' in the button captions makes Alt+A and Alt+C their access keys. Each call attaches another
    ''' KeyPress handler for Salir.
    ''' </summary>
    Public Sub Texto()
        Label1.Text = "Préstamo Nº"
        Label2.Text = "Cuotas"
        Label3.Text = "Importe"
        Label4.Text = "Saldo Capital"
        Label5.Text = "Saldo Interés"
        Label6.Text = "Saldo Seguro"
        Label7.Text = "Saldo Total"
        Label9.Text = "Descuento Interés"
        Label11.Text = "Mes/es"
        Label12.Text = "Desde Cuota"
        Label13.Text = "al"
        Label14.Text = "Capital"
        Label15.Text = "Interés"
        Label16.Text = "Seguro"
        Label17.Text = "Interés Moratorio"
        Label19.Text = "Saldo a Pagar"
        Label20.Text = "Cobro"
        Label21.Text = "Capital"
        Label22.Text = "Interés"
        Label23.Text = "Importe Cuota"
        Label24.Text = "Interés Moratorio"
        Label25.Text = "Descuento"
        Label26.Text = "Seguro"
        Label28.Text = "Total Cobrado"
        Label29.Text = "Vencimiento"
        Label30.Text = "Días de Gracia"
        Label31.Text = "Días de Atraso"
        Label32.Text = "Porcentaje Moratorio"
        Label33.Text = "Mora Cobrada"
        Label34.Text = "Interés Punitorio"
        Label35.Text = "Interés Punitorio"
        Label36.Text = "Punitorio Cobrado"
        TxtMoneda1.TxtMonedaDecimales = canDecimales
        TxtMoneda2.TxtMonedaDecimales = canDecimales
        TxtMoneda3.TxtMonedaDecimales = canDecimales
        TxtMoneda4.TxtMonedaDecimales = canDecimales
        TxtMoneda5.TxtMonedaDecimales = canDecimales
        TxtMoneda6.TxtMonedaDecimales = canDecimales
        TxtMoneda7.TxtMonedaDecimales = canDecimales
        TxtMoneda8.TxtMonedaDecimales = canDecimales
        TxtMoneda9.TxtMonedaDecimales = canDecimales
        TxtMoneda10.TxtMonedaDecimales = canDecimales
        TxtMoneda11.TxtMonedaDecimales = canDecimales
        TxtMoneda12.TxtMonedaDecimales = canDecimales
        TxtMoneda13.TxtMonedaDecimales = canDecimales
        TxtMoneda14.TxtMonedaDecimales = canDecimales
        TxtMoneda15.TxtMonedaDecimales = canDecimales
        TxtMoneda16.TxtMonedaDecimales = canDecimales
        TxtMoneda17.TxtMonedaDecimales = canDecimales
        TxtMoneda18.TxtMonedaDecimales = canDecimales
        TxtMoneda19.TxtMonedaDecimales = canDecimales
        TxtMoneda20.TxtMonedaDecimales = canDecimales
        TxtMoneda21.TxtMonedaDecimales = canDecimales
        TxtMoneda22.TxtMonedaDecimales = canDecimales
        TxtMoneda26.TxtMonedaDecimales = canDecimales
        TxtMoneda27.TxtMonedaDecimales = canDecimales
        cmdAceptar.Text = "&Aceptar"
        cmdCancelar.Text = "&Cancelar"
        Tool1.SetToolTip(cmdAceptar, "Acepta un registro")
        Tool1.SetToolTip(cmdCancelar, "Cancela la Operación")
        AddHandler Me.KeyPress, AddressOf Salir

    End Sub
    ''' <summary>
    ''' Works out the amount to pay from the capital (12), interest (13) and insurance (17) boxes.
    ''' It then adjusts that amount by the boxes 15 and 24, minus box 16, and writes the results to
    ''' boxes 14 and 18. Any box whose text is not numeric counts as zero.
    ''' </summary>
    Private Sub Total()
        Dim capital, interes, seguro, totalAPagar, Monto1, Monto, gravada10, gravada5, exenta As Decimal

        If IsNumeric(TxtMoneda12.Text) = True Then
            capital = CDec(TxtMoneda12.Text)
        Else
            capital = 0
        End If

        If IsNumeric(TxtMoneda13.Text) = True Then
            interes = CDec(TxtMoneda13.Text)
        Else
            interes = 0
        End If

        If IsNumeric(TxtMoneda17.Text) = True Then
            seguro = CDec(TxtMoneda17.Text)
        Else
            seguro = 0
        End If

        If IsNumeric(TxtMoneda27.Text) = True Then
            Monto1 = CDec(TxtMoneda27.Text)
        Else
            Monto1 = 0
        End If

        If IsNumeric(TxtMoneda26.Text) = True Then
            Monto = CDec(TxtMoneda26.Text)
        Else
            Monto = 0
        End If

        ' The total is rounded to whole units with banker's rounding. For example, 1000.4 + 200.3
        ' + 50 = 1250.7 gives 1251, while 1250.5 gives 1250.
        totalAPagar = Math.Round(capital + interes + seguro, 0)

        If IsNumeric(TxtMoneda15.Text) = True Then
            gravada10 = CDec(TxtMoneda15.Text)
        Else
            gravada10 = 0
        End If
        If IsNumeric(TxtMoneda24.Text) = True Then
            gravada5 = CDec(TxtMoneda24.Text)
        Else
            gravada5 = 0
        End If

        If IsNumeric(TxtMoneda16.Text) = True Then
            exenta = CDec(TxtMoneda16.Text)
        Else
            exenta = 0
        End If

        Dim Suma2 As Decimal
        ' Unlike the total above, this sum is rounded to canDecimales places. For example, 1251 +
        ' 100 + 0 - 51 gives 1300.
        Suma2 = Math.Round(totalAPagar + gravada10 + gravada5 - exenta, Me.canDecimales)

        TxtMoneda14.TextoSQL(totalAPagar)
        TxtMoneda18.TextoSQL(Suma2)

    End Sub
    ''' <summary>
    ''' Asks sentIngreso for the loan's data and reads only the first row, so an empty table makes
    ''' Rows(0) throw. The columns are converted implicitly to Decimal, so a database null in any of
    ''' them also throws.
    ''' </summary>
    Public Sub DatosPrestamo(ByVal codPrestamo As Long)
        Dim capital, interes, seguro, saldototal, saldocapital, saldointeres, saldoseguro As Decimal

        Me.dtDatosPrestamo = sentIngreso.DsDatosPrestamo(codPrestamo)

        Me.TextBox2.Text = Me.dtDatosPrestamo.Rows(0)("CUOTAS")
        capital = Me.dtDatosPrestamo.Rows(0)("CAPITAL")

        interes = Me.dtDatosPrestamo.Rows(0)("INTERES")

        seguro = Me.dtDatosPrestamo.Rows(0)("SEGURO")
        saldocapital = Me.dtDatosPrestamo.Rows(0)("SALDOCAPITAL")

        saldointeres = Me.dtDatosPrestamo.Rows(0)("SALDOINTERES")

        saldoseguro = Me.dtDatosPrestamo.Rows(0)("SALDOSEGURO")

        Dim Importe As Decimal
        ' The original amount is capital plus interest plus insurance. For example, 1000 + 150 +
        ' 20 = 1170. The outstanding total is the sum of the three balance columns, built the same
        ' way.
        Importe = capital + interes + seguro
        saldototal = saldocapital + saldointeres + saldoseguro

        TxtMoneda1.TextoSQL(Importe)
        TxtMoneda2.TextoSQL(saldocapital)
        TxtMoneda3.TextoSQL(saldointeres)
        TxtMoneda4.TextoSQL(saldoseguro)
        TxtMoneda5.TextoSQL(saldototal)
        ' Box 6 is cleared so that no value from a previously shown loan remains.
        TxtMoneda6.TextoSQL(0)

    End Sub

End Class
End Namespace
