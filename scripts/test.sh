#!/usr/bin/env bash
# Installs what is missing, builds, starts PostgreSQL and the web host, and runs all tests against them.
set -euo pipefail
. "$(dirname "$0")/env.sh"
bash "$ROOT/scripts/start.sh"
APP_URL="http://127.0.0.1:$WEB_PORT" dotnet test "$ROOT/tests/Tests.vbproj" -nologo
