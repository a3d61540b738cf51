namespace PeldenixApiConciliacionBancaria
{
    /// <summary>
    /// The year, month and account that identify the saved reconciliation to look for.
    /// </summary>
    public class ConfigConcilia
    {
        public int Anio { get; set; }
        public int? Mes { get; set; }
        public string CodCuenta { get; set; }
    }

}
