-- STAND-IN FOR A DB2 SERVER, for running and testing the program here.
-- This is not DB2. It is PostgreSQL dressed up as DB2: the DB2 catalog views
-- that the program queries (SYSIBM.SYSDUMMY1, SYSCAT.TABLES, SYSCAT.COLUMNS, ...)
-- are built here as views over pg_catalog, plus the DB2 scalar functions
-- SPACE, LOCATE, CHAR and INTEGER that the program's catalog SQL calls.
--
-- Run by db2-standin.sh, as the database superuser, once in each stand-in
-- database. It can be run again at any time: it drops and rebuilds the schemas
-- SYSCAT, SYSIBM, SYSFUN and SYSPROC (views and functions only, no data) and
-- keeps schema DB2STANDIN (helper functions, the object creation times).
--
-- Naming. PostgreSQL folds unquoted names to lower case, DB2 to upper case.
-- The program sends unquoted upper-case SQL such as
--     SELECT TABNAME FROM SYSCAT.TABLES WHERE TABSCHEMA = 'DB2ADMIN'
--     SELECT * FROM DB2ADMIN.EMPLOYEE
-- so every schema, view and column here has a lower-case name (syscat.tables,
-- tabschema), user objects are created with ordinary lower-case names, and
-- the VALUES the views return are the names as DB2 would store them: a name
-- that is all lower case in PostgreSQL is returned upper case (employee ->
-- EMPLOYEE); any other name (created quoted, mixed case) is returned as is.
-- Catalog values that DB2 keeps as CHAR(1) codes keep DB2's codes.
--
-- Only the user's schemas are listed: pg_catalog, information_schema, pg_toast,
-- pg_temp and the stand-in's own schemas are left out of every view.

\set ON_ERROR_STOP on
SET client_min_messages = warning;

DROP SCHEMA IF EXISTS syscat CASCADE;
DROP SCHEMA IF EXISTS sysibm CASCADE;
DROP SCHEMA IF EXISTS sysfun CASCADE;
DROP SCHEMA IF EXISTS sysproc CASCADE;

-----------------------------------------------------------------------------
-- DB2STANDIN: helpers and creation times (kept between runs)
-----------------------------------------------------------------------------
CREATE SCHEMA IF NOT EXISTS db2standin;
COMMENT ON SCHEMA db2standin IS 'Stand-in for a DB2 server (PostgreSQL): helper functions and object creation times behind the SYSCAT/SYSIBM views';

CREATE TABLE IF NOT EXISTS db2standin.info (
    id          int PRIMARY KEY DEFAULT 1 CHECK (id = 1),
    installed   timestamp NOT NULL DEFAULT localtimestamp(6)
);
INSERT INTO db2standin.info (id) VALUES (1) ON CONFLICT DO NOTHING;

-- PostgreSQL keeps no creation time for tables, views, ...; DB2 does
-- (CREATE_TIME, ALTER_TIME). An event trigger notes them here.
CREATE TABLE IF NOT EXISTS db2standin.object_time (
    classid     oid NOT NULL,
    objid       oid NOT NULL,
    create_time timestamp NOT NULL,
    alter_time  timestamp NOT NULL,
    PRIMARY KEY (classid, objid)
);

DROP EVENT TRIGGER IF EXISTS db2standin_ddl_end;
DROP EVENT TRIGGER IF EXISTS db2standin_sql_drop;

CREATE OR REPLACE FUNCTION db2standin.note_ddl() RETURNS event_trigger
LANGUAGE plpgsql SECURITY DEFINER SET search_path = pg_catalog AS $$
DECLARE r record;
BEGIN
    FOR r IN SELECT * FROM pg_event_trigger_ddl_commands() LOOP
        IF r.objid IS NULL OR r.objid = 0 THEN CONTINUE; END IF;
        IF r.command_tag LIKE 'CREATE%' OR r.command_tag = 'SELECT INTO' THEN
            INSERT INTO db2standin.object_time AS t VALUES (r.classid, r.objid, localtimestamp(6), localtimestamp(6))
            ON CONFLICT (classid, objid) DO UPDATE SET alter_time = localtimestamp(6);
        ELSIF r.command_tag LIKE 'ALTER%' OR r.command_tag = 'COMMENT' THEN
            INSERT INTO db2standin.object_time AS t VALUES (r.classid, r.objid, localtimestamp(6), localtimestamp(6))
            ON CONFLICT (classid, objid) DO UPDATE SET alter_time = localtimestamp(6);
        END IF;
    END LOOP;
EXCEPTION WHEN others THEN
    NULL;   -- never let the bookkeeping stop the user's DDL
END $$;

CREATE OR REPLACE FUNCTION db2standin.note_drop() RETURNS event_trigger
LANGUAGE plpgsql SECURITY DEFINER SET search_path = pg_catalog AS $$
BEGIN
    DELETE FROM db2standin.object_time t
     USING pg_event_trigger_dropped_objects() d
     WHERE t.classid = d.classid AND t.objid = d.objid AND d.objsubid = 0;
EXCEPTION WHEN others THEN
    NULL;
END $$;

CREATE EVENT TRIGGER db2standin_ddl_end ON ddl_command_end EXECUTE FUNCTION db2standin.note_ddl();
CREATE EVENT TRIGGER db2standin_sql_drop ON sql_drop EXECUTE FUNCTION db2standin.note_drop();

-- creation / alteration time of an object, else the time the stand-in was installed
CREATE OR REPLACE FUNCTION db2standin.create_time(p_classid regclass, p_objid oid) RETURNS timestamp
LANGUAGE sql STABLE AS $$
    SELECT coalesce((SELECT t.create_time FROM db2standin.object_time t
                      WHERE t.classid = p_classid AND t.objid = p_objid),
                    (SELECT i.installed FROM db2standin.info i))
$$;
CREATE OR REPLACE FUNCTION db2standin.alter_time(p_classid regclass, p_objid oid) RETURNS timestamp
LANGUAGE sql STABLE AS $$
    SELECT coalesce((SELECT t.alter_time FROM db2standin.object_time t
                      WHERE t.classid = p_classid AND t.objid = p_objid),
                    (SELECT i.installed FROM db2standin.info i))
$$;

-- A PostgreSQL name as DB2 would store it (see the top of this file).
CREATE OR REPLACE FUNCTION db2standin.db2name(n text) RETURNS varchar
LANGUAGE sql IMMUTABLE AS $$
    SELECT CASE WHEN n = lower(n) THEN upper(n) ELSE n END
$$;

-- The schemas the views list
CREATE OR REPLACE FUNCTION db2standin.is_user_schema(nsp oid) RETURNS boolean
LANGUAGE sql STABLE AS $$
    SELECT n.nspname NOT IN ('pg_catalog', 'information_schema', 'syscat', 'sysibm',
                             'sysfun', 'sysproc', 'db2standin')
       AND n.nspname NOT LIKE 'pg\_toast%' AND n.nspname NOT LIKE 'pg\_temp\_%'
      FROM pg_namespace n WHERE n.oid = nsp
$$;

-- DB2 grantee/owner type: U user, R role (PostgreSQL role that cannot log in),
-- G group (PUBLIC)
CREATE OR REPLACE FUNCTION db2standin.authtype(r oid) RETURNS char(1)
LANGUAGE sql STABLE AS $$
    SELECT CASE WHEN r = 0 THEN 'G'
                WHEN (SELECT rolcanlogin FROM pg_roles WHERE oid = r) THEN 'U'
                ELSE 'R' END::char(1)
$$;
CREATE OR REPLACE FUNCTION db2standin.authname(r oid) RETURNS varchar
LANGUAGE sql STABLE AS $$
    SELECT CASE WHEN r = 0 THEN 'PUBLIC'
                ELSE coalesce(db2standin.db2name((SELECT rolname::text FROM pg_roles WHERE oid = r)), 'SYSIBM') END
$$;

-- Type mapping, PostgreSQL -> DB2 (SYSCAT.COLUMNS.TYPESCHEMA/TYPENAME).
-- Built-in types map to SYSIBM.<DB2 name>; user types (domains, enums,
-- composites) keep their own schema and name.
CREATE OR REPLACE FUNCTION db2standin.typeschema(t oid) RETURNS varchar
LANGUAGE sql STABLE AS $$
    SELECT CASE WHEN ty.typnamespace = 'pg_catalog'::regnamespace OR ty.typcategory = 'A'
                THEN 'SYSIBM'
                ELSE db2standin.db2name(n.nspname::text) END
      FROM pg_type ty JOIN pg_namespace n ON n.oid = ty.typnamespace WHERE ty.oid = t
$$;
CREATE OR REPLACE FUNCTION db2standin.typename(t oid) RETURNS varchar
LANGUAGE sql STABLE AS $$
    SELECT CASE WHEN ty.typcategory = 'A' THEN 'ARRAY'
                WHEN ty.typnamespace <> 'pg_catalog'::regnamespace THEN db2standin.db2name(ty.typname::text)
                ELSE CASE ty.typname
                    WHEN 'bpchar'      THEN 'CHARACTER'
                    WHEN 'char'        THEN 'CHARACTER'
                    WHEN 'varchar'     THEN 'VARCHAR'
                    WHEN 'name'        THEN 'VARCHAR'
                    WHEN 'text'        THEN 'CLOB'
                    WHEN 'int2'        THEN 'SMALLINT'
                    WHEN 'int4'        THEN 'INTEGER'
                    WHEN 'int8'        THEN 'BIGINT'
                    WHEN 'numeric'     THEN 'DECIMAL'
                    WHEN 'float4'      THEN 'REAL'
                    WHEN 'float8'      THEN 'DOUBLE'
                    WHEN 'date'        THEN 'DATE'
                    WHEN 'time'        THEN 'TIME'
                    WHEN 'timetz'      THEN 'TIME'
                    WHEN 'timestamp'   THEN 'TIMESTAMP'
                    WHEN 'timestamptz' THEN 'TIMESTAMP'
                    WHEN 'bytea'       THEN 'BLOB'
                    WHEN 'bool'        THEN 'BOOLEAN'
                    WHEN 'xml'         THEN 'XML'
                    ELSE upper(ty.typname::text) END
           END
      FROM pg_type ty WHERE ty.oid = t
