#!/bin/bash
# Starts the site on 127.0.0.1: fastcgi-mono-server4 runs the web root site/ (built by
# `dotnet build`), nginx serves it on SITE_PORT. Ports and the run folder come from the settings
# SITE_PORT (8080), FCGI_PORT (9000) and SITE_RUN_DIR (/tmp/talrodex-SITE_PORT).
# `./start-site.sh stop` stops the site started with the same settings.
set -e
ROOT="$(cd "$(dirname "$0")" && pwd)"
SITE_PORT=${SITE_PORT:-8080}
FCGI_PORT=${FCGI_PORT:-9000}
RUN=${SITE_RUN_DIR:-/tmp/talrodex-$SITE_PORT}
if [ "$1" = "stop" ]; then
    [ -f "$RUN/nginx.pid" ] && kill "$(cat "$RUN/nginx.pid")" 2>/dev/null || true
    [ -f "$RUN/fastcgi.pid" ] && kill "$(cat "$RUN/fastcgi.pid")" 2>/dev/null || true
    exit 0
fi
mkdir -p "$RUN"
sed -e "s#@SITE_PORT@#$SITE_PORT#g" -e "s#@FCGI_PORT@#$FCGI_PORT#g" -e "s#@ROOT@#$ROOT/site#g" \
    -e "s#@RUN@#$RUN#g" "$ROOT/host/nginx.conf" > "$RUN/nginx.conf"
cd "$ROOT/site"
MONO_IOMAP=all nohup fastcgi-mono-server4 /applications=/:"$ROOT/site" \
    /socket=tcp:127.0.0.1:$FCGI_PORT > "$RUN/fastcgi.log" 2>&1 &
echo $! > "$RUN/fastcgi.pid"
nginx -c "$RUN/nginx.conf" -e "$RUN/nginx-error.log"
echo "Site: http://127.0.0.1:$SITE_PORT/"
