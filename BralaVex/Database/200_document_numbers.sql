-- BralaVex database objects, part 5: the document-number procedures DocNoManagerMaster (001) calls (udp_*).
-- A numbering scheme is a master row (dbo.DocNoManager: DocumentType, ClientID_DormeVelClientBasic, ValidFrom,
-- ValidTo, IsAutoRenewal, IsActive), its products (dbo.DOCNO_PRODUCTMAPPING) and its parts
-- (dbo.DocNoManagerDetails, see 010_support.sql). The bodies were not in the repository: each does what
-- DocNoManagerMaster.vb shows of it (parameters, OUTPUT parameters, the columns it reads, the rules in its comments);
-- where that leaves a choice, the procedure's comment says which was made.

SET search_path = dbo, public;

-- The masters of a document type for a client (all clients when @clientId is not sent) and product: active and
-- not deleted, the latest period first (GetDocumentNumberBasedonYear reads the parts of the first row). A master
-- with product mappings applies to those products only; one without any applies to every product.
CREATE OR REPLACE FUNCTION dbo.udp_getalldocumentmasters(documenttype varchar DEFAULT NULL, productid int DEFAULT NULL, clientid int DEFAULT NULL)
RETURNS TABLE ("ID" bigint, "DocumentType" varchar, "ClientID_DormeVelClientBasic" int, "ValidFrom" timestamp, "ValidTo" timestamp,
               "IsAutoRenewal" boolean, "IsActive" boolean, "CreatedUserId" int, "CreatedDate" timestamp, "ModifiedUserId" int, "ModifiedDate" timestamp)
LANGUAGE sql STABLE AS $$
  SELECT m.id, CAST(rtrim(m.documenttype) AS varchar), m.clientid_dormevelclientbasic, m.validfrom, m.validto, m.isautorenewal,
         m.isactive, m.createduserid, m.createddate, m.modifieduserid, m.modifieddate
    FROM dbo.docnomanager m
   WHERE rtrim(m.documenttype) = rtrim($1)
     AND ($3 IS NULL OR m.clientid_dormevelclientbasic = $3)
     AND m.isactive AND NOT coalesce(m.isdeleted, false)
     AND (coalesce($2, 0) = 0
          OR EXISTS (SELECT 1 FROM dbo.docno_productmapping pm WHERE pm.id_docnomanager = m.id AND pm.piservicetypeid_pi_tblmasterservicetype = $2)
          OR NOT EXISTS (SELECT 1 FROM dbo.docno_productmapping pm WHERE pm.id_docnomanager = m.id))
   ORDER BY m.validto DESC NULLS LAST, m.id DESC $$;

-- The parts of a master in SortOrder (the order is the layout of the number).
CREATE OR REPLACE FUNCTION dbo.udp_getallchilddocumentdetails(parentid varchar DEFAULT NULL)
RETURNS TABLE ("ID" bigint, "Value" varchar, "ValueType" varchar, "StartNo" bigint, "RunningNumber" bigint, "SortOrder" int,
               "Id_DocNoManagerMaster" bigint, "CreatedUserId" int, "CreatedDate" timestamp, "ModifiedUserId" int, "ModifiedDate" timestamp)
LANGUAGE sql STABLE AS $$
  SELECT d.id, d.value, d.valuetype, d.startno, d.runningnumber, d.sortorder, d.id_docnomanagermaster, d.createduserid,
         d.createddate, d.modifieduserid, d.modifieddate
    FROM dbo.docnomanagerdetails d
   WHERE d.id_docnomanagermaster = CAST(nullif(trim($1), '') AS bigint)
   ORDER BY d.sortorder, d.id $$;

