-- Work types, optionally tied to a cost/billing code.
IF NOT EXISTS (SELECT * FROM sysobjects WHERE name = 'tlkpWorkTypes')
CREATE TABLE dbo.tlkpWorkTypes (
 [Work Type Code] varchar(10) NOT NULL PRIMARY KEY, [Work Type Description] varchar(50) NULL,
 WorkTypeLongDesc varchar(255) NULL, CBCode varchar(10) NULL)
GO
