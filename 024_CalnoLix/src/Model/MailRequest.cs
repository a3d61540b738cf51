/*
 * Describes one outgoing message as plain settable data: sender, three recipient lists, subject,
 * body and base64 attachments, plus the delivery settings held in MailSenderData. The helper
 * serializes the whole object to JSON, so every public property, including the SMTP username and
 * password inside SenderData, is carried in the request body. SetSmtpSender fills From and
 * SenderData together in one call.
 */
using System;
using System.Collections.Generic;
using System.IO;

namespace CalnoLix.Model
{
    public class MailRequest
    {
        public MailContact        From           { get; set; }
        /// <summary>
        /// The recipient lists start empty rather than null, so callers can Add to them directly.
        /// </summary>
        public List<MailContact>  To             { get; set; } = new List<MailContact>();
        public List<MailContact>  Cc             { get; set; } = new List<MailContact>();
        public List<MailContact>  Bcc            { get; set; } = new List<MailContact>();
        public string             Subject        { get; set; }
        public bool               ContentIsHtml  { get; set; }
        public string             Content        { get; set; }
        public List<MailAttachment> Attachments  { get; set; } = new List<MailAttachment>();

        public MailSenderData SenderData { get; set; }

        /// <summary>
        /// Both assignments replace whatever From and SenderData already held; the defaults give
        /// port 587 with SSL on.
        /// </summary>
        public void SetSmtpSender (string fromEmail, string fromName,
                                   string username, string password, string serverUrl, int serverPort = 587, bool serverUseSsl = true)
        {
            From       = new MailContact {Email = fromEmail, Name = fromName};
            SenderData = MailSenderData.ForSmtp(username, password, serverUrl, serverPort, serverUseSsl);
        }
    }

    public class MailContact
    {
        public string Email { get; set; }
        public string Name  { get; set; }
    }

    public class MailAttachment
    {
        public string ReferenceId { get; }
        public string Content     { get; set; }
        public string FileName    { get; set; }

        public MailAttachment()
        {
        }

        /// <summary>
        /// Content keeps the caller's string as is, with no check that it is valid base64.
        /// ReferenceId has no setter, so it gets a fresh GUID only here and through the chained
        /// constructors; the empty constructor leaves it null.
        /// </summary>
        public MailAttachment(string base64, string fileName = null)
        {
            ReferenceId = Guid.NewGuid().ToString();
            Content     = base64;
            FileName    = fileName;
        }

        public MailAttachment(byte[] byteArray, string fileName = null) : this(Convert.ToBase64String(byteArray),
                                                                               fileName)
        {
        }

        /// <summary>
        /// Reads the whole file into memory, and any read failure surfaces as the exception from
        /// File.ReadAllBytes. FileName keeps only the last path segment, so C:\docs\a.pdf gives
        /// a.pdf.
        /// </summary>
        public MailAttachment(string filePath) : this(File.ReadAllBytes(filePath), Path.GetFileName(filePath))
        {
        }
    }
}
