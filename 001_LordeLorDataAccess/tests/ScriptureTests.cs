/*
 * Checks how Scripture builds its reference, its full and plain text, its lengths for each Format
 * and its ToString caption. That covers both the verse form and the paragraph form.
 */
using Xunit;

namespace LordeLor.DataAccess.Tests
{
    public class ScriptureTests
    {
        [Fact]
        public void ReferenceFullTextCaptionAndLengths()
        {
            Scripture sc = new Scripture(5, 43, "John", "3", "16", @"For God so \b loved\b0  the world", 21);
            Assert.Equal("John 3:16", sc.GetReference);
            Assert.Equal(@"John 3:16 For God so \b loved\b0  the world", sc.GetFullScripture);
            // The \b and \b0 codes and their trailing spaces are removed, giving "so loved the".
            Assert.Equal("John 3:16 For God so loved the world", sc.GetPlainFullScripture);
            // LineBreak adds 2 to the full length, spaced adds 3 to the plain length, and
            // PlainText adds nothing.
            Assert.Equal(sc.GetFullScripture.Length + 2, sc.GetVerseLength(Format.LineBreak));
            Assert.Equal(sc.GetPlainFullScripture.Length + 3, sc.GetPlainVerseLength(Format.spaced));
            Assert.Equal(sc.GetPlainFullScripture.Length, sc.GetPlainVerseLength(Format.PlainText));
            Assert.Equal("John 3:16\u0097 " + sc.ScriptureText, sc.ToString());

            sc.RefAtEnd = true;
            sc.ShowVersion = true;
            sc.Version = "KJV";
            // With the reference moved to the end and the version shown, the version leads and a
            // trailing space follows the parentheses.
            Assert.Equal("(KJV) " + sc.ScriptureText + " (John 3:16) ", sc.ToString());

            Scripture para = new Scripture(false, 7, 1, "Book", "2", "4", new string('x', 300) + "\n", 3);
            Assert.Equal("", para.GetReference);
            // The 300-character text is cut to its first 252 characters plus " ...", so the
            // trailing newline is dropped.
            Assert.Equal("(Ch. 2, para. 4) " + new string('x', 252) + " ...", para.ToString());
        }
    }
}
