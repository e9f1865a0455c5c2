#!/usr/bin/env python3
"""Stand-in for the web sites TorveVo reads: the directory site's index pages (searches) and
the small websites of the leads. Static files under stubs/site, served on 127.0.0.1 only by
Python's http.server; an address with a query string (/search/listings?clue=a+b&page=2) is
served from the file named by that query in the path's folder (search/listings/clue=a+b&page=2).

Usage: python3 stubs/sitesrv.py [PORT]   (default 8765; prints the port it listens on)
"""
import functools, http.server, os, sys, urllib.parse

ROOT = os.path.join(os.path.dirname(os.path.abspath(__file__)), 'site')


class Handler(http.server.SimpleHTTPRequestHandler):
    def translate_path(self, path):
        parts = urllib.parse.urlsplit(path)
        local = super().translate_path(parts.path)
        if parts.query:
            local = os.path.join(local, parts.query)
        return local

    def log_message(self, *args):
        pass


def main():
    port = int(sys.argv[1]) if len(sys.argv) > 1 else 8765
    server = http.server.ThreadingHTTPServer(('127.0.0.1', port), functools.partial(Handler, directory=ROOT))
    print(server.server_address[1], flush=True)
    server.serve_forever()


if __name__ == '__main__':
    main()
