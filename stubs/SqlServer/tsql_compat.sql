-- SQL Server stand-in (stubs/SqlServer): the PostgreSQL-side definitions that give T-SQL's semantics to the
-- SQL the stand-in's translator writes. Applied by the stand-in (as superuser) when its database is new.
-- Everything here is idempotent.

CREATE SCHEMA IF NOT EXISTS dbo;

-- SQL_Latin1_General_CP1_CI_AS: case-insensitive, accent-sensitive. Every string column gets it.
CREATE COLLATION IF NOT EXISTS public.ci (provider = icu, locale = 'und-u-ks-level2', deterministic = false);

-- string + string (NULL + x is NULL, as with CONCAT_NULL_YIELDS_NULL ON)
CREATE OR REPLACE FUNCTION public.tsql_concat(text, text) RETURNS text LANGUAGE sql IMMUTABLE AS 'SELECT $1 || $2';
DROP OPERATOR IF EXISTS public.+ (text, text);
CREATE OPERATOR public.+ (LEFTARG = text, RIGHTARG = text, FUNCTION = public.tsql_concat);

-- bit columns compared with 1 / 0
CREATE OR REPLACE FUNCTION public.tsql_bool_eq_int(boolean, integer) RETURNS boolean LANGUAGE sql IMMUTABLE AS 'SELECT $1 = ($2 <> 0)';
CREATE OR REPLACE FUNCTION public.tsql_bool_ne_int(boolean, integer) RETURNS boolean LANGUAGE sql IMMUTABLE AS 'SELECT $1 <> ($2 <> 0)';
CREATE OR REPLACE FUNCTION public.tsql_int_eq_bool(integer, boolean) RETURNS boolean LANGUAGE sql IMMUTABLE AS 'SELECT ($1 <> 0) = $2';
DROP OPERATOR IF EXISTS public.= (boolean, integer);
DROP OPERATOR IF EXISTS public.<> (boolean, integer);
DROP OPERATOR IF EXISTS public.= (integer, boolean);
CREATE OPERATOR public.= (LEFTARG = boolean, RIGHTARG = integer, FUNCTION = public.tsql_bool_eq_int, NEGATOR = OPERATOR(public.<>));
CREATE OPERATOR public.<> (LEFTARG = boolean, RIGHTARG = integer, FUNCTION = public.tsql_bool_ne_int, NEGATOR = OPERATOR(public.=));
CREATE OPERATOR public.= (LEFTARG = integer, RIGHTARG = boolean, FUNCTION = public.tsql_int_eq_bool);
-- INSERT ... VALUES (1) / SET flag = 0 into a bit column
UPDATE pg_cast SET castcontext = 'a' WHERE castsource = 'integer'::regtype AND casttarget = 'boolean'::regtype;

-- ISNULL / two-argument COALESCE: as COALESCE, and a bit column with an integer default (LINQ's GetValueOrDefault
-- sends COALESCE([IsX], @p0) with an Int parameter) gives an integer, as SQL Server's COALESCE does by type
-- precedence: LINQ to SQL reads that column with GetInt32
CREATE OR REPLACE FUNCTION public.tsql_isnull(anycompatible, anycompatible) RETURNS anycompatible LANGUAGE sql IMMUTABLE AS 'SELECT coalesce($1, $2)';
CREATE OR REPLACE FUNCTION public.tsql_isnull(boolean, integer) RETURNS integer LANGUAGE sql IMMUTABLE AS 'SELECT coalesce($1::int, $2)';

-- SCOPE_IDENTITY(): NULL before any insert in the session, like SQL Server
CREATE OR REPLACE FUNCTION public.tsql_scope_identity() RETURNS numeric LANGUAGE plpgsql VOLATILE AS
$$ BEGIN RETURN lastval(); EXCEPTION WHEN object_not_in_prerequisite_state THEN RETURN NULL; END $$;

