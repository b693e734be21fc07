' Maps a month number from 1 to 12 to its Spanish name through a lookup array.
Imports System.Data.SqlClient


Partial Public Class Informes


    Public Function textomes(ByRef mes As Int32) As String
        ' Holds 13 slots, 0 through 12, with slot 0 left as Nothing so month numbers index
        ' directly.
        Dim vecmes(12) As String

        vecmes(1) = "Enero"
        vecmes(2) = "Febrero"
        vecmes(3) = "Marzo"
        vecmes(4) = "Abril"
        vecmes(5) = "Mayo"
        vecmes(6) = "Junio"
        vecmes(7) = "Julio"
        vecmes(8) = "Agosto"
        vecmes(9) = "Setiembre"
        vecmes(10) = "Octubre"
        vecmes(11) = "Noviembre"
        vecmes(12) = "Diciembre"
        ' For example, 3 returns "Marzo" and 0 returns Nothing, while values below 0 or above 12
        ' raise IndexOutOfRangeException.
        Return vecmes(mes)

    End Function

End Class
