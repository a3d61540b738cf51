/*
 * Describes one entry offered for reconciliation: its date, detail, reference, voucher, amounts in
 * and out, and the reconciliation number it belongs to, if any. ConciliacionBancaria holds four
 * lists of these. Seleccionado and ErrorValidacion keep per-row state alongside the data.
 */
using System;

namespace PeldenixApiConciliacionBancaria
{
    public class ListaConciliacionBancaria
    {

        private int _SecuencialIngreso;
        /// <summary>
        /// Null when the entry has no reconciliation number; int? keeps that apart from a number of
        /// 0.
        /// </summary>
        private int? _NumeroConciliacion;
        private DateTime _Fecha;
        private string _Detalle;
        /// <summary>
        /// Each entry has separate incoming and outgoing amounts, and nothing here stops both from
        /// being non-zero.
        /// </summary>
        private decimal _ValorEntra;
        private decimal _ValorSale;
        private string _Referencia;
        private bool _Seleccionado;

        /// <summary>
        /// A byte, so it holds 0 to 255. The constructor sets it to 0, which is also the field
        /// default.
        /// </summary>
        private byte _MesAnterior;

        private string _ErrorValidacion;

        private string _Comprobante;
        private int _CodigoMes;
        private int _OrdenGrupo;
        /// <summary>
        /// Two separate internal codes, one for the ledger side and one for the bank side; both
        /// start at 0.
        /// </summary>
        private int _CodigoInternoAuxiliar;
        private int _CodigoInternobanco;


        public ListaConciliacionBancaria()
        {
            MesAnterior = 0;
        }


        public int SecuencialIngreso { get => _SecuencialIngreso; set => _SecuencialIngreso = value; }
        public int? NumeroConciliacion { get => _NumeroConciliacion; set => _NumeroConciliacion = value; }
        public DateTime Fecha { get => _Fecha; set => _Fecha = value; }
        public string Detalle { get => _Detalle; set => _Detalle = value; }
        public decimal ValorEntra { get => _ValorEntra; set => _ValorEntra = value; }
        public decimal ValorSale { get => _ValorSale; set => _ValorSale = value; }
        public string Referencia { get => _Referencia; set => _Referencia = value; }
        public bool Seleccionado { get => _Seleccionado; set => _Seleccionado = value; }
        public byte MesAnterior { get => _MesAnterior; set => _MesAnterior = value; }

        public string ErrorValidacion { get => _ErrorValidacion; set => _ErrorValidacion = value; }

        public string Comprobante { get => _Comprobante; set => _Comprobante = value; }
        public int CodigoMes { get => _CodigoMes; set => _CodigoMes = value; }
        public int OrdenGrupo { get => _OrdenGrupo; set => _OrdenGrupo = value; }
        public int CodigoInternoAuxiliar { get => _CodigoInternoAuxiliar; set => _CodigoInternoAuxiliar = value; }
        public int CodigoInternobanco { get => _CodigoInternobanco; set => _CodigoInternobanco = value; }
    }

}
