using System.Drawing;
using System.ComponentModel;
using System.Windows.Forms;

namespace SEPInterfaces
{
	/// <summary>
	/// Description résumée de Form1.
	/// </summary>
	public class Form1 : System.Windows.Forms.Form
	{

		// Déclaration variable
		private System.ComponentModel.Container components = null;

		// Constructeur
		public Form1()
		{
			//
			// Requis pour la prise en charge du Concepteur Windows Forms
			//
			InitializeComponent();
		}

		//
		// Destructeur
		protected override void Dispose( bool disposing )
		{
			// Managed components are disposed only on an explicit Dispose, never from the
			// finalizer.
			if( disposing )
			{
				if (components != null) 
				{
					components.Dispose();
				}
			}
			base.Dispose( disposing );
		}

		#region Code généré par le Concepteur Windows Forms
		
		private void InitializeComponent()
		{
			this.components = new System.ComponentModel.Container();
			this.Size = new System.Drawing.Size(300, 300);
			this.Text = "Form1";
			this.Padding = new System.Windows.Forms.Padding(0);
			this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font;
		}		

		#endregion
	}
}
