-- BralaVex database objects, part 7: the invoice receipt and invoice report procedures.
-- Callers: BLInvoiceReceipt.PIGetInvoiceMappingViews / BLTemplateMappingGrid.PIGetInvoiceMappingViews
-- (usp_GenerateInvoiceReceipt: the first result set's columns are the fields a receipt template maps, its first row
-- their values), BLInvoiceReport (sp_InspectionInvoiceReport, usp_InvReport_NonClosedInspection_ExportToExcel:
-- DataSets whose column names the caller translates, hdn_ columns hidden). The bodies were not in the repository:
-- each returns what its caller reads, as written in its comment.

SET search_path = dbo, public;

-- A schedule's receipt: everything a template can map for the schedule (PI_vwCommonColumnsForTemplateMappping)
-- and its latest payment (PI_Transaction of the schedule or its execution: receipt number, date, values, method).
CREATE OR REPLACE VIEW public.bv_invoice_receipt AS
SELECT c.*, t.documentnumber AS "ReceiptNumber", t.transactiondate AS "ReceiptDate", t.description AS "ReceiptDescription",
       t.transactionvalue AS "ReceiptValue", t.paidvalue AS "ReceiptPaidValue", pm.description AS "PaymentMethod",
       t.paymentmethodreference AS "PaymentReference",
       CAST(public.bv_date(t.transactiondate) AS varchar(20)) AS "ReceiptDateText"
  FROM dbo.pi_vwcommoncolumnsfortemplatemappping c
  LEFT JOIN LATERAL (SELECT x.* FROM dbo.pi_transaction x
                      WHERE x.agendamentorid_dormevelagendamentor = c.scheduleid OR x.id_pi_checklistexecution = c.checklistexecutionid
                      ORDER BY x.id DESC LIMIT 1) t ON true
  LEFT JOIN dbo.pi_paymentmethod pm ON pm.id = t.id_pi_paymentmethod;

CREATE OR REPLACE FUNCTION dbo.usp_generateinvoicereceipt(scheduleid int DEFAULT NULL) RETURNS SETOF public.bv_invoice_receipt
LANGUAGE sql STABLE AS $$ SELECT * FROM public.bv_invoice_receipt r WHERE r.scheduleid = $1 $$;

-- The closed inspections of a period to invoice: of the client's projects, of a product (0: any), of an invoice
-- entity (0: any) and invoice object/address (0: any), inspected (else scheduled) between @fromDate and @toDate
-- (whole days). @userId is the logged-in user: when he is an inspector (DormeVelEmployeeBasics.IsTecnico) only his
-- own inspections are listed.
CREATE OR REPLACE FUNCTION dbo.sp_inspectioninvoicereport(clientid int DEFAULT 0, userid int DEFAULT 0, productid int DEFAULT 0,
    invoiceentityid bigint DEFAULT 0, invoiceobjectid bigint DEFAULT 0, fromdate date DEFAULT NULL, todate date DEFAULT NULL)
RETURNS TABLE ("hdn_ScheduleId" int, "hdn_ExecutionId" bigint, "lbl_InvoiceEntity" varchar, "lbl_InvoiceNIF" varchar, "lbl_InvoiceObject" varchar,
               "lbl_InspectionCode" varchar, "lbl_ProjectCode" varchar, "lbl_Product" varchar, "lbl_Object" varchar, "lbl_Address" varchar,
               "lbl_InspectionDate" timestamp, "lbl_Inspector" varchar, "lbl_Result" varchar, "lbl_Price" numeric(18,3),
               "lbl_VATPercent" numeric(18,2), "lbl_VATValue" numeric(18,2), "lbl_Total" numeric(18,2), "lbl_ReceiptNumber" varchar)
