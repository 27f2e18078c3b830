#!/usr/bin/env bash
# Starts PostgreSQL (creating the database and loading the schema when new) and the web host
# (nginx + fastcgi-mono-server4 on 127.0.0.1), then prints the URL to open.
set -euo pipefail
. "$(dirname "$0")/env.sh"
bash "$ROOT/scripts/setup.sh"
mkdir -p "$RUN" "$PGDIR" && chown postgres "$PGDIR"
pg() { runuser -u postgres -- "/usr/lib/postgresql/15/bin/$@"; }
[ -f "$PGDIR/data/PG_VERSION" ] || pg initdb -D "$PGDIR/data" -U postgres -A trust >/dev/null
pg pg_ctl status -D "$PGDIR/data" >/dev/null || pg pg_ctl start -D "$PGDIR/data" -l "$PGDIR/log" -w \
    -o "-p $PGPORT -k $PGDIR -c listen_addresses=127.0.0.1" >/dev/null
if ! psql -h 127.0.0.1 -p "$PGPORT" -U postgres -Atc "SELECT 1 FROM pg_database WHERE datname = 'cas'" | grep -q 1; then
    psql -h 127.0.0.1 -p "$PGPORT" -U postgres -qc "CREATE DATABASE cas"
    psql -h 127.0.0.1 -p "$PGPORT" -U postgres -d cas -q -v ON_ERROR_STOP=1 -f "$ROOT/src/App_Data/schema.sql"
fi

# The web host: the sign-in stand-in is served from the web root, beside the page's session.
ln -sf ../stubs/SignIn.aspx "$ROOT/src/SignIn.aspx"
for pidfile in "$RUN/fastcgi.pid" "$RUN/nginx.pid"; do
    [ -f "$pidfile" ] && kill "$(cat "$pidfile")" 2>/dev/null && sleep 1 || true
done
start_fastcgi() {
    PATH="$ROOT/stubs:$PATH" MONO_IOMAP=all setsid nohup fastcgi-mono-server4 /applications=/:"$ROOT/src" \
        /socket=tcp:127.0.0.1:$FASTCGI_PORT >"$RUN/fastcgi.log" 2>&1 < /dev/null &
    echo $! > "$RUN/fastcgi.pid"
}
start_fastcgi
mkdir -p "$RUN/nginx"
cat > "$RUN/nginx.conf" <<CONF
pid $RUN/nginx.pid;
error_log $RUN/nginx/error.log;
events {}
http {
    access_log $RUN/nginx/access.log;
    client_body_temp_path $RUN/nginx/body;
    fastcgi_temp_path $RUN/nginx/fastcgi;
    proxy_temp_path $RUN/nginx/proxy;
    uwsgi_temp_path $RUN/nginx/uwsgi;
    scgi_temp_path $RUN/nginx/scgi;
    server {
        listen 127.0.0.1:$WEB_PORT;
        root $ROOT/src;
        location / {
            fastcgi_pass 127.0.0.1:$FASTCGI_PORT;
            include /etc/nginx/fastcgi_params;
            fastcgi_param PATH_INFO "";
            fastcgi_param SCRIPT_FILENAME \$document_root\$fastcgi_script_name;
        }
    }
}
CONF
nginx -c "$RUN/nginx.conf"
# Wait for the first page; a fastcgi-mono-server4 that took the connection but never answered
# (seen once here) is started again.
for i in $(seq 60); do
    code=$(curl -s -m 30 -o /dev/null -w '%{http_code}' "http://127.0.0.1:$WEB_PORT/SignIn.aspx" || true)
    case "$code" in
        302) break ;;
        000|504) kill "$(cat "$RUN/fastcgi.pid")"; sleep 1; start_fastcgi ;;
    esac
    sleep 1
done
echo "Open: http://127.0.0.1:$WEB_PORT/SignIn.aspx?UserCode=U1&UserName=U1&HoCode=H1&StoreCounter=1"
