-- BralaVex database objects, part 10: the cascade delete (CH_spCasecadeDelete, mapped in BrareVio and run by
-- DLProjects.DeleteProjects / DLProjectObjects.DeleteProjectObjects as EXEC CH_spCasecadeDelete 'Table','Col=1','1'),
-- the database backup and restore (prcBackupAndRestore, DLBackupRestore) and the dashboard counts of an employee
-- (CH_SPEmployee, DLDashboard). The bodies were not in the repository: each does what its callers and name show,
-- as written in its comment.

SET search_path = dbo, public;

-- Deletes the rows of a table matching a condition and, first, every row that references them through a foreign
-- key, table by table down the references (rows of a table referencing itself included).
CREATE OR REPLACE FUNCTION public.bv_cascade_delete(rel regclass, cond text, depth int) RETURNS void LANGUAGE plpgsql AS $$
DECLARE fk record; childcond text; found_rows boolean;
BEGIN
  IF depth > 64 THEN
    RAISE EXCEPTION 'CH_spCasecadeDelete: references of % nest deeper than 64 levels', rel;
  END IF;
  FOR fk IN
    SELECT con.conrelid::regclass AS child,
           (SELECT string_agg(quote_ident(a.attname), ', ' ORDER BY k.n) FROM unnest(con.conkey) WITH ORDINALITY k(att, n)
              JOIN pg_attribute a ON a.attrelid = con.conrelid AND a.attnum = k.att) AS childcols,
           (SELECT string_agg(quote_ident(a.attname), ', ' ORDER BY k.n) FROM unnest(con.confkey) WITH ORDINALITY k(att, n)
              JOIN pg_attribute a ON a.attrelid = con.confrelid AND a.attnum = k.att) AS parentcols
      FROM pg_constraint con WHERE con.contype = 'f' AND con.confrelid = rel
  LOOP
    childcond := format('(%s) IN (SELECT %s FROM %s WHERE %s)', fk.childcols, fk.parentcols, rel, cond);
    IF fk.child = rel THEN   -- the table's own children, not the rows themselves
      childcond := childcond || format(' AND NOT (%s)', cond);
    END IF;
    EXECUTE format('SELECT EXISTS (SELECT 1 FROM %s WHERE %s)', fk.child, childcond) INTO found_rows;
    IF found_rows THEN
      PERFORM public.bv_cascade_delete(fk.child, childcond, depth + 1);
    END IF;
  END LOOP;
  EXECUTE format('DELETE FROM %s WHERE %s', rel, cond);
END $$;

-- cTableName: the table (dbo); cCriteria: a T-SQL condition on it ('ProjectId=17'); bDeleteTopHierarchy: 1 deletes
-- the matching rows themselves too, 0 only the rows referencing them; iLevel: the nesting level (0 at the top).
-- Returns 0.
CREATE OR REPLACE FUNCTION dbo.ch_spcasecadedelete(ctablename varchar DEFAULT NULL, ccriteria varchar DEFAULT NULL,
    bdeletetophierarchy int DEFAULT 1, ilevel int DEFAULT 0) RETURNS integer
LANGUAGE plpgsql AS $$
DECLARE rel regclass; cond text; fk record;
BEGIN
  rel := to_regclass('dbo.' || quote_ident(lower(trim(both '[]' from regexp_replace(trim($1), '^\[?dbo\]?\.', '', 'i')))));
  IF rel IS NULL THEN
    RAISE EXCEPTION 'CH_spCasecadeDelete: no table %', $1;
  END IF;
  cond := coalesce(nullif(trim(public.bv_tsql_expr($2)), ''), 'true');
  IF coalesce($3, 1) <> 0 THEN
    PERFORM public.bv_cascade_delete(rel, cond, coalesce($4, 0));
  ELSE
    FOR fk IN
      SELECT con.conrelid::regclass AS child,
             (SELECT string_agg(quote_ident(a.attname), ', ' ORDER BY k.n) FROM unnest(con.conkey) WITH ORDINALITY k(att, n)
                JOIN pg_attribute a ON a.attrelid = con.conrelid AND a.attnum = k.att) AS childcols,
             (SELECT string_agg(quote_ident(a.attname), ', ' ORDER BY k.n) FROM unnest(con.confkey) WITH ORDINALITY k(att, n)
                JOIN pg_attribute a ON a.attrelid = con.confrelid AND a.attnum = k.att) AS parentcols
        FROM pg_constraint con WHERE con.contype = 'f' AND con.confrelid = rel
    LOOP
      PERFORM public.bv_cascade_delete(fk.child, format('(%s) IN (SELECT %s FROM %s WHERE %s)', fk.childcols, fk.parentcols, rel, cond)
                                                 || CASE WHEN fk.child = rel THEN format(' AND NOT (%s)', cond) ELSE '' END, coalesce($4, 0) + 1);
    END LOOP;
  END IF;
  RETURN 0;
END $$;

