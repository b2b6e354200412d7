#!/usr/bin/env python3
"""Stand-in for Microsoft SQL Server, which cannot be had here: a small TDS 7.4 server that hands
the statements it receives to SQLite, one database file per database name.

It answers PRELOGIN (no encryption), LOGIN7 (LOGINACK in the login's database, or an error when
that database has no file), SQL batches and sp_executesql RPC requests, returning result sets
(COLMETADATA, ROW, DONE with row counts) and SQLite errors as ERROR tokens. It translates only
what the project's statements need: [db].[dbo].[table] names, TOP n, DB_NAME(),
INFORMATION_SCHEMA.TABLES, CURRENT_TIMESTAMP, and the T-SQL types of the schema script, which it
runs at start in every database given whose table is missing.

Usage: server.py --dir DIR --schema VeltanixData.sql --database NAME [--database NAME ...]
                 [--host 127.0.0.1] [--port 1433]
"""
import argparse, datetime, os, re, socketserver, sqlite3, struct, sys, threading

# Packet types
SQL_BATCH, RPC, TABULAR, ATTENTION, LOGIN7, PRELOGIN = 0x01, 0x03, 0x04, 0x06, 0x10, 0x12
# Token types
COLMETADATA, ROW, ERROR, LOGINACK, ENVCHANGE, DONE, DONEPROC, RETURNSTATUS = 0x81, 0xD1, 0xAA, 0xAD, 0xE3, 0xFD, 0xFE, 0x79
DONE_MORE, DONE_ERROR, DONE_COUNT, DONE_ATTN = 0x01, 0x02, 0x10, 0x20
# Data types
INTN, DATETIMN, NVARCHAR, NTEXT = 0x26, 0x6F, 0xE7, 0x63
COLLATION = bytes([0x09, 0x04, 0xD0, 0x00, 0x34])  # Latin1_General_CI_AS
TDS74 = 0x74000004
SP_EXECUTESQL = 10

sqlite3.register_converter("DATETIME", lambda b: datetime.datetime.fromisoformat(b.decode()))


class SqlError(Exception):
    def __init__(self, number, message):
        super().__init__(message)
        self.number = number


def ucs2(text):
    return text.encode("utf-16-le")


def b_varchar(text):
    return bytes([len(text)]) + ucs2(text)


def us_varchar(text):
    return struct.pack("<H", len(text)) + ucs2(text)


# ---------------------------------------------------------------- SQL translation

def translate(sql, database, attach):
    """T-SQL as the project writes it, turned into SQLite's dialect."""
    def three_part(m):
        name = m.group(1).replace("]]", "]")
        if name.lower() == database.lower():
            return ""
        return "[" + attach(name) + "]."
    sql = re.sub(r"\[((?:[^\]]|\]\])+)\]\.\[dbo\]\.", three_part, sql)
    sql = re.sub(r"\[dbo\]\.", "", sql)
    sql = re.sub(r"\bDB_NAME\(\)", "'" + database.replace("'", "''") + "'", sql, flags=re.I)
    sql = re.sub(r"\bINFORMATION_SCHEMA\.TABLES\b",
                 "(SELECT name AS TABLE_NAME, 'BASE TABLE' AS TABLE_TYPE, 'dbo' AS TABLE_SCHEMA "
                 "FROM sqlite_master WHERE type = 'table' AND name NOT LIKE 'sqlite_%')", sql, flags=re.I)
    sql = re.sub(r"\bCURRENT_TIMESTAMP\b", "datetime('now', 'localtime')", sql, flags=re.I)
    sql = re.sub(r"\bINT\s+IDENTITY\s*\(\s*\d+\s*,\s*\d+\s*\)\s+NOT\s+NULL\s+PRIMARY\s+KEY\b",
                 "INTEGER PRIMARY KEY AUTOINCREMENT", sql, flags=re.I)
    sql = re.sub(r"\(\s*MAX\s*\)", "", sql, flags=re.I)
    top = re.match(r"(\s*SELECT\s+)TOP\s*\(?\s*(\d+)\s*\)?\s*(.*?)\s*;?\s*$", sql, flags=re.I | re.S)
    if top:
        sql = top.group(1) + top.group(3) + " LIMIT " + top.group(2)
    return sql


