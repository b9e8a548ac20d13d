/*
 * Dept repository on App.SqlConnection; each construction blocks until the Dept table exists.
 */
namespace SQLite.Net
{
    public class DeptController : Repository<Dept>
    {
        public DeptController():base(App.SqlConnection)
        {
            App.SqlConnection.CreateTableAsync<Dept>().Wait();
        }
    }
}
