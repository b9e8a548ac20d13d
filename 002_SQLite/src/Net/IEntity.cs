/*
 * Contract for stored objects that expose a read-only integer ID.
 */
namespace SQLite.Net
{
    public interface IEntity
    {
        int ID { get;  }
    }

 
}
