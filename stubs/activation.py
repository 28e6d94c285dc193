"""Stand-in for the vendor's activation (licence) server, which is not to be had here.

It always refuses: each connection is greeted with "-ERR" and a reason, and every line the client
sends after that gets the same answer, so the activation client (017 Tools: Activate, ActiveKey and
their dialogs) gets its refusal and no key is ever activated or confirmed.
Usage: python3 activation.py [host] [port ...]  (default 127.0.0.1 and the ports the console and
the engine try: 4000 443 21 119)
"""
import socketserver, sys, threading

REFUSAL = b"-ERR this activation server accepts no product key\r\n"


class Refuse(socketserver.StreamRequestHandler):
    def handle(self):
        self.wfile.write(REFUSAL)
        for line in self.rfile:
            self.wfile.write(REFUSAL)


class Server(socketserver.ThreadingTCPServer):
    allow_reuse_address = True
    daemon_threads = True


host = sys.argv[1] if len(sys.argv) > 1 else "127.0.0.1"
ports = [int(p) for p in sys.argv[2:]] or [4000, 443, 21, 119]
servers = [Server((host, port), Refuse) for port in ports]
for server in servers[1:]:
    threading.Thread(target=server.serve_forever, daemon=True).start()
servers[0].serve_forever()
