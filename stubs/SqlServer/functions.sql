-- Part of the SQL Server stand-in: PostgreSQL definitions of the T-SQL functions, operators and types that
-- the T-SQL engine (TSql*.cs) leaves to the database. The engine loads this file once into its database,
-- when the marker function tsql_functions_version() is missing or older than the engine expects.
-- Every statement here may run again: CREATE OR REPLACE, or a guard.

-- Text compares as in a case-insensitive, accent-sensitive SQL Server collation.
DO $$ BEGIN
  CREATE COLLATION tsql_ci (provider = icu, locale = 'und-u-ks-level2', deterministic = false);
EXCEPTION WHEN duplicate_object THEN NULL; END $$;

-- BIT columns: a smallint that result sets report as bool.
DO $$ BEGIN
  CREATE DOMAIN tsql_bit AS smallint CHECK (VALUE IN (0, 1));
EXCEPTION WHEN duplicate_object THEN NULL; END $$;

-- ISNULL(a, b): the second argument takes the type of the first (the engine quotes bare number literals
-- there, so that ISNULL(RTRIM(x), 0) and ISNULL(NUMERO, 0) both resolve).
CREATE OR REPLACE FUNCTION tsql_isnull(anycompatible, anycompatible) RETURNS anycompatible
  LANGUAGE sql IMMUTABLE AS 'SELECT COALESCE($1, $2)';

-- ISNULL(number or date, 'text'): the engine types the text literal, which converts as T-SQL does ('' is 0 or 1900-01-01).
CREATE OR REPLACE FUNCTION tsql_isnull(text, text) RETURNS text LANGUAGE sql IMMUTABLE AS 'SELECT COALESCE($1, $2)';
CREATE OR REPLACE FUNCTION tsql_isnull(numeric, text) RETURNS numeric LANGUAGE sql IMMUTABLE AS
  $$SELECT COALESCE($1, COALESCE(NULLIF(btrim($2), ''), '0')::numeric)$$;
CREATE OR REPLACE FUNCTION tsql_isnull(bigint, text) RETURNS bigint LANGUAGE sql IMMUTABLE AS
  $$SELECT COALESCE($1, COALESCE(NULLIF(btrim($2), ''), '0')::bigint)$$;
CREATE OR REPLACE FUNCTION tsql_isnull(integer, text) RETURNS integer LANGUAGE sql IMMUTABLE AS
  $$SELECT COALESCE($1, COALESCE(NULLIF(btrim($2), ''), '0')::integer)$$;
CREATE OR REPLACE FUNCTION tsql_isnull(smallint, text) RETURNS smallint LANGUAGE sql IMMUTABLE AS
  $$SELECT COALESCE($1, COALESCE(NULLIF(btrim($2), ''), '0')::smallint)$$;

CREATE OR REPLACE FUNCTION getdate() RETURNS timestamp(3)
  LANGUAGE sql STABLE AS 'SELECT statement_timestamp()::timestamp(3)';

-- Text of a value as T-SQL converts it implicitly (CONVERT(VARCHAR, x), RTRIM(x), x + '...').
CREATE OR REPLACE FUNCTION tsql_tostr(text) RETURNS text LANGUAGE sql IMMUTABLE AS 'SELECT $1';
CREATE OR REPLACE FUNCTION tsql_tostr(numeric) RETURNS text LANGUAGE sql IMMUTABLE AS 'SELECT $1::text';
CREATE OR REPLACE FUNCTION tsql_tostr(bigint) RETURNS text LANGUAGE sql IMMUTABLE AS 'SELECT $1::text';
CREATE OR REPLACE FUNCTION tsql_tostr(integer) RETURNS text LANGUAGE sql IMMUTABLE AS 'SELECT $1::text';
CREATE OR REPLACE FUNCTION tsql_tostr(smallint) RETURNS text LANGUAGE sql IMMUTABLE AS 'SELECT $1::text';
CREATE OR REPLACE FUNCTION tsql_tostr(double precision) RETURNS text LANGUAGE sql IMMUTABLE AS 'SELECT $1::text';
CREATE OR REPLACE FUNCTION tsql_tostr(timestamp) RETURNS text LANGUAGE sql IMMUTABLE AS
  $$SELECT to_char($1, 'Mon ') || lpad(extract(day FROM $1)::int::text, 2) || to_char($1, ' YYYY ')
      || lpad(to_char($1, 'FMHH12'), 2) || to_char($1, ':MIAM')$$;
