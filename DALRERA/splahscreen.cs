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
		#region Windows Form Designer generated code
		/// <summary>
		/// Required method for Designer support - do not modify
		/// the contents of this method with the code editor.
		/// </summary>
		private void InitializeComponent()
		{
			this.BackColor = System.Drawing.Color.FromArgb(((System.Byte)(24)), ((System.Byte)(71)), ((System.Byte)(144)));
			this.ClientSize = new System.Drawing.Size(300, 100);
			this.FormBorderStyle = System.Windows.Forms.FormBorderStyle.None;
			this.Name = "splahscreen";
			this.ShowInTaskbar = false;
			this.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen;
			this.Text = "OptiShutdown";
		}
		#endregion
	}
}
