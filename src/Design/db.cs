using System;
using System.Data;
using System.Data.SqlClient;

namespace design
{
    /// <summary>
    /// SQL Server helper of the database tab: runs a query on the given connection string
    /// and hands back its rows. A failed connection or query throws to the caller.
    /// </summary>
    public class db
    {
        public DataSet select(string query, string connectionstring)
        {
            DataSet ds = new DataSet();
            using (SqlConnection conn = new SqlConnection(connectionstring))
            using (SqlDataAdapter adapter = new SqlDataAdapter(query, conn))
            {
                adapter.Fill(ds);
            }
            return ds;
        }
    }
}