-- datetime's precision (1/300 s, each tick at its nearest microsecond, as the stand-in reads DATETIME parameters)
-- and smalldatetime's (whole minutes, rounded), so that stored values equal the DATETIME parameters LINQ to SQL
-- compares them with (optimistic concurrency: every original value in the WHERE)
CREATE OR REPLACE FUNCTION public.tsql_datetime(d timestamp) RETURNS timestamp LANGUAGE sql IMMUTABLE AS
$$ SELECT date_trunc('second', d)
          + round(round(extract(microseconds FROM d) % 1000000 * 3 / 10000) * 10000 / 3.0) * interval '1 microsecond' $$;
CREATE OR REPLACE FUNCTION public.tsql_smalldatetime(d timestamp) RETURNS timestamp LANGUAGE sql IMMUTABLE AS
$$ SELECT date_trunc('minute', public.tsql_datetime(d) + interval '30 seconds') $$;
-- the row trigger the stand-in gives each table it creates with datetime / smalldatetime columns, so that they hold
-- SQL Server's precision whatever writes them; its arguments: the columns ('~' before a smalldatetime one)
CREATE OR REPLACE FUNCTION public.tsql_round_datetimes() RETURNS trigger LANGUAGE plpgsql AS $$
DECLARE row jsonb := to_jsonb(NEW); r jsonb := '{}'; c text; v timestamp;
BEGIN
  FOREACH c IN ARRAY TG_ARGV LOOP
    v := (row ->> ltrim(c, '~'))::timestamp;
    r := r || jsonb_build_object(ltrim(c, '~'), CASE WHEN c LIKE '~%' THEN public.tsql_smalldatetime(v) ELSE public.tsql_datetime(v) END);
  END LOOP;
  RETURN jsonb_populate_record(NEW, r);
END $$;

-- GETDATE(): local time at datetime's precision
CREATE OR REPLACE FUNCTION public.tsql_getdate() RETURNS timestamp LANGUAGE sql STABLE AS 'SELECT public.tsql_datetime(localtimestamp)';

-- LEN ignores trailing blanks; CHARINDEX is case-insensitive like the collation
CREATE OR REPLACE FUNCTION public.tsql_len(text) RETURNS integer LANGUAGE sql IMMUTABLE AS $$ SELECT length(rtrim($1, ' ')) $$;
-- (PostgreSQL can't search inside strings under the nondeterministic "ci": these compare under ICU's root collation)
CREATE OR REPLACE FUNCTION public.tsql_charindex(needle text, hay text, start integer DEFAULT 1) RETURNS integer LANGUAGE sql IMMUTABLE AS
$$ SELECT CASE WHEN needle IS NULL OR hay IS NULL THEN NULL
               ELSE coalesce(nullif(strpos(lower(substr(hay, greatest(start, 1))) COLLATE "und-x-icu", lower(needle) COLLATE "und-x-icu"), 0) + greatest(start, 1) - 1, 0) END $$;
