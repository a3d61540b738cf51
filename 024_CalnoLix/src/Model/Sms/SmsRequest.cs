/*
 * The SMS payload serialized as the POST body: recipient and text.
 */
namespace CalnoLix.Model.Sms
{
    public class SmsRequest
    {
        public string To      { get; set; }
        public string Content { get; set; }
    }
}
