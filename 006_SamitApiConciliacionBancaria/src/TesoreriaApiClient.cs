using Newtonsoft.Json;
using VelraRo;
using System.Collections.Generic;

namespace PeldenixApiConciliacionBancaria
{
    public class TesoreriaApiClient
    {

        /// <summary>
        /// Sends the year, month and account of busqueda.ConfigConcilia and returns the saved
        /// reconciliations that match them; the list stays empty unless the result is OK.
        /// </summary>
        public static (ApiResponse Respuesta, List<ConciliacionBancaria> ConciliacionBancos) ApiBuscarConciliacionBancaria(ConciliacionBancaria busqueda)
        {
            var apiResponse = VelraRo.Api.ApiPOST("/Conciliacion/GetConciliacion.asmx/BuscarConciliacionBancaria", busqueda.ConfigConcilia);
            List<ConciliacionBancaria> listaConciliacionBancos = new List<ConciliacionBancaria>();
            if (apiResponse.Resultado == ApiEstado.OK)
            {
                listaConciliacionBancos = JsonConvert.DeserializeObject<List<ConciliacionBancaria>>(apiResponse.ObjetoRes.ToString());
            }

            return (apiResponse, listaConciliacionBancos);
        }

    }

}
