/*
 * Holds one reference record in memory: an integer ID, a title, notes and an untyped ArrayList of
 * files. All four are exposed as plain get/set properties.
 */
namespace LordeLor.DataAccess
{
	public class ReferenceData
	{
		private int _refid;
		private string _title;
		private string _notes;
		private System.Collections.ArrayList _files;
				
		public ReferenceData()
		{
			Initialize();
		}

		public override string ToString()
		{
			// Returns the title, so lists that display these records show it.
			return _title;
		}
		public ReferenceData(int refid, string title, string notes)
		{
			_refid = refid;
			_title = title;
			_notes = notes;
			_files = new System.Collections.ArrayList();
		}

		private void Initialize()
		{
			// The default record has ID -1, empty strings and an empty file list, so none of its
			// fields start out null.
			_refid = -1;
			_title = "";
			_notes = "";
			_files = new System.Collections.ArrayList();
		}

		// Public Properties
		public int ReferenceID
		{
			get { return _refid; }
			set { _refid = value; }
		}

		public string Title
		{
			get { return _title; }
			set { _title = value; }
		}

		public string Notes
		{
			get { return _notes; }
			set { _notes = value; }
		}

		public System.Collections.ArrayList Files
		{
			get { return _files; }
			set { _files = value; }
		}
					
	}
}