$$;
-- LENGTH as DB2 gives it in SYSCAT.COLUMNS: characters for strings, precision
-- for DECIMAL, bytes for the other built-in types
CREATE OR REPLACE FUNCTION db2standin.typelength(t oid, typmod int) RETURNS int
LANGUAGE sql STABLE AS $$
    SELECT CASE
        WHEN ty.typtype = 'd' THEN db2standin.typelength(ty.typbasetype, ty.typtypmod)
        WHEN ty.typname IN ('bpchar', 'varchar') THEN
             CASE WHEN typmod > 4 THEN typmod - 4 WHEN ty.typname = 'bpchar' THEN 1 ELSE 32672 END
        WHEN ty.typname = 'char'    THEN 1
        WHEN ty.typname = 'name'    THEN 64
        WHEN ty.typname = 'numeric' THEN CASE WHEN typmod > 4 THEN ((typmod - 4) >> 16) & 65535 ELSE 31 END
        WHEN ty.typname IN ('text', 'bytea') THEN 1048576
        WHEN ty.typname IN ('timestamp', 'timestamptz') THEN 10
        WHEN ty.typname IN ('time', 'timetz') THEN 3
        WHEN ty.typname = 'date' THEN 4
        WHEN ty.typlen > 0 THEN ty.typlen
        ELSE 0 END
      FROM pg_type ty WHERE ty.oid = t
$$;
CREATE OR REPLACE FUNCTION db2standin.typescale(t oid, typmod int) RETURNS smallint
LANGUAGE sql STABLE AS $$
    SELECT (CASE
        WHEN ty.typtype = 'd' THEN db2standin.typescale(ty.typbasetype, ty.typtypmod)
        WHEN ty.typname = 'numeric' THEN CASE WHEN typmod > 4 THEN (typmod - 4) & 65535 ELSE 0 END
        WHEN ty.typname IN ('timestamp', 'timestamptz') THEN CASE WHEN typmod >= 0 THEN typmod ELSE 6 END
        ELSE 0 END)::smallint
      FROM pg_type ty WHERE ty.oid = t
$$;

-- Column names of a constraint, in key order
CREATE OR REPLACE FUNCTION db2standin.colnames(rel oid, cols int2[]) RETURNS varchar[]
LANGUAGE sql STABLE AS $$
    SELECT array_agg(db2standin.db2name(a.attname::text)::varchar ORDER BY k.ord)
      FROM unnest(cols) WITH ORDINALITY k(attnum, ord)
      JOIN pg_attribute a ON a.attrelid = rel AND a.attnum = k.attnum
$$;

-- DB2 routine SPECIFICNAME: the routine name, with _<oid> added when the name
-- is overloaded in its schema (DB2 specific names are unique in a schema)
CREATE OR REPLACE FUNCTION db2standin.specificname(p oid) RETURNS varchar
LANGUAGE sql STABLE AS $$
    SELECT CASE WHEN (SELECT count(*) FROM pg_proc q
                       WHERE q.pronamespace = r.pronamespace AND q.proname = r.proname) > 1
                THEN db2standin.db2name(r.proname::text) || '_' || r.oid
                ELSE db2standin.db2name(r.proname::text) END
      FROM pg_proc r WHERE r.oid = p
$$;

-- full source of a routine (NULL for aggregates, which have none)
CREATE OR REPLACE FUNCTION db2standin.routinetext(p oid) RETURNS text
LANGUAGE plpgsql STABLE AS $$
BEGIN
    IF (SELECT prokind FROM pg_proc WHERE oid = p) IN ('f', 'p', 'w') THEN
        RETURN rtrim(pg_get_functiondef(p), E'\n');
    END IF;
    RETURN NULL;
EXCEPTION WHEN others THEN
    RETURN NULL;
END $$;

-----------------------------------------------------------------------------
-- SYSFUN / SYSPROC: DB2 functions the program's SQL calls
-----------------------------------------------------------------------------
CREATE SCHEMA sysfun;
COMMENT ON SCHEMA sysfun IS 'Stand-in for a DB2 server: DB2 scalar functions missing in PostgreSQL';

-- SPACE(n): a string of n blanks
CREATE FUNCTION sysfun.space(n integer) RETURNS varchar
LANGUAGE sql IMMUTABLE STRICT AS $$ SELECT repeat(' ', greatest(n, 0))::varchar $$;

-- LOCATE(search, source [, start]): 1-based position of search in source
-- from start, 0 when absent
CREATE FUNCTION sysfun.locate(search text, source text) RETURNS integer
LANGUAGE sql IMMUTABLE STRICT AS $$ SELECT strpos(source, search) $$;
CREATE FUNCTION sysfun.locate(search text, source text, start integer) RETURNS integer
LANGUAGE sql IMMUTABLE STRICT AS $$
    SELECT CASE WHEN strpos(substr(source, greatest(start, 1)), search) = 0 THEN 0
                ELSE strpos(substr(source, greatest(start, 1)), search) + greatest(start, 1) - 1 END
$$;

CREATE SCHEMA sysproc;
COMMENT ON SCHEMA sysproc IS 'Stand-in for a DB2 server: DB2 table functions';

