-- A season's invoicing database (<season folder>\DB\GInvoicing.mdb).
CREATE TABLE Invoice (CompanyCode VARCHAR(10) NOT NULL, InvoiceNumber VARCHAR(20) NOT NULL, InvoiceDate DATETIME, Amount DOUBLE NOT NULL DEFAULT 0, PRIMARY KEY (CompanyCode, InvoiceNumber));
