/*
 * The SMS record parsed from the reply's inner JSON, reusing MailStatus for its status entries.
 * Unlike MailResponse, its dates are non-nullable and stay DateTime.MinValue when the JSON omits
 * them.
 */
using System;
using System.Collections.Generic;

namespace CalnoLix.Model.Sms
{
    public class SmsResponse
    {
        public string               Id           { get; set; }
        public DateTime             RequestDate  { get; set; }
        public DateTime             SentDate     { get; set; }
        public SmsRequest           SmsData      { get; set; }
        public MailStatus           Status       { get; set; }

        public List<MailStatus> StatusHistory { get; set; }
        
        public bool SmsWasSent { get; set; }
    }
}
