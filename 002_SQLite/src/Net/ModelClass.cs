/*
 * Empty class in the SQLite.Net namespace with no members.
 */
using SQLite;

namespace SQLite.Net
{
    public class ModelClass
    {
    }
}
