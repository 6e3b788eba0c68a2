/*
 * Describes one stored file attached to an item: a file ID, the item's type and ID, a storage
 * location, the stored file name, an original name and a title, each exposed as a get/set
 * property. The parameterless constructor fills defaults that mark the file as belonging to a
 * reference item, while the full constructor copies every value unchanged.
 */
namespace LordeLor.DataAccess
{
	public class ReferenceFile
	{
		private int _fileid;
		private string _itemtype;
		private int _itemid;
		private string _location;
		private string _filename;
		private string _originalname;
		private string _title;

		public ReferenceFile()
		{
			Initialize();
		}
		public ReferenceFile (int fileid, string itemtype, int itemid, string location, string filename, string originalname, string title)
		{
			_fileid = fileid;
			_itemtype = itemtype;
			_itemid = itemid;
			_location = location;
			_filename = filename;
			_originalname = originalname;
			_title = title;
		}
		
		private void Initialize() 
		{
			// Default IDs are -1 and names are empty strings, so no string field starts out null.
			_fileid = -1;
			_itemtype = "reference";
			_itemid = -1;
			_location = "referencestudy";
			_filename = "";
			_originalname = "";
			_title = "";
		}
		public override string ToString()
		{
			// Displays OriginalName rather than FileName or Title.
			return _originalname;
		}
		// Public Properties
		public int FileID
		{
			get { return _fileid; }
			set { _fileid = value; }
		}

		public string ItemType
		{
			get { return _itemtype; }
			set { _itemtype = value; }
		}

		public int ItemID
		{
			get { return _itemid; }
			set { _itemid = value; }
		}

		public string Location
		{
			get { return _location; }
			set { _location = value; }
		}

		public string FileName
		{
			get { return _filename; }
			set { _filename = value; }
		}

		public string OriginalName
		{
			get { return _originalname; }
			set { _originalname = value; }
		}

		public string Title
		{
			get { return _title; }
			set { _title = value; }
		}
	}
}
