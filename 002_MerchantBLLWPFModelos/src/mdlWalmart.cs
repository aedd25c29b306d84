using System;

namespace MerchantBLLWPF.Modelos
{
    /// <summary>Walmart marketplace calls: token, orders, status and labels.</summary>
    public class mdlWalmart
    {
        public string Login()
        {
            throw new NotImplementedException("Pending: marketplaces (Walmart)");
        }

        public clsPedidoWalmart GetOrder(string reference_order_number)
        {
            throw new NotImplementedException("Pending: marketplaces (Walmart)");
        }

        public int ActualizaEstatus(clsPedidoWalmart pedido, string reference_order_number)
        {
            throw new NotImplementedException("Pending: marketplaces (Walmart)");
        }

        public string ManipulatePdf(string origenBase64, string sale_order_id) => new mdlMercadoLibre().ManipulatePdf(origenBase64, sale_order_id);

        public string ManipulatePdfWMBluexpress(string origenBase64, string sale_order_id) => new mdlMercadoLibre().ManipulatePdfWMBluexpress(origenBase64, sale_order_id);

        public string ManipulatePdfEstafeta(string origenBase64, string sale_order_id) => new mdlMercadoLibre().ManipulatePdfEstafeta(origenBase64, sale_order_id);

        public string ManipulatePdfRedPack(string origenBase64, string sale_order_id) => new mdlMercadoLibre().ManipulatePdfRedPack(origenBase64, sale_order_id);

        public string ManipulatePdf99Min(string origenBase64, string sale_order_id) => new mdlMercadoLibre().ManipulatePdf99Min(origenBase64, sale_order_id);
    }

    public class clsPedidoWalmart { }
}
