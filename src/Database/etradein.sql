-- etradein: tables, synonyms and procedures read, written and called by PelveVel (LeadPosting)
CREATE TABLE trade (
    transid int IDENTITY(1,1) PRIMARY KEY,
    dealercode varchar(20) NULL,
    origdealercode varchar(20) NULL,
    createddate datetime NOT NULL DEFAULT GETDATE(),
    expires datetime NOT NULL DEFAULT '1900-01-01',
    leadstatus int NOT NULL DEFAULT 1,
    posttries int NOT NULL DEFAULT 0,
    kickout2 int NOT NULL DEFAULT 0,
    leadresponse text NULL,
    leaddisposition varchar(1) NULL,
    leadsent bit NOT NULL DEFAULT 0,
    leadsentdate datetime NULL,
    sqlerrormsg text NULL,
    npl bit NOT NULL DEFAULT 0,
    name varchar(50) NULL,
    lastname varchar(50) NULL,
    staddress varchar(100) NULL,
    zip varchar(10) NULL,
    email varchar(100) NULL,
    phone varchar(20) NULL,
    phoneext varchar(10) NULL,
    phone1 varchar(20) NULL,
    phone1ext varchar(10) NULL,
    spanish bit NOT NULL DEFAULT 0,
    contactme bit NOT NULL DEFAULT 0,
    newvehicleid varchar(50) NULL,
    newyear int NULL,
    newmake varchar(50) NULL,
    newmodel varchar(50) NULL,
    newstyle varchar(100) NULL,
    newcolor varchar(50) NULL,
    vin varchar(17) NULL,
    year int NULL,
    make varchar(50) NULL,
    model varchar(50) NULL,
    style varchar(100) NULL,
    color varchar(50) NULL,
    miles int NULL,
    price float NOT NULL DEFAULT 0,
    higherprice float NOT NULL DEFAULT 0,
    adds float NOT NULL DEFAULT 0,
    deducts float NOT NULL DEFAULT 0,
    baseprice float NOT NULL DEFAULT 0,
    certifno varchar(20) NULL,
    dealerbrand varchar(50) NULL,
    source_of_data varchar(500) NULL DEFAULT '',
    primary_prospect_source varchar(100) NULL DEFAULT '',
    secondary_prospect_source varchar(100) NULL DEFAULT '',
    visitorid varchar(50) NULL,
    site varchar(50) NULL,
    area varchar(50) NULL,
    creative varchar(50) NULL,
    dcc varchar(50) NULL,
    dcp varchar(50) NULL
)
GO
CREATE SYNONYM EtradeTransInfo FOR trade
GO
CREATE SYNONYM EtradeCustInfo FOR trade
GO
CREATE TABLE dealers (
    dealerid varchar(20) NOT NULL,
    name varchar(100) NULL,
    hyperion varchar(20) NULL,
    applicationid int NOT NULL DEFAULT 2,
    dealertype varchar(10) NULL,
    businesschannel varchar(10) NULL,
    redirectleadto varchar(20) NULL,
    redirectapplication varchar(50) NULL,
    verifyproc int NULL,
    formatid int NULL,
    pingurl varchar(500) NULL,
    pingdata text NULL,
    posturl varchar(500) NULL,
    wsposturl varchar(500) NULL,
    postdata text NULL,
    leadcomments varchar(1000) NULL,
    emailleadtonotification varchar(500) NULL,
    emailleadbccnotification varchar(500) NULL,
    emailleadfromnotification varchar(500) NULL,
    emailleadnotificationsubject varchar(200) NULL,
    pricerangeon bit NOT NULL DEFAULT 0,
    routeleadsperbrand bit NOT NULL DEFAULT 0,
    locationid varchar(50) NULL,
    id1 varchar(50) NULL,
    id2 varchar(50) NULL,
    dealerpacode varchar(20) NULL,
    prospect_id_source varchar(100) NULL,
    prospect_vendor_vendorbrand varchar(100) NULL,
    primary_prospect_source varchar(100) NULL,
    secondary_prospect_source varchar(100) NULL
)
GO
CREATE TABLE tradedistrib (
    transid int NOT NULL,
    dealerid varchar(20) NOT NULL,
    [order] int NOT NULL DEFAULT 1,
    dealerresponse text NULL,
    status varchar(10) NULL
)
GO
CREATE TABLE tradedetail (
    transid int NOT NULL,
    type varchar(10) NOT NULL,
    name varchar(100) NULL
)
GO
CREATE TABLE condrep (
    condrepid int NOT NULL,
    [group] varchar(50) NULL,
    descrip varchar(100) NULL,
    desc1 varchar(100) NULL,
    desc2 varchar(100) NULL,
    desc3 varchar(100) NULL
)
GO
CREATE TABLE tradecondrep (
    transid int NOT NULL,
    condrepid int NOT NULL,
    item_no int NOT NULL DEFAULT 1
)
GO
CREATE TABLE appointment (
    transid int NOT NULL,
    selecteddate datetime NOT NULL
)
GO
CREATE TABLE zip (
    zip varchar(10) NOT NULL,
    city varchar(50) NULL,
    state varchar(2) NULL
)
GO
CREATE TABLE spanishprofile (
    dealercode varchar(20) NOT NULL,
    sphyperion varchar(20) NULL
)
GO
CREATE TABLE CRMS (
    dealerid varchar(20) NOT NULL,
    postURL varchar(500) NULL DEFAULT '',
    postlead bit NOT NULL DEFAULT 0,
    Bl_CRM_post bit NOT NULL DEFAULT 0,
    str_email_domains varchar(200) NULL
)
GO
CREATE TABLE mailconfigperbrand (
    dealercode varchar(20) NOT NULL,
    make varchar(50) NULL,
    emailleadtonotification varchar(500) NULL
)
GO
CREATE TABLE LeadPostVehicleKey (
    newvehicleid varchar(50) NOT NULL,
    ABTID varchar(50) NULL,
    PWID varchar(50) NULL,
    DXID varchar(50) NULL,
    CGID varchar(50) NULL,
    AMID varchar(50) NULL,
    SAID varchar(50) NULL,
    PVC_id varchar(50) NULL,
    PVC_desc varchar(100) NULL
)
GO
CREATE TABLE ABTLeadPost (
    abtid varchar(50) NOT NULL,
    year varchar(4) NULL,
    make varchar(50) NULL,
    model varchar(50) NULL,
    style varchar(100) NULL
)
GO
CREATE TABLE PWLeadPost (
    pwid varchar(50) NOT NULL,
    year varchar(4) NULL,
    make varchar(50) NULL,
    model varchar(50) NULL,
    style varchar(100) NULL
)
GO
CREATE TABLE DXLeadpost (
    DXid varchar(50) NOT NULL,
    year varchar(4) NULL,
    makeid varchar(20) NULL,
    modelid varchar(20) NULL,
    styleid varchar(20) NULL
)
GO
CREATE TABLE CGLeadPost (
    CGid varchar(50) NOT NULL,
    makeid varchar(20) NULL,
    Modelid varchar(20) NULL
)
GO
CREATE TABLE AMLeadPost (
    amid varchar(50) NOT NULL,
    year varchar(4) NULL,
    make varchar(50) NULL,
    model varchar(50) NULL,
    style varchar(100) NULL
)
GO
CREATE TABLE SALeadPost (
    said varchar(50) NOT NULL,
    year varchar(4) NULL,
    makeid varchar(20) NULL,
    make varchar(50) NULL,
    model varchar(50) NULL
)
GO
CREATE TABLE customparam (
    paramID int IDENTITY(1,1) PRIMARY KEY,
    dealerid varchar(20) NOT NULL
)
GO
CREATE TABLE customparaminfo (
    id int IDENTITY(1,1) PRIMARY KEY,
    paramID int NOT NULL,
    paramValue varchar(1000) NULL,
    transid int NOT NULL
)
GO
-- Leads waiting for the given application: queued (leadstatus 1) for one of its dealers, tries left, not older than the given hours.
CREATE PROCEDURE stp_ldpt_GetLeadRecords @applicationid int, @maxtries int, @maxhours int
AS
BEGIN
    SELECT t.transid, t.dealercode, t.newyear, t.newmake, t.newmodel, t.newstyle, t.newvehicleid, t.zip, t.posttries, t.npl, d.hyperion, d.formatid
    FROM trade t JOIN dealers d ON d.dealerid = t.dealercode
    WHERE t.leadstatus = 1 AND d.applicationid = @applicationid AND t.posttries <= @maxtries
      AND t.createddate >= DATEADD(hour, -@maxhours, GETDATE())
    ORDER BY t.transid;
