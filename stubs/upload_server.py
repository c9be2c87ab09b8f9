#!/usr/bin/env python3
"""Stand-in for uploads.example, the program maker's screenshot upload server (BatchScreenShare).

    python3 stubs/upload_server.py PORT STORAGE_FOLDER

Listens on 127.0.0.1:PORT. Takes requests sent to it as a proxy (request lines such as
"POST http://uploads.example/opl/upload_scr.php") as well as plain ones, so the dialog reaches it
with http_proxy=http://127.0.0.1:PORT.
  /opl/upload_scr_check.php  form fields HASH, GAMEID -> "EXISTS" when a stored file has that MD5, else "UPLOAD"
  /opl/upload_scr.php        multipart file upload -> stored in STORAGE_FOLDER under its own name, "OK"
Python 3 standard library only.
"""
import email.parser, hashlib, os, sys, urllib.parse
from http.server import BaseHTTPRequestHandler, ThreadingHTTPServer

STORE = ""

def stored_hashes():
    for name in os.listdir(STORE):
        with open(os.path.join(STORE, name), "rb") as f:
            yield hashlib.md5(f.read()).hexdigest()

class Handler(BaseHTTPRequestHandler):
    def answer(self, code, text):
        body = text.encode()
        self.send_response(code)
        self.send_header("Content-Type", "text/plain")
        self.send_header("Content-Length", str(len(body)))
        self.end_headers()
        self.wfile.write(body)

    def do_POST(self):
        path = urllib.parse.urlsplit(self.path).path
        body = self.rfile.read(int(self.headers.get("Content-Length", 0)))
        ctype = self.headers.get("Content-Type", "")
        if path == "/opl/upload_scr_check.php":
            form = urllib.parse.parse_qs(body.decode("ascii", "replace"))
            if not form.get("HASH") or not form.get("GAMEID"):
                return self.answer(400, "ERROR: HASH and GAMEID needed")
            found = form["HASH"][0].lower() in set(stored_hashes())
            return self.answer(200, "EXISTS" if found else "UPLOAD")
        if path == "/opl/upload_scr.php":
            msg = email.parser.BytesParser().parsebytes(
                b"Content-Type: " + ctype.encode() + b"\r\n\r\n" + body)
            for part in msg.get_payload() if msg.is_multipart() else []:
                name = os.path.basename((part.get_filename() or "").replace("\\", "/"))
                if name:
                    with open(os.path.join(STORE, name), "wb") as f:
                        f.write(part.get_payload(decode=True))
                    return self.answer(200, "OK")
            return self.answer(400, "ERROR: no file")
        self.answer(404, "not found")

if __name__ == "__main__":
    port, STORE = int(sys.argv[1]), sys.argv[2]
    os.makedirs(STORE, exist_ok=True)
    ThreadingHTTPServer(("127.0.0.1", port), Handler).serve_forever()
