using System;
using System.Data.Linq.Mapping;
using System.Linq;
using System.Reflection;

namespace TelsaVio
{
    public static class Extras
    {
        /// <summary>
        /// The property mapped with Column(IsPrimaryKey = true); throws unless there is exactly one.
        /// </summary>
        public static PropertyInfo GetPrimaryKey(Type entityType)
        {
            return entityType.GetProperties().Single(p => p.GetCustomAttributes(typeof(ColumnAttribute), true)
                .Cast<ColumnAttribute>().Any(c => c.IsPrimaryKey));
        }
    }
}
