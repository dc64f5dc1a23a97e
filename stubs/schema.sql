-- Replacement for the host's SQL Server database, which can't be had here: the tables that the
-- plug-in reads and its three procedures, as PostgreSQL functions that return XML text (NULL where
-- nothing is found). The helpers in this folder call them.

CREATE TABLE Store (
    StoreCode integer PRIMARY KEY,
    StoreBrandName text, StoreName text NOT NULL,
    Address1 text, Address2 text, Address3 text, CityName text, Pincode text,
    Email text, LandLine text, Mobile text,
    TINNumber text, CSTNumber text, DLNumber text,
    Precision integer
);

CREATE TABLE BillHeader (
    StoreCode integer NOT NULL REFERENCES Store,
    BillDate date NOT NULL, BillSeries text NOT NULL, BillNumber integer NOT NULL,
    CustomerCode integer NOT NULL DEFAULT 0,
    BillAmount numeric(14, 2) NOT NULL, TotalVAT numeric(14, 2) NOT NULL,
    PRIMARY KEY (StoreCode, BillDate, BillSeries, BillNumber)
);

CREATE TABLE BillDetail (
    StoreCode integer NOT NULL, BillDate date NOT NULL, BillSeries text NOT NULL, BillNumber integer NOT NULL,
    SNo integer NOT NULL,
    Quantity numeric(14, 3) NOT NULL, ProductName text NOT NULL, BatchDescription text,
    MfgDate date, ExpDate date, PackageInformation text,
    Price numeric(14, 2) NOT NULL, GrossAmount numeric(14, 2) NOT NULL,
    TaxRate numeric(5, 2) NOT NULL, TaxAmount numeric(14, 2) NOT NULL,
    PRIMARY KEY (StoreCode, BillDate, BillSeries, BillNumber, SNo),
    FOREIGN KEY (StoreCode, BillDate, BillSeries, BillNumber) REFERENCES BillHeader
);

CREATE TABLE OptionParameter (
    ParameterID integer PRIMARY KEY, OptionGroupID integer NOT NULL,
    ParameterKey text NOT NULL UNIQUE, ParameterValue text,
    IsStoreSpecific boolean NOT NULL DEFAULT false
);

CREATE TABLE Option4Store (
    OptionGroupID integer NOT NULL, ParameterID integer NOT NULL REFERENCES OptionParameter,
    StoreCode integer NOT NULL REFERENCES Store, StoreSpecificValue text,
    PRIMARY KEY (OptionGroupID, ParameterID, StoreCode)
);

-- <StoreDetails><Store .../></StoreDetails>, every attribute present, empty where the store has no value.
CREATE FUNCTION ssp_GetStoreDetails4PrintOut(p_store_code text) RETURNS text LANGUAGE sql STABLE AS $$
    SELECT xmlelement(name "StoreDetails", xmlelement(name "Store", xmlattributes(
        coalesce(StoreBrandName, '') AS "StoreBrandName", StoreName AS "StoreName",
        coalesce(Address1, '') AS "Address1", coalesce(Address2, '') AS "Address2",
        coalesce(Address3, '') AS "Address3", coalesce(CityName, '') AS "CityName",
        coalesce(Pincode, '') AS "Pincode", coalesce(Email, '') AS "Email",
        coalesce(LandLine, '') AS "LandLine", coalesce(Mobile, '') AS "Mobile",
        coalesce(TINNumber, '') AS "TINNumber", coalesce(CSTNumber, '') AS "CSTNumber",
        coalesce(DLNumber, '') AS "DLNumber", coalesce(Precision::text, '') AS "Precision")))::text
    FROM Store WHERE StoreCode = p_store_code::integer
$$;

-- <BillInfo><BillHeader CustomerCode BillNumber BillDate BillAmount TotalVAT/></BillInfo>
CREATE FUNCTION ssp_BillCopyHeader4Print(p_bill_date timestamp, p_series text, p_number integer, p_store integer)
RETURNS text LANGUAGE sql STABLE AS $$
    SELECT xmlelement(name "BillInfo", xmlelement(name "BillHeader", xmlattributes(
        CustomerCode AS "CustomerCode", BillNumber AS "BillNumber",
        to_char(BillDate, 'DD/MM/YYYY') AS "BillDate",
        BillAmount AS "BillAmount", TotalVAT AS "TotalVAT")))::text
    FROM BillHeader
    WHERE StoreCode = p_store AND BillDate = p_bill_date::date AND BillSeries = p_series AND BillNumber = p_number
$$;

-- <BillInfo><Products .../>...</BillInfo>, a line each, formatted by the two to_char patterns.
CREATE FUNCTION ssp_BillCopyDetail4Print(p_bill_date timestamp, p_series text, p_number integer, p_store integer,
                                         p_amount_format text, p_quantity_format text)
RETURNS text LANGUAGE sql STABLE AS $$
    SELECT xmlelement(name "BillInfo", xmlagg(xmlelement(name "Products", xmlattributes(
        SNo AS "SNo", to_char(Quantity, p_quantity_format) AS "Quantity",
        ProductName AS "ProductName", BatchDescription AS "BatchDescription",
        to_char(MfgDate, 'MM/YY') AS "MfgDate", to_char(ExpDate, 'MM/YY') AS "ExpDate",
        to_char(Price, p_amount_format) AS "Price", to_char(GrossAmount, p_amount_format) AS "GrossAmount",
        to_char(TaxRate, p_amount_format) || '%' AS "Tax", to_char(TaxAmount, p_amount_format) AS "TaxAmount",
        PackageInformation AS "PackageInformation")) ORDER BY SNo))::text
    FROM BillDetail
    WHERE StoreCode = p_store AND BillDate = p_bill_date::date AND BillSeries = p_series AND BillNumber = p_number
    HAVING count(*) > 0
$$;
