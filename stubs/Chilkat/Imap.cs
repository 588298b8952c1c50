// Stand-in for Chilkat's .NET library (Chilkat.Imap, Mailboxes, MessageSet): the IMAP calls of the
// e-mail capture, handed on to MailKit's ImapClient (real IMAP exchange with the mail server).
using System;
using System.Collections.Generic;
using System.Linq;
using MailKit;
using MailKit.Net.Imap;
using MailKit.Security;
using MimeKit;

namespace Chilkat
{
    public class Imap : IDisposable
    {
        private ImapClient client;
        private IMailFolder folder;

        public int Port { get; set; } = 143;
        public bool Ssl { get; set; }
        public string AuthMethod { get; set; } = "";
        public bool AppendSeen { get; set; }
        public string LastErrorText { get; private set; } = "";
        public bool LastMethodSuccess { get; private set; }

        // Chilkat runs in trial mode for any code it does not know, so the unlock succeeds.
        public bool UnlockComponent(string unlockCode) => Done(true);

        private bool Done(bool ok, Exception ex = null)
        {
            LastErrorText = ex?.ToString() ?? "";
            LastMethodSuccess = ok;
            return ok;
        }

        private T Try<T>(Func<T> work) where T : class
        {
            try { var r = work(); Done(r != null); return r; }
            catch (Exception ex) { Done(false, ex); return null; }
        }

        private bool Try(Action work)
        {
            try { work(); return Done(true); }
            catch (Exception ex) { return Done(false, ex); }
        }

        public bool Connect(string domainName) => Try(() =>
        {
            client?.Dispose();
            client = new ImapClient();
            client.Connect(domainName, Port, Ssl ? SecureSocketOptions.SslOnConnect : SecureSocketOptions.StartTlsWhenAvailable);
        });

        // With AuthMethod "XOAUTH2" the second argument is the OAuth2 access token.
        public bool Login(string loginName, string password) => Try(() =>
        {
            if (string.Equals(AuthMethod, "XOAUTH2", StringComparison.OrdinalIgnoreCase))
                client.Authenticate(new SaslMechanismOAuth2(loginName, password));
            else
                client.Authenticate(loginName, password);
        });

        public bool Logout() => Try(() => { if (client != null && client.IsConnected) client.Disconnect(true); });

        public bool Disconnect() => Try(() => { if (client != null && client.IsConnected) client.Disconnect(false); });

        // The folders whose full names match the pattern ("*" any text, "%" any text within one level).
        public Mailboxes ListMailboxes(string reference, string wildcardedMailbox) => Try(() =>
        {
            var root = client.GetFolder(client.PersonalNamespaces[0]);
            var names = new List<string>();
            Collect(root, names);
            // Matching is done here on the client, over every folder found by walking down from
            // the first personal namespace, with "%" stopping at '/' or '.'; Chilkat sends the
            // pattern to the server in an IMAP LIST command, which uses the server's own hierarchy
            // delimiter.
            var pattern = "^" + System.Text.RegularExpressions.Regex.Escape((reference ?? "") + (wildcardedMailbox ?? "*"))
                .Replace(@"\*", ".*").Replace("%", "[^/.]*") + "$";
            return new Mailboxes(names.Where(n => System.Text.RegularExpressions.Regex.IsMatch(n, pattern)).ToList());
        });

        private static void Collect(IMailFolder parent, List<string> names)
        {
            foreach (var f in parent.GetSubfolders(false))
            {
                names.Add(f.FullName);
                Collect(f, names);
            }
        }

        public bool SelectMailbox(string mailbox) => Try(() =>
        {
            folder = client.GetFolder(mailbox);
            folder.Open(FolderAccess.ReadWrite);
        });

        // Runs an IMAP SEARCH with the criteria text as given (e.g. "ALL", "NOT BEFORE 01-Jan-2024").
        public MessageSet Search(string criteria, bool bUid) => Try(() =>
            new MessageSet(((ImapFolder)folder).Search(criteria).UniqueIds.Select(u => u.Id), true));

        // Envelope headers (with UID) of each message in the set, without bodies.
        public EmailBundle FetchHeaders(MessageSet messageSet) => Try(() =>
        {
            var bundle = new EmailBundle();
            var uids = messageSet.Ids.Select(i => new UniqueId(i)).ToList();
            if (uids.Count == 0) return bundle;
            // Only From, To, Cc, Subject and Date (the envelope date, else the internal date) are
            // set on each message, and no other header or attachment details are fetched, whereas
            // Chilkat's header fetch brings the whole header.
            foreach (var s in folder.Fetch(uids, MessageSummaryItems.UniqueId | MessageSummaryItems.Envelope | MessageSummaryItems.InternalDate))
            {
                var m = new MimeMessage();
                var env = s.Envelope;
                m.From.AddRange(env.From);
                m.To.AddRange(env.To);
                m.Cc.AddRange(env.Cc);
                m.Subject = env.Subject ?? "";
                m.Date = env.Date ?? s.InternalDate ?? DateTimeOffset.MinValue;
                bundle.Emails.Add(new Email(m, s.UniqueId.Id));
            }
            return bundle;
        });

        // The whole message (fetching it marks it seen on the server, as in Chilkat).
        public Email FetchSingle(uint msgId, bool bUid) => Try(() =>
            bUid ? new Email(folder.GetMessage(new UniqueId(msgId)), msgId) : new Email(folder.GetMessage((int)msgId - 1), 0));

        private static MessageFlags Flag(string flagName)
        {
            switch ((flagName ?? "").TrimStart('\\').ToLowerInvariant())
            {
                case "seen": return MessageFlags.Seen;
                case "deleted": return MessageFlags.Deleted;
                case "answered": return MessageFlags.Answered;
                case "flagged": return MessageFlags.Flagged;
                case "draft": return MessageFlags.Draft;
                default: return MessageFlags.None;
            }
        }

        // 1 when the message has the flag, 0 when not, -1 on failure.
        public int GetMailFlag(Email email, string flagName)
        {
            try
            {
                var s = folder.Fetch(new[] { new UniqueId(email.Uid) }, MessageSummaryItems.Flags).FirstOrDefault();
                Done(s != null);
                return s == null ? -1 : (s.Flags.GetValueOrDefault().HasFlag(Flag(flagName)) ? 1 : 0);
            }
            catch (Exception ex) { Done(false, ex); return -1; }
        }

        public bool SetMailFlag(Email email, string flagName, int value) => Try(() =>
        {
            var uid = new[] { new UniqueId(email.Uid) };
            if (value != 0) folder.AddFlags(uid, Flag(flagName), true);
            else folder.RemoveFlags(uid, Flag(flagName), true);
        });

        public bool Expunge() => Try(() => folder.Expunge());

        public void Dispose()
        {
            client?.Dispose();
            client = null;
        }
    }

    public class Mailboxes
    {
        private readonly List<string> names;
        internal Mailboxes(List<string> names) { this.names = names; }
        public int Count => names.Count;
        public string GetName(int index) => names[index];
    }

    public class MessageSet
    {
        internal readonly List<uint> Ids;
        internal MessageSet(IEnumerable<uint> ids, bool hasUids) { Ids = ids.ToList(); HasUids = hasUids; }
        public bool HasUids { get; }
        public int Count => Ids.Count;
    }
}
