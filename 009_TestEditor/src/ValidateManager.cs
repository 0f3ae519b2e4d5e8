/*
 * Static checks that report whether text parses as a number of the required kind.
 */
namespace TestEditor
{
	internal  class ValidateManager
	{
		public static bool ValidateOnInteger(string value)
		{
			int correctValue;
			return int.TryParse(value, out correctValue);
		}

		public static bool ValidateOnFontSize(string value)
		{
			float fontSize;
			if (!float.TryParse(value, out fontSize))
			{
				return false;
			}
			// Sizes of 1 or less fail, so "2" passes and "1" fails.
			if (fontSize <= 1)
			{
				return false;
			}
			return true;
		}

		public static bool ValidateOnNumeric(string value)
		{
			uint number;
			return uint.TryParse(value, out number);
		}
		
	}
}
