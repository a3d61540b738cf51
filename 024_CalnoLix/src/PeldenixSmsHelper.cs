/*
 * Sends an SmsRequest to a fixed HTTP endpoint and turns the reply into an SmsResult, following
 * the same two-stage flow as the mail helper. SendSms calls CallSmsApi, which posts the request as
 * JSON and returns the raw body. That body is parsed first as BasicResult, then its ObjetoRes
 * string as an SmsResponse.
 */
using System.IO;
using System.Net;
using Newtonsoft.Json;
using CalnoLix.Model;
using CalnoLix.Model.Sms;

namespace CalnoLix
{
    public class PeldenixSmsHelper
    {
        private const string UrlApi = "https://mailapi.mailservice.example/Sms/SendSms";
        
        public static SmsResult SendSms(SmsRequest request)
        {
            var responseString = CallSmsApi(request);
            responseString.ToString();

            var responseBase    = JsonConvert.DeserializeObject<BasicResult>(responseString);
            // The inner record is JSON text nested in the outer reply, which is why there is a
            // second parse. A null ObjetoRes makes DeserializeObject throw ArgumentNullException,
            // and an empty body leaves responseBase null.
            var deserializedData = JsonConvert.DeserializeObject<SmsResponse>(responseBase.ObjetoRes);
            
            var response = new SmsResult
            {
                Estado    = responseBase.Estado,
                Detalle   = responseBase.Detalle,
                ObjetoRes = deserializedData
            };
            return response;
        }

        private static string CallSmsApi(SmsRequest request)
        {
            WebRequest req = WebRequest.Create(UrlApi);
            req.Method       = "POST";
            req.ContentType = "application/json";

            // The whole SmsRequest is serialized, so the body has exactly two fields, To and
            // Content.
            using (var streamWriter = new StreamWriter(req.GetRequestStream()))
            {
                string json = JsonConvert.SerializeObject(request);

                streamWriter.Write(json);
                streamWriter.Flush();
                streamWriter.Close();
            }

            // GetResponse throws WebException when the server answers with a non-success status,
            // so only successful replies are read and returned.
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
