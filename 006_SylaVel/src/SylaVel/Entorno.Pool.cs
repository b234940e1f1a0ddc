namespace SylaVel
{
    public partial class Entorno
    {
        /// <summary>Pool limits that the web programs give each company's environment.</summary>
        public int MaxPoolSize { get; set; }
        public int MinPoolSize { get; set; }
        public int ConnectionLifeTime { get; set; }
    }
}
