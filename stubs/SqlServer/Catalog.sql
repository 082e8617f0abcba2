-- SQL Server stand-in for JumpStart's development and tests, handing the work on to PostgreSQL.
-- This script is installed (again, whenever its version line changes) into schema jsx of every
-- PostgreSQL database the stand-in opens. It makes the database look like SQL Server's catalog:
-- INFORMATION_SCHEMA views (as jsx.is_*), sysobjects & co, the procedures and extended properties
-- the stand-in records, and a few T-SQL functions and operators. Names are stored lower case;
-- the case they were created with is kept in comments: a table's comment is its name, a column's
-- comment is "Name<TAB>sqlservertype".
SELECT pg_advisory_xact_lock(1433);
SET LOCAL search_path = jsx, pg_catalog;
CREATE SCHEMA IF NOT EXISTS jsx;
CREATE SCHEMA IF NOT EXISTS dbo;
CREATE EXTENSION IF NOT EXISTS citext SCHEMA jsx;
-- T-SQL's bit takes 1 and 0: let an integer be assigned to a boolean.
UPDATE pg_cast SET castcontext = 'a' WHERE castsource = 'int4'::regtype AND casttarget = 'bool'::regtype;
CREATE TABLE IF NOT EXISTS jsx.procs (sch text NOT NULL, name text NOT NULL, body text NOT NULL,
  created timestamp NOT NULL DEFAULT localtimestamp);
CREATE UNIQUE INDEX IF NOT EXISTS procs_key ON jsx.procs (lower(sch), lower(name));
CREATE TABLE IF NOT EXISTS jsx.params (sch text NOT NULL, proc text NOT NULL, ord int NOT NULL, name text NOT NULL,
  sstype text NOT NULL, a1 int, a2 int, mode text NOT NULL, dflt text);
CREATE TABLE IF NOT EXISTS jsx.xprops (name jsx.citext, l0type jsx.citext, l0name jsx.citext, l1type jsx.citext,
  l1name jsx.citext, l2type jsx.citext, l2name jsx.citext, value text);

DROP VIEW IF EXISTS jsx.is_tables, jsx.is_columns, jsx.is_key_column_usage, jsx.is_referential_constraints,
  jsx.is_routines, jsx.is_parameters, jsx.is_schemata, jsx.sysobjects, jsx.syscolumns, jsx.sysforeignkeys,
  jsx.sysusers, jsx.cols, jsx.rels CASCADE;
DROP OPERATOR IF EXISTS jsx.+ (text, text);
DROP OPERATOR IF EXISTS jsx.= (boolean, integer);
DROP OPERATOR IF EXISTS jsx.<> (boolean, integer);

CREATE OPERATOR jsx.+ (leftarg = text, rightarg = text, function = textcat);
CREATE OR REPLACE FUNCTION jsx.booleq(boolean, integer) RETURNS boolean LANGUAGE sql IMMUTABLE AS 'SELECT $1 = ($2 <> 0)';
CREATE OR REPLACE FUNCTION jsx.boolne(boolean, integer) RETURNS boolean LANGUAGE sql IMMUTABLE AS 'SELECT $1 <> ($2 <> 0)';
CREATE OPERATOR jsx.= (leftarg = boolean, rightarg = integer, function = jsx.booleq);
CREATE OPERATOR jsx.<> (leftarg = boolean, rightarg = integer, function = jsx.boolne);
CREATE OR REPLACE FUNCTION jsx.getdate() RETURNS timestamp LANGUAGE sql STABLE AS 'SELECT localtimestamp(3)';
CREATE OR REPLACE FUNCTION jsx.newid() RETURNS uuid LANGUAGE sql VOLATILE AS 'SELECT gen_random_uuid()';
CREATE OR REPLACE FUNCTION jsx.len(text) RETURNS int LANGUAGE sql IMMUTABLE AS 'SELECT length(rtrim($1))';
CREATE OR REPLACE FUNCTION jsx.charindex(text, text) RETURNS int LANGUAGE sql IMMUTABLE AS 'SELECT strpos($2, $1)';
CREATE OR REPLACE FUNCTION jsx.rand() RETURNS float8 LANGUAGE sql VOLATILE AS 'SELECT random()';

-- Every table and view of the user's schemas, with the name it was created with.
CREATE VIEW jsx.rels AS
SELECT c.oid AS relid, n.oid AS nspid, n.nspname::jsx.citext AS sch, c.relkind,
       coalesce(nullif(obj_description(c.oid, 'pg_class'), ''), c.relname)::jsx.citext AS tab