CREATE OR REPLACE FUNCTION tsql_tostr(date) RETURNS text LANGUAGE sql IMMUTABLE AS $$SELECT to_char($1, 'YYYY-MM-DD')$$;

-- CONVERT(VARCHAR, x, style)
CREATE OR REPLACE FUNCTION tsql_convert(timestamp, integer) RETURNS text LANGUAGE sql IMMUTABLE AS $$
  SELECT CASE $2
    WHEN 1 THEN to_char($1, 'MM/DD/YY') WHEN 101 THEN to_char($1, 'MM/DD/YYYY')
    WHEN 3 THEN to_char($1, 'DD/MM/YY') WHEN 103 THEN to_char($1, 'DD/MM/YYYY')
    WHEN 4 THEN to_char($1, 'DD.MM.YY') WHEN 104 THEN to_char($1, 'DD.MM.YYYY')
    WHEN 5 THEN to_char($1, 'DD-MM-YY') WHEN 105 THEN to_char($1, 'DD-MM-YYYY')
    WHEN 8 THEN to_char($1, 'HH24:MI:SS') WHEN 108 THEN to_char($1, 'HH24:MI:SS')
    WHEN 12 THEN to_char($1, 'YYMMDD') WHEN 112 THEN to_char($1, 'YYYYMMDD')
    WHEN 13 THEN to_char($1, 'DD Mon YYYY HH24:MI:SS:MS') WHEN 113 THEN to_char($1, 'DD Mon YYYY HH24:MI:SS:MS')
    WHEN 20 THEN to_char($1, 'YYYY-MM-DD HH24:MI:SS') WHEN 120 THEN to_char($1, 'YYYY-MM-DD HH24:MI:SS')
    WHEN 21 THEN to_char($1, 'YYYY-MM-DD HH24:MI:SS.MS') WHEN 121 THEN to_char($1, 'YYYY-MM-DD HH24:MI:SS.MS')
    WHEN 23 THEN to_char($1, 'YYYY-MM-DD')
    ELSE tsql_tostr($1) END $$;
CREATE OR REPLACE FUNCTION tsql_convert(text, integer) RETURNS text LANGUAGE sql IMMUTABLE AS 'SELECT $1';
CREATE OR REPLACE FUNCTION tsql_convert(numeric, integer) RETURNS text LANGUAGE sql IMMUTABLE AS 'SELECT $1::text';

-- CAST/CONVERT(DATETIME, x [, style]): text is read day first ('dd/mm/yyyy hh:mi:ss'), '' is 1900-01-01.
CREATE OR REPLACE FUNCTION tsql_todatetime(text) RETURNS timestamp(3) LANGUAGE sql STABLE AS $$
  SELECT CASE WHEN btrim($1) = '' THEN timestamp '1900-01-01'
    WHEN btrim($1) ~ '^\d{4}$' THEN make_timestamp(btrim($1)::int, 1, 1, 0, 0, 0)
    ELSE regexp_replace(btrim($1) COLLATE "C", '(\d+:\d+):(\d{3})$', '\1:00.\2')::timestamp(3) END $$;
CREATE OR REPLACE FUNCTION tsql_todatetime(timestamp) RETURNS timestamp(3) LANGUAGE sql IMMUTABLE AS 'SELECT $1::timestamp(3)';
CREATE OR REPLACE FUNCTION tsql_todatetime(date) RETURNS timestamp(3) LANGUAGE sql IMMUTABLE AS 'SELECT $1::timestamp(3)';
CREATE OR REPLACE FUNCTION tsql_todatetime(numeric) RETURNS timestamp(3) LANGUAGE sql IMMUTABLE AS
  $$SELECT (timestamp '1900-01-01' + $1 * interval '1 day')::timestamp(3)$$;
