// Stand-in for the Chilkat mail component (MailMan, StringArray, EmailBundle, Email), which no
// registry serves. Only the members the extractor calls: MX lookups hand on to DnsClient, asking
// the system's resolver; POP3 hands on to MailKit. It holds no licence of its own, so
// UnlockComponent accepts no code.
using System;
using System.Collections.Generic;
using System.Linq;
using DnsClient;
using DnsClient.Protocol;
using MailKit.Net.Pop3;
using MailKit.Security;

namespace Chilkat
{
    public class MailMan
    {
        Pop3Client pop;

        public string MailHost { get; set; }
        public int MailPort { get; set; } = 110;
        public string PopUsername { get; set; }
        public string PopPassword { get; set; }
        public bool PopSsl { get; set; }
        public bool EnableEvents { get; set; }

        public bool UnlockComponent(string unlockCode)
        {
            return false;
        }

        /// <summary>The preferred mail exchanger of the address's domain, or null when it has none.</summary>
        public string MxLookup(string emailAddress)
        {
            try
            {
                string domain = emailAddress.Substring(emailAddress.LastIndexOf('@') + 1);
                IDnsQueryResponse answer = new LookupClient().Query(domain, QueryType.MX);
                MxRecord best = answer.Answers.MxRecords().OrderBy(m => m.Preference).FirstOrDefault();
                return best == null ? null : best.Exchange.Value.TrimEnd('.');
            }
            catch (Exception)
            {
                return null;
            }
        }

        /// <summary>The number of messages, or -1 when the server can't be reached or refuses the login.</summary>
        public int GetMailboxCount()
        {
            try
            {
                return Session().Count;
            }
            catch (Exception)
            {
                return -1;
            }
        }

        public StringArray GetUidls()
        {
            try
            {
                StringArray uidls = new StringArray();
                foreach (string uidl in Session().GetMessageUids())
                    uidls.Append(uidl);
                return uidls;
            }
            catch (Exception)
            {
                return null;
            }
        }

        public EmailBundle FetchMultiple(StringArray uidls)
        {
            try
            {
                Pop3Client client = Session();
                IList<string> all = client.GetMessageUids();
                EmailBundle bundle = new EmailBundle();
                for (int i = 0; i < uidls.Count; i++)
                {
                    int index = all.IndexOf(uidls.GetString(i));
                    if (index >= 0)
                        bundle.emails.Add(new Email(client.GetMessage(index)));
                }
                return bundle;
            }
            catch (Exception)
            {
                return null;
            }
        }

        Pop3Client Session()
        {
            if (pop != null && pop.IsConnected && pop.IsAuthenticated)
                return pop;
            pop = new Pop3Client();
            pop.Connect(MailHost, MailPort, PopSsl ? SecureSocketOptions.SslOnConnect : SecureSocketOptions.None);
            pop.Authenticate(PopUsername, PopPassword);
            return pop;
        }
    }

    public class StringArray
    {
        readonly List<string> items = new List<string>();

        public int Count { get { return items.Count; } }

        public string GetString(int index)
        {
            return index >= 0 && index < items.Count ? items[index] : null;
        }

        public void Append(string str)
        {
            items.Add(str);
        }

        public void Clear()
        {
            items.Clear();
        }

        public string SaveToText()
        {
            return string.Concat(items.Select(s => s + "\r\n"));
        }
    }

    public class EmailBundle
    {
        internal readonly List<Email> emails = new List<Email>();

        public int MessageCount { get { return emails.Count; } }

        public Email GetEmail(int index)
        {
            return index >= 0 && index < emails.Count ? emails[index] : null;
        }
    }

    public class Email
    {
        readonly MimeKit.MimeMessage message;

        internal Email(MimeKit.MimeMessage message)
        {
            this.message = message;
        }

        public string FromAddress
        {
            get
            {
                MimeKit.MailboxAddress from = message.From.Mailboxes.FirstOrDefault();
                return from == null ? "" : from.Address;
            }
        }
    }
}
