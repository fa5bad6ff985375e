#!/bin/bash
# Stand-in of the update web server of 020 AutoUpdate: a plain static HTTP server over www/
# (manifest.xml per application under updater/<app>/, files under updater/<app>/<version>/).
# Usage: bash stubs/UpdateServer/server.sh start|stop   (port: EV_UPDATE_PORT, default 8020)
cd "$(dirname "$0")"
PORT="${EV_UPDATE_PORT:-8020}"
PID="${TMPDIR:-/tmp}/ev_update_server_$PORT.pid"
case "$1" in
  start)
    [ -f "$PID" ] && kill -0 "$(cat "$PID")" 2>/dev/null && exit 0
    python3 -m http.server "$PORT" --bind 127.0.0.1 --directory www >"${PID%.pid}.log" 2>&1 &
    echo $! > "$PID"
    for i in $(seq 50); do
      python3 -c "import socket; socket.create_connection(('127.0.0.1', $PORT), 1)" 2>/dev/null && exit 0
      sleep 0.2
    done
    echo "update server did not start" >&2; exit 1 ;;
  stop)
    [ -f "$PID" ] && kill "$(cat "$PID")" 2>/dev/null; rm -f "$PID" ;;
  *) echo "usage: $0 start|stop" >&2; exit 2 ;;
esac
