using System;

namespace MerchantBLLWPF.Modelos
{
    /// <summary>ClaroShop / Sears marketplace calls: orders, status and labels.</summary>
    public class mdlClaro
    {
        public clsGuiaClaro GetLabel(string reference_order_number, string customer_id)
        {
            throw new NotImplementedException("Pending: marketplaces (Claro)");
        }

        public clsPedidoClaro GetOrder(string reference_order_number)
        {
            throw new NotImplementedException("Pending: marketplaces (Claro)");
        }

        public int ActualizaEstatus(clsPedidoClaro pedido, string reference_order_number)
        {
            throw new NotImplementedException("Pending: marketplaces (Claro)");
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

    public class clsPedidoClaro { }
}
