// FastReportes.cs imports this namespace of the reports system; none of its types is used here.
namespace SistemaDeInformes.Parametros
{
    /// <summary>
    /// Parameters of the reports system.
    /// </summary>
    internal static class NamespaceDoc
    {
    }
}