END
GO
CREATE PROCEDURE stp_leadposting_UpdateLeadPostTries @transid int
AS
BEGIN
    UPDATE trade SET posttries = posttries + 1 WHERE transid = @transid;
END
GO
CREATE PROCEDURE stp_leadposting_UpdateLeadResponse @transid int, @response varchar(8000)
AS
BEGIN
    UPDATE trade SET leadresponse = @response WHERE transid = @transid;
END
GO
CREATE PROCEDURE stp_ldpt_UpdateLeadDisposition @transid int, @disposition varchar(1)
AS
BEGIN
    UPDATE trade SET leaddisposition = @disposition WHERE transid = @transid;
END
GO
-- The lead copy status is the queue status of the lead: 1 created (waiting), 3 sent.
CREATE PROCEDURE stp_updateLeadCopyStatus @transid int, @status int
AS
BEGIN
    UPDATE trade SET leadstatus = @status WHERE transid = @transid;
END
GO
-- Sets the status of the row for the current dealer of the lead, adding that row when it is missing.
CREATE PROCEDURE stp_ldpt_UpdateDistributionStatus @transid int, @status int
AS
BEGIN
    UPDATE tradedistrib SET status = @status
    WHERE transid = @transid AND dealerid = (SELECT t.dealercode FROM trade t WHERE t.transid = @transid);
    INSERT INTO tradedistrib (transid, dealerid, [order], dealerresponse, status)
    SELECT t.transid, t.dealercode, (SELECT ISNULL(MAX(d.[order]), 0) + 1 FROM tradedistrib d WHERE d.transid = t.transid), '', @status
    FROM trade t
    WHERE t.transid = @transid AND NOT EXISTS (SELECT 1 FROM tradedistrib d WHERE d.transid = t.transid AND d.dealerid = t.dealercode);
