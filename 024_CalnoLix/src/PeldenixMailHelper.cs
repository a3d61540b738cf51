/*
 * Sends a MailRequest to a fixed HTTP endpoint and turns the reply into a MailResult. SendMail
 * calls CallMailApi, which posts the request as JSON and returns the raw response body. That body
 * is then parsed twice: first as BasicResult, then its ObjetoRes string as a MailResponse. Estado
 * and Detalle are copied across unchanged.
 */
using System.IO;
using System.Net;
using Newtonsoft.Json;
using CalnoLix.Model;

namespace CalnoLix
{
    public class PeldenixMailHelper
    {
        private const string UrlApi = "https://mailapi.mailservice.example/Email/SendEmail";
        
        public static MailResult SendMail(MailRequest request)
        {
            var responseString = CallMailApi(request);
            responseString.ToString();

            var responseBase    = JsonConvert.DeserializeObject<BasicResult>(responseString);
            // ObjetoRes arrives as JSON text inside the JSON, which is why a second parse is
            // needed. A null ObjetoRes makes DeserializeObject throw ArgumentNullException, and an
            // empty body leaves responseBase null.
            var deserializedData = JsonConvert.DeserializeObject<MailResponse>(responseBase.ObjetoRes);
            
            var response = new MailResult
            {
                Estado    = responseBase.Estado,
                Detalle   = responseBase.Detalle,
                ObjetoRes = deserializedData
            };
            return response;
        }

        private static string CallMailApi(MailRequest request)
        {
            WebRequest req = WebRequest.Create(UrlApi);
            req.Method       = "POST";
            req.ContentType = "application/json";

            using (var streamWriter = new StreamWriter(req.GetRequestStream()))
            {
                string json = JsonConvert.SerializeObject(request);

                streamWriter.Write(json);
                streamWriter.Flush();
                streamWriter.Close();
            }

            // GetResponse throws WebException for non-success HTTP status codes, so error replies
            // never reach the parsing in SendMail.
            using (var httpResponse = (HttpWebResponse) req.GetResponse())
            using (var responseStream = httpResponse.GetResponseStream())
            using (var streamReader = new StreamReader(responseStream))
            {
                var result = streamReader.ReadToEnd();
                return result;
            }
        }
    }
}
