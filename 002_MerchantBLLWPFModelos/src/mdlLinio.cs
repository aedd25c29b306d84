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

        public string ManipulateLinio99minutos(string origenBase64, string sale_order_id)
        {
            throw new NotImplementedException("Pending: labels");
        }

        public string ManipulatePdfClubPremier(string origenBase64, string sale_order_id)
        {
            throw new NotImplementedException("Pending: labels");
        }
    }

    public class clsPedidoLinio { }
}
