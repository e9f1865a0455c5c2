#!/usr/bin/env python3
"""Stand-in for ProxyEasy's proxy judge (setting ProxyJudgeUrl).

Echoes what it sees of each request: the proxy-revealing headers Via, X-Forwarded-For,
Forwarded, Client-IP and X-Tinyproxy, then the remote address, each followed by the marker text
that VOpenerWebUrl splits the answer on (--marker). Listens on 127.0.0.1; the proxies of
pe_start.sh send from other loopback addresses, so it tells the program's address from theirs.
A query "?delay=MS" makes the answer take about MS milliseconds: the headers go at once, the
body in two halves, MS/2 apart.
"""
import argparse
import time
from http.server import BaseHTTPRequestHandler, ThreadingHTTPServer

HEADERS = ("Via", "X-Forwarded-For", "Forwarded", "Client-IP", "X-Tinyproxy")


def main():
    ap = argparse.ArgumentParser()
    ap.add_argument("--port", type=int, default=18430)
    ap.add_argument("--marker", default="discuz.net")
    args = ap.parse_args()

    class Handler(BaseHTTPRequestHandler):
        def do_GET(self):
            values = [self.headers.get(h, "") for h in HEADERS] + [self.client_address[0]]
            data = "".join(" %s %s\n" % (v, args.marker) for v in values).encode()
            delay = 0
            if "delay=" in self.path:
                delay = int(self.path.split("delay=")[1].split("&")[0]) / 1000.0
            self.send_response(200)
            self.send_header("Content-Type", "text/plain")
            self.send_header("Content-Length", str(len(data)))
            self.end_headers()
            half = len(data) // 2
            time.sleep(delay / 2)
            self.wfile.write(data[:half])
            self.wfile.flush()
            time.sleep(delay / 2)
            self.wfile.write(data[half:])

        def log_message(self, *a):
            pass

    ThreadingHTTPServer(("127.0.0.1", args.port), Handler).serve_forever()


if __name__ == "__main__":
    main()
