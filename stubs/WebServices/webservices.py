#!/usr/bin/env python3
# Stand-in for the on-line services BBlogger's ClassWeb talks to: the QRZ.com XML callbook (session key and
# callsign look-up), the HamQTH XML callbook, eQSL (ImportADIF upload, DownloadInBox and its downloadedfiles/,
# answered as eQSL's ADIF and HTML result text, the inbox as a link to the file it built), the eQSL card image
# (GeteQSL.cfm: a link to a PNG card of the QSO found in the inbox), the QSO uploads to HRDLog (answered
# <insert>N</insert> or <error>), ClubLog ("QSO OK", "QSO Duplicate", HTTP 403 for a refused login; a post with call,
# bandid, date and time and no adif deletes that QSO: "OK", or HTTP 404 when it isn't kept) and QRZLog (POST with
# ACTION=INSERT or GET with cmd=UPLOAD: "RESULT=OK&LOGID=N&COUNT=1" or "RESULT=FAIL&REASON=...") and the program's
# start notice (answered with the update list "<NAME>yyyymmdd<", one CRLF-ended line each). Every answer is
# computed from the data folder given:
#   accounts.txt   "<service> <user> <password>" (service qrz, hamqth, eqsl, hrdlog (password: the upload code),
#                  clublog (user: the e-mail) or qrzlog (password: the logbook's API key)); lines starting "#" are notes
#   callbook.txt   tab-separated: call, first name, last name, street, city, state, zip, grid, email, QSL manager
#   eqsl/<USER>.adi   the user's eQSL inbox (ADIF; QSLRDATE is the date the card came in)
#   versions.txt   "<NAME> <yyyymmdd>" per line, the versions the start notice answers with ("#" lines are notes)
# Uploaded QSOs go, for as long as the server runs, into the inbox of the call they were made with; the QSOs
# uploaded to HRDLog, ClubLog and QRZLog are kept per account (a QSO sent twice is a duplicate) and logged on stderr.
# A HamQTH upload (POST to /hamqth/..., the station's call and the QSO's ADIF row) is written to standard error.
# Usage: webservices.py <data folder> [port, default 80]; it listens on 127.0.0.1 only. Paths (the defaults of
# BBLconfig.ini's [WebServices] and [QRZ.COM] LinkToQRZ): /qrz/ /hamqth/xml.php /eqsl/ /info/ /hrdlog/ /clublog/ /qrzlog/
import hashlib, os, re, secrets, struct, sys, threading, datetime, zlib
from http.server import BaseHTTPRequestHandler, ThreadingHTTPServer
from urllib.parse import unquote_plus, urlsplit
from xml.sax.saxutils import escape

DATA = sys.argv[1] if len(sys.argv) > 1 else os.path.join(os.path.dirname(os.path.abspath(__file__)), "data")
LOCK = threading.Lock()
UPLOADED = {}   # user (upper case) -> ADIF records sent to it
BUILT = {}      # name -> the inbox file built under that name, fetched from downloadedfiles/
CARDS = {}      # name -> PNG card image, fetched from /CFFileServlet/_cf_image/
LOGS = {}       # (service, account) -> the QSOs (call, date, time, band, mode) uploaded to it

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
        ("callsign", "nick", "adr_name", "adr_street1", "adr_city", "us_state", "adr_zip", "grid", "email", "qsl_via", "qth"),
        (c[0].lower(), c[1], (c[1] + " " + c[2]).strip()) + tuple(c[3:]) + (c[4],)) if v) + "</search></HamQTH>"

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
    name = "%s%s.adi" % (re.sub(r"\W", "", user.lower()), secrets.token_hex(4))
    with LOCK:
        BUILT[name] = adif
    return ('<HTML><BODY>Your ADIF log file has been built with %d records and is ready for download:<BR>'
            '<LI><A HREF="../downloadedfiles/%s">.ADI file</A></BODY></HTML>' % (len(recs), name))

def eqsl_card(q):
    user = (q.get("username") or "").upper()
    if not account("eqsl", user, q.get("password")):
        return "<HTML><BODY>Error: No such Username/Password found</BODY></HTML>"
    date = "%04d%02d%02d" % tuple(int(q.get(k) or 0) for k in ("qsoyear", "qsomonth", "qsoday"))
    with LOCK:
        recs = records(read(os.path.join("eqsl", user + ".adi"))) + UPLOADED.get(user, [])
    card = next((r for r in recs if tag(r, "CALL").upper() == (q.get("callsignfrom") or "").upper() and tag(r, "QSO_DATE") == date
                 and tag(r, "BAND").upper() == (q.get("qsoband") or "").upper() and tag(r, "MODE").upper() == (q.get("qsomode") or "").upper()), None)
    if card is None:
        return "<HTML><BODY>Error: No match on the QSO in the Inbox of %s</BODY></HTML>" % escape(user)
    name = "_cfimg%s.png" % secrets.token_hex(6)
    with LOCK:
        CARDS[name] = png(320, 200, hashlib.sha1(card.encode()).digest()[:3])
    return '<HTML><BODY><CENTER><img src="/CFFileServlet/_cf_image/%s" alt="" /></CENTER></BODY></HTML>' % name

