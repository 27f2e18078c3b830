#!/usr/bin/env bash
# Installs what is missing (Debian's packages) and builds src/bin/App.dll (which installs the npm packages).
set -euo pipefail
. "$(dirname "$0")/env.sh"
need=()
command -v mono >/dev/null || need+=(mono-complete)
command -v fastcgi-mono-server4 >/dev/null || need+=(mono-fastcgi-server4)
command -v nginx >/dev/null || need+=(nginx-light)
command -v curl >/dev/null || need+=(curl)
[ -x /usr/lib/postgresql/15/bin/initdb ] || need+=(postgresql-15)
if [ ${#need[@]} -gt 0 ]; then
    apt-get update -q && DEBIAN_FRONTEND=noninteractive apt-get install -y -q "${need[@]}"
fi
dotnet build "$ROOT/src/App.vbproj" -nologo -v q
