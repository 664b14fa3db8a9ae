using System;

namespace WellaBex.Windows
{
	/// <summary>
	/// Keeps a user's preference documents in the connected database, by preference id.
	/// </summary>
	public interface IUserPreferenceStorage
	{
		string ConnectionKey { get; }
		string GetUserPreferenceDocument(Guid preferenceId);
		void SetUserPreferenceDocument(Guid preferenceId, string documentContent);
	}
}