def png(w, h, rgb):   # a card of one colour, taken from the QSO
    chunk = lambda t, d: struct.pack(">I", len(d)) + t + d + struct.pack(">I", zlib.crc32(t + d))
    rows = b"".join(b"\0" + bytes(rgb) * w for _ in range(h))
    return b"\x89PNG\r\n\x1a\n" + chunk(b"IHDR", struct.pack(">IIBBBBB", w, h, 8, 2, 0, 0, 0)) + chunk(b"IDAT", zlib.compress(rows)) + chunk(b"IEND", b"")

def keep(service, user, adif):   # (new QSOs, duplicates, bad records) of the upload, kept under the account
    recs = records(adif)
    ids = [tuple(tag(r, t).upper() for t in ("CALL", "QSO_DATE", "TIME_ON", "BAND", "MODE")) for r in recs]
    with LOCK:
        log = LOGS.setdefault((service, user.upper()), [])
        new = [i for i in ids if i[0] and i[1] and i not in log]
        log.extend(new)
    sys.stderr.write("%s %s: %r\n" % (service, user, new))
    return len(new), len([i for i in ids if i in log]) - len(new), len([i for i in ids if not (i[0] and i[1])])

def owner(service, password):
    return next((p[1] for p in (l.split() for l in read("accounts.txt").splitlines())
                 if len(p) >= 3 and p[0] == service and p[2] == (password or "")), None)

def hrdlog(f):
    head = '<?xml version="1.0" encoding="utf-8"?>\n<NewEntryResponse xmlns="http://xml.hrdlog.net">'
    if not account("hrdlog", f.get("callsign"), f.get("code")):
        return head + "<error>Unknown user or wrong upload code</error></NewEntryResponse>"
    new, dup, bad = keep("hrdlog", f["callsign"], f.get("adifdata", ""))
    return head + "<insert>%d</insert>%s</NewEntryResponse>" % (new, "<error>%d QSO already in the log</error>" % dup if dup else "")

def clublog(f):   # (status, text)
    if not account("clublog", f.get("email"), f.get("password")):
        return 403, "Login rejected"
    if "call" in f and "adif" not in f:
        when = (f.get("date", "").replace("-", ""), f.get("time", "").replace(":", ""))
        with LOCK:
            log = LOGS.setdefault(("clublog", f["email"].upper()), [])
            gone = [i for i in log if i[0] == f["call"].upper() and (i[1], i[2].ljust(6, "0")) == when and re.sub("[CMG]", "", i[3]) == f.get("bandid")]
            log[:] = [i for i in log if i not in gone]
        sys.stderr.write("clublog %s log: %r\n" % (f["email"], log))
        return (200, "OK") if gone else (404, "QSO not found")
    new, dup, bad = keep("clublog", f["email"], f.get("adif", ""))
    return (200, "QSO OK") if new else (200, "QSO Duplicate") if dup else (400, "Rejected: no CALL or QSO_DATE")

def qrzlog(f):
    user = owner("qrzlog", f.get("key"))
    if user is None:
        return "RESULT=FAIL&REASON=invalid api key %s&EXTENDED=" % f.get("key", "")
    if (f.get("action") or f.get("cmd") or "").upper() not in ("INSERT", "UPLOAD"):
        return "RESULT=FAIL&REASON=invalid action&EXTENDED="
    new, dup, bad = keep("qrzlog", user, f.get("adif", ""))
    if new:
        with LOCK:
            n = len(LOGS[("qrzlog", user.upper())])
        return "RESULT=OK&LOGID=%d&COUNT=%d" % (n, new)
    return "RESULT=FAIL&REASON=Unable to add QSO to database: duplicate&EXTENDED=" if dup else "RESULT=FAIL&REASON=no CALL or QSO_DATE&EXTENDED="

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
        if p.startswith("/qrzlog"):
            return self.answer(qrzlog(q), kind="text/plain")
        if p.startswith("/qrz"):
            return self.answer(qrz(q), kind="text/xml")
        if p.startswith("/hamqth"):
            return self.answer(hamqth(q), kind="text/xml")
        if p.endswith("/downloadinbox.cfm"):
            return self.answer(eqsl_inbox(q))
        if p.endswith("/geteqsl.cfm"):
            return self.answer(eqsl_card(q))
        if "/downloadedfiles/" in p:
            with LOCK:
                f = BUILT.get(u.path.rsplit("/", 1)[-1])
            return self.answer(f, kind="text/plain") if f is not None else self.answer("Not found", 404)
        if p.startswith("/cffileservlet/_cf_image/"):
            with LOCK:
                c = CARDS.get(u.path.rsplit("/", 1)[-1])
            if c is None:
                return self.answer("Not found", 404)
            self.send_response(200)
            self.send_header("Content-Type", "image/png")
            self.send_header("Content-Length", str(len(c)))
            self.end_headers()
            return self.wfile.write(c)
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
        if p.startswith("/hrdlog"):
            return self.answer(hrdlog(f), kind="text/xml")
        if p.startswith("/clublog"):
            status, text = clublog(f)
            return self.answer(text, status, kind="text/plain")
        if p.startswith("/qrzlog"):
            return self.answer(qrzlog(f), kind="text/plain")
        self.answer("Not found", 404)

if __name__ == "__main__":
    ThreadingHTTPServer(("127.0.0.1", int(sys.argv[2]) if len(sys.argv) > 2 else 80), Handler).serve_forever()
