namespace WellaBex
{
    /// <summary>
    /// A business object that co-objects (such as a tracking record) can attach to.
    /// </summary>
    public interface IBusinessObject : IHasId
    {
        void RegisterCoObject(IBusinessCoObject coObject);
        void SetDirty();
    }
}
