#!/usr/bin/env python3
# Stand-in for the on-line services BBlogger's ClassWeb talks to: the QRZ.com XML callbook (session key and
# callsign look-up), the HamQTH XML callbook, eQSL (ImportADIF upload, DownloadInBox and its downloadedfiles/,
# answered as eQSL's ADIF and HTML result text) and the program's start notice (answered with the update list
# "<NAME>yyyymmdd<", one CRLF-ended line each). Every answer is computed from the data folder given:
#   accounts.txt   "<service> <user> <password>" (service qrz, hamqth or eqsl); lines starting "#" are notes
#   callbook.txt   tab-separated: call, first name, last name, street, city, state, zip, grid, email, QSL manager
#   eqsl/<USER>.adi   the user's eQSL inbox (ADIF; QSLRDATE is the date the card came in)
#   versions.txt   "<NAME> <yyyymmdd>" per line, the versions the start notice answers with ("#" lines are notes)
# Uploaded QSOs go, for as long as the server runs, into the inbox of the call they were made with.
# A HamQTH upload (POST to /hamqth/..., the station's call and the QSO's ADIF row) is written to standard error.
# Usage: webservices.py <data folder> [port, default 80]; it listens on 127.0.0.1 only. Paths (the defaults of
# BBLconfig.ini's [WebServices] and [QRZ.COM] LinkToQRZ): /qrz/ /hamqth/xml.php /eqsl/ /info/
import hashlib, os, re, sys, threading, datetime
from http.server import BaseHTTPRequestHandler, ThreadingHTTPServer
from urllib.parse import unquote_plus, urlsplit
from xml.sax.saxutils import escape

DATA = sys.argv[1] if len(sys.argv) > 1 else os.path.join(os.path.dirname(os.path.abspath(__file__)), "data")
LOCK = threading.Lock()
UPLOADED = {}   # user (upper case) -> ADIF records sent to it
BUILT = {}      # "adif": the inbox file built last, fetched from downloadedfiles/

def read(name):
    try:
        with open(os.path.join(DATA, name), encoding="utf-8") as f:
            return f.read()
    except OSError:
        return ""

def fields(text):   # query or form text: QRZ separates with ';', the others with '&'
    return {unquote_plus(k).lower(): unquote_plus(v) for k, _, v in (p.partition("=") for p in re.split("[;&]", text) if p)}

def account(service, user, password):
    return any(len(p) >= 3 and p[0] == service and p[1].upper() == (user or "").upper() and p[2] == (password or "")
               for p in (l.split() for l in read("accounts.txt").splitlines()))

def key(service, user):
    return hashlib.sha1((service + ":" + user.upper()).encode()).hexdigest()[:16]

def user_of(service, k):
    return next((p[1] for p in (l.split() for l in read("accounts.txt").splitlines())
                 if len(p) >= 3 and p[0] == service and key(service, p[1]) == k), None)

def lookup(call):
    for l in read("callbook.txt").splitlines():
        c = l.split("\t")
        if len(c) >= 10 and c[0].upper() == (call or "").upper():
            return c
    return None

def qrz(q):
    head = '<?xml version="1.0" encoding="utf-8" ?>\n<QRZDatabase version="1.34" xmlns="http://xmldata.qrz.com">'
    if "username" in q:
        if not account("qrz", q["username"], q.get("password")):
            return head + "<Session><Error>Username/password incorrect</Error></Session></QRZDatabase>"
        return head + "<Session><Key>%s</Key></Session></QRZDatabase>" % key("qrz", q["username"])
    if user_of("qrz", q.get("s", "")) is None:
        return head + "<Session><Error>Session Timeout</Error></Session></QRZDatabase>"
    c = lookup(q.get("callsign"))
    if c is None:
        return head + "<Session><Error>Not found: %s</Error><Key>%s</Key></Session></QRZDatabase>" % (escape(q.get("callsign", "")), q["s"])
    return head + "<Callsign>" + "".join(
        "<%s>%s</%s>" % (t, escape(v), t) for t, v in zip(("call", "fname", "name", "addr1", "addr2", "state", "zip", "grid", "email", "qslmgr"), c) if v) \
        + "</Callsign><Session><Key>%s</Key></Session></QRZDatabase>" % q["s"]

def hamqth(q):
    head = '<?xml version="1.0"?>\n<HamQTH version="2.8" xmlns="https://www.hamqth.com">'
    if "u" in q:
        if not account("hamqth", q["u"], q.get("p")):
            return head + "<session><error>Wrong user name or password</error></session></HamQTH>"
        return head + "<session><session_id>%s</session_id></session></HamQTH>" % key("hamqth", q["u"])
    if user_of("hamqth", q.get("id", "")) is None:
        return head + "<session><error>Session does not exist or expired</error></session></HamQTH>"
    c = lookup(q.get("callsign"))
    if c is None:
        return head + "<session><error>Callsign not found</error></session></HamQTH>"
    return head + "<search>" + "".join("<%s>%s</%s>" % (t, escape(v), t) for t, v in zip(
        ("callsign", "nick", "adr_name", "adr_street1", "adr_city", "us_state", "adr_zip", "grid", "email", "qsl_via"),
        (c[0].lower(), c[1], (c[1] + " " + c[2]).strip()) + tuple(c[3:])) if v) + "</search></HamQTH>"

