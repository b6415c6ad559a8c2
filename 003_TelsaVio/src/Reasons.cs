/*
 * Holds a reason code name and its description as two settable string properties, with no behavior
 * of its own.
 */
using System.Web;
using System.Web.Security;
using System.Web.UI;
using System.Web.UI.WebControls;
using System.Web.UI.WebControls.WebParts;
using System.Web.UI.HtmlControls;
using BRADEZADataAccess;
using System.Data.SqlClient;

namespace TelsaVio
{
    public class Reasons
    {
        public string CODENAME { get; set; }
        public string DESCRIPTION { get; set; }
    }
}
