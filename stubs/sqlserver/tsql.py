# Stand-in for SQL Server written for this project: T-SQL lexer, translator to PostgreSQL and a
# small interpreter for batches and stored procedures (variables, IF/WHILE, EXEC, transactions).
# Each catalog is one PostgreSQL schema (lower-cased) in one database; prelude.sql supplies the
# T-SQL functions and operators that PostgreSQL lacks.
import datetime, decimal, hashlib, os, re, sys, threading
import psycopg2, psycopg2.extensions

D = decimal.Decimal
DEBUG = os.environ.get('TDS_DEBUG')
HERE = os.path.dirname(os.path.abspath(__file__))
PROC_ID_BASE = 2000000000
_lock = threading.Lock()


class TsqlError(Exception):
    def __init__(self, number, msg, cls=16, fatal=True):
        Exception.__init__(self, msg)
        self.number, self.msg, self.cls, self.fatal = number, msg, cls, fatal


class Abort(Exception): pass
class ReturnSig(Exception): pass
class BreakSig(Exception): pass
class ContinueSig(Exception): pass


def pg_connect():
    c = psycopg2.connect(host=os.environ.get('PGHOST', '/tmp/garretec-pg'), port=os.environ.get('PGPORT', '15432'),
                         user=os.environ.get('PGUSER', 'postgres'), dbname=os.environ.get('PGDATABASE', 'sqlserver'))
    c.autocommit = True
    return c


def ensure_master():
    """Install prelude.sql (when changed) and the master catalog."""
    text = open(os.path.join(HERE, 'prelude.sql'), encoding='utf-8').read()
    h = hashlib.sha1(text.encode()).hexdigest()
    with _lock:
        c = pg_connect(); cur = c.cursor()
        cur.execute("SELECT to_regclass('tsql.prelude') IS NOT NULL")
        if cur.fetchone()[0]:
            cur.execute('SELECT hash FROM tsql.prelude')
            r = cur.fetchone()
            if r and r[0] == h:
                c.close(); return
        cur.execute(text)
        cur.execute('DELETE FROM tsql.prelude; INSERT INTO tsql.prelude VALUES (%s)', (h,))
        c.close()
    create_catalog('master')


def create_catalog(name, cur=None):
    own = cur is None
    c = pg_connect() if own else None
    cur = cur or c.cursor()
    s = name.lower()
    cur.execute('SELECT 1 FROM pg_namespace WHERE nspname = %s', (s,))
    if not cur.fetchone():
        q = qi(s)
        cur.execute('CREATE SCHEMA %s' % q)
        cur.execute("INSERT INTO tsql.catalogs VALUES (%s, %s) ON CONFLICT DO NOTHING", (s, name))
        cur.execute("""CREATE VIEW %s.sysobjects AS
            SELECT coalesce((SELECT n.name FROM tsql.names n WHERE n.catalog = %s AND n.lname = c.relname), c.relname)::citext AS name, c.oid::int AS id, (CASE c.relkind WHEN 'v' THEN 'V' ELSE 'U' END)::citext AS xtype,
                   (CASE c.relkind WHEN 'v' THEN 'V' ELSE 'U' END)::citext AS type, 1 AS uid, 0 AS parent_obj, now()::timestamp AS crdate
              FROM pg_class c WHERE c.relnamespace = %s::regnamespace AND c.relkind IN ('r','v','p') AND c.relname <> 'sysobjects'
            UNION ALL SELECT name::citext, %d + id, kind::citext, kind::citext, 1, 0, created FROM tsql.procs WHERE catalog = %s"""
                    % (q, lit(s), lit(q), PROC_ID_BASE, lit(s)))
    if own:
        c.close()


def split_go(text):
    batches, cur = [], []
    for line in text.splitlines():
        if re.match(r'^\s*go\s*(--.*)?$', line, re.I):
            batches.append('\n'.join(cur)); cur = []
        else:
            cur.append(line)
    batches.append('\n'.join(cur))
    return [b for b in batches if b.strip()]


# ------------------------------------------------------------------------------------- lexer
TOKEN_RE = re.compile(r"""(?P<ws>\s+|--[^\n]*|/\*.*?\*/)|(?P<str>[Nn]?'(?:[^']|'')*')|(?P<qid>\[(?:[^\]]|\]\])*\]|"(?:[^"]|"")*")
 |(?P<hex>0x[0-9a-fA-F]*)|(?P<num>(?:\d+\.?\d*|\.\d+)(?:[eE][-+]?\d+)?)|(?P<var>@@?[\w$#@]*)|(?P<id>[#\w$][\w$#@]*)
 |(?P<op><>|!=|<\s*=|>\s*=|!<|!>|\+=|-=|\*=|/=|\|\||::|[-+*/%=<>(),.;~&|^!:{}])""", re.S | re.X)


class Tok:
    __slots__ = ('k', 'v', 'u', 's', 'e')

    def __init__(self, k, v, s, e):
        self.k, self.v, self.s, self.e = k, v, s, e
        self.u = v.upper() if k in ('id', 'var') else ''

    def __repr__(self):
        return '%s:%s' % (self.k, self.v)


def lex(sql):
    out, pos = [], 0
    while pos < len(sql):
        m = TOKEN_RE.match(sql, pos)
        if not m:
            raise TsqlError(102, "Incorrect syntax near '%s'." % sql[pos:pos + 10])
        k, v = m.lastgroup, m.group()
        if k == 'str':
            v = v[v.index("'") + 1:-1].replace("''", "'")
        elif k == 'qid':
            v = v[1:-1].replace(']]', ']').replace('""', '"')
        elif k == 'op' and len(v) > 2:  # SQL Server also takes '< =' and '> ='
            v = v[0] + v[-1]
        if k != 'ws':
            out.append(Tok(k, v, m.start(), m.end()))
        pos = m.end()
    return out


class G(list):
    """A parenthesised group of tokens."""


def group(toks):
    stack, skip = [G()], False
    for t in toks:
        if skip or t.u == 'COLLATE':
            skip = not skip
            continue
        if t.v == '(' and t.k == 'op':
            g = G(); stack[-1].append(g); stack.append(g)
        elif t.v == ')' and t.k == 'op':
            if len(stack) == 1:
                raise TsqlError(102, "Incorrect syntax near ')'.")
            stack.pop()
        else:
            stack[-1].append(t)
    if len(stack) != 1:
        raise TsqlError(102, "Incorrect syntax near '('.")
    return stack[0]


def U(x):
    return x.u if isinstance(x, Tok) else None


def split_commas(items):
    parts, cur = [], []
    for it in items:
        if isinstance(it, Tok) and it.v == ',' and it.k == 'op':
            parts.append(cur); cur = []
        else:
            cur.append(it)
    parts.append(cur)
    return parts if any(parts) else []


# ------------------------------------------------------------------------------------- parser
STARTERS = {'SELECT', 'INSERT', 'UPDATE', 'DELETE', 'DECLARE', 'SET', 'IF', 'ELSE', 'WHILE', 'BEGIN', 'END', 'EXEC',
            'EXECUTE', 'PRINT', 'RETURN', 'CREATE', 'ALTER', 'DROP', 'TRUNCATE', 'USE', 'COMMIT', 'ROLLBACK', 'RAISERROR',
            'OPEN', 'CLOSE', 'FETCH', 'DEALLOCATE', 'BREAK', 'CONTINUE', 'GOTO', 'SAVE', 'DBCC'}
SIMPLE = {'DECLARE', 'SET', 'EXEC', 'EXECUTE', 'PRINT', 'RETURN', 'RAISERROR', 'USE', 'OPEN', 'CLOSE', 'FETCH',
          'DEALLOCATE', 'DBCC'}


