-- A season's stock database (<season folder>\DB\GStock.mdb).
CREATE TABLE Stock (CompanyCode VARCHAR(10) NOT NULL, ArticleCode VARCHAR(20) NOT NULL, Quantity INTEGER NOT NULL DEFAULT 0, PRIMARY KEY (CompanyCode, ArticleCode));
CREATE TABLE StockFlow (CompanyCode VARCHAR(10) NOT NULL, ArticleCode VARCHAR(20) NOT NULL, FlowType INTEGER NOT NULL, FlowDate DATETIME, Quantity INTEGER NOT NULL DEFAULT 0);
CREATE TABLE Contingent (CompanyCode VARCHAR(10) NOT NULL, ArticleCode VARCHAR(20) NOT NULL, Quota INTEGER NOT NULL DEFAULT 0, Used INTEGER NOT NULL DEFAULT 0, PRIMARY KEY (CompanyCode, ArticleCode));
