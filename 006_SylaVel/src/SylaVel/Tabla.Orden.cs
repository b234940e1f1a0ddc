using System.Data;

namespace SylaVel
{
    public abstract partial class Tabla
    {
        /// <summary>The rows that meet the condition, in the given order.</summary>
        public void Consultar(DataTable dtr, string sWhere, string orden)
        {
            string strErr = "";
            Consultar(dtr, sWhere, false, ref strErr, false, orden);
        }
    }
}
