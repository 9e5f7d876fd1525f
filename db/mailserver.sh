#!/usr/bin/env bash
# Starts a local mail server on 127.0.0.1 for the mail services (046 SMTP-Mailer, 065 POP3-Reader) and their tests:
# Postfix takes mail by SMTP on port 25 (AUTH PLAIN/LOGIN through Dovecot, no TLS) and hands mail for the domain
# altatec.test to Dovecot, which keeps it and serves it by POP3 (port 110) and IMAP (port 143).
# Mailboxes (user = address, password = the part before @): altatec@, serie@, posteingang@altatec.test.
# Addresses with +detail (serie+x@altatec.test) land in the mailbox before the +.
set -e
packages="postfix dovecot-pop3d dovecot-imapd dovecot-lmtpd"
missing=$(for p in $packages; do dpkg -s "$p" >/dev/null 2>&1 || echo "$p"; done)
if [ -n "$missing" ]; then
  echo "postfix postfix/main_mailer_type select No configuration" | debconf-set-selections
  apt-get update -qq
  DEBIAN_FRONTEND=noninteractive apt-get install -y -qq $missing >/dev/null
fi

maildir=/var/lib/altatec-mail
users="altatec serie posteingang"
mkdir -p "$maildir" && chown mail:mail "$maildir"
: > /etc/dovecot/altatec-users
: > /etc/postfix/altatec-mailboxes
for u in $users; do
  echo "$u@altatec.test:{PLAIN}$u:8:8::$maildir/altatec.test/$u::" >> /etc/dovecot/altatec-users
  echo "$u@altatec.test altatec.test/$u/" >> /etc/postfix/altatec-mailboxes
done
chmod 640 /etc/dovecot/altatec-users && chown root:dovecot /etc/dovecot/altatec-users

cat > /etc/dovecot/altatec.conf <<EOF
protocols = pop3 imap lmtp
listen = 127.0.0.1
ssl = no
disable_plaintext_auth = no
auth_mechanisms = plain login
first_valid_uid = 8
mail_location = maildir:~/Maildir
recipient_delimiter = +
log_path = /var/log/dovecot-altatec.log
passdb {
  driver = passwd-file
  args = scheme=PLAIN username_format=%u /etc/dovecot/altatec-users
}
userdb {
  driver = passwd-file
  args = username_format=%u /etc/dovecot/altatec-users
}
service lmtp {
  unix_listener /var/spool/postfix/private/dovecot-lmtp {
    mode = 0600
    user = postfix
    group = postfix
  }
}
service auth {
  unix_listener /var/spool/postfix/private/auth {
    mode = 0660
    user = postfix
    group = postfix
  }
}
EOF

cat > /etc/postfix/main.cf <<EOF
compatibility_level = 3.6
myhostname = localhost
mydomain = localdomain
mydestination = localhost
inet_interfaces = loopback-only
inet_protocols = ipv4
mynetworks = 127.0.0.0/8
smtpd_banner = \$myhostname ESMTP
biff = no
append_dot_mydomain = no
alias_maps =
alias_database =
recipient_delimiter = +
virtual_mailbox_domains = altatec.test
virtual_mailbox_maps = texthash:/etc/postfix/altatec-mailboxes
virtual_transport = lmtp:unix:private/dovecot-lmtp
smtpd_sasl_type = dovecot
smtpd_sasl_path = private/auth
smtpd_sasl_auth_enable = yes
smtpd_tls_security_level = none
smtpd_relay_restrictions = permit_mynetworks, permit_sasl_authenticated, reject_unauth_destination
maillog_file = /var/log/postfix-altatec.log
EOF
postconf -F '*/*/chroot = n'

mkdir -p /var/spool/postfix/private
if ! doveadm -c /etc/dovecot/altatec.conf service status >/dev/null 2>&1 && ! pgrep -x dovecot >/dev/null; then
  dovecot -c /etc/dovecot/altatec.conf
else
  doveadm -c /etc/dovecot/altatec.conf reload
fi
postfix check
if postfix status >/dev/null 2>&1; then postfix reload >/dev/null 2>&1; else postfix start >/dev/null 2>&1; fi
for i in $(seq 1 30); do
  (exec 3<>/dev/tcp/127.0.0.1/25) 2>/dev/null && (exec 3<>/dev/tcp/127.0.0.1/110) 2>/dev/null && exit 0
  sleep 1
done
echo "mail server did not come up on 127.0.0.1:25/110" >&2
exit 1
