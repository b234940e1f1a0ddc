''' <summary>
''' The drivers: the generic maintenance form on table CHOFERES, listed by name and document.
''' FrmTransportes opens it to add the drivers that a carrier uses.
''' </summary>
Public Class FrmChoferes
    Inherits FrmABMobj

    Public Sub New()
        MyBase.New()
        Clase = "CHOFERES"
        Titulo = "Choferes"
        Campo1 = "NOMBRE_"
        Campo2 = "DNI_"
        Buscar = ""
    End Sub

End Class
