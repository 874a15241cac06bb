# The local SMTP server of MaintainanceMenu's e-mail test, where emTools' built-in accounts send
# (smtp.gmail.com:587): aiosmtpd speaking STARTTLS with the certificate given, taking any account's
# AUTH, keeping each mail in a maildir.   python3 SmtpStartTls.py host port maildir cert key
import sys, ssl, threading
from aiosmtpd.controller import Controller
from aiosmtpd.handlers import Mailbox
from aiosmtpd.smtp import AuthResult

host, port, maildir, cert, key = sys.argv[1:6]
tls = ssl.create_default_context(ssl.Purpose.CLIENT_AUTH)
tls.load_cert_chain(cert, key)
# Mono's SmtpClient speaks TLS 1.0 with the older signature algorithms.
tls.minimum_version = ssl.TLSVersion.TLSv1
tls.set_ciphers("DEFAULT:@SECLEVEL=0")
Controller(Mailbox(maildir), hostname=host, port=int(port), tls_context=tls,
           authenticator=lambda *args: AuthResult(success=True)).start()
threading.Event().wait()
