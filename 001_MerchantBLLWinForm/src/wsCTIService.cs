/*
 * Plain property bags with no logic: OrderRequest and ReceiptRequest both carry ItemsRequest
 * lines, and ReceiptRequest also lists its containers as ContainersReceiptRequest entries.
 */
using System;

namespace MerchantBLLWinForm.wsCTIService
{
    // CTI service data contracts: the order and receipt requests the callers serialize to JSON.
    public class ItemsRequest
    {
        public string SKU { get; set; }
        /// <summary>
        /// Cantidad is an int, so an item built without setting it carries 0 rather than an absent
        /// value.
        /// </summary>
        public int Cantidad { get; set; }
    }

    public class OrderRequest
    {
        public string sale_order_id { get; set; }
        public string num_guia { get; set; }
        public string cliente_id { get; set; }
        public string carrier { get; set; }
        public ItemsRequest[] items { get; set; }
    }

    public class ContainersReceiptRequest
    {
        public string num_contenedor { get; set; }
        public string num_sello { get; set; }
        public string tipo_contenedor { get; set; }
    }

    public class ReceiptRequest
    {
        public string cliente_id { get; set; }
        public string bl { get; set; }
        public string carrier { get; set; }
        public ContainersReceiptRequest[] contenedores { get; set; }
        /// <summary>
        /// DateTime is not nullable, so a receipt built without setting eta carries
        /// DateTime.MinValue.
        /// </summary>
        public DateTime eta { get; set; }
        public string factura { get; set; }
        public ItemsRequest[] items { get; set; }
        public string master { get; set; }
        public string pedimento { get; set; }
        public string po { get; set; }
        public string purchase_order_id { get; set; }
        public string supplier { get; set; }
        /// <summary>
        /// Like every int here, each total stays 0 when left unset.
        /// </summary>
        public int total_packages { get; set; }
        public int total_pallets { get; set; }
        public int total_units { get; set; }
        public string vehicle_number { get; set; }
    }
}
