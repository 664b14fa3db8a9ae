/*
 * Exposes an object's key as a read-only byte array property.
 */
namespace WellaBex.BusinessLayer
{
    public interface IHasBinaryKey
    {
        byte[] BinaryKey { get; }
    }
}
