#!/bin/bash
# Stand-in of the branch web app of 014 TorviRen (042 libWebAppFiliali DTOs), see server.py.
# PROPRIETA_GENERALI WBS_CORPORATE points at it (db/evolution/014_TorviRen_2.sql).
# Usage: bash stubs/WebAppFiliali/server.sh start|stop   (port: EV_WEBAPP_FILIALI_PORT, default 8042)
cd "$(dirname "$0")"
PORT="${EV_WEBAPP_FILIALI_PORT:-8042}"
PID="${TMPDIR:-/tmp}/ev_webapp_filiali_$PORT.pid"
case "$1" in
  start)
    [ -f "$PID" ] && kill -0 "$(cat "$PID")" 2>/dev/null && exit 0
    python3 server.py "$PORT" >"${PID%.pid}.log" 2>&1 &
    echo $! > "$PID"
    for i in $(seq 50); do
      python3 -c "import socket; socket.create_connection(('127.0.0.1', $PORT), 1)" 2>/dev/null && exit 0
      sleep 0.2
    done
    echo "branch web app stand-in did not start" >&2; exit 1 ;;
  stop)
    [ -f "$PID" ] && kill "$(cat "$PID")" 2>/dev/null; rm -f "$PID" ;;
  *) echo "usage: $0 start|stop" >&2; exit 2 ;;
esac