def hamqth_upload(f):   # certkey and id are the user's HamQTH account; adif is the station's call, a space, the ADIF row
    if not account("hamqth", f.get("certkey"), f.get("id")):
        return "Wrong user name or password", 403
    station, _, adif = f.get("adif", "").strip().partition(" ")
    r = records(adif)
    if len(r) != 1 or not tag(r[0], "CALL") or not tag(r[0], "QSO_DATE"):
        return "QSO without CALL or QSO_DATE", 400
    sys.stderr.write("hamqth upload by %s for %s: %s\n" % (f["certkey"].upper(), station.upper(), r[0]))
    return "QSO inserted", 200

def records(adif):
    body = re.split("<eoh>", adif, flags=re.I)[-1]
    return [r.strip() for r in re.split("<eor>", body, flags=re.I) if r.strip()]

def tag(record, name):
    m = re.search(r"<%s:(\d+)[^>]*>" % name, record, re.I)
    return record[m.end():m.end() + int(m.group(1))] if m else ""

def eqsl_upload(f):
    if not account("eqsl", f.get("eqsl_user"), f.get("eqsl_pswd")):
        return "<HTML><BODY>Error: No match on eQSL_User/eQSL_Pswd</BODY></HTML>"
    recs = records(f.get("adifdata", ""))
    ok = [r for r in recs if tag(r, "CALL") and tag(r, "QSO_DATE")]
    today = datetime.datetime.utcnow().strftime("%Y%m%d")
    sender = f["eqsl_user"].upper()
    with LOCK:   # the card reaches the worked station's inbox, from the uploading user
        for r in ok:
            UPLOADED.setdefault(tag(r, "CALL").upper(), []).append(
                strip(r, "CALL", "STATION_CALLSIGN") + " <CALL:%d>%s <QSLRDATE:8>%s" % (len(sender), sender, today))
    text = "Result: %d out of %d records added" % (len(ok), len(recs))
    if len(ok) < len(recs):
        text += "<BR>Error: %d records without CALL or QSO_DATE" % (len(recs) - len(ok))
    return "<HTML><BODY>%s</BODY></HTML>" % text

def strip(record, *names):
    for n in names:
        m = re.search(r"<%s:(\d+)[^>]*>" % n, record, re.I)
        if m:
            record = record[:m.start()] + record[m.end() + int(m.group(1)):]
    return record.strip()

def eqsl_inbox(q):
    user = (q.get("username") or "").upper()
    if not account("eqsl", user, q.get("password")):
        return "<HTML><BODY>Error: No such Username/Password found</BODY></HTML>"
    since = (q.get("rcvdsince") or "")[:8]
    with LOCK:
        recs = records(read(os.path.join("eqsl", user + ".adi"))) + UPLOADED.get(user, [])
    recs = [r for r in recs if tag(r, "QSLRDATE") >= since]
    adif = "ADIF 3 Export from eQSL.cc\r\nReceived eQSLs for %s\r\n<PROGRAMID:4>eQSL <EOH>\r\n%s" % (
        user, "".join(r + " <EOR>\r\n" for r in recs))
    with LOCK:
        BUILT["adif"] = adif
    return adif

def info(f):
    lines = (l.split() for l in read("versions.txt").splitlines())
    sys.stderr.write("start notice: %r\n" % f.get("info", ""))
    return "".join("<%s>%s<\r\n" % (p[0], p[1]) for p in lines if len(p) >= 2 and p[0] != "#")

class Handler(BaseHTTPRequestHandler):
    def answer(self, text, status=200, kind="text/html"):
        b = text.encode("utf-8")
        self.send_response(status)
        self.send_header("Content-Type", kind + "; charset=utf-8")
        self.send_header("Content-Length", str(len(b)))
        self.end_headers()
        self.wfile.write(b)

    def do_GET(self):
        u = urlsplit(self.path)
        p, q = u.path.lower(), fields(u.query)
        if p.startswith("/qrz"):
            return self.answer(qrz(q), kind="text/xml")
        if p.startswith("/hamqth"):
            return self.answer(hamqth(q), kind="text/xml")
        if p.endswith("/downloadinbox.cfm"):
            return self.answer(eqsl_inbox(q), kind="text/plain")
        if "/downloadedfiles/" in p:
            with LOCK:
                f = BUILT.get("adif")
            return self.answer(f, kind="text/plain") if f is not None else self.answer("Not found", 404)
        self.answer("Not found", 404)

    def do_POST(self):
        f = fields(self.rfile.read(int(self.headers.get("Content-Length") or 0)).decode("utf-8", "replace"))
        p = urlsplit(self.path).path.lower()
        if p.startswith("/hamqth"):
            return self.answer(*hamqth_upload(f))
        if p.startswith("/eqsl"):
            return self.answer(eqsl_upload(f))
        if p.startswith("/info"):
            return self.answer(info(f), kind="text/plain")
        self.answer("Not found", 404)

if __name__ == "__main__":
    ThreadingHTTPServer(("127.0.0.1", int(sys.argv[2]) if len(sys.argv) > 2 else 80), Handler).serve_forever()
