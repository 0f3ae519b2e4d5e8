namespace TestEditor
{
	using System;
	using System.IO;
	using System.Windows.Forms;
	using TestEditor.UIComponents;
	using TestProvider;

	/// <summary>
	/// The editor's main window: one VariantTabPage per variant of the test, and the listener of
	/// the commands that the question toolbars send.
	/// </summary>
	public class MainForm : Form, ICommandListener
	{
		const string FileFilter = "Файлы тестов (*.tst)|*.tst|Все файлы (*.*)|*.*";
		TestProvider testProvider;
		readonly TabControl variantTabControl = new TabControl();

		[STAThread]
		static void Main()
		{
			Application.EnableVisualStyles();
			Application.Run(new MainForm());
		}

		public MainForm()
		{
			Text = "Редактор тестов";
			Size = new System.Drawing.Size(900, 600);
			variantTabControl.Dock = DockStyle.Fill;
			MenuStrip menu = new MenuStrip();
			ToolStripMenuItem file = new ToolStripMenuItem("Файл");
			file.DropDownItems.Add("Новый тест", null, delegate { NewTest(); });
			file.DropDownItems.Add("Открыть...", null, delegate { openTestFile(); });
			file.DropDownItems.Add("Сохранить...", null, delegate { saveTestFile(); });
			file.DropDownItems.Add("Экспорт в HTML...", null, delegate { exportTest(); });
			file.DropDownItems.Add("Выход", null, delegate { Close(); });
			ToolStripMenuItem variant = new ToolStripMenuItem("Вариант");
			variant.DropDownItems.Add("Добавить вариант", null, delegate { AddVariant(); });
			menu.Items.AddRange(new ToolStripItem[] { file, variant });
			Controls.Add(variantTabControl);
			Controls.Add(menu);
			MainMenuStrip = menu;
			NewTest();
		}

		public TestProvider TestProvider
		{
			get { return testProvider; }
		}

		#region Методы

		public void NewTest()
		{
			showTest(new TestProvider());
			AddVariant();
		}

		/// <summary>
		/// A new variant starts with one empty question.
		/// </summary>
		public void AddVariant()
		{
			testProvider.AppendVariant("Вариант " + (testProvider.VariantList.Count + 1));
			testProvider.LastVariant.AppendQuestion();
			testProvider.LastVariant.LastQuestion = Question.Empty;
			showVariant(testProvider.LastVariant);
		}

		public void OpenTest(string fileName)
		{
			try
			{
				showTest(TestProvider.LoadFromFile(fileName));
			}
			catch (Exception exception)
			{
				MessageBox.Show(exception.Message);
			}
		}

		public void SaveTest(string fileName)
		{
			storeShownQuestions();
			testProvider.SaveToFile(fileName);
		}

		/// <summary>
		/// Writes one HTML file per question into the folder.
		/// </summary>
		public void ExportTest(string folder)
		{
			storeShownQuestions();
			testProvider.Extract(folder.TrimEnd(Path.DirectorySeparatorChar) + Path.DirectorySeparatorChar);
		}

		void showTest(TestProvider provider)
		{
			testProvider = provider;
			// Mono fails to remove a tab page that holds the focus.
			variantTabControl.Focus();
			while (variantTabControl.TabPages.Count > 0)
				variantTabControl.TabPages[0].Dispose();
			foreach (Variant variant in testProvider.VariantList)
				showVariant(variant);
		}

		/// <summary>
		/// The first question is loaded before the combo box is filled: filling it changes the
		/// number, and that stores the editor's content back at the question shown before.
		/// </summary>
		void showVariant(Variant variant)
		{
			VariantTabPage page = new VariantTabPage(variant.Name);
			variantTabControl.TabPages.Add(page);
			variantTabControl.SelectedTab = page;
			page.QuestionManagerUserControl.Variant = variant;
			page.QuestionEditUserControl.Question = variant.QuestionList[0];
			page.QuestionManagerUserControl.FillOutComboBox(variant, 0);
		}

		/// <summary>
		/// The question in each editor is stored in its variant only when the number changes, so
		/// it is stored here before the test is written out, at the number last acted on (the box
		/// may hold text that is not a question's number).
		/// </summary>
		void storeShownQuestions()
		{
			foreach (VariantTabPage page in variantTabControl.TabPages)
				page.QuestionManagerUserControl.Variant.QuestionList[page.QuestionManagerUserControl.QuestionBefore] = page.QuestionEditUserControl.Question;
		}

		void openTestFile()
		{
			using (OpenFileDialog dialog = new OpenFileDialog())
			{
				dialog.Filter = FileFilter;
				if (dialog.ShowDialog() == DialogResult.OK)
					OpenTest(dialog.FileName);
			}
		}

		void saveTestFile()
		{
			using (SaveFileDialog dialog = new SaveFileDialog())
			{
				dialog.Filter = FileFilter;
				if (dialog.ShowDialog() == DialogResult.OK)
					SaveTest(dialog.FileName);
			}
		}

		void exportTest()
		{
			using (FolderBrowserDialog dialog = new FolderBrowserDialog())
			{
				dialog.Description = "Папка для HTML-файлов";
				if (dialog.ShowDialog() == DialogResult.OK)
					ExportTest(dialog.SelectedPath);
			}
		}

		#endregion

		/// <summary>
		/// Handles the commands of the question toolbar of the variant that sent them.
		/// </summary>
		public bool ExecuteCommand(ICommand command)
		{
			QuestionManagerUserControl manager = command.Sender as QuestionManagerUserControl;
			if (manager == null)
				return false;
			QuestionEditUserControl editor = ((VariantTabPage)manager.Parent).QuestionEditUserControl;
			Variant variant = manager.Variant;
			switch (command.Name)
			{
				case CommandNameList.AppendNewQuestion:
					variant.AppendQuestion();
					variant.LastQuestion = Question.Empty;
					manager.AddNewItemInComboBox(variant.QuestionList.Count.ToString());
					return true;
				case CommandNameList.RemoveCurrentQuestion:
					// A variant keeps at least one question. The question that takes the removed
					// one's place (or the one before it, if it was the last) is loaded first, so
					// the number change stores that same question back.
					if (variant.QuestionList.Count < 2)
						return true;
					int index = manager.QuestionBefore;
					variant.RemoveQuestion(index);
					index = Math.Min(index, variant.QuestionList.Count - 1);
					editor.Question = variant.QuestionList[index];
					manager.DeleteItemInComboBox(index + 1);
					return true;
				case CommandNameList.NumberCurrentQuestionChanged:
					variant.QuestionList[manager.QuestionBefore] = editor.Question;
					editor.Question = variant.QuestionList[manager.QuestionPresent];
					return true;
			}
			return false;
		}
	}
}
