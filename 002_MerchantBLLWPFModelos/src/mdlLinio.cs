using System;

namespace MerchantBLLWPF.Modelos
{
    /// <summary>Linio marketplace calls: orders, status and labels.</summary>
    public class mdlLinio
    {
        public clsPedidoLinio GetOrder(string reference_order_number)
        {
            throw new NotImplementedException("Pending: marketplaces (Linio)");
        }

        public int ActualizaEstatus(clsPedidoLinio pedido, string reference_order_number)
        {
            throw new NotImplementedException("Pending: marketplaces (Linio)");
        }

        public string ManipulatePdf(string origenBase64, string sale_order_id) => new mdlMercadoLibre().ManipulatePdf(origenBase64, sale_order_id);

        /// <summary>A 99 Minutos label: the carrier's layout, as for any channel.</summary>
        public string ManipulateLinio99minutos(string origenBase64, string sale_order_id) => new mdlMercadoLibre().ManipulatePdf99Min(origenBase64, sale_order_id);

        /// <summary>Any other carrier's Linio label, fitted to a 10 x 15 cm label page.</summary>
        public string ManipulatePdfClubPremier(string origenBase64, string sale_order_id) => clsPDF.AjustaAEtiqueta(origenBase64, sale_order_id, 10, 15);
    }

    public class clsPedidoLinio { }
}
