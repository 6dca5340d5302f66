#!/bin/bash
# Builds the site and serves it on http://127.0.0.1:$SITE_PORT/ until stopped:
# mono-fastcgi-server4 runs the pages, nginx passes every request to it.
set -e
cd "$(dirname "$0")"
SITE_PORT=${SITE_PORT:-8080}
FASTCGI_PORT=${FASTCGI_PORT:-9000}
SITE=$PWD/src
dotnet build src/DrpDownErrorTest.vbproj -v q -nologo
RUN=$(mktemp -d)
mkdir "$RUN/tmp"
sed -e "s|@PORT@|$SITE_PORT|" -e "s|@SITE@|$SITE|" -e "s|@FASTCGI_PORT@|$FASTCGI_PORT|" nginx.conf > "$RUN/nginx.conf"
export MONO_IOMAP=all
fastcgi-mono-server4 /applications=/:"$SITE" /socket=tcp:127.0.0.1:$FASTCGI_PORT &
FASTCGI_PID=$!
nginx -p "$RUN" -c "$RUN/nginx.conf" &
NGINX_PID=$!
trap 'kill $FASTCGI_PID $NGINX_PID 2>/dev/null; rm -rf "$RUN"' EXIT INT TERM
echo "Serving http://127.0.0.1:$SITE_PORT/DrpdwnProvider1.aspx"
wait
