/*
 * Builds LINQ operators at run time for queries whose element type is known only as a Type. Each
 * method creates an Expression.Call to a static Queryable or Enumerable method over the source's
 * expression and passes it to the source's provider. Skip, Take and the ordering methods return
 * new deferred queries through CreateQuery. Count and ToArray run the query at once through
 * Execute. Because each result wraps the previous expression, calls can be chained.
 */
using System;
using System.Linq;
using System.Collections;
using System.Collections.Generic;
using System.Linq.Expressions;
namespace TelsaVio
{
    public static  class LinqExtensions
    {
        public static IQueryable<T> OrderBySQLSyntax<T>(this IQueryable<T> source, string sPropertyParameter)
        {
            // The string is split at the first space into at most two parts, so "Price DESC" gives
            // {"Price","DESC"}; only an exact, case-sensitive "DESC" sorts descending, so "desc"
            // sorts ascending.
            string[] parameters=sPropertyParameter.Split(new char[] { ' ' }, 2);
            bool isDesc = (parameters.Length == 2 && string.Equals(parameters[1], "DESC"));
           
            return (IQueryable<T>)source.OrderByExtension(parameters[0], isDesc);
        }
        public static IQueryable OrderByExtension(this IQueryable source, string propertyName, bool descending)
        {
            
            ParameterExpression parameter = Expression.Parameter(source.ElementType, "x");
            // Builds x => x.Name; PropertyOrField throws if the element type has no such member.
            // The body's type becomes OrderBy's second generic argument.
            LambdaExpression lambda = Expression.Lambda(Expression.PropertyOrField(parameter,
            propertyName), parameter);
            Type type = typeof(Queryable);
            string method = descending ? "OrderByDescending" : "OrderBy";
            Type[] types = new Type[] { source.ElementType, lambda.Body.Type };
            Expression mce = Expression.Call(type, method, types,
            source.Expression, lambda);

            return source.Provider.CreateQuery(mce);
        }
        public static int CountExtension(this IQueryable source)
        {

            Type type = typeof(Queryable);
            string countmethod = "Count";
            Type[] countTypes = new Type[] { source.ElementType };
            Expression count = Expression.Call(type, countmethod, countTypes, source.Expression);
          return  source.Provider.Execute<int>(count);
        }
        public static IEnumerable ToArrayExtension(this IQueryable source)
        {

            // ToArray comes from Enumerable, not Queryable, so the provider's Execute must accept
            // an Enumerable call.
            Type type = typeof(System.Linq.Enumerable);
            string castmethod = "ToArray";
            Type[] castTypes = new Type[] { source.ElementType };
            Expression result = Expression.Call(type, castmethod, castTypes, source.Expression);
           return source.Provider.Execute<IEnumerable>(result);
        }
        public static IQueryable SkipExtension(this IQueryable source, int iSkip)
        {

            Type type = typeof(Queryable);
            string skipmethod = "Skip";
            Type[] skipTypes = new Type[] { source.ElementType };
            // The skip count is embedded in the tree as a constant.
            Expression result = Expression.Call(type, skipmethod, skipTypes,source.Expression,Expression.Constant(iSkip));
            return source.Provider.CreateQuery(result);
        }
        public static IQueryable TakeExtension(this IQueryable source, int iTake)
        {

            Type type = typeof(Queryable);
            string takemethod = "Take";
            Type[] takeTypes = new Type[] { source.ElementType };
            Expression result = Expression.Call(type, takemethod, takeTypes, source.Expression, Expression.Constant(iTake));
            return source.Provider.CreateQuery(result);
        }
    }
}
