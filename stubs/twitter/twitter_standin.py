#!/usr/bin/env python3
"""Stand-in for the Twitter API (a sign-in and posting service these machines cannot reach); not the service.

One small HTTP server on 127.0.0.1 that knows one consumer key and secret and one account, all given
at start. It checks the keys and tokens that each call sends in its OAuth Authorization header
(PLAINTEXT signature: consumer secret & token secret) and refuses anything else with 401:
  POST /oauth/request_token                 a request token for the consumer
  GET  /oauth/authorize?oauth_token=T       a page showing that request token's PIN
  POST /oauth/access_token                  request token + PIN (oauth_verifier) -> access token
  GET  /1.1/account/verify_credentials.json the account's screen name
  POST /1.1/statuses/update.json            records and prints the status
"""
import argparse, json, re, secrets, sys, threading
from http.server import BaseHTTPRequestHandler, ThreadingHTTPServer
from urllib.parse import urlparse, parse_qs, quote, unquote, urlencode


def main():
    p = argparse.ArgumentParser(description=__doc__.splitlines()[0])
    p.add_argument('--port', type=int, default=8082)
    p.add_argument('--consumer-key', default='example-key')
    p.add_argument('--consumer-secret', default='example-secret')
    p.add_argument('--account', default='ICatcherHome')
    args = p.parse_args()
    requests, access, lock = {}, {}, threading.Lock()   # token -> (secret, pin); token -> secret

    class Handler(BaseHTTPRequestHandler):
        def answer(self, code, body, ctype='text/plain'):
            data = body.encode()
            self.send_response(code)
            self.send_header('Content-Type', ctype)
            self.send_header('Content-Length', str(len(data)))
            self.end_headers()
            self.wfile.write(data)

        def signed(self, tokens):
            """The OAuth fields if the consumer and the token (when tokens is given) check out, else None."""
            oauth = {k: unquote(v) for k, v in re.findall(r'(\w+)="([^"]*)"', self.headers.get('Authorization', ''))}
            if oauth.get('oauth_consumer_key') != args.consumer_key:
                return None
            token_secret = ''
            if tokens is not None:
                if oauth.get('oauth_token') not in tokens:
                    return None
                token_secret = tokens[oauth['oauth_token']]
                token_secret = token_secret[0] if isinstance(token_secret, tuple) else token_secret
            if oauth.get('oauth_signature') != quote(args.consumer_secret, safe='') + '&' + quote(token_secret, safe=''):
                return None
            return oauth

        def handle_call(self):
            url = urlparse(self.path)
            length = int(self.headers.get('Content-Length') or 0)
            form = {k: v[0] for k, v in parse_qs(self.rfile.read(length).decode()).items()}
            with lock:
                if (self.command, url.path) == ('POST', '/oauth/request_token') and self.signed(None):
                    token, secret = secrets.token_hex(8), secrets.token_hex(16)
                    requests[token] = (secret, f'{secrets.randbelow(10**7):07d}')
                    return self.answer(200, urlencode({'oauth_token': token, 'oauth_token_secret': secret, 'oauth_callback_confirmed': 'true'}))
                if (self.command, url.path) == ('GET', '/oauth/authorize'):
                    token = parse_qs(url.query).get('oauth_token', [''])[0]
                    if token in requests:
                        return self.answer(200, f'<html><body><p>Authorise this app, then enter this PIN:</p><code>{requests[token][1]}</code></body></html>', 'text/html')
                if (self.command, url.path) == ('POST', '/oauth/access_token'):
                    oauth = self.signed(requests)
                    if oauth and oauth.get('oauth_verifier') == requests[oauth['oauth_token']][1]:
                        del requests[oauth['oauth_token']]
                        token, secret = secrets.token_hex(12), secrets.token_hex(20)
                        access[token] = secret
                        return self.answer(200, urlencode({'oauth_token': token, 'oauth_token_secret': secret, 'screen_name': args.account}))
                if (self.command, url.path) == ('GET', '/1.1/account/verify_credentials.json') and self.signed(access):
                    return self.answer(200, json.dumps({'screen_name': args.account}), 'application/json')
                if (self.command, url.path) == ('POST', '/1.1/statuses/update.json') and self.signed(access) and form.get('status'):
                    print(f"@{args.account} tweeted: {form['status']}", flush=True)
                    return self.answer(200, json.dumps({'text': form['status'], 'user': {'screen_name': args.account}}), 'application/json')
            self.answer(401, 'Could not authenticate you.')

        do_GET = do_POST = handle_call

        def log_message(self, *a):
            pass

    server = ThreadingHTTPServer(('127.0.0.1', args.port), Handler)
    print(f'Twitter API stand-in for @{args.account} on 127.0.0.1:{server.server_address[1]}', flush=True)
    server.serve_forever()


if __name__ == '__main__':
    sys.exit(main())
