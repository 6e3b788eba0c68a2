/*
 * Keeps reference records in an SQLite file named wxr.db inside a chosen folder, and defines two
 * plain data holders. ReferenceDB opens one shared connection at construction, and every read goes
 * through GetReader on that connection. Each write through Execute opens and closes its own
 * connection to the same file. GetReferenceData joins one abReference row with its abFiles rows,
 * and SaveReferenceData writes them back by deleting the file rows, updating or inserting the
 * reference, then reinserting the files. Scripture holds one passage with its book, chapter and
 * verse, turns its RTF text into plain text through a RichTextBox, and builds display strings from
 * these parts.
 */
using System;
using System.Collections;
using System.Data.SQLite;

using System.IO;
using System.Reflection;


namespace LordeLor.DataAccess
{
	
	public class ReferenceDB
	{
		/// <summary>
		/// Shared connection used by every query through GetReader. Initialize replaces it, and
		/// ReOpen closes and reopens it.
		/// </summary>
		private SQLiteConnection m_Cxn;
		/// <summary>
		/// Folder that holds wxr.db. The constructors store it as given, while the Path setter
		/// appends a trailing backslash when one is missing.
		/// </summary>
		private string m_path;

		/// <summary>
		/// Uses the folder of the running assembly and opens the connection at once, so any open
		/// error surfaces from the constructor.
		/// </summary>
		public ReferenceDB()
		{
            m_path = System.IO.Path.GetDirectoryName(Assembly.GetExecutingAssembly().Location);
			Initialize();
		}

		public ReferenceDB(string path)
		{

			// An empty or all-whitespace path falls back to the assembly folder, and a null path
			// throws at Trim.
			if (path.Trim() == "")
			{
                m_path = System.IO.Path.GetDirectoryName(Assembly.GetExecutingAssembly().Location);
			}
			else
			{
				m_path = path;
			}

			
			Initialize();			
			
		}

		public void Initialize()
		{
			m_Cxn = new SQLiteConnection();
			// Backslashes in the built file path are swapped for the platform's separator, so the
			// same string also works where the separator is a forward slash. Open is not wrapped,
			// so its errors reach the caller.
			m_Cxn.ConnectionString = @"Data Source=" + (m_path + @"\wxr.db").Replace('\\', System.IO.Path.DirectorySeparatorChar) + @";Version=3;Password=YOUR_DB_PASSWORD;";
			m_Cxn.Open();
		}

