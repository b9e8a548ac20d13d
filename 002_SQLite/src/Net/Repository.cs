/*
 * Generic asynchronous repository that passes every operation to the one SQLiteAsyncConnection
 * given to its constructor. Reads start from Table<T>, may be filtered and ordered, and run
 * through ToListAsync, FindAsync or CountAsync. Writes hand the entity straight to InsertAsync,
 * UpdateAsync or DeleteAsync. The connection is the only state, so instances built on
 * App.SqlConnection share one database.
 */
using System;
using System.Linq;
using System.Collections.Generic;
using System.Linq.Expressions;
using System.Threading.Tasks;
using System.Collections.ObjectModel;

namespace SQLite.Net
{
    public class Repository<T> : IReposaitory<T> where T : Entity, new()
    {
        private SQLiteAsyncConnection _db;

        public Repository(SQLiteAsyncConnection db)
        {
            _db = db;
        }

        public async Task<List<T>> Get()
        {
            return await _db.Table<T>().ToListAsync();
        }

        public async Task<T> Get(Expression<Func<T, bool>> predicate)
        {
            return await _db.FindAsync<T>(predicate);
        }

        public async Task<T> Get(int id)
        {
            return await _db.FindAsync<T>(id);
        }

        /// <summary>
        /// The filter is applied before the sort. With both null, every row of the table comes back
        /// unsorted.
        /// </summary>
        public async Task<ObservableCollection<T>> Get<TValue>(Expression<Func<T, bool>> predicate = null, Expression<Func<T, TValue>> orderBy = null)
        {
            AsyncTableQuery<T> result = _db.Table<T>();

            if (predicate != null)
            {
                result = result.Where(predicate);
            }

            if (orderBy != null)
            {
                result = result.OrderBy<TValue>(orderBy);
            }

            // The fetched list is copied item by item into an ObservableCollection, so later adds
            // and removes raise change notifications.
            ObservableCollection<T> collection = new ObservableCollection<T>();
            List<T> list = await result.ToListAsync();

            foreach (T item in list)
            {
                collection.Add(item);
            }

            return collection;
        }

        public AsyncTableQuery<T> AsQueryable()
        {
            return _db.Table<T>();
        }

        public async Task<int> Insert(T entity)
        {
            return await _db.InsertAsync(entity);
        }

        public async Task<int> Update(T entity)
        {
            return await _db.UpdateAsync(entity);
        }

        public async Task<int> Delete(T entity)
        {
            return await _db.DeleteAsync(entity);
        }

        /// <summary>
        /// With no predicate this counts every row in the table.
        /// </summary>
        public async Task<int> Count(Expression<Func<T, bool>> predicate = null)
        {
            var query = _db.Table<T>();

            if (predicate != null)
            {
                query = query.Where(predicate);
            }

            return await query.CountAsync();
        }
    }
}
