/*
 * Describes one query parameter whose name, SqlDbType, direction and size are fixed at
 * construction, while Value stays settable. LiteFactory.CreateParameter reads the name, type and
 * value to build the engine parameter.
 */
using System.Data;
using SQL.Abstracts;

namespace SQLite.NET
{
    public class SqlParameter : AbstractParameter
    {
        public readonly ParameterDirection _direction;
        public readonly int _size;
        public readonly SqlDbType _dbType;
        public readonly string _name;

        public override ParameterDirection Direction => _direction;
        public override int Size => _size;
        public override SqlDbType Type => _dbType;
        public override string Name => _name;

        public override object Value { get; set; }

        /// <summary>
        /// Direction defaults to Input and size to 0.
        /// </summary>
        public SqlParameter(string parameterName, SqlDbType dbType, object value, ParameterDirection direction = ParameterDirection.Input, int size = 0)
        {
            _name = parameterName;
            _dbType = dbType;
            _direction = direction;
            _size = size;
            Value = value;
        }
    }
}
