// Stand-in for the FirebirdSql.EntityFrameworkCore.Firebird package: INSERT, UPDATE and DELETE statements, with RETURNING for store-generated values.
using System.Linq;
using System.Text;
using Microsoft.EntityFrameworkCore.Update;

namespace FirebirdSql.EntityFrameworkCore.Firebird.Update
{
    /// <summary>
    /// One statement a command. Values the database generates (an identity key, a computed column) come back through
    /// RETURNING; a statement with nothing to read back returns no row, and the batch checks its count of rows affected,
    /// because Firebird answers an UPDATE ... RETURNING that matched no row with a row of NULLs.
    /// </summary>
    public class FbUpdateSqlGenerator : UpdateSqlGenerator
    {
        public FbUpdateSqlGenerator(UpdateSqlGeneratorDependencies dependencies)
            : base(dependencies)
        {
        }

        public override ResultSetMapping AppendUpdateOperation(StringBuilder commandStringBuilder, IReadOnlyModificationCommand command,
            int commandPosition, out bool requiresTransaction)
        {
            var readOperations = command.ColumnModifications.Where(o => o.IsRead).ToList();
            requiresTransaction = false;
            AppendUpdateCommand(commandStringBuilder, command.TableName, command.Schema,
                command.ColumnModifications.Where(o => o.IsWrite).ToList(), readOperations,
                command.ColumnModifications.Where(o => o.IsCondition).ToList());
            return readOperations.Count > 0 ? ResultSetMapping.LastInResultSet : ResultSetMapping.NoResults;
        }

        public override ResultSetMapping AppendDeleteOperation(StringBuilder commandStringBuilder, IReadOnlyModificationCommand command,
            int commandPosition, out bool requiresTransaction)
        {
            requiresTransaction = false;
            AppendDeleteCommand(commandStringBuilder, command.TableName, command.Schema, System.Array.Empty<IColumnModification>(),
                command.ColumnModifications.Where(o => o.IsCondition).ToList());
            return ResultSetMapping.NoResults;
        }
    }
}
