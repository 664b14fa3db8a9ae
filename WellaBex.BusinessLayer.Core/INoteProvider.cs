/*
 * Imports note text, optionally checking uniqueness, and reports the outcome as a bool.
 */
using WellaBex.CommonData;

namespace WellaBex.BusinessLayer
{
    public interface INoteProvider
    {
        bool ImportNote(string note, bool checkUniqueness);
    }
}
