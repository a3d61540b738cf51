namespace CalnoLix
{
    /// <summary>
    /// The SMTP sender that the main API uses for server-side mail: the visible sender and the
    /// server login in one flat object, sent inside EmailCorreo, so these names are the wire names.
    /// </summary>
    public class EmailSmtpSender
    {
        public string FromEmail  { get; set; }
        public string FromName   { get; set; }
        public string Username   { get; set; }
        public string Password   { get; set; }
        public string ServerUrl  { get; set; }
        public int    ServerPort { get; set; }
        public bool   UseSsl     { get; set; }
    }
}
