/*
 * Small modal dialog asking for a folder name; DirTreeForm shows it with ShowDialog and, on an OK
 * result, reads the typed text from the name box.
 */
using System;
using System.Drawing;
using System.ComponentModel;
using System.Windows.Forms;

namespace DirTree
{
	public class EnterNameForm : System.Windows.Forms.Form
	{
		/// <summary>
		/// Internal so DirTreeForm can read the entered name after the dialog closes; it starts as
		/// "New folder".
		/// </summary>
		internal System.Windows.Forms.TextBox name;
		/// <summary>
		/// Its DialogResult of OK closes the dialog with that result, and as AcceptButton it also
		/// answers the Enter key.
		/// </summary>
		private System.Windows.Forms.Button OK;
        /// <summary>
        /// Required designer variable.
        /// </summary>
        private System.ComponentModel.Container components = null;

		public EnterNameForm()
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

        /// <summary>
        ///  Required method for Designer support - do not modify 
        ///  the contents of this method with the code editor.
        /// </summary>
        private void InitializeComponent()
        {
            this.name = new System.Windows.Forms.TextBox();
            this.OK = new System.Windows.Forms.Button();
            this.SuspendLayout();
            // 
            // name
            // 
            this.name.Location = new System.Drawing.Point(8, 8);
            this.name.Name = "name";
            this.name.Size = new System.Drawing.Size(272, 20);
            this.name.TabIndex = 0;
            this.name.Text = "New folder";
            // 
            // OK
            // 
            this.OK.DialogResult = System.Windows.Forms.DialogResult.OK;
            this.OK.Location = new System.Drawing.Point(104, 40);
            this.OK.Name = "OK";
            this.OK.TabIndex = 1;
            this.OK.Text = "OK";
            this.OK.Click += new System.EventHandler(this.button1_Click);
            // 
            // EnterNameForm
            // 
            this.AcceptButton = this.OK;
            this.AutoScaleBaseSize = new System.Drawing.Size(5, 13);
            this.ClientSize = new System.Drawing.Size(292, 70);
            this.Controls.AddRange(new System.Windows.Forms.Control[] {
                                                                          this.OK,
                                                                          this.name});
            this.Name = "EnterNameForm";
            this.Text = "EnterNameForm";
            this.ResumeLayout(false);

        }
		private void button1_Click(object sender, System.EventArgs e)
		{
		
		}
	}
}
