/*
 * Department record with a name and a location.
 */
namespace SQLite.Net
{
    public class Dept : Entity
    {
        public string DName { get; set; }
        public string Loc { get; set; }
    }
}
