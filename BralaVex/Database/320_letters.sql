-- BralaVex database objects, part 8: the procedures behind the system bookmarks of letters
-- (BLJobProcess.GetSystemBookmarkValues: [#SBL_ScheduleData#] -> usp_LetterScheduleData ...). Each takes
-- @objectIds (establishments, PI_Establishment.ID) and @scheduleIds (schedules, DormeVelAgendamentor.AgendamentorId)
-- as comma-separated lists ("0" when none) and returns the rows of the table put into the letter; the caller
-- translates each column name (GetDBString) for its header. The bodies were not in the repository: each returns
-- what its bookmark's name says, as written in its comment; dates dd/MM/yyyy, times HH:mm.

SET search_path = dbo, public;

-- The schedules: code, date, time, object and its address, inspector.
CREATE OR REPLACE FUNCTION dbo.usp_letterscheduledata(objectids varchar DEFAULT NULL, scheduleids varchar DEFAULT NULL)
RETURNS TABLE ("lbl_ScheduleCode" varchar, "lbl_ScheduleDate" varchar, "lbl_ScheduleTime" varchar, "lbl_Object" varchar,
               "lbl_Address" varchar, "lbl_Inspector" varchar)
LANGUAGE sql STABLE AS $$
  SELECT CAST(s.schedulecode AS varchar), public.bv_date(s.scheduledate), public.bv_time(s.scheduledate),
         CAST(coalesce(s.nameofestablishment, s.objectname) AS varchar),
         CAST(public.bv_join(', ', public.bv_join(' ', s.establishmentaddress, s.establishmentdoor, s.establishmentfloor, s.establishmentblock),
                             public.bv_join(' ', s.establishmentpostalcode, s.establishmentlocation)) AS varchar),
         CAST(s.inspectorname AS varchar)
    FROM public.bv_schedule s WHERE s.scheduleid = ANY (public.bv_id_list($2)) ORDER BY s.scheduledate, s.scheduleid $$;

-- The schedules with the maintenance company (the distributor entity of the schedule or object).
CREATE OR REPLACE FUNCTION dbo.usp_letterschedulewithmaintenancecompanydata(objectids varchar DEFAULT NULL, scheduleids varchar DEFAULT NULL)
RETURNS TABLE ("lbl_ScheduleCode" varchar, "lbl_ScheduleDate" varchar, "lbl_ScheduleTime" varchar, "lbl_Object" varchar,
               "lbl_Address" varchar, "lbl_MaintenanceCompany" varchar, "lbl_MaintenanceCompanyTelephone" varchar)
LANGUAGE sql STABLE AS $$
  SELECT CAST(s.schedulecode AS varchar), public.bv_date(s.scheduledate), public.bv_time(s.scheduledate),
         CAST(coalesce(s.nameofestablishment, s.objectname) AS varchar),
         CAST(public.bv_join(', ', public.bv_join(' ', s.establishmentaddress, s.establishmentdoor, s.establishmentfloor, s.establishmentblock),
                             public.bv_join(' ', s.establishmentpostalcode, s.establishmentlocation)) AS varchar),
         CAST(s.distributorname AS varchar), CAST(s.distributortelephone AS varchar)
    FROM public.bv_schedule s WHERE s.scheduleid = ANY (public.bv_id_list($2)) ORDER BY s.scheduledate, s.scheduleid $$;

-- The inspections (the schedules' executions): code, object, checklist.
CREATE OR REPLACE FUNCTION dbo.usp_letterinspectiondata(objectids varchar DEFAULT NULL, scheduleids varchar DEFAULT NULL)
RETURNS TABLE ("lbl_InspectionCode" varchar, "lbl_Object" varchar, "lbl_Address" varchar, "lbl_Checklist" varchar)
LANGUAGE sql STABLE AS $$
  SELECT CAST(s.schedulecode AS varchar), CAST(coalesce(s.nameofestablishment, s.objectname) AS varchar),
         CAST(public.bv_join(', ', public.bv_join(' ', s.establishmentaddress, s.establishmentdoor, s.establishmentfloor, s.establishmentblock),
                             public.bv_join(' ', s.establishmentpostalcode, s.establishmentlocation)) AS varchar),
         CAST(s.checklistname AS varchar)
    FROM public.bv_schedule s WHERE s.scheduleid = ANY (public.bv_id_list($2)) ORDER BY s.scheduleid $$;

-- The inspections with their date and time.
CREATE OR REPLACE FUNCTION dbo.usp_letterinspectionwithdate(objectids varchar DEFAULT NULL, scheduleids varchar DEFAULT NULL)
RETURNS TABLE ("lbl_InspectionCode" varchar, "lbl_Object" varchar, "lbl_InspectionDate" varchar, "lbl_InspectionTime" varchar, "lbl_Inspector" varchar)
LANGUAGE sql STABLE AS $$
  SELECT CAST(s.schedulecode AS varchar), CAST(coalesce(s.nameofestablishment, s.objectname) AS varchar),
         public.bv_date(coalesce(s.inspectiondate, s.executionstartdate, s.scheduledate)),
         public.bv_time(coalesce(s.inspectiondate, s.executionstartdate, s.scheduledate)), CAST(s.inspectorname AS varchar)
    FROM public.bv_schedule s WHERE s.scheduleid = ANY (public.bv_id_list($2))
   ORDER BY coalesce(s.inspectiondate, s.executionstartdate, s.scheduledate), s.scheduleid $$;

-- The inspections with their date and result.
CREATE OR REPLACE FUNCTION dbo.usp_letterinspectionwithresultdata(objectids varchar DEFAULT NULL, scheduleids varchar DEFAULT NULL)
RETURNS TABLE ("lbl_InspectionCode" varchar, "lbl_Object" varchar, "lbl_InspectionDate" varchar, "lbl_Result" varchar, "lbl_CertificateNumber" varchar)
LANGUAGE sql STABLE AS $$
  SELECT CAST(s.schedulecode AS varchar), CAST(coalesce(s.nameofestablishment, s.objectname) AS varchar),
         public.bv_date(coalesce(s.inspectiondate, s.executionstartdate)),
         CAST(coalesce(s.resultdisplaytext, nullif(public.bv_result_text(s.result), '')) AS varchar), CAST(s.certificatenumber AS varchar)
    FROM public.bv_schedule s WHERE s.scheduleid = ANY (public.bv_id_list($2))
   ORDER BY coalesce(s.inspectiondate, s.executionstartdate, s.scheduledate), s.scheduleid $$;

-- The objects (establishments): name, address, postal code, location.
CREATE OR REPLACE FUNCTION dbo.usp_letterobjectdata(objectids varchar DEFAULT NULL, scheduleids varchar DEFAULT NULL)
RETURNS TABLE ("lbl_Object" varchar, "lbl_Address" varchar, "lbl_PostalCode" varchar, "lbl_Location" varchar)
LANGUAGE sql STABLE AS $$
  SELECT CAST(es.nameofestablishment AS varchar),
         CAST(public.bv_join(' ', es.addresses, es.doorno, es.floor, es.block) AS varchar), CAST(es.postalcode AS varchar), CAST(es.location AS varchar)
    FROM dbo.pi_establishment es WHERE es.id = ANY (public.bv_id_list($1)) ORDER BY es.nameofestablishment, es.id $$;

-- The objects with their validity date.
CREATE OR REPLACE FUNCTION dbo.usp_letterobjectwithvaliditydata(objectids varchar DEFAULT NULL, scheduleids varchar DEFAULT NULL)
RETURNS TABLE ("lbl_Object" varchar, "lbl_Address" varchar, "lbl_AssetNumber" varchar, "lbl_ValidityDate" varchar)
LANGUAGE sql STABLE AS $$
  SELECT CAST(es.nameofestablishment AS varchar),
         CAST(public.bv_join(', ', public.bv_join(' ', es.addresses, es.doorno, es.floor, es.block), public.bv_join(' ', es.postalcode, es.location)) AS varchar),
         CAST(es.assetnumber AS varchar), public.bv_date(es.validitydate)
    FROM dbo.pi_establishment es WHERE es.id = ANY (public.bv_id_list($1)) ORDER BY es.validitydate NULLS LAST, es.id $$;

-- The objects' asset numbers.
CREATE OR REPLACE FUNCTION dbo.usp_letterobjectassetnumbers(objectids varchar DEFAULT NULL, scheduleids varchar DEFAULT NULL)
RETURNS TABLE ("lbl_AssetNumber" varchar, "lbl_Object" varchar)
LANGUAGE sql STABLE AS $$
  SELECT CAST(es.assetnumber AS varchar), CAST(es.nameofestablishment AS varchar)
    FROM dbo.pi_establishment es WHERE es.id = ANY (public.bv_id_list($1)) ORDER BY es.assetnumber, es.id $$;