-- One part by id.
CREATE OR REPLACE FUNCTION dbo.udp_getdocnomanagerdetails(documentchildid varchar DEFAULT NULL)
RETURNS TABLE ("ID" bigint, "Value" varchar, "ValueType" varchar, "StartNo" bigint, "RunningNumber" bigint, "SortOrder" int,
               "Id_DocNoManagerMaster" bigint, "CreatedUserId" int, "CreatedDate" timestamp, "ModifiedUserId" int, "ModifiedDate" timestamp)
LANGUAGE sql STABLE AS $$
  SELECT d.id, d.value, d.valuetype, d.startno, d.runningnumber, d.sortorder, d.id_docnomanagermaster, d.createduserid,
         d.createddate, d.modifieduserid, d.modifieddate
    FROM dbo.docnomanagerdetails d
   WHERE d.id = CAST(nullif(trim($1), '') AS bigint) $$;

-- One master by id.
CREATE OR REPLACE FUNCTION dbo.udp_getdocnomanagermaster(documentid int DEFAULT NULL)
RETURNS TABLE ("ID" bigint, "DocumentType" varchar, "ClientID_DormeVelClientBasic" int, "ValidFrom" timestamp, "ValidTo" timestamp,
               "IsAutoRenewal" boolean, "IsActive" boolean, "CreatedUserId" int, "CreatedDate" timestamp, "ModifiedUserId" int, "ModifiedDate" timestamp)
LANGUAGE sql STABLE AS $$
  SELECT m.id, CAST(rtrim(m.documenttype) AS varchar), m.clientid_dormevelclientbasic, m.validfrom, m.validto, m.isautorenewal,
         m.isactive, m.createduserid, m.createddate, m.modifieduserid, m.modifieddate
    FROM dbo.docnomanager m WHERE m.id = $1 $$;

-- The product mappings of a master.
CREATE OR REPLACE FUNCTION dbo.udp_getalldocnoproductmappingbydocnoid(documentid int DEFAULT NULL)
RETURNS TABLE ("ID" bigint, "ID_DOCNOMANAGER" bigint, "PISERVICETYPEID_PI_TBLMASTERSERVICETYPE" int)
LANGUAGE sql STABLE AS $$
  SELECT pm.id, pm.id_docnomanager, pm.piservicetypeid_pi_tblmasterservicetype
    FROM dbo.docno_productmapping pm WHERE pm.id_docnomanager = $1 ORDER BY pm.id $$;

-- Saves a master: @ID that finds a row updates it (created stamps kept when not sent), otherwise a new row is
-- inserted. @DocumentId: the row's id.
CREATE OR REPLACE PROCEDURE dbo.udp_insertorupdatedocumentnumbermanager(
    id int DEFAULT NULL, documenttype varchar DEFAULT NULL, clientid_dormevelclientbasic int DEFAULT NULL,
    validfrom timestamp DEFAULT NULL, validto timestamp DEFAULT NULL, isautorenewal boolean DEFAULT NULL, isactive boolean DEFAULT NULL,
    createduserid int DEFAULT NULL, createddate timestamp DEFAULT NULL, modifieduserid int DEFAULT NULL, modifieddate timestamp DEFAULT NULL,
    INOUT documentid bigint DEFAULT NULL)
