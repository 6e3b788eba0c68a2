/*
 * Works with a password-protected Jet OLE DB database file named data.hlt in a chosen folder. It
 * keeps one long-lived connection for reads and opens a short-lived connection for each write. The
 * constructors resolve the folder and open the shared connection at once, so GetReader and
 * GetReaderWithValues run on it, and the caller must close each reader they return. Highlight rows
 * are filtered by the version string in m_Bible, which starts as "ESV" and can be changed through
 * SetVersion. Topic lookups match the topics and topicverses tables against a Scripture's book,
 * chapter and verse.
 */
using System;
using System.Data;
using System.Data.OleDb;
using System.Windows.Forms;
using System.Reflection;
using System.Collections;
using System.IO;

namespace LordeLor.DataAccess
{
	public class HighlightDB
	{
		private OleDbConnection m_Cxn;
		private string m_Bible;
		private string m_path;

    public HighlightDB()
    {
      // Falls back to the folder that holds the running assembly.
      m_path = System.IO.Path.GetDirectoryName(Assembly.GetExecutingAssembly().Location);
      Initialize();
    }

    public HighlightDB(string path)
    {
      // A blank or whitespace-only path is treated like the parameterless constructor.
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

    private void Initialize()
    {
      m_Cxn = new OleDbConnection();
      m_Cxn.ConnectionString = "Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" + m_path + "\\data.hlt;Jet OLEDB:Database Password=YOUR_DB_PASSWORD;";
      // The open happens during construction, so a missing file makes the constructor throw, while
      // OpenDB swallows the same failure.
      m_Cxn.Open();
      m_Bible = "ESV";
    }

    public string Path
    {
      get
      {
        return m_path;
      }
      set
      {
        m_path = value;
        // The setter adds a trailing backslash, so "dir" becomes "dir\". An empty string is kept
        // as it is.
        if (m_path.Length > 0)
        {
          int i = m_path.Length - 1;
          if (m_path.Substring(i) != "\\")
          {
            m_path += "\\";
          }
        }
      }
    }

    public void ReOpen(string path)
    {
      // The path changes only if the folder exists; otherwise the connection reopens on the folder
      // already set.
      if (System.IO.Directory.Exists(path))
      {
        this.Path = path;
      }
      ReOpen();
    }

    public void ReOpen()
    {
      this.CloseConnection();
      // Releasing the OLE DB object pool after closing means the next Open does not reuse a pooled
      // session.
      OleDbConnection.ReleaseObjectPool();
      this.OpenDB("ESV");
    }

    public void OpenDB()
    {
      OpenDB("ESV");
    }

    public void OpenDB(string version)
    {
      // Any failure while opening is swallowed, so callers only see it when a later reader call
      // fails.
      try
      {
        m_Cxn.ConnectionString = "Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" + m_path + "\\data.hlt;Jet OLEDB:Database Password=YOUR_DB_PASSWORD;";
        m_Cxn.Open();
        // The version argument takes effect only when m_Bible is empty. The constructors set it to
        // "ESV", so the argument matters only after SetVersion has been given "".
        if (m_Bible == "")
        {
          m_Bible = version;
        }
      }
      catch
      {
      }

    }

    public void CloseConnection()
    {
      // Because of the state check, calling this again on a closed connection does nothing.
      if (ConnectionState.Closed != m_Cxn.State)
      {
        m_Cxn.Close();
      }
    }

    public OleDbDataReader GetReader(string sql)
    {
      try
      {
        OleDbCommand cmd = new OleDbCommand(sql, m_Cxn);
        // Returns null instead of throwing when building or running the command fails.
        return cmd.ExecuteReader();
      }
      catch
      {
        return null;
      }
    }

    private OleDbDataReader GetReaderWithValues(string sql, params object[] values)
    {
      OleDbCommand cmd = new OleDbCommand(sql, m_Cxn);
      foreach (object value in values)
      {
        // OLE DB parameters are positional, so each value binds to the next "?" in argument order.
        // A null value is sent as an empty string.
        cmd.Parameters.AddWithValue("?", value ?? "");
      }
      return cmd.ExecuteReader();
    }

    public void Execute(string sql)
    {
      //use the db as a new connection, and then close it when done.
      try
      {
        // An empty statement does nothing and opens no connection.
        if (sql != "")
        {
          // Each write uses its own connection to the same file and disposes it when the block
          // ends, separate from m_Cxn.
          using (OleDbConnection cxn = new OleDbConnection())
          {
            cxn.ConnectionString = "Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" + m_path + "\\data.hlt;Jet OLEDB:Database Password=YOUR_DB_PASSWORD;";
            cxn.Open();
            OleDbCommand cmd = new OleDbCommand(sql, cxn);
            cmd.ExecuteNonQuery();
          }
        }
      }
      catch
      {
        // Any error, including a failed open, comes out as InvalidOperationException without the
        // underlying exception.
        throw new InvalidOperationException("Error in Query");
      }
    }

    public void ExecuteWithValues(string sql, params object[] values)
    {
      //use the db as a new connection, and then close it when done.
      try
      {
        using (OleDbConnection cxn = new OleDbConnection())
        {
          cxn.ConnectionString = "Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" + m_path + "\\data.hlt;Jet OLEDB:Database Password=YOUR_DB_PASSWORD;";
          cxn.Open();
          OleDbCommand cmd = new OleDbCommand(sql, cxn);
          foreach (object value in values)
          {
            cmd.Parameters.AddWithValue("?", value ?? "");
          }
          cmd.ExecuteNonQuery();
        }
      }
      catch
      {
        throw new InvalidOperationException("Error in Query");
      }
    }

    public string SetVersion
    {
      get
      {
        return m_Bible;
      }
      set
      {
        m_Bible = value;
      }
    }

    public void DeleteHighlight(int verseid)
    {
      // Binds the current version as a parameter and inserts verseid as integer text, removing
      // every highlight of that verse for that version.
      string sql = "delete from highlights where version = ? and verseid = " + verseid.ToString();
      ExecuteWithValues(sql, m_Bible);
    }

    public void ClearHighlights(int verseid)
    {
      // Runs the same statement as DeleteHighlight.
      string sql = "delete from highlights where version = ? and verseid = " + verseid.ToString();
      ExecuteWithValues(sql, m_Bible);
    }

    public void AddHighlight(int verseid, int startoffset, int endoffset, string hcolor, long zcolor)
    {
      //don't add it if there is nothing to highlight.
      if (startoffset != endoffset)
      {
        // The two "?" placeholders take m_Bible and then hcolor, in the order passed to
        // ExecuteWithValues. The integers are inserted as text.
        string sql = "insert into highlights ([version], [verseid], [start], [end], [hcolor], [zcolor]) " +
                      "values(?, " + verseid + ", " + startoffset + ", " + endoffset + ", ?, " + zcolor + ")";
        ExecuteWithValues(sql, m_Bible, hcolor);
      }
    }
    public void AddHighlight(int verseid, int startoffset, int endoffset, string hcolor)
    {
      this.AddHighlight(verseid, startoffset, endoffset, hcolor, 0);
    }

    public ArrayList GetHighlights(int verseid)
    {
      OleDbDataReader dr;
      string sql;
      ArrayList array = new ArrayList();
      // Rows come back with the highest end offset first; for example, a range ending at 40 is
      // returned before one ending at 12.
      sql = "select [start], [end], hcolor, zcolor from highlights where version = ? and verseid = " + verseid + " order by [end] desc";
      dr = GetReaderWithValues(sql, m_Bible);
      while (dr.Read())
      {
        array.Add(new Highlight(Convert.ToInt32(dr["start"]), Convert.ToInt32(dr["end"]), Convert.ToString(dr["hcolor"]), Convert.ToInt64(dr["zcolor"])));
      }
      dr.Close();
      return array;
    }

    /// <summary>
    /// True when any topicverses row covers the verse, meaning s_verse &lt;= Verse &lt;= e_verse;
    /// for example, verse 7 matches a range from 5 to 9.
    /// </summary>
    public bool HasPCR(ref Scripture sc)
    {
      bool result = false;
      OleDbDataReader dr;
      dr = GetReader("select * from topicverses where bookid = " + sc.BookID + " and chapter = " + sc.Chapter + " and s_verse <= " + sc.Verse + " and e_verse >= " + sc.Verse);
      if (dr.Read())
      {
        result = true;
      }
      dr.Close();
      return result;
    }

    public int GetTopicID(string topic)
    {
      int result = -1;
      OleDbDataReader dr;
      // Single quotes in the name are doubled so it stays inside the SQL literal. The method
      // returns -1 when no topic matches.
      dr = GetReader("select topicid from topics where topic = '" + topic.Replace("'", "''") + "'");
      if (dr.Read())
      {
        result = Convert.ToInt32(dr["topicid"]);
      }
      dr.Close();
      return result;
    }

    public string GetTopicList()
    {
      //build an "array" with a delimiter

      string tmp = "";
      OleDbDataReader dr;
      dr = GetReader("select topic, topicid from topics order by topic");
      while (dr.Read())
      {
        // Each topic becomes "id^name" with a leading "|". Once the first "|" is removed this
        // gives, for example, "3^Faith|1^Grace" in topic-name order, or "" when the table is
        // empty.
        tmp += "|" + Convert.ToInt32(dr["topicid"]).ToString() + "^" + dr["topic"].ToString();
      }
      dr.Close();
      if (tmp != "")
      {
        tmp = tmp.Substring(1);
      }
      return tmp;
    }

    public string GetDefaultTopic()
    {
      string result = "";
      OleDbDataReader dr;
      // Takes the first row whose default flag is nonzero and returns "" when there is none.
      dr = GetReader("select topic from topics where [default] <> 0");
      if (dr.Read())
      {
        result = dr["topic"].ToString();
      }
      dr.Close();
      return result;
    }

    public int GetDefaultTopicID()
    {
      int result = -1;
      OleDbDataReader dr;
      // Same filter as GetDefaultTopic, returning -1 when no topic is flagged.
      dr = GetReader("select topicid from topics where [default] <> 0");
      if (dr.Read())
      {
        result = Convert.ToInt32(dr["topicid"]);
      }
      dr.Close();
      return result;
    }

    public ArrayList GetTopics(ref Scripture sc)
    {
      ArrayList topics = null;
      OleDbDataReader dr;
      dr = GetReader("select t.topic from topics t inner join topicverses v on v.topicid = t.topicid where v.bookid = " + sc.BookID + " and v.chapter = " + sc.Chapter + " and s_verse <= " + sc.Verse + " and e_verse>= " + sc.Verse);
      // Returns null rather than an empty list when no topic covers the verse.
      if (dr.Read())
      {
        topics = new ArrayList();
        topics.Add(dr["topic"].ToString());
        while (dr.Read())
        {
          topics.Add(dr["topic"].ToString());
        }
      }
      dr.Close();
      return topics;
    }
	}
}
