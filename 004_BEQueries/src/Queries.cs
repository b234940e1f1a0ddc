using SqlKata.Compilers;

namespace BE_Queries
{
    /// <summary>
    /// The query builders of one engine, as the environment hands them out (EN.Queries).
    /// </summary>
    public class Queries
    {
        public Articulos Articulos { get; }
        public Familias Familias { get; }
        public Contables Contables { get; }
        public NoContables NoContables { get; }

        public Queries(Compiler dbtipo)
        {
            Articulos = new Articulos(dbtipo);
            Familias = new Familias(dbtipo);
            Contables = new Contables(dbtipo);
            NoContables = new NoContables(dbtipo);
        }
    }
}
