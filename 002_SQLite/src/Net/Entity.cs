namespace SQLite.Net
{
    /// <summary>
    /// The base row of every table: the primary key, numbered by the database on insert.
    /// </summary>
    public class Entity : IEntity
    {
        [PrimaryKey, AutoIncrement]
        public int ID { get; set; }
    }
}
