/*
 * Holds one bank reconciliation for a company, year, month and account. It carries the opening
 * statement and ledger balances, a day range, status, creator and terminal, and the saved JSON
 * payloads through ConciliacionDatos. Four lists of ListaConciliacionBancaria entries sit beside
 * these. ApiConciliacion.GuardarConciliacion posts whole instances of this type, and
 * GetConciliados returns them.
 */
using Microsoft.VisualBasic;
using VelraRo;
using System;
using System.Collections.Generic;

namespace PeldenixApiConciliacionBancaria
{
    public class ConciliacionBancaria
    {

        private int _Empresa;
        private int _Año;
        private int _NumConcilia;
        private string _Cuenta;
        private string _NombreCuenta;
        private int _Mes;

        /// <summary>
        /// Starts at zero from the constructor, as does SaldoAntAuxiliar, so an unsaved
        /// reconciliation opens with no carried balances.
        /// </summary>
        private decimal _SaldoAntExtracto;

        private decimal _SaldoAntAuxiliar;

        /// <summary>
        /// No check ties DiaDesde to DiaHasta or to the days of Mes, and both start at 0.
        /// </summary>
        private int _DiaDesde;

        private int _DiaHasta;

        private string _Detalle;

        private string _Comentario;

        private string _Estado;

        private string _UsuarioCrea;

        private string _Terminal;

        private DateTime _FechaCrea;

        private ConciliacionDatos _DatosConciliacion;


        /// <summary>
        /// The four lists are split by name into reconciled and unreconciled entries for the
        /// account and for the banks. Nothing here keeps an entry out of two lists.
        /// </summary>
        private List<ListaConciliacionBancaria> _ListaNoConciliaCuenta;
        private List<ListaConciliacionBancaria> _ListaConciliaCuenta;
        private List<ListaConciliacionBancaria> _ListaNoConciliaBancos;
        private List<ListaConciliacionBancaria> _ListaConciliaBancos;

        /// <summary>
        /// Only the two balances, Detalle and Estado get starting values here, with Estado starting
        /// as "P". DatosConciliacion and the four lists stay null until set, so readers must check
        /// for null. ConfigConcilia alone is created by its initializer.
        /// </summary>
        public ConciliacionBancaria()
        {
            SaldoAntExtracto = Decimal.Zero;
            SaldoAntAuxiliar = Decimal.Zero;
            Detalle = "Ninguno";
            Estado = "P";
        }



        public int Empresa { get => _Empresa; set => _Empresa = value; }
        public int Año { get => _Año; set => _Año = value; }
        public int NumConcilia { get => _NumConcilia; set => _NumConcilia = value; }

        public string Cuenta { get => _Cuenta; set => _Cuenta = value; }
        public string NombreCuenta { get => _NombreCuenta; set => _NombreCuenta = value; }

        public int Mes { get => _Mes; set => _Mes = value; }

        public decimal SaldoAntExtracto { get => _SaldoAntExtracto; set => _SaldoAntExtracto = value; }
        public decimal SaldoAntAuxiliar { get => _SaldoAntAuxiliar; set => _SaldoAntAuxiliar = value; }


        public int DiaDesde { get => _DiaDesde; set => _DiaDesde = value; }
        public int DiaHasta { get => _DiaHasta; set => _DiaHasta = value; }
        public string Detalle { get => _Detalle; set => _Detalle = value; }
        public string Comentario { get => _Comentario; set => _Comentario = value; }
        public string Estado { get => _Estado; set => _Estado = value; }
        public string UsuarioCrea { get => _UsuarioCrea; set => _UsuarioCrea = value; }
        public string Terminal { get => _Terminal; set => _Terminal = value; }
        public DateTime FechaCrea { get => _FechaCrea; set => _FechaCrea = value; }

        /// <summary>
        /// Holds the reconciliation number and its stored JSON text, and is null on a new object.
        /// </summary>
        public ConciliacionDatos DatosConciliacion { get => _DatosConciliacion; set => _DatosConciliacion = value; }
        /// <summary>
        /// The year, month and account a search for a saved reconciliation asks for.
        /// </summary>
        public ConfigConcilia ConfigConcilia { get; set; } = new ConfigConcilia();
        public List<ListaConciliacionBancaria> ListaNoConciliaCuenta { get => _ListaNoConciliaCuenta; set => _ListaNoConciliaCuenta = value; }
        public List<ListaConciliacionBancaria> ListaConciliaCuenta { get => _ListaConciliaCuenta; set => _ListaConciliaCuenta = value; }

        public List<ListaConciliacionBancaria> ListaNoConciliaBancos { get => _ListaNoConciliaBancos; set => _ListaNoConciliaBancos = value; }
        public List<ListaConciliacionBancaria> ListaConciliaBancos { get => _ListaConciliaBancos; set => _ListaConciliaBancos = value; }



        /// <summary>
        /// Uses the Visual Basic MonthName under the current culture and upper-cases it, so Mes 3
        /// gives MARCH under English. A Mes of 0 or below gives "Indefinido", while values above 12
        /// reach MonthName unchecked.
        /// </summary>
        public string NombreMes
        {
            get
            {
                string nombreMes;
                if (Mes > 0)
                    nombreMes = DateAndTime.MonthName(Mes).ToUpper();
                else
                    nombreMes = "Indefinido";

                return nombreMes;
            }

        }

    }

}
