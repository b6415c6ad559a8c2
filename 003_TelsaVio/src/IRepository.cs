using System.Linq;
using System.Collections.Generic;

namespace TelsaVio
{
    /// <summary>
    /// The following interface is used as a contract for the Repository implementation
    /// </summary>
    public interface IRepository<T>
        where T : class
    {
        T GetById(int id);

        /// <summary>
        /// Returns a query, so filters are applied before the database runs it.
        /// </summary>
        IQueryable<T> GetAll();

        void InsertOnSubmit(T entity);

        void DeleteOnSubmit(T entity);

        /// <summary>
        /// logicalDelete chooses between marking the row and removing it.
        /// </summary>
        void DeleteOnSubmit(T entity, bool logicalDelete);

        void DeleteAllOnSubmit(IEnumerable<T> entities);

        void DeleteAllOnSubmit(IEnumerable<T> entities, bool logicalDelete);

        /// <summary>
        /// Pending inserts and deletes reach the database only here.
        /// </summary>
        void SubmitChanges();
    }
}
