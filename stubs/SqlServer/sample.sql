INSERT INTO [SystemSettings] VALUES ('true', 1)
GO
INSERT INTO [Sites] VALUES (0, 'Internal'), (1, 'Sydney Office')
GO
INSERT INTO [ADDomains] VALUES (1, 'EXAMPLE', 'example.local', 'LDAP://127.0.0.1:3890/dc=example,dc=local')
GO
INSERT INTO [UserAccounts] VALUES
 ('EXAMPLE\admin', 'Alice', 'Admin', 1),
 ('EXAMPLE\reader', 'Rita', 'Reader', 0),
 ('EXAMPLE\nobody', 'Ned', 'Nobody', 1),
 ('EXAMPLE\jsmith', 'John', 'Smith', 1),
 ('EXAMPLE\mjones', 'Mary', 'Jones', 1)
GO
INSERT INTO [UserPermissions] VALUES
 ('EXAMPLE\admin', 'SecurityGroupsRead'), ('EXAMPLE\admin', 'SecurityGroupsAdministrator'),
 ('EXAMPLE\reader', 'SecurityGroupsRead')
GO
INSERT INTO [SecurityGroups] VALUES
 (1, 'Administrators', 'Site administrators', 0, NULL, NULL, NULL, NULL, NULL, 0),
 (2, 'Help Desk', 'First line support', 0, NULL, NULL, NULL, NULL, NULL, 0),
 (3, 'Finance', 'Accounts and payroll', 0, NULL, NULL, NULL, NULL, NULL, 1),
 (4, 'Developers', 'Software team', 0, NULL, NULL, NULL, NULL, NULL, 0),
 (5, 'Auditors', '', 0, NULL, NULL, NULL, NULL, NULL, 0),
 (6, 'Contractors', 'External staff', 0, NULL, NULL, NULL, NULL, NULL, 1),
 (7, 'Managers', 'Team leads', 0, NULL, NULL, NULL, NULL, NULL, 0),
 (8, 'Network Team', 'Routers and switches', 0, NULL, NULL, NULL, NULL, NULL, 0),
 (9, 'Domain Admins', 'Directory administrators', 1, 1, '2026-12-01 08:00:00', 'S-1-5-21-1-512', 1, 'cn=Domain Admins,ou=Groups,dc=example,dc=local', 0),
 (10, 'Server Operators', 'Windows server team', 1, 1, '2026-12-01 08:00:00', 'S-1-5-21-1-549', 1, 'cn=Server Operators,ou=Groups,dc=example,dc=local', 0),
 (11, 'Sales', 'Sales staff', 1, 1, '2026-12-01 08:00:00', 'S-1-5-21-1-1101', 1, 'cn=Sales,ou=Groups,dc=example,dc=local', 1),
 (12, 'Web Team', 'Intranet editors', 0, NULL, NULL, NULL, NULL, NULL, 0),
 (13, 'Testers', 'Quality assurance', 0, NULL, NULL, NULL, NULL, NULL, 0),
 (14, 'Support Partners', 'Vendor support access', 0, NULL, NULL, NULL, NULL, NULL, 1)
GO
INSERT INTO [SecurityGroupsMembership] VALUES
 (1, 'EXAMPLE\admin'), (1, 'EXAMPLE\reader'), (2, 'EXAMPLE\reader'), (3, 'EXAMPLE\mjones'),
 (4, 'EXAMPLE\jsmith'), (4, 'EXAMPLE\mjones'), (9, 'EXAMPLE\admin'), (11, 'EXAMPLE\jsmith')
GO
INSERT INTO [Passwords] VALUES
 (1, 1, 'cn=sync,dc=example,dc=local', 'SyncSecret1'),
 (2, 3, 'finance-app', 'Ledger2026')
GO
