#!/usr/bin/env bash
# Starts the mail servers the services use, on 127.0.0.1, from Debian's packages: an SMTP server (python3-aiosmtpd)
# that keeps each mail it receives in the Maildir $MAIL_DATA/smtp, and an IMAP server (dovecot-imapd, with a local
# configuration in $MAIL_DATA) holding one mailbox, user $MAIL_IMAP_USER (an e-mail address, as the Server Manager's
# E-mail Capture asks) with password $MAIL_IMAP_PASS, without TLS; with MAIL_IMAP_PASS empty it takes any password.
# Enter them in the Server Manager's E-mail Setup (SMTP host 127.0.0.1, port $MAIL_SMTP_PORT, SSL off) and E-mail
# Capture (IMAP host 127.0.0.1, port $MAIL_IMAP_PORT) tabs. Usage: scripts/mailservers.sh [start|stop]
# Settings (environment): MAIL_SMTP_PORT (10025), MAIL_IMAP_PORT (10143), MAIL_DATA (~/.dvsb-mail),
# MAIL_IMAP_USER (capture@corp.example), MAIL_IMAP_PASS (capture).
set -e
smtp_port="${MAIL_SMTP_PORT:-10025}" imap_port="${MAIL_IMAP_PORT:-10143}"
data="${MAIL_DATA:-$HOME/.dvsb-mail}" user="${MAIL_IMAP_USER:-capture@corp.example}" pass="${MAIL_IMAP_PASS-capture}"
listening() { (exec 3<>"/dev/tcp/127.0.0.1/$1") 2>/dev/null; }

if [ "$1" = "stop" ]; then
  [ -f "$data/smtp.pid" ] && kill "$(cat "$data/smtp.pid")" 2>/dev/null; rm -f "$data/smtp.pid"
  [ -f "$data/dovecot.conf" ] && /usr/sbin/dovecot -c "$data/dovecot.conf" stop 2>/dev/null || true
  exit 0
fi
mkdir -p "$data/smtp/tmp" "$data/smtp/new" "$data/smtp/cur" "$data/run" "$data/home"
if ! listening "$smtp_port"; then
  nohup /usr/bin/python3 -m aiosmtpd -n -l "127.0.0.1:$smtp_port" -c aiosmtpd.handlers.Mailbox "$data/smtp" \
    </dev/null >"$data/smtp.log" 2>&1 &
  echo $! >"$data/smtp.pid"
fi
# Dovecot keeps mail as a user other than root: as root the mailbox belongs to the dovecot user.
if [ "$(id -u)" = 0 ]; then owner=dovecot; chown -R dovecot: "$data/home"; else owner="$(id -un)"; fi
cat >"$data/dovecot.conf" <<EOF
base_dir = $data/run
state_dir = $data/run
log_path = $data/dovecot.log
protocols = imap
listen = 127.0.0.1
ssl = no
disable_plaintext_auth = no
auth_mechanisms = plain login
default_login_user = $owner
default_internal_user = $owner
default_internal_group = $(id -gn $owner)
passdb {
  driver = passwd-file
  args = scheme=PLAIN username_format=%u $data/users
}
userdb {
  driver = static
  args = uid=$(id -u $owner) gid=$(id -g $owner) home=$data/home/%u
}
mail_location = maildir:~/Maildir
first_valid_uid = $(id -u $owner)
namespace inbox {
  inbox = yes
}
service imap-login {
  inet_listener imap {
    address = 127.0.0.1
    port = $imap_port
  }
  inet_listener imaps {
    port = 0
  }
}
service anvil {
  chroot =
}
service imap-login {
  chroot =
}
EOF
if [ -n "$pass" ]; then echo "$user:{PLAIN}$pass" >"$data/users"; else echo "$user:::::::nopassword=y" >"$data/users"; fi
# (the servers keep no descriptor of the caller's, so a caller reading this script's output sees it end)
listening "$imap_port" || /usr/sbin/dovecot -c "$data/dovecot.conf" </dev/null >>"$data/dovecot.log" 2>&1
for i in $(seq 1 100); do listening "$smtp_port" && listening "$imap_port" && break; sleep 0.1; done
listening "$smtp_port" || { cat "$data/smtp.log"; exit 1; }
listening "$imap_port" || { cat "$data/dovecot.log"; exit 1; }
echo "SMTP on 127.0.0.1:$smtp_port (mails kept in $data/smtp), IMAP on 127.0.0.1:$imap_port (user $user)"
