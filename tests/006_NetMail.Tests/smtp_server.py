# Loopback SMTP server for the mail tests (Debian python3-aiosmtpd; run with /usr/bin/python3).
# Usage: smtp_server.py OUTDIR [USER:PASSWORD]. Listens on a free port of 127.0.0.1, prints the port, writes each
# message received as OUTDIR/mailN.txt (envelope, decoded headers, text and attachments); exits when stdin closes.
import asyncio, email, email.policy, os, sys, threading
from aiosmtpd.smtp import SMTP, AuthResult

out = sys.argv[1]
cred = sys.argv[2].split(':', 1) if len(sys.argv) > 2 else None

class Handler:
    async def handle_DATA(self, server, session, envelope):
        m = email.message_from_bytes(envelope.content, policy=email.policy.default)
        lines = ['MAIL FROM: ' + envelope.mail_from, 'RCPT TO: ' + ', '.join(envelope.rcpt_tos)]
        lines += ['%s: %s' % (k, v) for k, v in m.items()]
        for part in m.walk():
            if not part.is_multipart():
                text = part.get_payload(decode=True).decode('utf-8', 'replace')
                lines.append('Attachment %s: %s' % (part.get_filename(), text) if part.get_filename() else 'Text: ' + text)
        name = os.path.join(out, 'mail%d.txt' % sum(f.startswith('mail') for f in os.listdir(out)))
        with open(name + '.part', 'w', encoding='utf-8') as f:
            f.write('\n'.join(lines))
        os.rename(name + '.part', name)
        return '250 OK'

def auth(server, session, envelope, mechanism, data):
    return AuthResult(success=[data.login.decode(), data.password.decode()] == cred, handled=False)

kw = dict(authenticator=auth, auth_required=True, auth_require_tls=False) if cred else {}
loop = asyncio.new_event_loop()
srv = loop.run_until_complete(loop.create_server(lambda: SMTP(Handler(), **kw), '127.0.0.1', 0))
print(srv.sockets[0].getsockname()[1], flush=True)
threading.Thread(target=lambda: (sys.stdin.read(), os._exit(0)), daemon=True).start()
loop.run_forever()
