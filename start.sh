#!/usr/bin/env bash
# Builds the site, lays it out in $SITE (default .site), creates its database from
# src/App_Data/schema.sql when missing, and serves it at http://127.0.0.1:$PORT/ (default 8080)
# through nginx and fastcgi-mono-server4 (FastCGI on 127.0.0.1:$FCGI_PORT, default PORT+1000).
# Stop it with: bash stop.sh (same SITE).
set -euo pipefail
cd "$(dirname "$0")"
PORT=${PORT:-8080}
FCGI_PORT=${FCGI_PORT:-$((PORT + 1000))}
SITE=$(realpath -m "${SITE:-.site}")
RUN=$SITE/run

dotnet build -nologo -v q src/App.vbproj
dotnet build -nologo -v q stubs/Login/Login.vbproj

mkdir -p "$SITE/bin" "$SITE/OP" "$SITE/App_Data" "$RUN/tmp"
cp src/web.config src/PrecompiledApp.config "$SITE/"
cp src/OP/OPHome.master "$SITE/OP/"
cp src/*.compiled stubs/Login/*.compiled "$SITE/bin/"
cp src/bin/Debug/net48/App.dll stubs/Login/bin/Debug/net48/Login.dll "$SITE/bin/"
[ -f "$SITE/App_Data/opd.db" ] || sqlite3 "$SITE/App_Data/opd.db" < src/App_Data/schema.sql

cat > "$RUN/nginx.conf" <<CONF
pid $RUN/nginx.pid;
events {}
http {
    access_log off;
    client_body_temp_path $RUN/tmp;
    fastcgi_temp_path $RUN/tmp;
    proxy_temp_path $RUN/tmp;
    uwsgi_temp_path $RUN/tmp;
    scgi_temp_path $RUN/tmp;
    server {
        listen 127.0.0.1:$PORT;
        root $SITE;
        location / {
            include /etc/nginx/fastcgi_params;
            fastcgi_param SCRIPT_FILENAME \$document_root\$fastcgi_script_name;
            fastcgi_pass 127.0.0.1:$FCGI_PORT;
        }
    }
}
CONF

MONO_IOMAP=all TMPDIR=$RUN/tmp setsid fastcgi-mono-server4 /applications=/:"$SITE" /socket=tcp:127.0.0.1:$FCGI_PORT \
    > "$RUN/mono.log" 2>&1 < /dev/null &
echo $! > "$RUN/mono.pid"
nginx -p "$RUN" -c "$RUN/nginx.conf" -e "$RUN/error.log"

for i in $(seq 60); do
    curl -sf -o /dev/null "http://127.0.0.1:$PORT/Login.aspx" && { echo "Site at http://127.0.0.1:$PORT/ (database $SITE/App_Data/opd.db)"; exit 0; }
    sleep 1
done
echo "The site did not answer; see $RUN/mono.log and $RUN/error.log" >&2
exit 1