class Parser:
    def __init__(self, toks, text):
        self.t, self.i, self.text = toks, 0, text

    def pu(self, k=0):
        j = self.i + k
        return self.t[j].u if j < len(self.t) else None

    def is_starter(self, j):
        t = self.t[j]
        if t.k != 'id' or t.u not in STARTERS:
            return False
        nxt = self.t[j + 1] if j + 1 < len(self.t) else None
        if j > 0 and self.t[j - 1].v == '.' or nxt is not None and nxt.k == 'op' and nxt.v in ('=', '.', ','):
            return False
        return True

    def scan(self, i, first):
        """End (exclusive) of the statement starting at i (first = its keyword, None for a condition)."""
        depth = case = 0
        seen_sel = first == 'SELECT'; seen_vals = seen_set = cursor = False
        j = i + (1 if first else 0)
        while j < len(self.t):
            t = self.t[j]
            if t.k == 'op' and t.v == '(':
                depth += 1
            elif t.k == 'op' and t.v == ')':
                depth -= 1
            elif depth == 0:
                u = t.u
                if t.v == ';' and t.k == 'op':
                    break
                if u == 'CASE':
                    case += 1
                elif u == 'END' and case:
                    case -= 1
                elif u == 'ELSE' and case:
                    pass
                elif u == 'VALUES':
                    seen_vals = True
                elif u == 'CURSOR':
                    cursor = True
                elif self.is_starter(j):
                    prev = self.t[j - 1].u if j > 0 else ''
                    ins = first == 'INSERT' and not seen_vals and not seen_sel
                    if u == 'SELECT' and (prev in ('UNION', 'ALL', 'EXCEPT', 'INTERSECT') or ins or cursor):
                        seen_sel = True
                    elif u in ('EXEC', 'EXECUTE') and ins:
                        seen_sel = True
                    elif u == 'SET' and first == 'UPDATE' and not seen_set:
                        seen_set = True
                    elif prev == 'ON' and u in ('DELETE', 'UPDATE') and first in ('CREATE', 'ALTER'):
                        pass
                    else:
                        break
            j += 1
        return j

    def parse_all(self):
        out = []
        while self.i < len(self.t):
            if self.pu() in ('END', 'ELSE'):
                raise TsqlError(156, "Incorrect syntax near the keyword '%s'." % self.t[self.i].v)
            s = self.stmt()
            if s:
                out.append(s)
        return out

    def stmt_req(self):
        while self.i < len(self.t):
            s = self.stmt()
            if s:
                return s
        raise TsqlError(102, 'Incorrect syntax near the end of the batch.')

    def block(self, closer=None):
        out = []
        while True:
            if self.i >= len(self.t):
                raise TsqlError(102, "Incorrect syntax: missing END.")
            if self.pu() == 'END' and (closer is None or self.pu(1) == closer):
                self.i += 1 if closer is None else 2
                return out
            s = self.stmt()
            if s:
                out.append(s)

    def stmt(self):
        t, u = self.t[self.i], self.t[self.i].u
        if t.k == 'op' and t.v == ';':
            self.i += 1; return None
        if t.k == 'id' and self.i + 1 < len(self.t) and self.t[self.i + 1].v == ':' and u not in STARTERS:
            self.i += 2; return None
        if u == 'BEGIN':
            n1 = self.pu(1)
            if n1 in ('TRAN', 'TRANSACTION', 'DISTRIBUTED'):
                self.i += 3 if n1 == 'DISTRIBUTED' else 2
                self.skip_name()
                return ('tran', 'begin')
            self.i += 1
            return ('block', self.block())
        if u in ('IF', 'WHILE'):
            end = self.scan(self.i + 1, None)
            cond = self.t[self.i + 1:end]; self.i = end
            body = self.stmt_req()
            if u == 'WHILE':
                return ('while', cond, body)
            els = None
            if self.pu() == 'ELSE':
                self.i += 1; els = self.stmt_req()
            return ('if', cond, body, els)
        if u in ('COMMIT', 'ROLLBACK', 'SAVE'):
            self.i += 1
            if self.pu() in ('TRAN', 'TRANSACTION', 'WORK'):
                self.i += 1
            self.skip_name()
            return ('tran', u.lower())
        if u in ('BREAK', 'CONTINUE'):
            self.i += 1; return (u.lower(),)
        if u == 'GOTO':
            self.i += 2; return None
        if u in ('CREATE', 'ALTER') and self.pu(1) in ('PROC', 'PROCEDURE', 'FUNCTION', 'TRIGGER', 'VIEW'):
            toks = self.t[self.i:]; self.i = len(self.t)
            return ('create', self.text[t.s:], toks)
        if u in ('END', 'ELSE'):
            raise TsqlError(156, "Incorrect syntax near the keyword '%s'." % t.v)
        end = self.scan(self.i, u or t.v)
        toks = self.t[self.i:end]; self.i = end
        return (u.lower() if u in SIMPLE else 'sql', toks)

    def skip_name(self):
        if self.i < len(self.t) and (self.t[self.i].k in ('id', 'qid', 'var')) and not self.is_starter(self.i) \
                and self.pu() not in ('END', 'ELSE'):
            self.i += 1


# ------------------------------------------------------------------------------------- types
STRING_TYPES = {'CHAR', 'VARCHAR', 'NCHAR', 'NVARCHAR', 'TEXT', 'NTEXT', 'SYSNAME', 'XML', 'CHARACTER'}
INT_TYPES = {'INT': 'integer', 'INTEGER': 'integer', 'BIGINT': 'bigint', 'SMALLINT': 'smallint', 'TINYINT': 'smallint'}
DATE_TYPES = {'DATETIME', 'SMALLDATETIME', 'DATETIME2', 'DATE', 'DATETIMEOFFSET'}
PG_ONLY_RESERVED = {'limit', 'offset', 'returning', 'analyze', 'analyse', 'do', 'only', 'array', 'symmetric', 'asymmetric',
                    'verbose', 'window', 'lateral', 'placing', 'ilike', 'similar', 'freeze', 'both', 'leading',
                    'trailing', 'variadic', 'concurrently', 'user', 'current_user', 'session_user', 'current_role'}


def parse_type(items, i):
    """items[i:] starts a type name: returns ((NAME, [args]), next index)."""
    t = items[i]
    name = t.v.upper(); i += 1
    if name == 'DOUBLE' and i < len(items) and U(items[i]) == 'PRECISION':
        i += 1; name = 'FLOAT'
    if name in ('CHARACTER', 'CHAR', 'NATIONAL') and i < len(items) and U(items[i]) in ('VARYING', 'CHARACTER'):
        i += 1; name = 'VARCHAR'
    args = []
    if i < len(items) and isinstance(items[i], G):
        args = [x.v.upper() for x in items[i] if isinstance(x, Tok) and x.v != ',']; i += 1
    return (name, args), i


def pg_type(spec):
    name, args = spec
    if name in INT_TYPES:
        return INT_TYPES[name]
    if name in STRING_TYPES:
        return 'citext'
    if name == 'BIT':
        return 'boolean'
    if name in ('MONEY', 'SMALLMONEY'):
        return 'tsql.' + name.lower()
    if name in ('DECIMAL', 'NUMERIC', 'DEC'):
        return 'numeric(%s)' % ','.join(args) if args else 'numeric(18,0)'
    if name == 'FLOAT':
        return 'real' if args and int(args[0]) <= 24 else 'double precision'
    if name == 'REAL':
        return 'real'
    if name == 'DATE':
        return 'date'
    if name == 'TIME':
        return 'time'
    if name in DATE_TYPES:
        return 'timestamp(3)'
    if name == 'UNIQUEIDENTIFIER':
        return 'uuid'
    if name in ('BINARY', 'VARBINARY', 'IMAGE', 'TIMESTAMP', 'ROWVERSION'):
        return 'bytea'
    if name == 'SQL_VARIANT':
        return 'text'
    raise TsqlError(2715, "Column, parameter, or variable: cannot find data type %s." % name)


def cast_sql(expr, spec, style=None):
    """SQL for CONVERT(spec, expr, style) / CAST(expr AS spec)."""
    name, args = spec
    st = style or 'NULL'
    if name in STRING_TYPES:
        s = 'tsql.tostr(%s, %s)' % (expr, st)
        n = args[0] if args else ('30' if name in ('CHAR', 'VARCHAR', 'NCHAR', 'NVARCHAR') else 'MAX')
        if n != 'MAX':
            s = ('rpad(%s, %s)' if name in ('CHAR', 'NCHAR') else 'left(%s, %s)') % (s, n)
        return '(%s)::citext' % s
    if name in INT_TYPES:
        return 'CAST(tsql.toint(%s) AS %s)' % (expr, INT_TYPES[name])
    if name in ('MONEY', 'SMALLMONEY'):
        return 'CAST(tsql.tomoney(%s) AS %s)' % (expr, pg_type(spec))
    if name in DATE_TYPES:
        s = 'tsql.todt(%s, %s)' % (expr, st)
        return 'CAST(%s AS date)' % s if name == 'DATE' else s
    return 'CAST(%s AS %s)' % (expr, pg_type(spec))


def qi(name):
    """PostgreSQL identifier for a T-SQL name (case-folded)."""
    n = name.lower()
    if re.match(r'^[a-z_][a-z0-9_$]*$', n) and n not in PG_ONLY_RESERVED:
        return n
    return '"%s"' % n.replace('"', '""')


def lit(v):
    if v is None:
        return 'NULL'
    if isinstance(v, bool):
        return 'true' if v else 'false'
    if isinstance(v, int):
        return str(v) if v >= 0 else '(%d)' % v
    if isinstance(v, float):
        return ("'%r'::float8" % v) if v != v or v in (float('inf'), float('-inf')) else (repr(v) if v >= 0 else '(%r)' % v)
    if isinstance(v, D):
        return '(%s::numeric)' % v
    if isinstance(v, datetime.datetime):
        return "'%s'::timestamp" % v.isoformat(' ')
    if isinstance(v, datetime.date):
        return "'%s'::date" % v.isoformat()
    if isinstance(v, (bytes, bytearray, memoryview)):
        return "'\\x%s'::bytea" % bytes(v).hex()
    return "'%s'" % str(v).replace("'", "''").replace('\0', '')


def oid_of(v):
    return {bool: 16, int: 23, float: 701, D: 1700, datetime.datetime: 1114, datetime.date: 1082,
            bytes: 17}.get(type(v), 25)


