/*
 * Wraps MySqlConnector access in two ways: clsConexion opens a fresh connection from a named
 * connection string for each call, runs one statement and closes it, while clsConexionTransaccion
 * keeps one connection and transaction open across calls. Both build their commands through the
 * shared Comando, so parameters are handled the same on either path. A clsConexionTransaccion must
 * get Inicia before any statement and then Termina or Cancela to end it.
 */
using System.Configuration;
using System.Data;
using MySqlConnector;

namespace MerchantBLLWPF.Modelos
{
    /// <summary>
    /// Runs one statement per call on a new connection: db_conn, or db_conn_mx for the _MX methods.
    /// </summary>
    public class clsConexion
    {
        /// <summary>
        /// Adds clones rather than the caller's parameter objects, so the command holds its own
        /// copies and the same array can be passed to later calls; a null array gives a command
        /// with no parameters.
        /// </summary>
        internal static MySqlCommand Comando(MySqlConnection conn, string sql, MySqlParameter[] parametros, CommandType tipo, MySqlTransaction trans = null)
        {
            var cmd = new MySqlCommand(sql, conn, trans) { CommandType = tipo };
            foreach (var p in parametros ?? new MySqlParameter[0])
                cmd.Parameters.Add(p.Clone());
            return cmd;
        }

        private static MySqlConnection Abre(string nombre)
        {
            var conn = new MySqlConnection(ConfigurationManager.ConnectionStrings[nombre].ConnectionString);
            conn.Open();
            return conn;
        }

        /// <summary>
        /// The DataSet keeps its rows in memory after Fill, which is why it can be returned after
        /// the using blocks close the adapter and connection.
        /// </summary>
        private static DataSet Consulta(string nombre, string sql, MySqlParameter[] parametros, CommandType tipo)
        {
            using (var conn = Abre(nombre))
            using (var da = new MySqlDataAdapter(Comando(conn, sql, parametros, tipo)))
            {
                var ds = new DataSet();
                da.Fill(ds);
                return ds;
            }
        }

        /// <summary>
        /// Returns ExecuteNonQuery's row count; the connection closes when the statement ends, so
        /// no transaction spans two calls on this class.
        /// </summary>
        private static int Ejecuta(string nombre, string sql, MySqlParameter[] parametros, CommandType tipo)
        {
            using (var conn = Abre(nombre))
                return Comando(conn, sql, parametros, tipo).ExecuteNonQuery();
        }

        /// <summary>
        /// A statement that yields no result set, such as an UPDATE sent through TraeDataTable,
        /// gives an empty DataTable instead of failing on Tables[0].
        /// </summary>
        private static DataTable Tabla(DataSet ds) => ds.Tables.Count > 0 ? ds.Tables[0] : new DataTable();

        public DataTable TraeDataTable(string sql) => TraeDataTable(sql, null, CommandType.Text);
        public DataTable TraeDataTable(string sql, MySqlParameter[] parametros, CommandType tipo) => Tabla(Consulta("db_conn", sql, parametros, tipo));
        public DataSet TraeDataSet(string sql, MySqlParameter[] parametros, CommandType tipo) => Consulta("db_conn", sql, parametros, tipo);
        public int EjecutaConsulta(string sql, params MySqlParameter[] parametros) => EjecutaConsulta(sql, parametros, CommandType.Text);
        public int EjecutaConsulta(string sql, MySqlParameter[] parametros, CommandType tipo) => Ejecuta("db_conn", sql, parametros, tipo);

        public DataTable TraeDataTable_MX(string sql, MySqlParameter[] parametros, CommandType tipo) => Tabla(Consulta("db_conn_mx", sql, parametros, tipo));
        public DataSet TraeDataSet_MX(string sql, MySqlParameter[] parametros, CommandType tipo) => Consulta("db_conn_mx", sql, parametros, tipo);
        public int EjecutaConsulta_MX(string sql, MySqlParameter[] parametros, CommandType tipo) => Ejecuta("db_conn_mx", sql, parametros, tipo);
    }

    /// <summary>
    /// One connection and one transaction on db_conn: Inicia opens both, Termina commits, Cancela rolls back.
    /// </summary>
    public class clsConexionTransaccion
    {
        private MySqlConnection conn;
        private MySqlTransaction trans;

        public void Inicia()
        {
            conn = new MySqlConnection(ConfigurationManager.ConnectionStrings["db_conn"].ConnectionString);
            conn.Open();
            trans = conn.BeginTransaction();
        }

        /// <summary>
        /// Passing trans makes every command join the open transaction; MySqlConnector rejects a
        /// command on a connection with an active transaction unless that transaction is set on it.
        /// </summary>
        private MySqlCommand Comando(string sql, MySqlParameter[] parametros, CommandType tipo) => clsConexion.Comando(conn, sql, parametros, tipo, trans);

        public int EjecutaConsulta(string sql, MySqlParameter[] parametros, CommandType tipo) => Comando(sql, parametros, tipo).ExecuteNonQuery();

        /// <summary>
        /// Reads run inside the transaction, so they see rows this transaction has written but not
        /// yet committed.
        /// </summary>
        public DataTable TraeDataTable(string sql, MySqlParameter[] parametros, CommandType tipo)
        {
            var dt = new DataTable();
            using (var da = new MySqlDataAdapter(Comando(sql, parametros, tipo)))
                da.Fill(dt);
            return dt;
        }

        public void Termina()
        {
            trans.Commit();
            conn.Dispose();
        }

        public void Cancela()
        {
            // Returns without work when Inicia never ran; trans?. covers a connection that was
            // created but never got its transaction.
            if (conn == null) return;
            trans?.Rollback();
            conn.Dispose();
        }
    }
}
