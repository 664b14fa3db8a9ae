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
  - the user defined fields that Tools > Customize reads and saves by id (UserDefinedField.GetUserDefinedField):
    the Account Types #1/#2 and Contact Types #1/#2 display names 21, 22, 41, 42, named as
    UserDefinedFieldList.GetUserDefinedFieldList names them for a database that has none, and the task category
    captions 31, 32 (ItemsEditorControl), named as the reports' columns; without a row the fetch gives an empty
    field (id 0) whose save writes nothing;
  - the lead statuses ObjectTypeID.GetKnownLeadStatusID names (Working, Closed, Converted; New is no row) as
    NamedObjects of type ObjectTypeID.LeadStatusID: LeadsView takes a lead's status name from them by id, so
    without them every lead lists as New.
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
INSERT INTO [UserDefinedFields] ([UserDefinedFieldId], [Name], [LastEditDate], [CreationDate]) VALUES (21, 'Type A1', '19000101', '19000101')
;
INSERT INTO [UserDefinedFields] ([UserDefinedFieldId], [Name], [LastEditDate], [CreationDate]) VALUES (22, 'Type A2', '19000101', '19000101')
;
INSERT INTO [UserDefinedFields] ([UserDefinedFieldId], [Name], [LastEditDate], [CreationDate]) VALUES (41, 'Type C1', '19000101', '19000101')
;
INSERT INTO [UserDefinedFields] ([UserDefinedFieldId], [Name], [LastEditDate], [CreationDate]) VALUES (42, 'Type C2', '19000101', '19000101')
;
INSERT INTO [UserDefinedFields] ([UserDefinedFieldId], [Name], [LastEditDate], [CreationDate]) VALUES (31, 'Category 1', '19000101', '19000101')
;
INSERT INTO [UserDefinedFields] ([UserDefinedFieldId], [Name], [LastEditDate], [CreationDate]) VALUES (32, 'Category 2', '19000101', '19000101')
;
INSERT INTO [NamedObjects] ([ID], [ObjectTypeID], [Name], [Order], [Enabled], [LastEditDate], [CreationDate]) VALUES ('E082E8A2-87B9-40B1-8807-0D8A49D6CADE', '5C2FA2A0-26F4-4C8B-A8F0-40130F19C9D2', 'Working', 2, 1, '19000101', '19000101')
;
INSERT INTO [NamedObjects] ([ID], [ObjectTypeID], [Name], [Order], [Enabled], [LastEditDate], [CreationDate]) VALUES ('6C94DB85-4148-4EB4-ADC5-8975423A0ABB', '5C2FA2A0-26F4-4C8B-A8F0-40130F19C9D2', 'Closed', 3, 1, '19000101', '19000101')
;
INSERT INTO [NamedObjects] ([ID], [ObjectTypeID], [Name], [Order], [Enabled], [LastEditDate], [CreationDate]) VALUES ('756CCD8D-2C2C-4B8C-8CBE-3142816E1185', '5C2FA2A0-26F4-4C8B-A8F0-40130F19C9D2', 'Converted', 4, 1, '19000101', '19000101')
;
