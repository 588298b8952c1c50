/*
 * Plain holders for mail settings. Emailsetting groups the SMTP server, credentials, sender and
 * receiver details and two flags, and wraps its SSL and alert switches in small objects that each
 * expose a single Enable flag.
 */
namespace EvlaVia {
    using System.Web;
    using System.Web.UI;

    public class EmailAlert : IProperty
    {
        private bool _enable;
        public bool Enable
        {
            get
            {
                return _enable;
            }

            set
            {
                _enable = value;
            }
        }
    }

    public class SSL : IProperty
    {
        private bool _enable;
        public bool Enable
        {
            get
            {
                return _enable;
            }

            set
            {
                _enable = value;
            }
        }
    }

    public class Emailsetting
    {
        public string SMTPHost { get; set; }
        public string SMTPPortNo { get; set; }
        public string SMTPUserName { get; set; }
        public string SMTPwd { get; set; }
        /// <summary>
        /// Created eagerly, so SSL.Enable can be read on a new Emailsetting without a null check
        /// unless the property is later set to null.
        /// </summary>
        private SSL _ssl = new SSL();
        public SSL SSL
        {
            get
            {
                return _ssl;
            }

            set
            {
                _ssl = value;
            }
        }
        public string SenderEmail { get; set; }
        public string SenderName { get; set; }
        public string ReceiptEmail { get; set; }
        public bool ClientSideAlert { get; set; }
        public bool DisableOnBehalf { get; set; }
        /// <summary>
        /// Same eager creation as SSL, so EmailAlert.Enable defaults to false on a new instance.
        /// </summary>
        private EmailAlert _emailalert = new EmailAlert();
        public EmailAlert EmailAlert
        {
            get
            {
                return _emailalert;
            }

            set
            {
                _emailalert = value;
            }
        }
    }
}
