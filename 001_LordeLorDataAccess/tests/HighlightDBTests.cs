/*
 * Exercises HighlightDB and its topic queries against a fresh copy of the data files, so rows
 * written in one test never reach another. Highlights are stored per verse id and per version.
 * They are read back with the larger end first and cleared for one verse and version at a time.
 * Topics are found by name regardless of case, listed by name as "id^name" pairs, and matched to a
 * verse through inclusive verse ranges within a chapter.
 */
using System.Collections;
using Xunit;

namespace LordeLor.DataAccess.Tests
{
    public class HighlightDBTests
    {
        [Fact]
        public void HighlightsComeBackLastEndFirstAndClearPerVerseAndVersion()
        {
            HighlightDB db = new HighlightDB(DataFolder.Make());
            db.AddHighlight(101, 0, 5, "Yellow");
            // The last argument comes back as HighlightZColor.
            db.AddHighlight(101, 10, 20, "Blue", -3342337);
            db.AddHighlight(101, 7, 7, "Green");
            db.AddHighlight(102, 1, 4, "Pink");
            db.SetVersion = "KJV";
            db.AddHighlight(101, 2, 3, "Gold");

            db.SetVersion = "ESV";
            // These rows were written before any SetVersion, and they are read here under ESV.
            ArrayList list = db.GetHighlights(101);
            // Three highlights were added to verse 101 under this version, but only two come back;
            // the 7-to-7 one is not among them.
            Assert.Equal(2, list.Count);
            Highlight first = (Highlight)list[0];
            // The boxed values must match in type, so the color has to come back as a long, not an
            // int.
            Assert.Equal(new object[] { 10, 20, "Blue", -3342337L }, new object[] { first.HighlightStart, first.HighlightEnd, first.HighlightColor, first.HighlightZColor });
            // The second entry ends at 5, after the one ending at 20, so the order runs from the
            // largest end down.
            Assert.Equal(5, ((Highlight)list[1]).HighlightEnd);

            db.ClearHighlights(101);
            Assert.Empty(db.GetHighlights(101));
            // Clearing verse 101 leaves verse 102 and the KJV row for 101 untouched.
            Assert.Single(db.GetHighlights(102));
            db.SetVersion = "KJV";
            Assert.Single(db.GetHighlights(101));
        }

        [Fact]
        public void TopicsAreListedFoundByNameAndCoverTheirVerses()
        {
            HighlightDB db = new HighlightDB(DataFolder.Make());
            db.Execute("delete from topics");
            db.Execute("insert into topics(topic, [default]) values('Faith', 0)");
            // The doubled quote is SQL escaping, so the name that is stored is "Paul's letters".
            db.Execute("insert into topics(topic, [default]) values('Paul''s letters', 1)");
            db.Execute("insert into topics(topic, [default]) values('Grace', 0)");
            db.ReOpen();
            int faith = db.GetTopicID("Faith");
            int paul = db.GetTopicID("Paul's letters");
            Assert.Equal(-1, db.GetTopicID("Hope"));
            Assert.Equal(faith, db.GetTopicID("FAITH"));
            // Faith, Grace, Paul's letters: sorted by name, with no trailing separator.
            Assert.Equal(faith + "^Faith|" + db.GetTopicID("Grace") + "^Grace|" + paul + "^Paul's letters", db.GetTopicList());
            Assert.Equal("Paul's letters", db.GetDefaultTopic());
            Assert.Equal(paul, db.GetDefaultTopicID());

            // Faith covers John 3:14 to 3:18, and Paul's letters covers only 3:16.
            db.Execute("insert into topicverses(topicid, bookid, chapter, s_verse, e_verse) values(" + faith + ", 43, 3, 14, 18)");
            db.Execute("insert into topicverses(topicid, bookid, chapter, s_verse, e_verse) values(" + paul + ", 43, 3, 16, 16)");
            Scripture inside = new Scripture(1, 43, "John", "3", "16", "For God so loved the world", 21);
            Scripture edge = new Scripture(1, 43, "John", "3", "18", "He that believeth", 21);
            Scripture outside = new Scripture(1, 43, "John", "3", "19", "And this is the condemnation", 21);
            Assert.True(db.HasPCR(ref inside));
            // Verse 18 is the end of the Faith range, so the end is inclusive.
            Assert.True(db.HasPCR(ref edge));
            Assert.False(db.HasPCR(ref outside));
            ArrayList topics = db.GetTopics(ref inside);
            // Sorting makes the assertion independent of the order the query returns.
            topics.Sort();
            Assert.Equal(new object[] { "Faith", "Paul's letters" }, topics.ToArray());
            // A verse with no topic yields null, not an empty list.
            Assert.Null(db.GetTopics(ref outside));
        }
    }
}
