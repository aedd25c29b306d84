using System;
using System.Data;
using MerchantBLLWPF.wsFedexShip;

namespace MerchantBLLWPF.Modelos
{
    /// <summary>FedEx shipments: label creation and the Carta Porte; Tipo is the service type used.</summary>
    public class clsFedex
    {
        public string Tipo { get; set; }

        public ProcessShipmentReply CreaGuia(DataRow origen, DataRow destino, DataRow producto, string sale_order_id, string paquete)
        {
            throw new NotImplementedException("Pending: carriers (FedEx)");
        }

        public bool CreaCartaPorte(DataRow origen, DataRow destino, DataRow producto, string sale_order_id, string paquete, string tracking_number)
        {
            throw new NotImplementedException("Pending: carriers (FedEx)");
        }
    }
}
