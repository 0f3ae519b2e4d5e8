namespace TestEditor
{
	/// <summary>
	/// Converts a field's text, giving the fallback when the text does not parse.
	/// </summary>
	public static class SafeConverter
	{
		public static float ToFloat(string value, float fallback)
		{
			float result;
			return float.TryParse(value, out result) ? result : fallback;
		}

		public static int ToInt(string value, int fallback)
		{
			int result;
			return int.TryParse(value, out result) ? result : fallback;
		}
	}
}
