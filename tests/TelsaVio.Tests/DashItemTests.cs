/*
 * Tests of the dashboard item list and of the overrides for each serial, against the database. The
 * constructor signs in and removes the test's item and this serial's overrides, so each test
 * starts without them. Each test writes in one context and checks in a new one, so the asserts
 * read stored rows and not objects the context had cached.
 */
using BRADEZADataAccess;
using Xunit;

namespace TelsaVio.Tests
{
    /// <summary>Maintaining the item list: DashItemRepository and DashItemsOverrideRepository, as a page builds them.</summary>
    public class DashItemTests
    {
        const string Serial = "dash0000002";

        public DashItemTests()
        {
            // The serial passed at sign-in is the same one the override rows are keyed by.
            Host.SignIn("dashitems", 10020, Serial);
            using (var ctx = INFOHRDBDataContext.CreateContext())
            {
                ctx.ExecuteCommand("DELETE FROM HR_DASHBOARD_ITEM WHERE DB_ITEMCODE = {0}", "dash_item");
                ctx.ExecuteCommand("DELETE FROM HR_DASHITEM_OVERRIDE WHERE DB_SERIAL = {0}", Serial);
            }
        }

        [Fact]
        public void AnItemIsAddedChangedAndDeleted()
        {
            using (var ctx = INFOHRDBDataContext.CreateContext())
            {
                var r = new DashItemRepository(ctx, Serial, "dashitems", "10020", "10020", "", false);
                r.AddDashItem(new HR_DASHBOARD_ITEM { DB_ITEMCODE = "dash_item", DB_ITEMNAME = "One", DB_FORMULA = "SELECT 1", DB_ISSP = false });
                // With a code, GetDashItems returns that single item. Changing it and calling
                // UpdateDashItem saves the change through the same context.
                var item = r.GetDashItems("dash_item");
                item.DB_ITEMNAME = "Two";
                r.UpdateDashItem(item);
            }
            using (var ctx = INFOHRDBDataContext.CreateContext())
            {
                var r = new DashItemRepository(ctx, Serial, "dashitems", "10020", "10020", "", false);
                Assert.Equal("Two SELECT 1", r.GetDashItems("dash_item").DB_ITEMNAME + " " + r.GetDashItems("dash_item").DB_FORMULA);
                // Without a code it returns the whole list, including a seeded item that names a
                // stored procedure.
                Assert.Contains(r.GetDashItems(), i => i.DB_ITEMCODE == "EMP_VAC_OS" && i.DB_FORMULA == "spHR_getVACOuts" && i.DB_ISSP == true);
                r.DeleteDashItem("dash_item");
            }
            using (var ctx = INFOHRDBDataContext.CreateContext())
                Assert.Null(new DashItemRepository(ctx).GetDashItems("dash_item"));
        }

        [Fact]
        public void AnOverrideIsTheCompanysAndIsAddedChangedAndDeleted()
        {
            using (var ctx = INFOHRDBDataContext.CreateContext())
            {
                // This repository only sees overrides stored under the serial it was built with.
                var r = new DashItemsOverrideRepository(ctx, Serial);
                r.AddDashItemOverride(new HR_DASHITEM_OVERRIDE { DB_ITEMCODE = "EMP_VAC_OS", DB_SERIAL = Serial, DB_FORMULA = "SELECT 1", DB_ISSP = false });
                var o = r.GetDashItem("EMP_VAC_OS");
                o.DB_FORMULA = "spHR_getSickOuts";
                o.DB_ISSP = true;
                r.UpdateDashItemOverride(o);
                // A repository for another serial does not see this serial's override.
                Assert.Null(new DashItemsOverrideRepository(ctx, "dash0000009").GetDashItem("EMP_VAC_OS"));
            }
            using (var ctx = INFOHRDBDataContext.CreateContext())
            {
                var r = new DashItemsOverrideRepository(ctx, Serial);
                // DB_ISSP prints as "True", which shows the boolean change was stored.
                Assert.Equal("spHR_getSickOuts True", r.GetDashItem("EMP_VAC_OS").DB_FORMULA + " " + r.GetDashItem("EMP_VAC_OS").DB_ISSP);
                r.DeleteDashItemOverride("EMP_VAC_OS");
            }
            using (var ctx = INFOHRDBDataContext.CreateContext())
                Assert.Null(new DashItemsOverrideRepository(ctx, Serial).GetDashItem("EMP_VAC_OS"));
        }
    }
}
