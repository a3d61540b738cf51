/*
 * Sends a bank reconciliation to the remote service and reads saved ones back, both through
 * VelraRo.Api.ApiPOST against fixed .asmx paths. GetConciliados packs its filters into one
 * anonymous object. It turns the response body into ConciliacionBancaria objects only when the
 * result is OK.
 */
using Newtonsoft.Json;
using VelraRo;
using System.Collections.Generic;

namespace PeldenixApiConciliacionBancaria
{
    public class ApiConciliacion
    {

        public ApiConciliacion()
        {

        }

        public static ApiResponse GuardarConciliacion(ConciliacionBancaria ConciliacionFinal)
        {
            return VelraRo.Api.ApiPOST("/Conciliacion/SetConciliacion.asmx/SetConciliacionBancaria", ConciliacionFinal);
        }

        /// <summary>
        /// Every filter is posted, even when left at its default of 0, empty text or null.
        /// </summary>
        public static (ApiResponse Respuesta, List<ConciliacionBancaria> ConciliacionBancos) GetConciliados(int numConciliados = 0, string Cuenta = "", int Mes = 0, bool? traerDatosConciliados = null)
        {
            var obj = new
            {
                numConciliados,
                traerDatosConciliados,
                Cuenta,
                Mes
            };

            var apiResponse = VelraRo.Api.ApiPOST("/Conciliacion/GetConciliacion.asmx/GetListaConciliados", obj);
            List<ConciliacionBancaria> listaConciliacionBancos = new List<ConciliacionBancaria>();
            // On any result other than OK the list stays empty and not null, so callers must
            // check Respuesta before treating an empty list as no data.
            if (apiResponse.Resultado == ApiEstado.OK)
            {
                // ObjetoRes is turned to text and parsed as a JSON array, so it must render as
                // JSON for this to succeed.
                listaConciliacionBancos = JsonConvert.DeserializeObject<List<ConciliacionBancaria>>(apiResponse.ObjetoRes.ToString());
            }

            return (apiResponse, listaConciliacionBancos);
        }

    }

}
