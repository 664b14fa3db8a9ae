using WellaBex.BusinessLayer;

namespace WellaBex.Application
{
    /// <summary>
    /// A view whose selected business objects can be dragged onto a folder or another view.
    /// </summary>
    public interface IDragDropObjectsProvider
    {
        /// <summary>
        /// The selected objects; silent suppresses messages to the user while they are loaded.
        /// </summary>
        object[] GetSelectedObjects(bool silent);

        ObjectType ObjectType { get; }
    }
}
