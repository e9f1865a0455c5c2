#!/usr/bin/env python3
"""Stand-in for ProxyEasy's client-check servers 1-3 (settings ClientCheckServer1Url..3Url),
which tell the program where to download proxy lists from.

--mode 1 answers seven comma fields, as QueryClientcheck_GetPageSourceData_PingPong_DownloadUrl
parses them: client address, client port, method, path, user agent, download address, time.
--mode 2 and 3 answer an HTML page holding the client's address and "KEYWORD: ADDRESS, ..." as
QueryClientcheck_GetPageSourceData_DownloadUrl parses it (--keyword, as in the program's
settings ClientCheckKeyword2/3).
The download address is --download-url. Listens on 127.0.0.1 only.
"""
import argparse
import time
from http.server import BaseHTTPRequestHandler, ThreadingHTTPServer


def main():
    ap = argparse.ArgumentParser()
    ap.add_argument("--mode", type=int, choices=(1, 2, 3), required=True)
    ap.add_argument("--port", type=int, required=True)
    ap.add_argument("--download-url", required=True)
    ap.add_argument("--keyword", default="downloadurl")
    args = ap.parse_args()

    class Handler(BaseHTTPRequestHandler):
        def do_GET(self):
            host, port = self.client_address[:2]
            agent = self.headers.get("User-Agent", "").replace(",", " ")
            if args.mode == 1:
                body = ",".join([host, str(port), self.command, self.path.replace(",", " "), agent,
                                 args.download_url, time.strftime("%Y-%m-%d %H:%M:%S")])
                ctype = "text/plain"
            else:
                body = ("<html><body><h1>Client check %d</h1><p>Your address: %s, port %d</p>"
                        "<p>%s: %s, checked %s</p></body></html>"
                        % (args.mode, host, port, args.keyword, args.download_url,
                           time.strftime("%Y-%m-%d %H:%M:%S")))
                ctype = "text/html"
            data = body.encode()
            self.send_response(200)
            self.send_header("Content-Type", ctype)
            self.send_header("Content-Length", str(len(data)))
            self.end_headers()
            self.wfile.write(data)

        def log_message(self, *a):
            pass

    ThreadingHTTPServer(("127.0.0.1", args.port), Handler).serve_forever()


if __name__ == "__main__":
    main()
