-- Stand-in for Microsoft SQL Server's built-in functions and operators that PostgreSQL lacks, as the T-SQL
-- rewritten by stubs/SqlServer (TSql.cs) calls them. Load into the database mssql (schema public),
-- before the schemas: psql -d mssql -f compat.sql
CREATE EXTENSION IF NOT EXISTS citext;  -- case-insensitive text, as SQL Server's default collation compares

CREATE OR REPLACE FUNCTION isnull(anycompatible, anycompatible) RETURNS anycompatible LANGUAGE sql IMMUTABLE AS 'SELECT coalesce($1, $2)';
CREATE OR REPLACE FUNCTION getdate() RETURNS timestamp LANGUAGE sql STABLE AS 'SELECT localtimestamp::timestamp(3)';
CREATE OR REPLACE FUNCTION sysdatetime() RETURNS timestamp LANGUAGE sql STABLE AS 'SELECT localtimestamp';
CREATE OR REPLACE FUNCTION len(text) RETURNS int LANGUAGE sql IMMUTABLE AS 'SELECT length(rtrim($1))';
CREATE OR REPLACE FUNCTION len(numeric) RETURNS int LANGUAGE sql IMMUTABLE AS 'SELECT length($1::text)';
CREATE OR REPLACE FUNCTION charindex(text, text, int DEFAULT 1) RETURNS int LANGUAGE sql IMMUTABLE AS
  'SELECT CASE WHEN strpos(substr($2, greatest($3, 1)), $1) = 0 THEN 0 ELSE strpos(substr($2, greatest($3, 1)), $1) + greatest($3, 1) - 1 END';
CREATE OR REPLACE FUNCTION charindex(text, numeric, int DEFAULT 1) RETURNS int LANGUAGE sql IMMUTABLE AS 'SELECT charindex($1, $2::text, $3)';
CREATE OR REPLACE FUNCTION round(float8, int) RETURNS float8 LANGUAGE sql IMMUTABLE AS 'SELECT round($1::numeric, $2)::float8';
CREATE OR REPLACE FUNCTION replace(numeric, text, text) RETURNS text LANGUAGE sql IMMUTABLE AS 'SELECT replace($1::text, $2, $3)';

-- The unit of DATEPART, DATEADD and DATEDIFF (the rewriting quotes it) as PostgreSQL names it.
CREATE OR REPLACE FUNCTION tsql_unit(text) RETURNS text LANGUAGE sql IMMUTABLE AS $$
  SELECT CASE lower($1) WHEN 'yy' THEN 'year' WHEN 'yyyy' THEN 'year' WHEN 'qq' THEN 'quarter' WHEN 'q' THEN 'quarter'
    WHEN 'mm' THEN 'month' WHEN 'm' THEN 'month' WHEN 'dd' THEN 'day' WHEN 'd' THEN 'day' WHEN 'wk' THEN 'week' WHEN 'ww' THEN 'week'
    WHEN 'hh' THEN 'hour' WHEN 'mi' THEN 'minute' WHEN 'n' THEN 'minute' WHEN 'ss' THEN 'second' WHEN 's' THEN 'second'
    WHEN 'ms' THEN 'millisecond' WHEN 'dy' THEN 'doy' WHEN 'y' THEN 'doy' WHEN 'dw' THEN 'dow' WHEN 'weekday' THEN 'dow'
    WHEN 'dayofyear' THEN 'doy' ELSE lower($1) END $$;
CREATE OR REPLACE FUNCTION datepart(text, timestamp) RETURNS int LANGUAGE sql IMMUTABLE AS
  'SELECT date_part(tsql_unit($1), $2)::int + CASE WHEN tsql_unit($1) = ''dow'' THEN 1 ELSE 0 END';
CREATE OR REPLACE FUNCTION dateadd(text, numeric, timestamp) RETURNS timestamp LANGUAGE sql IMMUTABLE AS
  'SELECT $3 + $2 * (''1 '' || CASE tsql_unit($1) WHEN ''doy'' THEN ''day'' WHEN ''dow'' THEN ''day'' ELSE tsql_unit($1) END)::interval';
