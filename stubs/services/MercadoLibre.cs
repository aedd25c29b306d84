// Stand-in for Mercado Libre's API (which can't be had here), under /mercadolibre/. It holds the account of
// data/mercadolibre.json: its seller, orders (order id → status, buyer, pack), shipments (shipment id → its record:
// the order, or a cart's orders, carrier, tracking, status) and listings (item id → stock), keeps what it is sent and
// answers, for the account's token (Bearer header or access_token in the query):
//   GET  /mercadolibre/shipment_labels?shipment_ids=<id>[,<id>…]   the shipments' labels: a PDF, or with
//                                                                 response_type=zpl/zpl2 a zip of their ZPL
//   GET  /mercadolibre/shipments/<id>                              the shipment's record
//   PUT  /mercadolibre/shipments/<id>                              tracking and status of a custom/me1 shipment
//   POST /mercadolibre/shipments/<id>/split                        the orders named leave the cart for a new shipment
//   GET  /mercadolibre/orders/<id>/shipments                       the order: id, status and its shipping's id
//   POST /mercadolibre/orders/<id>/feedback                        the seller's feedback on the order
//   PUT  /mercadolibre/items/<id>                                  the listing's (or its variations') stock
//   POST /mercadolibre/messages/packs/<pack>/sellers/<seller>      a post-sale message from the seller to the buyer
//   POST /mercadolibre/messages/action_guide/packs/<pack>/option   an action-guide message to the pack's buyer
// What it doesn't hold gets Mercado Libre's 404 error; a request it refuses, its 400/403 error.
using System.Collections.Generic;
using System.Linq;
using Newtonsoft.Json.Linq;

namespace ElreVanServices
{
    public static class MercadoLibre
    {
        private static readonly JObject Cuenta = Store.Load("mercadolibre");

        private static Answer Error(int status, string error, string message) =>
            new Answer(status, new JObject(new JProperty("message", message), new JProperty("error", error), new JProperty("status", status)).ToString());

        private static JObject Shipments => (JObject)Cuenta["shipments"];
        private static JObject Orders => (JObject)Cuenta["orders"];

        /// <summary>The orders a shipment carries: a cart's "orders", or its one "order".</summary>
        private static List<string> OrdersOf(JToken envio) =>
            envio["orders"] != null ? envio["orders"].Values<string>().ToList() : new List<string> { (string)envio["order"] };

        /// <summary>The order that a pack id names: the order whose pack_id (or own id) it is.</summary>
        private static JProperty OrderOfPack(string pack) =>
            Orders.Properties().FirstOrDefault(o => o.Name == pack || (string)o.Value["pack_id"] == pack);

        private static Answer Shipment(string id)
        {
            var envio = (JObject)Shipments[id].DeepClone();
            envio["id"] = long.Parse(id);
            return new Answer(200, envio.ToString());
        }

        private static Answer Message(string pack, JObject mensaje)
        {
            var mensajes = (JObject)(Cuenta["messages"] ?? (Cuenta["messages"] = new JObject()));
            var lista = (JArray)(mensajes[pack] ?? (mensajes[pack] = new JArray()));
            mensaje["id"] = pack + "-" + (lista.Count + 1);
            lista.Add(mensaje);
            return new Answer(201, mensaje.ToString());
        }

