/*
 * Android application class that opens the SQLite connection when the app object is created and
 * keeps it in a static field, which activities and repositories then read.
 */
using System;
using Android.App;
using Android.Content;
using Android.OS;
using Android.Runtime;
using Android.Views;
using Android.Widget;
using Android.Util;

using SQLite.Net.tbl_Student;

namespace SQLite.Net
{
    [Application]
    public class App:Application
    {

        public static SQLiteAsyncConnection SqlConnection;

        public App()
        {
            SqlConnection = PathRetriever.GetConnection();
        }

        public App(IntPtr handle, JniHandleOwnership transfer) : base(handle, transfer)
        {
            SqlConnection = PathRetriever.GetConnection();
        }

    }
}
