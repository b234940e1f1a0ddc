Partial Public Class FrmVerAsiento

    ''' <summary>
    ''' The value of each of these constants is the same text as its own name.
    ''' </summary>
    Private Const AsientosManuales As String = "AsientosManuales"
    ''' <summary>
    ''' Each button gets a nested class with an upper-case Id and a display Nombre. These classes
    ''' hold only Const members, so they work as named groups read through the type name.
    ''' </summary>
    Private NotInheritable Class BTN_Imprimir
        Public Const Id As String = "IMPRIMIR"
        Public Const Nombre As String = "Imprimir"
    End Class
    Private NotInheritable Class BTN_Modificar
        Public Const Id As String = "MODIFICAR"
        Public Const Nombre As String = "Modificar"
    End Class
    Private NotInheritable Class BTN_Salir
        Public Const Id As String = "SALIR"
        Public Const Nombre As String = "Salir"
    End Class
    Private Const EsMonotributista As String = "EsMonotributista"
    ''' <summary>
    ''' Estados, Tasks and TransaccionesPermiso each hold one name, and each value spells out its
    ''' member's name.
    ''' </summary>
    Private NotInheritable Class Estados
        Public Const Modificar As String = "Modificar"
    End Class
    ''' <summary>
    ''' Each FLD_ class gives a column Name in upper case. Most also give a Caption, but CODASI,
    ''' FUENTE and ID have only a Name here.
    ''' </summary>
    Private NotInheritable Class FLD_CodASI
        Public Const Name As String = "CODASI"
    End Class
    Private NotInheritable Class FLD_Cuenta
        Public Const Name As String = "CUENTA"
        Public Const Caption As String = "Cuenta"
    End Class
    Private NotInheritable Class FLD_CuotaIVA
        Public Const Name As String = "CUOTAIVA"
        Public Const Caption As String = "Cuota iva"
    End Class
    Private NotInheritable Class FLD_Debe
        Public Const Name As String = "DEBE"
        Public Const Caption As String = "Debe"
    End Class
    Private NotInheritable Class FLD_Fecha
        Public Const Name As String = "FECHA"
        Public Const Caption As String = "Fecha"
    End Class
    Private NotInheritable Class FLD_Fuente
        Public Const Name As String = "FUENTE"
    End Class
    Private NotInheritable Class FLD_Haber
        Public Const Name As String = "HABER"
        Public Const Caption As String = "Haber"
    End Class
    Private NotInheritable Class FLD_ID
        Public Const Name As String = "ID"
    End Class
    Private NotInheritable Class FLD_Marca
        Public Const Name As String = "MARCA"
        Public Const Caption As String = "Marca"
    End Class
    Private NotInheritable Class FLD_NomCuenta
        Public Const Name As String = "NOMCUENTA"
        Public Const Caption As String = "Nom cuenta"
    End Class
    ''' <summary>
    ''' These report labels are plain phrases with spaces, unlike the upper-case field names above.
    ''' </summary>
    Private Const INFORME_CANTIDAD As String = "Informe cantidad"
    Private Const INFORME_FECHAIMP As String = "Informe fechaimp"
    Private Const INFORME_USUARIO As String = "Informe usuario"
    Private NotInheritable Class Tasks
        Public Const Consultar As String = "Consultar"
    End Class
    Private NotInheritable Class TransaccionesPermiso
        Public Const ModificarAsiento As String = "ModificarAsiento"
    End Class

End Class
