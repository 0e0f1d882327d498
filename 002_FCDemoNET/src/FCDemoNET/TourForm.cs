using System;
using System.Drawing;
using System.Windows.Forms;
using MindFusion.FlowChartX;

namespace FCDemoNET
{
	/// <summary>
	/// Walks the user through a dialogue chart: shows the text of the current box and one choice
	/// per outgoing arrow (the text of the box it leads to). The tour starts at
	/// the first box with no incoming arrows, and the current box is selected in the chart.
	/// </summary>
	public class TourForm : System.Windows.Forms.Form
	{
		private System.Windows.Forms.Label _questionLabel;
		private System.Windows.Forms.ListBox _choicesList;
		private System.Windows.Forms.Button _nextBtn;
		private System.Windows.Forms.Button _restartBtn;
		private System.Windows.Forms.Button _closeBtn;

		private FlowChart _chart;
		private Box _current;

		public TourForm()
		{
			InitializeComponent();
		}

		#region Windows Form Designer generated code
		/// <summary>
		/// Required method for Designer support - do not modify 
		/// the contents of this method with the code editor.
		/// </summary>
		private void InitializeComponent()
		{
			this._questionLabel = new System.Windows.Forms.Label();
			this._choicesList = new System.Windows.Forms.ListBox();
			this._nextBtn = new System.Windows.Forms.Button();
			this._restartBtn = new System.Windows.Forms.Button();
			this._closeBtn = new System.Windows.Forms.Button();
			this.SuspendLayout();
			// 
			// _questionLabel
			// 
			this._questionLabel.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D;
			this._questionLabel.Location = new System.Drawing.Point(8, 8);
			this._questionLabel.Name = "_questionLabel";
			this._questionLabel.Size = new System.Drawing.Size(304, 56);
			this._questionLabel.TabIndex = 0;
			this._questionLabel.TextAlign = System.Drawing.ContentAlignment.MiddleCenter;
			// 
			// _choicesList
			// 
			this._choicesList.Location = new System.Drawing.Point(8, 72);
			this._choicesList.Name = "_choicesList";
			this._choicesList.Size = new System.Drawing.Size(304, 82);
			this._choicesList.TabIndex = 1;
			this._choicesList.DoubleClick += new System.EventHandler(this.OnNextBtn);
			// 
			// _nextBtn
			// 
			this._nextBtn.Location = new System.Drawing.Point(75, 164);
			this._nextBtn.Name = "_nextBtn";
			this._nextBtn.TabIndex = 2;
			this._nextBtn.Text = "Next";
			this._nextBtn.Click += new System.EventHandler(this.OnNextBtn);
			// 
			// _restartBtn
			// 
			this._restartBtn.Location = new System.Drawing.Point(156, 164);
			this._restartBtn.Name = "_restartBtn";
			this._restartBtn.TabIndex = 3;
			this._restartBtn.Text = "Restart";
			this._restartBtn.Click += new System.EventHandler(this.OnRestartBtn);
			// 
			// _closeBtn
			// 
			this._closeBtn.DialogResult = System.Windows.Forms.DialogResult.Cancel;
			this._closeBtn.Location = new System.Drawing.Point(237, 164);
			this._closeBtn.Name = "_closeBtn";
			this._closeBtn.TabIndex = 4;
			this._closeBtn.Text = "Close";
			// 
			// TourForm
			// 
			this.AcceptButton = this._nextBtn;
			this.AutoScaleBaseSize = new System.Drawing.Size(5, 13);
			this.CancelButton = this._closeBtn;
			this.ClientSize = new System.Drawing.Size(320, 196);
			this.Controls.Add(this._questionLabel);
			this.Controls.Add(this._choicesList);
			this.Controls.Add(this._nextBtn);
			this.Controls.Add(this._restartBtn);
			this.Controls.Add(this._closeBtn);
			this.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog;
			this.MaximizeBox = false;
			this.MinimizeBox = false;
			this.Name = "TourForm";
			this.ShowInTaskbar = false;
			this.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent;
			this.Text = "Take a tour";
			this.ResumeLayout(false);
		}
		#endregion

		public FlowChart TheChart
		{
			set
			{
				_chart = value;
				OnRestartBtn(null, null);
			}
		}

		private void OnRestartBtn(object sender, System.EventArgs e)
		{
			Box start = null;
			foreach (Box box in _chart.Boxes)
			{
				if (box.IncomingArrows.Count == 0 && box.OutgoingArrows.Count > 0)
				{
					start = box;
					break;
				}
			}
			if (start == null && _chart.Boxes.Count > 0)
				start = _chart.Boxes[0];
			GoTo(start);
		}

		private void OnNextBtn(object sender, System.EventArgs e)
		{
			if (_current == null || _choicesList.SelectedIndex < 0)
				return;

			Arrow arrow = _current.OutgoingArrows[_choicesList.SelectedIndex];
			GoTo(arrow.Destination as Box);
		}

		/// <summary>
		/// Makes box the current step: shows its text and its choices and selects it in the chart.
		/// </summary>
		private void GoTo(Box box)
		{
			_current = box;
			_choicesList.Items.Clear();
			if (box == null)
			{
				_questionLabel.Text = "The chart holds no dialogue.";
				_nextBtn.Enabled = false;
				return;
			}

			_questionLabel.Text = PlainText(box.Text);
			foreach (Arrow arrow in box.OutgoingArrows)
				_choicesList.Items.Add(arrow.Destination is Box ? PlainText(((Box)arrow.Destination).Text) : "");
			if (_choicesList.Items.Count > 0)
				_choicesList.SelectedIndex = 0;
			else
				_questionLabel.Text += "\r\n(end of the dialogue)";
			_nextBtn.Enabled = _choicesList.Items.Count > 0;

			_chart.Selection.Clear();
			box.Selected = true;
			_chart.BringIntoView(box);
		}

		/// <summary>
		/// Drops the styled-text tags, such as &lt;b&gt;, from a text.
		/// </summary>
		private static string PlainText(string text)
		{
			if (text == null)
				return "";
			return System.Text.RegularExpressions.Regex.Replace(text, "<[^>]*>", "").Trim();
		}
	}
}
