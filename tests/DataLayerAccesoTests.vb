Imports System.Linq
Imports System.Windows.Forms

''' <summary>
''' The menu's access check (Funcion.Entrar_OpciondeMenu) and the grants that enable a screen's
''' buttons (Otorgarpermisos_*), against MODULOS, USUARIO, SISTEMAS and MODULOUSUARIO in the
''' stand-in. A user of its own (9001) holds Rubro with every flag but [DELETE] and [PRINT].
''' </summary>
Public Class DataLayerAccesoTests
    Implements IDisposable

    Private Const Usuario As Long = 9001
    Private ReadOnly funcion As New Funcion.Funcion

    Public Sub New()
        Limpiar()
        Ejecutar("INSERT INTO USUARIO (CODUSUARIO, DESUSUARIO, PASSUSUARIO, NIVELCUENTA, CODEMPRESA) VALUES (@U, 'PRUEBA', 'x', 3, 1)", "@U", Usuario)
        Ejecutar("INSERT INTO MODULOUSUARIO (CODUSUARIO, CODMODULO, CODEMPRESA, [SELECT], [INSERT], [UPDATE], [DELETE], [PRINT]) " &
                 "SELECT @U, CODMODULO, 1, 1, 1, 1, 0, 0 FROM MODULOS WHERE DESMODULO = 'Rubro' AND CODEMPRESA = 1", "@U", Usuario)
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        Limpiar()
    End Sub

    Private Shared Sub Limpiar()
        Ejecutar("DELETE FROM MODULOUSUARIO WHERE CODUSUARIO = @U", "@U", Usuario)
        Ejecutar("DELETE FROM USUARIO WHERE CODUSUARIO = @U", "@U", Usuario)
    End Sub

    <Fact>
    Public Sub MenuOpensGrantedModuleAndDeniesOthers()
        Assert.NotEqual(0L, funcion.Entrar_OpciondeMenu(Usuario, "Rubro", 1, "1"))
        Assert.Equal(0L, funcion.Entrar_OpciondeMenu(Usuario, "Seguro", 1, "1"))
        ' The grant belongs to company 1 and system "1" only.
        Assert.Equal(0L, funcion.Entrar_OpciondeMenu(Usuario, "Rubro", 2, "1"))
        Assert.Equal(0L, funcion.Entrar_OpciondeMenu(Usuario, "Rubro", 1, "9"))
    End Sub

    <Fact>
    Public Sub ButtonsFollowTheUserFlags()
        Dim b = Enumerable.Range(0, 8).Select(Function(i) New Button With {.Enabled = (i Mod 2 = 0)}).ToArray()
        ' anterior, primero, siguiente, ultimo, eliminar, buscar, nuevo, modificar
        Assert.True(funcion.Otorgarpermisos_sin_reporte("Rubro", "1", Usuario, "MODULOS", "USUARIO", "SISTEMAS", "MODULOUSUARIO",
                                                        b(0), b(1), b(2), b(3), b(4), b(5), b(6), b(7), 1))
        Assert.Equal({True, True, True, True, False, True, True, True}, b.Select(Function(x) x.Enabled).ToArray())

        Dim imprimir As New Button With {.Enabled = True}
        Assert.True(funcion.Otorgarpermisos_reportes("Rubro", "1", Usuario, "MODULOS", "USUARIO", "SISTEMAS", "MODULOUSUARIO", imprimir, 1))
        Assert.False(imprimir.Enabled)
    End Sub

    <Fact>
    Public Sub DeniedModuleDisablesEveryButton()
        Dim b = Enumerable.Range(0, 8).Select(Function(i) New Button With {.Enabled = True}).ToArray()
        Assert.False(funcion.Otorgarpermisos_sin_reporte("Seguro", "1", Usuario, "MODULOS", "USUARIO", "SISTEMAS", "MODULOUSUARIO",
                                                         b(0), b(1), b(2), b(3), b(4), b(5), b(6), b(7), 1))
        Assert.All(b, Sub(x) Assert.False(x.Enabled))
        Dim mostrar As New Button With {.Enabled = True}
        Assert.False(funcion.Otorgarpermisos_reportes("Seguro", "1", Usuario, "MODULOS", "USUARIO", "SISTEMAS", "MODULOUSUARIO", mostrar, 1))
        Assert.False(mostrar.Enabled)
    End Sub
End Class
