using System;
using System.Collections.Generic;
using Android.App;
using Android.Content;
using Android.OS;
using Android.Runtime;
using Android.Views;
using Android.Widget;


namespace SQLite.Net
{
    [Activity(Label = "Insert_RecordActivity")]
    public class Insert_RecordActivity : Activity
    {
        public System.Data.Linq.Table<Dept> DataTable;

        protected override void OnCreate(Bundle bundle)
        {
            base.OnCreate(bundle);

            SetContentView(Resource.Layout.InsertRecord_Activity);

            Button btnInsert = FindViewById<Button>(Resource.Id.btn_InsertRecord);
            Button btnGetSingleRecord = FindViewById<Button>(Resource.Id.btnGetSingleRecord);


            // handle button click event
           
            btnGetSingleRecord.Click += BtnGetSingleRecord_Click;

            btnInsert.Click += BtnInsert_Click;



        }

        private void BtnGetSingleRecord_Click(object sender, System.EventArgs e)
        {
            StartActivity(typeof(GetSingleDept_Activity));
        }

        /// <summary>
        /// Builds a Dept from both text fields, inserts it and says so once the insert is done.
        /// </summary>
        private async void BtnInsert_Click(object sender, System.EventArgs e)
        {
            
            EditText txtDeptName = FindViewById<EditText>(Resource.Id.txtDeptName);
            EditText txtLoc = FindViewById<EditText>(Resource.Id.txtLoc);
            var DeptController = new DeptController();

                            // DName and Loc are copied as typed, so empty text is saved as an
                            // empty string.
                            Dept InsertDept = new Dept();
                InsertDept.DName = txtDeptName.Text;
                InsertDept.Loc = txtLoc.Text;
                

                // The task is awaited, so the toast appears only once the row is written, and an
                // insert error is thrown here instead of the toast.
                var InsertTask =  DeptController.Insert(InsertDept);
                await InsertTask;

                // An async method always returns a task object, so this check is always true.
                if (InsertTask != null)
                
                Toast.MakeText(this, "Record inserted", ToastLength.Short).Show();
         
        }
    }
}
