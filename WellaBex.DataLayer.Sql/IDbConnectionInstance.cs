namespace WellaBex.DataLayer
{
	/// <summary>
	/// What a database connection asks of the user at log-on.
	/// </summary>
	public interface IDbConnectionInstance
	{
		bool AllowDefaultLogOn { get; }
		bool RequireUserName { get; }
		bool RequirePassword { get; }
	}
}
