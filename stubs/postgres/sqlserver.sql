-- Stand-in: PostgreSQL stands in for SQL Server here. What SQL Server has built in that the given SQL
-- uses (text concatenation with +, IDENT_CURRENT), and the key/value table of the host's PolyData.
-- Safe to run again.
CREATE TABLE IF NOT EXISTS POLY_CONFIG (CLE TEXT PRIMARY KEY, VALEUR TEXT);

DO $$
BEGIN
    IF NOT EXISTS (SELECT 1 FROM pg_operator WHERE oprname = '+' AND oprleft = 'text'::regtype AND oprright = 'text'::regtype) THEN
        CREATE OPERATOR + (LEFTARG = text, RIGHTARG = text, FUNCTION = textcat);
    END IF;
END $$;

-- The last ID given to a table, whichever session inserted it.
CREATE OR REPLACE FUNCTION IDENT_CURRENT(p_table TEXT) RETURNS BIGINT AS $$
    SELECT pg_sequence_last_value(pg_get_serial_sequence(lower(p_table), 'id')::regclass)
$$ LANGUAGE sql;
