namespace MerchantBLLWPF.Modelos
{
    /// <summary>Reply of the Enviame shipment creation: data.status.code, tracking, label links.</summary>
    public class clsRespEnviame
    {
        public EnvioEnviame data { get; set; }
    }

    public class EnvioEnviame
    {
        public string identifier { get; set; }
        public string tracking_number { get; set; }
        public EstatusEnviame status { get; set; }
        public EtiquetaEnviame label { get; set; }
    }

    public class EstatusEnviame
    {
        public string code { get; set; }
    }

    public class EtiquetaEnviame
    {
        public string PDF { get; set; }
        public string ZPL { get; set; }
    }

    /// <summary>Reply of the Enviame labels request; the caller reads none of its members.</summary>
    public class clsResponseEnviameEtiquetas { }
}
