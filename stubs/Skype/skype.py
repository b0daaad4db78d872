"""Stand-in for the Skype desktop client: answers the Skype text API (protocol 2) that the
program sends through the window-message stand-in (stubs/native), on 127.0.0.1.

API port ($VELVAVAN_SKYPE_PORT, 27272): a text line per command and reply ("\\", CR and LF
escaped). "#DISCOVER hwnd" is answered "#ATTACH 1" (pending) and "#ATTACH 0" (success).
The contacts come from the file $VELVAVAN_SKYPE_CONTACTS (contacts.txt beside this file):
handle;full name;display name;online status;speed dial. A call's SET_OUTPUT file is written when
the call ends (write_call_output).

Control port ($VELVAVAN_SKYPE_CONTROL_PORT, 27273), for tries, a line each:
  RING handle            the contact calls in
  CALL handle            the user calls the contact from the client itself
  ANSWER handle          the contact answers the call
  HANGUP handle          the contact hangs up
  CHAT handle text       the contact sends a chat message
  DTMF handle key        the contact presses a key in the call
  STATUS handle status   the contact's online status changes
  ASK handle full name   a user asks to be added as a contact (BUDDYSTATUS 2)
  LOGOUT                 the user is logged out (CONNSTATUS LOGGEDOUT)
  DROP                   the connection to the program is dropped
Every line received and sent is printed.
"""
import itertools
import os
import socket
import threading
import time
import wave

HERE = os.path.dirname(os.path.abspath(__file__))
API_PORT = int(os.environ.get("VELVAVAN_SKYPE_PORT", "27272"))
CONTROL_PORT = int(os.environ.get("VELVAVAN_SKYPE_CONTROL_PORT", "27273"))
CONTACTS = os.environ.get("VELVAVAN_SKYPE_CONTACTS", os.path.join(HERE, "contacts.txt"))
ENDED = ("FINISHED", "FAILED", "REFUSED", "BUSY", "MISSED", "CANCELLED")

lock = threading.RLock()
programs = []
numbers = itertools.count(1001)
user = {"HANDLE": "velvavan.user", "FULLNAME": "VelvaVan User", "PSTN_BALANCE": "1000",
        "PSTN_BALANCE_CURRENCY": "EUR", "USERSTATUS": "ONLINE"}
contacts = {}
calls = {}
messages = {}


def read_contacts():
    with open(CONTACTS, encoding="utf-8") as lines:
        for line in lines:
            fields = line.rstrip("\n").split(";")
            if len(fields) == 5 and not line.startswith("#"):
                contacts[fields[0]] = {"FULLNAME": fields[1], "DISPLAYNAME": fields[2],
                                       "ONLINESTATUS": fields[3], "SPEEDDIAL": fields[4], "BUDDYSTATUS": "3"}


def escape(text):
    return text.replace("\\", "\\\\").replace("\n", "\\n").replace("\r", "\\r")


def unescape(text):
    return text.replace("\\\\", "\0").replace("\\n", "\n").replace("\\r", "\r").replace("\0", "\\")


def reply(line):
    print("<- " + line, flush=True)
    data = (escape(line) + "\n").encode("utf-8")
    with lock:
        for program in list(programs):
            try:
                program.sendall(data)
            except OSError:
                programs.remove(program)


def set_call_status(number, status):
    calls[number]["STATUS"] = status
    reply("CALL %d STATUS %s" % (number, status))
    if status in ENDED:
        try:
            if "OUTPUT" in calls[number]:
                write_call_output(*calls[number]["OUTPUT"])
        except (OSError, wave.Error) as error:
            print("!! " + str(error), flush=True)
        del calls[number]


