#pragma warning disable 1591

namespace SQLite.Net {
	
	
	/// <summary>
	///  Fallback for referencing resources from newly added files to the project.
	///  This Resource linker file  will be overwritten everytime a build is run.
	/// </summary>
	[System.CodeDom.Compiler.GeneratedCodeAttribute("Xamarin.Android.Build.Tasks", "1.0.0.0")]
	public partial class Resource {
		static Resource() {
			Android.Runtime.ResourceIdManager.UpdateIdValues();
		}
		
		public static void UpdateIdValues() {
		}
		
		public Resource() {
		}
		
		public partial class Attribute {
			
			static Attribute() {
				Android.Runtime.ResourceIdManager.UpdateIdValues();
			}
			
			private Attribute() {
			}
		}
		
		public partial class Drawable {
			
			// aapt resource value: 0x7f020000
			public const int Icon = 2130837504;
			
			// aapt resource value: 0x7f020001
			public const int monoandroidsplash = 2130837505;
			
			static Drawable() {
				Android.Runtime.ResourceIdManager.UpdateIdValues();
			}
			
			private Drawable() {
			}
		}
		
		public partial class Id {
			
			// aapt resource value: 0x7f060005
			public const int btnCreateTable = 2131099653;
			
			// aapt resource value: 0x7f06000a
			public const int btnGetAllDept = 2131099658;
			
			// aapt resource value: 0x7f060009
			public const int btnGetSingleDept = 2131099657;
			
			// aapt resource value: 0x7f060004
			public const int btnGetSingleRecord = 2131099652;
			
			// aapt resource value: 0x7f060003
			public const int btn_InsertRecord = 2131099651;
			
			// aapt resource value: 0x7f060008
			public const int lblDeptLoc = 2131099656;
			
			// aapt resource value: 0x7f060007
			public const int lblDeptName = 2131099655;
			
			// aapt resource value: 0x7f060000
			public const int textView1 = 2131099648;
			
			// aapt resource value: 0x7f060001
			public const int txtDeptName = 2131099649;
			
			// aapt resource value: 0x7f060002
			public const int txtLoc = 2131099650;
			
			// aapt resource value: 0x7f060006
			public const int txtIdDept = 2131099654;
			
			static Id() {
				Android.Runtime.ResourceIdManager.UpdateIdValues();
			}
			
			private Id() {
			}
		}
		
		public partial class Layout {
			
			// aapt resource value: 0x7f030000
			public const int InsertRecord_Activity = 2130903040;
			
			// aapt resource value: 0x7f030001
			public const int Main = 2130903041;
			
			// aapt resource value: 0x7f030002
			public const int SingleRecord_Layout = 2130903042;
			
			static Layout() {
				Android.Runtime.ResourceIdManager.UpdateIdValues();
			}
			
			private Layout() {
			}
		}
		
		public partial class String {
			
			// aapt resource value: 0x7f040001
			public const int ApplicationName = 2130968577;
			
			// aapt resource value: 0x7f040000
			public const int Hello = 2130968576;
			
			static String() {
				Android.Runtime.ResourceIdManager.UpdateIdValues();
			}
			
			private String() {
			}
		}
		
		public partial class Style {
			
			// aapt resource value: 0x7f050000
			public const int Mono_Android_Theme_Splash = 2131034112;
			
			static Style() {
				Android.Runtime.ResourceIdManager.UpdateIdValues();
			}
			
			private Style() {
			}
		}
	}
}
#pragma warning restore 1591
