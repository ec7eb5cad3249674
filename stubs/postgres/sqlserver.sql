-- Stand-in: PostgreSQL stands in for SQL Server here. What SQL Server has built in that the given SQL
-- uses (text concatenation with +), and the key/value table of the host's PolyData.
-- Safe to run again.
CREATE TABLE IF NOT EXISTS POLY_CONFIG (CLE TEXT PRIMARY KEY, VALEUR TEXT);

DO $$
BEGIN
    IF NOT EXISTS (SELECT 1 FROM pg_operator WHERE oprname = '+' AND oprleft = 'text'::regtype AND oprright = 'text'::regtype) THEN
        CREATE OPERATOR + (LEFTARG = text, RIGHTARG = text, FUNCTION = textcat);
    END IF;
END $$;