		public string Path
		{
			get {return m_path;}
			// Example: setting C:\data stores C:\data\, and an empty string is stored unchanged.
			set 
			{
				m_path = value;
				if (m_path.Length > 0)
				{
					int i = m_path.Length - 1;

					if (m_path.Substring(i) != @"\")
						m_path += @"\";
				}
			}
		}

		/// <summary>
		/// A path that does not name an existing directory is ignored, and the current folder is
		/// reopened.
		/// </summary>
		public void ReOpen(string path)
		{
			if (Directory.Exists(path))
			{
				Path = path;
			}
			
			ReOpen();
		}

		public void ReOpen()
		{
			CloseConnection();

			OpenDB();
		}

		/// <summary>
		/// Reuses the existing connection object with a freshly built connection string. An
		/// exception while opening is caught here, so after a failed open the connection stays
		/// closed and later queries throw instead.
		/// </summary>
		public void OpenDB()
		{
			try
			{
				m_Cxn.ConnectionString = @"Data Source=" + (m_path + @"\wxr.db").Replace('\\', System.IO.Path.DirectorySeparatorChar) + @";Version=3;Password=YOUR_DB_PASSWORD;";
				m_Cxn.Open();
			}
			catch{}
		}

		public void CloseConnection()
		{
			if (m_Cxn.State != System.Data.ConnectionState.Closed)
				m_Cxn.Close();
		}

		/// <summary>
		/// Looks up refid -1; the overload describes how a missing row is handled.
		/// </summary>
		public ReferenceData GetReferenceData()
		{
			return GetReferenceData(-1);
		}



		/// <summary>
		/// Returns the refid of a row whose title matches exactly, or -1 when none matches. With
		/// duplicate titles it takes the first row SQLite returns.
		/// </summary>
		public int GetID(string title)
		{
			int retval = -1;
			string sql;

			sql = "select refid from abReference where title = @title";

			SQLiteDataReader reader = GetReader(sql, new SQLiteParameter("@title", title));

			if (reader.Read())
			{
				retval = System.Convert.ToInt32(reader["refid"]);
			}
			reader.Close();
			return retval;
		}

		/// <summary>
		/// Returns at most ten ReferenceTitle items, newest datestamp first. The loop stops after
		/// the tenth row rather than limiting the count in SQL.
		/// </summary>
		public ArrayList GetTitles()
		{
			string sql;
			ArrayList retval = new ArrayList();
			int i = 0;

			sql = "select refid, title from abReference order by datestamp desc";

			SQLiteDataReader reader = GetReader(sql);

			while (reader.Read())
			{
				if (i >=10)
					break;

				retval.Add(new ReferenceTitle(System.Convert.ToInt32(reader["refid"]), reader["title"].ToString()));
				i++;
			}
			reader.Close();

			return retval;
		}

		/// <summary>
		/// Fills one ReferenceData from the abReference row and then adds every abFiles row of item
		/// type 'reference' for it, newest first. When no row matches, the fields keep whatever
		/// defaults ReferenceData gives them.
		/// </summary>
		public ReferenceData GetReferenceData(int refid)
		{
			string sql = "select * from abReference where refid = " + refid.ToString();

			SQLiteDataReader reader = GetReader(sql);

			ReferenceData retval = new ReferenceData();

			if (reader.Read())
			{
				retval.ReferenceID = System.Convert.ToInt32(reader["refid"]);
				retval.Title = reader["title"].ToString();
				retval.Notes = reader["notes"].ToString();
			}

			reader.Close();

			// The file query runs only for a non-negative id.
			if (retval.ReferenceID >= 0)
			{
				sql = "select * from abFiles where itemtype = 'reference' and itemid = " + retval.ReferenceID.ToString() + " order by datestamp desc";
				reader = GetReader(sql);

				while (reader.Read())
				{
					ReferenceFile rf = new ReferenceFile(System.Convert.ToInt32(reader["fileid"]),
						reader["itemtype"].ToString(), 
						System.Convert.ToInt32(reader["itemid"]), 
						reader["location"].ToString(),
						reader["filename"].ToString(),
                        reader["originalname"].ToString(),
						reader["title"].ToString());

					retval.Files.Add(rf);
				}
				reader.Close();
			}
			return retval;
		}


		public void SaveReferenceData(ReferenceData rd)
		{
			// Every file row for this reference is removed first and rebuilt from rd.Files below,
			// so a file dropped from the list leaves the table. For a new reference with id -1,
			// this deletes rows stored under itemid -1.
			string sql = "delete from abFiles where itemtype = 'reference' and itemid = " + rd.ReferenceID;
			Execute(sql);

			int refid = rd.ReferenceID;

			// A non-negative id updates the existing row and refreshes its datestamp, while a
			// negative id inserts a new row.
			if (rd.ReferenceID >= 0)
			{
				sql = "update abReference set title = @title, notes = @notes, datestamp = datetime() where refid = " + rd.ReferenceID;

				Execute(sql, new SQLiteParameter("@title", rd.Title), new SQLiteParameter("@notes", rd.Notes));
			}
			else
			{
				sql = "insert into abReference(title, notes, datestamp) values(@title, @notes, datetime())";

				Execute(sql, new SQLiteParameter("@title", rd.Title), new SQLiteParameter("@notes", rd.Notes));

				// The insert ran on Execute's own connection. The new id is then read through the
				// shared connection after it has been closed and reopened.
				ReOpen();

				// Searching by title with refid descending picks the highest id carrying that
				// title, even when earlier rows share it. If nothing is found, refid keeps the
				// negative id passed in.
				sql = "select refid from abReference where title = @title order by refid desc";

				SQLiteDataReader reader = GetReader(sql, new SQLiteParameter("@title", rd.Title));

				if (reader.Read())
				{
					refid = System.Convert.ToInt32(reader["refid"]);
				}
				reader.Close();

			}

			// Each file is inserted with item type 'reference' and location 'referencestudy',
			// whatever its own fields hold, and is stamped with the current datetime.
			foreach (ReferenceFile rf in rd.Files)
			{				
				sql = "insert into abFiles(itemtype, itemid, location, filename, originalname, datestamp, title) values('reference', "
					+ refid.ToString() + ", 'referencestudy', @filename, @originalname, datetime(), @title)" ;
				Execute(sql, new SQLiteParameter("@filename", rf.FileName),
					new SQLiteParameter("@originalname", rf.OriginalName),
					new SQLiteParameter("@title", rf.Title));
            }
		}

		/// <summary>
		/// The returned reader uses the shared connection and must be closed by the caller, as
		/// every method here does.
		/// </summary>
		public SQLiteDataReader GetReader(string sql)
		{
            return GetReader(sql, new SQLiteParameter[0]);
		}

		/// <summary>
		/// Query errors are passed on to the caller.
		/// </summary>
		private SQLiteDataReader GetReader(string sql, params SQLiteParameter[] parameters)
		{
            SQLiteCommand cmd = new SQLiteCommand(sql, m_Cxn);
            cmd.Parameters.AddRange(parameters);

            return cmd.ExecuteReader();
		}

        public void Execute(string sql)
        {
            Execute(sql, new SQLiteParameter[0]);
        }

        /// <summary>
        /// Each statement opens and closes its own connection to the same file. An empty sql string
        /// does nothing, and exceptions are passed on to the caller.
        /// </summary>
        private void Execute(string sql, params SQLiteParameter[] parameters)
        {
            if (sql != "")
            {
                // The using block disposes this connection even when the command throws.
                using (SQLiteConnection l_Cxn = new SQLiteConnection())
                {
                    l_Cxn.ConnectionString = @"Data Source=" + (m_path + @"\wxr.db").Replace('\\', System.IO.Path.DirectorySeparatorChar) + @";Version=3;Password=YOUR_DB_PASSWORD;";
                    l_Cxn.Open();

                    SQLiteCommand cmd = new SQLiteCommand(sql, l_Cxn);
                    cmd.Parameters.AddRange(parameters);

                    cmd.ExecuteNonQuery();
                }
            }



        }

	}

