#!/usr/bin/env bash
# WELNONO: install what is missing, build, serve, and run the tests.
#   bash welnono.sh start   build and serve on http://127.0.0.1:${WELNONO_PORT:-8080}/ until stopped
#   bash welnono.sh test    build, serve on the test ports, run the tests, stop
set -euo pipefail
ROOT=$(cd "$(dirname "$0")" && pwd)
export MONO_IOMAP=all

install() {
    local missing=""
    for p in mono-complete mono-fastcgi-server4 nginx-light; do
        dpkg -s "$p" >/dev/null 2>&1 || missing="$missing $p"
    done
    if [ -n "$missing" ]; then
        apt-get update
        DEBIAN_FRONTEND=noninteractive apt-get install -y $missing
    fi
}

build() {
    dotnet build "$ROOT/src/WELNONO.vbproj" -nologo -v q
}

# serve PORT FCGIPORT: starts fastcgi-mono-server4 and nginx in the background.
serve() {
    local port=$1 fcgi=$2 run=/tmp/welnono-$1
    rm -rf "$run"; mkdir -p "$run"
    sed -e "s#@RUN@#$run#g" -e "s#@PORT@#$port#g" -e "s#@FCGI@#$fcgi#g" -e "s#@SRC@#$ROOT/src#g" \
        "$ROOT/host/nginx.conf" > "$run/nginx.conf"
    fastcgi-mono-server4 /applications=/:"$ROOT/src/" /socket=tcp:127.0.0.1:"$fcgi" \
        > "$run/fastcgi.log" 2>&1 &
    echo $! > "$run/fastcgi.pid"
    nginx -p "$run" -c "$run/nginx.conf" > "$run/nginx.log" 2>&1 &
    echo $! > "$run/nginx.pid.bg"
    for _ in $(seq 1 60); do
        curl -s -o /dev/null "http://127.0.0.1:$port/UI_login.aspx" && return 0
        sleep 1
    done
    echo "the host did not answer on port $port" >&2
    cat "$run/fastcgi.log" >&2
    return 1
}

stop() {
    local run=/tmp/welnono-$1
    for f in "$run/nginx.pid.bg" "$run/fastcgi.pid"; do
        [ -f "$f" ] && kill "$(cat "$f")" 2>/dev/null || true
    done
}

case "${1:-start}" in
    start)
        install; build
        port=${WELNONO_PORT:-8080}
        trap 'stop '"$port" EXIT INT TERM
        serve "$port" $((port + 1000))
        echo "WELNONO serves on http://127.0.0.1:$port/ (Ctrl-C stops it)"
        wait
        ;;
    test)
        install; build
        port=${WELNONO_TEST_PORT:-8180}
        rm -f "$ROOT"/src/App_Data/*.db
        trap 'stop '"$port" EXIT
        serve "$port" $((port + 1000))
        WELNONO_URL="http://127.0.0.1:$port" dotnet test "$ROOT/tests/WELNONO.Tests.vbproj" -nologo
        ;;
    *)
        echo "usage: bash welnono.sh start|test" >&2; exit 2
        ;;
esac
