// Stand-in for the FirebirdSql.EntityFrameworkCore.Firebird package: maps CLR types to Firebird 3 column types and SQL literals.
using System;
using System.Data;
using System.Globalization;
using Microsoft.EntityFrameworkCore.Storage;

namespace FirebirdSql.EntityFrameworkCore.Firebird.Storage
{
    public class FbTypeMappingSource : RelationalTypeMappingSource
    {
        /// <summary>Length of a string column that the model gives no length.</summary>
        public const int DefaultVarcharLength = 8191;

        private static readonly ShortTypeMapping SmallInt = new("SMALLINT", DbType.Int16);
        private static readonly IntTypeMapping Integer = new("INTEGER", DbType.Int32);
        private static readonly LongTypeMapping BigInt = new("BIGINT", DbType.Int64);
        private static readonly DoubleTypeMapping DoublePrecision = new("DOUBLE PRECISION", DbType.Double);
        private static readonly FloatTypeMapping Float = new("FLOAT", DbType.Single);
        private static readonly FbBoolTypeMapping Boolean = new("BOOLEAN");
        private static readonly FbDateTimeTypeMapping Timestamp = new("TIMESTAMP", DbType.DateTime);
        private static readonly FbDateTimeTypeMapping Date = new("DATE", DbType.Date);
        private static readonly FbTimeSpanTypeMapping Time = new("TIME");
        private static readonly ByteArrayTypeMapping Blob = new("BLOB SUB_TYPE BINARY", DbType.Binary);

        public FbTypeMappingSource(TypeMappingSourceDependencies dependencies, RelationalTypeMappingSourceDependencies relationalDependencies)
            : base(dependencies, relationalDependencies)
        {
        }

        protected override RelationalTypeMapping FindMapping(in RelationalTypeMappingInfo mappingInfo)
        {
            var clrType = mappingInfo.ClrType;
            var storeTypeName = mappingInfo.StoreTypeName;
            var storeBase = mappingInfo.StoreTypeNameBase?.Trim().ToUpperInvariant();

            if (clrType == null)
            {
                clrType = storeBase switch
                {
                    "SMALLINT" => typeof(short),
                    "INTEGER" or "INT" => typeof(int),
                    "BIGINT" => typeof(long),
                    "DECIMAL" or "NUMERIC" => typeof(decimal),
                    "DOUBLE PRECISION" => typeof(double),
                    "FLOAT" => typeof(float),
                    "BOOLEAN" => typeof(bool),
                    "TIMESTAMP" or "DATE" => typeof(DateTime),
                    "TIME" => typeof(TimeSpan),
                    "VARCHAR" or "CHAR" or "CHARACTER" or "BLOB SUB_TYPE TEXT" => typeof(string),
                    "BLOB" or "BLOB SUB_TYPE BINARY" => typeof(byte[]),
                    _ => null
                };
                if (clrType == null)
                {
                    return null;
                }
            }

            var underlying = Nullable.GetUnderlyingType(clrType) ?? clrType;
            RelationalTypeMapping mapping;
            if (underlying == typeof(string))
            {
                var size = mappingInfo.Size;
                var fixedLength = storeBase is "CHAR" or "CHARACTER" || mappingInfo.IsFixedLength == true;
                var storeType = storeTypeName
                    ?? (fixedLength ? $"CHAR({size ?? 1})" : $"VARCHAR({size ?? DefaultVarcharLength})");
                return new FbStringTypeMapping(storeType, size, fixedLength);
            }
            else if (underlying == typeof(decimal))
            {
                var precision = mappingInfo.Precision ?? 18;
                var scale = mappingInfo.Scale ?? 4;
                return new DecimalTypeMapping(storeTypeName ?? $"DECIMAL({precision},{scale})", DbType.Decimal, precision, scale);
            }
            else if (underlying == typeof(DateTime))
            {
                mapping = storeBase == "DATE" ? Date : Timestamp;
            }
            else
            {
                // This stub maps no CLR type beyond those listed, so a Guid property gets null and
                // EF Core cannot map it. The package maps Guid to a 16-byte CHAR column in the
                // OCTETS character set.
                mapping = underlying == typeof(short) ? SmallInt
                    : underlying == typeof(int) ? Integer
                    : underlying == typeof(long) ? BigInt
                    : underlying == typeof(double) ? DoublePrecision
                    : underlying == typeof(float) ? Float
                    : underlying == typeof(bool) ? Boolean
                    : underlying == typeof(TimeSpan) ? Time
                    : underlying == typeof(byte[]) ? Blob
                    : null;
            }

            if (mapping != null && storeTypeName != null
                && !string.Equals(storeTypeName, mapping.StoreType, StringComparison.OrdinalIgnoreCase))
            {
                mapping = mapping.WithStoreTypeAndSize(storeTypeName, mappingInfo.Size);
            }
            return mapping;
        }
    }