	/// <summary>
	/// Pairs a refid with a title. ToString gives only the title, so code that turns an item into
	/// text shows just the title.
	/// </summary>
	public class ReferenceTitle
	{
		private int _refid;
		private string _title;

		public ReferenceTitle(int refid, string title)
		{
			_refid = refid;
			_title = title;
		}

		public int ReferenceID
		{
			get {return  _refid;}
			set {_refid = value;}
		}

		public string Title
		{
			get {return _title;}
			set {_title = value;}
		}

		public override string ToString()
		{
			return _title;
		}
	}

    public class Scripture
    {
        private int m_ID;
        private int m_BookID;
        private string m_BookName;
        private string m_Chapter;
        private string m_Verse;
        private string m_EndVerse;
        /// <summary>
        /// RTF body text as supplied, while m_PlainScripture holds the text extracted from it.
        /// </summary>
        private string m_Scripture;
        private string m_PlainScripture;
        private bool m_refatend;
        private int m_totalchapters;

        private bool m_ShowReference;

        private string m_Version;
        private bool m_ShowVersion;

        /// <summary>
        /// Per-instance RichTextBox used only to convert RTF into plain text.
        /// </summary>
        private System.Windows.Forms.RichTextBox m_txtbox;

        /// <summary>
        /// Default instance: ids -1, empty strings, reference shown and not at the end. Because
        /// BookName is empty rather than null, GetFullScripture then returns " : ".
        /// </summary>
        public Scripture()
        {
            Initialize(-1, -1, "", "", "", "", "", true, false, -1);
        }

        public Scripture(int xid, int xbookid, string xbookname, string xchapter, string xverse,
                         string xscripture, bool xrefatend, int totalchapters)
        {
            // This overload stores EndVerse as "0", while overloads without an end-verse argument
            // store null.
            Initialize(xid, xbookid, xbookname, xchapter, xverse, "0", xscripture, true, xrefatend, totalchapters);
        }

