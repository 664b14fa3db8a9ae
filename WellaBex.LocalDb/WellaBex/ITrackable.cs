/*
 * Lets a type hand out its local TrackObject record on request.
 */
namespace WellaBex
{
    public interface ITrackable
    {
        LocalDb.TrackObject LoadTrackingObject();
    }
}
