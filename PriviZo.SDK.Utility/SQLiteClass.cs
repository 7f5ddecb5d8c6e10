using System;
using System.Data;
using System.Data.SQLite;

namespace PriviZo.SDK.Utility
{
    /// <summary>SQLite helpers: errors go to err, never thrown.</summary>
    public static class SQLiteClass
    {
        /// <summary>An open connection for the connection string.</summary>
        public static SQLiteConnection GetSQLiteConnection(string connectionString)
        {
            SQLiteConnection conn = new SQLiteConnection(connectionString);
            conn.Open();
            return conn;
        }

        /// <summary>Rows changed, or -1 with err set.</summary>
        public static int ExecuteNoneQuery(string sql, SQLiteConnection conn, SQLiteParameter[] parameters, SQLiteTransaction tran, ref string err)
        {
            try
            {
                using (SQLiteCommand cmd = new SQLiteCommand(sql, conn, tran))
                {
                    if (parameters != null)
                    {
                        cmd.Parameters.AddRange(parameters);
                    }
                    return cmd.ExecuteNonQuery();
                }
            }
            catch (Exception ex)
            {
                err = ex.Message;
                return -1;
            }
        }

        /// <summary>A reader over the rows, or null with err set.</summary>
        public static SQLiteDataReader ExecuteReader(string sql, SQLiteConnection conn, ref string err)
        {
            try
            {
                return new SQLiteCommand(sql, conn).ExecuteReader();
            }
            catch (Exception ex)
            {
                err = ex.Message;
                return null;
            }
        }

        /// <summary>The rows as a table, or null with err set.</summary>
        public static DataTable ExecuteSQL(string sql, SQLiteConnection conn, ref string err)
        {
            try
            {
                DataTable table = new DataTable();
                using (SQLiteCommand cmd = new SQLiteCommand(sql, conn))
                using (SQLiteDataReader reader = cmd.ExecuteReader())
                {
                    table.Load(reader);
                }
                return table;
            }
            catch (Exception ex)
            {
                err = ex.Message;
                return null;
            }
        }

        /// <summary>The text made safe inside a '...' SQL literal.</summary>
        public static string ReplaceSQL(string text)
        {
            return (text ?? "").Replace("'", "''");
        }
    }
}
