#!/usr/bin/env python3
"""Stand-in for an i-Catcher Console (a device server these machines lack); not the real console.

One small HTTP server on 127.0.0.1 serving what the suite's parts call:
  GET /io/setsensor.htm?sensor=ID[&value=V]  sets a sensor's value; without value it toggles 0/1
  GET /io/sensors.xml                         lists the sensors
  GET /idomain/ping                           the console's ID and state (no login)
Everything else answers 404. The io pages ask for HTTP basic login with the user and password given.
"""
import argparse, base64, json, sys, threading
from http.server import BaseHTTPRequestHandler, ThreadingHTTPServer
from urllib.parse import urlparse, parse_qs
from xml.sax.saxutils import escape, quoteattr


def main():
    p = argparse.ArgumentParser(description=__doc__.splitlines()[0])
    p.add_argument('--port', type=int, default=8081)
    p.add_argument('--user', default='consoleuser')
    p.add_argument('--password', default='secret')
    p.add_argument('--id', default='console1', help='the ID the console reports as sourceid')
    p.add_argument('--state', choices=['running', 'paused'], default='running')
    p.add_argument('--sensors', default=__file__.rsplit('/', 1)[0] + '/sensors.json')
    args = p.parse_args()
    with open(args.sensors) as f:
        sensors = json.load(f)
    lock = threading.Lock()
    login = 'Basic ' + base64.b64encode(f'{args.user}:{args.password}'.encode()).decode()

    def caption(sensor, value):
        return next((v['caption'] for v in sensor.get('values', []) if v['value'] == value), value)

    class Handler(BaseHTTPRequestHandler):
        def answer(self, code, body, ctype='text/xml', headers=()):
            data = body.encode()
            self.send_response(code)
            self.send_header('Content-Type', ctype)
            self.send_header('Content-Length', str(len(data)))
            for k, v in headers:
                self.send_header(k, v)
            self.end_headers()
            self.wfile.write(data)

        def do_GET(self):
            url = urlparse(self.path)
            query = {k: v[0] for k, v in parse_qs(url.query).items()}
            if url.path == '/idomain/ping':
                return self.answer(200, f'<console sourceid={quoteattr(args.id)}><status><state>{args.state}</state></status></console>')
            if url.path not in ('/io/setsensor.htm', '/io/sensors.xml'):
                return self.answer(404, 'Not found', 'text/plain')
            if self.headers.get('Authorization') != login:
                return self.answer(401, 'Login required', 'text/plain', [('WWW-Authenticate', 'Basic realm="i-Catcher Console"')])
            with lock:
                if url.path == '/io/sensors.xml':
                    return self.answer(200, '<sensors>' + ''.join(self.sensor_xml(s) for s in sensors) + '</sensors>')
                sensor = next((s for s in sensors if s['id'] == query.get('sensor')), None)
                if sensor is None:
                    return self.answer(404, 'Unknown sensor', 'text/plain')
                value = query.get('value', '0' if sensor['nativevalue'] == '1' else '1')
                sensor['nativevalue'], sensor['value'] = value, caption(sensor, value)
            print(f"sensor {sensor['id']} ({sensor['name']}) set to {value}", flush=True)
            self.answer(200, 'OK', 'text/plain')

        @staticmethod
        def sensor_xml(s):
            values = ''.join(f'<value value={quoteattr(v["value"])}>{escape(v["caption"])}</value>' for v in s.get('values', []))
            return (f'<sensor><id>{escape(s["id"])}</id><name>{escape(s["name"])}</name><category>{s["category"]}</category>'
                    f'<output>{"True" if s["output"] else "False"}</output><value>{escape(s["value"])}</value>'
                    f'<nativevalue>{escape(s["nativevalue"])}</nativevalue>'
                    + (f'<values>{values}</values>' if 'values' in s else '') + '</sensor>')

        def log_message(self, *a):
            pass

    server = ThreadingHTTPServer(('127.0.0.1', args.port), Handler)
    print(f'console stand-in {args.id} ({args.state}) on 127.0.0.1:{server.server_address[1]}', flush=True)
    server.serve_forever()


if __name__ == '__main__':
    sys.exit(main())
