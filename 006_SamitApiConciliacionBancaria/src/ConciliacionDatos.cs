/*
 * Carries a reconciliation number with two JSON strings, one for the reconciliation and one for
 * its audit trail, and hangs off ConciliacionBancaria.DatosConciliacion.
 */
namespace PeldenixApiConciliacionBancaria
{
    public class ConciliacionDatos
    {

        private int _NumConcilia;
        private string _JsonConcilia;
        private string _JsonAuditoria;

        public ConciliacionDatos()
        {

        }

        public int NumConcilia { get => _NumConcilia; set => _NumConcilia = value; }
        public string JsonConcilia { get => _JsonConcilia; set => _JsonConcilia = value; }
        public string JsonAuditoria { get => _JsonAuditoria; set => _JsonAuditoria = value; }
    }

}
