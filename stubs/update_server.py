#!/usr/bin/env python3
"""Stand-in for the vendor's update server.

A small HTTP proxy on 127.0.0.1 that answers the two requests Help > Check for updates makes: the
version file under /update/ and download.asp?File=<name>, both from files in the folder it is
given. Anything else is 404. Point the program at it with http_proxy=http://127.0.0.1:PORT.

Usage: update_server.py FOLDER [PORT]
"""
import os
import sys
from http.server import BaseHTTPRequestHandler, HTTPServer
from urllib.parse import parse_qs, urlsplit

FOLDER = sys.argv[1]
PORT = int(sys.argv[2]) if len(sys.argv) > 2 else 8080


class UpdateHandler(BaseHTTPRequestHandler):
    def do_GET(self):
        url = urlsplit(self.path)
        name = ""
        if url.path.startswith("/update/"):
            name = url.path[len("/update/"):]
        elif url.path.endswith("/download.asp"):
            name = parse_qs(url.query).get("File", [""])[0]
        path = os.path.join(FOLDER, os.path.basename(name))
        if not name or not os.path.isfile(path):
            self.send_error(404)
            return
        with open(path, "rb") as f:
            data = f.read()
        self.send_response(200)
        self.send_header("Content-Type", "application/octet-stream")
        self.send_header("Content-Length", str(len(data)))
        self.end_headers()
        self.wfile.write(data)


HTTPServer(("127.0.0.1", PORT), UpdateHandler).serve_forever()
