namespace SylaVel
{
    public partial class Entorno
    {
        /// <summary>Whether a failing statement of this connection is kept from the observers (the connection's SinNotify).</summary>
        public bool SinNotify
        {
            get { return DB.SinNotify; }
            set { DB.SinNotify = value; }
        }
    }
}
