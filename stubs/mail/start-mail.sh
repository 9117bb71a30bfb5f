#!/bin/bash
# Part of the loopback mail server for runs and tests (Dovecot POP3/IMAP + an SMTP front); not the product.
# Start a throw-away mail server for tests (no systemd needed; run as root).
#   SMTP 127.0.0.1:$SMTP_PORT (aiosmtpd, AUTH optional), POP3 :$POP3_PORT, IMAP :$IMAP_PORT (dovecot)
# usage: start-mail.sh [ROOT]   -> prints nothing on success; stop with stop-mail.sh ROOT
set -euo pipefail
HERE=$(cd "$(dirname "$0")" && pwd)
ROOT=${1:-/tmp/mailtest}          # must be traversable by uid 8 (mail): keep it out of /root
SMTP_PORT=${SMTP_PORT:-2525}; POP3_PORT=${POP3_PORT:-1110}; IMAP_PORT=${IMAP_PORT:-1143}
MAIL_USER=${MAIL_USER:-testuser}; MAIL_PASS=${MAIL_PASS:-testpass}

if ! command -v dovecot >/dev/null || ! /usr/bin/python3 -c 'import aiosmtpd' 2>/dev/null; then
  DEBIAN_FRONTEND=noninteractive apt-get install -y -q --no-install-recommends \
    dovecot-core dovecot-pop3d dovecot-imapd python3-aiosmtpd >/dev/null
fi

rm -rf "$ROOT"; mkdir -p "$ROOT"/{run,state,home/"$MAIL_USER"}
chmod 755 "$ROOT"
echo "$MAIL_USER:{PLAIN}$MAIL_PASS:8:8::$ROOT/home/$MAIL_USER" > "$ROOT/users"
chown -R mail:mail "$ROOT/home"
sed -e "s#@ROOT@#$ROOT#g" -e "s#@POP3@#$POP3_PORT#g" -e "s#@IMAP@#$IMAP_PORT#g" \
  "$HERE/dovecot.conf.in" > "$ROOT/dovecot.conf"

dovecot -c "$ROOT/dovecot.conf"                       # daemonizes; pid in $ROOT/run/master.pid
nohup /usr/bin/python3 "$HERE/smtp_server.py" "$SMTP_PORT" "$ROOT/users" "$ROOT/dovecot.conf" \
  >"$ROOT/smtp.log" 2>&1 &
echo $! > "$ROOT/smtp.pid"

for port in "$SMTP_PORT" "$POP3_PORT" "$IMAP_PORT"; do   # wait until all three listen
  for _ in $(seq 1 50); do (exec 3<>/dev/tcp/127.0.0.1/$port) 2>/dev/null && break; sleep 0.1; done
  (exec 3<>/dev/tcp/127.0.0.1/$port) 2>/dev/null || { echo "mail: port $port not up" >&2; cat "$ROOT"/*.log >&2; exit 1; }
done
