/*
 * Chooses and configures the delivery service that is sent with each mail request. ServiceType is
 * a string tag, SMTP or SENDGRID. Each factory method sets that tag together with the one matching
 * settings object and leaves the other one null.
 */
namespace CalnoLix.Model
{
    public class MailSenderData
    {
        /// <summary>
        /// An instance built without a factory defaults to SMTP, but its SmtpData stays null until
        /// it is set.
        /// </summary>
        public string         ServiceType    { get; set; } = "SMTP";
        public bool           UseFallBackMail { get; set; }
        public MailSmtpData   SmtpData       { get; set; }
        public MailSendGridData SendGridData   { get; set; }
        
        public static MailSenderData ForSmtp(string username, string password,
                                             string serverUrl, int serverPort = 587,
                                             bool serverUseSsl = true)
        {
            return new MailSenderData
            {
                ServiceType = "SMTP",
                SmtpData    = new MailSmtpData
                {
                    Username      = username,
                    Password      = password,
                    ServerUrl     = serverUrl,
                    ServerPort    = serverPort,
                    ServerUseSsl = serverUseSsl
                }
            };
        }

        public static MailSenderData ForSendGrid(string apiKey)
        {
            return new MailSenderData
            {
                ServiceType = "SENDGRID",
                SendGridData = new MailSendGridData
                {
                    ApiKey = apiKey
                }
            };
        }
    }

    public class MailSmtpData
    {
        public string Username { get; set; }
        public string Password { get; set; }

        public string ServerUrl { get; set; }
        /// <summary>
        /// These defaults apply only when an instance is built without the factory. ForSmtp always
        /// passes its own values, which have the same defaults.
        /// </summary>
        public int    ServerPort { get; set; }   = 587;
        public bool   ServerUseSsl { get; set; } = true;
    }
    
    public class MailSendGridData
    {
       public string ApiKey { get; set; }
    }
}
