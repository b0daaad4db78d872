"""Stand-in for the USB GSM modem: answers the AT commands the program sends (Modem.vb,
ModemPort.vb) on a pseudo-terminal whose other end is linked at $VELVAVAN_MODEM_PORT
(default /dev/ttyACM0, where Mono's SerialPort.GetPortNames finds it; any path for a manual
connection). The program needs libptyshim.so preloaded to open it (stubs/native/ptyshim.c).

The modem's IMEI is $VELVAVAN_MODEM_IMEI (357713001234567), the SIM's PIN $VELVAVAN_MODEM_PIN
(1234) and PUK $VELVAVAN_MODEM_PUK (12345678); three wrong PINs block the SIM (PUK asked).
The hardware challenge AT+FMM is answered ERROR: this stand-in holds no key for it.

Control port ($VELVAVAN_MODEM_CONTROL_PORT, 27274), for tries, a line each:
  RING number          a call from number comes in (RING and +CLIP every 3 s until answered)
  ANSWER               the called party answers the program's call (ATD)
  HANGUP               the other party hangs up (NO CARRIER)
  BUSY                 the called party is busy (BUSY)
  SMS number text      an SMS from number arrives (+CMTI, read back with AT+CMGR)
  SIM PIN|PUK|READY|NONE   the SIM asks for its PIN or PUK, is ready, or is taken out
  SIGNAL n             the signal quality (+CSQ, 0-31)
  OPERATOR name        the network operator (+COPS)
  UNPLUG / PLUG        the modem is pulled out / plugged in again
Every line received and sent is printed.
"""
import datetime
import os
import pty
import select
import socket
import threading
import time
import tty

PORT = os.environ.get("VELVAVAN_MODEM_PORT", "/dev/ttyACM0")
CONTROL_PORT = int(os.environ.get("VELVAVAN_MODEM_CONTROL_PORT", "27274"))
GSM_ALPHABET = ("@£$¥èéùìòÇ\nØø\rÅåΔ_ΦΓΛΩΠΨΣΘΞ\x1bÆæßÉ !\"#¤%&'()*+,-./0123456789:;<=>?"
                "¡ABCDEFGHIJKLMNOPQRSTUVWXYZÄÖÑÜ§¿abcdefghijklmnopqrstuvwxyzäöñüà")
CALL_STATES = {"active": 0, "alerting": 3, "incoming": 4}

lock = threading.RLock()
modem = {"echo": True, "sim": "READY", "pin": os.environ.get("VELVAVAN_MODEM_PIN", "1234"),
         "puk": os.environ.get("VELVAVAN_MODEM_PUK", "12345678"), "tries": 3, "signal": 21,
         "operator": "VelvaNet", "call": None, "number": "", "master": None,
         "slave": None, "reader": None}
messages = {}


def send(*lines):
    text = "".join("\r\n%s\r\n" % line for line in lines)
    for line in lines:
        print("<- " + line, flush=True)
    with lock:
        if modem["master"] is not None:
            try:
                os.write(modem["master"], text.encode("latin-1"))
            except OSError:
                pass


def semi_octets(digits):
    digits += "F" if len(digits) % 2 else ""
    return "".join(digits[i + 1] + digits[i] for i in range(0, len(digits), 2))


def sms_deliver(sender, text):
    """An SMS-DELIVER PDU (GSM 03.40) of text in the GSM 7-bit alphabet, as AT+CMGR returns it."""
    digits = sender.lstrip("+")
    address = "%02X%s%s" % (len(digits), "91" if sender.startswith("+") else "81", semi_octets(digits))
    stamp = semi_octets(datetime.datetime.now().strftime("%y%m%d%H%M%S") + "00")
    bits = count = 0
    octets = []
    for character in text:
        bits |= (GSM_ALPHABET.index(character) if character in GSM_ALPHABET else 0x3F) << count
        count += 7
        while count >= 8:
            octets.append(bits & 0xFF)
            bits >>= 8
            count -= 8
    if count:
        octets.append(bits)
    tpdu = "04" + address + "0000" + stamp + "%02X" % len(text) + "".join("%02X" % o for o in octets)
    return "00" + tpdu, len(tpdu) // 2


def command(line):
    print("-> " + line, flush=True)
    if modem["echo"]:
        send(line)
    upper = line.upper()
    with lock:
        if upper in ("ATE0", "ATE1"):
            modem["echo"] = upper == "ATE1"
            send("OK")
        elif upper == "AT+GSN":
            send(os.environ.get("VELVAVAN_MODEM_IMEI", "357713001234567"), "OK")
        elif upper == "AT+CPIN?":
            send("+CME ERROR: 10" if modem["sim"] == "NONE" else "+CPIN: " + {"PIN": "SIM PIN", "PUK": "SIM PUK"}.get(modem["sim"], "READY"), "OK")
        elif upper.startswith("AT+CPIN="):
            enter_code(line[8:].split(","))
        elif upper == "AT+CSQ":
            send("+CSQ: %d,0" % modem["signal"], "OK")
        elif upper == "AT+COPS?":
            send('+COPS: 0,0,"%s"' % modem["operator"], "OK")
        elif upper.startswith("AT+FMM"):
            send("ERROR")
        elif upper.startswith("ATD"):
            modem["call"], modem["number"] = "alerting", line[3:].strip(" ;")
            send("OK")
        elif upper == "AT+CLCC":
            if modem["call"]:
                send('+CLCC: 1,%d,%d,0,0,"%s",129' % (modem["call"] == "incoming", CALL_STATES[modem["call"]], modem["number"]))
            send("OK")
        elif upper == "ATA":
            if modem["call"] == "incoming":
                modem["call"] = "active"
                send("OK")
            else:
                send("NO CARRIER")
        elif upper in ("ATH", "ATH0"):
            modem["call"] = None
            send("OK")
        elif upper.startswith("AT+CMGR="):
            message = messages.get(upper[8:].strip())
            send(*(("+CMGR: 0,,%d" % message[1], message[0], "OK") if message else ("+CMS ERROR: 321",)))
        elif upper.startswith("AT+CMGD="):
            messages.pop(upper[8:].strip(), None)
            send("OK")
        else:
            send("OK")


