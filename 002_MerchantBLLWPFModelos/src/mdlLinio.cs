using System;
using System.Collections.Generic;
using System.Linq;
using System.Security.Cryptography;
using System.Text;
using Newtonsoft.Json.Linq;
using RestSharp;

namespace MerchantBLLWPF.Modelos
{
    /// <summary>
    /// Linio marketplace calls: orders, status and labels. Orders come from Linio's Seller Center API (its address, user
    /// and API key are the m_configuration rows ENDPOINT_LN_API, ENDPOINT_LN_USER and ENDPOINT_LN_APIKEY): GET with
    /// the action's parameters, signed with HMAC-SHA256 of the API key.
    /// </summary>
    public class mdlLinio
    {
        /// <summary>The order (GetOrder) with its items (GetOrderItems), or null when Linio answers an error.</summary>
        public clsPedidoLinio GetOrder(string reference_order_number)
        {
            try
            {
                var pedido = Pide("GetOrder", reference_order_number)["Orders"]["Order"].ToObject<clsPedidoLinio>();
                pedido.OrderItems = Pide("GetOrderItems", reference_order_number)["OrderItems"]["OrderItem"].ToObject<List<clsItemPedidoLinio>>();
                return pedido;
            }
            catch (Exception)
            {
                return null;
            }
        }

        /// <summary>Writes the order's status, and the carrier and tracking number of its first shipped item; 0 without an order.</summary>
        public int ActualizaEstatus(clsPedidoLinio pedido, string reference_order_number)
        {
            if (pedido == null)
                return 0;
            var item = pedido.OrderItems.FirstOrDefault(i => !string.IsNullOrEmpty(i.TrackingCode));
            return clsCanal.ActualizaEstatus(reference_order_number, pedido.Statuses.Status, item?.ShipmentProvider, item?.TrackingCode);
        }

        /// <summary>The Body of a SuccessResponse to the action on the order (an ErrorResponse has none: null).</summary>
        private static JToken Pide(string accion, string reference_order_number)
        {
            var parametros = new SortedDictionary<string, string>(StringComparer.Ordinal)
            {
                { "Action", accion }, { "Format", "JSON" }, { "OrderId", reference_order_number },
                { "Timestamp", DateTime.UtcNow.ToString("yyyy-MM-ddTHH:mm:ssZ") }, { "UserID", clsCanal.Configuracion("ENDPOINT_LN_USER") }, { "Version", "1.0" }
            };
            var request = new RestRequest(Method.GET);
            foreach (var p in parametros)
                request.AddQueryParameter(p.Key, p.Value);
            using (var hmac = new HMACSHA256(Encoding.UTF8.GetBytes(clsCanal.Configuracion("ENDPOINT_LN_APIKEY"))))
                request.AddQueryParameter("Signature", string.Concat(hmac.ComputeHash(Encoding.UTF8.GetBytes(string.Join("&",
                    parametros.Select(p => Uri.EscapeDataString(p.Key) + "=" + Uri.EscapeDataString(p.Value))))).Select(b => b.ToString("x2"))));
            IRestResponse response = new RestClient(clsCanal.Configuracion("ENDPOINT_LN_API")).Execute(request);
            return JObject.Parse(response.Content)["SuccessResponse"]?["Body"];
        }

        public string ManipulatePdf(string origenBase64, string sale_order_id) => new mdlMercadoLibre().ManipulatePdf(origenBase64, sale_order_id);

        /// <summary>A 99 Minutos label: the carrier's layout, as for any channel.</summary>
        public string ManipulateLinio99minutos(string origenBase64, string sale_order_id) => new mdlMercadoLibre().ManipulatePdf99Min(origenBase64, sale_order_id);

        /// <summary>Any other carrier's Linio label, fitted to a 10 x 15 cm label page.</summary>
        public string ManipulatePdfClubPremier(string origenBase64, string sale_order_id) => clsPDF.AjustaAEtiqueta(origenBase64, sale_order_id, 10, 15);
    }

    public class clsPedidoLinio
    {
        public string OrderId { get; set; }
        public string OrderNumber { get; set; }
        public clsEstatusPedidoLinio Statuses { get; set; }
        public List<clsItemPedidoLinio> OrderItems { get; set; }
    }

    public class clsEstatusPedidoLinio
    {
        public string Status { get; set; }
    }

    public class clsItemPedidoLinio
    {
        public string OrderItemId { get; set; }
        public string Status { get; set; }
        public string ShipmentProvider { get; set; }
        public string TrackingCode { get; set; }
    }
}