CREATE OR REPLACE FUNCTION tsql_todatetime(text, integer) RETURNS timestamp(3) LANGUAGE sql STABLE AS $$
  SELECT CASE WHEN $2 IN (1, 101) THEN to_timestamp(btrim($1), 'MM/DD/YYYY HH24:MI:SS')::timestamp(3)
    WHEN $2 IN (3, 103, 4, 104, 5, 105) THEN to_timestamp(btrim($1), 'DD/MM/YYYY HH24:MI:SS')::timestamp(3)
    ELSE tsql_todatetime($1) END $$;
CREATE OR REPLACE FUNCTION tsql_todatetime(timestamp, integer) RETURNS timestamp(3) LANGUAGE sql IMMUTABLE AS 'SELECT $1::timestamp(3)';

CREATE OR REPLACE FUNCTION tsql_isnull(timestamp, text) RETURNS timestamp(3) LANGUAGE sql STABLE AS
  'SELECT COALESCE($1, tsql_todatetime($2))';

-- RTRIM/LTRIM/LEN of numbers and dates
CREATE OR REPLACE FUNCTION rtrim(numeric) RETURNS text LANGUAGE sql IMMUTABLE AS 'SELECT tsql_tostr($1)';
CREATE OR REPLACE FUNCTION rtrim(bigint) RETURNS text LANGUAGE sql IMMUTABLE AS 'SELECT tsql_tostr($1)';
CREATE OR REPLACE FUNCTION rtrim(integer) RETURNS text LANGUAGE sql IMMUTABLE AS 'SELECT tsql_tostr($1)';
CREATE OR REPLACE FUNCTION rtrim(smallint) RETURNS text LANGUAGE sql IMMUTABLE AS 'SELECT tsql_tostr($1)';
CREATE OR REPLACE FUNCTION rtrim(double precision) RETURNS text LANGUAGE sql IMMUTABLE AS 'SELECT tsql_tostr($1)';
CREATE OR REPLACE FUNCTION rtrim(timestamp) RETURNS text LANGUAGE sql IMMUTABLE AS 'SELECT tsql_tostr($1)';
CREATE OR REPLACE FUNCTION ltrim(numeric) RETURNS text LANGUAGE sql IMMUTABLE AS 'SELECT tsql_tostr($1)';
CREATE OR REPLACE FUNCTION ltrim(bigint) RETURNS text LANGUAGE sql IMMUTABLE AS 'SELECT tsql_tostr($1)';
CREATE OR REPLACE FUNCTION ltrim(integer) RETURNS text LANGUAGE sql IMMUTABLE AS 'SELECT tsql_tostr($1)';
CREATE OR REPLACE FUNCTION ltrim(smallint) RETURNS text LANGUAGE sql IMMUTABLE AS 'SELECT tsql_tostr($1)';
CREATE OR REPLACE FUNCTION ltrim(double precision) RETURNS text LANGUAGE sql IMMUTABLE AS 'SELECT tsql_tostr($1)';
CREATE OR REPLACE FUNCTION ltrim(timestamp) RETURNS text LANGUAGE sql IMMUTABLE AS 'SELECT tsql_tostr($1)';
CREATE OR REPLACE FUNCTION len(text) RETURNS integer LANGUAGE sql IMMUTABLE AS $$SELECT length(rtrim($1, ' '))$$;
CREATE OR REPLACE FUNCTION len(numeric) RETURNS integer LANGUAGE sql IMMUTABLE AS 'SELECT length(tsql_tostr($1))';
CREATE OR REPLACE FUNCTION len(bigint) RETURNS integer LANGUAGE sql IMMUTABLE AS 'SELECT length(tsql_tostr($1))';
CREATE OR REPLACE FUNCTION len(integer) RETURNS integer LANGUAGE sql IMMUTABLE AS 'SELECT length(tsql_tostr($1))';
CREATE OR REPLACE FUNCTION len(timestamp) RETURNS integer LANGUAGE sql IMMUTABLE AS 'SELECT length(tsql_tostr($1))';
CREATE OR REPLACE FUNCTION replicate(text, integer) RETURNS text LANGUAGE sql IMMUTABLE AS
  'SELECT CASE WHEN $2 < 0 THEN NULL ELSE repeat($1, $2) END';