FROM pg_class c JOIN pg_namespace n ON n.oid = c.relnamespace
WHERE c.relkind IN ('r', 'v', 'p') AND n.nspname NOT IN ('jsx', 'information_schema') AND n.nspname NOT LIKE 'pg\_%';

-- SQL Server's length, precision and scale of a type; a1 is the declared length or precision, a2 the scale.
CREATE OR REPLACE FUNCTION jsx.facets(t text, a1 int, a2 int, OUT len int, OUT prec int, OUT scale int)
LANGUAGE sql IMMUTABLE AS $$
SELECT CASE WHEN t IN ('char', 'varchar', 'nchar', 'nvarchar', 'binary', 'varbinary') THEN a1
            WHEN t IN ('text', 'image') THEN 2147483647 WHEN t = 'ntext' THEN 1073741823 END,
       CASE t WHEN 'tinyint' THEN 3 WHEN 'smallint' THEN 5 WHEN 'int' THEN 10 WHEN 'bigint' THEN 19
              WHEN 'decimal' THEN coalesce(a1, 18) WHEN 'numeric' THEN coalesce(a1, 18) WHEN 'money' THEN 19
              WHEN 'smallmoney' THEN 10 WHEN 'float' THEN 53 WHEN 'real' THEN 24 END,
       CASE WHEN t IN ('tinyint', 'smallint', 'int', 'bigint') THEN 0 WHEN t IN ('decimal', 'numeric') THEN coalesce(a2, 0)
            WHEN t IN ('money', 'smallmoney') THEN 4 END $$;

-- A column default as SQL Server shows it: ((0)), (getdate()), ('abc').
CREATE OR REPLACE FUNCTION jsx.sqldefault(d text, t text) RETURNS text LANGUAGE sql IMMUTABLE AS $$
SELECT CASE WHEN x IS NULL THEN NULL WHEN x ~ '^\(*-?[0-9.]+\)*$' THEN '((' || btrim(x, '()') || '))'
            WHEN x IN ('true', 'false') THEN CASE x WHEN 'true' THEN '((1))' ELSE '((0))' END ELSE '(' || x || ')' END
FROM (SELECT CASE WHEN t IN ('tinyint', 'smallint', 'int', 'bigint', 'decimal', 'numeric', 'money', 'smallmoney', 'float', 'real', 'bit')
                  THEN regexp_replace(y, '^''(.*)''$', '\1') ELSE y END AS x
      FROM (SELECT replace(regexp_replace(d, '::[a-z ]+(\([0-9, ]+\))?', '', 'g'), 'jsx.', '') AS y) a) b $$;

CREATE VIEW jsx.cols AS
SELECT r.*, a.attnum, a.atttypid, a.atttypmod, NOT a.attnotnull AS nullable, a.attidentity <> '' AS ident,
       coalesce(nullif(split_part(d.description, E'\t', 1), ''), a.attname)::jsx.citext AS col,
       row_number() OVER (PARTITION BY r.relid ORDER BY a.attnum) AS ord,
       coalesce(nullif(split_part(d.description, E'\t', 2), ''), CASE t.typname WHEN 'int4' THEN 'int'
         WHEN 'int8' THEN 'bigint' WHEN 'int2' THEN 'smallint' WHEN 'bool' THEN 'bit' WHEN 'numeric' THEN 'decimal'
         WHEN 'float8' THEN 'float' WHEN 'float4' THEN 'real' WHEN 'bpchar' THEN 'char' WHEN 'timestamp' THEN 'datetime'
         WHEN 'uuid' THEN 'uniqueidentifier' WHEN 'bytea' THEN 'varbinary' WHEN 'citext' THEN 'nvarchar'
         ELSE t.typname::text END) AS sstype,
       pg_get_expr(ad.adbin, ad.adrelid) AS pgdef
FROM jsx.rels r JOIN pg_attribute a ON a.attrelid = r.relid AND a.attnum > 0 AND NOT a.attisdropped
JOIN pg_type t ON t.oid = a.atttypid
LEFT JOIN pg_description d ON d.objoid = r.relid AND d.classoid = 'pg_class'::regclass AND d.objsubid = a.attnum
LEFT JOIN pg_attrdef ad ON ad.adrelid = r.relid AND ad.adnum = a.attnum;

CREATE VIEW jsx.is_tables AS
SELECT current_database()::jsx.citext AS table_catalog, sch AS table_schema, tab AS table_name,
       CASE relkind WHEN 'v' THEN 'VIEW' ELSE 'BASE TABLE' END::varchar AS table_type
FROM jsx.rels;

