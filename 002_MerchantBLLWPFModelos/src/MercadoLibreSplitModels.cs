/*
 * Builds the body of a shipment-split request: a list of shipments, each with a reason, a
 * description and the ids of the orders it groups. The names carry no attributes, so serializers
 * use them as written.
 */
using System.Collections.Generic;

namespace MerchantBLLWPF.Modelos
{
    public class OrderSplitMercadoLibre
    {
        public string id { get; set; }
    }

    public class ShipmentSPlitMercadoLibre
    {
        public string reason { get; set; }
        public string description { get; set; }
        public List<OrderSplitMercadoLibre> orders { get; set; }
    }

    public class clsEnvioSplitMercadoLibre
    {
        public List<ShipmentSPlitMercadoLibre> shipments { get; set; }
    }

}