CREATE OR REPLACE FUNCTION isnumeric(text) RETURNS integer LANGUAGE sql IMMUTABLE AS $$
  SELECT CASE WHEN $1 COLLATE "C" ~ '^\s*[-+]?\$?\s*([0-9][0-9,]*\.?[0-9]*|\.[0-9]+)([eE][-+]?[0-9]+)?\s*$' THEN 1 ELSE 0 END $$;
CREATE OR REPLACE FUNCTION isnumeric(numeric) RETURNS integer LANGUAGE sql IMMUTABLE AS 'SELECT CASE WHEN $1 IS NULL THEN 0 ELSE 1 END';
CREATE OR REPLACE FUNCTION tsql_str(double precision, integer DEFAULT 10, integer DEFAULT 0) RETURNS text
  LANGUAGE sql IMMUTABLE AS 'SELECT lpad(round($1::numeric, $3)::text, $2)';
CREATE OR REPLACE FUNCTION round(double precision, integer) RETURNS double precision
  LANGUAGE sql IMMUTABLE AS 'SELECT round($1::numeric, $2)::double precision';

-- Dates: YEAR/MONTH/DAY, DATEDIFF, DATEADD, DATENAME, DATEPART (the unit comes quoted from the engine)
CREATE OR REPLACE FUNCTION tsql_year(timestamp) RETURNS integer LANGUAGE sql IMMUTABLE AS 'SELECT extract(year FROM $1)::integer';
CREATE OR REPLACE FUNCTION tsql_month(timestamp) RETURNS integer LANGUAGE sql IMMUTABLE AS 'SELECT extract(month FROM $1)::integer';
CREATE OR REPLACE FUNCTION tsql_day(timestamp) RETURNS integer LANGUAGE sql IMMUTABLE AS 'SELECT extract(day FROM $1)::integer';
-- Text goes through CAST(... AS DATETIME) first, as T-SQL does ('2026' is 01/01/2026).
CREATE OR REPLACE FUNCTION tsql_year(text) RETURNS integer LANGUAGE sql STABLE AS 'SELECT tsql_year(tsql_todatetime($1))';
CREATE OR REPLACE FUNCTION tsql_month(text) RETURNS integer LANGUAGE sql STABLE AS 'SELECT tsql_month(tsql_todatetime($1))';
CREATE OR REPLACE FUNCTION tsql_day(text) RETURNS integer LANGUAGE sql STABLE AS 'SELECT tsql_day(tsql_todatetime($1))';
CREATE OR REPLACE FUNCTION tsql_unit(text) RETURNS text LANGUAGE sql IMMUTABLE AS $$
  SELECT CASE lower($1) WHEN 'yy' THEN 'year' WHEN 'yyyy' THEN 'year' WHEN 'year' THEN 'year'
    WHEN 'mm' THEN 'month' WHEN 'm' THEN 'month' WHEN 'month' THEN 'month'
    WHEN 'dd' THEN 'day' WHEN 'd' THEN 'day' WHEN 'day' THEN 'day' WHEN 'dy' THEN 'doy' WHEN 'dayofyear' THEN 'doy'
    WHEN 'wk' THEN 'week' WHEN 'ww' THEN 'week' WHEN 'week' THEN 'week' WHEN 'dw' THEN 'dow' WHEN 'weekday' THEN 'dow'
    WHEN 'hh' THEN 'hour' WHEN 'hour' THEN 'hour' WHEN 'mi' THEN 'minute' WHEN 'n' THEN 'minute' WHEN 'minute' THEN 'minute'
    WHEN 'ss' THEN 'second' WHEN 's' THEN 'second' WHEN 'second' THEN 'second' WHEN 'qq' THEN 'quarter' WHEN 'quarter' THEN 'quarter'
    ELSE lower($1) END $$;
