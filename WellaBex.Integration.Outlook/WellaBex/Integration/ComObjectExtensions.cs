namespace WellaBex.Integration
{
    /// <summary>ComHelper's late-bound calls written as methods of the object.</summary>
    public static class ComObjectExtensions
    {
        public static object GetProperty(this object o, string propName)
        {
            return ComHelper.GetProperty(o, propName);
        }

        public static object RunMethod(this object o, string methodName, params object[] parameters)
        {
            return ComHelper.RunMethod(o, methodName, parameters);
        }

        public static bool SetPropertyIfDifferent(this object o, string propName, object value)
        {
            return ComHelper.SetPropertyIfDifferent(o, propName, value);
        }
    }
}
