-- BralaVex database objects, part 11: the list procedures of the dynamic lists. BLDynamicList and
-- BLDynamicMobileList read a list's procedure name from PI_Lists (by ListCode), ask INFORMATION_SCHEMA.PARAMETERS
-- which parameters it takes, and pass the T-SQL fragments the VB builds: @strWhere (" AND CONVERT(varchar(10),
-- Isnull(AG.ScheduleDate,PB.CreationDate),111) Between '..' AND '..' AND AG.TechnicoId = 5 ..."), @strSort,
-- @commonFilter (search text). The names and bodies of these procedures are data of the original database, not in
-- the repository; the lists whose fragments the code shows (PROJECTGROUPLIST: BLDynamicMobileList, aliases PB
-- project, AG schedule; TASKLIST and TASK_OPENNCLIST: BLDynamicList, below) are written here and registered in
-- PI_Lists. hdn_ columns are hidden by the callers.

SET search_path = dbo, public;

-- The projects of a client with their schedules (one row per schedule, or per project without one). The fragments
-- may use PB (DormeVelProjectBasics), PO (DormeVelProjectObjects), AG (DormeVelAgendamentor), EN (PI_Entity),
-- ES (PI_Establishment), EMP (inspector); @strSort names result columns; @commonFilter is searched in the codes,
-- entity, object and inspector. Latest schedule first. Pages as bv_open_page (0 based; pageSize 0: all rows).
CREATE OR REPLACE PROCEDURE dbo.usp_projectgrouplist("clientId" int DEFAULT 0, "userId" int DEFAULT 0, "commonFilter" varchar DEFAULT NULL,
    "strWhere" varchar DEFAULT NULL, "strSort" varchar DEFAULT NULL, "strGroupBy" varchar DEFAULT NULL, "pageSize" int DEFAULT 0, "pageIndex" int DEFAULT 0,
    INOUT "recordCount" bigint DEFAULT NULL, INOUT result refcursor DEFAULT NULL)
LANGUAGE plpgsql AS $$
DECLARE
  cols text[] := ARRAY['hdn_ProjectId', 'hdn_ScheduleId', 'ProjectCode', 'InspectionCode', 'Entity', 'Object', 'Address', 'Product',
                       'ScheduleDate', 'Inspector', 'Status', 'Result'];
