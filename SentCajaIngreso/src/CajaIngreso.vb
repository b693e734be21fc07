' Holds the shared state for the cash-receipt class: helper objects, one SQL connection, command
' and transaction, SQL text, several DataTables, a reader, an adapter and counters. The
' constructor creates the database object, the named tables, the command and the connection.
Imports BD.ABD
Imports System.Data
Imports System.Data.SqlClient
Imports System.Exception
Imports System.String
Imports Funcion.Funcion
Imports SentAuditoria.Auditoria


Partial Public Class CajaIngreso
    ''' <summary>
    ''' Created by field initializers, so each instance gets its own before the constructor body
    ''' runs.
    ''' </summary>
    Private funcion As New Funcion.Funcion
    Private auditoria As New SentAuditoria.Auditoria
    Private ser As BD.ABD
    Private sqlc As SqlClient.SqlConnection
    Private cmd As SqlClient.SqlCommand
    Private myTrans As SqlClient.SqlTransaction
    Private sql As String
    Private sql2 As String
    '---------------------------------------------------------------------------'

    Private dtCodigo As DataTable
    Private dtDescripcion As DataTable
    Private dtDatosPrestamo As DataTable
    Private dtProponePrestamo As DataTable
    ''' <summary>
    ''' Not created in New, so this stays Nothing until something assigns it.
    ''' </summary>
    Private dtDiferenciaDia As DataTable
    Private dtDetalle As DataTable
    Private dtFormaCobro As DataTable
    Private dtCheque As DataTable
    Private dtPrestamo As DataTable
    ''' <summary>
    ''' These four are created at declaration with no TableName, unlike the tables named in New.
    ''' </summary>
    Private dtImporte_cuota As New DataTable
    Private dtimpresion As New DataTable
    Private dtCobro_Aporte As New DataTable
    Private dtCalculo_Importe As New DataTable
    Private dtCobro_por_mes As New DataTable
    Private dr As SqlClient.SqlDataReader
    Private da As SqlClient.SqlDataAdapter
    Private importe As String
    Private prestamo As String
    Private aporte As String
    Private i As Integer
    Private ii As Integer
    Private j As Integer
    Private a As Integer


    Public Sub New()
        ser = New BD.ABD
        dtCodigo = New DataTable("CODIGO")
        dtDescripcion = New DataTable("DESCRIPCION")
        dtDatosPrestamo = New DataTable("DATOSPRESTAMO")
        dtProponePrestamo = New DataTable("PROPONEPRESTAMO")
        dtDetalle = New DataTable("DETALLE")
        dtFormaCobro = New DataTable("FORMACOBRO")
        dtCheque = New DataTable("CHEQUE")
        dtPrestamo = New DataTable("PRESTAMO")
        ' Created empty: the connection has no connection string and the command no text or
        ' connection until set.
        cmd = New SqlClient.SqlCommand
        sqlc = New SqlClient.SqlConnection
    End Sub
   
End Class
