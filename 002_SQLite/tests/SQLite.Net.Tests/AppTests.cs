/*
 * End-to-end tests that load the app's assembly on a Device and drive its screens by typing into
 * views and tapping them, using their layout ids. They then check the screen shown, the toasts and
 * the rows stored through DeptController. Each test instance builds its own Device. All rows go
 * into the app's one database file, so each test keys its departments by a fresh GUID name and
 * checks only those.
 */
using System;
using System.Linq;
using System.Threading.Tasks;
using Android.Widget;
using SQLite.Net;
using SQLite.Net.tbl_Student;
using Xunit;

// Runs the app as the stand-in device starts it. The database is the device's own file, so each
// test works on departments of its own, told apart by a unique name.
public class AppTests
{
    /// <summary>
    /// Building the Device creates the App and starts the launcher activity, so every test begins
    /// on MainActivity.
    /// </summary>
    private readonly Device device = new Device(typeof(App).Assembly);
    /// <summary>
    /// The "N" format gives 32 hex digits without hyphens; the name filters below depend on it
    /// being unique to this test.
    /// </summary>
    private readonly string name = Guid.NewGuid().ToString("N");

    /// <summary>
    /// Types into both fields and taps insert on the current screen, so callers must first open the
    /// insert screen with btnCreateTable.
    /// </summary>
    private void Insert(string deptName, string loc)
    {
        device.Type("txtDeptName", deptName);
        device.Type("txtLoc", loc);
        device.Tap("btn_InsertRecord");
    }

    // The insert screen waits for its insert, so the row is there once the tap is done.
    private static Task<Dept> Stored(string deptName) => new DeptController().Get(d => d.DName == deptName);

    private string Label(string id) => device.View<TextView>(id).Text;

    [Fact]
    public void LaunchCreatesTheAppAndOpensTheInsertScreen()
    {
        Assert.NotNull(App.SqlConnection);
        Assert.IsType<MainActivity>(device.Screen);
        device.Tap("btnCreateTable");
        Assert.IsType<Insert_RecordActivity>(device.Screen);
    }

    [Fact]
    public async Task InsertStoresTheDepartmentAndSaysSo()
    {
        device.Tap("btnCreateTable");
        Insert(name, "Lyon");
        // Toasts returns and clears what was shown since the previous call, so only this insert's
        // toast is expected.
        Assert.Equal(new[] { "Record inserted" }, device.Toasts());
        Assert.Equal("Lyon", (await Stored(name)).Loc);
        device.Tap("btnGetSingleRecord");
        Assert.IsType<GetSingleDept_Activity>(device.Screen);
    }

    [Fact]
    public async Task EmptyFieldsAreStoredAsEmptyStrings()
    {
        device.Tap("btnCreateTable");
        device.Type("txtDeptName", name);
        device.Tap("btn_InsertRecord");
        // Only the name is typed; the location field keeps its initial text, which is expected to
        // be stored as an empty string.
        Assert.Equal("", (await Stored(name)).Loc);
    }

    [Fact]
    public async Task LookUpShowsTheDepartment()
    {
        device.Tap("btnCreateTable");
        Insert(name + "-1", "Lyon");
        Insert(name + "-2", "Paris");
        Dept second = await Stored(name + "-2");
        device.Tap("btnGetSingleRecord");
        // Uses the id read back from the database, because other tests add rows to the same table
        // and ids are not predictable.
        device.Type("txtIdDept", second.ID.ToString());
        device.Tap("btnGetSingleDept");
        Assert.Equal(name + "-2", Label("lblDeptName"));
        Assert.Equal("Paris", Label("lblDeptLoc"));
    }

    [Fact]
    public void LookUpLeavesTheLabelsForTextThatIsNoIdOrAnIdWithNoRow()
    {
        device.Tap("btnCreateTable");
        device.Tap("btnGetSingleRecord");
        device.View<TextView>("lblDeptName").Text = "before";
        // Non-numeric, decimal, empty and negative text: none of them names a row, so the label
        // must keep the text set before.
        foreach (string id in new[] { "x", "1.5", "", "-1" })
        {
            device.Type("txtIdDept", id);
            device.Tap("btnGetSingleDept");
            Assert.Equal("before", Label("lblDeptName"));
        }
    }

    [Fact]
    public async Task RepositoryFiltersOrdersCountsUpdatesAndDeletes()
    {
        var controller = new DeptController();
        foreach (string loc in new[] { "b", "c", "a" })
            Assert.Equal(1, await controller.Insert(new Dept { DName = name, Loc = loc }));

        var sorted = await controller.Get(d => d.DName == name, d => d.Loc);
        Assert.Equal(new[] { "a", "b", "c" }, sorted.Select(d => d.Loc));
        Assert.Equal(3, await controller.Count(d => d.DName == name));
        // Only a lower bound can be checked, since other tests' rows are in the same table.
        Assert.True(await controller.Count() >= 3);
        Assert.Equal(3, (await controller.Get()).Count(d => d.DName == name));

        Dept first = sorted[0];
        first.Loc = "z";
        Assert.Equal(1, await controller.Update(first));
        Assert.Equal("z", (await controller.Get(first.ID)).Loc);
        Assert.Equal(1, await controller.Delete(first));
        Assert.Null(await controller.Get(first.ID));
        // Deleting one of the three leaves two under this name.
        Assert.Equal(2, await controller.AsQueryable().Where(d => d.DName == name).CountAsync());
        // Of the remaining locations b and c, only c passes the filter.
        Assert.Equal("c", (await controller.Get(d => d.DName == name && d.Loc != "b")).Loc);
    }
}
