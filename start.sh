#!/usr/bin/env bash
# Builds the site, then serves it with fastcgi-mono-server4 behind nginx on 127.0.0.1. Ctrl-C stops both.
# PORT (8080) is nginx's port, FCGI_PORT (PORT + 1) Mono's; SITE_ROOT (src/) is the folder served.
set -euo pipefail
here=$(cd "$(dirname "$0")" && pwd)
port=${PORT:-8080}
fcgi_port=${FCGI_PORT:-$((port + 1))}
root=${SITE_ROOT:-$here/src}
dotnet build "$here/src/App.vbproj" -nologo -v quiet
mkdir -p "$root/App_Data"
run=$(mktemp -d)
sed -e "s|@PORT@|$port|g" -e "s|@FCGI_PORT@|$fcgi_port|g" -e "s|@ROOT@|$root|g" -e "s|@RUN@|$run|g" "$here/nginx.conf" > "$run/nginx.conf"
fastcgi-mono-server4 /applications=/:"$root" /socket=tcp:127.0.0.1:"$fcgi_port" &
fcgi=$!
nginx -e "$run/error.log" -p "$run" -c "$run/nginx.conf" &
web=$!
trap 'kill $fcgi $web 2>/dev/null; wait; rm -rf "$run"' EXIT
trap 'exit 0' INT TERM
echo "Open http://127.0.0.1:$port/LCAmendment.aspx?MenuCaption=LC%20Amendment"
wait