HINTS = {'NOLOCK', 'ROWLOCK', 'UPDLOCK', 'HOLDLOCK', 'READPAST', 'INDEX', 'TABLOCK', 'TABLOCKX', 'XLOCK', 'NOWAIT',
         'PAGLOCK', 'READUNCOMMITTED', 'READCOMMITTED', 'SERIALIZABLE', 'REPEATABLEREAD', 'NOEXPAND', 'FASTFIRSTROW'}
CLAUSES = {'FROM', 'WHERE', 'GROUP', 'HAVING', 'ORDER', 'INTO', 'FOR', 'OPTION'}
FUNC_RENAME = {'ISNULL': 'coalesce', 'CHAR': 'chr', 'NCHAR': 'chr', 'LOG': 'ln', 'LOG10': 'log', 'COUNT_BIG': 'count',
               'NEWID': 'gen_random_uuid', 'RAND': 'random', 'UNICODE': 'ascii', 'ATN2': 'atan2', 'LEN': 'tsql.len',
               'STR': 'tsql.str', 'LEFT': 'tsql.left', 'RIGHT': 'tsql.right', 'ROUND': 'tsql.round',
               'SQUARE': 'tsql.square', 'OBJECT_ID': 'tsql.object_id', 'DATALENGTH': 'octet_length'}
NOT_CALL = {'INTO', 'TABLE', 'ON', 'REFERENCES', 'JOIN', 'FROM', 'UPDATE', 'EXEC', 'EXECUTE', 'PROCEDURE', 'PROC', 'FUNCTION'}
JOINS = ('INNER', 'JOIN', 'LEFT', 'RIGHT', 'FULL', 'CROSS', 'OUTER')
DATEPART_FUNCS = {'DATEADD', 'DATEDIFF', 'DATEPART'}


class Ctx:
    """Translation context: how to render variables, and what a statement names."""

    def __init__(self, var, top=True):
        self.var, self.assign, self.names, self.top, self.plpgsql = var, [], {}, top, False
        self.into, self.cols = None, []    # SELECT .. INTO: the new table, its columns as (name, aliased)


