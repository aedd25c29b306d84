/*
 * Checks that a row inserted after Inicia is counted on the transaction's own connection. After
 * Cancela, a separate clsConexion must count zero rows for the same source.
 */
using System;
using System.Data;
using MerchantBLLWPF.Modelos;
using MySqlConnector;
using Xunit;

// clsConexion and clsConexionTransaccion against the MariaDB of db/start.sh.
public class ConexionTests
{
    [Fact]
    public void CancelledTransactionLeavesNothing()
    {
        // A fresh GUID per run keeps rows left by other runs out of both counts.
        var source = "tx-" + Guid.NewGuid().ToString("N");
        var tx = new clsConexionTransaccion();
        tx.Inicia();
        tx.EjecutaConsulta("INSERT INTO pcg_request (source) VALUES (@source)", new[] { new MySqlParameter("@source", source) }, CommandType.Text);
        Assert.Equal(1L, Convert.ToInt64(tx.TraeDataTable("SELECT COUNT(*) FROM pcg_request WHERE source = @source", new[] { new MySqlParameter("@source", source) }, CommandType.Text).Rows[0][0]));
        tx.Cancela();

        var count = new clsConexion().TraeDataTable("SELECT COUNT(*) FROM pcg_request WHERE source = @source", new[] { new MySqlParameter("@source", source) }, CommandType.Text);
        Assert.Equal(0L, Convert.ToInt64(count.Rows[0][0]));
    }
}
