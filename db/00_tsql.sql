-- What the T-SQL texts of the code need and PostgreSQL lacks (see notes/CONVENTIONS.md).
CREATE DOMAIN tinyint AS smallint CHECK (VALUE BETWEEN 0 AND 255);
-- T-SQL's decimal (precision 18, scale 0): a whole number that goes out as decimal, where other numerics go out as money.
CREATE DOMAIN tsql_decimal AS numeric(18, 0);

CREATE FUNCTION getdate() RETURNS timestamp LANGUAGE sql STABLE AS 'SELECT localtimestamp';
CREATE FUNCTION isnull(anycompatible, anycompatible) RETURNS anycompatible LANGUAGE sql IMMUTABLE AS 'SELECT coalesce($1, $2)';
CREATE FUNCTION len(text) RETURNS integer LANGUAGE sql IMMUTABLE AS 'SELECT length(rtrim($1))';
-- STR(number, length = 10, decimals = 0): rounded, right-aligned; '*' when it does not fit.
CREATE FUNCTION str(x double precision, n integer DEFAULT 10, d integer DEFAULT 0) RETURNS varchar LANGUAGE sql IMMUTABLE AS
$$ SELECT CASE WHEN length(v) > n THEN repeat('*', n) ELSE lpad(v, n) END FROM (SELECT round(x::numeric, d)::text AS v) s $$;

-- '+' joins text as in T-SQL (NULL + 'x' is NULL); a number beside text is joined as text.
CREATE FUNCTION tsql_add(text, text) RETURNS text LANGUAGE sql IMMUTABLE AS 'SELECT $1 || $2';
CREATE FUNCTION tsql_add(text, numeric) RETURNS text LANGUAGE sql IMMUTABLE AS 'SELECT $1 || $2::text';
CREATE FUNCTION tsql_add(numeric, text) RETURNS text LANGUAGE sql IMMUTABLE AS 'SELECT $1::text || $2';
CREATE OPERATOR + (LEFTARG = text, RIGHTARG = text, FUNCTION = tsql_add);
CREATE OPERATOR + (LEFTARG = text, RIGHTARG = numeric, FUNCTION = tsql_add);
CREATE OPERATOR + (LEFTARG = numeric, RIGHTARG = text, FUNCTION = tsql_add);

-- A bit column compared with 1/0, as in "contir.flag_of =1".
CREATE FUNCTION tsql_bit_eq(boolean, integer) RETURNS boolean LANGUAGE sql IMMUTABLE AS 'SELECT $1 = ($2 <> 0)';
CREATE OPERATOR = (LEFTARG = boolean, RIGHTARG = integer, FUNCTION = tsql_bit_eq);

-- A bit column takes 1/0 as in T-SQL ("SET f_hron=1"); sa owns the database as SQL Server's sa does.
UPDATE pg_cast SET castcontext = 'a' WHERE castsource = 'integer'::regtype AND casttarget = 'boolean'::regtype;
