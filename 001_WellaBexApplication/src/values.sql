/*
  WellaBex local database: starting rows. Read by MainForm.CreateLocalDatabase as the embedded resource
  WellaBex.Application.values.sql when it is asked to create values; statements are split at lines
  holding only ';'. Only rows the code looks up by a fixed id are here:
  - the five default access profiles (ObjectPermissions.GetDefaultProfileIds, NamedObjects of type
    ObjectTypeID.AccessProfileID), stored as ObjectPermissions.GetAccessProfiles builds them for a
    database that has none (enabled, XmlData = AccessProfileXmlData with DataAccess = the name);
  - the Email and Meeting activity types (TActivityType.ActivityTypeEmailID / ActivityTypeMeetingID,
    as ActivityType.GetKnownType would insert them);
  - the account billing and shipping address coordinate types (Coords.CoordTypeID_AccountBillingAddress /
    CoordTypeID_AccountShipmentAddress) as members of their groups (ObjectTypeID.CoordTypeId_AccountBillingAddressTypeId /
    CoordTypeId_AccountShippingAddressTypeId): Coords.GetCoord finds a stored address only when its type is
    a NamedObjects member of the group, so without them a saved shipping address reads back as Nothing.
  Each comment stands alone between ';' lines.
*/
;
INSERT INTO [NamedObjects] ([ID], [ObjectTypeID], [Name], [Order], [Enabled], [XmlData], [LastEditDate], [CreationDate]) VALUES ('CCCB63C2-BCCC-4BCF-AB35-057266D01238', '67E644D4-0A06-4245-9100-1BABDA8E845D', 'All', 1, 1, '<AccessProfileXmlData><DataAccess>All</DataAccess></AccessProfileXmlData>', '19000101', '19000101')
;
INSERT INTO [NamedObjects] ([ID], [ObjectTypeID], [Name], [Order], [Enabled], [XmlData], [LastEditDate], [CreationDate]) VALUES ('DF1A988B-3312-428C-8FEB-23E9BDAD747F', '67E644D4-0A06-4245-9100-1BABDA8E845D', 'Manager', 2, 1, '<AccessProfileXmlData><DataAccess>Manager</DataAccess></AccessProfileXmlData>', '19000101', '19000101')
;
INSERT INTO [NamedObjects] ([ID], [ObjectTypeID], [Name], [Order], [Enabled], [XmlData], [LastEditDate], [CreationDate]) VALUES ('7B392907-D9A7-4870-B10E-3C86962F3472', '67E644D4-0A06-4245-9100-1BABDA8E845D', 'Team', 3, 1, '<AccessProfileXmlData><DataAccess>Team</DataAccess></AccessProfileXmlData>', '19000101', '19000101')
;
INSERT INTO [NamedObjects] ([ID], [ObjectTypeID], [Name], [Order], [Enabled], [XmlData], [LastEditDate], [CreationDate]) VALUES ('A2AD483E-8FD0-4822-AC0E-CD85D8C00438', '67E644D4-0A06-4245-9100-1BABDA8E845D', 'Individual', 4, 1, '<AccessProfileXmlData><DataAccess>Individual</DataAccess></AccessProfileXmlData>', '19000101', '19000101')
;
INSERT INTO [NamedObjects] ([ID], [ObjectTypeID], [Name], [Order], [Enabled], [XmlData], [LastEditDate], [CreationDate]) VALUES ('0A5ED804-CD8F-4B11-AC81-635D0606EC68', '67E644D4-0A06-4245-9100-1BABDA8E845D', 'Terminated', 5, 1, '<AccessProfileXmlData><DataAccess>Terminated</DataAccess></AccessProfileXmlData>', '19000101', '19000101')
;
INSERT INTO [ActivityTypes] ([ActivityTypeId], [Name], [Order], [Enabled], [LastEditDate], [CreationDate]) VALUES ('9FCD59CB-ABF4-4ACC-BDE8-4228D97A2D7C', 'Email', 1, 1, '19000101', '19000101')
;
INSERT INTO [ActivityTypes] ([ActivityTypeId], [Name], [Order], [Enabled], [LastEditDate], [CreationDate]) VALUES ('38E9906B-B5C4-4847-A498-47D513BA05FE', 'Meeting', 2, 1, '19000101', '19000101')
;
INSERT INTO [NamedObjects] ([ID], [ObjectTypeID], [Name], [Order], [Enabled], [LastEditDate], [CreationDate]) VALUES ('454AC600-93DE-4452-961B-C678E86F92D7', '4EE88E82-0B04-48AA-B186-BA685D4AD743', 'Billing Address', 1, 1, '19000101', '19000101')
;
INSERT INTO [NamedObjects] ([ID], [ObjectTypeID], [Name], [Order], [Enabled], [LastEditDate], [CreationDate]) VALUES ('0B55A52A-4FB8-4E7D-8E93-FB8E69902F90', '51DE3357-FAE5-4BAC-9634-C641DDAEDC24', 'Shipping Address', 1, 1, '19000101', '19000101')
;
