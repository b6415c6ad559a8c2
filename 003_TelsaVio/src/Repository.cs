using System;
using System.Collections.Generic;
using System.Data;
using System.Data.Linq;
using BRADEZADataAccess;
using System.Linq.Expressions;
using System.Web.UI;
using System.Linq;
using log4net;

namespace TelsaVio
{
  public class Repository<T> : IRepository<T> where T : BaseEntity
  {
    private string _serial;
    private string _userid;
    private string _empnbr;
    private string _loginempnbr;
    /// <summary>
    /// DataContext takes care of the connection between your Object Model and the database.
    /// </summary>
    private readonly INFOHRDBDataContext dataContext;

    public string Serial
    {
      get
      {
        if (_serial == null)
        {
          // Read only on first access and cached, so later changes to the session value are not
          // seen; a missing session key throws a NullReferenceException here.
          _serial = BaseWebContext.Session["SerialNo"].ToString();
        }
        return _serial;
      }
      set
      {
        _serial = value;
      }
    }
    public string UserID
    {
      get
      {
        if (_userid == null)
        {
          _userid = BaseWebContext.Session["UserID"].ToString();
        }
        return _userid;
      }
      set
      {
        _userid = value;
      }
    }

    public string EmpNbr
    {
      get
      {
        if (_empnbr == null)
        {
          _empnbr = BaseWebContext.Session["glbLEE_ID"].ToString();
        }
        return _empnbr;
      }
      set
      {
        _empnbr = value;
      }
    }

    public string LoginEmpnbr
    {
      get
      {
        if (_loginempnbr == null)
        {
          _loginempnbr = BaseWebContext.Session["UserEmpnbr"].ToString();
        }
        return _loginempnbr;
      }
      set
      {
        _loginempnbr = value;
      }
    }

    /// <summary>
    /// Nothing in this class reads this flag.
    /// </summary>
    public Boolean Commit
    {
      get;
      set;
    }

    /// <summary>
    /// Captured once when the repository is constructed, so the session-backed properties read the
    /// session of the request that created this instance, and a repository used outside a request
    /// sees null here.
    /// </summary>
    private System.Web.HttpContext BaseWebContext = System.Web.HttpContext.Current;

    //Initiates the context (SQL Server connection to the database)
    public Repository()
    {
     
      dataContext = new INFOHRDBDataContext();
    }

    //Passes a pre-existing db context around (useful for methods within transactions)
    public Repository(INFOHRDBDataContext ctx)
    {
      // A shared context lets several repositories submit in one unit of work; Dispose then
      // disposes the shared context as well.
      dataContext = ctx;
    }

    //return the base Data Context to the business Layer
    public static INFOHRDBDataContext DBContext
    {
        // Not tied to this repository's context, so changes made through it are not saved by this
        // instance's SubmitChanges.
        get { return BRADEZADataAccess.INFOHRDBDataContext.GetContext(); }
    }
    
    /// <summary>
    /// Virtual GetById that uses Extras for primary key matching.<br/>
    /// Overriden when multiple primary keys.
    /// </summary>
    /// <param name="id">The primary key of the entity, only works for singular primary keys.</param>
    /// <returns>Throws a PrimaryKeyNotFoundException if not found.</returns>
    /// <remarks>
    /// The GetById() function relies on a class extension method that checks for primary keys and returns the property upon which reflection is then called to find
    /// the value at a given Id. For example if Id is 3 it would return an expression of item.PrimaryKey == 3
    /// </remarks>
    public virtual T GetById(int id)
    {
      ParameterExpression typeParam = Expression.Parameter(typeof(T), "item");

      //use one of the handy extension methods to get the primary keys of an entity
      //make sure each entity has one primary key, if it does not, this function will fail).
      Expression<Func<T, bool>> predicate = Expression.Lambda<Func<T, bool>>(Expression.Equal(Expression.Property(typeParam, Extras.GetPrimaryKey(typeof(T))), Expression.Constant(Convert.ChangeType(id, Extras.GetPrimaryKey(typeof(T)).PropertyType))), typeParam);

      //evaluate immediatly, might want to return an IQueryable instead depending on use
      T item = GetAll().Where(predicate).SingleOrDefault();
      
      // throw a PrimaryKeyNotFoundException if it does not exist
      if (item == null)
        throw new PrimaryKeyNotFoundException(string.Format("No {0} with primary key {1} found", typeof(T).FullName, id));

      return item;
    }

    /// <summary>
    /// Returns a table based on business object type.
    /// </summary>
    public virtual IQueryable<T> GetAll()
    {
      return dataContext.GetTable<T>();
    }

    public virtual void InsertOnSubmit(T entity)
    {
      GetTable().InsertOnSubmit(entity);
    }

    public virtual void DeleteOnSubmit(T entity, bool logicalDelete)
    {
      //We use modified date as soft delete
      if (logicalDelete)
      {
          // A soft delete only stamps the date and queues nothing, so the row stays in the table
          // and the change is saved only if this entity is tracked by the context when
          // SubmitChanges runs.
          entity.ModifiedDate = DateTime.Now;
          return;
      }

      
      GetTable().DeleteOnSubmit(entity);
      
    }

    public virtual void DeleteOnSubmit(T entity)
    {
      // Defaults to a soft delete; pass false to the two-argument overload to remove the row.
      DeleteOnSubmit(entity, true);
    }

    public virtual void DeleteAllOnSubmit(IEnumerable<T> entities, bool logicalDelete)
    {
      if (logicalDelete)
      {
          // One timestamp is taken for the whole batch so every entity gets the same ModifiedDate.
          DateTime date = DateTime.Now;

          foreach (T entity in entities)
          {
              entity.ModifiedDate = date;
          }
          return;
      }

      GetTable().DeleteAllOnSubmit(entities);

    }

    public virtual void DeleteAllOnSubmit(IEnumerable<T> entities)
    {
      // Defaults to a soft delete, the same as the single-entity overload.
      DeleteAllOnSubmit(entities, true);
    }

    public virtual void SubmitChanges()
    {
      dataContext.SubmitChanges();
    }

    public virtual ITable GetTable()
    {
      return dataContext.GetTable<T>();
    }

    /// <summary>
    /// Returns the number of records in the table.
    /// </summary>
    public int Count()
    {
      return dataContext.GetTable<T>().Count();
    }

    public void Dispose()
    {
      if (dataContext!=null)
       dataContext.Dispose();
    }
}
}