# ---------------------------------------------------------------- result encoding

def column_type(values):
    kinds = {type(v) for v in values if v is not None}
    if kinds and kinds <= {int}:
        return INTN
    if kinds == {datetime.datetime}:
        return DATETIMN
    return NVARCHAR


def colmetadata(names, types):
    out = bytearray([COLMETADATA]) + struct.pack("<H", len(names))
    for name, kind in zip(names, types):
        out += struct.pack("<IH", 0, 0x0001)  # user type, flags: nullable
        if kind == INTN:
            out += bytes([INTN, 8])
        elif kind == DATETIMN:
            out += bytes([DATETIMN, 8])
        else:
            out += bytes([NVARCHAR]) + struct.pack("<H", 0xFFFF) + COLLATION
        out += b_varchar(name)
    return bytes(out)


def row(values, types):
    out = bytearray([ROW])
    for value, kind in zip(values, types):
        if kind == NVARCHAR:
            if value is None:
                out += struct.pack("<Q", 0xFFFFFFFFFFFFFFFF)
            else:
                data = ucs2(str(value))
                out += struct.pack("<Q", len(data))
                if data:
                    out += struct.pack("<I", len(data)) + data
                out += struct.pack("<I", 0)
        elif value is None:
            out += b"\x00"
        elif kind == INTN:
            out += b"\x08" + struct.pack("<q", value)
        else:  # DATETIMN: days since 1900-01-01 and three-hundredths of a second since midnight
            delta = value - datetime.datetime(1900, 1, 1)
            ticks = round((delta.seconds + delta.microseconds / 1e6) * 300)
            out += b"\x08" + struct.pack("<iI", delta.days, ticks)
    return bytes(out)


def done(token, status, count, curcmd=0xC1):
    return bytes([token]) + struct.pack("<HHQ", status, curcmd, count)


def error(number, message, server="tds-stand-in"):
    body = struct.pack("<iBB", number, 1, 16) + us_varchar(message) + b_varchar(server) + b_varchar("") + struct.pack("<i", 1)
    return bytes([ERROR]) + struct.pack("<H", len(body)) + body


def envchange(kind, new, old):
    body = bytes([kind]) + new + old
    return bytes([ENVCHANGE]) + struct.pack("<H", len(body)) + body


# ---------------------------------------------------------------- request decoding

class Reader:
    def __init__(self, data, pos=0):
        self.data, self.pos = data, pos

    def take(self, n):
        chunk = self.data[self.pos:self.pos + n]
        self.pos += n
        return chunk

    def u8(self):
        return self.take(1)[0]

    def u16(self):
        return struct.unpack("<H", self.take(2))[0]

    def u32(self):
        return struct.unpack("<I", self.take(4))[0]

    def b_varchar(self):
        return self.take(self.u8() * 2).decode("utf-16-le")

    def skip_all_headers(self):
        self.pos += struct.unpack("<I", self.data[self.pos:self.pos + 4])[0]

    def plp(self):
        total = struct.unpack("<Q", self.take(8))[0]
        if total == 0xFFFFFFFFFFFFFFFF:
            return None
        data = bytearray()
        while True:
            size = self.u32()
            if size == 0:
                return bytes(data)
            data += self.take(size)

    def value(self):
        """One RPC parameter: TYPE_INFO, then its value. The callers send text only: nvarchar, and
        ntext for a statement over 4000 characters."""
        kind = self.u8()
        if kind == NVARCHAR:
            maxlen = self.u16()
            self.take(5)  # collation
            if maxlen == 0xFFFF:
                raw = self.plp()
            else:
                size = self.u16()
                raw = None if size == 0xFFFF else self.take(size)
            return None if raw is None else raw.decode("utf-16-le")
        if kind == NTEXT:
            self.u32()  # maximum length
            self.take(5)  # collation
            size = self.u32()
            return None if size == 0xFFFFFFFF else self.take(size).decode("utf-16-le")
        raise SqlError(8016, f"The stand-in does not take parameters of TDS type 0x{kind:02X}")


