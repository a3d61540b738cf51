/*
 * MailResult is what SendMail returns. BasicResult is the raw outer reply, whose ObjetoRes is
 * still a JSON string waiting for a second parse.
 */
using System.Collections.Generic;

namespace CalnoLix.Model
{
    public class MailResult
    {
        public string          Estado    { get; set; }
        public List<string>    Detalle   { get; set; }
        public MailResponse    ObjetoRes { get; set; }
    }

    internal class BasicResult
    {
        public string       Estado    { get; set; }
        public List<string> Detalle   { get; set; }
        public string       ObjetoRes { get; set; }
    }
}