LANGUAGE sql STABLE AS $$
  SELECT s.scheduleid, s.executionid, CAST(s.invoicename AS varchar), CAST(s.invoicenif AS varchar),
         CAST(public.bv_join(', ', public.bv_join(' ', s.invoiceaddress, s.invoicedoor), public.bv_join(' ', s.invoicepostalcode, s.invoicelocation)) AS varchar),
         CAST(s.schedulecode AS varchar), CAST(s.projectcode AS varchar), CAST(s.productname AS varchar),
         CAST(coalesce(s.nameofestablishment, s.objectname) AS varchar),
         CAST(public.bv_join(', ', public.bv_join(' ', s.establishmentaddress, s.establishmentdoor), public.bv_join(' ', s.establishmentpostalcode, s.establishmentlocation)) AS varchar),
         coalesce(s.inspectiondate, s.executionstartdate), CAST(s.inspectorname AS varchar),
         CAST(coalesce(s.resultdisplaytext, nullif(public.bv_result_text(s.result), '')) AS varchar),
         CAST(coalesce(s.price, 0) AS numeric(18,3)), CAST(coalesce(s.vatpercent, 0) AS numeric(18,2)),
         CAST(round(coalesce(s.price, 0) * coalesce(s.vatpercent, 0) / 100, 2) AS numeric(18,2)),
         CAST(round(coalesce(s.price, 0) * (1 + coalesce(s.vatpercent, 0) / 100), 2) AS numeric(18,2)),
         CAST((SELECT t.documentnumber FROM dbo.pi_transaction t WHERE t.agendamentorid_dormevelagendamentor = s.scheduleid ORDER BY t.id DESC LIMIT 1) AS varchar)
    FROM public.bv_schedule s
   WHERE s.executionid IS NOT NULL AND s.closeddate IS NOT NULL
     AND (coalesce($1, 0) = 0 OR s.clientid = $1)
     AND (coalesce($3, 0) = 0 OR s.productid = $3)
     AND (coalesce($4, 0) = 0 OR s.entityid = $4 OR EXISTS (SELECT 1 FROM dbo.pi_establishment i WHERE i.id = s.invoiceid AND i.id_pi_entity = $4))
     AND (coalesce($5, 0) = 0 OR s.invoiceid = $5)
     AND ($6 IS NULL OR CAST(coalesce(s.inspectiondate, s.executionstartdate, s.scheduledate) AS date) >= $6)
     AND ($7 IS NULL OR CAST(coalesce(s.inspectiondate, s.executionstartdate, s.scheduledate) AS date) <= $7)
     AND (coalesce($2, 0) = 0 OR NOT EXISTS (SELECT 1 FROM dbo.dormevelemployeebasics u WHERE u.employeeid = $2 AND u.istecnico) OR s.technicoid = $2)
   ORDER BY s.invoicename, coalesce(s.inspectiondate, s.executionstartdate), s.scheduleid $$;

-- The same period's inspections that are not closed yet (no ClosedDate, not cancelled), for the Excel export.
CREATE OR REPLACE FUNCTION dbo.usp_invreport_nonclosedinspection_exporttoexcel(clientid int DEFAULT 0, userid int DEFAULT 0, productid int DEFAULT 0,
    invoiceentityid bigint DEFAULT 0, invoiceobjectid bigint DEFAULT 0, fromdate date DEFAULT NULL, todate date DEFAULT NULL)
RETURNS TABLE ("hdn_ScheduleId" int, "lbl_InspectionCode" varchar, "lbl_ProjectCode" varchar, "lbl_Product" varchar, "lbl_InvoiceEntity" varchar,
               "lbl_Object" varchar, "lbl_Address" varchar, "lbl_ScheduleDate" timestamp, "lbl_InspectionDate" timestamp,
               "lbl_Inspector" varchar, "lbl_Status" varchar, "lbl_Result" varchar, "lbl_Price" numeric(18,3))
LANGUAGE sql STABLE AS $$
  SELECT s.scheduleid, CAST(s.schedulecode AS varchar), CAST(s.projectcode AS varchar), CAST(s.productname AS varchar),
         CAST(s.invoicename AS varchar), CAST(coalesce(s.nameofestablishment, s.objectname) AS varchar),
         CAST(public.bv_join(', ', public.bv_join(' ', s.establishmentaddress, s.establishmentdoor), public.bv_join(' ', s.establishmentpostalcode, s.establishmentlocation)) AS varchar),
         s.scheduledate, coalesce(s.inspectiondate, s.executionstartdate), CAST(s.inspectorname AS varchar),
         CAST(s.statusdescription AS varchar), CAST(coalesce(s.resultdisplaytext, nullif(public.bv_result_text(s.result), '')) AS varchar),
         CAST(coalesce(s.price, 0) AS numeric(18,3))
    FROM public.bv_schedule s
   WHERE s.closeddate IS NULL AND coalesce(s.statusid, 0) NOT IN (16, 20, 21)
     AND (coalesce($1, 0) = 0 OR s.clientid = $1)
     AND (coalesce($3, 0) = 0 OR s.productid = $3)
     AND (coalesce($4, 0) = 0 OR s.entityid = $4 OR EXISTS (SELECT 1 FROM dbo.pi_establishment i WHERE i.id = s.invoiceid AND i.id_pi_entity = $4))
     AND (coalesce($5, 0) = 0 OR s.invoiceid = $5)
     AND ($6 IS NULL OR CAST(coalesce(s.inspectiondate, s.executionstartdate, s.scheduledate) AS date) >= $6)
     AND ($7 IS NULL OR CAST(coalesce(s.inspectiondate, s.executionstartdate, s.scheduledate) AS date) <= $7)
     AND (coalesce($2, 0) = 0 OR NOT EXISTS (SELECT 1 FROM dbo.dormevelemployeebasics u WHERE u.employeeid = $2 AND u.istecnico) OR s.technicoid = $2)
   ORDER BY s.scheduledate, s.scheduleid $$;
