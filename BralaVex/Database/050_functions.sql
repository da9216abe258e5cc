-- BralaVex database objects, part 2: the scalar functions BralaVex maps as composable functions
-- (BrareVio.designer.vb: getObjectString, getObjectDocuments, getObjectStringForRelatorio,
-- getObjectStringAgendamentor, fn_GetElabracoForRelatorio, fn_GetVerificoForRelatorio, GetSupportContact).
-- Their bodies were not in the repository and nothing in 001/002 calls them with more context than their names and
-- parameters: each does what its name and parameters show, as written in its comment.

SET search_path = dbo, public;

-- An object (project object) as one line of text: its name and address; with a service, the service's type after
-- it. Written from the name and parameters only.
CREATE OR REPLACE FUNCTION dbo.getobjectstring(objid int, servid int) RETURNS varchar LANGUAGE sql STABLE AS $$
  SELECT public.bv_join(' - ', po.objectname, public.bv_join(', ', po.address, po.codigopostal, po.localidade),
                        (SELECT t.servicetype FROM dbo.dormevelmastservicetype t WHERE t.servicetypeid = servid))
    FROM dbo.dormevelprojectobjects po WHERE po.projectobjectid = objid $$;

-- The same for a report: the object's name, its address and the service, one per line. Written from the name only.
CREATE OR REPLACE FUNCTION dbo.getobjectstringforrelatorio(objid int, servid int) RETURNS varchar LANGUAGE sql STABLE AS $$
  SELECT public.bv_join(E'\n', po.objectname, public.bv_join(', ', po.address, po.codigopostal, po.localidade),
                        (SELECT t.servicetype FROM dbo.dormevelmastservicetype t WHERE t.servicetypeid = servid))
    FROM dbo.dormevelprojectobjects po WHERE po.projectobjectid = objid $$;

-- An object with its latest schedule: "name (dd/MM/yyyy)". Written from the name only.
CREATE OR REPLACE FUNCTION dbo.getobjectstringagendamentor(objid int) RETURNS varchar LANGUAGE sql STABLE AS $$
  SELECT po.objectname || coalesce(' (' || public.bv_date((SELECT max(a.scheduledate) FROM dbo.dormevelagendamentor a
                                                          WHERE a.projectobjectid = po.projectobjectid)) || ')', '')
    FROM dbo.dormevelprojectobjects po WHERE po.projectobjectid = objid $$;

-- The documents attached to an object (directly or through DormeVelProjectObjectDocuments), comma-separated.
CREATE OR REPLACE FUNCTION dbo.getobjectdocuments(objid int) RETURNS varchar LANGUAGE sql STABLE AS $$
  SELECT string_agg(DISTINCT coalesce(d.documentname, d.description, d.documentpath), ', ')
    FROM dbo.dormevelprojectdocuments d
   WHERE d.projectobjectid = objid
      OR d.projectdocumentid IN (SELECT pod.projectdocumentid FROM dbo.dormevelprojectobjectdocuments pod WHERE pod.projectobjectid = objid) $$;

-- "Elaborado por" of a report: the inspectors who have schedules on the object, comma-separated.
CREATE OR REPLACE FUNCTION dbo.fn_getelabracoforrelatorio(projectobjectid int) RETURNS varchar LANGUAGE sql STABLE AS $$
  SELECT string_agg(DISTINCT e.employeename, ', ')
    FROM dbo.dormevelagendamentor a JOIN dbo.dormevelemployeebasics e ON e.employeeid = a.technicoid
   WHERE a.projectobjectid = $1 $$;

-- "Verificado por" of a report: the team leads (DormeVelPITEAM), comma-separated.
CREATE OR REPLACE FUNCTION dbo.fn_getverificoforrelatorio() RETURNS varchar LANGUAGE sql STABLE AS $$
  SELECT string_agg(DISTINCT e.employeename, ', ')
    FROM dbo.dormevelpiteam t JOIN dbo.dormevelemployeebasics e ON e.employeeid = t.id_teamlead $$;

-- The support contact of a schedule's product: the main contact of the object ('PO') or else of the customer entity
-- ('EN') for that product (or for any product), else the client company. ReturnType: 'T' telephone, 'E' e-mail,
-- 'M' mobile, otherwise the name.
CREATE OR REPLACE FUNCTION dbo.getsupportcontact(productid int, scheduleid int, returntype char(1)) RETURNS varchar LANGUAGE sql STABLE AS $$
  WITH s AS (SELECT a.projectobjectid, p.entityid_pi_entity AS entityid, p.clientid
               FROM dbo.dormevelagendamentor a JOIN dbo.dormevelprojectobjects po ON po.projectobjectid = a.projectobjectid
               JOIN dbo.dormevelprojectbasics p ON p.projectid = po.projectid WHERE a.agendamentorid = $2),
       ct AS (SELECT c.* FROM dbo.pi_contacts c, s
               WHERE ((c.type = 'PO' AND c.parentid = s.projectobjectid) OR (c.type = 'EN' AND c.parentid = s.entityid))
                 AND (c.piservicetypeid_pi_tblmasterservicetype = $1 OR c.piservicetypeid_pi_tblmasterservicetype IS NULL)
               ORDER BY (c.type = 'PO') DESC, coalesce(c.ismaincontact, false) DESC,
                        (c.piservicetypeid_pi_tblmasterservicetype IS NULL), c.id LIMIT 1)
  SELECT CAST(CASE upper($3)
           WHEN 'T' THEN coalesce((SELECT telephone FROM ct), (SELECT cb.phone FROM dbo.dormevelclientbasic cb, s WHERE cb.clientid = s.clientid))
           WHEN 'E' THEN coalesce((SELECT email FROM ct), (SELECT cb.emailid FROM dbo.dormevelclientbasic cb, s WHERE cb.clientid = s.clientid))
           WHEN 'M' THEN coalesce((SELECT mobile FROM ct), (SELECT cb.mobile FROM dbo.dormevelclientbasic cb, s WHERE cb.clientid = s.clientid))
           ELSE coalesce((SELECT contactname FROM ct), (SELECT cb.clientname FROM dbo.dormevelclientbasic cb, s WHERE cb.clientid = s.clientid))
         END AS varchar) $$;
