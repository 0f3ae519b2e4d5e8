namespace TestEditor
{
	/// <summary>
	/// The commands the question toolbar sends up the control tree.
	/// </summary>
	public enum CommandNameList
	{
		AppendNewQuestion,
		RemoveCurrentQuestion,
		NumberCurrentQuestionChanged
	}

	public interface ICommand
	{
		CommandNameList Name { get; }
		object Sender { get; }
	}

	/// <summary>
	/// A control that handles commands; returning true stops the walk in CommandProcessor.
	/// </summary>
	public interface ICommandListener
	{
		bool ExecuteCommand(ICommand command);
	}

	public class BaseCommand : ICommand
	{
		readonly CommandNameList name;
		readonly object sender;

		public BaseCommand(CommandNameList name, object sender)
		{
			this.name = name;
			this.sender = sender;
		}

		public CommandNameList Name
		{
			get { return name; }
		}

		public object Sender
		{
			get { return sender; }
		}
	}
}
