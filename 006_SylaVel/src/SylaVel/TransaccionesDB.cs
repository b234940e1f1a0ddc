using System;
using System.Collections.Generic;
using UtilData.SQL;

namespace SylaVel
{
    /// <summary>
    /// The transactions a task opened on one connection (SchemaTR): started, rolled back one by
    /// one, or all at once when the task fails.
    /// </summary>
    public class TransaccionesDB
    {
        private readonly Func<ISQL> db;

        public List<DateTime> Transactions { get; } = new List<DateTime>();

        public TransaccionesDB(Func<ISQL> conexion)
        {
            db = conexion;
        }

        public void StartTransaction()
        {
            db().InicioTransaccion();
            Transactions.Add(DateTime.Now);
        }

        public void Commit()
        {
            if (Transactions.Count == 0) return;
            Transactions.RemoveAt(Transactions.Count - 1);
            if (Transactions.Count == 0) db().FinTransaccion();
        }

        public void Rollback()
        {
            if (Transactions.Count == 0) return;
            Transactions.RemoveAt(Transactions.Count - 1);
            if (Transactions.Count == 0) db().RollbackTransaccion();
        }

        public void ForceRollback()
        {
            Transactions.Clear();
            db().RollbackTransaccion();
        }
    }
}