CREATE OR REPLACE FUNCTION datediff(text, timestamp, timestamp) RETURNS integer LANGUAGE sql IMMUTABLE AS $$
  SELECT CASE tsql_unit($1)
    WHEN 'year' THEN extract(year FROM $3)::int - extract(year FROM $2)::int
    WHEN 'quarter' THEN (extract(year FROM $3)::int * 4 + extract(quarter FROM $3)::int) - (extract(year FROM $2)::int * 4 + extract(quarter FROM $2)::int)
    WHEN 'month' THEN (extract(year FROM $3)::int * 12 + extract(month FROM $3)::int) - (extract(year FROM $2)::int * 12 + extract(month FROM $2)::int)
    WHEN 'week' THEN (date_trunc('week', $3 + interval '1 day')::date - date_trunc('week', $2 + interval '1 day')::date) / 7
    WHEN 'hour' THEN (extract(epoch FROM date_trunc('hour', $3) - date_trunc('hour', $2)) / 3600)::int
    WHEN 'minute' THEN (extract(epoch FROM date_trunc('minute', $3) - date_trunc('minute', $2)) / 60)::int
    WHEN 'second' THEN extract(epoch FROM date_trunc('second', $3) - date_trunc('second', $2))::int
    ELSE $3::date - $2::date END $$;
CREATE OR REPLACE FUNCTION dateadd(text, numeric, timestamp) RETURNS timestamp(3) LANGUAGE sql IMMUTABLE AS $$
  SELECT ($3 + trunc($2) * ('1 ' || CASE tsql_unit($1) WHEN 'quarter' THEN 'month' WHEN 'doy' THEN 'day' WHEN 'dow' THEN 'day' ELSE tsql_unit($1) END)::interval
    * CASE tsql_unit($1) WHEN 'quarter' THEN 3 ELSE 1 END)::timestamp(3) $$;
CREATE OR REPLACE FUNCTION datepart(text, timestamp) RETURNS integer LANGUAGE sql IMMUTABLE AS $$
  SELECT CASE tsql_unit($1) WHEN 'dow' THEN extract(dow FROM $2)::int + 1 ELSE date_part(tsql_unit($1), $2)::int END $$;
CREATE OR REPLACE FUNCTION datename(text, timestamp) RETURNS text LANGUAGE sql IMMUTABLE AS $$
  SELECT CASE tsql_unit($1)
    WHEN 'month' THEN (ARRAY['enero','febrero','marzo','abril','mayo','junio','julio','agosto','septiembre','octubre','noviembre','diciembre'])[extract(month FROM $2)::int]
    WHEN 'dow' THEN (ARRAY['domingo','lunes','martes','miércoles','jueves','viernes','sábado'])[extract(dow FROM $2)::int + 1]
    ELSE datepart($1, $2)::text END $$;

