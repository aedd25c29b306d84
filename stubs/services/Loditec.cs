// Stand-in for Loditec's EBOX warehouse API (which can't be had here), under /loditec/. It holds the account of
// data/loditec.json (its API key) and keeps the orders it is sent:
//   POST /loditec/api/SolicitudPedido   an order to ship (NumeroOrden, Guia, EtiquetaZpl, PedidoDetalle lines):
//                                       CodigoMensaje 100 when taken, another code with the reason when refused
// A request without the account's APIKEY header gets 401.
using System.Linq;
using Newtonsoft.Json.Linq;

namespace ElreVanServices
{
    public static class Loditec
    {
        private static readonly JObject Cuenta = Store.Load("loditec");

        private static Answer Respuesta(int status, int codigo, string mensaje) =>
            new Answer(status, new JObject(new JProperty("CodigoMensaje", codigo), new JProperty("Mensaje", new JArray(mensaje))).ToString());

        public static void Register()
        {
            Program.Services["/loditec/"] = (request, body) =>
            {
                if (request.Headers["APIKEY"] != (string)Cuenta["apikey"])
                    return Respuesta(401, 401, "APIKEY invalida");
                if (request.HttpMethod != "POST" || !request.Url.AbsolutePath.EndsWith("/api/SolicitudPedido"))
                    return Respuesta(404, 404, "Recurso no encontrado");
                JObject pedido;
                try { pedido = JObject.Parse(body); }
                catch (Newtonsoft.Json.JsonException) { return Respuesta(400, 400, "JSON invalido"); }
                var numero = (string)pedido["NumeroOrden"] ?? "";
                var pedidos = (JObject)Cuenta["pedidos"];
                var detalle = pedido["PedidoDetalle"] as JArray;
                if (numero.Length == 0 || pedidos[numero] != null)
                    return Respuesta(200, 101, "Pedido " + numero + " ya ingresado");
                if (string.IsNullOrEmpty((string)pedido["Guia"]) || string.IsNullOrEmpty((string)pedido["EtiquetaZpl"]))
                    return Respuesta(200, 102, "Pedido " + numero + " sin guia o etiqueta");
                if (detalle == null || detalle.Count == 0 || detalle.Any(d => string.IsNullOrEmpty((string)d["CodigoProducto"]) || (long)d["Cantidad"] <= 0))
                    return Respuesta(200, 103, "Pedido " + numero + " sin detalle valido");
                pedidos[numero] = pedido;
                return Respuesta(200, 100, "Pedido " + numero + " ingresado");
            };
        }
    }
}
