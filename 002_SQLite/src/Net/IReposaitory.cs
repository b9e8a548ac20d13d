/*
 * Asynchronous data-access contract for Entity types. It can read all rows, one row by id, rows
 * matching a predicate with optional ordering, or a raw query. It also supports insert, update,
 * delete and count.
 */
using System;
using System.Collections.Generic;
using System.Linq.Expressions;
using System.Threading.Tasks;
using System.Collections.ObjectModel;

namespace SQLite.Net
{
    public interface IReposaitory<T> where T : Entity, new()
    {
        Task<List<T>> Get();
        Task<T> Get(int id);
        Task<ObservableCollection<T>> Get<TValue>(Expression<Func<T, bool>> predicate = null, Expression<Func<T, TValue>> orderBy = null);
        Task<T> Get(Expression<Func<T, bool>> predicate);
        AsyncTableQuery<T> AsQueryable();

        Task<int> Insert(T entity);
        Task<int> Update(T entity);
        Task<int> Delete(T entity);

        Task<int> Count(Expression<Func<T, bool>> predicate = null);
    }
}