def write_call_output(path, started):
    """ALTER CALL n SET_OUTPUT FILE="path": what the contact said from then to the end of the call,
    as a WAV (16 kHz, 16-bit mono). The contact's voice is the WAV $VELVAVAN_SKYPE_CALL_AUDIO of
    that format, repeated, or silence. Windows paths are taken with either separator."""
    frames = int((time.time() - started) * 16000)
    voice = b""
    if os.environ.get("VELVAVAN_SKYPE_CALL_AUDIO"):
        with wave.open(os.environ["VELVAVAN_SKYPE_CALL_AUDIO"], "rb") as source:
            voice = source.readframes(source.getnframes())
    samples = (voice * (frames * 2 // max(1, len(voice)) + 1))[:frames * 2] if voice else bytes(frames * 2)
    with wave.open(path.replace("\\", "/"), "wb") as output:
        output.setnchannels(1)
        output.setsampwidth(2)
        output.setframerate(16000)
        output.writeframes(samples)


def call_of(handle):
    return next((number for number, call in calls.items() if call["PARTNER_HANDLE"] == handle), None)


def place_call(target):
    """CALL handle[, handle...]: routes and rings each (a contact's speed dial calls that contact,
    a number with "+" or "00" is a SkypeOut call); an unknown name fails."""
    for handle in [h.strip() for h in target.split(",")]:
        handle = next((h for h, c in contacts.items() if c["SPEEDDIAL"] == handle), handle)
        number = next(numbers)
        calls[number] = {"PARTNER_HANDLE": handle, "STATUS": "ROUTING"}
        reply("CALL %d STATUS ROUTING" % number)
        if handle not in contacts and not handle.startswith(("+", "00")):
            reply("CALL %d FAILUREREASON 4" % number)
            set_call_status(number, "FAILED")
        else:
            set_call_status(number, "RINGING")


def command(line):
    line = unescape(line)
    print("-> " + line, flush=True)
    words = line.split(" ")
    upper = [w.upper() for w in words]
    with lock:
        if line.startswith("#DISCOVER"):
            reply("#ATTACH 1")
            reply("#ATTACH 0")
        elif upper[0] == "PING":
            reply("PONG")
        elif upper[0] == "PROTOCOL":
            reply("PROTOCOL " + (words[1] if len(words) > 1 else "1"))
        elif upper[:2] == ["GET", "USERSTATUS"]:
            reply("USERSTATUS " + user["USERSTATUS"])
        elif upper[:2] == ["SET", "USERSTATUS"] and len(words) > 2:
            user["USERSTATUS"] = upper[2]
            reply("USERSTATUS " + upper[2])
        elif upper[:2] == ["GET", "CURRENTUSERHANDLE"]:
            reply("CURRENTUSERHANDLE " + user["HANDLE"])
        elif upper[:2] == ["GET", "PROFILE"] and len(words) > 2:
            reply("PROFILE %s %s" % (upper[2], user.get(upper[2], "")))
        elif upper[:2] == ["SEARCH", "FRIENDS"]:
            reply("USERS " + ", ".join(h for h, c in contacts.items() if c["BUDDYSTATUS"] == "3"))
        elif upper[:2] == ["GET", "USER"] and len(words) > 3:
            contact = contacts.get(words[2])
            if contact is None:
                reply("USER %s BUDDYSTATUS 0" % words[2] if upper[3] == "BUDDYSTATUS" else "ERROR 26 Invalid user handle")
            else:
                reply("USER %s %s %s" % (words[2], upper[3], contact.get(upper[3], "")))
        elif upper[:2] == ["SET", "USER"] and len(words) > 4:
            contact = contacts.setdefault(words[2], {"FULLNAME": "", "DISPLAYNAME": "", "ONLINESTATUS": "OFFLINE",
                                                     "SPEEDDIAL": "", "BUDDYSTATUS": "0"})
            value = words[4] if upper[3] == "BUDDYSTATUS" else " ".join(words[4:])
            contact[upper[3]] = "3" if upper[3] == "BUDDYSTATUS" and value == "2" else value
            reply("USER %s %s %s" % (words[2], upper[3], contact[upper[3]]))
        elif upper[0] == "CALL" and len(words) > 1:
            place_call(" ".join(words[1:]))
        elif upper[:2] == ["GET", "CALL"] and len(words) > 3:
            call = calls.get(int(words[2]))
            reply("CALL %s %s %s" % (words[2], upper[3], call.get(upper[3], "")) if call else "ERROR 11 Invalid call id")
        elif upper[:2] == ["SET", "CALL"] and len(words) > 4:
            number = int(words[2])
            if number not in calls:
                reply("ERROR 11 Invalid call id")
            elif upper[3] == "STATUS":
                set_call_status(number, {"ONHOLD": "LOCALHOLD"}.get(upper[4], upper[4]))
            else:
                reply(line)
        elif upper[:2] == ["ALTER", "CALL"] and len(words) > 3:
            if upper[3] == "SET_OUTPUT" and int(words[2]) in calls and line.find('FILE="') > 0:
                calls[int(words[2])]["OUTPUT"] = (line.split('FILE="', 1)[1].rstrip('"'), time.time())
            reply(line)
        elif upper[0] == "MESSAGE" and len(words) > 2:
            number = next(numbers)
            reply("MESSAGE %d STATUS SENDING" % number)
            reply("MESSAGE %d STATUS SENT" % number)
        elif upper[:2] == ["GET", "MESSAGE"] and len(words) > 3:
            message = messages.get(int(words[2]))
            reply("MESSAGE %s %s %s" % (words[2], upper[3], message.get(upper[3], "")) if message else "ERROR 14 Invalid message id")
        elif upper[:2] == ["SET", "MESSAGE"] and len(words) > 3:
            reply("MESSAGE %s %s" % (words[2], " ".join(words[3:])))
        elif upper[:2] in (["SET", "AUDIO_IN"], ["SET", "AUDIO_OUT"]):
            reply(upper[1] + " " + " ".join(words[2:]))
        elif upper[0] in ("BTN_PRESSED", "BTN_RELEASED"):
            reply(line)
        else:
            reply("ERROR 2 Unknown command")


def control(line):
    words = line.split(" ", 2)
    name = words[0].upper()
    with lock:
        if name == "RING" and len(words) > 1:
            number = next(numbers)
            calls[number] = {"PARTNER_HANDLE": words[1], "STATUS": "RINGING"}
            reply("CALL %d STATUS RINGING" % number)
        elif name in ("ANSWER", "HANGUP") and call_of(words[1]) is not None:
            set_call_status(call_of(words[1]), "INPROGRESS" if name == "ANSWER" else "FINISHED")
        elif name == "CALL" and len(words) > 1:
            place_call(words[1])
        elif name == "CHAT" and len(words) > 2:
            number = next(numbers)
            messages[number] = {"PARTNER_HANDLE": words[1], "BODY": words[2], "STATUS": "RECEIVED"}
            reply("MESSAGE %d STATUS RECEIVED" % number)
        elif name == "DTMF" and len(words) > 2 and call_of(words[1]) is not None:
            reply("CALL %d DTMF %s" % (call_of(words[1]), words[2]))
        elif name == "STATUS" and len(words) > 2 and words[1] in contacts:
            contacts[words[1]]["ONLINESTATUS"] = words[2].upper()
            reply("USER %s ONLINESTATUS %s" % (words[1], words[2].upper()))
        elif name == "ASK" and len(words) > 1:
            contacts[words[1]] = {"FULLNAME": " ".join(words[2:]) or words[1], "DISPLAYNAME": "", "ONLINESTATUS": "ONLINE",
                                  "SPEEDDIAL": "", "BUDDYSTATUS": "2"}
            reply("USER %s BUDDYSTATUS 2" % words[1])
        elif name == "LOGOUT":
            reply("CONNSTATUS LOGGEDOUT")
        elif name == "DROP":
            for program in list(programs):
                program.shutdown(socket.SHUT_RDWR)
        else:
            print("?? " + line, flush=True)


def serve(connection, on_line, is_program):
    if is_program:
        with lock:
            programs.append(connection)
    pending = b""
    try:
        while True:
            data = connection.recv(65536)
            if not data:
                break
            pending += data
            while b"\n" in pending:
                line, pending = pending.split(b"\n", 1)
                on_line(line.decode("utf-8", "replace").rstrip("\r"))
    except OSError:
        pass
    with lock:
        if connection in programs:
            programs.remove(connection)
    connection.close()


def listen(port, on_line, is_program):
    server = socket.socket()
    server.setsockopt(socket.SOL_SOCKET, socket.SO_REUSEADDR, 1)
    server.bind(("127.0.0.1", port))
    server.listen(5)
    while True:
        connection, _ = server.accept()
        threading.Thread(target=serve, args=(connection, on_line, is_program), daemon=True).start()


def register_ui_settings():
    """Skype keeps its UI settings in HKCU\\Software\\Skype\\Phone\\UI (the installer sets
    APITimeoutDisabled there); Mono keeps that key as this file."""
    key = os.path.expanduser("~/.mono/registry/CurrentUser/software/skype/phone/ui")
    if not os.path.exists(os.path.join(key, "values.xml")):
        os.makedirs(key, exist_ok=True)
        with open(os.path.join(key, "values.xml"), "w") as values:
            values.write('<values>\n<value name="APITimeoutDisabled"\ntype="int">0</value>\n</values>\n')


if __name__ == "__main__":
    register_ui_settings()
    read_contacts()
    threading.Thread(target=listen, args=(CONTROL_PORT, control, False), daemon=True).start()
    print("Skype stand-in on 127.0.0.1:%d, control on 127.0.0.1:%d" % (API_PORT, CONTROL_PORT), flush=True)
    listen(API_PORT, command, True)