        public Scripture(int xid, int xbookid, string xbookname, string xchapter, string xverse, string xeverse,
                         string xscripture, bool xrefatend, int totalchapters)
        {
            Initialize(xid, xbookid, xbookname, xchapter, xverse, xeverse, xscripture, true, xrefatend, totalchapters);
        }

        public Scripture(int xid, int xbookid, string xbookname, string xchapter, string xverse, string xeverse, string xscripture,
                         bool xshowref, bool xrefatend, int totalchapters)
        {
            Initialize(xid, xbookid, xbookname, xchapter, xverse, xeverse, xscripture, xshowref, xrefatend, totalchapters);
        }

        public Scripture(int xid, int xbookid, string xbookname, string xchapter, string xverse,
                         string xscripture, int totalchapters)
        {
            Initialize(xid, xbookid, xbookname, xchapter, xverse, null, xscripture, true, false, totalchapters);
        }

        public Scripture(bool xshowref, int xid, int xbookid, string xbookname, string xchapter, string xverse,
                         string xscripture, int totalchapters)
        {
            Initialize(xid, xbookid, xbookname, xchapter, xverse, null, xscripture, xshowref, false, totalchapters);
        }

        public Scripture(int xid, int xbookid, string xbookname, string xchapter, string xverse, string xeverse,
                         string xscripture, int totalchapters)
        {
            Initialize(xid, xbookid, xbookname, xchapter, xverse, xeverse, xscripture, true, false, totalchapters);
        }

        private void Initialize(int xid, int xbookid, string xbookname, string xchapter, string xverse, string xeverse,
                                string xscripture, bool xshowref, bool xrefatend, int totalchapters)
        {
            m_txtbox = new System.Windows.Forms.RichTextBox();

            m_ID = xid;
            m_BookID = xbookid;
            m_BookName = xbookname;
            m_Chapter = xchapter;
            m_Verse = xverse;
            m_EndVerse = xeverse;
            m_Scripture = xscripture;
            m_refatend = xrefatend;
            // Wraps the text in a minimal RTF header so the RichTextBox parses it, and its Text
            // then gives the plain version; for example "\b Word\b0" yields "Word".
            m_txtbox.Rtf = @"{\rtf1\ansi " + m_Scripture + "}";
            m_PlainScripture = m_txtbox.Text;
            m_totalchapters = totalchapters;
            m_ShowReference = xshowref;

            m_Version = "";
            m_ShowVersion = false;
        }

        public bool RefAtEnd
        {
            get { return m_refatend; }
            set { m_refatend = value; }
        }

        /// <summary>
        /// Returns text such as "Book 3:16" only when the reference is shown and book, chapter and
        /// verse are all non-empty; otherwise it returns an empty string.
        /// </summary>
        public string GetReference
        {
            get
            {
                if (m_ShowReference && m_BookName != "" && m_Chapter != "" && m_Verse != "")
                    return m_BookName + " " + m_Chapter + ":" + m_Verse;
                else
                    return "";
            }
        }

        /// <summary>
        /// Unlike GetReference, this checks BookName only for null, so empty parts still produce
        /// the space and colon.
        /// </summary>
        public string GetFullScripture
        {
            get
            {
                if (m_ShowReference)
                {
                    if (m_BookName != null)
                        return (m_BookName + " " + m_Chapter + ":" + m_Verse + " " + m_Scripture);
                    else
                        return "";
                }
                else
                    if (m_BookName != null)
                        return (m_Scripture);
                    else
                        return "";
            }
        }


        public string GetPlainFullScripture
        {
            get
            {
                if (m_ShowReference)
                {
                    if (m_BookName != null)
                        return (m_BookName + " " + m_Chapter + ":" + m_Verse + " " + m_PlainScripture);
                    else
                        return "";
                }
                else
                    if (m_BookName != null)
                        return (m_PlainScripture);
                    else
                        return "";
            }
        }


