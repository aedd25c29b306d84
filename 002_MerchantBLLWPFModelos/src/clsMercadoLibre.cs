/*
 * Plain deserialization targets for marketplace order and shipment replies, with no logic of their
 * own. An order's shipping.id is the shipment id, separate from the order's own id, and
 * clsShipmentMercadoLibre carries that shipment's mode, status, substatus and tracking number.
 */
namespace MerchantBLLWPF.Modelos
{
    /// <summary>The parts of a marketplace order reply that mdlMercadoLibre and its callers read.</summary>
    public class clsPedidoMercadoLibre
    {
        public long id { get; set; }
        public string status { get; set; }
        public clsEnvioPedidoMercadoLibre shipping { get; set; }
    }

    /// <summary>
    /// Adds no members, so it deserializes exactly the fields of its base.
    /// </summary>
    public class clsPedidoMercadoLibre2 : clsPedidoMercadoLibre { }

    public class clsEnvioPedidoMercadoLibre
    {
        public long id { get; set; }
    }

    public class clsShipmentMercadoLibre
    {
        public string mode { get; set; }
        public string tracking_method { get; set; }
        public string status { get; set; }
        public string substatus { get; set; }
        public string logistic_type { get; set; }
        public string tracking_number { get; set; }
    }

    public class clsRespuestaMensajeMercadoLibre { }
}
