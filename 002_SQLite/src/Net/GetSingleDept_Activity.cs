/*
 * Screen that looks up one department by the ID typed into a text field. When the button is
 * clicked, it shows that department's name and location in two labels.
 */
using Android.App;
using Android.Content;
using Android.OS;
using Android.Runtime;
using Android.Views;
using Android.Widget;

namespace SQLite.Net
{
    [Activity(Label = "GetSingleDept_Activity")]
    public class GetSingleDept_Activity : Activity
    {
        protected override void OnCreate(Bundle bundle)  // this metnod called oncreate
        {
            base.OnCreate(bundle);

            SetContentView(Resource.Layout.SingleRecord_Layout);

            // get button reference from the layout 
            Button btnGetSingleRecord = FindViewById<Button>(Resource.Id.btnGetSingleDept);

            // handle button click event
            btnGetSingleRecord.Click += BtnGetSingleRecord_Click;
        }

        private async void BtnGetSingleRecord_Click(object sender, System.EventArgs e)
        {

            TextView lblDeptLoc = FindViewById<TextView>(Resource.Id.lblDeptLoc);
            TextView lblDeptName = FindViewById<TextView>(Resource.Id.lblDeptName);
            EditText txtId = FindViewById<EditText>(Resource.Id.txtIdDept);
             int id;

            // Empty or non-numeric input such as "abc" makes TryParse fail, so the click does
            // nothing and the labels keep their earlier text.
            if (!int.TryParse(txtId.Text, out id))
                return;

            // A new controller is built on every click, and its constructor waits on table
            // creation before the lookup by primary key runs.
            DeptController DeptController = new DeptController();

            var getResult = await DeptController.Get(id);

            // When no row has that id the result is null, and the labels are left as they were.
            if (getResult == null)
                return;

            lblDeptName.Text = getResult.DName;
            lblDeptLoc.Text = getResult.Loc;
           
          

            
        }
    }
}
