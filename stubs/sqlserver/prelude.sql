-- Stand-in for SQL Server written for this project: T-SQL functions and operators on PostgreSQL.
-- Installed once per PostgreSQL database (schema tsql, on every catalog's search_path) by tsql.py.
CREATE EXTENSION IF NOT EXISTS citext SCHEMA public;
CREATE SCHEMA IF NOT EXISTS tsql;
SET search_path = tsql, public, pg_catalog;
CREATE TABLE IF NOT EXISTS tsql.prelude (hash text);
CREATE TABLE IF NOT EXISTS tsql.catalogs (lname text PRIMARY KEY, name text);
CREATE TABLE IF NOT EXISTS tsql.names (catalog text, lname text, name text, PRIMARY KEY (catalog, lname));
CREATE TABLE IF NOT EXISTS tsql.procs (catalog text, lname text, name text, kind text, body text,
    id serial, created timestamp DEFAULT localtimestamp, PRIMARY KEY (catalog, lname));

-- bit compares with 1/0: let integers convert to boolean implicitly
UPDATE pg_cast SET castcontext = 'i' WHERE castsource = 'int4'::regtype AND casttarget = 'bool'::regtype;

-- + concatenates strings (NULL operand gives NULL); datetime + n adds days
CREATE OR REPLACE FUNCTION tsql.cat(text, text) RETURNS text LANGUAGE sql IMMUTABLE STRICT AS 'SELECT $1 || $2';
CREATE OR REPLACE FUNCTION tsql.cat(citext, citext) RETURNS citext LANGUAGE sql IMMUTABLE STRICT AS 'SELECT ($1::text || $2::text)::citext';
CREATE OR REPLACE FUNCTION tsql.addd(timestamp, numeric) RETURNS timestamp LANGUAGE sql IMMUTABLE STRICT AS 'SELECT $1 + $2 * interval ''1 day''';
CREATE OR REPLACE FUNCTION tsql.subd(timestamp, numeric) RETURNS timestamp LANGUAGE sql IMMUTABLE STRICT AS 'SELECT $1 - $2 * interval ''1 day''';
DO $$ BEGIN
  CREATE OPERATOR tsql.+ (LEFTARG = text, RIGHTARG = text, FUNCTION = tsql.cat);
  CREATE OPERATOR tsql.+ (LEFTARG = citext, RIGHTARG = citext, FUNCTION = tsql.cat);
  CREATE OPERATOR tsql.+ (LEFTARG = timestamp, RIGHTARG = numeric, FUNCTION = tsql.addd);
  CREATE OPERATOR tsql.- (LEFTARG = timestamp, RIGHTARG = numeric, FUNCTION = tsql.subd);
EXCEPTION WHEN duplicate_function THEN NULL; END $$;

-- dates
CREATE OR REPLACE FUNCTION tsql.getdate() RETURNS timestamp LANGUAGE sql STABLE AS 'SELECT statement_timestamp()::timestamp(3)';
CREATE OR REPLACE FUNCTION tsql.getutcdate() RETURNS timestamp LANGUAGE sql STABLE AS 'SELECT (statement_timestamp() AT TIME ZONE ''UTC'')::timestamp(3)';
CREATE OR REPLACE FUNCTION tsql.sysdatetime() RETURNS timestamp LANGUAGE sql STABLE AS 'SELECT clock_timestamp()::timestamp';
CREATE OR REPLACE FUNCTION tsql.year(timestamp) RETURNS int LANGUAGE sql IMMUTABLE AS 'SELECT extract(year FROM $1)::int';
CREATE OR REPLACE FUNCTION tsql.month(timestamp) RETURNS int LANGUAGE sql IMMUTABLE AS 'SELECT extract(month FROM $1)::int';
CREATE OR REPLACE FUNCTION tsql.day(timestamp) RETURNS int LANGUAGE sql IMMUTABLE AS 'SELECT extract(day FROM $1)::int';
CREATE OR REPLACE FUNCTION tsql.dpart(p text) RETURNS text LANGUAGE sql IMMUTABLE AS $$
  SELECT CASE lower(p) WHEN 'yy' THEN 'year' WHEN 'yyyy' THEN 'year' WHEN 'qq' THEN 'quarter' WHEN 'q' THEN 'quarter'
    WHEN 'mm' THEN 'month' WHEN 'm' THEN 'month' WHEN 'dy' THEN 'dayofyear' WHEN 'y' THEN 'dayofyear'
    WHEN 'dd' THEN 'day' WHEN 'd' THEN 'day' WHEN 'wk' THEN 'week' WHEN 'ww' THEN 'week' WHEN 'dw' THEN 'weekday'
    WHEN 'w' THEN 'weekday' WHEN 'hh' THEN 'hour' WHEN 'mi' THEN 'minute' WHEN 'n' THEN 'minute' WHEN 'ss' THEN 'second'
    WHEN 's' THEN 'second' WHEN 'ms' THEN 'millisecond' ELSE lower(p) END $$;
CREATE OR REPLACE FUNCTION tsql.dateadd(p text, n numeric, d timestamp) RETURNS timestamp LANGUAGE sql IMMUTABLE AS $$
  SELECT d + trunc(n) * CASE tsql.dpart(p) WHEN 'year' THEN interval '1 year' WHEN 'quarter' THEN interval '3 month'
    WHEN 'month' THEN interval '1 month' WHEN 'week' THEN interval '7 day' WHEN 'hour' THEN interval '1 hour'
    WHEN 'minute' THEN interval '1 minute' WHEN 'second' THEN interval '1 second'
    WHEN 'millisecond' THEN interval '1 millisecond' ELSE interval '1 day' END $$;
CREATE OR REPLACE FUNCTION tsql.datediff(p text, a timestamp, b timestamp) RETURNS int LANGUAGE sql IMMUTABLE AS $$
  SELECT (CASE tsql.dpart(p)
    WHEN 'year' THEN extract(year FROM b) - extract(year FROM a)
    WHEN 'quarter' THEN (extract(year FROM b) * 4 + extract(quarter FROM b)) - (extract(year FROM a) * 4 + extract(quarter FROM a))
    WHEN 'month' THEN (extract(year FROM b) * 12 + extract(month FROM b)) - (extract(year FROM a) * 12 + extract(month FROM a))
    WHEN 'week' THEN ((b::date - extract(dow FROM b)::int) - (a::date - extract(dow FROM a)::int)) / 7
    WHEN 'hour' THEN extract(epoch FROM date_trunc('hour', b) - date_trunc('hour', a)) / 3600
    WHEN 'minute' THEN extract(epoch FROM date_trunc('minute', b) - date_trunc('minute', a)) / 60
    WHEN 'second' THEN extract(epoch FROM date_trunc('second', b) - date_trunc('second', a))
    WHEN 'millisecond' THEN extract(epoch FROM b - a) * 1000
    ELSE b::date - a::date END)::int $$;
CREATE OR REPLACE FUNCTION tsql.datepart(p text, d timestamp) RETURNS int LANGUAGE sql IMMUTABLE AS $$
  SELECT (CASE tsql.dpart(p) WHEN 'year' THEN extract(year FROM d) WHEN 'quarter' THEN extract(quarter FROM d)
    WHEN 'month' THEN extract(month FROM d) WHEN 'dayofyear' THEN extract(doy FROM d) WHEN 'day' THEN extract(day FROM d)
    WHEN 'week' THEN (extract(doy FROM d)::int + extract(dow FROM date_trunc('year', d))::int - 1) / 7 + 1
    WHEN 'weekday' THEN extract(dow FROM d) + 1 WHEN 'hour' THEN extract(hour FROM d) WHEN 'minute' THEN extract(minute FROM d)
    WHEN 'second' THEN floor(extract(second FROM d)) WHEN 'millisecond' THEN extract(milliseconds FROM d)::int % 1000 END)::int $$;

-- money/smallmoney columns: numeric domains, so that the translator knows them; character data stored into
-- them (or CAST/CONVERT to money) goes through tomoney, which takes a currency symbol and thousands separators
DO $$ BEGIN
  CREATE DOMAIN tsql.money AS numeric(19,4);
  CREATE DOMAIN tsql.smallmoney AS numeric(10,4);
EXCEPTION WHEN duplicate_object THEN NULL; END $$;
CREATE OR REPLACE FUNCTION tsql.tomoney(x text) RETURNS numeric LANGUAGE plpgsql IMMUTABLE AS $$
DECLARE m text[] := regexp_match(x, '^\s*([-+]?)\s*[$¢£¤¥৲৳฿៛₠-₱﷼﹩＄￠￡￥￦]?\s*([-+]?)\s*(\d[\d,]*\.?\d*|\.\d+)?\s*$');
BEGIN
  IF m IS NULL AND x IS NOT NULL OR m[1] <> '' AND m[2] <> '' THEN
    RAISE invalid_text_representation USING MESSAGE = 'Cannot convert a char value to money. The char value has incorrect syntax.';
  END IF;
  RETURN (m[1] || m[2] || coalesce(replace(m[3], ',', ''), '0'))::numeric;
END $$;
CREATE OR REPLACE FUNCTION tsql.tomoney(x numeric) RETURNS numeric LANGUAGE sql IMMUTABLE AS 'SELECT x';
CREATE OR REPLACE FUNCTION tsql.tomoney(x double precision) RETURNS numeric LANGUAGE sql IMMUTABLE AS 'SELECT x::numeric';

-- conversions used by CONVERT/CAST
CREATE OR REPLACE FUNCTION tsql.tostr(x timestamp, s int DEFAULT 0) RETURNS text LANGUAGE sql IMMUTABLE AS $$
  SELECT CASE coalesce(s, 0) % 100 WHEN 1 THEN to_char(x, CASE WHEN s > 99 THEN 'MM/DD/YYYY' ELSE 'MM/DD/YY' END)
    WHEN 2 THEN to_char(x, CASE WHEN s > 99 THEN 'YYYY.MM.DD' ELSE 'YY.MM.DD' END)
    WHEN 3 THEN to_char(x, CASE WHEN s > 99 THEN 'DD/MM/YYYY' ELSE 'DD/MM/YY' END)
    WHEN 4 THEN to_char(x, CASE WHEN s > 99 THEN 'DD.MM.YYYY' ELSE 'DD.MM.YY' END)
    WHEN 5 THEN to_char(x, CASE WHEN s > 99 THEN 'DD-MM-YYYY' ELSE 'DD-MM-YY' END)
    WHEN 6 THEN to_char(x, CASE WHEN s > 99 THEN 'DD Mon YYYY' ELSE 'DD Mon YY' END)
    WHEN 7 THEN to_char(x, CASE WHEN s > 99 THEN 'Mon DD, YYYY' ELSE 'Mon DD, YY' END)
    WHEN 8 THEN to_char(x, 'HH24:MI:SS')
    WHEN 10 THEN to_char(x, CASE WHEN s > 99 THEN 'MM-DD-YYYY' ELSE 'MM-DD-YY' END)
    WHEN 11 THEN to_char(x, CASE WHEN s > 99 THEN 'YYYY/MM/DD' ELSE 'YY/MM/DD' END)
    WHEN 12 THEN to_char(x, CASE WHEN s > 99 THEN 'YYYYMMDD' ELSE 'YYMMDD' END)
    WHEN 13 THEN to_char(x, 'DD Mon YYYY HH24:MI:SS:MS') WHEN 14 THEN to_char(x, 'HH24:MI:SS:MS')
    WHEN 20 THEN to_char(x, 'YYYY-MM-DD HH24:MI:SS') WHEN 21 THEN to_char(x, 'YYYY-MM-DD HH24:MI:SS.MS')
    WHEN 23 THEN to_char(x, 'YYYY-MM-DD') WHEN 25 THEN to_char(x, 'YYYY-MM-DD HH24:MI:SS.MS')
    WHEN 26 THEN to_char(x, 'YYYY-MM-DD"T"HH24:MI:SS.MS') WHEN 27 THEN to_char(x, 'YYYY-MM-DD"T"HH24:MI:SS.MS')
    WHEN 9 THEN to_char(x, 'Mon ') || lpad(to_char(x, 'FMDD'), 2) || to_char(x, ' YYYY ') || lpad(to_char(x, 'FMHH12:MI:SS:MS'), 12) || to_char(x, 'AM')
    ELSE to_char(x, 'Mon ') || lpad(to_char(x, 'FMDD'), 2) || to_char(x, ' YYYY ') || lpad(to_char(x, 'FMHH12:MI'), 5) || to_char(x, 'AM') END $$;
CREATE OR REPLACE FUNCTION tsql.tostr(x date, s int DEFAULT 0) RETURNS text LANGUAGE sql IMMUTABLE AS 'SELECT tsql.tostr(x::timestamp, s)';
CREATE OR REPLACE FUNCTION tsql.tostr(x numeric, s int DEFAULT 0) RETURNS text LANGUAGE sql IMMUTABLE AS 'SELECT x::text';
CREATE OR REPLACE FUNCTION tsql.tostr(x double precision, s int DEFAULT 0) RETURNS text LANGUAGE sql IMMUTABLE AS 'SELECT x::text';
CREATE OR REPLACE FUNCTION tsql.tostr(x integer, s int DEFAULT 0) RETURNS text LANGUAGE sql IMMUTABLE AS 'SELECT x::text';
CREATE OR REPLACE FUNCTION tsql.tostr(x bigint, s int DEFAULT 0) RETURNS text LANGUAGE sql IMMUTABLE AS 'SELECT x::text';
CREATE OR REPLACE FUNCTION tsql.tostr(x boolean, s int DEFAULT 0) RETURNS text LANGUAGE sql IMMUTABLE AS 'SELECT CASE WHEN x THEN ''1'' ELSE ''0'' END';
CREATE OR REPLACE FUNCTION tsql.tostr(x text, s int DEFAULT 0) RETURNS text LANGUAGE sql IMMUTABLE AS 'SELECT x';
CREATE OR REPLACE FUNCTION tsql.tostr(x uuid, s int DEFAULT 0) RETURNS text LANGUAGE sql IMMUTABLE AS 'SELECT upper(x::text)';
CREATE OR REPLACE FUNCTION tsql.toint(x numeric) RETURNS numeric LANGUAGE sql IMMUTABLE AS 'SELECT trunc(x)';
CREATE OR REPLACE FUNCTION tsql.toint(x double precision) RETURNS numeric LANGUAGE sql IMMUTABLE AS 'SELECT trunc(x::numeric)';
CREATE OR REPLACE FUNCTION tsql.toint(x integer) RETURNS integer LANGUAGE sql IMMUTABLE AS 'SELECT x';
CREATE OR REPLACE FUNCTION tsql.toint(x bigint) RETURNS bigint LANGUAGE sql IMMUTABLE AS 'SELECT x';
CREATE OR REPLACE FUNCTION tsql.toint(x boolean) RETURNS integer LANGUAGE sql IMMUTABLE AS 'SELECT x::int';
CREATE OR REPLACE FUNCTION tsql.toint(x text) RETURNS bigint LANGUAGE sql IMMUTABLE AS 'SELECT nullif(trim(x), '''')::bigint';
CREATE OR REPLACE FUNCTION tsql.todt_dmy(text) RETURNS timestamp LANGUAGE sql STABLE SET datestyle = 'ISO, DMY' AS 'SELECT $1::timestamp';
CREATE OR REPLACE FUNCTION tsql.todt_mdy(text) RETURNS timestamp LANGUAGE sql STABLE SET datestyle = 'ISO, MDY' AS 'SELECT $1::timestamp';
CREATE OR REPLACE FUNCTION tsql.todt_ymd(text) RETURNS timestamp LANGUAGE sql STABLE SET datestyle = 'ISO, YMD' AS 'SELECT $1::timestamp';
CREATE OR REPLACE FUNCTION tsql.todt(x text, s int DEFAULT NULL) RETURNS timestamp LANGUAGE sql STABLE AS $$
  SELECT CASE WHEN trim(x) = '' THEN '1900-01-01'::timestamp
    WHEN s % 100 IN (3, 4, 5, 6, 13) THEN tsql.todt_dmy(x) WHEN s % 100 IN (1, 7, 10, 0) THEN tsql.todt_mdy(x)
    WHEN s % 100 IN (2, 11, 12, 20, 21, 23, 26) THEN tsql.todt_ymd(x) ELSE x::timestamp END $$;
CREATE OR REPLACE FUNCTION tsql.todt(x timestamp, s int DEFAULT NULL) RETURNS timestamp LANGUAGE sql IMMUTABLE AS 'SELECT x';
CREATE OR REPLACE FUNCTION tsql.todt(x numeric, s int DEFAULT NULL) RETURNS timestamp LANGUAGE sql IMMUTABLE AS 'SELECT ''1900-01-01''::timestamp + x * interval ''1 day''';

-- strings
CREATE OR REPLACE FUNCTION tsql.len(text) RETURNS int LANGUAGE sql IMMUTABLE AS 'SELECT length(rtrim($1, '' ''))';
CREATE OR REPLACE FUNCTION tsql.len(numeric) RETURNS int LANGUAGE sql IMMUTABLE AS 'SELECT length($1::text)';
CREATE OR REPLACE FUNCTION tsql.left(text, int) RETURNS text LANGUAGE sql IMMUTABLE AS 'SELECT pg_catalog.left($1, greatest($2, 0))';
CREATE OR REPLACE FUNCTION tsql.left(numeric, int) RETURNS text LANGUAGE sql IMMUTABLE AS 'SELECT pg_catalog.left($1::text, greatest($2, 0))';
CREATE OR REPLACE FUNCTION tsql.right(text, int) RETURNS text LANGUAGE sql IMMUTABLE AS 'SELECT pg_catalog.right($1, greatest($2, 0))';
CREATE OR REPLACE FUNCTION tsql.right(numeric, int) RETURNS text LANGUAGE sql IMMUTABLE AS 'SELECT pg_catalog.right($1::text, greatest($2, 0))';
CREATE OR REPLACE FUNCTION tsql.charindex(s text, x text, st int DEFAULT 1) RETURNS int LANGUAGE sql IMMUTABLE AS $$
  SELECT CASE WHEN p = 0 THEN 0 ELSE p + greatest(st, 1) - 1 END
  FROM (SELECT strpos(lower(substr(x, greatest(st, 1))), lower(s)) AS p) q $$;
CREATE OR REPLACE FUNCTION tsql.stuff(x text, st int, n int, r text) RETURNS text LANGUAGE sql IMMUTABLE AS 'SELECT overlay(x placing r from st for n)';
CREATE OR REPLACE FUNCTION tsql.str(x numeric, n int DEFAULT 10, d int DEFAULT 0) RETURNS text LANGUAGE plpgsql IMMUTABLE AS $$
DECLARE ip int;
BEGIN
  IF x IS NULL THEN RETURN NULL; END IF;
  d := least(greatest(d, 0), 16);
  ip := length(round(x, 0)::text);
  IF ip > n THEN RETURN repeat('*', n); END IF;
  IF ip + 1 + d > n THEN d := greatest(n - ip - 1, 0); END IF;
  RETURN lpad(round(x, d)::text, n);
END $$;
CREATE OR REPLACE FUNCTION tsql.str(x double precision, n int DEFAULT 10, d int DEFAULT 0) RETURNS text LANGUAGE sql IMMUTABLE AS 'SELECT tsql.str(x::numeric, n, d)';
CREATE OR REPLACE FUNCTION tsql.str(x text, n int DEFAULT 10, d int DEFAULT 0) RETURNS text LANGUAGE sql IMMUTABLE AS 'SELECT tsql.str(x::numeric, n, d)';
CREATE OR REPLACE FUNCTION tsql.isnumeric(x text) RETURNS int LANGUAGE sql IMMUTABLE AS $$
  SELECT CASE WHEN x ~ '^\s*[-+]?\$?\s*(\d[\d,]*\.?\d*|\.\d+)([eEdD][-+]?\d+)?\s*$' THEN 1 ELSE 0 END $$;
CREATE OR REPLACE FUNCTION tsql.isnumeric(x numeric) RETURNS int LANGUAGE sql IMMUTABLE AS 'SELECT CASE WHEN x IS NULL THEN 0 ELSE 1 END';
CREATE OR REPLACE FUNCTION tsql.isdate(x text) RETURNS int LANGUAGE plpgsql STABLE AS $$
BEGIN PERFORM x::timestamp; RETURN CASE WHEN x IS NULL THEN 0 ELSE 1 END; EXCEPTION WHEN others THEN RETURN 0; END $$;

-- numbers
CREATE OR REPLACE FUNCTION tsql.round(x numeric, n int, t int DEFAULT 0) RETURNS numeric LANGUAGE sql IMMUTABLE AS
  'SELECT CASE WHEN coalesce(t, 0) = 0 THEN round(x, n) ELSE trunc(x, n) END';
CREATE OR REPLACE FUNCTION tsql.round(x double precision, n int, t int DEFAULT 0) RETURNS double precision LANGUAGE sql IMMUTABLE AS
  'SELECT tsql.round(x::numeric, n, t)::double precision';
CREATE OR REPLACE FUNCTION tsql.square(double precision) RETURNS double precision LANGUAGE sql IMMUTABLE AS 'SELECT $1 * $1';

-- catalog helpers
CREATE OR REPLACE FUNCTION tsql.object_id(n text, t text DEFAULT NULL) RETURNS int LANGUAGE plpgsql STABLE AS $$
DECLARE s text := current_schema(); nm text := lower(replace(replace(n, '[', ''), ']', '')); r int;
BEGIN
  IF nm LIKE 'tempdb.%' OR nm LIKE '#%' THEN
    SELECT c.oid::int INTO r FROM pg_class c WHERE c.relname = regexp_replace(nm, '^.*\.', '') AND c.relnamespace = pg_my_temp_schema();
    RETURN r;
  END IF;
  IF nm ~ '^[^.]*\.[^.]*\.' THEN s := split_part(nm, '.', 1); END IF;
  nm := regexp_replace(nm, '^.*\.', '');
  SELECT c.oid::int INTO r FROM pg_class c JOIN pg_namespace ns ON ns.oid = c.relnamespace
   WHERE ns.nspname = s AND c.relname = nm AND c.relkind IN ('r', 'v', 'p');
  IF r IS NULL THEN SELECT 2000000000 + id INTO r FROM tsql.procs WHERE catalog = s AND lname = nm; END IF;
  RETURN r;
END $$;
CREATE OR REPLACE FUNCTION tsql.objectproperty(i int, p text) RETURNS int LANGUAGE sql STABLE AS $$
  SELECT CASE WHEN i >= 2000000000 THEN (SELECT CASE WHEN (lower(p) = 'isprocedure' AND kind = 'P')
            OR (lower(p) IN ('isscalarfunction', 'isfunction') AND kind = 'FN') THEN 1 ELSE 0 END FROM tsql.procs WHERE id = i - 2000000000)
    WHEN i > 0 THEN (SELECT CASE WHEN (lower(p) IN ('isusertable', 'istable') AND relkind IN ('r', 'p'))
            OR (lower(p) = 'isview' AND relkind = 'v') THEN 1 ELSE 0 END FROM pg_class WHERE oid = i::oid) END $$;
CREATE OR REPLACE FUNCTION tsql.db_name() RETURNS text LANGUAGE sql STABLE AS
  'SELECT coalesce((SELECT name FROM tsql.catalogs WHERE lname = current_schema()), current_schema())';
CREATE OR REPLACE FUNCTION tsql.user_name() RETURNS text LANGUAGE sql IMMUTABLE AS 'SELECT ''dbo''::text';
CREATE OR REPLACE FUNCTION tsql.suser_sname() RETURNS text LANGUAGE sql IMMUTABLE AS 'SELECT ''SQLAdmin''::text';
CREATE OR REPLACE FUNCTION tsql.host_name() RETURNS text LANGUAGE sql IMMUTABLE AS 'SELECT ''localhost''::text';
CREATE OR REPLACE FUNCTION tsql.ident_current(t text) RETURNS numeric LANGUAGE plpgsql AS $$
DECLARE sq text; v numeric;
BEGIN
  SELECT pg_get_serial_sequence(c.oid::regclass::text, a.attname) INTO sq FROM pg_attribute a JOIN pg_class c ON c.oid = a.attrelid
   WHERE c.oid = tsql.object_id(t)::oid AND a.attidentity <> '';
  IF sq IS NULL THEN RETURN NULL; END IF;
  EXECUTE format('SELECT last_value FROM %s', sq) INTO v;
  RETURN v;
END $$;
