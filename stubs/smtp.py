"""Stand-in for the SMTP servers the suite sends to: Debian's aiosmtpd on this machine.

Each accepted message is kept as <folder>/<time>-<n>.eml, headed by X-Envelope-From and
X-Envelope-To lines that record the SMTP envelope. A recipient whose local part starts with
"refused" gets 550, as a server that does not know the mailbox answers. AUTH LOGIN/PLAIN is
offered without TLS and takes the one user:password given in SMTP_AUTH, if set.
Usage: python3 smtp.py <host> <port> <folder>
"""
import itertools, os, sys, time

from aiosmtpd.controller import Controller
from aiosmtpd.smtp import AuthResult, LoginPassword


class Store:
    def __init__(self, folder):
        self.folder = folder
        self.count = itertools.count()

    async def handle_RCPT(self, server, session, envelope, address, rcpt_options):
        if address.split("@")[0].lower().startswith("refused"):
            return "550 5.1.1 Mailbox unavailable"
        envelope.rcpt_tos.append(address)
        return "250 OK"

    async def handle_DATA(self, server, session, envelope):
        name = os.path.join(self.folder, "%d-%04d.eml" % (time.time_ns(), next(self.count)))
        head = "X-Envelope-From: %s\r\nX-Envelope-To: %s\r\n" % (envelope.mail_from, ", ".join(envelope.rcpt_tos))
        with open(name + ".part", "wb") as f:
            f.write(head.encode() + envelope.original_content)
        os.rename(name + ".part", name)
        return "250 OK"


def authenticate(server, session, envelope, mechanism, auth_data):
    wanted = os.environ.get("SMTP_AUTH", "")
    if isinstance(auth_data, LoginPassword) and wanted:
        given = auth_data.login.decode() + ":" + auth_data.password.decode()
        return AuthResult(success=given == wanted)
    return AuthResult(success=False)


if __name__ == "__main__":
    host, port, folder = sys.argv[1], int(sys.argv[2]), sys.argv[3]
    os.makedirs(folder, exist_ok=True)
    controller = Controller(Store(folder), hostname=host, port=port, authenticator=authenticate,
                            auth_require_tls=False, auth_required=False)
    controller.start()
    try:
        while True:
            time.sleep(3600)
    finally:
        controller.stop()
