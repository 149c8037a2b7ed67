-- SE0085OD: application roles and employees of 010's SE0085ODEntities (T2DS_FIT SE0085ODDataDb.ssdl).
CREATE TABLE dbo.AppList (
    AppAbbrv varchar(255) NULL,
    AppActive bit NULL,
    AppId int IDENTITY(1,1) NOT NULL PRIMARY KEY,
    AppMask01 bigint NULL,
    AppMask02 bigint NULL,
    AppMask03 bigint NULL,
    AppName varchar(255) NULL,
    AppStartLoc varchar(255) NULL,
    AppURL varchar(255) NULL,
    AppValue int NOT NULL,
    CreateDate datetime NULL,
    CreatedBy varchar(255) NULL,
    UpdateDate datetime NULL,
    UpdatedBy varchar(255) NULL
);
CREATE TABLE dbo.RoleAppAssign (
    AppId int NULL,
    CreateDate datetime NULL,
    CreatedBy varchar(255) NULL,
    EffEndDate datetime NULL,
    EffStartDate datetime NULL,
    EmployeeId int NOT NULL,
    RoleAppAssignId int IDENTITY(1,1) NOT NULL PRIMARY KEY,
    RoleId int NOT NULL,
    UpdateDate datetime NULL,
    UpdatedBy varchar(255) NULL
);
CREATE TABLE dbo.RolePermissions (
    CreateDate datetime NULL,
    CreatedBy varchar(255) NULL,
    CreatePermission int NULL,
    DeletePermission int NULL,
    EffEndDate datetime NULL,
    FieldName varchar(255) NULL,
    ReadPermission int NULL,
    RoleId int NOT NULL,
    RolePermissionsId int IDENTITY(1,1) NOT NULL PRIMARY KEY,
    ScreenId int NOT NULL,
    UpdateDate datetime NULL,
    UpdatedBy varchar(255) NULL,
    UpdatePermission int NULL
);
CREATE TABLE dbo.Role (
    CreateDate datetime NULL,
    CreatedBy varchar(255) NULL,
    EffEndDate datetime NULL,
    EffStartDate datetime NULL,
    RoleId int IDENTITY(1,1) NOT NULL PRIMARY KEY,
    RoleName varchar(255) NULL,
    RoleValue int NOT NULL,
    UpdateDate datetime NULL,
    UpdatedBy varchar(255) NULL
);
CREATE TABLE dbo.Screen (
    AppId int NOT NULL,
    CreateDate datetime NULL,
    CreatedBy varchar(255) NULL,
    EffEndDate datetime NULL,
    EffStartDate datetime NULL,
    ScreenId int IDENTITY(1,1) NOT NULL PRIMARY KEY,
    ScreenName varchar(255) NULL,
    UpdateDate datetime NULL,
    UpdatedBy varchar(255) NULL
);
CREATE TABLE dbo.SEEmployee (
    CreateDate datetime NULL,
    CreatedBy varchar(255) NULL,
    CTAssocId int NULL,
    EffEndDate datetime NULL,
    EffStartDate datetime NULL,
    EmployeeBadgeNum varchar(255) NULL,
    EmployeeBusTitle varchar(255) NULL,
    EmployeeBusUnit varchar(255) NULL,
    EmployeeCostCenter varchar(255) NULL,
    EmployeeEmail varchar(255) NULL,
    EmployeeExt varchar(255) NULL,
    EmployeeFirstName varchar(255) NULL,
    EmployeeHireDate datetime NULL,
    EmployeeId int IDENTITY(1,1) NOT NULL PRIMARY KEY,
    EmployeeLastName varchar(255) NULL,
    EmployeeLogin varchar(255) NULL,
    EmployeeMgrFirstName varchar(255) NULL,
    EmployeeMgrGUID varchar(255) NULL,
    EmployeeMgrLastName varchar(255) NULL,
    EmployeeNickName varchar(255) NULL,
    EmployeePhone varchar(255) NULL,
    EmployeeShift varchar(255) NULL,
    EmployeeStatus varchar(255) NULL,
    EmployeeYearsService int NULL,
    GlobalSEEmployeesID varchar(255) NULL,
    UpdateDate datetime NULL,
    UpdatedBy varchar(255) NULL
);