LANGUAGE plpgsql AS $$
DECLARE p ALIAS FOR $1;
BEGIN
  UPDATE dbo.docnomanager m SET
         documenttype = coalesce(udp_insertorupdatedocumentnumbermanager.documenttype, m.documenttype),
         clientid_dormevelclientbasic = udp_insertorupdatedocumentnumbermanager.clientid_dormevelclientbasic,
         validfrom = udp_insertorupdatedocumentnumbermanager.validfrom, validto = udp_insertorupdatedocumentnumbermanager.validto,
         isautorenewal = coalesce(udp_insertorupdatedocumentnumbermanager.isautorenewal, false),
         isactive = coalesce(udp_insertorupdatedocumentnumbermanager.isactive, false),
         createduserid = coalesce(udp_insertorupdatedocumentnumbermanager.createduserid, m.createduserid),
         createddate = coalesce(udp_insertorupdatedocumentnumbermanager.createddate, m.createddate),
         modifieduserid = udp_insertorupdatedocumentnumbermanager.modifieduserid,
         modifieddate = udp_insertorupdatedocumentnumbermanager.modifieddate
   WHERE m.id = p
  RETURNING m.id INTO documentid;
  IF documentid IS NULL THEN
    INSERT INTO dbo.docnomanager AS m (documenttype, clientid_dormevelclientbasic, validfrom, validto, isautorenewal, isactive,
                                       createduserid, createddate, modifieduserid, modifieddate, isdeleted)
    VALUES (udp_insertorupdatedocumentnumbermanager.documenttype, udp_insertorupdatedocumentnumbermanager.clientid_dormevelclientbasic,
            udp_insertorupdatedocumentnumbermanager.validfrom, udp_insertorupdatedocumentnumbermanager.validto,
            coalesce(udp_insertorupdatedocumentnumbermanager.isautorenewal, false), coalesce(udp_insertorupdatedocumentnumbermanager.isactive, false),
            udp_insertorupdatedocumentnumbermanager.createduserid, udp_insertorupdatedocumentnumbermanager.createddate,
            udp_insertorupdatedocumentnumbermanager.modifieduserid, udp_insertorupdatedocumentnumbermanager.modifieddate, false)
    RETURNING m.id INTO documentid;
  END IF;
END $$;

-- Saves a product mapping: @IsInsert (or an @ID that finds no row) adds one under @DocumentId; otherwise the
-- mapping @ID is moved to @DocumentId / @ProductId.
CREATE OR REPLACE FUNCTION dbo.udp_updatedocumentproductmapping(id bigint DEFAULT NULL, documentid bigint DEFAULT NULL,
    productid int DEFAULT NULL, isinsert boolean DEFAULT NULL) RETURNS integer
LANGUAGE plpgsql AS $$
BEGIN
  IF NOT coalesce(isinsert, false) THEN
    UPDATE dbo.docno_productmapping pm SET id_docnomanager = $2, piservicetypeid_pi_tblmasterservicetype = $3 WHERE pm.id = $1;
    IF FOUND THEN RETURN 0; END IF;
  END IF;
  INSERT INTO dbo.docno_productmapping (id_docnomanager, piservicetypeid_pi_tblmasterservicetype) VALUES ($2, $3);
  RETURN 0;
END $$;

-- Saves a part: @ID that finds a row updates it, otherwise a new row is inserted (keeping the caller's StartNo and
-- RunningNumber, so a copied part continues its sequence). @DocumentChildId: the row's id.
CREATE OR REPLACE PROCEDURE dbo.udp_insertorupdatedocumentnumbermanagerdetails(
    id int DEFAULT NULL, valuetype varchar DEFAULT NULL, value varchar DEFAULT NULL, startno bigint DEFAULT NULL,
    runningnumber bigint DEFAULT NULL, sortorder int DEFAULT NULL, id_docnomanagermaster bigint DEFAULT NULL,
    createduserid int DEFAULT NULL, createddate timestamp DEFAULT NULL, modifieduserid int DEFAULT NULL, modifieddate timestamp DEFAULT NULL,
    INOUT documentchildid bigint DEFAULT NULL)
LANGUAGE plpgsql AS $$
BEGIN
  UPDATE dbo.docnomanagerdetails d SET valuetype = $2, value = $3, startno = coalesce($4, 0), runningnumber = coalesce($5, 0),
         sortorder = coalesce($6, 0), id_docnomanagermaster = $7, createduserid = coalesce($8, d.createduserid),
         createddate = coalesce($9, d.createddate), modifieduserid = $10, modifieddate = $11
   WHERE d.id = $1
  RETURNING d.id INTO documentchildid;
  IF documentchildid IS NULL THEN
    INSERT INTO dbo.docnomanagerdetails AS d (valuetype, value, startno, runningnumber, sortorder, id_docnomanagermaster,
                                              createduserid, createddate, modifieduserid, modifieddate)
    VALUES ($2, $3, coalesce($4, 0), coalesce($5, 0), coalesce($6, 0), $7, $8, $9, $10, $11)
    RETURNING d.id INTO documentchildid;
  END IF;
