using System;
using System.IO;
using System.Net;
using System.Text;
using Newtonsoft.Json;

namespace MerchantBLLWPF.Modelos
{
    /// <summary>
    /// iEnvios carrier calls: label creation and tracking status. Its address and token are the carrier's
    /// credentials (SP_Carriers_GetCredentials 'IENVIOS': Url, Token).
    /// </summary>
    public class mdlIEnvios
    {
        /// <summary>Orders the guide of envio; a refusal comes back with error = true and its mensaje.</summary>
        public clsRespuestaIEnvios CreaGuia(clsEnviaIEnvios envio)
        {
            return JsonConvert.DeserializeObject<clsRespuestaIEnvios>(Pide("POST", "guias", JsonConvert.SerializeObject(envio)));
        }

        /// <summary>
        /// Status of an order (its folio) at iEnvios: GET ordenes/{folio}/estatus. A reply that can't be read is an error.
        /// </summary>
        public clsRespuestaEstatusIEnvios Estatus(string tracking_number)
        {
            try
            {
                return JsonConvert.DeserializeObject<clsRespuestaEstatusIEnvios>(Pide("GET", "ordenes/" + Uri.EscapeDataString(tracking_number) + "/estatus", null))
                    ?? new clsRespuestaEstatusIEnvios { error = true };
            }
            catch (JsonException)
            {
                return new clsRespuestaEstatusIEnvios { error = true };
            }
        }

        /// <summary>The reply's text to a request under the carrier's address, with its token; a refusal's text too.</summary>
        private static string Pide(string metodo, string ruta, string json)
        {
            var c = Credenciales.De("IENVIOS");
            var req = (HttpWebRequest)WebRequest.Create(c["Url"] + ruta);
            req.Method = metodo;
            req.Headers["Authorization"] = "Bearer " + c["Token"];
            if (json != null)
            {
                req.ContentType = "application/json";
                var cuerpo = Encoding.UTF8.GetBytes(json);
                using (var s = req.GetRequestStream()) s.Write(cuerpo, 0, cuerpo.Length);
            }
            WebResponse resp;
            try
            {
                resp = req.GetResponse();
            }
            catch (WebException ex) when (ex.Response != null)
            {
                resp = ex.Response;
            }
            using (resp)
            using (var r = new StreamReader(resp.GetResponseStream()))
                return r.ReadToEnd();
        }
    }

    public class clsEnviaIEnvios
    {
        public int folio { get; set; }
        public Destinatario destinatario { get; set; }
    }

    public class Destinatario
    {
        public string celular { get; set; }
        public string correo { get; set; }
        public string nombre_completo { get; set; }
        public Direccion direccion { get; set; }
    }

    public class Direccion
    {
        public string calle { get; set; }
        public string colonia { get; set; }
        public string cp { get; set; }
        public string comentarios { get; set; }
        public string num_ext { get; set; }
        public string num_int { get; set; }
    }

    /// <summary>Reply to CreaGuia; error = false is success, mensaje the reason otherwise.</summary>
    public class clsRespuestaIEnvios
    {
        public bool error { get; set; }
        public string mensaje { get; set; }
        public GuiaIEnvios data { get; set; }
    }

    public class GuiaIEnvios
    {
        public string url_pdf { get; set; }
        public OrdenIEnvios orden { get; set; }
    }

    public class OrdenIEnvios
    {
        public string folio_orden { get; set; }
    }

    public class clsRespuestaEstatusIEnvios
    {
        public bool error { get; set; }
        public EstatusIEnvios data { get; set; }
    }

    public class EstatusIEnvios
    {
        public string estatus { get; set; }
    }
}
