#!/bin/bash
# Builds and serves the web apps on 127.0.0.1 through nginx and fastcgi-mono-server4, in the
# foreground until stopped. PORT (default 8080) is the web port; the FastCGI server takes PORT+1.
set -e
ROOT="$(cd "$(dirname "$0")" && pwd)"
PORT="${PORT:-8080}"
FCGI_PORT=$((PORT + 1))
RUN="${RUN_DIR:-/tmp/backend-serve-$PORT}"
for PROJECT in "$ROOT/src/ASPXpand/ASPXpand.vbproj" "$ROOT/src/WebEffects/WebEffects.csproj"; do
    dotnet build "$PROJECT" -nologo -v q
done
mkdir -p "$RUN"
LOCATIONS=""
APPS=""
for NAME in ASPXpand WebEffects; do
    DIR="$ROOT/src/$NAME/"
    APPS="$APPS,/$NAME:$DIR"
    LOCATIONS="$LOCATIONS
    location /$NAME/ { alias $DIR; fastcgi_pass 127.0.0.1:$FCGI_PORT; include /etc/nginx/fastcgi_params;
      fastcgi_param PATH_INFO \"\"; fastcgi_param SCRIPT_FILENAME \$request_filename; }"
done
cat > "$RUN/nginx.conf" <<CONF
daemon off;
pid $RUN/nginx.pid;
error_log $RUN/error.log;
events {}
http {
  include /etc/nginx/mime.types;
  access_log off;
  client_body_temp_path $RUN/body; fastcgi_temp_path $RUN/fastcgi;
  proxy_temp_path $RUN/proxy; uwsgi_temp_path $RUN/uwsgi; scgi_temp_path $RUN/scgi;
  server {
    listen 127.0.0.1:$PORT;
    index Default.aspx;
    $LOCATIONS
  }
}
CONF
export MONO_IOMAP=all
fastcgi-mono-server4 "/applications=${APPS#,}" /socket=tcp:127.0.0.1:$FCGI_PORT > "$RUN/fastcgi.log" 2>&1 &
FCGI_PID=$!
trap 'kill $FCGI_PID $NGINX_PID 2>/dev/null' EXIT
trap 'exit 0' INT TERM
echo "Serving http://127.0.0.1:$PORT/ASPXpand/ and http://127.0.0.1:$PORT/WebEffects/"
nginx -c "$RUN/nginx.conf" &
NGINX_PID=$!
wait $NGINX_PID
