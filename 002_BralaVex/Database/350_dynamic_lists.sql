-- BralaVex database objects, part 11: the list procedures of the dynamic lists. BLDynamicList and
-- BLDynamicMobileList read a list's procedure name from PI_Lists (by ListCode), ask INFORMATION_SCHEMA.PARAMETERS
-- which parameters it takes, and pass the T-SQL fragments the VB builds: @strWhere (" AND CONVERT(varchar(10),
-- Isnull(AG.ScheduleDate,PB.CreationDate),111) Between '..' AND '..' AND AG.TechnicoId = 5 ..."), @strSort,
-- @commonFilter (search text). The names and bodies of these procedures are data of the original database, not in
-- the repository; the one list whose fragments the code shows (PROJECTGROUPLIST: BLDynamicMobileList, aliases PB
-- project, AG schedule) is written here and registered in PI_Lists. hdn_ columns are hidden by the callers.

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
