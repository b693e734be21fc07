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

#End Region

End Class
End Namespace