CREATE VIEW jsx.is_columns AS
SELECT current_database()::jsx.citext AS table_catalog, sch AS table_schema, tab AS table_name, col AS column_name,
       ord::int AS ordinal_position, jsx.sqldefault(pgdef, sstype)::varchar AS column_default,
       CASE WHEN nullable THEN 'YES' ELSE 'NO' END::varchar AS is_nullable, sstype::varchar AS data_type,
       f.len AS character_maximum_length, f.prec AS numeric_precision, f.scale AS numeric_scale
FROM jsx.cols c, jsx.facets(sstype,
       CASE WHEN atttypid IN ('bpchar'::regtype, 'varchar'::regtype) THEN coalesce(nullif(atttypmod, -1) - 4, -1)
            WHEN atttypid = 'numeric'::regtype THEN CASE WHEN atttypmod > 0 THEN (atttypmod - 4) >> 16 END ELSE -1 END,
       CASE WHEN atttypid = 'numeric'::regtype AND atttypmod > 0 THEN (atttypmod - 4) & 65535 END) f;

CREATE VIEW jsx.is_key_column_usage AS
SELECT current_database()::jsx.citext AS constraint_catalog, n.nspname::jsx.citext AS constraint_schema,
       k.conname::jsx.citext AS constraint_name, current_database()::jsx.citext AS table_catalog,
       c.sch AS table_schema, c.tab AS table_name, c.col AS column_name, u.i::int AS ordinal_position
FROM pg_constraint k JOIN pg_namespace n ON n.oid = k.connamespace
CROSS JOIN LATERAL unnest(k.conkey) WITH ORDINALITY u(attnum, i)
JOIN jsx.cols c ON c.relid = k.conrelid AND c.attnum = u.attnum
WHERE k.contype IN ('p', 'u', 'f');

CREATE VIEW jsx.is_referential_constraints AS
SELECT current_database()::jsx.citext AS constraint_catalog, n.nspname::jsx.citext AS constraint_schema,
       k.conname::jsx.citext AS constraint_name, current_database()::jsx.citext AS unique_constraint_catalog,
       un.nspname::jsx.citext AS unique_constraint_schema, uk.conname::jsx.citext AS unique_constraint_name,
       'SIMPLE'::varchar AS match_option, 'NO ACTION'::varchar AS update_rule, 'NO ACTION'::varchar AS delete_rule
FROM pg_constraint k JOIN pg_namespace n ON n.oid = k.connamespace
LEFT JOIN pg_constraint uk ON uk.conindid = k.conindid AND uk.conrelid = k.confrelid AND uk.contype IN ('p', 'u')
LEFT JOIN pg_namespace un ON un.oid = uk.connamespace
WHERE k.contype = 'f';

CREATE VIEW jsx.is_routines AS
SELECT current_database()::jsx.citext AS specific_catalog, sch::jsx.citext AS specific_schema, name::jsx.citext AS specific_name,
       current_database()::jsx.citext AS routine_catalog, sch::jsx.citext AS routine_schema, name::jsx.citext AS routine_name,
       'PROCEDURE'::varchar AS routine_type, body::varchar AS routine_definition, created, created AS last_altered
FROM jsx.procs;

CREATE VIEW jsx.is_parameters AS
SELECT current_database()::jsx.citext AS specific_catalog, sch::jsx.citext AS specific_schema, proc::jsx.citext AS specific_name,
       ord AS ordinal_position, mode::varchar AS parameter_mode, 'NO'::varchar AS is_result, name::jsx.citext AS parameter_name,
       sstype::varchar AS data_type, f.len AS character_maximum_length, f.prec AS numeric_precision, f.scale AS numeric_scale
FROM jsx.params p, jsx.facets(sstype, a1, a2) f;

-- SQL Server 2000 lists every database here, one row each; master is the maintenance database.
CREATE VIEW jsx.is_schemata AS
SELECT (CASE datname WHEN 'postgres' THEN 'master' ELSE datname END)::jsx.citext AS catalog_name,
       'dbo'::jsx.citext AS schema_name, 'dbo'::jsx.citext AS schema_owner
FROM pg_database WHERE NOT datistemplate;

CREATE VIEW jsx.sysobjects AS
SELECT relid::int AS id, tab AS name, nspid::int AS uid, (CASE relkind WHEN 'v' THEN 'V ' ELSE 'U ' END)::varchar AS xtype,
       (CASE relkind WHEN 'v' THEN 'V ' ELSE 'U ' END)::varchar AS type
FROM jsx.rels;
CREATE VIEW jsx.syscolumns AS SELECT relid::int AS id, attnum AS colid, col AS name FROM jsx.cols;
CREATE VIEW jsx.sysforeignkeys AS
SELECT k.oid::int AS constid, k.conrelid::int AS fkeyid, k.confrelid::int AS rkeyid,
       k.conkey[u.i] AS fkey, k.confkey[u.i] AS rkey, u.i::smallint AS keyno
