#!/usr/bin/env bash
# Sourced by start.sh and test.sh after db.sh: starts the SMTP server (Debian's python3-aiosmtpd) on 127.0.0.1:8025
# unless this checkout's already runs. It keeps each mail as a file under $MAIL_DIR/new (.db/mail/new), which the
# tests read. Sets MAIL_STARTED=1 when it started it, so that stop_mail stops only what it started.
export MAIL_DIR=$PWD/.db/mail
MAIL_STARTED=0
if ! kill -0 "$(cat .db/mail.pid 2>/dev/null)" 2>/dev/null; then
  /usr/bin/python3 -m aiosmtpd -n -l 127.0.0.1:8025 -c aiosmtpd.handlers.Mailbox "$MAIL_DIR" & echo $! >.db/mail.pid
  MAIL_STARTED=1
  for _ in $(seq 40); do (echo >/dev/tcp/127.0.0.1/8025) 2>/dev/null && break; sleep 0.25; done
fi
stop_mail() { [ "$MAIL_STARTED" = 1 ] && kill "$(cat .db/mail.pid)" 2>/dev/null; true; }
