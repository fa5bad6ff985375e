# Stand-in of the branch web app ("WebApp Filiali") that 014 TorviRen calls at PROPRIETA_GENERALI
# WBS_CORPORATE: POST <base>/Check_And_Create_|Check_And_Delete_|Check_And_Confirm_OrdineDaFilialeAFiliale
# with the order (042 clsWebAppFilialiORDINE) as JSON in the body (and in the query string).
# It checks the order as the callers build it and answers a 042 clsWebAppFilialiORDINE_Result in JSON:
# StatusOK/StatusCode 0 with the order it took, or StatusOK false, a code and the reason.
# The orders it has taken are kept in memory by their bar code (Create adds, Delete removes). Confirm
# looks nothing up: it checks only the order it is sent (two branches, rows with article and quantity).
import json, sys, time
from http.server import BaseHTTPRequestHandler, ThreadingHTTPServer
from urllib.parse import urlparse

ORDERS = {}
ACTIONS = ("Check_And_Create_OrdineDaFilialeAFiliale", "Check_And_Delete_OrdineDaFilialeAFiliale",
           "Check_And_Confirm_OrdineDaFilialeAFiliale")


def check(action, order):
    if not isinstance(order, dict):
        return 1, "Ordine non valido."
    if not order.get("IdAnagraficaDwh_Mittente") or not order.get("IdAnagraficaDwh_Destinatario"):
        return 2, "Filiale mittente o destinataria non indicata."
    if order.get("IdAnagraficaDwh_Mittente") == order.get("IdAnagraficaDwh_Destinatario"):
        return 3, "Filiale mittente e destinataria coincidono."
    righe = order.get("Righe") or []
    if not righe:
        return 4, "Ordine senza righe."
    for r in righe:
        if not r.get("IdArticoloDwh") or float(r.get("Qta") or 0) <= 0:
            return 5, "Riga non valida: %s" % r.get("Descrizione", "")
    key = order.get("BarCodeRiferimento") or ""
    if action.startswith("Check_And_Create_"):
        if key and key in ORDERS:
            return 6, "Ordine %s gia' presente." % key
        if key:
            ORDERS[key] = order
    elif action.startswith("Check_And_Delete_"):
        if not key or key not in ORDERS:
            return 7, "Ordine %s non trovato." % key
        del ORDERS[key]
    return 0, ""


class Handler(BaseHTTPRequestHandler):
    def do_POST(self):
        t0 = time.time()
        action = urlparse(self.path).path.rstrip("/").split("/")[-1]
        body = self.rfile.read(int(self.headers.get("Content-Length") or 0)).decode("utf-8-sig")
        if action not in ACTIONS:
            self.send_error(404)
            return
        try:
            order = json.loads(body)
        except ValueError:
            order = None
        code, msg = check(action, order)
        res = {"StatusCode": code, "StatusOK": code == 0, "StatusMessage": msg,
               "execution_time": "%.3f" % (time.time() - t0), "Ordine": order if code == 0 else None}
        data = json.dumps(res).encode("utf-8")
        self.send_response(200)
        self.send_header("Content-Type", "application/json; charset=utf-8")
        self.send_header("Content-Length", str(len(data)))
        self.end_headers()
        self.wfile.write(data)

    def log_message(self, fmt, *args):
        sys.stderr.write("%s %s\n" % (self.log_date_time_string(), fmt % args))


if __name__ == "__main__":
    ThreadingHTTPServer(("127.0.0.1", int(sys.argv[1])), Handler).serve_forever()