-- `+` on text, and the number <-> text conversions T-SQL makes (text meeting a number becomes a number).
CREATE OR REPLACE FUNCTION tsql_concat(text, text) RETURNS text LANGUAGE sql IMMUTABLE AS 'SELECT $1 || $2';
CREATE OR REPLACE FUNCTION tsql_add(text, numeric) RETURNS numeric LANGUAGE sql IMMUTABLE AS 'SELECT $1::numeric + $2';
CREATE OR REPLACE FUNCTION tsql_add(numeric, text) RETURNS numeric LANGUAGE sql IMMUTABLE AS 'SELECT $1 + $2::numeric';
CREATE OR REPLACE FUNCTION tsql_add(timestamp, numeric) RETURNS timestamp LANGUAGE sql IMMUTABLE AS $$SELECT $1 + $2 * interval '1 day'$$;
CREATE OR REPLACE FUNCTION tsql_sub(timestamp, numeric) RETURNS timestamp LANGUAGE sql IMMUTABLE AS $$SELECT $1 - $2 * interval '1 day'$$;
CREATE OR REPLACE FUNCTION tsql_eq(text, numeric) RETURNS boolean LANGUAGE sql IMMUTABLE AS 'SELECT $1::numeric = $2';
CREATE OR REPLACE FUNCTION tsql_eq(numeric, text) RETURNS boolean LANGUAGE sql IMMUTABLE AS 'SELECT $1 = $2::numeric';
CREATE OR REPLACE FUNCTION tsql_ne(text, numeric) RETURNS boolean LANGUAGE sql IMMUTABLE AS 'SELECT $1::numeric <> $2';
CREATE OR REPLACE FUNCTION tsql_ne(numeric, text) RETURNS boolean LANGUAGE sql IMMUTABLE AS 'SELECT $1 <> $2::numeric';
CREATE OR REPLACE FUNCTION tsql_lt(text, numeric) RETURNS boolean LANGUAGE sql IMMUTABLE AS 'SELECT $1::numeric < $2';
CREATE OR REPLACE FUNCTION tsql_lt(numeric, text) RETURNS boolean LANGUAGE sql IMMUTABLE AS 'SELECT $1 < $2::numeric';
CREATE OR REPLACE FUNCTION tsql_le(text, numeric) RETURNS boolean LANGUAGE sql IMMUTABLE AS 'SELECT $1::numeric <= $2';
CREATE OR REPLACE FUNCTION tsql_le(numeric, text) RETURNS boolean LANGUAGE sql IMMUTABLE AS 'SELECT $1 <= $2::numeric';
CREATE OR REPLACE FUNCTION tsql_gt(text, numeric) RETURNS boolean LANGUAGE sql IMMUTABLE AS 'SELECT $1::numeric > $2';
CREATE OR REPLACE FUNCTION tsql_gt(numeric, text) RETURNS boolean LANGUAGE sql IMMUTABLE AS 'SELECT $1 > $2::numeric';
CREATE OR REPLACE FUNCTION tsql_ge(text, numeric) RETURNS boolean LANGUAGE sql IMMUTABLE AS 'SELECT $1::numeric >= $2';
CREATE OR REPLACE FUNCTION tsql_ge(numeric, text) RETURNS boolean LANGUAGE sql IMMUTABLE AS 'SELECT $1 >= $2::numeric';
CREATE OR REPLACE FUNCTION tsql_eq(timestamp, text) RETURNS boolean LANGUAGE sql STABLE AS 'SELECT $1 = tsql_todatetime($2)';
CREATE OR REPLACE FUNCTION tsql_ge(timestamp, text) RETURNS boolean LANGUAGE sql STABLE AS 'SELECT $1 >= tsql_todatetime($2)';
CREATE OR REPLACE FUNCTION tsql_le(timestamp, text) RETURNS boolean LANGUAGE sql STABLE AS 'SELECT $1 <= tsql_todatetime($2)';
CREATE OR REPLACE FUNCTION tsql_gt(timestamp, text) RETURNS boolean LANGUAGE sql STABLE AS 'SELECT $1 > tsql_todatetime($2)';
CREATE OR REPLACE FUNCTION tsql_lt(timestamp, text) RETURNS boolean LANGUAGE sql STABLE AS 'SELECT $1 < tsql_todatetime($2)';

DO $$
DECLARE o record;
BEGIN
  FOR o IN SELECT * FROM (VALUES
      ('+', 'tsql_concat', 'text', 'text'), ('+', 'tsql_add', 'text', 'numeric'), ('+', 'tsql_add', 'numeric', 'text'),
      ('+', 'tsql_add', 'timestamp', 'numeric'), ('-', 'tsql_sub', 'timestamp', 'numeric'),
      ('=', 'tsql_eq', 'text', 'numeric'), ('=', 'tsql_eq', 'numeric', 'text'),
      ('<>', 'tsql_ne', 'text', 'numeric'), ('<>', 'tsql_ne', 'numeric', 'text'),
      ('<', 'tsql_lt', 'text', 'numeric'), ('<', 'tsql_lt', 'numeric', 'text'),
      ('<=', 'tsql_le', 'text', 'numeric'), ('<=', 'tsql_le', 'numeric', 'text'),
      ('>', 'tsql_gt', 'text', 'numeric'), ('>', 'tsql_gt', 'numeric', 'text'),
      ('>=', 'tsql_ge', 'text', 'numeric'), ('>=', 'tsql_ge', 'numeric', 'text'),
      ('=', 'tsql_eq', 'timestamp', 'text'), ('>=', 'tsql_ge', 'timestamp', 'text'), ('<=', 'tsql_le', 'timestamp', 'text'),
      ('>', 'tsql_gt', 'timestamp', 'text'), ('<', 'tsql_lt', 'timestamp', 'text')) AS v(op, fn, l, r)
  LOOP
    IF NOT EXISTS (SELECT 1 FROM pg_operator WHERE oprname = o.op AND oprleft = o.l::regtype AND oprright = o.r::regtype) THEN
      EXECUTE format('CREATE OPERATOR %s (LEFTARG = %s, RIGHTARG = %s, FUNCTION = %I)', o.op, o.l, o.r, o.fn);
    END IF;
  END LOOP;
