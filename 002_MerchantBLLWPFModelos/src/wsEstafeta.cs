namespace MerchantBLLWPF.wsEstafeta
{
    /// <summary>Estafeta label web service; the callers build its request and send their own XML.</summary>
    public class EstafetaLabelService { }

    public class EstafetaLabelRequest
    {
        public string customerNumber { get; set; }
        public string login { get; set; }
        public int paperType { get; set; }
        public string password { get; set; }
        public int quadrant { get; set; }
        public string suscriberId { get; set; }
    }
}
