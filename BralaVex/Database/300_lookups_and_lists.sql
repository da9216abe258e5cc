-- BralaVex database objects, part 6: the lookup and paging procedures (OUTPUT @recordCount, one page of rows).
-- Callers: BLInvoiceReport (usp_Lookup_InvoiceEntity, usp_Lookup_Entity), BLMassUpdate (GetInspectionList),
-- DLExportExecutionDetails (udp_GetExecutionDetailsListing_sel_paging). Pages are counted from 0 (as the code's own
-- Skip(pageIndex * pageSize)); a pageSize of 0 or less returns every row. @recordCount counts all matching rows.
-- The bodies were not in the repository: each returns the columns its caller reads, filtered by the parameters the
-- caller sends, as written in its comment.

SET search_path = dbo, public;

-- Entities for a lookup popup: of a type (0: any), one entity (0: any), the search text contained in the name or
-- "name, NIF" (as BLInvoiceReport.GetObject searches); by name.
CREATE OR REPLACE PROCEDURE dbo.usp_lookup_entity(entitytypeid int DEFAULT 0, entityid bigint DEFAULT 0, commonfilter varchar DEFAULT NULL,
    pagesize int DEFAULT 0, pageindex int DEFAULT 0, INOUT recordcount bigint DEFAULT NULL, INOUT result refcursor DEFAULT NULL)
LANGUAGE plpgsql AS $$
BEGIN
  SELECT p.result, p.recordcount INTO result, recordcount
    FROM public.bv_open_page(
      'SELECT en.id AS "dbEntityID", en.name AS "dbEntityName", CAST(en.location AS varchar) AS "dbLocation" FROM dbo.pi_entity en '
      || 'WHERE NOT en.isdeleted'
      || CASE WHEN coalesce($1, 0) > 0 THEN ' AND en.id_pi_entitytype = ' || $1 ELSE '' END
      || CASE WHEN coalesce($2, 0) > 0 THEN ' AND en.id = ' || $2 ELSE '' END
      || CASE WHEN coalesce(trim($3), '') <> '' THEN
           ' AND (en.name || coalesce('', '' || nullif(en.nif, ''''), '''')) COLLATE "und-x-icu" ILIKE ' || quote_literal('%' || trim($3) || '%') ELSE '' END,
      NULL, '"dbEntityName" ASC NULLS FIRST, "dbEntityID"', $5, $4) p;
END $$;

-- Entities that can be invoiced for a product: linked to it (PI_EntityProduct) or of an entity type the product
-- takes (PI_ProductEntity); product 0: any entity. One entity (0: any); search text as usp_Lookup_Entity.
CREATE OR REPLACE PROCEDURE dbo.usp_lookup_invoiceentity(productid int DEFAULT 0, entityid bigint DEFAULT 0, commonfilter varchar DEFAULT NULL,
    pagesize int DEFAULT 0, pageindex int DEFAULT 0, INOUT recordcount bigint DEFAULT NULL, INOUT result refcursor DEFAULT NULL)
LANGUAGE plpgsql AS $$
BEGIN
  SELECT p.result, p.recordcount INTO result, recordcount
    FROM public.bv_open_page(
      'SELECT en.id AS "dbEntityID", en.name AS "dbEntityName", CAST(en.location AS varchar) AS "dbLocation" FROM dbo.pi_entity en '
      || 'WHERE NOT en.isdeleted'
      || CASE WHEN coalesce($1, 0) > 0 THEN
           ' AND (EXISTS (SELECT 1 FROM dbo.pi_entityproduct ep WHERE ep.id_pi_entity = en.id AND ep.piservicetypeid_pi_tblmasterservicetype = ' || $1 || ')'
           || ' OR EXISTS (SELECT 1 FROM dbo.pi_productentity pe WHERE pe.id_pi_entitytype = en.id_pi_entitytype AND pe.piservicetypeid_pi_tblmasterservicetype = ' || $1 || '))'
         ELSE '' END
      || CASE WHEN coalesce($2, 0) > 0 THEN ' AND en.id = ' || $2 ELSE '' END
      || CASE WHEN coalesce(trim($3), '') <> '' THEN
           ' AND (en.name || coalesce('', '' || nullif(en.nif, ''''), '''')) COLLATE "und-x-icu" ILIKE ' || quote_literal('%' || trim($3) || '%') ELSE '' END,
      NULL, '"dbEntityName" ASC NULLS FIRST, "dbEntityID"', $5, $4) p;