-- SYSPROC.ENV_GET_INST_INFO(): instance information. (The program's
-- "FROM TABLE (sysproc.env_get_inst_info()) as x" is DB2-only syntax; the
-- stand-in's front passes it on as FROM sysproc.env_get_inst_info() as x.)
CREATE FUNCTION sysproc.env_get_inst_info()
RETURNS TABLE (inst_name varchar, is_inst_partitionable smallint, num_dbpartitions integer,
               inst_ptr_size integer, release_num varchar, service_level varchar,
               bld_level varchar, ptf varchar, fixpack_num integer)
LANGUAGE sql STABLE AS $$
    SELECT 'DB2STANDIN'::varchar, 0::smallint, 1, 64,
           current_setting('server_version_num')::varchar,
           ('PostgreSQL ' || current_setting('server_version') || ' (DB2 stand-in)')::varchar,
           ''::varchar, ''::varchar, 0
$$;

-- SYSPROC.MON_GET_APPLICATION_HANDLE(): the session's application handle
-- (here the server process id of the session)
CREATE FUNCTION sysproc.mon_get_application_handle() RETURNS bigint
LANGUAGE sql STABLE AS $$ SELECT pg_backend_pid()::bigint $$;

-----------------------------------------------------------------------------
-- SYSIBM
-----------------------------------------------------------------------------
CREATE SCHEMA sysibm;
COMMENT ON SCHEMA sysibm IS 'Stand-in for a DB2 server: DB2 SYSIBM catalog views over pg_catalog';

CREATE VIEW sysibm.sysdummy1 AS
SELECT 'Y'::char(1) AS ibmreqd;

-- CHAR(x) and INTEGER(x) as functions (DB2's SYSIBM.CHAR and SYSIBM.INTEGER). CHAR and
-- INTEGER are type names to PostgreSQL; the stand-in's front (front/Db2Front.vb) turns the
-- program's CHAR(x) and INTEGER(x) into calls of sysibm."char"(x) and sysibm."integer"(x).
-- CHAR of a decimal: its digits with DB2's decimal point, also where the scale is 0
-- (CHAR(1 as DECIMAL(31,0)) = '1.'), so the program's test for a fraction after the point
-- finds none. (DB2 pads that to the precision plus 2; a PostgreSQL function is not told
-- the precision, so no blanks follow here.) CHAR of an integer: left-aligned, blank-padded
-- to 6, 11 or 20 as in DB2; of a date or timestamp: DB2's ISO form.
CREATE FUNCTION sysibm."char"(n numeric) RETURNS bpchar
LANGUAGE sql IMMUTABLE STRICT AS $$
    SELECT (CASE WHEN strpos(n::text, '.') = 0 THEN n::text || '.' ELSE n::text END)::bpchar
$$;
CREATE FUNCTION sysibm."char"(n smallint) RETURNS bpchar
LANGUAGE sql IMMUTABLE STRICT AS $$ SELECT rpad(n::text, 6)::bpchar $$;
CREATE FUNCTION sysibm."char"(n integer) RETURNS bpchar
LANGUAGE sql IMMUTABLE STRICT AS $$ SELECT rpad(n::text, 11)::bpchar $$;
CREATE FUNCTION sysibm."char"(n bigint) RETURNS bpchar
LANGUAGE sql IMMUTABLE STRICT AS $$ SELECT rpad(n::text, 20)::bpchar $$;
CREATE FUNCTION sysibm."char"(s text) RETURNS bpchar
LANGUAGE sql IMMUTABLE STRICT AS $$ SELECT s::bpchar $$;
CREATE FUNCTION sysibm."char"(d date) RETURNS bpchar
LANGUAGE sql IMMUTABLE STRICT AS $$ SELECT to_char(d, 'YYYY-MM-DD')::bpchar $$;
CREATE FUNCTION sysibm."char"(t timestamp) RETURNS bpchar
LANGUAGE sql IMMUTABLE STRICT AS $$ SELECT to_char(t, 'YYYY-MM-DD-HH24.MI.SS.US')::bpchar $$;
-- INTEGER(x): a number's integer part (DB2 truncates), a string's integer value
CREATE FUNCTION sysibm."integer"(n numeric) RETURNS integer
LANGUAGE sql IMMUTABLE STRICT AS $$ SELECT trunc(n)::integer $$;
CREATE FUNCTION sysibm."integer"(n double precision) RETURNS integer
LANGUAGE sql IMMUTABLE STRICT AS $$ SELECT trunc(n)::integer $$;
CREATE FUNCTION sysibm."integer"(n bigint) RETURNS integer
LANGUAGE sql IMMUTABLE STRICT AS $$ SELECT n::integer $$;
CREATE FUNCTION sysibm."integer"(s text) RETURNS integer
LANGUAGE sql IMMUTABLE STRICT AS $$ SELECT btrim(s)::integer $$;

-- no event monitors here; the program only left-joins this table
CREATE VIEW sysibm.syseventtables AS
SELECT NULL::varchar(128) AS evmonname, NULL::varchar(128) AS tabschema,
       NULL::varchar(128) AS tabname, NULL::varchar(128) AS logical_group,
       NULL::smallint AS pctdeactivate
 WHERE false;

-----------------------------------------------------------------------------
-- SYSCAT
-----------------------------------------------------------------------------
CREATE SCHEMA syscat;
COMMENT ON SCHEMA syscat IS 'Stand-in for a DB2 server: DB2 SYSCAT catalog views over pg_catalog';

-- SCHEMATA
CREATE VIEW syscat.schemata AS
SELECT db2standin.db2name(n.nspname::text)::varchar(128)   AS schemaname,
       db2standin.authname(n.nspowner)::varchar(128)      AS owner,
       db2standin.authtype(n.nspowner)                     AS ownertype,
       db2standin.authname(n.nspowner)::varchar(128)      AS definer,
       db2standin.authtype(n.nspowner)                     AS definertype,
       db2standin.create_time('pg_namespace', n.oid)       AS create_time,
       NULL::integer                                       AS auditpolicyid,
       NULL::varchar(128)                                  AS auditpolicyname,
       'N'::char(1)                                        AS datacapture,
       obj_description(n.oid, 'pg_namespace')::varchar(254) AS remarks
  FROM pg_namespace n
 WHERE db2standin.is_user_schema(n.oid);


-- TABLES: TYPE T table, V view, S materialized query table, N nickname
-- (foreign table). PostgreSQL has no aliases, so there are no TYPE 'A' rows.
CREATE VIEW syscat.tables AS
SELECT db2standin.db2name(n.nspname::text)::varchar(128)   AS tabschema,
       db2standin.db2name(c.relname::text)::varchar(128)   AS tabname,
       db2standin.authname(c.relowner)::varchar(128)       AS owner,
       db2standin.authtype(c.relowner)                     AS ownertype,
       (CASE c.relkind WHEN 'v' THEN 'V' WHEN 'm' THEN 'S' WHEN 'f' THEN 'N' ELSE 'T' END)::char(1) AS type,
       'N'::char(1)                                        AS status,
       NULL::varchar(128)                                  AS base_tabschema,
       NULL::varchar(128)                                  AS base_tabname,
       db2standin.create_time('pg_class', c.oid)           AS create_time,
       db2standin.alter_time('pg_class', c.oid)            AS alter_time,
       NULL::timestamp                                     AS stats_time,
       (SELECT count(*) FROM pg_attribute a
         WHERE a.attrelid = c.oid AND a.attnum > 0 AND NOT a.attisdropped)::smallint AS colcount,
       c.oid::bigint                                       AS tableid,
       c.reltablespace::bigint                             AS tbspaceid,
       (CASE WHEN c.relkind IN ('r', 'p', 'm') AND c.reltuples >= 0 THEN c.reltuples ELSE -1 END)::bigint AS card,
       (CASE WHEN c.relkind IN ('r', 'p', 'm') THEN c.relpages ELSE -1 END)::bigint AS npages,
       (CASE WHEN c.relkind IN ('r', 'p', 'm') THEN c.relpages ELSE -1 END)::bigint AS fpages,
       0::bigint                                           AS overflow,
       (SELECT upper(t.spcname::text) FROM pg_tablespace t WHERE t.oid = c.reltablespace)::varchar(128) AS tbspace,
       NULL::varchar(128)                                  AS index_tbspace,
       NULL::varchar(128)                                  AS long_tbspace,
       (SELECT count(*) FROM pg_constraint k WHERE k.conrelid = c.oid AND k.contype = 'f')::smallint  AS parents,
       (SELECT count(*) FROM pg_constraint k WHERE k.confrelid = c.oid AND k.contype = 'f')::smallint AS children,
       (SELECT count(*) FROM pg_constraint k WHERE k.conrelid = c.oid AND k.confrelid = c.oid
                                               AND k.contype = 'f')::smallint                        AS selfrefs,
       coalesce((SELECT array_length(k.conkey, 1) FROM pg_constraint k
                  WHERE k.conrelid = c.oid AND k.contype = 'p'), 0)::smallint                        AS keycolumns,
       (SELECT k.conindid::bigint FROM pg_constraint k WHERE k.conrelid = c.oid AND k.contype = 'p') AS keyindexid,
       (SELECT count(*) FROM pg_constraint k WHERE k.conrelid = c.oid AND k.contype = 'u')::smallint  AS keyunique,
       (SELECT count(*) FROM pg_constraint k WHERE k.conrelid = c.oid AND k.contype = 'c')::smallint  AS checkcount,
       'N'::char(1)                                        AS datacapture,
       'YYYYYYYYYYYYYYYYYYYYYYYYYYYYYYYY'::char(32)        AS const_checked,
       ' '::char(1)                                        AS partition_mode,
       '0'::char(1)                                        AS log_attribute,
       (-1)::smallint                                      AS pctfree,
       'N'::char(1)                                        AS append_mode,
       ' '::char(1)                                        AS refresh,
       'R'::char(1)                                        AS locksize,
       ' '::char(1)                                        AS volatile,
       ''::varchar(32)                                     AS property,
       'N'::char(1)                                        AS compression,
       'F'::char(1)                                        AS access_mode,
       (CASE c.relpersistence WHEN 'u' THEN 'N' ELSE 'Y' END)::char(1) AS logged,
       db2standin.authname(c.relowner)::varchar(128)       AS definer,
       db2standin.authtype(c.relowner)                     AS definertype,
       NULL::date                                          AS lastused,
       'R'::char(1)                                        AS tableorg,
       obj_description(c.oid, 'pg_class')::varchar(254)    AS remarks
  FROM pg_class c JOIN pg_namespace n ON n.oid = c.relnamespace
 WHERE c.relkind IN ('r', 'p', 'v', 'm', 'f')
   AND db2standin.is_user_schema(n.oid);

-- VIEWS: TEXT is the whole CREATE VIEW statement, as DB2 keeps it
CREATE VIEW syscat.views AS
SELECT db2standin.db2name(n.nspname::text)::varchar(128)   AS viewschema,
       db2standin.db2name(c.relname::text)::varchar(128)   AS viewname,
       db2standin.authname(c.relowner)::varchar(128)       AS owner,
       db2standin.authtype(c.relowner)                     AS ownertype,
       1::smallint                                         AS seqno,
       'N'::char(1)                                        AS viewcheck,
       (CASE WHEN c.relkind = 'm' THEN 'Y' ELSE 'N' END)::char(1) AS readonly,
       'Y'::char(1)                                        AS valid,
       db2standin.db2name(n.nspname::text)::varchar(128)   AS qualifier,
       '"SYSIBM","SYSFUN","SYSPROC"'::varchar(2048)        AS func_path,
       ('CREATE ' || CASE WHEN c.relkind = 'm' THEN 'MATERIALIZED ' ELSE '' END || 'VIEW '
        || db2standin.db2name(n.nspname::text) || '.' || db2standin.db2name(c.relname::text) || ' AS' || chr(10)
        || rtrim(rtrim(pg_get_viewdef(c.oid, true), E'\n '), ';'))::text AS text,
       db2standin.authname(c.relowner)::varchar(128)       AS definer,
       db2standin.authtype(c.relowner)                     AS definertype
  FROM pg_class c JOIN pg_namespace n ON n.oid = c.relnamespace
 WHERE c.relkind IN ('v', 'm')
   AND db2standin.is_user_schema(n.oid);

-- COLUMNS: COLNO counts from 0 as in DB2; NULLS Y/N; KEYSEQ = position in
-- the primary key; IDENTITY Y/N; GENERATED A (always), D (by default), blank
CREATE VIEW syscat.columns AS
SELECT db2standin.db2name(n.nspname::text)::varchar(128)   AS tabschema,
       db2standin.db2name(c.relname::text)::varchar(128)   AS tabname,
       db2standin.db2name(a.attname::text)::varchar(128)   AS colname,
       (row_number() OVER (PARTITION BY a.attrelid ORDER BY a.attnum) - 1)::smallint AS colno,
       db2standin.typeschema(a.atttypid)::varchar(128)     AS typeschema,
       db2standin.typename(a.atttypid)::varchar(128)       AS typename,
       db2standin.typelength(a.atttypid, a.atttypmod)      AS length,
       db2standin.typescale(a.atttypid, a.atttypmod)       AS scale,
       (CASE WHEN a.attgenerated <> '' OR a.attidentity <> '' THEN NULL
             ELSE regexp_replace(pg_get_expr(d.adbin, d.adrelid, true),
                                 '::[a-z][a-z0-9_ ]*(\([0-9, ]+\))?(\[\])?$', '') END)::varchar(254) AS "default",
       (CASE WHEN a.attnotnull THEN 'N' ELSE 'Y' END)::char(1) AS nulls,
       0::smallint                                         AS codepage,
       'Y'::char(1)                                        AS logged,
       'N'::char(1)                                        AS compact,
       (-1)::bigint                                        AS colcard,
       ''::varchar(254)                                    AS high2key,
       ''::varchar(254)                                    AS low2key,
       (-1)::integer                                       AS avgcollen,
       (SELECT array_position(k.conkey, a.attnum) FROM pg_constraint k
         WHERE k.conrelid = c.oid AND k.contype = 'p')::smallint AS keyseq,
       NULL::smallint                                      AS partkeyseq,
       (-1)::smallint                                      AS nquantiles,
       (-1)::smallint                                      AS nmostfreq,
       (-1)::bigint                                        AS numnulls,
       NULL::varchar(128)                                  AS target_typeschema,
       NULL::varchar(128)                                  AS target_typename,
       NULL::varchar(128)                                  AS scope_tabschema,
       NULL::varchar(128)                                  AS scope_tabname,
       NULL::varchar(128)                                  AS source_tabschema,
       NULL::varchar(128)                                  AS source_tabname,
       NULL::char(1)                                       AS dl_features,
       ' '::char(1)                                        AS special_props,
       ' '::char(1)                                        AS hidden,
       0::integer                                          AS inline_length,
       (CASE WHEN a.attidentity <> '' THEN 'Y' ELSE 'N' END)::char(1) AS identity,
       'N'::char(1)                                        AS rowchangetimestamp,
       (CASE WHEN a.attidentity = 'a' OR a.attgenerated = 's' THEN 'A'
             WHEN a.attidentity = 'd' THEN 'D' ELSE ' ' END)::char(1) AS generated,
       (CASE WHEN a.attgenerated = 's' THEN 'AS (' || pg_get_expr(d.adbin, d.adrelid, true) || ')' END)::text AS text,
       'N'::char(1)                                        AS compress,
       db2standin.db2name(n.nspname::text)::varchar(128)   AS qualifier,
       col_description(c.oid, a.attnum)::varchar(254)      AS remarks
  FROM pg_attribute a
  JOIN pg_class c ON c.oid = a.attrelid
  JOIN pg_namespace n ON n.oid = c.relnamespace
  LEFT JOIN pg_attrdef d ON d.adrelid = a.attrelid AND d.adnum = a.attnum
 WHERE a.attnum > 0 AND NOT a.attisdropped
   AND c.relkind IN ('r', 'p', 'v', 'm', 'f')
   AND db2standin.is_user_schema(n.oid);

-- DATATYPES: every built-in type under SYSIBM (METATYPE S) with the DB2 name
-- COLUMNS gives it, and the user's domains (T, distinct types), enums (T) and
-- composite types (R, structured types)
CREATE VIEW syscat.datatypes AS
WITH builtin AS (
    SELECT db2standin.typename(t.oid) AS typename, min(t.oid) AS typeid
      FROM pg_type t
     WHERE (t.typnamespace = 'pg_catalog'::regnamespace AND t.typtype IN ('b', 'r', 'm'))
        OR t.typcategory = 'A'
     GROUP BY 1
)
SELECT 'SYSIBM'::varchar(128)                              AS typeschema,
       b.typename::varchar(128)                            AS typename,
       'SYSIBM'::varchar(128)                              AS owner,
       'S'::char(1)                                        AS ownertype,
       NULL::varchar(128)                                  AS sourceschema,
       NULL::varchar(128)                                  AS sourcename,
       'S'::char(1)                                        AS metatype,
       b.typeid::bigint                                    AS typeid,
       0::bigint                                           AS sourcetypeid,
       (CASE WHEN b.typename IN ('CHARACTER', 'VARCHAR', 'DECIMAL', 'CLOB', 'BLOB') THEN 0
             ELSE db2standin.typelength(b.typeid, -1) END)::integer AS length,
       (CASE WHEN b.typename = 'TIMESTAMP' THEN 6 ELSE 0 END)::smallint AS scale,
       0::smallint                                         AS codepage,
       (SELECT i.installed FROM db2standin.info i)         AS create_time,
       0::smallint                                         AS attrcount,
       'Y'::char(1)                                        AS instantiable,
       'N'::char(1)                                        AS with_func_access,
       'Y'::char(1)                                        AS final,
       0::smallint                                         AS inline_length,
       'SYSIBM'::varchar(128)                              AS definer,
       NULL::varchar(254)                                  AS remarks
  FROM builtin b
UNION ALL
SELECT db2standin.db2name(n.nspname::text)::varchar(128),
       db2standin.db2name(t.typname::text)::varchar(128),
       db2standin.authname(t.typowner)::varchar(128),
       db2standin.authtype(t.typowner),
       (CASE WHEN t.typtype = 'd' THEN db2standin.typeschema(t.typbasetype) END)::varchar(128),
       (CASE WHEN t.typtype = 'd' THEN db2standin.typename(t.typbasetype) END)::varchar(128),
       (CASE WHEN t.typtype = 'c' THEN 'R' ELSE 'T' END)::char(1),
       t.oid::bigint,
       (CASE WHEN t.typtype = 'd' THEN t.typbasetype ELSE 0 END)::bigint,
       (CASE WHEN t.typtype = 'd' THEN db2standin.typelength(t.typbasetype, t.typtypmod) ELSE 0 END)::integer,
       (CASE WHEN t.typtype = 'd' THEN db2standin.typescale(t.typbasetype, t.typtypmod) ELSE 0 END)::smallint,
       0::smallint,
       db2standin.create_time('pg_type', t.oid),
       (CASE WHEN t.typtype = 'c' THEN (SELECT count(*) FROM pg_attribute a
                                          WHERE a.attrelid = t.typrelid AND a.attnum > 0 AND NOT a.attisdropped)
             ELSE 0 END)::smallint,
       'Y'::char(1), 'N'::char(1), 'Y'::char(1), 0::smallint,
       db2standin.authname(t.typowner)::varchar(128),
       obj_description(t.oid, 'pg_type')::varchar(254)
  FROM pg_type t JOIN pg_namespace n ON n.oid = t.typnamespace
 WHERE db2standin.is_user_schema(n.oid)
   AND t.typcategory <> 'A'
   AND (t.typtype IN ('d', 'e', 'r')
        OR (t.typtype = 'c' AND (SELECT r.relkind FROM pg_class r WHERE r.oid = t.typrelid) = 'c'));

-- TABCONST: TYPE P primary key, U unique, F foreign key, K check
CREATE VIEW syscat.tabconst AS
SELECT db2standin.db2name(k.conname::text)::varchar(128)   AS constname,
       db2standin.db2name(n.nspname::text)::varchar(128)   AS tabschema,
       db2standin.db2name(c.relname::text)::varchar(128)   AS tabname,
       db2standin.authname(c.relowner)::varchar(128)       AS owner,
       db2standin.authtype(c.relowner)                     AS ownertype,
       (CASE k.contype WHEN 'p' THEN 'P' WHEN 'u' THEN 'U' WHEN 'f' THEN 'F' ELSE 'K' END)::char(1) AS type,
       (CASE WHEN k.convalidated THEN 'Y' ELSE 'N' END)::char(1) AS enforced,
       'Y'::char(1)                                        AS trusted,
       'D'::char(1)                                        AS checkexistingdata,
       'Y'::char(1)                                        AS enablequeryopt,
       db2standin.authname(c.relowner)::varchar(128)       AS definer,
       obj_description(k.oid, 'pg_constraint')::varchar(254) AS remarks
  FROM pg_constraint k
  JOIN pg_class c ON c.oid = k.conrelid
  JOIN pg_namespace n ON n.oid = c.relnamespace
 WHERE k.contype IN ('p', 'u', 'f', 'c')
   AND db2standin.is_user_schema(n.oid);

-- KEYCOLUSE: the columns of primary, unique and foreign keys. COLSEQ counts
-- from 1; a foreign key column takes the COLSEQ of the parent key column it
-- references.
CREATE VIEW syscat.keycoluse AS
SELECT db2standin.db2name(k.conname::text)::varchar(128)   AS constname,
       db2standin.db2name(n.nspname::text)::varchar(128)   AS tabschema,
       db2standin.db2name(c.relname::text)::varchar(128)   AS tabname,
       db2standin.db2name(a.attname::text)::varchar(128)   AS colname,
       (CASE WHEN k.contype = 'f'
             THEN coalesce(array_position((SELECT p.conkey FROM pg_constraint p
                                            WHERE p.conindid = k.conindid AND p.conrelid = k.confrelid
                                              AND p.contype IN ('p', 'u') LIMIT 1),
                                          k.confkey[col.ord::int]),
                           col.ord)
             ELSE col.ord END)::smallint                   AS colseq
  FROM pg_constraint k
  JOIN pg_class c ON c.oid = k.conrelid
  JOIN pg_namespace n ON n.oid = c.relnamespace
  CROSS JOIN LATERAL unnest(k.conkey) WITH ORDINALITY col(attnum, ord)
  JOIN pg_attribute a ON a.attrelid = k.conrelid AND a.attnum = col.attnum
 WHERE k.contype IN ('p', 'u', 'f')
   AND db2standin.is_user_schema(n.oid);

-- REFERENCES: foreign keys. REFKEYNAME = the parent's primary/unique key;
-- DELETERULE A no action, C cascade, N set null, R restrict (set default is
-- shown as A); UPDATERULE A or R. FK_COLNAMES/PK_COLNAMES: each name
-- preceded by a blank and padded to 20 characters, as DB2 fills them.
CREATE VIEW syscat."references" AS
SELECT db2standin.db2name(k.conname::text)::varchar(128)   AS constname,
       db2standin.db2name(n.nspname::text)::varchar(128)   AS tabschema,
       db2standin.db2name(c.relname::text)::varchar(128)   AS tabname,
       db2standin.authname(c.relowner)::varchar(128)       AS owner,
       db2standin.authtype(c.relowner)                     AS ownertype,
       db2standin.db2name(coalesce(
           (SELECT p.conname FROM pg_constraint p
             WHERE p.conindid = k.conindid AND p.conrelid = k.confrelid AND p.contype IN ('p', 'u') LIMIT 1),
           (SELECT i.relname FROM pg_class i WHERE i.oid = k.conindid))::text)::varchar(128) AS refkeyname,
       db2standin.db2name(rn.nspname::text)::varchar(128)  AS reftabschema,
       db2standin.db2name(r.relname::text)::varchar(128)   AS reftabname,
       array_length(k.conkey, 1)::smallint                 AS colcount,
       (CASE k.confdeltype WHEN 'c' THEN 'C' WHEN 'n' THEN 'N' WHEN 'r' THEN 'R' ELSE 'A' END)::char(1) AS deleterule,
       (CASE k.confupdtype WHEN 'r' THEN 'R' ELSE 'A' END)::char(1) AS updaterule,
       db2standin.create_time('pg_class', c.oid)           AS create_time,
       (SELECT string_agg(' ' || rpad(x, 19), '') FROM unnest(db2standin.colnames(k.conrelid, k.conkey)) x)::varchar(640)   AS fk_colnames,
       (SELECT string_agg(' ' || rpad(x, 19), '') FROM unnest(db2standin.colnames(k.confrelid, k.confkey)) x)::varchar(640) AS pk_colnames,
       db2standin.authname(c.relowner)::varchar(128)       AS definer
  FROM pg_constraint k
  JOIN pg_class c ON c.oid = k.conrelid
  JOIN pg_namespace n ON n.oid = c.relnamespace
  JOIN pg_class r ON r.oid = k.confrelid
  JOIN pg_namespace rn ON rn.oid = r.relnamespace
 WHERE k.contype = 'f'
   AND db2standin.is_user_schema(n.oid);

-- CHECKS: check constraints. TYPE C; TEXT is the condition alone, without
-- CHECK ( )
CREATE VIEW syscat.checks AS
SELECT db2standin.db2name(k.conname::text)::varchar(128)   AS constname,
       db2standin.authname(c.relowner)::varchar(128)       AS owner,
       db2standin.authtype(c.relowner)                     AS ownertype,
       db2standin.db2name(n.nspname::text)::varchar(128)   AS tabschema,
       db2standin.db2name(c.relname::text)::varchar(128)   AS tabname,
       db2standin.create_time('pg_class', c.oid)           AS create_time,
       db2standin.db2name(n.nspname::text)::varchar(128)   AS qualifier,
       'C'::char(1)                                        AS type,
       '"SYSIBM","SYSFUN","SYSPROC"'::varchar(2048)        AS func_path,
       regexp_replace(pg_get_constraintdef(k.oid, true),
                      '^CHECK \((.*)\)( NOT VALID| NO INHERIT)*$', '\1')::text AS text,
       (-1)::smallint                                      AS percentvalid,
       db2standin.authname(c.relowner)::varchar(128)       AS definer
  FROM pg_constraint k
  JOIN pg_class c ON c.oid = k.conrelid
  JOIN pg_namespace n ON n.oid = c.relnamespace
 WHERE k.contype = 'c'
   AND db2standin.is_user_schema(n.oid);

-- INDEXES: UNIQUERULE P (primary key), U (unique), D (duplicates allowed);
-- INDEXTYPE CLUS (clustered) or REG; COLNAMES '+A-B' (+ ascending,
-- - descending, * included column)
CREATE VIEW syscat.indexes AS
SELECT db2standin.db2name(n.nspname::text)::varchar(128)   AS indschema,
       db2standin.db2name(ic.relname::text)::varchar(128)  AS indname,
       db2standin.authname(ic.relowner)::varchar(128)      AS owner,
       db2standin.authtype(ic.relowner)                    AS ownertype,
       db2standin.db2name(tn.nspname::text)::varchar(128)  AS tabschema,
       db2standin.db2name(tc.relname::text)::varchar(128)  AS tabname,
       (SELECT string_agg(CASE WHEN k.ord > i.indnkeyatts THEN '*'
                               WHEN (i.indoption[k.ord::int - 1] & 1) = 1 THEN '-' ELSE '+' END
                          || db2standin.db2name(pg_get_indexdef(i.indexrelid, k.ord::int, true)), '' ORDER BY k.ord)
          FROM generate_series(1, i.indnatts) k(ord))::varchar(640) AS colnames,
       (CASE WHEN i.indisprimary THEN 'P' WHEN i.indisunique THEN 'U' ELSE 'D' END)::char(1) AS uniquerule,
       'N'::char(1)                                        AS made_unique,
       i.indnatts::smallint                                AS colcount,
       (CASE WHEN i.indisunique THEN i.indnkeyatts ELSE -1 END)::smallint AS unique_colcount,
       (CASE WHEN i.indisclustered THEN 'CLUS' ELSE 'REG' END)::char(4) AS indextype,
       'L'::varchar(4)                                     AS entrytype,
       (-1)::smallint                                      AS pctfree,
       i.indexrelid::bigint                                AS iid,
       ic.relpages::bigint                                 AS nleaf,
       (-1)::smallint                                      AS nlevels,
       (-1)::bigint                                        AS firstkeycard,
       (-1)::bigint                                        AS fullkeycard,
       (-1)::smallint                                      AS clusterratio,
       (CASE WHEN EXISTS (SELECT 1 FROM pg_constraint k WHERE k.conindid = i.indexrelid
                                                        AND k.conrelid = i.indrelid AND k.contype IN ('p', 'u'))
             THEN 1 ELSE 0 END)::smallint                  AS system_required,
       db2standin.create_time('pg_class', ic.oid)          AS create_time,
       NULL::timestamp                                     AS stats_time,
       (-1)::smallint                                      AS minpctused,
       'Y'::char(1)                                        AS reverse_scans,
       'N'::char(1)                                        AS compression,
       ic.reltablespace::bigint                            AS tbspaceid,
       db2standin.authname(ic.relowner)::varchar(128)      AS definer,
       db2standin.authtype(ic.relowner)                    AS definertype,
       NULL::date                                          AS lastused,
       (CASE WHEN i.indpred IS NOT NULL THEN pg_get_expr(i.indpred, i.indrelid, true) END)::text AS text,
       obj_description(ic.oid, 'pg_class')::varchar(254)   AS remarks
  FROM pg_index i
  JOIN pg_class ic ON ic.oid = i.indexrelid
  JOIN pg_namespace n ON n.oid = ic.relnamespace
  JOIN pg_class tc ON tc.oid = i.indrelid
  JOIN pg_namespace tn ON tn.oid = tc.relnamespace
 WHERE db2standin.is_user_schema(tn.oid);

-- INDEXCOLUSE: COLSEQ from 1; COLORDER A, D, I (included column). An
-- expression key shows its expression as COLNAME.
CREATE VIEW syscat.indexcoluse AS
SELECT db2standin.db2name(n.nspname::text)::varchar(128)   AS indschema,
       db2standin.db2name(ic.relname::text)::varchar(128)  AS indname,
       db2standin.db2name(pg_get_indexdef(i.indexrelid, k.ord, true))::varchar(128) AS colname,
       k.ord::smallint                                     AS colseq,
       (CASE WHEN k.ord > i.indnkeyatts THEN 'I'
             WHEN (i.indoption[k.ord - 1] & 1) = 1 THEN 'D' ELSE 'A' END)::char(1) AS colorder,
       NULL::varchar(128)                                  AS collationschema,
       NULL::varchar(128)                                  AS collationname,
       (CASE WHEN i.indkey[k.ord - 1] = 0 THEN 'Y' ELSE 'N' END)::char(1) AS virtual,
       (CASE WHEN i.indkey[k.ord - 1] = 0 THEN pg_get_indexdef(i.indexrelid, k.ord, true) END)::text AS text
  FROM pg_index i
  JOIN pg_class ic ON ic.oid = i.indexrelid
  JOIN pg_namespace n ON n.oid = ic.relnamespace
  CROSS JOIN LATERAL generate_series(1, i.indnatts::int) k(ord)
 WHERE db2standin.is_user_schema(n.oid);

-- TRIGGERS: TRIGTIME B before, A after, I instead of; TRIGEVENT I, U, D
-- (M for several events); GRANULARITY R row, S statement. TEXT holds the
-- trigger function's definition and the CREATE TRIGGER statement: in
-- PostgreSQL the trigger body lives in that function.
CREATE VIEW syscat.triggers AS
SELECT db2standin.db2name(n.nspname::text)::varchar(128)   AS trigschema,
       db2standin.db2name(t.tgname::text)::varchar(128)    AS trigname,
       db2standin.authname(c.relowner)::varchar(128)       AS owner,
       db2standin.authtype(c.relowner)                     AS ownertype,
       db2standin.db2name(n.nspname::text)::varchar(128)   AS tabschema,
       db2standin.db2name(c.relname::text)::varchar(128)   AS tabname,
       (CASE WHEN (t.tgtype & 64) <> 0 THEN 'I' WHEN (t.tgtype & 2) <> 0 THEN 'B' ELSE 'A' END)::char(1) AS trigtime,
       (CASE (t.tgtype & 60) WHEN 4 THEN 'I' WHEN 8 THEN 'D' WHEN 16 THEN 'U' WHEN 32 THEN 'D' ELSE 'M' END)::char(1) AS trigevent,
       (CASE WHEN (t.tgtype & 4) <> 0 THEN 'Y' ELSE 'N' END)::char(1) AS eventinsert,
       (CASE WHEN (t.tgtype & 16) <> 0 THEN 'Y' ELSE 'N' END)::char(1) AS eventupdate,
       (CASE WHEN (t.tgtype & 8) <> 0 THEN 'Y' ELSE 'N' END)::char(1) AS eventdelete,
       (CASE WHEN (t.tgtype & 1) <> 0 THEN 'R' ELSE 'S' END)::char(1) AS granularity,
       'Y'::char(1)                                        AS valid,
       (CASE WHEN t.tgenabled = 'D' THEN 'N' ELSE 'Y' END)::char(1) AS enabled,
       db2standin.create_time('pg_trigger', t.oid)         AS create_time,
       db2standin.db2name(n.nspname::text)::varchar(128)   AS qualifier,
       '"SYSIBM","SYSFUN","SYSPROC"'::varchar(2048)        AS func_path,
       (coalesce(db2standin.routinetext(t.tgfoid) || ';' || chr(10) || chr(10), '')
        || pg_get_triggerdef(t.oid, true))::text           AS text,
       NULL::timestamp                                     AS last_regen_time,
       db2standin.authname(c.relowner)::varchar(128)       AS definer,
       db2standin.authtype(c.relowner)                     AS definertype,
       obj_description(t.oid, 'pg_trigger')::varchar(254)  AS remarks
  FROM pg_trigger t
  JOIN pg_class c ON c.oid = t.tgrelid
  JOIN pg_namespace n ON n.oid = c.relnamespace
 WHERE NOT t.tgisinternal
   AND db2standin.is_user_schema(n.oid);

-- ROUTINES: ROUTINETYPE P procedure, F function; FUNCTIONTYPE S scalar,
-- T table, C column (aggregate); ORIGIN Q (SQL body) or E (external);
-- TEXT = the whole CREATE statement
CREATE VIEW syscat.routines AS
SELECT db2standin.db2name(n.nspname::text)::varchar(128)   AS routineschema,
       NULL::varchar(128)                                  AS routinemodulename,
       db2standin.db2name(p.proname::text)::varchar(128)   AS routinename,
       (CASE WHEN p.prokind = 'p' THEN 'P' ELSE 'F' END)::char(1) AS routinetype,
       db2standin.authname(p.proowner)::varchar(128)       AS owner,
       db2standin.authtype(p.proowner)                     AS ownertype,
       db2standin.specificname(p.oid)::varchar(128)        AS specificname,
       p.oid::bigint                                       AS routineid,
       NULL::integer                                       AS routinemoduleid,
       (CASE WHEN p.prokind <> 'p' THEN db2standin.typeschema(p.prorettype) END)::varchar(128) AS return_typeschema,
       (CASE WHEN p.prokind <> 'p' THEN db2standin.typename(p.prorettype) END)::varchar(128)   AS return_typename,
       (CASE WHEN l.lanname IN ('sql', 'plpgsql') THEN 'Q' ELSE 'E' END)::char(1) AS origin,
       (CASE WHEN p.prokind = 'p' THEN ' ' WHEN p.prokind = 'a' THEN 'C'
             WHEN p.proretset THEN 'T' ELSE 'S' END)::char(1) AS functiontype,
       p.pronargs::smallint                                AS parm_count,
       upper(l.lanname::text)::char(8)                     AS language,
       'DB2 SQL PL'::varchar(10)                           AS dialect,
       NULL::varchar(128)                                  AS sourceschema,
       NULL::varchar(128)                                  AS sourcespecific,
       'Y'::char(1)                                        AS published,
       (CASE WHEN p.provolatile = 'i' THEN 'Y' ELSE 'N' END)::char(1) AS deterministic,
       (CASE WHEN p.provolatile = 'v' THEN 'E' ELSE 'N' END)::char(1) AS external_action,
       (CASE WHEN p.proisstrict THEN 'N' ELSE 'Y' END)::char(1) AS nullcall,
       'N'::char(1)                                        AS cast_function,
       'N'::char(1)                                        AS assign_function,
       'N'::char(1)                                        AS scratchpad,
       'N'::char(1)                                        AS final_call,
       (CASE WHEN p.proparallel = 's' THEN 'Y' ELSE 'N' END)::char(1) AS parallel,
       ' '::char(1)                                        AS parameter_style,
       (CASE WHEN l.lanname IN ('sql', 'plpgsql') THEN 'N' ELSE 'Y' END)::char(1) AS fenced,
       (CASE p.provolatile WHEN 'v' THEN 'M' ELSE 'R' END)::char(1) AS sql_data_access,
       'N'::char(1)                                        AS dbinfo,
       ' '::char(1)                                        AS program_type,
       (CASE WHEN l.lanname IN ('sql', 'plpgsql') THEN NULL ELSE p.prosrc END)::varchar(1024) AS implementation,
       'Y'::char(1)                                        AS valid,
       'N'::char(1)                                        AS methodimplemented,
       db2standin.create_time('pg_proc', p.oid)            AS create_time,
       db2standin.alter_time('pg_proc', p.oid)             AS alter_time,
       '"SYSIBM","SYSFUN","SYSPROC"'::varchar(2048)        AS func_path,
       db2standin.db2name(n.nspname::text)::varchar(128)   AS qualifier,
       (CASE WHEN p.prokind = 'p' THEN 0 END)::smallint    AS result_sets,
       db2standin.authname(p.proowner)::varchar(128)       AS definer,
       db2standin.authtype(p.proowner)                     AS definertype,
       0::integer                                          AS text_body_offset,
       db2standin.routinetext(p.oid)                       AS text,
       NULL::timestamp                                     AS last_regen_time,
       obj_description(p.oid, 'pg_proc')::varchar(254)     AS remarks
  FROM pg_proc p
  JOIN pg_namespace n ON n.oid = p.pronamespace
  JOIN pg_language l ON l.oid = p.prolang
 WHERE db2standin.is_user_schema(n.oid);

-- PROCEDURES (the older DB2 view of ROUTINETYPE P). IMPLEMENTATION starts
-- with the 8-character name of the procedure's package in SYSCAT.PACKAGES.
CREATE VIEW syscat.procedures AS
SELECT db2standin.db2name(n.nspname::text)::varchar(128)   AS procschema,
       db2standin.db2name(p.proname::text)::varchar(128)   AS procname,
       db2standin.specificname(p.oid)::varchar(128)        AS specificname,
       p.oid::bigint                                       AS procedure_id,
       db2standin.authname(p.proowner)::varchar(128)       AS definer,
       p.pronargs::smallint                                AS parm_count,
       NULL::varchar(1024)                                 AS parm_signature,
       (CASE WHEN l.lanname IN ('sql', 'plpgsql') THEN 'Q' ELSE 'E' END)::char(1) AS origin,
       db2standin.create_time('pg_proc', p.oid)            AS create_time,
       (CASE WHEN p.provolatile = 'i' THEN 'Y' ELSE 'N' END)::char(1) AS deterministic,
       (CASE WHEN l.lanname IN ('sql', 'plpgsql') THEN 'N' ELSE 'Y' END)::char(1) AS fenced,
       (CASE WHEN p.proisstrict THEN 'N' ELSE 'Y' END)::char(1) AS nullcall,
       upper(l.lanname::text)::char(8)                     AS language,
       ('P' || lpad((p.oid::bigint % 10000000)::text, 7, '0') || '!pgsjmp')::varchar(1024) AS implementation,
       ' '::char(1)                                        AS parm_style,
       0::smallint                                         AS result_sets,
       'M'::char(1)                                        AS sql_data_access,
       'N'::char(1)                                        AS dbinfo,
       ' '::char(1)                                        AS program_type,
       'Y'::char(1)                                        AS valid,
       0::integer                                          AS text_body_offset,
       db2standin.routinetext(p.oid)                       AS text,
       obj_description(p.oid, 'pg_proc')::varchar(254)     AS remarks
  FROM pg_proc p
  JOIN pg_namespace n ON n.oid = p.pronamespace
  JOIN pg_language l ON l.oid = p.prolang
 WHERE p.prokind = 'p'
   AND db2standin.is_user_schema(n.oid);

-- PACKAGES: DB2 binds a package for each SQL procedure; one row per procedure
CREATE VIEW syscat.packages AS
SELECT db2standin.db2name(n.nspname::text)::varchar(128)   AS pkgschema,
       ('P' || lpad((p.oid::bigint % 10000000)::text, 7, '0'))::varchar(128) AS pkgname,
       db2standin.authname(p.proowner)::varchar(128)       AS boundby,
       db2standin.authtype(p.proowner)                     AS boundbytype,
       db2standin.authname(p.proowner)::varchar(128)       AS owner,
       db2standin.authtype(p.proowner)                     AS ownertype,
       db2standin.db2name(n.nspname::text)::varchar(128)   AS default_schema,
       'Y'::char(1)                                        AS valid,
       lpad(p.oid::text, 8, '0')::char(8)                  AS unique_id,
       1::smallint                                         AS total_sect,
       'CS'::char(2)                                       AS isolation,
       'B'::char(1)                                        AS blocking,
       '"SYSIBM","SYSFUN","SYSPROC"'::varchar(2048)        AS func_path,
       5::integer                                          AS queryopt,
       db2standin.create_time('pg_proc', p.oid)            AS create_time,
       db2standin.create_time('pg_proc', p.oid)            AS explicit_bind_time,
       db2standin.create_time('pg_proc', p.oid)            AS last_bind_time,
       ''::varchar(64)                                     AS pkgversion,
       NULL::date                                          AS lastused,
       NULL::varchar(254)                                  AS remarks
  FROM pg_proc p
  JOIN pg_namespace n ON n.oid = p.pronamespace
 WHERE p.prokind = 'p'
   AND db2standin.is_user_schema(n.oid);

-- FUNCTIONS (the older DB2 view of user functions). METHOD N; TYPE S scalar,
-- T table, C column (aggregate).
CREATE VIEW syscat.functions AS
SELECT db2standin.db2name(n.nspname::text)::varchar(128)   AS funcschema,
       db2standin.db2name(p.proname::text)::varchar(128)   AS funcname,
       db2standin.specificname(p.oid)::varchar(128)        AS specificname,
       db2standin.authname(p.proowner)::varchar(128)       AS definer,
       p.oid::bigint                                       AS funcid,
       p.prorettype::bigint                                AS return_type,
       (CASE WHEN l.lanname IN ('sql', 'plpgsql') THEN 'Q' ELSE 'E' END)::char(1) AS origin,
       (CASE WHEN p.prokind = 'a' THEN 'C' WHEN p.proretset THEN 'T' ELSE 'S' END)::char(1) AS type,
       'N'::char(1)                                        AS method,
       ' '::char(1)                                        AS effect,
       p.pronargs::smallint                                AS parm_count,
       NULL::varchar(1024)                                 AS parm_signature,
       db2standin.create_time('pg_proc', p.oid)            AS create_time,
       db2standin.db2name(n.nspname::text)::varchar(128)   AS qualifier,
       'N'::char(1)                                        AS with_func_access,
       'N'::char(1)                                        AS type_preserving,
       (CASE WHEN p.provolatile = 'i' THEN 'N' ELSE 'Y' END)::char(1) AS variant,
       (CASE WHEN p.provolatile = 'v' THEN 'E' ELSE 'N' END)::char(1) AS side_effects,
       (CASE WHEN l.lanname IN ('sql', 'plpgsql') THEN 'N' ELSE 'Y' END)::char(1) AS fenced,
       (CASE WHEN p.proisstrict THEN 'N' ELSE 'Y' END)::char(1) AS nullcall,
       'N'::char(1)                                        AS cast_function,
       'N'::char(1)                                        AS assign_function,
       'N'::char(1)                                        AS scratchpad,
       'N'::char(1)                                        AS final_call,
       (CASE WHEN p.proparallel = 's' THEN 'Y' ELSE 'N' END)::char(1) AS parallelizable,
       (CASE p.provolatile WHEN 'v' THEN 'M' ELSE 'R' END)::char(1) AS contains_sql,
       'N'::char(1)                                        AS dbinfo,
       (CASE WHEN p.proretset THEN 1 ELSE 0 END)::smallint AS result_cols,
       upper(l.lanname::text)::char(8)                     AS language,
       (CASE WHEN l.lanname IN ('sql', 'plpgsql') THEN NULL ELSE p.prosrc END)::varchar(1024) AS implementation,
       ' '::char(1)                                        AS parm_style,
       NULL::varchar(128)                                  AS source_schema,
       NULL::varchar(128)                                  AS source_specific,
       'Y'::char(1)                                        AS implemented,
       '"SYSIBM","SYSFUN","SYSPROC"'::varchar(2048)        AS func_path,
       db2standin.routinetext(p.oid)                       AS body,
       obj_description(p.oid, 'pg_proc')::varchar(254)     AS remarks
  FROM pg_proc p
  JOIN pg_namespace n ON n.oid = p.pronamespace
  JOIN pg_language l ON l.oid = p.prolang
 WHERE p.prokind IN ('f', 'a', 'w')
   AND db2standin.is_user_schema(n.oid);

-- ROUTINEPARMS: ROWTYPE P in, O out, B inout, C function result (ORDINAL 0);
-- ORDINAL counts parameters from 1
CREATE VIEW syscat.routineparms AS
SELECT db2standin.db2name(n.nspname::text)::varchar(128)   AS routineschema,
       db2standin.db2name(p.proname::text)::varchar(128)   AS routinename,
       NULL::varchar(128)                                  AS routinemodulename,
       db2standin.specificname(p.oid)::varchar(128)        AS specificname,
       db2standin.db2name(p.proargnames[a.ord::int])::varchar(128) AS parmname,
       (CASE coalesce(p.proargmodes[a.ord::int], 'i')
             WHEN 'o' THEN 'O' WHEN 'b' THEN 'B' WHEN 't' THEN 'C' ELSE 'P' END)::char(1) AS rowtype,
       a.ord::smallint                                     AS ordinal,
       db2standin.typeschema(a.typ)::varchar(128)          AS typeschema,
       db2standin.typename(a.typ)::varchar(128)            AS typename,
       'N'::char(1)                                        AS locator,
       db2standin.typelength(a.typ, -1)                    AS length,
       db2standin.typescale(a.typ, -1)                     AS scale,
       0::smallint                                         AS codepage,
       NULL::varchar(254)                                  AS "default",
       NULL::varchar(254)                                  AS remarks
  FROM pg_proc p
  JOIN pg_namespace n ON n.oid = p.pronamespace
  CROSS JOIN LATERAL unnest(coalesce(p.proallargtypes, p.proargtypes::oid[])) WITH ORDINALITY a(typ, ord)
 WHERE db2standin.is_user_schema(n.oid)
UNION ALL
SELECT db2standin.db2name(n.nspname::text), db2standin.db2name(p.proname::text), NULL,
       db2standin.specificname(p.oid), NULL, 'C'::char(1), 0::smallint,
       db2standin.typeschema(p.prorettype), db2standin.typename(p.prorettype), 'N'::char(1),
       db2standin.typelength(p.prorettype, -1), db2standin.typescale(p.prorettype, -1),
       0::smallint, NULL, NULL
  FROM pg_proc p
  JOIN pg_namespace n ON n.oid = p.pronamespace
 WHERE p.prokind IN ('f', 'w', 'a') AND p.proallargtypes IS NULL
   AND db2standin.is_user_schema(n.oid);

-- SEQUENCES: SEQTYPE S sequence, I identity column; ORIGIN U user, S system
-- (an identity column's sequence); CYCLE and ORDER Y/N
CREATE VIEW syscat.sequences AS
SELECT db2standin.db2name(n.nspname::text)::varchar(128)   AS seqschema,
       db2standin.db2name(c.relname::text)::varchar(128)   AS seqname,
       db2standin.authname(c.relowner)::varchar(128)       AS definer,
       db2standin.authtype(c.relowner)                     AS definertype,
       db2standin.authname(c.relowner)::varchar(128)       AS owner,
       db2standin.authtype(c.relowner)                     AS ownertype,
       c.oid::bigint                                       AS seqid,
       (CASE WHEN d.deptype = 'i' THEN 'I' ELSE 'S' END)::char(1) AS seqtype,
       NULL::varchar(128)                                  AS baseseqschema,
       NULL::varchar(128)                                  AS baseseqname,
       s.seqincrement::numeric(31, 0)                      AS increment,
       s.seqstart::numeric(31, 0)                          AS start,
       s.seqmax::numeric(31, 0)                            AS maxvalue,
       s.seqmin::numeric(31, 0)                            AS minvalue,
       NULL::numeric(31, 0)                                AS nextcachefirstvalue,
       (CASE WHEN s.seqcycle THEN 'Y' ELSE 'N' END)::char(1) AS cycle,
       s.seqcache::integer                                 AS cache,
       'N'::char(1)                                        AS "order",
       (SELECT dt.typeid FROM syscat.datatypes dt
         WHERE dt.typeschema = 'SYSIBM' AND dt.typename = db2standin.typename(s.seqtypid))::bigint AS datatypeid,
       0::bigint                                           AS sourcetypeid,
       db2standin.create_time('pg_class', c.oid)           AS create_time,
       db2standin.alter_time('pg_class', c.oid)            AS alter_time,
       (CASE s.seqtypid WHEN 'int2'::regtype THEN 5 WHEN 'int4'::regtype THEN 10 ELSE 19 END)::smallint AS precision,
       (CASE WHEN d.deptype = 'i' THEN 'S' ELSE 'U' END)::char(1) AS origin,
       obj_description(c.oid, 'pg_class')::varchar(254)    AS remarks
  FROM pg_sequence s
  JOIN pg_class c ON c.oid = s.seqrelid
  JOIN pg_namespace n ON n.oid = c.relnamespace
  LEFT JOIN pg_depend d ON d.classid = 'pg_class'::regclass AND d.objid = c.oid
                       AND d.refclassid = 'pg_class'::regclass AND d.deptype = 'i'
 WHERE db2standin.is_user_schema(n.oid);

-- SYSIBM.SYSSEQUENCES: the base table behind SYSCAT.SEQUENCES
CREATE VIEW sysibm.syssequences AS
SELECT seqschema, seqname, definer, definertype, owner, ownertype, seqid, seqtype,
       increment, start, maxvalue, minvalue, nextcachefirstvalue, cycle, cache, "order",
       datatypeid, sourcetypeid, create_time, alter_time, precision, origin, remarks
  FROM syscat.sequences;

-- SYSIBM.SYSDEPENDENCIES: what depends on what. DTYPE/BTYPE T table,
-- V view, Q sequence. Rows: a table depends on its identity/serial column's
-- sequence (DNAME = table, BNAME = sequence); a view on the tables and views
-- it reads.
CREATE VIEW sysibm.sysdependencies AS
SELECT db2standin.db2name(tn.nspname::text)::varchar(128)  AS dschema,
       db2standin.db2name(t.relname::text)::varchar(128)   AS dname,
       'T'::char(1)                                        AS dtype,
       db2standin.db2name(sn.nspname::text)::varchar(128)  AS bschema,
       db2standin.db2name(s.relname::text)::varchar(128)   AS bname,
       'Q'::char(1)                                        AS btype,
       db2standin.authname(t.relowner)::varchar(128)       AS definer,
       NULL::varchar(128)                                  AS tabauth
  FROM pg_depend d
  JOIN pg_class s ON s.oid = d.objid AND s.relkind = 'S'
  JOIN pg_namespace sn ON sn.oid = s.relnamespace
  JOIN pg_class t ON t.oid = d.refobjid
  JOIN pg_namespace tn ON tn.oid = t.relnamespace
 WHERE d.classid = 'pg_class'::regclass AND d.refclassid = 'pg_class'::regclass
   AND d.deptype IN ('i', 'a')
   AND db2standin.is_user_schema(tn.oid)
UNION
SELECT db2standin.db2name(vn.nspname::text), db2standin.db2name(v.relname::text),
       (CASE WHEN v.relkind = 'm' THEN 'S' ELSE 'V' END)::char(1),
       db2standin.db2name(bn.nspname::text), db2standin.db2name(b.relname::text),
       (CASE b.relkind WHEN 'v' THEN 'V' WHEN 'm' THEN 'S' ELSE 'T' END)::char(1),
       db2standin.authname(v.relowner), NULL
  FROM pg_rewrite rw
  JOIN pg_class v ON v.oid = rw.ev_class
  JOIN pg_namespace vn ON vn.oid = v.relnamespace
  JOIN pg_depend d ON d.classid = 'pg_rewrite'::regclass AND d.objid = rw.oid
                  AND d.refclassid = 'pg_class'::regclass AND d.refobjid <> v.oid
  JOIN pg_class b ON b.oid = d.refobjid
  JOIN pg_namespace bn ON bn.oid = b.relnamespace
 WHERE v.relkind IN ('v', 'm')
   AND db2standin.is_user_schema(vn.oid);

-----------------------------------------------------------------------------
-- Privileges. Values Y (held), G (held with grant option), N (not held).
-- The owner of an object holds CONTROL on it, as in DB2.
-----------------------------------------------------------------------------
CREATE VIEW syscat.tabauth AS
WITH acl AS (
    SELECT c.oid, c.relowner, c.relname, n.nspname, x.grantor, x.grantee, x.privilege_type, x.is_grantable
      FROM pg_class c
      JOIN pg_namespace n ON n.oid = c.relnamespace
      CROSS JOIN LATERAL aclexplode(coalesce(c.relacl, acldefault('r', c.relowner))) x
     WHERE c.relkind IN ('r', 'p', 'v', 'm', 'f')
       AND db2standin.is_user_schema(n.oid)
)
SELECT db2standin.authname(min(a.grantor))::varchar(128)   AS grantor,
       db2standin.authtype(min(a.grantor))                 AS grantortype,
       db2standin.authname(a.grantee)::varchar(128)        AS grantee,
       db2standin.authtype(a.grantee)                      AS granteetype,
       db2standin.db2name(a.nspname::text)::varchar(128)   AS tabschema,
       db2standin.db2name(a.relname::text)::varchar(128)   AS tabname,
       (CASE WHEN a.grantee = a.relowner THEN 'Y' ELSE 'N' END)::char(1) AS controlauth,
       (CASE WHEN a.grantee = a.relowner THEN 'Y' ELSE 'N' END)::char(1) AS alterauth,
       (CASE WHEN bool_or(a.privilege_type = 'DELETE' AND a.is_grantable) THEN 'G'
             WHEN bool_or(a.privilege_type = 'DELETE') THEN 'Y' ELSE 'N' END)::char(1) AS deleteauth,
       (CASE WHEN a.grantee = a.relowner THEN 'Y' ELSE 'N' END)::char(1) AS indexauth,
       (CASE WHEN bool_or(a.privilege_type = 'INSERT' AND a.is_grantable) THEN 'G'
             WHEN bool_or(a.privilege_type = 'INSERT') THEN 'Y' ELSE 'N' END)::char(1) AS insertauth,
       (CASE WHEN bool_or(a.privilege_type = 'REFERENCES' AND a.is_grantable) THEN 'G'
             WHEN bool_or(a.privilege_type = 'REFERENCES') THEN 'Y' ELSE 'N' END)::char(1) AS refauth,
       (CASE WHEN bool_or(a.privilege_type = 'SELECT' AND a.is_grantable) THEN 'G'
             WHEN bool_or(a.privilege_type = 'SELECT') THEN 'Y' ELSE 'N' END)::char(1) AS selectauth,
       (CASE WHEN bool_or(a.privilege_type = 'UPDATE' AND a.is_grantable) THEN 'G'
             WHEN bool_or(a.privilege_type = 'UPDATE') THEN 'Y' ELSE 'N' END)::char(1) AS updateauth
  FROM acl a
 GROUP BY a.oid, a.relowner, a.relname, a.nspname, a.grantee;

CREATE VIEW syscat.colauth AS
SELECT db2standin.authname(x.grantor)::varchar(128)        AS grantor,
       db2standin.authtype(x.grantor)                      AS grantortype,
       db2standin.authname(x.grantee)::varchar(128)        AS grantee,
       db2standin.authtype(x.grantee)                      AS granteetype,
       db2standin.db2name(n.nspname::text)::varchar(128)   AS tabschema,
       db2standin.db2name(c.relname::text)::varchar(128)   AS tabname,
       db2standin.db2name(a.attname::text)::varchar(128)   AS colname,
       (a.attnum - 1)::smallint                            AS colno,
       (CASE x.privilege_type WHEN 'UPDATE' THEN 'U' WHEN 'REFERENCES' THEN 'R'
             WHEN 'INSERT' THEN 'I' ELSE 'S' END)::char(1) AS privtype,
       (CASE WHEN x.is_grantable THEN 'G' ELSE 'N' END)::char(1) AS grantable
  FROM pg_attribute a
  JOIN pg_class c ON c.oid = a.attrelid
  JOIN pg_namespace n ON n.oid = c.relnamespace
  CROSS JOIN LATERAL aclexplode(a.attacl) x
 WHERE a.attnum > 0 AND NOT a.attisdropped AND a.attacl IS NOT NULL
   AND db2standin.is_user_schema(n.oid);

-- PostgreSQL has no index privileges: the owner holds CONTROL
CREATE VIEW syscat.indexauth AS
SELECT 'SYSIBM'::varchar(128)                              AS grantor,
       'S'::char(1)                                        AS grantortype,
       db2standin.authname(ic.relowner)::varchar(128)      AS grantee,
       db2standin.authtype(ic.relowner)                    AS granteetype,
       db2standin.db2name(n.nspname::text)::varchar(128)   AS indschema,
       db2standin.db2name(ic.relname::text)::varchar(128)  AS indname,
       'Y'::char(1)                                        AS controlauth
  FROM pg_index i
  JOIN pg_class ic ON ic.oid = i.indexrelid
  JOIN pg_namespace n ON n.oid = ic.relnamespace
 WHERE db2standin.is_user_schema(n.oid);

CREATE VIEW syscat.sequenceauth AS
SELECT db2standin.authname(min(x.grantor))::varchar(128)   AS grantor,
       db2standin.authtype(min(x.grantor))                 AS grantortype,
       db2standin.authname(x.grantee)::varchar(128)        AS grantee,
       db2standin.authtype(x.grantee)                      AS granteetype,
       db2standin.db2name(n.nspname::text)::varchar(128)   AS seqschema,
       db2standin.db2name(c.relname::text)::varchar(128)   AS seqname,
       (CASE WHEN x.grantee = c.relowner THEN 'G' ELSE 'N' END)::char(1) AS alterauth,
       (CASE WHEN bool_or(x.privilege_type = 'USAGE' AND x.is_grantable) THEN 'G'
             WHEN bool_or(x.privilege_type = 'USAGE') THEN 'Y' ELSE 'N' END)::char(1) AS usageauth
  FROM pg_class c
  JOIN pg_namespace n ON n.oid = c.relnamespace
  CROSS JOIN LATERAL aclexplode(coalesce(c.relacl, acldefault('s', c.relowner))) x
 WHERE c.relkind = 'S'
   AND db2standin.is_user_schema(n.oid)
 GROUP BY c.oid, c.relowner, c.relname, n.nspname, x.grantee;

CREATE VIEW syscat.routineauth AS
SELECT db2standin.authname(x.grantor)::varchar(128)        AS grantor,
       db2standin.authtype(x.grantor)                      AS grantortype,
       db2standin.authname(x.grantee)::varchar(128)        AS grantee,
       db2standin.authtype(x.grantee)                      AS granteetype,
       db2standin.db2name(n.nspname::text)::varchar(128)   AS schema,
       db2standin.specificname(p.oid)::varchar(128)        AS specificname,
       'N'::char(1)                                        AS typedintable,
       (CASE WHEN p.prokind = 'p' THEN 'P' ELSE 'F' END)::char(1) AS routinetype,
       (CASE WHEN x.is_grantable OR x.grantee = p.proowner THEN 'G' ELSE 'Y' END)::char(1) AS executeauth,
       NULL::timestamp                                     AS grant_time
  FROM pg_proc p
  JOIN pg_namespace n ON n.oid = p.pronamespace
  CROSS JOIN LATERAL aclexplode(coalesce(p.proacl, acldefault('f', p.proowner))) x
 WHERE x.privilege_type = 'EXECUTE'
   AND db2standin.is_user_schema(n.oid);

-----------------------------------------------------------------------------
-- Everyone may read the catalog and call the functions, as in DB2
-----------------------------------------------------------------------------
GRANT USAGE ON SCHEMA syscat, sysibm, sysfun, sysproc, db2standin TO PUBLIC;
GRANT SELECT ON ALL TABLES IN SCHEMA syscat, sysibm TO PUBLIC;
GRANT SELECT ON db2standin.info, db2standin.object_time TO PUBLIC;
GRANT EXECUTE ON ALL FUNCTIONS IN SCHEMA sysibm, sysfun, sysproc, db2standin TO PUBLIC;

-- SPACE, LOCATE and MON_GET_APPLICATION_HANDLE are found without a schema,
-- like DB2's SYSFUN and SYSPROC functions on the default function path
SELECT format('ALTER DATABASE %I SET search_path = "$user", public, sysfun, sysproc', current_database()) \gexec