        /// <summary>
        /// Adds 1, 2 or 3 for Style1, Style2 and Style3, and nothing for any other format. Example:
        /// a full text of 17 characters gives 19 under Style2.
        /// </summary>
        public int GetVerseLength(Format fmt)
        {
            switch (fmt)
            {
                case Format.Style1:
                    return GetFullScripture.Length + 1;
                case Format.Style2:
                    return GetFullScripture.Length + 2;
                case Format.Style3:
                    return GetFullScripture.Length + 3;
                default:
                    return GetFullScripture.Length;
            }
        } //GetVerseLength


        /// <summary>
        /// Applies the same offsets as GetVerseLength, measured on the plain text.
        /// </summary>
        public int GetPlainVerseLength(Format fmt)
        {
            int l_result = GetPlainFullScripture.Length;

            switch (fmt)
            {
                case Format.Style1:
                    l_result = l_result + 1;
                    break;
                case Format.Style2:
                    l_result = l_result + 2;
                    break;
                case Format.Style3:
                    l_result = l_result + 3;
                    break;
                default:
                    break;
            }

            return l_result;
        } //GetPlainVerseLength

        public bool ShowVersion
        {
            get { return m_ShowVersion; }
            set { m_ShowVersion = value; }
        }

        public string Version
        {
            get { return m_Version; }
            set { m_Version = value; }
        }


        public int ID
        {
            get { return m_ID; }
            set { m_ID = value; }
        }

        public int BookID
        {
            get { return m_BookID; }
            set { m_BookID = value; }
        }


        public string BookName
        {
            get { return m_BookName; }
            set { m_BookName = value; }
        }

        public string Chapter
        {
            get { return m_Chapter; }
            set { m_Chapter = value; }
        }

        public string Verse
        {
            get { return m_Verse; }
            set { m_Verse = value; }
        }

        public string EndVerse
        {
            get { return m_EndVerse; }
            set { m_EndVerse = value; }
        }

        public string ScriptureText
        {
            get { return m_Scripture; }
            // Setting the RTF text also recomputes PlainScriptureText, replacing any value set
            // there directly.
            set
            {
                m_Scripture = value;
                m_txtbox.Rtf = @"{\rtf1\ansi " + m_Scripture + "}";
                m_PlainScripture = m_txtbox.Text;
            }
        }

        public string PlainScriptureText
        {
            get { return m_PlainScripture; }
            // Sets only the plain copy, leaving the RTF text and GetVerseLength unchanged.
            set { m_PlainScripture = value; }
        }

        public int TotalChapters
        {
            get { return m_totalchapters; }
            set { m_totalchapters = value; }
        }

        public bool ShowReference
        {
            get { return m_ShowReference; }
            set { m_ShowReference = value; }
        }


        /// <summary>
        /// Builds the list text from the passage, its reference and optionally its version, and
        /// returns an empty string when BookName is null.
        /// </summary>
        public override string ToString()
        {
            if (m_BookName != null)
            {
                string msgtext;

                // Text over 256 characters is cut to 252 characters plus " ...", so a
                // 300-character text becomes exactly 256 characters.
                if (m_Scripture.Length > 256)
                    msgtext = m_Scripture.Substring(0, 252) + " ...";
                else
                    msgtext = m_Scripture;

                string list_string;

                if (m_refatend)
                    list_string = msgtext + " (" + m_BookName + " " + m_Chapter + ":" + m_Verse + ") ";
                else
                    list_string = m_BookName + " " + m_Chapter + ":" + m_Verse + "\u0097 " + msgtext;

                // Without a shown reference the book is dropped, the text is trimmed and loses its
                // line breaks, and chapter and verse appear as "(Ch. 3, para. 16)".
                if (!m_ShowReference)
                {
                    if (m_refatend)
                        list_string = msgtext.Trim().Replace("\n", "").Replace("\r", "") + " (Ch. " + m_Chapter + ", para. " + m_Verse + ") ";
                    else
                        list_string = "(Ch. " + m_Chapter + ", para. " + m_Verse + ") " + msgtext.Trim().Replace("\n", "").Replace("\r", "");
                }

                // The version, when shown, is prefixed last, so it leads every layout.
                if (m_ShowVersion)
                    list_string = "(" + m_Version + ") " + list_string;

                return list_string;
            }
            else
                return "";
        }
    }

}
