-- BralaVex database objects, part 3: the CH_ views BralaVex maps as classes (CH_dv*). The stand-in made each
-- of them a table from its mapping; here each becomes a view over the real tables, with the mapped columns
-- (names, types; a mapped NOT NULL column never NULL). Their bodies were not in the repository: each is written
-- from its mapping, the tables its column names come from, and its callers (the DL classes in 002).

SET search_path = dbo, public;

-- Projects for the project grid (DLProjects.GetProjects), with client name and report type description.
SELECT public.bv_drop_relation('CH_DVFillProjectGrid');
CREATE VIEW dbo.ch_dvfillprojectgrid AS
SELECT p.projectid, p.projectname, p.projectshortname, p.clientid, c.clientname, p.startdate, p.enddate,
       p.istaxadeurgencia, p.istraducao, p.clientinformation, p.relatoriotypeid, p.mobile, p.projectobservations,
       p.tecnicoinformation, p.gestorcommercialid, coalesce(p.projectsynchronousstatusid, 0) AS projectsynchronousstatusid,
       p.creatoruserid, p.creationdate, p.modifieruserid, p.modifieddate, p.address, p.localidade, p.lattitude,
       p.longitude, p.conselho, p.distrito, p.codigopostal, p.isrelatorioprojectlevel, p.gestorcommercialid2,
       rt.description
  FROM dbo.dormevelprojectbasics p
  LEFT JOIN dbo.dormevelclientbasic c ON c.clientid = p.clientid
  LEFT JOIN dbo.dormevelmastrelatoriotype rt ON rt.relatoriotypeid = p.relatoriotypeid;

-- Employees with address, regions and services (DLEmployeeBasics search: one row per region x service).
SELECT public.bv_drop_relation('CH_dvEmployeeDetails');
CREATE VIEW dbo.ch_dvemployeedetails AS
SELECT e.employeecode, e.employeename, ad.address, coalesce(ad.localidade, '') AS localidade,
       coalesce(ad.codigopostal, '') AS codigopostal, e.istecnico, e.username, e.designationid, e.sex,
       r.regionid, s.serviceid, e.employeeid
  FROM dbo.dormevelemployeebasics e
  LEFT JOIN dbo.dormevelemployeeaddress ad ON ad.employeeid = e.employeeid
  LEFT JOIN dbo.dormevelemployeeregions r ON r.employeeid = e.employeeid
  LEFT JOIN dbo.dormevelemployeeservices s ON s.employeeid = e.employeeid;

-- The objects scheduled, with their schedule date.
SELECT public.bv_drop_relation('CH_dvGetAgendamentorObject');
CREATE VIEW dbo.ch_dvgetagendamentorobject AS
SELECT a.projectobjectid, a.scheduledate, coalesce(a.projectid, po.projectid) AS projectid
  FROM dbo.dormevelagendamentor a
  JOIN dbo.dormevelprojectobjects po ON po.projectobjectid = a.projectobjectid;

-- The project/object/report columns a report template can map (DLRelatorioInfo: by object and report, or by
-- project); dates as dd/MM/yyyy.
SELECT public.bv_drop_relation('CH_dvGetColumnFromProjectForTemplateMappping');
CREATE VIEW dbo.ch_dvgetcolumnfromprojectfortemplatemappping AS
SELECT p.projectid, po.projectobjectid, coalesce(r.reportname, '') AS reportname, p.projectname, p.projectshortname,
       c.clientname, g.employeename AS gestorcommertial,
       coalesce(public.bv_date(p.startdate), '') AS startdate, coalesce(public.bv_date(p.enddate), '') AS enddate,
       coalesce(public.bv_date(coalesce(r.deadlinedate, localtimestamp)), '') AS reportdate,
       p.istaxadeurgencia, p.istraducao, p.clientinformation, p.mobile, p.projectobservations, p.tecnicoinformation,
       po.address, po.localidade, po.lattitude, po.longitude, po.conselho, po.distrito, po.codigopostal,
       p.isrelatorioprojectlevel, po.idade, po.area, coalesce(ty.description, '') AS typologia,
       coalesce(na.description, '') AS natureza,
       dbo.fn_getelabracoforrelatorio(po.projectobjectid) AS elabraco, dbo.fn_getverificoforrelatorio() AS verifico,
       po.idade AS age, r.projectrelatorioid
  FROM dbo.dormevelprojectobjects po
  JOIN dbo.dormevelprojectbasics p ON p.projectid = po.projectid
  LEFT JOIN dbo.dormevelprojectrelatorio r ON r.projectid = p.projectid AND (r.projectobjectid IS NULL OR r.projectobjectid = po.projectobjectid)
  LEFT JOIN dbo.dormevelclientbasic c ON c.clientid = p.clientid
  LEFT JOIN dbo.dormevelemployeebasics g ON g.employeeid = p.gestorcommercialid
  LEFT JOIN dbo.dormevelmasttypologia ty ON ty.typologiaid = po.typologiaid
  LEFT JOIN dbo.dormevelmastnatureza na ON na.naturezaid = po.naturezaid;

