#!/usr/bin/python3
"""Stand-in for the site's mail server: SMTP on 127.0.0.1 with STARTTLS, checking the SMTP user
and password that Web.config gives, and storing each message in a Maildir, where a test or a
person reads it.

Usage: smtp.py WEB.CONFIG MAILDIR CERT.PEM KEY.PEM
"""
import ssl
import sys
import threading
import xml.etree.ElementTree as ET

from aiosmtpd.controller import Controller
from aiosmtpd.handlers import Mailbox
from aiosmtpd.smtp import SMTP, AuthResult, LoginPassword


def main():
    config, maildir, cert, key = sys.argv[1:5]
    settings = {e.get("key"): e.get("value") for e in ET.parse(config).getroot().iter("add") if e.get("key")}
    user = settings["SMTPUserName"].encode()
    password = settings["SMTPPassWord"].encode()

    def authenticator(server, session, envelope, mechanism, auth_data):
        ok = isinstance(auth_data, LoginPassword) and auth_data.login == user and auth_data.password == password
        return AuthResult(success=ok)

    # The site's HTML bodies come as single lines longer than RFC 5321's limit, as many servers accept.
    SMTP.line_length_limit = 1 << 20
    context = ssl.create_default_context(ssl.Purpose.CLIENT_AUTH)
    context.load_cert_chain(cert, key)
    controller = Controller(Mailbox(maildir), hostname="127.0.0.1", port=int(settings["SMTPPort"]),
                            tls_context=context, require_starttls=True,
                            authenticator=authenticator, auth_require_tls=True, auth_required=True)
    controller.start()
    print("Mail stand-in listening on 127.0.0.1:%s, storing mail in %s" % (settings["SMTPPort"], maildir), flush=True)
    threading.Event().wait()


if __name__ == "__main__":
    main()
