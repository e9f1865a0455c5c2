#!/usr/bin/env python3
"""Stand-in for ProxyEasy's configuration/update server (setting ServerData).

Start-up (InitializeFromServer) asks  GET /?product=NAME&version=V  and gets "ok,NAME,V" back
when both are given ("error,..." otherwise). The updater (UpdateApp) asks  GET /?update=V  and
gets "LATEST,NAME,ADDRESS": the newest version this server was started with (--latest; by
default the asked version itself, so the program is current), its name and download address.
Listens on 127.0.0.1 only.
"""
import argparse
from http.server import BaseHTTPRequestHandler, ThreadingHTTPServer
from urllib.parse import urlparse, parse_qs


def main():
    ap = argparse.ArgumentParser()
    ap.add_argument("--port", type=int, default=18401)
    ap.add_argument("--latest", default="")
    ap.add_argument("--download", default="")
    args = ap.parse_args()

    class Handler(BaseHTTPRequestHandler):
        def do_GET(self):
            q = {k: v[0] for k, v in parse_qs(urlparse(self.path).query).items()}
            if "update" in q:
                latest = args.latest or q["update"]
                body = "%s,ProxyEasy %s,%s" % (latest, latest, args.download)
            elif q.get("product") and q.get("version"):
                body = "ok,%s,%s" % (q["product"], q["version"])
            else:
                body = "error,missing product or version"
            data = body.encode()
            self.send_response(200)
            self.send_header("Content-Type", "text/plain")
            self.send_header("Content-Length", str(len(data)))
            self.end_headers()
            self.wfile.write(data)

        def log_message(self, *a):
            pass

    ThreadingHTTPServer(("127.0.0.1", args.port), Handler).serve_forever()


if __name__ == "__main__":
    main()
