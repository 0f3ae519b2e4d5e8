/*
 * A tab page for one variant that holds a question toolbar docked at the top and a question editor
 * filling the rest. Both are created in every constructor and exposed read-only for callers to
 * wire up.
 */
namespace TestEditor.UIComponents
{
	using System.ComponentModel;
	using System.Windows.Forms;

	public class VariantTabPage : TabPage
	{
		QuestionManagerUserControl questionManagerUserControl;
		QuestionEditUserControl questionEditUserControl;

		protected override void Dispose(bool disposing)
		{
			if (disposing && (components != null))
			{
				components.Dispose();
			}
			base.Dispose(disposing);
		}

		private void InitializeComponent()
		{
			this.SuspendLayout();
			this.ResumeLayout(false);

		}

		private IContainer components = null;

		public VariantTabPage()
		{
			InitializeComponent();
		    commonInit();
		}

		public VariantTabPage(string text)
			: base(text)
		{
			InitializeComponent();
		    commonInit();
		}

		public QuestionManagerUserControl QuestionManagerUserControl
		{
			get
			{
				return questionManagerUserControl;
			}
		}

		public QuestionEditUserControl QuestionEditUserControl
		{
			get
			{
				return questionEditUserControl;
			}
		}

		#region Методы

		/// <summary>
		/// Docking is laid out in reverse z-order, so BringToFront makes the Fill editor dock last
		/// and take only the space below the toolbar.
		/// </summary>
		private void commonInit()
		{
			questionManagerUserControl = new QuestionManagerUserControl();
			questionManagerUserControl.Dock = DockStyle.Top;
			this.Controls.Add(questionManagerUserControl);

			questionEditUserControl = new QuestionEditUserControl();
			this.Controls.Add(questionEditUserControl);
			questionEditUserControl.Dock = DockStyle.Fill;
			questionEditUserControl.BringToFront();
		}

		#endregion

	}
}
