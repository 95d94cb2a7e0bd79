#!/usr/bin/env bash
# Starts the program: MariaDB with schema and seed, the SMS gateway stand-in, the SMTP server, the build, and the site on
# http://127.0.0.1:8080/LabResult/ResultVerificationHome.aspx (sign in through the stand-in at /Login.aspx).
# Runs until Ctrl-C, then stops only what it started.
set -euo pipefail
cd "$(dirname "$0")/.."
. scripts/db.sh
. scripts/sms.sh
. scripts/mail.sh
. scripts/site.sh
trap 'stop_site; stop_mail; stop_sms; stop_db' EXIT
start_site
trap 'exit 0' INT TERM
echo "Site: http://127.0.0.1:8080/LabResult/ResultVerificationHome.aspx (Ctrl-C stops it)"
while sleep 1; do :; done
