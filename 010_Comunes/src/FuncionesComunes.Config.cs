namespace Comunes
{
    public partial class FuncionesComunes
    {
        /// <summary>Groups of settings that the configuration screen and BEConfiguraciones list.</summary>
        public enum EGruposConfigERP
        {
        }

        /// <summary>Kinds of settings exchanged with the vendor portal (BEConfiguraciones).</summary>
        public enum ETiposConfigERP
        {
            Comprobantes = 1,
            Autoasientos,
            Talonarios,
            Comproxtal,
            Impuestos,
            TBLCOMPROIVA,
            Arbol,
            Usecase,
            Parametros,
            PlanTRan,
            Destinostrans,
            Exportaciones,
            Detexportaciones,
            Entradaexportaciones,
            DetCubos,
            EstilosImpresion,
            XML,
            Desimplificar
        }
    }
}
