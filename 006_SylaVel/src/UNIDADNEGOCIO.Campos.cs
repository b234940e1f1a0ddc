// Name of the column that shows a business unit (017 FrmDetAsi lists them by it).
public partial class UNIDADNEGOCIO
{
    public const string ENTE_NOMBRE = "NOMBRE_";
}
