namespace WellaBex
{
    /// <summary>
    /// Registered in the service map for T when T needs to be chosen or built at run time;
    /// GCF.GetService&lt;T&gt; calls Create when T itself is not registered.
    /// </summary>
    public interface IClassFactory<T>
    {
        T Create();
    }
}
