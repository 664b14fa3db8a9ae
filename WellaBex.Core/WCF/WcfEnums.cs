namespace WellaBex.WCF
{
    /// <summary>
    /// Numeric values are fixed, so keep them if they are stored or sent.
    /// </summary>
    public enum BindingEndpointType
    {
        NetNamedPipe = 0,
        WsHttp = 1
    }

    public enum OutlookManagerMode
    {
        Default = 0,
        External = 1,
        // Names the callers use: the add-in inside Outlook (light) and the stand-alone helper exe (heavy).
        Outlook = Default,
        Light = Default,
        StandAloneExe = External,
        Heavy = External
    }
}
