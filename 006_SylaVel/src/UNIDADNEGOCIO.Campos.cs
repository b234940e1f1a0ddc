// Name of the column that shows a business unit (017 FrmDetAsi lists them by it): written plainly from the table class.
public partial class UNIDADNEGOCIO
{
    public const string ENTE_NOMBRE = "NOMBRE_";
}
