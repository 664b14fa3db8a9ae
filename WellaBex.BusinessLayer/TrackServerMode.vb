''' <summary>
''' How the sync server keeps track of this client's device id (ServerDbInfo.TrackServerMode).
''' </summary>
Public Enum TrackServerMode
	''' <summary>
	''' Older servers: the device id is restricted to what the server hands out.
	''' </summary>
	RestrictedServerDeviceid = 1
	''' <summary>
	''' The server keeps the client's device id (VersionOption.KeepServerDeviceID).
	''' </summary>
	DeviceIdOnServer = 2
End Enum
