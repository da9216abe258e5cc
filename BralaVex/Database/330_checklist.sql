-- BralaVex database objects, part 9: the checklist tree procedures (DLCheckListConfig.6: ExecuteCommand
-- "sp_X {0}") and the checklist result procedures (GetAllExecutionforallservices, mapped in BrareVio;
-- GetNegativeResponseTask, BLDynamicList). A checklist is the PI_ChecklistConfiguration rows of one service type
-- (ServiceTypeID_DormeVelMastServiceType): levels 'L', questions 'Q' and answers 'A' under their ParentId.
-- The bodies were not in the repository: each does what its callers and name show, as written in its comment.

SET search_path = dbo, public;

-- The ancestors of a node, from the root down, comma-separated (the node's ParentIDs): '' for a root.
CREATE OR REPLACE FUNCTION public.bv_checklist_path(nodeid bigint) RETURNS varchar LANGUAGE sql STABLE AS $$
  WITH RECURSIVE up(id, parentid, depth) AS (
    SELECT c.id, c.parentid, 0 FROM dbo.pi_checklistconfiguration c WHERE c.id = $1
    UNION ALL
    SELECT c.id, c.parentid, up.depth + 1 FROM dbo.pi_checklistconfiguration c JOIN up ON c.id = up.parentid WHERE up.depth < 100)
  SELECT coalesce(string_agg(CAST(id AS text), ',' ORDER BY depth DESC), '') FROM up WHERE depth > 0 $$;

-- After a checklist was copied to a new service (RegenerateHasChildProperties): HasChild of every node of the
-- checklist set from whether any node has it as parent.
CREATE OR REPLACE FUNCTION dbo.sp_childnodesettingprocesswhileinsertingnewservice(checklistid bigint DEFAULT NULL) RETURNS integer
LANGUAGE sql AS $$
  UPDATE dbo.pi_checklistconfiguration c
     SET haschild = EXISTS (SELECT 1 FROM dbo.pi_checklistconfiguration k WHERE k.parentid = c.id)
   WHERE c.servicetypeid_dormevelmastservicetype = $1;
  SELECT 0 $$;

-- After a node was saved (RegenerateParentIDs): its ParentIDs and those of the nodes under it; its parent's HasChild.
CREATE OR REPLACE FUNCTION dbo.sp_parentidssetting(checklistconfigid bigint DEFAULT NULL) RETURNS integer
LANGUAGE sql AS $$
  WITH RECURSIVE down(id, depth) AS (
    SELECT $1, 0
    UNION ALL
    SELECT c.id, down.depth + 1 FROM dbo.pi_checklistconfiguration c JOIN down ON c.parentid = down.id WHERE down.depth < 100)
  UPDATE dbo.pi_checklistconfiguration c SET parentids = public.bv_checklist_path(c.id) FROM down WHERE c.id = down.id;
  UPDATE dbo.pi_checklistconfiguration p SET haschild = true
   WHERE p.id = (SELECT c.parentid FROM dbo.pi_checklistconfiguration c WHERE c.id = $1);
  SELECT 0 $$;

-- For a whole checklist (RegenerateParentIDsForNewCheckList): every node's ParentIDs.
CREATE OR REPLACE FUNCTION dbo.sp_setlevelnosforchecklist(checklistid bigint DEFAULT NULL) RETURNS integer
LANGUAGE sql AS $$
  UPDATE dbo.pi_checklistconfiguration c SET parentids = public.bv_checklist_path(c.id)
   WHERE c.servicetypeid_dormevelmastservicetype = $1;
  SELECT 0 $$;

-- The checklist tree with how often each node was answered in the executions of a project (0: all), project
-- service (0: all) and checklist: levels, questions and answers in tree order (Serial); AnsCnt: how many times
-- the node (an answer) was given, or for a level/question the answers given under it; ExeCount: the executions
-- counted; ColorType: the colour type of the answer's scale (PI_TblMastScale) for answers; QuestionDes: the
-- question an answer belongs to. The rows are also kept for PI_vwDashboardTempResult (Hostname: this session's).
CREATE OR REPLACE FUNCTION dbo.getallexecutionforallservices(projectid bigint DEFAULT 0, projectserviceid bigint DEFAULT 0, checklistid bigint DEFAULT 0)
RETURNS TABLE ("Serial" bigint, "ColorType" int, "id" bigint, "description" varchar, "parentid" bigint, "AnsCnt" int, "ExeCount" int,
               "Hostname" varchar, "QuestionDes" varchar)
LANGUAGE plpgsql AS $$
#variable_conflict use_column
DECLARE hostkey varchar := coalesce(host(inet_client_addr()), 'local') || ':' || pg_backend_pid();
BEGIN
  DELETE FROM public.bv_dashboardtempresult t WHERE t.hostname = hostkey;
  INSERT INTO public.bv_dashboardtempresult (colortype, id, description, parentid, anscnt, execount, hostname, questiondes)
  WITH RECURSIVE ex AS (
         SELECT x.id FROM dbo.pi_checklistexecution x
          WHERE x.servicetypeid_dormevelmastservicetype = $3
            AND (coalesce($1, 0) = 0 OR x.projectid_dormevelprojectbasics = $1)
            AND (coalesce($2, 0) = 0 OR x.projectserviceid_dormevelprojectservices = $2)),
       answers AS (
         SELECT d.id_pi_checklistconfiguration AS nodeid, CAST(count(*) AS int) AS cnt
           FROM dbo.pi_checklistexecutiondetails d WHERE d.id_pi_checklistexecution IN (SELECT ex.id FROM ex)
          GROUP BY d.id_pi_checklistconfiguration),
       tree AS (
         SELECT c.id, c.parentid, ARRAY[coalesce(c.sortorder, 0), c.id] AS path FROM dbo.pi_checklistconfiguration c
          WHERE c.servicetypeid_dormevelmastservicetype = $3 AND (c.parentid IS NULL OR c.parentid = 0)
         UNION ALL
         SELECT c.id, c.parentid, tree.path || coalesce(c.sortorder, 0) || c.id FROM dbo.pi_checklistconfiguration c JOIN tree ON c.parentid = tree.id
          WHERE array_length(tree.path, 1) < 200)
  SELECT CAST(CASE WHEN c.type = 'A' THEN (SELECT CASE WHEN s.scale IS NULL THEN NULL WHEN s.scale > 0 THEN 1 WHEN s.scale = 0 THEN 0 ELSE 2 END
                                             FROM dbo.pi_tblmastscale s WHERE s.scaleid = c.scaleid_pi_tblmastscale) END AS int),
         c.id, CAST(c.description AS varchar(500)), c.parentid,
         CAST(CASE WHEN c.type = 'A' THEN coalesce((SELECT a.cnt FROM answers a WHERE a.nodeid = c.id), 0)
                   ELSE (SELECT coalesce(sum(a.cnt), 0) FROM answers a JOIN tree t2 ON t2.id = a.nodeid WHERE c.id = ANY (t2.path) AND t2.id <> c.id) END AS int),
         CAST((SELECT count(*) FROM ex) AS int), hostkey,
         CAST(CASE WHEN c.type = 'A' THEN (SELECT q.description FROM dbo.pi_checklistconfiguration q WHERE q.id = c.parentid) END AS varchar(200))
    FROM tree JOIN dbo.pi_checklistconfiguration c ON c.id = tree.id
   ORDER BY tree.path;
  RETURN QUERY SELECT t.serial, t.colortype, t.id, CAST(t.description AS varchar), t.parentid, t.anscnt, t.execount, t.hostname, CAST(t.questiondes AS varchar)
                 FROM public.bv_dashboardtempresult t WHERE t.hostname = hostkey ORDER BY t.serial;
END $$;

-- The negative responses of a schedule's latest execution (BLDynamicList.GetNegativeResponseTaskDetails; the
-- caller translates each column name as lbl_<name>): the questions answered with their negative answer
-- (PI_ChecklistConfiguration.ID_PI_ChecklistConfiguration_Negative) or with an answer scored below zero, with the
-- observations, corrective action and the tasks raised. @businessverticalId is not needed to find them.
CREATE OR REPLACE FUNCTION dbo.getnegativeresponsetask(scheduleid int DEFAULT NULL, businessverticalid bigint DEFAULT NULL)
RETURNS TABLE ("Question" varchar, "Answer" varchar, "Observations" varchar, "CorrectiveAction" varchar, "TaskCount" int)
LANGUAGE sql STABLE AS $$
  SELECT CAST(q.description AS varchar), CAST(coalesce(nullif(d.freetexts, ''), ans.description) AS varchar), CAST(d.observations AS varchar),
         CAST(coalesce(d.correctiveaction, q.correctiveactions) AS varchar), coalesce(d.taskcount, 0)
    FROM dbo.pi_checklistexecutiondetails d
    JOIN dbo.pi_checklistconfiguration ans ON ans.id = d.id_pi_checklistconfiguration
    JOIN dbo.pi_checklistconfiguration q ON q.id = ans.parentid
    LEFT JOIN dbo.pi_tblmastscale s ON s.scaleid = ans.scaleid_pi_tblmastscale
   WHERE d.id_pi_checklistexecution = (SELECT max(x.id) FROM dbo.pi_checklistexecution x WHERE x.agendamentorid_dormevelagendamentor = $1)
     AND (q.id_pi_checklistconfiguration_negative = ans.id OR s.scale < 0)
   ORDER BY q.sortorder, d.id $$;
