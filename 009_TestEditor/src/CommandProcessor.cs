/*
 * Passes a command up a control's parent chain until some ICommandListener reports handling it;
 * unhandled commands are dropped silently.
 */
namespace TestEditor
{
	using System.Windows.Forms;

	public static class CommandProcessor
	{
		public static void ExecuteCommand(ICommand command, Control startPoint)
		{
			Control processor = startPoint;
			while (processor != null)
			{
				ICommandListener listener = processor as ICommandListener;
				// A listener returning false lets the search continue to its parent.
				if (listener != null && listener.ExecuteCommand(command))
				{
					return;
				}
				processor = processor.Parent;
			}
		}
	}
}
