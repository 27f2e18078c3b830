# Settings the scripts share. The PostgreSQL port is read from the connection string in src/web.config.
ROOT=$(cd "$(dirname "${BASH_SOURCE[0]}")/.." && pwd)
RUN="$ROOT/.run"
PGPORT=$(sed -n 's/.*Port=\([0-9]*\).*/\1/p' "$ROOT/src/web.config")
PGDIR=/var/lib/postgresql/monthly-stock-process
WEB_PORT=8080
FASTCGI_PORT=9001
