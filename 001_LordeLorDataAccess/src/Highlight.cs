/*
 * Holds one highlighted range of a verse: start and end offsets, a colour string and an extra long
 * value. HighlightDB.GetHighlights builds these from database rows.
 */
namespace LordeLor.DataAccess
{
	public class Highlight
	{
    private int m_start;
    private int m_end;
    private string m_color;
    private long m_zcolor;

    public Highlight(int hstart, int hend, string hcolor)
    {
      m_start = hstart;
      m_end = hend;
      m_color = hcolor;
      // The three-argument form leaves the long value at zero, the same value the four-argument
      // AddHighlight overload stores.
      m_zcolor = 0;
    }

		public Highlight(int hstart, int hend, string hcolor, long zcolor)
		{
			m_start = hstart;
			m_end = hend;
			m_color = hcolor;
			m_zcolor = zcolor;
		}

    public int HighlightStart
    {
      get { return m_start; }
			set { m_start = value; }
    }

    public int HighlightEnd
    {
      get { return m_end; }
			set { m_end = value; }
    }

    public string HighlightColor
    {
      get { return m_color; }
			set { m_color = value; }
    }
    public long HighlightZColor
    {
      get { return m_zcolor; }
			set { m_zcolor = value; }
    }
	}
}
