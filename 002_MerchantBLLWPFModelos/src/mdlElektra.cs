using System;

namespace MerchantBLLWPF.Modelos
{
    /// <summary>Elektra marketplace calls: token, packages, orders, status and labels.</summary>
    public class mdlElektra
    {
        public string Login()
        {
            throw new NotImplementedException("Pending: marketplaces (Elektra)");
        }

        public string SendPackage(string reference_order_number, string tracking_number, string carrier_name, object combination)
        {
            throw new NotImplementedException("Pending: marketplaces (Elektra)");
        }

        public clsPedidoElektra GetOrder(string reference_order_number)
        {
            throw new NotImplementedException("Pending: marketplaces (Elektra)");
        }

        public int ActualizaEstatus(clsPedidoElektra pedido)
        {
            throw new NotImplementedException("Pending: marketplaces (Elektra)");
        }

        public string ManipulatePdf(string origenBase64, string sale_order_id) => new mdlMercadoLibre().ManipulatePdf(origenBase64, sale_order_id);

        public string ManipulatePdfEstafeta(string origenBase64, string sale_order_id) => new mdlMercadoLibre().ManipulatePdfEstafeta(origenBase64, sale_order_id);
    }

    public class clsPedidoElektra { }
}
