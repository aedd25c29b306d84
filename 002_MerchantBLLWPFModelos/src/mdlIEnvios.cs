using System;
using Newtonsoft.Json;
using RestSharp;

namespace MerchantBLLWPF.Modelos
{
    /// <summary>iEnvios carrier calls: label creation and tracking status.</summary>
    public class mdlIEnvios
    {
        public clsRespuestaIEnvios CreaGuia(clsEnviaIEnvios envio)
        {
            throw new NotImplementedException("Pending: carriers (iEnvios)");
        }

        /// <summary>
        /// Status of an order (its folio) at iEnvios: GET ordenes/{folio}/estatus under m_configuration ENDPOINT_IENVIOS,
        /// with the bearer key ENDPOINT_IENVIOS_TOKEN. A reply that can't be read is an error.
        /// </summary>
        public clsRespuestaEstatusIEnvios Estatus(string tracking_number)
        {
            var db = new clsConexion();
            string url = db.TraeDataTable("SELECT value FROM m_configuration WHERE name = 'ENDPOINT_IENVIOS'").Rows[0][0].ToString();
            string token = db.TraeDataTable("SELECT value FROM m_configuration WHERE name = 'ENDPOINT_IENVIOS_TOKEN'").Rows[0][0].ToString();
            var request = new RestRequest("ordenes/" + Uri.EscapeDataString(tracking_number) + "/estatus", Method.GET);
            request.AddHeader("Authorization", "Bearer " + token);
            IRestResponse response = new RestClient(url).Execute(request);
            try
            {
                return JsonConvert.DeserializeObject<clsRespuestaEstatusIEnvios>(response.Content) ?? new clsRespuestaEstatusIEnvios { error = true };
            }
            catch (JsonException)
            {
                return new clsRespuestaEstatusIEnvios { error = true };
            }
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
