using System.Data;
using MySqlConnector;

namespace MerchantBLLWPF.Modelos
{
    /// <summary>What the marketplace clients (Linio, Claro, Walmart, Elektra, Liverpool, Coppel) share: their m_configuration rows and the order's status write.</summary>
    internal static class clsCanal
    {
        /// <summary>The value of an m_configuration row (a channel's address or key).</summary>
        public static string Configuracion(string nombre)
        {
            return new clsConexion().TraeDataTable("SELECT value FROM m_configuration WHERE name = @name",
                new[] { new MySqlParameter("@name", nombre) }, CommandType.Text).Rows[0]["value"].ToString();
        }

        /// <summary>
        /// Writes the channel's status of the order (by its reference_order_number); its carrier and tracking number only
        /// while the order has none, as Mercado Libre's update does. Returns the rows written.
        /// </summary>
        public static int ActualizaEstatus(string reference_order_number, string estatus, string paqueteria, string tracking_number)
        {
            return new clsConexion().EjecutaConsulta("UPDATE sale_order_header SET shipping_status = @shipping_status, " +
                "shipment_provider = IF(IFNULL(tracking_number, '') = '' AND @tracking_number <> '', @shipment_provider, shipment_provider), " +
                "tracking_number = IF(IFNULL(tracking_number, '') = '' AND @tracking_number <> '', @tracking_number, tracking_number) " +
                "WHERE reference_order_number = @reference_order_number",
                new MySqlParameter("@shipping_status", estatus),
                new MySqlParameter("@shipment_provider", paqueteria ?? ""),
                new MySqlParameter("@tracking_number", tracking_number ?? ""),
                new MySqlParameter("@reference_order_number", reference_order_number));
        }
    }
}