# ------------------------------------------------------------------------------------- translator
class Translator:
    def tr(self, items, ctx):
        if items and U(items[0]) == 'SELECT':
            return self.tr_select(items, ctx)
        return self.tr_plain(items, ctx)

    def name_chain(self, items, i):
        """Collect a.b.c (or a..c); returns (sql, next index, last part)."""
        parts = [items[i].v]; j = i + 1
        while j + 1 < len(items) and isinstance(items[j], Tok) and items[j].v == '.' and items[j].k == 'op':
            nxt = items[j + 1]
            if isinstance(nxt, Tok) and nxt.v == '.' and nxt.k == 'op':
                parts.append(''); j += 1; continue
            if not isinstance(nxt, Tok) or nxt.k not in ('id', 'qid') and not (nxt.k == 'op' and nxt.v == '*'):
                break
            parts.append(nxt.v); j += 2
        low = [p.lower() for p in parts]
        if len(parts) >= 3 and low[-2] in ('dbo', ''):
            parts = [parts[-3], parts[-1]] if len(parts) == 3 else parts[:-3] + [parts[-3], parts[-1]]
        elif len(parts) == 2 and low[0] == 'dbo':
            parts = parts[1:]
        return '.'.join(p if p == '*' else qi(p) for p in parts), j, parts[-1]

    def tr_value(self, a, ctx, money):
        """An expression stored into a column: character data converts to money (money() tells) as in SQL Server."""
        e = self.tr(a, ctx)
        if len(a) == 1 and isinstance(a[0], Tok) and a[0].k in ('str', 'var') and e[:1] == "'" == e[-1:] and money():
            return 'tsql.tomoney(%s)' % e
        return e

    def tr_plain(self, items, ctx):
        out, i, n, money, targets = [], 0, len(items), None, []
        if n and U(items[0]) == 'DELETE' and U(items[1] if n > 1 else None) != 'FROM':
            out.append('DELETE FROM'); i = 1
        elif n and U(items[0]) == 'INSERT':
            out.append('INSERT INTO'); i = 2 if U(items[1] if n > 1 else None) == 'INTO' else 1
            sql, i, _ = self.name_chain(items, i)
            out.append(sql)
            self.last_insert = sql
            listed = i < n and isinstance(items[i], G)
            vals = any(getattr(t, 'k', '') in ('str', 'var') for g in items[i:] if isinstance(g, G) for t in g)
            cols = self.columns(sql) if hasattr(self, 'columns') and i < n and (not listed or vals) else []
            if not listed and any(c[1] for c in cols):
                out.append('(%s)' % ', '.join(qi(c[0]) for c in cols if not c[1]))
            money = {c[0] for c in cols if c[2]}
            targets = [a[-1].v.lower() in money for a in split_commas(items[i])] if listed else [c[2] for c in cols if not c[1]]
        elif n > 1 and U(items[0]) == 'UPDATE' and hasattr(self, 'columns'):
            money = lambda col, t=self.name_chain(items, 1)[0]: col.lower() in {c[0] for c in self.columns(t) if c[2]}
        sets = values = False
        while i < n:
            it = items[i]
            if isinstance(it, G):
                if values and any(targets):
                    out.append('(%s)' % ', '.join(self.tr_value(a, ctx, lambda m=m: m)
                                                  for a, m in zip(split_commas(it), targets + [False] * n)))
                else:
                    out.append('(' + self.tr(it, ctx) + ')')
                i += 1; continue
            k, u = it.k, it.u
            if u == 'VALUES' and money:
                values = True; out.append(u); i += 1; continue
            sets = callable(money) and (u == 'SET' or sets and u not in ('FROM', 'WHERE', 'OUTPUT'))
            if sets and k in ('str', 'var') and getattr(items[i - 1], 'v', '') == '=' and getattr(items[i - 2], 'k', '') in ('id', 'qid') \
                    and (i + 1 == n or getattr(items[i + 1], 'v', '') == ',' or U(items[i + 1]) in ('FROM', 'WHERE', 'OUTPUT')):
                out.append(self.tr_value([it], ctx, lambda: money(items[i - 2].v))); i += 1; continue
            nxt = items[i + 1] if i + 1 < n else None
            if u == 'COLLATE':
                i += 2; continue
            if u == 'WITH' and isinstance(nxt, G) and nxt and U(nxt[0]) in HINTS:
                i += 2; continue
            if k in ('id', 'qid'):
                if isinstance(nxt, G) and k == 'id' and (i == 0 or U(items[i - 1]) not in NOT_CALL):
                    out.append(self.tr_call(u, nxt, ctx)); i += 2; continue
                if u == 'CURRENT_TIMESTAMP':
                    out.append('tsql.getdate()'); i += 1; continue
                sql, j, last = self.name_chain(items, i)
                ctx.names.setdefault(last.lower(), last)
                if j < n and isinstance(items[j], G) and j > i + 1:
                    out.append(sql + '(' + ', '.join(self.tr(a, ctx) for a in split_commas(items[j])) + ')'); i = j + 1; continue
                out.append(sql); i = j; continue
            if k == 'var':
                out.append(ctx.var(it.v)); i += 1; continue
            if k == 'str':
                out.append(lit(it.v)); i += 1; continue
            if k == 'hex':
                out.append("'\\x%s'::bytea" % it.v[2:]); i += 1; continue
            if k == 'op':
                out.append({'!<': '>=', '!>': '<=', '^': '#'}.get(it.v, it.v)); i += 1; continue
            out.append(it.v); i += 1
        return ' '.join(out)

    def tr_call(self, u, g, ctx):
        args = split_commas(g)
        if u in ('CONVERT', 'TRY_CONVERT'):
            spec, _ = parse_type(args[0], 0)
            return cast_sql(self.tr(args[1], ctx), spec, self.tr(args[2], ctx) if len(args) > 2 else None)
        if u in ('CAST', 'TRY_CAST'):
            k = max(i for i, x in enumerate(g) if U(x) == 'AS')
            spec, _ = parse_type(g, k + 1)
            return cast_sql(self.tr(g[:k], ctx), spec)
        if u in DATEPART_FUNCS:
            return 'tsql.%s(%s)' % (u.lower(), ', '.join([lit(args[0][0].v.lower())] + [self.tr(a, ctx) for a in args[1:]]))
        if u == 'ISNULL' and len(args) == 2:
            try:
                v = pylit(args[1])
                if isinstance(v, (int, D, float)):
                    return 'coalesce(%s, %s)' % (self.tr(args[0], ctx), lit(str(v)))
            except LookupError:
                pass
        if u == 'IIF':
            return '(CASE WHEN %s THEN %s ELSE %s END)' % tuple(self.tr(a, ctx) for a in args)
        if u == 'SCOPE_IDENTITY':
            return ctx.var('@@IDENTITY')
        name = FUNC_RENAME.get(u, u.lower() if u.isascii() else qi(u))
        if g and U(g[0]) == 'SELECT':
            return '%s(%s)' % (name, self.tr(g, ctx))
        return '%s(%s)' % (name, ', '.join(self.tr(a, ctx) for a in args))

    def tr_select(self, items, ctx):
        parts, cur = [], []
        for it in items:
            if U(it) in ('UNION', 'EXCEPT', 'INTERSECT'):
                parts += [cur, it]; cur = []
            else:
                cur.append(it)
        # ORDER BY after a UNION names the output columns: 'Order By T.Col' becomes 'Order By Col'.
        o = next((k for k in range(len(cur) - 1) if U(cur[k]) == 'ORDER' and U(cur[k + 1]) == 'BY'), None) if parts else None
        order = []
        if o is not None:
            cur, order = cur[:o], [t for k, t in enumerate(cur) if k >= o and not (k + 1 < len(cur) and getattr(cur[k + 1], 'v', None) == '.'
                                   and getattr(t, 'k', None) in ('id', 'qid')) and not (getattr(t, 'v', None) == '.' and k > o)]
        parts.append(cur)
        out, limit, top = [], None, ctx.top
        for p in parts:
            if isinstance(p, Tok):
                out.append(p.u); continue
            if p and U(p[0]) == 'ALL':
                out.append('ALL'); p = p[1:]
            if p and U(p[0]) == 'SELECT':
                s, lim = self.tr_select1(p, ctx, top)
                top = False
                if lim and len(parts) > 1:    # in a UNION, Top limits its own query
                    s = '(%s LIMIT %s)' % (s, lim)
                else:
                    limit = limit or lim
                out.append(s)
            else:
                out.append(self.tr_plain(p, ctx))
        if order:
            out.append(self.tr_plain(order, Ctx(ctx.var, False)))
        ctx.top = False
        return ' '.join(out) + (' LIMIT ' + limit if limit else '')

    def tr_select1(self, p, ctx, top):
        head, i, limit = ['SELECT'], 1, None
        while i < len(p) and U(p[i]) in ('DISTINCT', 'ALL'):
            head.append(p[i].u); i += 1
        if i < len(p) and U(p[i]) == 'TOP':
            x = p[i + 1]
            limit = '(' + self.tr(x, ctx) + ')' if isinstance(x, G) else self.tr_plain([x], ctx)
            i += 2
            if U(p[i] if i < len(p) else None) == 'PERCENT':
                limit = None; i += 1
            if U(p[i] if i < len(p) else None) == 'WITH':
                i += 2
        j = i
        while j < len(p) and U(p[j]) not in CLAUSES:
            j += 1
        cols = []
        for it in split_commas(p[i:j]):
            if top and len(it) > 2 and isinstance(it[0], Tok) and it[0].k == 'var' and not it[0].v.startswith('@@') \
                    and it[1].v == '=':
                ctx.assign.append(it[0].v)
                e = self.tr(it[2:], Ctx(ctx.var, False))
                cols.append(e if ctx.plpgsql else ctx.var(it[0].v, cast=e))
                continue
            cols.append(self.tr_item(it, ctx, top))
        rest = p[j:]
        into = ''
        if rest and U(rest[0]) == 'INTO':
            sql, k, last = self.name_chain(rest, 1)
            into = (' INTO TEMP ' if last.startswith('#') else ' INTO ') + sql
            ctx.into = last if top else None
            rest = rest[k:]
        if ctx.plpgsql and ctx.assign and top:
            into = ' INTO ' + ', '.join(ctx.var(v) for v in ctx.assign)
        tail = self.tr_plain(rest, Ctx(ctx.var, False)) if rest else ''
        return ' '.join(head) + ' ' + ', '.join(cols) + into + (' ' + tail if tail else ''), limit

    def tr_item(self, it, ctx, top):
        alias = None
        if len(it) > 2 and isinstance(it[0], Tok) and it[0].k in ('id', 'qid', 'str') and isinstance(it[1], Tok) \
                and it[1].v == '=' and it[1].k == 'op':
            alias, it = it[0].v, it[2:]
        elif len(it) > 2 and U(it[-2]) == 'AS' and isinstance(it[-1], Tok):
            alias, it = it[-1].v, it[:-2]
        elif len(it) > 1 and isinstance(it[-1], Tok) and (it[-1].k in ('str', 'qid') or it[-1].k == 'id' and it[-1].u not in ('END', 'NULL')) \
                and not (isinstance(it[-2], Tok) and it[-2].k == 'op'):
            alias, it = it[-1].v, it[:-1]
        sub = Ctx(ctx.var, False)
        e = self.tr(it, sub)
        if top:
            ctx.names.update(sub.names)
        if alias is not None:
            ctx.names[alias.lower()] = alias
            if top:
                ctx.cols.append((alias, True))
            return '%s AS "%s"' % (e, alias.lower().replace('"', '""'))
        simple = all(isinstance(x, Tok) and (x.k in ('id', 'qid') or x.v in ('.', '*')) for x in it)
        if simple and top and it[-1].k in ('id', 'qid'):
            ctx.cols.append((it[-1].v, False))
        return e if simple or not top else e + ' AS "?column?"'

    def join_target(self, target, frm, ctx):
        """T-SQL 'UPDATE/DELETE t ... FROM t [a] JOIN x ON c, ...': the target's table (with alias),
        the other FROM items and the join conditions; None when t is not the first FROM item."""
        name, k, last = self.name_chain(frm, 0)
        alias = None
        if k < len(frm) and U(frm[k]) == 'AS':
            k += 1
        if k < len(frm) and isinstance(frm[k], Tok) and frm[k].k in ('id', 'qid') and frm[k].u not in JOINS + ('WHERE',):
            alias = frm[k].v.lower(); k += 1
        if target not in (name, alias and qi(alias), qi(last)):
            return None
        rest, conds = frm[k:], []
        if rest and getattr(rest[0], 'v', None) == ',':
            rest = rest[1:]
        elif rest and U(rest[0]) in ('INNER', 'JOIN'):
            rest = rest[2:] if U(rest[0]) == 'INNER' else rest[1:]
            on = next(i for i, x in enumerate(rest) if U(x) == 'ON')
            stop = next((i for i in range(on, len(rest)) if U(rest[i]) in JOINS or getattr(rest[i], 'v', None) == ','), len(rest))
            conds.append('(' + self.tr_plain(rest[on + 1:stop], ctx) + ')')
            rest = rest[:on] + rest[stop:]
        return name + (' ' + qi(alias) if alias else ''), self.tr_plain(rest, ctx) if rest else '', conds

    def clauses(self, items, words):
        idx = {}
        for i, it in enumerate(items):
            if U(it) in words and U(it) not in idx:
                idx[U(it)] = i
        return idx

    def tr_update(self, items, ctx):
        idx = self.clauses(items, ('SET', 'FROM', 'WHERE'))
        if 'FROM' not in idx or 'SET' not in idx or idx['FROM'] < idx['SET']:
            return self.tr_plain(items, ctx)
        wh = idx['WHERE'] if idx.get('WHERE', -1) > idx['FROM'] else len(items)
        j = self.join_target(self.tr_plain(items[1:idx['SET']], ctx).lower(), items[idx['FROM'] + 1:wh], ctx)
        if not j:
            return self.tr_plain(items, ctx)
        sets = []
        for a in split_commas(items[idx['SET'] + 1:idx['FROM']]):
            eq = next(i for i, x in enumerate(a) if isinstance(x, Tok) and x.v == '=')
            sets.append(qi(a[eq - 1].v) + ' = ' + self.tr_value(a[eq + 1:], ctx, lambda c=a[eq - 1].v.lower(): c in {
                x[0] for x in self.columns(j[0].split(' ')[0]) if x[2]}))
        conds = j[2] + (['(' + self.tr_plain(items[wh + 1:], ctx) + ')'] if wh < len(items) else [])
        return 'UPDATE %s SET %s%s%s' % (j[0], ', '.join(sets), ' FROM ' + j[1] if j[1] else '',
                                        ' WHERE ' + ' AND '.join(conds) if conds else '')

    def tr_delete(self, items, ctx):
        froms = [i for i, x in enumerate(items) if U(x) == 'FROM']
        t0 = 2 if U(items[1]) == 'FROM' else 1
        froms = [f for f in froms if f > t0]
        if not froms:
            return self.tr_plain(items, ctx)
        wh = next((i for i, x in enumerate(items) if U(x) == 'WHERE' and i > froms[0]), len(items))
        j = self.join_target(self.tr_plain(items[t0:froms[0]], ctx).lower(), items[froms[0] + 1:wh], ctx)
        if not j:
            return self.tr_plain(items, ctx)
        conds = j[2] + (['(' + self.tr_plain(items[wh + 1:], ctx) + ')'] if wh < len(items) else [])
        return 'DELETE FROM %s%s%s' % (j[0], ' USING ' + j[1] if j[1] else '', ' WHERE ' + ' AND '.join(conds) if conds else '')

    # ----------------------------------------------------------------------------- DDL
    def ddl_clean(self, items):
        out, i = [], 0
        while i < len(items):
            it = items[i]; u = U(it)
            if u in ('CLUSTERED', 'NONCLUSTERED', 'ROWGUIDCOL', 'ASC', 'DESC', 'NOCHECK'):
                i += 1; continue
            if u == 'WITH' and (isinstance(items[i + 1] if i + 1 < len(items) else None, G) or U(items[i + 1]) in ('CHECK', 'NOCHECK')):
                i += 2; continue
            if u in ('ON', 'TEXTIMAGE_ON') and i + 1 < len(items) and isinstance(items[i + 1], Tok) and items[i + 1].v.upper() == 'PRIMARY' \
                    or u == 'TEXTIMAGE_ON':
                i += 2; continue
            if u == 'COLLATE':
                i += 2; continue
            out.append(G(self.ddl_clean(it)) if isinstance(it, G) else it); i += 1
        return out

    def tr_coldef(self, d, ctx, names):
        d = self.ddl_clean(d)
        if U(d[0]) in ('CONSTRAINT', 'PRIMARY', 'FOREIGN', 'UNIQUE', 'CHECK', 'INDEX'):
            return self.tr_plain(d, ctx)
        names.append(d[0].v)
        spec, j = parse_type(d, 1)
        out = [qi(d[0].v), pg_type(spec)]
        rest = d[j:]
        if rest and U(rest[0]) == 'IDENTITY':
            s = split_commas(rest[1]) if len(rest) > 1 and isinstance(rest[1], G) else [[Tok('num', '1', 0, 0)]] * 2
            out.append('GENERATED BY DEFAULT AS IDENTITY (START WITH %s INCREMENT BY %s)' % (self.tr(s[0], ctx), self.tr(s[1], ctx)))
            rest = rest[2 if len(rest) > 1 and isinstance(rest[1], G) else 1:]
        return ' '.join(out + [self.tr_plain(rest, ctx)])

    def tr_create_table(self, items, ctx):
        gi = next(i for i, x in enumerate(items) if isinstance(x, G))
        name, _, last = self.name_chain(items, 2)
        names = [last]
        defs = [self.tr_coldef(d, ctx, names) for d in split_commas(items[gi])]
        return 'CREATE %sTABLE %s (%s)' % ('TEMP ' if last.startswith('#') else '', name, ', '.join(defs)), names


