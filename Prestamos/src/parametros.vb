' Holds plain public fields with no methods or checks, so any code holding an instance sets and
' reads each value directly; numbers start at zero and strings at Nothing.
Option Strict Off
Option Explicit On
Namespace Prestamos
Public Class parametros
	Public Nivel As Integer
	Public CodUsurio As Integer
	Public CodEmpresa As Integer
	Public CodSucursal As Integer
	Public Usuario As String
	Public Empresa As String
	Public Sucursal As String
	Public CodBuscar As String
    ''' <summary>
    ''' These two are held as Long, unlike the String search fields around them.
    ''' </summary>
    Public CodBuscarCuenta As Long
    Public NumBuscarCuenta As Long
	Public NumBuscar As String
	Public TotalImporte As Decimal
	Public TotalImpuesto As Decimal
	Public TotalGrabada As Decimal
	''' <summary>
	''' Stays Nothing until a caller assigns a table.
	''' </summary>
	Public MagicIVATable As System.Data.DataTable
	Public CodigoBuscar As String
	Public NumeroBuscar As String
	Public DescripcionBuscar As String
    Public Campo1 As String
    Public Campo2 As String
    Public Campo3 As String
    Public Campo4 As String
End Class
End Namespace
