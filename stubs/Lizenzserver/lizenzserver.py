#!/usr/bin/env python3
# Stand-in for the licence server of Galnelio.Lizenz (activation, check, return of a licence,
# level, update subscription, server time). It refuses every request with 403 Forbidden:
# no key is made or accepted. The client reaches it through the "ServerAdresse" setting
# (appSettings of GalnelioLizenz.exe.config / the main program's config), default
# http://127.0.0.1:8765/.
#   python3 stubs/Lizenzserver/lizenzserver.py [port]
import sys
from http.server import BaseHTTPRequestHandler, ThreadingHTTPServer


class Ablehnung(BaseHTTPRequestHandler):
    def _ablehnen(self):
        body = b"Lizenzserver: Anfrage abgelehnt\n"
        self.send_response(403)
        self.send_header("Content-Type", "text/plain; charset=utf-8")
        self.send_header("Content-Length", str(len(body)))
        self.end_headers()
        self.wfile.write(body)

    do_GET = do_POST = do_PUT = do_DELETE = do_HEAD = _ablehnen


if __name__ == "__main__":
    port = int(sys.argv[1]) if len(sys.argv) > 1 else 8765
    ThreadingHTTPServer(("127.0.0.1", port), Ablehnung).serve_forever()
