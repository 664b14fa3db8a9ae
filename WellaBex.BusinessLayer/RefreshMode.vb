''' <summary>
''' Flags enum: LoginOnly and ConfigChanged may combine, giving the value 3. The application reads
''' the other names: Full is the refresh at login, CustomizationsOnly the one after a config change.
''' </summary>
<Flags()>
Public Enum RefreshMode
	None = 0
	LoginOnly = 1
	ConfigChanged = 2
	[Default] = None
	Normal = None
	CompleteReload = None
	Full = LoginOnly
	CustomizationsOnly = ConfigChanged
End Enum