FROM pg_constraint k CROSS JOIN LATERAL generate_subscripts(k.conkey, 1) u(i) WHERE k.contype = 'f';
CREATE VIEW jsx.sysusers AS SELECT oid::int AS uid, nspname::jsx.citext AS name FROM pg_namespace;

CREATE OR REPLACE FUNCTION jsx.object_id(name text, kind text DEFAULT NULL) RETURNS int LANGUAGE sql STABLE AS $$
SELECT to_regclass(string_agg(quote_ident(lower(btrim(p, '[]"'))), '.' ORDER BY i))::oid::int
FROM unnest(string_to_array(name, '.')) WITH ORDINALITY u(p, i) $$;
CREATE OR REPLACE FUNCTION jsx.db_id(name text DEFAULT NULL) RETURNS int LANGUAGE sql STABLE AS $$
SELECT oid::int FROM pg_database
WHERE lower(datname) = lower(coalesce(CASE WHEN lower(name) = 'master' THEN 'postgres' ELSE name END, current_database())) $$;
CREATE OR REPLACE FUNCTION jsx.db_name() RETURNS text LANGUAGE sql STABLE AS $$
SELECT CASE current_database() WHEN 'postgres' THEN 'master' ELSE current_database() END $$;
CREATE OR REPLACE FUNCTION jsx.scope_identity() RETURNS numeric LANGUAGE sql VOLATILE AS 'SELECT lastval()';
CREATE OR REPLACE FUNCTION jsx.columnproperty(id int, col text, prop text) RETURNS int LANGUAGE sql STABLE AS $$
SELECT CASE lower(prop) WHEN 'isidentity' THEN ident::int WHEN 'allowsnull' THEN nullable::int END
FROM jsx.cols WHERE relid = id::oid AND col = $2::jsx.citext $$;
CREATE OR REPLACE FUNCTION jsx.objectproperty(id int, prop text) RETURNS int LANGUAGE sql STABLE AS $$
SELECT CASE lower(prop) WHEN 'isusertable' THEN (relkind <> 'v')::int WHEN 'isview' THEN (relkind = 'v')::int ELSE 0 END
FROM jsx.rels WHERE relid = id::oid $$;

-- Extended properties; the 'user' level of SQL Server 2000 is the schema level.
CREATE OR REPLACE FUNCTION jsx.fn_listextendedproperty(p text, t0 text, n0 text, t1 text, n1 text, t2 text, n2 text)
RETURNS TABLE (objtype varchar, objname varchar, name varchar, value varchar) LANGUAGE sql STABLE AS $$
SELECT upper(coalesce(x.l2type, x.l1type, x.l0type))::varchar,
       coalesce((SELECT c.col FROM jsx.cols c WHERE c.sch = x.l0name AND c.tab = x.l1name AND c.col = x.l2name LIMIT 1),
                x.l2name, x.l1name, x.l0name)::varchar, x.name::varchar, x.value::varchar
FROM jsx.xprops x
WHERE (p IS NULL OR x.name = p::jsx.citext)
  AND x.l0type IS NOT DISTINCT FROM replace(lower(t0), 'user', 'schema') AND x.l0name = coalesce(n0::jsx.citext, x.l0name)
  AND x.l1type IS NOT DISTINCT FROM lower(t1) AND (t1 IS NULL OR x.l1name = coalesce(n1::jsx.citext, x.l1name))
  AND x.l2type IS NOT DISTINCT FROM lower(t2) AND (t2 IS NULL OR x.l2name = coalesce(n2::jsx.citext, x.l2name)) $$;

-- After IDENTITY_INSERT: the next generated value follows the largest one in the table.
CREATE OR REPLACE FUNCTION jsx.sync_identity(t text) RETURNS void LANGUAGE plpgsql AS $$
DECLARE r record; m bigint;
BEGIN
  FOR r IN SELECT a.attname, pg_get_serial_sequence(a.attrelid::regclass::text, a.attname) AS s
           FROM pg_attribute a WHERE a.attrelid = jsx.object_id(t)::oid AND a.attidentity <> '' LOOP
    EXECUTE format('SELECT max(%I) FROM %s', r.attname, jsx.object_id(t)::oid::regclass) INTO m;
    IF m IS NOT NULL THEN PERFORM setval(r.s, m); END IF;
  END LOOP;
END $$;
COMMENT ON SCHEMA jsx IS 'jsx 2';
