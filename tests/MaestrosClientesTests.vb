Imports System.Reflection
Imports Prestamos

''' <summary>
''' Clients (the "Socios" screen), co-debtors, the quick entries the loan requests open (ClienteRapido,
''' CodeudorRapido, SocioRapido) and their small dialogs (Referencia, Nacionalidad, Zona, ...), driven
''' through their buttons and keys, with the rows each step leaves. Company 1, user 1 (the seed's).
''' </summary>
Public Class MaestrosClientesTests
    Implements IDisposable

    Private ReadOnly numero As String = "8" & (DateTime.Now.Ticks \ 10000 Mod 100000).ToString("00000")
    Private ReadOnly limpieza As New List(Of String)

    Public Sub New()
        Principal.EmpCodigo = 1
        Principal.UsuCodigo = 1
        Funcion.MdBuscador.CodigoEmpresa = 1
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        For Each sql As String In limpieza
            Ejecutar(sql, "@N", numero)
        Next
    End Sub

    Private Shared Function C(ByVal f As Form, ByVal nombre As String) As Control
        Return f.Controls.Find(nombre, True)(0)
    End Function

    Private Shared Sub Poner(ByVal f As Form, ByVal nombre As String, ByVal texto As String)
        C(f, nombre).Text = texto
    End Sub

    Private Shared Function Metodo(ByVal f As Form, ByVal nombre As String) As MethodInfo
        Return f.GetType().GetMethod(nombre, BindingFlags.Instance Or BindingFlags.NonPublic Or BindingFlags.Public)
    End Function

    ' Runs accion; each modal window it opens (not one already open) goes to the next of responder (a message box is
    ' answered by closing it). Returns the texts of the message boxes seen.
    Private Shared Function Modal(ByVal accion As Action, ParamArray responder() As Action(Of Form)) As List(Of String)
        Dim avisos As New List(Of String)
        Dim siguiente As Integer = 0
        Dim fallo As Exception = Nothing
        Dim abiertas As List(Of Form) = Application.OpenForms.Cast(Of Form).ToList()
        Using reloj As New System.Windows.Forms.Timer With {.Interval = 150}
            AddHandler reloj.Tick, Sub()
                                       For Each d As Form In Application.OpenForms
                                           If d.Modal AndAlso d.Visible AndAlso Not abiertas.Contains(d) Then
                                               Dim texto As FieldInfo = d.GetType().GetField("msgbox_text", BindingFlags.Instance Or BindingFlags.NonPublic)
                                               If texto IsNot Nothing Then
                                                   avisos.Add(CStr(texto.GetValue(d)))
                                                   d.Close()
                                               ElseIf siguiente < responder.Length Then
                                                   siguiente += 1
                                                   Try
                                                       responder(siguiente - 1)(d)
                                                   Catch ex As Exception
                                                       fallo = ex
                                                       d.Close()
                                                   End Try
                                               Else
                                                   avisos.Add("ventana sin respuesta: " & d.Text)
                                                   d.Close()
                                               End If
                                               Exit For
                                           End If
                                       Next
                                   End Sub
            reloj.Start()
            accion()
            reloj.Stop()
        End Using
        If fallo IsNot Nothing Then Throw New Exception("En la ventana: " & fallo.Message, fallo)
        Assert.Equal(responder.Length, siguiente)
        Return avisos
    End Function

    Private Shared Function Clic(ByVal f As Form, ByVal boton As String, ParamArray responder() As Action(Of Form)) As List(Of String)
        Return Modal(Sub() CType(C(f, boton), Button).PerformClick(), responder)
    End Function

    Private Shared Function Tecla(ByVal f As Form, ByVal campo As String, ByVal caracter As Char, ParamArray responder() As Action(Of Form)) As List(Of String)
        Return Modal(Sub() Metodo(f, campo & "_KeyPress").Invoke(f, {C(f, campo), New KeyPressEventArgs(caracter)}), responder)
    End Function

    Private Shared ReadOnly Si As Action(Of Form) = Sub(d) CType(C(d, "cmdSi"), Button).PerformClick()

    Private Shared Function Abrir(ByVal f As Form) As Form
        Assert.Empty(Modal(Sub()
                               f.Show()
                               Application.DoEvents()
                           End Sub))
        Return f
    End Function

    ' Fills the identification of a person on the client and co-debtor screens (same field names).
    Private Sub LlenarPersona(ByVal f As Form)
        Poner(f, "TextBox1", numero)
        Poner(f, "TextBox2", "NOMBRE" & numero)
        Poner(f, "TextBox3", "APELLIDO PRUEBA")
        Poner(f, "TextBox5", "R" & numero)
        Poner(f, "Fecha2", "15/03/1980")
        Poner(f, "TextBox17", "CALLE 1")
        CType(C(f, "FlatComboBox3"), ComboBox).SelectedValue = 1D
    End Sub

    <Fact>
    Public Sub ClienteNuevoReferenciaNavegaModificaYElimina()
        limpieza.Add("DELETE FROM PRESTAMOCLIENTEREFCOMERCIAL WHERE CODCLIENTE IN (SELECT CODCLIENTE FROM PRESTAMOCLIENTE WHERE NUMCLIENTE = @N)")
        limpieza.Add("DELETE FROM PRESTAMOCLIENTE WHERE NUMCLIENTE = @N")
        Using f As Form = Abrir(New Cliente)
            Clic(f, "cmdNuevo")
            LlenarPersona(f)
            Poner(f, "TxtMoneda1", "1500000")
            Assert.Contains("Registro guardado correctamente", Clic(f, "cmdGrabar"))
            Dim r As DataRow = Filas("SELECT CODCLIENTE, NOMBRE, RUC, CONVERT(VARCHAR(10), FECHANACIMIENTO, 103), CODCIUDAD, LIMITECREDITO, CAST(ACTIVO AS INT) FROM PRESTAMOCLIENTE WHERE NUMCLIENTE = @N", "@N", numero).Rows(0)
            Assert.Equal({"NOMBRE" & numero, "R" & numero, "15/03/1980"}, {CStr(r(1)).Trim, CStr(r(2)).Trim, CStr(r(3))})
            Assert.Equal({1D, 1500000D, 1D}, {CDec(r(4)), CDec(r(5)), CDec(r(6))})
            Dim codigo As Long = CLng(r(0))
            Assert.Equal(codigo, CLng(Val(C(f, "TextBox1").Tag)))

            ' A commercial reference added through its dialog lands in the grid.
            Clic(f, "cmdReferencia")
            Modal(Sub() Metodo(f, "LinkAgregar_LinkClicked").Invoke(f, {Nothing, Nothing}),
                  Sub(d)
                      Poner(d, "TextBox1", "BANCO PRUEBA")
                      Poner(d, "TextBox2", "2.500.000,50")
                      Poner(d, "Fecha1", "01/02/2024")
                      CType(C(d, "cmdGrabar"), Button).PerformClick()
                  End Sub)
            Dim ref As DataRow = Filas("SELECT ENTIDAD, MONTO, CONVERT(VARCHAR(10), ULTIMAFECHAPAGO, 103) FROM PRESTAMOCLIENTEREFCOMERCIAL WHERE CODCLIENTE = @C", "@C", codigo).Rows(0)
            Assert.Equal({"BANCO PRUEBA", "01/02/2024"}, {CStr(ref(0)).Trim, CStr(ref(2))})
            Assert.Equal(2500000.5D, CDec(ref(1)))
            Assert.Equal(1, CType(CType(C(f, "dgReferencia"), DataGrid).DataSource, DataTable).Rows.Count)
            ' Modified: the grid is given its table again and shows the row, which it can be entered on
            ' (Mono kept the rows it had drawn, none, and entering the grid threw).
            Dim grilla As DataGrid = CType(C(f, "dgReferencia"), DataGrid)
            grilla.Select(0)
            Modal(Sub() Metodo(f, "LinkModificar_LinkClicked").Invoke(f, {Nothing, Nothing}),
                  Sub(d)
                      Poner(d, "TextBox1", "BANCO CAMBIADO")
                      CType(C(d, "cmdGrabar"), Button).PerformClick()
                  End Sub)
            f.ActiveControl = grilla
            Assert.Equal(1, grilla.VisibleRowCount)

            ' The list has no order of its own (the program's SELECT has no ORDER BY): move over it,
            ' then find the client by its number.
            Clic(f, "cmdPrimero")
            Clic(f, "cmdSiguiente")
            Clic(f, "cmdUltimo")
            Clic(f, "cmdAnterior")
            Clic(f, "cmdBuscar", Elegir(numero))
            Assert.Equal("NOMBRE" & numero, C(f, "TextBox2").Text)

            Clic(f, "cmdModificar")
            Poner(f, "TextBox2", "CAMBIO DE PRUEBA")
            Assert.Contains("Registro Modificado", Clic(f, "cmdGrabar"))
            Assert.Equal("CAMBIO DE PRUEBA", CStr(Filas("SELECT NOMBRE FROM PRESTAMOCLIENTE WHERE CODCLIENTE = @C", "@C", codigo).Rows(0)(0)).Trim)

            Assert.Contains("Registro Eliminado", Clic(f, "cmdEliminar", Si))
            Assert.Equal(1, Contar("SELECT COUNT(*) FROM PRESTAMOCLIENTE WHERE CODCLIENTE = @C AND ELIMINADO = 1", "@C", codigo))
        End Using
    End Sub

    ' A new client given the number of a member (entered as SocioRapido enters one: no birth date,
    ' entry date nor nationality) takes the member's data when the offer to fill it is accepted.
    <Fact>
    Public Sub ClienteNuevoConElNumeroDeUnSocioSeCompletaConSusDatos()
        limpieza.Add("DELETE FROM ASOCIACIONSOCIOS WHERE NUMSOCIO = @N")
        limpieza.Add("DELETE FROM ASOCIACION WHERE NUMASOCIACION = @N")
        Ejecutar("INSERT INTO ASOCIACION (CODASOCIACION, NUMASOCIACION, DESCRIPCION, CODEMPRESA, ELIMINADO) VALUES (@C, @N, 'ASOCIACION PRUEBA', 1, 0)", "@C", CLng(numero), "@N", numero)
        Ejecutar("INSERT INTO ASOCIACIONSOCIOS (CODSOCIO, NUMSOCIO, NOMBRE, APELLIDO, DIRECCION, TELEFONO, CODASOCIACION, ACTIVO, CODEMPRESA, ELIMINADO) " &
                 "VALUES (@C, @N, 'SOCIO', 'DE PRUEBA', 'CALLE 2', '', @C, 0, 1, 0)", "@C", CLng(numero), "@N", numero)
        Using f As Form = Abrir(New Cliente)
            Clic(f, "cmdNuevo")
            Poner(f, "TextBox1", numero)
            Responder(Sub() Metodo(f, "TextBox1_Validated").Invoke(f, {C(f, "TextBox1"), EventArgs.Empty}))
            Assert.Equal({"SOCIO", "DE PRUEBA", "CALLE 2"}, {C(f, "TextBox2").Text, C(f, "TextBox3").Text, C(f, "TextBox17").Text})
            Assert.False(CType(C(f, "CheckBox1"), CheckBox).Checked)
        End Using
    End Sub

    ' A click on a row of a DataGrid as Mono gives it: the mouse goes down and up in the row's first cell.
    Private Shared Sub ClicEnFila(ByVal grilla As DataGrid, ByVal fila As Integer)
        Dim celda As Drawing.Rectangle = grilla.GetCellBounds(fila, 0)
        For Each paso As String In {"OnMouseDown", "OnMouseUp"}
            GetType(DataGrid).GetMethod(paso, BindingFlags.Instance Or BindingFlags.NonPublic).Invoke(grilla, {New MouseEventArgs(MouseButtons.Left, 1, celda.X + 2, celda.Y + 2, 0)})
        Next
    End Sub

    <Fact>
    Public Sub ReferenciaClicadaTrasRecargarLaListaEsLaEliminada()
        limpieza.Add("DELETE FROM PRESTAMOCLIENTEREFCOMERCIAL WHERE CODCLIENTE IN (SELECT CODCLIENTE FROM PRESTAMOCLIENTE WHERE NUMCLIENTE = @N)")
        limpieza.Add("DELETE FROM PRESTAMOCLIENTE WHERE NUMCLIENTE = @N")
        Using f As Form = Abrir(New Cliente)
            Clic(f, "cmdNuevo")
            LlenarPersona(f)
            Clic(f, "cmdGrabar")
            Dim codigo As Long = CLng(Val(C(f, "TextBox1").Tag))
            For Each banco As String In {"BANCO A", "BANCO B"}
                Assert.True(New SentCliente.Cliente().InsertarReferencia(codigo, banco, "0", "0", "0", "", "", "", 1, 1))
            Next
            Clic(f, "cmdReferencia")
            Clic(f, "cmdBuscar", Elegir(numero))
            ' Row 1, Modificar, Cancelar: the list is emptied and read again under the grid (Mono's
            ' grid then kept row 1 current whatever was clicked, and Eliminar took BANCO A).
            Dim grilla As DataGrid = CType(C(f, "dgReferencia"), DataGrid)
            ClicEnFila(grilla, 0)
            Modal(Sub() Metodo(f, "LinkModificar_LinkClicked").Invoke(f, {Nothing, Nothing}), Sub(d) CType(C(d, "cmdCancelar"), Button).PerformClick())
            ClicEnFila(grilla, 1)
            Assert.Contains("Registro eliminado", Modal(Sub() Metodo(f, "LinkEliminar_LinkClicked").Invoke(f, {Nothing, Nothing}), Si))
            Assert.Equal({"BANCO B"}, Filas("SELECT ENTIDAD FROM PRESTAMOCLIENTEREFCOMERCIAL WHERE CODCLIENTE = @C AND ELIMINADO = 1", "@C", codigo).Rows.Cast(Of DataRow).Select(Function(r) CStr(r(0)).Trim))
        End Using
    End Sub

    <Fact>
    Public Sub CodeudorNuevoNavegaModificaYElimina()
        limpieza.Add("DELETE FROM PRESTAMOCODEUDOR WHERE NUMCODEUDOR = @N")
        Using f As Form = Abrir(New Codeudor)
            Clic(f, "cmdNuevo")
            LlenarPersona(f)
            CType(C(f, "CheckBox1"), CheckBox).Checked = False
            Assert.Contains("Registro guardado correctamente", Clic(f, "cmdGrabar"))
            Dim r As DataRow = Filas("SELECT CODCODEUDOR, APELLIDO, DIRECCION, ACTIVO FROM PRESTAMOCODEUDOR WHERE NUMCODEUDOR = @N", "@N", numero).Rows(0)
            Assert.Equal({"APELLIDO PRUEBA", "CALLE 1", "False"}, {CStr(r(1)).Trim, CStr(r(2)).Trim, CStr(r(3)).Trim})
            Dim codigo As Long = CLng(r(0))

            Clic(f, "cmdPrimero")
            Clic(f, "cmdBuscar", Elegir(numero))
            Assert.Equal("APELLIDO PRUEBA", C(f, "TextBox3").Text)
            Assert.False(CType(C(f, "CheckBox1"), CheckBox).Checked)

            Clic(f, "cmdModificar")
            Poner(f, "TextBox7", "0981 000000")
            Assert.Contains("Registro Modificado", Clic(f, "cmdGrabar"))
            Assert.Equal("0981 000000", CStr(Filas("SELECT TELEFONO FROM PRESTAMOCODEUDOR WHERE CODCODEUDOR = @C", "@C", codigo).Rows(0)(0)).Trim)

            Assert.Contains("Registro Eliminado", Clic(f, "cmdEliminar", Si))
            Assert.Equal(0, Contar("SELECT COUNT(*) FROM PRESTAMOCODEUDOR WHERE CODCODEUDOR = @C AND ELIMINADO = 0", "@C", codigo))
        End Using
    End Sub

    <Fact>
    Public Sub ClienteRapidoConNacionalidadNuevaDevuelveSuNumero()
        limpieza.Add("DELETE FROM PRESTAMOCLIENTE WHERE NUMCLIENTE = @N")
        limpieza.Add("DELETE FROM NACIONALIDAD WHERE NUMNACIONALIDAD = @N")
        Using f As Form = Abrir(New ClienteRapido With {.Tag = 0})
            LlenarPersona(f)
            ' '+' on the nationality opens its dialog; the new one comes back in the field.
            Tecla(f, "TextBox8", "+"c, Sub(n)
                                           Poner(n, "TextBox1", numero)
                                           Poner(n, "TextBox2", "NACIONALIDAD PRUEBA")
                                           CType(C(n, "cmdGrabar"), Button).PerformClick()
                                       End Sub)
            Assert.Equal("NACIONALIDAD PRUEBA", C(f, "Label21").Text)
            Clic(f, "cmdGrabar")
            Assert.Equal(DialogResult.OK, f.DialogResult)
        End Using
        Assert.Equal(1, Contar("SELECT COUNT(*) FROM PRESTAMOCLIENTE C INNER JOIN NACIONALIDAD N ON N.CODNACIONALIDAD = C.CODNACIONALIDAD WHERE C.NUMCLIENTE = @N AND N.NUMNACIONALIDAD = @N", "@N", numero))
    End Sub

    <Fact>
    Public Sub CodeudorRapidoConZonaNuevaYSocioRapido()
        limpieza.Add("DELETE FROM PRESTAMOCODEUDOR WHERE NUMCODEUDOR = @N")
        limpieza.Add("DELETE FROM ZONA WHERE NUMZONA = @N")
        limpieza.Add("DELETE FROM ASOCIACIONSOCIOS WHERE NUMSOCIO = @N")
        Using f As Form = Abrir(New CodeudorRapido With {.Tag = 0})
            LlenarPersona(f)
            Tecla(f, "FlatComboBox1", "+"c, Sub(z)
                                                Poner(z, "TextBox1", numero)
                                                Poner(z, "TextBox2", "ZONA PRUEBA")
                                                Poner(z, "TextBox3", "1")
                                                CType(C(z, "cmdGrabar"), Button).PerformClick()
                                            End Sub)
            Assert.Equal("ZONA PRUEBA / PARAGUAY / CAPITAL / ASUNCION", CType(C(f, "FlatComboBox1"), ComboBox).Text)
            Clic(f, "cmdGrabar")
            Assert.Equal(DialogResult.OK, f.DialogResult)
        End Using
        Assert.Equal(1, Contar("SELECT COUNT(*) FROM PRESTAMOCODEUDOR C INNER JOIN ZONA Z ON Z.CODZONA = C.CODZONA WHERE C.NUMCODEUDOR = @N AND Z.NUMZONA = @N AND Z.CODEMPRESA = 1", "@N", numero))

        Dim asociacion As Long = CLng(Filas("SELECT ISNULL(MIN(CODASOCIACION), 0) FROM ASOCIACION").Rows(0)(0))
        If asociacion = 0 Then
            asociacion = 1
            Ejecutar("INSERT INTO ASOCIACION (CODASOCIACION, NUMASOCIACION, DESCRIPCION, CODEMPRESA, ELIMINADO) VALUES (1, '1', 'ASOCIACION PRUEBA', 1, 0)")
            limpieza.Add("DELETE FROM ASOCIACION WHERE DESCRIPCION = 'ASOCIACION PRUEBA'")
        End If
        Using s As Form = New SocioRapido With {.Tag = 0}
            C(s, "TextBox23").Tag = asociacion
            Abrir(s)
            Poner(s, "TextBox1", numero)
            Poner(s, "TextBox2", "SOCIO")
            Poner(s, "TextBox3", "DE PRUEBA")
            Poner(s, "TextBox24", "77")
            Clic(s, "cmdGrabar")
            Assert.Equal(DialogResult.OK, s.DialogResult)
        End Using
        Assert.Equal(1, Contar("SELECT COUNT(*) FROM ASOCIACIONSOCIOS WHERE NUMSOCIO = @N AND CODASOCIACION = @A AND CODIGO = 77 AND ELIMINADO = 0", "@N", numero, "@A", asociacion))
    End Sub

    <Fact>
    Public Sub GrabarRechazaDatosFaltantesYCodigosRepetidos()
        Using f As Form = Abrir(New Cliente)
            Clic(f, "cmdNuevo")
            Poner(f, "TextBox1", numero)
            Assert.Contains("Ingrese el nombre", Clic(f, "cmdGrabar"))
            Poner(f, "TextBox2", "X")
            Poner(f, "TextBox3", "Y")
            Poner(f, "Fecha2", "31/02/1980")
            Assert.Contains(CType(C(f, "Fecha2"), Fecha.Fecha).Mensaje, Clic(f, "cmdGrabar"))
            Assert.Equal(0, Contar("SELECT COUNT(*) FROM PRESTAMOCLIENTE WHERE NUMCLIENTE = @N", "@N", numero))
            ' A new client is offered the number after the highest one.
            Clic(f, "cmdCancelar")
            Clic(f, "cmdNuevo")
            Dim ultimo As Decimal = CDec(Filas("SELECT ISNULL(MAX(CAST(NUMCLIENTE AS NUMERIC(10))), 0) FROM PRESTAMOCLIENTE WHERE ISNUMERIC(NUMCLIENTE) = 1 AND CODEMPRESA = 1").Rows(0)(0))
            Assert.Equal(CStr(ultimo + 1), C(f, "TextBox1").Text)
        End Using
        ' The quick dialogs refuse a number their table already has.
        Using c As New Cargo
            c.Show()
            Poner(c, "TextBox1", "1")
            Ejecutar("INSERT INTO CARGO (CODCARGO, NUMCARGO, DESCARGO, CODEMPRESA) SELECT ISNULL(MAX(CODCARGO), 0) + 1, @N, 'CARGO PRUEBA', 1 FROM CARGO", "@N", numero)
            limpieza.Add("DELETE FROM CARGO WHERE NUMCARGO = @N")
            Poner(c, "TextBox1", numero)
            Poner(c, "TextBox2", "OTRO")
            Assert.Contains("Este código ya existe", Clic(c, "cmdGrabar"))
            Assert.Equal(1, Contar("SELECT COUNT(*) FROM CARGO WHERE NUMCARGO = @N", "@N", numero))
        End Using
    End Sub
End Class
