#!/usr/bin/python3
"""Stand-in for the vendor's update server (not to be had here), written from the update client
(006 galrozaUpdate) as its code sends and reads: a "+OK" greeting, then commands each sent in one
piece without a line end (a line end is taken too), each answered by one "+OK <text>" or
"+NO <text>" line:
  HELO                   greeting back
  PROD <product>         chooses the product: the files of <folder>/<product>/
  LIST                   "+OK <count>" of the product's files
  ITEM <i>               "+OK <file name>" of file i (from 0)
  VERC <name> <version>  "+OK" when the server's file is newer than the client's version, else "+NO";
                         versions are the programs' FileVersion texts, as the client reads them
                         ("0.0.0.0" for a file that has none or that the client lacks)
  DOWN                   the file last answered "+OK" by VERC: "+OK <size> bytes", its Base64
                         lines, and a line holding only "."
  QUIT                   "+OK" and the end of the connection
Usage: updateserver.py <port> <folder> [address]   (address 127.0.0.1 by default)
"""
import base64, os, re, socketserver, sys


def file_version(path):
    """The FileVersion text of a program's version resource; "0.0.0.0" when it has none."""
    with open(path, "rb") as f:
        data = f.read()
    key = "FileVersion\0".encode("utf-16-le")
    at = data.find(key)
    while at >= 6:
        words = int.from_bytes(data[at - 4:at - 2], "little")  # wValueLength, in characters
        if int.from_bytes(data[at - 2:at], "little") == 1 and words:  # wType 1: a text value
            start = at + len(key)
            start += (4 - (start - at + 6) % 4) % 4  # the value starts on a 32-bit boundary
            return data[start:start + 2 * words].decode("utf-16-le").rstrip("\0")
        at = data.find(key, at + 1)
    return "0.0.0.0"


def version_key(text):
    numbers = [int(n) for n in re.findall(r"\d+", text)[:4]]
    return numbers + [0] * (4 - len(numbers))


class Session(socketserver.BaseRequestHandler):
    def handle(self):
        self.files, self.folder, self.chosen = [], None, None
        self.reply("+OK update server ready")
        while True:
            data = self.request.recv(65536)
            if not data:
                return
            for command in re.split(rb"\r?\n", data):
                if command.strip() and not self.run(command.decode("latin-1").strip()):
                    return

    def reply(self, text):
        self.request.sendall(text.encode("latin-1") + b"\r\n")

    def run(self, command):
        verb, _, rest = command.partition(" ")
        verb = verb.upper()
        if verb == "HELO":
            self.reply("+OK hello")
        elif verb == "PROD":
            folder = os.path.join(root, rest)
            if rest and os.path.basename(rest) == rest and os.path.isdir(folder):
                self.folder = folder
                self.files = sorted(n for n in os.listdir(folder) if os.path.isfile(os.path.join(folder, n)))
                self.reply("+OK " + rest)
            else:
                self.reply("+NO unknown product")
        elif verb == "LIST" and self.folder:
            self.reply("+OK %d" % len(self.files))
        elif verb == "ITEM" and self.folder and rest.isdigit() and int(rest) < len(self.files):
            self.reply("+OK " + self.files[int(rest)])
        elif verb == "VERC" and self.folder and rest.rpartition(" ")[0] in self.files:
            name, _, theirs = rest.rpartition(" ")
            self.chosen = None
            ours = file_version(os.path.join(self.folder, name))
            if version_key(ours) > version_key(theirs):
                self.chosen = name
                self.reply("+OK " + ours)
            else:
                self.reply("+NO up to date")
        elif verb == "DOWN" and self.chosen:
            with open(os.path.join(self.folder, self.chosen), "rb") as f:
                data = f.read()
            text = base64.encodebytes(data).decode("ascii").replace("\n", "\r\n")
            self.request.sendall(("+OK %d bytes\r\n%s\r\n.\r\n" % (len(data), text.rstrip("\r\n"))).encode("ascii"))
            self.chosen = None
        elif verb == "QUIT":
            self.reply("+OK bye")
            return False
        else:
            self.reply("+NO " + (verb or "?"))
        return True


if __name__ == "__main__":
    port, root = int(sys.argv[1]), sys.argv[2]
    socketserver.ThreadingTCPServer.allow_reuse_address = True
    with socketserver.ThreadingTCPServer((sys.argv[3] if len(sys.argv) > 3 else "127.0.0.1", port), Session) as server:
        server.serve_forever()
