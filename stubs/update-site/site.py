#!/usr/bin/env python3
# Stand-in for the update site http://update.talmetec.example/, which can't be had here: an HTTP
# server on 127.0.0.1 that serves the files of a folder (this one unless a second argument names
# another) by the URL's path. The scanner reaches it through http_proxy, so a request names the
# whole URL ("GET http://update.talmetec.example/WebshellScanner/Update.dat"); only its path counts.
# Usage: site.py PORT [FOLDER]
import functools, http.server, os, sys, urllib.parse


class Handler(http.server.SimpleHTTPRequestHandler):
    def translate_path(self, path):
        return super().translate_path(urllib.parse.urlsplit(path).path)


folder = sys.argv[2] if len(sys.argv) > 2 else os.path.dirname(os.path.abspath(__file__))
http.server.ThreadingHTTPServer(("127.0.0.1", int(sys.argv[1])),
                                functools.partial(Handler, directory=folder)).serve_forever()