-- REPLACE finds its pattern case-insensitively, as under a CI collation
CREATE OR REPLACE FUNCTION public.tsql_replace(s text, f text, r text) RETURNS text LANGUAGE sql IMMUTABLE AS
$$ SELECT CASE WHEN f COLLATE "und-x-icu" = '' THEN s
               ELSE regexp_replace(s COLLATE "und-x-icu", regexp_replace(f COLLATE "und-x-icu", '([.*+?^${}()|\[\]\\])', '\\\1', 'g'),
                                   replace(r COLLATE "und-x-icu", '\', '\\'), 'gi') END $$;

-- DATALENGTH: strings counted as nvarchar (2 bytes a character; LINQ tests nvarchar parameters with it)
CREATE OR REPLACE FUNCTION public.tsql_datalength(text) RETURNS integer LANGUAGE sql IMMUTABLE AS 'SELECT 2 * length($1)';
CREATE OR REPLACE FUNCTION public.tsql_datalength(bytea) RETURNS integer LANGUAGE sql IMMUTABLE AS 'SELECT octet_length($1)';

-- date parts as T-SQL names them (abbreviations included)
CREATE OR REPLACE FUNCTION public.tsql_datepart_name(part text) RETURNS text LANGUAGE sql IMMUTABLE AS $$
  SELECT CASE lower(part)
    WHEN 'yy' THEN 'year' WHEN 'yyyy' THEN 'year' WHEN 'qq' THEN 'quarter' WHEN 'q' THEN 'quarter'
    WHEN 'mm' THEN 'month' WHEN 'm' THEN 'month' WHEN 'dy' THEN 'dayofyear' WHEN 'y' THEN 'dayofyear'
    WHEN 'dd' THEN 'day' WHEN 'd' THEN 'day' WHEN 'wk' THEN 'week' WHEN 'ww' THEN 'week'
    WHEN 'dw' THEN 'weekday' WHEN 'w' THEN 'weekday' WHEN 'hh' THEN 'hour' WHEN 'mi' THEN 'minute' WHEN 'n' THEN 'minute'
    WHEN 'ss' THEN 'second' WHEN 's' THEN 'second' WHEN 'ms' THEN 'millisecond'
    ELSE lower(part) END $$;

CREATE OR REPLACE FUNCTION public.tsql_dateadd(part text, n double precision, d timestamp) RETURNS timestamp LANGUAGE sql IMMUTABLE AS $$
  SELECT CASE public.tsql_datepart_name(part)
    WHEN 'year' THEN d + make_interval(years => trunc(n)::int)
    WHEN 'quarter' THEN d + make_interval(months => 3 * trunc(n)::int)
    WHEN 'month' THEN d + make_interval(months => trunc(n)::int)
    WHEN 'week' THEN d + make_interval(weeks => trunc(n)::int)
    WHEN 'day' THEN d + make_interval(days => trunc(n)::int)
    WHEN 'dayofyear' THEN d + make_interval(days => trunc(n)::int)
    WHEN 'weekday' THEN d + make_interval(days => trunc(n)::int)
    WHEN 'hour' THEN d + make_interval(hours => trunc(n)::int)
    WHEN 'minute' THEN d + make_interval(mins => trunc(n)::int)
    WHEN 'second' THEN d + make_interval(secs => trunc(n))
    WHEN 'millisecond' THEN d + make_interval(secs => trunc(n) / 1000)
    END $$;

-- DATEDIFF counts the boundaries crossed, not the time elapsed
CREATE OR REPLACE FUNCTION public.tsql_datediff(part text, a timestamp, b timestamp) RETURNS integer LANGUAGE sql IMMUTABLE AS $$
  SELECT (CASE public.tsql_datepart_name(part)
    WHEN 'year' THEN extract(year FROM b) - extract(year FROM a)
    WHEN 'quarter' THEN (extract(year FROM b) * 4 + extract(quarter FROM b)) - (extract(year FROM a) * 4 + extract(quarter FROM a))
    WHEN 'month' THEN (extract(year FROM b) * 12 + extract(month FROM b)) - (extract(year FROM a) * 12 + extract(month FROM a))
    WHEN 'week' THEN ((b::date - extract(dow FROM b)::int) - (a::date - extract(dow FROM a)::int)) / 7
    WHEN 'day' THEN b::date - a::date
    WHEN 'dayofyear' THEN b::date - a::date
    WHEN 'hour' THEN floor(extract(epoch FROM date_trunc('hour', b)) / 3600) - floor(extract(epoch FROM date_trunc('hour', a)) / 3600)
    WHEN 'minute' THEN floor(extract(epoch FROM date_trunc('minute', b)) / 60) - floor(extract(epoch FROM date_trunc('minute', a)) / 60)
    WHEN 'second' THEN extract(epoch FROM date_trunc('second', b)) - extract(epoch FROM date_trunc('second', a))
    WHEN 'millisecond' THEN floor(extract(epoch FROM date_trunc('milliseconds', b)) * 1000) - floor(extract(epoch FROM date_trunc('milliseconds', a)) * 1000)
    END)::int $$;

CREATE OR REPLACE FUNCTION public.tsql_datepart(part text, d timestamp) RETURNS integer LANGUAGE sql IMMUTABLE AS $$
  SELECT (CASE public.tsql_datepart_name(part)
    WHEN 'year' THEN extract(year FROM d) WHEN 'quarter' THEN extract(quarter FROM d) WHEN 'month' THEN extract(month FROM d)
    WHEN 'dayofyear' THEN extract(doy FROM d) WHEN 'day' THEN extract(day FROM d)
    WHEN 'week' THEN (extract(doy FROM d)::int + extract(dow FROM date_trunc('year', d))::int - 1) / 7 + 1  -- @@DATEFIRST 7
    WHEN 'weekday' THEN extract(dow FROM d) + 1
    WHEN 'hour' THEN extract(hour FROM d) WHEN 'minute' THEN extract(minute FROM d) WHEN 'second' THEN floor(extract(second FROM d))
    WHEN 'millisecond' THEN floor(extract(milliseconds FROM d))::int % 1000
    END)::int $$;

-- CONVERT(varchar, date, style) for the styles the code writes (111, 108, ...)
CREATE OR REPLACE FUNCTION public.tsql_convert_style(d timestamp, style integer) RETURNS text LANGUAGE sql IMMUTABLE AS $$
  SELECT to_char(d, CASE style
    WHEN 101 THEN 'MM/DD/YYYY' WHEN 103 THEN 'DD/MM/YYYY' WHEN 104 THEN 'DD.MM.YYYY' WHEN 105 THEN 'DD-MM-YYYY'
    WHEN 108 THEN 'HH24:MI:SS' WHEN 111 THEN 'YYYY/MM/DD' WHEN 112 THEN 'YYYYMMDD'
    WHEN 120 THEN 'YYYY-MM-DD HH24:MI:SS' WHEN 121 THEN 'YYYY-MM-DD HH24:MI:SS.MS' WHEN 126 THEN 'YYYY-MM-DD"T"HH24:MI:SS.MS'
    ELSE 'YYYY-MM-DD HH24:MI:SS' END) $$;

-- SUM / AVG with SQL Server's result types: SUM(int) is int, AVG(int) is a truncated int
CREATE OR REPLACE FUNCTION public.tsql_sum_int2(integer, smallint) RETURNS integer LANGUAGE sql IMMUTABLE AS
  'SELECT CASE WHEN $2 IS NULL THEN $1 ELSE coalesce($1, 0) + $2 END';
CREATE OR REPLACE AGGREGATE public.tsql_sum(smallint) (SFUNC = public.tsql_sum_int2, STYPE = integer);
CREATE OR REPLACE AGGREGATE public.tsql_sum(integer) (SFUNC = int4pl, STYPE = integer);
CREATE OR REPLACE AGGREGATE public.tsql_sum(bigint) (SFUNC = int8pl, STYPE = bigint);
CREATE OR REPLACE AGGREGATE public.tsql_sum(numeric) (SFUNC = numeric_add, STYPE = numeric);
CREATE OR REPLACE AGGREGATE public.tsql_sum(double precision) (SFUNC = float8pl, STYPE = double precision);
CREATE OR REPLACE AGGREGATE public.tsql_sum(real) (SFUNC = float4pl, STYPE = real);
CREATE OR REPLACE FUNCTION public.tsql_avg_step(numeric[], smallint) RETURNS numeric[] LANGUAGE sql IMMUTABLE AS
  'SELECT CASE WHEN $2 IS NULL THEN $1 ELSE ARRAY[$1[1] + $2, $1[2] + 1] END';
CREATE OR REPLACE FUNCTION public.tsql_avg_step(numeric[], integer) RETURNS numeric[] LANGUAGE sql IMMUTABLE AS
  'SELECT CASE WHEN $2 IS NULL THEN $1 ELSE ARRAY[$1[1] + $2, $1[2] + 1] END';
CREATE OR REPLACE FUNCTION public.tsql_avg_step(numeric[], bigint) RETURNS numeric[] LANGUAGE sql IMMUTABLE AS
  'SELECT CASE WHEN $2 IS NULL THEN $1 ELSE ARRAY[$1[1] + $2, $1[2] + 1] END';
CREATE OR REPLACE FUNCTION public.tsql_avg_int(numeric[]) RETURNS integer LANGUAGE sql IMMUTABLE AS
  'SELECT CASE WHEN $1[2] = 0 THEN NULL ELSE trunc($1[1] / $1[2])::int END';
CREATE OR REPLACE FUNCTION public.tsql_avg_bigint(numeric[]) RETURNS bigint LANGUAGE sql IMMUTABLE AS
  'SELECT CASE WHEN $1[2] = 0 THEN NULL ELSE trunc($1[1] / $1[2])::bigint END';
CREATE OR REPLACE AGGREGATE public.tsql_avg(integer) (SFUNC = public.tsql_avg_step, STYPE = numeric[], FINALFUNC = public.tsql_avg_int, INITCOND = '{0,0}');
CREATE OR REPLACE AGGREGATE public.tsql_avg(smallint) (SFUNC = public.tsql_avg_step, STYPE = numeric[], FINALFUNC = public.tsql_avg_int, INITCOND = '{0,0}');
CREATE OR REPLACE AGGREGATE public.tsql_avg(bigint) (SFUNC = public.tsql_avg_step, STYPE = numeric[], FINALFUNC = public.tsql_avg_bigint, INITCOND = '{0,0}');
CREATE OR REPLACE AGGREGATE public.tsql_avg(numeric) (SFUNC = numeric_avg_accum, STYPE = internal, FINALFUNC = numeric_avg,
  COMBINEFUNC = numeric_avg_combine, SERIALFUNC = numeric_avg_serialize, DESERIALFUNC = numeric_avg_deserialize);
CREATE OR REPLACE AGGREGATE public.tsql_avg(double precision) (SFUNC = float8_accum, STYPE = double precision[], FINALFUNC = float8_avg, INITCOND = '{0,0,0}');

-- INFORMATION_SCHEMA.PARAMETERS as SQL Server shows it (parameter names with '@'), over the procedures and
-- functions in schema dbo. The stand-in reads INFORMATION_SCHEMA.x as tsql_information_schema.x.
CREATE SCHEMA IF NOT EXISTS tsql_information_schema;
DROP VIEW IF EXISTS tsql_information_schema.parameters;
CREATE VIEW tsql_information_schema.parameters AS
  SELECT current_database()::text AS specific_catalog, n.nspname::text AS specific_schema, p.proname::text COLLATE public.ci AS specific_name,
         a.ord::int AS ordinal_position,
         CASE coalesce(p.proargmodes[a.ord], 'i') WHEN 'i' THEN 'IN' ELSE 'INOUT' END AS parameter_mode,
         '@' || p.proargnames[a.ord] AS parameter_name, format_type(a.typ, NULL) AS data_type
    FROM pg_proc p JOIN pg_namespace n ON n.oid = p.pronamespace,
         unnest(coalesce(p.proallargtypes, p.proargtypes::oid[])) WITH ORDINALITY AS a(typ, ord)
   WHERE n.nspname = 'dbo' AND coalesce(p.proargmodes[a.ord], 'i') IN ('i', 'b')
     AND p.proargnames[a.ord] IS NOT NULL AND p.proargnames[a.ord] <> 'return_value' AND a.typ <> 'refcursor'::regtype;

-- What the stand-in knows about the tables it created from the LINQ to SQL mappings: the declared SQL Server
-- type of each column (for the types PostgreSQL lacks, e.g. tinyint) and the names' own spelling (result labels).
CREATE TABLE IF NOT EXISTS public.standin_columns (table_name text, column_name text, sqltype text, PRIMARY KEY (table_name, column_name));
CREATE TABLE IF NOT EXISTS public.standin_names (lower_name text PRIMARY KEY, name text NOT NULL);
