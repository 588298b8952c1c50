// Stand-in for Chilkat's .NET library (Chilkat.Email, Chilkat.EmailBundle): an e-mail held as a
// MimeKit message, with the header, address and attachment members that the code uses.
using System;
using System.Collections.Generic;
using System.IO;
using System.Linq;
using MimeKit;

namespace Chilkat
{
    public class Email : IDisposable
    {
        internal MimeMessage Message;
        internal uint Uid;

        public Email() { Message = new MimeMessage(); }
        internal Email(MimeMessage message, uint uid) { Message = message; Uid = uid; }

        public string Subject { get => Message.Subject ?? ""; set => Message.Subject = value; }

        // "Name <address>" as Chilkat takes it.
        public string From
        {
            get => Message.From.ToString();
            set { Message.From.Clear(); Message.From.AddRange(InternetAddressList.Parse(value)); }
        }

        public string FromAddress => Message.From.Mailboxes.FirstOrDefault()?.Address ?? "";
        public string FromName => Message.From.Mailboxes.FirstOrDefault()?.Name ?? "";

        // The Date header in UTC, and in local time.
        public DateTime EmailDate => Message.Date.UtcDateTime;
        public DateTime LocalDate => Message.Date.LocalDateTime;
        public string LocalDateStr => MimeKit.Utils.DateUtils.FormatDate(Message.Date.ToLocalTime());

        public int NumTo => Message.To.Mailboxes.Count();
        public int NumCC => Message.Cc.Mailboxes.Count();
        /// <summary>
        /// An index outside the list throws here (from ElementAt, or from the list indexer in
        /// GetAttachmentFilename), whereas Chilkat's methods report failure through their return
        /// values instead of throwing.
        /// </summary>
        public string GetToAddr(int index) => Message.To.Mailboxes.ElementAt(index).Address;
        public string GetCcAddr(int index) => Message.Cc.Mailboxes.ElementAt(index).Address;

        public bool AddTo(string friendlyName, string emailAddress)
        {
            Message.To.Add(new MailboxAddress(friendlyName ?? "", emailAddress));
            return true;
        }

        public void SetHtmlBody(string html)
        {
            Message.Body = new TextPart("html") { Text = html };
        }

        // The IMAP UID the message was fetched under (0 when it was not fetched by UID).
        public uint GetImapUid() => Uid;

        private List<MimePart> Attachments => Message.Attachments.OfType<MimePart>().ToList();

        public int NumAttachments => Attachments.Count;
        public string GetAttachmentFilename(int index) => Attachments[index].FileName ?? "";

        public bool SetAttachmentFilename(int index, string filename)
        {
            var parts = Attachments;
            if (index < 0 || index >= parts.Count) return false;
            parts[index].FileName = filename;
            return true;
        }

        // Saves attachment index into the folder dirPath under its (current) file name.
        public bool SaveAttachedFile(int index, string dirPath)
        {
            try
            {
                var part = Attachments[index];
                Directory.CreateDirectory(dirPath);
                using (var stream = File.Create(Path.Combine(dirPath, part.FileName ?? "attachment")))
                    part.Content.DecodeTo(stream);
                return true;
            }
            catch (Exception) { return false; }
        }

        // Removes every attachment, keeping the message body.
        public void DropAttachments()
        {
            var attachments = new HashSet<MimeEntity>(Message.Attachments);
            Message.Body = Strip(Message.Body, attachments);
        }

        private static MimeEntity Strip(MimeEntity entity, HashSet<MimeEntity> attachments)
        {
            if (entity is Multipart multipart)
            {
                for (int i = multipart.Count - 1; i >= 0; i--)
                {
                    if (attachments.Contains(multipart[i])) multipart.RemoveAt(i);
                    else multipart[i] = Strip(multipart[i], attachments);
                }
            }
            return entity;
        }

        public bool SaveEml(string emlFilePath)
        {
            try { Message.WriteTo(emlFilePath); return true; }
            catch (Exception) { return false; }
        }

        public void Dispose() { }
    }

    public class EmailBundle
    {
        internal readonly List<Email> Emails = new List<Email>();

        public int MessageCount => Emails.Count;
        public Email GetEmail(int index) => Emails[index];

        public void SortByDate(bool ascending)
        {
            Emails.Sort((a, b) => a.Message.Date.CompareTo(b.Message.Date));
            if (!ascending) Emails.Reverse();
        }
    }
}