-- Elements, parameters and the non-conformities found for them in a service execution (DLGetElementsForMapping:
-- by project or object, NCType set).
SELECT public.bv_drop_relation('CH_dvGetElementsForMapping');
CREATE VIEW dbo.ch_dvgetelementsformapping AS
SELECT CAST(row_number() OVER (ORDER BY se.agendamentorid, se.zonaid, el.rowno, el.elementid, pa.rowno, pa.parameterid) AS int) AS rowno,
       el.elementid, el.serviceid, el.naturezaid, el.description AS elementdescription, el.weigtage AS elementweightage,
       el.isactive AS elementisactive, el.rowno AS elementrowno, el.importid AS elementimportid,
       coalesce(pa.elementid, el.elementid) AS parameterelements, coalesce(pa.parameterid, 0) AS parameterids,
       pa.description AS parameterdescription, pa.criteriahelp, pa.weigtage AS parameterweightage,
       pa.isactive AS isparameteractive, pa.rowno AS parameterrowno, pa.importid AS parameterimportid,
       se.projectexecutionid, se.agendamentorid, se.projectserviceid, se.projectserviceexcelfilepath,
       se.elementid AS projectexecutionelementid, se.parameterid AS projectexecutionparameterid,
       se.diagnosticoid AS projectexecutiondiagonisticid, se.diagnosticodescription, se.medidasdescription,
       se.nctype, se.nclevel, se.medidasid, se.photonames, se.attachmentpath, se.zonaid, po.projectid AS projectid,
       z.zonaname, coalesce(t.servicetype, '') AS servicetype, se.anc, po.projectobjectid AS projectobjectid,
       se.photocomment, t.isparametersrequired
  FROM dbo.dormevelserviceexecution se
  JOIN dbo.dormevelmastelements el ON el.elementid = se.elementid
  LEFT JOIN dbo.dormevelmastparameters pa ON pa.parameterid = se.parameterid
  JOIN dbo.dormevelagendamentor a ON a.agendamentorid = se.agendamentorid
  JOIN dbo.dormevelprojectobjects po ON po.projectobjectid = a.projectobjectid
  LEFT JOIN dbo.dormevelzona z ON z.zonaid = se.zonaid AND z.agendamentorid = se.agendamentorid
  LEFT JOIN dbo.dormevelprojectservices ps ON ps.projectserviceid = se.projectserviceid
  LEFT JOIN dbo.dormevelmastservicetype t ON t.servicetypeid = coalesce(ps.serviceid, el.serviceid);

-- The services (checklists) of each project object, with the product's description.
SELECT public.bv_drop_relation('CH_dvPIProjectService');
CREATE VIEW dbo.ch_dvpiprojectservice AS
SELECT ps.projectserviceid, ps.projectobjectid, ps.serviceid, ps.isrelatorio, ps.carga, coalesce(t.servicetype, '') AS servicetype,
       po.projectid, coalesce(m.description, t.servicetype, '') AS description
  FROM dbo.dormevelprojectservices ps
  JOIN dbo.dormevelprojectobjects po ON po.projectobjectid = ps.projectobjectid
  LEFT JOIN dbo.dormevelmastservicetype t ON t.servicetypeid = ps.serviceid
  LEFT JOIN dbo.pi_tblmasterservicetype m ON m.piservicetypeid = t.piservicetypeid;

SELECT public.bv_drop_relation('CH_dvProjectServices');
CREATE VIEW dbo.ch_dvprojectservices AS
SELECT ps.projectserviceid, ps.projectobjectid, ps.serviceid, ps.isrelatorio, ps.carga, coalesce(t.servicetype, '') AS servicetype,
       po.projectid
  FROM dbo.dormevelprojectservices ps
  JOIN dbo.dormevelprojectobjects po ON po.projectobjectid = ps.projectobjectid
  LEFT JOIN dbo.dormevelmastservicetype t ON t.servicetypeid = ps.serviceid;

