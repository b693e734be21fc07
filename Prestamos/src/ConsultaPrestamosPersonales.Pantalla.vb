' Shows a personal loan query screen: the user picks a loan number, and its header, balances and
' currency are copied into the controls. The background is a diagonal gradient whose two colors
' are read from and written back to ElriVo.xml in the assembly folder, keyed by the form name.
' _Load builds the detail table, sets labels and formats, clears the fields and then loads the
' saved colors. A search binds the controls to a freshly fetched DataTable only long enough to
' copy its first row in, then removes every binding so the next search can bind again.
Option Strict Off
Option Explicit On

Imports System.Xml
Imports System.IO
Imports System.Reflection

Namespace Prestamos
Partial Public Class ConsultaPrestamosPersonales
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Keeps the color names in Color1 and Color2 so _Closing can save them; Refresh repaints the
    ''' gradient, which reads the two pickers directly rather than these fields.
    ''' </summary>
    Private Sub ColorChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles BottomRightColor.ColorChanged, TopLeftColor.ColorChanged
        Me.Refresh()
        ' Color.Name gives the known color name, such as "Red", so Configuraciones can rebuild the
        ' color with Color.FromName.
        Color1 = TopLeftColor.Color.Name.ToString
        Color2 = BottomRightColor.Color.Name.ToString

    End Sub

    ''' <summary>
    ''' Paints the whole client area with a gradient from TopLeftColor at the top-left corner to
    ''' BottomRightColor at the bottom-right, instead of the plain background.
    ''' </summary>
    Protected Overrides Sub OnPaintBackground(ByVal e As System.Windows.Forms.PaintEventArgs)
        Dim oBrush As Brush = Nothing

        Try
            ' LinearGradientBrush throws for a zero-sized rectangle, as when the form is
            ' minimized; the empty Catch then leaves that paint pass undone.
            oBrush = New Drawing2D.LinearGradientBrush(Me.ClientRectangle, _
                TopLeftColor.Color, BottomRightColor.Color, _
                Drawing2D.LinearGradientMode.ForwardDiagonal)
            e.Graphics.FillRectangle(oBrush, Me.ClientRectangle)
        Catch ex As Exception

        Finally
            ' The brush is disposed in Finally so that the GDI+ handle is released even when
            ' creation or filling fails.
            If Not oBrush Is Nothing Then _
                oBrush.Dispose()
        End Try
    End Sub

    ''' <summary>
    ''' A full Refresh is needed because the gradient depends on the client size; without it only
    ''' newly exposed strips would be repainted, leaving visible seams.
    ''' </summary>
    Private Sub _Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Resize
        Me.Refresh()
    End Sub

    ''' <summary>
    ''' Reads the saved gradient colors; it loads the file on every call and changes nothing on
    ''' disk.
    ''' </summary>
    Private Sub Configuraciones()

        Dim Asm As Assembly
        Dim Fi As FileInfo
        Dim Doc As XmlDocument
        Dim nodo As XmlNode

        Asm = System.Reflection.Assembly.GetExecutingAssembly
        ' The file is looked for next to the running assembly, not in the current directory.
        Fi = New FileInfo(Path.GetDirectoryName(Asm.Location) + "\ElriVo.xml")
        Doc = New XmlDocument
        Doc.Load(Fi.FullName)

        ' Recorremos cada nodo para buscar si es el que se quiere modificar

        For Each nodo In Doc("configuration")("Usuario")

            ' Only "add" elements are considered. A key matches when it is the form's Name plus a
            ' suffix: for a form named "ConsultaPrestamosPersonales" the key
            ' "ConsultaPrestamosPersonalesColor1" sets the top-left color.
            If nodo.Name = "add" Then

                If nodo.Attributes.GetNamedItem("key").Value = Me.Name.ToString + "Color1" Then

                    TopLeftColor.Color = Color.FromName(nodo.Attributes.GetNamedItem("value").Value.ToString)

                End If

                If nodo.Attributes.GetNamedItem("key").Value = Me.Name.ToString + "Color2" Then

                    BottomRightColor.Color = Color.FromName(nodo.Attributes.GetNamedItem("value").Value.ToString)

                End If

            End If

        Next

    End Sub

    ''' <summary>
    ''' Writes Color1 and Color2 into the matching "add" entries of ElriVo.xml when the form closes.
    ''' Only entries that already exist are updated; if a key is absent nothing is added.
    ''' </summary>
    Private Sub _Closing(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles Me.Closing

        Dim Asm As Assembly
        Dim Fi As FileInfo
        Dim Doc As XmlDocument
        Dim nodo As XmlNode

        Asm = System.Reflection.Assembly.GetExecutingAssembly
        Fi = New FileInfo(Path.GetDirectoryName(Asm.Location) + "\ElriVo.xml")
        Doc = New XmlDocument
        Doc.Load(Fi.FullName)


        ' Recorremos cada nodo para buscar si es el que se quiere modificar

        For Each nodo In Doc("configuration")("Usuario")

            If nodo.Name = "add" Then

                If nodo.Attributes.GetNamedItem("key").Value = Me.Name.ToString + "Color1" Then

                    ' The stored value is the color name captured in ColorChanged, which is the
                    ' same form Configuraciones reads back with Color.FromName.
                    nodo.Attributes.GetNamedItem("value").Value = Color1

                End If

                If nodo.Attributes.GetNamedItem("key").Value = Me.Name.ToString + "Color2" Then

                    nodo.Attributes.GetNamedItem("value").Value = Color2

                End If

            End If

        Next

        ' Saving overwrites the whole file with the loaded document, so other sections are written
        ' back unchanged.
        Doc.Save(Fi.FullName)

    End Sub

    ''' <summary>
    ''' Attached to the form's KeyPress in Texto; character code 27 is Escape, which closes the form
    ''' and so triggers _Closing to save the colors.
    ''' </summary>
    Private Sub Salir(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs)
        Dim ch As Short

        ch = Asc(e.KeyChar)

        'Aqui verficamos la tecla presionada
        Select Case ch
            Case 27 'Presiono la tecla ESC (Escape)
                Me.Close()
        End Select
    End Sub
    ''' <summary>
    ''' Resets every data field to empty. TextBox6.Tag is set back to 0 because the loan key lives
    ''' in that Tag, filled by the lookup in TextBox6_KeyPress.
    ''' </summary>
    Private Sub Limpiar()

        TextBox1.Text = ""  'caja solicitud
        TextBox3.Text = ""  'caja socio
        TextBox4.Text = ""   'caja plazo
        TextBox6.Text = ""  'prestamo
        TextBox6.Tag = 0 'prestamo


        TextBox7.Text = ""  'caja moneda
        TxtMoneda1.Text = "" 'Capital
        TxtMoneda2.Text = "" 'cuota
        TxtMoneda3.Text = "" 'interes
        TxtMoneda4.Text = "" 'total
        TxtMoneda5.Text = "" 'cotizacion1
        TxtMoneda6.Text = "" 'cotizacion2
        TxtMoneda28.Text = "" 'porcentaje seg
        TxtMoneda7.Text = "" 'solicitud
        TxtMoneda8.Text = "" 'prestamo
        TxtMoneda9.Text = "" 'plazo
        TxtMoneda10.Text = "" 'capital
        TxtMoneda11.Text = "" 'cuota
        TxtMoneda12.Text = "" 'interes
        TxtMoneda13.Text = "" 'total
        TxtMoneda14.Text = "" 'cotizacion1
        TxtMoneda15.Text = "" 'cotizacion2
        TxtMoneda16.Text = "" 'total capital cuota
        TxtMoneda17.Text = "" 'total capital pagado
        TxtMoneda19.Text = "" 'saldo 
        TxtMoneda20.Text = "" 'saldo capital
        TxtMoneda21.Text = "" 'saldo interess
        TxtMoneda26.Text = "" 'saldo seguro
        TxtMoneda25.Text = "" 'seg

        Label7.Text = "" 'cliente
        Label11.Text = "" 'moneda

        ' dtDetalle must already exist, which is why _Load calls MakeTableDetalle before Limpiar.
        dtDetalle.Rows.Clear()
        dgDetalle.TableStyles.Clear()
        dgDetalle.DataSource = Nothing
        dgDetalle.CaptionText = "" 'Cabecera 

        Fecha1.ResetText()
        Fecha2.ResetText()
        Fecha3.ResetText()

    End Sub

    ''' <summary>
    ''' One-time setup of the screen. It also creates the DataTables that AsignarDataBindsBuscar
    ''' clears on each search, so it has to run before the first search.
    ''' </summary>
    Private Sub Texto()
        dtCodigo = New DataTable("CODIGO")
        dtDescripcion = New DataTable("DESCRIPCION")
        dtSolicitud = New DataTable("SOLICITUD")

        Label1.Text = "Solicitud Nº*"
        Label5.Text = "Socio*"
        Label6.Text = "Capital"
        Label9.Text = "Plazo"
        Label12.Text = "Préstamo Nº*"
        Label13.Text = "Fecha de Entrega"
        Label14.Text = "Primer Vencimiento"
        Label15.Text = "Importe por Cuota"
        Label16.Text = "% Interés"
        Label17.Text = "Total Préstamo"
        Label3.Text = "Total Saldo"
        Label8.Text = "Moneda"
        Label18.Text = "Cotización"
        Label20.Text = "Mes/es"
        Label2.Text = "Interés"
        Label10.Text = "Saldo Capital"
        Label4.Text = "Saldo Interés"
        Label21.Text = "Seguro"
        Label22.Text = "Saldo Seguro"

        ' These percentage and interest boxes get four decimals. DecimalMoneda does not touch
        ' TxtMoneda3, 13, 18 or 28 afterwards, so they keep four decimals whatever the currency.
        TxtMoneda3.TxtMonedaDecimales = 4
        TxtMoneda10.TxtMonedaDecimales = 4
        TxtMoneda13.TxtMonedaDecimales = 4
        TxtMoneda18.TxtMonedaDecimales = 4
        TxtMoneda28.TxtMonedaDecimales = 4

        ' The three key fields (solicitud, socio, préstamo) are drawn larger and in IndianRed, as
        ' are the cuota and balance amounts below.
        Label1.Font = New Font("Microsoft Sans Serif", 12, FontStyle.Bold)
        TextBox1.Font = New Font("Microsoft Sans Serif", 12, FontStyle.Bold)
        TextBox1.ForeColor = Color.IndianRed
        Label5.Font = New Font("Microsoft Sans Serif", 12, FontStyle.Bold)
        TextBox3.Font = New Font("Microsoft Sans Serif", 12, FontStyle.Bold)
        TextBox3.ForeColor = Color.IndianRed
        Label12.Font = New Font("Microsoft Sans Serif", 12, FontStyle.Bold)
        TextBox6.Font = New Font("Microsoft Sans Serif", 12, FontStyle.Bold)
        TextBox6.ForeColor = Color.IndianRed

        Label15.Font = New Font("Microsoft Sans Serif", 10, FontStyle.Bold)
        TxtMoneda2.Font = New Font("Microsoft Sans Serif", 8, FontStyle.Bold)
        TxtMoneda2.ForeColor = Color.IndianRed
        Label10.Font = New Font("Microsoft Sans Serif", 10, FontStyle.Bold)
        TxtMoneda20.Font = New Font("Microsoft Sans Serif", 8, FontStyle.Bold)
        TxtMoneda20.ForeColor = Color.IndianRed
        Label4.Font = New Font("Microsoft Sans Serif", 10, FontStyle.Bold)
        TxtMoneda21.Font = New Font("Microsoft Sans Serif", 8, FontStyle.Bold)
        TxtMoneda21.ForeColor = Color.IndianRed
        Label22.Font = New Font("Microsoft Sans Serif", 10, FontStyle.Bold)
        TxtMoneda26.Font = New Font("Microsoft Sans Serif", 8, FontStyle.Bold)
        TxtMoneda26.ForeColor = Color.IndianRed
        Label3.Font = New Font("Microsoft Sans Serif", 10, FontStyle.Bold)
        TxtMoneda19.Font = New Font("Microsoft Sans Serif", 8, FontStyle.Bold)
        TxtMoneda19.ForeColor = Color.IndianRed
        ' The hidden boxes are never shown here, but some of them are still formatted by
        ' DecimalMoneda or cleared by Limpiar.
        TxtMoneda6.Visible = False
        TxtMoneda7.Visible = False
        TxtMoneda8.Visible = False
        TxtMoneda9.Visible = False
        TxtMoneda10.Visible = False
        TxtMoneda11.Visible = False
        TxtMoneda13.Visible = False
        TxtMoneda14.Visible = False
        TxtMoneda15.Visible = False
        TxtMoneda16.Visible = False
        TxtMoneda17.Visible = False
        TxtMoneda18.Visible = False
        TxtMoneda22.Visible = False
        TxtMoneda23.Visible = False
        TxtMoneda24.Visible = False
        TxtMoneda27.Visible = False
        Fecha1.Visible = False

        Tool1.SetToolTip(cmdCuotas, "Muestra el detalle de cuotas")
        Tool1.SetToolTip(cmdPagos, "Muestra los pagos de cuotas")
        Tool1.SetToolTip(cmdLimpiar, "Limpia los criterios de selección")
        ' The handler is added in code rather than with Handles, so calling Texto more than once
        ' would attach Salir again and run it once per attachment.
        AddHandler Me.KeyPress, AddressOf Salir

    End Sub

    ''' <summary>
    ''' Sets how many decimals the amount boxes show. Exchange rates follow the company setting;
    ''' every other amount follows the loan's currency.
    ''' </summary>
    Public Sub DecimalMoneda()
        'Para las cotizaciones tomamos la empresa
        If Not funcion.DecimalPrincipal(EmpCodigo) Then
            TxtMoneda5.TxtMonedaDecimales = 0
            TxtMoneda6.TxtMonedaDecimales = 0
        Else
            TxtMoneda5.TxtMonedaDecimales = CANDECIMALESIMPORTE
            TxtMoneda6.TxtMonedaDecimales = CANDECIMALESIMPORTE
        End If

        'Para el resto de las cajas de importes tomamos del codigo de moneda
        If funcion.Descripcion_Tabla("DECIMALES", "MONEDA", "CODMONEDA", TextBox7.Tag, EmpCodigo) = "0" Then
            canDecimales = 0
        Else
            canDecimales = CANDECIMALESIMPORTE
        End If

        TxtMoneda1.TxtMonedaDecimales = canDecimales
        TxtMoneda2.TxtMonedaDecimales = canDecimales
        TxtMoneda4.TxtMonedaDecimales = canDecimales
        TxtMoneda7.TxtMonedaDecimales = canDecimales
        TxtMoneda8.TxtMonedaDecimales = canDecimales
        TxtMoneda9.TxtMonedaDecimales = canDecimales
        TxtMoneda11.TxtMonedaDecimales = canDecimales
        TxtMoneda12.TxtMonedaDecimales = canDecimales
        TxtMoneda14.TxtMonedaDecimales = canDecimales
        TxtMoneda15.TxtMonedaDecimales = canDecimales
        TxtMoneda16.TxtMonedaDecimales = canDecimales
        TxtMoneda17.TxtMonedaDecimales = canDecimales
        TxtMoneda19.TxtMonedaDecimales = canDecimales
        TxtMoneda20.TxtMonedaDecimales = canDecimales
        TxtMoneda21.TxtMonedaDecimales = canDecimales
        TxtMoneda25.TxtMonedaDecimales = canDecimales
        TxtMoneda26.TxtMonedaDecimales = canDecimales

    End Sub

    ''' <summary>
    ''' Order matters: the detail table is created before Limpiar clears it, and the labels and
    ''' tables are set up before the fields are cleared. The saved colors are loaded last.
    ''' </summary>
    Private Sub _Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load

        MakeTableDetalle()

        AsignarEventos(Me)

        Texto()
        Limpiar()
        Configuraciones()
    End Sub

    ''' <summary>
    ''' Removes every binding added by AsignarDataBindsBuscar. WinForms throws if the same property
    ''' is bound twice, so the bindings must be cleared before each new search binds them again.
    ''' </summary>
    Private Sub LimpiarDatabinds()

        Me.DataBindings.Clear()

        ' cabecera
        TextBox6.DataBindings.Clear() 'prestamo
        TextBox1.DataBindings.Clear() 'solicitud
        ' solicitud
        TextBox3.DataBindings.Clear() 'socio
        Label7.DataBindings.Clear() 'socio2

        'Detalle
        TxtMoneda1.DataBindings.Clear() '--capital
        TextBox4.DataBindings.Clear() '--plazo
        Fecha2.DataBindings.Clear() '--fecha entrega
        Fecha3.DataBindings.Clear() '--primer vencimiento
        TextBox7.DataBindings.Clear() '--moneda
        Label11.DataBindings.Clear() '--moneda2
        TxtMoneda2.DataBindings.Clear() '--cuota
        TxtMoneda3.DataBindings.Clear() '--interes todo
        TxtMoneda4.DataBindings.Clear() '--total 
        TxtMoneda5.DataBindings.Clear() '--cotizacion 1
        TxtMoneda6.DataBindings.Clear() '--cotizacion 2
        TxtMoneda12.DataBindings.Clear() '-- interes
        TxtMoneda19.DataBindings.Clear() '-saldo
        TxtMoneda20.DataBindings.Clear() '-- capital
        TxtMoneda21.DataBindings.Clear() '-- interesini
        TxtMoneda25.DataBindings.Clear() '-- seguro
        TxtMoneda26.DataBindings.Clear() '--saldoseguro
        TxtMoneda28.DataBindings.Clear() 'porcentaje seg

    End Sub
    ''' <summary>
    ''' Loads one loan into the controls: it fetches the description table for parametro and binds
    ''' each control to a column. Adding a binding copies the current row's value into the control
    ''' at once.
    ''' </summary>
    Private Sub AsignarDataBindsBuscar(ByVal parametro As Long)
        LimpiarDatabinds()
        ' The old table is emptied before the variable is replaced with the newly fetched one, so
        ' the previous search's rows are not kept.
        dtDescripcion.Clear()

        'Hace un binding del dataset dsDescripcion 
        ' con las propiedades "Text" de los controles
        dtDescripcion = SentPrestamo.DsRecorrerDescripcion(parametro)

        'cabecera
        TextBox6.DataBindings.Add(New Binding("Text", dtDescripcion, "NUMPRESTAMO"))
        TextBox1.DataBindings.Add(New Binding("Tag", dtDescripcion, "CODSOLICITUD"))
        TextBox1.DataBindings.Add(New Binding("Text", dtDescripcion, "NUMSOLICITUD"))
        'solicitud
        TextBox3.DataBindings.Add(New Binding("Tag", dtDescripcion, "CODCLIENTE"))
        TextBox3.DataBindings.Add(New Binding("Text", dtDescripcion, "NUMCLIENTE"))
        Label7.DataBindings.Add(New Binding("Text", dtDescripcion, "CLIENTE")) 'Cliente
        TextBox4.DataBindings.Add(New Binding("Text", dtDescripcion, "PLAZO")) 'Plazo
        Fecha2.DataBindings.Add(New Binding("Text", dtDescripcion, "FECHAENTREGA")) 'Fecha de entrega
        Fecha3.DataBindings.Add(New Binding("Text", dtDescripcion, "PRIMERVENCIMIENTO")) 'Primer Vencimiento
        'detalle
        TextBox7.DataBindings.Add(New Binding("Tag", dtDescripcion, "CODMONEDA")) '--CodMoneda
        TextBox7.DataBindings.Add(New Binding("Text", dtDescripcion, "NUMMONEDA")) '--NumMoneda
        Label11.DataBindings.Add(New Binding("Text", dtDescripcion, "DESMONEDA")) '--moneda
        ' Called after the currency code is bound into TextBox7.Tag and before any amount box is
        ' bound, so the amounts are formatted with the decimals of this loan's currency.
        DecimalMoneda()
        TxtMoneda1.DataBindings.Add(New Binding("Text", dtDescripcion, "CAPITAL")) '--capital
        TxtMoneda2.DataBindings.Add(New Binding("Text", dtDescripcion, "IMPORTECUOTA")) '--importecuota
        TxtMoneda3.DataBindings.Add(New Binding("Text", dtDescripcion, "PORINTERES")) '--porcentaje interes
        TxtMoneda4.DataBindings.Add(New Binding("Text", dtDescripcion, "TOTAL")) '--total
        TxtMoneda20.DataBindings.Add(New Binding("Text", dtDescripcion, "SALDOCAPITAL")) '-saldocapital
        TxtMoneda21.DataBindings.Add(New Binding("Text", dtDescripcion, "SALDOINTERES")) '-saldointeres
        TxtMoneda19.DataBindings.Add(New Binding("Text", dtDescripcion, "SALDO")) '-saldo
        TxtMoneda12.DataBindings.Add(New Binding("Text", dtDescripcion, "INTERES")) '--interes
        TxtMoneda5.DataBindings.Add(New Binding("Text", dtDescripcion, "COTIZACION1")) '--cotizacion1
        TxtMoneda6.DataBindings.Add(New Binding("Text", dtDescripcion, "COTIZACION2")) '--cotizacion2
        TxtMoneda25.DataBindings.Add(New Binding("Text", dtDescripcion, "SEGURO")) '-seguro
        TxtMoneda26.DataBindings.Add(New Binding("Text", dtDescripcion, "SALDOSEGURO")) '-saldoseguro
        TxtMoneda28.DataBindings.Add(New Binding("Text", dtDescripcion, "PORSEGURO")) '-porcentaje seguro

        ' Each amount box is passed the text it just received from its binding.
        TxtMoneda1.TextoSQL(TxtMoneda1.Text)
        TxtMoneda2.TextoSQL(TxtMoneda2.Text)
        TxtMoneda3.TextoSQL(TxtMoneda3.Text)
        TxtMoneda4.TextoSQL(TxtMoneda4.Text)
        TxtMoneda5.TextoSQL(TxtMoneda5.Text)
        TxtMoneda6.TextoSQL(TxtMoneda6.Text)
        TxtMoneda12.TextoSQL(TxtMoneda12.Text)
        TxtMoneda19.TextoSQL(TxtMoneda19.Text)
        TxtMoneda20.TextoSQL(TxtMoneda20.Text)
        TxtMoneda21.TextoSQL(TxtMoneda21.Text)
        TxtMoneda25.TextoSQL(TxtMoneda25.Text)
        TxtMoneda26.TextoSQL(TxtMoneda26.Text)
        TxtMoneda28.TextoSQL(TxtMoneda28.Text)

        ' The bindings are dropped once the values are copied in, leaving the controls holding
        ' plain text and ready to be bound by the next search.
        LimpiarDatabinds()
    End Sub

    ''' <summary>
    ''' Limits the loan number box to digits, Backspace (8), Enter (13) and asterisk (42). Any other
    ''' key is swallowed through e.Handled.
    ''' </summary>
    Private Sub TextBox6_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TextBox6.KeyPress
        Dim ch As Short

        Dim Numeros As String
        Numeros = "0123456789" + Chr(8) + Chr(13) + Chr(42)

        ch = Asc(e.KeyChar)
        'si el caracter presionado no esta en la lista, se reemplaza por nada
        If InStr(Numeros, (Chr(ch))) = 0 Then
            ch = 0
        Else
            ' Enter moves focus on: back to the solicitud box when no loan number is typed,
            ' otherwise to the cuotas button.
            If ch = 13 Then
                If TextBox6.Text.Trim = "" Then
                    TextBox1.Focus()
                Else
                    cmdCuotas.Focus()
                End If

            End If
            'Aqui verficamos la tecla presionada
            If ch = 42 Then
                ' Asterisk opens a loan lookup. With a socio chosen, it lists only that client's
                ' undeleted loans with capital still owed, using the client key in TextBox3.Tag.
                ' Without one, it lists every undeleted loan with client name, DNI and delivery
                ' date.
                If TextBox3.Text.Trim <> "" Then
                    Buscar_Tabla("PRESTAMOCABECERA PC INNER JOIN PRESTAMOCLIENTE CL ON PC.CODCLIENTE = CL.CODCLIENTE " & _
                        "INNER JOIN TIPOPRESTAMO T ON PC.CODTIPOPRESTAMO = T.CODTIPOPRESTAMO ", "T.DESTIPOPRESTAMO", "PC.CODPRESTAMO", "CONVERT(VARCHAR(18), PC.NUMPRESTAMO)", "Buscar Préstamo", "PC.ELIMINADO = 0 AND SALDOCAPITAL > 0 AND PC.CODCLIENTE = " & Val(TextBox3.Tag) & " AND PC.CODEMPRESA = ", "", "", "CONVERT(VARCHAR(20),ROUND(PC.SALDOCAPITAL + PC.SALDOINTERES,2))", "Saldo Total", "", "", "", "", "", "", "")
                Else
                    Buscar_Tabla("PRESTAMOCABECERA PC INNER JOIN PRESTAMOCLIENTE CL ON PC.CODCLIENTE = CL.CODCLIENTE", "RTRIM(CL.APELLIDO) + ' ' + RTRIM(CL.NOMBRE)", "PC.CODPRESTAMO", "CONVERT(VARCHAR(18), PC.NUMPRESTAMO)", "Buscar Préstamo", "PC.ELIMINADO = 0 AND PC.CODEMPRESA = ", "", "", "CL.NUMCLIENTE", "DNI", "CONVERT(VARCHAR(10), PC.FECHAENTREGA,103)", "Entregado", "CONVERT(VARCHAR(20),ROUND(PC.SALDOCAPITAL + PC.SALDOINTERES,2))", "Saldo Total", "", "", "")
                End If

                ' A zero key means nothing was picked, so the box keeps its previous loan.
                If Campo_clave_tablas <> 0 Then
                    TextBox6.Tag = Campo_clave_tablas
                    TextBox6.Text = Campo_numero_tablas
                End If
                ' Setting ch to 0 swallows the asterisk so it never appears in the box; Enter is
                ' not swallowed.
                ch = 0
            End If

        End If
        'si el parametero es 0 hace como que no se ha pulsado ninguna tecla.
        If ch = 0 Then
            ' Marking the event handled stops the rejected or consumed character from reaching the
            ' TextBox.
            e.Handled = True
        End If

    End Sub

End Class
End Namespace
