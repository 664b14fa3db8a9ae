namespace WellaBex
{
    /// <summary>
    /// An object kept beside a business object, told of its property changes and of its saving.
    /// </summary>
    public interface IBusinessCoObject
    {
        void OnPropertyChanged(string propertyName);
        void OnSaved();
    }
}
