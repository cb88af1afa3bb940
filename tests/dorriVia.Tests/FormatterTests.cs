/*
 * Tests of the code-to-HTML formatters for C#, Visual Basic and HTML. Each call wraps its input in
 * pre and HTML-encodes it. Keywords, comments, strings and markup go into spans with the classes
 * kwrd, rem, str, html, attr and attrv.
 */
using dorriVia.WebCode.Formatter;
using Xunit;

namespace dorriVia.Tests
{
	public class FormatterTests
	{
		[Fact]
		public void CSharpMarksKeywordsCommentsAndStringsAndEncodes()
		{
			// "new" and "class" inside the block comment and "for" inside the string must not be
			// marked as keywords.
			string html = new CSharpFormat().FormatCode("int a = b < c && d; // if <x>\n/* new\nclass */ s = \"for & <\";");
			Assert.StartsWith("<pre><span class=\"kwrd\">int</span> a = b &lt; c &amp;&amp; d; <span class=\"rem\">// if &lt;x&gt;</span>\n", html);
			// A block comment spanning two lines is closed at the line break and reopened on the
			// next line.
			Assert.Contains("<span class=\"rem\">/* new</span>\n<span class=\"rem\">class */</span>", html);
			Assert.Contains("<span class=\"str\">&quot;for &amp; &lt;&quot;</span>;</pre>", html);
			// Without Alternate set, no line is striped.
			Assert.DoesNotContain("alt", html);
		}

		[Fact]
		public void VisualBasicMarksKeywordsCommentsAndStringsAndEncodes()
		{
			// Lower-case dim is marked, so keywords match regardless of case; If and Then inside
			// the string and the comment stay unmarked.
			string html = new VisualBasicFormat().FormatCode("dim s = \"If & <\" ' Then <x>");
			Assert.Equal("<pre><span class=\"kwrd\">dim</span> s = <span class=\"str\">&quot;If &amp; &lt;&quot;</span> <span class=\"rem\">&#39; Then &lt;x&gt;</span></pre>", html);
		}

		[Fact]
		public void HtmlMarksTagsAttributesValuesAndComments()
		{
			string html = new HtmlFormat().FormatCode("<%@ Control Language=\"C#\" %>\n<!-- <b> & -->\n<a href='x'>T & <</a>");
			Assert.Contains("<span class=\"html\">&lt;%@</span> <span class=\"attr\">Control</span> <span class=\"attr\">Language</span>=<span class=\"attrv\">&quot;C#&quot;</span> <span class=\"html\">%&gt;</span>", html);
			Assert.Contains("<span class=\"rem\">&lt;!-- &lt;b&gt; &amp; --&gt;</span>", html);
			Assert.Contains("<span class=\"html\">&lt;a</span> <span class=\"attr\">href</span>=<span class=\"attrv\">&#39;x&#39;</span><span class=\"html\">&gt;</span>T &amp; &lt;<span class=\"html\">&lt;/a</span>", html);
		}

		[Fact]
		public void AlternateStripesEverySecondLineAndKeepsSpansWithinLines()
		{
			CSharpFormat formatter = new CSharpFormat();
			formatter.Alternate = true;
			Assert.Equal("<pre><span class=\"rem\">/* a</span>\n<span class=\"alt\"><span class=\"rem\">b */</span></span>\nc\n<span class=\"alt\">d</span></pre>", formatter.FormatCode("/* a\r\nb */\r\nc\r\nd"));
		}
	}
}