# ------------------------------------------------------------------------------------- interpreter
PROC_CACHE = {}
DATESTYLE = {'dmy': 'ISO, DMY', 'mdy': 'ISO, MDY', 'ymd': 'ISO, YMD', 'ydm': 'ISO, YMD', 'dym': 'ISO, DMY', 'myd': 'ISO, MDY'}


class Frame:
    def __init__(self):
        self.vars, self.tables, self.cursors = {}, {}, {}


def match_paren(toks, i):
    depth = 0
    for j in range(i, len(toks)):
        depth += {'(': 1, ')': -1}.get(toks[j].v, 0) if toks[j].k == 'op' else 0
        if depth == 0:
            return j
    raise TsqlError(102, "Incorrect syntax near '('.")


def pylit(items):
    """Python value of a constant (number, string, NULL, -number), or raise LookupError."""
    neg = len(items) == 2 and isinstance(items[0], Tok) and items[0].v == '-'
    if neg:
        items = items[1:]
    if len(items) != 1 or not isinstance(items[0], Tok):
        raise LookupError
    t = items[0]
    if t.k == 'num':
        v = int(t.v) if t.v.isdigit() else (float(t.v) if 'e' in t.v.lower() else D(t.v))
        return -v if neg else v
    if t.k == 'str' and not neg:
        return t.v
    if t.u == 'NULL' and not neg:
        return None
    raise LookupError


def parse_params(items):
    """[@a [AS] type [= default] [OUTPUT]] -> [(lname, spec, default items or None, is_output)]"""
    out = []
    for d in split_commas(items):
        j = 2 if U(d[1]) == 'AS' else 1
        spec, k = parse_type(d, j)
        default = None
        if k < len(d) and isinstance(d[k], Tok) and d[k].v == '=':
            e = k + 1
            while e < len(d) and U(d[e]) not in ('OUTPUT', 'OUT', 'READONLY'):
                e += 1
            default, k = d[k + 1:e], e
        out.append((d[0].v.lower(), spec, default, any(U(x) in ('OUTPUT', 'OUT') for x in d[k:])))
    return out


def parse_proc(text):
    if text in PROC_CACHE:
        return PROC_CACHE[text]
    toks = lex(text)
    i = 3
    while i < len(toks) and (toks[i].v in ('.', ';') or toks[i].k == 'num'):
        i += 2 if toks[i].v == '.' else 1
    j, depth = i, 0
    while j < len(toks) and not (depth == 0 and toks[j].u == 'AS'):
        depth += {'(': 1, ')': -1}.get(toks[j].v, 0) if toks[j].k == 'op' else 0
        j += 1
    head = group(toks[i:j])
    if len(head) == 1 and isinstance(head[0], G):
        head = head[0]
    w = next((x for x, t in enumerate(head) if U(t) == 'WITH'), len(head))
    res = (parse_params(head[:w]), Parser(toks[j + 1:], text).parse_all())
    PROC_CACHE[text] = res
    return res


