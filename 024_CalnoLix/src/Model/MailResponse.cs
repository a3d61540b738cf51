/*
 * Holds the message record that the mail service returns inside its JSON reply, filled by
 * deserializing. Both dates are nullable, so either may be absent.
 */
using System;
using System.Collections.Generic;

namespace CalnoLix.Model
{
    public class MailResponse
    {
        public string               Id           { get; set; }
        public DateTime?            RequestDate  { get; set; }
        public DateTime?            SentDate     { get; set; }
        public MailRequest          EmailData    { get; set; }
        public MailStatus           Status       { get; set; }

        public List<MailStatus> StatusHistory { get; set; }
        
        public bool EmailWasSent { get; set; }
    }
}
