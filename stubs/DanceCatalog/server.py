#!/usr/bin/env python3
# Stand-in for the web catalogs that AMPS4's dance key tools read, which cannot be reached here:
# israelidance.com (the dance catalog: /api/v2/dancecatalog as JSONL pages and changes since a
# date, /api/en2he and /api/he2en as one JSON list) and fenrano.com (the artists:
# /api/v2/artistcatalog as JSONL). It serves the files beside it, dances.jsonl and artists.jsonl.
# The program reaches it as its HTTP proxy (http_proxy=http://127.0.0.1:PORT); the catalogs are
# https, so Mono asks the proxy to CONNECT, and this answers the tunnel itself with a certificate
# for those hosts from a certificate authority it makes in STATE (openssl) and puts in a Mono
# trust store of its own, STATE/xdg (the program trusts it when started with
# XDG_CONFIG_HOME=STATE/xdg). Any other host gets 404.
# Usage: server.py PORT STATE
import json, os, ssl, subprocess, sys
from datetime import datetime, timezone
from http.server import BaseHTTPRequestHandler, ThreadingHTTPServer
from urllib.parse import urlsplit, parse_qs

HERE = os.path.dirname(os.path.abspath(__file__))
HOSTS = ("israelidance.com", "fenrano.com")


def make_certificates(state):
    """A certificate authority, trusted in STATE/xdg's Mono store, and the hosts' certificate it signs."""
    os.makedirs(state, exist_ok=True)
    ca, key, site, site_key = (os.path.join(state, n) for n in ("ca.pem", "ca.key", "site.pem", "site.key"))
    if not os.path.exists(site):
        run = lambda *a: subprocess.run(a, check=True, capture_output=True, cwd=state)
        run("openssl", "req", "-x509", "-newkey", "rsa:2048", "-nodes", "-keyout", key, "-out", ca, "-days", "30",
            "-subj", "/CN=Dance catalog stand-in", "-addext", "basicConstraints=critical,CA:TRUE",
            "-addext", "keyUsage=critical,keyCertSign,cRLSign")
        run("openssl", "req", "-newkey", "rsa:2048", "-nodes", "-keyout", site_key, "-out", "site.csr", "-subj", "/CN=" + HOSTS[0])
        with open(os.path.join(state, "site.ext"), "w") as f:
            f.write("subjectAltName=" + ",".join("DNS:" + h for h in HOSTS) + "\nextendedKeyUsage=serverAuth\n")
        run("openssl", "x509", "-req", "-in", "site.csr", "-CA", ca, "-CAkey", key, "-CAcreateserial",
            "-out", site, "-days", "30", "-extfile", "site.ext")
        subprocess.run(["cert-sync", "--quiet", "--user", ca], check=True, capture_output=True,
                       env=dict(os.environ, XDG_CONFIG_HOME=os.path.join(state, "xdg")))
    context = ssl.SSLContext(ssl.PROTOCOL_TLS_SERVER)
    context.load_cert_chain(site, site_key)
    return context


def read_jsonl(name):
    path = os.path.join(HERE, name)
    with open(path, encoding="utf-8") as f:
        rows = [json.loads(line) for line in f if line.strip()]
    changed = datetime.fromtimestamp(os.path.getmtime(path), timezone.utc)
    return rows, changed


def stamp(t):
    return t.strftime("%Y-%m-%dT%H:%M:%S.") + "%03dZ" % (t.microsecond // 1000)


def jsonl(header, rows):
    return "\n".join(json.dumps(r, ensure_ascii=False) for r in [header] + rows) + "\n"


def since(query, changed):
    """False when the caller asks for the changes since a date that is after the file's last change."""
    start = query.get("startDate", [""])[0]
    if not start:
        return True
    return changed > datetime.strptime(start[:19], "%Y-%m-%dT%H:%M:%S").replace(tzinfo=timezone.utc)


def answer(host, path, query):
    """(status, content type, body) for a catalog request."""
    lang = query.get("lang", ["en"])[0]
    if host == "israelidance.com" and path in ("/api/v2/dancecatalog", "/api/en2he", "/api/he2en"):
        rows, changed = read_jsonl("dances.jsonl")
        if path != "/api/v2/dancecatalog":
            return 200, "application/json", json.dumps(rows, ensure_ascii=False)
        # The catalog in the language asked for lists its names in that language's order.
        rows.sort(key=lambda r: (r["EnName"] if lang == "en" else r["HeName"]).lower())
        header = {"_type": "header", "RowCount": len(rows), "LastModified": stamp(changed), "Version": "2.0"}
        if "startDate" in query:
            return 200, "application/x-ndjson", jsonl(header, rows if since(query, changed) else [])
        first = max(1, int(query.get("startRow", ["1"])[0]))
        count = int(query.get("count", [str(len(rows))])[0])
        return 200, "application/x-ndjson", jsonl(header, rows[first - 1:first - 1 + count])
    if host == "fenrano.com" and path == "/api/v2/artistcatalog":
        rows, changed = read_jsonl("artists.jsonl")
        header = {"_type": "header", "RowCount": len(rows), "LastModified": stamp(changed), "Version": "2.0"}
        return 200, "application/x-ndjson", jsonl(header, rows if since(query, changed) else [])
    return 404, "text/plain", "no page " + host + path


class Handler(BaseHTTPRequestHandler):
    protocol_version = "HTTP/1.1"
    tunnel = ""

    def do_CONNECT(self):
        host = self.path.split(":")[0]
        if host not in HOSTS:
            self.send_error(404)
            return
        self.send_response(200)
        self.end_headers()
        # From here the connection is the client's TLS session with the host.
        self.connection = self.server.context.wrap_socket(self.connection, server_side=True)
        self.rfile = self.connection.makefile("rb")
        self.wfile = self.connection.makefile("wb")
        self.tunnel = host

    def do_GET(self):
        url = urlsplit(self.path)
        host = self.tunnel or url.hostname or self.headers.get("Host", "").split(":")[0]
        code, kind, text = answer(host, url.path, parse_qs(url.query))
        body = text.encode("utf-8")
        self.send_response(code)
        self.send_header("Content-Type", kind + "; charset=utf-8")
        self.send_header("Content-Length", str(len(body)))
        self.end_headers()
        self.wfile.write(body)
        self.wfile.flush()


class Server(ThreadingHTTPServer):
    def handle_error(self, request, client_address):
        pass  # a client that drops its kept-alive connection


server = Server(("127.0.0.1", int(sys.argv[1])), Handler)
server.context = make_certificates(os.path.abspath(sys.argv[2]))
server.serve_forever()
