/*
 * Saves reference documents with their attached files and reads them back through ReferenceDB. A
 * second save must replace the stored file list, not add to it. Titles are listed newest first and
 * capped at ten.
 */
using System.Collections;
using System.Linq;
using Xunit;

namespace LordeLor.DataAccess.Tests
{
    public class ReferenceDBTests
    {
        /// <summary>
        /// Builds a file entry whose stored name, original name and title all derive from one stem.
        /// </summary>
        private static ReferenceFile File(string name)
        {
            ReferenceFile rf = new ReferenceFile();
            rf.FileName = name + ".dat";
            rf.OriginalName = name + ".txt";
            rf.Title = "About " + name;
            return rf;
        }

        [Fact]
        public void ADocumentIsSavedWithItsFilesReadBackAndSavedAgain()
        {
            ReferenceDB db = new ReferenceDB(DataFolder.Make());
            ReferenceData rd = new ReferenceData();
            rd.Title = "Study of grace";
            rd.Notes = @"{\rtf1 Grace}";
            rd.Files.Add(File("a"));
            rd.Files.Add(File("b"));
            db.SaveReferenceData(rd);

            // The id is looked up by title, so the test needs no id returned from the save.
            int refid = db.GetID("Study of grace");
            Assert.True(refid >= 0);
            ReferenceData back = db.GetReferenceData(refid);
            Assert.Equal(new object[] { refid, "Study of grace", @"{\rtf1 Grace}" }, new object[] { back.ReferenceID, back.Title, back.Notes });
            Assert.Equal(new[] { "a.txt", "b.txt" }, back.Files.Cast<ReferenceFile>().Select(f => f.OriginalName).OrderBy(n => n));
            ReferenceFile a = back.Files.Cast<ReferenceFile>().First(f => f.OriginalName == "a.txt");
            // Files that are read back carry the owning document's id, with a fixed item type and
            // location.
            Assert.Equal(new object[] { "reference", refid, "referencestudy", "a.dat", "About a" }, new object[] { a.ItemType, a.ItemID, a.Location, a.FileName, a.Title });

            back.Title = "Study of grace, part 2";
            back.Files.Clear();
            back.Files.Add(File("c"));
            db.SaveReferenceData(back);
            db.ReOpen();
            ReferenceData again = db.GetReferenceData(refid);
            Assert.Equal("Study of grace, part 2", again.Title);
            // Only c.txt remains after the second save, so the earlier a and b rows were removed.
            Assert.Equal(new[] { "c.txt" }, again.Files.Cast<ReferenceFile>().Select(f => f.OriginalName));
            // An unknown id returns an object holding -1, not null.
            Assert.Equal(-1, db.GetReferenceData(-1).ReferenceID);
        }

        [Fact]
        public void TitlesComeNewestFirstAndTenAtMost()
        {
            string dir = DataFolder.Make();
            ReferenceDB db = new ReferenceDB(dir);
            for (int i = 1; i <= 12; i++)
                db.Execute("insert into abReference(title, notes, datestamp) values('Study " + i + "', '', datetime('2026-01-01', '+" + i + " days'))");
            // A second instance on the same folder sees rows inserted through the first.
            ArrayList titles = new ReferenceDB(dir).GetTitles();
            Assert.Equal(10, titles.Count);
            Assert.Equal("Study 12", titles[0].ToString());
            // With twelve rows, newest first, the tenth is Study 3 (12 down to 3).
            Assert.Equal("Study 3", ((ReferenceTitle)titles[9]).Title);
        }
    }
}
