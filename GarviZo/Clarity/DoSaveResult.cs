namespace GarviZo.Clarity
{
	/// <summary>
	/// What a save to WellaBex did. ErrorMessage is set only when nothing could be saved; when some
	/// items were saved, the failures are only counted (and logged).
	/// </summary>
	public class DoSaveResult
	{
		public int CountOk { get; set; }

		public int CountError { get; set; }

		public string ErrorMessage { get; set; }
	}
}
