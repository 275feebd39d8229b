// The maker's AquilaBusinessLogicV3 library, not in this repository; written from its callers. The base of its data
// classes (Order, Orders, Stock, ...): one open connection to the shop database per object, closed by Dispose.
using System;
using System.Data;
using System.Data.SqlClient;

namespace AquilaBusinessLogicV3
{
    public abstract class DataLayer : IDisposable
    {
        private SqlConnection _connection;

        protected SqlConnection Connection
        {
            get
            {
                if (_connection == null) _connection = new SqlConnection(new Config().PelviriaConnectionString);
                if (_connection.State != ConnectionState.Open) _connection.Open();
                return _connection;
            }
        }

        /// <summary>A command on this object's connection; args are name, value pairs.</summary>
        protected SqlCommand Command(string sql, params object[] args)
        {
            var cmd = new SqlCommand(sql, Connection);
            for (int i = 0; i + 1 < args.Length; i += 2)
                cmd.Parameters.AddWithValue((string)args[i], args[i + 1] ?? DBNull.Value);
            return cmd;
        }

        protected object Scalar(string sql, params object[] args)
        {
            using (var cmd = Command(sql, args)) return cmd.ExecuteScalar();
        }

        protected int Execute(string sql, params object[] args)
        {
            using (var cmd = Command(sql, args)) return cmd.ExecuteNonQuery();
        }

        protected void Fill(DataTable table, string sql, params object[] args)
        {
            using (var cmd = Command(sql, args))
            using (var adapter = new SqlDataAdapter(cmd))
            {
                table.Clear();
                adapter.Fill(table);
            }
        }

        public void Dispose()
        {
            _connection?.Dispose();
            _connection = null;
        }
    }
}
