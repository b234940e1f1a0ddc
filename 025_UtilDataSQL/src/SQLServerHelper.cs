using System.Data;
using System.Data.SqlClient;
using System.Threading.Tasks;

namespace UtilData.Dapper
{
    /// <summary>
    /// Runs a query on a SQL Server database given by its connection string (the robot's database in 002 BE_NEO).
    /// </summary>
    public static class SQLServerHelper
    {
        public static async Task<DataTable> ExecuteSqlCommandAsync(string sql, string connectionString)
        {
            DataTable dt = new DataTable();
            using (SqlConnection cn = new SqlConnection(connectionString))
            using (SqlCommand cmd = new SqlCommand(sql, cn))
            {
                await cn.OpenAsync();
                using (SqlDataReader dr = await cmd.ExecuteReaderAsync())
                {
                    dt.Load(dr);
                }
            }
            return dt;
        }
    }
}
