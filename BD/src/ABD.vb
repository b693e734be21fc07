Imports System.Configuration
Imports System.Data.SqlClient

''' <summary>
''' Opens and closes the connections of every data class. The connection string is the entry
''' "Prestamos" of connectionStrings in the program's .config file.
''' </summary>
Public Class ABD
    Public Const NombreConexion As String = "Prestamos"

    ''' <summary>Opens the connection handed in (making it when it is Nothing); an open one is left as is.</summary>
    Public Sub Abrir(ByRef sqclst As SqlConnection)
        If sqclst Is Nothing Then sqclst = New SqlConnection
        If sqclst.State = ConnectionState.Open Then Exit Sub
        If sqclst.State <> ConnectionState.Closed Then sqclst.Close()
        sqclst.ConnectionString = CadenaConexion()
        sqclst.Open()
    End Sub

    ''' <summary>Returns a new, open connection.</summary>
    Public Function Abrir() As SqlConnection
        Dim sqclst As SqlConnection = Nothing
        Abrir(sqclst)
        Return sqclst
    End Function

    Public Sub Cerrar(ByRef sqclst As SqlConnection)
        If sqclst IsNot Nothing AndAlso sqclst.State <> ConnectionState.Closed Then sqclst.Close()
    End Sub

    Private Shared Function CadenaConexion() As String
        Dim entrada As ConnectionStringSettings = ConfigurationManager.ConnectionStrings(NombreConexion)
        If entrada Is Nothing OrElse entrada.ConnectionString = "" Then
            Throw New ConfigurationErrorsException("Falta la cadena de conexión """ & NombreConexion & """ en connectionStrings del archivo .config del programa.")
        End If
        Return entrada.ConnectionString
    End Function
End Class
