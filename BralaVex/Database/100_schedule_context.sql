-- BralaVex database objects, part 2: one row per schedule (inspection, dbo.DormeVelAgendamentor) with what the
-- reporting views, the invoice receipt and the letter procedures show about it: its object, project, customer
-- entity, establishment, invoice address, distributor, inspector, latest execution and report, certificate.
-- Internal (schema public): the views and procedures of the later files select from it.

SET search_path = dbo, public;

CREATE OR REPLACE VIEW public.bv_schedule AS
SELECT
  a.agendamentorid AS scheduleid, a.code AS schedulecode, a.referencenumber, a.customerreferencenumber,
  a.scheduledate, a.starttime, a.endtime, a.price, a.vatpercent, a.technicoid, a.statusid_pi_statusinformation AS statusid,
  a.closeddate, a.consumerno, a.supplierno, a.serviceno, a.inspectiontype, a.projectserviceid, a.createddate AS schedulecreateddate,
  st.description AS statusdescription, rt.description AS requesttype,
  po.projectobjectid, po.code AS objectcode, po.objectname, po.cuiid, po.validitydate AS objectvaliditydate,
  po.dateofpolicy, po.noofemployees, po.seniority, po.statusid_pi_statusinformation AS objectstatusid,
  p.projectid, p.projectcode, p.projectname, p.projectshortname, p.requestdate AS projectrequestdate,
  p.creationdate AS projectcreationdate, p.enddate AS projectenddate, p.projectobservations,
  p.statusid_pi_statusinformation AS projectstatusid, p.clientaddressid_dormevelclientaddress AS clientaddressid,
  p.clientid, c.clientname, c.clientcode, c.phone AS clientphone,
  coalesce(p.piservicetypeid, chk.piservicetypeid) AS productid, prod.description AS productname,
  chk.servicetypeid AS checklistid, chk.servicetype AS checklistname,
  en.id AS entityid, en.name AS entityname, en.nif AS entitynif, en.telephone AS entitytelephone, en.fax AS entityfax,
  en.email AS entityemail, en.url AS entityurl, en.othercompanies AS entityothercompany, en.economicgroup AS entityeconomicgroup,
  en.address AS entityaddress, en.doorno AS entitydoorno, en.floor AS entityfloor, en.block AS entityblock,
  en.postalcode AS entitypostalcode, en.location AS entitylocation, en.contact AS entitycontact,
  enr.description AS entityregion, enc.description AS entitycounty,
  es.id AS establishmentid, es.nameofestablishment, es.nif AS establishmentnif, es.addresses AS establishmentaddress,
  es.postalcode AS establishmentpostalcode, es.doorno AS establishmentdoor, es.floor AS establishmentfloor,
  es.block AS establishmentblock, es.location AS establishmentlocation, es.latitude AS establishmentlatitude,
  es.longitude AS establishmentlongitude, es.telephone AS establishmenttelephone, es.email AS establishmentemail,
  es.assetnumber, es.creationdate AS establishmentcreationdate, es.validitydate AS establishmentvaliditydate,
  esr.description AS establishmentregion, esc.description AS establishmentcounty, esd.description AS establishmentdistrict,
  est.description AS establishmenttowncode, cae.code AS caecode, cae.description AS caedescription,
  inv.id AS invoiceid, coalesce(inv.nameofestablishment, en.name) AS invoicename, coalesce(inv.nif, en.nif) AS invoicenif,
  inv.addresses AS invoiceaddress, inv.doorno AS invoicedoor, inv.floor AS invoicefloor, inv.block AS invoiceblock,
  inv.postalcode AS invoicepostalcode, inv.location AS invoicelocation, inv.email AS invoiceemail,
  inv.telephone AS invoicephone, invr.description AS invoiceregion, invc.description AS invoicecounty,
  di.name AS distributorname, di.address AS distributoraddress, di.doorno AS distributordoor, di.floor AS distributorfloor,
  di.block AS distributorblock, di.postalcode AS distributorpostalcode, di.location AS distributorlocation,
  di.nif AS distributornif, di.telephone AS distributortelephone, di.fax AS distributorfax, di.email AS distributoremail,
  dic.description AS distributorcounty,
  emp.employeename AS inspectorname, emp.profile AS inspectorprofile, emp.telephone AS inspectortelephone,
  emp.shortname AS inspectorshortname,
  ct.contactname, ct.role AS contactrole, ct.telephone AS contacttelephone, ct.email AS contactemail, ct.observations AS contactobservations,
  tri.code_tri_cea AS codtricea,
  ex.id AS executionid, ex.startdate AS executionstartdate, ex.enddate AS executionenddate, ex.inspectiondate,
  ex.result, ex.systemresult, ex.resultdisplaytext, ex.creatoruserid AS executionuserid,
  rg.id AS reportgenid, rg.reportnumber, rg.creationdate AS reportdate,
  cd.certificatenumber, cd.certificateapproveddate, cd.inspectiontype AS certificateinspectiontype
