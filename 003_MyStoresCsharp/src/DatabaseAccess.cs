namespace MyStores_Csharp
{
    using System;
    using System.Data;
    using System.Data.Linq;
    using System.Data.Linq.Mapping;
    using System.Data.SqlClient;
    using System.Linq;
    using System.Linq.Expressions;



    internal static class DatabaseAccess
    {
        public static string connectionString = @"Data Source=Localhost;Initial Catalog=Store;Integrated Security=True";

        public static void SetData(String sqlStr)
        {
            SqlConnection sqlConnection = new SqlConnection(connectionString);

            SqlCommand sqlCmd = new SqlCommand(sqlStr, sqlConnection);

            sqlCmd.CommandType = CommandType.Text;

            sqlCmd.CommandText = sqlStr;

            try
            {
                sqlConnection.Open();

                // Execute the command

                sqlCmd.ExecuteNonQuery();
            }

            catch (SqlException ex)
            {
                // Display an error

                System.Windows.Forms.MessageBox.Show("Error Connecting to Database: " + ex.Message);

                // End the program, so that no caller goes on as if the database had answered

                Environment.Exit(0);
            }

            finally
            {
                //Close database connection

                sqlConnection.Close();
                sqlConnection.Dispose();
            }
        }

        public static System.Data.DataTable GetData(String sqlCommand)
        {
            // Create a database connection object using the connection string

            SqlConnection sqlConnection = new SqlConnection(connectionString);

            // Create a database command object for the command string

            SqlCommand sqlCmd = new SqlCommand(sqlCommand, sqlConnection);

            // Create database adapter object - this is what fills the datatable with data

            // from the database

            SqlDataAdapter sqlDa = new SqlDataAdapter();

            // Tell the adapter what command to use when getting data

            sqlDa.SelectCommand = sqlCmd;

            // Create a blank datatable in memory to hold the requested data

            System.Data.DataTable thedatatable = new System.Data.DataTable();

            try
            {
                // Fill the data table with the data

                sqlDa.Fill(thedatatable);
            }
            catch (SqlException ex)
            {
                // Display an error

                System.Windows.Forms.MessageBox.Show("Error Connecting to Database: " + ex.Message);

                // End the program, so that no caller goes on as if the database had answered

                Environment.Exit(0);
            }
            finally
            {
                // Close the connection

                sqlConnection.Dispose();
            }

            // Return the filled data table

            return thedatatable;
        }

    }
}
