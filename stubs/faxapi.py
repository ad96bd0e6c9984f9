"""Stand-in for the fax service that the API Key and settings windows post to, for running here.
Usage: faxapi.py CERT KEY STATE. Serves HTTPS on 127.0.0.1:443; the accounts are in accounts.json
beside this file, and the keys it issues are kept in the file STATE (JSON, username to key)."""
import json, os, re, secrets, ssl, string, sys
from http.server import BaseHTTPRequestHandler, ThreadingHTTPServer
from urllib.parse import parse_qs

ACCOUNTS = json.load(open(os.path.join(os.path.dirname(os.path.abspath(__file__)), 'accounts.json')))
STATE = sys.argv[3]


def issued():
    return json.load(open(STATE)) if os.path.exists(STATE) else {}


def account_of(key):
    user = next((u for u, k in issued().items() if k == key), None)
    return next((a for a in ACCOUNTS if a['username'] == user), None)


def genprintkey(form):
    for account in ACCOUNTS:
        if [form.get(f) for f in ('username', 'company', 'password')] == \
                [account['username'], account['company'], account['password']]:
            key = ''.join(secrets.choice(string.ascii_letters + string.digits) for _ in range(32))
            keys = issued()
            keys[account['username']] = key
            with open(STATE, 'w') as f:
                json.dump(keys, f)
            return 'PC: ' + key
    return 'ERR: username, company number or password is wrong'


def validateprintkey(form):
    key = form.get('apikey', '')
    if account_of(key):
        return 'APIKey: 1'
    if re.fullmatch('[A-Za-z0-9]{32}', key):
        return 'APIKey: 0'
    return 'ERR: malformed API key'


def getfaxtagnumbers(form):
    account = account_of(form.get('apikey', ''))
    return '\n'.join(account['tagnumbers']) if account else 'ERR: unknown API key'


def getemailaddress(form):
    account = account_of(form.get('apikey', ''))
    return account['email'] if account else 'ERR: unknown API key'


OPERATIONS = {f.__name__: f for f in (genprintkey, validateprintkey, getfaxtagnumbers, getemailaddress)}


class Handler(BaseHTTPRequestHandler):
    def do_POST(self):
        body = self.rfile.read(int(self.headers.get('Content-Length', 0))).decode()
        form = {k: v[0] for k, v in parse_qs(body, keep_blank_values=True).items()}
        operation = OPERATIONS.get(form.get('operation'))
        reply = (operation(form) if operation else 'ERR: unknown operation').encode()
        self.send_response(200)
        self.send_header('Content-Type', 'text/plain')
        self.send_header('Content-Length', str(len(reply)))
        self.end_headers()
        self.wfile.write(reply)

    def log_message(self, *args):
        pass


server = ThreadingHTTPServer(('127.0.0.1', 443), Handler)
context = ssl.SSLContext(ssl.PROTOCOL_TLS_SERVER)
context.load_cert_chain(sys.argv[1], sys.argv[2])
server.socket = context.wrap_socket(server.socket, server_side=True)
server.serve_forever()
