# Stand-in for SQL Server written for this project: a TDS endpoint on loopback that runs the
# T-SQL it receives on PostgreSQL (see tsql.py for the translator/interpreter, README.md for use).
#   python3 sqlserver.py serve [--port 14330]
#   python3 sqlserver.py load CATALOG file.sql ...
#   python3 sqlserver.py query CATALOG "T-SQL text"
import datetime, decimal, os, socket, struct, sys, threading, traceback, uuid
import tsql

D = decimal.Decimal
COLLATION = bytes([0x09, 0x04, 0xD0, 0x00, 0x34])  # SQL_Latin1_General_CP1_CI_AS
EPOCH = datetime.datetime(1900, 1, 1)
RPC_IDS = {10: 'sp_executesql', 11: 'sp_prepare', 12: 'sp_execute', 13: 'sp_prepexec', 15: 'sp_unprepare'}
DEBUG = os.environ.get('TDS_DEBUG')


def bvarchar(s):
    b = (s or '').encode('utf-16-le')
    return bytes([len(b) // 2]) + b


def usvarchar(s):
    b = (s or '').encode('utf-16-le')
    return struct.pack('<H', len(b) // 2) + b


# ---------------------------------------------------------------- reading values sent by the client
def read_typeinfo(b, p):
    t = b[p]; p += 1
    fixed = {0x30: 1, 0x32: 1, 0x34: 2, 0x38: 4, 0x7F: 8, 0x3E: 8, 0x3B: 4, 0x3D: 8, 0x3A: 4, 0x3C: 8, 0x7A: 4, 0x1F: 0}
    ti = {'t': t}
    if t in fixed:
        ti['fixed'] = fixed[t]
    elif t in (0x26, 0x68, 0x6D, 0x6E, 0x6F, 0x24):
        ti['len'] = b[p]; p += 1
    elif t in (0x6A, 0x6C):
        ti['len'], ti['prec'], ti['scale'] = b[p], b[p + 1], b[p + 2]; p += 3
    elif t == 0x28:
        pass
    elif t in (0x29, 0x2A, 0x2B):
        ti['scale'] = b[p]; p += 1
    elif t in (0xA7, 0xAF, 0xE7, 0xEF, 0xA5, 0xAD):
        ti['max'] = struct.unpack_from('<H', b, p)[0]; p += 2
        if t not in (0xA5, 0xAD):
            p += 5
    elif t in (0x23, 0x63, 0x22):
        ti['long'] = True; p += 4
        if t != 0x22:
            p += 5
    else:
        raise ValueError('unsupported parameter type 0x%02x' % t)
    return ti, p


def decode_fixed(t, v):
    if t in (0x30, 0x34, 0x38, 0x7F, 0x26):
        return int.from_bytes(v, 'little', signed=(t != 0x30 and len(v) > 1))
    if t in (0x32, 0x68):
        return bool(v[0])
    if t in (0x3E, 0x3B, 0x6D):
        return struct.unpack('<d' if len(v) == 8 else '<f', v)[0]
    if t in (0x3C, 0x7A, 0x6E):
        n = struct.unpack('<i', v)[0] if len(v) == 4 else (struct.unpack('<i', v[:4])[0] << 32) | struct.unpack('<I', v[4:])[0]
        return D(n) / 10000
    if t in (0x3D, 0x3A, 0x6F):
        if len(v) == 4:
            d, m = struct.unpack('<HH', v)
            return EPOCH + datetime.timedelta(days=d, minutes=m)
        d, ticks = struct.unpack('<iI', v)
        return EPOCH + datetime.timedelta(days=d, milliseconds=round(ticks * 10 / 3))
    if t == 0x24:
        return str(uuid.UUID(bytes_le=bytes(v)))
    if t == 0x1F:
        return None
    raise ValueError('type 0x%02x' % t)


def read_value(ti, b, p):
    t = ti['t']
    if 'fixed' in ti:
        n = ti['fixed']
        return decode_fixed(t, b[p:p + n]), p + n
    if 'len' in ti or t in (0x28, 0x29, 0x2A, 0x2B):
        n = b[p]; p += 1
        if n == 0:
            return None, p
        v = b[p:p + n]; p += n
        if t in (0x6A, 0x6C):
            x = D(int.from_bytes(v[1:], 'little')).scaleb(-ti['scale'])
            return (x if v[0] else -x), p
        if t == 0x28:
            return datetime.datetime(1, 1, 1) + datetime.timedelta(days=int.from_bytes(v, 'little')), p
        if t in (0x29, 0x2A, 0x2B):
            tl = {0: 3, 1: 3, 2: 3, 3: 4, 4: 4, 5: 5, 6: 5, 7: 5}[ti['scale']]
            secs = int.from_bytes(v[:tl], 'little') / 10 ** ti['scale']
            base = datetime.datetime(1, 1, 1) + datetime.timedelta(days=int.from_bytes(v[tl:tl + 3], 'little')) if t != 0x29 else EPOCH
            return base + datetime.timedelta(seconds=secs), p
        return decode_fixed(t, v), p
    if ti.get('long'):
        n = struct.unpack_from('<i', b, p)[0]; p += 4
        if n < 0:
            return None, p
        raw = b[p:p + n]; p += n
    elif ti['max'] == 0xFFFF:  # PLP
        total = struct.unpack_from('<Q', b, p)[0]; p += 8
        if total == 0xFFFFFFFFFFFFFFFF:
            return None, p
        raw = bytearray()
        while True:
            n = struct.unpack_from('<I', b, p)[0]; p += 4
            if n == 0:
                break
            raw += b[p:p + n]; p += n
    else:
        n = struct.unpack_from('<H', b, p)[0]; p += 2
        if n == 0xFFFF:
            return None, p
        raw = b[p:p + n]; p += n
    if t in (0xE7, 0xEF, 0x63):
        return bytes(raw).decode('utf-16-le'), p
    if t in (0xA7, 0xAF, 0x23):
        return bytes(raw).decode('cp1252'), p
    return bytes(raw), p


# ---------------------------------------------------------------- writing result sets
def column_kind(oid, values, prec, scale):
    """Pick the TDS type for a PostgreSQL result column: (metadata bytes, encoder)."""
    if oid == 16:
        return b'\x68\x01', lambda v: b'\x01' + bytes([1 if v else 0])
    if oid in (20, 21, 23, 26):
        n = 2 if oid == 21 else 4
        if oid == 20 and any(v is not None and not -2**31 <= v < 2**31 for v in values):
            n = 8
        return b'\x26' + bytes([n]), lambda v: bytes([n]) + int(v).to_bytes(n, 'little', signed=True)
    if oid in (700, 701):
        return b'\x6d\x08', lambda v: b'\x08' + struct.pack('<d', v)
    if oid == 1700:
        if not prec or prec > 38 or scale is None or scale < 0:
            ds = [v for v in values if v is not None and v.is_finite()]
            scale = max([max(0, -v.as_tuple().exponent) for v in ds] + [0])
            ints = max([len(str(abs(int(v)))) for v in ds] + [1])
            scale = min(scale, max(0, 38 - ints)); prec = 38
        q = D(1).scaleb(-scale)

        def enc(v, scale=scale, q=q):
            n = int(v.quantize(q, rounding=decimal.ROUND_HALF_UP).scaleb(scale))
            return b'\x11' + (b'\x00' if n < 0 else b'\x01') + abs(n).to_bytes(16, 'little')
        return b'\x6a\x11' + bytes([prec, scale]), enc
    if oid in (1114, 1184, 1082):
        def enc(v):
            if not isinstance(v, datetime.datetime):
                v = datetime.datetime(v.year, v.month, v.day)
            v = v.replace(tzinfo=None)
            delta = v - EPOCH
            ticks = round((delta.seconds + delta.microseconds / 1e6) * 300)
            days = delta.days + ticks // (300 * 86400)
            return b'\x08' + struct.pack('<iI', days, ticks % (300 * 86400))
        return b'\x6f\x08', enc
    if oid == 17:
        return b'\xa5\x40\x1f', lambda v: struct.pack('<H', len(v)) + bytes(v)
    strs = [v for v in values if v is not None]
    if any(len(str(v)) > 4000 for v in strs):
        def enc(v):
            b = str(v).encode('utf-16-le')
            return struct.pack('<QI', len(b), len(b)) + b + b'\0\0\0\0' if b else struct.pack('<QI', 0, 0)
        return b'\xe7\xff\xff' + COLLATION, enc
    def enc(v):
        b = (v.strftime('%H:%M:%S') if isinstance(v, datetime.time) else str(v)).encode('utf-16-le')
        return struct.pack('<H', len(b)) + b
    return b'\xe7\x40\x1f' + COLLATION, enc


NULLS = {0x68: b'\x00', 0x26: b'\x00', 0x6d: b'\x00', 0x6a: b'\x00', 0x6f: b'\x00', 0xa5: b'\xff\xff'}


def result_tokens(cols, rows):
    """cols: [(name, oid, prec, scale)]; rows: list of tuples -> COLMETADATA + ROW tokens."""
    out = bytearray(b'\x81' + struct.pack('<H', len(cols)))
    encs = []
    for i, (name, oid, prec, scale) in enumerate(cols):
        meta, enc = column_kind(oid, [r[i] for r in rows], prec, scale)
        null = NULLS.get(meta[0], b'\xff' * 8 if meta[1:3] == b'\xff\xff' else b'\xff\xff')
        encs.append((enc, null))
        out += struct.pack('<IH', 0, 0x0001 | 0x0008) + meta + bvarchar(name)
    for r in rows:
        out += b'\xd1'
        for v, (enc, null) in zip(r, encs):
            out += null if v is None else enc(v)
    return out


def done(tok, status, count=0, cmd=0xC1):
    return bytes([tok]) + struct.pack('<HHQ', status, cmd, count)


def message(tok, number, msg, cls=16, state=1, proc='', line=1):
    body = struct.pack('<iBB', number, state, cls) + usvarchar(msg) + bvarchar('GARRETEC') + bvarchar(proc) + struct.pack('<i', line)
    return bytes([tok]) + struct.pack('<H', len(body)) + body


def envchange(kind, new, old=b''):
    body = bytes([kind]) + new + old
    return b'\xe3' + struct.pack('<H', len(body)) + body


def param_value_token(ordinal, name, value):
    meta, enc = column_kind(tsql.oid_of(value), [value], None, None)
    null = NULLS.get(meta[0], b'\xff\xff')
    return (b'\xac' + struct.pack('<H', ordinal) + bvarchar(name) + b'\x01' + struct.pack('<IH', 0, 1)
            + meta + (null if value is None else enc(value)))


# ---------------------------------------------------------------- one client connection
class Client:
    def __init__(self, sock):
        self.sock, self.packet_size, self.session, self.tran_id = sock, 4096, None, 0

    def recv_exact(self, n):
        buf = bytearray()
        while len(buf) < n:
            chunk = self.sock.recv(n - len(buf))
            if not chunk:
                raise EOFError
            buf += chunk
        return bytes(buf)

    def read_message(self):
        data, first_status = bytearray(), None
        while True:
            typ, status, length = struct.unpack('>BBH', self.recv_exact(4))
            self.recv_exact(4)
            data += self.recv_exact(length - 8)
            first_status = status if first_status is None else first_status
            if status & 1:
                return typ, first_status, bytes(data)

    def send(self, data, typ=4):
        size = self.packet_size - 8
        chunks = [data[i:i + size] for i in range(0, len(data), size)] or [b'']
        out = bytearray()
        for n, c in enumerate(chunks):
            out += struct.pack('>BBHHBB', typ, 1 if n == len(chunks) - 1 else 0, len(c) + 8, 0, (n + 1) % 256, 0) + c
        self.sock.sendall(out)

    def run(self):
        try:
            while True:
                typ, status, data = self.read_message()
                if DEBUG:
                    print('packet type %d status %d len %d' % (typ, status, len(data)), file=sys.stderr)
                if typ == 0x12:
                    self.prelogin(data)
                elif typ == 0x10:
                    if not self.login(data):
                        return
                elif self.session is None:
                    return
                else:
                    if status & 0x18:
                        self.session.reset()
                    if typ == 0x01:
                        self.send(self.batch(data))
                    elif typ == 0x03:
                        self.send(self.rpc(data))
                    elif typ == 0x0E:
                        self.send(self.tm(data))
                    elif typ == 0x06:
                        self.send(done(0xFD, 0x20))
        except (EOFError, ConnectionError, OSError):
            pass
        except Exception:
            traceback.print_exc()
        finally:
            if self.session:
                self.session.close()
            self.sock.close()

    def prelogin(self, data):
        opts = [(0, bytes([15, 0, 0x07, 0xD0, 0, 0])), (1, b'\x02'), (2, b'\x00'), (3, b''), (4, b'\x00')]
        head, body, off = bytearray(), bytearray(), 5 * len(opts) + 1
        for tok, val in opts:
            head += struct.pack('>BHH', tok, off + len(body), len(val)); body += val
        self.send(bytes(head) + b'\xff' + bytes(body))

    def login(self, d):
        def field(at):
            off, n = struct.unpack_from('<HH', d, at)
            return d[off:off + 2 * n]
        self.tds_version = d[4:8][::-1]
        self.packet_size = max(512, min(32767, struct.unpack_from('<I', d, 8)[0] or 4096))
        user = field(40).decode('utf-16-le')
        pw = bytes(((b ^ 0xA5) >> 4) | (((b ^ 0xA5) & 0x0F) << 4) for b in field(44)).decode('utf-16-le')
        db = field(68).decode('utf-16-le') or 'master'
        if user.lower() != 'sqladmin' or pw != 'YOUR_DB_PASSWORD':
            self.send(message(0xAA, 18456, "Login failed for user '%s'." % user, cls=14) + done(0xFD, 0x02))
            return False
        try:
            self.session = tsql.Session(db)
        except tsql.TsqlError as e:
            self.send(message(0xAA, e.number, e.msg, cls=11) +
                      message(0xAA, 18456, "Login failed for user '%s'." % user, cls=14) + done(0xFD, 0x02))
            return False
        ack = b'\x01' + self.tds_version + bvarchar('Microsoft SQL Server') + bytes([15, 0, 0x07, 0xD0])
        out = (envchange(1, bvarchar(self.session.catalog), bvarchar('master'))
               + message(0xAB, 5701, "Changed database context to '%s'." % self.session.catalog, cls=0, state=2)
               + envchange(7, bytes([5]) + COLLATION, b'\x00')
               + envchange(2, bvarchar('us_english'), bvarchar(''))
               + message(0xAB, 5703, 'Changed language setting to us_english.', cls=0)
               + b'\xad' + struct.pack('<H', len(ack)) + ack
               + envchange(4, bvarchar(str(self.packet_size)), bvarchar('4096'))
               + done(0xFD, 0))
        self.send(out)
        return True

    @staticmethod
    def skip_headers(d):
        return struct.unpack_from('<I', d, 0)[0] if len(d) >= 4 and struct.unpack_from('<I', d, 0)[0] <= len(d) else 0

    def emit(self, events, in_proc=False, out=None):
        """Turn session events into tokens. Returns the buffer."""
        out = bytearray() if out is None else out
        tok = 0xFF if in_proc else 0xFD
        for ev in events:
            kind = ev[0]
            if kind == 'rows':
                out += result_tokens(ev[1], ev[2])
                out += done(tok, 0x01 | (0 if ev[3] else 0x10), len(ev[2]))
            elif kind == 'count':
                out += done(tok, 0x01 | (0 if ev[2] else 0x10), ev[1], 0xC3)
            elif kind == 'error':
                out += message(0xAA, ev[1], ev[2], cls=ev[3]) + done(tok, 0x03)
            elif kind == 'info':
                out += message(0xAB, 0, ev[1], cls=0)
            elif kind == 'env':
                out += self.env_tokens(ev[1])
        return out

    def env_tokens(self, what):
        if what == 'db':
            return envchange(1, bvarchar(self.session.catalog), bvarchar('master'))
        if what == 'begin':
            self.tran_id += 1
            return envchange(8, b'\x08' + struct.pack('<Q', self.tran_id), b'\x00')
        return envchange(9 if what == 'commit' else 10, b'\x00', b'\x08' + struct.pack('<Q', self.tran_id))

    def finish(self, out, final_tok):
        # the last DONE/DONEPROC closes the request (no MORE bit)
        out += done(final_tok, 0)
        return bytes(out)

    def batch(self, d):
        sql = d[self.skip_headers(d):].decode('utf-16-le')
        if DEBUG:
            print('BATCH:', sql, file=sys.stderr)
        return self.finish(self.emit(self.session.run_batch(sql)), 0xFD)

    def rpc(self, d):
        p, out = self.skip_headers(d), bytearray()
        while p < len(d):
            n = struct.unpack_from('<H', d, p)[0]; p += 2
            if n == 0xFFFF:
                name = RPC_IDS.get(struct.unpack_from('<H', d, p)[0], '?'); p += 2
            else:
                name = d[p:p + 2 * n].decode('utf-16-le'); p += 2 * n
            p += 2
            params = []
            while p < len(d) and d[p] not in (0x80, 0xFF, 0xFE):
                nl = d[p]; p += 1
                pname = d[p:p + 2 * nl].decode('utf-16-le'); p += 2 * nl
                flags = d[p]; p += 1
                ti, p = read_typeinfo(d, p)
                val, p = read_value(ti, d, p)
                params.append((pname, val, bool(flags & 1)))
            if p < len(d):
                p += 1
            if DEBUG:
                print('RPC:', name, params, file=sys.stderr)
            events, status, outputs = self.session.run_rpc(name, params)
            self.emit(events, True, out)
            out += b'\x79' + struct.pack('<i', status or 0)
            for i, (pname, val, is_out) in enumerate(params):
                if is_out:
                    out += param_value_token(i, pname, outputs.get(pname.lstrip('@').lower()))
            out += done(0xFE, 0x00 if p >= len(d) else 0x01)
        return bytes(out)

    def tm(self, d):
        p = self.skip_headers(d)
        req = struct.unpack_from('<H', d, p)[0]
        what = {5: 'begin', 7: 'commit', 8: 'rollback'}.get(req)
        out = bytearray()
        if what:
            for ev in self.session.transaction(what):
                out += self.env_tokens(ev[1]) if ev[0] == 'env' else self.emit([ev])
        return self.finish(out, 0xFD)


def serve(port):
    tsql.ensure_master()
    srv = socket.socket(socket.AF_INET, socket.SOCK_STREAM)
    srv.setsockopt(socket.SOL_SOCKET, socket.SO_REUSEADDR, 1)
    srv.bind(('127.0.0.1', port))
    srv.listen(64)
    print('SQL Server stand-in listening on 127.0.0.1,%d' % port, flush=True)
    while True:
        s, _ = srv.accept()
        s.setsockopt(socket.IPPROTO_TCP, socket.TCP_NODELAY, 1)
        threading.Thread(target=Client(s).run, daemon=True).start()


def main(argv):
    if len(argv) >= 1 and argv[0] == 'serve':
        port = int(argv[argv.index('--port') + 1]) if '--port' in argv else 14330
        serve(port)
    elif len(argv) >= 2 and argv[0] in ('load', 'query'):
        tsql.ensure_master()
        tsql.create_catalog(argv[1])
        s = tsql.Session(argv[1])
        ok = True
        texts = [argv[2]] if argv[0] == 'query' else [open(f, encoding='utf-8-sig').read() for f in argv[2:]]
        for name, text in zip(argv[2:], texts):
            for batch in tsql.split_go(text):
                for ev in s.run_batch(batch):
                    if ev[0] == 'error':
                        ok = False
                        print('%s: error %d: %s' % (name[:40], ev[1], ev[2]), file=sys.stderr)
                    elif ev[0] == 'info':
                        print(ev[1])
                    elif ev[0] == 'rows' and argv[0] == 'query':
                        print('\t'.join(c[0] for c in ev[1]))
                        for r in ev[2]:
                            print('\t'.join('NULL' if v is None else str(v) for v in r))
        s.finish_load()
        s.close()
        return 0 if ok else 1
    else:
        print(__doc__ or 'usage: sqlserver.py serve [--port N] | load CATALOG files... | query CATALOG sql', file=sys.stderr)
        return 2


if __name__ == '__main__':
    sys.exit(main(sys.argv[1:]) or 0)
