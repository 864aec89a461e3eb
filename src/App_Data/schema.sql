CREATE TABLE [SystemSettings] ([WebsiteOnOrOffline] NVARCHAR(10), [AuthenticationTypeID] INT)
GO
CREATE TABLE [Sites] ([SiteID] INT PRIMARY KEY, [SiteLocation] NVARCHAR(100))
GO
CREATE TABLE [ADDomains] ([ADDomainID] INT PRIMARY KEY, [NetBIOSName] NVARCHAR(50), [FQDN] NVARCHAR(255), [LDAPPath] NVARCHAR(255))
GO
CREATE TABLE [UserAccounts] ([UserID] NVARCHAR(255) PRIMARY KEY, [FirstName] NVARCHAR(100), [Surname] NVARCHAR(100), [EnableVisualHoverEffects] INT)
GO
CREATE TABLE [UserPermissions] ([UserID] NVARCHAR(255), [Permission] NVARCHAR(100))
GO
CREATE TABLE [SecurityGroups] ([SecurityGroupID] INT PRIMARY KEY, [SecurityGroupName] NVARCHAR(255), [Description] NVARCHAR(255), [ADSecurityGroup] INT, [ADDomainID] INT, [ADSyncTime] DATETIME, [ObjectSID] NVARCHAR(100), [PAReadID] INT, [LDAP] NVARCHAR(255), [SiteID] INT)
GO
CREATE TABLE [SecurityGroupsMembership] ([SecurityGroupID] INT, [UserID] NVARCHAR(255))
GO
CREATE TABLE [Passwords] ([PasswordID] INT PRIMARY KEY, [SecurityGroupID] INT, [UserName] NVARCHAR(255), [Password] NVARCHAR(255))
GO
CREATE TABLE [AuditLog] ([AuditEventType] NVARCHAR(100), [AuditEventDescription] NVARCHAR(1000), [UserID] NVARCHAR(255), [EventDateTime] DATETIME)
GO
CREATE TABLE [GridLayouts] ([UserID] NVARCHAR(255), [PageName] NVARCHAR(255), [PageSize] INT, [SortExpression] NVARCHAR(255))
GO
CREATE PROCEDURE [spSecurityGroups_GetAll]
AS
SELECT sg.SecurityGroupID, sg.SecurityGroupName, sg.Description, sg.ADSecurityGroup, d.NetBIOSName AS ADDomainNetBIOS, sg.ADSyncTime, sg.ObjectSID, d.FQDN, sg.PAReadID, d.LDAPPath AS ADDomainLDAP, sg.SiteID, sg.LDAP, s.SiteLocation,
    (SELECT COUNT(*) FROM SecurityGroupsMembership m WHERE m.SecurityGroupID = sg.SecurityGroupID) AS Members
FROM SecurityGroups sg
LEFT JOIN ADDomains d ON d.ADDomainID = sg.ADDomainID
LEFT JOIN Sites s ON s.SiteID = sg.SiteID
ORDER BY sg.SecurityGroupName
GO
CREATE PROCEDURE [spSecurityGroups_CountPasswords] @SecurityGroupID INT
AS
SELECT COUNT(*) FROM Passwords WHERE SecurityGroupID = @SecurityGroupID
GO
CREATE PROCEDURE [spSecurityGroups_Delete] @SecurityGroupID INT, @SecurityGroupName NVARCHAR(255)
AS
DELETE FROM SecurityGroupsMembership WHERE SecurityGroupID = @SecurityGroupID;
DELETE FROM SecurityGroups WHERE SecurityGroupID = @SecurityGroupID
GO
