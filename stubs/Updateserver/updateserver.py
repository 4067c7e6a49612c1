#!/usr/bin/env python3
# Stand-in for the update server of the main program's internet update (Hilfe > Internetupdate,
# FrmInternetUpdate). The dialog asks its page "id_result" (setting "UpdateServerAdresse" in the
# appSettings of App.exe.config, default http://127.0.0.1:8766/) for a file named in the parameter
# id_webDateiname. This stand-in answers only the program's version file
# (id_get_programmupdate_releases): its first line is the release the server offers, the version
# this repository builds (App.vbproj sets none: 1.0.0), so the program finds no newer version.
# Given a newer version and a setup file, it answers the setup request
# (id_get_programmupdate_setupdatei) with that file's bytes. Every other file (database and
# location lists) is not found (404).
#   python3 stubs/Updateserver/updateserver.py [port] [version] [setup file]
import sys
from http.server import BaseHTTPRequestHandler, ThreadingHTTPServer
from urllib.parse import parse_qs, urlsplit

VERSION = "1.0.0"
SETUP = None


class Update(BaseHTTPRequestHandler):
    def _antworten(self, status, body):
        self.send_response(status)
        self.send_header("Content-Type", "text/plain; charset=utf-8")
        self.send_header("Content-Length", str(len(body)))
        self.end_headers()
        if self.command != "HEAD":
            self.wfile.write(body)

    def do_GET(self):
        teile = urlsplit(self.path)
        datei = parse_qs(teile.query).get("id_webDateiname", [""])[0]
        if teile.path.rstrip("/").endswith("id_result") and datei == "id_get_programmupdate_releases":
            self._antworten(200, (VERSION + "\r\n").encode("ascii"))
        elif datei == "id_get_programmupdate_setupdatei" and SETUP:
            with open(SETUP, "rb") as setup:
                self._antworten(200, setup.read())
        else:
            self._antworten(404, b"not found\n")

    do_POST = do_HEAD = do_GET


if __name__ == "__main__":
    port = int(sys.argv[1]) if len(sys.argv) > 1 else 8766
    if len(sys.argv) > 2:
        VERSION = sys.argv[2]
    if len(sys.argv) > 3:
        SETUP = sys.argv[3]
    ThreadingHTTPServer(("127.0.0.1", port), Update).serve_forever()
