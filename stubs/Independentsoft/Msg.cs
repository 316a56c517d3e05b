// Stand-in for Independentsoft.Msg (commercial, not available here): an Outlook .msg message with
// sender, recipients, subject, bodies and attachment names, read with the MsgReader package.
using System.Collections.Generic;
using System.Linq;

namespace Independentsoft.Msg
{
    public class Recipient
    {
        public string EmailAddress { get; set; }
        public string DisplayName { get; set; }
    }

    public class Attachment
    {
        public string DisplayName { get; set; }
        public string FileName { get; set; }
    }

    public class Message
    {
        public string Subject { get; set; }
        public string Body { get; set; }
        public string BodyHtmlText { get; set; }
        public string SenderName { get; set; }
        public string SenderEmailAddress { get; set; }
        public IList<Recipient> Recipients { get; } = new List<Recipient>();
        public IList<Attachment> Attachments { get; } = new List<Attachment>();

        /// <summary>Reads an Outlook .msg file.</summary>
        public Message(string path)
        {
            using (var msg = new MsgReader.Outlook.Storage.Message(path))
            {
                Subject = msg.Subject;
                Body = msg.BodyText;
                BodyHtmlText = msg.BodyHtml;
                SenderName = msg.Sender?.DisplayName ?? "";
                SenderEmailAddress = msg.Sender?.Email ?? "";
                foreach (var r in msg.Recipients)
                    Recipients.Add(new Recipient { EmailAddress = r.Email, DisplayName = r.DisplayName });
                foreach (var a in msg.Attachments.OfType<MsgReader.Outlook.Storage.Attachment>())
                    Attachments.Add(new Attachment { DisplayName = a.FileName, FileName = a.FileName });
            }
        }

        /// <summary>Takes over the fields of a MIME message.</summary>
        public Message(Independentsoft.Email.Mime.Message mime)
        {
            Subject = mime.Subject;
            Body = mime.Body;
            BodyHtmlText = mime.BodyHtmlText;
            SenderName = mime.SenderName;
            SenderEmailAddress = mime.SenderEmailAddress;
            foreach (var r in mime.Recipients)
                Recipients.Add(new Recipient { EmailAddress = r });
            foreach (var a in mime.Attachments)
                Attachments.Add(new Attachment { FileName = a });
        }
    }
}
