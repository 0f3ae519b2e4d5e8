/*
 * A toolbar that adds or deletes questions and selects the current question through a combo box of
 * 1-based numbers. Its buttons and number changes are sent as commands up the control tree through
 * CommandProcessor, with this control as sender, so an ancestor listener does the actual work.
 * During a NumberCurrentQuestionChanged command, listeners can read QuestionBefore for the
 * previous zero-based index and QuestionPresent for the new one. Variant must be set before the
 * shown number changes, because the range checks read its question count.
 */
namespace TestEditor.UIComponents
{
	using System;
	using System.ComponentModel;
	using System.Windows.Forms;
	using TestProvider;
	
	public class QuestionManagerUserControl : UserControl
	{
        /// <summary>
        /// Zero-based index of the question shown before the latest number change; it is refreshed
        /// only after listeners have handled the change.
        /// </summary>
        int questionBefore = 0;
        public Variant Variant = null;

	    public QuestionManagerUserControl()
		{
			InitializeComponent();
		}
		
        public int QuestionBefore
        {
            get
            {
                return questionBefore;
            }
        }
        /// <summary>
        /// Converts the shown 1-based text to a zero-based index, so "3" gives 2; int.Parse throws
        /// if the text is not an integer.
        /// </summary>
        public int QuestionPresent
        {
            get
            {
                return int.Parse(currentQuestionToolStripComboBox.Text) - 1;
            }
        }

        #region Методы

        /// <summary>
        /// Setting Text raises TextChanged, so selecting the new number also notifies listeners
        /// when it is in range.
        /// </summary>
        public void AddNewItemInComboBox(string number)
        {
            currentQuestionToolStripComboBox.Items.Add(number);
            currentQuestionToolStripComboBox.Text = number;
        }

        /// <summary>
        /// Rebuilds the items as "1".."n", one per question; current is zero-based, so 0 shows "1".
        /// Setting Text raises TextChanged.
        /// </summary>
        public void FillOutComboBox(Variant variant, int current)
        {
            currentQuestionToolStripComboBox.Items.Clear();
            for (int i = 0; i < variant.QuestionList.Count; i++)
                currentQuestionToolStripComboBox.Items.Add((i + 1).ToString());

            currentQuestionToolStripComboBox.Text = (current + 1).ToString();
        }

        /// <summary>
        /// Always removes the last item, since numbers are positional; number becomes the shown
        /// text, so passing 2 shows question "2", and 0 or less shows "0".
        /// </summary>
        public void DeleteItemInComboBox(int number)
        {
            currentQuestionToolStripComboBox.Items.RemoveAt(currentQuestionToolStripComboBox.Items.Count - 1);
            currentQuestionToolStripComboBox.Text = number > 0 ? number.ToString() : ("0");
        }

        private void appendQuestion()
        {
            // The search starts at this control and then climbs through its parents.
            CommandProcessor.ExecuteCommand(new BaseCommand(CommandNameList.AppendNewQuestion, this), this);
        }

        private void deleteCurrentQuestion()
        {
            CommandProcessor.ExecuteCommand(new BaseCommand(CommandNameList.RemoveCurrentQuestion, this), this);
        }

        #endregion

        #region События

        private void currentQuestionToolStripComboBox_Validating(object sender, CancelEventArgs e)
        {
            // Text must parse as an unsigned integer, so "-1" or "abc" keeps focus in the box;
            // once Variant is known, only an upper bound on the question count is checked.
            e.Cancel = !ValidateManager.ValidateOnNumeric(currentQuestionToolStripComboBox.Text);

            if (Variant != null && !e.Cancel)
                if (uint.Parse(currentQuestionToolStripComboBox.Text) > Variant.QuestionList.Count)
                    e.Cancel = true;
        }

        private void addQuestionToolStripButton_Click(object sender, EventArgs e)
        {
            appendQuestion();
        }

        private void deleteCurrentQuestionToolStripButton_Click(object sender, EventArgs e)
        {
            deleteCurrentQuestion();
        }

        private void currentQuestionToolStripComboBox_TextChanged(object sender, EventArgs e)
        {
            // Mono raises TextChanged with the old text before the new one, and with "" when the
            // shown item is removed; only a number of one of the questions is acted on.
            int number;
            if (!int.TryParse(currentQuestionToolStripComboBox.Text, out number) || number < 1 || number > Variant.QuestionList.Count)
                return;
            // After a deletion, questionBefore can point past the list, for example 3 with three
            // questions, so it falls back to the current index.
            if (!(Variant.QuestionList.Count > questionBefore && questionBefore >= 0))
                questionBefore = QuestionPresent;

            // questionBefore is updated only after this call, so listeners see the previous index,
            // and the next change reports this one as previous.
            CommandProcessor.ExecuteCommand(new BaseCommand(CommandNameList.NumberCurrentQuestionChanged, this), this);
            questionBefore = QuestionPresent;
        }

        #endregion
        
        #region Vizual Studio

		private IContainer components = null;

