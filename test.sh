#!/bin/bash
# Builds every project, starts the apps on 127.0.0.1 for the page tests, runs all the tests and
# stops the apps. PORT (default 8090) is the web port used for the run.
set -e
ROOT="$(cd "$(dirname "$0")" && pwd)"
export PORT="${PORT:-8090}"
export BACKEND_URL="http://127.0.0.1:$PORT"
"$ROOT/start.sh" > /tmp/backend-start-$PORT.log 2>&1 &
SERVER=$!
trap 'kill $SERVER 2>/dev/null; wait $SERVER 2>/dev/null' EXIT
for n in $(seq 120); do
    curl -sf -o /dev/null "$BACKEND_URL/ASPXpand/" && break
    kill -0 $SERVER 2>/dev/null || { cat /tmp/backend-start-$PORT.log; exit 1; }
    sleep 1
done
for PROJECT in "$ROOT"/tests/*/*.??proj; do
    dotnet test "$PROJECT" -nologo
done
