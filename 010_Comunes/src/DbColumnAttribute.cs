namespace Comunes
{
    /// <summary>
    /// Names the data column a property is filled from (FuncionesComunes.EnlazarDatos).
    /// </summary>
    [System.AttributeUsage(System.AttributeTargets.Property, AllowMultiple = false)]
    public class DbColumnAttribute : System.Attribute
    {
        public string Name { get; set; }
        public DbColumnAttribute(string name) { Name = name; }
    }
}