-- Mode 'B': backs the database up to the file Path (pg_dump, custom format); 'R': restores it from that file
-- (pg_restore --clean, into this database). Runs the PostgreSQL tools on the database server as its service user
-- (COPY ... TO PROGRAM: the stand-in's PostgreSQL login is a superuser); a tool that fails fails the call. One row:
-- what was done. SQL Server's BACKUP/RESTORE DATABASE can't be had here: this is the nearest PostgreSQL does.
CREATE OR REPLACE FUNCTION dbo.prcbackupandrestore(mode char(1) DEFAULT NULL, path varchar DEFAULT NULL)
RETURNS TABLE ("Column1" varchar) LANGUAGE plpgsql AS $$
DECLARE
  bin text := '/usr/lib/postgresql/' || current_setting('server_version_num')::int / 10000 || '/bin/';
  conn text := format('-h %s -p %s -U %s -d %s', split_part(current_setting('unix_socket_directories'), ',', 1),
                      current_setting('port'), quote_ident(current_user), quote_ident(current_database()));
BEGIN
  IF coalesce(trim($2), '') = '' THEN RAISE EXCEPTION 'prcBackupAndRestore: no path'; END IF;
  IF upper($1) = 'B' THEN
    EXECUTE format('COPY (SELECT 1) TO PROGRAM %L', bin || 'pg_dump -Fc ' || conn || ' -f ' || quote_literal($2) || ' >/dev/null');
    RETURN QUERY SELECT CAST('Backup completed' AS varchar);
  ELSIF upper($1) = 'R' THEN
    EXECUTE format('COPY (SELECT 1) TO PROGRAM %L', bin || 'pg_restore --clean --if-exists --single-transaction ' || conn || ' ' || quote_literal($2) || ' >/dev/null');
    RETURN QUERY SELECT CAST('Restore completed' AS varchar);
  ELSE
    RAISE EXCEPTION 'prcBackupAndRestore: mode % is neither B (backup) nor R (restore)', $1;
  END IF;
END $$;

-- The dashboard of an employee: one row per counter for him and for each employee his designation lets him see
-- (as DLDashboard.GetEmployeeForDashBoard: designation 1 sees all but designations 2 and 3, 2 sees 5, 3 sees 4),
-- with the counters DLDashboard.GetDashBoardDetail computes: new projects (a schedule of his in status 4),
-- projects whose schedules of his are all completed (7, 8), projects completing within five days, overdue projects.
CREATE OR REPLACE FUNCTION dbo.ch_spemployee(employeeid int DEFAULT NULL)
RETURNS TABLE ("EmployeeId" int, "DesignationId" int, "DashboardDiscription" varchar, "DashboardCount" varchar)
LANGUAGE sql STABLE AS $$
  WITH me AS (SELECT coalesce((SELECT e.designationid FROM dbo.dormevelemployeebasics e WHERE e.employeeid = $1), 0) AS d),
  seen AS (
    SELECT e.employeeid, e.designationid FROM dbo.dormevelemployeebasics e, me
     WHERE e.employeeid = $1
        OR (me.d = 1 AND coalesce(e.designationid, 0) NOT IN (2, 3))
        OR (me.d = 2 AND e.designationid = 5)
        OR (me.d = 3 AND e.designationid = 4)),
  counters AS (
    SELECT s.employeeid, s.designationid, 1 AS n, 'New' AS what,
           (SELECT count(DISTINCT coalesce(a.projectid, 0)) FROM dbo.dormevelagendamentor a WHERE a.technicoid = s.employeeid AND a.agendamentorstatusid = 4) AS cnt
      FROM seen s
    UNION ALL
    SELECT s.employeeid, s.designationid, 2, 'Technical completed',
           (SELECT count(*) FROM (SELECT a.projectid FROM dbo.dormevelagendamentor a WHERE a.technicoid = s.employeeid GROUP BY a.projectid
                                  HAVING count(a.projectserviceid) = count(a.projectserviceid) FILTER (WHERE a.agendamentorstatusid IN (7, 8))
                                     AND count(*) FILTER (WHERE a.agendamentorstatusid IN (7, 8)) > 0) x)
      FROM seen s
    UNION ALL
    SELECT s.employeeid, s.designationid, 3, 'Near due',
           (SELECT count(DISTINCT coalesce(a.projectid, 0)) FROM dbo.dormevelagendamentor a JOIN dbo.dormevelprojectbasics b ON b.projectid = a.projectid
             WHERE a.technicoid = s.employeeid AND coalesce(b.projectsynchronousstatusid, 0) <> 5
               AND CAST(a.servicecompletiondate AS date) - CAST(localtimestamp AS date) BETWEEN 0 AND 5)
      FROM seen s
    UNION ALL
    SELECT s.employeeid, s.designationid, 4, 'Overdue',
           (SELECT count(DISTINCT coalesce(a.projectid, 0)) FROM dbo.dormevelagendamentor a JOIN dbo.dormevelprojectbasics b ON b.projectid = a.projectid
             WHERE a.technicoid = s.employeeid AND coalesce(b.projectsynchronousstatusid, 0) <> 5
               AND CAST(localtimestamp AS date) - CAST(b.enddate AS date) > 0 AND a.agendamentorstatusid NOT IN (7, 8, 9))
      FROM seen s)
  SELECT c.employeeid, c.designationid, CAST(c.what AS varchar), CAST(c.cnt AS varchar) FROM counters c ORDER BY c.employeeid, c.n $$;
