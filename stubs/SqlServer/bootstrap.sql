-- Stands in for: SQL Server's built-in functions, operators and catalog views, defined in PostgreSQL so that the
-- translated T-SQL finds them (run by the stand-in on its fresh database before the project's script).
CREATE EXTENSION IF NOT EXISTS citext;
CREATE SCHEMA IF NOT EXISTS dbo;
SET search_path = public;

-- bit: boolean that takes 0/1 (SET flag = 1, DEFAULT ((0)), flag = 1, ISNULL(flag, 0) = 0)
UPDATE pg_cast SET castcontext = 'a' WHERE castsource = 'integer'::regtype AND casttarget = 'boolean'::regtype;
CREATE FUNCTION tsql_bool_eq(boolean, integer) RETURNS boolean LANGUAGE sql IMMUTABLE AS 'SELECT $1 = ($2 <> 0)';
CREATE FUNCTION tsql_bool_ne(boolean, integer) RETURNS boolean LANGUAGE sql IMMUTABLE AS 'SELECT $1 <> ($2 <> 0)';
CREATE FUNCTION tsql_int_eq(integer, boolean) RETURNS boolean LANGUAGE sql IMMUTABLE AS 'SELECT ($1 <> 0) = $2';
CREATE FUNCTION tsql_int_ne(integer, boolean) RETURNS boolean LANGUAGE sql IMMUTABLE AS 'SELECT ($1 <> 0) <> $2';
CREATE OPERATOR = (LEFTARG = boolean, RIGHTARG = integer, FUNCTION = tsql_bool_eq);
CREATE OPERATOR <> (LEFTARG = boolean, RIGHTARG = integer, FUNCTION = tsql_bool_ne);
CREATE OPERATOR = (LEFTARG = integer, RIGHTARG = boolean, FUNCTION = tsql_int_eq);
CREATE OPERATOR <> (LEFTARG = integer, RIGHTARG = boolean, FUNCTION = tsql_int_ne);

-- varchar compared with int (T-SQL converts implicitly)
CREATE FUNCTION tsql_ci_eq(citext, integer) RETURNS boolean LANGUAGE sql IMMUTABLE AS 'SELECT trim($1::text) = $2::text';
CREATE FUNCTION tsql_ic_eq(integer, citext) RETURNS boolean LANGUAGE sql IMMUTABLE AS 'SELECT $1::text = trim($2::text)';
CREATE FUNCTION tsql_ci_ne(citext, integer) RETURNS boolean LANGUAGE sql IMMUTABLE AS 'SELECT trim($1::text) <> $2::text';
CREATE FUNCTION tsql_ic_ne(integer, citext) RETURNS boolean LANGUAGE sql IMMUTABLE AS 'SELECT $1::text <> trim($2::text)';
CREATE OPERATOR = (LEFTARG = citext, RIGHTARG = integer, FUNCTION = tsql_ci_eq);
CREATE OPERATOR = (LEFTARG = integer, RIGHTARG = citext, FUNCTION = tsql_ic_eq);
CREATE OPERATOR <> (LEFTARG = citext, RIGHTARG = integer, FUNCTION = tsql_ci_ne);
CREATE OPERATOR <> (LEFTARG = integer, RIGHTARG = citext, FUNCTION = tsql_ic_ne);

-- string + string, datetime + days
CREATE OPERATOR + (LEFTARG = text, RIGHTARG = text, FUNCTION = textcat);
-- varchar + varchar keeps the case-insensitive collation (ORDER BY / = on a concatenation)
CREATE FUNCTION tsql_cicat(citext, citext) RETURNS citext LANGUAGE sql IMMUTABLE AS 'SELECT ($1::text || $2::text)::citext';
CREATE OPERATOR + (LEFTARG = citext, RIGHTARG = citext, FUNCTION = tsql_cicat);
CREATE FUNCTION tsql_ts_add(timestamp, integer) RETURNS timestamp LANGUAGE sql IMMUTABLE AS 'SELECT $1 + $2 * interval ''1 day''';
CREATE FUNCTION tsql_ts_sub(timestamp, integer) RETURNS timestamp LANGUAGE sql IMMUTABLE AS 'SELECT $1 - $2 * interval ''1 day''';
CREATE OPERATOR + (LEFTARG = timestamp, RIGHTARG = integer, FUNCTION = tsql_ts_add);
CREATE OPERATOR - (LEFTARG = timestamp, RIGHTARG = integer, FUNCTION = tsql_ts_sub);

-- null handling and logic
CREATE FUNCTION isnull(anycompatible, anycompatible) RETURNS anycompatible LANGUAGE sql IMMUTABLE AS 'SELECT coalesce($1, $2)';
CREATE FUNCTION isnull(text, text) RETURNS text LANGUAGE sql IMMUTABLE AS 'SELECT coalesce($1, $2)';
CREATE FUNCTION isnull(citext, citext) RETURNS citext LANGUAGE sql IMMUTABLE AS 'SELECT coalesce($1, $2)';
CREATE FUNCTION isnull(boolean, integer) RETURNS boolean LANGUAGE sql IMMUTABLE AS 'SELECT coalesce($1, $2 <> 0)';
CREATE FUNCTION iif(boolean, anycompatible, anycompatible) RETURNS anycompatible LANGUAGE sql IMMUTABLE AS 'SELECT CASE WHEN $1 THEN $2 ELSE $3 END';

-- strings
CREATE FUNCTION len(text) RETURNS integer LANGUAGE sql IMMUTABLE AS 'SELECT length(rtrim($1))';
CREATE FUNCTION len(numeric) RETURNS integer LANGUAGE sql IMMUTABLE AS 'SELECT length($1::text)';
CREATE FUNCTION charindex(text, text, integer DEFAULT 1) RETURNS integer LANGUAGE sql IMMUTABLE AS $$
  SELECT CASE WHEN coalesce($3, 1) <= 1 THEN strpos(lower($2), lower($1))
              ELSE coalesce(nullif(strpos(lower(substr($2, $3)), lower($1)), 0) + $3 - 1, 0) END $$;
CREATE FUNCTION unicode(text) RETURNS integer LANGUAGE sql IMMUTABLE AS 'SELECT ascii($1)';
CREATE FUNCTION isnumeric(text) RETURNS integer LANGUAGE sql IMMUTABLE AS
  $$ SELECT CASE WHEN $1 ~ '^\s*[-+]?(\d+\.?\d*|\.\d+)([eE][-+]?\d+)?\s*$' THEN 1 ELSE 0 END $$;
CREATE FUNCTION isnumeric(numeric) RETURNS integer LANGUAGE sql IMMUTABLE AS 'SELECT 1';
CREATE FUNCTION isdate(text) RETURNS integer LANGUAGE plpgsql IMMUTABLE AS
  $$ BEGIN PERFORM $1::timestamp; RETURN 1; EXCEPTION WHEN OTHERS THEN RETURN 0; END $$;
CREATE FUNCTION round(double precision, integer) RETURNS double precision LANGUAGE sql IMMUTABLE AS 'SELECT round($1::numeric, $2)::double precision';
CREATE FUNCTION round(numeric, integer, integer) RETURNS numeric LANGUAGE sql IMMUTABLE AS 'SELECT CASE WHEN $3 <> 0 THEN trunc($1, $2) ELSE round($1, $2) END';

-- dates: getdate keeps the 1/300 s grid of SQL Server's datetime (whole microseconds of round(ticks * 10000 / 3))
CREATE FUNCTION getdate() RETURNS timestamp LANGUAGE sql STABLE AS $$
  SELECT date_trunc('second', t) + round(round((extract(microseconds FROM t)::numeric % 1000000) * 3 / 10000) * 10000 / 3) * interval '1 microsecond'
  FROM (SELECT localtimestamp AS t) x $$;
CREATE FUNCTION tsql_part(text) RETURNS text LANGUAGE sql IMMUTABLE AS $$
  SELECT CASE lower($1) WHEN 'yy' THEN 'year' WHEN 'yyyy' THEN 'year' WHEN 'qq' THEN 'quarter' WHEN 'q' THEN 'quarter'
    WHEN 'mm' THEN 'month' WHEN 'm' THEN 'month' WHEN 'dy' THEN 'dayofyear' WHEN 'y' THEN 'dayofyear' WHEN 'dd' THEN 'day'
    WHEN 'd' THEN 'day' WHEN 'wk' THEN 'week' WHEN 'ww' THEN 'week' WHEN 'dw' THEN 'weekday' WHEN 'w' THEN 'weekday'
    WHEN 'hh' THEN 'hour' WHEN 'mi' THEN 'minute' WHEN 'n' THEN 'minute' WHEN 'ss' THEN 'second' WHEN 's' THEN 'second'
    WHEN 'ms' THEN 'millisecond' ELSE lower($1) END $$;
CREATE FUNCTION datediff(text, timestamp, timestamp) RETURNS integer LANGUAGE sql IMMUTABLE AS $$
  SELECT (CASE tsql_part($1)
    WHEN 'year' THEN extract(year FROM $3) - extract(year FROM $2)
    WHEN 'quarter' THEN (extract(year FROM $3) * 4 + extract(quarter FROM $3)) - (extract(year FROM $2) * 4 + extract(quarter FROM $2))
    WHEN 'month' THEN (extract(year FROM $3) * 12 + extract(month FROM $3)) - (extract(year FROM $2) * 12 + extract(month FROM $2))
    WHEN 'week' THEN floor(($3::date - date '1900-01-07') / 7.0) - floor(($2::date - date '1900-01-07') / 7.0)
    WHEN 'hour' THEN (extract(epoch FROM date_trunc('hour', $3)) - extract(epoch FROM date_trunc('hour', $2))) / 3600
    WHEN 'minute' THEN (extract(epoch FROM date_trunc('minute', $3)) - extract(epoch FROM date_trunc('minute', $2))) / 60
    WHEN 'second' THEN extract(epoch FROM date_trunc('second', $3)) - extract(epoch FROM date_trunc('second', $2))
    WHEN 'millisecond' THEN round(extract(epoch FROM $3 - $2) * 1000)
    ELSE $3::date - $2::date END)::integer $$;
CREATE FUNCTION datediff(text, text, text) RETURNS integer LANGUAGE sql IMMUTABLE AS 'SELECT datediff($1, $2::timestamp, $3::timestamp)';
CREATE FUNCTION dateadd(text, double precision, timestamp) RETURNS timestamp LANGUAGE sql IMMUTABLE AS $$
  SELECT CASE tsql_part($1)
    WHEN 'year' THEN $3 + make_interval(years => trunc($2)::int)
    WHEN 'quarter' THEN $3 + make_interval(months => 3 * trunc($2)::int)
    WHEN 'month' THEN $3 + make_interval(months => trunc($2)::int)
    WHEN 'week' THEN $3 + make_interval(days => 7 * trunc($2)::int)
    WHEN 'hour' THEN $3 + trunc($2) * interval '1 hour'
    WHEN 'minute' THEN $3 + trunc($2) * interval '1 minute'
    WHEN 'second' THEN $3 + trunc($2) * interval '1 second'
    WHEN 'millisecond' THEN $3 + trunc($2) * interval '1 millisecond'
    ELSE $3 + make_interval(days => trunc($2)::int) END $$;
CREATE FUNCTION dateadd(text, double precision, text) RETURNS timestamp LANGUAGE sql IMMUTABLE AS 'SELECT dateadd($1, $2, $3::timestamp)';
CREATE FUNCTION datepart(text, timestamp) RETURNS integer LANGUAGE sql IMMUTABLE AS $$
  SELECT (CASE tsql_part($1)
    WHEN 'weekday' THEN extract(dow FROM $2) + 1
    WHEN 'dayofyear' THEN extract(doy FROM $2)
    WHEN 'week' THEN floor((extract(doy FROM $2) + extract(dow FROM date_trunc('year', $2)) - 1) / 7) + 1
    WHEN 'millisecond' THEN floor(extract(milliseconds FROM $2))::integer % 1000
    ELSE floor(date_part(tsql_part($1), $2)) END)::integer $$;
CREATE FUNCTION datepart(text, text) RETURNS integer LANGUAGE sql IMMUTABLE AS 'SELECT datepart($1, $2::timestamp)';
CREATE FUNCTION year(timestamp) RETURNS integer LANGUAGE sql IMMUTABLE AS 'SELECT date_part(''year'', $1)::integer';
CREATE FUNCTION month(timestamp) RETURNS integer LANGUAGE sql IMMUTABLE AS 'SELECT date_part(''month'', $1)::integer';
CREATE FUNCTION day(timestamp) RETURNS integer LANGUAGE sql IMMUTABLE AS 'SELECT date_part(''day'', $1)::integer';

-- CONVERT(varchar, x, style) and CONVERT(datetime, x, style)
CREATE FUNCTION dbo.tsql_style(timestamp, integer) RETURNS text LANGUAGE sql IMMUTABLE AS $$
  SELECT CASE $2
    WHEN 1 THEN to_char($1, 'MM/DD/YY') WHEN 101 THEN to_char($1, 'MM/DD/YYYY')
    WHEN 2 THEN to_char($1, 'YY.MM.DD') WHEN 102 THEN to_char($1, 'YYYY.MM.DD')
    WHEN 3 THEN to_char($1, 'DD/MM/YY') WHEN 103 THEN to_char($1, 'DD/MM/YYYY')
    WHEN 4 THEN to_char($1, 'DD.MM.YY') WHEN 104 THEN to_char($1, 'DD.MM.YYYY')
    WHEN 5 THEN to_char($1, 'DD-MM-YY') WHEN 105 THEN to_char($1, 'DD-MM-YYYY')
    WHEN 6 THEN to_char($1, 'DD Mon YY') WHEN 106 THEN to_char($1, 'DD Mon YYYY')
    WHEN 7 THEN to_char($1, 'Mon DD, YY') WHEN 107 THEN to_char($1, 'Mon DD, YYYY')
    WHEN 8 THEN to_char($1, 'HH24:MI:SS') WHEN 108 THEN to_char($1, 'HH24:MI:SS')
    WHEN 10 THEN to_char($1, 'MM-DD-YY') WHEN 110 THEN to_char($1, 'MM-DD-YYYY')
    WHEN 11 THEN to_char($1, 'YY/MM/DD') WHEN 111 THEN to_char($1, 'YYYY/MM/DD')
    WHEN 12 THEN to_char($1, 'YYMMDD') WHEN 112 THEN to_char($1, 'YYYYMMDD')
    WHEN 20 THEN to_char($1, 'YYYY-MM-DD HH24:MI:SS') WHEN 120 THEN to_char($1, 'YYYY-MM-DD HH24:MI:SS')
    WHEN 21 THEN to_char($1, 'YYYY-MM-DD HH24:MI:SS.MS') WHEN 121 THEN to_char($1, 'YYYY-MM-DD HH24:MI:SS.MS')
    WHEN 126 THEN to_char($1, 'YYYY-MM-DD"T"HH24:MI:SS.MS')
    ELSE to_char($1, 'Mon ') || lpad(to_char($1, 'FMDD'), 2, ' ') || to_char($1, ' YYYY ') || lpad(to_char($1, 'FMHH12:MI'), 5, ' ') || to_char($1, 'AM')
  END $$;
CREATE FUNCTION dbo.tsql_style(text, integer) RETURNS text LANGUAGE sql IMMUTABLE AS 'SELECT $1';
CREATE FUNCTION dbo.tsql_style(numeric, integer) RETURNS text LANGUAGE sql IMMUTABLE AS 'SELECT $1::text';
CREATE FUNCTION dbo.tsql_style(double precision, integer) RETURNS text LANGUAGE sql IMMUTABLE AS 'SELECT $1::text';
CREATE FUNCTION dbo.tsql_todate(text, integer) RETURNS timestamp LANGUAGE sql IMMUTABLE AS $$
  SELECT CASE WHEN $2 IN (1, 101) THEN to_timestamp($1, 'MM/DD/YYYY HH24:MI:SS')::timestamp
              WHEN $2 IN (3, 103) THEN to_timestamp($1, 'DD/MM/YYYY HH24:MI:SS')::timestamp
              WHEN $2 IN (4, 104) THEN to_timestamp($1, 'DD.MM.YYYY HH24:MI:SS')::timestamp
              WHEN $2 IN (5, 105) THEN to_timestamp($1, 'DD-MM-YYYY HH24:MI:SS')::timestamp
              WHEN $2 IN (10, 110) THEN to_timestamp($1, 'MM-DD-YYYY HH24:MI:SS')::timestamp
              ELSE $1::timestamp END $$;
CREATE FUNCTION dbo.tsql_todate(timestamp, integer) RETURNS timestamp LANGUAGE sql IMMUTABLE AS 'SELECT $1';

-- identity
CREATE FUNCTION scope_identity() RETURNS numeric LANGUAGE plpgsql VOLATILE AS
  $$ BEGIN RETURN lastval(); EXCEPTION WHEN OTHERS THEN RETURN NULL; END $$;

-- catalog: stored procedures live as T-SQL source (the stand-in runs them), sysobjects, object_id, objectproperty
CREATE TABLE dbo.tsql_procs (id serial, name text PRIMARY KEY, source text NOT NULL, created timestamp DEFAULT localtimestamp);
CREATE VIEW dbo.sysobjects AS
  SELECT c.oid::integer AS id, c.relname::citext AS name, (CASE c.relkind WHEN 'v' THEN 'V' ELSE 'U' END)::citext AS xtype,
         (CASE c.relkind WHEN 'v' THEN 'V' ELSE 'U' END)::citext AS type, 1::smallint AS uid, 0 AS parent_obj, localtimestamp AS crdate
    FROM pg_class c JOIN pg_namespace n ON n.oid = c.relnamespace
   WHERE (n.nspname IN ('dbo', 'public') OR n.oid = pg_my_temp_schema()) AND c.relkind IN ('r', 'v', 'p') AND c.relname <> 'tsql_procs'
  UNION ALL
  SELECT p.oid::integer, p.proname::citext, (CASE WHEN p.proretset THEN 'TF' ELSE 'FN' END)::citext,
         (CASE WHEN p.proretset THEN 'TF' ELSE 'FN' END)::citext, 1::smallint, 0, localtimestamp
    FROM pg_proc p JOIN pg_namespace n ON n.oid = p.pronamespace WHERE n.nspname = 'dbo' AND p.proname NOT LIKE 'tsql\_%'
  UNION ALL
  SELECT -id, name::citext, 'P'::citext, 'P'::citext, 1::smallint, 0, created FROM dbo.tsql_procs;
CREATE FUNCTION tsql_objname(text) RETURNS text LANGUAGE sql IMMUTABLE AS
  $$ SELECT lower(replace(replace(replace(regexp_replace($1, '^.*[.]', ''), '[', ''), ']', ''), '"', '')) $$;
CREATE FUNCTION object_id(text, text DEFAULT NULL) RETURNS integer LANGUAGE sql STABLE AS $$
  SELECT id FROM dbo.sysobjects WHERE lower(name::text) = tsql_objname($1) AND ($2 IS NULL OR type = upper(trim($2)))
   ORDER BY CASE WHEN lower(name::text) LIKE '#%' THEN 0 ELSE 1 END LIMIT 1 $$;
CREATE FUNCTION objectproperty(integer, text) RETURNS integer LANGUAGE sql STABLE AS $$
  SELECT CASE lower($2) WHEN 'isusertable' THEN (type = 'U')::integer WHEN 'istable' THEN (type = 'U')::integer
    WHEN 'isprocedure' THEN (type = 'P')::integer WHEN 'isview' THEN (type = 'V')::integer
    WHEN 'isscalarfunction' THEN (type = 'FN')::integer WHEN 'istablefunction' THEN (type = 'TF')::integer ELSE 0 END
  FROM dbo.sysobjects WHERE id = $1 $$;
