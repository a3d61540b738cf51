/*
 * Same shape as MailResult, but it carries the parsed SmsResponse as ObjetoRes.
 */
using System.Collections.Generic;

namespace CalnoLix.Model.Sms
{
    public class SmsResult
    {
        public string          Estado    { get; set; }
        public List<string>    Detalle   { get; set; }
        public SmsResponse ObjetoRes { get; set; }
    }
}
