/*
 * Describes an order for a Velocity service: the customer, item lines, origin and destination
 * addresses, totals and several ids, plus VelocityOrderResponse for the id in the reply. Every
 * member is opted in with DataMember and has no Name except Id, so with DataContractSerializer or
 * Json.NET the snake_case property names are the keys. Many fields are typed object, so any JSON
 * value or null fits, and the serializer decides the runtime type.
 */
using Newtonsoft.Json;
using System.Collections.Generic;
using System.Runtime.Serialization;

namespace MerchantBLLWPF.Modelos
{
    [DataContract]
    public class AtributosVelocity
    {
        /// <summary>
        /// Value-type fields, such as this flag, the ids and the totals, are always written, and an
        /// absent key reads back as false or 0. As a result, a zero can't be told from a missing
        /// value.
        /// </summary>
        [DataMember]
        public bool approved { get; set; }
        [DataMember]
        public string business_id { get; set; }
        [DataMember]
        public int cod_total { get; set; }
        [DataMember]
        public int country_id { get; set; }
        [DataMember]
        public CustomerVelocity customer { get; set; }
        [DataMember]
        public string delivery_date { get; set; }
        [DataMember]
        public int delivery_provider_id { get; set; }
        /// <summary>
        /// Typed object, like guide_id, invoiceable and subtotal. When Json.NET reads into object,
        /// a number arrives as a boxed long or double and a JSON object as a JObject.
        /// </summary>
        [DataMember]
        public object discount { get; set; }
        [DataMember]
        public string order_number { get; set; }
        [DataMember]
        public string external_order_id { get; set; }
        [DataMember]
        public object guide_id { get; set; }
        [DataMember]
        public object guide_link { get; set; }
        [DataMember]
        public int integration_type_id { get; set; }
        [DataMember]
        public object invoiceable { get; set; }
        [DataMember]
        public object is_last_mile { get; set; }
        [DataMember]
        public List<ItemVelocity> items { get; set; }
        [DataMember]
        public string notes { get; set; }
        [DataMember]
        public int order_type_id { get; set; }
        /// <summary>
        /// The origin and the destination share ShippingInformationVelocity, so both addresses use
        /// the same keys.
        /// </summary>
        [DataMember]
        public ShippingInformationVelocity origin_shipping_information { get; set; }
        [DataMember]
        public int payment_method_id { get; set; }
        [DataMember]
        public object payment_type_id { get; set; }
        [DataMember]
        public ShippingInformationVelocity shipping_information { get; set; }
        [DataMember]
        public object subtotal { get; set; }
        /// <summary>
        /// Decimal keeps money exact, so an amount such as 19990.90 is not subject to binary
        /// rounding as a double would be.
        /// </summary>
        [DataMember]
        public decimal total { get; set; }
        [DataMember]
        public decimal total_shipment { get; set; }
        [DataMember]
        public object tracking_link { get; set; }
        [DataMember]
        public int warehouse_id { get; set; }
    }
    [DataContract]
    public class CustomerVelocity
    {
        [DataMember]
        public string dni { get; set; }
        [DataMember]
        public int document_type_id { get; set; }
        [DataMember]
        public string email { get; set; }
        [DataMember]
        public string full_name { get; set; }
        [DataMember]
        public string phone_number { get; set; }
    }
    [DataContract]
    public class ItemVelocity
    {
        [DataMember]
        public string external_id { get; set; }
        [DataMember]
        public object height { get; set; }
        [DataMember]
        public object large { get; set; }
        /// <summary>
        /// Like the order totals, prices are decimals. Because value types are always written, a
        /// promo_price of 0 is still sent.
        /// </summary>
        [DataMember]
        public decimal price { get; set; }
        [DataMember]
        public string product_id { get; set; }
        [DataMember]
        public decimal promo_price { get; set; }
        [DataMember]
        public int quantity { get; set; }
        [DataMember]
        public string sku { get; set; }
        [DataMember]
        public object tax { get; set; }
        [DataMember]
        public object weight { get; set; }
        [DataMember]
        public object width { get; set; }
    }
    [DataContract]
    public class ShippingInformationVelocity
    {
        [DataMember]
        public string address { get; set; }
        [DataMember]
        public string address_line { get; set; }
        [DataMember]
        public string city { get; set; }
        [DataMember]
        public object city_dane_id { get; set; }
        [DataMember]
        public string country { get; set; }
        /// <summary>
        /// Coordinates are typed object, so they may arrive as numbers or as strings and are kept
        /// in whatever form the serializer gives.
        /// </summary>
        [DataMember]
        public object lat { get; set; }
        [DataMember]
        public object lng { get; set; }
        [DataMember]
        public string state { get; set; }
        [DataMember]
        public object zip { get; set; }
    }
    [DataContract]
    public class VelocityOrderResponse
    {
        /// <summary>
        /// Name maps the reply key "id" onto the Pascal-case Id.
        /// </summary>
        [DataMember(Name = "id")]
        public string Id { get; set; }
    }
}