-- Project documents, once for each object they are attached to (LEVEL: the object's name, or the project's for a
-- document of the project itself, whose ProjectObjectId is then 0).
SELECT public.bv_drop_relation('CH_dvProjectDocuments');
CREATE VIEW dbo.ch_dvprojectdocuments AS
SELECT CAST(coalesce(po.objectname, p.projectname) AS varchar(1000)) AS "level", d.projectdocumentid,
       coalesce(pod.projectobjectid, d.projectobjectid, 0) AS projectobjectid, d.documentpath, d.description,
       coalesce(d.projectid, po.projectid, 0) AS projectid, d.usedforreport, d.bookmarkname, d.diversos
  FROM dbo.dormevelprojectdocuments d
  LEFT JOIN dbo.dormevelprojectobjectdocuments pod ON pod.projectdocumentid = d.projectdocumentid
  LEFT JOIN dbo.dormevelprojectobjects po ON po.projectobjectid = coalesce(pod.projectobjectid, d.projectobjectid)
  LEFT JOIN dbo.dormevelprojectbasics p ON p.projectid = coalesce(d.projectid, po.projectid);

SELECT public.bv_drop_relation('CH_dvProjectObjectAttributes');
CREATE VIEW dbo.ch_dvprojectobjectattributes AS
SELECT a.projectobjectattributeid, a.projectid, a.projectobjectid, a.project_go_objecttype,
       coalesce(a.projectattributeid, 0) AS projectattributeid, coalesce(a.goattributeid, 0) AS goattributeid,
       coalesce(a.objectattributeid, 0) AS objectattributeid, a.attributevalue
  FROM dbo.dormevelprojectobjectattributes a;

-- Equipment traced in a project, with its type and serial number.
SELECT public.bv_drop_relation('CH_dvProjectRastrabilidadeforgrid');
CREATE VIEW dbo.ch_dvprojectrastrabilidadeforgrid AS
SELECT r.projectid, r.equipmenttypeid, r.serialnumberid AS equipmentserialnumberid,
       coalesce(et.equipmentdescription, '') AS equipmentdescription, coalesce(sn.serialnumber, '') AS serialnumber,
       coalesce(r.marca, sn.marca) AS marca, coalesce(r.modelo, sn.modelo) AS modelo, coalesce(r.code, sn.code) AS code,
       r.creatoruserid, r.creationdate, r.modifieruserid, r.modifieddate
  FROM dbo.dormevelprojectrastrabilidade r
  LEFT JOIN dbo.dormevelequipmenttype et ON et.equipmenttypeid = r.equipmenttypeid
  LEFT JOIN dbo.dormevelequipmentserialnumbers sn ON sn.equipmentserialnumberid = r.serialnumberid;

SELECT public.bv_drop_relation('CH_dvprojectRastrabilidade');
CREATE VIEW dbo.ch_dvprojectrastrabilidade AS
SELECT CAST(coalesce(po.objectname, p.projectname) AS varchar(1000)) AS "level", r.projectrastrabilidadeid, r.projectid,
       r.projectobjectid, r.projectserviceid, r.equipmenttypeid, r.serialnumberid, r.marca, r.modelo, r.code,
       r.creatoruserid, r.creationdate, r.modifieruserid, r.modifieddate
  FROM dbo.dormevelprojectrastrabilidade r
  LEFT JOIN dbo.dormevelprojectobjects po ON po.projectobjectid = r.projectobjectid
  LEFT JOIN dbo.dormevelprojectbasics p ON p.projectid = r.projectid;

-- Reports of a project (Level: the object's name, or the project's for a project-level report).
SELECT public.bv_drop_relation('CH_dvProjectRelatorio');
CREATE VIEW dbo.ch_dvprojectrelatorio AS
SELECT CAST(coalesce(po.objectname, p.projectname) AS varchar(1000)) AS "level", r.projectrelatorioid, r.projectid,
       r.projectobjectid, r.projectserviceid, r.reportname, r.islastsubmittinguser, r.funcionarioid, r.mainreportcarga,
       r.templateid, r.generatedreportpath, r.deadlinedate, r.reportstatusid, r.islocked, r.creatoruserid,
       r.creationdate, r.modifieruserid, r.modifieddate, coalesce(t.relatoriotemplate, '') AS relatoriotemplate,
       r.actualdeleverydate, r.deleverydatetocustomer, r.approveddate, r.reportserviceids, r.relatoriotemplateversionid
  FROM dbo.dormevelprojectrelatorio r
  LEFT JOIN dbo.dormevelprojectobjects po ON po.projectobjectid = r.projectobjectid
  LEFT JOIN dbo.dormevelprojectbasics p ON p.projectid = r.projectid
  LEFT JOIN dbo.dormevelrelatoriotemplate t ON t.relatoriotemplateid = r.templateid;