def parse_login(data):
    offset, length = struct.unpack_from("<HH", data, 68)
    database = data[offset:offset + length * 2].decode("utf-16-le")
    packet_size = struct.unpack_from("<I", data, 8)[0]
    return database, packet_size


def parse_rpc(data):
    r = Reader(data)
    r.skip_all_headers()
    name_len = r.u16()
    proc = r.u16() if name_len == 0xFFFF else r.take(name_len * 2).decode("utf-16-le")
    r.u16()  # option flags
    params = []
    while r.pos < len(data):
        name = r.b_varchar()
        r.u8()  # status flags
        params.append((name, r.value()))
    if proc not in (SP_EXECUTESQL, "sp_executesql"):
        raise SqlError(2812, f"Could not find stored procedure '{proc}'.")
    sql = params[0][1]
    values = {name.lstrip("@"): value for name, value in params[2:]}
    return sql, values


# ---------------------------------------------------------------- server

class Session(socketserver.BaseRequestHandler):
    def setup(self):
        self.packet_size = 4096
        self.database = None
        self.db = None

    def read_message(self):
        """One whole client message: its type and its payload, joined across packets."""
        payload, kind = bytearray(), None
        while True:
            header = self.recv_exact(8)
            if header is None:
                return None, None
            kind, status, length = header[0], header[1], struct.unpack(">H", header[2:4])[0]
            payload += self.recv_exact(length - 8) or b""
            if status & 0x01:
                return kind, bytes(payload)

    def recv_exact(self, n):
        data = bytearray()
        while len(data) < n:
            chunk = self.request.recv(n - len(data))
            if not chunk:
                return None
            data += chunk
        return bytes(data)

    def send(self, payload, kind=TABULAR):
        size = self.packet_size - 8
        chunks = [payload[i:i + size] for i in range(0, len(payload), size)] or [b""]
        for number, chunk in enumerate(chunks, 1):
            status = 0x01 if number == len(chunks) else 0x00
            self.request.sendall(struct.pack(">BBHHBB", kind, status, len(chunk) + 8, 0, number % 256, 0) + chunk)

    def handle(self):
        while True:
            kind, data = self.read_message()
            if kind is None:
                break
            try:
                if kind == PRELOGIN:
                    self.send(self.prelogin())
                elif kind == LOGIN7:
                    self.send(self.login(data))
                elif kind == SQL_BATCH:
                    r = Reader(data)
                    r.skip_all_headers()
                    self.send(self.execute(data[r.pos:].decode("utf-16-le"), {}, DONE))
                elif kind == RPC:
                    sql, values = parse_rpc(data)
                    self.send(self.execute(sql, values, DONEPROC))
                elif kind == ATTENTION:
                    self.send(done(DONE, DONE_ATTN, 0))
                else:
                    self.send(error(4002, f"The stand-in does not take TDS messages of type {kind}") + done(DONE, DONE_ERROR, 0))
            except SqlError as e:
                self.send(error(e.number, str(e)) + done(DONE, DONE_ERROR, 0))
        if self.db is not None:
            self.db.close()

    def prelogin(self):
        options = [(0x00, bytes([15, 0, 0x07, 0xD0, 0, 0])),  # version 15.0.2000
                   (0x01, b"\x02"),                             # encryption not supported
                   (0x02, b"\x00"), (0x03, b""), (0x04, b"\x00")]
        head_len = 5 * len(options) + 1
        head, body = bytearray(), bytearray()
        for token, value in options:
            head += struct.pack(">BHH", token, head_len + len(body), len(value))
            body += value
        return bytes(head) + b"\xFF" + bytes(body)

    def login(self, data):
        database, self.packet_size = parse_login(data)
        database = database or self.server.default_database
        path = self.server.file_of(database)
        if not os.path.exists(path):
            return (error(4060, f'Cannot open database "{database}" requested by the login. The login failed.')
                    + done(DONE, DONE_ERROR, 0))
        self.database = database
        self.db = sqlite3.connect(path, detect_types=sqlite3.PARSE_DECLTYPES, isolation_level=None, check_same_thread=False)
        ack = struct.pack(">BI", 1, TDS74) + b_varchar("Microsoft SQL Server") + bytes([15, 0, 0x07, 0xD0])
        return (envchange(1, b_varchar(database), b_varchar("master"))
                + envchange(7, bytes([5]) + COLLATION, b"\x00")
                + envchange(4, b_varchar(str(self.packet_size)), b_varchar("4096"))
                + bytes([LOGINACK]) + struct.pack("<H", len(ack)) + ack
                + done(DONE, 0, 0))

    def attach(self, name):
        path = self.server.file_of(name)
        if not os.path.exists(path):
            raise SqlError(208, f"Invalid object name: database '{name}' does not exist.")
        attached = [r[1] for r in self.db.execute("PRAGMA database_list")]
        if name not in attached:
            self.db.execute("ATTACH DATABASE ? AS [" + name.replace("]", "]]") + "]", (path,))
        return name.replace("]", "]]")

    def execute(self, sql, values, final):
        if self.db is None:
            raise SqlError(18456, "Login failed.")
        try:
            with self.server.lock:
                cursor = self.db.execute(translate(sql, self.database, self.attach), values)
                rows = cursor.fetchall()
        except sqlite3.Error as e:
            raise SqlError(102, str(e))
        out = bytearray()
        if cursor.description is not None:
            names = [d[0] for d in cursor.description]
            types = [column_type([r[i] for r in rows]) for i in range(len(names))]
            out += colmetadata(names, types)
            for values_ in rows:
                out += row(values_, types)
            count, command = len(rows), 0xC1  # SELECT
        else:
            count, command = max(cursor.rowcount, 0), 0xC3  # a statement that changes rows
        if final == DONEPROC:
            # the statement's count goes in DONEINPROC; the procedure's own DONEPROC carries none
            out += done(0xFF, DONE_COUNT | DONE_MORE, count, command) + bytes([RETURNSTATUS]) + struct.pack("<i", 0)
            out += done(DONEPROC, 0, 0, command)
        else:
            out += done(DONE, DONE_COUNT, count, command)
        return bytes(out)


