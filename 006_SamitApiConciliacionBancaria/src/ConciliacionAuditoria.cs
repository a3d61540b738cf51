/*
 * Records who changed a reconciliation, from which terminal and session, and when. The kind of
 * change is kept as a text code, and TipoAuditar turns it into a readable label.
 */
using System;

namespace PeldenixApiConciliacionBancaria
{
    public class ConciliacionAuditoria
    {
        private string _UsuarioCambio;
        private string _TerminalCambio;
        private string _SesionCambio;
        private DateTime _FechaCambio;
        private string _TipoAuditoria;


        public string UsuarioCambio { get => _UsuarioCambio; set => _UsuarioCambio = value; }
        public string TerminalCambio { get => _TerminalCambio; set => _TerminalCambio = value; }
        public string SesionCambio { get => _SesionCambio; set => _SesionCambio = value; }
        public DateTime FechaCambio { get => _FechaCambio; set => _FechaCambio = value; }

        /// <summary>
        /// Held as text, so TipoAuditar matches it exactly: " 1" with a space is not "1".
        /// </summary>
        public string TipoAuditoria { get => _TipoAuditoria; set => _TipoAuditoria = value; }

        /// <summary>
        /// Code "1" gives the creation label and "2" the modification label. Any other value, null
        /// included, falls to "Otros Cambios"; for example "3" gives "Otros Cambios".
        /// </summary>
        public string TipoAuditar
        {
            get
            {
                string tipo;
                switch (TipoAuditoria)
                {
                    case "1":
                        tipo = "Creación de la Conciliación";
                        break;

                    case "2":
                        tipo = "Modificación de la Conciliación";
                        break;

                    default:
                        tipo = "Otros Cambios";
                        break;


                }
                return tipo;
            }
        }
    }
}