END $$;

-- One page of a client's masters (0 or less: of all clients), @search matching the document type (contains,
-- case-insensitive); latest period first. @recordCount: all matching masters.
CREATE OR REPLACE PROCEDURE dbo.udp_document_numbering_sel_paging(clientid int DEFAULT NULL, search varchar DEFAULT NULL,
    pageindex int DEFAULT 0, pagesize int DEFAULT 0, INOUT recordcount bigint DEFAULT NULL, INOUT result refcursor DEFAULT NULL)
LANGUAGE plpgsql AS $$
BEGIN
  SELECT p.result, p.recordcount INTO result, recordcount
    FROM public.bv_open_page(
      'SELECT m.id AS "ID", CAST(rtrim(m.documenttype) AS varchar) AS "DocumentType", m.clientid_dormevelclientbasic AS "ClientID_DormeVelClientBasic", '
      || 'm.validfrom AS "ValidFrom", m.validto AS "ValidTo", m.isautorenewal AS "IsAutoRenewal", m.isactive AS "IsActive", '
      || 'm.createduserid AS "CreatedUserId", m.createddate AS "CreatedDate", m.modifieduserid AS "ModifiedUserId", m.modifieddate AS "ModifiedDate" '
      || 'FROM dbo.docnomanager m WHERE NOT coalesce(m.isdeleted, false) AND m.validfrom IS NOT NULL'
      || CASE WHEN coalesce($1, 0) > 0 THEN ' AND m.clientid_dormevelclientbasic = ' || $1 ELSE '' END
      || CASE WHEN coalesce(trim($2), '') <> '' THEN ' AND m.documenttype COLLATE "und-x-icu" ILIKE ' || quote_literal('%' || trim($2) || '%') ELSE '' END,
      NULL, '"ValidTo" DESC NULLS LAST, "ID" DESC', $3, $4) p;
END $$;

-- Deletes a master with its parts and product mappings. @opId: 1 when deleted; 0 when it was not found or a
-- transaction type still uses it (PI_TransactionType.ID_DocNoManager), and nothing is deleted then.
CREATE OR REPLACE PROCEDURE dbo.udp_deletedocnomanager(documentid int DEFAULT NULL, INOUT opid int DEFAULT NULL)
LANGUAGE plpgsql AS $$
BEGIN
  opid := 0;
  IF NOT EXISTS (SELECT 1 FROM dbo.docnomanager m WHERE m.id = $1)
     OR EXISTS (SELECT 1 FROM dbo.pi_transactiontype t WHERE t.id_docnomanager = $1) THEN
    RETURN;
  END IF;
  DELETE FROM dbo.docnomanagerdetails d WHERE d.id_docnomanagermaster = $1;
  DELETE FROM dbo.docno_productmapping pm WHERE pm.id_docnomanager = $1;
  DELETE FROM dbo.docnomanager m WHERE m.id = $1;
  opid := 1;
END $$;

-- The masters of a document type (a row when one exists).
CREATE OR REPLACE FUNCTION dbo.udp_documentnoexist(documenttype varchar DEFAULT NULL)
RETURNS TABLE ("ID" bigint, "DocumentType" varchar, "ClientID_DormeVelClientBasic" int)
LANGUAGE sql STABLE AS $$
  SELECT m.id, CAST(rtrim(m.documenttype) AS varchar), m.clientid_dormevelclientbasic
    FROM dbo.docnomanager m WHERE rtrim(m.documenttype) = rtrim($1) AND NOT coalesce(m.isdeleted, false) $$;