END
GO
CREATE PROCEDURE stp_etradein_GetDealerInfo @dealerid varchar(20)
AS
BEGIN
    SELECT pingurl, pingdata, posturl, wsposturl, postdata, hyperion, dealertype FROM dealers WHERE dealerid = @dealerid;
END
GO
CREATE PROCEDURE stp_LDPT_GetADFvalues @dealerid varchar(20)
AS
BEGIN
    SELECT prospect_id_source, prospect_vendor_vendorbrand, primary_prospect_source, secondary_prospect_source FROM dealers WHERE dealerid = @dealerid;
END
GO
CREATE PROCEDURE stp_ldpt_GetTradeRecord @transid int
AS
BEGIN
    SELECT name, lastname, staddress, zip, email, phone, phoneext, phone1, phone1ext, kickout2, spanish,
           newyear, newmake, newmodel, newstyle, newcolor, year, make, model, style, miles, color, price, higherprice
    FROM trade WHERE transid = @transid;
END
GO
CREATE PROCEDURE stp_ldpt_GetTradeInfo @transid int
AS
BEGIN
    SELECT year, make, model, style, color, miles, price, higherprice FROM trade WHERE transid = @transid;
END
GO
CREATE PROCEDURE stp_etradein_getTradeInfo @transid int
AS
BEGIN
    SELECT newvehicleid FROM trade WHERE transid = @transid;
END
GO
CREATE PROCEDURE stp_ldpt_GetTradeEquip @transid int
AS
BEGIN
    SELECT name FROM tradedetail WHERE transid = @transid AND type = 'EQUIP' ORDER BY name;
END
GO
CREATE PROCEDURE stp_ldpt_GetTradeCondRep @transid int
AS
BEGIN
    SELECT c.descrip AS Part,
           CASE tcr.item_no WHEN 1 THEN c.desc1 WHEN 2 THEN c.desc2 WHEN 3 THEN c.desc3 ELSE '' END AS Description
    FROM tradecondrep tcr JOIN condrep c ON c.condrepid = tcr.condrepid
    WHERE tcr.transid = @transid
    ORDER BY c.[group], c.descrip;
END
GO
CREATE PROCEDURE stp_etradein_getAppointmentInfo @transid int
AS
BEGIN
    SELECT selecteddate FROM appointment WHERE transid = @transid;
END
GO
CREATE PROCEDURE stp_ldpt_getZipInfo @zip varchar(10)
AS
BEGIN
    SELECT state, city FROM zip WHERE zip = @zip;
END
GO
CREATE PROCEDURE stp_ldpt_GetLeadPostVehicleKey @newvehicleid varchar(50)
AS
BEGIN
    SELECT ABTID, PWID, DXID, CGID, AMID, SAID FROM LeadPostVehicleKey WHERE newvehicleid = @newvehicleid;
END
GO
CREATE PROCEDURE stp_ldpt_Trade_GetNewVehicleInfo @transid int
AS
BEGIN
    SELECT a.make, a.model
    FROM trade t JOIN LeadPostVehicleKey k ON k.newvehicleid = t.newvehicleid JOIN ABTLeadPost a ON a.abtid = k.ABTID
    WHERE t.transid = @transid;
