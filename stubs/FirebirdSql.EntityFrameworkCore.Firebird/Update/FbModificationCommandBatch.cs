// Stand-in for the FirebirdSql.EntityFrameworkCore.Firebird package: update batches of one statement, checked by their rows affected.
using System.Threading;
using System.Threading.Tasks;
using Microsoft.EntityFrameworkCore;
using Microsoft.EntityFrameworkCore.Storage;
using Microsoft.EntityFrameworkCore.Update;

namespace FirebirdSql.EntityFrameworkCore.Firebird.Update
{
    /// <summary>
    /// A Firebird command runs a single statement, so each batch holds one. An INSERT, UPDATE or DELETE that touched
    /// no row raises DbUpdateConcurrencyException; values read back by RETURNING are handed to the entity.
    /// </summary>
    public class FbModificationCommandBatch : AffectedCountModificationCommandBatch
    {
        public FbModificationCommandBatch(ModificationCommandBatchFactoryDependencies dependencies)
            : base(dependencies, 1)
        {
        }

        protected override void Consume(RelationalDataReader reader)
        {
            try
            {
                var hasRow = ResultSetMappings[0].HasFlag(ResultSetMapping.HasResultRow) && reader.Read();
                var affected = reader.DbDataReader.RecordsAffected;
                if (affected != 1)
                {
                    ThrowAggregateUpdateConcurrencyException(reader, 1, 1, affected < 0 ? 0 : affected);
                }
                if (hasRow)
                {
                    ModificationCommands[0].PropagateResults(reader);
                }
            }
            catch (System.Exception ex) when (ex is not DbUpdateException)
            {
                throw new DbUpdateException(ex.Message, ex, ModificationCommands[0].Entries);
            }
        }

        protected override async Task ConsumeAsync(RelationalDataReader reader, CancellationToken cancellationToken = default)
        {
            try
            {
                var hasRow = ResultSetMappings[0].HasFlag(ResultSetMapping.HasResultRow)
                    && await reader.ReadAsync(cancellationToken).ConfigureAwait(false);
                var affected = reader.DbDataReader.RecordsAffected;
                if (affected != 1)
                {
                    await ThrowAggregateUpdateConcurrencyExceptionAsync(reader, 1, 1, affected < 0 ? 0 : affected, cancellationToken)
                        .ConfigureAwait(false);
                }
                if (hasRow)
                {
                    ModificationCommands[0].PropagateResults(reader);
                }
            }
            catch (System.Exception ex) when (ex is not DbUpdateException and not System.OperationCanceledException)
            {
                throw new DbUpdateException(ex.Message, ex, ModificationCommands[0].Entries);
            }
        }
    }

    public class FbModificationCommandBatchFactory : IModificationCommandBatchFactory
    {
        private readonly ModificationCommandBatchFactoryDependencies _dependencies;

        public FbModificationCommandBatchFactory(ModificationCommandBatchFactoryDependencies dependencies) => _dependencies = dependencies;

        public ModificationCommandBatch Create() => new FbModificationCommandBatch(_dependencies);
    }
}
