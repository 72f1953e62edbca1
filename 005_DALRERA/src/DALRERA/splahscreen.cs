using System.Windows.Forms;

namespace DALRERA
{
	/// <summary>
	/// Summary description for splahscreen.
	/// </summary>
	public partial class splahscreen : System.Windows.Forms.Form
	{
		/// <summary>
		/// Required designer variable.
		/// </summary>
		private System.ComponentModel.Container components = null;

		/// <summary>
		/// frmmain shows this form while the licence is checked and closes it before any dialog
		/// opens, so it never covers one.
		/// </summary>
		public splahscreen()
		{
			//
			// Required for Windows Form Designer support
			//
			InitializeComponent();
		}
 
		/// <summary>
		/// Clean up any resources being used.
		/// </summary>
		protected override void Dispose( bool disposing )
		{
			if( disposing )
			{
				if(components != null)
				{
					components.Dispose();
				}
			}
			base.Dispose( disposing );
		}
	}
}
