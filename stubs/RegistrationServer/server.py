#!/usr/bin/env python3
# Stand-in for the vendor's registration (licence) server and for the sites that the activation
# wizard (009_welrivel) probes, none of which can be reached. welrivel reaches it as its HTTP proxy
# (http_proxy=http://127.0.0.1:PORT), so every request comes here with its full URL.
# GET answers the connectivity probes (and any page) with the host and path asked for.
# POST .../Registration/AutoA.jsp (register) and .../Auto.jsp (activate) read the request's
# key=value lines and, being a licence server, always refuse, in the form the wizard shows a
# refusal: a reply starting with "ERROR". It issues no key.
# Usage: server.py PORT
import sys
from http.server import BaseHTTPRequestHandler, ThreadingHTTPServer
from urllib.parse import urlsplit

MACHINE = ("DriveSerial", "DriveSize", "MAC", "MotherBoardID", "ProcessorID")
NEEDED = {"AutoA.jsp": MACHINE + ("Email", "Name"),
          "Auto.jsp": MACHINE + ("Email", "Name", "LicenseKey")}


class Handler(BaseHTTPRequestHandler):
    protocol_version = "HTTP/1.1"

    def reply(self, code, text):
        body = text.encode("utf-8")
        self.send_response(code)
        self.send_header("Content-Type", "text/plain; charset=utf-8")
        self.send_header("Content-Length", str(len(body)))
        self.end_headers()
        self.wfile.write(body)

    def do_GET(self):
        url = urlsplit(self.path)
        self.reply(200, (url.netloc or self.headers.get("Host", "")) + (url.path or "/") + " reached")

    def do_POST(self):
        url = urlsplit(self.path)
        data = self.rfile.read(int(self.headers.get("Content-Length", 0))).decode("utf-8", "replace")
        fields = dict(line.split("=", 1) for line in data.splitlines() if "=" in line)
        page = url.path.rsplit("/", 1)[-1]
        if page not in NEEDED:
            return self.reply(404, "ERROR: no page " + url.path)
        missing = [k for k in NEEDED[page] if k not in fields]
        if missing:
            text = "ERROR: the request lacks " + ", ".join(missing)
        elif page == "AutoA.jsp":
            text = "ERROR: registration refused for %s (%s): no license key is issued for machine %s." % (
                fields["Name"], fields["Email"], fields["DriveSerial"] or fields["MAC"])
        else:
            text = "ERROR: activation refused for license key '%s' of %s on machine %s." % (
                fields["LicenseKey"], fields["Email"], fields["DriveSerial"] or fields["MAC"])
        self.reply(200, text)


class Server(ThreadingHTTPServer):
    def handle_error(self, request, client_address):
        pass  # a client that drops its kept-alive connection


Server(("127.0.0.1", int(sys.argv[1])), Handler).serve_forever()
