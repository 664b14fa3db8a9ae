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
        External = 1
    }
}
