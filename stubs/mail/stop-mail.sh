#!/bin/bash
# Part of the loopback mail server for runs and tests (Dovecot POP3/IMAP + an SMTP front); not the product.
ROOT=${1:-/tmp/mailtest}
[ -f "$ROOT/smtp.pid" ] && kill "$(cat "$ROOT/smtp.pid")" 2>/dev/null
[ -f "$ROOT/dovecot.conf" ] && doveadm -c "$ROOT/dovecot.conf" stop 2>/dev/null
true