-- Counts the unit's boundaries crossed from $2 to $3.
CREATE OR REPLACE FUNCTION datediff(text, timestamp, timestamp) RETURNS int LANGUAGE sql IMMUTABLE AS $$
  SELECT CASE tsql_unit($1)
    WHEN 'year' THEN date_part('year', $3) - date_part('year', $2)
    WHEN 'quarter' THEN (date_part('year', $3) - date_part('year', $2)) * 4 + date_part('quarter', $3) - date_part('quarter', $2)
    WHEN 'month' THEN (date_part('year', $3) - date_part('year', $2)) * 12 + date_part('month', $3) - date_part('month', $2)
    WHEN 'week' THEN (date_trunc('day', $3)::date - date_part('dow', $3)::int - (date_trunc('day', $2)::date - date_part('dow', $2)::int)) / 7
    WHEN 'hour' THEN date_part('epoch', date_trunc('hour', $3) - date_trunc('hour', $2)) / 3600
    WHEN 'minute' THEN date_part('epoch', date_trunc('minute', $3) - date_trunc('minute', $2)) / 60
    WHEN 'second' THEN date_part('epoch', date_trunc('second', $3) - date_trunc('second', $2))
    ELSE $3::date - $2::date END::int $$;

-- CONVERT(varchar, e, style): the text of e in SQL Server's style (120 'yyyy-mm-dd hh:mi:ss', 23, 102, 111, 112, 108, 121).
CREATE OR REPLACE FUNCTION convert_style(timestamp, int) RETURNS text LANGUAGE sql IMMUTABLE AS $$
  SELECT to_char($1, CASE $2 WHEN 23 THEN 'YYYY-MM-DD' WHEN 102 THEN 'YYYY.MM.DD' WHEN 111 THEN 'YYYY/MM/DD' WHEN 112 THEN 'YYYYMMDD'
    WHEN 108 THEN 'HH24:MI:SS' WHEN 121 THEN 'YYYY-MM-DD HH24:MI:SS.MS' ELSE 'YYYY-MM-DD HH24:MI:SS' END) $$;
CREATE OR REPLACE FUNCTION convert_style(text, int) RETURNS text LANGUAGE sql IMMUTABLE AS
  'SELECT CASE $2 WHEN 102 THEN replace($1, ''.'', ''-'') WHEN 111 THEN replace($1, ''/'', ''-'') ELSE $1 END';
CREATE OR REPLACE FUNCTION convert_style(numeric, int) RETURNS text LANGUAGE sql IMMUTABLE AS 'SELECT $1::text';

