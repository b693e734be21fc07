Option Strict Off
Option Explicit On 
Imports sentCajaEgreso.CajaEgreso
Imports sentCajaCierre.CajaCierre

Namespace Prestamos
Partial Public Class CajaEgreso
    Inherits System.Windows.Forms.Form
    Dim sentCajaEgreso As sentCajaEgreso.CajaEgreso
    Dim sentCajaCierre As SentCajaCierre.CajaCierre
    Dim CargarDatos As Boolean
    Dim dtCodigo, dtCheque As DataTable
    Dim canDecimales As Integer
    Private i As Integer
    Private conceptoGastosAdmin, comprobanteFactura As String

    Friend WithEvents cmdNuevo As System.Windows.Forms.Button
    Friend WithEvents cmdGrabar As System.Windows.Forms.Button
    Friend WithEvents TextBox1 As System.Windows.Forms.Label
    Friend WithEvents TextBox2 As System.Windows.Forms.TextBox
    Friend WithEvents Fecha1 As Fecha.Fecha
    Friend WithEvents Fecha2 As Fecha.Fecha
    Friend WithEvents TextBox3 As System.Windows.Forms.TextBox
    Friend WithEvents TextBox4 As System.Windows.Forms.TextBox
    Friend WithEvents TextBox5 As System.Windows.Forms.TextBox
    Friend WithEvents TxtMoneda1 As TxtMoneda.TxtMoneda
    Friend WithEvents TxtMoneda2 As TxtMoneda.TxtMoneda
    Friend WithEvents TextBox6 As System.Windows.Forms.TextBox
    Friend WithEvents TxtMoneda3 As TxtMoneda.TxtMoneda
    Friend WithEvents Label18 As System.Windows.Forms.Label
    Friend WithEvents Label19 As System.Windows.Forms.Label
    Friend WithEvents Label20 As System.Windows.Forms.Label
    Friend WithEvents CheckBox1 As vbWindowsUI.FlatCheckBox
    Friend WithEvents TxtMoneda4 As TxtMoneda.TxtMoneda
    Friend WithEvents WinPopup1 As WinPopup.WinPopup
    Friend WithEvents TextBox8 As System.Windows.Forms.TextBox
    Friend WithEvents Panel2 As System.Windows.Forms.Panel
    Friend WithEvents TextBox11 As System.Windows.Forms.TextBox
    Friend WithEvents TxtMoneda7 As TxtMoneda.TxtMoneda
    Friend WithEvents TextBox10 As System.Windows.Forms.TextBox
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents Fecha3 As Fecha.Fecha

    Private Sub Grabar()
        '******************* Controles de Formularios ******************'
        Dim ChequeNECT, ChequeINTGAR As String
        Dim totalCheque As Decimal
        If TextBox1.Text.Trim = "" Then
            Principal.Mensaje("Ingrese un Número", WinPopup1)
            TextBox1.Focus()
            Exit Sub
        End If
        If TextBox2.Text.Trim = "" Then
            Principal.Mensaje("Ingrese un Concepto", WinPopup1)
            TextBox2.Focus()
            Exit Sub
        End If
        If Fecha1.FechaCadena = "" Then
            Principal.Mensaje("Ingrese Fecha de Movimiento", WinPopup1)
            Fecha1.Focus()
            Exit Sub
        Else
            If CDate(Fecha1.FechaCadena) = CDate(Now.ToShortDateString) Then
                If sentCajaCierre.VerificarCierre(Val(Label19.Tag), Principal.EmpCodigo, Fecha1.FechaCadena, "=") = True Then
                    Principal.Mensaje("Atención.!!! La Caja " + Label19.Text.Trim + " ya está cerrada el dia hoy.!", WinPopup1)
                    If Principal.UsuNivel <> 1 Then
                        Fecha1.Text = ""
                        Fecha1.Focus()
                        Exit Sub
                    End If
                End If
            Else
                If CDate(Fecha1.FechaCadena) > CDate(Now.ToShortDateString) Then
                    Principal.Mensaje("Atención.!!! No puede ingresar movimientos con fecha mayor a la del día!", WinPopup1)
                    Fecha1.Text = ""
                    Fecha1.Focus()
                    Exit Sub
                Else
                    If sentCajaCierre.VerificarCierre(Val(Label19.Tag), Principal.EmpCodigo, Fecha1.FechaCadena, "<=") = True Then
                        If Principal.UsuNivel <> 1 Then
                            Principal.Mensaje("Atención.!!! No puede ingresar movimientos " + vbCrLf + "por que existe un cierre con fecha mayor a la ingresada", WinPopup1)
                            Fecha1.Text = ""
                            Fecha1.Focus()
                            Exit Sub
                        Else
                            Principal.Mensaje("Atención.!!! Ya existe un cierre con fecha mayor a la ingresada", WinPopup1)
                        End If
                    End If
                End If
            End If

        End If
        If Fecha2.FechaCadena = "" Then
            Principal.Mensaje("Ingrese Fecha de Proceso", WinPopup1)
            Fecha2.Focus()
            Exit Sub
        End If
        Dim pidenroprestprestamocaja As String = Principal.funcion.Descripcion_Tabla("PIDENROPRESTAMO", "PRESTAMOCAJACONCEPTO", "CODCONCEPTO", Val(TextBox2.Tag), Principal.EmpCodigo)

        If Val(pidenroprestprestamocaja) = 1 And TextBox4.Text.Trim = "" Then
            Principal.Mensaje("Ingrese un Nº de Prestamo", WinPopup1)
            TextBox4.Focus()
            Exit Sub
        End If

        If CDec(TxtMoneda3.Text) < 0 Then
            Principal.Mensaje("El importe debe ser mayor a cero", WinPopup1)
            TxtMoneda3.Focus()
            Exit Sub
        Else
            If CDec(TxtMoneda3.Text) = 0 And TextBox4.Text.Trim = "" Then
                Principal.Mensaje("El importe debe ser mayor a cero", WinPopup1)
                TxtMoneda3.Focus()
                Exit Sub
            End If
        End If
        If TextBox3.Text.Trim <> "" Then
            ChequeNECT = Val(TextBox4.Tag)
            ChequeINTGAR = "0"
        Else
            ChequeINTGAR = Val(TextBox4.Tag)
            ChequeNECT = "0"
        End If
        If cmdGrabar.Text = "&Grabar" Then
            If dtCheque.Rows.Count = 0 And TextBox8.Text.Trim = "CHE" Then
                Principal.Mensaje("El total egreso no puede ser mayor al importe total de cheque/s", WinPopup1)
                TextBox10.Focus()
                Panel2.Visible = False
                Panel1.Visible = True
                Exit Sub
            End If
            If TextBox8.Text.Trim = "CHE" Then
                For i = 0 To dtCheque.Rows.Count - 1
                    totalCheque = totalCheque + CDec(dtCheque.Rows(i).Item("IMPORTE"))
                Next
                If totalCheque < CDec(TxtMoneda3.Text) Then
                    Principal.Mensaje("El total egreso no puede ser mayor al importe total de cheque/s", WinPopup1)
                    TextBox10.Focus()
                    Panel2.Visible = False
                    Panel1.Visible = True
                    Exit Sub
                End If
            End If
            Dim facturaNroSerie As String
            If Val(ChequeINTGAR) > 0 Then
                If Principal.IpMaquina.Trim = "" Then
                    Principal.Mensaje("Defina un Nro. de PC", Nothing)
                    Exit Sub
                End If
                If Principal.NroSucursal.Trim = "" Then
                    Principal.Mensaje("Defina un Nro. para la Sucursal", Nothing)
                    Exit Sub
                End If

                conceptoGastosAdmin = Principal.funcion.Descripcion_Tabla("ISNULL(CONCEPTOGASTOSADMINISTRATIVOS, 0)", "PRESTAMOCONFIGURACION", "CODEMPRESA", Principal.EmpCodigo, Principal.EmpCodigo)
                If conceptoGastosAdmin = "0" Then
                    Principal.Mensaje("Debe definir un Concepto para Gastos Administrativos", WinPopup1)
                    Exit Sub
                End If

                comprobanteFactura = Principal.funcion.Descripcion_Tabla("ISNULL(COMPROBANTEFACTURA, 0)", "PRESTAMOCONFIGURACION", "CODEMPRESA", Principal.EmpCodigo, Principal.EmpCodigo)
                If comprobanteFactura = "0" Then
                    Principal.Mensaje("Debe definir un Comprobante para Factura", WinPopup1)
                    Exit Sub
                End If


                facturaNroSerie = Principal.funcion.Descripcion_Tabla("ULTIMO", "DETPC", "CODSUCURSAL = " & Principal.SucCodigo & " AND CODCOMPROBANTE = " & comprobanteFactura & " AND IP", Principal.IpMaquina, Principal.EmpCodigo)
                facturaNroSerie = Val(facturaNroSerie) + 1
            End If
            If sentCajaEgreso.Insertar(TextBox1.Text, Fecha1.FechaCadena, Fecha2.FechaCadena, Val(Label19.Tag), Val(Label20.Tag), Val(TextBox8.Tag), Val(TextBox5.Tag), TxtMoneda1.TxtMonedaBase, TxtMoneda2.TxtMonedaBase, Val(TextBox2.Tag), Val(TextBox3.Tag), Val(ChequeNECT), Val(ChequeINTGAR), TxtMoneda3.TxtMonedaBase, TxtMoneda4.TxtMonedaBase, TextBox6.Text.Trim, dtCheque, Principal.SucCodigo, Principal.UsuCodigo, Principal.EmpCodigo, conceptoGastosAdmin, comprobanteFactura, facturaNroSerie, Principal.NroSucursal, Principal.IpMaquina, canDecimales) = True Then
                Principal.Mensaje("Registro guardado correctamente", WinPopup1)
            Else
                Principal.Mensaje("El registro no se ha guardado", WinPopup1)
                Exit Sub
            End If

        Else
            If sentCajaEgreso.Modificar(Val(TextBox1.Tag), TextBox1.Text, Fecha1.FechaCadena, Fecha2.FechaCadena, Val(Label19.Tag), Val(Label20.Tag), Val(TextBox8.Tag), Val(TextBox5.Tag), TxtMoneda1.TxtMonedaBase, TxtMoneda2.TxtMonedaBase, Val(TextBox2.Tag), Val(TextBox3.Tag), Val(ChequeNECT), Val(ChequeINTGAR), TxtMoneda3.TxtMonedaBase, TxtMoneda4.TxtMonedaBase, TextBox6.Text.Trim, dtCheque, Principal.SucCodigo, Principal.UsuCodigo, Principal.EmpCodigo) = True Then
                Principal.Mensaje("Registro Modificado", WinPopup1)
            Else
                Principal.Mensaje("Registro No se Modifico", WinPopup1)
                Exit Sub
            End If
        End If
        TextBox2.ReadOnly = False
        TextBox5.ReadOnly = False
        TxtMoneda1.ReadOnly = False
        TxtMoneda3.ReadOnly = False
        TxtMoneda4.ReadOnly = False
        TextBox8.ReadOnly = False
        TxtMoneda3.ReadOnly = False
        TxtMoneda7.ReadOnly = False
        TextBox11.ReadOnly = False
        Fecha3.ReadOnly = False
        HabilitarBotones()
        cmdNuevo.Focus()
        CargarDatos = True
        If cmdGrabar.Text = "&Grabar Mod." Then cmdGrabar.Text = "&Grabar"
        If CheckBox1.Checked = True Then
            Nuevo()
        Else
            Ultimo()
        End If

    End Sub
    Private Sub Cancelar()
        If MsgBox("¿Desea cancelar la operación?", MsgBoxStyle.YesNo + MsgBoxStyle.Question, "Egreso") = MsgBoxResult.Yes Then
            TextBox2.ReadOnly = False
            TextBox5.ReadOnly = False
            TxtMoneda1.ReadOnly = False
            TxtMoneda3.ReadOnly = False
            TxtMoneda4.ReadOnly = False
            TextBox8.ReadOnly = False
            TxtMoneda7.ReadOnly = False
            TextBox11.ReadOnly = False
            Fecha3.ReadOnly = False
            HabilitarBotones()
            cmdNuevo.Focus()
            CargarDatos = True
            If cmdGrabar.Text = "&Grabar Mod." Then
                cmdGrabar.Text = "&Grabar"
            Else
                Limpiar()
                VerificarDatos()
            End If
        End If
    End Sub
    Private Sub Eliminar()
        Dim fechaEgreso As String = Principal.funcion.Descripcion_Tabla("FECHAEGRESO", "PRESTAMOCAJAEGRESO", "CODEGRESO", Val(TextBox1.Tag), Principal.EmpCodigo)
        If sentCajaCierre.ExisteCierre(Val(Label19.Tag), Principal.EmpCodigo, fechaEgreso, Principal.UsuNivel) = True Then
            Principal.Mensaje("Este Egreso no puede ser eliminado porque ya fue cerrado!", WinPopup1)
        ElseIf Principal.funcion.Validar_Tabla("CODEGRESO", "MOVIASIENTOMOVI", "CODEGRESO", Val(TextBox1.Tag) & "' --", Principal.EmpCodigo) <> 0 Then
            Principal.Mensaje("Este Egreso no puede ser eliminado porque ya fue Integrado en Contabilidad", WinPopup1)
        ElseIf Principal.funcion.Validar_Tabla("CODVENTA", "PRESTAMOVENTAS", "ESTADO = 0 AND CODEGRESO", Val(TextBox1.Tag) & "", Principal.EmpCodigo) <> 0 Then
            Principal.Mensaje("Este Egreso no puede ser eliminado porque está asociado a la factura " + Principal.funcion.Descripcion_Tabla("NUMVENTA", "PRESTAMOVENTAS", "CODEGRESO", Val(TextBox1.Tag), Principal.EmpCodigo), WinPopup1)
        Else
            If Val(TextBox1.Tag) <> 0 Then
                Dim msg As New frmMensaje
                msg.lblMensaje.Text = "¿Está seguro de eliminar este registro?"
                msg.ShowDialog()
                If msg.DialogResult = DialogResult.Yes Then
                    If sentCajaEgreso.Eliminar(Val(TextBox1.Tag), TextBox1.Text, Fecha1.FechaCadena, Fecha2.FechaCadena, Val(Label19.Tag), Val(Label20.Tag), Val(TextBox8.Tag), Val(TextBox5.Tag), TxtMoneda1.TxtMonedaBase, TxtMoneda2.TxtMonedaBase, Val(TextBox2.Tag), Val(TextBox3.Tag), Val(IIf(TextBox3.Text.Trim <> "", Val(TextBox4.Tag), 0)), Val(IIf(TextBox3.Text.Trim <> "", 0, Val(TextBox4.Tag))), TxtMoneda3.TxtMonedaBase, TxtMoneda4.TxtMonedaBase, TextBox6.Text.Trim, dtCheque, Principal.SucCodigo, Principal.UsuCodigo, Principal.EmpCodigo) = True Then
                        Limpiar()
                        CargarDatos = True
                        VerificarDatos()
                        Principal.Mensaje("Registro Eliminado", WinPopup1)
                    Else
                        Principal.Mensaje("Registro no fue Eliminado", WinPopup1)
                    End If
                End If
            End If
            cmdNuevo.Focus()
        End If
    End Sub
    Private Sub Primero()
        VerificarDatos()
        BindingContext(dtCodigo).Position() = 0
        AsignarDataBinds()
    End Sub
    Private Sub Anterior()
        VerificarDatos()
        BindingContext(dtCodigo).Position() = BindingContext(dtCodigo).Position() - 1
        AsignarDataBinds()
    End Sub
    Private Sub Siguiente()
        VerificarDatos()
        BindingContext(dtCodigo).Position() = BindingContext(dtCodigo).Position() + 1
        AsignarDataBinds()
    End Sub
    Private Sub Ultimo()
        VerificarDatos()
        BindingContext(dtCodigo).Position() = BindingContext(dtCodigo).Count - 1
        AsignarDataBinds()
    End Sub
    Private Sub Buscar()

        If Principal.UsuNivel = 1 Then ' Si el usuario es ADMINISTRADOR
            MdBuscador.Buscar_Tabla( _
                "PRESTAMOCAJAEGRESO E INNER JOIN PRESTAMOCAJACONCEPTO PCC ON E.CODCONCEPTO = PCC.CODCONCEPTO " & _
                "LEFT OUTER JOIN ASOCIACIONPRESTAMOCAB PASO ON E.CODPRESTAMOASO = PASO.CODPRESTAMO " & _
                "LEFT OUTER JOIN ASOCIACION  ASO ON E.CODASOCIACION = ASO.CODASOCIACION " & _
                "LEFT OUTER JOIN PRESTAMOCABECERA PP ON E.CODPRESTAMOPER = PP.CODPRESTAMO " & _
                "LEFT OUTER JOIN PRESTAMOCLIENTE PC ON PP.CODCLIENTE = PC.CODCLIENTE", _
                "RTRIM(E.NUMEGRESO) + ' - ' + RTRIM(PCC.DESCONCEPTO) + ' - ' + RTRIM(ROUND(E.IMPORTE, 2)) + ' ' + RTRIM(E.OBSERVACION)", _
                "E.CODEGRESO", _
                "CONVERT(VARCHAR(10),E.FECHAEGRESO,103)", _
                "Buscar Egreso", _
                "E.ELIMINADO = 0 AND E.CODCAJA = " & Principal.NumCaja & "  AND E.CODEMPRESA = ", "", "", "RTRIM(ISNULL(PC.APELLIDO,'')) + ' ' + RTRIM(ISNULL(PC.NOMBRE,''))", "Cliente", "RTRIM(ISNULL(ASO.DESCRIPCION,''))", "Asociación", "RTRIM(ISNULL(PASO.ORDENCOMPRANRO,''))", "Orden Nº", "RTRIM(ISNULL(CONVERT(VARCHAR(25),PP.NUMPRESTAMO),''))", "Préstamo Nº", "")
        Else
            Dim tabla As String = "PRESTAMOCAJAEGRESO E INNER JOIN PRESTAMOCAJACONCEPTO PCC ON E.CODCONCEPTO = PCC.CODCONCEPTO " & _
                "LEFT OUTER JOIN ASOCIACIONPRESTAMOCAB PASO ON E.CODPRESTAMOASO = PASO.CODPRESTAMO " & _
                "LEFT OUTER JOIN ASOCIACION  ASO ON E.CODASOCIACION = ASO.CODASOCIACION " & _
                "LEFT OUTER JOIN PRESTAMOCABECERA PP ON E.CODPRESTAMOPER = PP.CODPRESTAMO " & _
                "LEFT OUTER JOIN PRESTAMOCLIENTE PC ON PP.CODCLIENTE = PC.CODCLIENTE"
            Dim campos As String = "RTRIM(E.NUMEGRESO) + ' - ' + RTRIM(PCC.DESCONCEPTO) + ' - ' + RTRIM(ROUND(E.IMPORTE, 2)) + ' ' + RTRIM(E.OBSERVACION)"
            Dim campo_clave As String = "E.CODEGRESO"
            Dim campo_busqueda As String = "CONVERT(VARCHAR(10),E.FECHAEGRESO,103)"
            Dim titulo_buscador As String = "Buscar Egreso"
            Dim filtro As String = "E.ELIMINADO = 0 AND E.CODCAJA = " & Principal.NumCaja & "  AND E.CODCAJERO = " & Principal.CodCobrador & " AND E.CODEMPRESA = "
            MdBuscador.Buscar_Tabla(tabla, campos, campo_clave, campo_busqueda, titulo_buscador, filtro, "", "", "RTRIM(ISNULL(PC.APELLIDO,'')) + ' ' + RTRIM(ISNULL(PC.NOMBRE,''))", "Cliente", "RTRIM(ISNULL(ASO.DESCRIPCION,''))", "Asociación", "RTRIM(ISNULL(PASO.ORDENCOMPRANRO,''))", "Orden Nº", "RTRIM(ISNULL(CONVERT(VARCHAR(25),PP.NUMPRESTAMO),''))", "Préstamo Nº", "")
        End If

        If MdBuscador.Campo_clave_tablas <> 0 Then
            TextBox1.Tag = MdBuscador.Campo_clave_tablas
            AsignarDataBindsBuscar(MdBuscador.Campo_clave_tablas)
        End If


    End Sub
End Class
End Namespace
