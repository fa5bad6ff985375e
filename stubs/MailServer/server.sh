#!/bin/bash
# Stand-in of the SMTP server of 014 TorviRen (smtp_sink.py: writes each mail to $EV_MAIL_DIR/*.eml)
# (TIPDOC_SEND_MAIL points the document mail at 127.0.0.1:8025).
# Usage: bash stubs/MailServer/server.sh start|stop   (port: EV_MAIL_PORT, default 8025)
cd "$(dirname "$0")"
PORT="${EV_MAIL_PORT:-8025}"
PID="${TMPDIR:-/tmp}/ev_mail_server_$PORT.pid"
case "$1" in
  start)
    [ -f "$PID" ] && kill -0 "$(cat "$PID")" 2>/dev/null && exit 0
    python3 smtp_sink.py "$PORT" >"${PID%.pid}.log" 2>&1 &
    echo $! > "$PID"
    for i in $(seq 50); do
      python3 -c "import socket; socket.create_connection(('127.0.0.1', $PORT), 1)" 2>/dev/null && exit 0
      sleep 0.2
    done
    echo "mail server did not start" >&2; exit 1 ;;
  stop)
    [ -f "$PID" ] && kill "$(cat "$PID")" 2>/dev/null; rm -f "$PID" ;;
  *) echo "usage: $0 start|stop" >&2; exit 2 ;;
esac