-- text + text joins strings; datetime +/- n adds days; bit columns compare with 0 and 1; a string
-- compares with a number as a number, as SQL Server converts it.
CREATE OR REPLACE FUNCTION tsql_add_days(timestamp, numeric) RETURNS timestamp LANGUAGE sql IMMUTABLE AS 'SELECT $1 + $2 * interval ''1 day''';
CREATE OR REPLACE FUNCTION tsql_sub_days(timestamp, numeric) RETURNS timestamp LANGUAGE sql IMMUTABLE AS 'SELECT $1 - $2 * interval ''1 day''';
CREATE OR REPLACE FUNCTION tsql_bool_eq(boolean, int) RETURNS boolean LANGUAGE sql IMMUTABLE AS 'SELECT $1 = ($2 <> 0)';
CREATE OR REPLACE FUNCTION tsql_bool_eq(int, boolean) RETURNS boolean LANGUAGE sql IMMUTABLE AS 'SELECT $2 = ($1 <> 0)';
CREATE OR REPLACE FUNCTION tsql_bool_ne(boolean, int) RETURNS boolean LANGUAGE sql IMMUTABLE AS 'SELECT $1 <> ($2 <> 0)';
CREATE OR REPLACE FUNCTION tsql_num_eq(text, numeric) RETURNS boolean LANGUAGE sql IMMUTABLE AS 'SELECT $1::numeric = $2';
CREATE OR REPLACE FUNCTION tsql_num_eq(numeric, text) RETURNS boolean LANGUAGE sql IMMUTABLE AS 'SELECT $1 = $2::numeric';
CREATE OR REPLACE FUNCTION tsql_num_ne(text, numeric) RETURNS boolean LANGUAGE sql IMMUTABLE AS 'SELECT $1::numeric <> $2';
CREATE OR REPLACE FUNCTION tsql_num_ne(numeric, text) RETURNS boolean LANGUAGE sql IMMUTABLE AS 'SELECT $1 <> $2::numeric';
CREATE OR REPLACE FUNCTION tsql_bool_ne(int, boolean) RETURNS boolean LANGUAGE sql IMMUTABLE AS 'SELECT $2 <> ($1 <> 0)';
DO $$ DECLARE s text; BEGIN
  FOREACH s IN ARRAY ARRAY[
    'CREATE OPERATOR + (LEFTARG = text, RIGHTARG = text, FUNCTION = textcat)',
    'CREATE OPERATOR + (LEFTARG = timestamp, RIGHTARG = numeric, FUNCTION = tsql_add_days)',
    'CREATE OPERATOR - (LEFTARG = timestamp, RIGHTARG = numeric, FUNCTION = tsql_sub_days)',
    'CREATE OPERATOR = (LEFTARG = boolean, RIGHTARG = int, FUNCTION = tsql_bool_eq)',
    'CREATE OPERATOR = (LEFTARG = int, RIGHTARG = boolean, FUNCTION = tsql_bool_eq)',
    'CREATE OPERATOR <> (LEFTARG = boolean, RIGHTARG = int, FUNCTION = tsql_bool_ne)',
    'CREATE OPERATOR <> (LEFTARG = int, RIGHTARG = boolean, FUNCTION = tsql_bool_ne)',
    'CREATE OPERATOR = (LEFTARG = text, RIGHTARG = numeric, FUNCTION = tsql_num_eq)',
    'CREATE OPERATOR = (LEFTARG = numeric, RIGHTARG = text, FUNCTION = tsql_num_eq)',
    'CREATE OPERATOR <> (LEFTARG = text, RIGHTARG = numeric, FUNCTION = tsql_num_ne)',
    'CREATE OPERATOR <> (LEFTARG = numeric, RIGHTARG = text, FUNCTION = tsql_num_ne)']
  LOOP BEGIN EXECUTE s; EXCEPTION WHEN duplicate_function THEN NULL; END; END LOOP;
END $$;

-- ISNULL(number, '') is the number or 0, as SQL Server converts '' to a number; ISNULL('a', '') is text.
CREATE OR REPLACE FUNCTION isnull(text, text) RETURNS text LANGUAGE sql IMMUTABLE AS 'SELECT coalesce($1, $2)';
CREATE OR REPLACE FUNCTION isnull(text, numeric) RETURNS text LANGUAGE sql IMMUTABLE AS 'SELECT coalesce($1, $2::text)';
CREATE OR REPLACE FUNCTION isnull(bigint, text) RETURNS bigint LANGUAGE sql IMMUTABLE AS 'SELECT coalesce($1, nullif($2, '''')::bigint, 0)';
CREATE OR REPLACE FUNCTION isnull(int, text) RETURNS int LANGUAGE sql IMMUTABLE AS 'SELECT coalesce($1, nullif($2, '''')::int, 0)';
CREATE OR REPLACE FUNCTION isnull(smallint, text) RETURNS smallint LANGUAGE sql IMMUTABLE AS 'SELECT coalesce($1, nullif($2, '''')::smallint, 0::smallint)';
CREATE OR REPLACE FUNCTION isnull(numeric, text) RETURNS numeric LANGUAGE sql IMMUTABLE AS 'SELECT coalesce($1, nullif($2, '''')::numeric, 0)';
