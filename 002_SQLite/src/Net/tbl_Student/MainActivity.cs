/*
 * Launcher screen that sets the shared SQLite connection and opens the insert screen when its
 * button is pressed.
 */
using System;
using System.Linq;
using Android.App;
using Android.Content;
using Android.OS;
using Android.Runtime;
using Android.Views;
using Android.Widget;


namespace SQLite.Net.tbl_Student
{
    [Activity(Label = "SQLite.Net", MainLauncher = true, Icon = "@drawable/icon")]
    public class MainActivity : Activity
    {
        protected override void OnCreate(Bundle bundle)
        {
            base.OnCreate(bundle);

            // Set our view from the "main" layout resource
            SetContentView(Resource.Layout.Main);

            // This replaces the connection that App already created, so repositories built
            // afterwards use this new connection object.
            App.SqlConnection = PathRetriever.GetConnection();



            // The btnCreateTable button only starts Insert_RecordActivity; tables are created
            // later, when a DeptController is constructed.
            Button btn_InsertRecord = FindViewById<Button>(Resource.Id.btnCreateTable);
            btn_InsertRecord.Click += BtnInsertRecord_Click;



        }

        private void BtnInsertRecord_Click(object sender, System.EventArgs e)
        {
           StartActivity(typeof(Insert_RecordActivity));
        }
    }
}
