using System;
using System.Collections.Generic;
using System.Linq;
using System.Security.Cryptography;
using System.Text;
using Newtonsoft.Json;
using RestSharp;

namespace MerchantBLLWPF.Modelos
{
    /// <summary>
    /// ClaroShop / Sears marketplace calls: orders, status and labels. Orders come from Claro Shop's API (its address and
    /// keys are the m_configuration rows ENDPOINT_CS, ENDPOINT_CS_PUBLICKEY and ENDPOINT_CS_PRIVATEKEY): each request
    /// goes under {public key}/{signature}/{date}/, the signature being SHA-256 of public key, date and private key.
    /// </summary>
    public class mdlClaro
    {
        /// <summary>
        /// The order's shipping label (pedidos?action=guiaembarque) as a data URI in guia_embarque, or null when Claro
        /// Shop answers an error. Claroshop and Sears (customer_id) share the same account.
        /// </summary>
        public clsGuiaClaro GetLabel(string reference_order_number, string customer_id)
        {
            try
            {
                var guia = JsonConvert.DeserializeObject<clsGuiaClaro>(Pedidos("guiaembarque", reference_order_number));
                return guia?.guia_embarque == null ? null : guia;
            }
            catch (Exception)
            {
                return null;
            }
        }

        /// <summary>The order's detail (pedidos?action=detallepedido), or null when Claro Shop answers an error.</summary>
        public clsPedidoClaro GetOrder(string reference_order_number)
        {
            try
            {
                var pedido = JsonConvert.DeserializeObject<clsPedidoClaro>(Pedidos("detallepedido", reference_order_number));
                return pedido?.estatuspedido == null ? null : pedido;
            }
            catch (Exception)
            {
                return null;
            }
        }

        /// <summary>
        /// The reply to pedidos?action=&lt;action&gt;&amp;order=&lt;order&gt;, signed with SHA-256 of the public key, the date and the
        /// private key.
        /// </summary>
        private static string Pedidos(string action, string order)
        {
            var publica = clsCanal.Configuracion("ENDPOINT_CS_PUBLICKEY");
            var fecha = DateTime.Now.ToString("yyyy-MM-ddTHH:mm:ss");
            string firma;
            using (var sha = SHA256.Create())
                firma = string.Concat(sha.ComputeHash(Encoding.UTF8.GetBytes(publica + fecha + clsCanal.Configuracion("ENDPOINT_CS_PRIVATEKEY"))).Select(b => b.ToString("x2")));
            var client = new RestClient(clsCanal.Configuracion("ENDPOINT_CS") + publica + "/" + firma + "/" + fecha + "/pedidos");
            var request = new RestRequest(Method.GET);
            request.AddQueryParameter("action", action);
            request.AddQueryParameter("order", order);
            return client.Execute(request).Content;
        }

        /// <summary>Writes the order's status, and the carrier and guide of its first product sent; 0 without an order.</summary>
        public int ActualizaEstatus(clsPedidoClaro pedido, string reference_order_number)
        {
            if (pedido == null)
                return 0;
            var producto = (pedido.productos ?? new List<clsProductoPedidoClaro>()).FirstOrDefault(p => !string.IsNullOrEmpty(p.guia));
            return clsCanal.ActualizaEstatus(reference_order_number, pedido.estatuspedido.estatus, producto?.transportista, producto?.guia);
        }

        public string ManipulatePdf(string origenBase64, string sale_order_id) => new mdlMercadoLibre().ManipulatePdf(origenBase64, sale_order_id);

        /// <summary>A FedEx label of Sears, fitted to a 10 x 15 cm label page.</summary>
        public string ManipulatePdfSears(string origenBase64, string sale_order_id) => clsPDF.AjustaAEtiqueta(origenBase64, sale_order_id, 10, 15);
    }

    /// <summary>A label reply; guia_embarque holds the PDF as a data URI ("...base64,&lt;data&gt;").</summary>
    public class clsGuiaClaro
    {
        public string guia_embarque { get; set; }
    }

    public class clsPedidoClaro
    {
        public clsEstatusPedidoClaro estatuspedido { get; set; }
        public List<clsProductoPedidoClaro> productos { get; set; }
    }

    public class clsEstatusPedidoClaro
    {
        public string nopedido { get; set; }
        public string estatus { get; set; }
    }

    public class clsProductoPedidoClaro
    {
        public string producto { get; set; }
        public string estatus { get; set; }
        public string transportista { get; set; }
        public string guia { get; set; }
    }
}
