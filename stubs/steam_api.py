#!/usr/bin/env python3
"""Stand-in for the Steam store's app-details web API that SteamHelper.GetAppDetails reads.

Serves GET .../appdetails?appids=N on 127.0.0.1 (port from the first argument, default 8088)
from stubs/steam_apps.json, which holds each app's price overview; an id not in the file gets
success: false. Set STEAM_API_URL=http://127.0.0.1:PORT/api/ for the program.
"""
import json
import os
import sys
from http.server import BaseHTTPRequestHandler, HTTPServer
from urllib.parse import parse_qs, urlparse

DATA_FILE = os.path.join(os.path.dirname(os.path.abspath(__file__)), "steam_apps.json")


class AppDetailsHandler(BaseHTTPRequestHandler):
    def do_GET(self):
        url = urlparse(self.path)
        if not url.path.endswith("/appdetails"):
            self.send_error(404)
            return
        with open(DATA_FILE, encoding="utf-8") as data_file:
            apps = json.load(data_file)
        answer = {}
        for app_id in parse_qs(url.query).get("appids", [""])[0].split(","):
            if app_id in apps:
                answer[app_id] = {"success": True, "data": {"appid": int(app_id), "price_overview": apps[app_id]}}
            else:
                answer[app_id] = {"success": False}
        body = json.dumps(answer).encode("utf-8")
        self.send_response(200)
        self.send_header("Content-Type", "application/json; charset=utf-8")
        self.send_header("Content-Length", str(len(body)))
        self.end_headers()
        self.wfile.write(body)


if __name__ == "__main__":
    port = int(sys.argv[1]) if len(sys.argv) > 1 else 8088
    HTTPServer(("127.0.0.1", port), AppDetailsHandler).serve_forever()
