-- T-SQL helpers the SQL Server stand-in relies on (schema tsql, on every login's search_path):
-- ISNULL over the type pairs the screens use, YEAR, and string + (NULL when either side is NULL).
CREATE SCHEMA tsql;

CREATE FUNCTION tsql.isnull(numeric, numeric) RETURNS numeric LANGUAGE sql IMMUTABLE AS 'SELECT coalesce($1, $2)';
CREATE FUNCTION tsql.isnull(integer, integer) RETURNS integer LANGUAGE sql IMMUTABLE AS 'SELECT coalesce($1, $2)';
CREATE FUNCTION tsql.isnull(bigint, bigint) RETURNS bigint LANGUAGE sql IMMUTABLE AS 'SELECT coalesce($1, $2)';
CREATE FUNCTION tsql.isnull(text, text) RETURNS text LANGUAGE sql IMMUTABLE AS 'SELECT coalesce($1, $2)';
-- varchar with 0: the number as text, as SQL Server converts it to the first argument's type.
CREATE FUNCTION tsql.isnull(text, integer) RETURNS text LANGUAGE sql IMMUTABLE AS 'SELECT coalesce($1, $2::text)';
-- datetime with 0: day 0 is 1900-01-01.
CREATE FUNCTION tsql.isnull(timestamp, integer) RETURNS timestamp LANGUAGE sql IMMUTABLE
    AS 'SELECT coalesce($1, timestamp ''1900-01-01'' + $2 * interval ''1 day'')';

CREATE FUNCTION tsql.year(timestamp) RETURNS integer LANGUAGE sql IMMUTABLE AS 'SELECT extract(year FROM $1)::integer';

CREATE OPERATOR tsql.+ (LEFTARG = text, RIGHTARG = text, FUNCTION = textcat);
