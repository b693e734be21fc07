Imports System.Data.SqlClient

Namespace Prestamos
''' <summary>
''' The cashier's sign-in before the cash jobs: a cash box of the session's branch (NUMCAJA), a
''' cashier assigned to it (PRESTAMOCAJACAJERO, by DNICAJERO) and the cashier's password
''' (CLAVECAJERO, without regard to case, as SQL Server's default collation compares it). On success it fills NumCaja, NumeroCaja, CodCobrador and DesCobrador, sets
''' Tag to True and closes; the menu reads Tag.
''' </summary>
Public Class AccesoCajero

    Public Sub New()
        MyBase.New()
        InitializeComponent()
        Me.Tag = False
    End Sub

    ''' <summary>Checks box, cashier and password; true fills the cashier globals.</summary>
    Public Function Entrar(ByVal caja As String, ByVal cajero As String, ByVal clave As String) As Boolean
        If caja.Trim = "" Then
            Mensaje("Ingrese la caja", WinPopup1)
            TextBox1.Focus()
            Return False
        End If
        If cajero.Trim = "" Then
            Mensaje("Ingrese el cajero", WinPopup1)
            TextBox2.Focus()
            Return False
        End If
        Dim dt As New DataTable
        Dim bd As New BD.ABD
        Dim cn As SqlConnection = bd.Abrir()
        Try
            Using cmd As New SqlCommand("SELECT C.CODCAJA, RTRIM(C.NUMCAJA) AS NUMCAJA, J.CODCAJERO, RTRIM(J.DESCAJERO) AS DESCAJERO, J.CLAVECAJERO " & _
                                        "FROM PRESTAMOCAJACAJERO CC INNER JOIN PRESTAMOCAJA C ON C.CODCAJA = CC.CODCAJA " & _
                                        "INNER JOIN PRESTAMOCAJERO J ON J.CODCAJERO = CC.CODCAJERO " & _
                                        "WHERE RTRIM(C.NUMCAJA) = @CAJA AND RTRIM(J.DNICAJERO) = @CAJERO " & _
                                        "AND C.CODEMPRESA = @EMPRESA AND C.CODSUCURSAL = @SUCURSAL", cn)
                cmd.Parameters.AddWithValue("@CAJA", caja.Trim)
                cmd.Parameters.AddWithValue("@CAJERO", cajero.Trim)
                cmd.Parameters.AddWithValue("@EMPRESA", EmpCodigo)
                cmd.Parameters.AddWithValue("@SUCURSAL", SucCodigo)
                Using da As New SqlDataAdapter(cmd)
                    da.Fill(dt)
                End Using
            End Using
        Finally
            bd.Cerrar(cn)
        End Try
        For Each fila As DataRow In dt.Rows
            If Not IsDBNull(fila("CLAVECAJERO")) AndAlso StrComp(RTrim(CStr(fila("CLAVECAJERO"))), clave, CompareMethod.Text) = 0 Then
                NumCaja = CLng(fila("CODCAJA"))
                NumeroCaja = CStr(fila("NUMCAJA"))
                CodCobrador = CLng(fila("CODCAJERO"))
                DesCobrador = If(IsDBNull(fila("DESCAJERO")), "", CStr(fila("DESCAJERO")))
                Return True
            End If
        Next
        Mensaje("Caja, cajero o clave incorrectos", WinPopup1)
        TextBox3.Text = ""
        TextBox3.Focus()
        Return False
    End Function

    Private Sub cmdAceptar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdAceptar.Click
        Try
            If Entrar(TextBox1.Text, TextBox2.Text, TextBox3.Text) Then
                Me.Tag = True
                Me.Close()
            End If
        Catch ex As Exception
            Mensaje("No se pudo verificar el cajero: " & ex.Message, WinPopup1)
        End Try
    End Sub

    Private Sub cmdCancelar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdCancelar.Click
        Me.Tag = False
        Me.Close()
    End Sub

    Private Sub Siguiente(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TextBox1.KeyPress, TextBox2.KeyPress
        If e.KeyChar = ChrW(13) Then
            Me.SelectNextControl(CType(sender, Control), True, True, False, True)
            e.Handled = True
        End If
    End Sub

End Class
End Namespace