		protected override void Dispose(bool disposing)
		{
			if (disposing && (components != null))
			{
				components.Dispose();
			}
			base.Dispose(disposing);
		}
    
		/// <summary>
		/// Text is set to "0" before the TextChanged handler is attached, so the initial value
		/// raises no command; MaxLength limits typed numbers to four characters.
		/// </summary>
		private void InitializeComponent()
		{
            System.ComponentModel.ComponentResourceManager resources = new System.ComponentModel.ComponentResourceManager(typeof(QuestionManagerUserControl));
            this.toolStrip1 = new System.Windows.Forms.ToolStrip();
            this.addQuestionToolStripButton = new System.Windows.Forms.ToolStripButton();
            this.deleteCurrentQuestionToolStripButton = new System.Windows.Forms.ToolStripButton();
            this.toolStripSeparator1 = new System.Windows.Forms.ToolStripSeparator();
            this.currentQuestionToolStripComboBox = new System.Windows.Forms.ToolStripComboBox();
            this.toolStrip1.SuspendLayout();
            this.SuspendLayout();

            // 
            // toolStrip1
            // 
            this.toolStrip1.Items.AddRange(new System.Windows.Forms.ToolStripItem[] {
            this.addQuestionToolStripButton,
            this.deleteCurrentQuestionToolStripButton,
            this.toolStripSeparator1,
            this.currentQuestionToolStripComboBox});
            this.toolStrip1.Location = new System.Drawing.Point(0, 0);
            this.toolStrip1.Name = "toolStrip1";
            this.toolStrip1.Size = new System.Drawing.Size(452, 25);
            this.toolStrip1.TabIndex = 0;
            this.toolStrip1.Text = "toolStrip1";
            // 
            // addQuestionToolStripButton
            // 
            this.addQuestionToolStripButton.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text;
            this.addQuestionToolStripButton.Image = ((System.Drawing.Image)(resources.GetObject("addQuestionToolStripButton.Image")));
            this.addQuestionToolStripButton.ImageTransparentColor = System.Drawing.Color.Magenta;
            this.addQuestionToolStripButton.Name = "addQuestionToolStripButton";
            this.addQuestionToolStripButton.Size = new System.Drawing.Size(99, 22);
            this.addQuestionToolStripButton.Text = "Добавить вопрос";
            this.addQuestionToolStripButton.Click += new System.EventHandler(this.addQuestionToolStripButton_Click);
            // 
            // deleteCurrentQuestionToolStripButton
            // 
            this.deleteCurrentQuestionToolStripButton.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text;
            this.deleteCurrentQuestionToolStripButton.Image = ((System.Drawing.Image)(resources.GetObject("deleteCurrentQuestionToolStripButton.Image")));
            this.deleteCurrentQuestionToolStripButton.ImageTransparentColor = System.Drawing.Color.Magenta;
            this.deleteCurrentQuestionToolStripButton.Name = "deleteCurrentQuestionToolStripButton";
            this.deleteCurrentQuestionToolStripButton.Size = new System.Drawing.Size(141, 22);
            this.deleteCurrentQuestionToolStripButton.Text = "Удалить текущий вопрос";
            this.deleteCurrentQuestionToolStripButton.Click += new System.EventHandler(this.deleteCurrentQuestionToolStripButton_Click);
            // 
            // toolStripSeparator1
            // 
            this.toolStripSeparator1.Name = "toolStripSeparator1";
            this.toolStripSeparator1.Size = new System.Drawing.Size(6, 25);
            // 
            // currentQuestionToolStripComboBox
            // 
            this.currentQuestionToolStripComboBox.DropDownWidth = 50;
            this.currentQuestionToolStripComboBox.MaxLength = 4;
            this.currentQuestionToolStripComboBox.Name = "currentQuestionToolStripComboBox";
            this.currentQuestionToolStripComboBox.Size = new System.Drawing.Size(75, 25);
            this.currentQuestionToolStripComboBox.Text = "0";
            this.currentQuestionToolStripComboBox.TextChanged += new System.EventHandler(this.currentQuestionToolStripComboBox_TextChanged);
            this.currentQuestionToolStripComboBox.Validating += new System.ComponentModel.CancelEventHandler(this.currentQuestionToolStripComboBox_Validating);
            // 
            // QuestionManagerUserControl
            // 
            this.AutoScaleDimensions = new System.Drawing.SizeF(6F, 13F);
            this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font;
            this.Controls.Add(this.toolStrip1);
            this.Name = "QuestionManagerUserControl";
            this.Size = new System.Drawing.Size(452, 27);
            this.toolStrip1.ResumeLayout(false);
            this.toolStrip1.PerformLayout();
            this.ResumeLayout(false);
            this.PerformLayout();
		}
        
        private ToolStrip toolStrip1;
        private ToolStripButton addQuestionToolStripButton;
        private ToolStripButton deleteCurrentQuestionToolStripButton;
        private ToolStripComboBox currentQuestionToolStripComboBox;
        private ToolStripSeparator toolStripSeparator1;
		
		#endregion
	}
}