END
GO
CREATE PROCEDURE stp_ldpt_GetABTVehicleData @transid int
AS
BEGIN
    SELECT a.year, a.make, a.model, a.style
    FROM trade t JOIN LeadPostVehicleKey k ON k.newvehicleid = t.newvehicleid JOIN ABTLeadPost a ON a.abtid = k.ABTID
    WHERE t.transid = @transid;
END
GO
CREATE PROCEDURE stp_ldpt_GetPWVehicleData @transid int
AS
BEGIN
    SELECT p.year, p.make, p.model, p.style
    FROM trade t JOIN LeadPostVehicleKey k ON k.newvehicleid = t.newvehicleid JOIN PWLeadPost p ON p.pwid = k.PWID
    WHERE t.transid = @transid;
END
GO
-- DX vehicles are known by the ids of the partner, so the ids stand for make, model and style.
CREATE PROCEDURE stp_ldpt_GetDXVehicleData @transid int
AS
BEGIN
    SELECT x.year, x.makeid AS make, x.modelid AS model, x.styleid AS style
    FROM trade t JOIN LeadPostVehicleKey k ON k.newvehicleid = t.newvehicleid JOIN DXLeadpost x ON x.DXid = k.DXID
    WHERE t.transid = @transid;
END
GO
CREATE PROCEDURE stp_ldpt_GetAMVehicleData @transid int
AS
BEGIN
    SELECT m.year, m.make, m.model, m.style
    FROM trade t JOIN LeadPostVehicleKey k ON k.newvehicleid = t.newvehicleid JOIN AMLeadPost m ON m.amid = k.AMID
    WHERE t.transid = @transid;
END
GO
CREATE PROCEDURE stp_ldpt_GetPVCInfo @transid int
AS
BEGIN
    SELECT k.PVC_id, k.PVC_desc
    FROM trade t JOIN LeadPostVehicleKey k ON k.newvehicleid = t.newvehicleid
    WHERE t.transid = @transid;
END
GO
CREATE PROCEDURE stp_LDPT_getLocationID @transid int
AS
BEGIN
    SELECT d.locationid FROM trade t JOIN dealers d ON d.dealerid = t.dealercode WHERE t.transid = @transid;
END
GO
CREATE PROCEDURE stp_ldpt_getBelteBexParams @transid int
AS
BEGIN
    SELECT d.id1, d.id2 FROM trade t JOIN dealers d ON d.dealerid = t.dealercode WHERE t.transid = @transid;
END
GO
CREATE PROCEDURE stp_leadposting_FC_GetDealerPACode @transid int
AS
BEGIN
    SELECT d.dealerpacode AS DealerPACode FROM trade t JOIN dealers d ON d.dealerid = t.dealercode WHERE t.transid = @transid;
END
GO
CREATE PROCEDURE stp_ldpt_FC_GetDealerBrand @transid int
AS
BEGIN
    SELECT dealerbrand AS DealerBrand FROM trade WHERE transid = @transid;
END
GO
CREATE PROCEDURE stp_LDPT_FC_GetSourceOfData @transid int
AS
BEGIN
    SELECT source_of_data, primary_prospect_source, secondary_prospect_source FROM trade WHERE transid = @transid;
END
GO
CREATE PROCEDURE stp_leadposting_GetContactMe @transid int
AS
BEGIN
    SELECT contactme FROM trade WHERE transid = @transid;
END
GO
CREATE PROCEDURE stp_LDPT_GetVisitorId @transid int
AS
BEGIN
    SELECT visitorid FROM trade WHERE transid = @transid;
END
GO
CREATE PROCEDURE stp_LDPT_GetSalesMatchParams @transid int
AS
BEGIN
    SELECT site, area, creative, dcc, dcp FROM trade WHERE transid = @transid;
END
GO
CREATE PROCEDURE stp_LDS_getCustomParamBydealer @dealerid varchar(20)
AS
BEGIN
    SELECT paramID FROM customparam WHERE dealerid = @dealerid;
END
GO
CREATE PROCEDURE stp_LDS_addCustomParamInfo @paramID int, @paramValue varchar(1000), @transid int
AS
BEGIN
    INSERT INTO customparaminfo (paramID, paramValue, transid) VALUES (@paramID, @paramValue, @transid);
END
GO
CREATE PROCEDURE stp_LDS_getCustomParamInfoByleadID @transid int
AS
BEGIN
    SELECT paramValue FROM customparaminfo WHERE transid = @transid ORDER BY id;
END
GO
CREATE PROCEDURE stp_ldpt_ReadPartnerParam @transid int
AS
BEGIN
    SELECT paramValue AS ParamValue FROM customparaminfo WHERE transid = @transid ORDER BY id;
END
GO
