namespace WellaBex
{
    /// <summary>
    /// Where an exception happened; decides how its message is put to the user.
    /// </summary>
    public enum ExceptionContext
    {
        UserMessage,
        Background,
        Login,
        ContactingOurServer,
        ContactingThirdPartyServer
    }
}