END $$;

-- A value going into a number column, compared with one, or meeting one in a UNION (the engine adds the call where
-- T-SQL converts implicitly): text becomes a number, '' becomes 0; numbers stay as they are.
CREATE OR REPLACE FUNCTION tsql_tonum(text) RETURNS numeric LANGUAGE sql IMMUTABLE AS
  $$SELECT CASE WHEN btrim($1) = '' THEN 0 ELSE btrim($1)::numeric END$$;
CREATE OR REPLACE FUNCTION tsql_tonum(numeric) RETURNS numeric LANGUAGE sql IMMUTABLE AS 'SELECT $1';
CREATE OR REPLACE FUNCTION tsql_tonum(bigint) RETURNS bigint LANGUAGE sql IMMUTABLE AS 'SELECT $1';
CREATE OR REPLACE FUNCTION tsql_tonum(integer) RETURNS integer LANGUAGE sql IMMUTABLE AS 'SELECT $1';
CREATE OR REPLACE FUNCTION tsql_tonum(smallint) RETURNS smallint LANGUAGE sql IMMUTABLE AS 'SELECT $1';
CREATE OR REPLACE FUNCTION tsql_tonum(double precision) RETURNS double precision LANGUAGE sql IMMUTABLE AS 'SELECT $1';
CREATE OR REPLACE FUNCTION tsql_tonum(real) RETURNS real LANGUAGE sql IMMUTABLE AS 'SELECT $1';

-- Text = text ignores trailing blanks, as in T-SQL ('abc ' = 'abc'). The engine puts public before pg_catalog in its
-- search_path, so these two operators stand in for the built-in ones in the program's SQL.
CREATE OR REPLACE FUNCTION tsql_texteq(text, text) RETURNS boolean LANGUAGE sql IMMUTABLE AS
  $$SELECT rtrim($1, ' ') OPERATOR(pg_catalog.=) rtrim($2, ' ')$$;
CREATE OR REPLACE FUNCTION tsql_textne(text, text) RETURNS boolean LANGUAGE sql IMMUTABLE AS
  $$SELECT rtrim($1, ' ') OPERATOR(pg_catalog.<>) rtrim($2, ' ')$$;
DO $$ BEGIN
  IF NOT EXISTS (SELECT 1 FROM pg_operator WHERE oprname = '=' AND oprleft = 'text'::regtype AND oprright = 'text'::regtype
                 AND oprnamespace = 'public'::regnamespace) THEN
    CREATE OPERATOR public.= (LEFTARG = text, RIGHTARG = text, FUNCTION = tsql_texteq, COMMUTATOR = OPERATOR(public.=),
      NEGATOR = OPERATOR(public.<>), RESTRICT = eqsel, JOIN = eqjoinsel);
    CREATE OPERATOR public.<> (LEFTARG = text, RIGHTARG = text, FUNCTION = tsql_textne, COMMUTATOR = OPERATOR(public.<>),
      NEGATOR = OPERATOR(public.=), RESTRICT = neqsel, JOIN = neqjoinsel);
  END IF;
END $$;

-- Unary + on text (e.g. '+RTRIM(APELLIDO)') leaves it as it is.
CREATE OR REPLACE FUNCTION tsql_uplus(text) RETURNS text LANGUAGE sql IMMUTABLE AS 'SELECT $1';
DO $$ BEGIN
  IF NOT EXISTS (SELECT 1 FROM pg_operator WHERE oprname = '+' AND oprleft = 0 AND oprright = 'text'::regtype) THEN
    CREATE OPERATOR + (RIGHTARG = text, FUNCTION = tsql_uplus);
  END IF;
END $$;

CREATE OR REPLACE FUNCTION tsql_functions_version() RETURNS integer LANGUAGE sql IMMUTABLE AS 'SELECT 6';