def enter_code(codes):
    """AT+CPIN=pin, or AT+CPIN=puk,newpin while the SIM is blocked."""
    if modem["sim"] == "PIN" and codes[0] == modem["pin"]:
        modem["sim"], modem["tries"] = "READY", 3
        send("OK")
    elif modem["sim"] == "PUK" and len(codes) == 2 and codes[0] == modem["puk"]:
        modem["sim"], modem["pin"], modem["tries"] = "READY", codes[1], 3
        send("OK")
    else:
        if modem["sim"] == "PIN":
            modem["tries"] -= 1
            modem["sim"] = "PUK" if modem["tries"] == 0 else "PIN"
        send("+CME ERROR: 16")


def control(line):
    words = line.split(" ", 2)
    name = words[0].upper()
    with lock:
        if name == "RING" and len(words) > 1:
            modem["call"], modem["number"] = "incoming", words[1]
            threading.Thread(target=ring, daemon=True).start()
        elif name == "ANSWER" and modem["call"] == "alerting":
            modem["call"] = "active"
        elif name in ("HANGUP", "BUSY") and modem["call"]:
            modem["call"] = None
            send("NO CARRIER" if name == "HANGUP" else "BUSY")
        elif name == "SMS" and len(words) > 2:
            index = str(len(messages) + 1)
            while index in messages:
                index = str(int(index) + 1)
            messages[index] = sms_deliver(words[1], words[2])
            send('+CMTI: "SM",%s' % index)
        elif name == "SIM" and len(words) > 1 and words[1].upper() in ("PIN", "PUK", "READY", "NONE"):
            modem["sim"] = words[1].upper()
        elif name == "SIGNAL" and len(words) > 1:
            modem["signal"] = int(words[1])
        elif name == "OPERATOR" and len(words) > 1:
            modem["operator"] = line.split(" ", 1)[1]
        elif name == "UNPLUG":
            unplug()
        elif name == "PLUG":
            plug()
        else:
            print("?? " + line, flush=True)


def ring():
    number = modem["number"]
    while modem["call"] == "incoming" and modem["number"] == number:
        send("RING", '+CLIP: "%s",145,,,,0' % number)
        time.sleep(3)


def plug():
    with lock:
        if modem["master"] is None:
            master, slave = pty.openpty()
            tty.setraw(slave)
            if os.path.lexists(PORT):
                os.remove(PORT)
            os.symlink(os.ttyname(slave), PORT)
            modem["master"], modem["slave"] = master, slave
            modem["reader"] = threading.Thread(target=read_port, args=(master,), daemon=True)
            modem["reader"].start()


def unplug():
    """As Windows tells of a removal only once the device is gone, the line is hung up first: its
    master end is closed, and the link is removed once the slave end sees the hang-up (a select
    in read_port holds the master end until it returns)."""
    with lock:
        if modem["master"] is not None:
            modem["reader"] = None
            os.close(modem["master"])
            hang_up = select.poll()
            hang_up.register(modem["slave"], select.POLLHUP)
            hang_up.poll(1000)
            os.close(modem["slave"])
            os.remove(PORT)
            modem["master"] = modem["call"] = None


def read_port(master):
    """Reads the program's lines until the modem is pulled out (unplug closes the line)."""
    pending = b""
    reader = threading.current_thread()
    while modem["reader"] is reader:
        try:
            if not select.select([master], [], [], 0.2)[0]:
                continue
            data = os.read(master, 4096)
        except OSError:
            break
        pending += data
        while b"\r" in pending or b"\n" in pending:
            end = min(i for i in (pending.find(b"\r"), pending.find(b"\n")) if i >= 0)
            line, pending = pending[:end].decode("latin-1").strip(), pending[end + 1:]
            if line:
                command(line)


def listen():
    server = socket.socket()
    server.setsockopt(socket.SOL_SOCKET, socket.SO_REUSEADDR, 1)
    server.bind(("127.0.0.1", CONTROL_PORT))
    server.listen(5)
    while True:
        connection, _ = server.accept()
        with connection, connection.makefile(encoding="utf-8") as lines:
            for line in lines:
                if line.strip():
                    control(line.strip())


if __name__ == "__main__":
    plug()
    print("Modem stand-in at %s, control on 127.0.0.1:%d" % (PORT, CONTROL_PORT), flush=True)
    try:
        listen()
    finally:
        unplug()
