using System;

namespace MerchantBLLWPF.Modelos
{
    /// <summary>Liverpool and Coppel marketplace calls: labels and shipping confirmations.</summary>
    public class mdlLiverpool
    {
        public string GetLabel(string reference_order_number, string sale_order_id, string carrier_name)
        {
            throw new NotImplementedException("Pending: marketplaces (Liverpool)");
        }

        public string GetLabelZPL(string reference_order_number, string sale_order_id, string carrier_name, ref bool IsPDF)
        {
            throw new NotImplementedException("Pending: marketplaces (Liverpool)");
        }

        public string GetLabelCoppel(string reference_order_number, string sale_order_id)
        {
            throw new NotImplementedException("Pending: marketplaces (Coppel)");
        }

        public bool ConfirmShippingTrackingNumberLP(string reference_order_number, string tracking_number, string carrier_name, string sale_order_id)
        {
            throw new NotImplementedException("Pending: marketplaces (Liverpool)");
        }

        public bool ConfirmShippingLP(string reference_order_number, string sale_order_id)
        {
            throw new NotImplementedException("Pending: marketplaces (Liverpool)");
        }

        public bool ConfirmShippingTrackingNumberCoppel(string reference_order_number, string tracking_number, string sale_order_id)
        {
            throw new NotImplementedException("Pending: marketplaces (Coppel)");
        }

        public bool ConfirmShippingCoppel(string reference_order_number, string sale_order_id)
        {
            throw new NotImplementedException("Pending: marketplaces (Coppel)");
        }

        public string ManipulatePdfDHL(string origenBase64, string sale_order_id) => new mdlMercadoLibre().ManipulatePdfDHL(origenBase64, sale_order_id);

        /// <summary>A FedEx label of Liverpool, fitted to a 10 x 15 cm label page (it prints on the label printer).</summary>
        public string ManipulatePdfFedex(string origenBase64, string sale_order_id) => clsPDF.AjustaAEtiqueta(origenBase64, sale_order_id, 10, 15);

        /// <summary>Coppel's FedEx labels come as Liverpool's do.</summary>
        public string ManipulatePdfFedexCoppel(string origenBase64, string sale_order_id) => ManipulatePdfFedex(origenBase64, sale_order_id);
    }
}
