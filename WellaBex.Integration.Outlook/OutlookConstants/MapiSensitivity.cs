namespace WellaBex.Integration.Outlook
{
    /// <summary>The item sensitivity values of Outlook (OlSensitivity): a normal, public item is 0.</summary>
    public enum MapiSensitivity
    {
        dynPublic = 0
    }
}
