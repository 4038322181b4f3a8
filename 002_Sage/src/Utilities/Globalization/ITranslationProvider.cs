/*
 * Declares the single lookup that maps a source string to its translation.
 */
namespace Sage.Utilities.Globalization
{
	public interface ITranslationProvider
	{
		string TranslateString(string sourceString);
	}
}
