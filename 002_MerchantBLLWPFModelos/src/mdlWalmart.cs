using System;
using System.Text;
using Newtonsoft.Json.Linq;
using RestSharp;

namespace MerchantBLLWPF.Modelos
{
    /// <summary>
    /// Walmart marketplace calls: token, orders, status and labels. Walmart's Marketplace API (Mexico) is at the
    /// m_configuration row ENDPOINT_WM_API; its client id and secret are ENDPOINT_WM_CLIENTID and ENDPOINT_WM_CLIENTSECRET.
    /// </summary>
    public class mdlWalmart
    {
        public string Token { get; set; }

        /// <summary>An access token (POST v3/token, client credentials) into Token; "0" when Walmart refuses.</summary>
        public string Login()
        {
            try
            {
                var request = Pide(Method.POST);
                request.AddHeader("Authorization", "Basic " + Convert.ToBase64String(Encoding.UTF8.GetBytes(
                    clsCanal.Configuracion("ENDPOINT_WM_CLIENTID") + ":" + clsCanal.Configuracion("ENDPOINT_WM_CLIENTSECRET"))));
                request.AddParameter("grant_type", "client_credentials");
                IRestResponse response = new RestClient(clsCanal.Configuracion("ENDPOINT_WM_API") + "v3/token").Execute(request);
                Token = (string)JObject.Parse(response.Content)["access_token"] ?? "0";
            }
            catch (Exception)
            {
                Token = "0";
            }
            return Token;
        }

        /// <summary>The purchase order (GET v3/orders/{id}): its first line's status and tracking; null when Walmart answers an error.</summary>
        public clsPedidoWalmart GetOrder(string reference_order_number)
        {
            try
            {
                var request = Pide(Method.GET);
                request.AddHeader("WM_SEC.ACCESS_TOKEN", Token);
                IRestResponse response = new RestClient(clsCanal.Configuracion("ENDPOINT_WM_API") + "v3/orders/" + Uri.EscapeDataString(reference_order_number)).Execute(request);
                var orden = JObject.Parse(response.Content)["order"];
                if (orden == null)
                    return null;
                var linea = orden.SelectToken("orderLines.orderLine[0].orderLineStatuses.orderLineStatus[0]");
                return new clsPedidoWalmart
                {
                    purchaseOrderId = (string)orden["purchaseOrderId"],
                    status = (string)linea["status"],
                    carrier = (string)linea.SelectToken("trackingInfo.carrierName.carrier"),
                    trackingNumber = (string)linea.SelectToken("trackingInfo.trackingNumber")
                };
            }
            catch (Exception)
            {
                return null;
            }
        }

        /// <summary>Writes the order's status, and its carrier and tracking number; 0 without an order.</summary>
        public int ActualizaEstatus(clsPedidoWalmart pedido, string reference_order_number)
        {
            if (pedido == null)
                return 0;
            return clsCanal.ActualizaEstatus(reference_order_number, pedido.status, pedido.carrier, pedido.trackingNumber);
        }

        /// <summary>A request with the headers every Walmart call carries.</summary>
        private static RestRequest Pide(Method metodo)
        {
            var request = new RestRequest(metodo);
            request.AddHeader("WM_SVC.NAME", "Walmart Marketplace");
            request.AddHeader("WM_QOS.CORRELATION_ID", Guid.NewGuid().ToString());
            request.AddHeader("WM_MARKET", "mx");
            request.AddHeader("Accept", "application/json");
            return request;
        }

        public string ManipulatePdf(string origenBase64, string sale_order_id) => new mdlMercadoLibre().ManipulatePdf(origenBase64, sale_order_id);

        public string ManipulatePdfWMBluexpress(string origenBase64, string sale_order_id) => new mdlMercadoLibre().ManipulatePdfWMBluexpress(origenBase64, sale_order_id);

        public string ManipulatePdfEstafeta(string origenBase64, string sale_order_id) => new mdlMercadoLibre().ManipulatePdfEstafeta(origenBase64, sale_order_id);

        public string ManipulatePdfRedPack(string origenBase64, string sale_order_id) => new mdlMercadoLibre().ManipulatePdfRedPack(origenBase64, sale_order_id);

        public string ManipulatePdf99Min(string origenBase64, string sale_order_id) => new mdlMercadoLibre().ManipulatePdf99Min(origenBase64, sale_order_id);
    }

    /// <summary>A purchase order as ActualizaEstatus reads it: its first line's status, carrier and tracking number.</summary>
    public class clsPedidoWalmart
    {
        public string purchaseOrderId { get; set; }
        public string status { get; set; }
        public string carrier { get; set; }
        public string trackingNumber { get; set; }
    }
}
