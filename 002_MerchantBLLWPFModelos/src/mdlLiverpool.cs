using System;
using System.Net;
using System.Text;
using MySqlConnector;
using Newtonsoft.Json;
using RestSharp;

namespace MerchantBLLWPF.Modelos
{
    /// <summary>
    /// Liverpool and Coppel marketplace calls: labels and shipping confirmations. Both run Mirakl's seller API: Liverpool's
    /// at the m_configuration row ENDPOINT_LP with its shop key ENDPOINT_LP_APIKEY, Coppel's at ENDPOINT_CP with
    /// ENDPOINT_CP_APIKEY (sent in the Authorization header).
    /// </summary>
    public class mdlLiverpool
    {
        /// <summary>The order's shipping label as Liverpool holds it (base64).</summary>
        public string GetLabel(string reference_order_number, string sale_order_id, string carrier_name)
        {
            bool esPdf = true;
            return GetLabelZPL(reference_order_number, sale_order_id, carrier_name, ref esPdf);
        }

        /// <summary>The order's shipping label (base64): a PDF, or the carrier's ZPL, as IsPDF then tells.</summary>
        public string GetLabelZPL(string reference_order_number, string sale_order_id, string carrier_name, ref bool IsPDF)
        {
            var etiqueta = Etiqueta("LP", reference_order_number);
            IsPDF = Encoding.ASCII.GetString(etiqueta, 0, Math.Min(4, etiqueta.Length)) == "%PDF";
            return Convert.ToBase64String(etiqueta);
        }

        /// <summary>The order's shipping label as Coppel holds it (base64).</summary>
        public string GetLabelCoppel(string reference_order_number, string sale_order_id) => Convert.ToBase64String(Etiqueta("CP", reference_order_number));

        /// <summary>Sends the order's carrier and tracking number to Liverpool (OR23); true when taken.</summary>
        public bool ConfirmShippingTrackingNumberLP(string reference_order_number, string tracking_number, string carrier_name, string sale_order_id) =>
            Pide("LP", reference_order_number, "/tracking", new { carrier_name, tracking_number });

        /// <summary>Confirms the order shipped at Liverpool (OR24); when taken, the order's channel status is SHIPPED.</summary>
        public bool ConfirmShippingLP(string reference_order_number, string sale_order_id) => Embarca("LP", reference_order_number, sale_order_id);

        /// <summary>Sends the order's tracking number to Coppel (OR23); true when taken.</summary>
        public bool ConfirmShippingTrackingNumberCoppel(string reference_order_number, string tracking_number, string sale_order_id) =>
            Pide("CP", reference_order_number, "/tracking", new { tracking_number });

        /// <summary>Confirms the order shipped at Coppel (OR24); when taken, the order's channel status is SHIPPED.</summary>
        public bool ConfirmShippingCoppel(string reference_order_number, string sale_order_id) => Embarca("CP", reference_order_number, sale_order_id);

        private static bool Embarca(string canal, string reference_order_number, string sale_order_id)
        {
            if (!Pide(canal, reference_order_number, "/ship", null))
                return false;
            new clsConexion().EjecutaConsulta("UPDATE sale_order_header SET shipping_status = 'SHIPPED' WHERE sale_order_id = @sale_order_id",
                new MySqlParameter("@sale_order_id", sale_order_id));
            return true;
        }

        /// <summary>PUT api/orders/{id}{recurso} at the channel (LP or CP), with body as JSON; true on Mirakl's 204.</summary>
        private static bool Pide(string canal, string reference_order_number, string recurso, object body)
        {
            var request = new RestRequest(Method.PUT);
            request.AddHeader("Authorization", clsCanal.Configuracion("ENDPOINT_" + canal + "_APIKEY"));
            if (body != null)
                request.AddParameter("application/json", JsonConvert.SerializeObject(body), ParameterType.RequestBody);
            IRestResponse response = new RestClient(clsCanal.Configuracion("ENDPOINT_" + canal) + "api/orders/" + Uri.EscapeDataString(reference_order_number) + recurso).Execute(request);
            return response.StatusCode == HttpStatusCode.NoContent;
        }

        /// <summary>The order's SHIPPING_LABEL document (OR73); Mirakl's refusal is thrown with its message.</summary>
        private static byte[] Etiqueta(string canal, string reference_order_number)
        {
            var request = new RestRequest(Method.GET);
            request.AddHeader("Authorization", clsCanal.Configuracion("ENDPOINT_" + canal + "_APIKEY"));
            request.AddQueryParameter("order_ids", reference_order_number);
            request.AddQueryParameter("document_codes", "SHIPPING_LABEL");
            IRestResponse response = new RestClient(clsCanal.Configuracion("ENDPOINT_" + canal) + "api/orders/documents/download").Execute(request);
            if (response.StatusCode != HttpStatusCode.OK)
                throw new Exception(response.Content);
            return response.RawBytes;
        }

        public string ManipulatePdfDHL(string origenBase64, string sale_order_id) => new mdlMercadoLibre().ManipulatePdfDHL(origenBase64, sale_order_id);

        /// <summary>A FedEx label of Liverpool, fitted to a 10 x 15 cm label page (it prints on the label printer).</summary>
        public string ManipulatePdfFedex(string origenBase64, string sale_order_id) => clsPDF.AjustaAEtiqueta(origenBase64, sale_order_id, 10, 15);

        /// <summary>Coppel's FedEx labels come as Liverpool's do.</summary>
        public string ManipulatePdfFedexCoppel(string origenBase64, string sale_order_id) => ManipulatePdfFedex(origenBase64, sale_order_id);
    }
}
