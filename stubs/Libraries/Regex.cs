// Stand-in for the outside Regex library, handing on to System.Text.RegularExpressions.
namespace Regex
{
	public class Regex
	{
		readonly System.Text.RegularExpressions.Regex regex;

		public Regex(string pattern)
		{
			regex = new System.Text.RegularExpressions.Regex(pattern);
		}

		public object Match(string input)
		{
			return regex.Match(input);
		}
	}

	public class Match
	{
		public object Value { get; set; }

		// The matched text; empty when nothing matched.
		public string String
		{
			get { return ((System.Text.RegularExpressions.Match)Value).Value; }
		}
	}
}
