#!/usr/bin/env python3
"""Stand-in for the game's patch server, for running and testing AGCUpdate on this machine.

Serves a folder AGClientPatch/ (the patch notes, the patch list and two small patch zips made
from text files at start) on 127.0.0.1: port 8801 answers as PHILIPPINES, port 8802 as
SINGAPORE. Each request is logged to stderr behind the name of the datacenter that served it.
"""
import functools, http.server, os, sys, tempfile, threading, zipfile

root = os.path.join(tempfile.gettempdir(), "agcpatch")
folder = os.path.join(root, "AGClientPatch")
os.makedirs(folder, exist_ok=True)
with open(os.path.join(folder, "agcpatchnote.txt"), "w") as f:
    f.write("Patch notes from the stand-in patch server\r\n- patch0: first patch\r\n- patch1: second patch\r\n")
with open(os.path.join(folder, "agclientlist.txt"), "w") as f:
    f.write("0 patch0.zip\n1 patch1.zip\n")
for n in (0, 1):
    with zipfile.ZipFile(os.path.join(folder, "patch%d.zip" % n), "w") as z:
        z.writestr("patch%d.txt" % n, "contents of patch %d\n" % n)


def serve(port, datacenter):
    class Handler(http.server.SimpleHTTPRequestHandler):
        def log_message(self, format, *args):
            sys.stderr.write("%s %s\n" % (datacenter, format % args))

    http.server.ThreadingHTTPServer(("127.0.0.1", port), functools.partial(Handler, directory=root)).serve_forever()


threading.Thread(target=serve, args=(8801, "PHILIPPINES"), daemon=True).start()
serve(8802, "SINGAPORE")
