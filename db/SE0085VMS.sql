-- SE0085VMS: production verification tables read by 012 (model SE0085VMSModel).
CREATE TABLE dbo.ProductVerification (
    ProdVerId int IDENTITY(1,1) NOT NULL,
    OrdSectsId int NOT NULL,
    VPointId int NOT NULL,
    ProdVerNonConfExist bit NOT NULL,
    ProdVerComments nvarchar(255) NULL,
    ProdVerUpdatedDt datetime NOT NULL,
    PRIMARY KEY (ProdVerId)
);
GO

CREATE TABLE dbo.QCVerificationPoint (
    VPointId int NOT NULL,
    VPointName nvarchar(255) NULL,
    PRIMARY KEY (VPointId)
);
GO

CREATE TABLE dbo.ProductNonConformance (
    NonConfId int IDENTITY(1,1) NOT NULL,
    ProdVerId int NOT NULL,
    DispositionId int NOT NULL,
    NonConfQty smallint NULL,
    PRIMARY KEY (NonConfId)
);
GO

CREATE TABLE dbo.Disposition (
    DispositionId int NOT NULL,
    DispositionValue int NOT NULL,
    DispositionDesc nvarchar(255) NULL,
    PRIMARY KEY (DispositionId)
);
GO