BEGIN
  SELECT p.result, p.recordcount INTO result, "recordCount"
    FROM public.bv_open_page(
      'SELECT PB.projectid AS "hdn_ProjectId", AG.agendamentorid AS "hdn_ScheduleId", CAST(PB.projectcode AS varchar) AS "ProjectCode", '
      || 'CAST(AG.code AS varchar) AS "InspectionCode", CAST(EN.name AS varchar) AS "Entity", '
      || 'CAST(coalesce(ES.nameofestablishment, PO.objectname) AS varchar) AS "Object", '
      || 'CAST(public.bv_join('', '', public.bv_join('' '', ES.addresses, ES.doorno), public.bv_join('' '', ES.postalcode, ES.location)) AS varchar) AS "Address", '
      || 'CAST(PR.description AS varchar) AS "Product", coalesce(AG.scheduledate, PB.creationdate) AS "ScheduleDate", '
      || 'CAST(EMP.employeename AS varchar) AS "Inspector", CAST(ST.description AS varchar) AS "Status", '
      || 'CAST(coalesce(X.resultdisplaytext, nullif(public.bv_result_text(X.result), '''')) AS varchar) AS "Result" '
      || 'FROM dbo.dormevelprojectbasics PB '
      || 'JOIN dbo.dormevelprojectobjects PO ON PO.projectid = PB.projectid '
      || 'LEFT JOIN dbo.dormevelagendamentor AG ON AG.projectobjectid = PO.projectobjectid AND NOT AG.isdeleted '
      || 'LEFT JOIN dbo.pi_entity EN ON EN.id = PB.entityid_pi_entity '
      || 'LEFT JOIN dbo.pi_establishment ES ON ES.id = PO.establishmentid '
      || 'LEFT JOIN dbo.pi_tblmasterservicetype PR ON PR.piservicetypeid = PB.piservicetypeid '
      || 'LEFT JOIN dbo.dormevelemployeebasics EMP ON EMP.employeeid = AG.technicoid '
      || 'LEFT JOIN dbo.pi_statusinformation ST ON ST.id = coalesce(AG.statusid_pi_statusinformation, PB.statusid_pi_statusinformation) '
      || 'LEFT JOIN LATERAL (SELECT y.* FROM dbo.pi_checklistexecution y WHERE y.agendamentorid_dormevelagendamentor = AG.agendamentorid ORDER BY y.id DESC LIMIT 1) X ON true '
      || 'WHERE NOT PB.isdeleted AND NOT PO.isdeleted'
      || CASE WHEN coalesce($1, 0) > 0 THEN ' AND PB.clientid = ' || $1 ELSE '' END
      || coalesce(' ' || public.bv_tsql_expr(nullif(trim($4), '')), ''),
      CASE WHEN coalesce(trim($3), '') <> '' THEN
        'concat_ws('' '', "ProjectCode", "InspectionCode", "Entity", "Object", "Inspector") COLLATE "und-x-icu" ILIKE ' || quote_literal('%' || trim($3) || '%') END,
      coalesce(public.bv_tsql_order($5, cols) || ', ', '') || '"ScheduleDate" DESC NULLS LAST, "hdn_ScheduleId" DESC NULLS LAST',
      $8, $7) p;
END $$;

-- The list's registration (a PI_Lists row for every client), unless the database has one.
INSERT INTO dbo.pi_lists (listcode, storedprocedure, description, isreport)
SELECT 'PROJECTGROUPLIST', 'usp_ProjectGroupList', 'Projects and inspections', false
 WHERE NOT EXISTS (SELECT 1 FROM dbo.pi_lists l WHERE l.listcode = 'PROJECTGROUPLIST');

-- The tasks raised on checklist answers (TM_Task, one row per task) for the back office's task lists: TASKLIST
-- (BLDynamicList.GetTaskManagerListing, TaskManagerService.GetTaskListbyProjectId) and TASK_OPENNCLIST
-- (BLDynamicList.GetAllOpenNCListing: the non-conformities, which the caller narrows to the open ones by their
-- StatusType). The fragments may use TM (the task, with the product of its project as
-- PIServiceTypeId_PI_tblMasterServicetype and the checklist it was raised in as its type ID_PI_TaskType, as
-- GetProductTaskTypes lists a product's task types), SC (DormeVelAgendamentor), PO (DormeVelProjectObjects),
-- PB (DormeVelProjectBasics), PE (PI_Entity), CMST (DormeVelMastserviceType) and MyInspection (1 on the tasks of
-- the calling user's own schedules, 0 on the others). Latest task first. Pages as usp_projectgrouplist.
CREATE OR REPLACE FUNCTION public.bv_task_list(clientid int, userid int, commonfilter text, strwhere text, strsort text, pagesize int, pageindex int,
    OUT result refcursor, OUT recordcount bigint) LANGUAGE plpgsql AS $$
DECLARE
  cols text[] := ARRAY['hdn_TaskId', 'hdn_ScheduleId', 'hdn_ProjectId', 'hdn_ExecutionDetailId', 'TaskTitle', 'Status', 'StatusType', 'Priority',
                       'DueDate', 'ProjectCode', 'InspectionCode', 'Entity', 'Object', 'Product', 'Checklist', 'Question', 'Answer', 'Inspector', 'CreationDate'];
BEGIN
  SELECT p.result, p.recordcount INTO result, recordcount
    FROM public.bv_open_page(
      'SELECT TM.id AS "hdn_TaskId", SC.agendamentorid AS "hdn_ScheduleId", PB.projectid AS "hdn_ProjectId", ED.id AS "hdn_ExecutionDetailId", '
      || 'CAST(TM.tasktitle AS varchar) AS "TaskTitle", CAST(TS.description AS varchar) AS "Status", CAST(TM.statustype AS varchar) AS "StatusType", '
      || 'CAST(TM.priority AS varchar) AS "Priority", TM.duedate AS "DueDate", CAST(PB.projectcode AS varchar) AS "ProjectCode", '
      || 'CAST(SC.code AS varchar) AS "InspectionCode", CAST(PE.name AS varchar) AS "Entity", '
      || 'CAST(coalesce(ES.nameofestablishment, PO.objectname) AS varchar) AS "Object", CAST(PR.description AS varchar) AS "Product", '
      || 'CAST(CMST.servicetype AS varchar) AS "Checklist", CAST(Q.description AS varchar) AS "Question", CAST(A.description AS varchar) AS "Answer", '
      || 'CAST(EMP.employeename AS varchar) AS "Inspector", TM.creationdate AS "CreationDate" '
      || 'FROM dbo.tm_task T '
      || 'JOIN dbo.pi_checklistexecutiondetails ED ON ED.id = T.id_pi_checklistexecutiondetails '
      || 'JOIN dbo.pi_checklistexecution CE ON CE.id = ED.id_pi_checklistexecution '
      || 'LEFT JOIN dbo.dormevelprojectbasics PB ON PB.projectid = CE.projectid_dormevelprojectbasics '
      || 'CROSS JOIN LATERAL (SELECT T.*, PB.piservicetypeid AS piservicetypeid_pi_tblmasterservicetype, CAST(CE.servicetypeid_dormevelmastservicetype AS bigint) AS id_pi_tasktype) TM '
      || 'LEFT JOIN dbo.dormevelagendamentor SC ON SC.agendamentorid = CE.agendamentorid_dormevelagendamentor '
      || 'LEFT JOIN dbo.dormevelprojectobjects PO ON PO.projectobjectid = SC.projectobjectid '
      || 'LEFT JOIN dbo.pi_entity PE ON PE.id = PB.entityid_pi_entity '
      || 'LEFT JOIN dbo.pi_establishment ES ON ES.id = PO.establishmentid '
      || 'LEFT JOIN dbo.pi_tblmasterservicetype PR ON PR.piservicetypeid = PB.piservicetypeid '
      || 'LEFT JOIN dbo.dormevelmastservicetype CMST ON CMST.servicetypeid = CE.servicetypeid_dormevelmastservicetype '
      || 'LEFT JOIN dbo.pi_checklistconfiguration A ON A.id = ED.id_pi_checklistconfiguration '
      || 'LEFT JOIN dbo.pi_checklistconfiguration Q ON Q.id = A.parentid '
      || 'LEFT JOIN dbo.dormevelemployeebasics EMP ON EMP.employeeid = SC.technicoid '
      || 'LEFT JOIN dbo.tm_status TS ON TS.id = TM.id_tm_status '
      || 'CROSS JOIN LATERAL (SELECT CASE WHEN SC.technicoid = ' || coalesce($2, 0) || ' THEN 1 ELSE 0 END AS myinspection) MI '
      || 'WHERE NOT coalesce(SC.isdeleted, false)'
      || CASE WHEN coalesce($1, 0) > 0 THEN ' AND PB.clientid = ' || $1 ELSE '' END
      || coalesce(' ' || public.bv_tsql_expr(nullif(trim($4), '')), ''),
      CASE WHEN coalesce(trim($3), '') <> '' THEN
        'concat_ws('' '', "TaskTitle", "ProjectCode", "InspectionCode", "Entity", "Object", "Inspector") COLLATE "und-x-icu" ILIKE ' || quote_literal('%' || trim($3) || '%') END,
      coalesce(public.bv_tsql_order($5, cols) || ', ', '') || '"hdn_TaskId" DESC',
      $7, $6) p;
END $$;

CREATE OR REPLACE PROCEDURE dbo.usp_tasklist("clientId" int DEFAULT 0, "userId" int DEFAULT 0, "commonFilter" varchar DEFAULT NULL,
    "strWhere" varchar DEFAULT NULL, "strSort" varchar DEFAULT NULL, "strGroupBy" varchar DEFAULT NULL, "pageSize" int DEFAULT 0, "pageIndex" int DEFAULT 0,
    INOUT "recordCount" bigint DEFAULT NULL, INOUT result refcursor DEFAULT NULL)
LANGUAGE plpgsql AS $$
BEGIN
  SELECT p.result, p.recordcount INTO result, "recordCount" FROM public.bv_task_list($1, $2, $3, $4, $5, $7, $8) p;
END $$;

CREATE OR REPLACE PROCEDURE dbo.usp_taskopennclist("clientId" int DEFAULT 0, "userId" int DEFAULT 0, "commonFilter" varchar DEFAULT NULL,
    "strWhere" varchar DEFAULT NULL, "strSort" varchar DEFAULT NULL, "strGroupBy" varchar DEFAULT NULL, "pageSize" int DEFAULT 0, "pageIndex" int DEFAULT 0,
    INOUT "recordCount" bigint DEFAULT NULL, INOUT result refcursor DEFAULT NULL)
LANGUAGE plpgsql AS $$
BEGIN
  SELECT p.result, p.recordcount INTO result, "recordCount" FROM public.bv_task_list($1, $2, $3, $4, $5, $7, $8) p;
END $$;

-- The PDF export of PROJECTGROUPLIST (BLDynamicList.GetGenericReportExportToPDF): the list's rows for the same
-- fragments, all of them, as JSON: @headers the visible column names (in the list's order), @content one array of
-- values per row.
CREATE OR REPLACE PROCEDURE dbo.usp_projectgrouplistexportpdf("clientId" int DEFAULT 0, "userId" int DEFAULT 0, "commonFilter" varchar DEFAULT NULL,
    "strWhere" varchar DEFAULT NULL, "strSort" varchar DEFAULT NULL, "strGroupBy" varchar DEFAULT NULL, INOUT headers text DEFAULT NULL, INOUT content text DEFAULT NULL)
LANGUAGE plpgsql AS $$
DECLARE n bigint; cur refcursor; r record; cells json; lines json[] := '{}';
BEGIN
  headers := '["ProjectCode", "InspectionCode", "Entity", "Object", "Address", "Product", "ScheduleDate", "Inspector", "Status", "Result"]';
  CALL dbo.usp_projectgrouplist($1, $2, $3, $4, $5, $6, 0, 0, n, cur);
  LOOP
    FETCH cur INTO r;
    EXIT WHEN NOT FOUND;
    SELECT json_agg(c.value) INTO cells FROM json_each_text(row_to_json(r)) c WHERE c.key NOT LIKE 'hdn\_%';
    lines := lines || cells;
  END LOOP;
  CLOSE cur;
  content := array_to_json(lines)::text;
END $$;

-- The lists' registrations (a PI_Lists row for every client), unless the database has them; PROJECTGROUPLIST's
-- export format.
INSERT INTO dbo.pi_lists (listcode, storedprocedure, description, isreport)
SELECT l.code, l.proc, l.descr, false
  FROM (VALUES ('TASKLIST', 'usp_TaskList', 'Tasks'), ('TASK_OPENNCLIST', 'usp_TaskOpenNCList', 'Open non-conformities')) l(code, proc, descr)
 WHERE NOT EXISTS (SELECT 1 FROM dbo.pi_lists x WHERE x.listcode = l.code);
INSERT INTO dbo.reportformats (reportformatcode, description, visible, storedprocedurename)
SELECT coalesce((SELECT max(reportformatcode) FROM dbo.reportformats), 0) + 1, 'Projects and inspections (PDF)', false, 'usp_ProjectGroupListExportPDF'
 WHERE NOT EXISTS (SELECT 1 FROM dbo.reportformats f WHERE f.storedprocedurename = 'usp_ProjectGroupListExportPDF');
UPDATE dbo.pi_lists SET reportformatcode_exportpdf = (SELECT min(reportformatcode) FROM dbo.reportformats WHERE storedprocedurename = 'usp_ProjectGroupListExportPDF')
 WHERE listcode = 'PROJECTGROUPLIST' AND reportformatcode_exportpdf IS NULL;
