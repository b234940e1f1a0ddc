// Stand-in for the FirebirdSql.EntityFrameworkCore.Firebird package: tells whether the database and its tables exist, creates and drops it.
using FirebirdSql.Data.FirebirdClient;
using Microsoft.EntityFrameworkCore.Storage;

namespace FirebirdSql.EntityFrameworkCore.Firebird.Storage
{
    public class FbDatabaseCreator : RelationalDatabaseCreator
    {
        private readonly IRelationalConnection _connection;

        public FbDatabaseCreator(RelationalDatabaseCreatorDependencies dependencies, IRelationalConnection connection)
            : base(dependencies)
        {
            _connection = connection;
        }

        /// <summary>The database exists when a connection to it opens; a missing file is reported as not existing.</summary>
        public override bool Exists()
        {
            try
            {
                using var connection = new FbConnection(_connection.ConnectionString);
                connection.Open();
                return true;
            }
            catch (FbException)
            {
                return false;
            }
        }

        /// <summary>True when the database holds at least one user table.</summary>
        public override bool HasTables()
        {
            using var connection = new FbConnection(_connection.ConnectionString);
            connection.Open();
            using var command = new FbCommand(
                "SELECT COUNT(*) FROM RDB$RELATIONS WHERE COALESCE(RDB$SYSTEM_FLAG, 0) = 0 AND RDB$VIEW_BLR IS NULL", connection);
            return System.Convert.ToInt64(command.ExecuteScalar()) > 0;
        }

        public override void Create() => FbConnection.CreateDatabase(_connection.ConnectionString);

        public override void Delete()
        {
            FbConnection.ClearAllPools();
            FbConnection.DropDatabase(_connection.ConnectionString);
        }
    }
}
