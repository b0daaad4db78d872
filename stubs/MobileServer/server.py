"""Stand-in for the gateway's web server that the phone dialer updates its contacts from, on
127.0.0.1, serving from the files in $VELVAVAN_MOBILE_DATA (the data folder beside this file):

HTTP ($VELVAVAN_MOBILE_HTTP_PORT, 80): GET /<USERNAME>.htm returns the file USERNAME.htm, the
contacts list ("quick dial;name;;handle;" lines).
TCP ($VELVAVAN_MOBILE_PORT, 5555): the dialer sends "USERNAME,ENCODED PASSWORD,REFRESH"; the
password is checked against accounts.txt ("username;password" lines) and answered with a 3-byte
record per contact of statuses.txt ("quick dial;status" lines, status 0-8): quick dial / 128,
quick dial % 128, status; the records end in three zero bytes. A wrong pair is answered
"ACCESS DENIED" and the three zero bytes. Every request is printed.
"""
import http.server
import os
import socket
import threading

HERE = os.path.dirname(os.path.abspath(__file__))
DATA = os.environ.get("VELVAVAN_MOBILE_DATA", os.path.join(HERE, "data"))
HTTP_PORT = int(os.environ.get("VELVAVAN_MOBILE_HTTP_PORT", "80"))
TCP_PORT = int(os.environ.get("VELVAVAN_MOBILE_PORT", "5555"))
END = b"\0\0\0"


def lines(name):
    with open(os.path.join(DATA, name), encoding="utf-8") as file:
        return [line.rstrip("\n").split(";") for line in file if line.strip()]


def decode_password(user, encoded):
    """Undoes the dialer's encoding: each character was raised by a digit of the first and
    third letters of the upper-case user name, in turn."""
    user = user.upper()
    shifts = [ord(user[0]) // 10, ord(user[0]) % 10, ord(user[2]) // 10, ord(user[2]) % 10]
    return "".join(chr(ord(c) - shifts[i % 4]) for i, c in enumerate(encoded))


class Contacts(http.server.BaseHTTPRequestHandler):
    def do_GET(self):
        print("HTTP GET " + self.path, flush=True)
        # Names are matched without regard to case, as a server on Windows matches them.
        name = os.path.basename(self.path).lower()
        path = next((os.path.join(DATA, f) for f in os.listdir(DATA) if f.lower() == name), "")
        if not name.endswith(".htm") or not path:
            self.send_error(404)
            return
        with open(path, "rb") as file:
            body = file.read()
        self.send_response(200)
        self.send_header("Content-Type", "text/html; charset=utf-8")
        self.send_header("Content-Length", str(len(body)))
        self.end_headers()
        self.wfile.write(body)

    def log_message(self, *args):
        pass


def answer(request):
    parts = request.split(",")
    if len(parts) != 3 or parts[2] != "REFRESH" or len(parts[0]) < 3:
        return b"ACCESS DENIED" + END
    accounts = {fields[0].upper(): fields[1] for fields in lines("accounts.txt")}
    if accounts.get(parts[0].upper()) != decode_password(parts[0], parts[1]):
        return b"ACCESS DENIED" + END
    records = bytearray()
    for quick_dial, status in lines("statuses.txt"):
        records += bytes([int(quick_dial) // 128, int(quick_dial) % 128, int(status)])
    return bytes(records) + END


def serve_statuses():
    server = socket.socket()
    server.setsockopt(socket.SOL_SOCKET, socket.SO_REUSEADDR, 1)
    server.bind(("127.0.0.1", TCP_PORT))
    server.listen(5)
    while True:
        connection, _ = server.accept()
        request = connection.recv(4096).decode("latin-1")
        print("TCP " + request, flush=True)
        connection.sendall(answer(request))
        connection.close()


if __name__ == "__main__":
    threading.Thread(target=serve_statuses, daemon=True).start()
    print("mobile server on 127.0.0.1:%d (HTTP) and :%d" % (HTTP_PORT, TCP_PORT), flush=True)
    http.server.HTTPServer(("127.0.0.1", HTTP_PORT), Contacts).serve_forever()
