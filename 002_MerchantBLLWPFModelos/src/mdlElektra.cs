using System;
using System.Collections.Generic;
using System.Linq;
using Newtonsoft.Json;
using Newtonsoft.Json.Linq;
using RestSharp;

namespace MerchantBLLWPF.Modelos
{
    /// <summary>
    /// Elektra marketplace calls: token, packages, orders, status and labels. Elektra's store runs on VTEX: its address
    /// is the m_configuration row ENDPOINT_EK, its app key and token ENDPOINT_EK_APPKEY and ENDPOINT_EK_APPTOKEN; the
    /// token Login gets goes in the VtexIdclientAutCookie header of the order calls.
    /// </summary>
    public class mdlElektra
    {
        public string Token { get; set; }

        /// <summary>The session token of the app key (api/vtexid/apptoken/login) into Token; "0" when refused.</summary>
        public string Login()
        {
            try
            {
                var request = new RestRequest(Method.POST);
                request.AddJsonBody(new { appkey = clsCanal.Configuracion("ENDPOINT_EK_APPKEY"), apptoken = clsCanal.Configuracion("ENDPOINT_EK_APPTOKEN") });
                IRestResponse response = new RestClient(clsCanal.Configuracion("ENDPOINT_EK") + "api/vtexid/apptoken/login").Execute(request);
                Token = (string)JObject.Parse(response.Content)["token"] ?? "0";
            }
            catch (Exception)
            {
                Token = "0";
            }
            return Token;
        }

        /// <summary>
        /// Sends the order's package: its invoice notification (api/oms/pvt/orders/{id}/invoice) with the carrier and tracking
        /// number, numbered by the tracking number, for the order's item whose id is combination (all its items without
        /// one). Returns Elektra's answer.
        /// </summary>
        public string SendPackage(string reference_order_number, string tracking_number, string carrier_name, object combination)
        {
            var pedido = GetOrder(reference_order_number);
            if (pedido == null)
                return "0";
            var items = pedido.items.Where(i => combination == null || combination is DBNull || combination.ToString() == "" || i.id == combination.ToString()).ToList();
            var request = new RestRequest(Method.POST);
            request.AddHeader("VtexIdclientAutCookie", Token);
            request.AddParameter("application/json", JsonConvert.SerializeObject(new
            {
                type = "Output",
                issuanceDate = DateTime.Now.ToString("yyyy-MM-dd"),
                invoiceNumber = tracking_number,
                invoiceValue = items.Sum(i => i.price * i.quantity),
                courier = carrier_name,
                trackingNumber = tracking_number,
                items
            }), ParameterType.RequestBody);
            return Orden(reference_order_number, "/invoice").Execute(request).Content;
        }

        /// <summary>The order (api/oms/pvt/orders/{id}), or null when Elektra answers an error.</summary>
        public clsPedidoElektra GetOrder(string reference_order_number)
        {
            try
            {
                var request = new RestRequest(Method.GET);
                request.AddHeader("VtexIdclientAutCookie", Token);
                var pedido = JsonConvert.DeserializeObject<clsPedidoElektra>(Orden(reference_order_number, "").Execute(request).Content);
                return pedido?.orderId == null ? null : pedido;
            }
            catch (Exception)
            {
                return null;
            }
        }

        /// <summary>Writes the order's status, and the carrier and tracking number of its last package; 0 without an order.</summary>
        public int ActualizaEstatus(clsPedidoElektra pedido)
        {
            if (pedido == null)
                return 0;
            var paquete = pedido.packageAttachment?.packages?.LastOrDefault();
            return clsCanal.ActualizaEstatus(pedido.orderId, pedido.status, paquete?.courier, paquete?.trackingNumber);
        }

        private static RestClient Orden(string reference_order_number, string recurso) =>
            new RestClient(clsCanal.Configuracion("ENDPOINT_EK") + "api/oms/pvt/orders/" + Uri.EscapeDataString(reference_order_number) + recurso);

        public string ManipulatePdf(string origenBase64, string sale_order_id) => new mdlMercadoLibre().ManipulatePdf(origenBase64, sale_order_id);

        public string ManipulatePdfEstafeta(string origenBase64, string sale_order_id) => new mdlMercadoLibre().ManipulatePdfEstafeta(origenBase64, sale_order_id);
    }

    public class clsPedidoElektra
    {
        public string orderId { get; set; }
        public string status { get; set; }
        public List<clsItemPedidoElektra> items { get; set; }
        public clsAdjuntoPaquetesElektra packageAttachment { get; set; }
    }

    public class clsItemPedidoElektra
    {
        public string id { get; set; }
        public int quantity { get; set; }
        public long price { get; set; }
    }

    public class clsAdjuntoPaquetesElektra
    {
        public List<clsPaqueteElektra> packages { get; set; }
    }

    public class clsPaqueteElektra
    {
        public string invoiceNumber { get; set; }
        public string courier { get; set; }
        public string trackingNumber { get; set; }
    }
}