    /// <summary>Firebird 3 has a real BOOLEAN type with the literals TRUE and FALSE.</summary>
    public class FbBoolTypeMapping : BoolTypeMapping
    {
        public FbBoolTypeMapping(string storeType)
            : base(storeType, System.Data.DbType.Boolean)
        {
        }

        protected FbBoolTypeMapping(RelationalTypeMappingParameters parameters)
            : base(parameters)
        {
        }

        protected override RelationalTypeMapping Clone(RelationalTypeMappingParameters parameters) => new FbBoolTypeMapping(parameters);

        protected override string GenerateNonNullSqlLiteral(object value) => (bool)value ? "TRUE" : "FALSE";
    }

    /// <summary>Strings are quoted with single quotes, a quote inside doubled.</summary>
    public class FbStringTypeMapping : StringTypeMapping
    {
        public FbStringTypeMapping(string storeType, int? size, bool fixedLength)
            : base(new RelationalTypeMappingParameters(new CoreTypeMappingParameters(typeof(string)), storeType,
                StoreTypePostfix.None, System.Data.DbType.String, unicode: false, size: size, fixedLength: fixedLength))
        {
        }

        protected FbStringTypeMapping(RelationalTypeMappingParameters parameters)
            : base(parameters)
        {
        }

        protected override RelationalTypeMapping Clone(RelationalTypeMappingParameters parameters) => new FbStringTypeMapping(parameters);

        protected override string GenerateNonNullSqlLiteral(object value) => "'" + ((string)value).Replace("'", "''") + "'";
    }

    /// <summary>DATE and TIMESTAMP literals in the form Firebird reads.</summary>
    public class FbDateTimeTypeMapping : DateTimeTypeMapping
    {
        public FbDateTimeTypeMapping(string storeType, DbType dbType)
            : base(storeType, dbType)
        {
        }

        protected FbDateTimeTypeMapping(RelationalTypeMappingParameters parameters)
            : base(parameters)
        {
        }

        protected override RelationalTypeMapping Clone(RelationalTypeMappingParameters parameters) => new FbDateTimeTypeMapping(parameters);

        protected override string GenerateNonNullSqlLiteral(object value)
            => DbType == System.Data.DbType.Date
                ? "DATE '" + ((DateTime)value).ToString("yyyy-MM-dd", CultureInfo.InvariantCulture) + "'"
                : "TIMESTAMP '" + ((DateTime)value).ToString("yyyy-MM-dd HH:mm:ss.ffff", CultureInfo.InvariantCulture) + "'";
    }

    /// <summary>TIME holds a time of day; its literal is TIME 'hh:mm:ss.ffff'.</summary>
    public class FbTimeSpanTypeMapping : TimeSpanTypeMapping
    {
        public FbTimeSpanTypeMapping(string storeType)
            : base(storeType, System.Data.DbType.Time)
        {
        }

        protected FbTimeSpanTypeMapping(RelationalTypeMappingParameters parameters)
            : base(parameters)
        {
        }

        protected override RelationalTypeMapping Clone(RelationalTypeMappingParameters parameters) => new FbTimeSpanTypeMapping(parameters);

        protected override string GenerateNonNullSqlLiteral(object value)
            => "TIME '" + ((TimeSpan)value).ToString(@"hh\:mm\:ss\.ffff", CultureInfo.InvariantCulture) + "'";
    }
}