END $$;

-- Schedules for the mass update (BLMassUpdate.GetInspectionListPagingData): of a product (0: any), scheduled between
-- @StartDate and @EndDate (whole days, either may be NULL), of an inspection type ('R' re-inspection, 'N' new;
-- empty or 'A': any), the search text (@filterCondition) contained in the code, object name, NIF, asset number or
-- address; cancelled, closed and deleted ones left out. Latest schedule first.
CREATE OR REPLACE PROCEDURE dbo.getinspectionlist(productid int DEFAULT 0, startdate date DEFAULT NULL, enddate date DEFAULT NULL,
    type char(1) DEFAULT NULL, filtercondition text DEFAULT NULL, pagesize int DEFAULT 0, pageindex int DEFAULT 0,
    INOUT recordcount bigint DEFAULT NULL, INOUT result refcursor DEFAULT NULL)
LANGUAGE plpgsql AS $$
BEGIN
  SELECT p.result, p.recordcount INTO result, recordcount
    FROM public.bv_open_page(
      'SELECT coalesce(pb.piservicetypeid, 0) AS "PIServiceTypeID", CAST(a.code AS varchar) AS "Code", CAST(es.assetnumber AS varchar) AS "AssetNumber", '
      || 'CAST(coalesce(es.nameofestablishment, po.objectname) AS varchar) AS "ObjectName", CAST(coalesce(po.nif, es.nif) AS varchar) AS "NIF", '
      || 'CAST(coalesce(po.address, es.addresses) AS varchar) AS "Address", CAST(r.description AS varchar) AS "Region", '
      || 'CAST(co.description AS varchar) AS "Country", CAST(coalesce(po.codigopostal, es.postalcode) AS varchar) AS "CodigoPostal", '
      || 'CAST(coalesce(x.resultdisplaytext, nullif(public.bv_result_text(x.result), '''')) AS varchar) AS "Result", '
      || 'CAST(na.description AS varchar) AS "InstallationType", CAST(rt.description AS varchar) AS "InspectionType", '
      || 'CAST(e.employeename AS varchar) AS "Inspector", a.scheduledate AS "ScheduleDate", x.inspectiondate AS "InspectionDate", '
      || 'CAST(st.description AS varchar) AS "Status", a.agendamentorid AS "AgendamentorId", coalesce(a.statusid_pi_statusinformation, 0) AS "StatusID" '
      || 'FROM dbo.dormevelagendamentor a '
      || 'JOIN dbo.dormevelprojectobjects po ON po.projectobjectid = a.projectobjectid '
      || 'JOIN dbo.dormevelprojectbasics pb ON pb.projectid = po.projectid '
      || 'LEFT JOIN dbo.pi_establishment es ON es.id = po.establishmentid '
      || 'LEFT JOIN dbo.dormevelmastregions r ON r.regionid = coalesce(po.regionid_dormevelmastregions, es.regionid_dormevelmastregions) '
      || 'LEFT JOIN dbo.dormevelmastcountry co ON co.countryid = coalesce(po.countryid, es.countryid_dormevelmastcountry) '
      || 'LEFT JOIN dbo.dormevelmastnatureza na ON na.naturezaid = po.naturezaid '
      || 'LEFT JOIN dbo.pi_requesttype rt ON rt.id = coalesce(a.id_pi_requesttype, po.id_pi_requesttype) '
      || 'LEFT JOIN dbo.dormevelemployeebasics e ON e.employeeid = a.technicoid '
      || 'LEFT JOIN dbo.pi_statusinformation st ON st.id = a.statusid_pi_statusinformation '
      || 'LEFT JOIN LATERAL (SELECT y.* FROM dbo.pi_checklistexecution y WHERE y.agendamentorid_dormevelagendamentor = a.agendamentorid ORDER BY y.id DESC LIMIT 1) x ON true '
      || 'WHERE NOT a.isdeleted AND a.closeddate IS NULL AND coalesce(a.statusid_pi_statusinformation, 0) NOT IN (16, 20, 21)'
      || CASE WHEN coalesce($1, 0) > 0 THEN ' AND pb.piservicetypeid = ' || $1 ELSE '' END
      || CASE WHEN $2 IS NOT NULL THEN ' AND a.scheduledate >= ' || quote_literal($2) || '::date' ELSE '' END
      || CASE WHEN $3 IS NOT NULL THEN ' AND a.scheduledate < ' || quote_literal($3) || '::date + 1' ELSE '' END
      || CASE WHEN coalesce(upper(trim($4)), '') NOT IN ('', 'A') THEN ' AND a.inspectiontype = ' || quote_literal(upper(trim($4))) ELSE '' END,
      CASE WHEN coalesce(trim($5), '') <> '' THEN
        'concat_ws('' '', "Code", "ObjectName", "NIF", "AssetNumber", "Address") COLLATE "und-x-icu" ILIKE ' || quote_literal('%' || trim($5) || '%') END,
      '"ScheduleDate" DESC NULLS LAST, "AgendamentorId" DESC', $7, $6) p;
END $$;

-- A question's text as a result column name: PostgreSQL keeps names to 63 bytes, so a long text is cut and the
-- question's id added, which keeps two questions of the same text apart.
CREATE OR REPLACE FUNCTION public.bv_column_label(txt text, id bigint) RETURNS text LANGUAGE plpgsql IMMUTABLE AS $$
DECLARE s text := regexp_replace(trim(coalesce(txt, '')), '\s+', ' ', 'g'); suffix text := ' #' || id;
BEGIN
  WHILE octet_length(s || suffix) > 63 LOOP s := left(s, length(s) - 1); END LOOP;
  RETURN s || suffix;
END $$;

-- The executions of a checklist for the execution-details export (BLExportExecutionDetails): one row per execution
-- with its schedule (columns lbl_*, whose captions the caller translates; ROW and AgendamentorId_DormeVelAgendamentor)
-- and one column per question of the checklist holding the answers given (answer texts, free texts). Filters: the
-- object's asset number (empty: any), the schedule date (@filterScheduleDate) or the inspection date between
-- @StartDate and @EndDate (text dates yyyy/MM/dd, yyyy-MM-dd or dd/MM/yyyy; empty: open), and @filterCondition: a
-- T-SQL condition when it starts with AND (as the dynamic lists pass; over x execution, a schedule, po object,
-- es establishment, e inspector), else search text contained in the schedule code, object, asset number or
-- inspector. Latest inspection first.
CREATE OR REPLACE PROCEDURE dbo.udp_getexecutiondetailslisting_sel_paging(assetno varchar DEFAULT NULL, checklistid int DEFAULT 0,
    startdate varchar DEFAULT NULL, enddate varchar DEFAULT NULL, filtercondition text DEFAULT NULL, filterscheduledate boolean DEFAULT false,
    pagesize int DEFAULT 0, pageindex int DEFAULT 0, INOUT recordcount bigint DEFAULT NULL, INOUT result refcursor DEFAULT NULL)
LANGUAGE plpgsql AS $$
DECLARE
  q record; cols text := ''; base text; cond text; d0 date; d1 date; datecol text;
BEGIN
  d0 := CASE WHEN trim(coalesce($3, '')) ~ '^\d{1,2}/\d{1,2}/\d{4}' THEN to_date(trim($3), 'DD/MM/YYYY')
             WHEN trim(coalesce($3, '')) <> '' THEN CAST(replace(left(trim($3), 10), '/', '-') AS date) END;
  d1 := CASE WHEN trim(coalesce($4, '')) ~ '^\d{1,2}/\d{1,2}/\d{4}' THEN to_date(trim($4), 'DD/MM/YYYY')
             WHEN trim(coalesce($4, '')) <> '' THEN CAST(replace(left(trim($4), 10), '/', '-') AS date) END;
  FOR q IN SELECT c.id, c.description FROM dbo.pi_checklistconfiguration c
            WHERE c.servicetypeid_dormevelmastservicetype = $2 AND c.type = 'Q' AND c.isactive ORDER BY c.sortorder, c.id LOOP
    cols := cols || format(', (SELECT string_agg(coalesce(nullif(d.freetexts, ''''), nullif(d.alternatetext, ''''), ans.description), ''; '' ORDER BY d.id) '
                        || 'FROM dbo.pi_checklistexecutiondetails d JOIN dbo.pi_checklistconfiguration ans ON ans.id = d.id_pi_checklistconfiguration '
                        || 'WHERE d.id_pi_checklistexecution = x.id AND (ans.id = %s OR ans.parentid = %s)) AS %I', q.id, q.id, public.bv_column_label(q.description, q.id));
  END LOOP;
  datecol := CASE WHEN coalesce($6, false) THEN 'a.scheduledate' ELSE 'coalesce(x.inspectiondate, x.startdate)' END;
  base := 'SELECT CAST(row_number() OVER (ORDER BY coalesce(x.inspectiondate, x.startdate) DESC NULLS LAST, x.id DESC) AS bigint) AS "ROW", '
       || 'a.agendamentorid AS "AgendamentorId_DormeVelAgendamentor", x.id AS "lbl_ExecutionId", CAST(a.code AS varchar) AS "lbl_InspectionCode", '
       || 'a.scheduledate AS "lbl_ScheduleDate", coalesce(x.inspectiondate, x.startdate) AS "lbl_InspectionDate", '
       || 'CAST(es.assetnumber AS varchar) AS "lbl_AssetNumber", CAST(coalesce(es.nameofestablishment, po.objectname) AS varchar) AS "lbl_ObjectName", '
       || 'CAST(e.employeename AS varchar) AS "lbl_Inspector", CAST(coalesce(x.resultdisplaytext, nullif(public.bv_result_text(x.result), '''')) AS varchar) AS "lbl_Result"'
       || cols
       || ' FROM dbo.pi_checklistexecution x JOIN dbo.dormevelagendamentor a ON a.agendamentorid = x.agendamentorid_dormevelagendamentor'
       || ' JOIN dbo.dormevelprojectobjects po ON po.projectobjectid = a.projectobjectid'
       || ' LEFT JOIN dbo.pi_establishment es ON es.id = po.establishmentid'
       || ' LEFT JOIN dbo.dormevelemployeebasics e ON e.employeeid = a.technicoid'
       || ' WHERE x.servicetypeid_dormevelmastservicetype = ' || coalesce($2, 0)
       || CASE WHEN coalesce(trim($1), '') <> '' THEN ' AND es.assetnumber = ' || quote_literal(trim($1)) ELSE '' END
       || CASE WHEN d0 IS NOT NULL THEN ' AND ' || datecol || ' >= ' || quote_literal(d0) || '::date' ELSE '' END
       || CASE WHEN d1 IS NOT NULL THEN ' AND ' || datecol || ' < ' || quote_literal(d1) || '::date + 1' ELSE '' END
       || CASE WHEN trim(coalesce($5, '')) ~* '^AND\M' THEN ' ' || public.bv_tsql_expr(trim($5)) ELSE '' END;
  cond := CASE WHEN trim(coalesce($5, '')) !~* '^AND\M' AND trim(coalesce($5, '')) <> '' THEN 'concat_ws('' '', "lbl_InspectionCode", "lbl_ObjectName", "lbl_AssetNumber", "lbl_Inspector") COLLATE "und-x-icu" ILIKE '
                                                      || quote_literal('%' || trim($5) || '%') END;
  SELECT p.result, p.recordcount INTO result, recordcount FROM public.bv_open_page(base, cond, '"ROW"', $8, $7) p;
END $$;
