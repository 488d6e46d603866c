-- Stand-in for Oracle's built-ins on PostgreSQL (stubs/OracleClient): NVL, DECODE(expr, search, result, default), DUAL
CREATE OR REPLACE FUNCTION NVL(p1 anycompatible, p2 anycompatible) RETURNS anycompatible
    LANGUAGE SQL IMMUTABLE AS 'SELECT COALESCE(p1, p2)';
CREATE OR REPLACE FUNCTION DECODE(p1 anycompatible, p2 anycompatible, p3 anycompatible, p4 anycompatible) RETURNS anycompatible
    LANGUAGE SQL IMMUTABLE AS 'SELECT CASE WHEN p1 IS NOT DISTINCT FROM p2 THEN p3 ELSE p4 END';
CREATE OR REPLACE VIEW DUAL AS SELECT CAST('X' AS VARCHAR(1)) AS DUMMY;
