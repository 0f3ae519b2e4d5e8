/*
 * Hosts a WinForms editor for one test question: a RichTextBox for the question body and a toolbar
 * for time, score, answer number, font family, size, style, script offset, alignment, image
 * insertion and loading an RTF file. The Question property moves data both ways, writing the RTF
 * into the question's Text stream and parsing the three numeric boxes. Each selection change in
 * the text box refreshes the toolbar to match. The dontChangeSelection flag is raised during that
 * refresh so the toolbar events it triggers do not write formatting back onto the selection.
 */
using System;
using System.Collections.Generic;
using System.ComponentModel;
using System.Drawing;
using System.Windows.Forms;
using TestProvider;
namespace TestEditor.UIComponents
{
	public class QuestionEditUserControl : UserControl
	{
		private ToolStrip mainToolStrip;
		private ToolStripButton insertImageToolStripButton;
		private ToolStripComboBox fontToolStripComboBox;
		private ToolStripComboBox sizeFontToolStripComboBox;
		private ToolStripButton boldFontToolStripButton;
		private ToolStripButton italicToolStripButton;
		private ToolStripButton underLineToolStripButton;
		private ToolStripButton superScriptToolStripButton;
		private ToolStripButton subScriptToolStripButton;
		private RichTextBox mainRichTextBox;
		private StatusStrip textStatusStrip;
		private ToolStripSeparator toolStripSeparator1;
		private ToolStripLabel toolStripLabel1;
		private ToolStripTextBox valueToolStripTextBox;
		private ToolStripLabel toolStripLabel2;
		private ToolStripTextBox timeToolStripTextBox;
		private ToolStripButton leftAligmentToolStripButton;
		private ToolStripButton centerAligmentToolStripButton;
		private ToolStripButton rightAligmentToolStripButton;
		private ToolStripSeparator toolStripSeparator2;
		private ToolStripButton openFileToolStripButton;
		private ToolStripLabel toolStripLabel3;
		private ToolStripTextBox answerToolStripTextBox;
		/// <summary>
		/// True only while positionRTFChange updates the toolbar; the formatting methods return
		/// early when it is set.
		/// </summary>
		private bool dontChangeSelection = false;
		/// <summary>
		/// Set only after openFile loads a file successfully; otherwise stays empty.
		/// </summary>
		private string fileName = string.Empty;
		private IContainer components = null;
		public QuestionEditUserControl()
		{
			this.InitializeComponent();
		}
		public string FileName
		{
			get
			{
				return this.fileName;
			}
		}
		/// <summary>
		/// The getter builds a new Question and writes the current RTF into its Text stream. Each
		/// numeric box is converted with the new Question's own value as the second argument to
		/// SafeConverter.
		/// </summary>
		public Question Question
		{
			get
			{
				Question question = new Question();
				this.mainRichTextBox.SaveFile(question.Text, RichTextBoxStreamType.RichText);
				question.Ball = SafeConverter.ToFloat(this.valueToolStripTextBox.Text, question.Ball);
				question.Countdown = SafeConverter.ToInt(this.timeToolStripTextBox.Text, question.Countdown);
				question.Answer = SafeConverter.ToInt(this.answerToolStripTextBox.Text, question.Answer);
				return question;
			}
			set
			{
				// The setter rewinds the Text stream before LoadFile so the whole RTF is read even
				// if the stream was left at its end.
				this.timeToolStripTextBox.Text = value.Countdown.ToString();
				this.valueToolStripTextBox.Text = value.Ball.ToString();
				this.answerToolStripTextBox.Text = value.Answer.ToString();
				value.Text.Position = 0L;
				this.mainRichTextBox.LoadFile(value.Text, RichTextBoxStreamType.RichText);
			}
		}
		/// <summary>
		/// Owner-draw handler for the font list: each dropdown item is drawn in its own typeface at
		/// 10 points so the user sees a preview. The edit portion uses the combo's own font. Fills
		/// are light blue for the highlighted item and white otherwise.
		/// </summary>
		private void OnDrawFontItems(object sender, DrawItemEventArgs e)
		{
			ComboBox comboBox = sender as ComboBox;
			// With no entry selected the edit portion is drawn with index -1 and shows no name.
			string text = e.Index < 0 ? string.Empty : comboBox.Items[e.Index].ToString();
			Rectangle bounds = new Rectangle(e.Bounds.Left, e.Bounds.Top, e.Bounds.Width, e.Bounds.Height);
			if ((e.State & DrawItemState.Selected) == DrawItemState.Selected)
			{
				e.Graphics.FillRectangle(Brushes.LightSkyBlue, bounds);
			}
			else
			{
				e.Graphics.FillRectangle(Brushes.White, bounds);
			}
			// A font name that cannot be constructed or drawn is skipped silently, leaving only
			// the background fill for that item.
			try
			{
				if ((e.State & DrawItemState.ComboBoxEdit) == DrawItemState.ComboBoxEdit)
				{
					e.Graphics.DrawString(text, comboBox.Font, Brushes.Black, bounds);
				}
				else
				{
					using (Font font = new Font(text, 10f))
					{
						e.Graphics.DrawString(text, font, Brushes.Black, bounds);
					}
				}
			}
			catch
			{
			}
		}
		/// <summary>
		/// Adds or removes one style flag while keeping the others. For example, Bold|Italic with
		/// Italic disabled becomes Bold. SelectionFont is null when the selection mixes fonts, so
		/// nothing changes then.
		/// </summary>
		private void changeFontStyle(FontStyle style, bool enable)
		{
			if (this.mainRichTextBox.SelectionFont != null && !this.dontChangeSelection)
			{
				Font selectionFont = this.mainRichTextBox.SelectionFont;
				FontStyle fontStyle = this.mainRichTextBox.SelectionFont.Style;
				if (!enable)
				{
					fontStyle &= ~style;
				}
				else
				{
					fontStyle |= style;
				}
				// Font is immutable, so a new one is built with the same family and size. A family that
				// lacks the new style makes the constructor throw, and the selection keeps its font.
				try
				{
					this.mainRichTextBox.SelectionFont = new Font(selectionFont.FontFamily, selectionFont.Size, fontStyle);
				}
				catch (ArgumentException)
				{
				}
			}
		}
		/// <summary>
		/// Mirrors the selection's formatting onto the toolbar. The flag is set first because
		/// assigning the size text and font index raises TextChanged and SelectedIndexChanged.
		/// IndexOf returns -1 for a family missing from the list, which clears the combo's
		/// selection.
		/// </summary>
		private void positionRTFChange()
		{
			if (this.mainRichTextBox.SelectionFont == null)
			{
				return;
			}
			this.dontChangeSelection = true;
			this.boldFontToolStripButton.Checked = this.mainRichTextBox.SelectionFont.Bold;
			this.italicToolStripButton.Checked = this.mainRichTextBox.SelectionFont.Italic;
			this.underLineToolStripButton.Checked = this.mainRichTextBox.SelectionFont.Underline;
			this.sizeFontToolStripComboBox.Text = this.mainRichTextBox.SelectionFont.Size.ToString();
			this.fontToolStripComboBox.ComboBox.SelectedIndex = this.fontToolStripComboBox.ComboBox.Items.IndexOf(this.mainRichTextBox.SelectionFont.FontFamily.Name);
			this.subScriptToolStripButton.Checked = (this.mainRichTextBox.SelectionCharOffset < 0);
			this.superScriptToolStripButton.Checked = (this.mainRichTextBox.SelectionCharOffset > 0);
			this.leftAligmentToolStripButton.Checked = (this.mainRichTextBox.SelectionAlignment == HorizontalAlignment.Left);
			this.centerAligmentToolStripButton.Checked = (this.mainRichTextBox.SelectionAlignment == HorizontalAlignment.Center);
			this.rightAligmentToolStripButton.Checked = (this.mainRichTextBox.SelectionAlignment == HorizontalAlignment.Right);
			this.dontChangeSelection = false;
		}
		/// <summary>
		/// Runs on every text change of the size box, so the validator is checked before
		/// float.Parse to avoid parsing partial or invalid input.
		/// </summary>
		private void sizeFontChanged()
		{
			if (this.mainRichTextBox.SelectionFont != null && !this.dontChangeSelection && ValidateManager.ValidateOnFontSize(this.sizeFontToolStripComboBox.Text))
			{
				Font selectionFont = this.mainRichTextBox.SelectionFont;
				this.mainRichTextBox.SelectionFont = new Font(selectionFont.FontFamily, float.Parse(this.sizeFontToolStripComboBox.Text), selectionFont.Style);
			}
		}
		/// <summary>
		/// Keeps the current size and style and replaces only the family with the combo's selected
		/// name.
		/// </summary>
		private void fontChanged()
		{
			if (this.mainRichTextBox.SelectionFont != null && !this.dontChangeSelection)
			{
				Font selectionFont = this.mainRichTextBox.SelectionFont;
				// A family that lacks the selection's style makes the constructor throw, and the
				// selection keeps its font.
				try
				{
					this.mainRichTextBox.SelectionFont = new Font(this.fontToolStripComboBox.ComboBox.SelectedItem.ToString(), this.mainRichTextBox.SelectionFont.Size, selectionFont.Style);
				}
				catch (ArgumentException)
				{
				}
			}
		}
		/// <summary>
		/// The offset is half the font size, truncated to an integer and then signed. For example,
		/// size 12 superscript gives +6 and subscript gives -6, while size 9 gives 4. When
		/// disabling, the offset is 0 and the sign multiplication leaves it 0.
		/// </summary>
		private void setScript(bool enable, bool super)
		{
			if (this.mainRichTextBox.SelectionFont != null && !this.dontChangeSelection)
			{
				if (enable)
				{
					this.mainRichTextBox.SelectionCharOffset = (int)(this.mainRichTextBox.SelectionFont.Size / 2f);
				}
				else
				{
					this.mainRichTextBox.SelectionCharOffset = 0;
				}
				this.mainRichTextBox.SelectionCharOffset *= (super ? 1 : -1);
			}
		}
		private void setAlignment(HorizontalAlignment align)
		{
			if (this.mainRichTextBox.SelectionFont != null && !this.dontChangeSelection)
			{
				this.mainRichTextBox.SelectionAlignment = align;
			}
		}
		/// <summary>
		/// Cancelling the Validating event keeps focus in the size box until its text passes
		/// ValidateOnFontSize.
		/// </summary>
		private void sizeFontToolStripComboBox_Validating(object sender, CancelEventArgs e)
		{
			e.Cancel = !ValidateManager.ValidateOnFontSize(this.sizeFontToolStripComboBox.Text);
		}
		/// <summary>
		/// Lets the user pick a JPEG, GIF or BMP file and pastes it at the caret position in the
		/// text box.
		/// </summary>
		private void insertImageToMainRichTextBox()
		{
			OpenFileDialog openFileDialog = new OpenFileDialog();
			try
			{
				openFileDialog.Filter = "Файлы формата ( jpeg )|*.jpeg|Файлы формата ( jpg )|*.jpg|Файлы формата ( gif )|*.gif|Файлы формата ( bmp )|*.bmp";
				if (openFileDialog.ShowDialog() == DialogResult.OK)
				{
					// RichTextBox has no direct image insert, so the picture goes through the
					// clipboard and Paste puts it at the caret. This replaces whatever the
					// clipboard held. The clipboard takes a copy, so the image and its file are
					// released after the paste.
					using (Image image = Image.FromFile(openFileDialog.FileName))
					{
						Clipboard.SetDataObject(image, true);
						this.mainRichTextBox.Paste();
					}
				}
			}
			finally
			{
				if (openFileDialog != null)
				{
					openFileDialog.Dispose();
				}
			}
		}
		/// <summary>
		/// LoadFile with no stream type reads the file as RTF. A failure is shown in a message box,
		/// and the current text and fileName stay unchanged.
		/// </summary>
		private void openFile()
		{
			OpenFileDialog openFileDialog = new OpenFileDialog();
			try
			{
				openFileDialog.Filter = "Файлы формата rft|*.rtf";
				if (openFileDialog.ShowDialog() == DialogResult.OK)
				{
					try
					{
						this.mainRichTextBox.LoadFile(openFileDialog.FileName);
						this.fileName = openFileDialog.FileName;
					}
					catch (Exception exception)
					{
						MessageBox.Show(exception.Message);
					}
				}
			}
			finally
			{
				if (openFileDialog != null)
				{
					openFileDialog.Dispose();
				}
			}
		}
		/// <summary>
		/// Fills the font list once the control loads. The combo is Sorted, so families appear
		/// alphabetically. Setting SelectedIndex to 0 raises SelectedIndexChanged, so fontChanged
		/// applies the first family to the current selection. DrawItem is attached after owner-draw
		/// mode is set so items are drawn by OnDrawFontItems.
		/// </summary>
		protected override void OnLoad(EventArgs e)
		{
			base.OnLoad(e);
			FontFamily[] families = FontFamily.Families;
			for (int i = 0; i < families.Length; i++)
			{
				this.fontToolStripComboBox.Items.Add(families[i].Name);
			}
			this.fontToolStripComboBox.SelectedIndex = 0;
			this.fontToolStripComboBox.ComboBox.DrawMode = DrawMode.OwnerDrawFixed;
			this.fontToolStripComboBox.ComboBox.ItemHeight = 15;
			this.fontToolStripComboBox.ComboBox.DrawItem += new DrawItemEventHandler(this.OnDrawFontItems);
		}
		/// <summary>
		/// The time and score boxes both must pass ValidateOnInteger before focus can leave them.
		/// </summary>
		private void timeToolStripTextBox_Validating(object sender, CancelEventArgs e)
		{
			e.Cancel = !ValidateManager.ValidateOnInteger(this.timeToolStripTextBox.Text);
		}
		private void valueToolStripTextBox_Validating(object sender, CancelEventArgs e)
		{
			e.Cancel = !ValidateManager.ValidateOnInteger(this.valueToolStripTextBox.Text);
		}
		/// <summary>
		/// These buttons use CheckOnClick, so Checked already holds the new state when Click fires
		/// and is passed as the enable flag.
		/// </summary>
		private void boldFontToolStripButton_Click(object sender, EventArgs e)
		{
			this.changeFontStyle(FontStyle.Bold, this.boldFontToolStripButton.Checked);
		}
		private void italicToolStripButton_Click(object sender, EventArgs e)
		{
			this.changeFontStyle(FontStyle.Italic, this.italicToolStripButton.Checked);
		}
		private void underLineToolStripButton_Click(object sender, EventArgs e)
		{
			this.changeFontStyle(FontStyle.Underline, this.underLineToolStripButton.Checked);
		}
		private void mainRichTextBox_SelectionChanged(object sender, EventArgs e)
		{
			this.positionRTFChange();
		}
		private void sizeFontToolStripComboBox_TextChanged(object sender, EventArgs e)
		{
			this.sizeFontChanged();
		}
		private void fontToolStripComboBox_SelectedIndexChanged(object sender, EventArgs e)
		{
			this.fontChanged();
		}
		/// <summary>
		/// Superscript and subscript both write SelectionCharOffset, so the last one clicked
		/// decides the offset.
		/// </summary>
		private void superScriptToolStripButton_Click(object sender, EventArgs e)
		{
			this.setScript(this.superScriptToolStripButton.Checked, true);
		}
		private void subScriptToolStripButton_Click(object sender, EventArgs e)
		{
			this.setScript(this.subScriptToolStripButton.Checked, false);
		}
		/// <summary>
		/// The alignment buttons lack CheckOnClick, so each handler checks itself and unchecks the
		/// other two, acting as a radio group.
		/// </summary>
		private void leftAligmentToolStripButton_Click(object sender, EventArgs e)
		{
			this.leftAligmentToolStripButton.Checked = true;
			this.centerAligmentToolStripButton.Checked = false;
			this.rightAligmentToolStripButton.Checked = false;
			this.setAlignment(HorizontalAlignment.Left);
		}
		private void centerAligmentToolStripButton_Click(object sender, EventArgs e)
		{
			this.leftAligmentToolStripButton.Checked = false;
			this.centerAligmentToolStripButton.Checked = true;
			this.rightAligmentToolStripButton.Checked = false;
			this.setAlignment(HorizontalAlignment.Center);
		}
		private void rightAligmentToolStripButton_Click(object sender, EventArgs e)
		{
			this.leftAligmentToolStripButton.Checked = false;
			this.centerAligmentToolStripButton.Checked = false;
			this.rightAligmentToolStripButton.Checked = true;
			this.setAlignment(HorizontalAlignment.Right);
		}
		private void insertImageToolStripButton_Click(object sender, EventArgs e)
		{
			this.insertImageToMainRichTextBox();
		}
		private void openFileToolStripButton_Click(object sender, EventArgs e)
		{
			this.openFile();
		}
		/// <summary>
		/// The answer box is checked with ValidateOnNumeric, and its MaxLength of 2 limits it to
		/// two characters.
		/// </summary>
		private void answerToolStripTextBox_Validating(object sender, CancelEventArgs e)
		{
			e.Cancel = !ValidateManager.ValidateOnNumeric(this.answerToolStripTextBox.Text);
		}
		protected override void Dispose(bool disposing)
		{
			if (disposing && this.components != null)
			{
				this.components.Dispose();
			}
			base.Dispose(disposing);
		}
		/// <summary>
		/// Builds the toolbar in display order, attaches every event handler used above and seeds
		/// the size list. The size box's MaxLength of 2 allows typed sizes of up to two digits.
		/// </summary>
		private void InitializeComponent()
		{
			ComponentResourceManager componentResourceManager = new ComponentResourceManager(typeof(QuestionEditUserControl));
			this.mainToolStrip = new ToolStrip();
			this.openFileToolStripButton = new ToolStripButton();
			this.toolStripLabel1 = new ToolStripLabel();
			this.timeToolStripTextBox = new ToolStripTextBox();
			this.toolStripLabel2 = new ToolStripLabel();
			this.valueToolStripTextBox = new ToolStripTextBox();
			this.toolStripLabel3 = new ToolStripLabel();
			this.answerToolStripTextBox = new ToolStripTextBox();
			this.toolStripSeparator1 = new ToolStripSeparator();
			this.fontToolStripComboBox = new ToolStripComboBox();
			this.sizeFontToolStripComboBox = new ToolStripComboBox();
			this.boldFontToolStripButton = new ToolStripButton();
			this.italicToolStripButton = new ToolStripButton();
			this.underLineToolStripButton = new ToolStripButton();
			this.insertImageToolStripButton = new ToolStripButton();
			this.leftAligmentToolStripButton = new ToolStripButton();
			this.centerAligmentToolStripButton = new ToolStripButton();
			this.rightAligmentToolStripButton = new ToolStripButton();
			this.toolStripSeparator2 = new ToolStripSeparator();
			this.superScriptToolStripButton = new ToolStripButton();
			this.subScriptToolStripButton = new ToolStripButton();
			this.mainRichTextBox = new RichTextBox();
			this.textStatusStrip = new StatusStrip();
			this.mainToolStrip.SuspendLayout();
			base.SuspendLayout();
			this.mainToolStrip.Items.AddRange(new ToolStripItem[]
			{
				this.openFileToolStripButton,
				this.toolStripLabel1,
				this.timeToolStripTextBox,
				this.toolStripLabel2,
				this.valueToolStripTextBox,
				this.toolStripLabel3,
				this.answerToolStripTextBox,
				this.toolStripSeparator1,
				this.fontToolStripComboBox,
				this.sizeFontToolStripComboBox,
				this.boldFontToolStripButton,
				this.italicToolStripButton,
				this.underLineToolStripButton,
				this.insertImageToolStripButton,
				this.leftAligmentToolStripButton,
				this.centerAligmentToolStripButton,
				this.rightAligmentToolStripButton,
				this.toolStripSeparator2,
				this.superScriptToolStripButton,
				this.subScriptToolStripButton
			});
			this.mainToolStrip.Location = new Point(0, 0);
			this.mainToolStrip.Name = "mainToolStrip";
			this.mainToolStrip.Size = new Size(669, 25);
			this.mainToolStrip.TabIndex = 1;
			this.mainToolStrip.Text = "toolStrip1";
			this.openFileToolStripButton.DisplayStyle = ToolStripItemDisplayStyle.Image;
			this.openFileToolStripButton.Image = (Image)componentResourceManager.GetObject("openFileToolStripButton.Image");
			this.openFileToolStripButton.ImageTransparentColor = Color.Magenta;
			this.openFileToolStripButton.Name = "openFileToolStripButton";
			this.openFileToolStripButton.Size = new Size(23, 22);
			this.openFileToolStripButton.Text = "toolStripButton1";
			this.openFileToolStripButton.Click += new EventHandler(this.openFileToolStripButton_Click);
			this.toolStripLabel1.Name = "toolStripLabel1";
			this.toolStripLabel1.Size = new Size(37, 22);
			this.toolStripLabel1.Text = "Время";
			this.timeToolStripTextBox.Name = "timeToolStripTextBox";
			this.timeToolStripTextBox.Size = new Size(30, 25);
			this.timeToolStripTextBox.Text = "0";
			this.timeToolStripTextBox.Validating += new CancelEventHandler(this.timeToolStripTextBox_Validating);
			this.toolStripLabel2.Name = "toolStripLabel2";
			this.toolStripLabel2.Size = new Size(31, 22);
			this.toolStripLabel2.Text = "Балл";
			this.valueToolStripTextBox.AutoCompleteMode = AutoCompleteMode.Suggest;
			this.valueToolStripTextBox.AutoSize = false;
			this.valueToolStripTextBox.Name = "valueToolStripTextBox";
			this.valueToolStripTextBox.Size = new Size(30, 25);
			this.valueToolStripTextBox.Text = "0";
			this.valueToolStripTextBox.Validating += new CancelEventHandler(this.valueToolStripTextBox_Validating);
			this.toolStripLabel3.Name = "toolStripLabel3";
			this.toolStripLabel3.Size = new Size(39, 22);
			this.toolStripLabel3.Text = "Ответ";
			this.answerToolStripTextBox.MaxLength = 2;
			this.answerToolStripTextBox.Name = "answerToolStripTextBox";
			this.answerToolStripTextBox.Size = new Size(30, 25);
			this.answerToolStripTextBox.Text = "0";
			this.answerToolStripTextBox.Validating += new CancelEventHandler(this.answerToolStripTextBox_Validating);
			this.toolStripSeparator1.Name = "toolStripSeparator1";
			this.toolStripSeparator1.Size = new Size(6, 25);
			this.fontToolStripComboBox.AutoSize = false;
			this.fontToolStripComboBox.DropDownHeight = 200;
			this.fontToolStripComboBox.DropDownStyle = ComboBoxStyle.DropDownList;
			this.fontToolStripComboBox.DropDownWidth = 250;
			this.fontToolStripComboBox.IntegralHeight = false;
			this.fontToolStripComboBox.Name = "fontToolStripComboBox";
			this.fontToolStripComboBox.Overflow = ToolStripItemOverflow.Never;
			this.fontToolStripComboBox.Size = new Size(160, 21);
			this.fontToolStripComboBox.Sorted = true;
			this.fontToolStripComboBox.SelectedIndexChanged += new EventHandler(this.fontToolStripComboBox_SelectedIndexChanged);
			this.sizeFontToolStripComboBox.AutoSize = false;
			this.sizeFontToolStripComboBox.DropDownWidth = 50;
			this.sizeFontToolStripComboBox.Items.AddRange(new object[]
			{
				"8",
				"9",
				"10",
				"12",
				"14",
				"16",
				"18",
				"20",
				"22",
				"24",
				"26",
				"28",
				"30",
				"34",
				"36",
				"48",
				"72"
			});
			this.sizeFontToolStripComboBox.MaxLength = 2;
			this.sizeFontToolStripComboBox.Name = "sizeFontToolStripComboBox";
			this.sizeFontToolStripComboBox.Size = new Size(50, 21);
			this.sizeFontToolStripComboBox.Text = "8";
			this.sizeFontToolStripComboBox.TextChanged += new EventHandler(this.sizeFontToolStripComboBox_TextChanged);
			this.sizeFontToolStripComboBox.Validating += new CancelEventHandler(this.sizeFontToolStripComboBox_Validating);
			this.boldFontToolStripButton.CheckOnClick = true;
			this.boldFontToolStripButton.DisplayStyle = ToolStripItemDisplayStyle.Image;
			this.boldFontToolStripButton.Image = (Image)componentResourceManager.GetObject("boldFontToolStripButton.Image");
			this.boldFontToolStripButton.ImageTransparentColor = Color.Magenta;
			this.boldFontToolStripButton.Name = "boldFontToolStripButton";
			this.boldFontToolStripButton.Size = new Size(23, 22);
			this.boldFontToolStripButton.Text = "toolStripButton2";
			this.boldFontToolStripButton.ToolTipText = "Жирный";
			this.boldFontToolStripButton.Click += new EventHandler(this.boldFontToolStripButton_Click);
			this.italicToolStripButton.CheckOnClick = true;
			this.italicToolStripButton.DisplayStyle = ToolStripItemDisplayStyle.Image;
			this.italicToolStripButton.Image = (Image)componentResourceManager.GetObject("italicToolStripButton.Image");
			this.italicToolStripButton.ImageTransparentColor = Color.Magenta;
			this.italicToolStripButton.Name = "italicToolStripButton";
			this.italicToolStripButton.Size = new Size(23, 22);
			this.italicToolStripButton.Text = "toolStripButton3";
			this.italicToolStripButton.ToolTipText = "Наклонный";
			this.italicToolStripButton.Click += new EventHandler(this.italicToolStripButton_Click);
			this.underLineToolStripButton.CheckOnClick = true;
			this.underLineToolStripButton.DisplayStyle = ToolStripItemDisplayStyle.Image;
			this.underLineToolStripButton.Image = (Image)componentResourceManager.GetObject("underLineToolStripButton.Image");
			this.underLineToolStripButton.ImageTransparentColor = Color.Magenta;
			this.underLineToolStripButton.Name = "underLineToolStripButton";
			this.underLineToolStripButton.Size = new Size(23, 22);
			this.underLineToolStripButton.Text = "toolStripButton4";
			this.underLineToolStripButton.ToolTipText = "Подчеркнутый";
			this.underLineToolStripButton.Click += new EventHandler(this.underLineToolStripButton_Click);
			this.insertImageToolStripButton.DisplayStyle = ToolStripItemDisplayStyle.Image;
			this.insertImageToolStripButton.Image = (Image)componentResourceManager.GetObject("insertImageToolStripButton.Image");
			this.insertImageToolStripButton.ImageTransparentColor = Color.Magenta;
			this.insertImageToolStripButton.Name = "insertImageToolStripButton";
			this.insertImageToolStripButton.Size = new Size(23, 22);
			this.insertImageToolStripButton.Text = "toolStripButton1";
			this.insertImageToolStripButton.ToolTipText = "Вставить изображение";
			this.insertImageToolStripButton.Click += new EventHandler(this.insertImageToolStripButton_Click);
			this.leftAligmentToolStripButton.DisplayStyle = ToolStripItemDisplayStyle.Image;
			this.leftAligmentToolStripButton.Image = (Image)componentResourceManager.GetObject("leftAligmentToolStripButton.Image");
			this.leftAligmentToolStripButton.ImageTransparentColor = Color.Magenta;
			this.leftAligmentToolStripButton.Name = "leftAligmentToolStripButton";
			this.leftAligmentToolStripButton.Size = new Size(23, 22);
			this.leftAligmentToolStripButton.Text = "toolStripButton2";
			this.leftAligmentToolStripButton.ToolTipText = "По левому краю";
			this.leftAligmentToolStripButton.Click += new EventHandler(this.leftAligmentToolStripButton_Click);
			this.centerAligmentToolStripButton.DisplayStyle = ToolStripItemDisplayStyle.Image;
			this.centerAligmentToolStripButton.Image = (Image)componentResourceManager.GetObject("centerAligmentToolStripButton.Image");
			this.centerAligmentToolStripButton.ImageTransparentColor = Color.Magenta;
			this.centerAligmentToolStripButton.Name = "centerAligmentToolStripButton";
			this.centerAligmentToolStripButton.Size = new Size(23, 22);
			this.centerAligmentToolStripButton.Text = "toolStripButton3";
			this.centerAligmentToolStripButton.ToolTipText = "По центру";
			this.centerAligmentToolStripButton.Click += new EventHandler(this.centerAligmentToolStripButton_Click);
			this.rightAligmentToolStripButton.DisplayStyle = ToolStripItemDisplayStyle.Image;
			this.rightAligmentToolStripButton.Image = (Image)componentResourceManager.GetObject("rightAligmentToolStripButton.Image");
			this.rightAligmentToolStripButton.ImageTransparentColor = Color.Magenta;
			this.rightAligmentToolStripButton.Name = "rightAligmentToolStripButton";
			this.rightAligmentToolStripButton.Size = new Size(23, 22);
			this.rightAligmentToolStripButton.Text = "toolStripButton4";
			this.rightAligmentToolStripButton.ToolTipText = "По правому краю";
			this.rightAligmentToolStripButton.Click += new EventHandler(this.rightAligmentToolStripButton_Click);
			this.toolStripSeparator2.Name = "toolStripSeparator2";
			this.toolStripSeparator2.Size = new Size(6, 25);
			this.superScriptToolStripButton.CheckOnClick = true;
			this.superScriptToolStripButton.DisplayStyle = ToolStripItemDisplayStyle.Image;
			this.superScriptToolStripButton.Image = (Image)componentResourceManager.GetObject("superScriptToolStripButton.Image");
			this.superScriptToolStripButton.ImageTransparentColor = Color.Magenta;
			this.superScriptToolStripButton.Name = "superScriptToolStripButton";
			this.superScriptToolStripButton.Size = new Size(23, 22);
			this.superScriptToolStripButton.Text = "toolStripButton2";
			this.superScriptToolStripButton.ToolTipText = "Надстрочный";
			this.superScriptToolStripButton.Click += new EventHandler(this.superScriptToolStripButton_Click);
			this.subScriptToolStripButton.CheckOnClick = true;
			this.subScriptToolStripButton.DisplayStyle = ToolStripItemDisplayStyle.Image;
			this.subScriptToolStripButton.Image = (Image)componentResourceManager.GetObject("subScriptToolStripButton.Image");
			this.subScriptToolStripButton.ImageTransparentColor = Color.Magenta;
			this.subScriptToolStripButton.Name = "subScriptToolStripButton";
			this.subScriptToolStripButton.Size = new Size(23, 20);
			this.subScriptToolStripButton.Text = "toolStripButton3";
			this.subScriptToolStripButton.ToolTipText = "Подстрочный";
			this.subScriptToolStripButton.Click += new EventHandler(this.subScriptToolStripButton_Click);
			this.mainRichTextBox.Dock = DockStyle.Fill;
			this.mainRichTextBox.HideSelection = false;
			this.mainRichTextBox.Location = new Point(0, 25);
			this.mainRichTextBox.Name = "mainRichTextBox";
			this.mainRichTextBox.Size = new Size(669, 252);
			this.mainRichTextBox.TabIndex = 2;
			this.mainRichTextBox.Text = "";
			this.mainRichTextBox.SelectionChanged += new EventHandler(this.mainRichTextBox_SelectionChanged);
			this.textStatusStrip.Location = new Point(0, 255);
			this.textStatusStrip.Name = "textStatusStrip";
			this.textStatusStrip.Size = new Size(669, 22);
			this.textStatusStrip.TabIndex = 3;
			this.textStatusStrip.Text = "statusStrip1";
			base.AutoScaleDimensions = new SizeF(6f, 13f);
			base.AutoScaleMode = AutoScaleMode.Font;
			base.Controls.Add(this.textStatusStrip);
			base.Controls.Add(this.mainRichTextBox);
			base.Controls.Add(this.mainToolStrip);
			base.Name = "QuestionEditUserControl";
			base.Size = new Size(669, 277);
			this.mainToolStrip.ResumeLayout(false);
			this.mainToolStrip.PerformLayout();
			base.ResumeLayout(false);
			base.PerformLayout();
		}
	}
}
