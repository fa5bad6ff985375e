#!/usr/bin/env python3
"""Stand-in of the SMTP server that 014 mails its documents through (TIPDOC_SEND_MAIL): takes each
message and writes it, as received, to <n>.eml in $EV_MAIL_DIR (default: $TMPDIR/ev_mail). No relaying."""
import os, socketserver, sys, tempfile, time

OUT = os.environ.get("EV_MAIL_DIR", os.path.join(tempfile.gettempdir(), "ev_mail"))

class Smtp(socketserver.StreamRequestHandler):
    def reply(self, text):
        self.wfile.write((text + "\r\n").encode())

    def handle(self):
        self.reply("220 localhost stand-in SMTP")
        while True:
            line = self.rfile.readline()
            if not line:
                return
            cmd = line.decode("latin-1").strip().upper()
            if cmd.startswith(("EHLO", "HELO")):
                self.reply("250 localhost")
            elif cmd.startswith("DATA"):
                self.reply("354 end with .")
                data = []
                for l in iter(self.rfile.readline, b""):
                    if l in (b".\r\n", b".\n"):
                        break
                    data.append(l[1:] if l.startswith(b"..") else l)
                os.makedirs(OUT, exist_ok=True)
                with open(os.path.join(OUT, "%d.eml" % time.time_ns()), "wb") as f:
                    f.write(b"".join(data))
                self.reply("250 queued")
            elif cmd.startswith("QUIT"):
                self.reply("221 bye")
                return
            else:  # MAIL FROM, RCPT TO, RSET, NOOP
                self.reply("250 ok")

if __name__ == "__main__":
    socketserver.ThreadingTCPServer.allow_reuse_address = True
    socketserver.ThreadingTCPServer(("127.0.0.1", int(sys.argv[1])), Smtp).serve_forever()
