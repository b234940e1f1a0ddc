namespace SylaVel
{
    public partial class Sistema
    {
        /// <summary>
        /// Tables whose name the article panel hands to the finders and lookups (Tablas.MARCA.ToString()).
        /// </summary>
        public enum Tablas
        {
            ARTICULOS,
            ATRIBUTOS_OPCIONES,
            FAMILIAS_TIPO,
            IVAS,
            LISTAPRECIOS,
            MARCA,
            MONEDAS,
            PERFILES,
            PRESENTACIONES,
            RUBROS_ART,
            SUBRUBROS_ART,
            TIPOMOV,
            TIPO_PRODUCTO,
            UBICACIONES_ART,
            UNIDADES
        }
    }
}
