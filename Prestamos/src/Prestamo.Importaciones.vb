Option Strict Off
Option Explicit On

Imports Fecha.Fecha
Imports Funcion.Funciones
Imports TextConta.TextoConta
Imports CrystalDecisions.CrystalReports.Engine
Imports CrystalDecisions.Shared
Imports System.Drawing.Printing
Imports SentConfiguracion
Imports SentEmpresa
Imports SentParametros
Imports System.Data.SqlClient
Imports vb = Microsoft.VisualBasic
Imports System.Math
Imports SentFirmasAsociacion
Imports SentTipoComprobante
Imports SentRangoComprobante
Imports SentTipoPrestamo
Imports SentEstadoPrestamo
Imports SentRangoComprobanteDetalle
Imports SentPrestamo
Imports SentDeudor
Imports SentCodeudor
Imports sentSolicitudPrestamo
Imports sentMonedas
Imports SentSolicitudPrestamoGarantia
Imports SentSolicitudPrestamoCliente
Imports SentConfiguracionPrestamo
Imports SentVendedor
Imports SentCliente
Imports SentCiudad
Imports SentCobrador
Imports sentUsuarios
Imports SentUsuarioAutorizado
Imports SentFirmas
Imports sentSolicitudPrestamoCodeudor
Imports SentDepartamento
Imports SentPais
Imports SentZona
Imports SentNacionalidad
Imports SentEstadoCivil
Imports SentSucursalImpresora
Imports SentSucursal


Namespace Prestamos
Partial Public Class Prestamo
	Inherits System.Windows.Forms.Form
#Region " Windows Form Designer generated code "

#End Region


End Class
End Namespace
