/*
 * Turns source text into HTML for display, marking markup, C# or Visual Basic tokens with span
 * classes. Each language class holds one compiled pattern whose named groups give the class names.
 * It passes that pattern, with its Alternate flag, to SourceFormat.Format, which HTML-encodes all
 * text and wraps the captures.
 */
using System;
using System.Collections;
using System.Text;
using System.Text.RegularExpressions;
using System.Web;

namespace dorriVia.WebCode.Formatter
{
	/// <summary>
	/// Encodes the source and wraps every capture of a named group of the pattern in a span whose
	/// class is the group's name, each line of it on its own, so that lines can be striped.
	/// </summary>
	internal static class SourceFormat
	{
		internal static string Format(string source, Regex pattern, bool alternate)
		{
			// Lines are split on \n later, so CRLF is folded first; a lone \r stays in the text.
			source = source.Replace("\r\n", "\n");
			string[] names = pattern.GetGroupNames();
			StringBuilder html = new StringBuilder();
			int last = 0;

			foreach(Match match in pattern.Matches(source))
			{
				// Captures of all named groups in this match are ordered by start index, so the
				// gaps between them are emitted in order. SortedList.Add throws if two captures
				// start at the same index.
				SortedList captures = new SortedList();
				// Index 0 is the whole-match group; with ExplicitCapture, only named groups follow
				// it.
				for(int i = 1; i < names.Length; i++)
					foreach(Capture capture in match.Groups[names[i]].Captures)
						captures.Add(capture.Index, new object[] {capture, names[i]});

				foreach(object[] entry in captures.Values)
				{
					Capture capture = (Capture)entry[0];
					string open = "<span class=\"" + entry[1] + "\">";
					html.Append(HttpUtility.HtmlEncode(source.Substring(last, capture.Index - last)));
					// A capture that spans lines is closed before each \n and reopened after it,
					// so a two-line comment becomes two rem spans and each line stays complete
					// when lines are wrapped below.
					html.Append(open + HttpUtility.HtmlEncode(capture.Value).Replace("\n", "</span>\n" + open) + "</span>");
					last = capture.Index + capture.Length;
				}
			}
			// This appends the text after the last capture, or the whole source when nothing
			// matched.
			html.Append(HttpUtility.HtmlEncode(source.Substring(last)));

			string[] lines = html.ToString().Split('\n');
			// Odd indexes, that is the second, fourth and later lines, get the alt span.
			if(alternate)
				for(int i = 1; i < lines.Length; i += 2)
					lines[i] = "<span class=\"alt\">" + lines[i] + "</span>";

			return "<pre>" + String.Join("\n", lines) + "</pre>";
		}
	}

	/// <summary>
	/// Marks tags and directives (html), attribute names (attr), attribute values (attrv) and comments (rem).
	/// </summary>
	public class HtmlFormat
	{
		/// <summary>
		/// At each position, a comment is tried before a tag. One match captures the tag opening
		/// (&lt;%@, &lt;tag, &lt;/tag or &lt;?tag) and its closing (&gt;, /&gt;, ?&gt; or %&gt;) in
		/// the html group, with any attributes between them.
		/// </summary>
		private static readonly Regex _Pattern = new Regex(
			@"(?<rem><!--[\s\S]*?-->)|(?<html><%@|<[/?]?[\w:.-]+)(\s+(?<attr>[\w:.-]+)(\s*=\s*(?<attrv>""[^""]*""|'[^']*'))?)*\s*(?<html>[/?%]?>)",
			RegexOptions.ExplicitCapture);
		private bool _Alternate;

		public bool Alternate
		{
			get { return _Alternate; }
			set { _Alternate = value; }
		}

		public string FormatCode(string source)
		{
			return SourceFormat.Format(source, _Pattern, _Alternate);
		}
	}

	/// <summary>
	/// Marks comments (rem), strings and characters (str), keywords and directives (kwrd).
	/// </summary>
	public class CSharpFormat
	{
		/// <summary>
		/// Matching runs left to right, so a // inside a string is taken as part of the str capture
		/// that starts earlier. Verbatim strings accept doubled quotes.
		/// </summary>
		private static readonly Regex _Pattern = new Regex(
			@"(?<rem>//[^\n]*|/\*[\s\S]*?\*/)|(?<str>@""([^""]|"""")*""|""([^""\\\n]|\\.)*""|'([^'\\\n]|\\.)*')|(?<kwrd>#\w+|\b(abstract|as|base|bool|break|byte|case|catch|char|checked|class|const|continue|decimal|default|delegate|do|double|else|enum|event|explicit|extern|false|finally|fixed|float|for|foreach|get|goto|if|implicit|in|int|interface|internal|is|lock|long|namespace|new|null|object|operator|out|override|params|private|protected|public|readonly|ref|return|sbyte|sealed|set|short|sizeof|static|string|struct|switch|this|throw|true|try|typeof|uint|ulong|unchecked|unsafe|ushort|using|value|virtual|void|volatile|while)\b)",
			RegexOptions.ExplicitCapture);
		private bool _Alternate;

		public bool Alternate
		{
			get { return _Alternate; }
			set { _Alternate = value; }
		}

		public string FormatCode(string source)
		{
			return SourceFormat.Format(source, _Pattern, _Alternate);
		}
	}

	/// <summary>
	/// Marks comments (rem), strings (str), keywords and directives (kwrd), whatever their case.
	/// </summary>
	public class VisualBasicFormat
	{
		/// <summary>
		/// IgnoreCase lets keywords and REM match in any case. A ' inside a string matched earlier
		/// on the line does not start a comment.
		/// </summary>
		private static readonly Regex _Pattern = new Regex(
			@"(?<rem>'[^\n]*|\bREM\b[^\n]*)|(?<str>""([^""\n]|"""")*"")|(?<kwrd>#(End )?\w+|\b(AddHandler|AddressOf|Alias|And|AndAlso|As|Boolean|ByRef|Byte|ByVal|Call|Case|Catch|Char|Class|Const|CType|Date|Decimal|Declare|Default|Delegate|Dim|DirectCast|Do|Double|Each|Else|ElseIf|End|Enum|Erase|Error|Event|Exit|False|Finally|For|Friend|Function|Get|GetType|GoTo|Handles|If|Implements|Imports|In|Inherits|Integer|Interface|Is|Like|Long|Loop|Me|Mod|Module|MustInherit|MustOverride|MyBase|MyClass|Namespace|New|Next|Not|Nothing|NotInheritable|NotOverridable|Object|Of|On|Option|Optional|Or|OrElse|Overloads|Overridable|Overrides|ParamArray|Preserve|Private|Property|Protected|Public|RaiseEvent|ReadOnly|ReDim|RemoveHandler|Resume|Return|Select|Set|Shadows|Shared|Short|Single|Static|Step|Stop|String|Structure|Sub|SyncLock|Then|Throw|To|True|Try|TypeOf|Until|When|While|With|WithEvents|WriteOnly|Xor)\b)",
			RegexOptions.ExplicitCapture | RegexOptions.IgnoreCase);
		private bool _Alternate;

		public bool Alternate
		{
			get { return _Alternate; }
			set { _Alternate = value; }
		}

		public string FormatCode(string source)
		{
			return SourceFormat.Format(source, _Pattern, _Alternate);
		}
	}
}