class Session(Translator):
    def __init__(self, catalog):
        self.conn = pg_connect()
        self.cur = self.conn.cursor()
        self.nocount, self.trancount, self.identity, self.rowcount, self.error = False, 0, None, 0, 0
        self.fetch_status, self.nest, self.events = -1, 0, []
        self.seqs, self.last_sql, self.last_insert, self.relnames = {}, '', None, {}
        self.login_catalog = catalog
        self.use(catalog, login=True)
        self.set_dateformat('mdy')

    def close(self):
        try:
            self.conn.close()
        except Exception:
            pass

    def reset(self):
        if self.trancount:
            self.cur.execute('ROLLBACK'); self.trancount = 0
        self.cur.execute('DISCARD TEMP')
        self.nocount = False
        self.set_dateformat('mdy')
        self.use(self.login_catalog)

    def use(self, name, login=False):
        self.cur.execute('SELECT lname, name FROM tsql.catalogs WHERE lname = %s', (name.lower(),))
        r = self.cur.fetchone()
        if not r:
            if login:
                raise TsqlError(4060, 'Cannot open database "%s" requested by the login. The login failed.' % name, 11)
            raise TsqlError(911, "Database '%s' does not exist. Make sure that the name is entered correctly." % name)
        self.schema, self.catalog = r
        self.cur.execute('SET search_path = %s, tsql, public' % qi(self.schema))
        self.cur.execute('SELECT lname, name FROM tsql.names WHERE catalog = %s', (self.schema,))
        self.names = dict(self.cur.fetchall())

    def set_dateformat(self, fmt):
        self.dateformat = fmt.lower()
        self.cur.execute("SET DateStyle = '%s'" % DATESTYLE.get(self.dateformat, 'ISO, MDY'))

    # ----------------------------------------------------------------- running SQL on PostgreSQL
    def pg(self, sql):
        self.last_sql = sql
        if DEBUG:
            print('PG:', sql, file=sys.stderr)
        self.cur.execute(('SAVEPOINT tsql_stmt; ' if self.trancount else '') + sql)
        return self.cur

    def pg_value(self, sql):
        return self.pg('SELECT ' + sql).fetchone()[0]

    def pg_error(self, e):
        code, d = e.pgcode or '', e.diag
        msg = (d.message_primary or str(e)).strip()
        print('PG error %s: %s\n  in: %s' % (code, msg, self.last_sql), file=sys.stderr)
        if self.trancount:
            self.cur.execute('ROLLBACK TO SAVEPOINT tsql_stmt')
        m = re.search(r'"([^"]*)"', msg)
        name = m.group(1) if m else ''
        if code == '23505':
            return TsqlError(2627, "Violation of PRIMARY KEY constraint '%s'. Cannot insert duplicate key in object '%s'. %s"
                             % (d.constraint_name, d.table_name, d.message_detail or ''), 14, False)
        if code in ('23503', '23514'):
            return TsqlError(547, "The statement conflicted with the constraint \"%s\". The conflict occurred in table \"%s\"."
                             % (d.constraint_name, d.table_name), 16, False)
        if code == '23502':
            return TsqlError(515, "Cannot insert the value NULL into column '%s', table '%s'; column does not allow nulls."
                             % (d.column_name, d.table_name), 16, False)
        if code == '42P01':
            return TsqlError(208, "Invalid object name '%s'." % name)
        if code == '42703':
            return TsqlError(207, "Invalid column name '%s'." % name.split('.')[-1])
        if code == '22012':
            return TsqlError(8134, 'Divide by zero error encountered.')
        if code == '42P07':
            return TsqlError(2714, "There is already an object named '%s' in the database." % name)
        if code == '22P02' and msg.startswith('Cannot convert a char value to money'):
            return TsqlError(235, msg)
        if code.startswith('22'):
            return TsqlError(245, 'Conversion failed: %s' % msg)
        if code == '42601':
            return TsqlError(102, 'Incorrect syntax: %s' % msg, 15)
        return TsqlError(50000, msg)

    def colname(self, d, ctx):
        if d.name == '?column?':
            return ''
        n = ctx.names.get(d.name)
        if n is None and d.table_oid:    # a table made by SELECT .. INTO keeps its columns as 'table.column'
            if d.table_oid not in self.relnames:
                with self.conn.cursor() as c:
                    c.execute('SELECT relname FROM pg_class WHERE oid = %s', (d.table_oid,))
                    self.relnames[d.table_oid] = (c.fetchone() or ('',))[0]
            n = self.names.get(self.relnames[d.table_oid] + '.' + d.name)
        return n or self.names.get(d.name) or d.name

    def run_sql(self, sql, ctx, kind):
        cur = self.pg(sql)
        if cur.description:
            desc, rows = cur.description, cur.fetchall()
            cols = [(self.colname(d, ctx), d.type_code, d.precision, d.scale) for d in desc]
            self.events.append(('rows', cols, rows, self.nocount))
            self.rowcount = len(rows)
        else:
            self.rowcount = max(cur.rowcount, 0)
            if kind in ('INSERT', 'UPDATE', 'DELETE', 'SELECT', 'MERGE'):
                self.events.append(('count', self.rowcount, self.nocount))
            if kind == 'INSERT' and self.rowcount and self.last_insert:
                seq = self.identity_seq(self.last_insert)
                if seq:
                    self.identity = D(self.pg_value("currval('%s')" % seq.replace("'", "''")))
        self.error = 0
        return cur

    def identity_seq(self, table):
        if table not in self.seqs or '#' in table:
            self.cur.execute("""SELECT pg_get_serial_sequence(%s, attname) FROM pg_attribute WHERE attrelid = to_regclass(%s)
                                AND attidentity <> '' AND NOT attisdropped""", (table, table))
            r = self.cur.fetchone()
            self.seqs[table] = r[0] if r else None
        return self.seqs[table]

    def columns(self, table):
        """[(name, is identity, is money)] of a table's columns, in order."""
        self.cur.execute("""SELECT attname, attidentity <> '', atttypid IN ('tsql.money'::regtype, 'tsql.smallmoney'::regtype)
                            FROM pg_attribute WHERE attrelid = to_regclass(%s) AND attnum > 0 AND NOT attisdropped ORDER BY attnum""",
                         (table,))
        return self.cur.fetchall()

    def resync_identity(self, table=None):
        self.cur.execute("""SELECT format('%%I.%%I', n.nspname, c.relname), a.attname FROM pg_attribute a
            JOIN pg_class c ON c.oid = a.attrelid JOIN pg_namespace n ON n.oid = c.relnamespace
            WHERE a.attidentity <> '' AND (n.nspname = %s OR n.oid = pg_my_temp_schema()) AND (%s IS NULL OR c.oid = to_regclass(%s))""",
                         (self.schema, table, table))
        for t, col in self.cur.fetchall():
            self.pg("SELECT setval(pg_get_serial_sequence('%s', '%s'), coalesce(max(%s), 0) + 1, false) FROM %s"
                    % (t.replace("'", "''"), col, qi(col), t))

    def finish_load(self):
        self.resync_identity()

    def save_names(self, names, table=None):
        """Names as written, by lower-case name; with table, the columns of that table ('table.column') replace its old ones."""
        if table:
            t = table.lower() + '.'
            self.cur.execute('DELETE FROM tsql.names WHERE catalog = %s AND left(lname, %s) = %s', (self.schema, len(t), t))
            self.names = {k: v for k, v in self.names.items() if not k.startswith(t)}
        for n in names:
            k = (t if table else '') + n.lower()
            self.names[k] = n
            self.cur.execute("""INSERT INTO tsql.names VALUES (%s, %s, %s) ON CONFLICT (catalog, lname)
                                DO UPDATE SET name = EXCLUDED.name""", (self.schema, k, n))

    # ----------------------------------------------------------------- variables
    def sysvar(self, n):
        return {'identity': self.identity, 'rowcount': self.rowcount, 'error': self.error, 'trancount': self.trancount,
                'fetch_status': self.fetch_status, 'spid': self.conn.get_backend_pid() % 32000, 'datefirst': 7,
                'version': 'Microsoft SQL Server stand-in for garretec (TDS on PostgreSQL)', 'servername': 'GARRETEC',
                'nestlevel': self.nest, 'langid': 0, 'language': 'us_english'}.get(n)

    def var_fn(self, frame):
        def var(name, cast=None):
            n = name.lower()
            if n.startswith('@@'):
                return lit(self.sysvar(n[2:]))
            if n in frame.tables:
                return qi(frame.tables[n])
            if n not in frame.vars:
                raise TsqlError(137, 'Must declare the scalar variable "%s".' % name, 15)
            return lit(frame.vars[n][1]) if cast is None else cast_sql(cast, frame.vars[n][0])
        return var

    def coerce(self, v, spec):
        name, args = spec
        if v is None:
            return None
        if name in INT_TYPES and type(v) is int or name in DATE_TYPES and isinstance(v, datetime.datetime) and name != 'DATE':
            return v
        if name in STRING_TYPES and isinstance(v, str):
            return v[:int(args[0])] if args and args[0].isdigit() else v
        if name == 'FLOAT' and type(v) in (int, float, D):
            return float(v)
        if name == 'BIT' and type(v) in (bool, int):
            return bool(v)
        return self.pg_value(cast_sql(lit(v), spec))

    def assign(self, frame, name, items):
        n = name.lower()
        if n not in frame.vars:
            raise TsqlError(137, 'Must declare the scalar variable "%s".' % name, 15)
        spec = frame.vars[n][0]
        try:
            v = pylit(items)
            if len(items) == 1 and items[0].k == 'var' and not items[0].v.startswith('@@'):
                raise LookupError
        except LookupError:
            if len(items) == 1 and isinstance(items[0], Tok) and items[0].k == 'var' and items[0].v.lower() in frame.vars:
                v = frame.vars[items[0].v.lower()][1]
            else:
                frame.vars[n][1] = self.pg_value(cast_sql(self.tr(items, Ctx(self.var_fn(frame), False)), spec))
                return
        frame.vars[n][1] = self.coerce(v, spec)

    def eval_items(self, items, frame):
        try:
            return pylit(items)
        except LookupError:
            return self.pg_value(self.tr(items, Ctx(self.var_fn(frame), False)))

    # ----------------------------------------------------------------- entry points
    def run_batch(self, sql, frame=None):
        self.events = []
        try:
            self.exec_list(Parser(lex(sql), sql).parse_all(), frame or Frame())
        except (Abort, ReturnSig, BreakSig, ContinueSig):
            pass
        except TsqlError as e:
            self.events.append(('error', e.number, e.msg, e.cls))
        except psycopg2.Error as e:
            x = self.pg_error(e)
            self.events.append(('error', x.number, x.msg, x.cls))
        return self.events

    def run_rpc(self, name, params):
        self.events, status, f = [], 0, None
        try:
            status, f = self.call_proc(name, [(p or None, v, None) for p, v, out in params], None)
        except (Abort, ReturnSig, BreakSig, ContinueSig):
            pass
        except TsqlError as e:
            self.events.append(('error', e.number, e.msg, e.cls))
        except psycopg2.Error as e:
            x = self.pg_error(e)
            self.events.append(('error', x.number, x.msg, x.cls))
        return self.events, status, {k.lstrip('@'): v[1] for k, v in (f.vars.items() if f else [])}

    def transaction(self, what):
        self.events = []
        try:
            self.x_tran(('tran', what), None)
        except TsqlError as e:
            self.events.append(('error', e.number, e.msg, e.cls))
        return self.events

    def exec_list(self, stmts, frame):
        for st in stmts:
            self.exec_stmt(st, frame)

    def exec_stmt(self, st, frame):
        try:
            getattr(self, 'x_' + st[0])(st, frame)
        except psycopg2.Error as e:
            self.fail(self.pg_error(e))
        except TsqlError as e:
            self.fail(e)

    def fail(self, e):
        self.error = e.number
        self.events.append(('error', e.number, e.msg, e.cls))
        if e.fatal:
            raise Abort()

    # ----------------------------------------------------------------- statements
    def x_block(self, st, frame):
        self.exec_list(st[1], frame)

    def cond(self, toks, frame):
        return self.pg_value('CASE WHEN %s THEN 1 ELSE 0 END' % self.tr(group(toks), Ctx(self.var_fn(frame), False))) == 1

    def x_if(self, st, frame):
        if self.cond(st[1], frame):
            self.exec_stmt(st[2], frame)
        elif st[3]:
            self.exec_stmt(st[3], frame)

    def x_while(self, st, frame):
        n = 0
        while self.cond(st[1], frame):
            n += 1
            if n > 1000000:
                raise TsqlError(50000, 'WHILE loop limit reached')
            try:
                self.exec_stmt(st[2], frame)
            except BreakSig:
                break
            except ContinueSig:
                continue

    def x_break(self, st, frame):
        raise BreakSig()

    def x_continue(self, st, frame):
        raise ContinueSig()

    def x_tran(self, st, frame):
        what = st[1]
        if what == 'begin':
            if not self.trancount:
                self.cur.execute('BEGIN'); self.events.append(('env', 'begin'))
            self.trancount += 1
        elif what == 'commit':
            if not self.trancount:
                raise TsqlError(3902, 'The COMMIT TRANSACTION request has no corresponding BEGIN TRANSACTION.')
            self.trancount -= 1
            if not self.trancount:
                self.cur.execute('COMMIT'); self.events.append(('env', 'commit'))
        elif what == 'rollback':
            if not self.trancount:
                raise TsqlError(3903, 'The ROLLBACK TRANSACTION request has no corresponding BEGIN TRANSACTION.')
            self.cur.execute('ROLLBACK'); self.trancount = 0; self.events.append(('env', 'rollback'))

    def x_declare(self, st, frame):
        rest = st[1][1:]
        if len(rest) > 1 and any(t.u == 'CURSOR' for t in rest[1:4]):
            fi = next(i for i, t in enumerate(rest) if t.u == 'FOR')
            frame.cursors[rest[0].v.lower()] = {'toks': rest[fi + 1:], 'rows': [], 'pos': 0}
            return
        for d in split_commas(group(rest)):
            n = d[0].v.lower(); j = 2 if U(d[1]) == 'AS' else 1
            if U(d[j]) == 'TABLE':
                frame.tables[n] = '%s_%d' % (n, id(frame))
                cols = []
                sql = 'CREATE TEMP TABLE %s (%s)' % (qi(frame.tables[n]), ', '.join(
                    self.tr_coldef(c, Ctx(self.var_fn(frame)), cols) for c in split_commas(d[j + 1])))
                self.pg('DROP TABLE IF EXISTS %s; %s' % (qi(frame.tables[n]), sql))
                continue
            spec, k = parse_type(d, j)
            pg_type(spec)
            frame.vars[n] = [spec, None]
            if k < len(d) and isinstance(d[k], Tok) and d[k].v == '=':
                self.assign(frame, n, d[k + 1:])

    def x_set(self, st, frame):
        items = group(st[1][1:])
        first = items[0]
        if first.k == 'var':
            op, e = items[1].v, items[2:]
            if op != '=':
                e = [first, Tok('op', op[0], 0, 0), G(e)]
            return self.assign(frame, first.v, e)
        opt = first.u
        if opt == 'NOCOUNT':
            self.nocount = U(items[1]) == 'ON'
        elif opt == 'DATEFORMAT':
            v = items[1].v if items[1].k != 'var' else frame.vars[items[1].v.lower()][1]
            self.set_dateformat(v)
        elif opt == 'IDENTITY_INSERT' and U(items[-1]) == 'OFF':
            self.resync_identity(self.name_chain(items, 1)[0])

    def x_print(self, st, frame):
        v = self.eval_items(group(st[1][1:]), frame)
        self.events.append(('info', '' if v is None else str(v)))

    def x_return(self, st, frame):
        r = ReturnSig()
        r.value = self.eval_items(group(st[1][1:]), frame) if len(st[1]) > 1 else 0
        raise r

    def x_raiserror(self, st, frame):
        args = [self.eval_items(a, frame) for a in split_commas(group(st[1][1:])[0])]
        msg = str(args[0])
        try:
            msg = re.sub(r'%[-+ 0#]*\d*(?:\.\d+)?[lhI]*[diuoxXsc]', '%s', msg) % tuple(args[3:]) if len(args) > 3 else msg
        except TypeError:
            pass
        sev = int(args[1]) if len(args) > 1 else 16
        if sev <= 10:
            self.events.append(('info', msg))
        else:
            raise TsqlError(50000, msg, sev, False)

    def x_use(self, st, frame):
        self.use(st[1][1].v)
        self.events.append(('env', 'db'))

    def x_dbcc(self, st, frame):
        pass

    def x_open(self, st, frame):
        c = frame.cursors[st[1][1].v.lower()]
        ctx = Ctx(self.var_fn(frame))
        c['rows'], c['pos'] = self.pg(self.tr(group(c['toks']), ctx)).fetchall(), 0

    def x_fetch(self, st, frame):
        toks = st[1]
        ii = next((i for i, t in enumerate(toks) if t.u == 'INTO'), len(toks))
        c = frame.cursors[toks[ii - 1].v.lower()]
        if c['pos'] >= len(c['rows']):
            self.fetch_status = -1; return
        row = c['rows'][c['pos']]; c['pos'] += 1; self.fetch_status = 0
        for v, val in zip([t for t in toks[ii + 1:] if t.k == 'var'], row):
            frame.vars[v.v.lower()][1] = self.coerce(val, frame.vars[v.v.lower()][0])

    def x_close(self, st, frame):
        pass

    def x_deallocate(self, st, frame):
        frame.cursors.pop(st[1][-1].v.lower(), None)

    def x_exec(self, st, frame):
        items = group(st[1][1:])
        if items and isinstance(items[0], G):
            sql = self.eval_items(items[0], frame)
            saved = self.events
            self.exec_list(Parser(lex(sql), sql).parse_all(), Frame())
            self.events = saved
            return
        ret = None
        if len(items) > 1 and isinstance(items[0], Tok) and items[0].k == 'var' and items[1].v == '=':
            ret, items = items[0].v.lower(), items[2:]
        if items[0].k == 'var':
            name, k = frame.vars[items[0].v.lower()][1], 1
        else:
            _, k, name = self.name_chain(items, 0)
        args = []
        for a in split_commas(items[k:]):
            pname = None
            if len(a) > 2 and isinstance(a[0], Tok) and a[0].k == 'var' and a[1].v == '=':
                pname, a = a[0].v, a[2:]
            out = bool(a) and U(a[-1]) in ('OUTPUT', 'OUT')
            if out:
                a = a[:-1]
            outvar = a[0].v.lower() if out and len(a) == 1 and a[0].k == 'var' else None
            val = 'DEFAULT' if len(a) == 1 and U(a[0]) == 'DEFAULT' else self.eval_items(a, frame)
            args.append((pname, val, outvar))
        status, f = self.call_proc(name, args, frame)
        if ret:
            frame.vars[ret][1] = status

    def call_proc(self, name, args, frame):
        """Run a stored procedure; returns (status, frame of the procedure)."""
        lname = name.lower()
        if lname == 'sp_helptext':
            self.cur.execute('SELECT body FROM tsql.procs WHERE catalog = %s AND lname = %s',
                             (self.schema, str(args[0][1]).split('.')[-1].strip('[]').lower()))
            r = self.cur.fetchone()
            if not r:
                raise TsqlError(15009, "The object '%s' does not exist in database '%s'." % (args[0][1], self.catalog))
            self.events.append(('rows', [('Text', 25, None, None)], [(l,) for l in r[0].splitlines(True)], self.nocount))
            return 0, None
        if lname == 'sp_executesql':
            stmt = args[0][1]
            params = parse_params(group(lex(args[1][1]))) if len(args) > 1 and args[1][1] else []
            binds = args[2:]
        else:
            self.cur.execute("SELECT body FROM tsql.procs WHERE catalog = %s AND lname = %s AND kind = 'P'", (self.schema, lname))
            r = self.cur.fetchone()
            if not r:
                raise TsqlError(2812, "Could not find stored procedure '%s'." % name)
            params, body = parse_proc(r[0])
            binds = args
        f = Frame()
        named = {p.lower(): (v, o) for p, v, o in binds if p}
        positional = [(v, o) for p, v, o in binds if not p]
        outs = []
        for idx, (pn, spec, default, is_out) in enumerate(params):
            v, o = named.get(pn) or (positional[idx] if idx < len(positional) else ('DEFAULT', None))
            if v == 'DEFAULT':
                if default is None:
                    raise TsqlError(201, "Procedure or function '%s' expects parameter '%s', which was not supplied." % (name, pn))
                v = self.eval_items(default, f)
            f.vars[pn] = [spec, self.coerce(v, spec)]
            if is_out and o:
                outs.append((pn, o))
        saved = (self.nocount, self.dateformat)
        self.nest += 1
        if self.nest > 32:
            raise TsqlError(217, 'Maximum stored procedure nesting level exceeded (limit 32).')
        status = 0
        try:
            if lname == 'sp_executesql':
                self.exec_list(Parser(lex(stmt), stmt).parse_all(), f)
            else:
                self.exec_list(body, f)
        except ReturnSig as r:
            status = r.value or 0
        finally:
            self.nest -= 1
            if lname != 'sp_executesql':
                self.nocount = saved[0]
                if self.dateformat != saved[1]:
                    self.set_dateformat(saved[1])
        for pn, o in outs:
            if frame and o in frame.vars:
                frame.vars[o][1] = self.coerce(f.vars[pn][1], frame.vars[o][0])
        return status, f

    def x_sql(self, st, frame):
        items = group(st[1])
        u = U(items[0])
        ctx = Ctx(self.var_fn(frame))
        self.last_insert = None
        if u == 'SELECT':
            sql = self.tr_select(items, ctx)
            if ctx.assign:
                rows = self.pg(sql).fetchall()
                if rows:
                    for n, v in zip(ctx.assign, rows[-1]):
                        frame.vars[n.lower()][1] = v
                self.rowcount, self.error = len(rows), 0
                return
            self.run_sql(sql, ctx, u)
            if ctx.into:
                self.save_names([n for n, alias in ctx.cols if alias or n.lower() not in self.names], ctx.into)
            return
        if u == 'UPDATE':
            return self.run_sql(self.tr_update(items, ctx), ctx, u)
        if u == 'DELETE':
            return self.run_sql(self.tr_delete(items, ctx), ctx, u)
        if u == 'INSERT':
            e = next((i for i, x in enumerate(items) if U(x) in ('EXEC', 'EXECUTE')), None)
            if e is not None:
                saved, self.events = self.events, []
                self.x_exec(('exec', [t for t in st[1] if t.s >= items[e].s]), frame)
                got, self.events = self.events, saved
                head = self.tr_plain(items[:e], ctx)
                n = 0
                for ev in got:
                    if ev[0] == 'rows':
                        for r in ev[2]:
                            self.pg('%s VALUES (%s)' % (head, ', '.join(lit(v) for v in r))); n += 1
                self.rowcount = n
                self.events.append(('count', n, self.nocount))
                return
            return self.run_sql(self.tr_plain(items, ctx), ctx, u)
        w = U(items[1]) if len(items) > 1 else None
        if u == 'CREATE':
            if w == 'TABLE':
                sql, names = self.tr_create_table(items, ctx)
                self.run_sql(sql, ctx, u)
                self.save_names([], names[0])
                return self.save_names(names)
            if w == 'DATABASE':
                return create_catalog(items[2].v, self.cur)
        if u == 'DROP' and w in ('PROC', 'PROCEDURE', 'FUNCTION', 'DATABASE'):
            return self.drop(w, items[2:], ctx)
        if u == 'TRUNCATE':
            return self.run_sql(self.tr_plain(items, ctx) + ' RESTART IDENTITY', ctx, u)
        return self.run_sql(self.tr_plain(items, ctx), ctx, u)

    def drop(self, what, items, ctx):
        ifx = U(items[0]) == 'IF'
        for n in split_commas(items[2:] if ifx else items):
            sql, _, last = self.name_chain(n, 0)
            if what == 'DATABASE':
                self.pg('DROP SCHEMA %s CASCADE' % qi(last))
                self.cur.execute('DELETE FROM tsql.catalogs WHERE lname = %s; DELETE FROM tsql.procs WHERE catalog = %s; '
                                 'DELETE FROM tsql.names WHERE catalog = %s', (last.lower(),) * 3)
                continue
            if what == 'FUNCTION':
                self.pg('DROP FUNCTION %s%s' % ('IF EXISTS ' if ifx else '', sql))
            self.cur.execute('DELETE FROM tsql.procs WHERE catalog = %s AND lname = %s', (self.schema, last.lower()))
            if not self.cur.rowcount and not ifx and what != 'FUNCTION':
                raise TsqlError(3701, "Cannot drop the procedure '%s', because it does not exist or you do not have permission." % last, 11, False)

    # ----------------------------------------------------------------- CREATE PROCEDURE / FUNCTION / VIEW
    def x_create(self, st, frame):
        raw, toks = st[1], st[2]
        kind = 'PROCEDURE' if toks[1].u == 'PROC' else toks[1].u
        items = group(toks)
        sql, k, name = self.name_chain(items, 2)
        self.cur.execute('SELECT kind FROM tsql.procs WHERE catalog = %s AND lname = %s', (self.schema, name.lower()))
        exists = self.cur.fetchone() is not None
        if toks[0].u == 'CREATE' and exists:
            raise TsqlError(2714, "There is already an object named '%s' in the database." % name, 16, False)
        if kind == 'PROCEDURE':
            parse_proc(raw)
        elif kind == 'FUNCTION':
            self.pg(self.tr_function(toks, sql))
        elif kind == 'VIEW':
            a = next(i for i, x in enumerate(items) if U(x) == 'AS')
            ctx = Ctx(self.var_fn(Frame()))
            body = self.tr(items[a + 1:], ctx)
            self.pg('DROP VIEW IF EXISTS %s; CREATE VIEW %s AS %s' % (sql, sql, body))
            self.save_names([v for v in ctx.names.values()])
            return
        else:
            raise TsqlError(50000, 'CREATE %s is not supported by this SQL Server stand-in.' % kind)
        self.cur.execute("""INSERT INTO tsql.procs (catalog, lname, name, kind, body) VALUES (%s, %s, %s, %s, %s)
                            ON CONFLICT (catalog, lname) DO UPDATE SET body = EXCLUDED.body, kind = EXCLUDED.kind""",
                         (self.schema, name.lower(), name, 'P' if kind == 'PROCEDURE' else 'FN', raw))

    def tr_function(self, toks, sql):
        """CREATE FUNCTION f(@a type, ...) RETURNS type AS BEGIN ... END  ->  plpgsql."""
        p0 = next(i for i, t in enumerate(toks) if t.v == '(')
        p1 = match_paren(toks, p0)
        params = parse_params(group(toks[p0 + 1:p1]))
        r = p1 + 1
        ritems = group(toks[r + 1:])
        pv = lambda n: qi('v_' + n.lstrip('@').lower())
        ctx_var = lambda name, cast=None: cast if cast is not None else ('NULL' if name.startswith('@@') else pv(name))
        args = ', '.join('%s %s' % (pv(n), pg_type(s)) + (' DEFAULT ' + self.tr(d, Ctx(ctx_var)) if d else '')
                         for n, s, d, o in params)
        if U(ritems[0]) == 'TABLE':
            a = next(i for i, t in enumerate(toks) if i > r and t.u == 'AS')
            body = group(toks[a + 2:] if toks[a + 1].u == 'RETURN' else toks[a + 1:])
            body = body[0] if len(body) == 1 and isinstance(body[0], G) else body
            q = self.tr(body, Ctx(ctx_var))
            probe = q
            for n, s, d, o in params:
                probe = re.sub(r'\b%s\b' % re.escape(pv(n)), 'NULL::' + pg_type(s), probe)
            self.pg('CREATE TEMP VIEW tsql_probe AS ' + probe)
            self.cur.execute("""SELECT format('%I %s', attname, format_type(atttypid, atttypmod)) FROM pg_attribute
                                WHERE attrelid = 'tsql_probe'::regclass AND attnum > 0 ORDER BY attnum""")
            cols = ', '.join(c for c, in self.cur.fetchall())
            self.pg('DROP VIEW tsql_probe')
            return ('DROP FUNCTION IF EXISTS %s; CREATE FUNCTION %s(%s) RETURNS TABLE (%s) LANGUAGE sql AS $tsqlfn$ %s $tsqlfn$'
                    % (sql, sql, args, cols, q))
        spec, k = parse_type(ritems, 0)
        a = next(i for i, t in enumerate(toks) if i > r and t.u == 'AS')
        stmts = Parser(toks[a + 1:], '').parse_all()
        decls = []
        lines = self.plpg(stmts, decls, Ctx(ctx_var))
        return ('DROP FUNCTION IF EXISTS %s; CREATE FUNCTION %s(%s) RETURNS %s LANGUAGE plpgsql AS $tsqlfn$\nDECLARE %s\nBEGIN\n%s\nEND $tsqlfn$'
                % (sql, sql, args, pg_type(spec), ' '.join(decls), '\n'.join(lines)))

    def plpg(self, stmts, decls, ctx):
        out = []
        tr = lambda items: self.tr(items, Ctx(ctx.var, False))
        for st in stmts:
            k = st[0]
            if k == 'block':
                out += self.plpg(st[1], decls, ctx)
            elif k == 'declare':
                for d in split_commas(group(st[1][1:])):
                    j = 2 if U(d[1]) == 'AS' else 1
                    spec, e = parse_type(d, j)
                    decls.append('%s %s;' % (ctx.var(d[0].v), pg_type(spec)))
                    if e < len(d):
                        out.append('%s := %s;' % (ctx.var(d[0].v), cast_sql(tr(d[e + 1:]), spec)))
            elif k == 'set':
                items = group(st[1][1:])
                if items[0].k == 'var':
                    e = tr(items[2:])
                    if items[1].v != '=':
                        e = '%s %s (%s)' % (ctx.var(items[0].v), items[1].v[0], e)
                    out.append('%s := %s;' % (ctx.var(items[0].v), e))
            elif k == 'sql':
                c = Ctx(ctx.var); c.plpgsql = True
                out.append(self.tr(group(st[1]), c) + ';')
            elif k in ('if', 'while'):
                cond = tr(group(st[1]))
                body = self.plpg([st[2]], decls, ctx)
                if k == 'while':
                    out += ['WHILE %s LOOP' % cond] + body + ['END LOOP;']
                else:
                    out += ['IF %s THEN' % cond] + body + (['ELSE'] + self.plpg([st[3]], decls, ctx) if st[3] else []) + ['END IF;']
            elif k == 'return':
                out.append('RETURN %s;' % tr(group(st[1][1:])) if len(st[1]) > 1 else 'RETURN NULL;')
            elif k in ('break', 'continue'):
                out.append('EXIT;' if k == 'break' else 'CONTINUE;')
            else:
                raise TsqlError(50000, 'Statement %s is not supported inside a function by this stand-in.' % k.upper())
        return out
