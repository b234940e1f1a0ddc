''' <summary>
''' The vehicles: the generic maintenance form on table VEHICULOS, listed by plate and description.
''' FrmTransportes opens it to add the vehicles that a carrier uses.
''' </summary>
Public Class FrmVehiculos
    Inherits FrmABMobj

    Public Sub New()
        MyBase.New()
        Clase = "VEHICULOS"
        Titulo = "Vehículos"
        Campo1 = "PATCHA_"
        Campo2 = "DESCRI_"
        Buscar = ""
    End Sub

End Class