        public static void Register()
        {
            Program.Services["/mercadolibre/"] = (request, body) =>
            {
                var token = (string)Cuenta["token"];
                // Any request carrying the account's one token passes, in the header or the query,
                // and that token never expires here, while Mercado Libre's access tokens lapse
                // after six hours and must be refreshed.
                if (request.Headers["Authorization"] != "Bearer " + token && request.QueryString["access_token"] != token)
                    return Error(401, "unauthorized", "invalid access token");
                var parts = request.Url.AbsolutePath.Trim('/').Split('/');
                var method = request.HttpMethod;
                JObject sent = null;
                if (method != "GET")
                {
                    try { sent = JObject.Parse(body); }
                    catch (Newtonsoft.Json.JsonException) { return Error(400, "bad_request", "invalid JSON body"); }
                }
                if (parts.Length == 2 && parts[1] == "shipment_labels")
                {
                    var ids = (request.QueryString["shipment_ids"] ?? "").Split(',');
                    var faltante = ids.FirstOrDefault(id => Shipments[id] == null);
                    if (faltante != null)
                        return Error(404, "not_found", "Shipment " + faltante + " not found");
                    var envios = ids.Select(id => (JObject)Shipments[id]).ToList();
                    return (request.QueryString["response_type"] ?? "").StartsWith("zpl")
                        ? new Answer(200, "application/zip", Etiqueta.ZplZip(envios))
                        : new Answer(200, "application/pdf", Etiqueta.Pdf(envios));
                }
                if (parts.Length >= 3 && parts[1] == "shipments")
                {
                    var envio = (JObject)Shipments[parts[2]];
                    if (envio == null)
                        return Error(404, "not_found", "Shipment " + parts[2] + " not found");
                    if (parts.Length == 3 && method == "GET")
                        return Shipment(parts[2]);
                    if (parts.Length == 3 && method == "PUT")
                    {
                        if ((string)envio["mode"] == "me2")
                            return Error(403, "forbidden", "Shipment " + parts[2] + " is handled by Mercado Envios");
                        if (sent["status"] != null && !new[] { "shipped", "delivered", "not_delivered" }.Contains((string)sent["status"]))
                            return Error(400, "bad_request", "invalid status " + sent["status"]);
                        if (sent["status"] != null)
                            envio["substatus"] = null;
                        foreach (var campo in sent.Properties().Where(p => p.Name != "receiver_id"))
                            envio[campo.Name] = campo.Value;
                        return Shipment(parts[2]);
                    }
                    if (parts.Length == 4 && parts[3] == "split" && method == "POST")
                    {
                        var carrito = OrdersOf(envio);
                        var salen = (sent["shipments"] ?? new JArray()).SelectMany(s => s["orders"] ?? new JArray()).Select(o => (string)o["id"]).ToList();
                        if (salen.Count == 0 || salen.Any(o => !carrito.Contains(o)) || salen.Count >= carrito.Count)
                            return Error(400, "bad_request", "orders " + string.Join(",", salen) + " can't be split from shipment " + parts[2]);
                        var id = (Shipments.Properties().Max(p => long.Parse(p.Name)) + 1).ToString();
                        var nuevo = (JObject)envio.DeepClone();
                        nuevo.Remove("orders");
                        nuevo["order"] = salen[0];
                        if (salen.Count > 1)
                            nuevo["orders"] = new JArray(salen);
                        nuevo["tracking_number"] = "ML" + id;
                        nuevo["status"] = "ready_to_ship";
                        nuevo["substatus"] = "ready_to_print";
                        Shipments[id] = nuevo;
                        envio["orders"] = new JArray(carrito.Except(salen));
                        var separado = new JObject(new JProperty("id", long.Parse(id)), new JProperty("orders", new JArray(salen)), new JProperty("reason", sent["shipments"][0]["reason"]));
                        return new Answer(200, new JObject(new JProperty("shipments", new JArray(separado))).ToString());
                    }
                }
                if (parts.Length == 4 && parts[1] == "orders")
                {
                    var pedido = (JObject)Orders[parts[2]];
                    var envio = Shipments.Properties().FirstOrDefault(p => OrdersOf(p.Value).Contains(parts[2]));
                    if (pedido == null && envio == null)
                        return Error(404, "not_found", "Order " + parts[2] + " not found");
                    if (parts[3] == "shipments" && method == "GET")
                    {
                        if (envio == null)
                            return Error(404, "not_found", "Order " + parts[2] + " has no shipment");
                        // An order known only through a shipment gets a fixed "paid" status here,
                        // where Mercado Libre reports the order's actual status.
                        return new Answer(200, new JObject(new JProperty("id", long.Parse(parts[2])), new JProperty("status", (string)pedido?["status"] ?? "paid"),
                            new JProperty("shipping", new JObject(new JProperty("id", long.Parse(envio.Name))))).ToString());
                    }
                    if (parts[3] == "feedback" && method == "POST")
                    {
                        if (pedido == null)
                            return Error(404, "not_found", "Order " + parts[2] + " not found");
                        var mensaje = (string)sent["message"] ?? "";
                        if (sent["fulfilled"] == null || mensaje.Length == 0 || mensaje.Length > 160 ||
                            !new[] { "positive", "neutral", "negative" }.Contains((string)sent["rating"]) ||
                            (!(bool)sent["fulfilled"] && string.IsNullOrEmpty((string)sent["reason"])))
                            return Error(400, "validation_error", "fulfilled, rating, message (up to 160 characters) and, when not fulfilled, reason are required");
                        if (pedido["feedback"] != null)
                            return Error(400, "bad_request", "Feedback already given for order " + parts[2]);
                        pedido["feedback"] = sent;
                        if (!(bool)sent["fulfilled"])
                            pedido["status"] = "cancelled";
                        return new Answer(201, sent.ToString());
                    }
                }
                if (parts.Length == 3 && parts[1] == "items" && method == "PUT")
                {
                    var item = (JObject)Cuenta["items"][parts[2]];
                    if (item == null)
                        return Error(404, "not_found", "Item with id " + parts[2] + " not found");
                    // Only available_quantity is taken from the body, for the listing or for each
                    // variation, and any other field that Mercado Libre's item update would
                    // change, such as price or title, is ignored here.
                    var cambios = sent["variations"] != null ? sent["variations"].Select(v => (JObject)v).ToList() : new List<JObject> { sent };
                    foreach (var cambio in cambios)
                    {
                        var destino = sent["variations"] != null ? (JObject)item["variations"]?.FirstOrDefault(v => (long)v["id"] == (long)cambio["id"]) : item;
                        if (destino == null)
                            return Error(400, "validation_error", "Variation " + cambio["id"] + " doesn't belong to item " + parts[2]);
                        if (cambio["available_quantity"] == null || (int)cambio["available_quantity"] < 0)
                            return Error(400, "validation_error", "available_quantity must be a number of 0 or more");
                        destino["available_quantity"] = cambio["available_quantity"];
                    }
                    var listado = (JObject)item.DeepClone();
                    listado["id"] = parts[2];
                    return new Answer(200, listado.ToString());
                }
                if (parts.Length >= 5 && parts[1] == "messages" && method == "POST")
                {
                    var pack = parts[2] == "action_guide" ? parts[4] : parts[3];
                    var pedido = OrderOfPack(pack);
                    if (pedido == null)
                        return Error(404, "not_found", "Pack " + pack + " not found");
                    if (parts[2] == "action_guide")
                    {
                        if (string.IsNullOrEmpty((string)sent["option_id"]) || string.IsNullOrEmpty((string)sent["text"]))
                            return Error(400, "bad_request", "option_id and text are required");
                        return Message(pack, new JObject(new JProperty("option_id", sent["option_id"]), new JProperty("text", sent["text"]),
                            new JProperty("to", pedido.Value["buyer_id"])));
                    }
                    if (parts.Length == 6 && parts[2] == "packs" && parts[4] == "sellers")
                    {
                        if (parts[5] != (string)Cuenta["seller_id"] || (string)sent["from"]?["user_id"] != parts[5])
                            return Error(403, "forbidden", "The token's seller can't send as " + parts[5]);
                        if ((string)sent["to"]?["user_id"] != (string)pedido.Value["buyer_id"] || string.IsNullOrEmpty((string)sent["text"]))
                            return Error(400, "bad_request", "the message goes to the pack's buyer, with a text");
                        return Message(pack, sent);
                    }
                }
                return Error(404, "not_found", "resource not found");
            };
        }
    }
}
