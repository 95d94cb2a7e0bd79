#!/usr/bin/env bash
# The test command: builds src/ and tests/ and runs the tests against this checkout's own MariaDB.
set -euo pipefail
cd "$(dirname "$0")/.."
. scripts/db.sh
trap stop_db EXIT
dotnet test tests/Tests.vbproj "$@"
