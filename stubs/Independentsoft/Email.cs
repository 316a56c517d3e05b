// Stand-in for Independentsoft.Email.Mime (commercial, not available here): a MIME (.eml) message,
// read with the MsgReader package's MIME reader.
using System.Collections.Generic;
using System.IO;
using System.Linq;

namespace Independentsoft.Email.Mime
{
    public class Message
    {
        public string Subject { get; }
        public string Body { get; }
        public string BodyHtmlText { get; }
        public string SenderName { get; }
        public string SenderEmailAddress { get; }
        public IList<string> Recipients { get; } = new List<string>();
        public IList<string> Attachments { get; } = new List<string>();

        /// <summary>Reads a MIME .eml file.</summary>
        public Message(string path)
        {
            var mime = MsgReader.Mime.Message.Load(new FileInfo(path));
            var h = mime.Headers;
            Subject = h.Subject;
            SenderName = h.From?.DisplayName ?? "";
            SenderEmailAddress = h.From?.Address ?? "";
            foreach (var r in h.To.Concat(h.Cc))
                Recipients.Add(r.Address);
            Body = mime.TextBody?.GetBodyAsText();
            BodyHtmlText = mime.HtmlBody?.GetBodyAsText();
            foreach (var a in mime.Attachments)
                Attachments.Add(a.FileName);
        }
    }
}
