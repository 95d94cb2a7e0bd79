#!/usr/bin/env bash
# The test command: builds src/ and tests/ and runs the tests against this checkout's own MariaDB,
# the SMS gateway stand-in and the SMTP server, and, for the tests over HTTP, the site (scripts/site.sh).
set -euo pipefail
cd "$(dirname "$0")/.."
. scripts/db.sh
trap stop_db EXIT
. scripts/sms.sh
. scripts/mail.sh
. scripts/site.sh
trap 'stop_site; stop_mail; stop_sms; stop_db' EXIT
start_site
set +e
dotnet test tests/Tests.vbproj "$@" | tee "$DB_DIR/test.log"
rc=${PIPESTATUS[0]}
# the plain closing line: N passed, N failed
sed -nE 's/.*Failed: +([0-9]+), Passed: +([0-9]+), Skipped: +([0-9]+).*/\2 passed, \1 failed, \3 skipped/p' "$DB_DIR/test.log"
exit "$rc"