SELECT public.bv_drop_relation('CH_dvProjectRelatorioForGrid');
CREATE VIEW dbo.ch_dvprojectrelatorioforgrid AS
SELECT r.projectid, r.reportname, r.projectrelatorioid, r.funcionarioid, r.templateid, r.reportstatusid, r.islocked,
       r.mainreportcarga, r.deadlinedate, coalesce(t.relatoriotemplate, '') AS relatoriotemplate,
       coalesce(s.statusdescription, '') AS statusdescription, e.employeename, r.creatoruserid, r.creationdate,
       r.modifieruserid, r.modifieddate, r.projectobjectid, r.actualdeleverydate, p.enddate
  FROM dbo.dormevelprojectrelatorio r
  JOIN dbo.dormevelprojectbasics p ON p.projectid = r.projectid
  LEFT JOIN dbo.dormevelrelatoriotemplate t ON t.relatoriotemplateid = r.templateid
  LEFT JOIN dbo.dormevelmastreportstatus s ON s.reportstatusid = r.reportstatusid
  LEFT JOIN dbo.dormevelemployeebasics e ON e.employeeid = r.funcionarioid;

-- Internal messages, one row for each member of the group they were sent to (EmployeeId, ToPerson, UserName: the
-- member; EmployeeName: the sender).
SELECT public.bv_drop_relation('CH_dvReadorUnreadMessage');
CREATE VIEW dbo.ch_dvreadorunreadmessage AS
SELECT m.messageid, m.groupid, m.projectid AS projectid, coalesce(m.clientid, 0) AS clientid, m.subject AS subject,
       m.message, m.messagetime, m.senderid, m.issenderdelete, g.ismessageread, g.messagestatus, g.isreceiverdelete,
       g.employeeid, re.employeename AS toperson, c.clientname, p.projectname, se.employeename, re.username, g.uploadedfile
  FROM dbo.dormeveltraninternalmessages m
  JOIN dbo.dormeveltrangroupmembers g ON g.groupid = m.groupid
  LEFT JOIN dbo.dormevelemployeebasics re ON re.employeeid = g.employeeid
  LEFT JOIN dbo.dormevelemployeebasics se ON se.employeeid = m.senderid
  LEFT JOIN dbo.dormevelclientbasic c ON c.clientid = m.clientid
  LEFT JOIN dbo.dormevelprojectbasics p ON p.projectid = m.projectid;

SELECT public.bv_drop_relation('CH_dvSentMessage');
CREATE VIEW dbo.ch_dvsentmessage AS
SELECT m.messageid, m.groupid, coalesce(m.clientid, 0) AS clientid, m.projectid, coalesce(m.subject, '') AS subject,
       m.message, m.messagetime, m.senderid, m.issenderdelete, c.clientname, p.projectname
  FROM dbo.dormeveltraninternalmessages m
  LEFT JOIN dbo.dormevelclientbasic c ON c.clientid = m.clientid
  LEFT JOIN dbo.dormevelprojectbasics p ON p.projectid = m.projectid;

-- The columns a report template can map: those of CH_dvGetColumnFromProjectForTemplateMappping, with SQL Server's
-- type id (syscolumns.xtype) and the name as the mapping spells it.
SELECT public.bv_drop_relation('CH_dvTemplateMappingGrid');
CREATE VIEW dbo.ch_dvtemplatemappinggrid AS
SELECT CAST(coalesce(n.name, a.attname) AS varchar(128)) COLLATE public.ci AS columnname, public.bv_xtype(a.atttypid) AS columntype
  FROM pg_attribute a
  LEFT JOIN public.standin_names n ON n.lower_name = a.attname
 WHERE a.attrelid = 'dbo.ch_dvgetcolumnfromprojectfortemplatemappping'::regclass AND a.attnum > 0 AND NOT a.attisdropped;
