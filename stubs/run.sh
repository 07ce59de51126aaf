#!/bin/bash
# Starts UrlChecker with its stand-ins (see README): builds it, makes a CA trusted for Mono alone, starts
# the stand-in server (stubs/Server) and puts explorer.exe and Taskkill (stubs/bin) on PATH.
#   bash stubs/run.sh [QUERY]    start the program on $DISPLAY (QUERY: what the engines' home pages show)
#   bash stubs/run.sh test       run the tests instead
set -e
STUBS=$(cd "$(dirname "$0")" && pwd)
ROOT=$(dirname "$STUBS")
for project in src stubs/WebKit stubs/Server tests; do dotnet build "$ROOT/$project" -nologo -v q; done
export STUB_WORK=$(mktemp -d /tmp/urlchecker-stubs.XXXXXX)
openssl req -x509 -newkey rsa:2048 -nodes -days 30 -subj "/CN=UrlChecker stand-in CA" \
  -keyout "$STUB_WORK/ca.key" -out "$STUB_WORK/ca.crt" 2>/dev/null
export XDG_CONFIG_HOME=$STUB_WORK/config
cert-sync --user "$STUB_WORK/ca.crt" >/dev/null
PORT=${STUB_PORT:-18080}
QUERY=${1:-天气}
[ "$1" = test ] && QUERY=天气
mono "$STUBS/Server/bin/Debug/net48/SearchServer.exe" "$PORT" "$QUERY" "$STUBS/Server" "$STUB_WORK" > "$STUB_WORK/server.log" 2>&1 &
SERVER=$!
trap 'kill $SERVER' EXIT
until grep -q ready "$STUB_WORK/server.log"; do kill -0 $SERVER; sleep 0.2; done
export http_proxy=http://127.0.0.1:$PORT MONO_BROWSER_ENGINE=webkit MONO_IOMAP=all PATH=$STUBS/bin:$PATH
if [ "$1" = test ]; then
  dotnet test "$ROOT/tests" --no-build -nologo
else
  cd "$ROOT/src/bin/Debug/net48" && mono UrlChecker.exe
fi
