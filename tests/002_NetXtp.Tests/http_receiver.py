# Loopback HTTP receiver and proxy for the upload tests (Python stdlib; run with /usr/bin/python3).
# Usage: http_receiver.py OUTDIR NAME. Listens on a free port of 127.0.0.1, prints the port, and writes each request
# as OUTDIR/NAME<N>.txt: request line, headers, and each multipart part (name, file name, content). A request for an
# absolute URI (as a client sends it to a proxy) is forwarded there and the answer relayed. Exits when stdin closes.
import email.parser, email.policy, http.client, http.server, os, sys, threading, urllib.parse

out, name = sys.argv[1], sys.argv[2]

class Handler(http.server.BaseHTTPRequestHandler):
    def do_POST(self):
        body = self.rfile.read(int(self.headers.get('Content-Length', 0)))
        lines = [self.requestline] + ['%s: %s' % kv for kv in self.headers.items()]
        status = 200
        if self.path.startswith('http://'):
            u = urllib.parse.urlsplit(self.path)
            c = http.client.HTTPConnection(u.hostname, u.port)
            c.request('POST', u.path, body, {k: v for k, v in self.headers.items() if not k.lower().startswith('proxy-')})
            status = c.getresponse().status
        else:
            m = email.parser.BytesParser(policy=email.policy.default).parsebytes(
                b'Content-Type: ' + self.headers['Content-Type'].encode() + b'\r\n\r\n' + body)
            for p in m.iter_parts():
                lines.append('Part %s%s: %s' % (p.get_param('name', header='content-disposition'),
                    ' file ' + p.get_filename() if p.get_filename() else '', p.get_payload(decode=True).decode()))
        path = os.path.join(out, '%s%d.txt' % (name, sum(f.startswith(name) for f in os.listdir(out))))
        with open(path + '.part', 'w') as f:
            f.write('\n'.join(lines))
        os.rename(path + '.part', path)
        self.send_response(status)
        self.send_header('Content-Length', '0')
        self.end_headers()

    def log_message(self, *args):
        pass

srv = http.server.ThreadingHTTPServer(('127.0.0.1', 0), Handler)
print(srv.server_address[1], flush=True)
threading.Thread(target=lambda: (sys.stdin.read(), os._exit(0)), daemon=True).start()
srv.serve_forever()
