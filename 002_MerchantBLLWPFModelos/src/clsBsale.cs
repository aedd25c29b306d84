/*
 * Holds customer data for a Bsale document in ClienteBsale, which is nested inside clsBsale, whose
 * constructor does nothing. Code outside refers to the nested class as clsBsale.ClienteBsale.
 */
namespace MerchantBLLWPF.Modelos
{
    public class clsBsale
    {
        public  clsBsale()
        {

        }

        public class ClienteBsale
        {
            public string Rut { get; set; }
            public string RazonSocial { get; set; }
            public string Giro { get; set; }
            public string NombreCliente { get; set; }
            public string ApellidoCliente { get; set; }
            public string AddressCliente { get; set; }
            public string ComunaCliente { get; set; }
            public string CiudadCliente { get; set; }
            /// <summary>
            /// These properties have no attributes, so mixed naming such as mail and f_comentario
            /// appears as written in any serialized output.
            /// </summary>
            public string mail { get; set; }
            public string TelefonoCliente { get; set; }
            public string f_comentario { get; set; }
            public string metodo_pago { get; set; }
        }

    }
}
