#!/usr/bin/env bash
# The test command: builds src/ and tests/ and runs the tests against this checkout's own MariaDB
# and the SMS gateway stand-in.
set -euo pipefail
cd "$(dirname "$0")/.."
. scripts/db.sh
trap stop_db EXIT
. scripts/sms.sh
trap 'stop_sms; stop_db' EXIT
dotnet test tests/Tests.vbproj "$@"
