Option Strict Off
Option Explicit On 

Imports TextConta
Imports TalnoTec.SentInform
Imports SentAsociacion.SentAsociacion


Imports SentUsuarios.SentUsuarios
Imports SentSucursal.SentSucursal
Imports SentConfiguracion.SentConfiguracion
Imports SentEmpresa.SentEmpresa
Imports SentParametros.SentParamGen
Imports SentCiudad.SentCiud
Imports SentDepartamento.SentDepa
Imports SentPais.SentPais
Imports SentZona.SentZona
Imports SentNacionalidad.SentNaci
Imports SentEstadoCivil.SentEstadoCivil
Imports sentMonedas.SentMone
Imports sentCotizaciones.SentCot
Imports SentTipoComprobante.SentTipoComp
Imports SentRangoComprobante.SentRangoComp
Imports SentRangoComprobanteDetalle.SentRangoCompDet
Imports SentAsociacion.SentAso
Imports SentCobrador.SentCob
Imports SentVendedor.SentVende
Imports SentSocio.SentSocio
Imports Prestamos.Reportes

Imports SentContrato.SentContrato
Imports SentPrestamo.SentPrestamo
Imports sentSolicitudPrestamo.SentSolPre
Imports SentCobro.SentCobro
Imports SentCliente.SentCli
Imports SentSolicitudPrestamoCliente.SentSolPreCli
Imports SentCodeudor.SentCodeudor
Imports SentConfiguracionPrestamo.SentConfPre
Imports SentUsuarioAutorizado.SentConfUsAut
Imports sentFirmasAsociacion.SentFirmasAso

Imports SentEstadoPrestamo.SentEstadoPrestamo
Imports SentTipoPrestamo.SentTipoPrestamo

Imports SentModulos.SentModulo

Imports SentVentas.SentFact
Imports SentProiveedor.SentProv

Imports SentRubro.SentRubro
Imports SentSeguro.SentSeg


Namespace Prestamos
Partial Public Class Asociacion
    Inherits System.Windows.Forms.Form

#Region " Windows Form Designer generated code "

    Public Sub New()
        MyBase.New()
        InitializeComponent()
        sentAsociacion = New SentAsociacion.Asociacion
        ' the first VerificarDatos loads the list of codes
        CargarDatos = True
    End Sub

    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(disposing)
    End Sub

    Private components As System.ComponentModel.IContainer
    Friend WithEvents BottomRightColor As LaMarvin.Windows.Forms.ColorPicker
    Friend WithEvents CheckBox2 As vbWindowsUI.FlatCheckBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Label10 As System.Windows.Forms.Label
    Friend WithEvents Label17 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label20 As System.Windows.Forms.Label
    Friend WithEvents Label22 As System.Windows.Forms.Label
    Friend WithEvents Label29 As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Label30 As System.Windows.Forms.Label
    Friend WithEvents Label32 As System.Windows.Forms.Label
    Friend WithEvents Label33 As System.Windows.Forms.Label
    Friend WithEvents Label35 As System.Windows.Forms.Label
    Friend WithEvents Label36 As System.Windows.Forms.Label
    Friend WithEvents Label37 As System.Windows.Forms.Label
    Friend WithEvents Label38 As System.Windows.Forms.Label
    Friend WithEvents Label42 As System.Windows.Forms.Label
    Friend WithEvents Label44 As System.Windows.Forms.Label
    Friend WithEvents Label45 As System.Windows.Forms.Label
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents Label50 As System.Windows.Forms.Label
    Friend WithEvents Label56 As System.Windows.Forms.Label
    Friend WithEvents Label57 As System.Windows.Forms.Label
    Friend WithEvents Label58 As System.Windows.Forms.Label
    Friend WithEvents Label59 As System.Windows.Forms.Label
    Friend WithEvents Label60 As System.Windows.Forms.Label
    Friend WithEvents Label61 As System.Windows.Forms.Label
    Friend WithEvents Label64 As System.Windows.Forms.Label
    Friend WithEvents Label65 As System.Windows.Forms.Label
    Friend WithEvents Label66 As System.Windows.Forms.Label
    Friend WithEvents Label67 As System.Windows.Forms.Label
    Friend WithEvents Label68 As System.Windows.Forms.Label
    Friend WithEvents Label69 As System.Windows.Forms.Label
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents Label70 As System.Windows.Forms.Label
    Friend WithEvents Label71 As System.Windows.Forms.Label
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents Tool1 As System.Windows.Forms.ToolTip
    Friend WithEvents TopLeftColor As LaMarvin.Windows.Forms.ColorPicker
    Friend WithEvents cmdAnterior As System.Windows.Forms.Button
    Friend WithEvents cmdBuscar As System.Windows.Forms.Button
    Friend WithEvents cmdCancelar As System.Windows.Forms.Button
    Friend WithEvents cmdEliminar As System.Windows.Forms.Button
    Friend WithEvents cmdModificar As System.Windows.Forms.Button
    Friend WithEvents cmdPrimero As System.Windows.Forms.Button
    Friend WithEvents cmdReporte As System.Windows.Forms.Button
    Friend WithEvents cmdSiguiente As System.Windows.Forms.Button
    Friend WithEvents cmdUltimo As System.Windows.Forms.Button

#End Region

    Dim Color1, Color2 As String
    Dim dtDescripcion As DataTable

    ' La descripcion completa de la asociacion de codigo dado (una fila), para los DataBindings.
    Private Function DsRecorrerDescripcion(ByVal codigo As Long) As DataTable
        Return sentAsociacion.DsRecorrerDescripcion(codigo)
    End Function

End Class
End Namespace
