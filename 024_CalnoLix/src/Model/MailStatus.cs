/*
 * One status entry: a code, when it was recorded, and details.
 */
using System;

namespace CalnoLix.Model
{
    public class MailStatus
    {
        public string   StatusCode { get; set; }
        public DateTime Date       { get; set; }
        public string   Details    { get; set; }
    }
}