FROM dbo.dormevelagendamentor a
JOIN dbo.dormevelprojectobjects po ON po.projectobjectid = a.projectobjectid
JOIN dbo.dormevelprojectbasics p ON p.projectid = po.projectid
LEFT JOIN dbo.dormevelprojectservices ps ON ps.projectserviceid = a.projectserviceid
LEFT JOIN dbo.dormevelclientbasic c ON c.clientid = p.clientid
LEFT JOIN dbo.pi_statusinformation st ON st.id = a.statusid_pi_statusinformation
LEFT JOIN dbo.pi_requesttype rt ON rt.id = coalesce(a.id_pi_requesttype, po.id_pi_requesttype)
LEFT JOIN dbo.pi_entity en ON en.id = p.entityid_pi_entity
LEFT JOIN dbo.dormevelmastregions enr ON enr.regionid = en.regionid_dormevelmastregions
LEFT JOIN dbo.pi_postalcode enp ON enp.id = en.id_pi_postalcode
LEFT JOIN dbo.pi_county enc ON enc.id = enp.id_pi_county
LEFT JOIN dbo.pi_establishment es ON es.id = po.establishmentid
LEFT JOIN dbo.dormevelmastregions esr ON esr.regionid = es.regionid_dormevelmastregions
LEFT JOIN dbo.pi_postalcode esp ON esp.id = es.id_pi_postalcode
LEFT JOIN dbo.pi_county esc ON esc.id = esp.id_pi_county
LEFT JOIN dbo.pi_district esd ON esd.id = esc.id_district
LEFT JOIN dbo.pi_towncode est ON est.id = esp.id_pi_towncode
LEFT JOIN dbo.pi_economicactivities cae ON cae.id = es.id_pi_economicactivities
LEFT JOIN dbo.pi_establishment inv ON inv.id = coalesce(a.id_establishment_invoiceaddress, po.id_establishment_invoiceaddress)
LEFT JOIN dbo.dormevelmastregions invr ON invr.regionid = inv.regionid_dormevelmastregions
LEFT JOIN dbo.pi_postalcode invp ON invp.id = inv.id_pi_postalcode
LEFT JOIN dbo.pi_county invc ON invc.id = invp.id_pi_county
LEFT JOIN dbo.pi_entity di ON di.id = coalesce(a.id_pi_entity_distributor, po.id_pi_entity_distributor)
LEFT JOIN dbo.pi_postalcode dip ON dip.id = di.id_pi_postalcode
LEFT JOIN dbo.pi_county dic ON dic.id = dip.id_pi_county
LEFT JOIN dbo.dormevelemployeebasics emp ON emp.employeeid = a.technicoid
LEFT JOIN dbo.pi_contacts ct ON ct.id = po.id_pi_contacts
LEFT JOIN dbo.pi_codetri_cea tri ON tri.id = po.id_pi_codetri_cea
LEFT JOIN LATERAL (SELECT x.* FROM dbo.pi_checklistexecution x WHERE x.agendamentorid_dormevelagendamentor = a.agendamentorid
                   ORDER BY x.id DESC LIMIT 1) ex ON true
LEFT JOIN dbo.dormevelmastservicetype chk ON chk.servicetypeid = coalesce(ex.servicetypeid_dormevelmastservicetype, ps.serviceid)
LEFT JOIN dbo.pi_tblmasterservicetype prod ON prod.piservicetypeid = coalesce(p.piservicetypeid, chk.piservicetypeid)
LEFT JOIN LATERAL (SELECT r.* FROM dbo.pi_reportgeneration r WHERE r.id_pi_checklistexecution = ex.id
                   ORDER BY coalesce(r.isdefault, false) DESC, r.id DESC LIMIT 1) rg ON true
LEFT JOIN LATERAL (SELECT d.* FROM dbo.pi_certificatedata d WHERE d.id_pi_checklistexecution = ex.id
                   ORDER BY coalesce(d.active, true) DESC, d.id DESC LIMIT 1) cd ON true;
