using System;
using System.Data;
using System.Windows.Forms;
using DevComponents.DotNetBar;
using MySql.Data.MySqlClient;

namespace design
{
    /// <summary>
    /// MySQL helper of the database tab: opens the given connection, runs a query and hands
    /// back its rows. A connection that can't be opened is told to the user here, and an
    /// empty DataSet comes back.
    /// </summary>
    public class DBConnect
    {
        private MySqlConnection connection;

        //open connection to database
        private bool OpenConnection(string connectionstring)
        {
            try
            {
                connection = new MySqlConnection(connectionstring);
                connection.Open();
                return true;
            }
            catch (MySqlException ex)
            {
                //1045: wrong user or password, 1049: unknown database (at log-in the server's error
                //comes as the inner exception)
                switch ((ex.InnerException as MySqlException ?? ex).Number)
                {
                    case 1045:
                        MessageBoxEx.Show("Invalid username/password, please try again", "Database_Alert", MessageBoxButtons.OK, MessageBoxIcon.Asterisk);
                        break;
                    case 1049:
                        MessageBoxEx.Show("Database not found. Please check the database name.", "Database_Alert", MessageBoxButtons.OK, MessageBoxIcon.Asterisk);
                        break;
                    default:
                        MessageBoxEx.Show("Cannot connect to the server. Please check the server name.", "Database_Alert", MessageBoxButtons.OK, MessageBoxIcon.Asterisk);
                        break;
                }
                return false;
            }
        }

        //select statement
        public DataSet select(string query, string connectionstring)
        {
            DataSet ds = new DataSet();
            if (this.OpenConnection(connectionstring))
            {
                try
                {
                    MySqlDataAdapter adapter = new MySqlDataAdapter(query, connection);
                    adapter.Fill(ds);
                }
                finally
                {
                    connection.Close();
                }
            }
            return ds;
        }
    }
}
