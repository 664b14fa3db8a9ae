namespace WellaBex.Integration.Outlook.OutlookSync
{
	/// <summary>
	/// What to do when a filed message has no matching contact.
	/// </summary>
	public enum ImportOutlookItemCreateContactMode
		{
			AlwaysSkip,
			AlwaysCreate,
			/// <summary>
			/// Asks the user each time.
			/// </summary>
			AskUser,
			/// <summary>
			/// No contact is created (the name the main program's service uses).
			/// </summary>
			None = AlwaysSkip,
			/// <summary>
			/// A new contact is made from the address (the name the main program's service uses).
			/// </summary>
			AllowToCreate = AlwaysCreate
		}
}