class Server(socketserver.ThreadingTCPServer):
    allow_reuse_address = True
    daemon_threads = True

    def __init__(self, address, folder, default_database):
        super().__init__(address, Session)
        self.folder, self.default_database, self.lock = folder, default_database, threading.Lock()

    def file_of(self, database):
        return os.path.join(self.folder, re.sub(r"[^\w.-]", "_", database) + ".db")


def create_schema(path, database, schema_file):
    db = sqlite3.connect(path, isolation_level=None)
    if not db.execute("SELECT 1 FROM sqlite_master WHERE type = 'table' AND name = 'VeltanixData'").fetchone():
        with open(schema_file, encoding="utf-8") as f:
            db.executescript(translate(f.read(), database, lambda name: name))
    db.close()


def main():
    ap = argparse.ArgumentParser()
    ap.add_argument("--host", default="127.0.0.1")
    ap.add_argument("--port", type=int, default=int(os.environ.get("TDS_PORT", "1433")))
    ap.add_argument("--dir", required=True, help="folder of the database files")
    ap.add_argument("--schema", required=True, help="T-SQL script that creates the table")
    ap.add_argument("--database", action="append", required=True, help="a database to create")
    args = ap.parse_args()
    os.makedirs(args.dir, exist_ok=True)
    server = Server((args.host, args.port), args.dir, args.database[0])
    for name in args.database:
        create_schema(server.file_of(name), name, args.schema)
    sys.stderr.write(f"tds stand-in on {args.host}:{args.port}, databases {args.database}\n")
    server.serve_forever()


if __name__ == "__main__":
    main()
