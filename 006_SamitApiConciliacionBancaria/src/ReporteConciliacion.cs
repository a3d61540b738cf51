/*
 * Flattens one reconciliation entry into a report row. The row holds the reconciliation number, a
 * Clase that picks the ledger or bank section, the full account code and name, date, detail,
 * reference, amounts and the MesAnterior flag.
 */
using System;

namespace PeldenixApiConciliacionBancaria
{
    public class ReporteConciliacion
    {
        /// <summary>
        /// Values of Clase: the report prints Clase 0 in the ledger subreport and 1 in the bank one.
        /// </summary>
        public enum Conciliado
        {
            EnLibros = 0,
            EnBanco = 1
        }

        private int? _NumConcilia;

        /// <summary>
        /// Kept as a plain int rather than Conciliado, so any integer is accepted. Set
        /// (int)Conciliado.EnBanco to get 1 for the bank section.
        /// </summary>
        private int _Clase;
        private int _SecIngreso;
        private string _CodNombreCompletoCuenta;
        private DateTime _Fecha;
        private string _Detalle;
        private string _Referencia;
        private decimal _ValorEntra;
        private decimal _ValorSale;

        /// <summary>
        /// Same byte type and starting value 0 as ListaConciliacionBancaria.MesAnterior, so the
        /// value copies across without conversion.
        /// </summary>
        private byte _MesAnterior;

        public ReporteConciliacion()
        {
            MesAnterior = 0;
        }

        public int? NumConcilia { get => _NumConcilia; set => _NumConcilia = value; }
        public int Clase { get => _Clase; set => _Clase = value; }
        public int SecIngreso { get => _SecIngreso; set => _SecIngreso = value; }
        public string CodNombreCompletoCuenta { get => _CodNombreCompletoCuenta; set => _CodNombreCompletoCuenta = value; }
        public DateTime Fecha { get => _Fecha; set => _Fecha = value; }
        public string Detalle { get => _Detalle; set => _Detalle = value; }
        public string Referencia { get => _Referencia; set => _Referencia = value; }
        public decimal ValorEntra { get => _ValorEntra; set => _ValorEntra = value; }
        public decimal ValorSale { get => _ValorSale; set => _ValorSale = value; }
        public byte MesAnterior { get => _MesAnterior; set => _MesAnterior = value; }
    }

}
